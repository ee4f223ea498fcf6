''' <summary>
''' Borderless dialog that reads one value from the operator (a pay code, order number, amount or
''' refund order number, chosen by ShowMode) and returns it in sDynamic_Id with DialogResult OK, or
''' an empty string with Cancel. The caller sets ShowMode, CancKeyNum, the round counters and any
''' preset order number before showing it, because the Load handler reads them once to choose the
''' prompt. Je only displays an amount and is never part of the result.
''' </summary>
Public Class frm_Get_Dynamic_Id
    Private _Je As Decimal = 0
    Public Property Je() As Decimal
        Get
            Return _Je
        End Get
        Set(ByVal value As Decimal)
            _Je = value
            ' Setting Je also refreshes the amount label with two decimals, so 5 shows as "￥
            ' 5.00".
            Me.lab_Je.Text = "￥ " + Format(_Je, "######0.00")
        End Set
    End Property
    ''' <summary>
    ''' Key code that cancels from the input box; at -1 no key code matches, so the shortcut stays
    ''' off until the caller sets it.
    ''' </summary>
    Public CancKeyNum As Integer = -1
    Public sDynamic_Id As String = ""
    ''' <summary>
    ''' Defaults to pay-code mode, so a caller that sets nothing gets the numeric check on OK.
    ''' </summary>
    Public ShowMode As BELBERIA_Tools.E_Get_Id_Mode = BELBERIA_Tools.E_Get_Id_Mode.得到支付条码
    ''' <summary>The round of a re-check and how many rounds there are; shown in the prompt.</summary>
    Public seek_Times As Integer = 0
    Public seek_all_times As Integer = 0

    ''' <summary>The order number filled into the input, for a re-check.</summary>
    Public Property me_Order_Id() As String
        Get
            Return text_DId.Text
        End Get
        Set(ByVal value As String)
            text_DId.Text = value
        End Set
    End Property

    Public Sub set_input_ReadOnly(ByVal dReadOnly As Boolean)
        text_DId.ReadOnly = dReadOnly
    End Sub

    Private Sub frm_Get_Dynamic_Id_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any mode not listed here keeps the prompt label's designer text.
        Select Case ShowMode
            Case BELBERIA_Tools.E_Get_Id_Mode.得到订单号
                lab_Show.Text = "请输入订单号"
            Case BELBERIA_Tools.E_Get_Id_Mode.得到金额
                lab_Show.Text = "请输入金额"
            Case BELBERIA_Tools.E_Get_Id_Mode.得到退货码
                lab_Show.Text = "请扫描或者输入退款订单号"
            Case BELBERIA_Tools.E_Get_Id_Mode.支付失败继续查询
                ' Round 2 of 5 shows "第[2/5]次查询订单" above the order number, so me_Order_Id must be
                ' filled before Load.
                lab_Show.Text = "第[" & seek_Times & "/" & seek_all_times & "]次查询订单" & vbCrLf & me_Order_Id
        End Select
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        sDynamic_Id = text_DId.Text
        ' Only a pay code or an amount must be numeric; order numbers carry dashes.
        If (ShowMode = BELBERIA_Tools.E_Get_Id_Mode.得到支付条码 Or ShowMode = BELBERIA_Tools.E_Get_Id_Mode.得到金额) AndAlso Not (IsNumeric(sDynamic_Id)) Then
            BELBERIA_Tools.showMessage("扫描的支付码不正确!!!", frm_Message.Message_Icon.Err, "真是个错误1", ContentAlignment.MiddleCenter)
            ' After a rejected value the input is cleared and the dialog stays open, but
            ' sDynamic_Id still holds the rejected text.
            text_DId.Text = ""
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        sDynamic_Id = ""
        Me.Close()
    End Sub

    Private Sub text_DId_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles text_DId.KeyDown
        If e.KeyCode = CancKeyNum Then
            ' Passes Nothing for both arguments, which the cancel handler never reads.
            Cancel_Button_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub frm_Get_Dynamic_Id_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown, p_Bottom.MouseDown, lab_Show.MouseDown, T_Panel.MouseDown, lab_Xx.MouseDown, p_Top.MouseDown, p_All.MouseDown, lab_Je.MouseDown

        ' A press on the form or on any of the listed panels and labels lets the window be dragged
        ' even though it has no title bar.
        BELBERIA_Tools.DropForm_No_Title(Me.Handle)
    End Sub


End Class
