' Drives barcode payment, status query and refund against a remote HTTP JSON gateway, with dialogs
' that collect the customer code or the order number. Each request follows the same path: fields
' from oPay_Para go into a key/value list, which is signed with the RSA private key over the
' endpoint name plus the joined string; the signature is then appended and the list is posted.
' Replies are deserialized into the return fields, and outcome codes are copied between
' p_Pay_Return and p_Seek_Return so a caller can read either. BelvoNia and BELBERIA_Refund both
' call BELBERIA_Seek and rely on it leaving its result in p_Seek_Return.
Imports smartOneLight
Public Class BelvoNia_Class

    ''' <summary>
    ''' The last path segment of each endpoint is also written as a literal prefix of the string
    ''' signed for that call, so the address and the prefix must stay in step.
    ''' </summary>
    Public _Pay_Url_ As String = "https://open.cmbchina.com/AccessGateway/transIn/yummyOrderPay.json"
    Public _Seek_Url_ As String = "https://open.cmbchina.com/AccessGateway/transIn/yummyOrderQuery.json"
    Public _Refund_Url_ As String = "https://open.cmbchina.com/AccessGateway/transIn/yummyOrderRefund.json"
    ''' <summary>
    ''' Every method reads and changes this one shared instance, so the merOrderNo set by one call
    ''' is what the next query sends.
    ''' </summary>
    Public oPay_Para As New BelvoNia_Para_Class
    Public p_Pay_Return As New BelvoNia_Return  '支付时的返回
    ''' <summary>
    ''' Holds the latest query reply, but the pay and refund paths also overwrite its respCode and
    ''' respMsg with their own outcome, so it does not always reflect a query.
    ''' </summary>
    Public p_Seek_Return As New BELBERIA_Seek_Return '用于存储所有查询后的信息
    Public pRefund_Return As New BELBERIA_Refund_Return '退货时的返回信息
    ''' <summary>
    ''' Runs one payment. It gets the customer code from sGmid or a dialog, posts the pay request,
    ''' checks the status at once if the gateway accepts it, and otherwise waits in frm_wait_Pay.
    ''' The outcome ends in p_Pay_Return, where 1000 means paid. The local codes are **** (no code
    ''' entered), ---- (transport or parse error) and xxxx (waiting ended unpaid).
    ''' </summary>
    Sub BelvoNia(ByVal oGoods As goods, Optional ByVal sGmid As String = "")

        If sGmid.Trim = "" Then
            Dim f1 As New frm_Get_Dynamic_Id
            f1.ShowMode = BELBERIA_Tools.E_Get_Id_Mode.得到支付条码
            ' amount is held in hundredths as text, so "1250" shows as 12.5 in the dialog.
            f1.Je = Val(Me.oPay_Para.amount) / 100
            f1.ShowDialog()
            If f1.DialogResult <> DialogResult.OK Then
                p_Pay_Return.respCode = "****"
                p_Pay_Return.respMsg = "Err:没有支付码"
                Exit Sub
            End If
            Me.oPay_Para.tagCode = f1.sDynamic_Id
        Else
            Me.oPay_Para.tagCode = sGmid
        End If
        Dim sValue, sSign, sPara As String
        Dim sReturn_Json As String
        With Me.oPay_Para
            ' init runs only after tagCode is set, and the list below reads the fields afterward,
            ' so whatever init assigns is what gets signed.
            .init()
        End With
        oPay_Para.product = ""
        ' product is sent only when goods with at least one detail line are given. Otherwise it
        ' stays empty and the key is left out of both the signed string and the posted body.
        If oGoods IsNot Nothing AndAlso oGoods.detail.Count > 0 Then
            oPay_Para.product = JsonClass.JsonTools.object_To_Json(oGoods)
        End If
        Dim oList As New List(Of BELBERIA_Para_KeyValue)
        oList.Add(BELBERIA_Tools.MPara("mid", Me.oPay_Para.mid))
        oList.Add(BELBERIA_Tools.MPara("aid", Me.oPay_Para.aid))
        oList.Add(BELBERIA_Tools.MPara("date", Me.oPay_Para.date))
        oList.Add(BELBERIA_Tools.MPara("random", Me.oPay_Para.random))
        oList.Add(BELBERIA_Tools.MPara("merOrderNo", Me.oPay_Para.merOrderNo))
        oList.Add(BELBERIA_Tools.MPara("merNo", Me.oPay_Para.merNo))
        oList.Add(BELBERIA_Tools.MPara("strNo", Me.oPay_Para.strNo))
        oList.Add(BELBERIA_Tools.MPara("amount", Me.oPay_Para.amount))
        oList.Add(BELBERIA_Tools.MPara("tagCode", Me.oPay_Para.tagCode))
        If oPay_Para.product <> "" Then
            oList.Add(BELBERIA_Tools.MPara("product", Me.oPay_Para.product))
        End If
        sValue = ""
        ' The string to sign is built before sign is added to the list, so the signature covers
        ' exactly the fields above.
        sValue = BELBERIA_Tools.GSingString_V2(oList)
        sSign = RSAFromPkcs8.sign_v2("yummyOrderPay.json?" & sValue, Me.oPay_Para.privateKeyPem, "utf-8")
        oList.Add(BELBERIA_Tools.MPara("sign", sSign))
        sPara = ""
        sPara = BELBERIA_Tools.Gpara_V2(oList)
        sPara = Replace(sPara, vbCrLf, "")
        ' A reply that starts with ERR: is the helper's failure text rather than gateway JSON, so
        ' both result objects get ---- and that text.
        sReturn_Json = BELBERIA_Tools.PostUrlData(Me._Pay_Url_, sPara, True, 20000, False)
        Tools.Write_Log("BELBERIA:" & sReturn_Json, "BELBERIA", 1024000, "APP")
        If Mid(sReturn_Json, 1, 4) = "ERR:" Then
            p_Pay_Return.respCode = "----"
            p_Pay_Return.respMsg = sReturn_Json
            p_Seek_Return.respCode = Me.p_Pay_Return.respCode
            p_Seek_Return.respMsg = Me.p_Pay_Return.respMsg
            Exit Sub
        End If
        Try
            ' Deserialization replaces p_Pay_Return entirely, and its code is mirrored to
            ' p_Seek_Return before any query overwrites that object.
            Me.p_Pay_Return = JsonClass.JsonTools.Json_To_Object(sReturn_Json, GetType(BelvoNia_Return))
            p_Seek_Return.respCode = Me.p_Pay_Return.respCode
            p_Seek_Return.respMsg = Me.p_Pay_Return.respMsg
            Dim pWait As frm_wait_Pay
            ' The one-second pause runs whatever the reply code is, and comes before the first
            ' status query.
            Threading.Thread.Sleep(1000)
            ' Any other code leaves the gateway's own respCode and respMsg in p_Pay_Return and
            ' ends without waiting.
            If Me.p_Pay_Return.respCode = "1000" Then
                '表示有动态码了,可以进行查询
                Me.BELBERIA_Seek() '先查询一下是否已经进行支付,如果没有支付则进行等待刷卡支付
                ' A payment that has already finished by the first query ends here without showing
                ' the wait form.
                If p_Seek_Return.is_Success Then
                    Me.p_Pay_Return.respCode = "1000"
                    '支付成功了
                    Me.p_Pay_Return.respMsg = "支付成功"
                    Exit Sub
                End If
                pWait = New frm_wait_Pay
                ' The wait form gets this instance, the order number, the code, the gateway order
                ' number and the amount. The status checked after it closes is whatever
                ' p_Seek_Return holds at that point.
                pWait.WOP = Me
                pWait.OD = Me.oPay_Para.merOrderNo
                pWait.auth_code = Me.oPay_Para.tagCode
                pWait.UD = Me.p_Pay_Return.body.belberiaOrderNo
                pWait.Je = Val(Me.oPay_Para.amount) / 100
                pWait.Op_ID = Me.oPay_Para.merNo
                pWait.ShowDialog()
                ' Status 2 counts as paid. Anything else, including an ERR: text left by a failed
                ' query, is reported with the status appended.
                If Me.p_Seek_Return.body.orderStatus = "2" Then
                    Me.p_Pay_Return.respCode = "1000"
                    '支付成功了
                    Me.p_Pay_Return.respMsg = "支付成功"
                Else
                    Me.p_Pay_Return.respCode = "xxxx"
                    Me.p_Pay_Return.respMsg = "支付失败(轮训失败代码):" & Me.p_Seek_Return.body.orderStatus
                End If
                p_Seek_Return.respCode = Me.p_Pay_Return.respCode
                p_Seek_Return.respMsg = Me.p_Pay_Return.respMsg
            End If
        Catch ex As Exception
            ' Any exception from parsing or the follow-up steps is shown to the user, logged, and
            ' turned into code ----.
            Dim sErrString = Tools.get_Error_message(ex, "")
            BELBERIA_Tools.showMessage(sErrString, frm_Message.Message_Icon.Info, "系统提示", ContentAlignment.MiddleCenter)
            Me.p_Pay_Return.respCode = "----"
            Me.p_Pay_Return.respMsg = sErrString
            p_Seek_Return.respCode = Me.p_Pay_Return.respCode
            p_Seek_Return.respMsg = Me.p_Pay_Return.respMsg
            Tools.Write_Log("CMB支付返回字符串转换为类发生错误:" & sErrString, "BELBERIA", 1024000, "APP")
            Exit Sub
        End Try


    End Sub
    ''' <summary>
    ''' Queries one order by oPay_Para.merOrderNo with the same base fields as payment and leaves
    ''' the reply in p_Seek_Return. On a transport or parse failure it keeps the previous object and
    ''' marks only orderStatus, so callers should test is_Success rather than respCode alone.
    ''' </summary>
    Sub BELBERIA_Seek()
        '表示有动态码了,可以进行查询
        Dim oList As New List(Of BELBERIA_Para_KeyValue)
        oList.Add(BELBERIA_Tools.MPara("mid", Me.oPay_Para.mid))
        oList.Add(BELBERIA_Tools.MPara("aid", Me.oPay_Para.aid))
        oList.Add(BELBERIA_Tools.MPara("date", Me.oPay_Para.date))
        oList.Add(BELBERIA_Tools.MPara("random", Me.oPay_Para.random))
        oList.Add(BELBERIA_Tools.MPara("merOrderNo", Me.oPay_Para.merOrderNo))
        oList.Add(BELBERIA_Tools.MPara("merNo", Me.oPay_Para.merNo))
        Dim sValue, sSign, sPara As String
        Dim sReturn_Json As String
        sValue = ""
        sValue = BELBERIA_Tools.GSingString_V2(oList)
        sSign = RSAFromPkcs8.sign_v2("yummyOrderQuery.json?" & sValue, Me.oPay_Para.privateKeyPem, "utf-8")
        oList.Add(BELBERIA_Tools.MPara("sign", sSign))
        sPara = ""
        sPara = BELBERIA_Tools.Gpara_V2(oList)
        sPara = Replace(sPara, vbCrLf, "")
        sReturn_Json = BELBERIA_Tools.PostUrlData(Me._Seek_Url_, sPara, True, 20000, False)
        Tools.Write_Log("CMB支付返回:" & sReturn_Json, "BELBERIA", 1024000, "APP")
        ' Both error branches below write orderStatus into the body of the earlier reply.
        If p_Seek_Return.body Is Nothing Then p_Seek_Return.body = New BELBERIA_Seek_Return_body
        If Mid(sReturn_Json, 1, 4) = "ERR:" Then
            ' respCode and respMsg keep their earlier values, and only orderStatus carries the
            ' error. Because sReturn_Json already starts with "ERR:", the status reads
            ' "ERR:ERR:...".
            p_Seek_Return.body.orderStatus = "ERR:" & sReturn_Json
            Exit Sub
        End If
        Try
            ' A successful parse replaces p_Seek_Return along with its body, so the placeholder
            ' body created above does not survive.
            Me.p_Seek_Return = JsonClass.JsonTools.Json_To_Object(sReturn_Json, GetType(BELBERIA_Seek_Return))
        Catch ex As Exception
            Dim sErrString = Tools.get_Error_message(ex, "")
            BELBERIA_Tools.showMessage(sErrString, frm_Message.Message_Icon.Info, "系统提示", ContentAlignment.MiddleCenter)
            Me.p_Seek_Return.body.orderStatus = "ERR:" & sReturn_Json
            Tools.Write_Log("CMB支付查询发生类型转换错误:" & sErrString, "BELBERIA", 1024000, "APP")
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Refunds an order. It asks for the order number, queries it, and refunds only when the query
    ''' succeeds with status 2. TXxx (query failed) and Txxx (order not in paid state) are local
    ''' codes; otherwise the gateway's respCode is copied to both result objects.
    ''' </summary>
    Sub BELBERIA_Refund()
        oPay_Para.init()
        Dim f1 As New frm_Get_Dynamic_Id
        f1.ShowMode = BELBERIA_Tools.E_Get_Id_Mode.得到退货码
        ' The amount is negated so the dialog shows the refund as a minus amount: "500" shows as
        ' -5.
        f1.Je = -Val(Me.oPay_Para.refundAmt) / 100
        f1.ShowDialog()
        If f1.DialogResult <> DialogResult.OK Then
            p_Pay_Return.respCode = "****"
            p_Pay_Return.respMsg = "Err:没有输入退款码"
            p_Seek_Return.respCode = p_Pay_Return.respCode
            p_Seek_Return.respMsg = p_Pay_Return.respMsg
            Exit Sub
        End If
        Dim sMessage As String
        ' The entered number becomes merOrderNo, which both the query and the refund request send.
        oPay_Para.merOrderNo = f1.sDynamic_Id
        BELBERIA_Seek()
        ' Only p_Pay_Return is updated here; p_Seek_Return keeps the query's own failure code and
        ' message.
        If Me.p_Seek_Return.respCode <> "1000" Then
            sMessage = "退款查询失败:" & vbCrLf & Me.p_Seek_Return.respMsg
            BELBERIA_Tools.showMessage(sMessage, frm_Message.Message_Icon.Info, "系统提示", ContentAlignment.MiddleCenter)
            Me.p_Pay_Return.respCode = "TXxx"
            Me.p_Pay_Return.respMsg = Me.p_Seek_Return.respMsg

            Exit Sub
        End If
        ' An order in any status other than 2, such as 7 (already refunded), is refused locally
        ' and its label from get_Stratus is shown.
        If Me.p_Seek_Return.body.orderStatus <> "2" Then
            sMessage = Me.p_Seek_Return.get_Stratus
            BELBERIA_Tools.showMessage(sMessage, frm_Message.Message_Icon.Info, "系统提示", ContentAlignment.MiddleCenter)
            Me.p_Pay_Return.respCode = "Txxx"
            Me.p_Pay_Return.respMsg = Me.p_Seek_Return.get_Stratus
            p_Seek_Return.respCode = p_Pay_Return.respCode
            p_Seek_Return.respMsg = p_Pay_Return.respMsg
            Exit Sub

        End If
        '可以进行退款
        Me.oPay_Para.Make_Refund_no()
        oPay_Para.totalAmt = Me.p_Seek_Return.body.totalAmt
        Dim oList As New List(Of BELBERIA_Para_KeyValue)
        oList.Add(BELBERIA_Tools.MPara("mid", Me.oPay_Para.mid))
        oList.Add(BELBERIA_Tools.MPara("aid", Me.oPay_Para.aid))
        oList.Add(BELBERIA_Tools.MPara("date", Me.oPay_Para.date))
        oList.Add(BELBERIA_Tools.MPara("random", Me.oPay_Para.random))
        oList.Add(BELBERIA_Tools.MPara("merOrderNo", Me.oPay_Para.merOrderNo))
        oList.Add(BELBERIA_Tools.MPara("merRefundOrderNo", Me.oPay_Para.merRefundOrderNo))
        oList.Add(BELBERIA_Tools.MPara("merNo", Me.oPay_Para.merNo))
        oList.Add(BELBERIA_Tools.MPara("strNo", Me.oPay_Para.strNo))
        oList.Add(BELBERIA_Tools.MPara("totalAmt", Me.oPay_Para.totalAmt))
        oList.Add(BELBERIA_Tools.MPara("refundAmt", Me.oPay_Para.refundAmt))
        oList.Add(BELBERIA_Tools.MPara("refundDesc", Me.oPay_Para.refundDesc))
        Dim sValue As String = ""
        sValue = BELBERIA_Tools.GSingString_V2(oList)
        ' Uses the same signing scheme as payment, with the refund endpoint name as the prefix.
        Dim sSign As String = RSAFromPkcs8.sign_v2("yummyOrderRefund.json?" & sValue, Me.oPay_Para.privateKeyPem, "utf-8")
        oList.Add(BELBERIA_Tools.MPara("sign", sSign))
        Dim sPara As String = ""
        sPara = BELBERIA_Tools.Gpara_V2(oList)
        sPara = Replace(sPara, vbCrLf, "")
        Dim sReturn_Json As String
        sReturn_Json = BELBERIA_Tools.PostUrlData(Me._Refund_Url_, sPara, True, 20000, False)
        Tools.Write_Log("BELBERIA:" & sReturn_Json, "BELBERIA", 1024000, "APP")
        ' The failure is copied to p_Seek_Return too, so its code no longer reads as the successful
        ' query's "1000".
        If Mid(sReturn_Json, 1, 4) = "ERR:" Then
            p_Pay_Return.respCode = "----"
            p_Pay_Return.respMsg = sReturn_Json
            p_Seek_Return.respCode = p_Pay_Return.respCode
            p_Seek_Return.respMsg = p_Pay_Return.respMsg
            Exit Sub
        End If
        Try
            pRefund_Return = JsonClass.JsonTools.Json_To_Object(sReturn_Json, GetType(BELBERIA_Refund_Return))
            ' Both branches copy the gateway code and message to both objects; when the code is
            ' not 1000, only p_Pay_Return's message gets the failure prefix.
            If Me.pRefund_Return.respCode = "1000" Then
                Me.p_Pay_Return.respCode = Me.pRefund_Return.respCode
                Me.p_Pay_Return.respMsg = Me.pRefund_Return.respMsg
                Me.p_Seek_Return.respCode = pRefund_Return.respCode
                Me.p_Seek_Return.respMsg = pRefund_Return.respMsg

            Else
                Me.p_Pay_Return.respCode = Me.pRefund_Return.respCode
                Me.p_Pay_Return.respMsg = "退款失败:" & Me.pRefund_Return.respMsg
                Me.p_Seek_Return.respCode = pRefund_Return.respCode
                Me.p_Seek_Return.respMsg = pRefund_Return.respMsg
            End If

            '{"respCode":"1000","respMsg":"成功","body":{"merOrderNo":"Od016143888396932","belberiaOrderNo":"0161438884079248529","merRefundOrderNo":"Od0161440800116057898","belberiaRefundOrderNo":"0161440800391524254","orderDate":"20210129"}}

        Catch ex As Exception
            Dim sErrString = Tools.get_Error_message(ex, "")
            BELBERIA_Tools.showMessage(sErrString, frm_Message.Message_Icon.Info, "系统提示", ContentAlignment.MiddleCenter)
            Me.p_Pay_Return.respCode = "----"
            Me.p_Pay_Return.respMsg = sErrString
            p_Seek_Return.respCode = Me.p_Pay_Return.respCode
            p_Seek_Return.respMsg = Me.p_Pay_Return.respMsg
            Tools.Write_Log("CMB支付返回字符串转换为类发生错误:" & sErrString, "BELBERIA", 1024000, "APP")
            Exit Sub
        End Try


    End Sub
    ''' <summary>
    ''' Lets the operator retry a status check up to three times after a failed payment. Each round
    ''' shows the order id read-only, taken from sOrder_Id or else oPay_Para.merOrderNo. On OK, the
    ''' id becomes merOrderNo and WaitWeiXin_Pay runs behind a progress form. It returns OK as soon
    ''' as a check passes; otherwise it returns the last check's text, or ERR if every dialog was
    ''' cancelled.
    ''' </summary>
    Function Seek_Pay_Err(Optional ByVal sOrder_Id As String = "") As String
        Dim sRe = "ERR"
        Dim f1 As frm_Get_Dynamic_Id
        Dim pRunForm As frm_Running
        For i = 1 To 3
            f1 = New frm_Get_Dynamic_Id
            ' When no id was passed and merOrderNo is Nothing, sOrder_Id stays empty and is read
            ' again on the next round.
            If sOrder_Id = "" Then
                If Me.oPay_Para.merOrderNo Is Nothing Then
                    sOrder_Id = ""
                Else

                    sOrder_Id = Me.oPay_Para.merOrderNo
                End If
            End If
            f1.set_input_ReadOnly(True)
            f1.seek_Times = i
            f1.seek_all_times = 3
            f1.ShowMode = BELBERIA_Tools.E_Get_Id_Mode.支付失败继续查询
            f1.me_Order_Id = sOrder_Id
            f1.ShowDialog()
            If f1.DialogResult = DialogResult.OK Then
                Me.oPay_Para.merOrderNo = f1.sDynamic_Id
                pRunForm = New frm_Running
                pRunForm.Text = "查询支付是否成功->" & f1.sDynamic_Id
                pRunForm.title = "支付失败,查询结果"
                pRunForm.Show()
                ' DoEvents lets the progress form paint before the blocking query starts.
                Application.DoEvents()
                sRe = WaitWeiXin_Pay()
                pRunForm.Dispose()
                If sRe = "OK" Then
                    Return "OK"
                End If
            End If
        Next
        If sRe = "" Then
            sRe = "ERR:支付失败!"
        End If
        Return sRe
    End Function
    ''' <summary>
    ''' Asks only for an order number, returns empty text when the dialog is cancelled, and changes
    ''' no fields of this class.
    ''' </summary>
    Public Function Get_Od() As String
        Dim sRe As String = ""
        Dim f1 As New frm_Get_Dynamic_Id
        f1.ShowMode = BELBERIA_Tools.E_Get_Id_Mode.得到订单号
        f1.ShowDialog()
        If f1.DialogResult <> DialogResult.OK Then
            Return ""
        End If
        Return f1.sDynamic_Id
    End Function

    ''' <summary>
    ''' Runs init_Base and then one query. It returns OK on success, or otherwise the code, message
    ''' and status label joined by spaces.
    ''' </summary>
    Function WaitWeiXin_Pay() As String
        oPay_Para.init_Base()
        BELBERIA_Seek()
        If p_Seek_Return.is_Success Then
            Return "OK"
        End If
        Return p_Seek_Return.respCode & " " & p_Seek_Return.respMsg & " " & p_Seek_Return.get_Stratus

    End Function
End Class
''' <summary>
''' Refund reply shape; the respCode and respMsg read by the refund path come from the base class.
''' </summary>
Public Class BELBERIA_Refund_Return
    Inherits BELBERIA_Return_Base
    Public Property body As BELBERIA_Refund_Return_body

    '{"respCode":"1000","respMsg":"成功","body":{"merOrderNo":"Od016143888396932","belberiaOrderNo":"0161438884079248529","merRefundOrderNo":"Od0161440800116057898","belberiaRefundOrderNo":"0161440800391524254","orderDate":"20210129"}}

End Class

''' <summary>
''' Every field starts as empty text rather than Nothing.
''' </summary>
Public Class BELBERIA_Refund_Return_body
    Public Property merOrderNo As String = ""
    Public Property belberiaOrderNo As String = ""
    Public Property merRefundOrderNo As String = ""
    Public Property belberiaRefundOrderNo As String = ""
    Public Property orderDate As String = ""

End Class
''' <summary>
''' Query reply; each helper below checks body for Nothing before it reads the status.
''' </summary>
Public Class BELBERIA_Seek_Return
    Inherits BELBERIA_Return_Base
    Public Property body As BELBERIA_Seek_Return_body
    Public Function is_Success() As Boolean
        If Me.body Is Nothing Then
            Return False

        End If
        ' Success needs both the gateway code 1000 and status 2; status 2 with any other code
        ' fails.
        If Me.respCode = "1000" And Me.body.orderStatus = "2" Then
            Return True

        End If
        Return False

    End Function
    ''' <summary>
    ''' Builds the same code, message and status text that WaitWeiXin_Pay returns on failure, or a
    ''' fixed message when body is missing.
    ''' </summary>
    Public Function err_msg() As String
        If Me.body Is Nothing Then
            Return "网络错误导致数据无完整性"

        End If
        Return Me.respCode & " " & Me.respMsg & " " & Me.get_Stratus
    End Function
    ''' <summary>
    ''' Maps the listed status digits to labels. Any other value, such as 5, 8 or an ERR: text set
    ''' by BELBERIA_Seek, is returned unchanged.
    ''' </summary>
    Public Function get_Stratus() As String
        Dim sStratus As String
        If Me.body Is Nothing Then
            Return "网络错误导致数据无完整性"

        End If
        sStratus = Me.body.orderStatus
        Select Case sStratus
            Case "0"
                Return "0:支付未开始."
            Case "1"
                Return "1:等待支付."
            Case "2"
                Return "2:支付成功."
            Case "3"
                Return "3:订单撤销中."
            Case "4"
                Return "4:订单已撤销."
            Case "6"
                Return "6:订单退款中."
            Case "7"
                Return "7:订单已经退款."
            Case "9"
                Return "9:不支持部分退款"
            Case Else
                Return Me.body.orderStatus
        End Select
    End Function
End Class
