''' <summary>
''' Returns a default XML path under the user's Documents folder, choosing one file when the
''' GridType setting is 0 and another otherwise.
''' </summary>
Public Class Settings

    Public Shared Function getDefaultXml() As String
        If My.Settings.GridType = 0 Then
            Return My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\기본값지오그리드.xml"
        Else
            Return My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\기본값띠형그리드.xml"
        End If

    End Function

End Class
