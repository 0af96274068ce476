' Stand-in for the CAD host's API: Autodesk.AutoCAD.EditorInput (the command line and its prompts).
Imports Autodesk.AutoCAD.ApplicationServices

Namespace Autodesk.AutoCAD.EditorInput

    Partial Public Class Editor
        Public ReadOnly Property Document As Document

        Friend Sub New(doc As Document)
            Document = doc
        End Sub

        Public Sub WriteMessage(message As String, ParamArray parameter As Object())
            If parameter IsNot Nothing AndAlso parameter.Length > 0 Then message = String.Format(message, parameter)
            Global.StandIn.Host.Write(message)
        End Sub
    End Class

End Namespace
