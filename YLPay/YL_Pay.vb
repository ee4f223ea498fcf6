Imports smartOneLight
Imports JsonClass
Imports System.Security.Cryptography
''' <summary>
''' Wraps the payment gateway calls. Pay, Refund and Seek each first get an access token through
''' get_AccessToken and store it in meToken. They then build a JSON body and post it with an
''' Authorization header. Failures become a YL_Return whose errCode is -998 when the token step
''' fails, or -999 when the post returns an "ERR:"-prefixed string.
''' </summary>
Public Class YL_Pay
    ''' <summary>
    ''' Tag passed to the error log writer when the token reply cannot be parsed.
    ''' </summary>
    Dim p_Log_Bz As String = "银联支付"
    Public AppPath As String = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase
    ''' <summary>
    ''' Folder for the cached token, built by plain concatenation onto the application base
    ''' directory; Save_Token creates it on first use.
    ''' </summary>
    Dim p_Token_Path As String = AppPath + "银联Token"

    ''' <summary>
    ''' INI file holding the encrypted token under section YL_Token, key Token, and its local expiry
    ''' time under key Lost.
    ''' </summary>
    Dim p_Token_SetupFile As String = p_Token_Path + "/Setup.ini"

    Public _Token_Url As String = "http://58.247.0.18:29015/v1/token/access"

    ''' <summary>
    ''' 请求支付URL
    ''' </summary>
    Public _Pay_Url As String = "http://58.247.0.18:29015/v2/poslink/transaction/pay"
    ''' <summary>
    ''' 请求退款URL
    ''' </summary>
    Public _Refund_Url As String = "http://58.247.0.18:29015/v2/poslink/transaction/refund"
    ''' <summary>
    ''' 查询URL
    ''' </summary>
    Public _Seek_Url As String = "http://58.247.0.18:29015/v2/poslink/transaction/query"

    ''' <summary>
    ''' 授权代码AccessToken
    ''' </summary>
    Public Property token As String = ""
    ''' <summary>
    ''' Used both as the appId field of the token request and as the first part of the string hashed
    ''' into its signature.
    ''' </summary>
    Public Property AppId As String = "YOUR_APP_ID"
    ''' <summary>
    ''' 报文创建时间
    ''' </summary>
    Public Property Timestamp As String = ""

    Public Property Signautre As String = ""
    ''' <summary>
    ''' 开发中心密钥
    ''' </summary>
    Public Property AppKey As String = "YOUR_APP_KEY"
    ''' <summary>
    ''' 查询数据对象
    ''' </summary>
    Public Property Seek_Para As YL_Seek_Para = New YL_Seek_Para
    Public Property Nonce As String = "" '随机字符 
    ''' <summary>
    ''' 支付数据对象
    ''' </summary>
    Public Property Pay_Para As YL_Pay_Para = New YL_Pay_Para

    ''' <summary>
    ''' 退款数据对象
    ''' </summary>
    Public Property Refund_Para As YL_Refund_Para = New YL_Refund_Para
    ''' <summary>
    ''' 查询错误后，查询上次的返回内容
    ''' </summary>
    Public Property Seek_Err_Return As YL_Return = New YL_Return
    ''' <summary>
    ''' Holds the token from the latest get_AccessToken call; get_Authorization reads it, so each
    ''' request method must refresh it before building the header.
    ''' </summary>
    Dim meToken As String = ""

    ''' <summary>
    ''' Removes every character of a fixed punctuation set, plus any characters in
    ''' sUser_Ext_ReplaceString, or swaps them for sReplace_Bz. The set includes the space and the
    ''' double quote. Example: "a b-c.d" becomes "abcd" with defaults, and "a_b_c_d" with
    ''' sReplace_Bz "_".
    ''' </summary>
    Public Function Replace_special_Char(ByVal sString As String, Optional ByVal sReplace_Bz As String = "", Optional ByVal sUser_Ext_ReplaceString As String = "") As String
        '首先定义要特殊处理的INI字符串
        Dim sYLChar As String = "~!@#$%^&*_+ =?/\-',;.""" + sUser_Ext_ReplaceString
        Dim sArrYLChar() As Char = sYLChar.ToCharArray
        Dim sIniString As String = sString
        Dim sCharDo As String
        For Each sCharDo In sArrYLChar
            ' Each character is replaced in turn over the whole string, so a replacement text
            ' containing a character processed later in the set is itself rewritten.
            sIniString = Replace(sIniString, sCharDo, sReplace_Bz)
        Next sCharDo

        Return sIniString

    End Function

    ''' <summary>
    ''' Builds the order description from the first item only. Example: sFirst "S01" with two items,
    ''' the first named "Tea", gives "S01:Tea等共[2]种商品". An empty list gives the fixed no-details
    ''' text, and a Nothing list throws on Count.
    ''' </summary>
    Public Function get_Goods_Ms(ByVal sFirst As String, ByVal oGood As List(Of YL_Pay_Goods)) As String
        Dim sMs As String = "没有明细信息."
        If oGood.Count <= 0 Then
            Return sMs
        End If
        sMs = sFirst + ":" + oGood(0).goodsName + "等共[" + oGood.Count.ToString + "]种商品"
        Return sMs
    End Function

    ''' <summary>
    ''' Queries one transaction. When sMode is exactly "商户订单号", sId is sent as merchantOrderId; any
    ''' other mode sends it as originalOrderId. Merchant and terminal codes come from Seek_Para,
    ''' which the caller must fill beforehand.
    ''' </summary>
    Public Function Seek(ByVal sMode As String, ByVal sId As String) As YL_Return
        Dim goPara_Dic As New Dictionary(Of String, Object)  '数据字典
        Dim sHead_Dic As New Dictionary(Of String, String)   '头部数据字典
        Dim oResult As YL_Return
        Dim sPayAuth As String = ""    '授权
        meToken = get_AccessToken()
        ' get_AccessToken signals failure by an "ERR:" prefix rather than an exception, and
        ' returning here keeps such text out of the Authorization header; Pay and Refund use the
        ' same check.
        If Mid(meToken, 1, 4) = "ERR:" Then
            oResult = New YL_Return()
            oResult.errCode = "-998"
            oResult.errInfo = "获取Token授权失败:" + meToken
            Return oResult
        End If
        goPara_Dic.Add("merchantCode", Seek_Para.merchantCode)
        goPara_Dic.Add("terminalCode", Seek_Para.terminalCode)
        If sMode.ToUpper = "商户订单号" Then
            goPara_Dic.Add("merchantOrderId", sId)
        Else
            goPara_Dic.Add("originalOrderId", sId)
        End If
        ' Must follow the token refresh above, because get_Authorization reads meToken instead of
        ' taking the token as an argument.
        sPayAuth = get_Authorization() '取授权头
        Timestamp = smartOneLight.DateTools.TimeStamp_13 '报文创建时间
        Nonce = smartOneLight.StringHelper.getRndString(32, 4) '随机字符
        Dim sBody_Json As String = YL_Tools.get_Json_By_Dict(goPara_Dic)
        sHead_Dic.Add("Authorization", sPayAuth)
        Dim sReturn_Json As String = YL_Tools.PostUrlData(_Seek_Url, sBody_Json, sHead_Dic, 20000)
        If Mid(sReturn_Json, 1, 4) = "ERR:" Then
            oResult = New YL_Return
            oResult.errCode = "-999"
            oResult.errInfo = sReturn_Json
        Else
            oResult = JsonClass.JsonTools.Json_To_Object(sReturn_Json, GetType(YL_Return))
        End If
        Return oResult
    End Function


    ''' <summary>
    ''' The caller sets the amount, codes and payCode on Pay_Para beforehand. This method fills only
    ''' the description, the goods list, a new merchantOrderId and the remark, then posts the whole
    ''' of Pay_Para as JSON.
    ''' </summary>
    Public Function Pay(ByVal oGood As List(Of YL_Pay_Goods)) As YL_Return
        Dim sHead_Dic As New Dictionary(Of String, String)   '头部数据字典
        Dim oResult As YL_Return
        Dim sPayAuth As String = ""    '授权
        meToken = get_AccessToken()
        If Mid(meToken, 1, 4) = "ERR:" Then
            oResult = New YL_Return()
            oResult.errCode = "-998"
            oResult.errInfo = "获取Token授权失败:" + meToken
            Return oResult
        End If
        Pay_Para.orderDesc = get_Goods_Ms(Pay_Para.storeId, oGood)
        Pay_Para.goods = oGood
        ' A fresh order number is generated on every call and kept in Pay_Para. Seek_Pay_Err reads
        ' it when dUse_Od is True, so a follow-up query must run before the next Pay.
        Pay_Para.merchantOrderId = YL_Tools.Make_out_trade_no(Pay_Para.storeId, "") '获取商户订单号
        ' Overwrites the property's default remark on every payment.
        Pay_Para.merchantRemark = "商户备注信息"
        sPayAuth = get_Authorization() '取授权头
        Timestamp = smartOneLight.DateTools.TimeStamp_13 '报文创建时间
        Nonce = smartOneLight.StringHelper.getRndString(32, 4) '随机字符
        Dim sBody_Json As String = JsonClass.JsonTools.object_To_Json(Pay_Para)
        sHead_Dic.Add("Authorization", sPayAuth)
        Dim sReturn_Json As String = YL_Tools.PostUrlData(_Pay_Url, sBody_Json, sHead_Dic, 20000)
        If Mid(sReturn_Json, 1, 4) = "ERR:" Then
            oResult = New YL_Return
            oResult.errCode = "-999"
            oResult.errInfo = sReturn_Json
        Else
            oResult = JsonClass.JsonTools.Json_To_Object(sReturn_Json, GetType(YL_Return))
        End If
        Return oResult
    End Function

    ''' <summary>
    ''' 支付失败后，查询支付是否成功
    ''' </summary>
    ''' <param name="sOrder_Id">订单号</param>
    Public Function Seek_Pay_Err(Optional ByVal sOrder_Id As String = "", Optional dUse_Od As Boolean = True) As String
        ' Runs up to three rounds, each showing the order-number dialog and querying the gateway
        ' if confirmed. Returns "OK" on the first successful query; otherwise returns the last
        ' round's text, the cancel message if dismissed or the gateway info text if confirmed. A
        ' dismissed round does not end the loop.
        Dim sFun_Return As String = "ERROR:用户取消！"
        Dim sMode As String = ""
        For i = 1 To 3
            Using _frmId As New frm_Get_Dynamic_Id
                If dUse_Od Then
                    ' With dUse_Od True, the caller's sOrder_Id is ignored and replaced by the
                    ' order number from the latest Pay call.
                    sOrder_Id = Pay_Para.merchantOrderId
                    sMode = "商户订单号"
                Else
                    ' The bank order number is the one the caller passed in.
                    sMode = "银行订单号"
                End If
                _frmId.set_input_ReadOnly(True)
                _frmId.seek_Times = i
                _frmId.seek_all_times = 3
                _frmId.ShowMode = YL_Tools.E_Get_Id_Mode.支付失败继续查询
                _frmId.me_Order_Id = sOrder_Id
                _frmId.ShowDialog()
                If _frmId.DialogResult <> Windows.Forms.DialogResult.OK Then
                    sFun_Return = "ERROR:用户取消!"
                Else
                    Using _form As New frm_Running
                        ' The dialog's sDynamic_Id only appears in this caption; the query below
                        ' uses sOrder_Id.
                        _form.Text = "查询支付是否成功->" + _frmId.sDynamic_Id
                        _form.title = "支付失败,查询结果"
                        _form.Show()
                        ' Lets the progress form paint before the blocking Seek call runs on the
                        ' UI thread.
                        Application.DoEvents()
                        ' Kept in Seek_Err_Return so the caller can still read the last reply
                        ' after this method returns an error text.
                        Seek_Err_Return = Seek(sMode, sOrder_Id)
                        '先查询是否成功
                        If Seek_Err_Return.is_Success("SEEK") Then
                            sFun_Return = "OK"
                        Else
                            sFun_Return = Seek_Err_Return.Show_Info()
                        End If
                    End Using
                    If sFun_Return = "OK" Then
                        Return "OK"
                    End If
                End If
            End Using
        Next
        Return sFun_Return
    End Function

    ''' <summary>
    ''' 请求退款
    ''' </summary>
    Public Function Refund() As YL_Return
        ' The caller fills Refund_Para with the store and original order details. Each call sets a
        ' fixed remark and generates a new refundRequestId from storeId, so repeated calls send
        ' different request ids.
        Dim sHead_Dic As New Dictionary(Of String, String)   '头部数据字典
        Dim oResult As YL_Return
        Dim sPayAuth As String = ""    '授权
        meToken = get_AccessToken()
        If Mid(meToken, 1, 4) = "ERR:" Then
            oResult = New YL_Return()
            oResult.errCode = "-998"
            oResult.errInfo = "获取Token授权失败:" + meToken
            Return oResult
        End If
        Refund_Para.merchantRemark = "商户备注信息"
        Refund_Para.refundRequestId = YL_Tools.Make_Refund_trade_no(Refund_Para.storeId, "") '获取退款请求号
        sPayAuth = get_Authorization() '取授权头
        Timestamp = smartOneLight.DateTools.TimeStamp_13 '报文创建时间
        Nonce = smartOneLight.StringHelper.getRndString(32, 4) '随机字符
        Dim sBody_Json As String = JsonClass.JsonTools.object_To_Json(Refund_Para)
        sHead_Dic.Add("Authorization", sPayAuth)
        Dim sReturn_Json As String = YL_Tools.PostUrlData(_Refund_Url, sBody_Json, sHead_Dic, 20000)
        If Mid(sReturn_Json, 1, 4) = "ERR:" Then
            oResult = New YL_Return
            oResult.errCode = "-999"
            oResult.errInfo = sReturn_Json
        Else
            oResult = JsonClass.JsonTools.Json_To_Object(sReturn_Json, GetType(YL_Return))
        End If
        Return oResult
    End Function


    ''' <summary>
    ''' 获取授权Token
    ''' </summary>
    Public Function get_AccessToken() As String
        ' Reuses the cached token while its stored expiry is in the future; an empty result means
        ' none is cached or it has expired, and only then is a new token requested.
        Dim sToken As String = get_Save_Token()  '获取保存在本地的数据
        If sToken <> "" Then Return sToken
        Dim oToken_Class As New YL_Token_Class
        oToken_Class.appId = AppId
        ' The token request timestamp uses the yyyyMMddHHmmss layout, unlike the 13-digit
        ' Timestamp set for transaction calls.
        oToken_Class.timestamp = Format(Date.Now, "yyyyMMddHHmmss")
        oToken_Class.nonce = smartOneLight.StringHelper.getRndString(32, 0)
        oToken_Class.signMethod = "SHA256"
        ' The signature is the lowercase hex SHA-256 of appId, timestamp, nonce and AppKey joined
        ' in that order, from the same values placed in the body.
        oToken_Class.signature = generateSignature(oToken_Class.appId, oToken_Class.timestamp, oToken_Class.nonce, AppKey)
        Dim sJson_Para As String = JsonClass.JsonTools.object_To_Json(oToken_Class)
        Dim sJson_Return As String = YL_Tools.PostUrlData(_Token_Url, sJson_Para, Nothing, 20000)
        If Mid(sJson_Return, 1, 4) = "ERR:" Then
            Return sJson_Return
        End If
        Try
            Dim oToken_Return As YL_Token_Return = JsonClass.JsonTools.Json_To_Object(sJson_Return, GetType(YL_Token_Return))
            ' Any errCode other than "0000" becomes an "ERR:" string carrying the gateway's
            ' errInfo, so callers need only test the prefix.
            If oToken_Return.errCode <> "0000" Then
                Return "ERR:" + oToken_Return.errInfo
            End If
            Save_Token(oToken_Return.accessToken, CInt(oToken_Return.expiresIn)) '保存开发中心令牌
            Return oToken_Return.accessToken
        Catch ex As Exception
            smartOneLight.Tools.Write_log_Err(ex, p_Log_Bz, "", 1024000)
            Return "ERR:" + sJson_Return
        End Try
    End Function
    ''' <summary>
    ''' 保存到本地中心token
    ''' </summary>
    Private Sub Save_Token(ByVal sToken As String, ByVal nExpiresIn As Integer)
        If My.Computer.FileSystem.DirectoryExists(p_Token_Path) = False Then
            My.Computer.FileSystem.CreateDirectory(p_Token_Path)
        End If
        ' Expiry is stored 300 seconds before the lifetime the gateway reported. Example:
        ' expiresIn 7200 stores a time 6900 seconds from now. An expiresIn under 300 stores a time
        ' already past, so the next call fetches a new token.
        Dim smOutTime As String = Format(Date.Now.AddSeconds(nExpiresIn - 300), "yyyy-MM-dd HH:mm:ss")
        ' Encrypted through EnDe before writing; get_Save_Token decrypts with the same key text,
        ' so both calls must change together.
        sToken = EnDe.EnDe.EnAes(sToken, "TOKEN_AES_KEY_16")
        smartOneLight.Tools.WIni(p_Token_SetupFile, "YL_Token", "Token", sToken)
        smartOneLight.Tools.WIni(p_Token_SetupFile, "YL_Token", "Lost", smOutTime)
    End Sub

    ''' <summary>
    ''' 从本地中心取token
    ''' </summary>
    Private Function get_Save_Token() As String
        Dim sRead_Token As String = ""
        Dim sNow_Time As String = Format(Date.Now, "yyyy-MM-dd HH:mm:ss")
        Dim sLost_Time As String = ""
        sLost_Time = smartOneLight.Tools.RIni(p_Token_SetupFile, "YL_Token", "Lost", "")
        ' A missing or empty Lost key means no token was saved yet.
        If sLost_Time = "" Then '没有保存过
            Return ""
        End If
        ' Compared as strings, which orders correctly because both sides use the same zero-padded
        ' yyyy-MM-dd HH:mm:ss layout with the most significant field first. Equal times count as
        ' expired.
        If sNow_Time >= sLost_Time Then
            Return ""
        End If
        sRead_Token = smartOneLight.Tools.RIni(p_Token_SetupFile, "YL_Token", "Token", "")
        sRead_Token = EnDe.EnDe.DeAes(sRead_Token, "TOKEN_AES_KEY_16")
        Return sRead_Token
    End Function

    Private Function get_Authorization() As String
        ' Only valid after get_AccessToken has set meToken.
        Return "OPEN-ACCESS-TOKEN AccessToken=" + meToken
    End Function

    Private Function get_Authorization_Type() As String
        Dim sReturn As String = "OPEN-ACCESS-TOKEN 认证方式"
        Return sReturn

    End Function


    Private Function getPayAuth() As String
        Dim sReturn As String
        Return sReturn
    End Function

    Private Function get_APP_Info_SHA256(ByVal sKey As String) As String
        Dim sReturn As String
        Dim sAppInfo As String = AppId + Timestamp + Nonce
        Dim sSign As String = RSAFromPkcs8.sign(sAppInfo, sKey, "utf-8")
        Return sReturn
    End Function
    Private Function get_Body_SHA256(ByVal sBody_Json As String, ByVal sKey As String) As String
        ' Signs the body text through RSAFromPkcs8 with sKey, and the result is returned
        ' lowercased.
        Dim sSign As String = RSAFromPkcs8.sign(sBody_Json, sKey, "utf-8")
        Return sSign.ToLower
    End Function

    '生成签名
    Function generateSignature(ByVal appId As String, ByVal timestamp As String, ByVal nonce As String, ByVal appKey As String) As String
        ' Order matters: appId, timestamp, nonce, then appKey, with no separators.
        Dim combinedString As String = appId + timestamp + nonce + appKey
        Dim signature As String = GetSHA256hash(combinedString)
        Return signature
    End Function
    '将一段文字进行SHA-256加密
    Function GetSHA256hash(ByVal input As String) As String
        ' Hashes the UTF-8 bytes of the text, so the digest for non-ASCII input depends on that
        ' encoding.
        Dim inputBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(input)
        Dim sha256 As SHA256 = New SHA256Managed
        sha256.ComputeHash(inputBytes)
        Dim hashValue As Byte() = sha256.Hash
        sha256.Clear()
        ' BitConverter gives pairs such as "AB-01-…"; removing dashes and lowercasing yields 64
        ' hex characters such as "ab01…".
        Dim hashString As String = BitConverter.ToString(hashValue).Replace("-", "").ToLower
        Return hashString
    End Function

End Class
