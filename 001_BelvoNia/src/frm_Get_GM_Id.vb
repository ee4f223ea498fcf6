Public Class frm_Get_GM_Id
    Private _Je As Decimal = 0
    Public Property Je() As Decimal
        Get
            Return _Je
        End Get
        Set(ByVal value As Decimal)
            _Je = value
            ' e.g. 12.5 shows as "￥ 12.50".
            Me.lab_Je.Text = "￥ " + Format(_Je, "######0.00")
        End Set
    End Property
    Public CancKeyNum As Integer = -1
    Public sDynamic_Id As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        sDynamic_Id = text_DId.Text
        If Not (IsNumeric(sDynamic_Id)) Then
            BELBERIA_Tools.showMessage("扫描的支付码不正确!!!", frm_Message.Message_Icon.Err, "真是个错误1", ContentAlignment.MiddleCenter)
            ' Cleared so the next scan starts fresh; empty text also fails IsNumeric.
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
        ' CancKeyNum defaults to -1, which no key code matches, so this cancel key stays off until
        ' the caller sets it.
        If e.KeyCode = CancKeyNum Then
            Cancel_Button_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The text box and buttons are left out so they keep their clicks.
    ''' </summary>
    Private Sub frm_Get_Dynamic_Id_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown, p_Bottom.MouseDown, lab_Show.MouseDown, T_Panel.MouseDown, lab_Xx.MouseDown, p_Top.MouseDown, p_All.MouseDown, lab_Je.MouseDown

        BELBERIA_Tools.DropForm_No_Title(Me.Handle)
    End Sub


End Class
