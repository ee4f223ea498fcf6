' Stand-in for the two payment gateways the parts talk to, which can't be had here: the bank's
' scan-to-pay gateway of BelvoNia (form posts to ...yummyOrderPay.json, yummyOrderQuery.json,
' yummyOrderRefund.json, signed SHA256withRSA with the merchant key in this folder) and the
' card-union gateway of YLPay (JSON posts to /v1/token/access and
' /v2/poslink/transaction/pay, query, refund). It keeps real order state while it runs, on
' 127.0.0.1 only. GET /confirm?merOrderNo=... stands for the buyer confirming a bank charge.
Imports System.Net
Imports Newtonsoft.Json.Linq
Imports Org.BouncyCastle.Security

Public Class GatewayServer
    Private ReadOnly _Listener As New HttpListener
    Private ReadOnly _PublicKey As Org.BouncyCastle.Crypto.AsymmetricKeyParameter
    Private ReadOnly _AppId As String
    Private ReadOnly _AppKey As String
    ''' <summary>
    ''' Both order books live only in this process's memory: bank orders keyed by merOrderNo,
    ''' card-union orders in a list searched by merchantOrderId or orderId. Every order is therefore
    ''' lost when the process stops, unlike on a real payment gateway, although the access tokens
    ''' from Token still hold after a restart.
    ''' </summary>
    Private ReadOnly _BankOrders As New Dictionary(Of String, Dictionary(Of String, String))
    Private ReadOnly _UnionOrders As New List(Of Dictionary(Of String, Object))
    Private _Seq As Integer = 0

    Public Sub New(ByVal nPort As Integer, ByVal sPublicKeyPem As String, ByVal sAppId As String, ByVal sAppKey As String)
        _PublicKey = PublicKeyFactory.CreateKey(Convert.FromBase64String(String.Join("", sPublicKeyPem.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(s) Not s.StartsWith("-----")))))
        _AppId = sAppId
        _AppKey = sAppKey
        _Listener.Prefixes.Add("http://127.0.0.1:" & nPort & "/")
    End Sub

    Public Sub Start()
        _Listener.Start()
        Dim oThread As New Threading.Thread(AddressOf Serve)
        oThread.IsBackground = True
        oThread.Start()
    End Sub

    Public Sub [Stop]()
        _Listener.Close()
    End Sub

    Private Sub Serve()
        Do While _Listener.IsListening
            Dim oContext As HttpListenerContext
            Try
                oContext = _Listener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Dim sReply As String
            Dim nStatus As Integer = 200
            Try
                Dim sBody As String = New IO.StreamReader(oContext.Request.InputStream, Text.Encoding.UTF8).ReadToEnd()
                SyncLock Me
                    sReply = Route(oContext.Request, sBody, nStatus)
                End SyncLock
            Catch ex As Exception
                nStatus = 500
                sReply = ex.Message
            End Try
            Dim bReply() As Byte = Text.Encoding.UTF8.GetBytes(sReply)
            oContext.Response.StatusCode = nStatus
            oContext.Response.ContentType = "application/json;charset=UTF-8"
            oContext.Response.OutputStream.Write(bReply, 0, bReply.Length)
            oContext.Response.Close()
        Loop
    End Sub

    Private Function Route(ByVal oRequest As HttpListenerRequest, ByVal sBody As String, ByRef nStatus As Integer) As String
        Dim sPath As String = oRequest.Url.AbsolutePath
        If sPath.EndsWith("/confirm") Then Return Confirm(oRequest.QueryString("merOrderNo"), nStatus)
        For Each sEndpoint As String In {"yummyOrderPay.json", "yummyOrderQuery.json", "yummyOrderRefund.json"}
            If sPath.EndsWith(sEndpoint) Then Return Bank(sEndpoint, ParseForm(sBody))
        Next
        If sPath.EndsWith("/v1/token/access") Then Return Token(JObject.Parse(sBody))
        If sPath.StartsWith("/v2/poslink/transaction/") Then
            If Not TokenOk(Replace(oRequest.Headers("Authorization") & "", "OPEN-ACCESS-TOKEN AccessToken=", "")) Then
                Return UnionReply("1002", "令牌无效")
            End If
            Return Union(sPath.Substring(sPath.LastIndexOf("/"c) + 1), JObject.Parse(sBody))
        End If
        nStatus = 404
        Return "not found"
    End Function

    Private Function NextNo() As String
        _Seq += 1
        Return Format(Now, "yyyyMMddHHmmss") & _Seq.ToString("0000")
    End Function

#Region "bank gateway"

    Private Shared Function ParseForm(ByVal sBody As String) As Dictionary(Of String, String)
        Dim oForm As New Dictionary(Of String, String)
        For Each sPair As String In sBody.Split("&"c)
            Dim n As Integer = sPair.IndexOf("="c)
            If n > 0 Then oForm(sPair.Substring(0, n)) = Web.HttpUtility.UrlDecode(sPair.Substring(n + 1), Text.Encoding.UTF8)
        Next
        Return oForm
    End Function

    ''' <summary>The sign covers "endpoint?" and every other parameter, sorted by key, raw values.</summary>
    Private Function SignOk(ByVal sEndpoint As String, ByVal oForm As Dictionary(Of String, String)) As Boolean
        If Not oForm.ContainsKey("sign") Then Return False
        Dim oKeys As List(Of String) = oForm.Keys.Where(Function(k) k <> "sign").ToList
        oKeys.Sort(AddressOf String.CompareOrdinal)
        Dim sSigned As String = sEndpoint & "?" & String.Join("&", oKeys.Select(Function(k) k & "=" & oForm(k)))
        Dim oSigner = SignerUtilities.GetSigner("SHA256withRSA")
        oSigner.Init(False, _PublicKey)
        Dim bData() As Byte = Text.Encoding.UTF8.GetBytes(sSigned)
        oSigner.BlockUpdate(bData, 0, bData.Length)
        Try
            Return oSigner.VerifySignature(Convert.FromBase64String(oForm("sign")))
        Catch ex As FormatException
            Return False
        End Try
    End Function

    Private Shared Function BankReply(ByVal sCode As String, ByVal sMsg As String, Optional ByVal oBody As Object = Nothing) As String
        Dim oReply As New JObject From {{"respCode", sCode}, {"respMsg", sMsg}, {"date", Format(Now, "yyyyMMddHHmmss")}}
        If oBody IsNot Nothing Then oReply("body") = JObject.FromObject(oBody)
        Return oReply.ToString(Newtonsoft.Json.Formatting.None)
    End Function

    Private Function Bank(ByVal sEndpoint As String, ByVal oForm As Dictionary(Of String, String)) As String
        If Not SignOk(sEndpoint, oForm) Then Return BankReply("2001", "验签失败")
        Dim sOrderNo As String = If(oForm.ContainsKey("merOrderNo"), oForm("merOrderNo"), "")
        Dim oOrder As Dictionary(Of String, String) = Nothing
        _BankOrders.TryGetValue(sOrderNo, oOrder)
        Select Case sEndpoint
            Case "yummyOrderPay.json"
                If sOrderNo = "" OrElse oOrder IsNot Nothing Then Return BankReply("3002", "订单号为空或重复")
                If Val(oForm("amount")) <= 0 OrElse oForm("tagCode") = "" Then Return BankReply("3003", "金额或支付码不正确")
                oOrder = New Dictionary(Of String, String) From {
                    {"merNo", oForm("merNo")}, {"strNo", oForm("strNo")}, {"orderStatus", "1"},
                    {"orderDate", Format(Now, "yyyyMMdd")}, {"merOrderNo", sOrderNo},
                    {"belberiaOrderNo", NextNo()}, {"totalAmt", oForm("amount")}}
                _BankOrders(sOrderNo) = oOrder
                Console.WriteLine("bank order " & sOrderNo & " waits: GET /confirm?merOrderNo=" & sOrderNo)
                Return BankReply("1000", "成功", New With {.merOrderNo = sOrderNo, .belberiaOrderNo = oOrder("belberiaOrderNo")})
            Case "yummyOrderQuery.json"
                If oOrder Is Nothing Then Return BankReply("3001", "订单不存在")
                Return BankReply("1000", "成功", oOrder)
            Case Else
                If oOrder Is Nothing Then Return BankReply("3001", "订单不存在")
                If oOrder("orderStatus") <> "2" Then Return BankReply("3004", "订单状态不允许退款")
                If Val(oForm("refundAmt")) <= 0 OrElse Val(oForm("refundAmt")) > Val(oOrder("totalAmt")) Then Return BankReply("3005", "退款金额超过订单金额")
                oOrder("orderStatus") = "7"
                Return BankReply("1000", "成功", New With {.merOrderNo = sOrderNo, .belberiaOrderNo = oOrder("belberiaOrderNo"),
                    .merRefundOrderNo = oForm("merRefundOrderNo"), .belberiaRefundOrderNo = NextNo(), .orderDate = oOrder("orderDate")})
        End Select
    End Function

    ''' <summary>The buyer confirms the charge on the phone: a waiting order becomes paid.</summary>
    Private Function Confirm(ByVal sOrderNo As String, ByRef nStatus As Integer) As String
        Dim oOrder As Dictionary(Of String, String) = Nothing
        If sOrderNo Is Nothing OrElse Not _BankOrders.TryGetValue(sOrderNo, oOrder) OrElse oOrder("orderStatus") <> "1" Then
            nStatus = 404
            Return "no waiting order " & sOrderNo
        End If
        oOrder("orderStatus") = "2"
        Return "OK"
    End Function

#End Region

#Region "card-union gateway"

    Private Shared Function UnionReply(ByVal sCode As String, ByVal sInfo As String, Optional ByVal oOrder As Dictionary(Of String, Object) = Nothing) As String
        Dim oReply As New JObject From {{"errCode", sCode}, {"errInfo", sInfo}}
        If oOrder IsNot Nothing Then
            For Each kv As KeyValuePair(Of String, Object) In oOrder
                oReply(kv.Key) = kv.Value.ToString
            Next
        End If
        Return oReply.ToString(Newtonsoft.Json.Formatting.None)
    End Function

    Private Function Token(ByVal oBody As JObject) As String
        Dim sSigned As String = oBody.Value(Of String)("appId") & oBody.Value(Of String)("timestamp") & oBody.Value(Of String)("nonce") & _AppKey
        If oBody.Value(Of String)("appId") <> _AppId OrElse oBody.Value(Of String)("signature") <> Sha256Hex(sSigned) Then
            Return UnionReply("1001", "签名验证失败")
        End If
        ' The token carries its expiry and a hash of it with the app key, so it still holds after
        ' the stand-in restarts, as a real gateway's token would.
        Dim sExpiry As String = Format(Now.AddSeconds(7200), "yyyyMMddHHmmss")
        Dim sToken As String = sExpiry & Sha256Hex(sExpiry & _AppKey)
        Return UnionReply("0000", "成功", New Dictionary(Of String, Object) From {{"accessToken", sToken}, {"expiresIn", "7200"}})
    End Function

    Private Shared Function Sha256Hex(ByVal sText As String) As String
        Using oSha As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
            Return BitConverter.ToString(oSha.ComputeHash(Text.Encoding.UTF8.GetBytes(sText))).Replace("-", "").ToLower
        End Using
    End Function

    Private Function TokenOk(ByVal sToken As String) As Boolean
        If sToken.Length <> 78 Then Return False
        Dim sExpiry As String = sToken.Substring(0, 14)
        Return sExpiry > Format(Now, "yyyyMMddHHmmss") AndAlso sToken.Substring(14) = Sha256Hex(sExpiry & _AppKey)
    End Function

    Private Function Union(ByVal sCall As String, ByVal oBody As JObject) As String
        Dim sMerchantOrderId As String = oBody.Value(Of String)("merchantOrderId") & ""
        Dim sOriginalOrderId As String = oBody.Value(Of String)("originalOrderId") & ""
        Dim oOrder As Dictionary(Of String, Object) = _UnionOrders.FirstOrDefault(
            Function(o) (sMerchantOrderId <> "" AndAlso o("merchantOrderId") = sMerchantOrderId) OrElse (sOriginalOrderId <> "" AndAlso o("orderId") = sOriginalOrderId))
        Select Case sCall
            Case "pay"
                Dim nAmount As Integer = oBody.Value(Of Integer)("transactionAmount")
                If sMerchantOrderId = "" OrElse oOrder IsNot Nothing Then Return UnionReply("01", "商户订单号为空或重复")
                If nAmount <= 0 OrElse oBody.Value(Of String)("payCode") & "" = "" Then Return UnionReply("02", "金额或付款码不正确")
                oOrder = New Dictionary(Of String, Object) From {
                    {"merchantOrderId", sMerchantOrderId}, {"orderId", NextNo()}, {"transactionAmount", nAmount},
                    {"amount", nAmount}, {"actualTransactionAmount", nAmount}, {"transactionTime", Format(Now, "HHmmss")}}
                _UnionOrders.Add(oOrder)
                Console.WriteLine("union order " & sMerchantOrderId & " paid as " & oOrder("orderId").ToString)
                Return UnionReply("00", "成功", oOrder)
            Case "query"
                If oOrder Is Nothing Then Return UnionReply("03", "订单不存在")
                Dim dRefunded As Boolean = oOrder.ContainsKey("refundedAmount")
                Dim oShow As New Dictionary(Of String, Object)(oOrder)
                oShow("queryResCode") = If(dRefunded, "3", "0")
                oShow("queryResDesc") = If(dRefunded, "已退款", "成功")
                Return UnionReply("00", "成功", oShow)
            Case "refund"
                Dim nAmount As Integer = oBody.Value(Of Integer)("transactionAmount")
                If oOrder Is Nothing Then Return UnionReply("03", "订单不存在")
                If oOrder.ContainsKey("refundedAmount") Then Return UnionReply("04", "订单已退款")
                If nAmount <= 0 OrElse nAmount > CInt(oOrder("transactionAmount")) Then Return UnionReply("05", "退款金额超过支付金额")
                oOrder("refundedAmount") = nAmount
                Return UnionReply("00", "成功", oOrder)
        End Select
        Return UnionReply("99", "未知交易")
    End Function

#End Region
End Class
