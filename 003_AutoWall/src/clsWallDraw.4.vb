' Draws the annotation layer of a wall elevation in AutoCAD: Draw_Dim adds dimension rows, top and
' bottom elevation markers, station leaders and numbered span circles, and Draw_Title adds the
' heading, optional description and a parameter table. Both read shared class state: the 1-based
' sta array up to STA_Count, the BLine and TLine segment arrays, maxEL and minEL, and the Hscl and
' Vscl scale factors. Every x is a station length times Hscl, and every y is an elevation minus
' minEL times Vscl, so the lowest point sits at y = 0. Every entity is created through
' Acad_Draw.CreateEntities.MakeEntities.
Imports Autodesk.AutoCAD.DatabaseServices
Partial Public Class clsWallDraw



    Private Sub Draw_Dim()
        Dim es As Integer
        Dim StaPos As Single, Enda As Single, VTx As Single, VTy As Single, DimY As Single, VTz As Single
        Dim MidSta As Single, LabelSta As Single, Ang As Double
        Dim i As Integer, j As Integer, iEL As Single, lCount As Integer
        Dim xy(,) As Double, lID As ObjectId

        VTy = -6000 : VTx = VTy

        StaPos = sta(1).LENGTH : Enda = sta(STA_Count).LENGTH : iEL = Enda
        DimY = VTx - 1000
        Call Acad_Draw.CreateEntities.MakeEntities.DrawAlignedDim(StaPos * Hscl, VTx * Vscl, Enda * Hscl, VTx * Vscl, iEL * Hscl, DimY * Vscl, "DIM", 0, "")

        '''''''''저면 치수'''''''''
        VTy = -4000
        ' Each bottom segment is dimensioned on row -4000 only when bDimBtm is set and the segment
        ' is longer than 1, so zero-length or tiny pieces are skipped.
        For i = 0 To BLine.Length - 1
            StaPos = BLine(i).x1 : Enda = BLine(i).x2
            VTx = VTy : DimY = VTy - 1000
            If bDimBtm And Enda - StaPos > 1 Then
                Call Acad_Draw.CreateEntities.MakeEntities.DrawAlignedDim(StaPos * Hscl, VTx * Vscl, _
                                           Enda * Hscl, VTx * Vscl, iEL * Hscl, DimY * Vscl, "DIM", 0, "")
            End If
        Next

        VTy = maxEL - minEL + 10000

        For j = 0 To TLine.Length - 1
            StaPos = TLine(j).x1 : Enda = TLine(j).x2
            VTx = TLine(j).y1 : VTz = VTx + CBRH
            VTx = VTy : DimY = VTy + 1000
            If bDimTop And Enda - StaPos > 1 Then
                Call Acad_Draw.CreateEntities.MakeEntities.DrawAlignedDim(StaPos * Hscl, VTx * Vscl, _
                                               Enda * Hscl, VTx * Vscl, iEL * Hscl, DimY * Vscl, "DIM", 0, "")
            End If
        Next

        Try

            ' Elevation markers sit at the midpoint of the first span. For example, stations at 0
            ' and 10000 give MidSta = 5000 and LabelSta = 7000. sta(2) must exist here.
            StaPos = sta(1).LENGTH : Enda = sta(2).LENGTH
            MidSta = (StaPos + Enda) / 2

            LabelSta = MidSta + 2000

            Dim FH As Collection = DrawingBrick.getWallFH(MidSta)
            Dim BH As Collection = DrawingBrick.getWallBH(MidSta)
            VTx = FH.Item(1)
            VTz = BH.Item(1)

            Dim y1 As Single, y2 As Single
            ' With FH(1) = 5000, CBRH = 200 and minEL = 1000, y1 = 4200 and the label line sits at
            ' y2 = 5400.
            y1 = CSng(VTx + CBRH - minEL)
            y2 = CSng(VTx + CBRH + 1200 - minEL)

            ReDim xy(3, 1)

            ' The closed four-point polyline is a triangle with its apex at (MidSta, y1) and a
            ' 100-wide base 300 above it, so it points down at the top level.
            xy(0, 0) = MidSta * Hscl : xy(0, 1) = y1 * Vscl
            xy(1, 0) = xy(0, 0) - 50 * Hscl : xy(1, 1) = xy(0, 1) + 300 * Vscl
            xy(2, 0) = xy(1, 0) + 100 * Hscl : xy(2, 1) = xy(1, 1)
            xy(3, 0) = xy(0, 0) : xy(3, 1) = xy(0, 1)
            lID = Acad_Draw.CreateEntities.MakeEntities.DrawPLine(xy, "DIM", 0, False, es, 0)
            ' When es is 0 after the polyline call, the sub returns, and nothing below this point
            ' is drawn.
            If es = 0 Then Exit Sub
            Call Acad_Draw.CreateEntities.MakeEntities.DrawSolid(lID, "DIM", 0, 0)

            Call Acad_Draw.CreateEntities.MakeEntities.DrawLine(MidSta * Hscl, y1 * Vscl, MidSta * Hscl, y2 * Vscl, 0, "DIM")
            Call Acad_Draw.CreateEntities.MakeEntities.DrawLine(MidSta * Hscl, y2 * Vscl, LabelSta * Hscl, y2 * Vscl, 0, "DIM")
            Call Acad_Draw.CreateEntities.MakeEntities.DrawText((MidSta + 200) * Hscl, (y2 + 10) * Vscl, "옹벽상단고", _
            TextHorizontalMode.TextLeft, TextVerticalMode.TextBottom, 0, GridSize, 0, "DTXT", 0)

            ' The bottom marker mirrors the top one: its base is 300 below the apex at BH(1), and
            ' its label line is 1200 below.
            y1 = CSng(VTz - minEL)
            y2 = CSng(VTz - 1200 - minEL)

            xy(0, 0) = MidSta * Hscl : xy(0, 1) = y1 * Vscl
            xy(1, 0) = xy(0, 0) - 50 * Hscl : xy(1, 1) = xy(0, 1) - 300 * Vscl
            xy(2, 0) = xy(1, 0) + 100 * Hscl : xy(2, 1) = xy(1, 1)
            xy(3, 0) = xy(0, 0) : xy(3, 1) = xy(0, 1)
            lID = Acad_Draw.CreateEntities.MakeEntities.DrawPLine(xy, "DIM", 0, False, es, 0)
            Call Acad_Draw.CreateEntities.MakeEntities.DrawSolid(lID, "DIM", 0, 0)

            Call Acad_Draw.CreateEntities.MakeEntities.DrawLine(MidSta * Hscl, y1 * Vscl, MidSta * Hscl, y2 * Vscl, 0, "DIM")
            Call Acad_Draw.CreateEntities.MakeEntities.DrawLine(MidSta * Hscl, y2 * Vscl, LabelSta * Hscl, y2 * Vscl, 0, "DIM")
            Call Acad_Draw.CreateEntities.MakeEntities.DrawText((MidSta + 200) * Hscl, (y2 + 10) * Vscl, "옹벽하단고", _
            TextHorizontalMode.TextLeft, TextVerticalMode.TextBottom, 0, GridSize, 0, "DTXT", 0)

            ' Ang is set to 30 and passed to DTR before it is used as the rotation of every
            ' station label below.
            Ang = 30
            Call DTR(Ang)

            ' Station leaders use a 790-high vertical tick from VTy, then a slanted line rising
            ' 2021 over a 3500 run. The labels are placed at fixed offsets along that slant.
            VTy = maxEL - minEL + 11516 : VTx = VTy + 790
            Call Acad_Draw.CreateEntities.MakeEntities.DrawLine(StaPos * Hscl, VTy * Vscl, StaPos * Hscl, VTx * Vscl, 0, "DIM")


            Enda = StaPos + 3500 : VTz = VTx + 2021
            Call Acad_Draw.CreateEntities.MakeEntities.DrawLine(StaPos * Hscl, VTx * Vscl, Enda * Hscl, VTz * Vscl, 0, "DIM")

            StaPos = sta(1).LENGTH
            Call Acad_Draw.CreateEntities.MakeEntities.DrawText((StaPos + 1664) * Hscl, (VTx + 1252) * Vscl, _
            "보강토옹벽시점", TextHorizontalMode.TextMid, TextVerticalMode.TextVerticalMid, Ang, DimSize, 0, "DTXT", 0)
            Call Acad_Draw.CreateEntities.MakeEntities.DrawText((StaPos + 1933) * Hscl, (VTx + 816) * Vscl, _
            sta(1).STA1, TextHorizontalMode.TextMid, TextVerticalMode.TextVerticalMid, Ang, DimSize, 0, "DTXT", 0)

            ' Only intermediate stations with a nonzero DIS get a leader. When STA_Count is below
            ' 3, this loop does not run, and only the start and end leaders are drawn.
            For i = 2 To STA_Count - 1
                StaPos = sta(i).LENGTH
                If sta(i).DIS <> 0 Then
                    Call Acad_Draw.CreateEntities.MakeEntities.DrawLine(StaPos * Hscl, VTy * Vscl, StaPos * Hscl, VTx * Vscl, 0, "DIM")
                    Enda = StaPos + 3500 : VTz = VTx + 2021
                    Call Acad_Draw.CreateEntities.MakeEntities.DrawLine(StaPos * Hscl, VTx * Vscl, Enda * Hscl, VTz * Vscl, 0, "DIM")
                    Call Acad_Draw.CreateEntities.MakeEntities.DrawText((StaPos + 1664) * Hscl, (VTx + 1252) * Vscl, _
                    sta(i).STA1, TextHorizontalMode.TextMid, TextVerticalMode.TextVerticalMid, Ang, DimSize, 0, "DTXT", 0)
                End If
            Next

            StaPos = sta(STA_Count).LENGTH
            Call Acad_Draw.CreateEntities.MakeEntities.DrawLine(StaPos * Hscl, VTy * Vscl, StaPos * Hscl, VTx * Vscl, 0, "DIM")
            Enda = StaPos + 3500 : VTz = VTx + 2021
            Call Acad_Draw.CreateEntities.MakeEntities.DrawLine(StaPos * Hscl, VTx * Vscl, Enda * Hscl, VTz * Vscl, 0, "DIM")
            Call Acad_Draw.CreateEntities.MakeEntities.DrawText((StaPos + 1664) * Hscl, (VTx + 1252) * Vscl, _
            "보강토옹벽종점", TextHorizontalMode.TextMid, TextVerticalMode.TextVerticalMid, Ang, DimSize, 0, "DTXT", 0)
            Call Acad_Draw.CreateEntities.MakeEntities.DrawText((StaPos + 1933) * Hscl, (VTx + 816) * Vscl, _
            sta(STA_Count).STA1, TextHorizontalMode.TextMid, TextVerticalMode.TextVerticalMid, Ang, DimSize, 0, "DTXT", 0)

            ' Span numbers go above the top leaders when bCircleTop is set. Otherwise they go on
            ' the -4000 row shared with the bottom dimensions.
            If bCircleTop Then
                VTy = maxEL - minEL + 12579
            Else
                VTy = -4000
            End If


            ' lCount grows only for spans longer than 0.01, so duplicate stations take no number.
            ' For example, stations 0, 5000, 5000 and 9000 give circles 1 and 2, centred at 2500
            ' and 7000.
            For i = 1 To STA_Count - 1
                StaPos = sta(i).LENGTH : Enda = sta(i + 1).LENGTH : VTx = VTy : iEL = (Enda + StaPos) / 2 : DimY = VTy - 1000
                If (Enda - StaPos) > 0.01 Then
                    lCount += 1
                    Call Acad_Draw.CreateEntities.MakeEntities.DrawCircle(iEL * Hscl, VTx * Vscl, 500 * Vscl, 7, "DTXT")
                    Call Acad_Draw.CreateEntities.MakeEntities.DrawText(iEL * Hscl, VTx * Vscl, CStr(lCount), _
                    TextHorizontalMode.TextMid, TextVerticalMode.TextVerticalMid, 0, DimSize, 7, "DTXT", 0)
                End If

            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' Only AutoCAD runtime exceptions are caught and shown. Any other exception leaves the
            ' sub.
            MsgBox(ex.Message.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' The title is centred between the first and last station. Its height is the scaled elevation
    ''' range plus 20000; this offset is added after scaling, unlike the offsets in Draw_Dim.
    ''' </summary>
    Private Sub Draw_Title()
        Dim sStr As String, StaPos As Double, Enda As Double, iEL As Double, VTy As Double, VTx As Double


        '상단 제목
        VTy = -6000 : VTx = VTy
        StaPos = sta(1).LENGTH : Enda = sta(STA_Count).LENGTH : sStr = "보 강 토 옹 벽 전 개 도"
        iEL = (Enda + StaPos) / 2 * Hscl
        StaPos = iEL
        iEL = (maxEL - minEL) * Vscl + 20000
        Call Acad_Draw.CreateEntities.MakeEntities.DrawText(StaPos, iEL, sStr, TextHorizontalMode.TextMid, TextVerticalMode.TextVerticalMid, 0, TitleSize, 7, "ETC", 0)


        ' The description is drawn two title heights below the title, on layer "sta", and only
        ' when Desc is neither Nothing nor empty.
        If Not Desc Is Nothing AndAlso Desc <> "" Then
            Call Acad_Draw.CreateEntities.MakeEntities.DrawText(StaPos, (iEL - TitleSize * 2), Desc, TextHorizontalMode.TextMid, TextVerticalMode.TextVerticalMid, 0, TitleSize, 7, "sta", 0)
        End If

        ' The table block is inserted to the right of the title. Its distance from the title
        ' centre is the title's character count (15, counting spaces) times TitleSize.
        StaPos = StaPos + Len(sStr) * TitleSize
        Call Acad_Draw.CreateEntities.MakeEntities.BlockInsertFromFile(My.Application.Info.DirectoryPath & _
                 "\dwg\table.dwg", "table", New Autodesk.AutoCAD.Geometry.Point3d(StaPos, iEL, 0), 0, 256)

        ' The table values are right-aligned at fixed offsets from the block insertion point, each
        ' on its own layer. The depth cell shows emDeep (2 gives "2.0") only when EmbedType is 1,
        ' and otherwise shows "0.0".
        If EmbedType = 1 Then
            Call Acad_Draw.CreateEntities.MakeEntities.DrawText(StaPos + 5357.2884, iEL + 1560.974, _
                                                                 Format(emDeep, "0.0"), TextHorizontalMode.TextRight, TextVerticalMode.TextBase, 0, 800 / 2, 7, "근입깊이", 0)
        Else
            Call Acad_Draw.CreateEntities.MakeEntities.DrawText(StaPos + 5357.2884, iEL + 1560.974, _
                                                                 "0.0", TextHorizontalMode.TextRight, TextVerticalMode.TextBase, 0, 800 / 2, 7, "근입깊이", 0)
        End If
        ' This cell always shows "0.2", whatever the inputs.
        Call Acad_Draw.CreateEntities.MakeEntities.DrawText(StaPos + 11047.5381, iEL + 1560.974, _
                                                                 "0.2", TextHorizontalMode.TextRight, TextVerticalMode.TextBase, 0, 800 / 2, 7, "속채움폭", 0)
        ' dBackSoil and dStone are shown with one decimal in the second table row, which sits
        ' 373.0548 above the insertion point.
        Call Acad_Draw.CreateEntities.MakeEntities.DrawText(StaPos + 5357.2884, iEL + 373.0548, _
                                                                  Format(dBackSoil, "0.0"), TextHorizontalMode.TextRight, TextVerticalMode.TextBase, 0, 800 / 2, 7, "배면토폭", 0)
        Call Acad_Draw.CreateEntities.MakeEntities.DrawText(StaPos + 11047.5381, iEL + 373.0548, _
                                                            Format(dStone, "0.0"), TextHorizontalMode.TextRight, TextVerticalMode.TextBase, 0, 800 / 2, 7, "뒷채움폭", 0)

    End Sub

End Class
