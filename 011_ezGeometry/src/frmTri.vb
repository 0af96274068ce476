Imports ezLib
''' <summary>
''' Chooses the layers a TIN or DEM is built from, with the drawing scale, the precision and the
''' DEM cell size.
''' </summary>
Public Class frmTri

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Every layer box lists the drawing's layers.
    ''' </summary>
    Private Sub frmTri_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim layers As Collection = AcadUtility.getAllLayerNameFromDoc()
        For Each cb As ComboBox In {ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, ComboBox6}
            For Each name As String In layers
                cb.Items.Add(name)
            Next
        Next
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
