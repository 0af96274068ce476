' Stand-in for the CAD host's API: Autodesk.AutoCAD.Customization (menu files).
' A menu file here is plain text of the stand-in's own: "MENUGROUP name", then "PARTIAL path" lines
' (partial menus a main menu lists) and "COMMAND name" lines (the commands a menu offers).
Namespace Autodesk.AutoCAD.Customization

    Public Class CustomizationSection
        Public ReadOnly Property CUIFileName As String
        Public Property MenuGroupName As String = ""
        Public ReadOnly Property PartialCuiFiles As New PartialCuiFileCollection()
        Public ReadOnly Property Commands As New List(Of String)

        Public Sub New(fileName As String)
            CUIFileName = fileName
            If Not IO.File.Exists(fileName) Then Exit Sub
            For Each line In IO.File.ReadAllLines(fileName)
                Dim i = line.IndexOf(" "c)
                If i < 0 Then Continue For
                Dim value = line.Substring(i + 1).Trim()
                Select Case line.Substring(0, i).ToUpperInvariant()
                    Case "MENUGROUP" : MenuGroupName = value
                    Case "PARTIAL" : PartialCuiFiles.Add(value)
                    Case "COMMAND" : Commands.Add(value)
                End Select
            Next
        End Sub

        Public Function Save() As Boolean
            Dim lines As New List(Of String) From {"MENUGROUP " & MenuGroupName}
            lines.AddRange(PartialCuiFiles.Select(Function(p) "PARTIAL " & p))
            lines.AddRange(Commands.Select(Function(c) "COMMAND " & c))
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.GetFullPath(CUIFileName)))
            IO.File.WriteAllLines(CUIFileName, lines)
            Return True
        End Function
    End Class

    Public Class PartialCuiFileCollection
        Inherits List(Of String)

        Public Overloads Function Contains(fileName As String) As Boolean
            Return Me.Any(Function(p) String.Equals(p, fileName, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.LayerManager
End Namespace
