Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Acad_Draw.CreateEntities

''' <summary>
''' 계산 함수 모음: 뷰 좌표 변환, 거리와 각도, 반올림, 측점 문자열, 선의 교점, 다각형 안팎 판정.
''' Angles are in radians unless the name says otherwise.
''' </summary>
Public Module ezFunction

    ''' <summary>
    ''' 뷰(Eye) 좌표 -> WCS. The same matrix that ZoomObjects builds inline, without the inverse.
    ''' </summary>
    Public Function EyeToWorld(ByVal view As ViewTableRecord) As Matrix3d
        Return Matrix3d.Rotation(-view.ViewTwist, view.ViewDirection, view.Target) *
            Matrix3d.Displacement(view.Target - Point3d.Origin) *
            Matrix3d.PlaneToWorld(view.ViewDirection)
    End Function

    ''' <summary>
    ''' WCS -> 뷰(Eye) 좌표
    ''' </summary>
    Public Function WorldToEye(ByVal view As ViewTableRecord) As Matrix3d
        Return EyeToWorld(view).Inverse()
    End Function

    ''' <summary>
    ''' 글자 삽입점: DBText.Position or MText.Location; any other entity gives the origin.
    ''' </summary>
    Public Function GetTextPosition(ByVal ent As Entity) As Point3d
        If TypeOf ent Is DBText Then Return CType(ent, DBText).Position
        If TypeOf ent Is MText Then Return CType(ent, MText).Location
        Return Point3d.Origin
    End Function

    ''' <summary>
    ''' 평면 거리 (X, Y only), as Acad_Draw's MakeEntities.Distance.
    ''' </summary>
    Public Function Distance(ByVal p1 As Point3d, ByVal p2 As Point3d) As Double
        Return MakeEntities.Distance(p1, p2)
    End Function

    Public Function Distance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function

    ''' <summary>
    ''' 반올림: halves go away from zero, so dhRound(2.345, 2) = 2.35 and dhRound(-0.5, 0) = -1.
    ''' </summary>
    Public Function dhRound(ByVal x As Double, ByVal digits As Integer) As Double
        Return Math.Round(CDec(x), digits, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Radians to degrees.
    ''' </summary>
    Public Function Degrees(ByVal Angle As Double) As Double
        Return Angle * 180.0 / Math.PI
    End Function

    ''' <summary>
    ''' Degrees to radians, in place: DTR(a) turns a = 90 into π/2.
    ''' </summary>
    Public Sub DTR(ByRef ang As Double)
        ang = ang / 180.0 * Math.PI
    End Sub

    ''' <summary>
    ''' a - b worked in Decimal, so 0.3 - 0.1 gives 0.2 exactly.
    ''' </summary>
    Public Function SubtractDec(ByVal a As Double, ByVal b As Double) As Double
        Return CDbl(CDec(a) - CDec(b))
    End Function

    Public Sub SWAP(Of T)(ByRef a As T, ByRef b As T)
        Dim c As T = a
        a = b
        b = c
    End Sub

    ''' <summary>
    ''' 두 점을 지나는 직선 위 x 에서의 y (linear interpolation). A vertical line gives y1.
    ''' </summary>
    Public Function Get_y(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x As Double) As Double
        If x2 = x1 Then Return y1
        Return y1 + (y2 - y1) * (x - x1) / (x2 - x1)
    End Function

    ''' <summary>
    ''' 두 점의 평면 각도(0 ~ 2π, from +X) and plan distance.
    ''' </summary>
    Public Sub GetAngleDistPoint3d(ByVal p1 As Point3d, ByVal p2 As Point3d, ByRef ang As Double, ByRef dist As Double)
        ang = Math.Atan2(p2.Y - p1.Y, p2.X - p1.X)
        If ang < 0 Then ang += 2 * Math.PI
        dist = Distance(p1.X, p1.Y, p2.X, p2.Y)
    End Sub

    ''' <summary>
    ''' 호의 볼록도(bulge) from its centre and end points, the arc running counter-clockwise from
    ''' (sx, sy) to (ex, ey) as an Arc entity does: tan(included angle / 4). (x0, y0) is the origin
    ''' the coordinates are given from and r the radius; the angles need neither.
    ''' </summary>
    Public Function BulgeClc(ByVal x0 As Double, ByVal y0 As Double, ByVal cx As Double, ByVal cy As Double,
                             ByVal sx As Double, ByVal sy As Double, ByVal ex As Double, ByVal ey As Double, ByVal r As Double) As Double
        Dim theta As Double = Math.Atan2(ey - cy, ex - cx) - Math.Atan2(sy - cy, sx - cx)
        If theta < 0 Then theta += 2 * Math.PI
        Return Math.Tan(theta / 4)
    End Function

    ''' <summary>
    ''' 두 선분 (x1,y1)-(x2,y2) 과 (x3,y3)-(x4,y4) 를 연장한 직선의 교점 (x, y).
    ''' Returns 0 when the lines are parallel (x, y unchanged), 1 when the point lies on both
    ''' segments, 2 when it lies on the first segment only, 3 when it lies off the first segment
    ''' (on its extension).
    ''' </summary>
    Public Function Line_InterPoint(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double,
                                    ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double,
                                    ByRef x As Double, ByRef y As Double) As Integer
        Const eps As Double = 0.000000001
        Dim den As Double = (x2 - x1) * (y4 - y3) - (y2 - y1) * (x4 - x3)
        If Math.Abs(den) < eps Then Return 0
        Dim t As Double = ((x3 - x1) * (y4 - y3) - (y3 - y1) * (x4 - x3)) / den
        Dim u As Double = ((x3 - x1) * (y2 - y1) - (y3 - y1) * (x2 - x1)) / den
        x = x1 + t * (x2 - x1)
        y = y1 + t * (y2 - y1)
        If t < -eps Or t > 1 + eps Then Return 3
        If u < -eps Or u > 1 + eps Then Return 2
        Return 1
    End Function

    ''' <summary>
    ''' 두 선의 사이각: the direction of the second line minus that of the first, 0 ~ 2π.
    ''' A second line at right angles gives π/2 or 3π/2.
    ''' </summary>
    Public Function GetAngular2Line(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double,
                                    ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double) As Double
        Dim theta As Double = Math.Atan2(y4 - y3, x4 - x3) - Math.Atan2(y2 - y1, x2 - x1)
        If theta < 0 Then theta += 2 * Math.PI
        If theta >= 2 * Math.PI Then theta -= 2 * Math.PI
        Return theta
    End Function

    ''' <summary>
    ''' 횡단선 좌우 판정. Section lines start on the left of the centre line's direction
    ''' (x1,y1)->(x2,y2) and end on its right, as the chain ticks are drawn. Returns 1 when the
    ''' section (xs1,ys1)-(xs2,ys2) through (px, py) starts on the right (it must be reversed), else 0.
    ''' (Parp1X, Parp1Y) gets the section's left end.
    ''' </summary>
    Public Function calLdRd(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double,
                            ByVal xs1 As Double, ByVal ys1 As Double, ByVal xs2 As Double, ByVal ys2 As Double,
                            ByVal px As Double, ByVal py As Double, ByRef Parp1X As Double, ByRef Parp1Y As Double) As Integer
        Dim cross As Double = (x2 - x1) * (ys1 - py) - (y2 - y1) * (xs1 - px)
        If cross < 0 Then
            Parp1X = xs2 : Parp1Y = ys2
            Return 1
        End If
        Parp1X = xs1 : Parp1Y = ys1
        Return 0
    End Function

    ''' <summary>
    ''' 거리 -> 측점 문자열. With chainDis 20 and digits 2, 245.3 gives "NO.12+5.30" (L = "NO.12",
    ''' R = "+5.30") and -5 gives "NO.0-5.00". A section off the end of a segment carries its
    ''' offset outDist after the station: "NO.12+5.30(3.20)".
    ''' </summary>
    Public Function ChainDist2No(ByVal dist As Double, ByVal chainDis As Double, ByVal outDist As Double, ByVal digits As Integer,
                                 ByRef L As String, ByRef R As String) As String
        Dim fmt As String = "0." & New String("0"c, Math.Max(digits, 1))
        Dim d As Double = dhRound(dist, digits)
        Dim n As Double = Fix(d / chainDis)
        Dim rest As Double = dhRound(d - n * chainDis, digits)
        L = "NO." & n.ToString()
        R = If(rest < 0, "-", "+") & Format(Math.Abs(rest), fmt)
        If outDist <> 0 Then R = R & "(" & Format(outDist, fmt) & ")"
        Return L & R
    End Function

    ''' <summary>
    ''' 폴리곤 방향: True when the vertices x(0..n), y(0..n) run clockwise (negative signed area).
    ''' </summary>
    Public Function ClockWise(ByVal x() As Double, ByVal y() As Double, ByVal n As Integer) As Boolean
        Dim area As Double = 0
        For i As Integer = 0 To n
            Dim j As Integer = If(i = n, 0, i + 1)
            area += x(i) * y(j) - x(j) * y(i)
        Next
        Return area < 0
    End Function

    ''' <summary>
    ''' 점 (x, y) 의 다각형 안팎: ring(0, i) and ring(1, i) for i = 0..n are the vertices.
    ''' io = 0 outside, 2 on an edge, 3 inside.
    ''' </summary>
    Public Sub inSidePolygon(ByVal ring As Object, ByVal n As Integer, ByVal x As Double, ByVal y As Double, ByRef io As Short)
        Dim inside As Boolean = False
        For i As Integer = 0 To n
            Dim j As Integer = If(i = 0, n, i - 1)
            Dim xi As Double = ring(0, i), yi As Double = ring(1, i)
            Dim xj As Double = ring(0, j), yj As Double = ring(1, j)
            If Math.Abs((xj - xi) * (y - yi) - (yj - yi) * (x - xi)) < 0.000000001 AndAlso
                Math.Min(xi, xj) <= x AndAlso x <= Math.Max(xi, xj) AndAlso Math.Min(yi, yj) <= y AndAlso y <= Math.Max(yi, yj) Then
                io = 2
                Return
            End If
            If (yi > y) <> (yj > y) AndAlso x < (xj - xi) * (y - yi) / (yj - yi) + xi Then inside = Not inside
        Next
        io = If(inside, 3S, 0S)
    End Sub

    ''' <summary>
    ''' 두 사각형 (x1,y1)-(x2,y2), (bx1,by1)-(bx2,by2) 의 겹침: 1 when they overlap or touch, else 0.
    ''' </summary>
    Public Function CompareBoxes(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double,
                                 ByVal bx1 As Double, ByVal by1 As Double, ByVal bx2 As Double, ByVal by2 As Double) As Integer
        If x2 < bx1 Or bx2 < x1 Or y2 < by1 Or by2 < y1 Then Return 0
        Return 1
    End Function

End Module
