''' <summary>
''' The grids come from InitializeComponent; only rows 0 and 1 are preset.
''' </summary>
Public Class UserConnect
    Inherits System.Windows.Forms.UserControl

End Class
