<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnchor
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GridType1 = New System.Windows.Forms.TextBox()
        Me.GridType2 = New System.Windows.Forms.TextBox()
        Me.GridType3 = New System.Windows.Forms.TextBox()
        Me.GridType4 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "가로 시작거리(m)"
        '
        'GridType1
        '
        Me.GridType1.Location = New System.Drawing.Point(128, 12)
        Me.GridType1.Name = "GridType1"
        Me.GridType1.Size = New System.Drawing.Size(100, 21)
        Me.GridType1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "세로 시작거리(m)"
        '
        'GridType2
        '
        Me.GridType2.Location = New System.Drawing.Point(128, 40)
        Me.GridType2.Name = "GridType2"
        Me.GridType2.Size = New System.Drawing.Size(100, 21)
        Me.GridType2.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "가로 간격(m)"
        '
        'GridType3
        '
        Me.GridType3.Location = New System.Drawing.Point(128, 68)
        Me.GridType3.Name = "GridType3"
        Me.GridType3.Size = New System.Drawing.Size(100, 21)
        Me.GridType3.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "세로 간격(m)"
        '
        'GridType4
        '
        Me.GridType4.Location = New System.Drawing.Point(128, 96)
        Me.GridType4.Name = "GridType4"
        Me.GridType4.Size = New System.Drawing.Size(100, 21)
        Me.GridType4.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "앵커 직경"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(128, 124)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(100, 21)
        Me.TextBox2.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 20)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "레이어 색상"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(128, 152)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 21)
        Me.TextBox3.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 183)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 20)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "레이어"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(128, 180)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(100, 21)
        Me.TextBox4.TabIndex = 13
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(62, 212)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(80, 24)
        Me.OK_Button.TabIndex = 14
        Me.OK_Button.Text = "확인"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Location = New System.Drawing.Point(148, 212)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(80, 24)
        Me.Cancel_Button.TabIndex = 15
        Me.Cancel_Button.Text = "취소"
        '
        'frmAnchor
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(244, 248)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GridType1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GridType2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GridType3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GridType4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "앵커 그리기"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents GridType1 As System.Windows.Forms.TextBox
    Friend WithEvents GridType2 As System.Windows.Forms.TextBox
    Friend WithEvents GridType3 As System.Windows.Forms.TextBox
    Friend WithEvents GridType4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
