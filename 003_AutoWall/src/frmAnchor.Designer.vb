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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Dim boxes() As System.Windows.Forms.TextBox = {GridType1, GridType2, GridType3, GridType4, TextBox2, TextBox3, TextBox4}
        Dim labels() As String = {"가로 시작거리(m)", "세로 시작거리(m)", "가로 간격(m)", "세로 간격(m)", "앵커 직경", "레이어 색상", "레이어"}
        For i As Integer = 0 To boxes.Length - 1
            Dim lb As New System.Windows.Forms.Label
            lb.Location = New System.Drawing.Point(12, 15 + i * 28)
            lb.Size = New System.Drawing.Size(110, 20)
            lb.Text = labels(i)
            boxes(i).Location = New System.Drawing.Point(128, 12 + i * 28)
            boxes(i).Size = New System.Drawing.Size(100, 21)
            Me.Controls.Add(lb)
            Me.Controls.Add(boxes(i))
        Next
        Me.OK_Button.Location = New System.Drawing.Point(62, 212)
        Me.OK_Button.Size = New System.Drawing.Size(80, 24)
        Me.OK_Button.Text = "확인"
        Me.Cancel_Button.Location = New System.Drawing.Point(148, 212)
        Me.Cancel_Button.Size = New System.Drawing.Size(80, 24)
        Me.Cancel_Button.Text = "취소"
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(244, 248)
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
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
