' Turns the wall data into AutoCAD section drawings. Do_DrawSection locks the active document,
' reads the per-section text from the spreadsheet through ReadSpreadStation, and draws one section
' per row at its own horizontal offset. The drawing helpers stack brick or panel outlines between
' a low and a top elevation and record each brick's extents in BRKL or BRKT. Every point is scaled
' by Hscl horizontally and, after subtracting minEL, by Vscl vertically. The CalLoe and CalHie
' routines scan recorded line arrays for the lowest or highest y1 covering an x, Cal_Elevation and
' Cal_Embed supply station elevations and embedment depths, and WriteSpreadStation writes grid
' results back into the spreadsheet.
Imports System.Runtime.InteropServices.Marshal
Imports System.Math
Imports Acad_Draw.CreateEntities

Partial Public Class clsWallDraw

    'Code 2009.11.수정

    'Block Draw part

    'UTH part

    'Option part

    'Autodesk Lock을 걸면은 담당객체가 이 재사용 메세드의 Lock을 걸려고하죠
    'Autodesk.AutoCAD.ApplicationServices.DocumentLock = "잠겨있"는 상태가 됩니다.
    '----------------------------------------------------

    '블럭(하)
    Private Sub Draw_BrickBottom(ByVal fg As Integer, ByVal S As Integer, ByRef B As Integer, ByVal BS As Double, ByVal BRH As Double, ByVal BRW As Double, ByVal TOP As Double, ByVal LOW As Double, ByRef TH As Double, ByRef BH As Double) ' 블럭(하)
        ' Stacks bricks on every other course from LOW upward, recording each one in BRKL(B) and
        ' advancing the caller's B. It returns in TH the bottom of the last brick placed and in BH
        ' the start elevation. Because the test is at the end of the loop, at least one BRKL entry
        ' is always written. Example with LOW 0, BRH 0.2 and TOP 1.0: bricks start at 0, 0.4 and
        ' 0.8. After the third, B1 is 1.2 and 1.4 >= 1.01 ends the loop, so TH is 0.8.
        Dim pt1(4, 1), B1 As Double
        Dim iK As Integer

        B1 = LOW
        BH = LOW
        TH = BH
        Do
            BRKL(B).x1 = BS
            BRKL(B).x2 = Dhround(BS + BRW, 3)

            BRKL(B).y1 = B1 '블럭의 남쪽 B
            BRKL(B).S = S
            BRKL(B).y2 = B1 + BRH '블럭의 북쪽 B
            BRKL(B).S = B


            ' The five points trace SW, NW, NE, SE and back to SW, so the polyline closes on
            ' itself.
            pt1(0, 0) = BS * Hscl                        '남서 끝점X
            pt1(0, 1) = SubtractDec(B1, minEL) * Vscl        '남서 끝점Y

            pt1(1, 0) = BS * Hscl                      '북서 끝점X
            pt1(1, 1) = SubtractDec(B1 + BRH, minEL) * Vscl       '북서 끝점Y

            pt1(2, 0) = (BS + BRW) * Hscl                        '북동 끝점X
            pt1(2, 1) = SubtractDec(B1 + BRH, minEL) * Vscl          '북동 끝점Y

            pt1(3, 0) = (BS + BRW) * Hscl                       '남동 끝점X
            pt1(3, 1) = SubtractDec(B1, minEL) * Vscl                  '남동 끝점Y

            pt1(4, 0) = BS * Hscl
            pt1(4, 1) = SubtractDec(B1, minEL) * Vscl '원점으로 다시 Close

            ' Outlines are drawn only when fg or Draw_fg is 1; otherwise the loop still records
            ' extents. A zero iK from DrawPLine stops the stack without advancing B or TH.
            If fg = 1 Or Draw_fg = 1 Then
                Call MakeEntities.DrawPLine(pt1, "블럭", 0, False, iK, 0)
                If iK = 0 Then Exit Do
            End If

            TH = B1

            ' Stepping by twice the brick height leaves one course empty between records. Because
            ' of the 0.01 in the exit test, a brick whose top would pass TOP by less than 0.01 is
            ' still placed.
            B1 = B1 + BRH * 2
            B = B + 1
        Loop Until B1 + BRH >= TOP + 0.01
    End Sub

    ''' <summary>
    ''' Mirrors Draw_BrickBottom step for step, but writes into BRKT and advances T instead of BRKL
    ''' and B.
    ''' </summary>
    Private Sub Draw_BrickUp(ByVal fg As Integer, ByVal S As Integer, ByRef T As Integer, ByVal BS As Double, ByVal BRH As Double, ByVal BRW As Double, ByVal TOP As Double, ByVal LOW As Double, ByRef TH As Double, ByRef BH As Double) ' 블럭(상) 복사
        Dim pt1(4, 1), B1 As Double
        Dim iK As Integer

        B1 = LOW
        BH = LOW
        TH = BH
        Do
            BRKT(T).x1 = BS
            BRKT(T).x2 = Dhround(BS + BRW, 3)

            BRKT(T).y1 = B1 '블럭의 남쪽 B
            BRKT(T).S = S
            BRKT(T).y2 = B1 + BRH '블럭의 북쪽 B
            BRKT(T).S = T

            pt1(0, 0) = BS * Hscl                        '남서 끝점X
            pt1(0, 1) = SubtractDec(B1, minEL) * Vscl        '남서 끝점Y

            pt1(1, 0) = BS * Hscl                      '북서 끝점X
            pt1(1, 1) = SubtractDec(B1 + BRH, minEL) * Vscl       '북서 끝점Y

            pt1(2, 0) = (BS + BRW) * Hscl                        '북동 끝점X
            pt1(2, 1) = SubtractDec(B1 + BRH, minEL) * Vscl          '북동 끝점Y

            pt1(3, 0) = (BS + BRW) * Hscl                       '남동 끝점X
            pt1(3, 1) = SubtractDec(B1, minEL) * Vscl                  '남동 끝점Y

            pt1(4, 0) = BS * Hscl
            pt1(4, 1) = SubtractDec(B1, minEL) * Vscl '원점으로 다시 Close

            If fg = 1 Or Draw_fg = 1 Then
                Call MakeEntities.DrawPLine(pt1, "블럭", 0, False, iK, 0)
                If iK = 0 Then Exit Do
            End If

            TH = B1

            B1 = B1 + BRH * 2
            T = T + 1
        Loop Until B1 + BRH >= TOP + 0.01
    End Sub

    '판(하)
    Private Sub Draw_PanelBottom(ByVal B As Integer, ByVal BS As Double, ByRef Y As Double)
        ' Draws the starter half panel: a PanelC-wide base rising Ahalf, then a PanelD-wide tongue
        ' rising another Ahalf. It then raises the caller's Y by PanelA/2 so that full panels
        ' start above it.
        Dim pt1(8, 1) As Double

        Dim gap, Ahalf As Double
        Dim K As Integer

        ' gap is the scaled overhang of the wide part on each side of the PanelD stem, and Ahalf
        ' is the scaled height of each stem. For example, PanelC 1.2, PanelD 0.8 and Hscl 1000
        ' give a gap of 200.
        gap = (PanelC - PanelD) / 2 * Hscl
        Ahalf = (PanelA - PanelB) / 2 * Vscl

        'X=0
        pt1(0, 0) = BS * Hscl - gap / 2
        pt1(0, 1) = SubtractDec(Y, minEL) * Vscl

        ' Starting at BS*Hscl - gap/2 puts the base's left edge where the wide middle of
        ' Draw_Panel's panels also begins, so the stems line up.
        pt1(1, 0) = pt1(0, 0) + PanelC * Hscl
        pt1(1, 1) = SubtractDec(Y, minEL) * Vscl

        pt1(2, 0) = pt1(1, 0)
        pt1(2, 1) = pt1(1, 1) + Ahalf

        pt1(3, 0) = pt1(2, 0) - gap
        pt1(3, 1) = pt1(2, 1)

        pt1(4, 0) = pt1(3, 0)
        pt1(4, 1) = pt1(3, 1) + Ahalf

        pt1(5, 0) = pt1(4, 0) - PanelD * Hscl
        pt1(5, 1) = pt1(4, 1)

        pt1(6, 0) = pt1(5, 0)
        pt1(6, 1) = pt1(5, 1) - Ahalf

        pt1(7, 0) = pt1(6, 0) - gap
        pt1(7, 1) = pt1(6, 1)

        ' Point 7 is already back at x0, because PanelC*Hscl minus two gaps minus PanelD*Hscl is
        ' zero, so the ninth point only closes the outline.
        pt1(8, 0) = pt1(0, 0)
        pt1(8, 1) = pt1(0, 1)

        ' Y is ByRef, and Draw_Panel passes its own LOW here, so its loop starts PanelA/2 higher.
        Y = Y + PanelA / 2
        Call MakeEntities.DrawPLine(pt1, "BRICK", 1, False, K, 0)
        If K = 0 Then Exit Sub
    End Sub
    '2009.9.29 판
    Private Sub Draw_Panel(ByVal B As Integer, ByVal PANELHALF As Integer, ByVal BS As Double, ByVal PanelH As Double, ByVal BRW As Double, ByVal TOP As Double, ByVal LOW As Double, ByRef TH As Double, ByRef BH As Double)
        ' Draws whole panels from LOW upward, each a cross shape: a PanelD-wide stem of height
        ' Ahalf, a PanelC-wide middle of height PanelB, then another stem, PanelA*Vscl tall in
        ' all. With PANELHALF 1 a half panel is drawn first and LOW is raised before BH records
        ' it. If the first DrawPLine returns 0, TH keeps the caller's value.
        Dim pt1(12, 1) As Double
        Dim gap, Ahalf, B1 As Double
        Dim K As Integer

        If PANELHALF = 1 Then
            Call Draw_PanelBottom(B, BS, LOW)
        End If

        ReDim pt1(12, 1)
        B1 = LOW
        BH = LOW
        Do
            gap = (PanelC - PanelD) / 2 * Hscl
            Ahalf = (PanelA - PanelB) / 2 * Vscl

            ' Starting at BS*Hscl + gap/2 makes the wide middle span from BS*Hscl - gap/2 across
            ' PanelC*Hscl, the same extent as the half panel's base.
            pt1(0, 0) = BS * Hscl + gap / 2
            pt1(0, 1) = SubtractDec(B1, minEL) * Vscl

            pt1(1, 0) = pt1(0, 0) + PanelD * Hscl
            pt1(1, 1) = SubtractDec(B1, minEL) * Vscl

            pt1(2, 0) = pt1(1, 0)
            pt1(2, 1) = pt1(1, 1) + Ahalf

            pt1(3, 0) = pt1(2, 0) + gap
            pt1(3, 1) = pt1(2, 1)

            pt1(4, 0) = pt1(3, 0)
            pt1(4, 1) = pt1(3, 1) + PanelB * Vscl

            pt1(5, 0) = pt1(4, 0) - gap
            pt1(5, 1) = pt1(4, 1)

            pt1(6, 0) = pt1(5, 0)
            pt1(6, 1) = pt1(5, 1) + Ahalf

            pt1(7, 0) = pt1(6, 0) - PanelD * Hscl
            pt1(7, 1) = pt1(6, 1)

            pt1(8, 0) = pt1(7, 0)
            pt1(8, 1) = pt1(7, 1) - Ahalf

            pt1(9, 0) = pt1(8, 0) - gap
            pt1(9, 1) = pt1(8, 1)

            pt1(10, 0) = pt1(9, 0)
            pt1(10, 1) = pt1(9, 1) - PanelB * Vscl

            pt1(11, 0) = pt1(10, 0) + gap
            pt1(11, 1) = pt1(10, 1)

            pt1(12, 0) = pt1(0, 0)
            pt1(12, 1) = pt1(0, 1)

            Call MakeEntities.DrawPLine(pt1, "BRICK", 1, False, K, 0)
            If K = 0 Then Exit Sub

            TH = B1

            ' Panels advance by PanelH rather than by their drawn height. The loop stops once the
            ' next panel would reach TOP, with no tolerance added as in the brick loops.
            B1 = B1 + PanelH

        Loop Until B1 + PanelH >= TOP
    End Sub

    ''' <summary>
    ''' Finds FH and the lower elevation (BH when fgBH is set, GH otherwise) at distance ms. If ms
    ''' lies before sta(s).LENGTH, the pair is shifted back one station so that ms falls between s
    ''' and s+1. sta needs an entry at s+1.
    ''' </summary>
    Private Sub Cal_Elevation(ByVal s As Integer, ByVal sta() As STATION, ByVal ms As Double, ByRef FH1 As Double, ByRef EL1 As Double, ByRef FH2 As Double, ByRef EL2 As Double)
        Dim x1 As Double, x2 As Double
        Dim y1 As Double, y2 As Double

        If s > 1 Then
            If sta(s).LENGTH > ms Then s = s - 1
        End If

        x1 = sta(s).LENGTH
        x2 = sta(s + 1).LENGTH

        y1 = sta(s).FH
        y2 = sta(s + 1).FH
        ' FH1 and EL1 come from Get_y over the two stations. FH2 and EL2 keep whatever the caller
        ' passed unless the two stations share one LENGTH.
        FH1 = Get_y(x1, y1, x2, y2, ms)

        If fgBH = True Then
            y1 = sta(s).BH
            y2 = sta(s + 1).BH
        Else
            y1 = sta(s).GH
            y2 = sta(s + 1).GH
        End If
        EL1 = Get_y(x1, y1, x2, y2, ms)

        ' When both stations have the same LENGTH the segment has zero width, so the raw values of
        ' both stations replace the Get_y results.
        If x1 = x2 Then
            FH1 = sta(s).FH
            FH2 = sta(s + 1).FH
        End If
        If fgBH = True Then
            If x1 = x2 Then
                EL1 = sta(s).BH
                EL2 = sta(s + 1).BH
            End If
        Else
            If x1 = x2 Then
                EL1 = sta(s).GH
                EL2 = sta(s + 1).GH
            End If
        End If
    End Sub

    '2009.9.29
    Private Sub Cal_Elevation(ByVal s As Integer, ByRef FH1 As Double, ByRef EL1 As Double, ByRef FH2 As Double, ByRef EL2 As Double)
        ' Returns the raw values at stations s and s+1 from the class-level sta array without
        ' interpolating, choosing BH or GH the same way as the other overload.
        FH1 = sta(s).FH
        FH2 = sta(s + 1).FH

        If fgBH = True Then
            EL1 = sta(s).BH
            EL2 = sta(s + 1).BH
        Else
            EL1 = sta(s).GH
            EL2 = sta(s + 1).GH
        End If

    End Sub

    '2009.10.7
    Private Sub CalLoe(ByVal s As Integer, ByVal ss As Single, ByRef el As Single)
        ' Returns in el the lowest y1 among BRKL2 entries whose x range, widened by 0.001 on each
        ' side, contains ss. If no entry covers ss, el receives the starting value of 1e10.
        Dim LOE As Single

        LOE = 10000000000.0

        For i As Integer = 0 To BRKL2.Length - 1
            If ss >= BRKL2(i).x1 - 0.001 And ss <= BRKL2(i).x2 + 0.001 And BRKL2(i).y1 < LOE Then
                LOE = BRKL2(i).y1
            End If

            ' The scan ends at the first entry whose x1 lies to the right of ss, so the result is
            ' the true minimum only when BRKL2 is ordered by x1.
            If LOE <> 10000.0 And ss < BRKL2(i).x1 Then
                Exit For
            End If
        Next i

        el = LOE
    End Sub

    '2009.11.2
    Private Sub CalLoe2(ByVal s As Integer, ByVal ss As Single, ByRef el As Single)
        ' Runs the same lowest-y1 search as CalLoe over BLine, starting from 1e11.
        Dim LOE As Single

        LOE = 100000000000.0

        For i As Integer = 0 To BLine.Length - 1
            If ss >= BLine(i).x1 - 0.001 And ss <= BLine(i).x2 + 0.001 And BLine(i).y1 < LOE Then
                LOE = BLine(i).y1
            End If

            If LOE <> 10000.0 And ss < BLine(i).x1 Then
                Exit For
            End If
        Next i

        el = LOE
    End Sub

    '2009.10.7
    Private Sub CalHie(ByVal s As Integer, ByVal ss As Single, ByRef el As Single)
        ' Mirrors CalLoe for the top. It keeps the highest y1 among BRKT2 entries covering ss,
        ' starting from -1e9, which is returned if none covers it. It also stops at the first
        ' entry that starts to the right of ss.
        Dim LOE As Single

        LOE = -1000000000.0

        For i As Integer = 0 To BRKT2.Length - 1
            If ss >= BRKT2(i).x1 - 0.001 And ss <= BRKT2(i).x2 + 0.001 And BRKT2(i).y1 > LOE Then
                LOE = BRKT2(i).y1
            End If

            If LOE <> -10000.0 And ss < BRKT2(i).x1 Then
                Exit For
            End If
        Next i

        el = LOE
    End Sub

    '2009.11.2
    Private Sub CalHie2(ByVal s As Integer, ByVal ss As Single, ByRef el As Single)
        ' Runs the same highest-y1 search as CalHie over TLine.
        Dim LOE As Single

        LOE = -1000000000.0

        For i As Integer = 0 To TLine.Length - 1
            If ss >= TLine(i).x1 - 0.001 And ss <= TLine(i).x2 + 0.001 And TLine(i).y1 > LOE Then
                LOE = TLine(i).y1
            End If

            If LOE <> -10000.0 And ss < TLine(i).x1 Then
                Exit For
            End If
        Next i

        el = LOE
    End Sub

    'layer추가 사용자정의내부루틴
    Private Sub AddLayer()
        ' Creates each layer the section drawings use, passing a number with each name. The brick
        ' outlines drawn above go on the 블럭 layer created here.
        Call MakeEntities.CreateNewLayer("블럭", 2)
        Call MakeEntities.CreateNewLayer("마감", 2)

        Call MakeEntities.CreateNewLayer("ARROW", 1)

        Call MakeEntities.CreateNewLayer("BKT", 2)
        Call MakeEntities.CreateNewLayer("BEL", 1)

        Call MakeEntities.CreateNewLayer("CEN", 1)
        Call MakeEntities.CreateNewLayer("DIM", 1)

        Call MakeEntities.CreateNewLayer("DIMGRID", 1)
        Call MakeEntities.CreateNewLayer("PEL", 1)

        Call MakeEntities.CreateNewLayer("GEL", 1)
        Call MakeEntities.CreateNewLayer("ETC", 7)

        Call MakeEntities.CreateNewLayer("SCALE", 2)
        Call MakeEntities.CreateNewLayer("HEL", 1)
        Call MakeEntities.CreateNewLayer("STA", 2)
        Call MakeEntities.CreateNewLayer("FLAG", 3)

        Call MakeEntities.CreateNewLayer("HFLAG", 2)
        Call MakeEntities.CreateNewLayer("TFLAG", 2)


        Call MakeEntities.CreateNewLayer("FH", 2)
        Call MakeEntities.CreateNewLayer("SECTION", 1)

        Call MakeEntities.CreateNewLayer("TABLE", 3)
        Call MakeEntities.CreateNewLayer("TABLE1", 3)

        Call MakeEntities.CreateNewLayer("TABLE2", 3)
        Call MakeEntities.CreateNewLayer("TEXT", 2)

        Call MakeEntities.CreateNewLayer("GRID", 7)
        Call MakeEntities.CreateNewLayer("NORI", 7)

        Call MakeEntities.CreateNewLayer("WH", 3)
        Call MakeEntities.CreateNewLayer("TH", 3)
        Call MakeEntities.CreateNewLayer("BU", 3)
        Call MakeEntities.CreateNewLayer("BH", 3)
        Call MakeEntities.CreateNewLayer("GL", 3)

        Call MakeEntities.CreateNewLayer("SL", 3)
        Call MakeEntities.CreateNewLayer("DL", 3)
        Call MakeEntities.CreateNewLayer("DTXT", 3)
        Call MakeEntities.CreateNewLayer("ST", 3)

        Call MakeEntities.CreateNewLayer("T1", 6)
        Call MakeEntities.CreateNewLayer("T2", 6)
        Call MakeEntities.CreateNewLayer("T3", 6)
        Call MakeEntities.CreateNewLayer("T4", 6)
        Call MakeEntities.CreateNewLayer("T5", 6)
        Call MakeEntities.CreateNewLayer("T6", 6)
        Call MakeEntities.CreateNewLayer("HID", 7)
        Call MakeEntities.CreateNewLayer("PIPE", 7)

        Call MakeEntities.CreateNewLayer("GUJO2", 7)

        '2013.05.24
        Call MakeEntities.CreateNewLayer("2", 2)
        Call MakeEntities.CreateNewLayer("잡석", 8)

        'Grade Section 그리드 도면용
        Call MakeEntities.CreateNewLayer("STA", 7)
        Call MakeEntities.CreateNewLayer("근입깊이", 7)
        Call MakeEntities.CreateNewLayer("속채움폭", 7)
        Call MakeEntities.CreateNewLayer("배면토폭", 7)
        Call MakeEntities.CreateNewLayer("뒷채움폭", 7)
        Call MakeEntities.CreateNewLayer("하단선", 7)
        Call MakeEntities.CreateNewLayer("터파기", 3)

        '2020.01.04 쌍가로막이 층마다의 강도 cad layer
        Call MakeEntities.CreateNewLayer("CON", 1)

        ' The greening layers are needed only for FACIA_TYPE 2, which is also when Do_DrawSection
        ' inserts the grass, tree, unit and pin blocks.
        If FACIA_TYPE = 2 Then
            Call MakeEntities.CreateNewLayer("Grass", 3)
            Call MakeEntities.CreateNewLayer("Tree", 7)
            Call MakeEntities.CreateNewLayer("Unit", 2)
        End If
    End Sub

    '2009.9.29
    Private Function Cal_Embed(ByVal s As Integer, ByVal dh As Double) As Double
        ' Returns the embedment depth for wall height dh, or 0 whenever fgBH is set. Case 0 takes
        ' emPercent of dh, case 1 the fixed iEmDeep, case 2 the larger of the two, case 3 the
        ' station's own EMBED, and case 4 a step table. Any other EmbedType leaves b at 0.
        Dim b As Double
        If fgBH = True Then Return 0

        Select Case EmbedType
            Case 0 '0:d/6, 1:1.5m 2: 1.2,1.5m
                b = dh * emPercent / 100
            Case 1
                b = iEmDeep
            ' Example: dh 6 with emPercent 20 gives 1.2, which iEmDeep 1.5 overrides to 1.5. dh 10
            ' gives 2.0, which is kept.
            Case 2
                b = dh * emPercent / 100
                If b <= iEmDeep Then
                    b = iEmDeep
                Else
                    b = dh * emPercent / 100
                End If
            Case 3
                Return (sta(s).EMBED) '2009.9.23
            Case 4
                '2009.6.25
                If dh <= 5 Then
                    ' Heights up to 5 give 0.3, up to 10 give 0.5, up to 15 give 0.7, and anything
                    ' above 15 gives 0.9.
                    Return 0.3
                ElseIf dh <= 10 Then
                    Return 0.5
                ElseIf dh <= 15 Then
                    Return 0.7
                ElseIf dh <= 20 Then
                    Return 0.9
                Else
                    Return 0.9
                End If
        End Select
        ' Rounding to two places through Dhround applies only to cases 0 to 2, because cases 3 and
        ' 4 return directly.
        Return Dhround(b, 2)
    End Function

    '도면작성->스프레드(사장, 측점 Grid 자동작성)
    '-- 2009.11.2
    Private Sub WriteSpreadStation()

        ' Clearing minEL first means the minEL added below contributes nothing, so grid values are
        ' written as stored.
        minEL = 0 : maxEL = 0

        Dim LH As Single
        Dim LO As Single
        Dim cnt As Integer = 0

        '------------------------------
        'Grid 결과 쓰기
        '같은말뚝일 경우 높은 Grid를 택하는 방식
        '날짜 : 2009.11.16
        '--------------------------

        For i As Integer = 1 To GRIDSTA.Length - 2
            ' The first and last GRIDSTA entries are skipped. Entry i goes to row i-1, with i as
            ' its number and its two station labels in columns 1 and 2.
            spWallHeight.SetText(i - 1, 0, i)
            spWallHeight.SetText(i - 1, 1, GRIDSTA(i).STA1)
            spWallHeight.SetText(i - 1, 2, GRIDSTA(i).STA2)

            ' With GridStandard 0, the side with the taller wall supplies both top and bottom;
            ' otherwise the highest top and lowest bottom are taken across both sides. Example:
            ' left 5200/1000 and right 5000/500 give 5.000, 0.500, 4.500 in the first mode and
            ' 5.200, 0.500, 4.700 in the second.
            If GridStandard = 0 Then 'FH
                If GRIDSTA(i).LeftTOP - GRIDSTA(i).LeftBottom >= GRIDSTA(i).RightTOP - GRIDSTA(i).RightBottom Then
                    LH = GRIDSTA(i).LeftTOP + minEL
                    LO = GRIDSTA(i).LeftBottom + minEL
                Else
                    LH = GRIDSTA(i).RightTOP + minEL
                    LO = GRIDSTA(i).RightBottom + minEL
                End If
            Else
                LH = IIf(GRIDSTA(i).LeftTOP > GRIDSTA(i).RightTOP, GRIDSTA(i).LeftTOP, GRIDSTA(i).RightTOP) + minEL
                LO = IIf(GRIDSTA(i).LeftBottom > GRIDSTA(i).RightBottom, GRIDSTA(i).RightBottom, GRIDSTA(i).LeftBottom) + minEL
            End If

            ' Columns 3 to 5 get the values divided by 1000 and formatted to three decimals.
            spWallHeight.SetText(i - 1, 3, Format(LH / 1000, "##0.000"))
            spWallHeight.SetText(i - 1, 4, Format(LO / 1000, "##0.000"))
            spWallHeight.SetText(i - 1, 5, Format((LH - LO) / 1000, "##0.000"))

            cnt = cnt + 1
        Next i
        ' Rows left over from an earlier, longer run are cleared across columns 0 to 8 until a row
        ' with an empty column 0 is reached.
        Do While spWallHeight.GetText(cnt, 0) <> ""
            spWallHeight.ClearRange(cnt, 0, cnt, 8, True)
            cnt = cnt + 1
        Loop
    End Sub

    ''' <summary>
    ''' Fills LD from index 1 with the text in column 5 when iConWall is 5, or column 6 otherwise,
    ''' and fills LD2 from column 7 of the same rows. Index 0 of both is never set. Reading stops at
    ''' the first empty entry, so LD.Length is one more than the number of rows read.
    ''' </summary>
    Private Sub ReadSpreadStation()
        Dim TP As String

        For i As Integer = 0 To spWallHeight.RowCount - 1
            If iConWall = 5 Then '쌍가로막이
                TP = spWallHeight.GetText(i, 5).ToString
                If TP = "" Then Exit For
                ReDim Preserve LD(i + 1)
                LD(i + 1) = TP
            Else
                TP = spWallHeight.GetText(i, 6).ToString
                If TP = "" Then Exit For
                ReDim Preserve LD(i + 1)
                LD(i + 1) = TP
            End If

            ' Column 7 is copied even when blank, so LD2 grows in step with LD.
            TP = spWallHeight.GetText(i, 7).ToString
            ReDim Preserve LD2(i + 1)
            LD2(i + 1) = TP
        Next
    End Sub

    ''' <summary>
    ''' Stops the JIT from inlining or optimising this method.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Public Sub Do_DrawSection()
        ' The document stays locked for the whole run. Every way out, including the ReadStc jump
        ' and both Catch blocks, reaches a Dispose of this lock.
        Dim dLock = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.LockDocument
        Dim LS, el As Double

        Try
            'FACIA_TYPE = 0 블럭식 (벽돌)
            '           1 판넬식
            '           2 녹화식 (잔디,나무)
            If FACIA_TYPE = 2 Then
                '잔디, 나무
                Call MakeEntities.BlockDBInsert(My.Application.Info.DirectoryPath + "\dwg\green.dwg", "grass")
                ' These inserts and the green.dwg one above load block definitions from the dwg
                ' folder under the application directory before any section is drawn.
                Call MakeEntities.BlockDBInsert(My.Application.Info.DirectoryPath + "\dwg\greenup.dwg", "grassup")
                Call MakeEntities.BlockDBInsert(My.Application.Info.DirectoryPath + "\dwg\f.dwg", "Tree")
                Call MakeEntities.BlockDBInsert(My.Application.Info.DirectoryPath + "\dwg\unit2.dwg", "unit")
                Call MakeEntities.BlockDBInsert(My.Application.Info.DirectoryPath + "\dwg\pin.dwg", "pin")
            End If
            Call ReadSpreadStation()

            ' PrograssBar gets LD.Length, one more than the section count, so the last
            ' ProgressBarDo call reports less than 100. With four sections the steps are 20, 40,
            ' 60 and 80.
            PrograssBar = LD.Length

            For k = 1 To LD.Length - 1
                '2014수정 계산서에 쓴 Data를 읽는다.
                ProgressBarDo(100 * k / LD.Length)
                ' Each section sits 35000 units to the right of the previous one: k 1 at 0, k 2 at
                ' 35000, k 3 at 70000.
                LS = 35 * (k - 1) * 1000 '0+000.0 일경우 停車 post NO
                ' A failed ReadStc abandons the remaining sections and jumps to ending, where the
                ' lock is released.
                If clsReadFile.ReadStc(k, LD(k)) = False Then GoTo ending

                Call DrawSection(LS, el, k)
            Next k
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' AutoCAD errors are shown in a message box, and execution then falls through to
            ' ending. Any other exception releases the lock and is rethrown.
            MsgBox(ex.Message)
        Catch ex As System.Exception
            dLock.Dispose()
            Throw
        End Try

ending:
        dLock.Dispose()
    End Sub
End Class
