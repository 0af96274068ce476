' Stand-in for the CAD host's geometry API: Autodesk.AutoCAD.Geometry (points, vectors, matrices,
' planes, tolerances, scale and the point/number collections), only the members the parts call.
Namespace Autodesk.AutoCAD.Geometry

    Partial Public Class Tolerance
        Public Property EqualPoint As Double = 0.0000000001
        Public Property EqualVector As Double = 0.000000000001
        Public Sub New()
        End Sub
        Public Shared Property [Global] As New Tolerance()
    End Class

    Partial Public Structure Point2d
        Private ReadOnly _x, _y As Double
        Public Sub New(x As Double, y As Double)
            _x = x : _y = y
        End Sub
        Public ReadOnly Property X As Double
            Get
                Return _x
            End Get
        End Property
        Public ReadOnly Property Y As Double
            Get
                Return _y
            End Get
        End Property
        Public Shared ReadOnly Property Origin As Point2d
            Get
                Return New Point2d(0, 0)
            End Get
        End Property
        Public Function GetDistanceTo(p As Point2d) As Double
            Return Math.Sqrt((p.X - _x) ^ 2 + (p.Y - _y) ^ 2)
        End Function
        Public Function GetVectorTo(p As Point2d) As Vector2d
            Return New Vector2d(p.X - _x, p.Y - _y)
        End Function
        Public Function Add(v As Vector2d) As Point2d
            Return New Point2d(_x + v.X, _y + v.Y)
        End Function
        Public Function TransformBy(m As Matrix2d) As Point2d
            Return m.Apply(_x, _y, 1)
        End Function
        Public Function RotateBy(angle As Double, center As Point2d) As Point2d
            Return TransformBy(Matrix2d.Rotation(angle, center))
        End Function
        Public Function IsEqualTo(p As Point2d) As Boolean
            Return GetDistanceTo(p) <= Tolerance.Global.EqualPoint
        End Function
        Public Shared Operator +(p As Point2d, v As Vector2d) As Point2d
            Return p.Add(v)
        End Operator
        Public Shared Operator -(p As Point2d, v As Vector2d) As Point2d
            Return New Point2d(p.X - v.X, p.Y - v.Y)
        End Operator
        Public Shared Operator -(p As Point2d, q As Point2d) As Vector2d
            Return q.GetVectorTo(p)
        End Operator
        Public Shared Operator =(a As Point2d, b As Point2d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(a As Point2d, b As Point2d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is Point2d AndAlso IsEqualTo(DirectCast(obj, Point2d))
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return _x.GetHashCode() Xor (_y.GetHashCode() << 1)
        End Function
        Public Overrides Function ToString() As String
            Return "(" & _x.ToString(Globalization.CultureInfo.InvariantCulture) & "," & _y.ToString(Globalization.CultureInfo.InvariantCulture) & ")"
        End Function
    End Structure

    Partial Public Structure Vector2d
        Private ReadOnly _x, _y As Double
        Public Sub New(x As Double, y As Double)
            _x = x : _y = y
        End Sub
        Public ReadOnly Property X As Double
            Get
                Return _x
            End Get
        End Property
        Public ReadOnly Property Y As Double
            Get
                Return _y
            End Get
        End Property
        Public Shared ReadOnly Property XAxis As Vector2d
            Get
                Return New Vector2d(1, 0)
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(_x * _x + _y * _y)
            End Get
        End Property
        ''' <summary>Counterclockwise angle from +X, in [0, 2π).</summary>
        Public ReadOnly Property Angle As Double
            Get
                Dim a As Double = Math.Atan2(_y, _x)
                Return If(a < 0, a + 2 * Math.PI, a)
            End Get
        End Property
        Public Function GetNormal() As Vector2d
            Dim l As Double = Length
            Return If(l = 0, Me, New Vector2d(_x / l, _y / l))
        End Function
        Public Function Negate() As Vector2d
            Return New Vector2d(-_x, -_y)
        End Function
        Public Function RotateBy(angle As Double) As Vector2d
            Return New Vector2d(_x * Math.Cos(angle) - _y * Math.Sin(angle), _x * Math.Sin(angle) + _y * Math.Cos(angle))
        End Function
        Public Function IsEqualTo(v As Vector2d) As Boolean
            Return Math.Abs(_x - v.X) <= Tolerance.Global.EqualVector AndAlso Math.Abs(_y - v.Y) <= Tolerance.Global.EqualVector
        End Function
        Public Shared Operator +(a As Vector2d, b As Vector2d) As Vector2d
            Return New Vector2d(a.X + b.X, a.Y + b.Y)
        End Operator
        Public Shared Operator -(a As Vector2d, b As Vector2d) As Vector2d
            Return New Vector2d(a.X - b.X, a.Y - b.Y)
        End Operator
        Public Shared Operator -(a As Vector2d) As Vector2d
            Return a.Negate()
        End Operator
        Public Shared Operator *(a As Vector2d, d As Double) As Vector2d
            Return New Vector2d(a.X * d, a.Y * d)
        End Operator
        Public Shared Operator /(a As Vector2d, d As Double) As Vector2d
            Return New Vector2d(a.X / d, a.Y / d)
        End Operator
        Public Shared Operator =(a As Vector2d, b As Vector2d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(a As Vector2d, b As Vector2d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is Vector2d AndAlso IsEqualTo(DirectCast(obj, Vector2d))
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return _x.GetHashCode() Xor (_y.GetHashCode() << 1)
        End Function
        Public Overrides Function ToString() As String
            Return New Point2d(_x, _y).ToString()
        End Function
    End Structure

    Partial Public Structure Point3d
        Private ReadOnly _x, _y, _z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            _x = x : _y = y : _z = z
        End Sub
        ''' <summary>The point of the plane at plane coordinates p.</summary>
        Public Sub New(pln As Plane, p As Point2d)
            Me.New(0, 0, 0)
            Dim w As Point3d = pln.PointOnPlane + pln.UAxis * p.X + pln.VAxis * p.Y
            _x = w.X : _y = w.Y : _z = w.Z
        End Sub
        Public ReadOnly Property X As Double
            Get
                Return _x
            End Get
        End Property
        Public ReadOnly Property Y As Double
            Get
                Return _y
            End Get
        End Property
        Public ReadOnly Property Z As Double
            Get
                Return _z
            End Get
        End Property
        Default Public ReadOnly Property Item(i As Integer) As Double
            Get
                Return If(i = 0, _x, If(i = 1, _y, _z))
            End Get
        End Property
        Public ReadOnly Property Coordinate(i As Integer) As Double
            Get
                Return Item(i)
            End Get
        End Property
        Public Shared ReadOnly Property Origin As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property
        Public Function DistanceTo(p As Point3d) As Double
            Return GetVectorTo(p).Length
        End Function
        Public Function GetVectorTo(p As Point3d) As Vector3d
            Return New Vector3d(p.X - _x, p.Y - _y, p.Z - _z)
        End Function
        Public Function GetAsVector() As Vector3d
            Return New Vector3d(_x, _y, _z)
        End Function
        Public Function Add(v As Vector3d) As Point3d
            Return New Point3d(_x + v.X, _y + v.Y, _z + v.Z)
        End Function
        Public Function TransformBy(m As Matrix3d) As Point3d
            Return m.Apply(_x, _y, _z, 1)
        End Function
        Public Function RotateBy(angle As Double, axis As Vector3d, center As Point3d) As Point3d
            Return TransformBy(Matrix3d.Rotation(angle, axis, center))
        End Function
        ''' <summary>Plane coordinates of the point's projection onto the plane.</summary>
        Public Function Convert2d(pln As Plane) As Point2d
            Dim v As Vector3d = pln.PointOnPlane.GetVectorTo(Me)
            Return New Point2d(v.DotProduct(pln.UAxis), v.DotProduct(pln.VAxis))
        End Function
        Public Function IsEqualTo(p As Point3d) As Boolean
            Return DistanceTo(p) <= Tolerance.Global.EqualPoint
        End Function
        Public Shared Operator +(p As Point3d, v As Vector3d) As Point3d
            Return p.Add(v)
        End Operator
        Public Shared Operator -(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.X - v.X, p.Y - v.Y, p.Z - v.Z)
        End Operator
        Public Shared Operator -(p As Point3d, q As Point3d) As Vector3d
            Return q.GetVectorTo(p)
        End Operator
        Public Shared Operator =(a As Point3d, b As Point3d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(a As Point3d, b As Point3d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is Point3d AndAlso IsEqualTo(DirectCast(obj, Point3d))
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return _x.GetHashCode() Xor (_y.GetHashCode() << 1) Xor (_z.GetHashCode() << 2)
        End Function
        Public Overrides Function ToString() As String
            Dim c = Globalization.CultureInfo.InvariantCulture
            Return "(" & _x.ToString(c) & "," & _y.ToString(c) & "," & _z.ToString(c) & ")"
        End Function
    End Structure

    Partial Public Structure Vector3d
        Private ReadOnly _x, _y, _z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            _x = x : _y = y : _z = z
        End Sub
        ''' <summary>The vector of the plane with plane components v.</summary>
        Public Sub New(pln As Plane, v As Vector2d)
            Me.New(0, 0, 0)
            Dim w As Vector3d = pln.UAxis * v.X + pln.VAxis * v.Y
            _x = w.X : _y = w.Y : _z = w.Z
        End Sub
        Public ReadOnly Property X As Double
            Get
                Return _x
            End Get
        End Property
        Public ReadOnly Property Y As Double
            Get
                Return _y
            End Get
        End Property
        Public ReadOnly Property Z As Double
            Get
                Return _z
            End Get
        End Property
        Public Shared ReadOnly Property XAxis As Vector3d
            Get
                Return New Vector3d(1, 0, 0)
            End Get
        End Property
        Public Shared ReadOnly Property YAxis As Vector3d
            Get
                Return New Vector3d(0, 1, 0)
            End Get
        End Property
        Public Shared ReadOnly Property ZAxis As Vector3d
            Get
                Return New Vector3d(0, 0, 1)
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(_x * _x + _y * _y + _z * _z)
            End Get
        End Property
        Friend ReadOnly Property LengthSqrd As Double
            Get
                Return _x * _x + _y * _y + _z * _z
            End Get
        End Property
        Public Function GetNormal() As Vector3d
            Dim l As Double = Length
            Return If(l = 0, Me, Me / l)
        End Function
        Public Function DotProduct(v As Vector3d) As Double
            Return _x * v.X + _y * v.Y + _z * v.Z
        End Function
        Public Function CrossProduct(v As Vector3d) As Vector3d
            Return New Vector3d(_y * v.Z - _z * v.Y, _z * v.X - _x * v.Z, _x * v.Y - _y * v.X)
        End Function
        ''' <summary>Unsigned angle to v, in [0, π].</summary>
        Public Function GetAngleTo(v As Vector3d) As Double
            Return Math.Atan2(CrossProduct(v).Length, DotProduct(v))
        End Function
        ''' <summary>Angle of the projection onto the plane, from the plane's U axis about its normal, in [0, 2π).</summary>
        Public Function AngleOnPlane(pln As Plane) As Double
            Dim a As Double = Math.Atan2(DotProduct(pln.VAxis), DotProduct(pln.UAxis))
            Return If(a < 0, a + 2 * Math.PI, a)
        End Function
        ''' <summary>The arbitrary-axis perpendicular (the host's own rule for a plane's X axis).</summary>
        Public Function GetPerpendicularVector() As Vector3d
            Dim n As Vector3d = GetNormal()
            If Math.Abs(n.X) < 1 / 64 AndAlso Math.Abs(n.Y) < 1 / 64 Then
                Return YAxis.CrossProduct(n).GetNormal()
            End If
            Return ZAxis.CrossProduct(n).GetNormal()
        End Function
        Public Function IsParallelTo(v As Vector3d) As Boolean
            Return GetNormal().CrossProduct(v.GetNormal()).Length <= Tolerance.Global.EqualVector
        End Function
        Public Function IsZeroLength() As Boolean
            Return Length <= Tolerance.Global.EqualVector
        End Function
        Public Function Negate() As Vector3d
            Return New Vector3d(-_x, -_y, -_z)
        End Function
        Public Function TransformBy(m As Matrix3d) As Vector3d
            Return m.Apply(_x, _y, _z, 0).GetAsVector()
        End Function
        Public Function IsEqualTo(v As Vector3d) As Boolean
            Return (Me - v).Length <= Tolerance.Global.EqualVector
        End Function
        Public Shared Operator +(a As Vector3d, b As Vector3d) As Vector3d
            Return New Vector3d(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator
        Public Shared Operator -(a As Vector3d, b As Vector3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator
        Public Shared Operator -(a As Vector3d) As Vector3d
            Return a.Negate()
        End Operator
        Public Shared Operator *(a As Vector3d, d As Double) As Vector3d
            Return New Vector3d(a.X * d, a.Y * d, a.Z * d)
        End Operator
        Public Shared Operator *(d As Double, a As Vector3d) As Vector3d
            Return New Vector3d(a.X * d, a.Y * d, a.Z * d)
        End Operator
        Public Shared Operator /(a As Vector3d, d As Double) As Vector3d
            Return New Vector3d(a.X / d, a.Y / d, a.Z / d)
        End Operator
        Public Shared Operator =(a As Vector3d, b As Vector3d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(a As Vector3d, b As Vector3d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is Vector3d AndAlso IsEqualTo(DirectCast(obj, Vector3d))
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return _x.GetHashCode() Xor (_y.GetHashCode() << 1) Xor (_z.GetHashCode() << 2)
        End Function
        Public Overrides Function ToString() As String
            Return New Point3d(_x, _y, _z).ToString()
        End Function
    End Structure

    Partial Public Structure Scale3d
        Private ReadOnly _x, _y, _z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            _x = x : _y = y : _z = z
        End Sub
        Public ReadOnly Property X As Double
            Get
                Return _x
            End Get
        End Property
        Public ReadOnly Property Y As Double
            Get
                Return _y
            End Get
        End Property
        Public ReadOnly Property Z As Double
            Get
                Return _z
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return New Point3d(_x, _y, _z).ToString()
        End Function
    End Structure

    Partial Public Structure CoordinateSystem3d
        Private ReadOnly _o As Point3d
        Private ReadOnly _xa, _ya As Vector3d
        Public Sub New(origin As Point3d, xAxis As Vector3d, yAxis As Vector3d)
            _o = origin : _xa = xAxis : _ya = yAxis
        End Sub
        Public ReadOnly Property Origin As Point3d
            Get
                Return _o
            End Get
        End Property
        Public ReadOnly Property Xaxis As Vector3d
            Get
                Return _xa
            End Get
        End Property
        Public ReadOnly Property Yaxis As Vector3d
            Get
                Return _ya
            End Get
        End Property
    End Structure

    ''' <summary>A 4x4 affine matrix (row-major), applied to column vectors: p' = M * p.</summary>
    Partial Public Structure Matrix3d
        Private ReadOnly _m As Double()

        Public Sub New(values As Double())
            _m = CType(values.Clone(), Double())
        End Sub

        ''' <summary>
        ''' A Matrix3d left at its default value has no array, and this stub then treats it as the
        ''' identity. In the host's API, the default value of the structure is a matrix of all
        ''' zeros.
        ''' </summary>
        Private ReadOnly Property M As Double()
            Get
                Return If(_m, {1.0, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1})
            End Get
        End Property




        Public Shared ReadOnly Property Identity As Matrix3d
            Get
                Return New Matrix3d({1.0, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1})
            End Get
        End Property

        Friend Function Apply(x As Double, y As Double, z As Double, w As Double) As Point3d
            Dim a As Double() = M
            Return New Point3d(a(0) * x + a(1) * y + a(2) * z + a(3) * w,
                               a(4) * x + a(5) * y + a(6) * z + a(7) * w,
                               a(8) * x + a(9) * y + a(10) * z + a(11) * w)
        End Function

        Private Shared Function FromAxes(o As Point3d, xa As Vector3d, ya As Vector3d, za As Vector3d) As Matrix3d
            Return New Matrix3d({xa.X, ya.X, za.X, o.X, xa.Y, ya.Y, za.Y, o.Y, xa.Z, ya.Z, za.Z, o.Z, 0, 0, 0, 1})
        End Function

        Public Shared Function Displacement(v As Vector3d) As Matrix3d
            Return FromAxes(New Point3d(v.X, v.Y, v.Z), Vector3d.XAxis, Vector3d.YAxis, Vector3d.ZAxis)
        End Function

        ''' <summary>Rotation by angle (right hand) about the axis through center.</summary>
        Public Shared Function Rotation(angle As Double, axis As Vector3d, center As Point3d) As Matrix3d
            Dim u As Vector3d = axis.GetNormal()
            If u.Length = 0 Then u = Vector3d.ZAxis
            Dim c As Double = Math.Cos(angle), s As Double = Math.Sin(angle), t As Double = 1 - c
            Dim r As New Matrix3d({t * u.X * u.X + c, t * u.X * u.Y - s * u.Z, t * u.X * u.Z + s * u.Y, 0,
                                   t * u.X * u.Y + s * u.Z, t * u.Y * u.Y + c, t * u.Y * u.Z - s * u.X, 0,
                                   t * u.X * u.Z - s * u.Y, t * u.Y * u.Z + s * u.X, t * u.Z * u.Z + c, 0,
                                   0, 0, 0, 1})
            Dim cv As Vector3d = center.GetAsVector()
            Return Displacement(cv) * r * Displacement(-cv)
        End Function

        Public Shared Function Scaling(factor As Double, center As Point3d) As Matrix3d
            Dim cv As Vector3d = center.GetAsVector()
            Dim s As New Matrix3d({factor, 0, 0, 0, 0, factor, 0, 0, 0, 0, factor, 0, 0, 0, 0, 1})
            Return Displacement(cv) * s * Displacement(-cv)
        End Function


        ''' <summary>Takes the "from" coordinate system onto the "to" coordinate system.</summary>
        Public Shared Function AlignCoordinateSystem(fromOrigin As Point3d, fromXAxis As Vector3d, fromYAxis As Vector3d, fromZAxis As Vector3d,
                                                     toOrigin As Point3d, toXAxis As Vector3d, toYAxis As Vector3d, toZAxis As Vector3d) As Matrix3d
            Return FromAxes(toOrigin, toXAxis, toYAxis, toZAxis) * FromAxes(fromOrigin, fromXAxis, fromYAxis, fromZAxis).Inverse()
        End Function

        ''' <summary>From the plane's coordinates (the arbitrary-axis system of the normal, at the origin) to world.</summary>
        Public Shared Function PlaneToWorld(normal As Vector3d) As Matrix3d
            Return PlaneToWorld(New Plane(Point3d.Origin, normal))
        End Function

        Public Shared Function PlaneToWorld(pln As Plane) As Matrix3d
            Return FromAxes(pln.PointOnPlane, pln.UAxis, pln.VAxis, pln.Normal)
        End Function

        Public Shared Function WorldToPlane(normal As Vector3d) As Matrix3d
            Return PlaneToWorld(normal).Inverse()
        End Function

        Public Shared Function WorldToPlane(pln As Plane) As Matrix3d
            Return PlaneToWorld(pln).Inverse()
        End Function

        Public ReadOnly Property CoordinateSystem3d As CoordinateSystem3d
            Get
                Return New CoordinateSystem3d(Apply(0, 0, 0, 1), Apply(1, 0, 0, 0).GetAsVector(), Apply(0, 1, 0, 0).GetAsVector())
            End Get
        End Property




        ''' <summary>The inverse (Gauss-Jordan on the 4x4).</summary>
        Public Function Inverse() As Matrix3d
            Dim a(3, 7) As Double
            For i As Integer = 0 To 3
                For j As Integer = 0 To 3
                    a(i, j) = M(i * 4 + j)
                Next
                a(i, 4 + i) = 1
            Next
            For c As Integer = 0 To 3
                Dim p As Integer = c
                For r As Integer = c + 1 To 3
                    If Math.Abs(a(r, c)) > Math.Abs(a(p, c)) Then p = r
                Next
                If Math.Abs(a(p, c)) < 1.0E-300 Then Throw New InvalidOperationException("Matrix is singular")
                For j As Integer = 0 To 7
                    Dim t As Double = a(c, j) : a(c, j) = a(p, j) : a(p, j) = t
                Next
                Dim d As Double = a(c, c)
                For j As Integer = 0 To 7
                    a(c, j) /= d
                Next
                For r As Integer = 0 To 3
                    If r <> c AndAlso a(r, c) <> 0 Then
                        Dim f As Double = a(r, c)
                        For j As Integer = 0 To 7
                            a(r, j) -= f * a(c, j)
                        Next
                    End If
                Next
            Next
            Dim res(15) As Double
            For i As Integer = 0 To 3
                For j As Integer = 0 To 3
                    res(i * 4 + j) = a(i, 4 + j)
                Next
            Next
            Return New Matrix3d(res)
        End Function

        Public Shared Operator *(a As Matrix3d, b As Matrix3d) As Matrix3d
            Dim x As Double() = a.M, y As Double() = b.M, r(15) As Double
            For i As Integer = 0 To 3
                For j As Integer = 0 To 3
                    Dim s As Double = 0
                    For k As Integer = 0 To 3
                        s += x(i * 4 + k) * y(k * 4 + j)
                    Next
                    r(i * 4 + j) = s
                Next
            Next
            Return New Matrix3d(r)
        End Operator





    End Structure

    ''' <summary>A 3x3 affine matrix of the plane (row-major).</summary>
    Partial Public Structure Matrix2d
        Private ReadOnly _m As Double()

        Public Sub New(values As Double())
            _m = CType(values.Clone(), Double())
        End Sub

        ''' <summary>
        ''' As with Matrix3d, a default Matrix2d with no array acts as the identity here. In the
        ''' host's API, the default value is all zeros.
        ''' </summary>
        Private ReadOnly Property M As Double()
            Get
                Return If(_m, {1.0, 0, 0, 0, 1, 0, 0, 0, 1})
            End Get
        End Property

        Friend Function Apply(x As Double, y As Double, w As Double) As Point2d
            Dim a As Double() = M
            Return New Point2d(a(0) * x + a(1) * y + a(2) * w, a(3) * x + a(4) * y + a(5) * w)
        End Function



        Public Shared Function Rotation(angle As Double, center As Point2d) As Matrix2d
            Dim c As Double = Math.Cos(angle), s As Double = Math.Sin(angle)
            Return New Matrix2d({c, -s, center.X - c * center.X + s * center.Y,
                                 s, c, center.Y - s * center.X - c * center.Y,
                                 0, 0, 1})
        End Function

    End Structure

    ''' <summary>
    ''' An unbounded plane: a point, a unit normal and the plane's own axes (U, V). Plane(origin, normal)
    ''' takes the arbitrary-axis X of the normal as U, so the XY plane's axes are X and Y.
    ''' </summary>
    Partial Public Class Plane
        Implements IDisposable
        Private _o As Point3d
        Private _u, _v, _n As Vector3d

        Public Sub New()
            Me.New(Point3d.Origin, Vector3d.ZAxis)
        End Sub

        Public Sub New(origin As Point3d, normal As Vector3d)
            Dim n As Vector3d = normal.GetNormal()
            If n.Length = 0 Then n = Vector3d.ZAxis
            SetAxes(origin, n.GetPerpendicularVector(), n)
        End Sub

        Public Sub New(origin As Point3d, uAxis As Vector3d, vAxis As Vector3d)
            SetAxes(origin, uAxis.GetNormal(), uAxis.CrossProduct(vAxis).GetNormal())
        End Sub

        ''' <summary>The plane through three points, with U from org towards pntU.</summary>
        Public Sub New(pntU As Point3d, org As Point3d, pntV As Point3d)
            Me.New(org, org.GetVectorTo(pntU), org.GetVectorTo(pntV))
        End Sub


        Private Sub SetAxes(o As Point3d, u As Vector3d, n As Vector3d)
            _o = o : _n = n : _u = u : _v = n.CrossProduct(u).GetNormal()
        End Sub

        Public ReadOnly Property PointOnPlane As Point3d
            Get
                Return _o
            End Get
        End Property

        Public ReadOnly Property Normal As Vector3d
            Get
                Return _n
            End Get
        End Property

        Friend ReadOnly Property UAxis As Vector3d
            Get
                Return _u
            End Get
        End Property

        Friend ReadOnly Property VAxis As Vector3d
            Get
                Return _v
            End Get
        End Property

        Public Function GetCoordinateSystem() As CoordinateSystem3d
            Return New CoordinateSystem3d(_o, _u, _v)
        End Function

        ''' <summary>
        ''' Dispose does nothing in this stub. The host's Plane is a disposable wrapper around
        ''' native memory, and its Dispose releases that memory.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public Class Point3dCollection
        Inherits System.Collections.ObjectModel.Collection(Of Point3d)
        Implements IDisposable
        Public Sub New()
        End Sub
        Public Sub New(points As Point3d())
            For Each p As Point3d In points
                Add(p)
            Next
        End Sub
        ''' <summary>
        ''' This Dispose does nothing, and the points live only in the managed Collection. The
        ''' host's Point3dCollection wraps a native array that Dispose frees.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public Class Point2dCollection
        Inherits System.Collections.ObjectModel.Collection(Of Point2d)
        Implements IDisposable
        Public Sub New()
        End Sub
        ''' <summary>
        ''' This is an empty Dispose. The host's collection frees its native storage here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public Class DoubleCollection
        Inherits System.Collections.ObjectModel.Collection(Of Double)
        Implements IDisposable
        Public Sub New()
        End Sub
        Public Sub New(values As Double())
            For Each v As Double In values
                Add(v)
            Next
        End Sub
        ''' <summary>
        ''' This is an empty Dispose. The host's collection frees its native storage here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public Class KnotCollection
        Inherits System.Collections.ObjectModel.Collection(Of Double)
        Implements IDisposable
        Public Property Tolerance As Double = 0.000000001
        Public Sub New()
        End Sub
        Public Sub New(values As Double())
            For Each v As Double In values
                Add(v)
            Next
        End Sub
        ''' <summary>
        ''' This is an empty Dispose. The host's collection frees its native storage here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
