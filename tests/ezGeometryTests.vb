Imports System.IO
Imports System.Windows.Forms
Imports Acad_Draw.CreateEntities
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Xunit

Public Class ezGeometryTests

    ''' <summary>
    ''' Answer keeps the TIN preview picture here; waited counts the ticks on which the preview form
    ''' was seen.
    ''' </summary>
    Private preview As Image
    ''' <summary>
    ''' xUnit builds a new instance for each test, so both fields start at Nothing and 0 in every
    ''' test.
    ''' </summary>
    Private waited As Integer

    ''' <summary>Fills and confirms each dialog of a job as it opens, and closes the TIN preview (keeping its picture).</summary>
    Private Function Answer(fill As Action(Of Form)) As Action(Of Form)
        Return Sub(f As Form)
                   If TypeOf f Is ezGeometry.frmSurface Then
                       preview = Ctl(Of PictureBox)(f, "Picture1").Image
                       waited += 1
                       ' While the picture is still Nothing the form stays open, and DialogAnswer
                       ' calls again on its next 100 ms tick. After 50 ticks, about five seconds,
                       ' the form is closed anyway, so a missing picture fails the NotNull check
                       ' instead of hanging.
                       If preview IsNot Nothing OrElse waited > 50 Then f.Close()
                   ElseIf TypeOf f Is ezGeometry.frmTri OrElse TypeOf f Is ezGeometry.frmChain Then
                       fill(f)
                       Ctl(Of Button)(f, "OK_Button").PerformClick()
                   End If
               End Sub
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        ' Find searches all child controls and the first match is taken; a missing name throws at
        ' once, so a renamed control fails the test rather than leaving a field unfilled.
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>The TIN dialog: ground points and break line layers, scale 1, precision 0.01, DEM cells of 10.</summary>
    Private Shared Sub TinDialog(f As Form)
        Ctl(Of ComboBox)(f, "ComboBox1").Text = "GROUND"
        Ctl(Of ComboBox)(f, "ComboBox2").Text = "BREAK"
        Ctl(Of CheckBox)(f, "CheckBox1").Checked = True
        Ctl(Of TextBox)(f, "txtBox8").Text = "1"
        Ctl(Of TextBox)(f, "txtBox9").Text = "0.01"
        Ctl(Of TextBox)(f, "TextBox1").Text = "10"
    End Sub

    ''' <summary>
    ''' The four box corners span 0..100 in x and y, and the heights run from 10.5 to 20.5. Every
    ''' height ends in .5, so no whole contour level from 11 to 20 passes through a node.
    ''' </summary>
    Private Shared ReadOnly Ground As Point3d() = {P(0, 0, 10.5), P(100, 0, 12.5), P(100, 100, 20.5), P(0, 100, 14.5), P(50, 50, 16.5), P(20, 70, 13.5), P(70, 20, 15.5), P(80, 80, 18.5)}
    ''' <summary>
    ''' The break line runs from (10,40,11.5) to (90,70,19.5) and crosses the box's interior; G8
    ''' checks that no face edge cuts it.
    ''' </summary>
    Private Shared ReadOnly Break As Point3d() = {P(10, 40, 11.5), P(90, 70, 19.5)}

    Public Sub New()
        ' Each test gets an empty drawing and freshly loaded ezGeometry commands, because xUnit
        ' calls this constructor once per test.
        Core.Application.DocumentManager.MdiActiveDocument = New Document()
        StandIn.Host.Load(GetType(ezGeometry.EZClass).Assembly)
    End Sub

    Private Shared Function P(x As Double, y As Double, Optional z As Double = 0) As Point3d
        Return New Point3d(x, y, z)
    End Function

    Private Shared Function Add(Of T As Entity)(ent As T, la As String) As T
        ' The layer is made with colour 7 before it is assigned. The entity itself is returned so
        ' a test can read its Layer or points after a command has changed them.
        MakeEntities.CreateNewLayer(la, 7)
        ent.Layer = la
        MakeEntities.AddEntity(ent)
        Return ent
    End Function

    Private Shared Function PL(ParamArray xy As Double()) As Polyline
        Dim poly As New Polyline()
        ' Numbers are read as x,y pairs, and an odd last number is dropped by the integer
        ' division. For example, PL(0, 0, 100, 0, 100, 50) gives three vertices with zero bulge
        ' and width.
        For i = 0 To xy.Length \ 2 - 1
            poly.AddVertexAt(i, New Point2d(xy(2 * i), xy(2 * i + 1)), 0, 0, 0)
        Next
        Return poly
    End Function

    Private Shared Sub AddTerrain()
        ' The layer names GROUND and BREAK are the ones TinDialog types into the two combo boxes.
        For Each q In Ground
            Add(New DBPoint(q), "GROUND")
        Next
        Add(New Line(Break(0), Break(1)), "BREAK")
    End Sub

    Private Shared Function Ents(Of T As Entity)(Optional la As String = Nothing) As List(Of T)
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForRead)
            ' Entities come back in the current space's iteration order. Tests rely on this with
            ' Skip and Last to pick out what a command added after the existing entities. The
            ' layer match ignores case, and a Nothing layer takes every entity of type T.
            Return ms.Cast(Of ObjectId)().Select(Function(id) tr.GetObject(id, OpenMode.ForRead)).OfType(Of T)().
                Where(Function(e) la Is Nothing OrElse String.Equals(e.Layer, la, StringComparison.OrdinalIgnoreCase)).ToList()
        End Using
    End Function

    ''' <summary>The end points of the lines, in plan, as "x,y" sets (order-free).</summary>
    Private Shared Function Ends(lines As IEnumerable(Of Line)) As List(Of String)
        ' Each point is rounded to three places and the pair is sorted, so a line's direction does
        ' not matter. The line (100,5)-(100,-5) gives "100,-5 100,5". Ordinal sorting puts
        ' "100,..." before "20,...", which is why the expected lists are not in numeric order.
        Return lines.Select(Function(l) String.Join(" ", {l.StartPoint, l.EndPoint}.Select(Function(q) $"{Math.Round(q.X, 3)},{Math.Round(q.Y, 3)}").OrderBy(Function(s) s, StringComparer.Ordinal))).OrderBy(Function(s) s, StringComparer.Ordinal).ToList()
    End Function

    <Fact>
    Public Sub G1_ChainTicksAlongPolylineAfterFlattening()
        ' The centre line runs 100 along x, then 50 up in y, so it is 150 long.
        Add(PL(0, 0, 100, 0, 100, 50), "CL")
        Add(New DBText() With {.Position = P(200, 0, 3), .TextString = "note"}, "X")
        ' The raised line sits at z 5 on another layer. The test checks that the command flattens
        ' it to z 0.
        Dim raised = Add(New Line(P(200, 10, 5), P(210, 10, 5)), "X")
        Dim matchLine = False
        Using boxes As New DialogAnswer(Answer(Sub(f)
                                                   ' matchLine is captured by the lambda, so setting it
                                                   ' to True later switches the second run to the
                                                   ' match-line option.
                                                   Ctl(Of RadioButton)(f, If(matchLine, "rbMatchLine", "RadioButton4")).Checked = True
                                                   Ctl(Of CheckBox)(f, "chkStartNo").Checked = False
                                                   Ctl(Of TextBox)(f, "txtChainDis").Text = "20"
                                                   ' A chain distance of 20 and a section width of 10
                                                   ' give ticks every 20 that reach 5 to each side of
                                                   ' the centre line.
                                                   Ctl(Of TextBox)(f, "txtSectionWidth").Text = "10"
                                               End Sub))
            ' "ALL" answers the selection prompt.
            StandIn.Host.Run("EZ_MKCHAIN", "ALL")
            Assert.Equal(0, raised.StartPoint.Z)
            ' Every 20 from vertex 0 (vertices skipped), then one at vertices 0 and 1, 10 wide across the segment.
            Dim ticks = Ents(Of Line)("CL")
            ' Every tick must be drawn in colour 1.
            Assert.All(ticks, Sub(l) Assert.Equal(1, l.ColorIndex))
            Assert.Equal({"0,-5 0,5", "100,-5 100,5", "105,20 95,20", "105,40 95,40", "20,-5 20,5", "40,-5 40,5", "60,-5 60,5", "80,-5 80,5"}, Ends(ticks))
            ' Match-line mode: each tick runs out to the nearest MATCHLINE curve on either side.
            Core.Application.DocumentManager.MdiActiveDocument = New Document()
            Add(PL(0, 0, 100, 0), "CL")
            Add(New Line(P(-10, 20), P(110, 20)), "MATCHLINE")
            Add(New Line(P(-10, -15), P(110, -15)), "MATCHLINE")
            matchLine = True
            StandIn.Host.Run("EZ_MKCHAIN", "ALL")
            ' With match lines at y -15 and y 20, each tick spans exactly the 35 between them
            ' instead of the fixed width of 10.
            Assert.Equal({"0,-15 0,20", "20,-15 20,20", "40,-15 40,20", "60,-15 60,20", "80,-15 80,20"}, Ends(Ents(Of Line)("CL")))
        End Using
    End Sub

    <Fact>
    Public Sub G2_ChainTicksFromBasePointInPickedDirection()
        ' The prompts answer as follows: "45,0" picks the line, "30,0" is the base point, and
        ' "80,0" gives the direction.
        Add(New Line(P(0, 0), P(100, 0)), "CL2")
        Using New DialogAnswer()
            StandIn.Host.Run("EZAG_XCHAIN", "45,0", "30,0", "80,0")
            ' Skip(1) leaves out the centre line. Stepping 20 from the base point at 30 gives
            ' ticks at 30, 50, 70 and 90, each 10 wide.
            Assert.Equal({"30,-5 30,5", "50,-5 50,5", "70,-5 70,5", "90,-5 90,5"}, Ends(Ents(Of Line)("CL2").Skip(1)))
            ' Backwards the curve is reversed: from 30 towards 0.
            StandIn.Host.Run("EZAG_XCHAIN", "45,0", "30,0", "0,0")
            ' Skip(5) leaves out the centre line and the four ticks from the first run.
            Assert.Equal({"10,-5 10,5", "30,-5 30,5"}, Ends(Ents(Of Line)("CL2").Skip(5)))
        End Using
    End Sub

    <Fact>
    Public Sub G3_StationLabelsAtCrossingSections()
        Add(PL(0, 0, 20, 0, 120, 0), "CL3")
        ' The crossing sections are added out of station order (65 before 40), so the label order
        ' checks that the command sorts them.
        Add(New Line(P(65, -10), P(65, 10)), "CL3")
        Add(New Line(P(40, -10), P(40, 10)), "CL3")
        Using New DialogAnswer()
            StandIn.Host.Run("EZAG_ChnNo", "100,0")
        End Using
        ' Stations from vertex 1 (20): 40 is NO.1+0.00 and 65 is NO.2+5.00, in station order, beside the crossing.
        Dim labels = Ents(Of DBText)("0")
        Assert.Equal({"NO.1+0.00", "NO.2+5.00"}, labels.Select(Function(t) t.TextString))
        ' A rotation of π/2 stands the text upright, along the vertical crossing line.
        Assert.Equal(Math.PI / 2, labels(0).Rotation, 6)
        Assert.True(labels(0).Position.DistanceTo(P(40, 0)) <= 1.5)
    End Sub

    <Fact>
    Public Sub G4_TwoCopiesMovedUp100()
        ' The picked polyline is 20 long: 10 along x, then 10 up.
        Add(PL(0, 0, 10, 0, 10, 10), "P4")
        StandIn.Host.Run("ESL", "5,0")
        ' Skip(1) leaves out the original. The two copies must both start at (0,100) and end at
        ' (10,110), with the length of 20 unchanged.
        Dim copies = Ents(Of Curve)().Skip(1).ToList()
        Assert.Equal(2, copies.Count)
        Assert.All(copies, Sub(c)
                               Assert.Equal(P(0, 100), c.StartPoint)
                               Assert.Equal(P(10, 110), c.EndPoint)
                               Assert.Equal(20, c.GetDistanceAtParameter(c.EndParam), 6)
                           End Sub)
    End Sub

    <Fact>
    Public Sub G5_TinFileFromPointsBreakLineAndSpline()
        AddTerrain()
        ' The spline lies on the GROUND layer, so its samples join the TIN as nodes.
        Add(New Spline(New Point3dCollection({P(10, 10, 11), P(30, 20, 12), P(50, 10, 13)}), 3, 0), "GROUND")
        Dim dir = Path.Combine(Path.GetTempPath(), "ezgeo-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim prefix = Core.Application.GetSystemVariable("DWGPREFIX")
        ' The .tri file is written under DWGPREFIX, so pointing it at a new temp folder isolates
        ' the output. The Finally block restores the old prefix for later tests.
        Core.Application.SetSystemVariable("DWGPREFIX", dir & Path.DirectorySeparatorChar)
        Try
            ' With no layer chosen there is nothing to build: the command ends without an error.
            Dim shown = StandIn.Host.Output.Length
            ' Clearing ComboBox1 leaves no point layer chosen.
            Using boxes As New DialogAnswer(Answer(Sub(f) Ctl(Of ComboBox)(f, "ComboBox1").Text = ""))
                StandIn.Host.Run("EZ_TIN")
                ' The empty-layer run must close without showing any message box.
                Assert.Empty(boxes.Texts)
            End Using
            Assert.DoesNotContain("failed", StandIn.Host.Output.ToString(shown, StandIn.Host.Output.Length - shown))
            Using boxes As New DialogAnswer(Answer(AddressOf TinDialog))
                StandIn.Host.Run("EZ_TIN")
                ' The second run's message boxes must include this completion text, and the
                ' preview form must have shown a picture.
                Assert.Contains("완료", boxes.Texts)
                Assert.NotNull(preview)
            End Using
            Dim rows = File.ReadAllLines(Path.Combine(dir, "Drawing1.tri"))
            Assert.Equal("V1.4", rows(0))
            ' Nodes (box corners, points, break line and spline samples), lines, points; then the extents with z.
            Dim head = rows(1).Split(","c).Select(AddressOf Integer.Parse).ToArray()
            Assert.Equal(8, head(2))
            Assert.True(head(1) > 20)
            ' The head row holds nodes, lines and points in that order. With 21 lines, for
            ' example, there must be at least 4 + 8 + 2 + 21 = 35 nodes.
            Assert.True(head(0) >= 4 + 8 + 2 + head(1))
            ' The third row gives xmin, ymin, xmax, ymax, zmin and zmax. They are parsed with the
            ' invariant culture so a comma decimal setting cannot break the split.
            Assert.Equal({0, 0, 100, 100, 10.5, 20.5}, rows(2).Split(","c).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)))
            ' The rows from rows(3) on list the ground points in Ground's order. rows(6) is the
            ' fourth point, (0,100,14.5).
            Assert.Equal("0,100,14.5", rows(6))
            ' Three header rows, one row per point and one per line: the count leaves no room for
            ' node rows in the file.
            Assert.Equal(3 + 8 + head(1), rows.Length)
        Finally
            Core.Application.SetSystemVariable("DWGPREFIX", prefix)
        End Try
    End Sub

    <Fact>
    Public Sub G6_DemGridOfColouredFaces()
        AddTerrain()
        Using boxes As New DialogAnswer(Answer(AddressOf TinDialog))
            StandIn.Host.Run("EZ_DEM")
        End Using
        Dim faces = Ents(Of Face)("DEM")
        ' DEM cells of 10 over the 100 by 100 box make at least 10 × 10 = 100 faces.
        Assert.True(faces.Count >= 100)
        ' Corners lie on the TIN: at the node (50,50) the surface is the node's height.
        Dim corners = faces.SelectMany(Function(f) Enumerable.Range(0, 3).Select(Function(i) f.GetVertexAt(CShort(i)))).ToList()
        ' (50,50) is both a grid corner at a spacing of 10 and a ground node, so the corners there
        ' must take its height of 16.5 exactly.
        Assert.All(corners.Where(Function(c) c.X = 50 AndAlso c.Y = 50), Sub(c) Assert.Equal(16.5, c.Z, 6))
        Assert.Contains(corners, Function(c) c.X = 50 AndAlso c.Y = 50)
        ' No grid corner may lie above or below the highest and lowest input heights.
        Assert.All(corners, Sub(c) Assert.InRange(c.Z, 10.5, 20.5))
        Assert.True(faces.Select(Function(f) f.ColorIndex).Distinct().Count() > 3)
    End Sub

    <Fact>
    Public Sub G7_ContourLinesAtWholeLevelsWithXData()
        AddTerrain()
        Using boxes As New DialogAnswer(Answer(AddressOf TinDialog))
            ' "CMAIN" and "CSUB" answer the prompts for the main and sub contour layers.
            StandIn.Host.Run("EZ_CONTOUR", "CMAIN", "CSUB")
        End Using
        Dim main = Ents(Of Line)("CMAIN"), subs = Ents(Of Line)("CSUB")
        Assert.NotEmpty(main)
        Assert.NotEmpty(subs)
        ' Levels 11..20 every 1; every fifth (15, 20) on the main layer; each line flat at its level and tagged.
        For Each l In main.Concat(subs)
            Assert.Equal(l.StartPoint.Z, l.EndPoint.Z, 4)
            Dim z = Math.Round(l.StartPoint.Z, 4)
            ' z is rounded to 4 places first, so a value that differs from a whole number only
            ' past the 4th decimal still counts as on a whole level.
            Assert.Equal(Math.Round(z), z)
            Assert.Equal(z Mod 5 = 0, l.Layer = "CMAIN")
            ' The first XData entry is the application name each contour line is tagged with.
            Assert.Equal("_EZAUTOELE", l.XData.AsArray()(0).Value)
        Next
        Assert.Equal({11.0, 12, 13, 14, 16, 17, 18, 19}, subs.Select(Function(l) Math.Round(l.StartPoint.Z)).Distinct().OrderBy(Function(z) z))
        ' A drawing scale of 5 draws the same lines at every level.
        Using boxes As New DialogAnswer(Answer(Sub(f)
                                                   TinDialog(f)
                                                   Ctl(Of TextBox)(f, "txtBox8").Text = "5"
                                               End Sub))
            StandIn.Host.Run("EZ_CONTOUR", "CMAIN5", "CSUB5")
        End Using
        ' PerLevel gives one "level:count" string per level, such as "15:6", so the two runs are
        ' compared by how many lines they draw at each level.
        Dim PerLevel = Function(ls As IEnumerable(Of Line)) ls.GroupBy(Function(l) Math.Round(l.StartPoint.Z)).OrderBy(Function(g) g.Key).Select(Function(g) g.Key & ":" & g.Count())
        Assert.Equal(PerLevel(main.Concat(subs)), PerLevel(Ents(Of Line)("CMAIN5").Concat(Ents(Of Line)("CSUB5"))))
    End Sub

    <Fact>
    Public Sub G8_TinFacesKeepNodesHeightsAndBreakLine()
        AddTerrain()
        Using boxes As New DialogAnswer(Answer(AddressOf TinDialog))
            StandIn.Host.Run("EZ_TINFACE")
        End Using
        Dim faces = Ents(Of Face)("TIN")
        Dim corners = faces.SelectMany(Function(f) Enumerable.Range(0, 3).Select(Function(i) f.GetVertexAt(CShort(i)))).ToList()
        ' Every input point is a node, at its own height, and nothing else is.
        Assert.Equal(Ground.Concat(Break).OrderBy(Function(q) q.X).ThenBy(Function(q) q.Y), corners.Distinct().OrderBy(Function(q) q.X).ThenBy(Function(q) q.Y))
        ' No face edge crosses the break line.
        For Each f In faces
            For i = 0 To 2
                Dim a = f.GetVertexAt(CShort(i)), b = f.GetVertexAt(CShort((i + 1) Mod 3))
                ' An edge crosses the break line only when each segment's ends lie strictly on
                ' opposite sides of the other. The -1e-6 limit lets shared end points and touching
                ' edges through.
                Dim crosses = Cross(a, b, Break(0)) * Cross(a, b, Break(1)) < -0.000001 AndAlso Cross(Break(0), Break(1), a) * Cross(Break(0), Break(1), b) < -0.000001
                Assert.False(crosses)
            Next
        Next
    End Sub

    Private Shared Function Cross(a As Point3d, b As Point3d, c As Point3d) As Double
        ' This is the z part of (b - a) × (c - a), and it is positive when c lies left of a→b. For
        ' a = (0,0), b = (1,0), c = (0,1) it gives 1.
        Return (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)
    End Function

    <Fact>
    Public Sub G9_LayerToolsByBoundaryAndLabel()
        ' The ZONE rectangle spans 0..50. The label text inside it names the target layer, NEWLAY.
        Dim bnd = Add(MakeEntities.MakeRectangle(0, 0, 50, 50), "ZONE")
        Dim label = Add(New DBText() With {.Position = P(25, 40), .TextString = "NEWLAY"}, "LABEL")
        Dim t1 = Add(New DBText() With {.Position = P(10, 10), .TextString = "T1"}, "TXT")
        Dim t2 = Add(New DBText() With {.Position = P(80, 10), .TextString = "T2"}, "TXT")
        Dim m1 = Add(New MText() With {.Location = P(15, 20), .Contents = "M1"}, "TXT")
        Dim ch1 = Add(New DBText() With {.Position = P(30, 20), .TextString = "NO.1"}, "CHAIN")
        Dim ch2 = Add(New DBText() With {.Position = P(80, 20), .TextString = "NO.2"}, "CHAIN")
        Dim l1 = Add(New Line(P(5, 30), P(20, 30)), "L0")
        Dim l2 = Add(New Line(P(60, 0), P(70, 0)), "L0")
        Using New DialogAnswer()
            ' "0,25" picks the rectangle's left edge and "25,40" picks the label.
            StandIn.Host.Run("EZ_LAYTXTINPL", "0,25", "25,40")
            ' Only the text and MText inside the boundary move; T2 outside and the label itself
            ' keep their layers.
            Assert.Equal({"NEWLAY", "NEWLAY", "TXT", "LABEL"}, {t1.Layer, m1.Layer, t2.Layer, label.Layer})
            StandIn.Host.Run("EZ_LAYCRVINPL", "0,25", "25,40")
            ' The inside line moves, while the outside line and the boundary itself stay on their
            ' layers.
            Assert.Equal({"NEWLAY", "L0", "ZONE"}, {l1.Layer, l2.Layer, bnd.Layer})
            ' The third pick, "30,20", is the chain text inside the boundary. Only ch1, which lies
            ' inside, moves to NEWLAY.
            StandIn.Host.Run("EZ_LAYTXTALLPL", "0,25", "25,40", "30,20")
            Assert.Equal({"NEWLAY", "CHAIN"}, {ch1.Layer, ch2.Layer})
            ' The picks come in the other order here, label first and then boundary; the boundary
            ' takes the label's text as its layer.
            StandIn.Host.Run("EZ_LAYPLFROMTXT", "25,40", "0,25")
            Assert.Equal("NEWLAY", bnd.Layer)
        End Using
    End Sub

    <Fact>
    Public Sub G10_Polyline3dOffsetToPickedSideAndRaised()
        Add(New Polyline3d(Poly3dType.SimplePoly, New Point3dCollection({P(0, 0, 0), P(100, 0, 2), P(200, 100, 4)}), False), "P3")
        ' The picks give the polyline, the side (+Y), an offset of 10 and a rise of 5 added to
        ' every vertex's z.
        StandIn.Host.Run("EZ_3DPLOFFSET", "50,0", "50,10", "10", "5")
        Dim off = Ents(Of Polyline3d)().Last()
        Dim s = 10 * Math.Sqrt(2)
        ' With s = 10√2, the corner at (100,0) between y = 0 and y = x − 100 offsets to y = 10 and
        ' y = x − 100 + s, which meet at x = 110 − s. The end point moves 10 along (−1,1)/√2, that
        ' is by s/2 in each axis.
        Dim expected = {P(0, 10, 5), P(100 - s + 10, 10, 7), P(200 - s / 2, 100 + s / 2, 9)}
        ' An end parameter of 2 means the offset keeps exactly three vertices.
        Assert.Equal(2, off.EndParam, 6)
        For i = 0 To 2
            Assert.True(off.GetPointAtParameter(i).DistanceTo(expected(i)) < 0.000001, off.GetPointAtParameter(i).ToString())
        Next
        ' A line drawn toward -X goes to the picked side too.
        Add(New Polyline3d(Poly3dType.SimplePoly, New Point3dCollection({P(100, -50, 0), P(0, -50, 2)}), False), "P3")
        StandIn.Host.Run("EZ_3DPLOFFSET", "50,-50", "50,-40", "10", "5")
        off = Ents(Of Polyline3d)().Last()
        ' This line runs toward −X, so the picked +Y side lies on its right. The offset must still
        ' land at y −40, with z raised by 5.
        Assert.True(off.StartPoint.DistanceTo(P(100, -40, 5)) < 0.000001, off.StartPoint.ToString())
        Assert.True(off.EndPoint.DistanceTo(P(0, -40, 7)) < 0.000001, off.EndPoint.ToString())
    End Sub

    <Fact>
    Public Sub G11_CrossSectionAreaTextsAndPlainContours()
        ' Ground crosses the flat design line at x 5 and 15: fill 5 + cut 10 + fill 5, and the ground's length.
        Dim area As Double, length As Double
        Using boxes As New DialogAnswer()
            ' The ByRef area and length are filled in. Each ground segment from (0,8) to (10,12)
            ' is √(10² + 4²) = √116 long. The two fill triangles of base 5 and height 2 give 5
            ' each, and the cut triangle gives 10.
            ezGeometry.clsVolumes.XsecAr(PL(0, 10, 20, 10), PL(0, 8, 10, 12, 20, 8), 0, 20, 1, 1, area, length)
            Assert.Equal(20, area, 6)
            Assert.Equal(2 * Math.Sqrt(116), length, 6)
            ' The nearest level text below the point: "GH:" texts and numbers count, stations do not.
            Add(New DBText() With {.Position = P(5, 0), .TextString = "GH: 3.20"}, "LEV")
            Add(New DBText() With {.Position = P(5, 2), .TextString = "NO.1"}, "LEV")
            Add(New DBText() With {.Position = P(5, 20), .TextString = "9.9"}, "LEV")
            ' Inside the window the "NO.1" station text at y 2 is nearer, but it is skipped. The
            ' "9.9" at y 20 lies above the point, so "GH: 3.20" gives 3.2.
            Assert.Equal(3.2, ezGeometry.clsVolumes.Search_ClossText(P(5, 10), "LEV", P(0, -5), P(10, 25)), 6)
            ' A quantity right of its label in a table, with two first labels at the same distance (that threw).
            For Each t In {(-3, "TOTAL"), (3, "TOTAL"), (10, "CUT"), (15, "123.5")}
                Add(New DBText() With {.Position = P(t.Item1, -104), .TextString = t.Item2}, "QTY")
            Next
            Dim co As Integer
            Assert.Equal("123.5", ezGeometry.clsVolumes.Serach_Vol2(P(0, -100), "QTY", P(-10, -110), P(30, -90), 10, "TOTAL", "CUT", co, 0))
            ' Plain contours of a TIN every 1, every fifth on the main layer (the caller makes the layers).
            Dim tin As New ezGeometry.TIN With {.Pointsc = Ground.Select(Function(q) New Double() {q.X, q.Y, q.Z}).ToList(), .Linesc = New List(Of Double()),
                .xmin = 0, .ymin = 0, .xmax = 100, .ymax = 100, .dwgscale = 1, .PRECISION = 0.01F}
            MakeEntities.CreateNewLayer("PMAIN", 1) : MakeEntities.CreateNewLayer("PSUB", 3)
            ' CreatTriangle must run before Draw_Contour, which takes the triangle count from
            ' nTriangles.
            tin.CreatTriangle()
            tin.Draw_Contour(tin.nTriangles, 1, "PMAIN", "PSUB")
            Assert.Equal({15.0, 20}, Ents(Of Line)("PMAIN").Select(Function(l) Math.Round(l.StartPoint.Z, 4)).Distinct().OrderBy(Function(z) z))
            Assert.Equal({11.0, 12, 13, 14, 16, 17, 18, 19}, Ents(Of Line)("PSUB").Select(Function(l) Math.Round(l.StartPoint.Z, 4)).Distinct().OrderBy(Function(z) z))
            ' None of these calls may show a message box.
            Assert.Empty(boxes.Texts)
        End Using
    End Sub
End Class
