Imports Acad_Draw.CreateEntities
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Xunit

''' <summary>007: the wall's profile drawing cut into sheets (each test on a new drawing, the other one put back after).</summary>
Public Class DwgCuttingTests
    Implements IDisposable
    ''' <summary>
    ''' The active document is captured at construction, so Dispose can restore it after the
    ''' constructor switches to a new Document.
    ''' </summary>
    Private ReadOnly other As Document = Core.Application.DocumentManager.MdiActiveDocument
    Private ReadOnly bricks As New List(Of (X1 As Double, X2 As Double, Y As Double))

    Public Sub New()
        Core.Application.DocumentManager.MdiActiveDocument = New Document()
        For Each la In {"SCALE", "TABLE", "TABLE1", "TABLE2", "TEXT", "블럭", "cen", "HID", "DIM", "DTXT"}
            MakeEntities.CreateNewLayer(la, 3)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Core.Application.DocumentManager.MdiActiveDocument = other
    End Sub

    ''' <summary>A 30 m wall drawn like 003's profile: the table's label column left of station 0 (TABLE1,
    ''' TEXT, SCALE), its rows (TABLE) and right edge (TABLE2), two courses of 1500 bricks, the upper one
    ''' staggered, a third-course brick ending on the seam at 10 m, an FH line, a HID line, station texts, circles and a dimension.</summary>
    Private Sub DrawProfile()
        MakeEntities.DrawLine(-8000, 0, -8000, 5000, 7, "SCALE")
        MakeEntities.DrawLine(-6600, -8000, -6600, -11000, 3, "TABLE1")
        MakeEntities.DrawLine(-600, -8000, -600, -11000, 3, "TABLE1")
        MakeEntities.DrawText(-3600, -9000, "측 점", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0, 500, 2, "TEXT")
        For Each y In {-8000, -9500, -11000}
            MakeEntities.DrawLine(-6600, y, 31000, y, 3, "TABLE")
        Next
        MakeEntities.DrawLine(31000, -8000, 31000, -11000, 3, "TABLE2")
        ' This draws 20 bottom bricks covering 0..30000 and an upper course offset by half a
        ' brick. The first upper brick is clipped to 0..750 and the last one ends at 29250.
        For x = 0 To 28500 Step 1500
            bricks.Add((x, x + 1500, 0))
            bricks.Add((Math.Max(0, x - 750), x + 750, 500))
        Next
        ' This closes the upper course at the wall end.
        bricks.Add((29250, 30000, 500))
        ' This brick ends exactly on the 10000 seam, so it belongs only to sheet 0. The overlap
        ' test in C1 needs X2 > s, and for sheet 1 that is false.
        bricks.Add((8500, 10000, 1000))
        For Each b In bricks
            MakeEntities.DrawPLine(New Point2dCollection From {New Point2d(b.X1, b.Y), New Point2d(b.X1, b.Y + 500), New Point2d(b.X2, b.Y + 500), New Point2d(b.X2, b.Y), New Point2d(b.X1, b.Y)}, "블럭", 0, True)
        Next
        ' The line runs from (0, 3000) to (30000, 6000), so y = 3000 + x / 10. The expected cut
        ' ends use the same formula.
        MakeEntities.DrawLine(0, 3000, 30000, 6000, 1, "cen")
        MakeEntities.DrawLine(15000, 0, 15000, 1000, 1, "HID")
        For x = 0 To 30000 Step 10000
            MakeEntities.DrawText(x, -3000, "STA " & x / 1000, TextHorizontalMode.TextLeft, TextVerticalMode.TextBase, Math.PI / 2, 300, 3, "DTXT")
        Next
        MakeEntities.DrawText(12000, 1500, "H=1.0", TextHorizontalMode.TextLeft, TextVerticalMode.TextBase, 0, 300, 3, "DTXT")
        MakeEntities.DrawCircle(New Point3d(5000, -2000, 0), 500, "DTXT", 7)
        MakeEntities.DrawCircle(New Point3d(25000, -2000, 0), 500, "DTXT", 7)
        MakeEntities.DrawAlignedDim(8000, 0, 12000, 0, 10000, -1000, "DIM")
    End Sub

    ''' <summary>Cuts at the stations and returns what each sheet holds, in the drawing's own coordinates
    ''' (sheet k lies 30000 * k right of the drawing and 30000 above its top).</summary>
    Private Shared Function Cut(stations As Double()) As Dictionary(Of Integer, List(Of String))
        ' dy is the vertical shift that moves the drawing's bottom to 30000 above its top.
        ' Describe subtracts it to bring sheet items back to drawing y.
        Dim dy = CType(Core.Application.GetSystemVariable("EXTMAX"), Point3d).Y + 30000 - CType(Core.Application.GetSystemVariable("EXTMIN"), Point3d).Y
        ' Only entities appended after this count are described, which relies on new entities
        ' enumerating after the existing ones.
        Dim before = Ents().Count
        Using boxes As New DialogAnswer()
            Call New DwgCutting.clsDwgCut().Do_ProfileCutting(stations)
            Assert.Empty(boxes.Texts)
        End Using
        ' Sheet k is shifted 30000 * k, so its content spans x from 40000k - 8000 to 40000k +
        ' 11000. Adding 19000 and dividing by 40000 floors to k. For example, sheet 1's SCALE line
        ' at drawing x 2000 lands at 32000, and (32000 + 19000) / 40000 = 1.275 floors to 1.
        Return Ents().Skip(before).GroupBy(Function(e) CInt(Math.Floor((e.GeometricExtents.MinPoint.X + 19000) / 40000))).
            ToDictionary(Function(g) g.Key, Function(g) g.Select(Function(e) Describe(e, 30000 * g.Key, dy)).ToList())
    End Function

    Private Shared Function Ents() As List(Of Entity)
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)(BlockTableRecord.ModelSpace), OpenMode.ForRead)
            Return ms.Cast(Of ObjectId)().Select(Function(id) DirectCast(tr.GetObject(id, OpenMode.ForRead), Entity)).ToList()
        End Using
    End Function

    Private Shared Function Describe(e As Entity, dx As Double, dy As Double) As String
        Dim o As Object = e
        ' Coordinates are shifted back and rounded to whole units, so they compare as exact
        ' strings.
        Dim P = Function(q As Point3d) Math.Round(q.X - dx) & "," & Math.Round(q.Y - dy)
        ' The first matching type wins, and type-specific members are read late-bound through o.
        ' Any other entity is described by its type name, so an unexpected entity still fails the
        ' comparison.
        Select Case True
            Case TypeOf e Is Line : Return "L " & e.Layer & " " & P(o.StartPoint) & " " & P(o.EndPoint)
            Case TypeOf e Is Polyline : Return "P " & e.Layer & " " & P(e.GeometricExtents.MinPoint) & " " & P(e.GeometricExtents.MaxPoint)
            Case TypeOf e Is DBText : Return "T " & e.Layer & " " & o.TextString & " " & P(o.Position)
            Case TypeOf e Is Circle : Return "C " & P(o.Center)
            Case TypeOf e Is AlignedDimension : Return "D " & P(o.XLine1Point) & " " & P(o.XLine2Point) & " " & P(o.DimLinePoint)
        End Select
        Return e.GetType().Name
    End Function

    <Fact>
    Public Sub C1_ProfileCutIntoSheetsTrimmedAtTheSeams()
        DrawProfile()
        Dim sheets = Cut({0, 0, 10000, 20000, 30000})
        ' Texts and circles stay whole on the sheet where they lie, and the station texts on the
        ' seams appear on both neighbouring sheets. The 8000..12000 dimension splits at 10000 with
        ' a recomputed line midpoint. Each seam gets a MATCH LINE text 300 inside it at y 250.
        Dim rest = {
            New String() {"T DTXT STA 0 0,-3000", "T DTXT STA 10 10000,-3000", "C 5000,-2000", "D 8000,0 10000,0 9000,-1000", "T HID MATCH LINE 10300,250"},
            New String() {"T DTXT STA 10 10000,-3000", "T DTXT STA 20 20000,-3000", "T DTXT H=1.0 12000,1500", "L HID 15000,0 15000,1000", "D 10000,0 12000,0 11000,-1000", "T HID MATCH LINE 9700,250", "T HID MATCH LINE 20300,250"},
            New String() {"T DTXT STA 20 20000,-3000", "T DTXT STA 30 30000,-3000", "C 25000,-2000", "T HID MATCH LINE 19700,250"}}
        Assert.Equal(3, sheets.Count)
        For k = 0 To 2
            Dim s = k * 10000, e = s + 10000
            ' The frame sits left of each sheet, the table reaches 1000 past its end; lines and bricks
            ' are cut at the seams; the rest lands where it lies between them.
            Dim expected = New List(Of String) From {
                $"L SCALE {s - 8000},0 {s - 8000},5000", $"L TABLE1 {s - 6600},-8000 {s - 6600},-11000", $"L TABLE1 {s - 600},-8000 {s - 600},-11000",
                $"T TEXT 측 점 {s - 3600},-9000", $"L TABLE2 {e + 1000},-8000 {e + 1000},-11000", $"L cen {s},{3000 + s / 10} {e},{3000 + e / 10}"}
            ' Table rows run from the label column at s - 6600 to 1000 past the sheet end.
            expected.AddRange({-8000, -9500, -11000}.Select(Function(y) $"L TABLE {s - 6600},{y} {e + 1000},{y}"))
            ' A brick goes on a sheet when it overlaps the sheet strictly, clipped to [s, e]. For
            ' example, the upper brick 9750..11250 becomes 9750..10000 on sheet 0 and 10000..11250
            ' on sheet 1.
            expected.AddRange(bricks.Where(Function(b) b.X1 < e AndAlso b.X2 > s).Select(Function(b) $"P 블럭 {Math.Max(b.X1, s)},{b.Y} {Math.Min(b.X2, e)},{b.Y + 500}"))
            expected.AddRange(rest(k))
            ' Both sides are sorted, because the order in which entities are created is not part
            ' of the check.
            Assert.Equal(expected.OrderBy(Function(d) d), sheets(k).OrderBy(Function(d) d))
        Next
    End Sub

    <Fact>
    Public Sub C2_ReversedLinesAndDimensionsAndLongBricksTrimmedOnBothSides()
        DrawProfile()
        ' The reversed line must keep its direction on each sheet, starting from the sheet end.
        MakeEntities.DrawLine(30000, 6000, 0, 3000, 1, "cen")
        MakeEntities.DrawAlignedDim(12000, 0, 8000, 0, 10000, -1000, "DIM")
        ' This brick spans all three sheets, so on sheet 1 it is trimmed on both sides to
        ' 10000..20000.
        MakeEntities.DrawPLine(New Point2dCollection From {New Point2d(5000, 1500), New Point2d(5000, 2000), New Point2d(25000, 2000), New Point2d(25000, 1500), New Point2d(5000, 1500)}, "블럭", 0, True)
        Dim sheets = Cut({0, 0, 10000, 20000, 30000})
        For k = 0 To 2
            Dim s = k * 10000, e = s + 10000
            Assert.Contains($"L cen {e},{3000 + e / 10} {s},{3000 + s / 10}", sheets(k))
            Assert.Contains($"P 블럭 {Math.Max(5000, s)},1500 {Math.Min(25000, e)},2000", sheets(k))
        Next
        ' The reversed dimension keeps its point order; only its line midpoint moves to 9000.
        Assert.Contains("D 10000,0 8000,0 9000,-1000", sheets(0))
        Assert.Contains("D 12000,0 10000,0 11000,-1000", sheets(1))
    End Sub
End Class
