' Gives shared access to the active document's command-line editor and writes messages there.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Public Class Util
    Private Declare Ansi Function acedCmd Lib "exe" (ByVal vlist As IntPtr) As Integer

    Public kOrigin As Point3d
    Public kXAxis As Vector3d
    Public kYAxis As Vector3d
    Public kZAxis As Vector3d

    Public Shared ReadOnly Property AcadEditor As Editor
        Get
            ' Requires an active document. With none open, there is no editor to return.
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        End Get
    End Property

    'Writes the specified message to the MdiActiveDocument Editor
    Public Shared Sub Output(ByVal [message] As String)
        ' The leading line feed starts each message on a fresh command-line line.
        AcadEditor.WriteMessage(vbLf & [message])
    End Sub
End Class
