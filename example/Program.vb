Imports BelvoNia
Imports YLPay

''' <summary>
''' The host's part in short. The first argument picks the job; each prints its result as JSON.
''' The gateways' base URL comes from the setting GATEWAY_URL (default http://127.0.0.1:8650).
''' </summary>
Module Program
    Private ReadOnly Gateway As String = Setting("GATEWAY_URL", "http://127.0.0.1:8650").TrimEnd("/"c)

    ''' <summary>
    ''' A variable that is missing or set to empty text both fall back to sDefault, so no setting
    ''' can be made empty from the environment.
    ''' </summary>
    Private Function Setting(ByVal sName As String, ByVal sDefault As String) As String
        Dim sValue As String = Environment.GetEnvironmentVariable(sName)
        Return If(String.IsNullOrEmpty(sValue), sDefault, sValue)
    End Function

    Private Sub Print(ByVal oResult As Object)
        Console.WriteLine(JsonClass.JsonTools.object_To_Json(oResult))
    End Sub

    ''' <summary>
    ''' Gives sDefault when args has n or fewer items, so optional positions can be read without
    ''' length checks.
    ''' </summary>
    Private Function Arg(ByVal args() As String, ByVal n As Integer, Optional ByVal sDefault As String = "") As String
        Return If(args.Length > n, args(n), sDefault)
    End Function

    ''' <summary>
    ''' The jobs open Windows Forms windows and dialogs on this thread, which Windows Forms requires
    ''' to be single-threaded apartment.
    ''' </summary>
    <STAThread()>
    Function Main(ByVal args() As String) As Integer
        ' With no arguments Arg gives "", which falls to the usage line and exit code 1; ToLower
        ' makes the job name case-insensitive.
        Select Case Arg(args, 0).ToLower
            Case "charge", "query", "refund", "recheck", "wait", "getod"
                Bank(args)
            Case "yl-pay", "yl-query", "yl-refund", "yl-recheck"
                Union(args)
            Case "jzok"
                ShowJzOk(args)
            Case "pararight"
                ShowParaRight(args)
            Case "scanvip"
                ShowScanVip(args)
            Case Else
                Console.WriteLine("usage: Example charge|query|refund|recheck|wait|getod|yl-pay|yl-query|yl-refund|yl-recheck|jzok|pararight|scanvip ... (see README.md)")
                Return 1
        End Select
        ' Every job that ran returns 0, whatever the gateway answered, because the jobs print
        ' their results instead of returning them.
        Return 0
    End Function

#Region "BelvoNia"

    ''' <summary>
    ''' Every job builds the same configured object first, so the URLs, merchant fields and key are
    ''' in place whichever call follows.
    ''' </summary>
    Private Sub Bank(ByVal args() As String)
        Dim oPay As New BelvoNia_Class
        oPay._Pay_Url_ = Gateway & "/AccessGateway/transIn/yummyOrderPay.json"
        oPay._Seek_Url_ = Gateway & "/AccessGateway/transIn/yummyOrderQuery.json"
        oPay._Refund_Url_ = Gateway & "/AccessGateway/transIn/yummyOrderRefund.json"
        With oPay.oPay_Para
            .mid = Setting("MERCHANT_MID", "MID0001")
            .aid = Setting("MERCHANT_AID", "AID0001")
            .merNo = Setting("MERCHANT_NO", "3088")
            .strNo = Setting("MERCHANT_STORE", "01")
            .skj = Setting("MERCHANT_TILL", "3")
            ' The key file is read before the job is chosen, so a missing file throws for every
            ' bank job, getod included; by default it is merchant_private.pem beside the
            ' executable.
            .privateKeyPem = IO.File.ReadAllText(Setting("MERCHANT_KEY", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "merchant_private.pem")))
        End With
        Select Case args(0).ToLower
            Case "charge"
                ' charge <cents> [goodsId:name:cents:quantity ...] [--code <pay code>]
                oPay.oPay_Para.amount = Arg(args, 1, "0")
                Dim oGoods As New goods
                Dim sCode As String = ""
                ' Items start at index 2, each "goodsId:name:cents:quantity", e.g. "G1:Tea:350:2";
                ' an item with fewer than four parts throws IndexOutOfRangeException.
                For i As Integer = 2 To args.Length - 1
                    ' "--code" takes the next argument as the pay code and ends the loop, so
                    ' anything after the code is ignored; when "--code" comes last, Arg gives "".
                    If args(i) = "--code" Then
                        sCode = Arg(args, i + 1)
                        Exit For
                    End If
                    Dim sParts() As String = args(i).Split(":"c)
                    oGoods.detail.Add(New goods_item With {.productId = sParts(0), .productName = sParts(1), .productAmt = sParts(2), .quantity = sParts(3)})
                Next
                oPay.BelvoNia(oGoods, sCode)
                Print(oPay.p_Pay_Return)
            Case "query"
                oPay.oPay_Para.merOrderNo = Arg(args, 1)
                ' Gives the query a fresh date and random before it is sent.
                oPay.oPay_Para.init_Base()
                oPay.BELBERIA_Seek()
                Print(oPay.p_Seek_Return)
            Case "refund"
                ' refund <cents>; the order number is typed in the dialog.
                oPay.oPay_Para.refundAmt = Arg(args, 1, "0")
                oPay.BELBERIA_Refund()
                Print(oPay.pRefund_Return)
                Print(oPay.p_Pay_Return)
            Case "recheck"
                Console.WriteLine(oPay.Seek_Pay_Err(Arg(args, 1)))
            Case "wait"
                oPay.oPay_Para.merOrderNo = Arg(args, 1)
                Console.WriteLine(oPay.WaitWeiXin_Pay())
            Case "getod"
                Console.WriteLine(oPay.Get_Od())
        End Select
    End Sub

#End Region

#Region "YLPay"

    ''' <summary>
    ''' Pay, query and refund each use their own parameter object, so the merchant and terminal
    ''' codes are copied into all three; the store id goes only to the pay parameters.
    ''' </summary>
    Private Sub Union(ByVal args() As String)
        Dim oPay As New YL_Pay
        oPay._Token_Url = Gateway & "/v1/token/access"
        oPay._Pay_Url = Gateway & "/v2/poslink/transaction/pay"
        oPay._Refund_Url = Gateway & "/v2/poslink/transaction/refund"
        oPay._Seek_Url = Gateway & "/v2/poslink/transaction/query"
        oPay.AppId = Setting("YL_APP_ID", "TEST_APP_ID")
        oPay.AppKey = Setting("YL_APP_KEY", "TEST_APP_KEY")
        Dim sMerchant As String = Setting("YL_MERCHANT", "898310000000001")
        Dim sTerminal As String = Setting("YL_TERMINAL", "00000001")
        oPay.Pay_Para.merchantCode = sMerchant
        oPay.Pay_Para.terminalCode = sTerminal
        oPay.Pay_Para.storeId = Setting("MERCHANT_STORE", "01")
        oPay.Seek_Para.merchantCode = sMerchant
        oPay.Seek_Para.terminalCode = sTerminal
        oPay.Refund_Para.merchantCode = sMerchant
        oPay.Refund_Para.terminalCode = sTerminal
        Select Case args(0).ToLower
            Case "yl-pay"
                ' yl-pay <cents> <pay code> [goodsId:name:cents:quantity ...]
                oPay.Pay_Para.transactionAmount = CInt(Arg(args, 1, "0"))
                oPay.Pay_Para.payCode = Arg(args, 2)
                Dim oGoods As New List(Of YL_Pay_Goods)
                ' Items start at index 3 and there is no "--code" option here; price and quantity
                ' go through CInt, so both must be whole numbers.
                For i As Integer = 3 To args.Length - 1
                    Dim sParts() As String = args(i).Split(":"c)
                    oGoods.Add(New YL_Pay_Goods With {.goodsId = sParts(0), .goodsName = sParts(1), .price = CInt(sParts(2)), .quantity = CInt(sParts(3))})
                Next
                Print(oPay.Pay(oGoods))
            Case "yl-query"
                ' yl-query merchant|bank <order id>
                Print(oPay.Seek(If(Arg(args, 1).ToLower = "bank", "银行订单号", "商户订单号"), Arg(args, 2)))
            Case "yl-refund"
                oPay.Refund_Para.originalOrderId = Arg(args, 1)
                oPay.Refund_Para.transactionAmount = CInt(Arg(args, 2, "0"))
                Print(oPay.Refund())
            Case "yl-recheck"
                ' yl-recheck <merchantOrderId>, or yl-recheck bank <orderId>
                If Arg(args, 1).ToLower = "bank" Then
                    Console.WriteLine(oPay.Seek_Pay_Err(Arg(args, 2), False))
                Else
                    oPay.Pay_Para.merchantOrderId = Arg(args, 1)
                    Console.WriteLine(oPay.Seek_Pay_Err())
                End If
                ' Printed after either branch.
                Print(oPay.Seek_Err_Return)
        End Select
    End Sub

#End Region

#Region "XsUi"

    Private Sub ShowJzOk(ByVal args() As String)
        ' jzok <total> <received> <pay type> <Net|Local>
        Dim oForm As New Form With {.Text = "JzOk", .ClientSize = New Size(441, 372)}
        Dim oJz As New XsUi.JzOk
        ' CDec throws on text that is not a number; a missing argument counts as 0.
        oJz.Xsje = CDec(Arg(args, 1, "0"))
        oJz.Skje = CDec(Arg(args, 2, "0"))
        oJz.Skfs = Arg(args, 3, "现金结账")
        ' Enum.Parse is case-sensitive and throws on any text that is not an AppVer name, so the
        ' fourth argument must match exactly, e.g. "Net".
        oJz.Showxx([Enum].Parse(GetType(XsClass.XsSetInfo.AppVer), Arg(args, 4, "Net")))
        ' Closing the host form ends Application.Run, so printing the remark also ends the job.
        AddHandler oJz.Print_Click, Sub(sender, e, sBz)
                                        Console.WriteLine(sBz)
                                        oForm.Close()
                                    End Sub
        ' A child's Visible follows its parent, so the oForm.Visible test ignores the changes
        ' caused by the form itself showing or closing and reacts only when JzOk hides itself.
        AddHandler oJz.VisibleChanged, Sub(sender, e)
                                           If oForm.Visible AndAlso Not oJz.Visible Then oForm.Close()
                                       End Sub
        oForm.Controls.Add(oJz)
        Application.Run(oForm)
    End Sub

    Private Sub ShowParaRight(ByVal args() As String)
        ' pararight lite|chain <database file> <date> <cashier> <machine> <serial number> <store>
        Dim oUse As New XsClass.XsUseInfo With {.Ny = Arg(args, 3), .Sky = Arg(args, 4), .SkyMc = Arg(args, 4), .Jqh = Arg(args, 5), .Lsh = Arg(args, 6)}
        oUse.Para.Scno.Value = Arg(args, 7)
        Dim oForm As New Form With {.Text = "ParaRight", .ClientSize = New Size(560, 420)}
        Dim oRightPanel As New Panel With {.Dock = DockStyle.Fill}
        Dim oRight As New XsUi.ParaRight With {.Dock = DockStyle.Right}
        ' Docking is laid out from the last-added control back, so oRight takes the right edge
        ' first and the Fill panel gets the rest; reversing these two adds would let the panel
        ' cover the whole form.
        oForm.Controls.Add(oRightPanel)
        oForm.Controls.Add(oRight)
        ' Any first argument other than "lite" counts as chain.
        oRight._isLite = Arg(args, 1).ToLower = "lite"
        oRight._ParentRight = oRightPanel
        ' The database path is appended unquoted, so a path containing ";" splits the connection
        ' string.
        oRight.Acc = New DbFactory.DbFactory("Mono.Data.Sqlite", "Data Source=" & Arg(args, 2))
        AddHandler oRight.E_ClickXs, Sub(nSl, sSpno) Console.WriteLine("E_ClickXs " & nSl & " " & sSpno)
        AddHandler oRight.E_ClickMode, Sub(sMode) Console.WriteLine("E_ClickMode " & sMode)
        oRight.SetValue(oUse)
        oRight.SetNyTs("OK", "", oUse)
        oRight.set_lsh_Show_Hide(True)
        oRight.ShowClickPara()
        oRight.InitQuickSale()
        Application.Run(oForm)
    End Sub

    Private Sub ShowScanVip(ByVal args() As String)
        ' scanvip CARD|KQ|SEEK [start marker] [end marker] [attendance digits] [scan-speed check 0|1] [IC card 0|1]
        Dim oPara As New ParaInfoClass.ParaInfo
        oPara.CardQxy.Value = Arg(args, 2)
        oPara.CardHxy.Value = Arg(args, 3)
        oPara.kqCardWs.Value = Arg(args, 4, "0")
        ' Only "1" turns the scan-speed check on; kqScanMode copies it, so one switch drives both
        ' the member-card and the attendance scans.
        oPara.vipScanMode.Value = Arg(args, 5, "0") = "1"
        oPara.kqScanMode.Value = oPara.vipScanMode.Value
        oPara.ICVipId.Value = Arg(args, 6, "0")
        ' The IC card type is fixed to "M1" whatever the arguments say.
        oPara.ICCardType.Value = "M1"
        Dim oForm As New XsUi.frmScanVip
        oForm.Para = oPara
        ' Upper-cased, so "seek" and "SEEK" act alike; any mode other than CARD, including unknown
        ' text, is passed on through MMM.
        Dim sMode As String = Arg(args, 1, "CARD").ToUpper
        If sMode = "SEEK" Then oForm.LoadColor()
        If sMode <> "CARD" Then oForm.MMM = sMode
        ' Modal, so the id and seek mode are printed only after the dialog closes.
        oForm.ShowDialog()
        Console.WriteLine(oForm._Id)
        Console.WriteLine(oForm.GetSeekMode)
    End Sub

#End Region
End Module
