Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Acad_Draw.CreateEntities
Imports ezLib
Imports Xunit

Public Class ezLibTests
    Private Shared Function P(x As Double, y As Double) As Point3d
        Return New Point3d(x, y, 0)
    End Function

    Private Shared Function Add(ent As Entity, la As String, co As Integer) As Entity
        MakeEntities.CreateNewLayer(la, 7)
        ent.Layer = la
        ent.ColorIndex = co
        MakeEntities.AddEntity(ent)
        Return ent
    End Function

    Private Shared Function Arcs() As List(Of Arc)
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim btr As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForRead)
            Return btr.Cast(Of ObjectId).Select(Function(id) tr.GetObject(id, OpenMode.ForRead)).OfType(Of Arc).ToList()
        End Using
    End Function

    <Fact>
    Public Sub L1_BothCommandsDrawTheSameArc()
        StandIn.Host.Load(GetType(ArcCommands).Assembly)
        Dim n = Arcs().Count
        StandIn.Host.Run("CCicByDb", "CCirByGe")
        Dim a = Arcs().Skip(n).ToList()
        Assert.Equal(2, a.Count)
        For Each arc In a
            Assert.True(arc.Center.IsEqualTo(Point3d.Origin))
            Assert.Equal(Math.Sqrt(200), arc.Radius, 6)
            Assert.True(arc.StartPoint.IsEqualTo(New Point3d(10, 0, 10)))
            Assert.True(arc.EndPoint.IsEqualTo(New Point3d(0, Math.Sqrt(200), 0)))
            Assert.True(arc.Normal.IsEqualTo(New Vector3d(-1, 0, 1).GetNormal()))
        Next
    End Sub

    <Fact>
    Public Sub SelectionByTypesLayersColourWindowAndFence()
        Add(MakeEntities.MakeRectangle(0, 0, 10, 10), "EZSEL1", 1)
        Add(New Line(P(0, 20), P(10, 20)), "EZSEL1", 1)
        Add(MakeEntities.MakeRectangle(20, 0, 30, 10), "EZSEL2", 2)
        Assert.Equal(1, SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE", "EZSEL1", -1).Value.Count)
        Assert.Equal(2, SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE", "EZSEL1,EZSEL2", -1).Value.Count)
        Assert.Equal(1, SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE", "EZSEL1,EZSEL2", 2).Value.Count)
        Assert.Equal(2, SelectSet.GetEntitysAll("EZSEL1").Value.Count)
        Assert.Equal(1, SelectSet.SelectFence(New Point3dCollection({P(5, -5), P(5, 25)}), "LINE", "EZSEL1", -1).Value.Count)
        Assert.Equal(1, SelectSet.GetEntitysCrossingWindow("LWPOLYLINE", "EZSEL1,EZSEL2", P(8, 8), P(12, 12), -1).Value.Count)
        AcadUtility.EraseEntityFromLayerName("EZSEL1")
        Assert.NotEqual(PromptStatus.OK, SelectSet.GetEntitysAll("EZSEL1").Status)
    End Sub

    <Fact>
    Public Sub PointInsideCodes()
        Dim sq = MakeEntities.MakeRectangle(0, 0, 10, 10)
        Dim pts = {P(4, 5), P(15, 5), P(10, 5)}
        Assert.Equal({1, 0, 2}, pts.Select(Function(x) PointinSide.isPointInside(x, sq)))
        Assert.Equal({1, 0, 2}, pts.Select(Function(x) PointinSide.isPointInsideRay(x, sq)))
        Assert.Equal({4, 1, 2}, pts.Select(Function(x) RegionPro.isPointInside(x, sq)))
        sq.Closed = False
        Assert.Equal(3, PointinSide.isPointInside(pts(0), sq))
    End Sub

    <Fact>
    Public Sub RegionUnionPiecesOutlinesAndIntersection()
        Dim curves As New DBObjectCollection From {MakeEntities.MakeRectangle(0, 0, 10, 10), MakeEntities.MakeRectangle(5, 0, 15, 10), MakeEntities.MakeRectangle(20, 0, 22, 2)}
        Dim union = RegionPro.CreateRegionFromDB(RegionPro.CreateRegionFromPLines(curves), BooleanOperationType.BoolUnite)
        Assert.Equal(154, union.Area, 6)
        Dim outlines = RegionPro.RegionExplode(union).Cast(Of Region).Select(Function(r) RegionPro.GetOutPolyline(r))
        Assert.Equal({4.0, 150.0}, outlines.Select(Function(o) Math.Round(o.Area, 6)).OrderBy(Function(a) a))
        Dim part As Region = Nothing
        Dim cut = RegionPro.CreateRegionFromPLine(MakeEntities.MakeRectangle(10, -5, 30, 5))
        Assert.Equal(29, RegionPro.GetAreaRegionIntersect(union, cut, BooleanOperationType.BoolIntersect, part), 6)
        Assert.Equal(29, part.Area, 6)
    End Sub

    <Fact>
    Public Sub CurveToPolylineReverseAndSplit()
        Dim pl = ConvertCurve.ToPolyline(New Arc(Point3d.Origin, 10, 0, Math.PI / 2))
        Assert.True(pl.StartPoint.IsEqualTo(P(10, 0)))
        Assert.Equal(Math.Tan(Math.PI / 8), pl.GetBulgeAt(0), 9)
        pl.SetBulgeAt(1, 1)
        pl.Closed = True
        AcadUtility.ReversePline(pl)
        Assert.True(pl.StartPoint.IsEqualTo(P(0, 10)))
        Assert.Equal({-0.414214, -1}, {pl.GetBulgeAt(0), pl.GetBulgeAt(1)}.Select(Function(b) Math.Round(b, 6)))
        Assert.Equal(2, AcadUtility.SplitLinefromPoints(New Line(P(0, 0), P(10, 0)), New Point3dCollection({P(4, 3)})).Count)
    End Sub

    <Fact>
    Public Sub ChainStationTextAndLineCrossingCodes()
        Dim L = "", R = ""
        Assert.Equal("NO.12+5.30", ezFunction.ChainDist2No(245.3, 20, 0, 2, L, R))
        Assert.Equal({"NO.12", "+5.30"}, {L, R})
        Assert.Equal("NO.0-5.00", ezFunction.ChainDist2No(-5, 20, 0, 2, L, R))
        Assert.Equal("NO.3+0.00(1.50)", ezFunction.ChainDist2No(60, 20, 1.5, 2, L, R))
        Dim x, y As Double
        Assert.Equal(1, ezFunction.Line_InterPoint(0, 0, 10, 0, 5, -5, 5, 5, x, y))
        Assert.Equal({5.0, 0.0}, {x, y})
        Assert.Equal(2, ezFunction.Line_InterPoint(0, 0, 10, 0, 5, 1, 5, 5, x, y))
        Assert.Equal(3, ezFunction.Line_InterPoint(0, 0, 10, 0, 12, 1, 12, 5, x, y))
        Assert.Equal(12.0, x)
        Assert.Equal(0, ezFunction.Line_InterPoint(0, 0, 10, 0, 0, 1, 10, 1, x, y))
    End Sub
End Class
