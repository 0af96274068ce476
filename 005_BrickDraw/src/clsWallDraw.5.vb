' Maps a line segment onto the rectangular cell grid described by a str_TopLink and records, in
' the class-level arrays BB and BDraw, which cells the line passes through and which bricks along
' it are to be drawn. get_Grid_Array_number converts both endpoints to row and column indices
' through Calculate_Point_Col_Row, and Line_intersect_Box_check then decides cell by cell whether
' the segment really crosses it. Both Line_Grid_Cross routines run two passes that must stay in
' order: the first writes BB marks, shifted by a row using wall elevations from Cal_Elevation over
' the station array, and the second reads those BB marks to fill BDraw. Neither routine resets BB
' or BDraw.
Imports System.Math
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports ezLib.ezFunction
Imports CYRAVAN_DRAW.Common1
Imports BrickDraw.clsWallUtiliity

Partial Public Class clsWallDraw
#Region "Parameters:"

#End Region ' Parameters

#Region "Function"

    'Các Tuyến nằm ngang qua tuyến đứng giữa 2 Tuyến đứng {Mặt Bằng thường}:
    ''' <summary>
    '''     Dựa vào vị trí trong mảng STA và đỉnh tường nối với đỉnh của tường tiếp theo để chọn Viên Gạch nằm trên Tuyến cần vẽ:
    ''' </summary>
    ''' <param name="TopLink">mặt bằng Ngôi nhà</param>
    ''' <param name="pt1">tọađộ điểm kết thúc của đường thẳng</param>
    ''' <param name="pt2">tọađộ điểm kết thúc của đường thẳng</param>
    ''' <param name="UpDown">Chỉ định mặt cắt cần vẽ: Mặt đứng trước | Mặt đứng sau | Hoặc cả 2 Mặt đứng</param>
    ''' <param name="s">Vị trí của Điểm Đang Xét trong Điểm đỉnh tường nối nhau hoặc Vị trí của 1 Đoạn tường nối 2 điểm trên Đường thẳng trục nhà</param>
    ''' <remarks> {Mặt Bằng thường}</remarks>
    Private Sub Line_Grid_Cross_1(ByVal CutSta() As STATION, ByRef TopLink As str_TopLink, pt1 As P3, pt2 As P3,
                                  ByVal UpDown As Integer, Optional ByVal s As Integer = 0)
        '********************************
#Region "Initialize"
        ' In the second pass a kind-1 brick occupies cells i and i+1 of a row, and a kind-2 brick
        ' occupies cell i and, on falling lines or at the first column, cell i-1. Shallow lines
        ' are also checked against the wall height and against the neighbouring stations at the
        ' ends of the range. BB and BDraw are indexed (row, column).
        Dim row1, col1, row2, col2 As Integer
        Dim i, j, t, Direction, BrickKind As Integer
        Dim MngX As Double, MngY As Double

        Dim ElFrom, DisX2, ElTo, DisY1, DisY2 As Double
        Dim TopEL1, BotEL1, TopEL2, BotEL2 As Double
        Dim sX, sY As Integer
        Direction = 0
        t = 1
        Dim FromEL, ToEL As Double

#End Region
        '********************************
        '                                *
        '    TÌM GÍAO ĐIỂM GIỮA 2 Đ/T     *
        '                                *
        '********************************
#Region "I: tìm giao điểm giữa 2 đường"
        ' A zero-length segment marks nothing.
        If pt1.X = pt2.X AndAlso pt1.Y = pt2.Y Then Exit Sub
        ' Continues only when both endpoints lie inside the grid extent; otherwise the Else exits
        ' without touching BB or BDraw.
        If get_Grid_Array_number(TopLink, pt1, pt2, row1, col1, row2, col2) Then
            ' Direction stays 0 for shallow lines. Example with BrickTangen = 1: pt1 = (0,0) and
            ' pt2 = (10,30) give slope 3, so Direction = 1; pt2 = (30,10) gives 0.33, so Direction
            ' stays 0. Vertical lines take the ElseIf branch because the slope would divide by
            ' zero.
            If pt2.X <> pt1.X AndAlso Abs((pt2.Y - pt1.Y) / (pt2.X - pt1.X)) > BrickTangen Then
                If pt1.Y < pt2.Y Then Direction = 1 Else Direction = -1
            ElseIf pt2.X = pt1.X Then
                If pt1.Y < pt2.Y Then Direction = 1 Else Direction = -1
                t = 0
            End If
            ' A line that stays in one row with UpDown 2 is moved down one row when pt1.Y equals
            ' row1·dy − ExtendX1. It is then widened by one row on each side. A line with equal Y
            ' at both ends is not widened.
            If row1 = row2 AndAlso UpDown = 2 Then
                Dim temp As Double = Math.Abs(pt1.Y - row1 * TopLink.dy + TopLink.ExtendX1)
                If temp = 0 Then row1 -= 1 : row2 -= 1
                If pt1.Y < pt2.Y Then row1 -= 1 : row2 += 1
                If pt1.Y > pt2.Y Then row1 += 1 : row2 -= 1
            End If
            ' If the higher Y gives zero in the same expression taken against the end row, that
            ' row is dropped, so the scan stops one row earlier.
            If row1 < row2 Then
                Dim temp As Double = Math.Abs(IIf(pt2.Y > pt1.Y, pt2.Y, pt1.Y) - row2 * TopLink.dy + TopLink.ExtendX1)
                If temp = 0 Then row2 -= 1
            End If
            If row1 > row2 Then
                Dim temp As Double = Math.Abs(IIf(pt2.Y > pt1.Y, pt2.Y, pt1.Y) - row1 * TopLink.dy + TopLink.ExtendX1)
                If temp = 0 Then row1 -= 1
            End If

            ' The same end trim is applied to columns, using the larger X and col·dx.
            If col1 < col2 Then
                Dim temp As Double = Math.Abs(IIf(pt2.X > pt1.X, pt2.X, pt1.X) - (col2 * TopLink.dx) + TopLink.ExtendX1)
                If temp = 0 Then col2 -= 1
            End If
            If col1 > col2 Then
                Dim temp As Double = Math.Abs(IIf(pt2.X > pt1.X, pt2.X, pt1.X) - (col1 * TopLink.dx) + TopLink.ExtendX1)
                If temp = 0 Then col1 -= 1
            End If

            ' A vertical line spanning several rows has its scan started two columns to the left,
            ' clamped at 0. The second pass at column i also reads BB(j, i+1), so cells to the
            ' left of the line can pick up its marks.
            If pt1.X = pt2.X AndAlso col1 = col2 AndAlso row1 <> row2 Then
                col1 -= 2
                If col1 < 0 Then col1 = 0
            End If
            ' Columns are made ascending, and the rows are swapped with them so each row stays
            ' paired with its endpoint. After this swap sX is always +1.
            If col1 > col2 Then SWAP(col1, col2) : SWAP(row1, row2)

        Else
            Exit Sub
        End If
#End Region

        '********************************
        '                                *
        '     BẮT ĐẦU CÁC THAO TÁC       *
        '                                *
        '********************************

#Region "II.a: Vẽ viên gạch Giao điểm"
        ' sY follows the row order, so the loops run from row1 toward row2 whichever is larger.
        sY = 1
        sX = 1
        If col1 <= col2 Then sX = 1 Else sX = -1
        If row1 <= row2 Then sY = 1 Else sY = -1

        For i = col1 To col2 Step sX

            For j = row1 To row2 Step sY

                ' The first pass marks only cells that the segment crosses or that contain one of
                ' its endpoints.
                If Line_intersect_Box_check(TopLink, j, i, pt1, pt2) Then

                    ' Column i spans x from i·dx + ExtendX1 to (i+1)·dx + ExtendX1; for example dx
                    ' = 120, ExtendX1 = 0 and i = 2 give 240 to 360. Row bottoms are measured from
                    ' minEL·Vscl, not from the ExtendY1 origin used when the rows were found.
                    MngX = i * TopLink.dx + TopLink.ExtendX1
                    DisX2 = (i + 1) * TopLink.dx + TopLink.ExtendX1
                    MngY = j * TopLink.dy + (minEL * Vscl)
                    ' Cal_Elevation returns the top and bottom elevation of wall segment s at each
                    ' edge of the column.
                    Cal_Elevation(s, CutSta, MngX, TopEL1, BotEL1)
                    Cal_Elevation(s, CutSta, DisX2, TopEL2, BotEL2)

                    ' Mod binds tighter than +, so this is (i + (j Mod 2)) Mod 2, which is the
                    ' parity of i + j for non-negative indices. For example i = 3, j = 4 gives 1,
                    ' so kind 2; i = 2, j = 2 gives 0, so kind 1. The kinds form a checkerboard
                    ' that alternates from row to row.
                    If (i + j Mod 2) Mod 2 = 1 Then
                        BrickKind = 2
                    Else
                        BrickKind = 1
                    End If
                    ' With UpDown 2, a cell whose bottom plus CBRH plus 30% of BRH is above the
                    ' top elevation at both column edges is recorded one row lower. Example: MngY
                    ' = 1000, CBRH = 10 and BRH = 65 give 1029.5; with tops of 1020 and 1025 this
                    ' writes BB(j-1, i). Other UpDown values shift the mark one row up when bottom
                    ' plus 65% of BRH is below both bottom elevations.
                    If UpDown = 2 Then
                        If MngY + CBRH + (BRH * 0.3) > TopEL1 AndAlso MngY + CBRH + (BRH * 0.3) > TopEL2 Then
                            BB(j - 1, i) = BrickKind  'MT',MS' co 2
                        Else
                            BB(j, i) = BrickKind
                        End If
                    Else
                        If MngY + (BRH * 0.65) < BotEL1 AndAlso MngY + (BRH * 0.65) < BotEL2 Then
                            BB(j + 1, i) = BrickKind
                        Else
                            BB(j, i) = BrickKind
                        End If
                    End If
                End If

            Next j
        Next i

        ' The second pass scans one extra row on each side, clamped at 0; the widening keeps the
        ' row order, so sY remains valid. The two tests are exclusive, because after the first one
        ' row1 < row2.
        If row1 <= row2 Then row1 -= 1 : row2 += 1
        If row1 > row2 Then row1 += 1 : row2 -= 1
        If row1 < 0 Then row1 = 0
        If row2 < 0 Then row2 = 0

        For i = col1 To col2 Step sX
            ' In the second pass elevations come only from the column's right edge. ElFrom is
            ' compared as a top against the row bottom, and ElTo as a bottom against the row top.
            DisX2 = (i + 1) * TopLink.dx + TopLink.ExtendX1

            Cal_Elevation(s, CutSta, DisX2, ElFrom, ElTo)

            For j = row1 To row2 Step sY

                MngY = minEL * Vscl + (j * TopLink.dy)

                If (i + j Mod 2) Mod 2 = 1 Then
                    BrickKind = 2
                Else
                    BrickKind = 1
                End If

                ' A cell is handled when it or its right neighbour carries a BB mark, and BDraw
                ' receives 1 for each cell that is to be drawn.
                If BB(j, i) > 0 Or BB(j, i + 1) > 0 Then
                    If Direction = 0 AndAlso (BB(j, i) > 0 Or BB(j, i + 1) > 0) Then

                        ' For shallow lines, a kind-1 brick fills both of its cells only when it
                        ' lies within the wall height at the right edge. With UpDown 2 the top
                        ' elevation must exceed the row bottom; with UpDown 1 the bottom elevation
                        ' must be below MngY + BRH.
                        If BrickKind = 1 Then
                            If UpDown = 2 Then
                                If ElFrom > MngY Then
                                    BDraw(j, i) = 1
                                    BDraw(j, i + 1) = 1
                                End If

                            ElseIf UpDown = 1 Then
                                If ElTo < MngY + BRH Then
                                    BDraw(j, i) = 1
                                    BDraw(j, i + 1) = 1
                                End If
                            End If
                            ' At the last column the top test becomes inclusive (>=). The right
                            ' half is then cleared when a later station meets the conditions
                            ' checked below.
                            If i = col2 AndAlso BB(j, i) > 0 Then
                                'Tim Truong hop i=col2 (nua char trong Tuong End_TK be hon Kich thuoc hien thoi cua End_TK)
                                Cal_Elevation(s, CutSta, DisX2 + BRW / 2, DisY1, DisY2, FromEL, ToEL)
                                If UpDown = 2 Then
                                    If ElFrom >= MngY Then
                                        BDraw(j, i) = 1
                                        BDraw(j, i + 1) = 1
                                    End If

                                    ' s + 2 < Length − 1 requires s + 2 to be at most Length − 2,
                                    ' so the final station is never compared; with Length 5, only
                                    ' s ≤ 1 passes. The right half is cleared when station s+2 has
                                    ' DIS 0 and the FH of station s+1 is greater than that of
                                    ' station s+2.
                                    If s + 2 < CutSta.Length - 1 AndAlso CutSta(s + 2).DIS = 0 AndAlso CutSta(s + 1).FH > CutSta(s + 2).FH Then
                                        BDraw(j, i + 1) = 0
                                    End If

                                ElseIf UpDown = 1 Then
                                    If ElTo < MngY + BRH Then
                                        BDraw(j, i) = 1
                                        BDraw(j, i + 1) = 1
                                    End If
                                    ' The UpDown 1 counterpart compares EL instead: the right half
                                    ' is cleared when the EL of station s+1 is below that of
                                    ' station s+2.
                                    If s + 2 < CutSta.Length - 1 AndAlso CutSta(s + 2).DIS = 0 AndAlso CutSta(s + 1).EL < CutSta(s + 2).EL Then
                                        BDraw(j, i + 1) = 0
                                    End If
                                End If
                            End If
                        ElseIf BrickKind = 2 Then 'MO: (0,0)
                            ' A kind-2 brick at the first column, when that column is not 0,
                            ' extends left into cell i-1 if it lies within the wall height. The
                            ' left half is cleared again when station s has DIS 0, s ≥ 2 and the
                            ' previous station's FH is lower; for UpDown 1, when the previous
                            ' station's EL is higher.
                            If i <> 0 AndAlso i = col1 AndAlso BB(j, i) > 0 Then
                                Cal_Elevation(s, CutSta, DisX2 - BRW, DisY1, DisY2)
                                If UpDown = 2 Then
                                    If ElFrom > MngY Then
                                        BDraw(j, i) = 1
                                        If i > 0 Then BDraw(j, i - 1) = 1
                                    End If

                                    If s - 1 > 0 AndAlso CutSta(s).DIS = 0 Then
                                        If CutSta(s - 1).FH < CutSta(s).FH AndAlso i > 0 Then
                                            BDraw(j, i - 1) = 0
                                        End If
                                    End If

                                ElseIf UpDown = 1 Then
                                    If ElTo < MngY + BRH Then
                                        BDraw(j, i) = 1
                                        If i > 0 Then BDraw(j, i - 1) = 1
                                    End If
                                    If s - 1 > 0 AndAlso CutSta(s).DIS = 0 Then
                                        If CutSta(s - 1).EL > CutSta(s).EL AndAlso i > 0 Then
                                            BDraw(j, i - 1) = 0
                                        End If
                                    End If

                                End If
                            ElseIf i <> 0 AndAlso i = col2 Then
                                ' A kind-2 brick at the last column repeats the kind-1 end
                                ' handling. With UpDown 1 it can only clear cell i+1 and never
                                ' sets any cell.
                                Cal_Elevation(s, CutSta, DisX2 + BRW / 2, DisY1, DisY2, FromEL, ToEL)
                                If UpDown = 2 Then
                                    If ElFrom >= MngY Then
                                        BDraw(j, i) = 1
                                        BDraw(j, i + 1) = 1
                                    End If

                                    If s + 2 < CutSta.Length - 1 AndAlso CutSta(s + 2).DIS = 0 AndAlso CutSta(s + 1).FH > CutSta(s + 2).FH Then
                                        BDraw(j, i + 1) = 0
                                    End If
                                ElseIf UpDown = 1 Then
                                    If s + 2 < CutSta.Length - 1 AndAlso CutSta(s + 2).DIS = 0 AndAlso CutSta(s + 1).EL < CutSta(s + 2).EL Then
                                        BDraw(j, i + 1) = 0
                                    End If
                                End If
                            End If
                        End If
                    ElseIf Direction = 1 AndAlso (BB(j, i) > 0 Or BB(j, i + 1) > 0) Then

                        ' Rising steep lines skip elevation tests. A kind-1 brick fills i and i+1
                        ' when cell i is marked, and only i+1 when just the right neighbour is
                        ' marked; a kind-2 brick fills only its own marked cell.
                        If BrickKind = 1 Then
                            If BB(j, i) > 0 Then
                                BDraw(j, i) = 1
                                BDraw(j, i + 1) = 1
                            End If
                            If BB(j, i + 1) > 0 Then
                                BDraw(j, i + 1) = 1
                            End If

                        Else
                            If BB(j, i) > 0 Then BDraw(j, i) = 1
                        End If
                    ElseIf Direction = -1 AndAlso (BB(j, i) > 0 Or BB(j, i + 1) > 0) Then

                        ' Falling steep lines mirror this. A kind-1 brick fills both cells when
                        ' the right neighbour is marked and cell i alone when cell i is marked; a
                        ' kind-2 brick extends left into i-1, except at column 0.
                        If BrickKind = 1 Then
                            If BB(j, i + 1) > 0 Then
                                BDraw(j, i) = 1
                                BDraw(j, i + 1) = 1
                            End If
                            If BB(j, i) > 0 Then
                                BDraw(j, i) = 1
                            End If

                        Else
                            If BB(j, i) > 0 Then
                                BDraw(j, i) = 1
                                If i > 0 Then BDraw(j, i - 1) = 1
                            End If
                        End If
                    End If
                End If

            Next j
        Next i
#End Region

    End Sub

    '==============================================
    ''' <summary>
    '''     Dựa vào vị trí trong mảng STA và đỉnh tường nối với đỉnh của tường tiếp theo để chọn Viên Gạch nằm trên Tuyến cần vẽ:
    ''' </summary>
    ''' <param name="CutSta">Hàng ván khuôn</param>
    ''' <param name="pt1">tọađộ điểm kết thúc của đường thẳng</param>
    ''' <param name="pt2">tọađộ điểm kết thúc của đường thẳng</param>
    ''' <param name="UpDown">Chỉ định mặt cắt cần vẽ: Mặt đứng trước | Mặt đứng sau | Hoặc cả 2 Mặt đứng</param>
    ''' <param name="s">Vị trí của 1 Đoạn tường nối 2 điểm trên Đường thẳng trục nhà</param>
    Private Sub Line_Grid_Cross_2(ByVal CutSta() As STATION, ByRef TopLink As str_TopLink, pt1 As P3, pt2 As P3,
                                  ByVal UpDown As Integer, Optional ByVal s As Integer = 0)
        '********************************
#Region "Initialize"
        ' Runs the same first pass as Line_Grid_Cross_1 but with a simpler range set-up and no row
        ' widening. Its second pass acts only for steep or vertical lines, so shallow lines
        ' (Direction 0) receive BB marks but no BDraw entries.
        Dim row1, col1, row2, col2 As Integer
        Dim i, j, Direction, BrickKind As Integer
        Dim MngX As Double, MngY As Double
        Dim ElFrom, DisX2, ElTo As Double
        Dim TopEL1, BotEL1, TopEL2, BotEL2 As Double
        Dim sX, sY As Integer
        Direction = 0
#End Region
        '********************************
        '                                *
        '    TÌM GÍAO ĐIỂM GIỮA 2 Đ/T     *
        '                                *
        '********************************
#Region "I: tìm giao điểm giữa 2 đường"
        If pt1.X = pt2.X AndAlso pt1.Y = pt2.Y Then Exit Sub
        If get_Grid_Array_number(TopLink, pt1, pt2, row1, col1, row2, col2) Then
            If pt2.X <> pt1.X AndAlso Abs((pt2.Y - pt1.Y) / (pt2.X - pt1.X)) > BrickTangen Then
                If pt1.Y < pt2.Y Then Direction = 1 Else Direction = -1
            ElseIf pt2.X = pt1.X Then
                If pt1.Y < pt2.Y Then Direction = 1 Else Direction = -1
            End If

            ' The larger X is compared against col1·dx − ExtendX1. When the result is zero on a
            ' falling line, both columns shift one to the left.
            Dim temp As Double = Math.Abs(IIf(pt2.X > pt1.X, pt2.X, pt1.X) - (col1 * TopLink.dx) + TopLink.ExtendX1)
            If temp = 0 AndAlso Direction = -1 Then

                col1 -= 1
                col2 -= 1
            End If
            ' For wall segments with 1 < s < STA_Count − 1 and UpDown 2, the smaller row index is
            ' lowered by one so an extra row below is scanned. The two tests are exclusive.
            If s > 1 AndAlso s < STA_Count - 1 AndAlso UpDown = 2 Then
                If row1 > row2 Then row2 -= 1
                If row1 < row2 Then row1 -= 1
            End If

            If row1 < 0 Then row1 = 0
            If row2 < 0 Then row2 = 0
            If col1 > col2 Then SWAP(col1, col2) : SWAP(row1, row2)
        Else
            Exit Sub
        End If
#End Region

        '********************************
        '                                *
        '     BẮT ĐẦU CÁC THAO TÁC       *
        '                                *
        '********************************

#Region "II.a: Vẽ viên gạch Giao điểm"
        sY = 1
        sX = 1
        If col1 <= col2 Then sX = 1 Else sX = -1
        If row1 <= row2 Then sY = 1 Else sY = -1

        For i = col1 To col2 Step sX

            For j = row1 To row2 Step sY

                If Line_intersect_Box_check(TopLink, j, i, pt1, pt2) Then

                    MngX = i * TopLink.dx + TopLink.ExtendX1
                    DisX2 = (i + 1) * TopLink.dx + TopLink.ExtendX1
                    MngY = j * TopLink.dy + (minEL * Vscl)
                    Cal_Elevation(s, CutSta, MngX, TopEL1, BotEL1)
                    Cal_Elevation(s, CutSta, DisX2, TopEL2, BotEL2)

                    If (i + j Mod 2) Mod 2 = 1 Then
                        BrickKind = 2
                    Else
                        BrickKind = 1
                    End If

                    If UpDown = 2 Then
                        If MngY + CBRH + (BRH * 0.3) > TopEL1 AndAlso MngY + CBRH + (BRH * 0.3) > TopEL2 Then

                            BB(j - 1, i) = BrickKind  'MT',MS' co 2
                        Else
                            BB(j, i) = BrickKind
                        End If
                    Else
                        If MngY + (BRH * 0.65) < BotEL1 AndAlso MngY + (BRH * 0.65) < BotEL2 Then
                            BB(j + 1, i) = BrickKind

                        Else
                            BB(j, i) = BrickKind
                        End If
                    End If

                End If

            Next j
        Next i

        ' Marks BDraw from the BB marks without any elevation test. Rising lines: kind 1 fills
        ' cells i and i+1, kind 2 fills cell i. Falling lines: kind 1 fills cell i, kind 2 fills
        ' cells i and i-1.
        For i = col1 To col2 Step sX

            DisX2 = (i + 1) * TopLink.dx + TopLink.ExtendX1

            Cal_Elevation(s, CutSta, DisX2, ElFrom, ElTo)

            For j = row1 To row2 Step sY

                MngY = minEL * Vscl + (j * TopLink.dy)

                If (i + j Mod 2) Mod 2 = 1 Then
                    BrickKind = 2
                Else
                    BrickKind = 1
                End If

                If BB(j, i) > 0 Or BB(j, i + 1) > 0 Then

                    If Direction = 1 AndAlso (BB(j, i) > 0 Or BB(j, i + 1) > 0) Then

                        If BrickKind = 1 Then
                            BDraw(j, i) = 1
                            BDraw(j, i + 1) = 1

                        ElseIf BrickKind = 2 Then
                            BDraw(j, i) = 1
                        End If

                    ElseIf Direction = -1 AndAlso (BB(j, i) > 0 Or BB(j, i + 1) > 0) Then
                        If BrickKind = 1 Then
                            BDraw(j, i) = 1

                        ElseIf BrickKind = 2 Then
                            BDraw(j, i) = 1
                            If i > 0 Then BDraw(j, i - 1) = 1
                        End If

                    End If

                End If
            Next j
        Next i
#End Region

    End Sub

    ''' <summary>
    ''' Returns 1 only when the segment's bounding box can be found and both endpoints fall inside
    ''' the grid, and 0 otherwise; callers treat the result as a Boolean. The extents and indices
    ''' are also written into its TopLink parameter. row1 and col1 are already set through ByRef
    ''' even when the second endpoint fails.
    ''' </summary>
    Private Function get_Grid_Array_number(ByVal TopLink As str_TopLink, pt1 As P3, pt2 As P3, ByRef row1 As Integer,
                                           ByRef col1 As Integer, ByRef row2 As Integer, ByRef col2 As Integer) As Integer
        Dim L As Integer, K As Integer
        Dim MinX, MaxX, MinY, MaxY As Double
        If TopLink_get_TopLinK_Line_Box_Extend(TopLink, pt1, pt2, MinX, MinY, MaxX, MaxY) Then
            TopLink.GripX1 = MinX
            TopLink.GripY1 = MinY
            TopLink.GripX2 = MaxX
            TopLink.GripY2 = MaxY
            L = Calculate_Point_Col_Row(TopLink, row1, col1, pt1.X, pt1.Y)
            If L <> 0 Then
                K = Calculate_Point_Col_Row(TopLink, row2, col2, pt2.X, pt2.Y)
                If K <> 0 Then
                    TopLink.row1 = row1
                    TopLink.col1 = col1
                    TopLink.row2 = row2
                    TopLink.col2 = col2
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' The bounds check is inclusive, and the indices are floor((coordinate − origin) / cell size).
    ''' Example: ExtendX1 = 100, dx = 120 and x = 350 give 250 / 120 = 2.08, so column 2. A point
    ''' exactly on ExtendX2 gets the index just past the last full cell when the extent width is an
    ''' exact multiple of dx.
    ''' </summary>
    Private Function Calculate_Point_Col_Row(ByVal TopLnk As str_TopLink, ByRef iRow As Integer, ByRef iCol As Integer, minX As Double, minY As Double) As Integer

        If TopLnk.ExtendY1 <= minY AndAlso TopLnk.ExtendY2 >= minY AndAlso TopLnk.ExtendX1 <= minX AndAlso
            TopLnk.ExtendX2 >= minX Then
            iCol = Math.Floor((minX - TopLnk.ExtendX1) / TopLnk.dx)
            iRow = Math.Floor((minY - TopLnk.ExtendY1) / TopLnk.dy)
            Return 1
        End If

        Return 0
    End Function
    ''' <summary>
    ''' Cells are measured from the ExtendX1 and ExtendY1 origin. A cell is rejected when its box
    ''' does not overlap the segment's bounding box, and accepted when it contains an endpoint.
    ''' Otherwise the segment is tested against all four edges of the cell.
    ''' </summary>
    Private Function Line_intersect_Box_check(ByRef TopLink As str_TopLink, ByVal row As Integer, ByVal col As Integer,
                                              pnt1 As P3, pnt2 As P3) As Boolean
        Dim minY_Line, maxY_Line, minX_Line, maxX_Line As Double '   Xac dinh duong thang
        Dim LineP1, LineP2 As P3
        Dim Pcx1, Pcx2 As P3
        Dim PCy1, PCy2 As P3
        Dim kgm As P3
        LineP1 = Nothing : LineP2 = Nothing
        Pcx1 = Nothing : Pcx2 = Nothing : PCy1 = Nothing : PCy2 = Nothing
        kgm = Nothing

        If TopLink_get_TopLinK_Line_Box_Extend(TopLink, pnt1, pnt2, minX_Line, minY_Line, maxX_Line, maxY_Line) Then


            '---------------------------------------------------------Xac dinh viên gạch

            Dim miny_Brick As Double = row * TopLink.dy + TopLink.ExtendY1
            Dim minx_Brick As Double = col * TopLink.dx + TopLink.ExtendX1
            Dim maxy_Brick As Double = miny_Brick + TopLink.dy
            Dim maxx_Brick As Double = minx_Brick + TopLink.dx

            If miny_Brick <= maxY_Line AndAlso maxy_Brick >= minY_Line AndAlso minx_Brick <= maxX_Line AndAlso maxx_Brick >=
               minX_Line Then '  Kiem tra vien gach co nam ngoai pham vi duong thang hay ko?

                ' This condition is true only when both endpoints lie outside the cell, with
                ' points on the boundary counted as inside. If either endpoint is inside, the Else
                ' branch returns True at once.
                If (minx_Brick > pnt1.X OrElse maxx_Brick < pnt1.X OrElse
                    miny_Brick > pnt1.Y OrElse maxy_Brick < pnt1.Y) AndAlso
                   (minx_Brick > pnt2.X OrElse maxx_Brick < pnt2.X OrElse
                    miny_Brick > pnt2.Y OrElse maxy_Brick < pnt2.Y) Then

                    ' Pcx1 is the lower-left corner, Pcx2 the upper-left, PCy1 the lower-right and
                    ' PCy2 the upper-right. The tests below check the left, right, top and bottom
                    ' edges in that order.
                    Pcx1.X = minx_Brick : Pcx1.Y = miny_Brick : Pcx1.Z = 0

                    Pcx2.X = minx_Brick : Pcx2.Y = maxy_Brick : Pcx2.Z = 0
                    PCy1.X = maxx_Brick : PCy1.Y = miny_Brick : PCy1.Z = 0
                    PCy2.X = maxx_Brick : PCy2.Y = maxy_Brick : PCy2.Z = 0


                    LineP1 = pnt1
                    LineP2 = pnt2

                    ' A result of RTNORM counts as a crossing. When no edge gives RTNORM, the
                    ' function reaches its end without a Return, and Visual Basic then yields
                    ' False.
                    If acdbInters_Line(LineP1, LineP2, Pcx1, Pcx2, 1, kgm) = RTNORM Then

                        Return True
                    ElseIf acdbInters_Line(LineP1, LineP2, PCy1, PCy2, 1, kgm) = RTNORM Then

                        Return True
                    ElseIf acdbInters_Line(LineP1, LineP2, Pcx2, PCy2, 1, kgm) = RTNORM Then

                        Return True
                    ElseIf acdbInters_Line(LineP1, LineP2, Pcx1, PCy1, 1, kgm) = RTNORM Then

                        Return True
                    End If

                Else

                    Return True

                End If
            Else

                Return False

            End If
        Else
            Return False
        End If
    End Function

#End Region ' Function
End Class
