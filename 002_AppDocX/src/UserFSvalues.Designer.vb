<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserFSvalues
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
    '수정하려면 Windows Form 디자이너를 사용하십시오. 
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtCommnet = New System.Windows.Forms.TextBox
        Me.txtConstruction = New System.Windows.Forms.TextBox
        Me.txtProjectName = New System.Windows.Forms.TextBox
        Me.txtClientName = New System.Windows.Forms.TextBox
        Me.txtDesigner = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Frame24 = New System.Windows.Forms.GroupBox
        Me.optNCMA = New System.Windows.Forms.RadioButton
        Me.optFHWA = New System.Windows.Forms.RadioButton
        Me.Frame15 = New System.Windows.Forms.GroupBox
        Me.OptRankine = New System.Windows.Forms.RadioButton
        Me.OptCoulomb = New System.Windows.Forms.RadioButton
        Me.Label55 = New System.Windows.Forms.Label
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.txtA = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkSeismic = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFSossm = New System.Windows.Forms.TextBox
        Me.txtFSbcsm = New System.Windows.Forms.TextBox
        Me.txtFSslsm = New System.Windows.Forms.TextBox
        Me.txtNesm = New System.Windows.Forms.TextBox
        Me.txtFSotsm = New System.Windows.Forms.TextBox
        Me.txtFSposm = New System.Windows.Forms.TextBox
        Me.txtFSbrsm = New System.Windows.Forms.TextBox
        Me.txtFSuc = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtFSos = New System.Windows.Forms.TextBox
        Me.txtFSot = New System.Windows.Forms.TextBox
        Me.txtFSpo = New System.Windows.Forms.TextBox
        Me.txtFSbc = New System.Windows.Forms.TextBox
        Me.txtFSsl = New System.Windows.Forms.TextBox
        Me.txtFSbr = New System.Windows.Forms.TextBox
        Me.txtNe = New System.Windows.Forms.TextBox
        Me.Label105 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Frame24.SuspendLayout()
        Me.Frame15.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.GroupBox1)
        Me.Frame2.Controls.Add(Me.Frame24)
        Me.Frame2.Controls.Add(Me.Frame15)
        Me.Frame2.Controls.Add(Me.Frame6)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(3, 3)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(595, 437)
        Me.Frame2.TabIndex = 71
        Me.Frame2.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.txtCommnet)
        Me.GroupBox1.Controls.Add(Me.txtConstruction)
        Me.GroupBox1.Controls.Add(Me.txtProjectName)
        Me.GroupBox1.Controls.Add(Me.txtClientName)
        Me.GroupBox1.Controls.Add(Me.txtDesigner)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(68, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(462, 104)
        Me.GroupBox1.TabIndex = 116
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "프로젝트정보"
        '
        'txtCommnet
        '
        Me.txtCommnet.AcceptsReturn = True
        Me.txtCommnet.BackColor = System.Drawing.SystemColors.Window
        Me.txtCommnet.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCommnet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCommnet.Location = New System.Drawing.Point(324, 76)
        Me.txtCommnet.MaxLength = 0
        Me.txtCommnet.Name = "txtCommnet"
        Me.txtCommnet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCommnet.Size = New System.Drawing.Size(120, 21)
        Me.txtCommnet.TabIndex = 6
        '
        'txtConstruction
        '
        Me.txtConstruction.AcceptsReturn = True
        Me.txtConstruction.BackColor = System.Drawing.SystemColors.Window
        Me.txtConstruction.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtConstruction.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtConstruction.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtConstruction.Location = New System.Drawing.Point(119, 51)
        Me.txtConstruction.MaxLength = 0
        Me.txtConstruction.Name = "txtConstruction"
        Me.txtConstruction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtConstruction.Size = New System.Drawing.Size(123, 22)
        Me.txtConstruction.TabIndex = 3
        '
        'txtProjectName
        '
        Me.txtProjectName.AcceptsReturn = True
        Me.txtProjectName.BackColor = System.Drawing.SystemColors.Window
        Me.txtProjectName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProjectName.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtProjectName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProjectName.Location = New System.Drawing.Point(119, 27)
        Me.txtProjectName.MaxLength = 0
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProjectName.Size = New System.Drawing.Size(327, 22)
        Me.txtProjectName.TabIndex = 1
        '
        'txtClientName
        '
        Me.txtClientName.AcceptsReturn = True
        Me.txtClientName.BackColor = System.Drawing.SystemColors.Window
        Me.txtClientName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtClientName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtClientName.Location = New System.Drawing.Point(324, 52)
        Me.txtClientName.MaxLength = 0
        Me.txtClientName.Name = "txtClientName"
        Me.txtClientName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtClientName.Size = New System.Drawing.Size(120, 21)
        Me.txtClientName.TabIndex = 4
        '
        'txtDesigner
        '
        Me.txtDesigner.AcceptsReturn = True
        Me.txtDesigner.BackColor = System.Drawing.SystemColors.Window
        Me.txtDesigner.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDesigner.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDesigner.Location = New System.Drawing.Point(119, 76)
        Me.txtDesigner.MaxLength = 0
        Me.txtDesigner.Name = "txtDesigner"
        Me.txtDesigner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDesigner.Size = New System.Drawing.Size(123, 21)
        Me.txtDesigner.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(264, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 91
        Me.Label4.Text = "발 주 처"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(264, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 76
        Me.Label5.Text = "비     고"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(17, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 75
        Me.Label6.Text = "설 계 사"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(17, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(54, 13)
        Me.Label8.TabIndex = 73
        Me.Label8.Text = "공 사 명"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(17, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(72, 13)
        Me.Label9.TabIndex = 72
        Me.Label9.Text = "프로젝트명"
        '
        'Frame24
        '
        Me.Frame24.BackColor = System.Drawing.SystemColors.Control
        Me.Frame24.Controls.Add(Me.optNCMA)
        Me.Frame24.Controls.Add(Me.optFHWA)
        Me.Frame24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame24.Location = New System.Drawing.Point(68, 383)
        Me.Frame24.Name = "Frame24"
        Me.Frame24.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame24.Size = New System.Drawing.Size(329, 46)
        Me.Frame24.TabIndex = 115
        Me.Frame24.TabStop = False
        Me.Frame24.Text = "구조해석기준"
        Me.Frame24.Visible = False
        '
        'optNCMA
        '
        Me.optNCMA.BackColor = System.Drawing.SystemColors.Control
        Me.optNCMA.Cursor = System.Windows.Forms.Cursors.Default
        Me.optNCMA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNCMA.Location = New System.Drawing.Point(261, 19)
        Me.optNCMA.Name = "optNCMA"
        Me.optNCMA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optNCMA.Size = New System.Drawing.Size(89, 17)
        Me.optNCMA.TabIndex = 13
        Me.optNCMA.Text = "NCMA"
        Me.optNCMA.UseVisualStyleBackColor = False
        Me.optNCMA.Visible = False
        '
        'optFHWA
        '
        Me.optFHWA.BackColor = System.Drawing.SystemColors.Control
        Me.optFHWA.Checked = True
        Me.optFHWA.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFHWA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFHWA.Location = New System.Drawing.Point(102, 19)
        Me.optFHWA.Name = "optFHWA"
        Me.optFHWA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFHWA.Size = New System.Drawing.Size(116, 17)
        Me.optFHWA.TabIndex = 12
        Me.optFHWA.TabStop = True
        Me.optFHWA.Text = "FHWA/ASSHTO 82"
        Me.optFHWA.UseVisualStyleBackColor = False
        '
        'Frame15
        '
        Me.Frame15.BackColor = System.Drawing.SystemColors.Control
        Me.Frame15.Controls.Add(Me.OptRankine)
        Me.Frame15.Controls.Add(Me.OptCoulomb)
        Me.Frame15.Controls.Add(Me.Label55)
        Me.Frame15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame15.Location = New System.Drawing.Point(70, 319)
        Me.Frame15.Name = "Frame15"
        Me.Frame15.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame15.Size = New System.Drawing.Size(460, 49)
        Me.Frame15.TabIndex = 98
        Me.Frame15.TabStop = False
        '
        'OptRankine
        '
        Me.OptRankine.BackColor = System.Drawing.SystemColors.Control
        Me.OptRankine.Checked = True
        Me.OptRankine.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptRankine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptRankine.Location = New System.Drawing.Point(100, 20)
        Me.OptRankine.Name = "OptRankine"
        Me.OptRankine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptRankine.Size = New System.Drawing.Size(140, 18)
        Me.OptRankine.TabIndex = 11
        Me.OptRankine.TabStop = True
        Me.OptRankine.Text = "Ka(Demo 82기본값)"
        Me.OptRankine.UseVisualStyleBackColor = False
        '
        'OptCoulomb
        '
        Me.OptCoulomb.BackColor = System.Drawing.SystemColors.Control
        Me.OptCoulomb.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptCoulomb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCoulomb.Location = New System.Drawing.Point(259, 20)
        Me.OptCoulomb.Name = "OptCoulomb"
        Me.OptCoulomb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptCoulomb.Size = New System.Drawing.Size(131, 17)
        Me.OptCoulomb.TabIndex = 10
        Me.OptCoulomb.Text = "Ka (Coulomb)"
        Me.OptCoulomb.UseVisualStyleBackColor = False
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.SystemColors.Control
        Me.Label55.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label55.Location = New System.Drawing.Point(13, 22)
        Me.Label55.Name = "Label55"
        Me.Label55.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label55.Size = New System.Drawing.Size(73, 12)
        Me.Label55.TabIndex = 99
        Me.Label55.Text = "토 압 공 식 :"
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.txtA)
        Me.Frame6.Controls.Add(Me.Label10)
        Me.Frame6.Controls.Add(Me.Label7)
        Me.Frame6.Controls.Add(Me.Label3)
        Me.Frame6.Controls.Add(Me.chkSeismic)
        Me.Frame6.Controls.Add(Me.Label2)
        Me.Frame6.Controls.Add(Me.txtFSossm)
        Me.Frame6.Controls.Add(Me.txtFSbcsm)
        Me.Frame6.Controls.Add(Me.txtFSslsm)
        Me.Frame6.Controls.Add(Me.txtNesm)
        Me.Frame6.Controls.Add(Me.txtFSotsm)
        Me.Frame6.Controls.Add(Me.txtFSposm)
        Me.Frame6.Controls.Add(Me.txtFSbrsm)
        Me.Frame6.Controls.Add(Me.txtFSuc)
        Me.Frame6.Controls.Add(Me.Label1)
        Me.Frame6.Controls.Add(Me.txtFSos)
        Me.Frame6.Controls.Add(Me.txtFSot)
        Me.Frame6.Controls.Add(Me.txtFSpo)
        Me.Frame6.Controls.Add(Me.txtFSbc)
        Me.Frame6.Controls.Add(Me.txtFSsl)
        Me.Frame6.Controls.Add(Me.txtFSbr)
        Me.Frame6.Controls.Add(Me.txtNe)
        Me.Frame6.Controls.Add(Me.Label105)
        Me.Frame6.Controls.Add(Me.Label39)
        Me.Frame6.Controls.Add(Me.Label58)
        Me.Frame6.Controls.Add(Me.Label52)
        Me.Frame6.Controls.Add(Me.Label48)
        Me.Frame6.Controls.Add(Me.Label47)
        Me.Frame6.Controls.Add(Me.Label46)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(71, 137)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(459, 180)
        Me.Frame6.TabIndex = 71
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "보강토 옹벽 설계 안전율"
        '
        'txtA
        '
        Me.txtA.AcceptsReturn = True
        Me.txtA.BackColor = System.Drawing.SystemColors.Window
        Me.txtA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtA.Enabled = False
        Me.txtA.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtA.Location = New System.Drawing.Point(184, 149)
        Me.txtA.MaxLength = 0
        Me.txtA.Name = "txtA"
        Me.txtA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA.Size = New System.Drawing.Size(36, 22)
        Me.txtA.TabIndex = 174
        Me.txtA.Text = "0"
        Me.txtA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(414, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(33, 13)
        Me.Label10.TabIndex = 107
        Me.Label10.Text = "지진"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(187, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 106
        Me.Label7.Text = "지진"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(368, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 105
        Me.Label3.Text = "정적"
        '
        'chkSeismic
        '
        Me.chkSeismic.BackColor = System.Drawing.SystemColors.Control
        Me.chkSeismic.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSeismic.ForeColor = System.Drawing.Color.Red
        Me.chkSeismic.Location = New System.Drawing.Point(23, 153)
        Me.chkSeismic.Name = "chkSeismic"
        Me.chkSeismic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSeismic.Size = New System.Drawing.Size(161, 18)
        Me.chkSeismic.TabIndex = 176
        Me.chkSeismic.Text = "지진설계 지진가속도 : A"
        Me.chkSeismic.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(139, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 104
        Me.Label2.Text = "정적"
        '
        'txtFSossm
        '
        Me.txtFSossm.AcceptsReturn = True
        Me.txtFSossm.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSossm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSossm.Enabled = False
        Me.txtFSossm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSossm.Location = New System.Drawing.Point(184, 115)
        Me.txtFSossm.MaxLength = 0
        Me.txtFSossm.Name = "txtFSossm"
        Me.txtFSossm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSossm.Size = New System.Drawing.Size(36, 21)
        Me.txtFSossm.TabIndex = 103
        Me.txtFSossm.Text = "1.3"
        Me.txtFSossm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSbcsm
        '
        Me.txtFSbcsm.AcceptsReturn = True
        Me.txtFSbcsm.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSbcsm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSbcsm.Enabled = False
        Me.txtFSbcsm.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtFSbcsm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSbcsm.Location = New System.Drawing.Point(184, 66)
        Me.txtFSbcsm.MaxLength = 0
        Me.txtFSbcsm.Name = "txtFSbcsm"
        Me.txtFSbcsm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSbcsm.Size = New System.Drawing.Size(36, 22)
        Me.txtFSbcsm.TabIndex = 101
        Me.txtFSbcsm.Text = "2.5"
        Me.txtFSbcsm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSslsm
        '
        Me.txtFSslsm.AcceptsReturn = True
        Me.txtFSslsm.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSslsm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSslsm.Enabled = False
        Me.txtFSslsm.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtFSslsm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSslsm.Location = New System.Drawing.Point(184, 42)
        Me.txtFSslsm.MaxLength = 0
        Me.txtFSslsm.Name = "txtFSslsm"
        Me.txtFSslsm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSslsm.Size = New System.Drawing.Size(36, 22)
        Me.txtFSslsm.TabIndex = 100
        Me.txtFSslsm.Text = "1.5"
        Me.txtFSslsm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtNesm
        '
        Me.txtNesm.AcceptsReturn = True
        Me.txtNesm.BackColor = System.Drawing.SystemColors.Window
        Me.txtNesm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNesm.Enabled = False
        Me.txtNesm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNesm.Location = New System.Drawing.Point(411, 91)
        Me.txtNesm.MaxLength = 0
        Me.txtNesm.Name = "txtNesm"
        Me.txtNesm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNesm.Size = New System.Drawing.Size(36, 21)
        Me.txtNesm.TabIndex = 102
        Me.txtNesm.Text = "6"
        Me.txtNesm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSotsm
        '
        Me.txtFSotsm.AcceptsReturn = True
        Me.txtFSotsm.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSotsm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSotsm.Enabled = False
        Me.txtFSotsm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSotsm.Location = New System.Drawing.Point(184, 91)
        Me.txtFSotsm.MaxLength = 0
        Me.txtFSotsm.Name = "txtFSotsm"
        Me.txtFSotsm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSotsm.Size = New System.Drawing.Size(36, 21)
        Me.txtFSotsm.TabIndex = 99
        Me.txtFSotsm.Text = "2"
        Me.txtFSotsm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSposm
        '
        Me.txtFSposm.AcceptsReturn = True
        Me.txtFSposm.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSposm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSposm.Enabled = False
        Me.txtFSposm.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtFSposm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSposm.Location = New System.Drawing.Point(411, 42)
        Me.txtFSposm.MaxLength = 0
        Me.txtFSposm.Name = "txtFSposm"
        Me.txtFSposm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSposm.Size = New System.Drawing.Size(36, 22)
        Me.txtFSposm.TabIndex = 97
        Me.txtFSposm.Text = "2"
        Me.txtFSposm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSbrsm
        '
        Me.txtFSbrsm.AcceptsReturn = True
        Me.txtFSbrsm.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSbrsm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSbrsm.Enabled = False
        Me.txtFSbrsm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSbrsm.Location = New System.Drawing.Point(411, 67)
        Me.txtFSbrsm.MaxLength = 0
        Me.txtFSbrsm.Name = "txtFSbrsm"
        Me.txtFSbrsm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSbrsm.Size = New System.Drawing.Size(36, 21)
        Me.txtFSbrsm.TabIndex = 98
        Me.txtFSbrsm.Text = "1.5"
        Me.txtFSbrsm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSuc
        '
        Me.txtFSuc.AcceptsReturn = True
        Me.txtFSuc.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSuc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSuc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSuc.Location = New System.Drawing.Point(365, 115)
        Me.txtFSuc.MaxLength = 0
        Me.txtFSuc.Name = "txtFSuc"
        Me.txtFSuc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSuc.Size = New System.Drawing.Size(36, 21)
        Me.txtFSuc.TabIndex = 95
        Me.txtFSuc.Text = "1.5"
        Me.txtFSuc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(256, 119)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 96
        Me.Label1.Text = "불확실성 : FSuc"
        '
        'txtFSos
        '
        Me.txtFSos.AcceptsReturn = True
        Me.txtFSos.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSos.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSos.Location = New System.Drawing.Point(136, 115)
        Me.txtFSos.MaxLength = 0
        Me.txtFSos.Name = "txtFSos"
        Me.txtFSos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSos.Size = New System.Drawing.Size(36, 21)
        Me.txtFSos.TabIndex = 7
        Me.txtFSos.Text = "1.5"
        Me.txtFSos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSot
        '
        Me.txtFSot.AcceptsReturn = True
        Me.txtFSot.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSot.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSot.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSot.Location = New System.Drawing.Point(136, 91)
        Me.txtFSot.MaxLength = 0
        Me.txtFSot.Name = "txtFSot"
        Me.txtFSot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSot.Size = New System.Drawing.Size(36, 21)
        Me.txtFSot.TabIndex = 6
        Me.txtFSot.Text = "2"
        Me.txtFSot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSpo
        '
        Me.txtFSpo.AcceptsReturn = True
        Me.txtFSpo.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSpo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSpo.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtFSpo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSpo.Location = New System.Drawing.Point(365, 42)
        Me.txtFSpo.MaxLength = 0
        Me.txtFSpo.Name = "txtFSpo"
        Me.txtFSpo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSpo.Size = New System.Drawing.Size(36, 22)
        Me.txtFSpo.TabIndex = 2
        Me.txtFSpo.Text = "2"
        Me.txtFSpo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSbc
        '
        Me.txtFSbc.AcceptsReturn = True
        Me.txtFSbc.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSbc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSbc.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtFSbc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSbc.Location = New System.Drawing.Point(136, 66)
        Me.txtFSbc.MaxLength = 0
        Me.txtFSbc.Name = "txtFSbc"
        Me.txtFSbc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSbc.Size = New System.Drawing.Size(36, 22)
        Me.txtFSbc.TabIndex = 3
        Me.txtFSbc.Text = "2.5"
        Me.txtFSbc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSsl
        '
        Me.txtFSsl.AcceptsReturn = True
        Me.txtFSsl.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSsl.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSsl.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtFSsl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSsl.Location = New System.Drawing.Point(136, 42)
        Me.txtFSsl.MaxLength = 0
        Me.txtFSsl.Name = "txtFSsl"
        Me.txtFSsl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSsl.Size = New System.Drawing.Size(36, 22)
        Me.txtFSsl.TabIndex = 1
        Me.txtFSsl.Text = "1.5"
        Me.txtFSsl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFSbr
        '
        Me.txtFSbr.AcceptsReturn = True
        Me.txtFSbr.BackColor = System.Drawing.SystemColors.Window
        Me.txtFSbr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSbr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFSbr.Location = New System.Drawing.Point(365, 67)
        Me.txtFSbr.MaxLength = 0
        Me.txtFSbr.Name = "txtFSbr"
        Me.txtFSbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFSbr.Size = New System.Drawing.Size(36, 21)
        Me.txtFSbr.TabIndex = 4
        Me.txtFSbr.Text = "1.5"
        Me.txtFSbr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtNe
        '
        Me.txtNe.AcceptsReturn = True
        Me.txtNe.BackColor = System.Drawing.SystemColors.Window
        Me.txtNe.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNe.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNe.Location = New System.Drawing.Point(365, 91)
        Me.txtNe.MaxLength = 0
        Me.txtNe.Name = "txtNe"
        Me.txtNe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNe.Size = New System.Drawing.Size(36, 21)
        Me.txtNe.TabIndex = 5
        Me.txtNe.Text = "6"
        Me.txtNe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.BackColor = System.Drawing.SystemColors.Control
        Me.Label105.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label105.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label105.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label105.Location = New System.Drawing.Point(22, 119)
        Me.Label105.Name = "Label105"
        Me.Label105.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label105.Size = New System.Drawing.Size(86, 13)
        Me.Label105.TabIndex = 94
        Me.Label105.Text = "전반활동 : Fs"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(261, 71)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(98, 13)
        Me.Label39.TabIndex = 91
        Me.Label39.Text = "파      단 : FSbr"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.SystemColors.Control
        Me.Label58.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label58.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label58.Location = New System.Drawing.Point(22, 96)
        Me.Label58.Name = "Label58"
        Me.Label58.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label58.Size = New System.Drawing.Size(96, 13)
        Me.Label58.TabIndex = 76
        Me.Label58.Text = "전      도 : FSot"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.SystemColors.Control
        Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label52.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Location = New System.Drawing.Point(261, 93)
        Me.Label52.Name = "Label52"
        Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label52.Size = New System.Drawing.Size(90, 13)
        Me.Label52.TabIndex = 75
        Me.Label52.Text = "편      심 : L/e"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.SystemColors.Control
        Me.Label48.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label48.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label48.Location = New System.Drawing.Point(262, 47)
        Me.Label48.Name = "Label48"
        Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label48.Size = New System.Drawing.Size(101, 13)
        Me.Label48.TabIndex = 74
        Me.Label48.Text = "인      발 : FSpo"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.SystemColors.Control
        Me.Label47.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label47.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label47.Location = New System.Drawing.Point(22, 71)
        Me.Label47.Name = "Label47"
        Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label47.Size = New System.Drawing.Size(102, 13)
        Me.Label47.TabIndex = 73
        Me.Label47.Text = "지 지 력  : FSbc"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.SystemColors.Control
        Me.Label46.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label46.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label46.Location = New System.Drawing.Point(22, 47)
        Me.Label46.Name = "Label46"
        Me.Label46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label46.Size = New System.Drawing.Size(98, 13)
        Me.Label46.TabIndex = 72
        Me.Label46.Text = "저면활동 : FSsl"
        '
        'UserFSvalues
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Frame2)
        Me.Name = "UserFSvalues"
        Me.Size = New System.Drawing.Size(614, 457)
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Frame24.ResumeLayout(False)
        Me.Frame15.ResumeLayout(False)
        Me.Frame15.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Frame24 As System.Windows.Forms.GroupBox
    Public WithEvents Frame15 As System.Windows.Forms.GroupBox
    Public WithEvents OptRankine As System.Windows.Forms.RadioButton
    Public WithEvents OptCoulomb As System.Windows.Forms.RadioButton
    Public WithEvents Label55 As System.Windows.Forms.Label
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents txtFSos As System.Windows.Forms.TextBox
    Public WithEvents txtFSot As System.Windows.Forms.TextBox
    Public WithEvents txtFSpo As System.Windows.Forms.TextBox
    Public WithEvents txtFSbc As System.Windows.Forms.TextBox
    Public WithEvents txtFSsl As System.Windows.Forms.TextBox
    Public WithEvents txtFSbr As System.Windows.Forms.TextBox
    Public WithEvents txtNe As System.Windows.Forms.TextBox
    Public WithEvents Label105 As System.Windows.Forms.Label
    Public WithEvents Label39 As System.Windows.Forms.Label
    Public WithEvents Label58 As System.Windows.Forms.Label
    Public WithEvents Label52 As System.Windows.Forms.Label
    Public WithEvents Label48 As System.Windows.Forms.Label
    Public WithEvents Label47 As System.Windows.Forms.Label
    Public WithEvents Label46 As System.Windows.Forms.Label
    Public WithEvents optNCMA As System.Windows.Forms.RadioButton
    Public WithEvents optFHWA As System.Windows.Forms.RadioButton
    Public WithEvents txtFSuc As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents txtCommnet As System.Windows.Forms.TextBox
    Public WithEvents txtConstruction As System.Windows.Forms.TextBox
    Public WithEvents txtProjectName As System.Windows.Forms.TextBox
    Public WithEvents txtClientName As System.Windows.Forms.TextBox
    Public WithEvents txtDesigner As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtFSossm As System.Windows.Forms.TextBox
    Public WithEvents txtFSbcsm As System.Windows.Forms.TextBox
    Public WithEvents txtFSslsm As System.Windows.Forms.TextBox
    Public WithEvents txtNesm As System.Windows.Forms.TextBox
    Public WithEvents txtFSotsm As System.Windows.Forms.TextBox
    Public WithEvents txtFSposm As System.Windows.Forms.TextBox
    Public WithEvents txtFSbrsm As System.Windows.Forms.TextBox
    Public WithEvents txtA As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents chkSeismic As System.Windows.Forms.CheckBox
    Public WithEvents Label2 As System.Windows.Forms.Label
End Class
