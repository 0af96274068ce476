' Stand-in for the CAD host's API: the members that 005 BrickDraw and 009 BDY call beyond the rest of the
' stand-in (Xline, curve parameters and splitting, projection along a direction, polyline area and
' segments).
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>An endless line through BasePoint along UnitDir (as a piece long enough for any drawing).</summary>
    Partial Public Class Xline
        Inherits Curve
        Public Property BasePoint As Point3d
        Public Property UnitDir As Vector3d = Vector3d.XAxis

        Friend Overrides Function Pieces() As List(Of Piece)
            Dim d = UnitDir.GetNormal() * 100000000.0
            Return New List(Of Piece) From {Piece.Straight(BasePoint - d, BasePoint + d)}
        End Function
    End Class

    Partial Public Class Curve

        ''' <summary>Parameters run along the pieces (piece index plus the fraction of it); a Line's parameter is
        ''' the distance from its start.</summary>
        Private ReadOnly Property ParamScale As Double
            Get
                Return If(TypeOf Me Is Line, DirectCast(Me, Line).Length, 1.0)
            End Get
        End Property

        Public ReadOnly Property StartParam As Double
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property EndParam As Double
            Get
                Return Pieces().Count * ParamScale
            End Get
        End Property

        Private Shared Function PointOn(pc As Piece, f As Double) As Point3d
            If Not pc.IsArc Then Return pc.P + (pc.Q - pc.P) * f
            Dim a = pc.A0 + pc.Sweep * f
            Return New Point3d(pc.C.X + pc.R * Math.Cos(a), pc.C.Y + pc.R * Math.Sin(a), pc.C.Z)
        End Function

        Public Function GetPointAtParameter(value As Double) As Point3d
            Dim ps = Pieces(), t = value / ParamScale
            Dim i = CInt(Math.Min(Math.Max(Math.Floor(t), 0), ps.Count - 1))
            Return PointOn(ps(i), t - i)
        End Function

        ''' <summary>The parameter of a point on the curve (eInvalidInput when it is off the curve).</summary>
        Public Function GetParameterAtPoint(point As Point3d) As Double
            Dim ps = Pieces()
            For i = 0 To ps.Count - 1
                Dim pc = ps(i), f As Double
                If pc.IsArc Then
                    If Math.Abs(pc.C.DistanceTo(New Point3d(point.X, point.Y, pc.C.Z)) - pc.R) > 0.0001 OrElse Not pc.OnArc(point) Then Continue For
                    Dim d = Math.Atan2(point.Y - pc.C.Y, point.X - pc.C.X) - pc.A0
                    If pc.Sweep < 0 Then d = -d
                    d -= Math.Floor(d / (2 * Math.PI)) * 2 * Math.PI
                    If d > Math.Abs(pc.Sweep) + 0.000000001 Then d = 0
                    f = d / Math.Abs(pc.Sweep)
                Else
                    Dim v = pc.Q - pc.P, len2 = v.DotProduct(v)
                    f = If(len2 = 0, 0, (point - pc.P).DotProduct(v) / len2)
                    If f < -0.000000001 OrElse f > 1.000000001 OrElse PointOn(pc, f).DistanceTo(point) > 0.0001 Then Continue For
                End If
                Return (i + Math.Min(Math.Max(f, 0), 1)) * ParamScale
            Next
            Throw New Runtime.Exception(ErrorStatus.InvalidInput)
        End Function

        ''' <summary>The point of the curve met by the line through givenPoint along direction (the meeting
        ''' nearest givenPoint); when the line misses, the end nearest that line.</summary>
        Public Function GetClosestPointTo(givenPoint As Point3d, direction As Vector3d, extend As Boolean) As Point3d
            If direction.Length < 0.000000000001 Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            Dim probe As New Xline With {.BasePoint = givenPoint, .UnitDir = direction.GetNormal()}
            Dim hits = Intersections(Me, probe, If(extend, Intersect.ExtendThis, Intersect.OnBothOperands))
            If hits.Count > 0 Then Return hits.OrderBy(Function(p) p.DistanceTo(givenPoint)).First()
            Dim u = probe.UnitDir
            Dim off = Function(p As Point3d) ((p - givenPoint) - u * (p - givenPoint).DotProduct(u)).Length
            Return If(off(StartPoint) <= off(EndPoint), StartPoint, EndPoint)
        End Function

        ''' <summary>Polylines (or Lines for a Line) between the given parameters, in ascending order; a closed
        ''' curve's last piece runs on over its start to the first parameter.</summary>
        Public Function GetSplitCurves(parameters As DoubleCollection) As DBObjectCollection
            Dim ps = Pieces(), n = ps.Count, sc = ParamScale
            Dim cuts = parameters.Select(Function(p) p / sc).Where(Function(p) p > 0.000000001 AndAlso p < n - 0.000000001).Distinct().OrderBy(Function(p) p).ToList()
            Dim closedCurve = Closed AndAlso n > 0
            Dim spans As New List(Of (A As Double, B As Double))
            Dim bounds As New List(Of Double) From {0.0}
            bounds.AddRange(cuts)
            bounds.Add(n)
            For i = 0 To bounds.Count - 2
                spans.Add((bounds(i), bounds(i + 1)))
            Next
            If closedCurve AndAlso cuts.Count > 0 Then
                spans(0) = (spans.Last().A, spans(0).B + n)
                spans.RemoveAt(spans.Count - 1)
            End If
            Dim result As New DBObjectCollection()
            For Each sp In spans
                If TypeOf Me Is Line Then
                    result.Add(New Line(GetPointAtParameter(sp.A * sc), GetPointAtParameter(sp.B * sc)))
                    Continue For
                End If
                Dim pl As New Polyline()
                pl.SetPropertiesFrom(Me)
                If TypeOf Me Is Polyline Then pl.Elevation = DirectCast(Me, Polyline).Elevation
                Dim t = sp.A
                Do While t < sp.B - 0.000000001
                    Dim i = CInt(Math.Floor(t + 0.000000001)), f0 = t - i
                    Dim f1 = Math.Min(1.0, sp.B - i)
                    Dim pc = ps(i Mod n)
                    Dim b = If(pc.IsArc, Math.Tan(pc.Sweep * (f1 - f0) / 4), 0)
                    Dim p = PointOn(pc, f0)
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(p.X, p.Y), b, 0, 0)
                    t = i + f1
                Loop
                Dim e = GetPointAtParameter(If(sp.B > n, sp.B - n, sp.B) * sc)
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(e.X, e.Y), 0, 0, 0)
                result.Add(pl)
            Next
            Return result
        End Function
    End Class

    Partial Public Class Polyline

        ''' <summary>The enclosed area (as if closed); arcs add their segments.</summary>
        Public ReadOnly Property Area As Double
            Get
                Dim a = 0.0
                For Each pc In Pieces()
                    a += pc.P.X * pc.Q.Y - pc.Q.X * pc.P.Y
                    If pc.IsArc Then a += Math.Sign(pc.Sweep) * pc.R * pc.R * (Math.Abs(pc.Sweep) - Math.Sin(Math.Abs(pc.Sweep)))
                Next
                If Not Closed AndAlso Vertices.Count > 1 Then
                    Dim p = Vertices.Last().Pt, q = Vertices(0).Pt
                    a += p.X * q.Y - q.X * p.Y
                End If
                Return Math.Abs(a) / 2
            End Get
        End Property

        Public Function GetLineSegment2dAt(index As Integer) As LineSegment2d
            Return New LineSegment2d(GetPoint2dAt(index), GetPoint2dAt((index + 1) Mod Vertices.Count))
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices

    ''' <summary>The document's lock: nothing else writes to the drawing, so it only has to be released.</summary>
    Public Class DocumentLock
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public Class Document

        Public Function LockDocument() As DocumentLock
            Return New DocumentLock()
        End Function
    End Class

    ''' <summary>The document's transaction manager: the database's one is made of this kind.</summary>
    Public Class TransactionManager
        Inherits DatabaseServices.TransactionManager
    End Class

End Namespace
