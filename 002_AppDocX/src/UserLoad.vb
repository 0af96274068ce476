''' <summary>
''' Lets the user enter collision loads. One button fills the top, low and total impact boxes with
''' one of two preset sets, chosen by the slab radio option, and another opens a traffic help
''' dialog. The traffic checkbox enables the traffic group box, and editing the top or low box
''' recomputes the total as their sum.
''' </summary>
Public Class UserLoad
    Inherits System.Windows.Forms.UserControl

    '충돌하중

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' In each preset, top plus low equals the total (19.3 + 9.7 = 29). The TextChanged
        ' handlers leave the total at that same sum once the low box is set.
        If rbImpactSlab.Checked = True Then
            txtTotalImpact.Text = "29"
            txtTopImpact.Text = "19.3"
            txtLowImpact.Text = "9.7"
        Else
            txtTotalImpact.Text = "4.4"
            txtTopImpact.Text = "2.9"
            txtLowImpact.Text = "1.5"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim helpForm As New frmTrafficHelp
        ' ShowDialog blocks until the help form closes, so it is disposed only afterwards.
        helpForm.ShowDialog()
        helpForm.Dispose()
        helpForm = Nothing
    End Sub

    Private Sub chkTraffic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTraffic.CheckedChanged

        If chkTraffic.Checked = True Then
            GroupBox3.Enabled = True
        Else
            GroupBox3.Enabled = False
        End If
    End Sub

    Private Sub txtTopImpact_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTopImpact.TextChanged
        ' Val yields 0 for empty or non-numeric text, so the total then equals the other box.
        txtTotalImpact.Text = Val(txtTopImpact.Text) + Val(txtLowImpact.Text)
    End Sub

    Private Sub txtLowImpact_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLowImpact.TextChanged
        txtTotalImpact.Text = Val(txtTopImpact.Text) + Val(txtLowImpact.Text)
    End Sub

    Private Sub txtTotalImpact_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotalImpact.TextChanged

    End Sub
End Class
