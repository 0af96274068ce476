' Stand-in for the CAD host's geometry API: the curve classes of Autodesk.AutoCAD.Geometry (lines,
' segments, circular and elliptical arcs, NURBS, polyline and composite curves, 2d and 3d), only the
' members the parts call, with real evaluation.
Namespace Autodesk.AutoCAD.Geometry

    Partial Public MustInherit Class Entity3d
        Implements IDisposable, ICloneable
        ''' <summary>Transforms this entity in place and returns it.</summary>
        Public MustOverride Function TransformBy(m As Matrix3d) As Entity3d
        Public Function TranslateBy(v As Vector3d) As Entity3d
            Return TransformBy(Matrix3d.Displacement(v))
        End Function
        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            Return MemberwiseClone()
        End Function
        ''' <summary>
        ''' Dispose does nothing in this stub, unlike AutoCAD, where Entity3d wraps a native
        ''' geometry object and Dispose frees it, so code run here cannot show a curve used after
        ''' disposal.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>A parametric curve: EvaluatePoint over StartParam to EndParam (Friend, for the stand-in's own entities too).</summary>
    Partial Public MustInherit Class Curve3d
        Inherits Entity3d
        Friend MustOverride Function EvaluatePoint(param As Double) As Point3d
        Friend MustOverride ReadOnly Property StartParam As Double
        Friend MustOverride ReadOnly Property EndParam As Double
        Public Overridable ReadOnly Property StartPoint As Point3d
            Get
                Return EvaluatePoint(StartParam)
            End Get
        End Property
        Public Overridable ReadOnly Property EndPoint As Point3d
            Get
                Return EvaluatePoint(EndParam)
            End Get
        End Property
        Public Overridable Function IsClosed() As Boolean
            Return StartPoint.IsEqualTo(EndPoint)
        End Function
    End Class

    ''' <summary>A straight line through a point along a vector; a segment runs over parameters 0 to 1.</summary>
    Partial Public MustInherit Class LinearEntity3d
        Inherits Curve3d
        Protected _p As Point3d
        Protected _d As Vector3d
        Protected MustOverride ReadOnly Property Bounded As Boolean
        Public ReadOnly Property Direction As Vector3d
            Get
                Return _d.GetNormal()
            End Get
        End Property
        Friend Overrides Function EvaluatePoint(param As Double) As Point3d
            Return _p + _d * param
        End Function
        Friend Overrides ReadOnly Property StartParam As Double
            Get
                Return If(Bounded, 0, Double.MinValue)
            End Get
        End Property
        Friend Overrides ReadOnly Property EndParam As Double
            Get
                Return If(Bounded, 1, Double.MaxValue)
            End Get
        End Property
        Public Overrides Function TransformBy(m As Matrix3d) As Entity3d
            _p = _p.TransformBy(m) : _d = _d.TransformBy(m)
            Return Me
        End Function
        ''' <summary>The crossing point of the two lines (within reach of both if bounded), or Nothing.</summary>
        Public Function IntersectWith(other As LinearEntity3d) As Point3d()
            Dim r As Vector3d = other._p.GetVectorTo(_p)
            Dim a As Double = _d.DotProduct(_d), b As Double = _d.DotProduct(other._d), c As Double = other._d.DotProduct(other._d)
            Dim d As Double = _d.DotProduct(r), e As Double = other._d.DotProduct(r)
            Dim den As Double = a * c - b * b
            If Math.Abs(den) <= 0.000000000001 * a * c Then Return Nothing
            Dim s As Double = (b * e - c * d) / den, t As Double = (a * e - b * d) / den
            Dim p1 As Point3d = EvaluatePoint(s), p2 As Point3d = other.EvaluatePoint(t)
            Dim scale As Double = 1 + Math.Abs(p1.X) + Math.Abs(p1.Y) + Math.Abs(p1.Z)
            If p1.DistanceTo(p2) > Math.Max(Tolerance.Global.EqualPoint, 0.000000001 * scale) Then Return Nothing
            Dim ts As Double = Tolerance.Global.EqualPoint / Math.Sqrt(a), tt As Double = Tolerance.Global.EqualPoint / Math.Sqrt(c)
            If Bounded AndAlso (s < -ts OrElse s > 1 + ts) Then Return Nothing
            If other.Bounded AndAlso (t < -tt OrElse t > 1 + tt) Then Return Nothing
            Return {p1}
        End Function
    End Class

    Partial Public Class Line3d
        Inherits LinearEntity3d
        Public Sub New(point1 As Point3d, point2 As Point3d)
            _p = point1 : _d = point1.GetVectorTo(point2)
        End Sub
        Protected Overrides ReadOnly Property Bounded As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Partial Public Class LineSegment3d
        Inherits LinearEntity3d
        Public Sub New(startPoint As Point3d, endPoint As Point3d)
            _p = startPoint : _d = startPoint.GetVectorTo(endPoint)
        End Sub
        Protected Overrides ReadOnly Property Bounded As Boolean
            Get
                Return True
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return _d.Length
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A circle or circular arc: centre, unit normal, unit reference vector in the plane, radius, and start
    ''' and end angles measured from the reference vector counterclockwise about the normal (the parameter).
    ''' </summary>
    Partial Public Class CircularArc3d
        Inherits Curve3d
        Private _c As Point3d
        Private _n, _ref As Vector3d
        Private _r, _sa, _ea As Double

        Public Sub New(center As Point3d, normal As Vector3d, radius As Double)
            Me.New(center, normal, normal.GetPerpendicularVector(), radius, 0, 2 * Math.PI)
        End Sub

        Public Sub New(center As Point3d, normal As Vector3d, referenceVector As Vector3d, radius As Double, startAngle As Double, endAngle As Double)
            _c = center : _n = normal.GetNormal() : _r = radius
            _ref = (referenceVector - _n * referenceVector.DotProduct(_n)).GetNormal()
            If _ref.Length = 0 Then _ref = _n.GetPerpendicularVector()
            _sa = startAngle : _ea = endAngle
            If _ea < _sa Then _ea += 2 * Math.PI * Math.Ceiling((_sa - _ea) / (2 * Math.PI))
        End Sub

        ''' <summary>The arc from startPoint through pnt to endPoint; its reference vector points at the start, angles 0 to the sweep.</summary>
        Public Sub New(startPoint As Point3d, pnt As Point3d, endPoint As Point3d)
            Dim a As Vector3d = endPoint.GetVectorTo(startPoint), b As Vector3d = endPoint.GetVectorTo(pnt)
            Dim axb As Vector3d = a.CrossProduct(b)
            If axb.Length = 0 Then Throw New ArgumentException("The three points lie on one line.")
            _c = endPoint + (b * a.LengthSqrd - a * b.LengthSqrd).CrossProduct(axb) / (2 * axb.LengthSqrd)
            _n = startPoint.GetVectorTo(pnt).CrossProduct(pnt.GetVectorTo(endPoint)).GetNormal()
            _r = _c.DistanceTo(startPoint)
            _ref = _c.GetVectorTo(startPoint).GetNormal()
            _sa = 0 : _ea = AngleOf(endPoint)
            If _ea <= 0 Then _ea = 2 * Math.PI
        End Sub

        Private Function AngleOf(p As Point3d) As Double
            Dim v As Vector3d = _c.GetVectorTo(p)
            Dim a As Double = Math.Atan2(v.DotProduct(_n.CrossProduct(_ref)), v.DotProduct(_ref))
            Return If(a < 0, a + 2 * Math.PI, a)
        End Function

        Public ReadOnly Property Center As Point3d
            Get
                Return _c
            End Get
        End Property
        Public ReadOnly Property Normal As Vector3d
            Get
                Return _n
            End Get
        End Property
        Public ReadOnly Property ReferenceVector As Vector3d
            Get
                Return _ref
            End Get
        End Property
        Public ReadOnly Property Radius As Double
            Get
                Return _r
            End Get
        End Property
        Public ReadOnly Property StartAngle As Double
            Get
                Return _sa
            End Get
        End Property
        Public ReadOnly Property EndAngle As Double
            Get
                Return _ea
            End Get
        End Property

        Friend Overrides Function EvaluatePoint(param As Double) As Point3d
            Return _c + _ref * (_r * Math.Cos(param)) + _n.CrossProduct(_ref) * (_r * Math.Sin(param))
        End Function
        Friend Overrides ReadOnly Property StartParam As Double
            Get
                Return _sa
            End Get
        End Property
        Friend Overrides ReadOnly Property EndParam As Double
            Get
                Return _ea
            End Get
        End Property
        Public Overrides Function IsClosed() As Boolean
            Return _ea - _sa >= 2 * Math.PI - 0.000000000001
        End Function
        Public Overrides Function TransformBy(m As Matrix3d) As Entity3d
            Dim u As Vector3d = _ref.TransformBy(m), v As Vector3d = _n.CrossProduct(_ref).TransformBy(m)
            _c = _c.TransformBy(m) : _r *= u.Length
            _ref = u.GetNormal() : _n = u.CrossProduct(v).GetNormal()
            Return Me
        End Function
    End Class

    ''' <summary>An elliptical arc: point at parameter t is Center + MajorRadius·cos t·MajorAxis + MinorRadius·sin t·MinorAxis.</summary>
    Partial Public Class EllipticalArc3d
        Inherits Curve3d
        Private _c As Point3d
        Private _maj, _min As Vector3d
        Private _rMaj, _rMin, _sa, _ea As Double

        Public Sub New(center As Point3d, majorAxis As Vector3d, minorAxis As Vector3d, majorRadius As Double, minorRadius As Double, startAngle As Double, endAngle As Double)
            _c = center : _maj = majorAxis.GetNormal() : _min = minorAxis.GetNormal()
            _rMaj = majorRadius : _rMin = minorRadius : _sa = startAngle : _ea = endAngle
            If _ea < _sa Then _ea += 2 * Math.PI * Math.Ceiling((_sa - _ea) / (2 * Math.PI))
        End Sub

        Public ReadOnly Property Center As Point3d
            Get
                Return _c
            End Get
        End Property
        Public ReadOnly Property MajorAxis As Vector3d
            Get
                Return _maj
            End Get
        End Property
        Public ReadOnly Property MinorAxis As Vector3d
            Get
                Return _min
            End Get
        End Property
        Public ReadOnly Property Normal As Vector3d
            Get
                Return _maj.CrossProduct(_min).GetNormal()
            End Get
        End Property
        Public ReadOnly Property MajorRadius As Double
            Get
                Return _rMaj
            End Get
        End Property
        Public ReadOnly Property MinorRadius As Double
            Get
                Return _rMin
            End Get
        End Property
        Public ReadOnly Property StartAngle As Double
            Get
                Return _sa
            End Get
        End Property
        Public ReadOnly Property EndAngle As Double
            Get
                Return _ea
            End Get
        End Property
        Friend Overrides Function EvaluatePoint(param As Double) As Point3d
            Return _c + _maj * (_rMaj * Math.Cos(param)) + _min * (_rMin * Math.Sin(param))
        End Function
        Friend Overrides ReadOnly Property StartParam As Double
            Get
                Return _sa
            End Get
        End Property
        Friend Overrides ReadOnly Property EndParam As Double
            Get
                Return _ea
            End Get
        End Property
        Public Overrides Function IsClosed() As Boolean
            Return _ea - _sa >= 2 * Math.PI - 0.000000000001
        End Function
        Public Overrides Function TransformBy(m As Matrix3d) As Entity3d
            Dim u As Vector3d = (_maj * _rMaj).TransformBy(m), v As Vector3d = (_min * _rMin).TransformBy(m)
            _c = _c.TransformBy(m) : _rMaj = u.Length : _rMin = v.Length : _maj = u.GetNormal() : _min = v.GetNormal()
            Return Me
        End Function
    End Class

    Partial Public Class NurbCurve3dData
        Public Property Degree As Integer
        Public Property Rational As Boolean
        Public Property Periodic As Boolean
        Public Property Knots As KnotCollection
        Public Property ControlPoints As Point3dCollection
        Public Property Weights As DoubleCollection
    End Class

    ''' <summary>A NURBS curve evaluated by de Boor's algorithm in homogeneous coordinates (clamped knots).</summary>
    Partial Public Class NurbCurve3d
        Inherits Curve3d
        Private _deg As Integer
        Private _periodic As Boolean
        Private _knots As List(Of Double)
        Private _pts As List(Of Point3d)
        Private _w As List(Of Double)
        Private _knotTol As Double = 0.000000001

        Public Sub New(degree As Integer, knots As KnotCollection, controlPoints As Point3dCollection, weights As DoubleCollection, isPeriodic As Boolean)
            ' isPeriodic is only stored and reported back through DefinitionData; EvaluatePoint,
            ' StartParam and EndParam always treat the knots as clamped, unlike AutoCAD, which
            ' evaluates a periodic NURBS curve as periodic.
            _deg = degree : _periodic = isPeriodic
            _knots = New List(Of Double)(knots) : _knotTol = knots.Tolerance
            _pts = New List(Of Point3d)(controlPoints)
            _w = If(weights Is Nothing OrElse weights.Count = 0, Nothing, New List(Of Double)(weights))
        End Sub

        Public Sub New(degree As Integer, knots As KnotCollection, controlPoints As Point3dCollection, isPeriodic As Boolean)
            Me.New(degree, knots, controlPoints, Nothing, isPeriodic)
        End Sub

        Public Sub New(line As LineSegment3d)
            _deg = 1 : _knots = New List(Of Double) From {0, 0, 1, 1}
            _pts = New List(Of Point3d) From {line.StartPoint, line.EndPoint}
        End Sub

        ''' <summary>The exact rational quadratic form, in spans of at most a quarter turn.</summary>
        Public Sub New(ellipse As EllipticalArc3d)
            Dim t0 As Double = ellipse.StartAngle, sweep As Double = ellipse.EndAngle - ellipse.StartAngle
            Dim n As Integer = Math.Max(1, CInt(Math.Ceiling(sweep / (Math.PI / 2) - 0.000000001)))
            Dim dt As Double = sweep / n, wm As Double = Math.Cos(dt / 2)
            _deg = 2 : _knots = New List(Of Double) : _pts = New List(Of Point3d) : _w = New List(Of Double)
            _knots.AddRange({t0, t0, t0})
            _pts.Add(ellipse.EvaluatePoint(t0)) : _w.Add(1)
            For i As Integer = 1 To n
                Dim tm As Double = t0 + (i - 0.5) * dt, te As Double = t0 + i * dt
                Dim mid As Vector3d = ellipse.Center.GetVectorTo(ellipse.EvaluatePoint(tm)) / wm
                _pts.Add(ellipse.Center + mid) : _w.Add(wm)
                _pts.Add(ellipse.EvaluatePoint(te)) : _w.Add(1)
                _knots.AddRange(If(i = n, {te, te, te}, {te, te}))
            Next
        End Sub

        Friend ReadOnly Property IsRational As Boolean
            Get
                Return _w IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property Knots As KnotCollection
            Get
                Return New KnotCollection(_knots.ToArray()) With {.Tolerance = _knotTol}
            End Get
        End Property
        Friend Function GetWeightAt(index As Integer) As Double
            Return If(_w Is Nothing, 1.0, _w(index))
        End Function
        Public ReadOnly Property DefinitionData As NurbCurve3dData
            Get
                Return New NurbCurve3dData With {.Degree = _deg, .Rational = IsRational, .Periodic = _periodic, .Knots = Knots,
                    .ControlPoints = New Point3dCollection(_pts.ToArray()),
                    .Weights = If(_w Is Nothing, New DoubleCollection(), New DoubleCollection(_w.ToArray()))}
            End Get
        End Property

        Friend Overrides ReadOnly Property StartParam As Double
            Get
                Return _knots(_deg)
            End Get
        End Property
        Friend Overrides ReadOnly Property EndParam As Double
            Get
                Return _knots(_knots.Count - 1 - _deg)
            End Get
        End Property

        Friend Overrides Function EvaluatePoint(param As Double) As Point3d
            Dim p As Integer = _deg, n As Integer = _pts.Count - 1
            Dim t As Double = Math.Max(_knots(p), Math.Min(_knots(n + 1), param))
            Dim k As Integer = p
            While k < n AndAlso t >= _knots(k + 1) : k += 1 : End While
            Dim dx(p), dy(p), dz(p), dw(p) As Double
            For j As Integer = 0 To p
                Dim w As Double = GetWeightAt(j + k - p), q As Point3d = _pts(j + k - p)
                dx(j) = q.X * w : dy(j) = q.Y * w : dz(j) = q.Z * w : dw(j) = w
            Next
            For r As Integer = 1 To p
                For j As Integer = p To r Step -1
                    Dim den As Double = _knots(j + 1 + k - r) - _knots(j + k - p)
                    Dim a As Double = If(den = 0, 0, (t - _knots(j + k - p)) / den)
                    dx(j) = (1 - a) * dx(j - 1) + a * dx(j) : dy(j) = (1 - a) * dy(j - 1) + a * dy(j)
                    dz(j) = (1 - a) * dz(j - 1) + a * dz(j) : dw(j) = (1 - a) * dw(j - 1) + a * dw(j)
                Next
            Next
            Return New Point3d(dx(p) / dw(p), dy(p) / dw(p), dz(p) / dw(p))
        End Function

        Public Overrides Function TransformBy(m As Matrix3d) As Entity3d
            For i As Integer = 0 To _pts.Count - 1
                _pts(i) = _pts(i).TransformBy(m)
            Next
            Return Me
        End Function

        Public Overrides Function Clone() As Object
            Dim c As NurbCurve3d = DirectCast(MemberwiseClone(), NurbCurve3d)
            c._knots = New List(Of Double)(_knots) : c._pts = New List(Of Point3d)(_pts)
            If _w IsNot Nothing Then c._w = New List(Of Double)(_w)
            Return c
        End Function

        ''' <summary>Raises a degree-1 curve to degree p (each span as a Bezier with evenly spaced points).</summary>
        Private Sub ElevateLinear(p As Integer)
            Dim pts As New List(Of Point3d), w As New List(Of Double), kn As New List(Of Double)
            For i As Integer = 0 To _pts.Count - 2
                For j As Integer = If(i = 0, 0, 1) To p
                    pts.Add(_pts(i) + _pts(i).GetVectorTo(_pts(i + 1)) * (j / p))
                    w.Add(GetWeightAt(i) + (GetWeightAt(i + 1) - GetWeightAt(i)) * j / p)
                Next
            Next
            For i As Integer = 1 To _knots.Count - 2
                For j As Integer = 1 To If(i = 1 OrElse i = _knots.Count - 2, p + 1, p)
                    kn.Add(_knots(i))
                Next
            Next
            _deg = p : _pts = pts : _knots = kn
            _w = If(_w Is Nothing, Nothing, w)
        End Sub

        ''' <summary>Appends a curve that starts where this one ends (its knots shifted on).</summary>
        Public Function JoinWith(curve As NurbCurve3d) As NurbCurve3d
            Dim other As NurbCurve3d = DirectCast(curve.Clone(), NurbCurve3d)
            If other._deg < _deg AndAlso other._deg = 1 Then other.ElevateLinear(_deg)
            If _deg < other._deg AndAlso _deg = 1 Then ElevateLinear(other._deg)
            If other._deg <> _deg Then Throw New ArgumentException("eInvalidInput")
            If EndPoint.DistanceTo(other.StartPoint) > 0.000001 Then Throw New ArgumentException("eInvalidInput")
            If _w IsNot Nothing OrElse other._w IsNot Nothing Then
                Dim f As Double = GetWeightAt(_pts.Count - 1) / other.GetWeightAt(0)
                Dim w As New List(Of Double)
                For i As Integer = 0 To _pts.Count - 1 : w.Add(GetWeightAt(i)) : Next
                For i As Integer = 1 To other._pts.Count - 1 : w.Add(other.GetWeightAt(i) * f) : Next
                _w = w
            End If
            Dim shift As Double = _knots(_knots.Count - 1) - other._knots(0)
            _knots.RemoveAt(_knots.Count - 1)
            For i As Integer = _deg + 1 To other._knots.Count - 1
                _knots.Add(other._knots(i) + shift)
            Next
            _pts.AddRange(other._pts.Skip(1))
            Return Me
        End Function
    End Class

    ''' <summary>A polyline through its control points; parameter i is the i-th point.</summary>
    Partial Public Class PolylineCurve3d
        Inherits Curve3d
        Private _pts As List(Of Point3d)
        Public Sub New(points As Point3dCollection)
            _pts = New List(Of Point3d)(points)
        End Sub
        Public ReadOnly Property NumberOfControlPoints As Integer
            Get
                Return _pts.Count
            End Get
        End Property
        Public Function ControlPointAt(index As Integer) As Point3d
            Return _pts(index)
        End Function
        Friend Overrides ReadOnly Property StartParam As Double
            Get
                Return 0
            End Get
        End Property
        Friend Overrides ReadOnly Property EndParam As Double
            Get
                Return Math.Max(0, _pts.Count - 1)
            End Get
        End Property
        Friend Overrides Function EvaluatePoint(param As Double) As Point3d
            Dim i As Integer = CInt(Math.Max(0, Math.Min(_pts.Count - 2, Math.Floor(param))))
            If _pts.Count = 1 Then Return _pts(0)
            Return _pts(i) + _pts(i).GetVectorTo(_pts(i + 1)) * (param - i)
        End Function
        Public Overrides Function TransformBy(m As Matrix3d) As Entity3d
            For i As Integer = 0 To _pts.Count - 1
                _pts(i) = _pts(i).TransformBy(m)
            Next
            Return Me
        End Function
        Public Overrides Function Clone() As Object
            Dim c As PolylineCurve3d = DirectCast(MemberwiseClone(), PolylineCurve3d)
            c._pts = New List(Of Point3d)(_pts)
            Return c
        End Function
    End Class

    ''' <summary>Curves joined end to end; parameter i + f is the fraction f along the i-th curve.</summary>
    Partial Public Class CompositeCurve3d
        Inherits Curve3d
        Private _curves As Curve3d()
        Public Sub New(curves As Curve3d())
            _curves = curves.Select(Function(x) DirectCast(x.Clone(), Curve3d)).ToArray()
        End Sub
        Public Function GetCurves() As Curve3d()
            Return _curves.Select(Function(x) DirectCast(x.Clone(), Curve3d)).ToArray()
        End Function
        Friend Overrides ReadOnly Property StartParam As Double
            Get
                Return 0
            End Get
        End Property
        Friend Overrides ReadOnly Property EndParam As Double
            Get
                Return _curves.Length
            End Get
        End Property
        Friend Overrides Function EvaluatePoint(param As Double) As Point3d
            Dim i As Integer = CInt(Math.Max(0, Math.Min(_curves.Length - 1, Math.Floor(param))))
            Dim c As Curve3d = _curves(i)
            Return c.EvaluatePoint(c.StartParam + (c.EndParam - c.StartParam) * (param - i))
        End Function
        Public Overrides Function TransformBy(m As Matrix3d) As Entity3d
            For Each c As Curve3d In _curves
                c.TransformBy(m)
            Next
            Return Me
        End Function
        Public Overrides Function Clone() As Object
            Dim c As CompositeCurve3d = DirectCast(MemberwiseClone(), CompositeCurve3d)
            c._curves = _curves.Select(Function(x) DirectCast(x.Clone(), Curve3d)).ToArray()
            Return c
        End Function
    End Class

    ' ---- 2d curves (hatch loop edges, polyline segments, three-point circles) ----

    Partial Public MustInherit Class Entity2d
        Implements IDisposable, ICloneable
        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            Return MemberwiseClone()
        End Function
        ''' <summary>
        ''' Dispose does nothing in this stub, unlike AutoCAD, where it frees the native 2d geometry
        ''' object.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public MustInherit Class Curve2d
        Inherits Entity2d
        Public MustOverride ReadOnly Property StartPoint As Point2d
        Public MustOverride ReadOnly Property EndPoint As Point2d
        Public Overridable Function IsClosed() As Boolean
            Return StartPoint.IsEqualTo(EndPoint)
        End Function
    End Class

    Partial Public Class LineSegment2d
        Inherits Curve2d
        Private ReadOnly _s, _e As Point2d
        Public Sub New(startPoint As Point2d, endPoint As Point2d)
            _s = startPoint : _e = endPoint
        End Sub
        Public Overrides ReadOnly Property StartPoint As Point2d
            Get
                Return _s
            End Get
        End Property
        Public Overrides ReadOnly Property EndPoint As Point2d
            Get
                Return _e
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A circle or circular arc in the plane: angles from the reference vector, counterclockwise, or
    ''' clockwise when IsClockWise.
    ''' </summary>
    Partial Public Class CircularArc2d
        Inherits Curve2d
        Private ReadOnly _c As Point2d
        Private ReadOnly _r, _sa, _ea As Double
        Private ReadOnly _ref As Vector2d
        Private ReadOnly _cw As Boolean

        ''' <summary>The arc from startPoint through point to endPoint (reference vector +X).</summary>
        Public Sub New(startPoint As Point2d, point As Point2d, endPoint As Point2d)
            Dim ax As Double = startPoint.X, ay As Double = startPoint.Y, bx As Double = point.X, by As Double = point.Y
            Dim cx As Double = endPoint.X, cy As Double = endPoint.Y
            Dim d As Double = 2 * (ax * (by - cy) + bx * (cy - ay) + cx * (ay - by))
            If d = 0 Then Throw New ArgumentException("The three points lie on one line.")
            Dim a2 As Double = ax * ax + ay * ay, b2 As Double = bx * bx + by * by, c2 As Double = cx * cx + cy * cy
            _c = New Point2d((a2 * (by - cy) + b2 * (cy - ay) + c2 * (ay - by)) / d, (a2 * (cx - bx) + b2 * (ax - cx) + c2 * (bx - ax)) / d)
            _r = _c.GetDistanceTo(startPoint)
            _ref = Vector2d.XAxis
            _cw = d < 0
            Dim s As Double = _c.GetVectorTo(startPoint).Angle, e As Double = _c.GetVectorTo(endPoint).Angle
            If _cw Then
                s = If(s = 0, 0, 2 * Math.PI - s) : e = If(e = 0, 0, 2 * Math.PI - e)
            End If
            _sa = s : _ea = If(e <= s, e + 2 * Math.PI, e)
        End Sub

        Public ReadOnly Property Center As Point2d
            Get
                Return _c
            End Get
        End Property
        Public ReadOnly Property Radius As Double
            Get
                Return _r
            End Get
        End Property
        Public ReadOnly Property StartAngle As Double
            Get
                Return _sa
            End Get
        End Property
        Public ReadOnly Property EndAngle As Double
            Get
                Return _ea
            End Get
        End Property
        Public ReadOnly Property ReferenceVector As Vector2d
            Get
                Return _ref
            End Get
        End Property
        Public ReadOnly Property IsClockWise As Boolean
            Get
                Return _cw
            End Get
        End Property
        Friend Function EvaluatePoint(param As Double) As Point2d
            Return _c + _ref.RotateBy(If(_cw, -param, param)) * _r
        End Function
        Public Overrides ReadOnly Property StartPoint As Point2d
            Get
                Return EvaluatePoint(_sa)
            End Get
        End Property
        Public Overrides ReadOnly Property EndPoint As Point2d
            Get
                Return EvaluatePoint(_ea)
            End Get
        End Property
        Public Overrides Function IsClosed() As Boolean
            Return _ea - _sa >= 2 * Math.PI - 0.000000000001
        End Function
    End Class

    Partial Public Class EllipticalArc2d
        Inherits Curve2d
        Private ReadOnly _c As Point2d
        Private ReadOnly _maj, _min As Vector2d
        Private ReadOnly _rMaj, _rMin, _sa, _ea As Double
        Private ReadOnly _cw As Boolean

        Public Sub New(center As Point2d, majorAxis As Vector2d, minorAxis As Vector2d, majorRadius As Double, minorRadius As Double, startAngle As Double, endAngle As Double)
            _c = center : _maj = majorAxis.GetNormal() : _min = minorAxis.GetNormal() : _rMaj = majorRadius : _rMin = minorRadius
            _sa = startAngle : _ea = endAngle
            _cw = _maj.X * _min.Y - _maj.Y * _min.X < 0
        End Sub

        Public ReadOnly Property Center As Point2d
            Get
                Return _c
            End Get
        End Property
        Public ReadOnly Property MajorAxis As Vector2d
            Get
                Return _maj
            End Get
        End Property
        Public ReadOnly Property MajorRadius As Double
            Get
                Return _rMaj
            End Get
        End Property
        Public ReadOnly Property MinorRadius As Double
            Get
                Return _rMin
            End Get
        End Property
        Public ReadOnly Property StartAngle As Double
            Get
                Return _sa
            End Get
        End Property
        Public ReadOnly Property EndAngle As Double
            Get
                Return _ea
            End Get
        End Property
        Public ReadOnly Property IsClockWise As Boolean
            Get
                Return _cw
            End Get
        End Property
        Friend Function EvaluatePoint(param As Double) As Point2d
            Return _c + _maj * (_rMaj * Math.Cos(param)) + _min * (_rMin * Math.Sin(param))
        End Function
        Public Overrides ReadOnly Property StartPoint As Point2d
            Get
                Return EvaluatePoint(_sa)
            End Get
        End Property
        Public Overrides ReadOnly Property EndPoint As Point2d
            Get
                Return EvaluatePoint(_ea)
            End Get
        End Property
        Public Overrides Function IsClosed() As Boolean
            Return Math.Abs(_ea - _sa) >= 2 * Math.PI - 0.000000000001
        End Function
    End Class

    Partial Public Class NurbCurve2dData
        Public Property Degree As Integer
        Public Property Rational As Boolean
        Public Property Periodic As Boolean
        Public Property Knots As KnotCollection
        Public Property ControlPoints As Point2dCollection
        Public Property Weights As DoubleCollection
    End Class

    ''' <summary>A planar NURBS curve; evaluated through the 3d class on the XY plane.</summary>
    Partial Public Class NurbCurve2d
        Inherits Curve2d
        Private ReadOnly _deg As Integer
        Private ReadOnly _periodic As Boolean
        Private ReadOnly _knots As KnotCollection
        Private ReadOnly _pts As Point2dCollection
        Private ReadOnly _w As DoubleCollection

        Public Sub New(degree As Integer, knots As KnotCollection, controlPoints As Point2dCollection, weights As DoubleCollection, isPeriodic As Boolean)
            ' The knot, point and weight collections are kept by reference, not copied, so later
            ' changes the caller makes to them show up in this curve and in DefinitionData.
            ' AutoCAD instead copies them into the curve's own native object.
            _deg = degree : _knots = knots : _pts = controlPoints : _periodic = isPeriodic
            _w = If(weights, New DoubleCollection())
        End Sub

        Private Function As3d() As NurbCurve3d
            Dim p3 As New Point3dCollection()
            For Each p As Point2d In _pts
                p3.Add(New Point3d(p.X, p.Y, 0))
            Next
            Return New NurbCurve3d(_deg, _knots, p3, _w, _periodic)
        End Function

        Public ReadOnly Property Knots As KnotCollection
            Get
                Return _knots
            End Get
        End Property
        Public ReadOnly Property NumControlPoints As Integer
            Get
                Return _pts.Count
            End Get
        End Property
        Public Function GetControlPointAt(index As Integer) As Point2d
            Return _pts(index)
        End Function
        Public ReadOnly Property NumWeights As Integer
            Get
                Return _w.Count
            End Get
        End Property
        Public Function GetWeightAt(index As Integer) As Double
            Return _w(index)
        End Function
        Public ReadOnly Property DefinitionData As NurbCurve2dData
            Get
                Return New NurbCurve2dData With {.Degree = _deg, .Rational = _w.Count > 0, .Periodic = _periodic, .Knots = _knots, .ControlPoints = _pts, .Weights = _w}
            End Get
        End Property
        Public Overrides ReadOnly Property StartPoint As Point2d
            Get
                Dim p As Point3d = As3d().StartPoint
                Return New Point2d(p.X, p.Y)
            End Get
        End Property
        Public Overrides ReadOnly Property EndPoint As Point2d
            Get
                Dim p As Point3d = As3d().EndPoint
                Return New Point2d(p.X, p.Y)
            End Get
        End Property
    End Class

End Namespace
