' Draws the tabular and finishing parts of a retaining-wall profile in AutoCAD. It builds the
' table grid with its row labels, fills one column of values per station, reduces the wall's top
' and bottom polylines to left-to-right segments, tiles cap blocks along the top, and draws slope
' ticks along the road line. Draw_Table and Draw_TableData must agree on the layout: both start at
' -8 * tblHeight, step 1.5 * tblHeight per row and insert the road row only when fgROAD is set.
' WallOutLine2 fills TLine, which Draw_Cap then reads. Draw_TableData also writes HTOP and HLOW
' back into sta.
Imports System
Imports Microsoft.VisualBasic
Imports System.Object

Imports ezLib ' all extension function 
Imports MySql.Data.MySqlClient


Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Geometry


Imports Acad_Draw.Module1
Imports Acad_Draw.CreateEntities

Partial Public Class clsWallDraw

    ''' <summary>
    ''' Draws the table grid and row labels under the profile. Rows are 1500 units tall and stacked
    ''' downward from y = -8000. Without fgROAD there are 8 rows (the wall elevation pair counts as
    ''' two), so the bottom line lands at -20000; with the road row it lands at -21500.
    ''' </summary>
    Private Sub Draw_Table()
        Dim sX As Double, eX As Double
        Dim LX As Double, RX As Double
        Dim uY As Double, lY As Double

        Dim tblWidth As Integer = 1000
        Dim tblHeight As Integer = 1000

        Dim ucY As Double
        Dim uaY As Double
        Dim ubY As Double


       
        Dim cl As Double
        Dim uY1 As Double
        Dim TickY As Integer

        ' sta(1) and sta(STA_Count) are the first and last stations, so the grid spans the whole
        ' profile length.
        sX = sta(1).LENGTH
        eX = sta(STA_Count).LENGTH

        TickY = -6 * tblHeight

        TickY = -8 * tblHeight

        ' Leaves a 6600-wide label column left of the first station and 1000 of margin past the
        ' last. For example, sX = 0 and eX = 50000 give LX = -6600 and RX = 51000.
        LX = sX - 6.6 * tblWidth
        RX = eX + 1 * tblWidth

        uY = TickY

        ' cl is the x for centred row labels. With sX = 0 it is -3600, midway between LX and the
        ' column divider at sX - 600.
        cl = (LX - 0.6 * tblWidth) / 2

        MakeEntities.DrawLine(LX, uY, RX, uY, 3, "table")



        MakeEntities.DrawText(cl, uY - 750, "구          간", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")

        ' Each row is 1.5 * tblHeight = 1500 tall, and labels are centred 750 below the row's top
        ' line.
        uY = uY - tblHeight * 1.5
        lY = uY
        MakeEntities.DrawLine(LX, uY, RX, lY, 3, "table")

        ' The optional planned-site row pushes every later row down by 1500. Draw_TableData checks
        ' fgROAD the same way so its values stay in the matching rows.
        If fgROAD Then
            MakeEntities.DrawText(cl, uY - 750, "부 지 계 획 고", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")
            uY = uY - tblHeight * 1.5
            MakeEntities.DrawLine(LX, uY, RX, uY, 3, "table")
        End If

        MakeEntities.DrawText(cl, uY - 750, "옹 벽 높 이", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")
        uY = uY - tblHeight * 1.5
        lY = uY
        ' The wall elevation label spans two rows (3000 tall). Its two words are centred 750 and
        ' 2250 below the top of that block.
        MakeEntities.DrawText((LX - 4 * tblWidth) / 2, uY - 750, "옹  벽", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")
        MakeEntities.DrawText((LX - 4 * tblWidth) / 2, uY - 2250, "계획고", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")
        MakeEntities.DrawLine(LX, uY, RX, lY, 3, "table")

        uY = uY - tblHeight * 1.5
        lY = uY
        ' This sub-row divider starts at LX + 2500, so the left part of the two-row label cell
        ' stays merged while the top and bottom elevation cells are split.
        MakeEntities.DrawLine(LX + tblWidth * 2.5, uY, RX, lY, 3, "table")
        MakeEntities.DrawText((-4 * tblWidth - 0.5 * tblWidth) / 2, uY + 750, "상단고", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")
        MakeEntities.DrawText((-4 * tblWidth - 0.5 * tblWidth) / 2, uY - 750, "하단고", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")

        uY = uY - tblHeight * 1.5
        lY = uY
        MakeEntities.DrawLine(LX, uY, RX, lY, 3, "table")
        MakeEntities.DrawText(cl, uY - 750, "지    반    고", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")

        uY = uY - tblHeight * 1.5
        lY = uY
        MakeEntities.DrawLine(LX, uY, RX, lY, 3, "table")
        MakeEntities.DrawText(cl, uY - 750, "추  가  거  리", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")

        uY = uY - tblHeight * 1.5
        lY = uY
        MakeEntities.DrawLine(LX, uY, RX, lY, 3, "table")
        MakeEntities.DrawText(cl, uY - 750, "점  간  거  리", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")

        uY = uY - tblHeight * 1.5
        lY = uY
        MakeEntities.DrawLine(LX, uY, RX, lY, 3, "table")
        MakeEntities.DrawText(cl, uY - 750, "측          점", TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid, 0.0, TableSize, 2, "Text")

        uY = uY - tblHeight * 1.5
        lY = uY
        MakeEntities.DrawLine(LX, uY, RX, lY, 3, "table")


        ' Vertical borders run from the top line at TickY down to the last horizontal line, lY.
        uY1 = TickY
        MakeEntities.DrawLine(LX, uY1, LX, lY, 3, "table1")
        ' This line separates the label column from the station columns.
        MakeEntities.DrawLine(sX - tblWidth * 0.6, uY1, sX - tblHeight * 0.6, lY, 3, "table1")
        ' The bottom four rows take 6000, so this short divider from lY + 6000 to lY + 9000 covers
        ' exactly the two wall elevation sub-rows.
        MakeEntities.DrawLine(LX + tblWidth * 2.5, lY + tblHeight * 6, LX + tblWidth * 2.5, lY + tblHeight * 9, 3, "table1")

        MakeEntities.DrawLine(RX, uY1, RX, lY, 3, "table2")

    End Sub

    ''' <summary>
    ''' Writes the values for each station into the rows drawn by Draw_Table. It moves down 1500 per
    ''' row from y = -8000 and adds short tick marks on each row line.
    ''' </summary>
    Private Sub Draw_TableData()

        Dim flg As Integer
        Dim tblWidth As Integer = 1000
        Dim tblHeight As Integer = 1000

        ' This reads sta(0), and the station check below compares against sta(Si - 1), so sta
        ' needs a valid entry at index 0.
        Dim x As Single = sta(0).LENGTH

        Dim sFormat As String = "0.00"
        Dim stmp As String
        Dim scltmp As Single
        ' bLenPoint3 switches every value to three decimals, for example 12.345 instead of 12.35.
        If bLenPoint3 Then
            sFormat = "0.000"
        End If


        Dim y As Single

        Dim mHTop() As Double
        Dim mHLow() As Double
        Dim mHTopCol As Collection
        Dim mHLowCol As Collection

        Dim i As Integer
        Dim Si As Integer


        For Si = 1 To STA_Count

            x = sta(Si).LENGTH
            y = -8 * tblHeight

            ' The tick crosses the top row at the station's own x, before any offset.
            MakeEntities.DrawLine(x, y, x, y - 1.5 * tblHeight, 7, "flag")

            ' A station with DIS = 0 (after the first) sits at the same x as the previous one. Its
            ' text is shifted right by 1.5 * TableDimSize and its row ticks are suppressed (flg =
            ' 0). For example, LENGTH 20000 with TableDimSize 250 places the text at 20375.
            If sta(Si).DIS = 0 And Si > 1 Then
                scltmp = sta(Si).LENGTH + TableDimSize * 1.5
                flg = 0
            Else
                scltmp = sta(Si).LENGTH
                flg = 1
            End If
            x = scltmp
            '도로
            If fgROAD Then
                y = y - 1.5 * tblHeight
                stmp = Format(sta(Si).ROAD / 1000, sFormat)
                ' The text is rotated 90 degrees and right-aligned, with its insertion point 100
                ' below the row's top line, so it reads upward and its end sits just under that
                ' line.
                MakeEntities.DrawText(x + TableDimSize / 2, y - 0.1 * tblHeight, stmp, TextHorizontalMode.TextRight, TextVerticalMode.TextBase, Math.PI / 2, TableDimSize, 0, "BU")
                If flg = 1 Then
                    MakeEntities.DrawLine(x, y - 0.1 * tblHeight, x, y + 0.1 * tblHeight, 7, "flag")
                End If
            End If
            ' Each array holds two values. The 1-based Collection is copied to 0-based slots. If a
            ' collection is empty, slot 0 stays 0 and the station's height becomes 0.
            ReDim mHTop(1)
            ReDim mHLow(1)
            ' Heights are sampled at scltmp, so for a shifted coincident station they are taken at
            ' the shifted x, not at LENGTH.
            mHTopCol = DrawingBrick.getWallFH(scltmp)
            mHLowCol = DrawingBrick.getWallBH(scltmp)

            For i = 1 To mHTopCol.Count
                mHTop(i - 1) = mHTopCol(i)
            Next

            For i = 1 To mHLowCol.Count
                mHLow(i - 1) = mHLowCol(i)
            Next
            ' These are stored back into sta, and the rows below read them from there.
            sta(Si).HTOP = mHTop(0)
            sta(Si).HLOW = mHLow(0)

            y = y - 1.5 * tblHeight
            If fgCAP Then
                ' Wall height is top minus bottom, plus the cap height when fgCAP is set. For
                ' example, HTOP 15200, HLOW 12000 and CBRH 300 give 3.50.
                stmp = Format((sta(Si).HTOP - sta(Si).HLOW + CBRH) / 1000, sFormat)
            Else
                stmp = Format((sta(Si).HTOP - sta(Si).HLOW) / 1000, sFormat)
            End If
            MakeEntities.DrawText(x + TableDimSize / 2, y - 0.1 * tblHeight, stmp, TextHorizontalMode.TextRight, TextVerticalMode.TextBase, Math.PI / 2, TableDimSize, 0, "WH")

            'WallHeight

            If mHTopCol.Count = 2 And mHLowCol.Count = 2 Then
                If mHTop(0) <> mHTop(1) Or mHLow(0) <> mHLow(1) Then
                    If fgCAP Then
                        stmp = Format((mHTop(1) - mHLow(1) + CBRH) / 1000, sFormat)
                    Else
                        stmp = Format((mHTop(1) - mHLow(1)) / 1000, sFormat)
                    End If

                End If
            End If


            If flg = 1 Then
                MakeEntities.DrawLine(x, y - 0.1 * tblHeight, x, y + 0.1 * tblHeight, 7, "flag")
            End If

            '최상단
            y = y - 1.5 * tblHeight
            If fgCAP Then
                ' The top elevation includes the cap when fgCAP is set, so it matches the top of
                ' the blocks drawn by Draw_Cap.
                stmp = Format((sta(Si).HTOP + CBRH) / 1000, sFormat)
            Else
                stmp = Format((sta(Si).HTOP) / 1000, sFormat)
            End If

            MakeEntities.DrawText(x + TableDimSize / 2, y - 0.1 * tblHeight, stmp, TextHorizontalMode.TextRight, TextVerticalMode.TextBase, Math.PI / 2, TableDimSize, 0, "TH")
            If mHTopCol.Count = 2 And mHLowCol.Count = 2 Then
                If mHTop(0) <> mHTop(1) Then
                    If fgCAP Then
                        stmp = Format((mHTop(1) + CBRH) / 1000, sFormat)
                    Else
                        stmp = Format((mHTop(1)) / 1000, sFormat)
                    End If
                End If
            End If

            If flg = 1 Then
                MakeEntities.DrawLine(x, y - 0.1 * tblHeight, x, y + 0.1 * tblHeight, 7, "flag")
            End If
            x = scltmp
            y = y - 1.5 * tblHeight
            ' The bottom elevation is never raised by the cap.
            stmp = Format(sta(Si).HLOW / 1000, sFormat)
            MakeEntities.DrawText(x + TableDimSize / 2, y - 0.1 * tblHeight, stmp, TextHorizontalMode.TextRight, TextVerticalMode.TextBase, Math.PI / 2, TableDimSize, 0, "BH")

            If mHTopCol.Count = 2 And mHLowCol.Count = 2 Then
                If mHLow(0) <> mHLow(1) Then
                    stmp = Format(mHLow(1) / 1000, sFormat)
                End If
            End If

            If flg = 1 Then
                MakeEntities.DrawLine(x, y - 0.1 * tblHeight, x, y + 0.1 * tblHeight, 7, "flag")
            End If

            y = y - 1.5 * tblHeight
            stmp = Format(sta(Si).GH / 1000, sFormat)
            MakeEntities.DrawText(x + TableDimSize / 2, y - 0.1 * tblHeight, stmp, TextHorizontalMode.TextRight, TextVerticalMode.TextBase, Math.PI / 2, TableDimSize, 0, "GL")

            If flg = 1 Then
                MakeEntities.DrawLine(x, y - 0.1 * tblHeight, x, y + 0.1 * tblHeight, 7, "flag")
            End If
            '추가거리
            y = y - 1.5 * tblHeight
            ' This row shows the cumulative LENGTH, and the next row shows DIS, the spacing from
            ' the previous station.
            stmp = Format(sta(Si).LENGTH / 1000, sFormat)
            MakeEntities.DrawText(x + TableDimSize / 2, y - 0.1 * tblHeight, stmp, TextHorizontalMode.TextRight, TextVerticalMode.TextBase, Math.PI / 2, TableDimSize, 0, "SL")
            If flg = 1 Then
                MakeEntities.DrawLine(x, y - 0.1 * tblHeight, x, y + 0.1 * tblHeight, 7, "flag")
            End If

            '점간거리
            y = y - 1.5 * tblHeight
            stmp = Format(sta(Si).DIS / 1000, sFormat)
            MakeEntities.DrawText(x + TableDimSize / 2, y - 0.1 * tblHeight, stmp, TextHorizontalMode.TextRight, TextVerticalMode.TextBase, Math.PI / 2, TableDimSize, 0, "DL")
            If flg = 1 Then
                MakeEntities.DrawLine(x, y - 0.1 * tblHeight, x, y + 0.1 * tblHeight, 7, "flag")
            End If

            'STATION

            y = y - 1.5 * tblHeight
            ' A station name is written only when STA1 differs from the previous station's. The
            ' first station is compared with sta(0).
            If sta(Si - 1).STA1 = sta(Si).STA1 Then
            Else
                stmp = sta(Si).STA1
                ' Names with a "+" after the first character are split. For example, "3+20" draws
                ' "3" one TableDimSize to the left and "+20" at the usual spot. A leading "+"
                ' gives index 0, so that name is not split.
                If stmp.IndexOf("+") > 0 Then
                    Dim aTmp = Split(stmp, "+")
                    stmp = "+" + aTmp(1)
                    MakeEntities.DrawText(x - TableDimSize, y - 0.1 * tblHeight, aTmp(0), TextHorizontalMode.TextRight, TextVerticalMode.TextBase, Math.PI / 2, TableDimSize, 0, "ST")
                End If

                MakeEntities.DrawText(x + TableDimSize / 2, y - 0.1 * tblHeight, stmp, TextHorizontalMode.TextRight, TextVerticalMode.TextBase, Math.PI / 2, TableDimSize, 0, "ST")
                If flg = 1 Then
                    MakeEntities.DrawLine(x, y - 0.1 * tblHeight, x, y + 0.1 * tblHeight, 7, "flag")
                End If

            End If


        Next

    End Sub

    ''' <summary>
    ''' Reduces WallTopLinePL and WallBottomLinePL to the segments that run left to right. For each
    ''' segment it keeps x1, x2 and the start elevation y1 in TLine and BLine.
    ''' </summary>
    Private Sub WallOutLine2()

        Dim ss As Double
        ' The arrays are temporary buffers of 10001 entries, trimmed to the real count after each
        ' pass.
        ReDim BLine(10000)
        ReDim TLine(10000)

        Dim cnt As Integer = 0
        Dim LINE1 As LineSegment2d
        Dim sp As Point2d, sp1 As Point2d

        ' Polyline parameters step by one per vertex, so each integer parameter from StartParam to
        ' EndParam - 1 selects one segment.
        For ss = WallTopLinePL.StartParam To WallTopLinePL.EndParam - 1
            LINE1 = WallTopLinePL.GetLineSegment2dAt(ss)
            ' Vertical segments and segments drawn right to left are skipped. Only the start Y is
            ' kept, so each kept segment is treated as level at its starting elevation.
            If (LINE1.StartPoint.X < LINE1.EndPoint.X) Then
                TLine(cnt).x1 = LINE1.StartPoint.X
                TLine(cnt).x2 = LINE1.EndPoint.X
                TLine(cnt).y1 = LINE1.StartPoint.Y
                cnt += 1
            End If
        Next
        ' cnt is one past the last filled slot, so cnt - 1 is the last index. If no segment
        ' qualified this becomes -1, and ReDim Preserve to -1 leaves a zero-length array.
        cnt -= 1
        ReDim Preserve TLine(cnt)

        cnt = 0
        For ss = WallBottomLinePL.StartParam To WallBottomLinePL.EndParam - 1
            LINE1 = WallBottomLinePL.GetLineSegment2dAt(ss)
            sp = LINE1.StartPoint
            sp1 = LINE1.EndPoint

            If (sp.X < sp1.X) Then
                BLine(cnt).x1 = LINE1.StartPoint.X
                BLine(cnt).x2 = LINE1.EndPoint.X
                BLine(cnt).y1 = LINE1.StartPoint.Y
                cnt += 1
            End If
        Next
        cnt -= 1


        ReDim Preserve BLine(cnt)


    End Sub


    ''' <summary>
    ''' Draws cap blocks CBRH tall, resting on each TLine segment and tiled along it with width
    ''' CBRW. The first block is half width when fg is 0, and the last block is cut to fit the
    ''' segment end. WallOutLine2 must have filled TLine first.
    ''' </summary>
    Private Sub Draw_Cap()

        Dim pt1 As Single
        Dim pt2 As Single
        Dim pt3 As Single
        Dim i As Integer
        Dim pts(,) As Double

        Dim sx As Single, ex As Single
        Dim sV As Single, eV As Single

        Dim inc As Single
        Dim ss_sx As Single


        Dim outVarsln As Integer
        ' A CBRW of zero or less means no cap blocks are drawn.
        If CBRW <= 0 Then
            Exit Sub
        End If

        ' The five corner points trace a rectangle, with the fifth repeating the first so the
        ' outline returns to its start.
        pts = New Double(4, 1) {}
        For i = 0 To TLine.Length - 1
            sx = TLine(i).x1
            ex = TLine(i).x2
            sV = TLine(i).y1
            eV = sV + CBRH

            ' A segment no longer than CBRW gets a single block covering its whole length.
            If ex - sx <= CBRW Then
                pt1 = sx
                pt2 = ex

            Else
                If TLine(i).fg = 0 Then
                    pt1 = sx
                    pt2 = sx + CBRW / 2
                Else
                    pt1 = sx
                    pt2 = sx + CBRW
                End If
            End If

            '1번째 CURVE
            pts(0, 0) = pt1 * Hscl
            ' x is scaled by Hscl. Elevations go through SubtractDec with minEL and are then
            ' scaled by Vscl, matching the profile's drawing coordinates.
            pts(0, 1) = SubtractDec(sV, minEL) * Vscl

            pts(1, 0) = pt1 * Hscl
            pts(1, 1) = SubtractDec(eV, minEL) * Vscl

            pts(2, 0) = pt2 * Hscl
            pts(2, 1) = SubtractDec(eV, minEL) * Vscl

            pts(3, 0) = pt2 * Hscl
            pts(3, 1) = SubtractDec(sV, minEL) * Vscl

            pts(4, 0) = pt1 * Hscl
            pts(4, 1) = SubtractDec(sV, minEL) * Vscl

            MakeEntities.DrawPLine(pts, "마감", 0, False, outVarsln, 0)
            ' outVarsln is an Integer, so Nothing compares as 0. A zero result after the first
            ' block ends the whole Sub, and the remaining segments get no caps.
            If (outVarsln = Nothing) Then
                Exit Sub
            End If
            ss_sx = pt2


            If (Math.Abs(pt2 - ex) > 0.001) Then
                ' Full blocks are tiled from the end of the first block. For example, sx = 0, ex =
                ' 2800, CBRW = 1000 and fg = 0 give a first block 0–500, then blocks 500–1500 and
                ' 1500–2500.
                For inc = ss_sx To ex - CBRW Step CBRW
                    pt1 = inc
                    pt2 = inc + CBRW
                    pts(0, 0) = pt1 * Hscl
                    pts(0, 1) = SubtractDec(sV, minEL) * Vscl
                    pts(1, 0) = pt1 * Hscl
                    pts(1, 1) = SubtractDec(eV, minEL) * Vscl
                    pts(2, 0) = pt2 * Hscl
                    pts(2, 1) = SubtractDec(eV, minEL) * Vscl
                    pts(3, 0) = pt2 * Hscl
                    pts(3, 1) = SubtractDec(sV, minEL) * Vscl
                    pts(4, 0) = pt1 * Hscl
                    pts(4, 1) = SubtractDec(sV, minEL) * Vscl
                    MakeEntities.DrawPLine(pts, "마감", 0, False, outVarsln, 0)

                Next

                ' After the loop, inc is one step past the last block start. In the example it is
                ' 2500, so a remainder block 2500–2800 is drawn. If the loop never runs (ex =
                ' 1200), inc stays 500 and the remainder is 500–1200.
                If (Math.Abs(pt2 - ex) > 0.01) Then
                    pt1 = inc
                    pt2 = ex
                    pts(0, 0) = pt1 * Hscl
                    pts(0, 1) = SubtractDec(sV, minEL) * Vscl
                    pts(1, 0) = pt1 * Hscl
                    pts(1, 1) = SubtractDec(eV, minEL) * Vscl
                    pts(2, 0) = pt2 * Hscl
                    pts(2, 1) = SubtractDec(eV, minEL) * Vscl
                    pts(3, 0) = pt2 * Hscl
                    pts(3, 1) = SubtractDec(sV, minEL) * Vscl
                    pts(4, 0) = pt1 * Hscl
                    pts(4, 1) = SubtractDec(sV, minEL) * Vscl
                    MakeEntities.DrawPLine(pts, "마감", 0, False, outVarsln, 0)
                End If

            End If


        Next
    End Sub

    ''' <summary>
    ''' Draws vertical slope ticks on layer "NORI" every 400 along the profile. Each tick runs from
    ''' the Get_y value at inc to the height written by CalHie2, which is raised by CBRH when fgCAP
    ''' is set. This only happens when fgROAD is set.
    ''' </summary>
    Private Sub Draw_Alignment()
        Dim sx As Single, ex As Single
        Dim sV As Single, eV As Single
        Dim cnt As Integer = 0
        Dim stepCnt As Single = 400
        Dim inc As Single = 0
        Dim i As Integer

        ' inc is never reset, so the 400 spacing carries on across station intervals instead of
        ' restarting at each sta(i).LENGTH.
        For i = 1 To STA_Count - 1
            sx = sta(i).LENGTH
            ex = sta(i + 1).LENGTH

            sV = sta(i).ROAD
            eV = sta(i + 1).ROAD
            If fgROAD Then
                Do
                    Dim YPrev As Single = Get_y(sx, sV, ex, eV, inc)

                    Dim ty As Single
                    ' ty receives the value CalHie2 writes for interval i at position inc.
                    CalHie2(i, inc, ty)
                    If fgCAP Then
                        ty += CBRH
                    End If

                    ' cnt runs 1 to 5 and then resets. Only the tick with cnt = 1 reaches full
                    ' height; the other four stop halfway between YPrev and ty, so one long tick
                    ' appears for every five.
                    cnt += 1
                    If Not cnt = 1 Then
                        ty = (YPrev + ty) / 2
                    End If

                    If cnt >= 5 Then
                        cnt = 0
                    End If

                    MakeEntities.DrawLine(inc * Hscl, (YPrev - minEL) * Vscl, inc * Hscl, (ty - minEL) * Vscl, 0, "NORI")
                    ' The loop exits once inc passes this interval's end station. The next
                    ' interval then continues from that inc.
                    inc += stepCnt
                    If inc > ex Then
                        Exit Do
                    End If

                Loop
            End If

        Next

    End Sub


End Class
