' Zooms the active document's view to the drawing extents: the EXTMIN and EXTMAX system variables
' give the corners, and ZoomWin builds a view record centred between them with their width and
' height and makes it the current view.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' 줌 (the same code as ezGeometry's Utility.ZoomExtents).
''' </summary>
Public Class Zoom
    Public Shared Sub ZoomExtents()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim min As Point3d = Core.Application.GetSystemVariable("EXTMIN")
        Dim max As Point3d = Core.Application.GetSystemVariable("EXTMAX")
        'Zoom to Extents
        ZoomWin(ed, min, max)
    End Sub

    Private Shared Sub ZoomWin(ByVal ed As Editor, ByVal min As Point3d, ByVal max As Point3d)
        Dim pmin As New Point2d(min.X, min.Y)
        Dim pmax As New Point2d(max.X, max.Y)

        Dim view As New ViewTableRecord
        ' With EXTMIN (0,0,0) and EXTMAX (100,50,0) the view is centred at (50,25) and is 100 wide
        ' and 50 high; the Z values of the corners are dropped.
        view.CenterPoint = pmin + ((pmax - pmin) / 2.0)
        view.Height = pmax.Y - pmin.Y
        view.Width = pmax.X - pmin.X

        ed.SetCurrentView(view)
    End Sub
End Class
