Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' 볼록 껍질(convex hull) of the vertices of curves (monotone chain).
''' </summary>
Public Class LinqConvexHull
    ''' <summary>
    ''' Polylines give every vertex, other curves their end points. The hull comes back
    ''' counter-clockwise from the lowest-left point, without repeating the first point.
    ''' </summary>
    Public Function Do_ConvexHull(ByVal PLs As DBObjectCollection) As List(Of Point2d)
        Dim pts As New List(Of Point2d)
        For Each obj As DBObject In PLs
            If TypeOf obj Is Polyline Then
                Dim pl As Polyline = obj
                For i As Integer = 0 To pl.NumberOfVertices - 1
                    pts.Add(pl.GetPoint2dAt(i))
                Next
            ElseIf TypeOf obj Is Curve Then
                Dim cv As Curve = obj
                pts.Add(New Point2d(cv.StartPoint.X, cv.StartPoint.Y))
                pts.Add(New Point2d(cv.EndPoint.X, cv.EndPoint.Y))
            End If
        Next
        Dim sorted As List(Of Point2d) = pts.OrderBy(Function(p) p.X).ThenBy(Function(p) p.Y).ToList()
        If sorted.Count < 3 Then Return sorted
        Dim lower As List(Of Point2d) = HalfHull(sorted)
        sorted.Reverse()
        Dim upper As List(Of Point2d) = HalfHull(sorted)
        lower.RemoveAt(lower.Count - 1)
        upper.RemoveAt(upper.Count - 1)
        Return lower.Concat(upper).ToList()
    End Function

    Private Function HalfHull(ByVal pts As List(Of Point2d)) As List(Of Point2d)
        Dim h As New List(Of Point2d)
        For Each p As Point2d In pts
            While h.Count >= 2 AndAlso Cross(h(h.Count - 2), h(h.Count - 1), p) <= 0
                h.RemoveAt(h.Count - 1)
            End While
            h.Add(p)
        Next
        Return h
    End Function

    Private Function Cross(ByVal o As Point2d, ByVal a As Point2d, ByVal b As Point2d) As Double
        Return (a.X - o.X) * (b.Y - o.Y) - (a.Y - o.Y) * (b.X - o.X)
    End Function
End Class
