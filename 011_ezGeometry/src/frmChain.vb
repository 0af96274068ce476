''' <summary>
''' Dialog that reports OK or Cancel through DialogResult and sets which distance inputs are
''' editable from the chosen radio button.
''' </summary>
Public Class frmChain

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmChain_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires for the button losing its check, so the body runs only for the
    ''' newly checked one, which enables section width and disables chain distance.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked Then
            txtSectionWidth.Enabled = True
            txtChainDis.Enabled = False
            Label1.Enabled = True
            Label2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Match line mode needs neither distance, so both boxes and their labels are disabled.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles rbMatchLine.CheckedChanged
        If rbMatchLine.Checked Then
            txtSectionWidth.Enabled = False
            txtChainDis.Enabled = False
            Label1.Enabled = False
            Label2.Enabled = False
        End If
    End Sub
End Class
