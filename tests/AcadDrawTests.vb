Imports System.IO
Imports Acad_Draw.CreateEntities
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Xunit

''' <summary>
''' Every test measures what a command drew by counting model space before and after it runs, so the
''' checks do not depend on entities left in the working database by earlier tests; each test also
''' draws at its own coordinates (1000, 2000, 3000, 4000, 5000) so picks and selection windows hit
''' only its own entities.
''' </summary>
Public Class AcadDrawTests

    Public Sub New()
        ' xUnit builds a new instance for every test, so the host loads the assembly that holds
        ' Acad_Draw.Commands1 before each test; this makes the command names that the tests pass
        ' to Run known to the host.
        StandIn.Host.Load(GetType(Acad_Draw.Commands1).Assembly)
    End Sub

    ''' <summary>The entities of model space, in the order they were added.</summary>
    Private Shared Function Ents() As List(Of Entity)
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim ms As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
            ' ToList runs inside the Using block because the Select is lazy: enumerating it after
            ' the transaction is disposed would call GetObject on a finished transaction. Model
            ' space is read in its own iteration order, which the tests take as the order of
            ' adding.
            Return ms.Cast(Of ObjectId)().Select(Function(id) DirectCast(tr.GetObject(id, OpenMode.ForRead), Entity)).ToList()
        End Using
    End Function

    ''' <summary>Runs a command with its answers and returns the entities it added to model space.</summary>
    Private Shared Function Added(ParamArray lines As String()) As List(Of Entity)
        ' Added relies on new entities coming at the end of model space: with 10 entities before
        ' and 3 added, Skip(10) returns just those 3. A command that erased earlier entities would
        ' shift the skip and hide some new ones.
        Dim before = Ents().Count
        StandIn.Host.Run(lines)
        Return Ents().Skip(before).ToList()
    End Function

    <Fact>
    Public Sub A1_DrawingSamplesAddTheirEntities()
        Dim circles = Added("AddCircle").Cast(Of Circle)().ToList()
        ' The radii are rounded to 6 places so that computed values compare equal to 20, 30 and
        ' 40; all three circles share the centre (100,100,0).
        Assert.Equal({20.0, 30.0, 40.0}, circles.Select(Function(c) Math.Round(c.Radius, 6)))
        Assert.All(circles, Sub(c) Assert.Equal(New Point3d(100, 100, 0), c.Center))
        ' OfType keeps only the arcs among whatever AddArc added.
        Dim arcs = Added("AddArc").OfType(Of Arc)().ToList()
        Assert.Equal(4, arcs.Count)
        ' The arcs close a loop: the first starts at the corner (0,0) where the last ends.
        Assert.Equal(0, arcs(0).StartPoint.DistanceTo(arcs(3).EndPoint), 6)
        Dim plines = Added("AddPolyline")
        Assert.Equal(5, plines.OfType(Of Polyline)().Count())
        Assert.Single(plines.OfType(Of Polyline3d)())
        ' Single throws unless exactly one of the five light polylines has six vertices; that one
        ' is the hexagon, which must be closed.
        Dim hexagon = plines.OfType(Of Polyline)().Single(Function(p) p.NumberOfVertices = 6)
        Assert.True(hexagon.Closed)
        Assert.Equal(2, Added("AddEllipse").OfType(Of Ellipse)().Count())
        Assert.Equal(2, Added("AddSpline").OfType(Of Spline)().Count())
        ' The two MText contents are compared in the order the command added them.
        Assert.Equal({"鮫굇묏撚댕欺", "Sample Institute of Technology"}, Added("AddText").Cast(Of MText)().Select(Function(t) t.Contents))
        Dim dims = Added("AddDimension")
        Assert.Equal(5, dims.OfType(Of Line)().Count())
        Assert.Equal(3, dims.OfType(Of RotatedDimension)().Count())
        ' The first rotated dimension must measure 40 to 6 places; the other counts check five
        ' lines, three rotated, one aligned and two ordinate dimensions.
        Assert.Equal(40, dims.OfType(Of RotatedDimension)().First().Measurement, 6)
        Assert.Single(dims.OfType(Of AlignedDimension)())
        Assert.Equal(2, dims.OfType(Of OrdinateDimension)().Count())
    End Sub

    <Fact>
    Public Sub A2_A3_RegionsAndHatchFromSelectedBoundaries()
        ' A circle of radius 10 (area about 314.16) and a 20 by 10 rectangle (area 200) are drawn,
        ' both inside the window from (980,-20) to (1050,20) that answers AddRegion.
        MakeEntities.DrawCircle(New Point3d(1000, 0, 0), 10, "0", 0)
        MakeEntities.AddEntity(MakeEntities.MakeRectangle(1020, 0, 1040, 10))
        Dim regions = Added("AddRegion", "W 980,-20 1050,20").OfType(Of Region)().ToList()
        Assert.Equal(2, regions.Count)
        ' The smaller region is the rectangle's, 20 × 10 = 200, so Min picks it out from the
        ' circle's.
        Assert.Equal(200, regions.Min(Function(r) r.Area), 6)
        ' The output is split on line feeds and only its last line is checked, which must hold the
        ' region count 2.
        Assert.Contains("2", StandIn.Host.Output.ToString().Split(ChrW(10)).Last())
        ' The hatch takes the pattern the command names.
        Dim boundary = MakeEntities.AddEntity(MakeEntities.MakeRectangle(1100, 0, 1110, 10))
        ' The window from (1090,-5) to (1120,15) holds just the new 10 by 10 rectangle, so the
        ' hatch area is 100.
        Dim hatch = Added("AddHatch", "W 1090,-5 1120,15").Cast(Of Hatch)().Single()
        Assert.Equal("SOLID", hatch.PatternName)
        Assert.Equal(100, hatch.Area, 6)
        ' It is associative: its boundary tells it of the boundary's changes.
        Assert.True(DirectCast(MakeEntities.GetEntityObjectId(boundary, OpenMode.ForRead), Entity).HasPersistentReactor(hatch.ObjectId))
    End Sub

    <Fact>
    Public Sub A4_GetEntsColoursTheLinesOfTheLayerOrSaysItIsMissing()
        Dim layer = "꿎桿"
        ' The missing-layer branch is only exercised when the layer does not exist yet; GetEnts
        ' then prints the quoted layer name, and the layer is created with colour 3 so the rest of
        ' the test can draw on it.
        If Not LayerExists(layer) Then
            StandIn.Host.Run("GetEnts")
            Assert.Contains("""꿎桿""", StandIn.Host.Output.ToString())
            MakeEntities.CreateNewLayer(layer, 3)
        End If
        Dim onLayer = MakeEntities.DrawLine(0, 2000, 10, 2000, 0, layer)
        Dim other = MakeEntities.DrawLine(0, 2010, 10, 2010, 0, "0")
        StandIn.Host.Run("GetEnts")
        ' After GetEnts the line on the layer has colour index 1, while the line on layer "0"
        ' keeps 256, which in AutoCAD means ByLayer.
        Assert.Equal(1, DirectCast(MakeEntities.GetEntityObjectId(onLayer, OpenMode.ForRead), Entity).ColorIndex)
        Assert.Equal(256, DirectCast(MakeEntities.GetEntityObjectId(other, OpenMode.ForRead), Entity).ColorIndex)
    End Sub

    Private Shared Function LayerExists(name As String) As Boolean
        Using tr = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            ' The transaction is disposed without a commit; it is used only to read the layer
            ' table.
            Return DirectCast(tr.GetObject(HostApplicationServices.WorkingDatabase.LayerTableId, OpenMode.ForRead), LayerTable).Has(name)
        End Using
    End Function

    <Fact>
    Public Sub A5_MoveCircleMovesThePickedCircleAndStopsOnCancel()
        Dim id = MakeEntities.DrawCircle(New Point3d(3000, 0, 0), 5, "0", 0)
        Dim circle = DirectCast(MakeEntities.GetEntityObjectId(id, OpenMode.ForRead), Circle)
        ' The answers pick (3005,0), a point on the circle of radius 5 about (3000,0), then give
        ' the base point (3000,0) and the destination (3100,50), so the centre moves by (100,50).
        StandIn.Host.Run("MoveCircle", "3005,0", "3000,0", "3100,50")
        Assert.Equal(New Point3d(3100, 50, 0), circle.Center)
        ' The second run picks the moved circle at (3105,50) and then cancels; the centre must
        ' stay at (3100,50), so cancelling leaves the circle where it was.
        StandIn.Host.Run("MoveCircle", "3105,50", "*Cancel*")
        Assert.Equal(New Point3d(3100, 50, 0), circle.Center)
    End Sub

    <Fact>
    Public Sub A6_SolidCommandsAddSolids()
        ' The box is moved to (100,100,100), and the cylinder's top is as wide as its base.
        Dim box = Added("AddBox").OfType(Of Solid3d)().Single()
        ' The box's extents must have their lowest corner at (80,75,85).
        Assert.Equal(New Point3d(80, 75, 85), box.GeometricExtents.MinPoint)
        Assert.Single(Added("AddCylinder").OfType(Of Solid3d)())
        StandIn.Host.Run("LISTALL")
        ' LISTALL prints one line per entity; the last line that mentions a frustum, the cylinder,
        ' must report a top radius of 10.
        Assert.Contains("top radius 10", StandIn.Host.Output.ToString().Split(ChrW(10)).Last(Function(l) l.Contains("frustum")))
        Dim spire = Added("AddSpire")
        Assert.Single(spire.OfType(Of Region)())
        Assert.Single(spire.OfType(Of Solid3d)())
        Assert.Single(Added("RevolveEnt").OfType(Of Solid3d)())
    End Sub

    <Fact>
    Public Sub A7_AddBlkDefinesTheBlockTypedAndNothingOnCancel()
        Dim db = HostApplicationServices.WorkingDatabase
        ' The first run defines the block CROSS; the second run, cancelled, must leave the number
        ' of block table records as it was.
        StandIn.Host.Run("AddBlk", "CROSS")
        Using tr = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim blocks = bt.Cast(Of ObjectId)().Count()
            StandIn.Host.Run("AddBlk", "*Cancel*")
            Assert.Equal(blocks, bt.Cast(Of ObjectId)().Count())
            Dim cross As BlockTableRecord = tr.GetObject(bt("CROSS"), OpenMode.ForRead)
            Dim parts = cross.Cast(Of ObjectId)().Select(Function(i) tr.GetObject(i, OpenMode.ForRead)).ToList()
            Assert.Equal(2, parts.OfType(Of Line)().Count())
            ' CROSS holds two lines and exactly one circle, of radius 6.
            Assert.Equal(6, parts.OfType(Of Circle)().Single().Radius)
        End Using
    End Sub

    <Fact>
    Public Sub A8_DimensionStylesAreCopiedAndShown()
        StandIn.Host.Run("CopyDimStyles")
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim dst As DimStyleTable = tr.GetObject(db.DimStyleTableId, OpenMode.ForRead)
            Assert.True(dst.Has("Style 1 copied from a dim") AndAlso dst.Has("Style 2 copied from Style 1") AndAlso dst.Has("Style 3 copied from the running drawing values"))
        End Using
        ' DialogAnswer gathers the texts of the message boxes shown while it is alive; GetDimStlye
        ' shows two, one for each way of reading the current style.
        Using boxes As New DialogAnswer()
            StandIn.Host.Run("GetDimStlye")
            Assert.Equal({"First method: Standard", "Second method: Standard"}, boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub A9_EnlNamesTheLayoutOfThePickedEntity()
        MakeEntities.DrawLine(0, 4000, 10, 4000, 0, "0")
        ' The pick (5,4000) lies on the line just drawn in model space, so the output must end
        ' with the layout name Model.
        StandIn.Host.Run("enl", "5,4000")
        Assert.EndsWith("belongs to is Model", StandIn.Host.Output.ToString())
    End Sub

    <Fact>
    Public Sub A10_PageSetupsDevicesAndMedia()
        Dim db = HostApplicationServices.WorkingDatabase
        Dim lm = LayoutManager.Current
        ' The layouts are only created when missing, so the test can run against a database that
        ' already has them.
        If lm.GetLayoutId("layout3").IsNull Then lm.CreateLayout("layout3")
        If lm.GetLayoutId("배치1").IsNull Then lm.CreateLayout("배치1")
        Using tr = db.TransactionManager.StartTransaction()
            Dim ps As New PlotSettings(False) With {.PlotSettingsName = "test"}
            PlotSettingsValidator.Current.SetPlotConfigurationName(ps, "DWG To PDF.pc3", "ISO_full_bleed_A1_(594.00_x_841.00_MM)")
            ps.AddToPlotSettingsDictionary(db)
            ' The page setup "test" is committed, with the PDF device and A1 media, before the
            ' commands run, so that they can find it in the plot settings dictionary.
            tr.AddNewlyCreatedDBObject(ps, True)
            tr.Commit()
        End Using
        ' One Run call feeds three commands in sequence; "2", "297" and "420" answer the last one.
        StandIn.Host.Run("AssignPageSetupToLayout", "setNonePlotConfig", "SetClosestMediaNameCmd", "2", "297", "420")
        Dim layout = Function(name As String) DirectCast(lm.GetLayoutId(name).GetObject(OpenMode.ForRead), Layout)
        Assert.Equal("ISO_full_bleed_A1_(594.00_x_841.00_MM)", layout("layout3").CanonicalMediaName)
        Assert.Equal("None", layout("Layout1").PlotConfigurationName)
        Assert.Equal("ISO_A4_(210.00_x_297.00_MM)", layout("Layout1").CanonicalMediaName)
        Assert.Equal("DWG To PDF.pc3", layout("배치1").PlotConfigurationName)
        Assert.Equal("ISO_full_bleed_A3_(297.00_x_420.00_MM)", layout("배치1").CanonicalMediaName)
        Assert.Equal(PlotRotation.Degrees000, layout("배치1").PlotRotation)
        ' A portrait 297 by 420 request gives 배치1 the full-bleed A3 sheet unrotated, while Layout1
        ' gets A4 media turned 90 degrees.
        Assert.Equal(PlotRotation.Degrees090, layout("Layout1").PlotRotation)
        ' A landscape page takes the same sheet turned.
        StandIn.Host.Run("SetClosestMediaNameCmd", "2", "420", "297")
        Assert.Equal("ISO_full_bleed_A3_(297.00_x_420.00_MM)", layout("배치1").CanonicalMediaName)
        Assert.Equal(PlotRotation.Degrees090, layout("배치1").PlotRotation)
    End Sub

    <Fact>
    Public Sub A11_HelpersDrawWhatTheOtherPartsAsk()
        Dim db = HostApplicationServices.WorkingDatabase
        ' AutoCAD layer names ignore case, so "dim" names the same record as "DIM"; the later
        ' checks show that the second CreateNewLayer keeps colour 2 and that the layer ends up on.
        MakeEntities.CreateNewLayer("DIM", 2)
        MakeEntities.LayerOnOff("DIM", False)
        MakeEntities.CreateNewLayer("dim", 5)
        Dim before = Ents().Count
        MakeEntities.DrawLine(New Point3d(0, 5000, 0), New Point3d(10, 5000, 0), "DIM", 3)
        Dim pts As New Point2dCollection()
        ' Three points make an open triangle, used as the boundary for the polyline, the solid
        ' fill and the pattern hatch.
        pts.Add(New Point2d(0, 5000)) : pts.Add(New Point2d(10, 5010)) : pts.Add(New Point2d(0, 5010))
        Dim pl = MakeEntities.DrawPLine(pts, "DIM")
        MakeEntities.DrawText(5, 5005, "note", TextHorizontalMode.TextCenter, TextVerticalMode.TextBase, 0, 2.5, 0, "DIM")
        MakeEntities.DrawPoint(New Point3d(1, 5001, 0), "DIM", 0)
        MakeEntities.Draw3DFace(New Point3d(0, 5000, 0), New Point3d(1, 5000, 0), New Point3d(1, 5001, 0), "DIM", 0)
        MakeEntities.DrawSolid(pl, "DIM", 1)
        MakeEntities.DrawHatch(pl, "AR-CONC", 1, , "DIM")
        MakeEntities.DrawAlignedDim(0, 5000, 10, 5000, 10, 4990, "DIM")
        Dim drawn = Ents().Skip(before).ToList()
        ' DrawSolid adds a Hatch, not a Solid, so two hatches follow the Face; every helper puts
        ' its entity on "DIM", as the next check requires.
        Assert.Equal({"Line", "Polyline", "DBText", "DBPoint", "Face", "Hatch", "Hatch", "AlignedDimension"}, drawn.Select(Function(e) e.GetType().Name))
        Assert.All(drawn, Sub(e) Assert.Equal("DIM", e.Layer))
        ' With TextCenter alignment the text's alignment point is the given (5,5005), not its
        ' insertion point.
        Assert.Equal(New Point3d(5, 5005, 0), DirectCast(drawn(2), DBText).AlignmentPoint)
        Assert.Equal({"SOLID", "AR-CONC"}, drawn.OfType(Of Hatch)().Select(Function(h) h.PatternName))
        ' The aligned dimension from (0,5000) to (10,5000) measures 10.
        Assert.Equal(10, DirectCast(drawn.Last(), AlignedDimension).Measurement, 6)
        Using tr = db.TransactionManager.StartTransaction()
            Dim layer As LayerTableRecord = tr.GetObject(DirectCast(tr.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)("dim"), OpenMode.ForRead)
            Assert.False(layer.IsOff)
            Assert.Equal(2, layer.Color.ColorIndex)
            Assert.Equal(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, layer.Color.ColorMethod)
        End Using
    End Sub

    <Fact>
    Public Sub A11_BlocksInsertWhenDefinedAndLoadFromDrawingFiles()
        Dim file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".dwg")
        Dim source As New Database()
        Using tr = source.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(DirectCast(tr.GetObject(source.BlockTableId, OpenMode.ForRead), BlockTable)(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
            ' The source drawing holds one circle of radius 3 at the origin, so a block made from
            ' it spans from -3 to 3 about its insertion point.
            ms.AppendEntity(New Circle(Point3d.Origin, Vector3d.ZAxis, 3))
            tr.Commit()
        End Using
        source.SaveAs(file, DwgVersion.Current)
        Dim before = Ents().Count
        ' Not yet defined: nothing is inserted.
        Assert.True(MakeEntities.BlockExistInsert("pin", 0, 0).IsNull)
        Assert.False(MakeEntities.BlockDBInsert(file, "pin").IsNull)
        MakeEntities.CreateNewLayer("BLK", 1)
        MakeEntities.BlockExistInsert("pin", 10, 20, 0, 0, "BLK")
        MakeEntities.BlockInsertFromFile(file, "table", New Point3d(50, 0, 0), 0, "BLK")
        Dim refs = Ents().Skip(before).Cast(Of BlockReference)().ToList()
        Assert.Equal({"pin", "table"}, refs.Select(Function(r) r.Name))
        Assert.Equal({"BLK", "BLK"}, refs.Select(Function(r) r.Layer))
        Assert.Equal(New Point3d(10, 20, 0), refs(0).Position)
        ' The "table" block is inserted at (50,0,0), so its right edge is at 50 + 3 = 53.
        Assert.Equal(53, refs(1).GeometricExtents.MaxPoint.X, 6)
    End Sub

End Class
