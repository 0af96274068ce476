' Stand-in for the CAD host's API: Autodesk.AutoCAD.Windows (the host's colour dialog), shown as a list of
' the colour index numbers.
Namespace Autodesk.AutoCAD.Windows

    Public Class ColorDialog
        <Flags>
        Public Enum ColorTabs
            ACITab = 1
            TrueColorTab = 2
        End Enum

        Public Property Color As Colors.Color

        ''' <summary>
        ''' The value is ignored in this stub, whereas the host's dialog shows only the tabs chosen
        ''' here.
        ''' </summary>
        Public Sub SetDialogTabs(value As ColorTabs)
        End Sub

        Public Function ShowDialog() As System.Windows.Forms.DialogResult
            Using f As New System.Windows.Forms.Form() With {.Text = "Select Color", .Width = 240, .Height = 120}
                Dim box As New System.Windows.Forms.NumericUpDown() With {.Minimum = 1, .Maximum = 255, .Value = If(Color Is Nothing, 7, Math.Max(1, Math.Min(255, CInt(Color.ColorIndex)))), .Left = 10, .Top = 10}
                Dim ok As New System.Windows.Forms.Button() With {.Text = "OK", .DialogResult = System.Windows.Forms.DialogResult.OK, .Left = 10, .Top = 40}
                f.Controls.AddRange({box, ok})
                f.AcceptButton = ok
                Dim result = f.ShowDialog()
                If result = System.Windows.Forms.DialogResult.OK Then Color = Colors.Color.FromColorIndex(Colors.ColorMethod.ByAci, CShort(box.Value))
                Return result
            End Using
        End Function
    End Class

End Namespace
