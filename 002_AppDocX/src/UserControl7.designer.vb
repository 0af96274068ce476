<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl7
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
        Me.Frame13 = New System.Windows.Forms.GroupBox
        Me.Frame23 = New System.Windows.Forms.GroupBox
        Me.txtAlpa = New System.Windows.Forms.TextBox
        Me.txtLamdaU = New System.Windows.Forms.TextBox
        Me.txtAu = New System.Windows.Forms.TextBox
        Me.txtDmin = New System.Windows.Forms.TextBox
        Me.txtXsh = New System.Windows.Forms.TextBox
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.chcKookBu = New System.Windows.Forms.CheckBox
        Me.Frame23.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame13
        '
        Me.Frame13.BackColor = System.Drawing.SystemColors.Control
        Me.Frame13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame13.Location = New System.Drawing.Point(6, 3)
        Me.Frame13.Name = "Frame13"
        Me.Frame13.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame13.Size = New System.Drawing.Size(503, 141)
        Me.Frame13.TabIndex = 110
        Me.Frame13.TabStop = False
        Me.Frame13.Text = "전면블럭/보강재의 연결강도(Tcon)"
        '
        'Frame23
        '
        Me.Frame23.BackColor = System.Drawing.SystemColors.Control
        Me.Frame23.Controls.Add(Me.txtAlpa)
        Me.Frame23.Controls.Add(Me.txtLamdaU)
        Me.Frame23.Controls.Add(Me.txtAu)
        Me.Frame23.Controls.Add(Me.txtDmin)
        Me.Frame23.Controls.Add(Me.txtXsh)
        Me.Frame23.Controls.Add(Me.Label78)
        Me.Frame23.Controls.Add(Me.Label71)
        Me.Frame23.Controls.Add(Me.Label74)
        Me.Frame23.Controls.Add(Me.Label73)
        Me.Frame23.Controls.Add(Me.Label60)
        Me.Frame23.Controls.Add(Me.Label49)
        Me.Frame23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame23.Location = New System.Drawing.Point(6, 151)
        Me.Frame23.Name = "Frame23"
        Me.Frame23.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame23.Size = New System.Drawing.Size(503, 177)
        Me.Frame23.TabIndex = 111
        Me.Frame23.TabStop = False
        '
        'txtAlpa
        '
        Me.txtAlpa.AcceptsReturn = True
        Me.txtAlpa.BackColor = System.Drawing.SystemColors.Window
        Me.txtAlpa.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAlpa.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAlpa.Location = New System.Drawing.Point(320, 146)
        Me.txtAlpa.MaxLength = 0
        Me.txtAlpa.Name = "txtAlpa"
        Me.txtAlpa.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAlpa.Size = New System.Drawing.Size(103, 21)
        Me.txtAlpa.TabIndex = 45
        Me.txtAlpa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLamdaU
        '
        Me.txtLamdaU.AcceptsReturn = True
        Me.txtLamdaU.BackColor = System.Drawing.SystemColors.Window
        Me.txtLamdaU.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLamdaU.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLamdaU.Location = New System.Drawing.Point(320, 86)
        Me.txtLamdaU.MaxLength = 0
        Me.txtLamdaU.Name = "txtLamdaU"
        Me.txtLamdaU.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLamdaU.Size = New System.Drawing.Size(103, 21)
        Me.txtLamdaU.TabIndex = 43
        Me.txtLamdaU.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAu
        '
        Me.txtAu.AcceptsReturn = True
        Me.txtAu.BackColor = System.Drawing.SystemColors.Window
        Me.txtAu.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAu.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAu.Location = New System.Drawing.Point(320, 54)
        Me.txtAu.MaxLength = 0
        Me.txtAu.Name = "txtAu"
        Me.txtAu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAu.Size = New System.Drawing.Size(103, 21)
        Me.txtAu.TabIndex = 42
        Me.txtAu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDmin
        '
        Me.txtDmin.AcceptsReturn = True
        Me.txtDmin.BackColor = System.Drawing.SystemColors.Window
        Me.txtDmin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDmin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDmin.Location = New System.Drawing.Point(320, 116)
        Me.txtDmin.MaxLength = 0
        Me.txtDmin.Name = "txtDmin"
        Me.txtDmin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDmin.Size = New System.Drawing.Size(103, 21)
        Me.txtDmin.TabIndex = 44
        Me.txtDmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtXsh
        '
        Me.txtXsh.AcceptsReturn = True
        Me.txtXsh.BackColor = System.Drawing.SystemColors.Window
        Me.txtXsh.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXsh.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXsh.Location = New System.Drawing.Point(320, 22)
        Me.txtXsh.MaxLength = 0
        Me.txtXsh.Name = "txtXsh"
        Me.txtXsh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXsh.Size = New System.Drawing.Size(103, 21)
        Me.txtXsh.TabIndex = 41
        Me.txtXsh.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.SystemColors.Control
        Me.Label78.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label78.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label78.Location = New System.Drawing.Point(296, 90)
        Me.Label78.Name = "Label78"
        Me.Label78.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label78.Size = New System.Drawing.Size(19, 12)
        Me.Label78.TabIndex = 114
        Me.Label78.Text = "λu"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.SystemColors.Control
        Me.Label71.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label71.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label71.Location = New System.Drawing.Point(296, 58)
        Me.Label71.Name = "Label71"
        Me.Label71.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label71.Size = New System.Drawing.Size(20, 12)
        Me.Label71.TabIndex = 113
        Me.Label71.Text = "Au"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.SystemColors.Control
        Me.Label74.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label74.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label74.Location = New System.Drawing.Point(88, 149)
        Me.Label74.Name = "Label74"
        Me.Label74.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label74.Size = New System.Drawing.Size(191, 12)
        Me.Label74.TabIndex = 112
        Me.Label74.Text = "연결강도 계산시 토압 저감계수(α)"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.SystemColors.Control
        Me.Label73.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label73.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label73.Location = New System.Drawing.Point(27, 120)
        Me.Label73.Name = "Label73"
        Me.Label73.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label73.Size = New System.Drawing.Size(264, 12)
        Me.Label73.TabIndex = 111
        Me.Label73.Text = "옹벽 상단에서 최상단 보강재까지의 거리(Dmin)"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.BackColor = System.Drawing.SystemColors.Control
        Me.Label60.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label60.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label60.Location = New System.Drawing.Point(41, 58)
        Me.Label60.Name = "Label60"
        Me.Label60.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label60.Size = New System.Drawing.Size(250, 12)
        Me.Label60.TabIndex = 110
        Me.Label60.Text = "비보강 높이의 전면블럭에 의한 마찰저항(Vu)"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.SystemColors.Control
        Me.Label49.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label49.Location = New System.Drawing.Point(62, 26)
        Me.Label49.Name = "Label49"
        Me.Label49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label49.Size = New System.Drawing.Size(229, 12)
        Me.Label49.TabIndex = 109
        Me.Label49.Text = "블럭의 선단에서 전단키까지의 거리(Xsh)"
        '
        'chcKookBu
        '
        Me.chcKookBu.BackColor = System.Drawing.SystemColors.Control
        Me.chcKookBu.Cursor = System.Windows.Forms.Cursors.Default
        Me.chcKookBu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chcKookBu.Location = New System.Drawing.Point(22, -21)
        Me.chcKookBu.Name = "chcKookBu"
        Me.chcKookBu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chcKookBu.Size = New System.Drawing.Size(113, 17)
        Me.chcKookBu.TabIndex = 109
        Me.chcKookBu.Text = "국부안전해석"
        Me.chcKookBu.UseVisualStyleBackColor = False
        '
        'UserControl7
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Frame13)
        Me.Controls.Add(Me.Frame23)
        Me.Controls.Add(Me.chcKookBu)
        Me.Name = "UserControl7"
        Me.Size = New System.Drawing.Size(597, 438)
        Me.Frame23.ResumeLayout(False)
        Me.Frame23.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame13 As System.Windows.Forms.GroupBox
    Public WithEvents Frame23 As System.Windows.Forms.GroupBox
    Public WithEvents txtAlpa As System.Windows.Forms.TextBox
    Public WithEvents txtLamdaU As System.Windows.Forms.TextBox
    Public WithEvents txtAu As System.Windows.Forms.TextBox
    Public WithEvents txtDmin As System.Windows.Forms.TextBox
    Public WithEvents txtXsh As System.Windows.Forms.TextBox
    Public WithEvents Label78 As System.Windows.Forms.Label
    Public WithEvents Label71 As System.Windows.Forms.Label
    Public WithEvents Label74 As System.Windows.Forms.Label
    Public WithEvents Label73 As System.Windows.Forms.Label
    Public WithEvents Label60 As System.Windows.Forms.Label
    Public WithEvents Label49 As System.Windows.Forms.Label
    Public WithEvents chcKookBu As System.Windows.Forms.CheckBox
End Class
