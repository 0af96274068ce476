' Option dialog handlers that swap the base-section and height-reference pictures and labels to
' match the chosen radio buttons. They also refresh the product list after the grid-product dialog
' closes with OK, and copy six name rows for the selected product into the GridType text boxes.
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form


    Private Sub optBaseCon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBaseCon.CheckedChanged

        Me.PictureBox2.Image = My.Resources.단면콘크리트
        Me.Label23.Text = "부직포고(B)"
        Me.Label25.Text = "터파기폭(A)"

        ' Only the concrete base uses the extra inputs txtBaseC and txtBaseE and their labels, so
        ' they are shown here and hidden by the other base option.
        Me.txtBaseC.Visible = True
        Me.Label24.Visible = True
        Me.txtBaseE.Visible = True
        Me.Label31.Visible = True
    End Sub

    Private Sub optBaseJop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBaseJop.CheckedChanged

        Me.PictureBox2.Image = My.Resources.단면잡석
        Me.Label23.Text = "잡석높이(B)"

        Me.txtBaseC.Visible = False
        Me.Label24.Visible = False
        Me.txtBaseE.Visible = False
        Me.Label31.Visible = False
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim frm As New frmGridProduct
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            ComboBox2.Items.Clear()
            ' Clearing first lets Read_OptionData refill ComboBox2 without keeping the old
            ' entries.
            Read_OptionData()
        End If
        ' Setting index 0 raises SelectedIndexChanged, which fills the GridType boxes for the
        ' first product. This also runs after a cancel.
        If ComboBox2.Items.Count > 0 Then ComboBox2.SelectedIndex = 0
        frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim nIndex As Integer = ComboBox2.SelectedIndex
        ' Rows 1 to 6 of GRIDNAMES map to GridType1 to GridType6, and the column is the selected
        ' combo index.
        GridType1.Text = GRIDNAMES(1, nIndex)
        GridType2.Text = GRIDNAMES(2, nIndex)
        GridType3.Text = GRIDNAMES(3, nIndex)
        GridType4.Text = GRIDNAMES(4, nIndex)
        GridType5.Text = GRIDNAMES(5, nIndex)
        GridType6.Text = GRIDNAMES(6, nIndex)

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start(e.Link.LinkData.ToString)
    End Sub

    Private Sub frmOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If AutoWall_Type = 0 Then
            ' optMSEC can be chosen only when AutoWall_Type is 0.
            optMSEC.Enabled = True
        Else
            optMSEC.Enabled = False
        End If

        ' The link covers characters 0 to 17 of the label text, and its LinkData is the target
        ' handed to Process.Start when clicked.
        LinkLabel1.Links.Add(0, 18, "www.vendor-cad.example")
    End Sub

    Private Sub rbGL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGL.CheckedChanged
        PictureBox1.Image = My.Resources.지반고옹벽기준
    End Sub

    Private Sub rbFH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFH.CheckedChanged
        PictureBox1.Image = My.Resources.계획고옹벽기준
    End Sub

    Private Sub RadioButton1_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBag.CheckedChanged

    End Sub

End Class
