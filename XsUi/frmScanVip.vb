' Reads a member number, staff attendance number or phone number from a keyboard-style card
' reader, a chip card reader or typed input, and leaves it in _Id when the form closes. Card input
' is framed by configured start and end marker characters: TextChanged empties the box when the
' first character is not the start marker and closes the form when the end marker arrives, and
' GetId strips both markers. A System.Timers.Timer polls a Stopwatch that restarts on every key
' press and wipes the box when keys come too slowly, so only fast reader input survives. F9 and
' F12 switch to phone entry, where the marker and speed checks are skipped. Para must be assigned
' before Load, which reads the settings file from it.
Imports MicrocodeShared

Public Class frmScanVip
    ''' <summary>
    ''' Interval in milliseconds between the timer's speed checks.
    ''' </summary>
    Public _CheckTime As Short = 100                '检查间隔
    ''' <summary>
    ''' Largest gap in milliseconds allowed between key presses; Load overwrites it from the
    ''' settings file, falling back to 300.
    ''' </summary>
    Public _key_Jg_Time As Integer = 220            '键盘速度检查
    ''' <summary>
    ''' Result read after closing; empty on cancel, or when an attendance number has the wrong
    ''' length.
    ''' </summary>
    Public _Id As String = ""                       '会员号
    Public Para As ParaInfoClass.ParaInfo = Nothing '初始化参数类
    Public _MMM As String = ""                      '刷卡类型  空=会员 KQ考勤 
    Dim _mode As Enum_Mode = Enum_Mode.CARD         '刷卡模式
    Private Enum Enum_Mode
        CARD
        TEL
    End Enum
    ''' <summary>
    ''' Extra key code treated like Escape; with the default 0 only Escape cancels.
    ''' </summary>
    Public _CancKey As Integer = 0                  '取消按键

    Private _colorList As New List(Of Color)
    ''' <summary>
    ''' Marshals textClear onto the UI thread, because the timer's Elapsed handler runs off that
    ''' thread.
    ''' </summary>
    Public d_textClear As DD_textClear = New DD_textClear(AddressOf textClear)

    Private Sub textClear()
        textId.Text = ""
    End Sub

    Public Property MMM() As String
        Get
            Return _MMM
        End Get
        Set(value As String)
            _MMM = value
            pic_Kq.Image = My.Resources.contact

            ' LoadColor must run before MMM is set to "SEEK"; with an empty list there is no colour
            ' at index 0 and the lookup throws.
            If UCase(value) = "SEEK" Then '设置消费界面标题
                Me.BackColor = _colorList(New Random().Next(_colorList.Count))
                labTitle.Text = "(会员查询)请刷卡..."
                pic_Kq.Image = My.Resources.contact
            End If

            If UCase(value) = "KQ" Then
                labTitle.Text = "请刷员工卡..."
                labD.Visible = False
                labNote.Visible = False
                Me.BackColor = Color.White
                pic_Kq.Image = My.Resources.clock
            End If
        End Set
    End Property
    ''' <summary>
    ''' Assigning through this property also refreshes prompt, masking and icon via setMode; writing
    ''' _mode directly does not.
    ''' </summary>
    Private Property Mode As Enum_Mode
        Get
            Return _mode
        End Get
        Set(value As Enum_Mode)
            _mode = value
            setMode()
        End Set
    End Property
    ''' <summary>
    ''' Maps the current mode to "VIP" or "TEL" for whoever reads it from outside.
    ''' </summary>
    Public Function GetSeekMode() As String
        Select Case _mode
            Case Enum_Mode.CARD
                Return "VIP"
            Case Enum_Mode.TEL
                Return "TEL"
            Case Else
                Return ""
        End Select
    End Function
    Private Sub setMode()
        If _mode = Enum_Mode.CARD Then
            textId.Text = ""
            textId.PasswordChar = "*"
            labTitle.Text = "请刷卡..."
            labD.Text = "按:F9键切换到【电话】模式"
            labNote.Visible = True
            pic_Kq.Image = My.Resources.contact
        End If
        If _mode = Enum_Mode.TEL Then
            textId.Text = ""
            textId.PasswordChar = ""
            labTitle.Text = "请输入电话号码."
            labD.Text = "按:F12键切换到【刷卡】模式"
            labNote.Visible = False
            pic_Kq.Image = My.Resources.phone
        End If
    End Sub

    ''' <summary>
    ''' The timer is only stopped and disposed here if it is still running; the confirm paths have
    ''' already stopped and disposed it.
    ''' </summary>
    Private Sub frmScanVip_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not timer Is Nothing Then
            If timer.Enabled Then
                timer.Stop()
                timer.Dispose()
                timer = Nothing
            End If
        End If

        If Not oWatch_Key Is Nothing Then
            oWatch_Key.Stop()
            oWatch_Key = Nothing
        End If
    End Sub
    Private Sub frmScanVip_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Runs for any key before the attendance check below, so Escape and Enter work in every
        ' mode.
        If Keys.Escape = e.KeyCode Or e.KeyCode = _CancKey Then '按下退出键
            buttquit_Click(Nothing, Nothing)
        End If
        If Keys.Enter = e.KeyCode Then
            EnterYes()
        End If

        ' Attendance mode is card-only, so the mode-switch keys are ignored.
        If MMM = "KQ" Then
            Exit Sub
        End If

        If e.KeyCode = Keys.F9 Then '电话号码模式
            Mode = Enum_Mode.TEL
            e.Handled = True
            textId.Text = ""
        End If
        If e.KeyCode = Keys.F12 Then '刷卡模式
            Mode = Enum_Mode.CARD
            e.Handled = True
            textId.Text = ""
        End If

    End Sub
    Private Sub EnterYes()

        If UCase(MMM) = "KQ" Then
            timer.Stop()
            timer.Dispose()
            _Id = GetId()
            Me.Close()
        Else
            ' With an end marker configured, a swiped card closes the form from TextChanged
            ' instead, so Enter in card mode does nothing; phone mode always confirms on Enter.
            If Para.CardHxy.Value.Trim = "" Or Mode = Enum_Mode.TEL Then
                timer.Stop()
                timer.Dispose()
                _Id = GetId()
                Me.Close()
            End If
        End If
    End Sub
    Private Function GetId() As String
        If UCase(MMM) = "KQ" Then
            ' Required attendance number length: -1 accepts any length, 0 or below (including
            ' non-numeric text, which Val turns into 0) means 9. Example: setting "0" makes
            ' "123456789" pass and "12345" return "".
            Dim kqWs As Integer = Val(Para.kqCardWs.Value)
            If kqWs = -1 Then
                Return textId.Text.Trim
            Else
                kqWs = IIf(kqWs <= 0, 9, kqWs)
                If textId.Text.Trim.Length <> kqWs Then
                    Return ""
                Else
                    Return textId.Text.Trim
                End If
            End If
        Else
            If Mode = Enum_Mode.TEL Then
                Return textId.Text.Trim
            End If
            Dim sVipId As String = textId.Text

            ' Drops the first character for the start marker, then the last for the end marker.
            ' Example: markers ";" and "?" with ";12345?" give "12345?" and then "12345".
            If Para.CardQxy.Value.Trim <> "" AndAlso sVipId.Length > 0 Then
                sVipId = Mid(sVipId, 2, sVipId.Length - 1)
            End If
            If Para.CardHxy.Value.Trim <> "" AndAlso sVipId.Length > 0 Then
                sVipId = Mid(sVipId, 1, sVipId.Length - 1)
            End If
            Return sVipId
        End If
    End Function
    Private Sub buttquit_Click(sender As Object, e As EventArgs) Handles buttquit.Click
        _Id = ""
        ' Sets the field directly, so setMode does not run while the form is closing.
        _mode = Enum_Mode.CARD
        timer.Stop()
        Me.Close()
    End Sub
    ''' <summary>
    ''' True means the text may stay. Only card entry with a start marker and non-empty text is
    ''' tested, by comparing the first character with the marker.
    ''' </summary>
    Private Function CheckFirstXy() As Boolean
        If UCase(MMM) = "KQ" Then
            Return True
        End If
        If Mode = Enum_Mode.TEL Then
            Return True
        End If
        If Para.CardQxy.Value.Trim = "" Then
            Return True
        End If
        If textId.Text.Trim = "" Then
            Return True
        End If
        If Mid(textId.Text, 1, 1) = Para.CardQxy.Value Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' True only in card mode with an end marker configured and text that ends with it; this is the
    ''' signal that a swipe is complete.
    ''' </summary>
    Private Function CheckLastXy() As Boolean
        If UCase(MMM) = "KQ" Then
            Return False
        End If
        If Mode = Enum_Mode.TEL Then
            Return False
        End If
        If Para.CardHxy.Value.Trim = "" Then
            Return False
        End If
        If textId.Text.Trim = "" Then
            Return False
        End If
        If Mid(textId.Text, textId.Text.Length, 1) = Para.CardHxy.Value Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub textId_KeyPress(sender As Object, e As KeyPressEventArgs) Handles textId.KeyPress
        dkey = True 'the key is start press ...

        ' Restarts the stopwatch from zero on every key, so its elapsed time measures the gap
        ' since the last key press.
        If Not oWatch_Key.IsRunning Then
            oWatch_Key.Start()
        End If

        oWatch_Key.Reset()
        oWatch_Key.Start()
    End Sub
    Private Sub textId_TextChanged(sender As Object, e As EventArgs) Handles textId.TextChanged
        ' A swipe is expected to begin with the start marker, so stray typed characters are
        ' dropped at once.
        If CheckFirstXy() = False Then
            textId.Text = ""
        End If
        If CheckLastXy() Then
            _Id = GetId()
            Me.Close()
        End If
    End Sub

    Private Sub frmScanVip_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Once the end marker is in the box, further key presses are swallowed.
        If CheckLastXy() Then
            e.Handled = True
        End If
    End Sub

    Private Sub buttYes_Click(sender As Object, e As EventArgs) Handles buttYes.Click
        EnterYes()
    End Sub
    Public Sub LoadColor()
        _colorList.Add(Color.Blue)
        _colorList.Add(Color.Orange)
        _colorList.Add(Color.Green)
        _colorList.Add(Color.DarkOrange)
        _colorList.Add(Color.DarkOrchid)
        _colorList.Add(Color.OrangeRed)
        _colorList.Add(Color.Orchid)
        _colorList.Add(Color.Yellow)
        _colorList.Add(Color.SkyBlue)
        _colorList.Add(Color.LightCoral)
        _colorList.Add(Color.Brown)
        _colorList.Add(Color.SteelBlue)
        _colorList.Add(Color.DarkSeaGreen)
        _colorList.Add(Color.DarkMagenta)
        _colorList.Add(Color.SpringGreen)
        _colorList.Add(Color.Lime)
        _colorList.Add(Color.SlateGray)
        _colorList.Add(Color.RoyalBlue)
        _colorList.Add(Color.Tan)
        _colorList.Add(Color.Teal)
        _colorList.Add(Color.SeaShell)
        _colorList.Add(Color.Turquoise)
        _colorList.Add(Color.Thistle)
        _colorList.Add(Color.AliceBlue)
        _colorList.Add(Color.Sienna)
        _colorList.Add(Color.Honeydew)
    End Sub
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
    Private Sub frmScanVip_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Elapsed is raised on a thread-pool thread, not the UI thread, which is why speed uses
        ' Invoke.
        timer = New System.Timers.Timer()
        timer.Interval = _CheckTime
        RemoveHandler timer.Elapsed, AddressOf speed
        AddHandler timer.Elapsed, AddressOf speed
        timer.Stop()

        Dim sTime As String = MicrocodeStrIoClass.GetS.RIni(Para.WcfParaSetupFile, "会员卡", "按键速度检测", "300")
        ' A missing or non-numeric setting falls back to 300 ms.
        If IsNumeric(sTime) = False Then
            sTime = "300"
        End If
        _key_Jg_Time = Val(sTime)
        StartCheckScan()

    End Sub
    Private Sub StartCheckScan()
        If UCase(MMM) = "KQ" Then
            ' Speed checking runs only when the matching scan-mode setting is on; otherwise slow
            ' typing is allowed.
            If Para.kqScanMode.Value = True Then
                timer.Start()
            End If
        Else
            If Para.vipScanMode.Value = True Then
                timer.Start()
            End If
            ' A successful chip read fills the field and confirms at once, with no keyboard input.
            ' The number gets the card markers a swiped card has, so the marker checks keep it whole.
            If Para.isTrue(Para.ICVipId.Value) Then
                Dim oIc As New ICCard_APP.ICProperty
                If GetICVipId(oIc) Then
                    textId.Text = Para.CardQxy.Value.Trim & oIc.vipInfo.vipId.Trim & Para.CardHxy.Value.Trim
                    EnterYes()
                End If
            End If
        End If
    End Sub

    Private Function checkICCard_StateOk(ByVal oIc As ICCard_APP.ICProperty) As String
        Return "OK"
    End Function
    Private Function GetICVipId(ByVal oIc As ICCard_APP.ICProperty) As Boolean
        ' Opens the chip reader dialog modally; the state callback passed in accepts every card.
        Using oForm As New ICCard_APP.frmScanICCard(AddressOf checkICCard_StateOk)
            Try
                ' Enum.Parse throws on an unknown type name, which lands in the Catch and returns
                ' False.
                oForm.ICType = [Enum].Parse(GetType(ICCard_APP.E_ICType), Para.ICCardType.Value)
                oForm._CancKey = _CancKey

                oForm.IC_Work_Type = ICCard_APP.frmScanICCard.E_ICWorkType.vipInfo_Get

                ' The caller reads vipInfo from oIc after a successful read, so the dialog is
                ' given this same object to fill.
                oForm.ICMaker.TempIC_Property = oIc  '临时变量，用于传递参数
                oForm.sPassword = Para.ICCardPassword.Value
                ' Turns a port name into its number, for example "com3" becomes "COM3", then "3",
                ' then 3.
                oForm.nPort = Val(Replace(UCase(Para.ICCardPort.Value), "COM", ""))
                oForm.CompanyID = Para.ICCardQyId.Value

                oForm.ShowDialog()
                ' Anything other than OK, such as a cancel, is treated as no card read.
                If oForm.DialogResult <> Windows.Forms.DialogResult.OK Then
                    Return False
                End If

                oIc.is_Sub_OK = True

                Return True
            Catch ex As Exception
                UiTools.WriteError(ex, "")
                Return False
            End Try
        End Using
    End Function
    Public Delegate Sub DD_textClear()
    Private dkey As Boolean = False
    Private timer As System.Timers.Timer
    ''' <summary>
    ''' Phone numbers are typed by hand, so no speed check applies in phone mode.
    ''' </summary>
    Private Sub speed(ByVal send As Object, ByVal e As Timers.ElapsedEventArgs)
        If Mode = Enum_Mode.TEL Then
            Exit Sub
        End If
        ' Stopped while working so a slow Invoke does not overlap the next Elapsed event, then
        ' restarted at the end.
        timer.Stop()
        ' Example: with a 300 ms limit and 100 ms checks, a person pausing 400 ms between keys has
        ' the box cleared at the next tick, while a reader's rapid keystrokes keep the stopwatch
        ' well below the limit.
        If oWatch_Key.ElapsedMilliseconds > _key_Jg_Time Then '大于这个时间表示需要清空
            Try
                Me.Invoke(d_textClear)
                ' Restarting means an untouched box is cleared again only after another full
                ' limit.
                oWatch_Key.Reset()
                oWatch_Key.Start()
                _key_times = 0
            Catch ex As Exception
                UiTools.WriteError(ex, "")
            End Try
        End If
        timer.Start()

    End Sub
    ''' <summary>
    ''' Not started until the first key press, so ElapsedMilliseconds stays 0 and nothing is cleared
    ''' before typing begins.
    ''' </summary>
    Dim oWatch_Key As New Stopwatch
    Private _key_times As Long = 0
End Class
