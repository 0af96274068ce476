''' <summary>
''' Enables the anchor group only while its checkbox is ticked, and shows the product of the three
''' anchor boxes in Label14, recomputed whenever any of them changes.
''' </summary>
Public Class UserSoil

    Private Sub chkAnchor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnchor.CheckedChanged
        If chkAnchor.Checked Then
            GroupBox5.Enabled = True
        Else
            GroupBox5.Enabled = False
        End If

    End Sub

    Private Sub txtAnchorBa_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnchorBa.TextChanged
        ' Val takes each box's leading number, or 0 if it is blank or non-numeric, so 2, 3 and 1.5
        ' give 9 kN and any blank box gives 0 kN.
        Label14.Text = CStr(Math.Round(Val(txtAnchorBa.Text) * Val(txtAnchorHa.Text) * Val(txtAnchorBear.Text), 2)) & " kN"
    End Sub

    Private Sub txtAnchorHa_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnchorHa.TextChanged
        Label14.Text = CStr(Math.Round(Val(txtAnchorBa.Text) * Val(txtAnchorHa.Text) * Val(txtAnchorBear.Text), 2)) & " kN"
    End Sub

    Private Sub txtAnchorBear_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnchorBear.TextChanged
        Label14.Text = CStr(Math.Round(Val(txtAnchorBa.Text) * Val(txtAnchorHa.Text) * Val(txtAnchorBear.Text), 2)) & " kN"
    End Sub
End Class
