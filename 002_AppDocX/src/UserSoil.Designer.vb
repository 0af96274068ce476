<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserSoil
    Inherits System.Windows.Forms.UserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '다음 절차는 Windows Form 디자이너를 사용하여 수정할 수 있습니다.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserSoil))
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.chkAnchor = New System.Windows.Forms.CheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtAnchorBear = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtAnchorHa = New System.Windows.Forms.TextBox
        Me.txtAnchorBa = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtPif = New System.Windows.Forms.TextBox
        Me.txtGmf = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtPir = New System.Windows.Forms.TextBox
        Me.txtGMr = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Frame25 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPib = New System.Windows.Forms.TextBox
        Me.txtCb = New System.Windows.Forms.TextBox
        Me.txtGmb = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtdbb2 = New System.Windows.Forms.TextBox
        Me.Label88 = New System.Windows.Forms.Label
        Me.txtdbb1 = New System.Windows.Forms.TextBox
        Me.Label89 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label104 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.txtBBa = New System.Windows.Forms.TextBox
        Me.txtBBo = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Frame25.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkAnchor)
        Me.Frame1.Controls.Add(Me.PictureBox1)
        Me.Frame1.Controls.Add(Me.GroupBox5)
        Me.Frame1.Controls.Add(Me.GroupBox2)
        Me.Frame1.Controls.Add(Me.GroupBox1)
        Me.Frame1.Controls.Add(Me.Frame25)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(7, 1)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(598, 437)
        Me.Frame1.TabIndex = 50
        Me.Frame1.TabStop = False
        '
        'chkAnchor
        '
        Me.chkAnchor.BackColor = System.Drawing.SystemColors.Control
        Me.chkAnchor.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAnchor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAnchor.Location = New System.Drawing.Point(253, 160)
        Me.chkAnchor.Name = "chkAnchor"
        Me.chkAnchor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAnchor.Size = New System.Drawing.Size(145, 18)
        Me.chkAnchor.TabIndex = 155
        Me.chkAnchor.Text = "수동저항체 사용"
        Me.chkAnchor.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(243, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(346, 123)
        Me.PictureBox1.TabIndex = 172
        Me.PictureBox1.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.txtAnchorBear)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.txtAnchorHa)
        Me.GroupBox5.Controls.Add(Me.txtAnchorBa)
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox5.Location = New System.Drawing.Point(242, 199)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox5.Size = New System.Drawing.Size(338, 130)
        Me.GroupBox5.TabIndex = 123
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "보강재의 수동 저항부"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(20, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(120, 12)
        Me.Label10.TabIndex = 156
        Me.Label10.Text = "지지저항응력(kN/㎡)"
        '
        'txtAnchorBear
        '
        Me.txtAnchorBear.AcceptsReturn = True
        Me.txtAnchorBear.BackColor = System.Drawing.SystemColors.Window
        Me.txtAnchorBear.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAnchorBear.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAnchorBear.Location = New System.Drawing.Point(164, 78)
        Me.txtAnchorBear.MaxLength = 0
        Me.txtAnchorBear.Name = "txtAnchorBear"
        Me.txtAnchorBear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAnchorBear.Size = New System.Drawing.Size(47, 21)
        Me.txtAnchorBear.TabIndex = 155
        Me.txtAnchorBear.Text = "1"
        Me.txtAnchorBear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(20, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(125, 12)
        Me.Label7.TabIndex = 154
        Me.Label7.Text = "수동저항체 폭(Ba, m)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(20, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(136, 12)
        Me.Label11.TabIndex = 153
        Me.Label11.Text = "수동저항체 높이(ha, m)"
        '
        'txtAnchorHa
        '
        Me.txtAnchorHa.AcceptsReturn = True
        Me.txtAnchorHa.BackColor = System.Drawing.SystemColors.Window
        Me.txtAnchorHa.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAnchorHa.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAnchorHa.Location = New System.Drawing.Point(164, 51)
        Me.txtAnchorHa.MaxLength = 0
        Me.txtAnchorHa.Name = "txtAnchorHa"
        Me.txtAnchorHa.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAnchorHa.Size = New System.Drawing.Size(47, 21)
        Me.txtAnchorHa.TabIndex = 128
        Me.txtAnchorHa.Text = "30"
        Me.txtAnchorHa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAnchorBa
        '
        Me.txtAnchorBa.AcceptsReturn = True
        Me.txtAnchorBa.BackColor = System.Drawing.SystemColors.Window
        Me.txtAnchorBa.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAnchorBa.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAnchorBa.Location = New System.Drawing.Point(164, 24)
        Me.txtAnchorBa.MaxLength = 0
        Me.txtAnchorBa.Name = "txtAnchorBa"
        Me.txtAnchorBa.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAnchorBa.Size = New System.Drawing.Size(47, 21)
        Me.txtAnchorBa.TabIndex = 126
        Me.txtAnchorBa.Text = "18"
        Me.txtAnchorBa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtPif)
        Me.GroupBox2.Controls.Add(Me.txtGmf)
        Me.GroupBox2.Location = New System.Drawing.Point(17, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(219, 72)
        Me.GroupBox2.TabIndex = 119
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "배면토체"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(26, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(73, 12)
        Me.Label9.TabIndex = 153
        Me.Label9.Text = "마찰각(Deg)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(26, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(96, 12)
        Me.Label5.TabIndex = 152
        Me.Label5.Text = "단위중량(kN/㎥)"
        '
        'txtPif
        '
        Me.txtPif.AcceptsReturn = True
        Me.txtPif.BackColor = System.Drawing.SystemColors.Window
        Me.txtPif.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPif.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtPif.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPif.Location = New System.Drawing.Point(136, 41)
        Me.txtPif.MaxLength = 0
        Me.txtPif.Name = "txtPif"
        Me.txtPif.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPif.Size = New System.Drawing.Size(45, 21)
        Me.txtPif.TabIndex = 146
        Me.txtPif.Text = "30"
        Me.txtPif.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGmf
        '
        Me.txtGmf.AcceptsReturn = True
        Me.txtGmf.BackColor = System.Drawing.SystemColors.Window
        Me.txtGmf.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGmf.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGmf.Location = New System.Drawing.Point(136, 17)
        Me.txtGmf.MaxLength = 0
        Me.txtGmf.Name = "txtGmf"
        Me.txtGmf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGmf.Size = New System.Drawing.Size(45, 21)
        Me.txtGmf.TabIndex = 145
        Me.txtGmf.Text = "18"
        Me.txtGmf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtPir)
        Me.GroupBox1.Controls.Add(Me.txtGMr)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(219, 84)
        Me.GroupBox1.TabIndex = 118
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "보강토체의 물성치"
        '
        'txtPir
        '
        Me.txtPir.AcceptsReturn = True
        Me.txtPir.BackColor = System.Drawing.SystemColors.Window
        Me.txtPir.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPir.Location = New System.Drawing.Point(136, 52)
        Me.txtPir.MaxLength = 0
        Me.txtPir.Name = "txtPir"
        Me.txtPir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPir.Size = New System.Drawing.Size(45, 21)
        Me.txtPir.TabIndex = 152
        Me.txtPir.Text = "30"
        Me.txtPir.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGMr
        '
        Me.txtGMr.AcceptsReturn = True
        Me.txtGMr.BackColor = System.Drawing.SystemColors.Window
        Me.txtGMr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGMr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGMr.Location = New System.Drawing.Point(136, 25)
        Me.txtGMr.MaxLength = 0
        Me.txtGMr.Name = "txtGMr"
        Me.txtGMr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGMr.Size = New System.Drawing.Size(45, 21)
        Me.txtGMr.TabIndex = 151
        Me.txtGMr.Text = "18"
        Me.txtGMr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(26, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(73, 12)
        Me.Label4.TabIndex = 150
        Me.Label4.Text = "마찰각(Deg)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(26, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(96, 12)
        Me.Label2.TabIndex = 149
        Me.Label2.Text = "단위중량(kN/㎥)"
        '
        'Frame25
        '
        Me.Frame25.BackColor = System.Drawing.SystemColors.Control
        Me.Frame25.Controls.Add(Me.Label8)
        Me.Frame25.Controls.Add(Me.Label12)
        Me.Frame25.Controls.Add(Me.Label3)
        Me.Frame25.Controls.Add(Me.txtPib)
        Me.Frame25.Controls.Add(Me.txtCb)
        Me.Frame25.Controls.Add(Me.txtGmb)
        Me.Frame25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame25.Location = New System.Drawing.Point(17, 211)
        Me.Frame25.Name = "Frame25"
        Me.Frame25.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame25.Size = New System.Drawing.Size(219, 118)
        Me.Frame25.TabIndex = 117
        Me.Frame25.TabStop = False
        Me.Frame25.Text = "기초지반"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(26, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(96, 12)
        Me.Label8.TabIndex = 154
        Me.Label8.Text = "단위중량(kN/㎥)"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(26, 49)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(73, 12)
        Me.Label12.TabIndex = 153
        Me.Label12.Text = "마찰각(Deg)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(26, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(72, 12)
        Me.Label3.TabIndex = 149
        Me.Label3.Text = "점착력(kPa)"
        '
        'txtPib
        '
        Me.txtPib.AcceptsReturn = True
        Me.txtPib.BackColor = System.Drawing.SystemColors.Window
        Me.txtPib.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPib.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPib.Location = New System.Drawing.Point(141, 44)
        Me.txtPib.MaxLength = 0
        Me.txtPib.Name = "txtPib"
        Me.txtPib.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPib.Size = New System.Drawing.Size(45, 21)
        Me.txtPib.TabIndex = 128
        Me.txtPib.Text = "30"
        Me.txtPib.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCb
        '
        Me.txtCb.AcceptsReturn = True
        Me.txtCb.BackColor = System.Drawing.SystemColors.Window
        Me.txtCb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCb.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCb.Location = New System.Drawing.Point(141, 71)
        Me.txtCb.MaxLength = 0
        Me.txtCb.Name = "txtCb"
        Me.txtCb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCb.Size = New System.Drawing.Size(45, 21)
        Me.txtCb.TabIndex = 127
        Me.txtCb.Text = "0"
        Me.txtCb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGmb
        '
        Me.txtGmb.AcceptsReturn = True
        Me.txtGmb.BackColor = System.Drawing.SystemColors.Window
        Me.txtGmb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGmb.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGmb.Location = New System.Drawing.Point(141, 17)
        Me.txtGmb.MaxLength = 0
        Me.txtGmb.Name = "txtGmb"
        Me.txtGmb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGmb.Size = New System.Drawing.Size(45, 21)
        Me.txtGmb.TabIndex = 126
        Me.txtGmb.Text = "18"
        Me.txtGmb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtdbb2)
        Me.GroupBox4.Controls.Add(Me.Label88)
        Me.GroupBox4.Controls.Add(Me.txtdbb1)
        Me.GroupBox4.Controls.Add(Me.Label89)
        Me.GroupBox4.Location = New System.Drawing.Point(77, 494)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(253, 85)
        Me.GroupBox4.TabIndex = 123
        Me.GroupBox4.TabStop = False
        '
        'txtdbb2
        '
        Me.txtdbb2.AcceptsReturn = True
        Me.txtdbb2.BackColor = System.Drawing.SystemColors.Window
        Me.txtdbb2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtdbb2.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtdbb2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtdbb2.Location = New System.Drawing.Point(174, 48)
        Me.txtdbb2.MaxLength = 0
        Me.txtdbb2.Name = "txtdbb2"
        Me.txtdbb2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtdbb2.Size = New System.Drawing.Size(45, 22)
        Me.txtdbb2.TabIndex = 153
        Me.txtdbb2.Text = "20"
        Me.txtdbb2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label88.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label88.Location = New System.Drawing.Point(21, 26)
        Me.Label88.Name = "Label88"
        Me.Label88.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label88.Size = New System.Drawing.Size(99, 12)
        Me.Label88.TabIndex = 154
        Me.Label88.Text = "블록/블록 마찰각"
        '
        'txtdbb1
        '
        Me.txtdbb1.AcceptsReturn = True
        Me.txtdbb1.BackColor = System.Drawing.SystemColors.Window
        Me.txtdbb1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtdbb1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtdbb1.Location = New System.Drawing.Point(174, 19)
        Me.txtdbb1.MaxLength = 0
        Me.txtdbb1.Name = "txtdbb1"
        Me.txtdbb1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtdbb1.Size = New System.Drawing.Size(45, 21)
        Me.txtdbb1.TabIndex = 152
        Me.txtdbb1.Text = "20"
        Me.txtdbb1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label89.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label89.Location = New System.Drawing.Point(21, 52)
        Me.Label89.Name = "Label89"
        Me.Label89.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label89.Size = New System.Drawing.Size(111, 12)
        Me.Label89.TabIndex = 155
        Me.Label89.Text = "블록/보강재 마찰각"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label104)
        Me.GroupBox3.Controls.Add(Me.Label103)
        Me.GroupBox3.Controls.Add(Me.Label102)
        Me.GroupBox3.Controls.Add(Me.Label57)
        Me.GroupBox3.Controls.Add(Me.txtBBa)
        Me.GroupBox3.Controls.Add(Me.txtBBo)
        Me.GroupBox3.Location = New System.Drawing.Point(357, 494)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(256, 85)
        Me.GroupBox3.TabIndex = 120
        Me.GroupBox3.TabStop = False
        '
        'Label104
        '
        Me.Label104.BackColor = System.Drawing.Color.Transparent
        Me.Label104.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label104.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label104.Location = New System.Drawing.Point(212, 48)
        Me.Label104.Name = "Label104"
        Me.Label104.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label104.Size = New System.Drawing.Size(27, 16)
        Me.Label104.TabIndex = 131
        Me.Label104.Text = "Deg"
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.BackColor = System.Drawing.Color.Transparent
        Me.Label103.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label103.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label103.Location = New System.Drawing.Point(18, 48)
        Me.Label103.Name = "Label103"
        Me.Label103.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label103.Size = New System.Drawing.Size(143, 12)
        Me.Label103.TabIndex = 132
        Me.Label103.Text = "기초지반 / 보강재 마찰각"
        '
        'Label102
        '
        Me.Label102.BackColor = System.Drawing.Color.Transparent
        Me.Label102.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label102.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label102.Location = New System.Drawing.Point(212, 22)
        Me.Label102.Name = "Label102"
        Me.Label102.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label102.Size = New System.Drawing.Size(28, 16)
        Me.Label102.TabIndex = 133
        Me.Label102.Text = "Deg"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label57.Location = New System.Drawing.Point(18, 22)
        Me.Label57.Name = "Label57"
        Me.Label57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label57.Size = New System.Drawing.Size(155, 12)
        Me.Label57.TabIndex = 134
        Me.Label57.Text = "기초지반 / 보강토체 마찰각"
        '
        'txtBBa
        '
        Me.txtBBa.AcceptsReturn = True
        Me.txtBBa.BackColor = System.Drawing.SystemColors.Window
        Me.txtBBa.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBBa.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBBa.Location = New System.Drawing.Point(174, 18)
        Me.txtBBa.MaxLength = 0
        Me.txtBBa.Name = "txtBBa"
        Me.txtBBa.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBBa.Size = New System.Drawing.Size(35, 21)
        Me.txtBBa.TabIndex = 119
        Me.txtBBa.Text = "30"
        Me.txtBBa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBBo
        '
        Me.txtBBo.AcceptsReturn = True
        Me.txtBBo.BackColor = System.Drawing.SystemColors.Window
        Me.txtBBo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBBo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBBo.Location = New System.Drawing.Point(174, 44)
        Me.txtBBo.MaxLength = 0
        Me.txtBBo.Name = "txtBBo"
        Me.txtBBo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBBo.Size = New System.Drawing.Size(35, 21)
        Me.txtBBo.TabIndex = 118
        Me.txtBBo.Text = "27"
        Me.txtBBo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(41, 606)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(289, 12)
        Me.Label1.TabIndex = 150
        Me.Label1.Text = "블록블록보강재마찰각은 ncma 국부안정해석에 사용"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(41, 644)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(430, 12)
        Me.Label6.TabIndex = 151
        Me.Label6.Text = "기초지반,보강토,보강재 마찰각은 작은 값으로 극한 마찰계수로 사용  p120참조"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(20, 107)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(81, 12)
        Me.Label13.TabIndex = 157
        Me.Label13.Text = "수동 저항력 : "
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(102, 107)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(30, 12)
        Me.Label14.TabIndex = 158
        Me.Label14.Text = "0 kN"
        '
        'UserSoil
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "UserSoil"
        Me.Size = New System.Drawing.Size(661, 732)
        Me.Frame1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Frame25.ResumeLayout(False)
        Me.Frame25.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Frame25 As System.Windows.Forms.GroupBox
    Public WithEvents txtPib As System.Windows.Forms.TextBox
    Public WithEvents txtCb As System.Windows.Forms.TextBox
    Public WithEvents txtGmb As System.Windows.Forms.TextBox
    Public WithEvents txtBBa As System.Windows.Forms.TextBox
    Public WithEvents txtBBo As System.Windows.Forms.TextBox
    Public WithEvents Label57 As System.Windows.Forms.Label
    Public WithEvents Label102 As System.Windows.Forms.Label
    Public WithEvents Label103 As System.Windows.Forms.Label
    Public WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents txtPif As System.Windows.Forms.TextBox
    Public WithEvents txtGmf As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents txtPir As System.Windows.Forms.TextBox
    Public WithEvents txtGMr As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents txtdbb2 As System.Windows.Forms.TextBox
    Public WithEvents Label88 As System.Windows.Forms.Label
    Public WithEvents txtdbb1 As System.Windows.Forms.TextBox
    Public WithEvents Label89 As System.Windows.Forms.Label
    Public WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents txtAnchorHa As System.Windows.Forms.TextBox
    Public WithEvents txtAnchorBa As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents chkAnchor As System.Windows.Forms.CheckBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents txtAnchorBear As System.Windows.Forms.TextBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label

End Class
