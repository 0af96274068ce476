''' <summary>
''' Dialog that, on OK, stores GridType as 0 when optGeogrid is checked or 1 otherwise and saves
''' settings, while Cancel closes without changing them.
''' </summary>
Public Class frmDefault

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        If optGeogrid.Checked Then
            My.Settings.GridType = 0
        Else
            ' Any other state, including no option being checked, maps to 1.
            My.Settings.GridType = 1
        End If
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
