' Stand-in for the CAD host's API: the members that 005 BrickDraw calls beyond the rest of the stand-in
' (a polyline's segments, the document's transaction manager; the document lock is in ForDwgCutting.vb).
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Partial Public Class Polyline

        Public Function GetLineSegment2dAt(index As Integer) As LineSegment2d
            Return New LineSegment2d(GetPoint2dAt(index), GetPoint2dAt((index + 1) Mod Vertices.Count))
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices

    ''' <summary>The document's transaction manager: the database's one is made of this kind.</summary>
    Public Class TransactionManager
        Inherits DatabaseServices.TransactionManager
    End Class

End Namespace
