Imports Xunit

Public Class AppDocXTests
    <Fact>
    Public Sub Smoke()
        For Each c As Control In New Control() {New AppDocX.UserGeometry, New AppDocX.UserSoil, New AppDocX.UserLoad, New AppDocX.UserGrid, New AppDocX.UserFacia, New AppDocX.UserFSvalues, New AppDocX.UserControl7, New AppDocX.UserResult, New AppDocX.frmGridDB, New AppDocX.frmTrafficHelp, New AppDocX.frmDefault}
            Assert.NotNull(c)
        Next
        Dim u As New AppDocX.UserFacia
        Assert.NotNull(u.PictureBox1.Image)
    End Sub
End Class
