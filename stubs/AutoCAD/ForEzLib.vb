' Stand-in for the CAD host's API: the members that 008 ezLib calls beyond the common ones: region
' booleans (handed on to NetTopologySuite), multi-polygons for point tests, rays, selections without a
' prompt, views, 2D polylines, extended data.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports NTS = NetTopologySuite.Geometries

Namespace Autodesk.AutoCAD.Geometry
    Public Class IntegerCollection
        Inherits List(Of Integer)
    End Class
End Namespace

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>Booleans and explode of a region, handed on to NetTopologySuite: the loops become
    ''' polygons (a loop inside an odd number of others is a hole), and back.</summary>
    Partial Public Class Region
        Private Shared ReadOnly factory As New NTS.GeometryFactory()

        Public ReadOnly Property Normal As Vector3d
            Get
                ' In AutoCAD a region's Normal is the normal of the plane it lies in. This stub
                ' always gives +Z, whatever the loops' points hold.
                Return Vector3d.ZAxis
            End Get
        End Property

        Private Shared Function Ring(loopPoints As List(Of Point3d)) As NTS.LinearRing
            Dim cs = loopPoints.Select(Function(p) New NTS.Coordinate(p.X, p.Y)).ToList()
            If Not cs(0).Equals2D(cs(cs.Count - 1)) Then cs.Add(cs(0))
            Return factory.CreateLinearRing(cs.ToArray())
        End Function

        ''' <summary>The loops as polygons with holes.</summary>
        Friend Function Shape() As NTS.Geometry
            Dim rings = Loops.Where(Function(l) l.Count > 2).Select(Function(l) factory.CreatePolygon(Ring(l))).ToList()
            Dim result As NTS.Geometry = factory.CreatePolygon()
            For Each r In rings
                Dim depth = rings.Where(Function(o) o IsNot r).Count(Function(o) o.Contains(r))
                Dim g As NTS.Geometry = If(r.IsValid, r, r.Buffer(0))
                result = If(depth Mod 2 = 0, result.Union(g), result.Difference(g))
            Next
            Return result
        End Function

        Private Function Polygons(g As NTS.Geometry) As List(Of NTS.Polygon)
            Return Enumerable.Range(0, g.NumGeometries).Select(Function(i) g.GetGeometryN(i)).OfType(Of NTS.Polygon)().Where(Function(p) Not p.IsEmpty).ToList()
        End Function

        Private Function LoopsOf(polys As IEnumerable(Of NTS.Polygon)) As List(Of List(Of Point3d))
            Dim z = If(Loops.Count > 0 AndAlso Loops(0).Count > 0, Loops(0)(0).Z, 0)
            Return polys.SelectMany(Function(p) {p.Shell}.Concat(p.Holes)).Select(Function(r) r.Coordinates.Select(Function(c) New Point3d(c.X, c.Y, z)).ToList()).ToList()
        End Function

        ''' <summary>Unites, intersects or subtracts the other region into this one; the other is left empty.</summary>
        Public Sub BooleanOperation(operation As BooleanOperationType, otherRegion As Region)
            Dim a = Shape(), b = otherRegion.Shape()
            Dim g = If(operation = BooleanOperationType.BoolUnite, a.Union(b), If(operation = BooleanOperationType.BoolIntersect, a.Intersection(b), a.Difference(b)))
            Loops = LoopsOf(Polygons(g))
            otherRegion.Loops = New List(Of List(Of Point3d))
        End Sub

        ''' <summary>A region of several separate pieces gives a region each; one piece gives the lines of its loops.</summary>
        Public Sub Explode(entitySet As DBObjectCollection)
            Dim pieces = Polygons(Shape())
            If pieces.Count > 1 Then
                For Each p In pieces
                    Dim r As New Region With {.Loops = LoopsOf({p})}
                    r.SetPropertiesFrom(Me)
                    entitySet.Add(r)
                Next
                Exit Sub
            End If
            For Each l In Loops
                For i = 0 To l.Count - 2
                    Dim ln As New Line(l(i), l(i + 1))
                    ln.SetPropertiesFrom(Me)
                    entitySet.Add(ln)
                Next
            Next
        End Sub
    End Class

    ''' <summary>Loops of closed polylines, for point-in-area tests.</summary>
    Partial Public Class MPolygon
        Inherits Entity
        Private ReadOnly loops As New List(Of NTS.Polygon)
        Private Shared ReadOnly factory As New NTS.GeometryFactory()
        Public Property Elevation As Double
        Public Property Normal As Vector3d = Vector3d.ZAxis

        ''' <summary>
        ''' The excludeCrossing and tolerance arguments are ignored in this stub. The boundary's
        ''' outline is always closed into one loop, whereas AutoCAD's MPolygon takes both into
        ''' account when it builds the loop.
        ''' </summary>
        Public Sub AppendLoopFromBoundary(plBoundary As Polyline, excludeCrossing As Boolean, tolerance As Double)
            Dim cs = plBoundary.Paths().SelectMany(Function(p) p).Select(Function(p) New NTS.Coordinate(p.X, p.Y)).ToList()
            If Not cs(0).Equals2D(cs(cs.Count - 1)) Then cs.Add(cs(0))
            loops.Add(factory.CreatePolygon(cs.ToArray()))
        End Sub

        Public ReadOnly Property NumMPolygonLoops As Integer
            Get
                Return loops.Count
            End Get
        End Property

        Public Function IsPointOnLoopBoundary(worldPt As Point3d, loopIndex As Integer, tolerance As Double) As Boolean
            Return loops(loopIndex).ExteriorRing.Distance(factory.CreatePoint(New NTS.Coordinate(worldPt.X, worldPt.Y))) <= tolerance
        End Function

        ''' <summary>The indexes of the loops that hold the point.</summary>
        Public Function IsPointInsideMPolygon(worldPt As Point3d, tolerance As Double) As IntegerCollection
            Dim pt = factory.CreatePoint(New NTS.Coordinate(worldPt.X, worldPt.Y))
            Dim result As New IntegerCollection
            result.AddRange(Enumerable.Range(0, loops.Count).Where(Function(i) loops(i).Contains(pt)))
            Return result
        End Function
    End Class

    ''' <summary>A half-line from BasePoint along UnitDir (its outline runs 1e8 units).</summary>
    Partial Public Class Ray
        Inherits Curve
        Public Property BasePoint As Point3d
        Public Property UnitDir As Vector3d = Vector3d.XAxis

        Friend Overrides Function Pieces() As List(Of Piece)
            Return New List(Of Piece) From {Piece.Straight(BasePoint, BasePoint + UnitDir.GetNormal() * 100000000.0)}
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.EditorInput

    ''' <summary>Selections without prompting: all, last, by crossing window, crossing polygon and fence (in plan).</summary>
    Partial Public Class Editor
        Private Function Pick(test As Func(Of Entity, Boolean), filter As SelectionFilter) As PromptSelectionResult
            Dim picked = Space.Entities.Where(Function(e) Not e.IsErased AndAlso test(e) AndAlso (filter Is Nothing OrElse filter.Matches(e))).ToList()
            If picked.Count = 0 Then Return New PromptSelectionResult(PromptStatus.Error)
            Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(picked.Select(Function(e) e.ObjectId)))
        End Function

        ''' <summary>An entity with a point inside the closed boundary, or one that crosses it.</summary>
        Private Function Crossing(boundary As List(Of Point3d), closed As Boolean, filter As SelectionFilter) As PromptSelectionResult
            Dim pl As New Polyline()
            For i = 0 To boundary.Count - 1
                pl.AddVertexAt(i, New Point2d(boundary(i).X, boundary(i).Y), 0, 0, 0)
            Next
            pl.Closed = closed
            Dim inside = Function(q As Point3d)
                             If Not closed Then Return False
                             Dim c = False
                             For i = 0 To boundary.Count - 1
                                 Dim a = boundary(i), b = boundary((i + 1) Mod boundary.Count)
                                 If (a.Y > q.Y) <> (b.Y > q.Y) AndAlso q.X < (b.X - a.X) * (q.Y - a.Y) / (b.Y - a.Y) + a.X Then c = Not c
                             Next
                             Return c
                         End Function
            Return Pick(Function(e) e.Paths().SelectMany(Function(p) p).Any(inside) OrElse Entity.Intersections(e, pl, Intersect.OnBothOperands).Count > 0, filter)
        End Function

        Public Function SelectAll() As PromptSelectionResult
            Return Pick(Function(e) True, Nothing)
        End Function

        Public Function SelectAll(filter As SelectionFilter) As PromptSelectionResult
            Return Pick(Function(e) True, filter)
        End Function

        Public Function SelectLast() As PromptSelectionResult
            Dim last = Space.Entities.LastOrDefault(Function(e) Not e.IsErased)
            Return Pick(Function(e) e Is last, Nothing)
        End Function

        Public Function SelectCrossingWindow(pt1 As Point3d, pt2 As Point3d) As PromptSelectionResult
            Return SelectCrossingWindow(pt1, pt2, Nothing)
        End Function

        Public Function SelectCrossingWindow(pt1 As Point3d, pt2 As Point3d, filter As SelectionFilter) As PromptSelectionResult
            Return Crossing(New List(Of Point3d) From {pt1, New Point3d(pt1.X, pt2.Y, 0), pt2, New Point3d(pt2.X, pt1.Y, 0)}, True, filter)
        End Function

        Public Function SelectCrossingPolygon(polygon As Point3dCollection) As PromptSelectionResult
            Return SelectCrossingPolygon(polygon, Nothing)
        End Function

        Public Function SelectCrossingPolygon(polygon As Point3dCollection, filter As SelectionFilter) As PromptSelectionResult
            Return Crossing(polygon.Cast(Of Point3d).ToList(), True, filter)
        End Function

        Public Function SelectFence(fence As Point3dCollection) As PromptSelectionResult
            Return SelectFence(fence, Nothing)
        End Function

        Public Function SelectFence(fence As Point3dCollection, filter As SelectionFilter) As PromptSelectionResult
            Return Crossing(fence.Cast(Of Point3d).ToList(), False, filter)
        End Function

        ''' <summary>A plan view of the drawing's extents.</summary>
        Public Function GetCurrentView() As ViewTableRecord
            Dim min As Point3d = ApplicationServices.Core.Application.GetSystemVariable("EXTMIN"), max As Point3d = ApplicationServices.Core.Application.GetSystemVariable("EXTMAX")
            Return New ViewTableRecord With {.CenterPoint = New Point2d((min.X + max.X) / 2, (min.Y + max.Y) / 2), .Height = max.Y - min.Y, .Width = max.X - min.X}
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.DatabaseServices

    Partial Public Class ViewTableRecord
        Public Property CenterPoint As Point2d
        Public Property Height As Double
        Public Property Width As Double
        Public Property Target As Point3d
        Public Property ViewDirection As Vector3d = Vector3d.ZAxis
        Public Property ViewTwist As Double
    End Class

    Public Enum Poly2dType
        SimplePoly = 0
        FitCurvePoly = 1
        QuadSplinePoly = 2
        CubicSplinePoly = 3
    End Enum

    Public Enum Vertex2dType
        CurveFitVertex = 3
    End Enum

    Partial Public Class Vertex2d
        Inherits Entity
        Public Property Position As Point3d
        Public Property Bulge As Double
        Public Property VertexType As Vertex2dType

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The startWidth, endWidth and tangent arguments are dropped in this stub, whereas
        ''' AutoCAD's Vertex2d keeps them as the vertex's widths and tangent.
        ''' </summary>
        Public Sub New(position As Point3d, bulge As Double, startWidth As Double, endWidth As Double, tangent As Double)
            Me.Position = position : Me.Bulge = bulge
        End Sub
    End Class

    ''' <summary>A 2D polyline: its vertices (enumerated as Vertex2d) with bulges, at Elevation; spline types are kept as the plain vertices.</summary>
    Partial Public Class Polyline2d
        Inherits Curve
        Implements IEnumerable
        Friend Verts As New List(Of Vertex2d)
        Private isClosed As Boolean
        Public Property PolyType As Poly2dType
        Public Property Elevation As Double
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property DefaultStartWidth As Double

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Only startWidth is kept here, as DefaultStartWidth. The endWidth is dropped, and the
        ''' vertices get no widths. The type is only recorded, so a fit or spline type draws as the
        ''' plain vertices, unlike AutoCAD, which fits the curve.
        ''' </summary>
        Public Sub New(type As Poly2dType, vertices As Point3dCollection, elevation As Double, closed As Boolean, startWidth As Double, endWidth As Double, bulges As DoubleCollection)
            PolyType = type : Me.Elevation = elevation : isClosed = closed : DefaultStartWidth = startWidth
            For i = 0 To vertices.Count - 1
                Verts.Add(New Vertex2d(New Point3d(vertices(i).X, vertices(i).Y, elevation), If(bulges IsNot Nothing AndAlso i < bulges.Count, bulges(i), 0), 0, 0, 0))
            Next
        End Sub

        Public Shadows Property Closed As Boolean
            Get
                Return isClosed
            End Get
            Set(value As Boolean)
                isClosed = value
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Verts.GetEnumerator()
        End Function

        Public Overrides Sub TransformBy(transform As Matrix3d)
            For Each v In Verts
                v.Position = v.Position.TransformBy(transform)
            Next
            If Verts.Count > 0 Then Elevation = Verts(0).Position.Z
        End Sub

        Public Overrides Function Clone() As Object
            Dim c = DirectCast(MyBase.Clone(), Polyline2d)
            c.Verts = Verts.Select(Function(v) New Vertex2d(v.Position, v.Bulge, 0, 0, 0) With {.VertexType = v.VertexType}).ToList()
            Return c
        End Function

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "POLYLINE"
            End Get
        End Property

        Friend Function ToPolyline() As Polyline
            Dim pl As New Polyline() With {.Elevation = Elevation, .Normal = Normal, .Closed = isClosed}
            For i = 0 To Verts.Count - 1
                pl.AddVertexAt(i, New Point2d(Verts(i).Position.X, Verts(i).Position.Y), Verts(i).Bulge, 0, 0)
            Next
            Return pl
        End Function

        Friend Overrides Function Pieces() As List(Of Piece)
            Return ToPolyline().Pieces()
        End Function
    End Class

    Partial Public Class Polyline
        ''' <summary>Takes the vertices (and bulges) of a Polyline2d or Polyline3d.</summary>
        Public Sub ConvertFrom(entity As Entity, transferId As Boolean)
            Vertices.Clear()
            If TypeOf entity Is Polyline2d Then
                Dim p2 = DirectCast(entity, Polyline2d).ToPolyline()
                Vertices.AddRange(p2.Vertices)
                Closed = p2.Closed : Elevation = p2.Elevation : Normal = p2.Normal
            Else
                Dim p3 = DirectCast(entity, Polyline3d)
                For Each p In p3.Points
                    AddVertexAt(NumberOfVertices, New Point2d(p.X, p.Y), 0, 0, 0)
                Next
                Closed = p3.Closed
                If p3.Points.Count > 0 Then Elevation = p3.Points(0).Z
            End If
            SetPropertiesFrom(entity)
        End Sub

        ''' <summary>
        ''' The transferId argument is ignored, and vertex widths are not carried over. AutoCAD's
        ''' ConvertTo can hand this polyline's id to the Polyline2d and keeps the segment widths.
        ''' </summary>
        Public Function ConvertTo(transferId As Boolean) As Polyline2d
            Dim pts As New Point3dCollection, bulges As New DoubleCollection
            For i = 0 To NumberOfVertices - 1
                pts.Add(GetPoint3dAt(i))
                bulges.Add(GetBulgeAt(i))
            Next
            Dim p2 As New Polyline2d(Poly2dType.SimplePoly, pts, Elevation, Closed, 0, 0, bulges) With {.Normal = Normal}
            p2.SetPropertiesFrom(Me)
            Return p2
        End Function
    End Class

    ''' <summary>A list of typed values (extended data and the like).</summary>
    Public Class ResultBuffer
        Implements IEnumerable(Of TypedValue), IDisposable
        Private ReadOnly values As New List(Of TypedValue)

        Public Sub New(ParamArray values As TypedValue())
            Me.values.AddRange(values)
        End Sub

        Public Sub Add(value As TypedValue)
            values.Add(value)
        End Sub

        Public Function AsArray() As TypedValue()
            Return values.ToArray()
        End Function

        ''' <summary>
        ''' AutoCAD gives the address of the native result buffer here. This stub always gives
        ''' IntPtr.Zero, so nothing that reads through the pointer can work.
        ''' </summary>
        Public ReadOnly Property UnmanagedObject As IntPtr
            Get
                Return IntPtr.Zero
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of TypedValue) Implements IEnumerable(Of TypedValue).GetEnumerator
            Return values.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public Class DBObject
        Private xdataGroups As New List(Of List(Of TypedValue))

        ''' <summary>Extended data by application: each group starts with its 1001 application name, which the
        ''' database must have registered (else eInvalidInput); a group with only its name removes it.</summary>
        Public Property XData As ResultBuffer
            Get
                If xdataGroups.Count = 0 Then Return Nothing
                Return New ResultBuffer(xdataGroups.SelectMany(Function(g) g).ToArray())
            End Get
            Set(value As ResultBuffer)
                Dim groups As New List(Of List(Of TypedValue))
                For Each tv In value
                    If tv.TypeCode = 1001 Then groups.Add(New List(Of TypedValue)) Else If groups.Count = 0 Then Throw New Runtime.Exception(Runtime.ErrorStatus.InvalidInput)
                    groups.Last().Add(tv)
                Next
                For Each g In groups
                    Dim app = g(0).Value.ToString()
                    If Database IsNot Nothing AndAlso Not Database.Table("RegApp").Has(app) Then Throw New Runtime.Exception(Runtime.ErrorStatus.InvalidInput)
                    xdataGroups = xdataGroups.Where(Function(o) Not String.Equals(o(0).Value.ToString(), app, StringComparison.OrdinalIgnoreCase)).ToList()
                    If g.Count > 1 Then xdataGroups.Add(g)
                Next
            End Set
        End Property
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Geometry
    Public Class Curve2dCollection
        Inherits List(Of Curve2d)
    End Class
End Namespace

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum SegmentType
        Line = 0
        Arc = 1
        Coincident = 2
        Point = 3
        Empty = 4
    End Enum

    ''' <summary>Parameters, distances, closest points, derivatives and splitting, worked on the outline's pieces.
    ''' Position t along the pieces (piece index + fraction) maps to the parameter: the vertex index on
    ''' polylines, the distance on a line, the angle on an arc or circle.</summary>
    Partial Public Class Curve
        Friend Overridable Function ParamAt(t As Double) As Double
            Return t
        End Function

        Friend Overridable Function TAt(param As Double) As Double
            Return param
        End Function

        Public ReadOnly Property StartParam As Double
            Get
                Return ParamAt(0)
            End Get
        End Property

        Public ReadOnly Property EndParam As Double
            Get
                Return ParamAt(Pieces().Count)
            End Get
        End Property

        Friend Shared Function PointOn(pc As Piece, f As Double) As Point3d
            If Not pc.IsArc Then Return pc.P + pc.P.GetVectorTo(pc.Q) * f
            Dim a = pc.A0 + pc.Sweep * f
            Return New Point3d(pc.C.X + pc.R * Math.Cos(a), pc.C.Y + pc.R * Math.Sin(a), pc.C.Z)
        End Function

        Private Shared Function LengthOf(pc As Piece) As Double
            Return If(pc.IsArc, pc.R * Math.Abs(pc.Sweep), pc.P.DistanceTo(pc.Q))
        End Function

        ''' <summary>The piece cut to fractions f0..f1.</summary>
        Private Shared Function Cut(pc As Piece, f0 As Double, f1 As Double) As Piece
            If pc.IsArc Then Return Piece.Round(pc.C, pc.R, pc.A0 + pc.Sweep * f0, pc.Sweep * (f1 - f0))
            Return Piece.Straight(PointOn(pc, f0), PointOn(pc, f1))
        End Function

        Private Function Locate(t As Double, ByRef f As Double) As Integer
            Dim n = Pieces().Count
            If t < -0.000000001 OrElse t > n + 0.000000001 Then Throw New Runtime.Exception(Runtime.ErrorStatus.InvalidInput)
            Dim i = Math.Max(0, Math.Min(n - 1, CInt(Math.Floor(t))))
            f = t - i
            Return i
        End Function

        Public Function GetPointAtParameter(value As Double) As Point3d
            Dim f As Double, i = Locate(TAt(value), f)
            Return PointOn(Pieces()(i), f)
        End Function

        ''' <summary>Position of the point of the pieces nearest to p.</summary>
        Private Function ClosestT(p As Point3d) As Double
            Dim best = 0.0, bestD = Double.MaxValue, ps = Pieces()
            For i = 0 To ps.Count - 1
                Dim pc = ps(i), f As Double
                If pc.IsArc Then
                    Dim a = Math.Atan2(p.Y - pc.C.Y, p.X - pc.C.X) - pc.A0
                    If pc.Sweep < 0 Then a = -a
                    a -= Math.Floor(a / (2 * Math.PI)) * 2 * Math.PI
                    f = a / Math.Abs(pc.Sweep)
                    If f > 1 Then f = If(f - 1 < (2 * Math.PI / Math.Abs(pc.Sweep)) - f, 1, 0)
                Else
                    Dim v = pc.P.GetVectorTo(pc.Q), l2 = v.DotProduct(v)
                    f = If(l2 = 0, 0, Math.Max(0, Math.Min(1, pc.P.GetVectorTo(p).DotProduct(v) / l2)))
                End If
                Dim d = PointOn(pc, f).DistanceTo(p)
                If d < bestD - 0.000000000001 Then bestD = d : best = i + f
            Next
            Return best
        End Function

        Public Function GetClosestPointTo(givenPoint As Point3d, extend As Boolean) As Point3d
            If extend AndAlso TypeOf Me Is Line Then
                Dim pc = Pieces()(0), v = pc.P.GetVectorTo(pc.Q)
                If v.Length > 0 Then Return pc.P + v * (pc.P.GetVectorTo(givenPoint).DotProduct(v) / v.DotProduct(v))
            End If
            Return GetPointAtParameter(ParamAt(ClosestT(givenPoint)))
        End Function

        ''' <summary>The point nearest to givenPoint as seen along direction (distances measured across it).</summary>
        Public Function GetClosestPointTo(givenPoint As Point3d, direction As Vector3d, extend As Boolean) As Point3d
            Dim n = direction.GetNormal(), best As Point3d = StartPoint, bestD = Double.MaxValue
            Dim across = Function(q As Point3d)
                             Dim v = givenPoint.GetVectorTo(q)
                             Return (v - n * v.DotProduct(n)).Length
                         End Function
            For Each pc In Pieces()
                Dim pts = pc.Points()
                For k = 0 To pts.Count - 2
                    Dim a = pts(k), v = a.GetVectorTo(pts(k + 1))
                    Dim w = v - n * v.DotProduct(n), g = a.GetVectorTo(givenPoint)
                    g -= n * g.DotProduct(n)
                    Dim f = If(w.Length = 0, 0, Math.Max(0, Math.Min(1, g.DotProduct(w) / w.DotProduct(w))))
                    Dim q = a + v * f
                    If across(q) < bestD Then bestD = across(q) : best = q
                Next
            Next
            Return best
        End Function

        ''' <summary>The parameter of a point on the curve (eInvalidInput off it).</summary>
        Public Function GetParameterAtPoint(point As Point3d) As Double
            Dim t = ClosestT(point), f As Double, i = Locate(t, f)
            If PointOn(Pieces()(i), f).DistanceTo(point) > 0.000001 Then Throw New Runtime.Exception(Runtime.ErrorStatus.InvalidInput)
            Return ParamAt(t)
        End Function

        Public Function GetDistanceAtParameter(value As Double) As Double
            Dim f As Double, i = Locate(TAt(value), f), ps = Pieces()
            Return ps.Take(i).Sum(Function(p) LengthOf(p)) + LengthOf(ps(i)) * f
        End Function

        Public Function GetParameterAtDistance(dist As Double) As Double
            Dim ps = Pieces(), run = 0.0
            For i = 0 To ps.Count - 1
                Dim l = LengthOf(ps(i))
                If dist <= run + l + 0.000000001 OrElse i = ps.Count - 1 Then
                    If dist < -0.000000001 OrElse dist > run + l + 0.000000001 Then Throw New Runtime.Exception(Runtime.ErrorStatus.InvalidInput)
                    Return ParamAt(i + If(l = 0, 0, Math.Max(0, dist - run) / l))
                End If
                run += l
            Next
            Throw New Runtime.Exception(Runtime.ErrorStatus.InvalidInput)
        End Function

        Public Function GetPointAtDist(value As Double) As Point3d
            Return GetPointAtParameter(GetParameterAtDistance(value))
        End Function

        Public Function GetDistAtPoint(point As Point3d) As Double
            Return GetDistanceAtParameter(GetParameterAtPoint(point))
        End Function

        Private Function Derivative(value As Double, order As Integer) As Vector3d
            Dim f As Double, i = Locate(TAt(value), f), pc = Pieces()(i)
            Dim s = ParamAt(i + 1) - ParamAt(i)
            If s = 0 Then s = 1
            If Not pc.IsArc Then Return If(order = 1, pc.P.GetVectorTo(pc.Q) / s, New Vector3d(0, 0, 0))
            Dim a = pc.A0 + pc.Sweep * f, k = pc.Sweep / s
            If order = 1 Then Return New Vector3d(-Math.Sin(a), Math.Cos(a), 0) * (pc.R * k)
            Return New Vector3d(-Math.Cos(a), -Math.Sin(a), 0) * (pc.R * k * k)
        End Function

        Public Function GetFirstDerivative(value As Double) As Vector3d
            Return Derivative(value, 1)
        End Function

        Public Function GetFirstDerivative(point As Point3d) As Vector3d
            Return Derivative(GetParameterAtPoint(point), 1)
        End Function

        Public Function GetSecondDerivative(value As Double) As Vector3d
            Return Derivative(value, 2)
        End Function

        ''' <summary>Newell's normal of the outline; the Z axis for a straight one.</summary>
        Private Function OutlineNormal() As Vector3d
            Dim pts = Paths().SelectMany(Function(p) p).ToList()
            Dim n As New Vector3d(0, 0, 0)
            For i = 0 To pts.Count - 1
                Dim a = pts(i), b = pts((i + 1) Mod pts.Count)
                n += New Vector3d((a.Y - b.Y) * (a.Z + b.Z), (a.Z - b.Z) * (a.X + b.X), (a.X - b.X) * (a.Y + b.Y))
            Next
            Return If(n.Length < 0.000000001, Vector3d.ZAxis, n.GetNormal())
        End Function

        Public Overridable Function GetPlane() As Plane
            Return New Plane(Paths().SelectMany(Function(p) p).DefaultIfEmpty(Point3d.Origin).First(), OutlineNormal())
        End Function

        Public ReadOnly Property IsPlanar As Boolean
            Get
                Dim n = OutlineNormal(), pts = Paths().SelectMany(Function(p) p).ToList()
                Return pts.All(Function(p) Math.Abs(pts(0).GetVectorTo(p).DotProduct(n)) < 0.000001)
            End Get
        End Property

        Public Function GetSplitCurves(points As Point3dCollection) As DBObjectCollection
            Return GetSplitCurves(New DoubleCollection(points.Cast(Of Point3d).Select(Function(p) GetParameterAtPoint(p)).OrderBy(Function(x) x).ToArray()))
        End Function

        ''' <summary>The curve cut at the parameters: an open curve into the runs between them, a closed one into as
        ''' many runs as cuts (the last running on through the start).</summary>
        Public Function GetSplitCurves(parameters As DoubleCollection) As DBObjectCollection
            Dim ps = Pieces(), n = ps.Count
            Dim ts = parameters.Select(Function(x) Math.Max(0, Math.Min(n, TAt(x)))).Distinct().OrderBy(Function(x) x).ToList()
            Dim runs As New List(Of List(Of Piece))
            Dim closedCurve = Closed AndAlso n > 0 AndAlso ps(0).P.DistanceTo(ps(n - 1).Q) < 0.000000001
            If closedCurve Then
                ts = ts.Where(Function(x) x < n - 0.000000001).ToList()
                If ts.Count = 0 Then ts.Add(0)
                For k = 0 To ts.Count - 1
                    If k < ts.Count - 1 Then
                        runs.Add(Run(ts(k), ts(k + 1)))
                    Else
                        runs.Add(Run(ts(k), n).Concat(Run(0, ts(0))).ToList())
                    End If
                Next
            Else
                Dim cuts = New List(Of Double) From {0}
                cuts.AddRange(ts.Where(Function(x) x > 0.000000001 AndAlso x < n - 0.000000001))
                cuts.Add(n)
                For k = 0 To cuts.Count - 2
                    runs.Add(Run(cuts(k), cuts(k + 1)))
                Next
            End If
            Dim result As New DBObjectCollection
            For Each r In runs.Where(Function(x) x.Count > 0)
                Dim c = MakeCurve(r)
                c.SetPropertiesFrom(Me)
                result.Add(c)
            Next
            Return result
        End Function

        ''' <summary>The pieces between positions t0 and t1.</summary>
        Private Function Run(t0 As Double, t1 As Double) As List(Of Piece)
            Dim ps = Pieces(), list As New List(Of Piece)
            For i = CInt(Math.Floor(t0)) To Math.Min(ps.Count - 1, CInt(Math.Ceiling(t1)) - 1)
                Dim f0 = Math.Max(0, t0 - i), f1 = Math.Min(1, t1 - i)
                If f1 - f0 > 0.000000001 Then list.Add(Cut(ps(i), f0, f1))
            Next
            Return list
        End Function

        ''' <summary>A curve of this kind along the pieces: a line, an arc, a polyline, else a 3D polyline.</summary>
        Private Function MakeCurve(r As List(Of Piece)) As Curve
            If TypeOf Me Is Line Then Return New Line(r(0).P, r.Last().Q)
            If (TypeOf Me Is Arc OrElse TypeOf Me Is Circle) AndAlso r.All(Function(p) p.IsArc) Then
                Return New Arc(r(0).C, r(0).R, r(0).A0, r(0).A0 + r.Sum(Function(p) p.Sweep))
            End If
            If TypeOf Me Is Polyline Then
                Dim pl As New Polyline() With {.Elevation = r(0).P.Z, .Normal = DirectCast(Me, Polyline).Normal}
                For Each pc In r
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(pc.P.X, pc.P.Y), If(pc.IsArc, Math.Tan(pc.Sweep / 4), 0), 0, 0)
                Next
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(r.Last().Q.X, r.Last().Q.Y), 0, 0, 0)
                Return pl
            End If
            Dim pts As New Point3dCollection
            For Each pc In r
                For Each q In pc.Points().Skip(If(pts.Count = 0, 0, 1))
                    pts.Add(q)
                Next
            Next
            Return New Polyline3d(Poly3dType.SimplePoly, pts, False)
        End Function
    End Class

    Partial Public Class Line
        Friend Overrides Function ParamAt(t As Double) As Double
            Return t * Length
        End Function
        Friend Overrides Function TAt(param As Double) As Double
            Return If(Length = 0, 0, param / Length)
        End Function
    End Class

    Partial Public Class Arc
        Friend Overrides Function ParamAt(t As Double) As Double
            Return StartAngle + t / Pieces().Count * TotalAngle
        End Function
        Friend Overrides Function TAt(param As Double) As Double
            Return (param - StartAngle) / TotalAngle * Pieces().Count
        End Function
    End Class

    Partial Public Class Circle
        Friend Overrides Function ParamAt(t As Double) As Double
            Return t * 2 * Math.PI
        End Function
        Friend Overrides Function TAt(param As Double) As Double
            Return param / (2 * Math.PI)
        End Function
    End Class

    Partial Public Class Ray
        Friend Overrides Function ParamAt(t As Double) As Double
            Return t * 100000000.0
        End Function
        Friend Overrides Function TAt(param As Double) As Double
            Return param / 100000000.0
        End Function
    End Class

    Partial Public Class Ellipse
        ''' <summary>The parameter runs over the 72 pieces from StartAngle; the angle is measured at the centre.</summary>
        Friend Overrides Function ParamAt(t As Double) As Double
            Dim sweep = EndAngle - StartAngle
            If sweep <= 0 Then sweep += 2 * Math.PI
            Return StartAngle + sweep * t / 72
        End Function
        Friend Overrides Function TAt(param As Double) As Double
            Dim sweep = EndAngle - StartAngle
            If sweep <= 0 Then sweep += 2 * Math.PI
            Return (param - StartAngle) * 72 / sweep
        End Function
        Public Function GetAngleAtParameter(value As Double) As Double
            Dim a = Math.Atan2(RadiusRatio * Math.Sin(value), Math.Cos(value))
            Return If(a < 0, a + 2 * Math.PI, a)
        End Function
    End Class

    ''' <summary>An endless line through BasePoint along UnitDir (its outline runs 1e8 units both ways).</summary>
    Partial Public Class Xline
        Inherits Curve
        Public Property BasePoint As Point3d
        Public Property UnitDir As Vector3d = Vector3d.XAxis

        Friend Overrides Function Pieces() As List(Of Piece)
            Dim d = UnitDir.GetNormal() * 100000000.0
            Return New List(Of Piece) From {Piece.Straight(BasePoint - d, BasePoint + d)}
        End Function
    End Class

    Partial Public Class Polyline
        Public Property ConstantWidth As Double
            Get
                Return If(Vertices.Count = 0, 0, Vertices(0).StartWidth)
            End Get
            Set(value As Double)
                For i = 0 To Vertices.Count - 1
                    Dim v = Vertices(i) : v.StartWidth = value : v.EndWidth = value : Vertices(i) = v
                Next
            End Set
        End Property

        ''' <summary>The area enclosed (an open polyline as if closed), arcs included.</summary>
        Public ReadOnly Property Area As Double
            Get
                Dim ps = Pieces()
                If ps.Count = 0 Then Return 0
                If ps(0).P.DistanceTo(ps.Last().Q) > 0.000000001 Then ps.Add(Piece.Straight(ps.Last().Q, ps(0).P))
                Dim a = 0.0
                For Each pc In ps
                    a += (pc.P.X * pc.Q.Y - pc.Q.X * pc.P.Y) / 2
                    If pc.IsArc Then a += pc.R * pc.R / 2 * (pc.Sweep - Math.Sin(pc.Sweep))
                Next
                Return Math.Abs(a)
            End Get
        End Property

        Public Function GetSegmentType(index As Integer) As SegmentType
            If index < 0 OrElse index >= Vertices.Count OrElse (Not Closed AndAlso index = Vertices.Count - 1) Then Return SegmentType.Empty
            If Vertices(index).Pt.GetDistanceTo(Vertices((index + 1) Mod Vertices.Count).Pt) = 0 Then Return SegmentType.Coincident
            Return If(Vertices(index).Bulge = 0, SegmentType.Line, SegmentType.Arc)
        End Function

        Public Function GetLineSegmentAt(index As Integer) As LineSegment3d
            Return New LineSegment3d(GetPoint3dAt(index), GetPoint3dAt((index + 1) Mod Vertices.Count))
        End Function

        Public Function GetArcSegmentAt(index As Integer) As CircularArc3d
            Dim pc = Pieces()(index)
            Dim a0 = If(pc.Sweep >= 0, pc.A0, pc.A0 + pc.Sweep)
            Dim arc As New CircularArc3d(pc.C, Vector3d.ZAxis, Vector3d.XAxis, pc.R, a0, a0 + Math.Abs(pc.Sweep))
            If pc.Sweep < 0 Then
                Return New CircularArc3d(pc.P, PointOn(pc, 0.5), pc.Q)
            End If
            Return arc
        End Function

        Public Overrides Function GetPlane() As Plane
            Return New Plane(New Point3d(0, 0, Elevation), Normal)
        End Function
    End Class

    Partial Public Class Polyline3d
        Implements IEnumerable
        Public Property PolyType As Poly3dType

        ''' <summary>The vertices, as PolylineVertex3d objects.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Points.Select(Function(p) New PolylineVertex3d(p)).ToList().GetEnumerator()
        End Function

        ''' <summary>The path as a spline through its vertices.</summary>
        Public ReadOnly Property Spline As Spline
            Get
                Return Spline.Through(Paths().SelectMany(Function(p) p))
            End Get
        End Property
    End Class

    Partial Public Class PolylineVertex3d
        Inherits Entity
        Public Property Position As Point3d
        Public Sub New()
        End Sub
        Public Sub New(position As Point3d)
            Me.Position = position
        End Sub
    End Class

    Partial Public Class Polyline2d
        Public ReadOnly Property Spline As Spline
            Get
                Return Spline.Through(Paths().SelectMany(Function(p) p))
            End Get
        End Property
    End Class

    ''' <summary>The NURBS form of a spline.</summary>
    Public Class NurbsData
        Public Property Degree As Integer
        Public Property Rational As Boolean
        Public Property Periodic As Boolean
        Friend Knots As New DoubleCollection, ControlPoints As New Point3dCollection, Weights As New DoubleCollection
        Public Function GetKnots() As DoubleCollection
            Return Knots
        End Function
        Public Function GetControlPoints() As Point3dCollection
            Return ControlPoints
        End Function
        Public Function GetWeights() As DoubleCollection
            Return Weights
        End Function
    End Class

    Partial Public Class Spline
        Private nurbs As NurbsData

        ''' <summary>A spline from its NURBS form; it is drawn through points evaluated along it.</summary>
        Public Sub New(degree As Integer, rational As Boolean, closed As Boolean, periodic As Boolean, controlPoints As Point3dCollection, knots As DoubleCollection, weights As DoubleCollection, controlPointTolerance As Double, knotTolerance As Double)
            nurbs = New NurbsData With {.Degree = degree, .Rational = rational, .Periodic = periodic}
            For Each p In controlPoints : nurbs.ControlPoints.Add(p) : Next
            For Each k In knots : nurbs.Knots.Add(k) : Next
            If weights IsNot Nothing Then
                For Each w In weights : nurbs.Weights.Add(w) : Next
            End If
            Dim kc As New KnotCollection(knots.ToArray())
            Dim nc = If(rational, New NurbCurve3d(degree, kc, controlPoints, weights, periodic), New NurbCurve3d(degree, kc, controlPoints, periodic))
            Dim n = Math.Max(2, controlPoints.Count * 8)
            For i = 0 To n
                FitPoints.Add(nc.EvaluatePoint(nc.StartParam + (nc.EndParam - nc.StartParam) * i / n))
            Next
            _Degree = degree
        End Sub

        Friend Shared Function Through(points As IEnumerable(Of Point3d)) As Spline
            Dim pts As New Point3dCollection(points.ToArray())
            Return New Spline(pts, 4, 0)
        End Function

        ''' <summary>The NURBS form it was made from; else a degree-1 form through its outline.</summary>
        Public ReadOnly Property NurbsData As NurbsData
            Get
                If nurbs IsNot Nothing Then Return nurbs
                Dim pts = Paths().SelectMany(Function(p) p).ToList()
                Dim d As New NurbsData With {.Degree = 1}
                d.Knots.Add(0)
                For i = 0 To pts.Count - 1
                    d.ControlPoints.Add(pts(i))
                    d.Knots.Add(i)
                Next
                d.Knots.Add(pts.Count - 1)
                Return d
            End Get
        End Property
    End Class

    Partial Public Class Hatch
        Public Function GetPlane() As Plane
            Return New Plane(New Point3d(0, 0, Elevation), Normal)
        End Function
    End Class

    Partial Public Class HatchLoop
        ''' <summary>The boundary as 2D curves.</summary>
        Public ReadOnly Property Curves As Curve2dCollection
            Get
                Dim list As New Curve2dCollection
                For Each pc In Pieces
                    If pc.IsArc Then
                        Dim m = pc.A0 + pc.Sweep / 2
                        list.Add(New CircularArc2d(New Point2d(pc.P.X, pc.P.Y), New Point2d(pc.C.X + pc.R * Math.Cos(m), pc.C.Y + pc.R * Math.Sin(m)), New Point2d(pc.Q.X, pc.Q.Y)))
                    Else
                        list.Add(New LineSegment2d(New Point2d(pc.P.X, pc.P.Y), New Point2d(pc.Q.X, pc.Q.Y)))
                    End If
                Next
                Return list
            End Get
        End Property
    End Class

    ''' <summary>The handle the code disposes and compares: Dispose is harmless, = and &lt;&gt; compare references.</summary>
    Partial Public Class DBObjectCollection
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public Class DBObject
        Public Shared Operator =(a As DBObject, b As DBObject) As Boolean
            Return a Is b
        End Operator
        Public Shared Operator <>(a As DBObject, b As DBObject) As Boolean
            Return a IsNot b
        End Operator
    End Class

End Namespace

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum DuplicateRecordCloning
        NotApplicable = 0
        Ignore = 1
        Replace = 2
    End Enum

    ''' <summary>The source and clone ids of a copy.</summary>
    Public Class IdMapping
        Implements IDisposable
        Friend ReadOnly Pairs As New Dictionary(Of ObjectId, ObjectId)
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public Class Database
        Public Property Insbase As Point3d

        ''' <summary>Copies entities into the block record id, or table records into the table id (a record of the
        ''' same name is replaced with Replace, else kept); the layers the entities use come along.</summary>
        Public Sub WblockCloneObjects(identifiers As ObjectIdCollection, id As ObjectId, mapping As IdMapping, cloning As DuplicateRecordCloning, deferTranslation As Boolean)
            Dim owner = id.Open(False)
            For Each i In identifiers
                Dim o = i.Open(False), copy As DBObject = Nothing
                If TypeOf o Is Entity AndAlso TypeOf owner Is BlockTableRecord Then
                    Dim e = DirectCast(o, Entity)
                    If e.layerName IsNot Nothing AndAlso Not Table("Layer").Has(e.layerName) Then
                        Dim lr = e.LayerRecord()
                        Table("Layer").Add(New LayerTableRecord() With {.Name = lr.Name, .Color = lr.Color, .IsOff = lr.IsOff})
                    End If
                    copy = DirectCast(e.Clone(), Entity)
                    DirectCast(owner, BlockTableRecord).AppendEntity(DirectCast(copy, Entity))
                ElseIf TypeOf o Is SymbolTableRecord AndAlso TypeOf owner Is SymbolTable Then
                    Dim rec = DirectCast(o, SymbolTableRecord), table = DirectCast(owner, SymbolTable)
                    Dim old = table.Find(rec.Name)
                    If old IsNot Nothing Then
                        If cloning <> DuplicateRecordCloning.Replace Then Continue For
                        old.Erase()
                    End If
                    If TypeOf rec Is BlockTableRecord Then
                        Dim b = DirectCast(rec, BlockTableRecord)
                        Dim nb As New BlockTableRecord() With {.Name = b.Name, .Origin = b.Origin}
                        table.Add(nb)
                        CopyEntities(b, nb)
                        copy = nb
                    Else
                        copy = DirectCast(rec.Clone(), SymbolTableRecord)
                        table.Add(DirectCast(copy, SymbolTableRecord))
                    End If
                End If
                If copy IsNot Nothing Then mapping.Pairs(i) = copy.ObjectId
            Next
        End Sub

        ''' <summary>Reads a drawing file of the stand-in's own format.</summary>
        Public Sub DxfIn(fileName As String, logFilename As String)
            ReadDwgFile(fileName, IO.FileShare.Read, True, "")
        End Sub

        ''' <summary>Copies the source's model space (and the layers and blocks it uses) into this model space, moved by transform.</summary>
        Public Sub Insert(transform As Matrix3d, fromDatabase As Database, preserveSourceDatabase As Boolean)
            Dim before = ModelSpace.Entities.Count
            Dim id = Insert("*TMP" & Guid.NewGuid().ToString("N"), fromDatabase, preserveSourceDatabase)
            Dim tmp = DirectCast(id.Open(False), BlockTableRecord)
            For Each e In tmp.Entities.Where(Function(x) Not x.IsErased).ToList()
                Dim c = DirectCast(e.Clone(), Entity)
                c.TransformBy(transform)
                ModelSpace.AppendEntity(c)
            Next
            tmp.Erase()
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices

    ''' <summary>The open drawings: the host keeps one active; Add and Open make a new one active.</summary>
    Partial Public Class DocumentCollection
        Implements IEnumerable

        ''' <summary>
        ''' AutoCAD enumerates every open document. This stub yields only the active one, so a loop
        ''' over the collection sees one drawing.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Document) From {MdiActiveDocument}.GetEnumerator()
        End Function

        ''' <summary>
        ''' The template name is ignored in this stub: the new document always starts as an empty
        ''' drawing, whereas AutoCAD starts it from the template's contents.
        ''' </summary>
        Public Function Add(templateFileName As String) As Document
            MdiActiveDocument = New Document()
            Return MdiActiveDocument
        End Function

        ''' <summary>
        ''' The forReadOnly argument is ignored in this stub, and the drawing opened here can be
        ''' written. AutoCAD opens the file read-only when forReadOnly is true.
        ''' </summary>
        Public Function Open(fileName As String, forReadOnly As Boolean) As Document
            Dim d As New Document() With {.Name = fileName}
            d.Database.ReadDwgFile(fileName, IO.FileShare.Read, True, "")
            MdiActiveDocument = d
            Return d
        End Function
    End Class

    Partial Public Class Document
        ''' <summary>Closing the one drawing the host keeps open is harmless.</summary>
        Public Sub CloseAndDiscard()
        End Sub

        Public Shared Operator =(a As Document, b As Document) As Boolean
            Return a Is b
        End Operator

        Public Shared Operator <>(a As Document, b As Document) As Boolean
            Return a IsNot b
        End Operator
    End Class

End Namespace

Namespace Autodesk.AutoCAD.EditorInput

    Partial Public Class PromptPointOptions
        Public Property AllowArbitraryInput As Boolean
        Public Property UseDashedLine As Boolean
    End Class

    Partial Public Class PromptDoubleOptions
        Public Property DefaultValue As Double
    End Class

    Public Class Keyword
        Public Property GlobalName As String
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public Overrides Function ToString() As String
            Return GlobalName
        End Function
    End Class

    ''' <summary>Item gives the keyword with its display flags (kept, not shown).</summary>
    Partial Public Class KeywordCollection
        Private ReadOnly flags As New Dictionary(Of String, Keyword)(StringComparer.OrdinalIgnoreCase)
        Default Public Shadows ReadOnly Property Item(index As Integer) As Keyword
            Get
                Dim name = MyBase.Item(index)
                If Not flags.ContainsKey(name) Then flags(name) = New Keyword With {.GlobalName = name}
                Return flags(name)
            End Get
        End Property
    End Class

End Namespace

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>An arc out of the XY plane: its angles run in the plane of its normal (the host's arbitrary-axis
    ''' X and Y); its outline is straight pieces of at most 5 degrees.</summary>
    Partial Public Class Arc
        Private Function Axes() As Vector3d()
            Dim x = Normal.GetPerpendicularVector()
            Return {x, Normal.GetNormal().CrossProduct(x)}
        End Function

        ''' <summary>The normal is +Z.</summary>
        Friend Function InPlan() As Boolean
            Dim n = Normal.GetNormal()
            Return Math.Abs(n.X) < 0.000000001 AndAlso Math.Abs(n.Y) < 0.000000001 AndAlso n.Z > 0
        End Function

        Friend Function Pieces3d() As List(Of Piece)
            Dim ax = Axes(), n = Math.Max(1, CInt(Math.Ceiling(TotalAngle / (Math.PI / 36)))), list As New List(Of Piece)
            Dim at = Function(a As Double) Center + ax(0) * (Radius * Math.Cos(a)) + ax(1) * (Radius * Math.Sin(a))
            For i = 0 To n - 1
                list.Add(Piece.Straight(at(StartAngle + TotalAngle * i / n), at(StartAngle + TotalAngle * (i + 1) / n)))
            Next
            Return list
        End Function

        ''' <summary>True when the arc or its image is not in plan: then TransformBy3d does the work.</summary>
        Friend Function OutOfPlan(transform As Matrix3d) As Boolean
            Dim ax = Axes()
            Return Not InPlan() OrElse Not ax(0).TransformBy(transform).CrossProduct(ax(1).TransformBy(transform)).IsParallelTo(Vector3d.ZAxis)
        End Function

        Friend Sub TransformBy3d(transform As Matrix3d)
            Dim ax = Axes(), s = StartPoint.TransformBy(transform), e = EndPoint.TransformBy(transform)
            Normal = ax(0).TransformBy(transform).CrossProduct(ax(1).TransformBy(transform)).GetNormal()
            Center = Center.TransformBy(transform)
            Radius = Center.DistanceTo(s)
            ax = Axes()
            StartAngle = Math.Atan2(Center.GetVectorTo(s).DotProduct(ax(1)), Center.GetVectorTo(s).DotProduct(ax(0)))
            EndAngle = Math.Atan2(Center.GetVectorTo(e).DotProduct(ax(1)), Center.GetVectorTo(e).DotProduct(ax(0)))
        End Sub
    End Class

End Namespace
