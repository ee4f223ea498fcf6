<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Running
    Inherits System.Windows.Forms.Form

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
        Me.lab_Title = New System.Windows.Forms.Label()
        Me.lab_Wait = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lab_Title
        '
        Me.lab_Title.BackColor = System.Drawing.Color.Brown
        Me.lab_Title.Dock = System.Windows.Forms.DockStyle.Top
        Me.lab_Title.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Title.ForeColor = System.Drawing.Color.White
        Me.lab_Title.Name = "lab_Title"
        Me.lab_Title.Size = New System.Drawing.Size(360, 40)
        Me.lab_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lab_Wait
        '
        Me.lab_Wait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lab_Wait.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Wait.Name = "lab_Wait"
        Me.lab_Wait.Text = "正在查询,请稍候..."
        Me.lab_Wait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frm_Running
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(360, 120)
        Me.ControlBox = False
        Me.Controls.Add(Me.lab_Wait)
        Me.Controls.Add(Me.lab_Title)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frm_Running"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lab_Title As System.Windows.Forms.Label
    Friend WithEvents lab_Wait As System.Windows.Forms.Label
End Class
