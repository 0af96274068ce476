Imports Acad_Draw.CreateEntities
Imports Autodesk.AutoCAD.DatabaseServices
Imports Xunit

''' <summary>009 BDY's outline (B1) and 005 BrickDraw's facings (F1 bricks, F2 panels), called as 003 calls them.</summary>
Public Class BrickDrawTests

    ''' <summary>Empties model space and makes the layers 003's AddLayer makes before it calls 005.</summary>
    Public Sub New()
        ' Erasing every model-space entity in one committed transaction gives each test an empty
        ' drawing, so the OnLayer counts see only what that test draws. xUnit builds a new class
        ' instance for each test, so this runs before every test.
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            For Each id As ObjectId In DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)
                tr.GetObject(id, OpenMode.ForWrite).Erase()
            Next
            tr.Commit()
        End Using
        For Each la In {"CEN", "HID", "NORI", "하단선", "블럭"}
            MakeEntities.CreateNewLayer(la, 1)
        Next
    End Sub

    ''' <summary>
    ''' Returns the 2D bounding box of each non-erased Polyline on the given layer in model space.
    ''' Other entity types are skipped, and the list is in enumeration order, so a test that
    ''' compares positions sorts it first.
    ''' </summary>
    Private Shared Function OnLayer(layer As String) As List(Of (X1 As Double, Y1 As Double, X2 As Double, Y2 As Double))
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim ms As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
            Return ms.Cast(Of ObjectId)().Select(Function(id) tr.GetObject(id, OpenMode.ForRead)).OfType(Of Polyline)().
                Where(Function(p) Not p.IsErased AndAlso p.Layer = layer).Select(Function(p) p.GeometricExtents).
                Select(Function(e) (e.MinPoint.X, e.MinPoint.Y, e.MaxPoint.X, e.MaxPoint.Y)).ToList()
        End Using
    End Function

    ''' <summary>A wall of three stations, 10 m apart: FH 3, 4 and 2 m on level ground (embedment by layer
    ''' 0.2, 0.6, 0.2 m), set up and drawn as 003's Do_WallDraw does it (sizes in mm, rows in m).</summary>
    Private Shared Function DrawWall(facia As Integer, size As Double, Optional caps As Boolean = True,
                                     Optional embedType As Integer = 0, Optional emDeep As Double = 0) As BrickDraw.clsWallDraw
        Dim w As New BrickDraw.clsWallDraw
        w.BrickSize(size, size * 2, 300, 100, 400, 300)
        w.PanelSize(size, size, 0, 0, 0, 300, 1)
        w.b12TopPanel = True
        w.fgCAP = -1
        w.CAPTYPE = caps
        w.EmbedType = embedType
        w.emDeep = emDeep
        w.emPercent = 10
        ' The sixth entry of each station is its distance from the previous one (0, 10, 10 m),
        ' which puts the stations at x = 0, 10000 and 20000 mm; the last entry is the embedment by
        ' layer.
        w.WallDatas = New Collection From {New Object() {"No.0", 0, 3, 0, 0, 0, 0.2}, New Object() {"No.1", 0, 4, 0, 0, 10, 0.6}, New Object() {"No.2", 0, 2, 0, 0, 10, 0.2}}
        w.GridStns = New Collection From {"No.0", "No.2"}
        w.FACIA_TYPE = facia
        Using boxes As New DialogAnswer()
            w.Do_WallDraw(1)
            Assert.Empty(boxes.Texts)
        End Using
        Return w
    End Function

    ''' <summary>The finish level FH (mm) along the wall.</summary>
    Private Shared Function FH(x As Double) As Double
        ' FH is linear between stations: it rises 1000 mm over the first 10000 (slope 1/10) and
        ' falls 2000 over the next 10000 (slope 1/5). For example, x = 15000 gives 4000 - 5000 / 5
        ' = 3000.
        Return If(x <= 10000, 3000 + x / 10, 4000 - (x - 10000) / 5)
    End Function

    <Fact>
    Public Sub B1_OutlineGoesRoundTouchingRectanglesAndAroundTheSeparateOne()
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim objs As New DBObjectCollection()
            For Each r In {MakeEntities.MakeRectangle(0, 0, 100, 50), MakeEntities.MakeRectangle(100, 0, 200, 50), MakeEntities.MakeRectangle(300, 0, 350, 80)}
                r.Layer = "블럭"
                objs.Add(tr.GetObject(MakeEntities.AddEntity(r), OpenMode.ForWrite))
            Next
            Call New BDY.BoundaryPro().Do_OutLine(objs, 1, "외곽", False, True)
            tr.Commit()
        End Using
        ' The first two rectangles share the edge x = 100, so they merge into one outline box
        ' 0..200 by 0..50. The third rectangle stands apart and gets its own box.
        Assert.Equal({(0.0, 0.0, 200.0, 50.0), (300.0, 0.0, 350.0, 80.0)}, OnLayer("외곽").OrderBy(Function(b) b.X1))
        ' The source rectangles stay on their layer after the outline is drawn.
        Assert.Equal(3, OnLayer("블럭").Count)
    End Sub

    <Fact>
    Public Sub F1_BrickFacingFollowsTheWallAndGivesItsOutlineAndHeights()
        Dim w = DrawWall(0, 200)
        ' 10 % embedment below ground 0, the base snapped to whole courses: EL -300 at every station.
        Assert.Equal(-300, w.minEL)
        Assert.Equal(4000, w.maxEL)
        Dim bricks = OnLayer("블럭")
        ' Drawing y equals elevation minus minEL, so y 0 is EL -300 and the finish line sits at FH
        ' + 300. For example, a brick centred at x = 10000 must start below 4300.
        Assert.All(bricks, Sub(b) Assert.True(b.X1 >= 0 AndAlso b.X2 <= 20000 AndAlso b.Y1 >= 0 AndAlso b.Y1 < FH((b.X1 + b.X2) / 2) + 300))
        ' At least one brick reaches the wall end, so the last course is not stopped short of
        ' 20000.
        Assert.Contains(bricks, Function(b) b.X2 = 20000)
        Dim outline = OnLayer("외곽").Single()
        Assert.Equal((0.0, 0.0, 20000.0), (outline.X1, outline.Y1, outline.X2))
        ' The top of the outline must lie within one brick (200) of the peak FH 4000 shifted by
        ' 300.
        Assert.InRange(outline.Y2, 4300 - 200, 4300 + 200)
        Assert.InRange(CDbl(w.getWallFH(10000)(1)), 3800, 4200)
        ' The base is flat, so at the middle station it equals minEL.
        Assert.Equal(-300.0, w.getWallBH(10000)(1))
        Assert.Equal(outline.X1, w.WallBottomLinePL.StartPoint.X)
        Assert.NotEmpty(OnLayer("마감"))
    End Sub

    <Fact>
    Public Sub F2_PanelFacingCoversTheWallInStaggeredColumnsCutToTheTopAndEnd()
        Dim w = DrawWall(1, 1500)
        Assert.Equal(-400, w.minEL)
        Dim panels = OnLayer("블럭")
        ' Every panel starts below the finish line and ends above the base; none stands more than a quarter
        ' panel above the finish line (tops are cut to the nearest half or whole panel).
        Assert.All(panels, Sub(p) Assert.True(p.X1 >= 0 AndAlso p.X2 <= 20000 AndAlso p.Y1 < FH((p.X1 + p.X2) / 2) + 400 AndAlso
                                               p.Y2 > 0 AndAlso p.Y2 <= FH((p.X1 + p.X2) / 2) + 400 + 375))
        ' 20000 / 1500 = 13.33, which gives 13 full columns starting at 0..18000 plus one cut
        ' column starting at 19500, for 14 distinct left edges.
        Assert.Equal(14, panels.Select(Function(p) p.X1).Distinct().Count())
        ' That last column runs from 19500 to 20000, so it is 500 wide.
        Assert.Equal({500.0}, panels.Where(Function(p) p.X2 = 20000).Select(Function(p) p.X2 - p.X1).Distinct())
        ' Neighbouring columns are staggered by half a panel: the lowest panel at x = 1500 starts
        ' 750 above the lowest panel at x = 3000.
        Assert.Equal(750, panels.Where(Function(p) p.X1 = 1500).Min(Function(p) p.Y1) - panels.Where(Function(p) p.X1 = 3000).Min(Function(p) p.Y1))
        Dim outline = OnLayer("외곽").Single()
        Assert.Equal((0.0, 20000.0), (outline.X1, outline.X2))
        Assert.InRange(CDbl(w.getWallFH(10000)(1)), 4000 - 750, 4000 + 750)
        Assert.True(w.getWallBH(10000)(1) <= -400)
    End Sub

    <Theory>
    <InlineData(BrickDraw.Embed.BY_PERCENT, 0, -400)>
    <InlineData(BrickDraw.Embed.BY_SEPARATE, 0.5, -500)>
    <InlineData(BrickDraw.Embed.PERCENT_OR_SEPARATE, 0.45, -450)>
    <InlineData(BrickDraw.Embed.BY_LAYER, 0, -600)>
    <InlineData(BrickDraw.Embed.Library, 0, -300)>
    Public Sub EmbedmentByTypeSetsTheBase(type As Integer, emDeep As Double, minEL As Double)
        ' Each row pairs an embedment type and a depth in m with the expected base EL in mm. A
        ' separate depth of 0.5 m gives -500 and 0.45 m gives -450. By layer, the 0.6 m of the
        ' middle station gives -600.
        Assert.Equal(minEL, DrawWall(1, 1500, embedType:=type, emDeep:=emDeep).minEL)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub WholeCapsStackAtRisersHalfCapsStartOddLevels(whole As Boolean)
        DrawWall(0, 200, caps:=whole)
        Dim caps = OnLayer("마감")
        ' Whole caps must have some cap whose bottom lies on another cap's top while overlapping
        ' it in x; half caps must have none.
        Assert.Equal(whole, caps.Any(Function(a) caps.Any(Function(b) b.Y1 = a.Y2 AndAlso b.X1 < a.X2 AndAlso b.X2 > a.X1)))
        ' Half caps show up as more than five caps that are exactly one brick (200) wide.
        Assert.Equal(Not whole, caps.Where(Function(c) c.X2 - c.X1 = 200).Count() > 5)
    End Sub
End Class
