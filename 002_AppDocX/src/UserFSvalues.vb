''' <summary>
''' Ties eight text boxes to the seismic check box, so they can be edited only while it is ticked.
''' </summary>
Public Class UserFSvalues
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs each time the Checked value changes.
    ''' </summary>
    Private Sub chkSeismic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSeismic.CheckedChanged
        If chkSeismic.Checked = True Then
            Me.txtA.Enabled = True
            Me.txtFSposm.Enabled = True
            Me.txtFSslsm.Enabled = True
            Me.txtNesm.Enabled = True
            Me.txtFSossm.Enabled = True
            Me.txtFSbcsm.Enabled = True
            Me.txtFSbrsm.Enabled = True
            Me.txtFSotsm.Enabled = True
        End If
        ' Checked is a Boolean, so exactly one of the two blocks runs, and all eight boxes end
        ' with the same Enabled value as the check box.
        If chkSeismic.Checked = False Then
            Me.txtA.Enabled = False
            Me.txtFSposm.Enabled = False
            Me.txtFSslsm.Enabled = False
            Me.txtNesm.Enabled = False
            Me.txtFSossm.Enabled = False
            Me.txtFSbcsm.Enabled = False
            Me.txtFSbrsm.Enabled = False
            Me.txtFSotsm.Enabled = False
        End If
    End Sub
End Class
