<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JzOk
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JzOk))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.butt_Print = New TouchPro.MicroLabel(Me.components)
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.labZqje = New System.Windows.Forms.Label()
        Me.labFkje = New System.Windows.Forms.Label()
        Me.labXsje = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.labFk = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.butt_Print)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.labZqje)
        Me.Panel1.Controls.Add(Me.labFkje)
        Me.Panel1.Controls.Add(Me.labXsje)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.labFk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(435, 366)
        Me.Panel1.TabIndex = 1
        '
        'butt_Print
        '
        Me.butt_Print.BackColor = System.Drawing.Color.Green
        Me.butt_Print.clickColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_Print.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Print.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.butt_Print.Font = New System.Drawing.Font("微软雅黑", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_Print.ForeColor = System.Drawing.Color.White
        Me.butt_Print.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butt_Print.Location = New System.Drawing.Point(0, 251)
        Me.butt_Print.Name = "butt_Print"
        Me.butt_Print.ObjMe = Nothing
        Me.butt_Print.oldColor = System.Drawing.Color.Green
        Me.butt_Print.Size = New System.Drawing.Size(435, 59)
        Me.butt_Print.TabIndex = 55
        Me.butt_Print.Text = "请继续扫描"
        Me.butt_Print.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.butt_Print.touchSendText = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 310)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(435, 3)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 7
        Me.PictureBox2.TabStop = False
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Font = New System.Drawing.Font("黑体", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label1.Location = New System.Drawing.Point(0, 313)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(435, 53)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "等待钱箱关闭(或按[取消]键继续)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labZqje
        '
        Me.labZqje.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labZqje.Font = New System.Drawing.Font("黑体", 32.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labZqje.ForeColor = System.Drawing.Color.White
        Me.labZqje.Location = New System.Drawing.Point(3, 196)
        Me.labZqje.Name = "labZqje"
        Me.labZqje.Size = New System.Drawing.Size(426, 55)
        Me.labZqje.TabIndex = 5
        Me.labZqje.Text = "找钱"
        '
        'labFkje
        '
        Me.labFkje.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labFkje.Font = New System.Drawing.Font("黑体", 32.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labFkje.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labFkje.Location = New System.Drawing.Point(3, 140)
        Me.labFkje.Name = "labFkje"
        Me.labFkje.Size = New System.Drawing.Size(426, 51)
        Me.labFkje.TabIndex = 4
        Me.labFkje.Text = "收取"
        '
        'labXsje
        '
        Me.labXsje.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labXsje.Font = New System.Drawing.Font("黑体", 32.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labXsje.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labXsje.Location = New System.Drawing.Point(5, 83)
        Me.labXsje.Name = "labXsje"
        Me.labXsje.Size = New System.Drawing.Size(426, 51)
        Me.labXsje.TabIndex = 3
        Me.labXsje.Text = "销售"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 76)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(435, 3)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'labFk
        '
        Me.labFk.Dock = System.Windows.Forms.DockStyle.Top
        Me.labFk.Font = New System.Drawing.Font("黑体", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labFk.ForeColor = System.Drawing.Color.White
        Me.labFk.Location = New System.Drawing.Point(0, 0)
        Me.labFk.Name = "labFk"
        Me.labFk.Size = New System.Drawing.Size(435, 76)
        Me.labFk.TabIndex = 1
        Me.labFk.Text = "付款方式"
        Me.labFk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'JzOk
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Yellow
        Me.Controls.Add(Me.Panel1)
        Me.Name = "JzOk"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(441, 372)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents labZqje As System.Windows.Forms.Label
    Friend WithEvents labFkje As System.Windows.Forms.Label
    Friend WithEvents labXsje As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents labFk As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents butt_Print As TouchPro.MicroLabel

End Class
