''' <summary>
''' Rebuilds a retaining-wall input set from the form's fields and redraws its geometry preview.
''' Each LostFocus handler calls ReadData, which parses every field with Val into an InputData,
''' derives the lower fill height and total height for the labels, and wraps the data in a Design.
''' It then passes that Design to DrawWall to render into PictureBox1. The checkbox handler only
''' enables or disables the upper-wall inputs and labels and does not redraw.
''' </summary>
Public Class UserGeometry

    Private Sub ReadData()
        Dim a As New AutoWallLib.InputData

        ' Val yields 0 for blank or non-numeric text, so an empty field becomes zero rather than
        ' an error.
        a.H1 = Val(txtH1.Text)
        a.H2 = Val(txtH2.Text)
        a.E1 = Val(txtE1.Text)
        a.E2 = Val(txtE2.Text)

        a.OffsetSlope = Val(txtOffsetSlope.Text)

        a.bSuperWall = chkSuperWall.Checked
        a.OffSetWall = Val(txtOffsetWall.Text)

        a.S1 = Val(txtTopH1.Text)
        a.S2 = Val(txtTopH2.Text)

        a.oBta1 = Val(txtBta1.Text)
        a.oBta2 = Val(txtBta2.Text)
        a.oTha = Val(txtTha.Text)

        a.GridLength = 5
        Dim Hd As Double

        ' Hd is capped at S2 once the wall offset passes the point where the slope reaches full
        ' height: with tan(Rad(oBta2)) = 1 and S2 = 2, an offset of 3 gives Hd = 2, while an
        ' offset of 1 gives Hd = 1.
        If a.OffSetWall > a.S2 / Math.Tan(Rad(a.oBta2)) Then
            Hd = a.S2
        Else
            Hd = Math.Round(a.OffSetWall * Math.Tan(Rad(a.oBta2)), 2)
        End If

        lblHD.Text = "하단 성토 높이 S2* = " & Hd
        ' Arithmetic + binds tighter than &, so the label shows the numeric sum H1 - E1 + H2 + Hd,
        ' not joined text.
        lblS2.Text = "H = H1* + H2 + S2* = " & (a.H1 + a.H2 - a.E1) + Hd
        lblH1.Text = "상단 노출 높이 H1* = " & (a.H1 - a.E1)


        Dim m_Design As New AutoWallLib.Design
        m_Design.InputData = a


        ' GeometryDraw must run before Geometry is read, because the image assigned to the picture
        ' box is taken from it afterwards.
        With New DrawWall
            .Design = m_Design
            .GeometryDraw(0)
            PictureBox1.BackgroundImage = .Geometry
        End With

        m_Design = Nothing
    End Sub

    Private Sub txtH1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtH1.LostFocus
        ReadData()
    End Sub

    Private Sub txtTha_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTha.LostFocus
        ' This is only a warning: ReadData still runs with the value above 25.
        If Val(txtTha.Text) > 25.0 Then
            MsgBox("옹벽 경사 25도 보다 작은 값입력하세요")
        End If
        ReadData()
    End Sub

    Private Sub txtTopH1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTopH1.LostFocus
        ReadData()
    End Sub

    Private Sub txtBta1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBta1.LostFocus
        ReadData()
    End Sub

    Private Sub txtHom_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOffsetSlope.LostFocus
        ReadData()
    End Sub

    Private Sub txtH2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtH2.LostFocus
        ReadData()
    End Sub

    Private Sub txtTopH2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTopH2.LostFocus
        ReadData()
    End Sub

    Private Sub txtBta2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBta2.LostFocus
        ReadData()
    End Sub

    Private Sub txtOffsetWall_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOffsetWall.LostFocus
        ReadData()
    End Sub

    Private Sub chkSuperWall_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSuperWall.CheckedChanged
        ' Redrawing waits for the next field to lose focus.
        If chkSuperWall.Checked = False Then
            frUpperWall.Enabled = False
            lblHD.Visible = False
            lblS2.Visible = False
            lblH1.Visible = False
        Else
            frUpperWall.Enabled = True
            lblHD.Visible = True
            lblS2.Visible = True
            lblH1.Visible = True
        End If
    End Sub

    Private Sub txtE1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtE1.LostFocus
        ReadData()
    End Sub

    Private Sub txtE2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtE2.LostFocus
        ReadData()
    End Sub


    Private Sub txtTha_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTha.TextChanged

    End Sub
End Class
