<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefault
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Frame24 = New System.Windows.Forms.GroupBox
        Me.optStripGrid = New System.Windows.Forms.RadioButton
        Me.optGeogrid = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Frame24.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(95, 88)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(78, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "확인"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(88, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(78, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "취소"
        '
        'Frame24
        '
        Me.Frame24.BackColor = System.Drawing.SystemColors.Control
        Me.Frame24.Controls.Add(Me.optStripGrid)
        Me.Frame24.Controls.Add(Me.optGeogrid)
        Me.Frame24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame24.Location = New System.Drawing.Point(9, 12)
        Me.Frame24.Name = "Frame24"
        Me.Frame24.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame24.Size = New System.Drawing.Size(254, 66)
        Me.Frame24.TabIndex = 126
        Me.Frame24.TabStop = False
        Me.Frame24.Text = "보강재 타입"
        '
        'optStripGrid
        '
        Me.optStripGrid.BackColor = System.Drawing.SystemColors.Control
        Me.optStripGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStripGrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStripGrid.Location = New System.Drawing.Point(138, 32)
        Me.optStripGrid.Name = "optStripGrid"
        Me.optStripGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStripGrid.Size = New System.Drawing.Size(93, 18)
        Me.optStripGrid.TabIndex = 13
        Me.optStripGrid.Text = "띠형 그리드"
        Me.optStripGrid.UseVisualStyleBackColor = False
        '
        'optGeogrid
        '
        Me.optGeogrid.BackColor = System.Drawing.SystemColors.Control
        Me.optGeogrid.Checked = True
        Me.optGeogrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGeogrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGeogrid.Location = New System.Drawing.Point(18, 32)
        Me.optGeogrid.Name = "optGeogrid"
        Me.optGeogrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGeogrid.Size = New System.Drawing.Size(99, 18)
        Me.optGeogrid.TabIndex = 12
        Me.optGeogrid.TabStop = True
        Me.optGeogrid.Text = "지오그리드"
        Me.optGeogrid.UseVisualStyleBackColor = False
        '
        'frmDefault
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(277, 127)
        Me.Controls.Add(Me.Frame24)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefault"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "기본값 불러오기"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Frame24.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Public WithEvents Frame24 As System.Windows.Forms.GroupBox
    Public WithEvents optStripGrid As System.Windows.Forms.RadioButton
    Public WithEvents optGeogrid As System.Windows.Forms.RadioButton
End Class
