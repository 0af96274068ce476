' Lets the user choose a reinforcement type; OK stores it as a code in iReinforcement, while
' Cancel leaves that value unchanged.
Imports System
Imports System.Windows.Forms
Public Class Dialog1
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The codes are grid 0, RadioButton5 1 and strip 2. If no button is checked,
        ' iReinforcement keeps its previous value.
        If rbGrid.Checked = True Then iReinforcement = 0
        If rbStrip.Checked = True Then iReinforcement = 2
        If RadioButton5.Checked = True Then iReinforcement = 1
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
