' Helpers for a payment client's Windows Forms side. They let a borderless form be dragged, show
' modal messages, build flat JSON text from a dictionary and make prefixed trade numbers.
' PostUrlData sends JSON over HTTPS and hands failures to WriteLog, which appends them to a daily
' file. The classes after the module are property bags for query parameters, token requests and
' replies, and promotion details. PostUrlData changes the process-wide certificate callback on
' every call, so every other HTTPS request in the process shares that check.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Text

Module YL_Tools
    Public Enum E_Get_Id_Mode
        得到支付条码 = 0
        得到订单号 = 1
        得到金额 = 2
        得到退货码 = 3
        支付失败继续查询 = 4
    End Enum


    <DllImport("user32.dll")> _
    Public Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    End Function
    Public Const WM_SYSCOMMAND As Integer = &H112
    Public Const SC_MOVE As Integer = &HF010
    Public Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Public Const HTCAPTION As Integer = 2

    ''' <summary>
    ''' Mouse capture is released first so that the system move loop can take the mouse. The wParam
    ''' SC_MOVE + HTCAPTION, which is &amp;HF012, makes Windows drag the window as if its caption
    ''' were held down.
    ''' </summary>
    Public Sub DropForm_No_Title(ByVal ptr_Handle As IntPtr)
        ReleaseCapture()
        SendMessage(ptr_Handle, WM_SYSCOMMAND, SC_MOVE + HTCAPTION, 0)
    End Sub

    ''' <summary>
    ''' The dialog is shown modally, so the caller blocks until the user closes it. The alignment
    ''' applies only to the dialog's text label.
    ''' </summary>
    Public Sub showMessage(ByVal sMessage As String, Optional icon As frm_Message.Message_Icon = frm_Message.Message_Icon.Info, Optional sTitle As String = "系统提示", Optional oAlignment As ContentAlignment = ContentAlignment.MiddleCenter)

        With New frm_Message
            .title = sTitle
            .message = sMessage
            .mess_icon = icon
            With .lab_Show
                .TextAlign = oAlignment
            End With

            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' 把字典转换为json
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function get_Json_By_Dict(ByVal oDict As Dictionary(Of String, Object)) As String
        ' A Nothing dictionary yields an empty string, while an empty dictionary yields "{}".
        ' Values are written flat, so a nested collection appears as its ToString text.
        If oDict Is Nothing Then Return ""
        Dim sText As String = ""
        For Each kv As KeyValuePair(Of String, Object) In oDict
            sText += """" & kv.Key & """:"
            ' Only String values are quoted, with their quotes and backslashes escaped. Other values
            ' are written through ToString, so the integer 100 becomes 100. Keys are inserted as
            ' they stand.
            If kv.Value.GetType Is GetType(String) Then
                sText += Newtonsoft.Json.JsonConvert.ToString(kv.Value)
            Else
                sText += kv.Value.ToString
            End If
            sText += ","
        Next
        ' Every pair adds a trailing comma, so only the last one is trimmed here.
        sText = sText.TrimEnd(",")
        sText = "{" & sText & "}"
        Return sText
    End Function


    ''' <summary>
    ''' The date text loses its dashes and keeps characters 3 to 8. For example, 20-12-34-56 becomes
    ''' 20123456 and then 123456, and the current time is added as -HHmmss-. An empty sNo1 becomes
    ''' "null", giving "26-null-123456-HHmmss-" followed by the value of getRndNumber(6, 0).
    ''' </summary>
    Public Function Make_out_trade_no(ByVal sNo1 As String, Optional ByVal sXsNy As String = "") As String
        If sXsNy = "" Then
            sXsNy = Format(Date.Now, "yyMMdd-HHmmss-")
        Else
            sXsNy = Replace(sXsNy, "-", "")
            sXsNy = Mid(sXsNy, 3, 6)
            sXsNy += Format(Date.Now, "-HHmmss-")
        End If

        If sNo1 = "" Then sNo1 = "null"

        Return "26-" & sNo1 & "-" & sXsNy & smartOneLight.StringHelper.getRndNumber(6, 0)
    End Function

    ''' <summary>
    ''' This builds the number the same way as Make_out_trade_no, but with the prefix "29-" instead
    ''' of "26-".
    ''' </summary>
    Public Function Make_Refund_trade_no(ByVal sNo1 As String, Optional ByVal sXsNy As String = "") As String
        If sXsNy = "" Then
            sXsNy = Format(Date.Now, "yyMMdd-HHmmss-")
        Else
            sXsNy = Replace(sXsNy, "-", "")
            sXsNy = Mid(sXsNy, 3, 6)
            sXsNy += Format(Date.Now, "-HHmmss-")
        End If

        If sNo1 = "" Then sNo1 = "null"

        Return "29-" & sNo1 & "-" & sXsNy & smartOneLight.StringHelper.getRndNumber(6, 0)
    End Function

#Region "org_or_appSecret"
    ''' <summary>  
    ''' 验证证书  
    ''' </summary>  
    Private Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal osslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        ' 仅接受无错误的证书  
        Return osslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' The method returns the response body on success. On any exception, including the
    ''' WebException thrown for a non-success HTTP status, it logs the message and returns
    ''' "ERR:GetResponse-&gt;" followed by that message, so callers must test for that prefix
    ''' instead of catching. nTimeOut is in milliseconds.
    ''' </summary>
    Public Function PostUrlData(ByVal sUrl As String, ByVal sData As String, ByVal lHeaders As Dictionary(Of String, String), Optional ByVal nTimeOut As Integer = 20000) As String
        ' This assigns a global callback, so it affects every later HttpWebRequest in the process,
        ' not just this one.
        System.Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)
        Dim oRequest As HttpWebRequest = HttpWebRequest.Create(sUrl)

        oRequest.Method = "POST"
        Dim postByte() As Byte = Encoding.UTF8.GetBytes(sData)
        oRequest.Timeout = nTimeOut
        oRequest.ContentType = "application/json;charset=UTF-8"

        If Not lHeaders Is Nothing Then
            For Each kv As KeyValuePair(Of String, String) In lHeaders
                oRequest.Headers.Add(kv.Key, kv.Value)
            Next
        End If
        ' ContentLength is set from the UTF-8 byte count, not the string length, because non-ASCII
        ' text takes several bytes per character.
        oRequest.ContentLength = postByte.Length

        Dim oPostStream As Stream = Nothing
        Dim oResponse As HttpWebResponse = Nothing
        Dim oResponseStream As Stream = Nothing
        Dim oStreamReader As StreamReader = Nothing
        Dim sResult As String = ""

        Try
            oPostStream = oRequest.GetRequestStream()
            oPostStream.Write(postByte, 0, postByte.Length)
            oPostStream.Close()

            oResponse = oRequest.GetResponse

            oResponseStream = oResponse.GetResponseStream()
            oStreamReader = New StreamReader(oResponseStream, System.Text.Encoding.UTF8)

            sResult = oStreamReader.ReadToEnd

            Return sResult
        Catch ex As Exception
            WriteLog(ex.Message)
            ' The error response is closed so that its connection is released back to the pool.
            If TypeOf ex Is WebException AndAlso CType(ex, WebException).Response IsNot Nothing Then CType(ex, WebException).Response.Close()
            Return "ERR:GetResponse->" & ex.Message
        Finally
            ' The Finally block still runs after the Return inside Try, so every stream and the
            ' response are closed on both success and failure.
            If Not oRequest Is Nothing Then oRequest = Nothing
            If Not oStreamReader Is Nothing Then
                oStreamReader.Dispose()
                oStreamReader.Close()
            End If
            If Not oResponseStream Is Nothing Then
                oResponseStream.Dispose()
                oResponseStream.Close()
            End If
            If Not oPostStream Is Nothing Then oPostStream.Close()
            If Not oResponse Is Nothing Then oResponse.Close()
        End Try
    End Function

#End Region


    Public Sub WriteLog(ByVal sText As String)
        Dim oPath As String = ""
        Dim oWrite As System.IO.StreamWriter = Nothing
        Dim sAppMode As String = "APP"
        Try
            ' Each day gets its own folder and file under ApplicationBase, named from the same
            ' yyyyMMdd date.
            oPath = AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "YL_Return\" & Format(Date.Now, "yyyyMMdd") & "\" & Format(Date.Now, "yyyyMMdd") & "_YL_Return.Log"
            If Not System.IO.Directory.Exists(AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "YL_Return\" & Format(Date.Now, "yyyyMMdd")) Then
                System.IO.Directory.CreateDirectory(AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "YL_Return\" & Format(Date.Now, "yyyyMMdd"))
            End If

            ' sAppMode is fixed to "APP", so the log is always opened for appending.
            If sAppMode = "APP" Then
                oWrite = New System.IO.StreamWriter(oPath, True, System.Text.Encoding.Default)
            Else

                oWrite = New System.IO.StreamWriter(oPath, False, System.Text.Encoding.Default)
            End If
            ' vbNewLine is added on top of WriteLine, leaving a blank line between entries.
            oWrite.WriteLine(sText & vbNewLine)
        Catch ex As Exception

        Finally
            ' Errors are swallowed, so logging never throws back into PostUrlData or any other
            ' caller.
            If Not oWrite Is Nothing Then
                oWrite.Close()
                oWrite.Dispose()
                oWrite = Nothing
            End If
        End Try
    End Sub
End Module

#Region "生成自定义类型"

''' <summary>
''' Every field starts as an empty string rather than Nothing, so a JSON serializer writes "" for an
''' unset field.
''' </summary>
Public Class YL_Seek_Para
    Property merchantCode As String = ""                        'M商户编号 '   '47
    Property terminalCode As String = ""                        'M机具编号 '    '32
    Property merchantOrderId As String = ""                     'M商户订单号 '      '32
    Property originalOrderId As String = ""                     '银联全渠道系统流水号 '    '40

End Class

''' <summary>
''' The reply fields, expiresIn included, are all strings, so a numeric lifetime must be parsed by
''' the caller.
''' </summary>
Public Class YL_Token_Return
    Property errCode As String = ""
    Property errInfo As String = ""
    Property accessToken As String = ""
    Property expiresIn As String = ""

End Class

''' <summary>
''' These fields match a signed token request: an app id, a timestamp, a nonce, the signing method
''' and the resulting signature.
''' </summary>
Public Class YL_Token_Class
    Property appId As String = ""
    Property timestamp As String = ""
    Property nonce As String = ""
    Property signMethod As String = ""
    Property signature As String = ""
End Class

Public Class PromotionItem
    Property channelName As String = ""
    Property discountId As String = ""
    Property eventNo As String = ""
    Property eventName As String = ""
    Property discountScope As String = ""
    Property discountType As String = ""
    Property eventDiscountAmount As String = ""
    Property platformDiscountAmount As String = ""
    Property merchantDiscountAmount As String = ""
    Property thirdPartyDiscountAmount As String = ""
    Property thirdPartyDiscountDetail As String = ""
    ''' <summary>
    ''' The list is created with the object, so reading goodslist on a new item never meets Nothing
    ''' unless it is replaced.
    ''' </summary>
    Property goodslist As New List(Of PromotionGoodsItem)

End Class

''' <summary>
''' Amounts, prices and counts are kept as strings, exactly as received, with no numeric conversion.
''' </summary>
Public Class PromotionGoodsItem
    Property goodsId As String = ""
    Property discountAmount As String = ""
    Property goodsNumber As String = ""
    Property goodsPrice As String = ""
    Property goodsRemark As String = ""

End Class

#End Region
