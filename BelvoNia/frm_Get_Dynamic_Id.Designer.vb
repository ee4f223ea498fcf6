<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Get_Dynamic_Id
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer
 

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Get_Dynamic_Id))
        Me.T_Panel = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.p_Top = New System.Windows.Forms.Panel()
        Me.lab_Show = New System.Windows.Forms.Label()
        Me.text_DId = New System.Windows.Forms.TextBox()
        Me.lab_Je = New System.Windows.Forms.Label()
        Me.p_Bottom = New System.Windows.Forms.Panel()
        Me.lab_Xx = New System.Windows.Forms.Label()
        Me.p_All = New System.Windows.Forms.Panel()
        Me.pic_Logo = New System.Windows.Forms.PictureBox()
        Me.T_Panel.SuspendLayout()
        Me.p_Top.SuspendLayout()
        Me.p_Bottom.SuspendLayout()
        Me.p_All.SuspendLayout()
        CType(Me.pic_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'T_Panel
        '
        Me.T_Panel.BackColor = System.Drawing.Color.Brown
        Me.T_Panel.ColumnCount = 2
        Me.T_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.T_Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.T_Panel.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.T_Panel.Controls.Add(Me.OK_Button, 0, 0)
        Me.T_Panel.Dock = System.Windows.Forms.DockStyle.Right
        Me.T_Panel.Location = New System.Drawing.Point(328, 0)
        Me.T_Panel.Name = "T_Panel"
        Me.T_Panel.RowCount = 1
        Me.T_Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.T_Panel.Size = New System.Drawing.Size(241, 81)
        Me.T_Panel.TabIndex = 1
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.BackColor = System.Drawing.Color.Brown
        Me.Cancel_Button.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Cancel_Button.ForeColor = System.Drawing.Color.White
        Me.Cancel_Button.Location = New System.Drawing.Point(127, 10)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(107, 61)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.TabStop = False
        Me.Cancel_Button.Text = "取消"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.BackColor = System.Drawing.Color.Brown
        Me.OK_Button.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.OK_Button.ForeColor = System.Drawing.Color.White
        Me.OK_Button.Location = New System.Drawing.Point(6, 10)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(0)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(107, 61)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.TabStop = False
        Me.OK_Button.Text = "确定"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'p_Top
        '
        Me.p_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.p_Top.Controls.Add(Me.lab_Show)
        Me.p_Top.Controls.Add(Me.pic_Logo)
        Me.p_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.p_Top.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.p_Top.Location = New System.Drawing.Point(0, 0)
        Me.p_Top.Name = "p_Top"
        Me.p_Top.Size = New System.Drawing.Size(569, 152)
        Me.p_Top.TabIndex = 1
        '
        'lab_Show
        '
        Me.lab_Show.BackColor = System.Drawing.Color.Brown
        Me.lab_Show.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lab_Show.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lab_Show.Font = New System.Drawing.Font("微软雅黑", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Show.ForeColor = System.Drawing.Color.White
        Me.lab_Show.Location = New System.Drawing.Point(183, 0)
        Me.lab_Show.Name = "lab_Show"
        Me.lab_Show.Size = New System.Drawing.Size(386, 152)
        Me.lab_Show.TabIndex = 1
        Me.lab_Show.Text = "请扫描输或者输入支付码"
        Me.lab_Show.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'text_DId
        '
        Me.text_DId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.text_DId.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.text_DId.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.text_DId.Location = New System.Drawing.Point(13, 176)
        Me.text_DId.Name = "text_DId"
        Me.text_DId.Size = New System.Drawing.Size(549, 54)
        Me.text_DId.TabIndex = 0
        Me.text_DId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lab_Je
        '
        Me.lab_Je.BackColor = System.Drawing.Color.Brown
        Me.lab_Je.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lab_Je.Font = New System.Drawing.Font("微软雅黑", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Je.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lab_Je.Location = New System.Drawing.Point(0, 0)
        Me.lab_Je.Name = "lab_Je"
        Me.lab_Je.Size = New System.Drawing.Size(328, 81)
        Me.lab_Je.TabIndex = 2
        Me.lab_Je.Text = "0.00"
        Me.lab_Je.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'p_Bottom
        '
        Me.p_Bottom.BackColor = System.Drawing.Color.SteelBlue
        Me.p_Bottom.Controls.Add(Me.lab_Je)
        Me.p_Bottom.Controls.Add(Me.T_Panel)
        Me.p_Bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.p_Bottom.Location = New System.Drawing.Point(0, 311)
        Me.p_Bottom.Name = "p_Bottom"
        Me.p_Bottom.Size = New System.Drawing.Size(569, 81)
        Me.p_Bottom.TabIndex = 3
        '
        'lab_Xx
        '
        Me.lab_Xx.AutoSize = True
        Me.lab_Xx.Font = New System.Drawing.Font("微软雅黑", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Xx.ForeColor = System.Drawing.Color.Yellow
        Me.lab_Xx.Location = New System.Drawing.Point(36, 255)
        Me.lab_Xx.Name = "lab_Xx"
        Me.lab_Xx.Size = New System.Drawing.Size(502, 28)
        Me.lab_Xx.TabIndex = 4
        Me.lab_Xx.Text = "(输入支付条码后【按回车键】确认【按Esc键】取消)"
        '
        'p_All
        '
        Me.p_All.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(118, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.p_All.Controls.Add(Me.lab_Xx)
        Me.p_All.Controls.Add(Me.p_Bottom)
        Me.p_All.Controls.Add(Me.p_Top)
        Me.p_All.Controls.Add(Me.text_DId)
        Me.p_All.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_All.Location = New System.Drawing.Point(2, 2)
        Me.p_All.Name = "p_All"
        Me.p_All.Size = New System.Drawing.Size(569, 392)
        Me.p_All.TabIndex = 5
        '
        'pic_Logo
        '
        Me.pic_Logo.BackColor = System.Drawing.Color.Brown
        Me.pic_Logo.Dock = System.Windows.Forms.DockStyle.Left
        Me.pic_Logo.Image = CType(resources.GetObject("pic_Logo.Image"), System.Drawing.Image)
        Me.pic_Logo.Location = New System.Drawing.Point(0, 0)
        Me.pic_Logo.Name = "pic_Logo"
        Me.pic_Logo.Size = New System.Drawing.Size(183, 152)
        Me.pic_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_Logo.TabIndex = 2
        Me.pic_Logo.TabStop = False
        '
        'frm_Get_GM_Id
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(573, 396)
        Me.ControlBox = False
        Me.Controls.Add(Me.p_All)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_Get_GM_Id"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.T_Panel.ResumeLayout(False)
        Me.p_Top.ResumeLayout(False)
        Me.p_Bottom.ResumeLayout(False)
        Me.p_All.ResumeLayout(False)
        Me.p_All.PerformLayout()
        CType(Me.pic_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents T_Panel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents p_Top As System.Windows.Forms.Panel
    Friend WithEvents lab_Show As System.Windows.Forms.Label
    Friend WithEvents text_DId As System.Windows.Forms.TextBox
    Friend WithEvents lab_Je As System.Windows.Forms.Label
    Friend WithEvents p_Bottom As System.Windows.Forms.Panel
    Friend WithEvents lab_Xx As System.Windows.Forms.Label
    Friend WithEvents p_All As System.Windows.Forms.Panel
    Friend WithEvents pic_Logo As System.Windows.Forms.PictureBox
End Class
