Partial Class frmChain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtSectionWidth As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rbMatchLine As RadioButton
    Friend WithEvents RadioButton4 As RadioButton
    Friend WithEvents chkStartNo As CheckBox
    Friend WithEvents txtChainDis As TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkStartNo = New System.Windows.Forms.CheckBox()
        Me.txtChainDis = New System.Windows.Forms.TextBox()
        Me.txtSectionWidth = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbMatchLine = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkStartNo)
        Me.GroupBox4.Controls.Add(Me.txtChainDis)
        Me.GroupBox4.Controls.Add(Me.txtSectionWidth)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Location = New System.Drawing.Point(209, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(194, 103)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "설정"
        '
        'chkStartNo
        '
        Me.chkStartNo.AutoSize = True
        Me.chkStartNo.Checked = True
        Me.chkStartNo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStartNo.Location = New System.Drawing.Point(16, 77)
        Me.chkStartNo.Name = "chkStartNo"
        Me.chkStartNo.Size = New System.Drawing.Size(124, 16)
        Me.chkStartNo.TabIndex = 6
        Me.chkStartNo.Text = "2번째점이 0번체인"
        Me.chkStartNo.UseVisualStyleBackColor = True
        '
        'txtChainDis
        '
        Me.txtChainDis.Location = New System.Drawing.Point(16, 50)
        Me.txtChainDis.Name = "txtChainDis"
        Me.txtChainDis.Size = New System.Drawing.Size(56, 21)
        Me.txtChainDis.TabIndex = 5
        Me.txtChainDis.Text = "20"
        '
        'txtSectionWidth
        '
        Me.txtSectionWidth.Location = New System.Drawing.Point(16, 26)
        Me.txtSectionWidth.Name = "txtSectionWidth"
        Me.txtSectionWidth.Size = New System.Drawing.Size(56, 21)
        Me.txtSectionWidth.TabIndex = 4
        Me.txtSectionWidth.Text = "10"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(80, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "체인거리"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(80, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "횡단폭"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(217, 195)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(92, 22)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "실행"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Location = New System.Drawing.Point(313, 195)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(90, 22)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "닫기"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbMatchLine)
        Me.GroupBox2.Controls.Add(Me.RadioButton4)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(183, 103)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "횡단폭 설정"
        '
        'rbMatchLine
        '
        Me.rbMatchLine.AutoSize = True
        Me.rbMatchLine.Checked = True
        Me.rbMatchLine.Location = New System.Drawing.Point(16, 54)
        Me.rbMatchLine.Name = "rbMatchLine"
        Me.rbMatchLine.Size = New System.Drawing.Size(95, 16)
        Me.rbMatchLine.TabIndex = 4
        Me.rbMatchLine.TabStop = True
        Me.rbMatchLine.Text = "매치라인까지"
        Me.rbMatchLine.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(16, 32)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(87, 16)
        Me.RadioButton4.TabIndex = 3
        Me.RadioButton4.Text = "횡단폭 지정"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'frmChain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(416, 240)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "frmChain"
        Me.Text = "체인데이타"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
