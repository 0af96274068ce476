' Builds a wall profile drawing in the active AutoCAD document from the rows in WallDatas.
' Do_WallLineDraw fills the shared sta array with values scaled by 1000 and turns each row's
' LENGTH into a running station distance. It sets STA_Count, Hscl, Vscl and minEL, then draws the
' profile lines through Draw_WallLine. The other routines read that same state: WallScaleBar
' places a vertical scale, WallPanel lays panels along the stations, and WallOutSide chains
' touching bricks from BRKT and BRKL into outlines stored in BRKT2 and BRKL2. sta must be filled
' and accumulated before any of them runs, because they index it from 1 to STA_Count.
Option Strict Off
Option Explicit On
Imports ACAD = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Acad_Draw.CreateEntities.MakeEntities
Imports ezLib


Partial Public Class clsWallDraw


    ''' <summary>
    ''' Holds a DocumentLock on the active document for the whole run, so the entities drawn and
    ''' erased here are written under that lock.
    ''' </summary>
    Public Sub Do_WallLineDraw(ByVal DRAW As Integer)
        Dim doclock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = _
        ACAD.DocumentManager.MdiActiveDocument.LockDocument()
        Try
            ProgressBarDo(5)
            ' Both arrays get indexes 0..Count, but only 1..Count are filled, which matches the
            ' 1-based WallDatas collection; index 0 keeps its default values.
            ReDim sta(WallDatas.Count)
            ReDim GRIDSTA(GridStns.Count)

            ' tmp stays untyped under Option Strict Off, and each item is indexed as a row with
            ' columns 0 through 6.
            Dim i As Integer, tmp
            For i = 1 To WallDatas.Count
                tmp = WallDatas.Item(i)
                sta(i).STA1 = tmp(0)
                ' Val returns 0 for text it cannot read, so a blank cell gives depth 0. For
                ' example, "1.25" becomes 1250.
                sta(i).ROAD = Val(tmp(1)) * 1000  '도로 심도 
                sta(i).FH = Val(tmp(2)) * 1000    '지반 심도 
                sta(i).GH = Val(tmp(3)) * 1000    '구조물 심도 
                sta(i).BH = Val(tmp(4)) * 1000    '보호공 심도 
                ' LENGTH and DIS start from the same column 5 value. LENGTH becomes cumulative
                ' below, while DIS keeps the per-row distance.
                sta(i).LENGTH = Val(tmp(5)) * 1000   '거리 
                sta(i).DIS = Val(tmp(5)) * 1000   '거리 
                sta(i).EMBED = Val(tmp(6)) * 1000   '근입깊이 
                ' These flags are only set to True here and never cleared in this method. One
                ' non-zero row is enough to draw that line across every segment.
                If sta(i).ROAD <> 0 Then fgROAD = True
                If sta(i).BH <> 0 Then fgBH = True
            Next i

            ' Both scales are 1, so drawing coordinates equal the values already multiplied by
            ' 1000.
            Hscl = 1    '가로축 축척 
            Vscl = 1    '세로축 축척 
            ProgressBarDo(10)

            ' With minEL at 0, each depth is drawn at its own value, and the scale bar offsets
            ' collapse to their base positions.
            minEL = 0
            maxEL = 0

            ' Running sum starting from row 2, so row 1 keeps its own distance. Scaled lengths 0,
            ' 5000, 3000 become 0, 5000, 8000.
            For i = 2 To WallDatas.Count
                sta(i).LENGTH = sta(i).LENGTH + sta(i - 1).LENGTH
            Next

            ' Draw_WallLine and WallPanel use STA_Count as the last valid sta index.
            STA_Count = WallDatas.Count

            AddLayer()

            ProgressBarDo(90)

            ' This must run after the accumulation above, because it uses LENGTH as the x
            ' coordinate of each station.
            Draw_WallLine()

            ' Removes everything on layer "외곽" once the profile lines are drawn.
            AcadUtility.EraseEntityFromLayerName("외곽")


        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Only AutoCAD runtime exceptions are shown to the user. Any other exception still
            ' leaves through Finally, so the lock is released.
            MsgBox(ex.Message.ToString)
        Finally
            ' Placed in Finally so the lock is released whether or not an exception occurs.
            doclock.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' uv is the distance from minEL down to the next lower multiple of 1000, because Int floors
    ''' toward negative infinity. For minEL = -2300, Int(-2.3) = -3, so uv = -3000 + 2300 = -700,
    ''' and the bar starts at y = -7700. The function always returns 1.
    ''' </summary>
    Private Function WallScaleBar() As Integer
        Dim uv As Double
        uv = Int(minEL / 1000) * 1000 - minEL
        Draw_ScaleBar(-4300, -4100, -7000 + uv, -7000 + uv)

        WallScaleBar = 1
    End Function


    ''' <summary>
    ''' For each pair of neighbouring stations, draws one segment per depth line from sta(j) to
    ''' sta(j+1). N stations give N-1 segments per line, and fewer than two stations draw nothing.
    ''' </summary>
    Private Sub Draw_WallLine()
        Dim j As Integer
        Dim stx1 As Double, edx1 As Double ' 단면과단면사이 x1,x2
        Dim sty1 As Double, edy1 As Double '단면좌표 


        For j = 1 To STA_Count - 1
            stx1 = sta(j).LENGTH * Hscl
            edx1 = sta(j + 1).LENGTH * Hscl

            'GH 폴리라인 
            sty1 = (sta(j).GH - minEL) * Vscl
            ' Every y value is measured from minEL and then multiplied by Vscl; x comes from the
            ' cumulative LENGTH.
            edy1 = (sta(j + 1).GH - minEL) * Vscl
            DrawLine(stx1, sty1, edx1, edy1, 0, "cen")

            'FH 폴리라인 
            sty1 = (sta(j).FH - minEL) * Vscl
            edy1 = (sta(j + 1).FH - minEL) * Vscl
            DrawLine(stx1, sty1, edx1, edy1, 0, "cen")

            '도로 심도선 
            If fgROAD Then
                sty1 = (sta(j).ROAD - minEL) * Vscl
                edy1 = (sta(j + 1).ROAD - minEL) * Vscl
                DrawLine(stx1, sty1, edx1, edy1, 0, "cen")
            End If

            '보호공 심도선 
            If fgBH Then
                sty1 = (sta(j).BH - minEL) * Vscl
                edy1 = (sta(j + 1).BH - minEL) * Vscl
                DrawLine(stx1, sty1, edx1, edy1, 0, "cen")
            End If
        Next
    End Sub

    Private Function WallPanel() As Integer
        Dim CNT As Double
        Dim PW As Double, PH As Double
        Dim topx As Double, endx As Double
        Dim Ysta As Double, Yend As Double, Yembed As Double

        Dim I As Integer, J As Integer
        Dim Xsta As Double, Xend As Double, Xembed As Double, i1 As Integer, i2 As Integer, i3 As Integer
        Dim Psta As Double, Pend As Double, Pbase As Double, Pdep As Double, Ypos As Double
        Dim i_start As Integer
        Dim svPsta As Double


        PW = PanelA
        PH = PanelC - (PanelC - PanelD) / 2

        Call Cal_Elevation(1, sta, 0, Xsta, Xend, Ysta, Yend)
        ' The first station's depth (Xsta - Xend) sets the embed, and Xend is lowered by it. This
        ' lowered Xend is the base of the vertical grid every panel snaps to.
        Yembed = Cal_Embed(1, Xsta - Xend)

        Xend = dhRound(Xend - Yembed, 2)

        For j = 1 To STA_Count - 1

            i_start = 0

            ' The body runs at least once per station, even when the first panel already passes
            ' the next station.
            Do
                Call Cal_Elevation(j, sta, Pend + BRW / 2, Psta, Pbase, Ysta, Yend)

                '시작 높이체크 
                If Pend = 0 Then
                    Psta = Xsta
                    Pbase = Xend
                End If

                Pdep = dhRound(Psta - Pbase, 2)
                If FLOW = 0 Then  '옹벽기준 
                    Xembed = Cal_Embed(j, Pdep)
                    Ypos = Pbase - Xembed
                    ' Snaps Ypos down to a PW/2 grid measured from Xend. With Xend = 0, PW = 1000
                    ' and Ypos = -1700, Int(-3.4) = -4, so Ypos = -2000.
                    i1 = Int((Ypos - Xend) / (PW / 2))
                    Ypos = Xend + i1 * (PW / 2)
                    i2 = I Mod 2
                    i1 = Math.Abs(i1) Mod 2

                    i3 = 0
                    If (i2 Xor i1) <> 0 Then
                        If i2 = 0 And i1 = 1 Then
                            i3 = 1
                        Else
                            Ypos = Ypos + PW / 2
                        End If
                    End If
                    Call Draw_Panel(I + 1, i3, Pend, PW, BRW, Psta, Ypos, topx, endx)
                    ' Only the first panel of each station writes HTOP and HLOW.
                    If i_start = 0 Then
                        sta(j).HTOP = topx
                        sta(j).HLOW = endx + PW
                    End If


                Else  'foot 기준 
                    Xembed = Cal_Embed(j, Pdep)
                    Ypos = Pbase - Xembed
                    ' Foot mode snaps the top (Psta) to a full-PW grid from Xsta instead of
                    ' snapping the base, and shifts it up one PW on a parity mismatch.
                    i1 = Int((Psta - Xsta) / PW)
                    Psta = Xsta + i1 * PW
                    i2 = I Mod 2
                    i1 = Math.Abs(i1) Mod 2

                    If (i2 Xor i1) <> 0 Then Psta = Psta + PW

                    Call Draw_Panel(I + 1, i2, Pend, PW, BRW, Psta, Ypos, topx, endx)
                    If i_start = 0 Then
                        sta(j).HTOP = topx
                        sta(j).HLOW = endx + PW
                    End If
                End If

                ' Pend moves forward by PH for each panel. The loop stops once the next panel
                ' would end past station j+1.
                Pend = svPsta + PH
                svPsta = svPsta + PH

                I = I + 1
                i_start = 1

            Loop While Pend + PH <= sta(j + 1).LENGTH
        Next


        '마지막 단면
        Call Cal_Elevation(STA_Count - 1, sta, sta(STA_Count).LENGTH, Psta, Pbase, Ysta, Yend)
        ' CNT is the width left between the last panel start and the final station.
        CNT = sta(STA_Count).LENGTH - Pend
        Pdep = dhRound(Psta - Pbase, 2)
        If FLOW = 0 Then
            Xembed = Cal_Embed(STA_Count, Pdep)
            Ypos = Pbase - Xembed
            ' The last panel snaps to a full-PW grid here, unlike the PW/2 grid used inside the
            ' loop.
            i1 = Int((Ypos - Xend) / PW)
            Ypos = Xend + i1 * PW
            i2 = I Mod 2
            i1 = Math.Abs(i1) Mod 2
            If (i2 Xor i1) <> 0 Then Ypos = Ypos + PW
            Call Draw_Panel(I + 1, i2, Pend, PW, CNT, Psta + PW * 0.5, Ypos, topx, endx)
            sta(STA_Count).HTOP = topx
            sta(STA_Count).HLOW = endx


            'foot part 나누기 
            CNT = sta(STA_Count).LENGTH - Pend - BRW / 2
            Call Draw_Panel(I + 1, i2, Pend + BRW / 2, PW, CNT, Psta + PW * 0.5, Ypos + PW, topx, endx)
        Else

            Xembed = Cal_Embed(STA_Count, Pdep)
            Ypos = Pbase - Xembed
            i1 = Int((Psta - Xsta) / PW)
            Psta = Xsta + i1 * PW
            i2 = I Mod 2
            i1 = Math.Abs(i1) Mod 2

            If (i2 Xor i1) <> 0 Then Psta = Psta + PW

            Call Draw_Panel(I + 1, i2, Pend, PW, CNT, Psta, Ypos, topx, endx)
            'foot part 나누기 
            CNT = sta(STA_Count).LENGTH - Pend - BRW / 2
            Call Draw_Panel(I + 1, i2, Pend + BRW / 2, PW, CNT, Psta, Ypos, topx, endx + PW)

        End If

        WallPanel = 1
    End Function

    ''' <summary>
    ''' Chains bricks that touch edge to edge into outlines. The top chain starts from the BRKT
    ''' entry with the higher y1, and the lower chain from the BRKL entry with the lower y1. fg
    ''' marks bricks already used, and S holds each brick's array index. When DRAW is 1, each chosen
    ''' brick is drawn as a closed rectangle. A dwgs of 0 from DrawPLine exits early and returns 0.
    ''' </summary>
    Private Function WallOutSide(ByVal DRAW As Integer) As Integer
        Dim PT(4, 1) As Double
        Dim x1 As Double, x2 As Double, y1 As Double, y2 As Double
        Dim dwgs As Integer

        Dim htmp As BRICK, hr As BRICK
        Dim FandS As Collection
        Dim SandF As Collection

        Dim i As Integer


        FandS = New Collection
        SandF = New Collection

        i = 0

        If BRKT(0).y1 > BRKT(1).y1 Then
            htmp = BRKT(0)
            hr = BRKT(0)
            BRKT(0).fg = 1
        Else
            htmp = BRKT(1)
            hr = BRKT(1)
            BRKT(0).fg = 1
            BRKT(1).fg = 1
        End If

        '상부 시작블럭은 정확해야 나중에 문제가 발생하지않는다.
        SandF.Add(htmp)

        x1 = htmp.x1
        x2 = htmp.x2
        y1 = htmp.y1
        y2 = htmp.y2

        ' Five corners with the last repeating the first, so the rectangle closes: (x1,y1),
        ' (x1,y2), (x2,y2), (x2,y1), (x1,y1).
        PT(0, 0) = x1 * Hscl
        PT(0, 1) = SubtractDec(y1, minEL) * Vscl
        PT(1, 0) = x1 * Hscl
        PT(1, 1) = SubtractDec(y2, minEL) * Vscl
        PT(2, 0) = x2 * Hscl
        PT(2, 1) = SubtractDec(y2, minEL) * Vscl
        PT(3, 0) = x2 * Hscl
        PT(3, 1) = SubtractDec(y1, minEL) * Vscl
        PT(4, 0) = x1 * Hscl
        PT(4, 1) = SubtractDec(y1, minEL) * Vscl


        If DRAW = 1 Then
            DrawPLine(PT, "블럭", 0, False, dwgs)
            If dwgs = 0 Then Exit Function
        End If

        Do
            i = 0
            Do
                ' Skips the entry whose S equals the current brick, so it is not matched against
                ' itself.
                If htmp.S = BRKT(i).S Then i = i + 1
                If BRKT(i).fg = 0 Then
                    If (dhRound(htmp.x1, 4) <= dhRound(BRKT(i).x1, 4) And
                      dhRound(BRKT(i).x1, 4) <= dhRound(htmp.x2, 4)) Or
                        dhRound(htmp.x2, 4) = dhRound(BRKT(i).x2, 4) Then
                        ' Edges count as touching within 0.01. The first two matches end the scan
                        ' at once; the third only records hr, so a later brick can still replace
                        ' it.
                        If Math.Abs(htmp.y2 - BRKT(i).y1) < 0.01 Then
                            hr = BRKT(i)
                            hr.S = i
                            i = i + 1
                            Exit Do
                        ElseIf Math.Abs(htmp.y1 - BRKT(i).y1) < 0.01 Then
                            hr = BRKT(i)
                            hr.S = i
                            i = i + 1
                            Exit Do
                        ElseIf Math.Abs(htmp.y1 - BRKT(i).y2) < 0.01 Then
                            hr = BRKT(i)
                            hr.S = i
                        End If
                    ElseIf dhRound(BRKT(i).x1, 4) <= dhRound(htmp.x1, 4) And
                        dhRound(htmp.x2, 4) <= dhRound(BRKT(i).x2, 4) Then
                        If Math.Abs(htmp.y1 - BRKT(i).y2) < 0.01 Then
                            hr = BRKT(i)
                            hr.S = i
                        End If
                    ElseIf dhRound(htmp.x2 + BRW, 2) < dhRound(BRKT(i).x1, 2) Then
                        htmp = hr
                        Exit Do
                    End If
                End If

                i = i + 1
                If i >= BRKT.Length Then Exit Do
            Loop

            htmp = hr
            SandF.Add(htmp)
            ' Flags the chosen brick through its stored index, so later passes skip it.
            BRKT(htmp.S).fg = 1

            x1 = htmp.x1
            x2 = htmp.x2
            y1 = htmp.y1
            y2 = htmp.y2

            PT(0, 0) = x1 * Hscl
            PT(0, 1) = SubtractDec(y1, minEL) * Vscl
            PT(1, 0) = x1 * Hscl
            PT(1, 1) = SubtractDec(y2, minEL) * Vscl
            PT(2, 0) = x2 * Hscl
            PT(2, 1) = SubtractDec(y2, minEL) * Vscl
            PT(3, 0) = x2 * Hscl
            PT(3, 1) = SubtractDec(y1, minEL) * Vscl
            PT(4, 0) = x1 * Hscl
            PT(4, 1) = SubtractDec(y1, minEL) * Vscl


            If DRAW = 1 Then
                DrawPLine(PT, "블럭", 0, False, dwgs)
                If dwgs = 0 Then Exit Function
            End If

            ' The chain ends at the last array entry, or when it reaches the final station's
            ' cumulative LENGTH.
            If htmp.S = BRKT.Length - 1 Then Exit Do
            If htmp.x2 >= sta(sta.Length - 1).LENGTH Then Exit Do

        Loop

        '옹벽부분 ##################################

        '구조물 심도 판단 

        If BRKL(0).y1 < BRKL(1).y1 Then
            htmp = BRKL(0)
            hr = BRKL(0)
            BRKL(0).fg = 1
        Else
            htmp = BRKL(1)
            hr = BRKL(1)
            BRKL(0).fg = 1
            BRKL(1).fg = 1
        End If

        '상부 시작블럭은 정확해야 나중에 문제가 발생하지않는다.
        FandS.Add(htmp)

        x1 = htmp.x1
        x2 = htmp.x2
        y1 = htmp.y1
        y2 = htmp.y2

        PT(0, 0) = x1 * Hscl
        PT(0, 1) = SubtractDec(y1, minEL) * Vscl
        PT(1, 0) = x1 * Hscl
        PT(1, 1) = SubtractDec(y2, minEL) * Vscl
        PT(2, 0) = x2 * Hscl
        PT(2, 1) = SubtractDec(y2, minEL) * Vscl
        PT(3, 0) = x2 * Hscl
        PT(3, 1) = SubtractDec(y1, minEL) * Vscl
        PT(4, 0) = x1 * Hscl
        PT(4, 1) = SubtractDec(y1, minEL) * Vscl

        If DRAW = 1 Then
            DrawPLine(PT, "블럭", 0, False, dwgs)
            If dwgs = 0 Then Exit Function
        End If

        Do
            i = 0
            Do
                If htmp.S = BRKL(i).S Then i = i + 1
                If BRKL(i).fg = 0 Then
                    If (dhRound(htmp.x1, 4) <= dhRound(BRKL(i).x1, 4) And
                      dhRound(BRKL(i).x1, 4) <= dhRound(htmp.x2, 4)) Or
                        dhRound(htmp.x2, 4) = dhRound(BRKL(i).x2, 4) Then
                        ' Here touching is tested by equality after dhRound with 2, and the
                        ' y1-to-y2 case is checked first; the BRKT pass uses the 0.01 tolerance
                        ' instead.
                        If dhRound(htmp.y1, 2) = dhRound(BRKL(i).y2, 2) Then
                            hr = BRKL(i)
                            hr.S = i
                            Exit Do
                        ElseIf dhRound(htmp.y1, 2) = dhRound(BRKL(i).y1, 2) Then
                            hr = BRKL(i)
                            hr.S = i
                            Exit Do
                        ElseIf dhRound(htmp.y2, 2) = dhRound(BRKL(i).y1, 2) Then
                            hr = BRKL(i)
                            hr.S = i
                        End If
                    ElseIf dhRound(BRKL(i).x1, 4) <= dhRound(htmp.x1, 4) And
                        dhRound(htmp.x2, 4) <= dhRound(BRKL(i).x2, 4) Then
                        If dhRound(htmp.y2, 2) = dhRound(BRKL(i).y1, 2) Then
                            hr = BRKL(i)
                            hr.S = i
                        End If
                    ElseIf dhRound(htmp.x2 + BRW, 2) < dhRound(BRKL(i).x1, 2) Then
                        htmp = hr
                        Exit Do
                    End If
                End If

                i = i + 1
                If i >= BRKL.Length Then Exit Do
            Loop

            htmp = hr
            FandS.Add(htmp)
            BRKL(htmp.S).fg = 1

            x1 = htmp.x1
            x2 = htmp.x2
            y1 = htmp.y1
            y2 = htmp.y2

            PT(0, 0) = x1 * Hscl
            PT(0, 1) = SubtractDec(y1, minEL) * Vscl
            PT(1, 0) = x1 * Hscl
            PT(1, 1) = SubtractDec(y2, minEL) * Vscl
            PT(2, 0) = x2 * Hscl
            PT(2, 1) = SubtractDec(y2, minEL) * Vscl
            PT(3, 0) = x2 * Hscl
            PT(3, 1) = SubtractDec(y1, minEL) * Vscl
            PT(4, 0) = x1 * Hscl
            PT(4, 1) = SubtractDec(y1, minEL) * Vscl

            If DRAW = 1 Then
                DrawPLine(PT, "블럭", 0, False, dwgs)
                If dwgs = 0 Then Exit Function
            End If

            If htmp.S >= BRKL.Length - 1 Then Exit Do
            If htmp.x2 >= sta(sta.Length - 1).LENGTH Then Exit Do

        Loop

        '마지막 블럭은 정확해야 나중에 문제가 발생하지않는다.

        For i = 0 To SandF.Count - 1
            ' Collection is 1-based, hence Item(i + 1). BRKT2 must already have at least
            ' SandF.Count elements before this loop runs.
            BRKT2(i) = CType(SandF.Item(i + 1), BRICK)
        Next

        ' ReDim Preserve trims the array to exactly the chain length, keeping the copied bricks.
        ReDim Preserve BRKT2(SandF.Count - 1)

        For i = 0 To FandS.Count - 1
            BRKL2(i) = CType(FandS.Item(i + 1), BRICK)
        Next

        ReDim Preserve BRKL2(FandS.Count - 1)

        WallOutSide = 1
    End Function

    ''' <summary>
    ''' Draws a vertical ladder in 1000-unit bands from ScaleY1 up to maxEL - minEL + 1000. Every
    ''' other band, starting with the first, gets ten tick lines at ScaleX1 + 10, 30, …, 190. A
    ''' label (value / 1000, two decimals) and a leader line appear where ScaleY1 + minEL is a
    ''' multiple of 5000. For example, starting at -7000 with minEL = 0 gives labels at -7.00,
    ''' -5.00, 0.00 and so on.
    ''' </summary>
    Private Sub Draw_ScaleBar(ByVal ScaleX1 As Integer, ByVal ScaleX2 As Integer,
                               ByVal ScaleY1 As Integer, ByVal oScaleY1 As Integer)
        Dim i As Integer, J As Integer
        Dim scaleY2 As Double
        Dim strText As String
        Dim d As Double

        scaleY2 = maxEL - minEL + 1000 + d
        i = 2

        strText = Format(((ScaleY1 + minEL) / 1000), "######0.00")
        DrawText(ScaleX2 - 200 - ScaleBarSize * 7, ScaleY1 + ScaleBarSize / 2, strText, Autodesk.AutoCAD.DatabaseServices.TextHorizontalMode.TextLeft, Autodesk.AutoCAD.DatabaseServices.TextVerticalMode.TextBottom, 0, ScaleBarSize, 2, "scale")
        DrawLine(ScaleX2, ScaleY1, ScaleX2 - 200 - ScaleBarSize * 7, ScaleY1, 7, "scale")
        ' After the last pass, scaleY2 equals the top of the final band. If the loop never runs,
        ' scaleY2 keeps the value set before it.
        Do While (ScaleY1 <= maxEL - minEL + 1000)
            scaleY2 = ScaleY1 + 1000
            If i Mod 2 = 0 Then
                For J = 1 To 20 Step 2
                    DrawLine(ScaleX1 + 10 * J, ScaleY1, ScaleX1 + 10 * J, scaleY2, 7, "scale")
                Next
            End If

            strText = Format(((ScaleY1 + minEL) / 1000), "######0.00")
            If ((ScaleY1 + minEL) Mod 5000) = 0 Then
                DrawText(ScaleX2 - 200 - ScaleBarSize * 7, ScaleY1 + ScaleBarSize / 2, strText, Autodesk.AutoCAD.DatabaseServices.TextHorizontalMode.TextLeft, Autodesk.AutoCAD.DatabaseServices.TextVerticalMode.TextBottom, 0, ScaleBarSize, 2, "scale")
                DrawLine(ScaleX2, ScaleY1, ScaleX2 - 200 - ScaleBarSize * 7, ScaleY1, 7, "scale")
            End If

            ScaleY1 = ScaleY1 + 1000
            i = i + 1
        Loop

        ' The two side rails run from the original start oScaleY1 to the top band, and the top
        ' gets its own label.
        DrawLine(ScaleX1, oScaleY1, ScaleX1, scaleY2, 7, "scale")
        DrawLine(ScaleX2, oScaleY1, ScaleX2, scaleY2, 7, "scale")
        strText = Format(((scaleY2 + minEL) / 1000), "######0.00")
        DrawText(ScaleX2 - 200 - ScaleBarSize * 7, scaleY2 + ScaleBarSize / 2, strText, Autodesk.AutoCAD.DatabaseServices.TextHorizontalMode.TextLeft, Autodesk.AutoCAD.DatabaseServices.TextVerticalMode.TextBottom, 0, ScaleBarSize, 2, "scale")
        DrawLine(ScaleX2, ScaleY1, ScaleX2 - 200 - ScaleBarSize * 7, ScaleY1, 7, "scale")

    End Sub

End Class
