Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Acad_Draw.CreateEntities
Imports ezLib
Imports Xunit

Public Class ezLibTests
    ''' <summary>
    ''' Every test point lies on z 0.
    ''' </summary>
    Private Shared Function P(x As Double, y As Double) As Point3d
        Return New Point3d(x, y, 0)
    End Function

    Private Shared Function Arcs() As List(Of Arc)
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim btr As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForRead)
            ' Arcs are returned in the current space's iteration order, so Skip(n) keeps only arcs
            ' added after the count was taken.
            Return btr.Cast(Of ObjectId).Select(Function(id) tr.GetObject(id, OpenMode.ForRead)).OfType(Of Arc).ToList()
        End Using
    End Function

    <Fact>
    Public Sub L1_BothCommandsDrawTheSameArc()
        StandIn.Host.Load(GetType(ArcCommands).Assembly)
        Dim n = Arcs().Count
        ' Both commands run in one call, and each must add one arc.
        StandIn.Host.Run("CCicByDb", "CCirByGe")
        Dim a = Arcs().Skip(n).ToList()
        Assert.Equal(2, a.Count)
        For Each arc In a
            Assert.True(arc.Center.IsEqualTo(Point3d.Origin))
            Assert.Equal(Math.Sqrt(200), arc.Radius, 6)
            Assert.True(arc.StartPoint.IsEqualTo(New Point3d(10, 0, 10)))
            Assert.True(arc.EndPoint.IsEqualTo(New Point3d(0, Math.Sqrt(200), 0)))
            ' The start point, the end point and the origin centre all lie in the plane with
            ' normal (−1,0,1)/√2: (10,0,10)·(−1,0,1) = 0. Each is √200 from the centre.
            Assert.True(arc.Normal.IsEqualTo(New Vector3d(-1, 0, 1).GetNormal()))
        Next
    End Sub

    <Fact>
    Public Sub PointInsideCodes()
        Dim sq = MakeEntities.MakeRectangle(0, 0, 10, 10)
        Dim pts = {P(4, 5), P(15, 5), P(10, 5)}
        ' The points are inside, outside and on the right edge. Both PointinSide methods code
        ' these 1, 0 and 2, while RegionPro codes them 4, 1 and 2.
        Assert.Equal({1, 0, 2}, pts.Select(Function(x) PointinSide.isPointInside(x, sq)))
        Assert.Equal({1, 0, 2}, pts.Select(Function(x) PointinSide.isPointInsideRay(x, sq)))
        Assert.Equal({4, 1, 2}, pts.Select(Function(x) RegionPro.isPointInside(x, sq)))
        sq.Closed = False
        ' Once the rectangle is opened, the same inside point returns 3.
        Assert.Equal(3, PointinSide.isPointInside(pts(0), sq))
    End Sub

    <Fact>
    Public Sub RegionUnionPiecesOutlinesAndIntersection()
        Dim curves As New DBObjectCollection From {MakeEntities.MakeRectangle(0, 0, 10, 10), MakeEntities.MakeRectangle(5, 0, 15, 10), MakeEntities.MakeRectangle(20, 0, 22, 2)}
        Dim union = RegionPro.CreateRegionFromDB(RegionPro.CreateRegionFromPLines(curves), BooleanOperationType.BoolUnite)
        ' The two overlapping squares unite into a 15 × 10 = 150 piece. The separate 2 × 2 square
        ' adds 4, so the total is 154.
        Assert.Equal(154, union.Area, 6)
        Dim outlines = RegionPro.RegionExplode(union).Cast(Of Region).Select(Function(r) RegionPro.GetOutPolyline(r))
        Assert.Equal({4.0, 150.0}, outlines.Select(Function(o) Math.Round(o.Area, 6)).OrderBy(Function(a) a))
        Dim part As Region = Nothing
        Dim cut = RegionPro.CreateRegionFromPLine(MakeEntities.MakeRectangle(10, -5, 30, 5))
        ' The cut box covers 5 × 5 = 25 of the large piece and all 4 of the small one, giving 29.
        ' The ByRef part receives the intersection region.
        Assert.Equal(29, RegionPro.GetAreaRegionIntersect(union, cut, BooleanOperationType.BoolIntersect, part), 6)
        Assert.Equal(29, part.Area, 6)
    End Sub

    <Fact>
    Public Sub CurveToPolylineReverseAndSplit()
        Dim pl = ConvertCurve.ToPolyline(New Arc(Point3d.Origin, 10, 0, Math.PI / 2))
        Assert.True(pl.StartPoint.IsEqualTo(P(10, 0)))
        ' A quarter arc gives a bulge of tan(θ/4) = tan(π/8) ≈ 0.414214.
        Assert.Equal(Math.Tan(Math.PI / 8), pl.GetBulgeAt(0), 9)
        pl.SetBulgeAt(1, 1)
        pl.Closed = True
        AcadUtility.ReversePline(pl)
        Assert.True(pl.StartPoint.IsEqualTo(P(0, 10)))
        ' After reversal the closed polyline starts at the old second vertex, and both bulges
        ' change sign, so each arc turns the other way.
        Assert.Equal({-0.414214, -1}, {pl.GetBulgeAt(0), pl.GetBulgeAt(1)}.Select(Function(b) Math.Round(b, 6)))
        Assert.Equal(2, AcadUtility.SplitLinefromPoints(New Line(P(0, 0), P(10, 0)), New Point3dCollection({P(4, 3)})).Count)
    End Sub
End Class
