' Stand-in for the IC-card reader library ICCard_APP (a device that can't be had here): the
' dialog takes the card's member number typed in, in place of reading the chip, runs the
' caller's state check on the card and answers OK only when that check says "OK".
Namespace ICCard_APP

    Public Enum E_ICType
        M1
        CPU
    End Enum

    Public Class VipInfo
        Public Property vipId As String = ""
    End Class

    Public Class ICProperty
        Public Property vipInfo As New VipInfo
        Public Property is_Sub_OK As Boolean = False
    End Class

    Public Class ICMaker
        Public Property TempIC_Property As ICProperty = Nothing
    End Class

    Public Class frmScanICCard
        Inherits Form

        Public Enum E_ICWorkType
            vipInfo_Get
        End Enum

        Public Delegate Function D_CheckState(ByVal oIc As ICProperty) As String

        Public ICType As E_ICType = E_ICType.M1
        Public IC_Work_Type As E_ICWorkType = E_ICWorkType.vipInfo_Get
        Public ICMaker As New ICMaker
        Public sPassword As String = ""
        Public nPort As Integer = 0
        Public CompanyID As String = ""
        Public _CancKey As Integer = 0
        Public WithEvents textCard As New TextBox
        Public WithEvents buttOk As New Button

        Private ReadOnly _CheckState As D_CheckState

        Public Sub New(ByVal dCheckState As D_CheckState)
            _CheckState = dCheckState
            Text = "IC"
            KeyPreview = True
            textCard.Dock = DockStyle.Top
            buttOk.Text = "OK"
            buttOk.Dock = DockStyle.Bottom
            Controls.Add(textCard)
            Controls.Add(buttOk)
            AcceptButton = buttOk
        End Sub

        Private Sub buttOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttOk.Click
            If ICMaker.TempIC_Property Is Nothing Then ICMaker.TempIC_Property = New ICProperty
            ICMaker.TempIC_Property.vipInfo.vipId = textCard.Text
            If _CheckState(ICMaker.TempIC_Property) <> "OK" Then Exit Sub
            DialogResult = DialogResult.OK
        End Sub

        Private Sub frmScanICCard_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode = Keys.Escape OrElse e.KeyCode = _CancKey Then DialogResult = DialogResult.Cancel
        End Sub
    End Class

End Namespace
