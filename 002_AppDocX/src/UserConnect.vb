''' <summary>
''' The grids come from InitializeComponent; only rows 0 and 1 are preset.
''' </summary>
Public Class UserConnect
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Moves the inputs below row down one (insert) or up one (delete), as the grid's rows move,
    ''' puts a new input in the freed slot and shows the active row's input in panel.
    ''' </summary>
    Friend Shared Sub ShiftRows(ByVal inputs() As UserConnect, ByVal panel As System.Windows.Forms.Panel, ByVal row As Integer, ByVal insert As Boolean)
        If row < 0 OrElse row > UBound(inputs) Then Exit Sub
        If insert Then
            For i As Integer = UBound(inputs) To row + 1 Step -1
                inputs(i) = inputs(i - 1)
            Next
            inputs(row) = New UserConnect
        Else
            For i As Integer = row To UBound(inputs) - 1
                inputs(i) = inputs(i + 1)
            Next
            inputs(UBound(inputs)) = New UserConnect
        End If
        panel.Controls.Clear()
        panel.Controls.Add(inputs(row))
    End Sub

End Class
