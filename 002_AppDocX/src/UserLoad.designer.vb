<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserLoad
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

    '필수 구성 요소입니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserLoad))
        Me.Frame7 = New System.Windows.Forms.GroupBox
        Me.chkTraffic = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.rbPost = New System.Windows.Forms.RadioButton
        Me.rbImpactSlab = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtTopImpact = New System.Windows.Forms.TextBox
        Me.txtLowImpact = New System.Windows.Forms.TextBox
        Me.txtTotalImpact = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Frame21 = New System.Windows.Forms.GroupBox
        Me.txtLiveLoad = New System.Windows.Forms.TextBox
        Me.txtqL = New System.Windows.Forms.TextBox
        Me.txtDeadLoad = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Liveload2 = New System.Windows.Forms.RadioButton
        Me.Liveload1 = New System.Windows.Forms.RadioButton
        Me.Liveload0 = New System.Windows.Forms.RadioButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Frame19 = New System.Windows.Forms.GroupBox
        Me.txtbfS = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtdS = New System.Windows.Forms.TextBox
        Me.chkFooting = New System.Windows.Forms.CheckBox
        Me.txtDeadStrip = New System.Windows.Forms.TextBox
        Me.txtDeadFooting = New System.Windows.Forms.TextBox
        Me.chkStrip = New System.Windows.Forms.CheckBox
        Me.txtdF = New System.Windows.Forms.TextBox
        Me.txtbfF = New System.Windows.Forms.TextBox
        Me.txtLLF = New System.Windows.Forms.TextBox
        Me.Label91 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtLiveStrip = New System.Windows.Forms.TextBox
        Me.txtLiveFooting = New System.Windows.Forms.TextBox
        Me.Frame7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Frame21.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame19.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.chkTraffic)
        Me.Frame7.Controls.Add(Me.GroupBox3)
        Me.Frame7.Controls.Add(Me.Frame21)
        Me.Frame7.Controls.Add(Me.GroupBox2)
        Me.Frame7.Controls.Add(Me.PictureBox1)
        Me.Frame7.Controls.Add(Me.Frame19)
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(3, -2)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(597, 448)
        Me.Frame7.TabIndex = 78
        Me.Frame7.TabStop = False
        '
        'chkTraffic
        '
        Me.chkTraffic.AutoSize = True
        Me.chkTraffic.BackColor = System.Drawing.SystemColors.Control
        Me.chkTraffic.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTraffic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTraffic.Location = New System.Drawing.Point(9, 348)
        Me.chkTraffic.Name = "chkTraffic"
        Me.chkTraffic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTraffic.Size = New System.Drawing.Size(72, 16)
        Me.chkTraffic.TabIndex = 168
        Me.chkTraffic.Text = "충돌하중"
        Me.chkTraffic.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.Button1)
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.GroupBox3.Controls.Add(Me.rbPost)
        Me.GroupBox3.Controls.Add(Me.rbImpactSlab)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.txtTopImpact)
        Me.GroupBox3.Controls.Add(Me.txtLowImpact)
        Me.GroupBox3.Controls.Add(Me.txtTotalImpact)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(8, 366)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(560, 75)
        Me.GroupBox3.TabIndex = 171
        Me.GroupBox3.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(426, 47)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(105, 24)
        Me.Button1.TabIndex = 172
        Me.Button1.Text = "충돌하중 참고"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(26, 47)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(105, 24)
        Me.Button2.TabIndex = 173
        Me.Button2.Text = "충돌하중 기본값"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'rbPost
        '
        Me.rbPost.AutoSize = True
        Me.rbPost.BackColor = System.Drawing.SystemColors.Control
        Me.rbPost.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbPost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbPost.Location = New System.Drawing.Point(94, 21)
        Me.rbPost.Name = "rbPost"
        Me.rbPost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbPost.Size = New System.Drawing.Size(71, 16)
        Me.rbPost.TabIndex = 166
        Me.rbPost.Text = "가드레일"
        Me.rbPost.UseVisualStyleBackColor = False
        '
        'rbImpactSlab
        '
        Me.rbImpactSlab.AutoSize = True
        Me.rbImpactSlab.BackColor = System.Drawing.SystemColors.Control
        Me.rbImpactSlab.Checked = True
        Me.rbImpactSlab.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbImpactSlab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbImpactSlab.Location = New System.Drawing.Point(24, 21)
        Me.rbImpactSlab.Name = "rbImpactSlab"
        Me.rbImpactSlab.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbImpactSlab.Size = New System.Drawing.Size(59, 16)
        Me.rbImpactSlab.TabIndex = 165
        Me.rbImpactSlab.TabStop = True
        Me.rbImpactSlab.Text = "방호벽"
        Me.rbImpactSlab.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(203, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(99, 12)
        Me.Label6.TabIndex = 164
        Me.Label6.Text = "총 수평력(kN/m)"
        '
        'txtTopImpact
        '
        Me.txtTopImpact.AcceptsReturn = True
        Me.txtTopImpact.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopImpact.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTopImpact.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTopImpact.Location = New System.Drawing.Point(393, 19)
        Me.txtTopImpact.MaxLength = 0
        Me.txtTopImpact.Name = "txtTopImpact"
        Me.txtTopImpact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTopImpact.Size = New System.Drawing.Size(43, 21)
        Me.txtTopImpact.TabIndex = 162
        Me.txtTopImpact.Text = "19.3"
        Me.txtTopImpact.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLowImpact
        '
        Me.txtLowImpact.AcceptsReturn = True
        Me.txtLowImpact.BackColor = System.Drawing.SystemColors.Window
        Me.txtLowImpact.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLowImpact.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLowImpact.Location = New System.Drawing.Point(487, 19)
        Me.txtLowImpact.MaxLength = 0
        Me.txtLowImpact.Name = "txtLowImpact"
        Me.txtLowImpact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLowImpact.Size = New System.Drawing.Size(43, 21)
        Me.txtLowImpact.TabIndex = 39
        Me.txtLowImpact.Text = "9.7"
        Me.txtLowImpact.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalImpact
        '
        Me.txtTotalImpact.AcceptsReturn = True
        Me.txtTotalImpact.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotalImpact.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTotalImpact.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotalImpact.Location = New System.Drawing.Point(308, 19)
        Me.txtTotalImpact.MaxLength = 0
        Me.txtTotalImpact.Name = "txtTotalImpact"
        Me.txtTotalImpact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTotalImpact.Size = New System.Drawing.Size(43, 21)
        Me.txtTotalImpact.TabIndex = 38
        Me.txtTotalImpact.Text = "0"
        Me.txtTotalImpact.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(361, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 163
        Me.Label3.Text = "상부"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(455, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 93
        Me.Label4.Text = "하부"
        '
        'Frame21
        '
        Me.Frame21.BackColor = System.Drawing.SystemColors.Control
        Me.Frame21.Controls.Add(Me.txtLiveLoad)
        Me.Frame21.Controls.Add(Me.txtqL)
        Me.Frame21.Controls.Add(Me.txtDeadLoad)
        Me.Frame21.Controls.Add(Me.Label21)
        Me.Frame21.Controls.Add(Me.Label51)
        Me.Frame21.Controls.Add(Me.Label54)
        Me.Frame21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame21.Location = New System.Drawing.Point(8, 291)
        Me.Frame21.Name = "Frame21"
        Me.Frame21.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame21.Size = New System.Drawing.Size(560, 47)
        Me.Frame21.TabIndex = 170
        Me.Frame21.TabStop = False
        Me.Frame21.Text = " 등분포하중 "
        '
        'txtLiveLoad
        '
        Me.txtLiveLoad.AcceptsReturn = True
        Me.txtLiveLoad.BackColor = System.Drawing.SystemColors.Window
        Me.txtLiveLoad.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLiveLoad.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLiveLoad.Location = New System.Drawing.Point(308, 18)
        Me.txtLiveLoad.MaxLength = 0
        Me.txtLiveLoad.Name = "txtLiveLoad"
        Me.txtLiveLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLiveLoad.Size = New System.Drawing.Size(43, 21)
        Me.txtLiveLoad.TabIndex = 162
        Me.txtLiveLoad.Text = "0"
        Me.txtLiveLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtqL
        '
        Me.txtqL.AcceptsReturn = True
        Me.txtqL.BackColor = System.Drawing.SystemColors.Window
        Me.txtqL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtqL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtqL.Location = New System.Drawing.Point(487, 18)
        Me.txtqL.MaxLength = 0
        Me.txtqL.Name = "txtqL"
        Me.txtqL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtqL.Size = New System.Drawing.Size(43, 21)
        Me.txtqL.TabIndex = 39
        Me.txtqL.Text = "0"
        Me.txtqL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDeadLoad
        '
        Me.txtDeadLoad.AcceptsReturn = True
        Me.txtDeadLoad.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeadLoad.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDeadLoad.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDeadLoad.Location = New System.Drawing.Point(136, 18)
        Me.txtDeadLoad.MaxLength = 0
        Me.txtDeadLoad.Name = "txtDeadLoad"
        Me.txtDeadLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDeadLoad.Size = New System.Drawing.Size(43, 21)
        Me.txtDeadLoad.TabIndex = 38
        Me.txtDeadLoad.Text = "0"
        Me.txtDeadLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(192, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(118, 12)
        Me.Label21.TabIndex = 163
        Me.Label21.Text = "활하중 : Live q(kPa)"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.SystemColors.Control
        Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label51.Location = New System.Drawing.Point(391, 23)
        Me.Label51.Name = "Label51"
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label51.Size = New System.Drawing.Size(98, 12)
        Me.Label51.TabIndex = 93
        Me.Label51.Text = "등분포시작점(m)"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.SystemColors.Control
        Me.Label54.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label54.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label54.Location = New System.Drawing.Point(8, 21)
        Me.Label54.Name = "Label54"
        Me.Label54.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label54.Size = New System.Drawing.Size(128, 12)
        Me.Label54.TabIndex = 92
        Me.Label54.Text = "사하중 : Dead q (kPa)"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.Liveload2)
        Me.GroupBox2.Controls.Add(Me.Liveload1)
        Me.GroupBox2.Controls.Add(Me.Liveload0)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(8, 182)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(383, 94)
        Me.GroupBox2.TabIndex = 103
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "활하중 적용 방법"
        '
        'Liveload2
        '
        Me.Liveload2.BackColor = System.Drawing.SystemColors.Control
        Me.Liveload2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Liveload2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Liveload2.Location = New System.Drawing.Point(24, 65)
        Me.Liveload2.Name = "Liveload2"
        Me.Liveload2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Liveload2.Size = New System.Drawing.Size(223, 18)
        Me.Liveload2.TabIndex = 12
        Me.Liveload2.Text = "연결부, 파단 Tmax 적용, 인발 무시"
        Me.Liveload2.UseVisualStyleBackColor = False
        '
        'Liveload1
        '
        Me.Liveload1.BackColor = System.Drawing.SystemColors.Control
        Me.Liveload1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Liveload1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Liveload1.Location = New System.Drawing.Point(24, 43)
        Me.Liveload1.Name = "Liveload1"
        Me.Liveload1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Liveload1.Size = New System.Drawing.Size(179, 18)
        Me.Liveload1.TabIndex = 11
        Me.Liveload1.Text = "Tmax 계산 무시 (기본값)"
        Me.Liveload1.UseVisualStyleBackColor = False
        '
        'Liveload0
        '
        Me.Liveload0.BackColor = System.Drawing.SystemColors.Control
        Me.Liveload0.Checked = True
        Me.Liveload0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Liveload0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Liveload0.Location = New System.Drawing.Point(24, 20)
        Me.Liveload0.Name = "Liveload0"
        Me.Liveload0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Liveload0.Size = New System.Drawing.Size(200, 18)
        Me.Liveload0.TabIndex = 10
        Me.Liveload0.TabStop = True
        Me.Liveload0.Text = "인발,파탄,연결부 Tmax에 적용"
        Me.Liveload0.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(409, 23)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(162, 253)
        Me.PictureBox1.TabIndex = 96
        Me.PictureBox1.TabStop = False
        '
        'Frame19
        '
        Me.Frame19.BackColor = System.Drawing.SystemColors.Control
        Me.Frame19.Controls.Add(Me.txtbfS)
        Me.Frame19.Controls.Add(Me.Label1)
        Me.Frame19.Controls.Add(Me.txtdS)
        Me.Frame19.Controls.Add(Me.chkFooting)
        Me.Frame19.Controls.Add(Me.txtDeadStrip)
        Me.Frame19.Controls.Add(Me.txtDeadFooting)
        Me.Frame19.Controls.Add(Me.chkStrip)
        Me.Frame19.Controls.Add(Me.txtdF)
        Me.Frame19.Controls.Add(Me.txtbfF)
        Me.Frame19.Controls.Add(Me.txtLLF)
        Me.Frame19.Controls.Add(Me.Label91)
        Me.Frame19.Controls.Add(Me.Label92)
        Me.Frame19.Controls.Add(Me.Label94)
        Me.Frame19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame19.Location = New System.Drawing.Point(8, 17)
        Me.Frame19.Name = "Frame19"
        Me.Frame19.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame19.Size = New System.Drawing.Size(383, 151)
        Me.Frame19.TabIndex = 85
        Me.Frame19.TabStop = False
        Me.Frame19.Text = " 수직하중 "
        '
        'txtbfS
        '
        Me.txtbfS.AcceptsReturn = True
        Me.txtbfS.BackColor = System.Drawing.SystemColors.Window
        Me.txtbfS.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtbfS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtbfS.Location = New System.Drawing.Point(283, 68)
        Me.txtbfS.MaxLength = 0
        Me.txtbfS.Name = "txtbfS"
        Me.txtbfS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtbfS.Size = New System.Drawing.Size(65, 21)
        Me.txtbfS.TabIndex = 35
        Me.txtbfS.Text = "0"
        Me.txtbfS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(30, 122)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(123, 12)
        Me.Label1.TabIndex = 89
        Me.Label1.Text = "사하중의 크기(kN/m)"
        '
        'txtdS
        '
        Me.txtdS.AcceptsReturn = True
        Me.txtdS.BackColor = System.Drawing.SystemColors.Window
        Me.txtdS.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtdS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtdS.Location = New System.Drawing.Point(283, 44)
        Me.txtdS.MaxLength = 0
        Me.txtdS.Name = "txtdS"
        Me.txtdS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtdS.Size = New System.Drawing.Size(65, 21)
        Me.txtdS.TabIndex = 34
        Me.txtdS.Text = "0"
        Me.txtdS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkFooting
        '
        Me.chkFooting.BackColor = System.Drawing.SystemColors.Control
        Me.chkFooting.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFooting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFooting.Location = New System.Drawing.Point(195, 20)
        Me.chkFooting.Name = "chkFooting"
        Me.chkFooting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFooting.Size = New System.Drawing.Size(77, 18)
        Me.chkFooting.TabIndex = 28
        Me.chkFooting.Text = "독립하중"
        Me.chkFooting.UseVisualStyleBackColor = False
        '
        'txtDeadStrip
        '
        Me.txtDeadStrip.AcceptsReturn = True
        Me.txtDeadStrip.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeadStrip.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDeadStrip.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDeadStrip.Location = New System.Drawing.Point(283, 119)
        Me.txtDeadStrip.MaxLength = 0
        Me.txtDeadStrip.Name = "txtDeadStrip"
        Me.txtDeadStrip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDeadStrip.Size = New System.Drawing.Size(65, 21)
        Me.txtDeadStrip.TabIndex = 34
        Me.txtDeadStrip.Text = "0"
        Me.txtDeadStrip.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDeadFooting
        '
        Me.txtDeadFooting.AcceptsReturn = True
        Me.txtDeadFooting.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeadFooting.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDeadFooting.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDeadFooting.Location = New System.Drawing.Point(195, 120)
        Me.txtDeadFooting.MaxLength = 0
        Me.txtDeadFooting.Name = "txtDeadFooting"
        Me.txtDeadFooting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDeadFooting.Size = New System.Drawing.Size(65, 21)
        Me.txtDeadFooting.TabIndex = 29
        Me.txtDeadFooting.Text = "0"
        Me.txtDeadFooting.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkStrip
        '
        Me.chkStrip.BackColor = System.Drawing.SystemColors.Control
        Me.chkStrip.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStrip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStrip.Location = New System.Drawing.Point(283, 20)
        Me.chkStrip.Name = "chkStrip"
        Me.chkStrip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStrip.Size = New System.Drawing.Size(95, 18)
        Me.chkStrip.TabIndex = 33
        Me.chkStrip.Text = "선하중(Strip)"
        Me.chkStrip.UseVisualStyleBackColor = False
        '
        'txtdF
        '
        Me.txtdF.AcceptsReturn = True
        Me.txtdF.BackColor = System.Drawing.SystemColors.Window
        Me.txtdF.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtdF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtdF.Location = New System.Drawing.Point(195, 44)
        Me.txtdF.MaxLength = 0
        Me.txtdF.Name = "txtdF"
        Me.txtdF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtdF.Size = New System.Drawing.Size(65, 21)
        Me.txtdF.TabIndex = 29
        Me.txtdF.Text = "0"
        Me.txtdF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtbfF
        '
        Me.txtbfF.AcceptsReturn = True
        Me.txtbfF.BackColor = System.Drawing.SystemColors.Window
        Me.txtbfF.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtbfF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtbfF.Location = New System.Drawing.Point(195, 68)
        Me.txtbfF.MaxLength = 0
        Me.txtbfF.Name = "txtbfF"
        Me.txtbfF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtbfF.Size = New System.Drawing.Size(65, 21)
        Me.txtbfF.TabIndex = 30
        Me.txtbfF.Text = "0"
        Me.txtbfF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLLF
        '
        Me.txtLLF.AcceptsReturn = True
        Me.txtLLF.BackColor = System.Drawing.SystemColors.Window
        Me.txtLLF.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLLF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLLF.Location = New System.Drawing.Point(195, 93)
        Me.txtLLF.MaxLength = 0
        Me.txtLLF.Name = "txtLLF"
        Me.txtLLF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLLF.Size = New System.Drawing.Size(65, 21)
        Me.txtLLF.TabIndex = 32
        Me.txtLLF.Text = "0"
        Me.txtLLF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.BackColor = System.Drawing.SystemColors.Control
        Me.Label91.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label91.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label91.Location = New System.Drawing.Point(30, 47)
        Me.Label91.Name = "Label91"
        Me.Label91.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label91.Size = New System.Drawing.Size(146, 12)
        Me.Label91.TabIndex = 89
        Me.Label91.Text = "옹벽에서 기초중심거리(d)"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.BackColor = System.Drawing.SystemColors.Control
        Me.Label92.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label92.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label92.Location = New System.Drawing.Point(30, 71)
        Me.Label92.Name = "Label92"
        Me.Label92.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label92.Size = New System.Drawing.Size(86, 12)
        Me.Label92.TabIndex = 88
        Me.Label92.Text = "하중작용 폭(b)"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.BackColor = System.Drawing.SystemColors.Control
        Me.Label94.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label94.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label94.Location = New System.Drawing.Point(30, 96)
        Me.Label94.Name = "Label94"
        Me.Label94.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label94.Size = New System.Drawing.Size(110, 12)
        Me.Label94.TabIndex = 86
        Me.Label94.Text = "독립하중의 길이(L)"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtLiveStrip)
        Me.GroupBox1.Controls.Add(Me.txtLiveFooting)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(24, 486)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(383, 49)
        Me.GroupBox1.TabIndex = 97
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " 수직하중 "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(23, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(123, 12)
        Me.Label2.TabIndex = 90
        Me.Label2.Text = "활하중의 크기(kN/m)"
        Me.Label2.Visible = False
        '
        'txtLiveStrip
        '
        Me.txtLiveStrip.AcceptsReturn = True
        Me.txtLiveStrip.BackColor = System.Drawing.SystemColors.Window
        Me.txtLiveStrip.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLiveStrip.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLiveStrip.Location = New System.Drawing.Point(276, 17)
        Me.txtLiveStrip.MaxLength = 0
        Me.txtLiveStrip.Name = "txtLiveStrip"
        Me.txtLiveStrip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLiveStrip.Size = New System.Drawing.Size(65, 21)
        Me.txtLiveStrip.TabIndex = 35
        Me.txtLiveStrip.Text = "0"
        Me.txtLiveStrip.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtLiveStrip.Visible = False
        '
        'txtLiveFooting
        '
        Me.txtLiveFooting.AcceptsReturn = True
        Me.txtLiveFooting.BackColor = System.Drawing.SystemColors.Window
        Me.txtLiveFooting.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLiveFooting.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLiveFooting.Location = New System.Drawing.Point(193, 17)
        Me.txtLiveFooting.MaxLength = 0
        Me.txtLiveFooting.Name = "txtLiveFooting"
        Me.txtLiveFooting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLiveFooting.Size = New System.Drawing.Size(65, 21)
        Me.txtLiveFooting.TabIndex = 30
        Me.txtLiveFooting.Text = "0"
        Me.txtLiveFooting.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtLiveFooting.Visible = False
        '
        'UserLoad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "UserLoad"
        Me.Size = New System.Drawing.Size(636, 633)
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Frame21.ResumeLayout(False)
        Me.Frame21.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame19.ResumeLayout(False)
        Me.Frame19.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Public WithEvents Frame19 As System.Windows.Forms.GroupBox
    Public WithEvents txtbfS As System.Windows.Forms.TextBox
    Public WithEvents txtdS As System.Windows.Forms.TextBox
    Public WithEvents chkFooting As System.Windows.Forms.CheckBox
    Public WithEvents chkStrip As System.Windows.Forms.CheckBox
    Public WithEvents txtdF As System.Windows.Forms.TextBox
    Public WithEvents txtbfF As System.Windows.Forms.TextBox
    Public WithEvents txtLLF As System.Windows.Forms.TextBox
    Public WithEvents Label91 As System.Windows.Forms.Label
    Public WithEvents Label92 As System.Windows.Forms.Label
    Public WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents txtLiveStrip As System.Windows.Forms.TextBox
    Public WithEvents txtDeadStrip As System.Windows.Forms.TextBox
    Public WithEvents txtDeadFooting As System.Windows.Forms.TextBox
    Public WithEvents txtLiveFooting As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Liveload2 As System.Windows.Forms.RadioButton
    Public WithEvents Liveload1 As System.Windows.Forms.RadioButton
    Public WithEvents Liveload0 As System.Windows.Forms.RadioButton
    Public WithEvents Frame21 As System.Windows.Forms.GroupBox
    Public WithEvents txtLiveLoad As System.Windows.Forms.TextBox
    Public WithEvents txtqL As System.Windows.Forms.TextBox
    Public WithEvents txtDeadLoad As System.Windows.Forms.TextBox
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label51 As System.Windows.Forms.Label
    Public WithEvents Label54 As System.Windows.Forms.Label
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents rbPost As System.Windows.Forms.RadioButton
    Public WithEvents rbImpactSlab As System.Windows.Forms.RadioButton
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtTopImpact As System.Windows.Forms.TextBox
    Public WithEvents txtLowImpact As System.Windows.Forms.TextBox
    Public WithEvents txtTotalImpact As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents chkTraffic As System.Windows.Forms.CheckBox

End Class
