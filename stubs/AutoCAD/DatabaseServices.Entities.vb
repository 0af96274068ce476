' Stand-in for the CAD host's API: Autodesk.AutoCAD.DatabaseServices entities (Entity, the curves, texts,
' points, faces, block references and attributes). Curves keep their real geometry; each also gives its
' outline as straight and circular pieces, which intersections, the listing and the plot use.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>A straight piece (P to Q) or a circular one (centre C, radius R, from angle A0 by Sweep).</summary>
    Friend Structure Piece
        Public IsArc As Boolean
        Public P, Q, C As Point3d
        Public R, A0, Sweep As Double

        Public Shared Function Straight(p As Point3d, q As Point3d) As Piece
            Return New Piece With {.P = p, .Q = q}
        End Function

        Public Shared Function Round(c As Point3d, r As Double, a0 As Double, sweep As Double) As Piece
            Return New Piece With {.IsArc = True, .C = c, .R = r, .A0 = a0, .Sweep = sweep,
                .P = New Point3d(c.X + r * Math.Cos(a0), c.Y + r * Math.Sin(a0), c.Z),
                .Q = New Point3d(c.X + r * Math.Cos(a0 + sweep), c.Y + r * Math.Sin(a0 + sweep), c.Z)}
        End Function

        ''' <summary>Points along the piece (arcs in steps of at most 5 degrees).</summary>
        Public Function Points() As List(Of Point3d)
            If Not IsArc Then Return New List(Of Point3d) From {P, Q}
            Dim n = Math.Max(2, CInt(Math.Ceiling(Math.Abs(Sweep) / (Math.PI / 36))))
            Dim pts As New List(Of Point3d)
            For i = 0 To n
                Dim a = A0 + Sweep * i / n
                pts.Add(New Point3d(C.X + R * Math.Cos(a), C.Y + R * Math.Sin(a), C.Z))
            Next
            Return pts
        End Function

        Public Function OnArc(p As Point3d) As Boolean
            Dim a = Math.Atan2(p.Y - C.Y, p.X - C.X)
            Dim lo = If(Sweep >= 0, A0, A0 + Sweep), span = Math.Abs(Sweep)
            Dim d = a - lo
            d -= Math.Floor(d / (2 * Math.PI)) * 2 * Math.PI
            Return d <= span + 0.000000001 OrElse d >= 2 * Math.PI - 0.000000001
        End Function
    End Structure

    Partial Public Class Entity
        Inherits DBObject
        Friend layerName As String
        Public Property Color As Color = Color.FromColorIndex(ColorMethod.ByLayer, 256)
        Public Property Visible As Boolean = True
        Public Property Linetype As String = "ByLayer"
        Public Property PlotStyleName As String = "ByLayer"

        Private ReadOnly Property OwnDb As Database
            Get
                Return If(Database, HostApplicationServices.WorkingDatabase)
            End Get
        End Property

        Friend Function LayerRecord() As LayerTableRecord
            Dim table = OwnDb.Table("Layer")
            Return DirectCast(If(table.Find(If(layerName, "0")), table.Find("0")), LayerTableRecord)
        End Function

        ''' <summary>The layer's name; setting a layer the drawing lacks throws eKeyNotFound.</summary>
        Public Property Layer As String
            Get
                Return If(layerName, DirectCast(OwnDb.Clayer.Obj, LayerTableRecord).Name)
            End Get
            Set(value As String)
                Dim r = OwnDb.Table("Layer").Find(value)
                If r Is Nothing Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound)
                layerName = r.Name
            End Set
        End Property

        Public Property LayerId As ObjectId
            Get
                Return LayerRecord().ObjectId
            End Get
            Set(value As ObjectId)
                layerName = DirectCast(value.Open(False), LayerTableRecord).Name
            End Set
        End Property

        Public Property ColorIndex As Integer
            Get
                Return Color.ColorIndex
            End Get
            Set(value As Integer)
                Color = Color.FromColorIndex(ColorMethod.ByAci, CShort(value))
            End Set
        End Property

        ''' <summary>The colour index drawn: the layer's for ByLayer, 7 for ByBlock.</summary>
        Friend ReadOnly Property ShownColorIndex As Integer
            Get
                If ColorIndex = 256 Then Return LayerRecord().Color.ColorIndex
                Return If(ColorIndex = 0, 7, ColorIndex)
            End Get
        End Property

        Public Sub SetDatabaseDefaults()
            SetDatabaseDefaults(OwnDb)
        End Sub

        Public Sub SetDatabaseDefaults(database As Database)
            ' Only the layer and colour come from the database here. AutoCAD's SetDatabaseDefaults
            ' also applies the current linetype, linetype scale, lineweight and plot style, which
            ' this stub leaves at their field defaults.
            layerName = DirectCast(database.Clayer.Obj, LayerTableRecord).Name
            Color = database.Cecolor
        End Sub

        Public Sub SetPropertiesFrom(other As Entity)
            ' PlotStyleName is not copied here. AutoCAD's SetPropertiesFrom also carries the plot
            ' style, lineweight and linetype scale across.
            layerName = other.layerName : Color = other.Color : Visible = other.Visible : Linetype = other.Linetype
        End Sub

        ''' <summary>The objects told of this one's changes (an associative hatch over its boundary).</summary>
        Private ReadOnly reactors As New List(Of ObjectId)

        Public Sub AddPersistentReactor(id As ObjectId)
            If Not reactors.Contains(id) Then reactors.Add(id)
        End Sub

        Public Function HasPersistentReactor(id As ObjectId) As Boolean
            Return reactors.Contains(id)
        End Function

        ''' <summary>
        ''' Does nothing in this stub, whereas in AutoCAD it flags the entity's graphics for
        ''' regeneration.
        ''' </summary>
        Public Sub RecordGraphicsModified(setModified As Boolean)
        End Sub

        ''' <summary>
        ''' Entity types that don't override this keep their geometry under any matrix here, while
        ''' AutoCAD entities apply the transform to their geometry.
        ''' </summary>
        Public Overridable Sub TransformBy(transform As Matrix3d)
        End Sub

        ''' <summary>The DXF name the selection filters match (LINE, CIRCLE, LWPOLYLINE...).</summary>
        Friend Overridable ReadOnly Property DxfName As String
            Get
                Return [GetType]().Name.ToUpperInvariant()
            End Get
        End Property

        ''' <summary>The outline as pieces (empty for things that have none).</summary>
        Friend Overridable Function Pieces() As List(Of Piece)
            Return New List(Of Piece)
        End Function

        ''' <summary>The outline as polylines, for the plot and extents.</summary>
        Friend Overridable Function Paths() As List(Of List(Of Point3d))
            Dim result As New List(Of List(Of Point3d))
            Dim current As List(Of Point3d) = Nothing
            For Each pc In Pieces()
                Dim pts = pc.Points()
                If current Is Nothing OrElse current(current.Count - 1).DistanceTo(pts(0)) > 0.000000001 Then
                    current = New List(Of Point3d)
                    result.Add(current)
                    current.Add(pts(0))
                End If
                current.AddRange(pts.Skip(1))
            Next
            Return result
        End Function

        ''' <summary>
        ''' The box is built from sampled outline points: arcs at steps of at most 5 degrees,
        ''' ellipses as 72 chords and splines as Catmull-Rom chords. It can therefore differ
        ''' slightly from the exact extents AutoCAD reports.
        ''' </summary>
        Public ReadOnly Property GeometricExtents As Extents3d
            Get
                Dim pts = Paths().SelectMany(Function(p) p).ToList()
                If pts.Count = 0 Then Throw New Runtime.Exception(ErrorStatus.InvalidExtents)
                Dim ext As New Extents3d(pts(0), pts(0))
                For Each p In pts
                    ext.AddPoint(p)
                Next
                Return ext
            End Get
        End Property

        ''' <summary>The markers are Long in a 64-bit process and Integer in a 32-bit one (the code finds them by
        ''' reflection); IntPtr markers come through 001's PlatformCompatibilityExtensionMethods.</summary>
        Public Sub IntersectWith(entityPointer As Entity, intersectType As Intersect, points As Point3dCollection, thisGraphicSystemMarker As Long, otherGraphicSystemMarker As Long)
            ' Both graphics system markers are ignored here, whereas AutoCAD uses them to limit
            ' the test to subentities.
            For Each p In Intersections(Me, entityPointer, intersectType)
                points.Add(p)
            Next
        End Sub

        ''' <summary>
        ''' The projection plane is ignored, so crossings are always taken in plan. AutoCAD projects
        ''' both entities onto the given plane first.
        ''' </summary>
        Public Sub IntersectWith(entityPointer As Entity, intersectType As Intersect, projectionPlane As Plane, points As Point3dCollection, thisGraphicSystemMarker As Long, otherGraphicSystemMarker As Long)
            For Each p In Intersections(Me, entityPointer, intersectType)
                points.Add(p)
            Next
        End Sub

        Public Sub IntersectWith(entityPointer As Entity, intersectType As Intersect, points As Point3dCollection, thisGraphicSystemMarker As Integer, otherGraphicSystemMarker As Integer)
            IntersectWith(entityPointer, intersectType, points, CLng(thisGraphicSystemMarker), CLng(otherGraphicSystemMarker))
        End Sub

        Public Sub IntersectWith(entityPointer As Entity, intersectType As Intersect, projectionPlane As Plane, points As Point3dCollection, thisGraphicSystemMarker As Integer, otherGraphicSystemMarker As Integer)
            IntersectWith(entityPointer, intersectType, projectionPlane, points, CLng(thisGraphicSystemMarker), CLng(otherGraphicSystemMarker))
        End Sub

        ''' <summary>Crossings in plan of two outlines; an extended Line is endless, an extended Arc a full circle.</summary>
        Friend Shared Function Intersections(a As Entity, b As Entity, how As Intersect) As List(Of Point3d)
            Dim result As New List(Of Point3d)
            Dim extA = how = Intersect.ExtendThis OrElse how = Intersect.ExtendBoth
            Dim extB = how = Intersect.ExtendArgument OrElse how = Intersect.ExtendBoth
            For Each pa In a.Pieces()
                For Each pb In b.Pieces()
                    For Each p In Cross(pa, extA AndAlso TypeOf a Is Line OrElse extA AndAlso TypeOf a Is Arc, pb, extB AndAlso (TypeOf b Is Line OrElse TypeOf b Is Arc))
                        If Not result.Any(Function(q) q.DistanceTo(p) < 0.000001) Then result.Add(p)
                    Next
                Next
            Next
            Return result
        End Function

        Private Shared Function Cross(a As Piece, extA As Boolean, b As Piece, extB As Boolean) As List(Of Point3d)
            If a.IsArc AndAlso Not b.IsArc Then Return Cross(b, extB, a, extA)
            Dim found As New List(Of Point3d)
            If Not a.IsArc AndAlso Not b.IsArc Then
                Dim dx1 = a.Q.X - a.P.X, dy1 = a.Q.Y - a.P.Y, dx2 = b.Q.X - b.P.X, dy2 = b.Q.Y - b.P.Y
                Dim den = dx1 * dy2 - dy1 * dx2
                If Math.Abs(den) < 1.0E-12 Then Return found
                Dim t = ((b.P.X - a.P.X) * dy2 - (b.P.Y - a.P.Y) * dx2) / den
                Dim u = ((b.P.X - a.P.X) * dy1 - (b.P.Y - a.P.Y) * dx1) / den
                If (extA OrElse (t >= -0.000000001 AndAlso t <= 1.000000001)) AndAlso (extB OrElse (u >= -0.000000001 AndAlso u <= 1.000000001)) Then
                    found.Add(New Point3d(a.P.X + t * dx1, a.P.Y + t * dy1, a.P.Z + t * (a.Q.Z - a.P.Z)))
                End If
            ElseIf Not a.IsArc Then
                Dim dx = a.Q.X - a.P.X, dy = a.Q.Y - a.P.Y, fx = a.P.X - b.C.X, fy = a.P.Y - b.C.Y
                Dim qa = dx * dx + dy * dy, qb = 2 * (fx * dx + fy * dy), qc = fx * fx + fy * fy - b.R * b.R
                Dim disc = qb * qb - 4 * qa * qc
                If qa < 1.0E-24 OrElse disc < -0.000000001 Then Return found
                disc = Math.Sqrt(Math.Max(0, disc))
                For Each t In {(-qb - disc) / (2 * qa), (-qb + disc) / (2 * qa)}
                    Dim p As New Point3d(a.P.X + t * dx, a.P.Y + t * dy, a.P.Z)
                    If (extA OrElse (t >= -0.000000001 AndAlso t <= 1.000000001)) AndAlso (extB OrElse b.OnArc(p)) Then found.Add(p)
                Next
            Else
                Dim dx = b.C.X - a.C.X, dy = b.C.Y - a.C.Y, d = Math.Sqrt(dx * dx + dy * dy)
                If d < 1.0E-12 OrElse d > a.R + b.R + 0.000000001 OrElse d < Math.Abs(a.R - b.R) - 0.000000001 Then Return found
                Dim l = (a.R * a.R - b.R * b.R + d * d) / (2 * d), h = Math.Sqrt(Math.Max(0, a.R * a.R - l * l))
                Dim mx = a.C.X + l * dx / d, my = a.C.Y + l * dy / d
                For Each s In {-1, 1}
                    Dim p As New Point3d(mx + s * h * dy / d, my - s * h * dx / d, a.C.Z)
                    If (extA OrElse a.OnArc(p)) AndAlso (extB OrElse b.OnArc(p)) Then found.Add(p)
                Next
            End If
            Return found
        End Function
    End Class

    Partial Public Class Curve
        Inherits Entity

        ''' <summary>Setting it is for the curves that allow it (a Line); the others refuse.</summary>
        Public Overridable Property StartPoint As Point3d
            Get
                Return Pieces().First().P
            End Get
            Set(value As Point3d)
                Throw New Runtime.Exception(ErrorStatus.NotApplicable)
            End Set
        End Property

        ''' <summary>Setting it is for the curves that allow it (a Line); the others refuse.</summary>
        Public Overridable Property EndPoint As Point3d
            Get
                Return Pieces().Last().Q
            End Get
            Set(value As Point3d)
                Throw New Runtime.Exception(ErrorStatus.NotApplicable)
            End Set
        End Property

        Public Overridable ReadOnly Property Closed As Boolean
            Get
                Dim ps = Pieces()
                Return ps.Count > 0 AndAlso ps.First().P.DistanceTo(ps.Last().Q) < 0.000000001
            End Get
        End Property
    End Class

    Partial Public Class Line
        Inherits Curve
        Private p1, p2 As Point3d

        Public Sub New()
        End Sub

        Public Sub New(pointer1 As Point3d, pointer2 As Point3d)
            p1 = pointer1 : p2 = pointer2
        End Sub

        Public Overrides Property StartPoint As Point3d
            Get
                Return p1
            End Get
            Set(value As Point3d)
                p1 = value
            End Set
        End Property

        Public Overrides Property EndPoint As Point3d
            Get
                Return p2
            End Get
            Set(value As Point3d)
                p2 = value
            End Set
        End Property

        Public ReadOnly Property Length As Double
            Get
                Return p1.DistanceTo(p2)
            End Get
        End Property

        Public ReadOnly Property Angle As Double
            Get
                Dim a = Math.Atan2(p2.Y - p1.Y, p2.X - p1.X)
                Return If(a < 0, a + 2 * Math.PI, a)
            End Get
        End Property

        Public ReadOnly Property Delta As Vector3d
            Get
                Return p1.GetVectorTo(p2)
            End Get
        End Property

        Public Overrides Sub TransformBy(transform As Matrix3d)
            p1 = p1.TransformBy(transform) : p2 = p2.TransformBy(transform)
        End Sub

        Friend Overrides Function Pieces() As List(Of Piece)
            Return New List(Of Piece) From {Piece.Straight(p1, p2)}
        End Function
    End Class

    Partial Public Class Circle
        Inherits Curve
        Public Property Center As Point3d
        Public Property Radius As Double
        Public Property Normal As Vector3d = Vector3d.ZAxis

        Public Sub New()
        End Sub

        Public Sub New(center As Point3d, normal As Vector3d, radius As Double)
            Me.Center = center : Me.Normal = normal : Me.Radius = radius
        End Sub

        Public ReadOnly Property Diameter As Double
            Get
                Return 2 * Radius
            End Get
        End Property

        Public ReadOnly Property Area As Double
            Get
                Return Math.PI * Radius * Radius
            End Get
        End Property

        ''' <summary>
        ''' Normal is left unchanged here, while AutoCAD turns a circle's normal with the matrix. A
        ''' circle rotated out of plan therefore still faces the Z axis in this stub.
        ''' </summary>
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Dim edge = New Point3d(Center.X + Radius, Center.Y, Center.Z).TransformBy(transform)
            Center = Center.TransformBy(transform)
            Radius = Center.DistanceTo(edge)
        End Sub

        Friend Overrides Function Pieces() As List(Of Piece)
            Return New List(Of Piece) From {Piece.Round(Center, Radius, 0, 2 * Math.PI)}
        End Function
    End Class

    Partial Public Class Arc
        Inherits Curve
        Public Property Center As Point3d
        Public Property Radius As Double
        Public Property StartAngle As Double
        Public Property EndAngle As Double
        Public Property Normal As Vector3d = Vector3d.ZAxis

        Public Sub New()
        End Sub

        Public Sub New(center As Point3d, normal As Vector3d, radius As Double, startAngle As Double, endAngle As Double)
            Me.Center = center : Me.Normal = normal : Me.Radius = radius : Me.StartAngle = startAngle : Me.EndAngle = endAngle
        End Sub

        Public Sub New(center As Point3d, radius As Double, startAngle As Double, endAngle As Double)
            Me.New(center, Vector3d.ZAxis, radius, startAngle, endAngle)
        End Sub

        ''' <summary>Counterclockwise from the start angle to the end angle, in (0, 2π].</summary>
        Public ReadOnly Property TotalAngle As Double
            Get
                Dim s = EndAngle - StartAngle
                s -= Math.Floor(s / (2 * Math.PI)) * 2 * Math.PI
                Return If(s < 0.000000000001, 2 * Math.PI, s)
            End Get
        End Property

        Public ReadOnly Property Length As Double
            Get
                Return Radius * TotalAngle
            End Get
        End Property

        Public Overrides Sub TransformBy(transform As Matrix3d)
            If OutOfPlan(transform) Then TransformBy3d(transform) : Exit Sub
            Dim s = StartPoint.TransformBy(transform), e = EndPoint.TransformBy(transform)
            Dim mirrored = Vector3d.XAxis.TransformBy(transform).CrossProduct(Vector3d.YAxis.TransformBy(transform)).Z < 0
            Center = Center.TransformBy(transform)
            Radius = Center.DistanceTo(s)
            If mirrored Then
                Dim t = s : s = e : e = t
            End If
            StartAngle = Math.Atan2(s.Y - Center.Y, s.X - Center.X)
            EndAngle = Math.Atan2(e.Y - Center.Y, e.X - Center.X)
        End Sub

        Friend Overrides Function Pieces() As List(Of Piece)
            If Not InPlan() Then Return Pieces3d()
            Return New List(Of Piece) From {Piece.Round(Center, Radius, StartAngle, TotalAngle)}
        End Function
    End Class

    Partial Public Class Ellipse
        Inherits Curve
        Public Property Center As Point3d
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property MajorAxis As Vector3d
        Public Property RadiusRatio As Double
        Public Property StartAngle As Double
        Public Property EndAngle As Double

        Public Sub New()
        End Sub

        Public Sub New(center As Point3d, unitNormal As Vector3d, majorAxis As Vector3d, radiusRatio As Double, startAngle As Double, endAngle As Double)
            Me.Center = center : Normal = unitNormal : Me.MajorAxis = majorAxis : Me.RadiusRatio = radiusRatio
            Me.StartAngle = startAngle : Me.EndAngle = endAngle
        End Sub

        Public ReadOnly Property MinorAxis As Vector3d
            Get
                ' The minor axis is built in the XY plane whatever Normal holds. AutoCAD derives
                ' it as Normal × MajorAxis scaled by RadiusRatio, so the two agree only for a
                ' Z-axis normal.
                Return New Vector3d(-MajorAxis.Y * RadiusRatio, MajorAxis.X * RadiusRatio, 0)
            End Get
        End Property

        ''' <summary>
        ''' Normal is kept as it was, whereas AutoCAD turns an ellipse's normal with the matrix.
        ''' </summary>
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Dim minorEnd = (Center + MinorAxis).TransformBy(transform)
            Dim majorEnd = (Center + MajorAxis).TransformBy(transform)
            Center = Center.TransformBy(transform)
            MajorAxis = Center.GetVectorTo(majorEnd)
            RadiusRatio = Center.DistanceTo(minorEnd) / MajorAxis.Length
        End Sub

        Friend Overrides Function Pieces() As List(Of Piece)
            Dim sweep = EndAngle - StartAngle
            If sweep <= 0 Then sweep += 2 * Math.PI
            Dim n = 72, list As New List(Of Piece), minor = MinorAxis
            Dim prev As Point3d = Nothing
            For i = 0 To n
                Dim a = StartAngle + sweep * i / n
                ' Start and end angles are used directly as ellipse parameters. AutoCAD's
                ' StartAngle and EndAngle are angles measured from the major axis, and these match
                ' the parameter only when RadiusRatio is 1 or at multiples of 90 degrees.
                Dim p = Center + MajorAxis * Math.Cos(a) + minor * Math.Sin(a)
                If i > 0 Then list.Add(Piece.Straight(prev, p))
                prev = p
            Next
            Return list
        End Function
    End Class

    ''' <summary>A spline through its fit points, drawn as a Catmull-Rom curve (straight pieces).</summary>
    Partial Public Class Spline
        Inherits Curve
        Friend FitPoints As New List(Of Point3d)
        Public ReadOnly Property Degree As Integer

        ''' <summary>
        ''' The fit tolerance is ignored, and the drawn curve always passes through each fit point.
        ''' AutoCAD's spline may stray from the fit points by up to that tolerance.
        ''' </summary>
        Public Sub New(fitPoints As Point3dCollection, order As Integer, fitTolerance As Double)
            For Each p As Point3d In fitPoints
                Me.FitPoints.Add(p)
            Next
            Degree = order - 1
        End Sub

        Public Sub New(fitPoints As Point3dCollection, startTangent As Vector3d, endTangent As Vector3d, order As Integer, fitTolerance As Double)
            ' Both end tangents are dropped in this stub, while AutoCAD shapes the spline's ends
            ' with them.
            Me.New(fitPoints, order, fitTolerance)
        End Sub

        Public Overrides Sub TransformBy(transform As Matrix3d)
            For i = 0 To FitPoints.Count - 1
                FitPoints(i) = FitPoints(i).TransformBy(transform)
            Next
        End Sub

        Public Overrides Function Clone() As Object
            Dim c = DirectCast(MyBase.Clone(), Spline)
            c.FitPoints = New List(Of Point3d)(FitPoints)
            Return c
        End Function

        Friend Overrides Function Pieces() As List(Of Piece)
            Dim list As New List(Of Piece), f = FitPoints
            For i = 0 To f.Count - 2
                Dim p0 = f(Math.Max(0, i - 1)), p1 = f(i), p2 = f(i + 1), p3 = f(Math.Min(f.Count - 1, i + 2))
                Dim prev = p1
                For k = 1 To 10
                    Dim t = k / 10.0, t2 = t * t, t3 = t2 * t
                    Dim x = 0.5 * (2 * p1.X + (-p0.X + p2.X) * t + (2 * p0.X - 5 * p1.X + 4 * p2.X - p3.X) * t2 + (-p0.X + 3 * p1.X - 3 * p2.X + p3.X) * t3)
                    Dim y = 0.5 * (2 * p1.Y + (-p0.Y + p2.Y) * t + (2 * p0.Y - 5 * p1.Y + 4 * p2.Y - p3.Y) * t2 + (-p0.Y + 3 * p1.Y - 3 * p2.Y + p3.Y) * t3)
                    Dim z = 0.5 * (2 * p1.Z + (-p0.Z + p2.Z) * t + (2 * p0.Z - 5 * p1.Z + 4 * p2.Z - p3.Z) * t2 + (-p0.Z + 3 * p1.Z - 3 * p2.Z + p3.Z) * t3)
                    Dim p As New Point3d(x, y, z)
                    list.Add(Piece.Straight(prev, p))
                    prev = p
                Next
            Next
            Return list
        End Function
    End Class

    ''' <summary>A lightweight polyline: vertices in its plane (at Elevation), each with a bulge and widths.</summary>
    Partial Public Class Polyline
        Inherits Curve
        Friend Vertices As New List(Of (Pt As Point2d, Bulge As Double, StartWidth As Double, EndWidth As Double))
        Private isClosed As Boolean
        Public Property Elevation As Double
        Public Property Normal As Vector3d = Vector3d.ZAxis

        Public Sub New()
        End Sub

        Public Sub New(vertices As Integer)
        End Sub

        Public Sub AddVertexAt(index As Integer, pt As Point2d, bulge As Double, startWidth As Double, endWidth As Double)
            Vertices.Insert(index, (pt, bulge, startWidth, endWidth))
        End Sub

        Public ReadOnly Property NumberOfVertices As Integer
            Get
                Return Vertices.Count
            End Get
        End Property

        Public Shadows Property Closed As Boolean
            Get
                Return isClosed
            End Get
            Set(value As Boolean)
                isClosed = value
            End Set
        End Property

        Public Function GetPoint2dAt(index As Integer) As Point2d
            If index < 0 OrElse index >= Vertices.Count Then Throw New Runtime.Exception(ErrorStatus.InvalidIndex)
            Return Vertices(index).Pt
        End Function

        Public Function GetPoint3dAt(index As Integer) As Point3d
            Dim p = GetPoint2dAt(index)
            Return New Point3d(p.X, p.Y, Elevation)
        End Function

        Public Sub SetPointAt(index As Integer, pt As Point2d)
            Dim v = Vertices(index) : v.Pt = pt : Vertices(index) = v
        End Sub

        Public Function GetBulgeAt(index As Integer) As Double
            Return Vertices(index).Bulge
        End Function

        Public Sub SetBulgeAt(index As Integer, bulge As Double)
            Dim v = Vertices(index) : v.Bulge = bulge : Vertices(index) = v
        End Sub

        Public ReadOnly Property Length As Double
            Get
                Return Pieces().Sum(Function(p) If(p.IsArc, p.R * Math.Abs(p.Sweep), p.P.DistanceTo(p.Q)))
            End Get
        End Property

        ''' <summary>
        ''' Start and end widths stay unscaled and Normal is left unchanged here. AutoCAD scales a
        ''' polyline's widths under a uniform scale.
        ''' </summary>
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Dim mirrored = Vector3d.XAxis.TransformBy(transform).CrossProduct(Vector3d.YAxis.TransformBy(transform)).Z < 0
            For i = 0 To Vertices.Count - 1
                Dim p = GetPoint3dAt(i).TransformBy(transform)
                Dim v = Vertices(i)
                v.Pt = New Point2d(p.X, p.Y)
                If mirrored Then v.Bulge = -v.Bulge
                Vertices(i) = v
                If i = 0 Then Elevation = p.Z
            Next
        End Sub

        Public Overrides Function Clone() As Object
            Dim c = DirectCast(MyBase.Clone(), Polyline)
            c.Vertices = New List(Of (Pt As Point2d, Bulge As Double, StartWidth As Double, EndWidth As Double))(Vertices)
            Return c
        End Function

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "LWPOLYLINE"
            End Get
        End Property

        Friend Overrides Function Pieces() As List(Of Piece)
            Dim list As New List(Of Piece)
            Dim n = Vertices.Count
            For i = 0 To If(isClosed, n - 1, n - 2)
                Dim p = GetPoint3dAt(i), q = GetPoint3dAt((i + 1) Mod n), b = Vertices(i).Bulge
                If Math.Abs(b) < 0.000000000001 OrElse p.DistanceTo(q) < 0.000000000001 Then
                    list.Add(Piece.Straight(p, q))
                Else
                    Dim c = p.DistanceTo(q), k = (c / 2) * (1 - b * b) / (2 * b)
                    Dim ux = (q.X - p.X) / c, uy = (q.Y - p.Y) / c
                    Dim center As New Point3d((p.X + q.X) / 2 - uy * k, (p.Y + q.Y) / 2 + ux * k, Elevation)
                    list.Add(Piece.Round(center, center.DistanceTo(p), Math.Atan2(p.Y - center.Y, p.X - center.X), 4 * Math.Atan(b)))
                End If
            Next
            Return list
        End Function
    End Class

    Public Enum Poly3dType
        SimplePoly = 0
        QuadSplinePoly = 1
        CubicSplinePoly = 2
    End Enum

    Partial Public Class Polyline3d
        Inherits Curve
        Friend Points As New List(Of Point3d)
        Private isClosed As Boolean

        Public Sub New()
        End Sub

        Public Sub New(type As Poly3dType, vertices As Point3dCollection, closed As Boolean)
            For Each p As Point3d In vertices
                Points.Add(p)
            Next
            isClosed = closed
        End Sub

        Public Shadows Property Closed As Boolean
            Get
                Return isClosed
            End Get
            Set(value As Boolean)
                isClosed = value
            End Set
        End Property

        Public Overrides Sub TransformBy(transform As Matrix3d)
            Points = Points.Select(Function(p) p.TransformBy(transform)).ToList()
        End Sub

        Public Overrides Function Clone() As Object
            Dim c = DirectCast(MyBase.Clone(), Polyline3d)
            c.Points = New List(Of Point3d)(Points)
            Return c
        End Function

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "POLYLINE"
            End Get
        End Property

        Friend Overrides Function Pieces() As List(Of Piece)
            Dim list As New List(Of Piece)
            For i = 0 To Points.Count - 2
                list.Add(Piece.Straight(Points(i), Points(i + 1)))
            Next
            If isClosed AndAlso Points.Count > 2 Then list.Add(Piece.Straight(Points.Last(), Points(0)))
            Return list
        End Function
    End Class

    Partial Public Class DBPoint
        Inherits Entity
        Public Property Position As Point3d

        Public Sub New()
        End Sub

        Public Sub New(position As Point3d)
            Me.Position = position
        End Sub

        Public Overrides Sub TransformBy(transform As Matrix3d)
            Position = Position.TransformBy(transform)
        End Sub

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "POINT"
            End Get
        End Property

        Friend Overrides Function Paths() As List(Of List(Of Point3d))
            Return New List(Of List(Of Point3d)) From {New List(Of Point3d) From {Position, Position}}
        End Function
    End Class

    ''' <summary>A 3D face: three or four corners.</summary>
    Partial Public Class Face
        Inherits Entity
        Friend Corners As Point3d()

        ''' <summary>
        ''' The four edge flags are not stored in this stub, while AutoCAD keeps them and reports
        ''' them through IsEdgeVisibleAt.
        ''' </summary>
        Public Sub New(pt0 As Point3d, pt1 As Point3d, pt2 As Point3d, edge1 As Boolean, edge2 As Boolean, edge3 As Boolean, edge4 As Boolean)
            Corners = {pt0, pt1, pt2, pt2}
        End Sub

        Public Sub New(pt0 As Point3d, pt1 As Point3d, pt2 As Point3d, pt3 As Point3d, edge1 As Boolean, edge2 As Boolean, edge3 As Boolean, edge4 As Boolean)
            Corners = {pt0, pt1, pt2, pt3}
        End Sub

        Public Function GetVertexAt(index As Short) As Point3d
            Return Corners(index)
        End Function

        Public Overrides Sub TransformBy(transform As Matrix3d)
            Corners = Corners.Select(Function(p) p.TransformBy(transform)).ToArray()
        End Sub

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "3DFACE"
            End Get
        End Property

        Friend Overrides Function Paths() As List(Of List(Of Point3d))
            Return New List(Of List(Of Point3d)) From {New List(Of Point3d)(Corners) From {Corners(0)}}
        End Function
    End Class

End Namespace
