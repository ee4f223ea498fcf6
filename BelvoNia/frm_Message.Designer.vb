<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Message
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
        Me.pic_Icon = New System.Windows.Forms.PictureBox()
        Me.lab_Show = New System.Windows.Forms.Label()
        Me.OK_Button = New System.Windows.Forms.Button()
        CType(Me.pic_Icon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lab_Title
        '
        Me.lab_Title.BackColor = System.Drawing.Color.Brown
        Me.lab_Title.Dock = System.Windows.Forms.DockStyle.Top
        Me.lab_Title.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Title.ForeColor = System.Drawing.Color.White
        Me.lab_Title.Name = "lab_Title"
        Me.lab_Title.Size = New System.Drawing.Size(460, 40)
        Me.lab_Title.Text = "系统提示"
        Me.lab_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pic_Icon
        '
        Me.pic_Icon.Location = New System.Drawing.Point(12, 60)
        Me.pic_Icon.Name = "pic_Icon"
        Me.pic_Icon.Size = New System.Drawing.Size(48, 48)
        Me.pic_Icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_Icon.TabStop = False
        '
        'lab_Show
        '
        Me.lab_Show.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Show.Location = New System.Drawing.Point(70, 45)
        Me.lab_Show.Name = "lab_Show"
        Me.lab_Show.Size = New System.Drawing.Size(380, 140)
        Me.lab_Show.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OK_Button
        '
        Me.OK_Button.BackColor = System.Drawing.Color.Brown
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.ForeColor = System.Drawing.Color.White
        Me.OK_Button.Location = New System.Drawing.Point(180, 195)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 40)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "确定"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'frm_Message
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.OK_Button
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(460, 250)
        Me.ControlBox = False
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.lab_Show)
        Me.Controls.Add(Me.pic_Icon)
        Me.Controls.Add(Me.lab_Title)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frm_Message"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.pic_Icon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lab_Title As System.Windows.Forms.Label
    Friend WithEvents pic_Icon As System.Windows.Forms.PictureBox
    Public WithEvents lab_Show As System.Windows.Forms.Label
    Friend WithEvents OK_Button As System.Windows.Forms.Button
End Class
