' Sets up and draws a brick wall elevation. The code intersects two lines, clips a segment to a
' top-link extend box, and gives each station in the shared sta array a bottom elevation aligned
' to whole brick courses, which it can then expand into stair points. WallOutLine2 fills the
' shared TLine array from WallTopLinePL, and Draw_Cap2 walks that array to lay cap bricks, so
' WallOutLine2 must run first. Every brick outline goes through Brick, which draws a split,
' rounded or plain rectangle according to DoubleBrick and BrickRound.
Imports Acad_Draw.CreateEntities
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports BrickDraw.Module1
Imports ezLib.CSV
Partial Public Class clsWallDraw

    ''' <summary>
    ''' Returns 5100 and writes the first intersection into ipnt when the lines meet; otherwise
    ''' returns 0 and leaves ipnt as it was. A nonzero sec uses bounded segments p1-p2 and p3-p4,
    ''' while zero uses infinite lines, so the point found may lie beyond the given endpoints.
    ''' </summary>
    Public Function acdbInters_Line(ByVal p1 As P3, ByVal p2 As P3, ByVal p3 As P3, ByVal p4 As P3, ByVal sec As Integer, ByRef ipnt As P3) As Integer
        Dim LineSeg1 As LinearEntity3d
        Dim LineSeg2 As LinearEntity3d
        Dim ints2() As Point3d
        Dim ipnt1 As Point3d
        Dim ipnt2 As Point3d

        If sec Then
            ipnt1 = New Point3d(p1.X, p1.Y, p1.Z)
            ipnt2 = New Point3d(p2.X, p2.Y, p2.Z)
            LineSeg1 = New Autodesk.AutoCAD.Geometry.LineSegment3d(ipnt1, ipnt2)
            ipnt1 = New Point3d(p3.X, p3.Y, p3.Z)
            ipnt2 = New Point3d(p4.X, p4.Y, p4.Z)
            LineSeg2 = New Autodesk.AutoCAD.Geometry.LineSegment3d(ipnt1, ipnt2)
        Else
            ipnt1 = New Point3d(p1.X, p1.Y, p1.Z)
            ipnt2 = New Point3d(p2.X, p2.Y, p2.Z)
            LineSeg1 = New Autodesk.AutoCAD.Geometry.Line3d(ipnt1, ipnt2)
            ipnt1 = New Point3d(p3.X, p3.Y, p3.Z)
            ipnt2 = New Point3d(p4.X, p4.Y, p4.Z)
            LineSeg2 = New Autodesk.AutoCAD.Geometry.Line3d(ipnt1, ipnt2)
        End If
        ' The temporary geometry objects are disposed right after intersecting; only the copied
        ' Point3d values are read afterwards.
        ints2 = LineSeg1.IntersectWith(LineSeg2)
        LineSeg1.Dispose()
        LineSeg2.Dispose()

        If Not ints2 Is Nothing AndAlso ints2.Length > 0 Then
            ipnt.X = ints2(0).X
            ipnt.Y = ints2(0).Y
            ipnt.Z = ints2(0).Z
            Return 5100
        Else
            Return 0
        End If


    End Function
    ''' <summary>
    ''' Returns 1 with the overlap of the segment's bounding box and the TopLnk extend rectangle in
    ''' minX..maxX, minY..maxY; on 0 the ByRef bounds are untouched. Each axis test is an interval
    ''' overlap: the paired ORs mean the larger endpoint reaches Extend1 and the smaller one does
    ''' not pass Extend2.
    ''' </summary>
    Private Function TopLink_get_TopLinK_Line_Box_Extend(ByVal TopLnk As str_TopLink,
                                                         ByVal pt1 As P3,
                                                         ByVal pt2 As P3,
                                                         ByRef minX As Double,
                                                         ByRef minY As Double,
                                                         ByRef maxX As Double,
                                                         ByRef maxY As Double) As Integer

        '연장선 내부객체 선택,AutoBound module사용
        If ((TopLnk.ExtendY1 <= pt1.Y) OrElse (TopLnk.ExtendY1 <= pt2.Y)) AndAlso
            ((TopLnk.ExtendY2 >= pt1.Y) OrElse (TopLnk.ExtendY2 >= pt2.Y)) AndAlso
            ((TopLnk.ExtendX1 <= pt1.X) OrElse (TopLnk.ExtendX1 <= pt2.X)) AndAlso
            ((TopLnk.ExtendX2 >= pt1.X) OrElse (TopLnk.ExtendX2 >= pt2.X)) Then

            If pt2.X <= pt1.X Then
                minX = pt2.X
                maxX = pt1.X
            Else
                minX = pt1.X
                maxX = pt2.X
            End If

            If pt2.Y <= pt1.Y Then
                minY = pt2.Y
                maxY = pt1.Y
            Else
                minY = pt1.Y
                maxY = pt2.Y
            End If

            ' Clipping the sorted box to the extend limits: pt1=(0,0), pt2=(10,5) with extend X
            ' 2..8 and Y 1..10 turns the box 0..10 by 0..5 into 2..8 by 1..5.
            If TopLnk.ExtendY1 >= minY Then minY = TopLnk.ExtendY1
            If TopLnk.ExtendY2 <= maxY Then maxY = TopLnk.ExtendY2

            If TopLnk.ExtendX1 >= minX Then minX = TopLnk.ExtendX1
            If TopLnk.ExtendX2 <= maxX Then maxX = TopLnk.ExtendX2

            Return 1

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Gives each station in sta a bottom elevation EL aligned to courses of height BRH and widens
    ''' the shared minEL and maxEL. When iCutBrick is nonzero, it returns a new array in which large
    ''' EL jumps become stairs. Like sta, the result is used from index 1.
    ''' </summary>
    Private Function WallBrick_Dan() As STATION()
        'STATION 배열을 작성 벽체의 외부치수를 표현,각단 계단형식으로 길이가 증가하게 해야한다
        'sta배열은 작성되어있다 검증된값
        Dim Ht As Double
        Dim fh, GH As Double
        Dim BH As Double
        Dim TotalDan As Integer
        Dim MugliCount As Integer
        Dim I As Integer
        Dim embed As Double
        Dim CalBH As Double
        Dim mugli_sta() As STATION
        Dim SplitBK As Integer
        Dim Rest As Integer
        Dim Fill_Height As Integer
        Dim Rest_Gubun As Integer
        Dim Rest_end As Integer
        Dim Rest_GubunA As Integer

        Try
            ' Station 1 fixes the reference bottom BH that every later station is aligned against.
            Call Cal_Elevation(1, sta, 0, fh, BH, GH, Ht)
            embed = Cal_Embed(1, fh - BH)

            CalBH = BH - embed

            ' Front-height basis: whole courses are counted down from fh less the cap height, and
            ' then the bottom moves by whole courses toward the embedded depth CalBH. With no cap,
            ' the shared CBRH is zeroed first, and that value persists.
            If FH_GH = 1 Then
                '전면 높이기준,몰탈+소숫점 둘중하나를 선택 전체높이 맞춤
                If fgCAP = 0 Then CBRH = 0
                ' Example: fh=1000, CBRH=100, BH=150, BRH=200 and embed=50 give TotalDan=750\200=3
                ' and BH=300. Then Rest_Gubun=(300-100)/200=1 and BH=100, which equals CalBH.
                TotalDan = (fh - CBRH - BH) \ BRH
                BH = fh - CBRH - (TotalDan * BRH)

                '추가
                Rest_Gubun = (BH - CalBH) / BRH
                ' Rest_Gubun is an Integer, so the course offset is rounded to a whole number
                ' before BH moves.
                BH = BH - Rest_Gubun * BRH
            Else
                '배면높이기준
                BH = System.Math.Round(BH - embed, 2)
            End If

            '각좌표 층수와 높이 할당

            For I = 1 To sta.Length - 1
                fh = sta(I).FH
                GH = sta(I).GH
                ' fgBH makes the station's BH value, rather than its GH, the base from which the
                ' embed depth is subtracted.
                If fgBH Then GH = sta(I).BH
                Ht = System.Math.Round(fh - GH, 2)
                embed = Cal_Embed(I, Ht)
                CalBH = GH - embed
                ' With FACIA_TYPE 0, each bottom is rounded to a course line counted from the
                ' reference BH. For example, BH=100, CalBH=-250 and BRH=200 give 350/200=1.75,
                ' which rounds to 2, so CalBH=-300.
                If FACIA_TYPE = 0 Then
                    TotalDan = (BH - CalBH) / BRH
                    CalBH = BH - TotalDan * BRH
                End If

                sta(I).EL = CalBH
                ' Here minEL and maxEL are only widened, so any earlier values of these shared
                ' fields still count.
                If minEL > CalBH Then minEL = CalBH
                If maxEL < sta(I).FH Then maxEL = sta(I).FH
            Next I

            ' Without cut bricks, the same sta array is returned, edited in place.
            If iCutBrick = 0 Then Return sta

            ' MugliCount starts at 0, so slot 0 stays empty and points are appended from index 1
            ' with ReDim Preserve.
            ReDim mugli_sta(MugliCount)
            For I = 1 To sta.Length - 2
                ' Stairs are built only where the next station has nonzero DIS and the elevations
                ' differ by at least 1.1 courses; otherwise the station is copied unchanged.
                If sta(I + 1).DIS <> 0 And Math.Abs(sta(I + 1).EL - sta(I).EL) >= BRH * 1.1 Then
                    SplitBK = System.Math.Abs(sta(I).EL - sta(I + 1).EL)
                    ' Rest_end counts stairs and Rest_Gubun counts courses per stair. With
                    ' BRH=200, iCutBrick=2 and a drop of 1000, Rest_end=Fix(1000/400)=2 and
                    ' Rest_Gubun=2; the remainder of 200 adds a third stair.
                    Rest_end = Fix(SplitBK / (BRH * iCutBrick))
                    If Rest_end > 0 Then
                        Rest_Gubun = iCutBrick
                    Else
                        Rest_Gubun = Fix(SplitBK / BRH)
                    End If
                    If SplitBK Mod (BRH * iCutBrick) > 0 Then Rest_end = Rest_end + 1

                    Rest = sta(I + 1).LENGTH - sta(I).LENGTH
                    ' The length gap is split into Rest_end+1 parts, so the risers fall between
                    ' the two stations; a gap of 3000 with three stairs puts them near 750, 1500
                    ' and 2250.
                    Rest_GubunA = Rest / (Rest_end + 1)
                    MugliCount = MugliCount + 1
                    ReDim Preserve mugli_sta(MugliCount)
                    mugli_sta(MugliCount).LENGTH = sta(I).LENGTH
                    mugli_sta(MugliCount).FH = sta(I).FH
                    mugli_sta(MugliCount).EL = sta(I).EL
                    mugli_sta(MugliCount).DIS = sta(I).DIS
                    '블럭연장선 계단형태로 존재,시점2점, 종점2점
                    For TotalDan = 1 To Rest_end
                        ' The last stair lands exactly on the next station's EL. Earlier stairs
                        ' move Rest_Gubun courses up or down from the previous point's level,
                        ' following the direction of the change.
                        If TotalDan = Rest_end Then
                            CalBH = sta(I + 1).EL
                        Else
                            If sta(I + 1).EL > sta(I).EL Then
                                CalBH = mugli_sta(MugliCount).EL + BRH * Rest_Gubun
                            Else
                                CalBH = mugli_sta(MugliCount).EL - BRH * Rest_Gubun
                            End If
                        End If

                        '측점연장 수정 -calHieght
                        Fill_Height = sta(I).LENGTH + (Rest_GubunA * TotalDan)

                        ' The riser position is rounded to a multiple of half the brick width
                        ' because SplitBK is an Integer. For example, 750 with BRW=400 gives 3.75,
                        ' which rounds to 4, so the riser sits at 800; fh is then recomputed
                        ' there.
                        SplitBK = Fill_Height / (BRW / 2)
                        Rest = Int(SplitBK) * (BRW / 2)
                        Call Cal_Elevation(I, sta, Rest, fh, GH, BH, Ht)

                        ' Each stair adds two points at the same length, one at the old level with
                        ' DIS=1 and one at the new level with DIS=0, which together form a
                        ' vertical riser.
                        MugliCount = MugliCount + 1
                        ReDim Preserve mugli_sta(MugliCount)
                        mugli_sta(MugliCount).LENGTH = Rest
                        mugli_sta(MugliCount).FH = fh
                        mugli_sta(MugliCount).EL = mugli_sta(MugliCount - 1).EL
                        mugli_sta(MugliCount).DIS = 1

                        MugliCount = MugliCount + 1
                        ReDim Preserve mugli_sta(MugliCount)
                        mugli_sta(MugliCount).LENGTH = Rest
                        mugli_sta(MugliCount).FH = fh
                        mugli_sta(MugliCount).EL = CalBH
                        mugli_sta(MugliCount).DIS = 0

                    Next TotalDan
                Else
                    MugliCount = MugliCount + 1
                    ReDim Preserve mugli_sta(MugliCount)
                    mugli_sta(MugliCount).LENGTH = sta(I).LENGTH
                    mugli_sta(MugliCount).FH = sta(I).FH
                    mugli_sta(MugliCount).EL = sta(I).EL
                    mugli_sta(MugliCount).DIS = sta(I).DIS
                End If

            Next I
            ' The loop copies stations only up to the second-to-last index, so the station at
            ' STA_Count is appended to close the array.
            MugliCount = MugliCount + 1
            ReDim Preserve mugli_sta(MugliCount)
            mugli_sta(MugliCount).LENGTH = sta(STA_Count).LENGTH
            mugli_sta(MugliCount).FH = sta(STA_Count).FH
            mugli_sta(MugliCount).EL = sta(STA_Count).EL
            mugli_sta(MugliCount).DIS = sta(STA_Count).DIS
            Return mugli_sta

        Catch ex As System.Exception
            ' After the message the function reaches its end without a Return, so the caller
            ' receives Nothing.
            MsgBox(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Copies the WallTopLinePL segments that run left to right into the shared TLine array,
    ''' skipping vertical and reversed ones. Only the start Y is stored, so each kept piece is
    ''' treated as level.
    ''' </summary>
    Private Sub WallOutLine2()
        Dim dbg_line As Autodesk.AutoCAD.Geometry.LineSegment2d
        Dim I As Integer
        ReDim TLine(10000)
        Dim StartParam As Double = WallTopLinePL.StartParam
        ' Polyline parameters step by one per vertex, so this loop visits each segment by its
        ' start parameter.
        Dim EndParam As Double = WallTopLinePL.EndParam - 1
        Dim curParam As Double

        For curParam = StartParam To EndParam
            dbg_line = WallTopLinePL.GetLineSegment2dAt(curParam)
            If (dbg_line.StartPoint.X < dbg_line.EndPoint.X) Then
                TLine(I).x1 = dbg_line.StartPoint.X
                TLine(I).x2 = dbg_line.EndPoint.X
                TLine(I).y1 = dbg_line.StartPoint.Y
                I = I + 1
            End If
        Next curParam
        I = I - 1
        ReDim Preserve TLine(I)
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' PARAMETERS:
    '
    ' FirstBH -> 윗면 일단 저단 블럭의 높이
    ' Brick(x1, y1, x2, y2, co, la) -> 블럭을 그려주는 함수
    '                                          x1 : 좌측하단 X , y1 : 좌측하단 Y
    '                                          x2 : 우측하단 X , y2 : 우측상단 y
    '                                          co : 블럭색깔
    '                                          la : 블럭레이어
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Draw_Cap2(ByVal FirstBH As Double)
        ' Lays cap bricks of width CBRW and height CBRH on layer 마감 with color 256, which means
        ' ByLayer. sx1 carries the right end of the last brick from one piece to the next, and nd,
        ' the end of the last piece, limits every brick's right edge.
        Dim k As Integer
        Dim I As Integer
        Dim lIndex As Integer
        Dim bHolf As Integer
        Dim x1, x2 As Single
        Dim y1, y2 As Single
        Dim sx As Single : Dim sx1 As Single
        Dim cx As Single
        Dim nd As Single
        If CBRW <= 0 Then Exit Sub
        nd = TLine(TLine.Length - 1).x2
        For k = 0 To TLine.Length - 1
            x1 = TLine(k).x1
            x2 = TLine(k).x2
            y1 = TLine(k).y1
            y2 = y1 + CBRH
            ' On the first piece, a half cap starts the bond when the half-brick index of x1 plus
            ' the course parity of y1 is odd. For example, x1=600 and y1=400 with BRW=400 and
            ' BRH=200 give 3+0=3, so a CBRW/2 brick is drawn, or one spanning the piece if it is
            ' no longer than CBRW.
            If (k = 0) Then
                lIndex = Math.Floor(x1 / (BRW / 2))
                bHolf = Math.Floor(y1 / BRH)
                If ((lIndex + (bHolf Mod 2)) Mod 2 = 1) Then
                    sx = x1
                    sx1 = sx + (CBRW / 2)
                    If x2 - x1 <= CBRW Then
                        sx = x1
                        sx1 = x2
                    End If
                    Brick(sx, y1, sx1, y2, 256, "마감", I)
                    x1 = sx1
                End If
            End If
            ' Whole-cap mode, stepping up: the previous piece is finished from sx1 to its end, a
            ' brick is stacked one cap height above that end, and a brick is centred over the
            ' step.
            If (k > 0 And CAPTYPE = CAPWHOLE) Then
                If TLine(k - 1).y1 < TLine(k).y1 Then

                    sx = sx1
                    sx1 = TLine(k - 1).x2
                    y1 = TLine(k - 1).y1
                    y2 = y1 + CBRH
                    If nd < sx1 Then sx1 = nd
                    Brick(sx, y1, sx1, y2, 256, "마감", I)

                    sx = TLine(k - 1).x2 - CBRW
                    sx1 = TLine(k - 1).x2
                    y1 = TLine(k - 1).y1 + CBRH
                    y2 = y1 + CBRH
                    If nd < sx1 Then sx1 = nd
                    Brick(sx, y1, sx1, y2, 256, "마감", I)


                    sx = TLine(k).x1 - (CBRW / 2)
                    sx1 = sx + CBRW
                    y1 = TLine(k).y1
                    y2 = y1 + CBRH
                    If nd < sx1 Then sx1 = nd
                    Brick(sx, y1, sx1, y2, 256, "마감", I)
                    x1 = sx1
                Else
                    ' Stepping down or staying level: one more brick goes on the previous piece if
                    ' it is longer than CBRW, then two bricks are stacked at the new piece's
                    ' start.
                    sx = sx1
                    sx1 = sx + CBRW
                    y1 = TLine(k - 1).y1
                    y2 = y1 + CBRH
                    If nd < sx1 Then sx1 = nd

                    If TLine(k - 1).x2 - TLine(k - 1).x1 > CBRW Then
                        Brick(sx, y1, sx1, y2, 256, "마감", I)
                    End If
                    sx = TLine(k).x1
                    sx1 = sx + CBRW
                    y1 = TLine(k).y1 + CBRH
                    y2 = y1 + CBRH
                    If nd < sx1 Then sx1 = nd
                    Brick(sx, y1, sx1, y2, 256, "마감", I)


                    sx = TLine(k).x1
                    sx1 = sx + CBRW
                    y1 = TLine(k).y1
                    y2 = y1 + CBRH
                    If nd < sx1 Then sx1 = nd
                    Brick(sx, y1, sx1, y2, 256, "마감", I)
                End If
            End If
            ' Half-cap mode applies the same parity test to each later piece to choose a half or
            ' full first brick; a piece no longer than CBRW gets a single brick.
            If (k > 0 And CAPTYPE = CAPHALF) Then
                If x2 - x1 <= CBRW Then
                    sx = x1
                    sx1 = x2
                Else
                    lIndex = Math.Floor(x1 / (BRW / 2))
                    bHolf = Math.Floor(y1 / BRH)
                    If ((lIndex + (bHolf Mod 2)) Mod 2 = 1) Then
                        sx = x1
                        sx1 = sx + CBRW / 2
                    Else
                        sx = x1
                        sx1 = sx + CBRW
                    End If
                End If
                Brick(sx, y1, sx1, y2, 256, "마감", I)
                x1 = sx1
            End If
            ' Whole bricks fill from sx1 while one still fits before x2. After the loop, cx holds
            ' the next start, which equals sx1 whenever a brick was drawn.
            If Math.Abs(sx1 - x2) > 0.001 Then
                For cx = sx1 To x2 - CBRW Step CBRW
                    sx = cx
                    sx1 = cx + CBRW
                    Brick(sx, y1, sx1, y2, 256, "마감", I)
                Next
                ' With CAPTYPE zero, each piece closes its own leftover gap. Otherwise the gap is
                ' left for the next piece's step handling, and only the last piece is closed after
                ' the loop.
                If CAPTYPE = False Then
                    If Math.Abs(sx1 - x2) > 0.01 Then
                        sx = cx
                        sx1 = x2
                        Brick(sx, y1, sx1, y2, 256, "마감", I)
                    End If
                End If
            End If
        Next
        If CAPTYPE Then
            If Math.Abs(sx1 - x2) > 0.01 Then
                sx = cx
                sx1 = x2
                Brick(sx, y1, sx1, y2, 256, "마감", I)
            End If
        End If
        Exit Sub

    End Sub
    ''' <summary>
    ''' When fgROAD is set, draws vertical lines on layer NORI every 400 units along the length.
    ''' Each line runs from the road elevation, taken relative to minEL, to the bottom given by
    ''' CalHie2, scaled by Hscl and Vscl.
    ''' </summary>
    Private Sub Draw_Alignment()
        Dim k As Integer

        Dim isI As Integer = 0
        Dim Step_length As Single = 400

        Dim slx, slx1 As Single
        Dim sly, sly1 As Single
        Dim curX As Single
        Dim CurEl As Single
        Dim CurBH As Single
        curX = 0
        ' curX is not reset between spans, so the 400 spacing continues across station boundaries;
        ' spans of zero length are skipped.
        For k = 1 To STA_Count - 1
            slx = sta(k).LENGTH
            slx1 = sta(k + 1).LENGTH
            sly = sta(k).ROAD - minEL
            sly1 = sta(k + 1).ROAD - minEL
            If fgROAD Then
                Do While True
                    If slx = slx1 Then Exit Do
                    CurEl = Get_y(slx, sly, slx1, sly1, curX) ' elevation 높이구하기
                    CalHie2(k, curX, CurBH)
                    ' With a cap (fgCAP=-1), the lower end is raised by the cap height.
                    If fgCAP = -1 Then CurBH = CurBH + CBRH
                    ' isI cycles from 1 to 5: the first line of each cycle spans the full height
                    ' and the next four stop halfway between the road and the bottom.
                    isI = isI + 1
                    If isI <> 1 Then
                        CurBH = (CurEl + CurBH) / 2
                    End If
                    If isI >= 5 Then isI = 0
                    MakeEntities.DrawLine(curX * Hscl, CurEl * Vscl, curX * Hscl, CurBH * Vscl, 0, "NORI")
                    curX = curX + Step_length
                    If curX > slx1 Then Exit Do
                Loop
            End If
        Next

    End Sub
    ''' <summary>
    ''' Draws one brick from (x1,y1) to (x2,y2) on layer la with color co. fg is passed on to
    ''' DrawPLine and is set to 1 when the rounded form is added.
    ''' </summary>
    Public Function Brick(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal co As Object, ByVal la As String, ByRef fg As Integer) As ObjectId
        Dim I As Double
        Dim ip As Point2dCollection = New Point2dCollection
        Dim dbID As ObjectId
        Dim rectID As ObjectId
        Dim dbP As Polyline


        ' On a layer whose name contains FaciaLayer with DoubleBrick set, the brick is drawn as
        ' two closed halves split at mid-height.
        If la.IndexOf(FaciaLayer) > -1 And DoubleBrick Then
            I = (y1 + y2) / 2
            ip.Add(New Point2d(x1, y1))
            ip.Add(New Point2d(x1, I))
            ip.Add(New Point2d(x2, I))
            ip.Add(New Point2d(x2, y1))
            ip.Add(New Point2d(x1, y1))
            dbID = MakeEntities.DrawPLine(ip, la, co, True, fg)
            ip.Clear()
            ip.Add(New Point2d(x1, I))
            ip.Add(New Point2d(x1, y2))
            ip.Add(New Point2d(x2, y2))
            ip.Add(New Point2d(x2, I))
            ip.Add(New Point2d(x1, I))
            dbID = MakeEntities.DrawPLine(ip, la, co, True, fg)
        Else
            ' The rounded form trims 50 units off each corner and joins the cuts with bulge
            ' 0.4142, about tan(22.5°), so each corner becomes a quarter arc of radius 50. The
            ' brick needs at least 100 in each direction.
            If BrickRound Then
                dbP = New Polyline
                dbP.AddVertexAt(dbP.NumberOfVertices, New Point2d(x1 + 50, y1), 0, 0, 0)
                dbP.AddVertexAt(dbP.NumberOfVertices, New Point2d(x2 - 50, y1), 0.4142, 0, 0)
                dbP.AddVertexAt(dbP.NumberOfVertices, New Point2d(x2, y1 + 50), 0, 0, 0)
                dbP.AddVertexAt(dbP.NumberOfVertices, New Point2d(x2, y2 - 50), 0.4142, 0, 0)
                dbP.AddVertexAt(dbP.NumberOfVertices, New Point2d(x2 - 50, y2), 0, 0, 0)
                dbP.AddVertexAt(dbP.NumberOfVertices, New Point2d(x1 + 50, y2), 0.4142, 0, 0)
                dbP.AddVertexAt(dbP.NumberOfVertices, New Point2d(x1, y2 - 50), 0, 0, 0)
                dbP.AddVertexAt(dbP.NumberOfVertices, New Point2d(x1, y1 + 50), 0.4142, 0, 0)
                dbP.AddVertexAt(dbP.NumberOfVertices, New Point2d(x1 + 50, y1), 0, 0, 0)
                dbP.Layer = la
                Call MakeEntities.AddEntity(dbP)
                fg = 1
            Else
                ' Otherwise the brick is a closed rectangle traced through five points that return
                ' to the start.
                ip.Add(New Point2d(x1, y1))
                ip.Add(New Point2d(x1, y2))
                ip.Add(New Point2d(x2, y2))
                ip.Add(New Point2d(x2, y1))
                ip.Add(New Point2d(x1, y1))
                rectID = MakeEntities.DrawPLine(ip, la, co, True, fg)
            End If
            Return rectID
        End If

    End Function
End Class
