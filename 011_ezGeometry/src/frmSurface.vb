''' <summary>
''' Form whose Load handler takes no action.
''' </summary>
Public Class frmSurface
    Private Sub frmSurface_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
