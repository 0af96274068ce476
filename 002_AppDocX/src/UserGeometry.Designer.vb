<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGeometry
    Inherits System.Windows.Forms.UserControl

    'UserControl은(는) Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblH1 = New System.Windows.Forms.Label
        Me.lblS2 = New System.Windows.Forms.Label
        Me.lblHD = New System.Windows.Forms.Label
        Me.chkSuperWall = New System.Windows.Forms.CheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.frUpperWall = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtOffsetWall = New System.Windows.Forms.TextBox
        Me.txtE2 = New System.Windows.Forms.TextBox
        Me.txtBta2 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtTopH2 = New System.Windows.Forms.TextBox
        Me.txtH2 = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.frLowerWall = New System.Windows.Forms.GroupBox
        Me.txtOffsetSlope = New System.Windows.Forms.TextBox
        Me.txtE1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtBta1 = New System.Windows.Forms.TextBox
        Me.txtTha = New System.Windows.Forms.TextBox
        Me.txtH1 = New System.Windows.Forms.TextBox
        Me.txtTopH1 = New System.Windows.Forms.TextBox
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Frame4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frUpperWall.SuspendLayout()
        Me.frLowerWall.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.Label6)
        Me.Frame4.Controls.Add(Me.lblH1)
        Me.Frame4.Controls.Add(Me.lblS2)
        Me.Frame4.Controls.Add(Me.lblHD)
        Me.Frame4.Controls.Add(Me.chkSuperWall)
        Me.Frame4.Controls.Add(Me.PictureBox1)
        Me.Frame4.Controls.Add(Me.frUpperWall)
        Me.Frame4.Controls.Add(Me.frLowerWall)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(3, 3)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(577, 437)
        Me.Frame4.TabIndex = 52
        Me.Frame4.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(287, 283)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(207, 12)
        Me.Label6.TabIndex = 179
        Me.Label6.Text = "* 옹벽높이는 마감블록 제외높이 입력"
        '
        'lblH1
        '
        Me.lblH1.AutoSize = True
        Me.lblH1.BackColor = System.Drawing.SystemColors.Control
        Me.lblH1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblH1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblH1.Location = New System.Drawing.Point(11, 305)
        Me.lblH1.Name = "lblH1"
        Me.lblH1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblH1.Size = New System.Drawing.Size(123, 12)
        Me.lblH1.TabIndex = 178
        Me.lblH1.Text = "상단 노출 높이 H1* = "
        Me.lblH1.Visible = False
        '
        'lblS2
        '
        Me.lblS2.AutoSize = True
        Me.lblS2.BackColor = System.Drawing.SystemColors.Control
        Me.lblS2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblS2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblS2.Location = New System.Drawing.Point(11, 326)
        Me.lblS2.Name = "lblS2"
        Me.lblS2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblS2.Size = New System.Drawing.Size(119, 12)
        Me.lblS2.TabIndex = 177
        Me.lblS2.Text = "하단성토 높이 S2* = "
        Me.lblS2.Visible = False
        '
        'lblHD
        '
        Me.lblHD.AutoSize = True
        Me.lblHD.BackColor = System.Drawing.SystemColors.Control
        Me.lblHD.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHD.Location = New System.Drawing.Point(11, 283)
        Me.lblHD.Name = "lblHD"
        Me.lblHD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHD.Size = New System.Drawing.Size(103, 12)
        Me.lblHD.TabIndex = 176
        Me.lblHD.Text = "H = H1 + H2 + S2*"
        Me.lblHD.Visible = False
        '
        'chkSuperWall
        '
        Me.chkSuperWall.BackColor = System.Drawing.SystemColors.Control
        Me.chkSuperWall.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSuperWall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSuperWall.Location = New System.Drawing.Point(214, 137)
        Me.chkSuperWall.Name = "chkSuperWall"
        Me.chkSuperWall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSuperWall.Size = New System.Drawing.Size(69, 18)
        Me.chkSuperWall.TabIndex = 167
        Me.chkSuperWall.Text = "2단옹벽"
        Me.chkSuperWall.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(289, 17)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(280, 250)
        Me.PictureBox1.TabIndex = 171
        Me.PictureBox1.TabStop = False
        '
        'frUpperWall
        '
        Me.frUpperWall.BackColor = System.Drawing.SystemColors.Control
        Me.frUpperWall.Controls.Add(Me.Label5)
        Me.frUpperWall.Controls.Add(Me.Label3)
        Me.frUpperWall.Controls.Add(Me.txtOffsetWall)
        Me.frUpperWall.Controls.Add(Me.txtE2)
        Me.frUpperWall.Controls.Add(Me.txtBta2)
        Me.frUpperWall.Controls.Add(Me.Label2)
        Me.frUpperWall.Controls.Add(Me.txtTopH2)
        Me.frUpperWall.Controls.Add(Me.txtH2)
        Me.frUpperWall.Controls.Add(Me.Label32)
        Me.frUpperWall.Controls.Add(Me.Label15)
        Me.frUpperWall.Enabled = False
        Me.frUpperWall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frUpperWall.Location = New System.Drawing.Point(8, 161)
        Me.frUpperWall.Name = "frUpperWall"
        Me.frUpperWall.Padding = New System.Windows.Forms.Padding(0)
        Me.frUpperWall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frUpperWall.Size = New System.Drawing.Size(275, 106)
        Me.frUpperWall.TabIndex = 168
        Me.frUpperWall.TabStop = False
        Me.frUpperWall.Text = "하단옹벽"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(3, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(74, 12)
        Me.Label5.TabIndex = 183
        Me.Label5.Text = "성토높이(m)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(137, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(84, 12)
        Me.Label3.TabIndex = 182
        Me.Label3.Text = "성토경사(deg)"
        '
        'txtOffsetWall
        '
        Me.txtOffsetWall.AcceptsReturn = True
        Me.txtOffsetWall.BackColor = System.Drawing.SystemColors.Window
        Me.txtOffsetWall.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOffsetWall.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOffsetWall.Location = New System.Drawing.Point(224, 79)
        Me.txtOffsetWall.MaxLength = 0
        Me.txtOffsetWall.Name = "txtOffsetWall"
        Me.txtOffsetWall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOffsetWall.Size = New System.Drawing.Size(43, 21)
        Me.txtOffsetWall.TabIndex = 178
        Me.txtOffsetWall.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtE2
        '
        Me.txtE2.AcceptsReturn = True
        Me.txtE2.BackColor = System.Drawing.SystemColors.Window
        Me.txtE2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtE2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtE2.Location = New System.Drawing.Point(83, 79)
        Me.txtE2.MaxLength = 0
        Me.txtE2.Name = "txtE2"
        Me.txtE2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtE2.Size = New System.Drawing.Size(43, 21)
        Me.txtE2.TabIndex = 180
        Me.txtE2.Text = "0"
        Me.txtE2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBta2
        '
        Me.txtBta2.AcceptsReturn = True
        Me.txtBta2.BackColor = System.Drawing.SystemColors.Window
        Me.txtBta2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBta2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBta2.Location = New System.Drawing.Point(224, 48)
        Me.txtBta2.MaxLength = 0
        Me.txtBta2.Name = "txtBta2"
        Me.txtBta2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBta2.Size = New System.Drawing.Size(43, 21)
        Me.txtBta2.TabIndex = 173
        Me.txtBta2.Text = "0"
        Me.txtBta2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(67, 12)
        Me.Label2.TabIndex = 181
        Me.Label2.Text = "묻힘깊이E2"
        '
        'txtTopH2
        '
        Me.txtTopH2.AcceptsReturn = True
        Me.txtTopH2.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopH2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTopH2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTopH2.Location = New System.Drawing.Point(83, 48)
        Me.txtTopH2.MaxLength = 0
        Me.txtTopH2.Name = "txtTopH2"
        Me.txtTopH2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTopH2.Size = New System.Drawing.Size(43, 21)
        Me.txtTopH2.TabIndex = 171
        Me.txtTopH2.Text = "0"
        Me.txtTopH2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtH2
        '
        Me.txtH2.AcceptsReturn = True
        Me.txtH2.BackColor = System.Drawing.SystemColors.Window
        Me.txtH2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtH2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtH2.Location = New System.Drawing.Point(83, 21)
        Me.txtH2.MaxLength = 0
        Me.txtH2.Name = "txtH2"
        Me.txtH2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtH2.Size = New System.Drawing.Size(43, 21)
        Me.txtH2.TabIndex = 170
        Me.txtH2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(137, 85)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(81, 12)
        Me.Label32.TabIndex = 179
        Me.Label32.Text = "상단 이격거리"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(3, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(74, 12)
        Me.Label15.TabIndex = 175
        Me.Label15.Text = "하단높이(m)"
        '
        'frLowerWall
        '
        Me.frLowerWall.BackColor = System.Drawing.SystemColors.Control
        Me.frLowerWall.Controls.Add(Me.txtOffsetSlope)
        Me.frLowerWall.Controls.Add(Me.txtE1)
        Me.frLowerWall.Controls.Add(Me.Label1)
        Me.frLowerWall.Controls.Add(Me.txtBta1)
        Me.frLowerWall.Controls.Add(Me.txtTha)
        Me.frLowerWall.Controls.Add(Me.txtH1)
        Me.frLowerWall.Controls.Add(Me.txtTopH1)
        Me.frLowerWall.Controls.Add(Me.Label82)
        Me.frLowerWall.Controls.Add(Me.Label4)
        Me.frLowerWall.Controls.Add(Me.Label23)
        Me.frLowerWall.Controls.Add(Me.Label24)
        Me.frLowerWall.Controls.Add(Me.Label25)
        Me.frLowerWall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frLowerWall.Location = New System.Drawing.Point(8, 16)
        Me.frLowerWall.Name = "frLowerWall"
        Me.frLowerWall.Padding = New System.Windows.Forms.Padding(0)
        Me.frLowerWall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frLowerWall.Size = New System.Drawing.Size(275, 108)
        Me.frLowerWall.TabIndex = 61
        Me.frLowerWall.TabStop = False
        Me.frLowerWall.Text = "옹벽치수"
        '
        'txtOffsetSlope
        '
        Me.txtOffsetSlope.AcceptsReturn = True
        Me.txtOffsetSlope.BackColor = System.Drawing.SystemColors.Window
        Me.txtOffsetSlope.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOffsetSlope.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOffsetSlope.Location = New System.Drawing.Point(224, 75)
        Me.txtOffsetSlope.MaxLength = 0
        Me.txtOffsetSlope.Name = "txtOffsetSlope"
        Me.txtOffsetSlope.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOffsetSlope.Size = New System.Drawing.Size(43, 21)
        Me.txtOffsetSlope.TabIndex = 154
        Me.txtOffsetSlope.Text = "0"
        Me.txtOffsetSlope.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtE1
        '
        Me.txtE1.AcceptsReturn = True
        Me.txtE1.BackColor = System.Drawing.SystemColors.Window
        Me.txtE1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtE1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtE1.Location = New System.Drawing.Point(81, 78)
        Me.txtE1.MaxLength = 0
        Me.txtE1.Name = "txtE1"
        Me.txtE1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtE1.Size = New System.Drawing.Size(43, 21)
        Me.txtE1.TabIndex = 182
        Me.txtE1.Text = "0"
        Me.txtE1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(67, 12)
        Me.Label1.TabIndex = 183
        Me.Label1.Text = "묻힘깊이E1"
        '
        'txtBta1
        '
        Me.txtBta1.AcceptsReturn = True
        Me.txtBta1.BackColor = System.Drawing.SystemColors.Window
        Me.txtBta1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBta1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBta1.Location = New System.Drawing.Point(224, 48)
        Me.txtBta1.MaxLength = 0
        Me.txtBta1.Name = "txtBta1"
        Me.txtBta1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBta1.Size = New System.Drawing.Size(43, 21)
        Me.txtBta1.TabIndex = 17
        Me.txtBta1.Text = "0"
        Me.txtBta1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTha
        '
        Me.txtTha.AcceptsReturn = True
        Me.txtTha.BackColor = System.Drawing.SystemColors.Window
        Me.txtTha.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTha.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTha.Location = New System.Drawing.Point(224, 21)
        Me.txtTha.MaxLength = 0
        Me.txtTha.Name = "txtTha"
        Me.txtTha.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTha.Size = New System.Drawing.Size(43, 21)
        Me.txtTha.TabIndex = 15
        Me.txtTha.Text = "20"
        Me.txtTha.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtH1
        '
        Me.txtH1.AcceptsReturn = True
        Me.txtH1.BackColor = System.Drawing.SystemColors.Window
        Me.txtH1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtH1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtH1.Location = New System.Drawing.Point(81, 21)
        Me.txtH1.MaxLength = 0
        Me.txtH1.Name = "txtH1"
        Me.txtH1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtH1.Size = New System.Drawing.Size(43, 21)
        Me.txtH1.TabIndex = 14
        Me.txtH1.Text = "10"
        Me.txtH1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTopH1
        '
        Me.txtTopH1.AcceptsReturn = True
        Me.txtTopH1.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopH1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTopH1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTopH1.Location = New System.Drawing.Point(81, 51)
        Me.txtTopH1.MaxLength = 0
        Me.txtTopH1.Name = "txtTopH1"
        Me.txtTopH1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTopH1.Size = New System.Drawing.Size(43, 21)
        Me.txtTopH1.TabIndex = 16
        Me.txtTopH1.Text = "0"
        Me.txtTopH1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.SystemColors.Control
        Me.Label82.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label82.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label82.Location = New System.Drawing.Point(134, 78)
        Me.Label82.Name = "Label82"
        Me.Label82.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label82.Size = New System.Drawing.Size(77, 12)
        Me.Label82.TabIndex = 156
        Me.Label82.Text = "성토시작거리"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(3, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(74, 12)
        Me.Label4.TabIndex = 68
        Me.Label4.Text = "성토높이(m)"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(3, 26)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(74, 12)
        Me.Label23.TabIndex = 67
        Me.Label23.Text = "옹벽높이(m)"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(134, 24)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(84, 12)
        Me.Label24.TabIndex = 66
        Me.Label24.Text = "옹벽경사(deg)"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(134, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(84, 12)
        Me.Label25.TabIndex = 65
        Me.Label25.Text = "성토경사(deg)"
        '
        'UserGeometry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Frame4)
        Me.Name = "UserGeometry"
        Me.Size = New System.Drawing.Size(602, 509)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frUpperWall.ResumeLayout(False)
        Me.frUpperWall.PerformLayout()
        Me.frLowerWall.ResumeLayout(False)
        Me.frLowerWall.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents frUpperWall As System.Windows.Forms.GroupBox
    Public WithEvents txtOffsetWall As System.Windows.Forms.TextBox
    Public WithEvents txtBta2 As System.Windows.Forms.TextBox
    Public WithEvents txtTopH2 As System.Windows.Forms.TextBox
    Public WithEvents txtH2 As System.Windows.Forms.TextBox
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents frLowerWall As System.Windows.Forms.GroupBox
    Public WithEvents chkSuperWall As System.Windows.Forms.CheckBox
    Public WithEvents txtOffsetSlope As System.Windows.Forms.TextBox
    Public WithEvents txtBta1 As System.Windows.Forms.TextBox
    Public WithEvents txtTha As System.Windows.Forms.TextBox
    Public WithEvents txtH1 As System.Windows.Forms.TextBox
    Public WithEvents txtTopH1 As System.Windows.Forms.TextBox
    Public WithEvents Label82 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents txtE1 As System.Windows.Forms.TextBox
    Public WithEvents txtE2 As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label

    Public WithEvents lblS2 As System.Windows.Forms.Label
    Public WithEvents lblHD As System.Windows.Forms.Label
    Public WithEvents lblH1 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label

End Class
