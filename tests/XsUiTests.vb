Imports XsUi

Public Class XsUiTests

    ''' <summary>
    ''' Raises the Click event by invoking the protected Control.OnClick through reflection. Unlike
    ''' Button.PerformClick, this does not depend on the control being on a shown form or being
    ''' selectable.
    ''' </summary>
    Private Shared Sub Click(ByVal oControl As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oControl, {EventArgs.Empty})
    End Sub

    Private Shared Function All(Of T As Control)(ByVal oParent As Control) As List(Of T)
        Dim oFound As New List(Of T)
        For Each oChild As Control In oParent.Controls
            If TypeOf oChild Is T Then oFound.Add(oChild)
            oFound.AddRange(All(Of T)(oChild))
        Next
        Return oFound
    End Function

    <Fact>
    Public Sub Checkout_panel_shows_the_amounts_and_raises_print_or_scan()
        ' With 88.5 sold and 100 received, the change is 100 - 88.5 = 11.5. Each label shows its
        ' amount with two decimals.
        Dim oJz As New JzOk With {.Xsje = 88.5D, .Skje = 100D, .Skfs = "现金结账"}
        Dim oTags As New List(Of String)
        AddHandler oJz.Print_Click, Sub(sender, e, sBz) oTags.Add(sBz)
        oJz.Showxx(XsClass.XsSetInfo.AppVer.Net)
        Assert.Equal("销售:88.50 元", oJz.labXsje.Text)
        Assert.Equal("收取:100.00 元", oJz.labFkje.Text)
        Assert.Equal("找钱:11.50 元", oJz.labZqje.Text)
        ' The same button raises "PRINT" after Showxx with Net and "SCAN" after Showxx with Local.
        ' The tag therefore follows the last Showxx call, not the button.
        Click(oJz.butt_Print)
        oJz.Showxx(XsClass.XsSetInfo.AppVer.Local)
        Click(oJz.butt_Print)
        Assert.Equal({"PRINT", "SCAN"}, oTags)
    End Sub

    <Fact>
    Public Sub Change_text_drops_the_sign_and_names_exact_payment()
        ' Received minus sold is 90 - 100 = -10. The text shows 10.00 without the minus sign.
        Dim oJz As New JzOk With {.Xsje = 100D, .Skje = 90D}
        Assert.Equal("找钱:10.00 元", oJz.ZqjeString)
        ' When the amounts are equal, a fixed phrase replaces a zero change amount.
        oJz.Skje = 100D
        Assert.Equal("付款正好不用找钱", oJz.ZqjeString)
    End Sub

    <Fact>
    Public Sub Right_panel_marks_a_date_other_than_today()
        Dim oRight As New ParaRight
        ' Because the date is not today, the date label gets the extra marker. The machine label
        ' joins Scno "01" with Jqh "2".
        Dim oUse As New XsClass.XsUseInfo With {.Ny = "2010-04-17", .Sky = "007", .SkyMc = "王", .Jqh = "2", .Lsh = "15"}
        oUse.Para.Scno.Value = "01"
        oRight.SetValue(oUse)
        Assert.Equal("结帐日期:2010-04-17(注意)", oRight.labNy.Text)
        Assert.Equal("机器:01店2号设备", oRight.labSkj.Text)
        ' The date is written in the yyyy-MM-dd form used above. Calling SetValue again replaces
        ' the label, and the marker is gone.
        oUse.Ny = Format(Date.Now, "yyyy-MM-dd")
        oRight.SetValue(oUse)
        Assert.Equal("结帐日期:" & oUse.Ny, oRight.labNy.Text)
    End Sub

    ''' <summary>Two squares of store 01 and one of store 02, in a database made from Squared.sql.</summary>
    Private Shared Function SquaresDb() As String
        ' The schema script is read from the test output folder, and the three rows are appended
        ' to the same command text, so one ExecuteNonQuery runs both. Store 01 gets a GOODS row
        ' and a MODE row; store 02 gets one GOODS row.
        Dim sFile As String = IO.Path.GetTempFileName()
        Dim oFactory = Data.Common.DbProviderFactories.GetFactory("Mono.Data.Sqlite")
        Using oConn = oFactory.CreateConnection()
            oConn.ConnectionString = "Data Source=" & sFile
            oConn.Open()
            Using oCmd = oConn.CreateCommand()
                oCmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Squared.sql")) &
                    "INSERT INTO squared VALUES ('01','GOODS','1001','茶',1),('01','MODE','VIP','会员',2),('02','GOODS','2001','水',1);"
                oCmd.ExecuteNonQuery()
            End Using
        End Using
        Return sFile
    End Function

    <Fact>
    Public Sub Right_panel_squares_for_lite_and_chain_reach_the_events()
        Dim sDb As String = SquaresDb()
        ' The same scenario runs once as the lite panel and once as the chain panel.
        For Each dLite As Boolean In {True, False}
            ' Showing the form creates the control handles, so PerformClick on the square buttons
            ' takes effect. Application.DoEvents below lets pending messages run before the tree
            ' is searched.
            Using oForm As New Form
                Dim oParent As New Panel With {.Dock = DockStyle.Fill}
                Dim oRight As New ParaRight With {.Dock = DockStyle.Right, ._isLite = dLite, ._ParentRight = oParent}
                oForm.Controls.Add(oParent)
                oForm.Controls.Add(oRight)
                oForm.Show()
                Dim oUse As New XsClass.XsUseInfo With {.Ny = "2026-01-01"}
                oUse.Para.Scno.Value = "01"
                oRight.SetValue(oUse)
                oRight.Acc = New DbFactory.DbFactory("Mono.Data.Sqlite", "Data Source=" & sDb)
                Dim oSeen As New List(Of String)
                ' Goods buttons report a quantity and a goods code; mode buttons report only their
                ' code.
                AddHandler oRight.E_ClickXs, Sub(nSl, sSpno) oSeen.Add(nSl & " " & sSpno)
                AddHandler oRight.E_ClickMode, Sub(sMode) oSeen.Add(sMode)
                oRight.ShowClickPara()
                oRight.InitQuickSale()
                Application.DoEvents()
                ' Chain_Squared is collected by this same search, so it is a Lite_Squared. Exactly
                ' one square panel is expected in either mode.
                Dim oSquares As List(Of Lite_Squared) = All(Of Lite_Squared)(oRight)
                Assert.Single(oSquares)
                Assert.Equal(Not dLite, TypeOf oSquares(0) Is Chain_Squared)
                Dim oButtons As List(Of Button) = All(Of Button)(oSquares(0))
                Assert.Equal(If(dLite, {"茶", "水", "会员"}, {"茶", "会员"}), oButtons.Select(Function(b) b.Text).ToArray)
                oButtons.ForEach(Sub(b) b.PerformClick())
                ' Each goods click arrives with quantity 1, in the same order as the buttons.
                Assert.Equal(If(dLite, {"1 1001", "1 2001", "VIP"}, {"1 1001", "VIP"}), oSeen)
                Assert.Contains(oRight.frmQSV2, oParent.Controls.Cast(Of Control))
            End Using
        Next
    End Sub

    ''' <summary>
    ''' OnKeyDown is protected. This subclass exposes it so a test can press a key without a real
    ''' keyboard event.
    ''' </summary>
    Private Class ScanVip
        Inherits frmScanVip
        Public Sub Press(ByVal oKey As Keys)
            OnKeyDown(New KeyEventArgs(oKey))
        End Sub
    End Class

    ''' <summary>
    ''' CardQxy and CardHxy hold the start and end markers of a swiped card. ICVipId "0" keeps the
    ''' IC card dialog out; the IC test sets it to "1".
    ''' </summary>
    Private Shared Function NewScan(Optional ByVal sStart As String = "", Optional ByVal sEnd As String = "") As ScanVip
        Dim oPara As New ParaInfoClass.ParaInfo
        oPara.CardQxy.Value = sStart
        oPara.CardHxy.Value = sEnd
        oPara.vipScanMode.Value = "False"
        oPara.kqScanMode.Value = "False"
        oPara.ICVipId.Value = "0"
        oPara.ICCardType.Value = "M1"
        Return New ScanVip With {.Para = oPara}
    End Function

    <Fact>
    Public Sub Member_card_between_markers_and_text_without_the_start_marker_wiped()
        Dim oScan As ScanVip = NewScan(";", "?")
        Dim sWiped As String = Nothing
        ' The action given to Answer drives the modal dialog while ShowDialog runs.
        Using Answer(Of ScanVip)(Sub(f)
                                     ' Text that lacks the start marker ";" is cleared at once, so
                                     ' sWiped reads back empty. Text framed by ";" and "?" closes
                                     ' the dialog without a button click and keeps only what lies
                                     ' between the markers, here 800123.
                                     f.textId.Text = "X12"
                                     sWiped = f.textId.Text
                                     f.textId.Text = ";800123?"
                                 End Sub)
            oScan.ShowDialog()
        End Using
        Assert.Equal("", sWiped)
        Assert.Equal("800123", oScan._Id)
        Assert.Equal("VIP", oScan.GetSeekMode)
    End Sub

    <Fact>
    Public Sub Phone_mode_returns_the_number()
        Dim oScan As ScanVip = NewScan(";", "?")
        Using Answer(Of ScanVip)(Sub(f)
                                     ' F9 switches to phone lookup. The typed number is returned
                                     ' whole even though card markers are set, and the seek mode
                                     ' becomes "TEL".
                                     f.Press(Keys.F9)
                                     f.textId.Text = "13800138000"
                                     f.buttYes.PerformClick()
                                 End Sub)
            oScan.ShowDialog()
        End Using
        Assert.Equal("13800138000", oScan._Id)
        Assert.Equal("TEL", oScan.GetSeekMode)
    End Sub

    <Fact>
    Public Sub Attendance_card_of_the_wrong_length_gives_nothing()
        ' A fresh dialog is built for each input. With kqCardWs "6" in KQ mode, five digits give
        ' an empty id and six digits are kept.
        Dim Card = Function(sTyped As String) As String
                       Dim oScan As ScanVip = NewScan()
                       oScan.Para.kqCardWs.Value = "6"
                       oScan.MMM = "KQ"
                       Using Answer(Of ScanVip)(Sub(f)
                                                    f.textId.Text = sTyped
                                                    f.buttYes.PerformClick()
                                                End Sub)
                           oScan.ShowDialog()
                       End Using
                       Return oScan._Id
                   End Function
        Assert.Equal("", Card("12345"))
        Assert.Equal("123456", Card("123456"))
    End Sub

    <Fact>
    Public Sub IC_card_number_is_read_through_the_card_dialog()
        ' Card markers set for swiped cards leave the chip's number whole.
        For Each oScan As ScanVip In {NewScan(), NewScan(";", "?")}
            oScan.Para.ICVipId.Value = "1"
            ' ICVipId "1" brings up the IC card dialog, and the number typed there becomes _Id.
            ' The second answer then closes the member dialog.
            Using oCard = Answer(Of ICCard_APP.frmScanICCard)(Sub(f)
                                                                  f.textCard.Text = "66001"
                                                                  f.buttOk.PerformClick()
                                                              End Sub), oLeft = Answer(Of ScanVip)(Sub(f) f.Close())
                oScan.ShowDialog()
            End Using
            Assert.Equal("66001", oScan._Id)
        Next
    End Sub
End Class
