' Marks which brick grid cells a wall section line from pt1 to pt2 passes through, and then which
' of those cells get a brick, for section s of CutSta. The start and end cell indices are trimmed
' so that an endpoint lying exactly on a grid line does not claim the next cell, and the column
' range is put in left-to-right order. A first pass writes a checkerboard layer number (1 or 2)
' into the shared BB grid for every crossed cell. It moves that mark one row when the elevations
' from Cal_Elevation sit clear of the brick. A second pass, over rows widened by one each way,
' reads BB for each cell and its right neighbour and sets BDraw to 1 by slope class, layer and
' wall type (UpDown 2 stacked), so BB must be complete before it starts; at the range ends, FH or
' EL of the neighbouring stations decide whether a brick spills into the next column.
Imports System.Math
Imports ezLib.ezFunction
Imports BrickDraw.Declares
Imports Autodesk.AutoCAD.Geometry
Imports Acad_Draw.CreateEntities

Partial Public Class clsWallDraw

    '-------------------------------------------------------------------------------
    'FUNCTION _Line_Grid_Cross
    '輸入1:線段二端座標(pt1,pt2)襯板物件資訊(typ_TopLink), 一個範圍 CutSta() , UpDown 1: 上層, 2: 下層
    '         s 表示剖面線號
    '功能：找出線段相交的所有網格，再找出 Line 經過的格子的中心座標，判斷 Line
    ' 在此座標的 UP or Down 側，將 Line 經過的格子設定在 BrickSta(), 
    ' 代表:那些格子中心座標在 Line 的 UP or Down 側.
    ' 疊砌牆 (UpDown = 2) 時, 先將內上層的線, 所經格子設定, .
    '          如遇到內上層謀格子被設定為上層時, 及所經格子又為 cell 格
    '            設定為同一cell 中的下格
    '          繪牆時逢相反
    '         Line 在格線或格線交點，左不動右加，下不動上加
    '即是:  若有遇到: 線在格線上, 上層線--> 垂直梁點  的網格, 設定為上側
    '       線在格線上, 下層線--> 垂直梁點  的網格, 設定為下側
    '
    '  每一個 Grid 中 BB =( 2:下層), =(1:上層) 回傳於 BB()
    '  若 Brick Width < dx (格長) it maybe get a wrong grid because the deep is over than one grid
    Private Sub _Line_Grid_Cross(CutSta() As STATION, ByRef TopLink As str_TopLink,
                                 pt1 As P3, pt2 As P3, UpDown As Integer, s As Integer)

        ' The four j values are the column (x) and row (y) indices of the cells holding the two
        ' endpoints, filled by get_Grid_Array_number and trimmed below.
        Dim jxSt As Integer               ' defind X start
        Dim jxEd As Integer               ' defind X end
        Dim jySt As Integer               ' defind Y start
        Dim jyEd As Integer               ' defind Y end
        Dim Slop As Double
        Dim y0 As Double             '座標左側
        Dim y1 As Double             '座標右側
        Dim y2 As Double             '座標左側 上層
        Dim y3 As Double             '座標右側
        Dim jx As Integer                 ' X 方向掃描步進
        Dim jy As Integer                 ' Y 方向掃描步進
        Dim x As Double               ' 格子右側 X座標
        Dim y As Double               ' 格子上緣 Y座標
        Dim i As Integer, iX As Integer
        Dim X0 As Double  '座標左側
        Dim X1 As Double  '座標右側
        Dim X2 As Double  '座標上側 上層
        Dim X3 As Double  '座標下側 下層 
        ' UpDownA stays 1 for a sloped segment and becomes 0 for a vertical one, which switches
        ' the second pass to the column-offset rules.
        Dim UpDownA As Integer
        ' BrickTangen_Flag is 0 for a shallow segment, 1 for a steep or vertical one rising from
        ' pt1 to pt2, and -1 for one falling.
        Dim BrickTangen_Flag As Integer
        Dim Layer As Integer              ' 1: 上層, 2: 下層
        Dim ex0 As Double, ey0 As Double, ex1 As Double, ey1 As Double
        Dim iCount As Integer, jCount As Integer

        BrickTangen_Flag = 0
        UpDownA = 1
        If pt1.X = pt2.X AndAlso pt1.Y = pt2.Y Then Exit Sub  '不處理程式錯誤之資料

        ' A zero return ends the call with BB and BDraw untouched.
        If get_Grid_Array_number(TopLink, pt1, pt2, jySt, jxSt, jyEd, jxEd) = 0 Then Exit Sub

        '------ 線短於 網格時，應考慮左右格子
        If pt2.X <> pt1.X AndAlso Abs((pt2.Y - pt1.Y) / (pt2.X - pt1.X)) > BrickTangen Then
            ' Steep means the slope magnitude exceeds BrickTangen; for example (0,0) to (10,40)
            ' has slope 4 and, rising, gets flag 1 if BrickTangen is below 4.
            If pt1.Y < pt2.Y Then
                BrickTangen_Flag = 1
            Else
                BrickTangen_Flag = -1
            End If
        ElseIf pt2.X = pt1.X Then
            ' A vertical segment has no slope to test, so only its direction sets the flag.
            If pt1.Y < pt2.Y Then BrickTangen_Flag = 1 Else BrickTangen_Flag = -1
            UpDownA = 0
        End If

        If jySt = jyEd AndAlso UpDown = 2 Then
            ' For a stacked wall on one row, a start point lying exactly on the row's lower grid
            ' line moves both row indices down one.
            Dim TTT As Double = Abs(pt1.Y - (jySt * TopLink.dy) - TopLink.ExtendY1)
            If TTT = 0 Then
                jySt = jySt - 1
                jyEd = jyEd - 1
            End If
        End If


        '*************** 範圍的判斷
        If jySt < jyEd Then
            ' With dy=10, ExtendY1=5 and jyEd=3, a higher endpoint at Y=35 gives 35-30-5=0, so
            ' jyEd drops to 2 and the row the line only touches is left out.
            Dim YY As Double = Abs(IIf(pt2.Y > pt1.Y, pt2.Y, pt1.Y) - (jyEd * TopLink.dy) - TopLink.ExtendY1)
            If YY = 0 Then jyEd = jyEd - 1
        End If

        If jySt > jyEd Then
            ' When rows run downward, a zero offset from the higher endpoint moves jySt one row
            ' lower.
            Dim XX As Double = Abs(IIf(pt2.Y > pt1.Y, pt2.Y, pt1.Y) - (jySt * TopLink.dy) + TopLink.ExtendX1)
            If XX = 0 Then jySt = jySt - 1
        End If

        If jxSt < jxEd Then
            ' Same trim in X: dx=20, ExtendX1=0, right endpoint X=60 and jxEd=3 give 0, so jxEd
            ' becomes 2.
            Dim XX As Double = Abs(IIf(pt2.X > pt1.X, pt2.X, pt1.X) - (jxEd * TopLink.dx) - TopLink.ExtendX1)
            If XX = 0 Then jxEd = jxEd - 1
        End If

        If jxSt > jxEd Then
            Dim XX As Double = Abs(IIf(pt2.X > pt1.X, pt2.X, pt1.X) - (jxSt * TopLink.dx) + TopLink.ExtendX1)
            If XX = 0 Then jxSt = jxSt - 1
        End If

        ' A vertical segment spanning several rows of one column widens the scan two columns to
        ' the left, clamped at column 0.
        If pt1.X = pt2.X AndAlso jxSt = jxEd AndAlso jySt <> jyEd Then
            jxSt = jxSt - 2
            If jxSt < 0 Then jxSt = 0
        End If

        '---- X 小到大
        If jxSt > jxEd Then
            ' Rows are swapped with columns so each index stays paired with its endpoint; from
            ' here jx is always 1 while jy may be -1.
            SWAP(jxSt, jxEd)
            SWAP(jySt, jyEd)
        End If

        '-------------------
        jy = 1
        jx = 1
        If jxSt <= jxEd Then jx = 1 Else jx = -1
        '-------------------
        If jySt <= jyEd Then jy = 1 Else jy = -1
        '-------------------

        For iX = jxSt To jxEd Step jx   ' X 方向掃描用
            For i = jySt To jyEd Step jy
                '-----------------
                If Line_intersect_Box_check(TopLink, i, iX, pt1, pt2) Then

                    ' X0 and X1 are the left and right edges of column iX; X2 is the row's
                    ' reference height, based on minEL*Vscl rather than ExtendY1.
                    X0 = iX * TopLink.dx + TopLink.ExtendX1 '一個格子的左下外起點
                    X1 = (iX + 1) * TopLink.dx + TopLink.ExtendX1  '一個格子的左下內起點
                    X2 = i * TopLink.dy + minEL * Vscl  '一個格子的上外緣

                    ' Each call yields two elevations at an edge: y0 and y1 feed the stacked-wall
                    ' test, y2 and y3 the other one.
                    Call Cal_Elevation(s, CutSta, X0, y0, y2)
                    Call Cal_Elevation(s, CutSta, X1, y1, y3)

                    ' Mod binds tighter than +, so this is (iX + (i Mod 2)) Mod 2, a checkerboard:
                    ' iX=3, i=4 gives layer 2, iX=3, i=5 gives layer 1.
                    If (iX + i Mod 2) Mod 2 = 1 Then
                        Layer = 2
                    Else
                        Layer = 1
                    End If

                    If UpDown = 2 Then
                        '疊砌牆
                        ' 磚塊於垂直梁格子的左軸則 [上層縮到下一格--格子尺寸]
                        If X2 + (BRH * 0.3) > y0 AndAlso X2 + (BRH * 0.3) > y1 Then
                            ' The row reference plus 30% of a brick lies above the elevation at
                            ' both edges, so the mark goes one row down; BB keeps the layer, so
                            ' BB>0 later means crossed.
                            BB(i - 1, iX) = Layer
                        Else
                            BB(i, iX) = Layer
                        End If
                    Else
                        ' 磚塊於垂直梁格子的左軸則 [上層縮到下一格--格子尺寸]
                        If X2 + (BRH * 0.65) < y2 AndAlso X2 + (BRH * 0.65) < y3 Then
                            ' For the other wall type, 65% of a brick still below both elevations
                            ' pushes the mark one row up.
                            BB(i + 1, iX) = Layer
                        Else
                            BB(i, iX) = Layer
                        End If
                    End If
                End If
            Next
        Next

        ' When the whole range is column 0, every row in it is drawn directly.
        If jxSt = 0 AndAlso jxEd = 0 Then
            For i = jySt To jyEd Step jy
                For iX = jxSt To jxEd Step jx
                    BDraw(i, iX) = 1
                Next
            Next
        End If


        '將範圍向上下各延長一個格子
        If jySt <= jyEd Then
            ' Widening by one row in the scan direction lets the second pass see marks the first
            ' pass moved to i-1 or i+1; both ends are then clamped at row 0.
            jySt = jySt - 1
            jyEd = jyEd + 1
        End If
        If jySt > jyEd Then
            jySt = jySt + 1
            jyEd = jyEd - 1
        End If
        If jySt < 0 Then
            jySt = 0
        End If
        If jyEd < 0 Then
            jyEd = 0
        End If

        iCount = 0
        jCount = 0
        '-------------------------
        '---- 一格一格設定 BrickSta
        '-------------------------
        For iX = jxSt To jxEd Step jx   ' X 方向掃描用
            ' x is the right edge of column iX; y1 and y3 are the elevations there, computed once
            ' per column.
            x = (iX + 1) * TopLink.dx + TopLink.ExtendX1 '第 x 格的右側座標
            Call Cal_Elevation(s, CutSta, x, y1, y3)
            For i = jySt To jyEd Step jy
#If DEBUG Then
                ' Debug builds only: breaks and draws the segment when a fixed cell is reached.
                If i = 23 And iX = 1 AndAlso System.Diagnostics.Debugger.IsAttached Then Stop
                If i = 23 And iX = 1 Then _
                    MakeEntities.DrawLine(New Point3d(pt1.X, pt1.Y, 0), New Point3d(pt2.X, pt2.Y, 0), 2, "0")
#End If
                ' y is the row reference height, the same formula as X2 in the first pass.
                y = i * TopLink.dy + minEL * Vscl '一格的上緣
                '-----------------
                If (iX + i Mod 2) Mod 2 = 1 Then
                    Layer = 2
                Else
                    Layer = 1
                End If
                '-----------------

                If UpDownA = 0 AndAlso Layer = 2 Then Continue For
                ' A cell is handled when it or its right neighbour was crossed, since a brick
                ' spans columns iX and iX+1 in most rules below.
                If BB(i, iX) > 0 Or BB(i, iX + 1) > 0 Then
                    If UpDownA = 1 Then
                        If BrickTangen_Flag = 0 AndAlso (BB(i, iX) > 0 Or BB(i, iX + 1) > 0) Then
                            'BB=1表上層,BB=2 表下層
                            If Layer = 1 Then   '---上層
                                If UpDown = 2 Then
                                    ' In a single-line If, both colon-joined assignments run only
                                    ' when the condition holds.
                                    If y1 > y Then BDraw(i, iX) = 1 : BDraw(i, iX + 1) = 1
                                ElseIf UpDown = 1 Then  '---下層
                                    If y3 < y + BRH Then BDraw(i, iX) = 1 : BDraw(i, iX + 1) = 1
                                End If

                                ' At the last column the brick may reach past the range, so
                                ' neighbouring stations decide the right-hand cell.
                                If iX = jxEd AndAlso BB(i, iX) > 0 Then
                                    Call Cal_Elevation(s, CutSta, x + BRW / 2, ex0, ey0, ex1, ey1)

                                    If UpDown = 2 Then
                                        If y1 >= y Then BDraw(i, iX) = 1 : BDraw(i, iX + 1) = 1
                                        ' When station s+2 exists with DIS 0 and FH at s+1 is
                                        ' above FH at s+2, the right-hand cell is cleared again.
                                        If s + 2 < CutSta.Length - 1 AndAlso CutSta(s + 2).DIS = 0 Then
                                            If CutSta(s + 1).FH > CutSta(s + 2).FH Then BDraw(i, iX + 1) = 0
                                        End If
                                    ElseIf UpDown = 1 Then
                                        If y3 < y + BRH Then BDraw(i, iX) = 1 : BDraw(i, iX + 1) = 1
                                        If s + 2 < CutSta.Length - 1 AndAlso CutSta(s + 2).DIS = 0 Then
                                            If CutSta(s + 1).EL < CutSta(s + 2).EL Then BDraw(i, iX + 1) = 0 'BB一定=1(即上層)
                                        End If
                                    End If
                                ElseIf iX = jxSt AndAlso iX - 2 > 0 AndAlso BB(i, iX) > 0 Then
                                    If UpDown = 1 Then
                                        If y3 < y + BRH AndAlso CutSta(s - 1).EL < CutSta(s).EL Then _
                                            BDraw(i, iX - 1) = 1 : BDraw(i, iX - 2) = 1
                                    End If
                                End If
                            ElseIf Layer = 2 Then   '---下層
                                ' A layer 2 brick at the first column extends one column left
                                ' instead of right.
                                If iX <> 0 AndAlso iX = jxSt AndAlso BB(i, iX) > 0 Then
                                    Call Cal_Elevation(s, CutSta, x - BRW, ex0, ey0)
                                    If UpDown = 2 Then
                                        If y1 > y Then BDraw(i, iX) = 1 : BDraw(i, iX - 1) = 1
                                        ' Guarded by s-1>0; the left cell is cleared when station
                                        ' s has DIS 0 and the previous FH is lower.
                                        If s - 1 > 0 AndAlso CutSta(s).DIS = 0 Then
                                            If CutSta(s - 1).FH < CutSta(s).FH Then BDraw(i, iX - 1) = 0
                                        End If
                                    ElseIf UpDown = 1 Then
                                        If y3 < y + BRH Then BDraw(i, iX) = 1 : BDraw(i, iX - 1) = 1
                                        If s - 1 > 0 AndAlso CutSta(s).DIS = 0 Then
                                            If CutSta(s - 1).EL > CutSta(s).EL Then BDraw(i, iX - 1) = 0
                                        End If
                                    End If
                                ElseIf iX <> 0 AndAlso iX = jxEd Then
                                    Call Cal_Elevation(s, CutSta, x + BRW / 2, ex0, ey0, ex1, ey1)
                                    If UpDown = 2 Then
                                        If y1 >= y Then BDraw(i, iX) = 1 : BDraw(i, iX + 1) = 1
                                        If s + 2 < CutSta.Length - 1 AndAlso CutSta(s + 2).DIS = 0 Then
                                            If CutSta(s + 1).FH > CutSta(s + 2).FH Then BDraw(i, iX + 1) = 0
                                        End If
                                    ElseIf UpDown = 1 Then
                                        ' At the last column of a plain wall with DIS 0 at s+2, a
                                        ' lower EL at s+1 clears iX+1; otherwise iX+1 and iX+2 are
                                        ' both drawn.
                                        If s + 2 < CutSta.Length - 1 AndAlso CutSta(s + 2).DIS = 0 Then
                                            If CutSta(s + 1).EL < CutSta(s + 2).EL Then
                                                BDraw(i, iX + 1) = 0
                                            Else
                                                BDraw(i, iX + 1) = 1
                                                BDraw(i, iX + 2) = 1
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '------   (左到右)
                        ElseIf BrickTangen_Flag = 1 AndAlso (BB(i, iX) > 0 Or BB(i, iX + 1) > 0) Then
                            ' Steep rising: only layer 1 draws; a crossed cell draws itself and
                            ' its right neighbour, a crossed neighbour only itself.
                            If Layer = 1 Then
                                If BB(i, iX) > 0 Then BDraw(i, iX) = 1 : BDraw(i, iX + 1) = 1
                                If BB(i, iX + 1) > 0 Then BDraw(i, iX + 1) = 1
                            End If

                            '---    (右到左)
                        ElseIf BrickTangen_Flag = -1 AndAlso (BB(i, iX) > 0 Or BB(i, iX + 1) > 0) Then
                            ' Steep falling mirrors this for layer 1; layer 2 draws the crossed
                            ' cell and its left neighbour.
                            If Layer = 1 Then
                                If BB(i, iX + 1) > 0 Then BDraw(i, iX) = 1 : BDraw(i, iX + 1) = 1
                                If BB(i, iX) > 0 Then BDraw(i, iX) = 1
                            Else
                                If BB(i, iX) > 0 Then BDraw(i, iX) = 1 : BDraw(i, iX - 1) = 1
                            End If
                        End If
                    Else
                        '------   (左到右)
                        If BrickTangen_Flag = 1 AndAlso (BB(i, iX) > 0 Or BB(i, iX + 1) > 0) Then
#If DEBUG Then
                            ' Debug builds only: labels the cell corner with its column and row
                            ' numbers.
                            Dim pp3 As Point3d = New Point3d(iX * TopLink.dx + TopLink.ExtendX1,
                                                             i * TopLink.dy + TopLink.ExtendY1, 0)
                            MakeEntities.DrawText(pp3, iX, 0, 10, 1, "0")
                            pp3 = New Point3d(iX * TopLink.dx + TopLink.ExtendX1 + 20, i * TopLink.dy + TopLink.ExtendY1, 0)
                            MakeEntities.DrawText(pp3, i, 0, 10, 1, "0")
#End If

                            ' ff is the distance of pt1.X from the left edge of column iX, and ff1
                            ' is that left edge.
                            Dim ff As Double = Abs(pt1.X - (iX * TopLink.dx) - TopLink.ExtendX1)
                            Dim ff1 As Double = iX * TopLink.dx + TopLink.ExtendX1

                            '---
                            If BB(i, iX) > 0 AndAlso BB(i, iX + 1) = 0 Then
                                ' Only this cell crossed: both cells are drawn when the line lies
                                ' on or left of the column edge.
                                If pt1.X <= ff1 AndAlso Layer = 1 Then BDraw(i, iX) = 1 : BDraw(i, iX + 1) = 1
                                '---
                            ElseIf BB(i, iX) > 0 AndAlso BB(i, iX + 1) > 0 Then
                                ' Both crossed: the right cell is drawn when pt1.X is no more than
                                ' half a brick width left of the edge.
                                If ff1 - (BRW / 2) <= pt1.X Then BDraw(i, iX + 1) = 1

                                '---
                            ElseIf BB(i, iX) = 0 AndAlso BB(i, iX + 1) > 0 Then
                                ' Only the neighbour crossed: with BRW=20, the right cell is drawn
                                ' when ff is under 5.
                                If ff < BRW / 4 Then BDraw(i, iX + 1) = 1
                            End If

                            '---    (右到左)
                        ElseIf BrickTangen_Flag = -1 AndAlso (BB(i, iX) > 0 Or BB(i, iX + 1) > 0) Then
                            ' gg is tested against a quarter brick below; gg1 is the left edge of
                            ' column iX.
                            Dim gg As Double = Abs(pt1.X - (iX * TopLink.dx) + TopLink.ExtendX1)
                            Dim gg1 As Double = iX * TopLink.dx + TopLink.ExtendX1
                            If BB(i, iX) = 0 And BB(i, iX + 1) > 0 Then
                                BDraw(i, iX) = 1 : BDraw(i, iX + 1) = 1
                            ElseIf BB(i, iX) > 0 AndAlso BB(i, iX + 1) > 0 Then
                                ' Both crossed: the cell itself is drawn only when the line lies
                                ' right of its left edge.
                                If gg1 < pt1.X Then BDraw(i, iX) = 1
                            ElseIf BB(i, iX) > 0 AndAlso BB(i, iX + 1) = 0 Then
                                If gg >= BRW / 4 Then BDraw(i, iX) = 1
                                ' In the section where s equals STA_Count, the crossed cell is
                                ' drawn whatever gg is.
                                If s = STA_Count Then BDraw(i, iX) = 1
                            End If
                        End If
                    End If
                End If
            Next
        Next
    End Sub
End Class
