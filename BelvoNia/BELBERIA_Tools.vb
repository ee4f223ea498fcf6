' Helpers for a client that talks to a web service over HTTP, plus two small UI utilities.
' Key/value pairs built with MPara are joined into "&"-separated strings, either in list order or
' sorted by key. PostUrlData sends such a string as a UTF-8 form POST and returns the response
' body, or an "ERR:" text on failure. DropForm_No_Title lets a form without a title bar be
' dragged, and showMessage opens a modal frm_Message dialog.
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.Net.Security
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices

Public Module BELBERIA_Tools

#Region "调用接口的标识符"

    ''' <summary>
    ''' Each member has an explicit value from 0 to 4, so the integers stay fixed if members are
    ''' reordered.
    ''' </summary>
    Public Enum E_Get_Id_Mode
        得到支付条码 = 0
        得到订单号 = 1
        得到金额 = 2

        得到退货码 = 3
        支付失败继续查询 = 4
    End Enum

#End Region


#Region "窗体拖动触发消息"
    Public Declare Function SendMessage Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    Public Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Public Const WM_SYSCOMMAND As Integer = &H112
    Public Const SC_MOVE As Integer = &HF010
    Public Const HTCAPTION As Integer = 2

    ''' <summary>
    ''' ReleaseCapture drops the mouse capture, then the system move command with code &amp;HF010 +
    ''' 2 = &amp;HF012 makes Windows move the window as if its title bar had been dragged.
    ''' </summary>
    Public Sub DropForm_No_Title(ByVal ptr_Handle As IntPtr)
        Try
            ReleaseCapture()
            SendMessage(ptr_Handle, WM_SYSCOMMAND, SC_MOVE + HTCAPTION, 0)
        Catch ex As DllNotFoundException
            ' Without user32.dll the form stays where it is.
        Catch ex As EntryPointNotFoundException
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Parameters are joined in the caller's order, each followed by "&amp;", and the last "&amp;"
    ''' is cut off. Two parameters giving "a=1" and "b=2" produce "a=1&amp;b=2&amp;", which becomes
    ''' "a=1&amp;b=2". An empty list gives "".
    ''' </summary>
    Public Function Gpara_V2(ByVal sParaList As List(Of BELBERIA_Para_KeyValue)) As String
        Dim sParas As String = ""
        For Each Para As BELBERIA_Para_KeyValue In sParaList
            sParas &= Para.getParaString_V2 & "&"
        Next

        ' Mid is 1-based, so this keeps every character except the trailing "&".
        If sParas.Length > 0 Then sParas = Mid(sParas, 1, sParas.Length - 1)
        Return sParas
    End Function

    Public Function GSingString_V2(ByVal sOParaList As List(Of BELBERIA_Para_KeyValue)) As String
        ' ToList makes a copy, so sorting here and the Clear below leave the caller's list
        ' unchanged.
        Dim oList As List(Of BELBERIA_Para_KeyValue) = sOParaList.ToList
        ' Ordinal comparison orders by character code, independent of culture, so "B" sorts before
        ' "a". List.Sort is not stable, so pairs with equal keys may come out in either order.
        oList.Sort(Function(oPara1 As BELBERIA_Para_KeyValue, oPara2 As BELBERIA_Para_KeyValue) String.CompareOrdinal(oPara1.key, oPara2.key))

        Dim sParas As String = ""
        For Each oPara As BELBERIA_Para_KeyValue In oList
            ' Unlike Gpara_V2, this calls getParaString rather than getParaString_V2.
            sParas &= oPara.getParaString & "&"
        Next
        If sParas.Length > 0 Then sParas = Mid(sParas, 1, sParas.Length - 1)
        oList.Clear()

        Return sParas
    End Function

    ''' <summary>
    ''' Returns True only when the first key sorts strictly before the second; equal keys give
    ''' False.
    ''' </summary>
    Public Function SortAliPara(ByVal oAliPara1 As BELBERIA_Para_KeyValue, ByVal oAliPara2 As BELBERIA_Para_KeyValue) As Boolean
        If oAliPara1.key < oAliPara2.key Then Return True
        Return False
    End Function

    Public Function MPara(ByVal sKey As String, ByVal sValue As String) As BELBERIA_Para_KeyValue
        Dim oPara As New BELBERIA_Para_KeyValue
        oPara.key = sKey
        oPara.value = sValue
        Return oPara
    End Function

    Private Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal osslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        ' The certificate is accepted only when there are no SSL policy errors.
        Return osslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    Public Function PostUrlData(ByVal sUrl As String, ByVal sData As String, _
                           ByVal dUseCert As Boolean, _
                           Optional ByVal nTimeOut As Integer = 20000, _
                    Optional ByVal dUse_owener_cert As Boolean = False) As String

        ' ServicePointManager settings are process-wide, so this callback and protocol choice
        ' apply to every later request, not just this one.
        System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls
        Dim httpRequest As HttpWebRequest = WebRequest.Create(sUrl)
        httpRequest.Method = "POST"

        Dim PostData() As Byte = System.Text.Encoding.UTF8.GetBytes(sData)

        httpRequest.Timeout = nTimeOut
        System.Net.ServicePointManager.DefaultConnectionLimit = 1500  ' 最大连接数
        httpRequest.ContentType = "application/x-www-form-urlencoded"
        httpRequest.KeepAlive = False
        httpRequest.AllowAutoRedirect = True ' 自动跟踪
        ' ContentLength is the UTF-8 byte count, not the character count: "a=中" has 3 characters
        ' but 5 bytes.
        httpRequest.ContentLength = PostData.Length

        Dim postdataStream As Stream = Nothing
        Dim httpResponse As HttpWebResponse = Nothing
        Dim responseStream As StreamReader = Nothing
        Try

            postdataStream = httpRequest.GetRequestStream
            postdataStream.Write(PostData, 0, PostData.Length)
            ' The request stream has to be closed before GetResponse so that the body is fully
            ' sent.
            postdataStream.Close()

            httpResponse = httpRequest.GetResponse
            postdataStream = httpResponse.GetResponseStream
            responseStream = New StreamReader(postdataStream, System.Text.Encoding.UTF8)


            ' The Finally block still runs after this Return, so the readers and the response are
            ' released.
            Return responseStream.ReadToEnd()

        Catch ex As Exception
            ' An error response is closed to free its connection. Failures are returned as text
            ' starting with "ERR:" instead of raising an exception.
            If TypeOf ex Is WebException AndAlso CType(ex, WebException).Response IsNot Nothing Then CType(ex, WebException).Response.Close()
            Return "ERR:" & ex.Message
        Finally
            If Not (httpRequest Is Nothing) Then
                httpRequest = Nothing
            End If

            If Not (responseStream Is Nothing) Then
                responseStream.Dispose()
                responseStream.Close()
            End If

            If Not (postdataStream Is Nothing) Then
                postdataStream.Dispose()
                postdataStream.Close()
            End If

            If Not (httpResponse Is Nothing) Then
                httpResponse.Close()
            End If

        End Try
    End Function


    Public Sub showMessage(ByVal sMessage As String, _
                           Optional ByVal icon As frm_Message.Message_Icon = frm_Message.Message_Icon.Info, _
                           Optional ByVal sTitle As String = "系统提示",
                           Optional ByVal oAlignment As System.Drawing.ContentAlignment = Drawing.ContentAlignment.MiddleCenter)

        ' ShowDialog blocks until the user closes the dialog.
        With New frm_Message
            .title = sTitle
            .message = sMessage
            .mess_icon = icon
            .lab_Show.TextAlign = oAlignment
            .ShowDialog()
        End With
    End Sub

End Module
