Imports Autodesk.AutoCAD.Geometry
''' <summary>
''' Helper conversions between 2D and 3D points, and between radians and degrees, plus point
''' offsets.
''' </summary>
Public Class Calculation

    '''<summary> 2D 포인트를 3D 포인트로 변환
    ''' </summary>
    Public Shared Function Pt2dTo3d(pt As Point2d) As Point3d
        ' Z is always set to 0, so the point lies in the XY plane.
        Dim NewPt As New Point3d(pt.X, pt.Y, 0)
        Return NewPt
    End Function

    '''<summary> 2D 포인트의 중점
    ''' </summary>
    Public Shared Function MiddlePoint(pt1 As Point2d, pt2 As Point2d) As Point2d
        Dim NewPt As New Point2d(((pt1.X + pt2.X) / 2), ((pt1.Y + pt2.Y) / 2))
        Return NewPt
    End Function

    '''<summary> 3D 포인트의 중점
    ''' </summary>
    Public Shared Function MiddlePoint(pt1 As Point3d, pt2 As Point3d) As Point3d

        Dim NewPt As New Point3d(((pt1.X + pt2.X) / 2), ((pt1.Y + pt2.Y) / 2), ((pt1.Z + pt2.Z) / 2))
        Return NewPt
    End Function

    '''<summary> 라디언을 각도로 변환
    ''' </summary>
    Public Shared Function RtoG(angle As Double) As Double
        ' Example: PI / 2 radians gives 90 degrees.
        Return angle * 180 / Math.PI
    End Function

    '''<summary> 각도를 라디언으로 변환
    ''' </summary>
    Public Shared Function GtoR(angle As Double) As Double
        Return angle * Math.PI / 180
    End Function

    '''<summary> 주어진 각도만큼 거리 위치의 포인트를 반환
    ''' </summary>
    Public Shared Function PolarPoint(pt As Point3d, angle As Double, distance As Double) As Point3d
        ' The angle is in radians, counted from the X axis, and Z is kept. Example: (0,0,5), PI /
        ' 2, 10 gives about (0,10,5).
        Return New Point3d(pt.X + distance * Math.Cos(angle), pt.Y + distance * Math.Sin(angle), pt.Z)
    End Function

    '''<summary> 상대좌표 포인트 반환
    ''' </summary>
    Public Shared Function RelativePoint(pt As Point3d, x As Double, y As Double) As Point3d
        Return New Point3d(pt.X + x, pt.Y + y, pt.Z)
    End Function

End Class
