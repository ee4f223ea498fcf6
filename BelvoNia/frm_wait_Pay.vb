''' <summary>
''' Shows a waiting window that polls one payment order's status until the order succeeds, is
''' revoked or refunded, the user gives up, or a query limit is reached. Setting WOP copies the
''' amount, order number and code from its pay parameters into the labels. Load then runs the first
''' query at once, and each later query comes from a Timer1 tick. RunWait stops Timer1 on entry and
''' restarts it only when polling should continue. CancWait is the one path through which the user
''' or the limit ends the wait, and it writes the outcome text into sReturn for the caller.
''' </summary>
Public Class frm_wait_Pay


    ''' <summary>
    ''' 定义的接口类
    ''' </summary>
    ''' <remarks></remarks>
    Public _WOP As BelvoNia_Class = Nothing

    ''' <summary>
    ''' 接口类
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WOP() As BelvoNia_Class
        Get
            Return _WOP
        End Get
        Set(ByVal value As BelvoNia_Class)
            _WOP = value
            ' The amount arrives as text in hundredths, so "1250" becomes 12.5 and the label shows
            ' "12.50". Val reads only a leading number, so text that does not start with a number
            ' gives 0.
            Je = Val(_WOP.oPay_Para.amount) / 100
            OD = _WOP.oPay_Para.merOrderNo
            auth_code = _WOP.oPay_Para.tagCode
            Return
        End Set
    End Property



    ''' <summary>
    ''' 关闭的快捷键
    ''' </summary>
    ''' <remarks></remarks>
    Public CancKeyNum As Integer = -1


    ''' <summary>用于返回参数</summary>
    Public sReturn As String = "放弃"

    '''<summary>寻找次数</summary>
    Private _SeekTime As Integer = 1
    ''' <summary>
    ''' 寻找时间的最大次数
    ''' </summary>
    ''' <remarks></remarks>
    Private _MaxSeekTime As Integer = 20

    ''' <summary>
    ''' Counts each query attempt and is shown in brackets in the status text. Unlike _SeekTime, it
    ''' starts at 0 and does not decide when polling stops.
    ''' </summary>
    Private nTime As Integer = 0


    Private _Je As Decimal = 0
    Public Property Je() As Decimal
        Get
            Return _Je
        End Get
        Set(ByVal value As Decimal)
            _Je = value
            ' The format drops leading zeros but always keeps two decimals, so 0.5 displays as
            ' "0.50".
            text_Je.Text = "支付金额:" & Format(_Je, "########0.00") & "元"
            Return
        End Set
    End Property

    ''' <summary>查询的时间记录</summary>
    Private dFirstTime As DateTime = DateTime.Now

    Private _OD As String = ""
    Public Property OD() As String
        Get
            Return _OD
        End Get
        Set(ByVal value As String)
            _OD = value
            text_OD.Text = "订单号:" & _OD
            Return
        End Set
    End Property

    Private _auth_code As String = ""
    Public Property auth_code() As String
        Get
            Return _auth_code
        End Get
        Set(ByVal value As String)
            _auth_code = value
            text_TD.Text = "交易号:" & _auth_code
            Return
        End Set
    End Property
    Private _UD As String = ""
    Public Property UD() As String
        Get
            Return _UD
        End Get
        Set(ByVal value As String)
            _UD = value
            text_UD.Text = "买家号:" & _UD
            Return
        End Set
    End Property
    ''' <summary>
    ''' Not filled by the WOP setter; the caller sets it (like UD), and it is only written into log
    ''' lines.
    ''' </summary>
    Private _Op_ID As String = ""
    Public Property Op_ID() As String
        Get
            Return _Op_ID
        End Get
        Set(ByVal value As String)
            _Op_ID = value
            Return
        End Set
    End Property

    Public oReturn As String = ""



    ''' <summary>
    ''' 放弃并撤销订单
    ''' </summary>
    ''' <param name="dForceClose"></param>
    ''' <remarks></remarks>
    Private Sub CancWait(Optional ByVal dForceClose As Boolean = False)


        ' Loops until Enabled reads False, so that no poll starts while the confirmation box is
        ' open or the form is closing.
        Do While Timer1.Enabled = True
            Timer1.Stop()
        Loop
        If dForceClose = False Then
            Dim Num_Qr As Integer
            ' Cancel is the default button, so pressing Enter dismisses the box without
            ' cancelling, and polling resumes.
            Num_Qr = MessageBox.Show("是否放弃并撤销此单???", "微信支付", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If Num_Qr <> Windows.Forms.DialogResult.OK Then
                Timer1.Start()
                Return
            End If
        End If

        ' Only this line changes sReturn in the code shown; closing after a successful status
        ' leaves the initial "放弃".
        sReturn = "用户放弃等待...,请查看顾客手机支付成功的信息"
        Me.Close()
    End Sub

    ''' <summary>
    ''' 运行查询
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RunWait()
        Try
            ' Stops the timer first because the Sleep and DoEvents calls below pump messages, and
            ' a pending tick could otherwise run RunWait again while this query is still in
            ' progress.
            Timer1.Stop()

            Dim aTime2 As TimeSpan = System.DateTime.Now.Subtract(dFirstTime)
            ' TotalMilliseconds is multiplied by 10000 to get TimeSpan ticks; an elapsed time of
            ' 65250 ms displays as "1分钟5秒250毫秒". The time is measured from when the form object
            ' was created, not from Load.
            Dim sTimes As String = GetPlayTime(aTime2.TotalMilliseconds, 10000)
            nTime += 1
            text_TS.Text = "(查询订单)等待支付..."
            System.Threading.Thread.Sleep(100)
            Application.DoEvents()
            WOP.BELBERIA_Seek()
            ' A response code other than "1000" is shown and logged, but execution still falls
            ' through to the status check below.
            If WOP.p_Seek_Return.respCode <> "1000" Then
                text_TS.Text = "等待顾客支付(失败):" & Format(DateTime.Now, "HH:mm:ss") & "(" & nTime.ToString & ")耗时:" & sTimes
                System.Threading.Thread.Sleep(100)
                smartOneLight.Tools.Write_Log("支付失败:OD:" & OD & " auth_code:" & auth_code & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID, "BELBERIA", 1024000, "APP")
            End If

            ' Statuses "2", "4" and "7" close the form and return before the query limit is
            ' counted. Other listed values only update the text and log; any unlisted value goes
            ' straight to the limit check.
            Select Case WOP.p_Seek_Return.body.orderStatus
                Case ""
                    text_TS.Text = "等待顾客支付:" & Format(DateTime.Now, "HH:mm:ss") & "(" & nTime.ToString & ")耗时:" & sTimes
                    System.Threading.Thread.Sleep(100)
                    smartOneLight.Tools.Write_Log("支付失败:OD:" & OD & " auth_code:" & auth_code & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID, "BELBERIA", 1024000, "APP")
                Case "2"
                    smartOneLight.Tools.Write_Log("支付成功:OD:" & OD & " auth_code:" & auth_code & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID, "BELBERIA", 1024000, "APP")
                    Me.Close()
                    Return
                Case "0"
                    text_TS.Text = "未开始支付" & Format(DateTime.Now, "HH:mm:ss") & "(" & nTime.ToString & ")耗时:" & sTimes
                    System.Threading.Thread.Sleep(100)
                    Application.DoEvents()
                    smartOneLight.Tools.Write_Log("未开始支付:OD:" & OD & " auth_code:" & auth_code & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID & " 返回" & sReturn, "BELBERIA", 1024000, "APP")

                Case "1"
                    text_TS.Text = "等待支付:" & Format(DateTime.Now, "HH:mm:ss") & "(" & nTime.ToString & ")耗时:" & sTimes
                    System.Threading.Thread.Sleep(100)
                    Application.DoEvents()
                    smartOneLight.Tools.Write_Log("等待支付:OD:" & OD & " auth_code:" & auth_code & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID & " 返回" & sReturn, "BELBERIA", 1024000, "APP")

                Case "3"
                    text_TS.Text = "撤销中:" & Format(DateTime.Now, "HH:mm:ss") & "(" & nTime.ToString & ")耗时:" & sTimes
                    System.Threading.Thread.Sleep(100)
                    Application.DoEvents()
                    smartOneLight.Tools.Write_Log("等待撤销:OD:" & OD & " auth_code:" & auth_code & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID & " 返回" & sReturn, "BELBERIA", 1024000, "APP")
                Case "4"
                    text_TS.Text = "已撤销"
                    System.Threading.Thread.Sleep(100)
                    Application.DoEvents()
                    smartOneLight.Tools.Write_Log("订单已撤销:OD:" & OD & " auth_code:" & auth_code & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID & " 返回" & sReturn, "BELBERIA", 1024000, "APP")
                    Me.Close()
                    Return
                Case "6"
                    text_TS.Text = "退款中:" & Format(DateTime.Now, "HH:mm:ss") & "(" & nTime.ToString & ")耗时:" & sTimes
                    System.Threading.Thread.Sleep(100)
                    Application.DoEvents()
                    smartOneLight.Tools.Write_Log("订单已撤销:OD:" & OD & " auth_code:" & auth_code & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID & " 返回" & sReturn, "BELBERIA", 1024000, "APP")
                Case "7"
                    text_TS.Text = "已退款"
                    System.Threading.Thread.Sleep(100)
                    Application.DoEvents()
                    smartOneLight.Tools.Write_Log("订单已撤销:OD:" & OD & " auth_code:" & auth_code & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID & " 返回" & sReturn, "BELBERIA", 1024000, "APP")
                    Me.Close()
                    Return
            End Select
            ' _SeekTime starts at 1 and grows by one per unfinished poll, so with a maximum of 20
            ' the twentieth query triggers the forced cancel.
            If Me._SeekTime >= Me._MaxSeekTime Then
                text_TS.Text = "查询次数过多超过[" & Me._MaxSeekTime.ToString & "次]支付【3】秒钟后撤销!!"
                Application.DoEvents()
                ' Blocks the UI thread for three seconds so the message can be read before
                ' closing.
                System.Threading.Thread.Sleep(3000)
                ' Passing True skips the confirmation box and sets sReturn. The log line after it
                ' therefore records the cancel message.
                CancWait(True)
                smartOneLight.Tools.Write_Log("查询次数过多:OD:" & OD & " auth_code:" & auth_code & " UD:" & UD & " Je:" & Je.ToString & " Op_ID:" & Op_ID & " 返回" & sReturn, "BELBERIA", 1024000, "APP")
                Me.Close()
                Return
            Else
                _SeekTime += 1
                Timer1.Start()
            End If
        Catch ex As Exception
            ' A query that throws, or a reply without a body, does not stop the polling: it counts
            ' toward the same query limit.
            If Me._SeekTime >= Me._MaxSeekTime Then
                CancWait(True)
            Else
                _SeekTime += 1
                Timer1.Start()
            End If
        End Try
    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        RunWait()
    End Sub

    ''' <summary>
    ''' 放弃按钮
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub butt_Canc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CancWait()
    End Sub


    Private Sub frm_wait_Pay_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Stops both timers so that no tick fires RunWait or updates the clock after closing has
        ' begun.
        Do While Timer1.Enabled = True
            Timer1.Stop()
        Loop
        Do While Timer2.Enabled = True
            Timer2.Stop()
        Loop
    End Sub

    Private Sub frm_wait_Pay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' CancKeyNum defaults to -1, which matches no key code, so only Escape cancels until a
        ' caller assigns a key.
        If e.KeyCode = CancKeyNum Or e.KeyCode = System.Windows.Forms.Keys.Escape Then
            e.Handled = True
            CancWait()
        End If
    End Sub

    Private Sub frm_wait_Pay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs the first query synchronously during Load instead of waiting for Timer1's first
        ' interval, so a finished order can close the window before it is first shown.
        Timer2.Start()
        InitData()
    End Sub

    Private Sub InitData()
        RunWait()
    End Sub

    Private Sub MouseDown_Move(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, p_Title.MouseDown, pic_Logo.MouseDown, lab_Title.MouseDown, text_OD.MouseDown, text_TD.MouseDown, text_TS.MouseDown, p_Bottom.MouseDown, lab_Bottom.MouseDown, text_UD.MouseDown, text_Je.MouseDown, p_All.MouseDown
        BELBERIA_Tools.DropForm_No_Title(Me.Handle)
    End Sub

    Public Function GetPlayTime(ByVal nTime2 As Long, Optional ByVal nBs As Integer = 10000) As String
        If nTime2 <= 0 Then Return ""
        ' nBs is the number of TimeSpan ticks per input unit; the default 10000 treats nTime2 as
        ' milliseconds.
        Dim aTime2 As System.TimeSpan = New TimeSpan(nTime2 * nBs)

        Dim sTime As String = ""
        ' Parts equal to zero are left out, so 3723004 ms gives "1小时2分钟3秒4毫秒" and 5000 ms gives
        ' just "5秒".
        If aTime2.Days > 0 Then sTime &= aTime2.Days.ToString & "天"
        If aTime2.Hours > 0 Then sTime &= aTime2.Hours.ToString & "小时"
        If aTime2.Minutes > 0 Then sTime &= aTime2.Minutes.ToString & "分钟"
        If aTime2.Seconds > 0 Then sTime &= aTime2.Seconds.ToString & "秒"
        If aTime2.Milliseconds > 0 Then sTime &= aTime2.Milliseconds.ToString & "毫秒"
        Return sTime
    End Function

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Refreshes only the clock label and never touches the polling state.
        lab_Timer.Text = "查询等待:" & Format(DateTime.Now, "yyyy-MM-dd HH:mm:ss")
    End Sub
End Class
