<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParaRight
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParaRight))
        Me.pPara = New System.Windows.Forms.Panel
        Me.PictureBox2 = New TouchPro.MicroPic(Me.components)
        Me.labLsh = New TouchPro.MicroLabel(Me.components)
        Me.labSky = New TouchPro.MicroLabel(Me.components)
        Me.labSkj = New TouchPro.MicroLabel(Me.components)
        Me.PictureBox4 = New TouchPro.MicroPic(Me.components)
        Me.labNy = New TouchPro.MicroLabel(Me.components)
        Me.p_Fill = New System.Windows.Forms.Panel
        Me.PictureBox1 = New TouchPro.MicroPic(Me.components)
        Me.pPara.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pPara
        '
        Me.pPara.Controls.Add(Me.PictureBox2)
        Me.pPara.Controls.Add(Me.labLsh)
        Me.pPara.Controls.Add(Me.labSky)
        Me.pPara.Controls.Add(Me.labSkj)
        Me.pPara.Controls.Add(Me.PictureBox4)
        Me.pPara.Controls.Add(Me.labNy)
        Me.pPara.Dock = System.Windows.Forms.DockStyle.Top
        Me.pPara.Location = New System.Drawing.Point(0, 3)
        Me.pPara.Name = "pPara"
        Me.pPara.Size = New System.Drawing.Size(240, 82)
        Me.pPara.TabIndex = 22
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.clickColor = System.Drawing.Color.Red
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Location = New System.Drawing.Point(0, 79)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.oldColor = System.Drawing.SystemColors.Control
        Me.PictureBox2.Size = New System.Drawing.Size(240, 3)
        Me.PictureBox2.TabIndex = 23
        Me.PictureBox2.TabStop = False
        '
        'labLsh
        '
        Me.labLsh.BackColor = System.Drawing.Color.Black
        Me.labLsh.clickColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labLsh.Dock = System.Windows.Forms.DockStyle.Top
        Me.labLsh.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labLsh.ForeColor = System.Drawing.Color.SpringGreen
        Me.labLsh.Location = New System.Drawing.Point(0, 59)
        Me.labLsh.Name = "labLsh"
        Me.labLsh.ObjMe = Nothing
        Me.labLsh.oldColor = System.Drawing.Color.Black
        Me.labLsh.Size = New System.Drawing.Size(240, 20)
        Me.labLsh.TabIndex = 27
        Me.labLsh.Text = "当前流水号:000125"
        Me.labLsh.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labLsh.touchSendText = False
        '
        'labSky
        '
        Me.labSky.BackColor = System.Drawing.Color.Black
        Me.labSky.clickColor = System.Drawing.Color.Purple
        Me.labSky.Dock = System.Windows.Forms.DockStyle.Top
        Me.labSky.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSky.ForeColor = System.Drawing.Color.White
        Me.labSky.Location = New System.Drawing.Point(0, 41)
        Me.labSky.Name = "labSky"
        Me.labSky.ObjMe = Nothing
        Me.labSky.oldColor = System.Drawing.Color.Black
        Me.labSky.Size = New System.Drawing.Size(240, 18)
        Me.labSky.TabIndex = 25
        Me.labSky.Text = "收款人员:0001 一店收款员"
        Me.labSky.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labSky.touchSendText = False
        '
        'labSkj
        '
        Me.labSkj.BackColor = System.Drawing.Color.Black
        Me.labSkj.clickColor = System.Drawing.Color.Purple
        Me.labSkj.Dock = System.Windows.Forms.DockStyle.Top
        Me.labSkj.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSkj.ForeColor = System.Drawing.Color.White
        Me.labSkj.Location = New System.Drawing.Point(0, 23)
        Me.labSkj.Name = "labSkj"
        Me.labSkj.ObjMe = Nothing
        Me.labSkj.oldColor = System.Drawing.Color.Black
        Me.labSkj.Size = New System.Drawing.Size(240, 18)
        Me.labSkj.TabIndex = 26
        Me.labSkj.Text = "机器编号:0001 一店一号收款机"
        Me.labSkj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labSkj.touchSendText = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox4.clickColor = System.Drawing.Color.Red
        Me.PictureBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox4.Location = New System.Drawing.Point(0, 20)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.oldColor = System.Drawing.SystemColors.Control
        Me.PictureBox4.Size = New System.Drawing.Size(240, 3)
        Me.PictureBox4.TabIndex = 30
        Me.PictureBox4.TabStop = False
        '
        'labNy
        '
        Me.labNy.BackColor = System.Drawing.Color.Black
        Me.labNy.clickColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.labNy.Dock = System.Windows.Forms.DockStyle.Top
        Me.labNy.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labNy.ForeColor = System.Drawing.Color.Fuchsia
        Me.labNy.Location = New System.Drawing.Point(0, 0)
        Me.labNy.Name = "labNy"
        Me.labNy.ObjMe = Nothing
        Me.labNy.oldColor = System.Drawing.Color.Black
        Me.labNy.Size = New System.Drawing.Size(240, 20)
        Me.labNy.TabIndex = 22
        Me.labNy.Text = "结算日期:2010-04-17"
        Me.labNy.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.labNy.touchSendText = False
        '
        'p_Fill
        '
        Me.p_Fill.BackColor = System.Drawing.Color.Black
        Me.p_Fill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_Fill.Location = New System.Drawing.Point(0, 85)
        Me.p_Fill.Name = "p_Fill"
        Me.p_Fill.Size = New System.Drawing.Size(240, 298)
        Me.p_Fill.TabIndex = 25
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.clickColor = System.Drawing.Color.Red
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.oldColor = System.Drawing.SystemColors.Control
        Me.PictureBox1.Size = New System.Drawing.Size(240, 3)
        Me.PictureBox1.TabIndex = 24
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'ParaRight
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.p_Fill)
        Me.Controls.Add(Me.pPara)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "ParaRight"
        Me.Size = New System.Drawing.Size(240, 383)
        Me.pPara.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pPara As System.Windows.Forms.Panel
    Friend WithEvents labLsh As TouchPro.MicroLabel
    Friend WithEvents PictureBox2 As TouchPro.MicroPic
    Friend WithEvents labSkj As TouchPro.MicroLabel
    Friend WithEvents labSky As TouchPro.MicroLabel
    Friend WithEvents labNy As TouchPro.MicroLabel
    Friend WithEvents PictureBox4 As TouchPro.MicroPic
    Friend WithEvents PictureBox1 As TouchPro.MicroPic
    Private WithEvents p_Fill As System.Windows.Forms.Panel

End Class
