Imports Autodesk.AutoCAD.DatabaseServices
Imports Acad_Draw.CreateEntities

''' <summary>
''' 외곽 바운더리: the outer boundary of closed polylines, drawn as polylines on a layer. The regions
''' of ezLib's RegionPro do the tracing: the polylines become regions, are united, and each piece
''' of the union gives its outer polyline.
''' </summary>
Public Class BoundaryPro

    ''' <summary>
    ''' mode 1 is External (the only one traced here); bErase erases the source polylines and bDraw
    ''' adds the outlines on sLayer. May be called while the caller's transaction is open.
    ''' </summary>
    Public Sub Do_OutLine(ByVal objs As DBObjectCollection, ByVal mode As Integer, ByVal sLayer As String, ByVal bErase As Boolean, ByVal bDraw As Boolean)
        _bOriginalErase = bErase
        _bDraw = bDraw
        If mode <> 1 OrElse objs.Count = 0 Then Exit Sub

        Dim rgns As DBObjectCollection = ezLib.RegionPro.CreateRegionFromPLines(objs)
        If rgns.Count = 0 Then Exit Sub
        Dim rgn As Region = ezLib.RegionPro.CreateRegionFromDB(rgns, BooleanOperationType.BoolUnite)
        If _bDraw Then
            MakeEntities.CreateNewLayer(sLayer, _iOutSideColor)
            For Each piece As Region In ezLib.RegionPro.RegionExplode(rgn)
                Dim pl As Polyline = ezLib.RegionPro.GetOutPolyline(piece)
                If pl Is Nothing Then Continue For
                pl.Layer = sLayer
                MakeEntities.AddEntity(pl)
            Next
        End If
        If _bOriginalErase Then
            For Each ent As Entity In objs
                ent.Erase()
            Next
        End If
    End Sub
End Class
