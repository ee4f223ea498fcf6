<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Lite_Squared
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.p_Squares = New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        '
        'p_Squares
        '
        Me.p_Squares.AutoScroll = True
        Me.p_Squares.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_Squares.Name = "p_Squares"
        '
        'Lite_Squared
        '
        Me.Controls.Add(Me.p_Squares)
        Me.Name = "Lite_Squared"
        Me.Size = New System.Drawing.Size(240, 298)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents p_Squares As System.Windows.Forms.FlowLayoutPanel
End Class
