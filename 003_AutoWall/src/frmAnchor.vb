''' <summary>
''' 앵커 배치 입력: offsets and spacings (m), anchor diameter, layer colour and layer. The values
''' start from My.Settings and are kept there when OK is pressed.
''' </summary>
Public Class frmAnchor

    Public Sub New()
        InitializeComponent()
        GridType1.Text = My.Settings.offsetX
        GridType2.Text = My.Settings.offsetY
        GridType3.Text = My.Settings.StepX
        GridType4.Text = My.Settings.StepY
        TextBox2.Text = My.Settings.circlesize
        TextBox3.Text = My.Settings.color
        TextBox4.Text = My.Settings.layer
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        My.Settings.offsetX = Val(GridType1.Text)
        My.Settings.offsetY = Val(GridType2.Text)
        My.Settings.StepX = Val(GridType3.Text)
        My.Settings.StepY = Val(GridType4.Text)
        My.Settings.circlesize = Val(TextBox2.Text)
        My.Settings.color = Val(TextBox3.Text)
        My.Settings.layer = TextBox4.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
