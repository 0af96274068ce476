Imports Autodesk.AutoCAD.Geometry
Imports Acad_Draw.CreateEntities.MakeEntities

Partial Public Class clsWallDraw
#Region "단면도 벽체"

    '/// <summary>
    '/// 단면도의 벽체 하나: 높이 H의 블럭 단을 (StartWallX, StartWallY)에서 쌓고 단마다 구배만큼 뒤로
    '/// 물린다. 이 벽체 높이 안의 보강재(Bel 높이, bl 길이, Typ 종류)를 벽면에서 그린다.
    '/// </summary>
    '/// <param name="pointCollection">보강토 구간의 뒷면: 보강재 끝점들, 마지막은 벽체 상단 높이</param>
    '/// <param name="Efront">벽체 상단 높이 (StartY 기준)</param>
    '/// <remarks>StartWallX, StartWallY come back as the front of the wall's top. Bel is measured
    '/// from the section's base StartY, so a wall on top of another draws the layers above its base.</remarks>
    Private Sub DrawSectionWall(ByVal StartX As Double, ByVal StartY As Double, ByRef StartWallX As Double, ByRef StartWallY As Double,
                                ByVal g As Integer, ByVal H As Double, ByVal E As Double, ByRef pointCollection As Point2dCollection, ByRef Efront As Double)
        Dim batter As Double = If(H = dWallH1, dWallBatter1, dWallBatter2)
        Dim stepX As Double = BRH * Math.Tan(batter * Math.PI / 180)
        Dim baseX As Double = StartWallX
        Dim baseY As Double = StartWallY
        Dim topY As Double = baseY + H
        Dim courses As Integer = Math.Ceiling(H / BRH)
        Dim pts(4, 1) As Double
        Dim x, y, h1 As Double
        Dim kp As Integer

        '블럭 단
        For k As Integer = 0 To courses - 1
            x = baseX + k * stepX
            y = baseY + k * BRH
            h1 = Math.Min(BRH, topY - y)
            pts(0, 0) = x : pts(0, 1) = y
            pts(1, 0) = x + BRL : pts(1, 1) = y
            pts(2, 0) = x + BRL : pts(2, 1) = y + h1
            pts(3, 0) = x : pts(3, 1) = y + h1
            pts(4, 0) = x : pts(4, 1) = y
            Call DrawPLine(pts, "블럭", 0, True, kp)
        Next

        '보강재: 벽면에서 길이 bl만큼. 보강토 구간의 뒷면은 벽체 바닥에서 첫 보강재 끝 아래로 시작한다.
        Dim xEnd As Double = baseX + BRL
        Dim first As Integer = pointCollection.Count
        For i As Integer = 1 To CInt(mx(g))
            y = StartY + Val(Bel(g, i))
            If y < baseY OrElse y > topY Then Continue For
            x = baseX + Math.Floor((y - baseY) / BRH) * stepX
            xEnd = x + Val(bl(g, i))
            Call DrawLine(x, y, xEnd, y, 256, "T" & Val(Typ(g, i)))
            If pointCollection.Count = first Then pointCollection.Add(New Point2d(xEnd, baseY))
            pointCollection.Add(New Point2d(xEnd, y))
        Next
        If pointCollection.Count = first Then pointCollection.Add(New Point2d(xEnd, baseY))
        pointCollection.Add(New Point2d(xEnd, topY))

        StartWallX = baseX + Math.Max(courses - 1, 0) * stepX
        StartWallY = topY
        Efront = topY - StartY
    End Sub
#End Region

End Class
