''' <summary>
''' Shows a checkout-complete panel with the payment method, the sale amount, the amount received
''' and the change, then hides itself after a countdown. Callers set Skfs, Xsje and Skje, then call
''' Showxx, which fills the labels and sets the button's caption and Tag from the app version. Each
''' time the panel becomes visible the countdown resets and Timer1 starts. Each tick appends the
''' remaining count to the button caption. Clicking the button raises Print_Click with the button's
''' Tag.
''' </summary>
Public Class JzOk

    ''' <summary>
    ''' sBz receives the button's Tag text ("PRINT", "SCAN" or empty), so handlers can choose
    ''' between printing and continuing to scan.
    ''' </summary>
    Event Print_Click(ByVal sender As Object, ByVal e As System.EventArgs, ByVal sBz As String)

    Private _Xsje As Decimal = Decimal.Zero
    Private _Skje As Decimal = Decimal.Zero
    Private _Image As Bitmap = Nothing
    Private _SkFs As String = "现金结账"
    Private _sPrint_Show As String = "请继续扫描"

    ''' <summary>
    ''' _nAll is the number of countdown ticks and _nNow is the number of ticks left.
    ''' </summary>
    Private _nAll As Int16 = 20
    Private _nNow As Int16 = 1

    Public Enum _DrawMode
        Jz
        Null
    End Enum


    Public Drawmode As _DrawMode = _DrawMode.Null

    Public Property Skfs As String
        Set(ByVal value As String)
            _SkFs = value
        End Set
        Get
            Return _SkFs
        End Get
    End Property

    Public Property Xsje As Decimal
        Set(ByVal value As Decimal)
            _Xsje = value
        End Set
        Get
            Return _Xsje
        End Get
    End Property

    Public Function XsjeString() As String
        Return "销售:" & Format(_Xsje, "######0.00") & " 元"
    End Function

    Public Function SkjeString() As String
        Return "收取:" & Format(_Skje, "######0.00") & " 元"
    End Function


    Public Function ZqjeStringTowScreen() As String
        Dim nje As Decimal = _Xsje - _Skje
        ZqjeStringTowScreen = ""
        ' The change is the absolute difference, so a sale of 18.50 with 20.00 received gives
        ' -1.50, which is shown as "找钱:1.50 元".
        If nje < 0 Then nje = 0 - nje
        ZqjeStringTowScreen = "找钱:" & Format(nje, "######0.00") & " 元"
        If nje = 0 Then
            ZqjeStringTowScreen = "付款正好不用找钱"
        End If
    End Function

    Public Function ZqjeString() As String
        Dim nje As Decimal = _Xsje - _Skje
        ZqjeString = ""
        If nje < 0 Then nje = 0 - nje
        ZqjeString = "找钱:" & Format(nje, "######0.00") & " 元"
        If nje = 0 Then
            ZqjeString = "付款正好不用找钱"
        End If
    End Function

    Public Property Skje As Decimal
        Set(ByVal value As Decimal)
            _Skje = value
        End Set
        Get
            Return _Skje
        End Get
    End Property

    Public Sub Showxx(ByVal mVer As XsClass.XsSetInfo.AppVer)
        labFk.Text = Skfs
        labXsje.Text = XsjeString()
        labFkje.Text = SkjeString()
        labZqje.Text = ZqjeString()
        ' Only the Net version offers receipt printing; any other version tags the button as SCAN.
        If mVer = XsClass.XsSetInfo.AppVer.Net Then
            _sPrint_Show = "点击这里【打印小票】"
            butt_Print.Tag = "PRINT"
        Else
            _sPrint_Show = "请继续扫描"
            butt_Print.Tag = "SCAN"
        End If
        butt_Print.Text = _sPrint_Show
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' With _nAll = 20 the captions run from [20] down to [1], and the 21st tick hides the
        ' panel.
        If Not _nNow > 0 Then
            Timer1.Stop()
            Me.Visible = False
            Exit Sub
        End If
        butt_Print.Text = _sPrint_Show & "[" & _nNow.ToString & "]"
        _nNow = _nNow - 1
    End Sub

    Private Sub JzOk_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' The count is reset on both showing and hiding, so every showing starts the full
        ' countdown.
        _nNow = _nAll
        If Me.Visible Then
            Timer1.Start()
        Else
            Timer1.Stop()
        End If
    End Sub

    Private Sub butt_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_Print.Click
        Dim sBz As String = ""
        ' An unset Tag is sent as an empty string rather than Nothing.
        If butt_Print.Tag IsNot Nothing Then
            sBz = butt_Print.Tag
        End If
        RaiseEvent Print_Click(sender, e, sBz)
    End Sub
End Class
