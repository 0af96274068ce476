<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog1
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        OK_Button = New System.Windows.Forms.Button()
        Cancel_Button = New System.Windows.Forms.Button()
        GroupBox7 = New System.Windows.Forms.GroupBox()
        rbStrip = New System.Windows.Forms.RadioButton()
        rbGrid = New System.Windows.Forms.RadioButton()
        RadioButton5 = New System.Windows.Forms.RadioButton()
        TableLayoutPanel1.SuspendLayout()
        GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        TableLayoutPanel1.Location = New System.Drawing.Point(138, 86)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(170, 27)
        TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        OK_Button.Location = New System.Drawing.Point(3, 3)
        OK_Button.Name = "OK_Button"
        OK_Button.Size = New System.Drawing.Size(78, 21)
        OK_Button.TabIndex = 0
        OK_Button.Text = "확인"
        '
        'Cancel_Button
        '
        Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Cancel_Button.Location = New System.Drawing.Point(88, 3)
        Cancel_Button.Name = "Cancel_Button"
        Cancel_Button.Size = New System.Drawing.Size(78, 21)
        Cancel_Button.TabIndex = 1
        Cancel_Button.Text = "취소"
        '
        'GroupBox7
        '
        GroupBox7.BackColor = System.Drawing.Color.Transparent
        GroupBox7.Controls.Add(Me.rbStrip)
        GroupBox7.Controls.Add(Me.rbGrid)
        GroupBox7.Controls.Add(Me.RadioButton5)
        GroupBox7.ForeColor = System.Drawing.SystemColors.ControlText
        GroupBox7.Location = New System.Drawing.Point(12, 12)
        GroupBox7.Name = "GroupBox7"
        GroupBox7.RightToLeft = System.Windows.Forms.RightToLeft.No
        GroupBox7.Size = New System.Drawing.Size(300, 60)
        GroupBox7.TabIndex = 77
        GroupBox7.TabStop = False
        GroupBox7.Text = "보강재종류"
        '
        'rbStrip
        '
        rbStrip.BackColor = System.Drawing.Color.Transparent
        rbStrip.Cursor = System.Windows.Forms.Cursors.Default
        rbStrip.ForeColor = System.Drawing.SystemColors.ControlText
        rbStrip.Location = New System.Drawing.Point(198, 24)
        rbStrip.Name = "rbStrip"
        rbStrip.RightToLeft = System.Windows.Forms.RightToLeft.No
        rbStrip.Size = New System.Drawing.Size(96, 19)
        rbStrip.TabIndex = 65
        rbStrip.TabStop = True
        rbStrip.Text = "띠형그리드"
        rbStrip.UseVisualStyleBackColor = False
        '
        'rbGrid
        '
        rbGrid.BackColor = System.Drawing.Color.Transparent
        rbGrid.Checked = True
        rbGrid.Cursor = System.Windows.Forms.Cursors.Default
        rbGrid.ForeColor = System.Drawing.SystemColors.ControlText
        rbGrid.Location = New System.Drawing.Point(18, 24)
        rbGrid.Name = "rbGrid"
        rbGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        rbGrid.Size = New System.Drawing.Size(87, 19)
        rbGrid.TabIndex = 62
        rbGrid.TabStop = True
        rbGrid.Text = "강성그리드"
        rbGrid.UseVisualStyleBackColor = False
        '
        'RadioButton5
        '
        RadioButton5.BackColor = System.Drawing.Color.Transparent
        RadioButton5.Cursor = System.Windows.Forms.Cursors.Default
        RadioButton5.ForeColor = System.Drawing.SystemColors.ControlText
        RadioButton5.Location = New System.Drawing.Point(112, 24)
        RadioButton5.Name = "RadioButton5"
        RadioButton5.RightToLeft = System.Windows.Forms.RightToLeft.No
        RadioButton5.Size = New System.Drawing.Size(75, 19)
        RadioButton5.TabIndex = 60
        RadioButton5.Text = "강봉강재"
        RadioButton5.UseVisualStyleBackColor = False
        RadioButton5.Visible = False
        '
        'Dialog1
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(322, 124)
        Me.Controls.Add(GroupBox7)
        Me.Controls.Add(TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "엑셀 물량 양식 선택"
        TableLayoutPanel1.ResumeLayout(False)
        GroupBox7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Public WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Public WithEvents rbStrip As System.Windows.Forms.RadioButton
    Public WithEvents rbGrid As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton5 As System.Windows.Forms.RadioButton

End Class
