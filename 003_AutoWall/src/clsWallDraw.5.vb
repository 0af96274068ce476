' Draws the horizontal grid courses of a wall section by section, labels them, and draws brick
' outlines. GridDraw_Dimension first checks that every station in GRIDSTA has its structural file
' and loads each one through clsReadFile.ReadStc, stopping before any drawing if one fails. It
' then puts a dimension under each station and works out grid elevations from the Module1 tables
' Bel, bl, Typ and mx. At each elevation it draws the segments that getGridStation returns,
' gathers GRID items, and places their labels. Brick and Draw_Brick draw single brick outlines or
' one column of bricks, the latter recording its lowest and highest brick in BRKL and BRKT. All
' drawing scales X by Module1.Hscl and Y by Module1.Vscl.
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Acad_Draw.CreateEntities

Partial Public Class clsWallDraw

    Private Sub GridDraw_Dimension()
        Module1.bGridHAbsolute = False
        Dim baseOffset As Double = 0
        Dim gridEL As Single
        Dim bottomEL, startEL As Single
        Dim fileName, filePath As String
        Dim gridItem As GRID
        Dim gridList As Collection
        Dim fmt As String
        Dim gap, staL1, staL2 As Single
        Dim label As String
        Dim upDown As Integer
        Dim minPt As Point3d
        Dim gridCount As Integer
        Dim topEL As Single
        Dim dimX, posX, endX, dimY, posY, baseY As Single
        Dim hText As String
        Dim downCount As Integer
        Dim downStartY, downEndY As Single
        Dim spaceText As String
        Dim firstPts As Point3dCollection
        Dim upCount As Integer
        Dim upStartY, upEndY As Single
        Dim width1 As Double
        Dim stationPts As Point3dCollection
        Dim pt1, pt2 As Point3d
        Dim width2 As Double
        Dim stationPts2 As Point3dCollection
        Dim pt3, pt4 As Point3d
        Dim circleId As ObjectId
        Dim ext As Extents3d

        ' In absolute mode a label's H value is an elevation based on Read_BH() times 1000 rather
        ' than a height above the section bottom, shifted by the outline's lowest Y.
        If Module1.bGridHAbsolute Then
            ext = WallOutLinePL.GeometricExtents
            minPt = ext.MinPoint
            baseOffset = Read_BH() * 1000 - minPt.Y
        End If
        ' Label numbers use two decimals, or three when bLenPoint3 is set.
        fmt = "0.00"
        If Module1.bLenPoint3 Then fmt = "0.000"

        Try
            ' This pass only checks that the files exist. Each station needs a non-empty LD entry
            ' and, unless iConWall is 5, a file in OptDir whose extension follows iConWall (0 xls,
            ' 1 dat, 3 rtf, others txt). The first miss shows a message and leaves the method with
            ' nothing drawn.
            For fileIdx As Integer = 1 To GRIDSTA.Length - 2
                If Module1.LD(fileIdx) = "" Then
                    MsgBox("구조계산 파일 없습니다.")
                    Exit Sub
                End If
                Select Case Module1.iConWall
                    Case 1
                        fileName = LTrim(Module1.LD(fileIdx)) & ".dat"
                        filePath = Module1.OptDir & "\" & fileName
                    Case 2
                        fileName = LTrim(Module1.LD(fileIdx)) & ".txt"
                        filePath = Module1.OptDir & "\" & fileName
                    Case 0
                        fileName = LTrim(Module1.LD(fileIdx)) & ".xls"
                        filePath = Module1.OptDir & "\" & fileName
                    Case 3
                        fileName = LTrim(Module1.LD(fileIdx)) & ".rtf"
                        filePath = Module1.OptDir & "\" & fileName
                    Case Else
                        fileName = LTrim(Module1.LD(fileIdx)) & ".txt"
                        filePath = Module1.OptDir & "\" & fileName
                End Select
                If Not (Module1.iConWall = 5 OrElse System.IO.File.Exists(filePath)) Then
                    MsgBox(filePath & "파일이 없습니다.")
                    Exit Sub
                End If
            Next
        Catch ex As System.Exception
            MsgBox("구조계산에러")
            Exit Sub
        End Try

        ' Loads each station's file in turn; a False from ReadStc ends the method before any
        ' dimension or grid line is drawn.
        For readIdx As Integer = 1 To GRIDSTA.Length - 2
            If Module1.LD(readIdx) = "" Then
                MsgBox("구조계산 파일 없습니다.")
                Exit Sub
            End If
            If Not clsReadFile.ReadStc(readIdx, Module1.LD(readIdx)) Then
                Exit Sub
            End If
        Next

        Try
            ' Puts an aligned dimension from L1 to L2 at Y -5000 under each station, with its line
            ' at -6000. gridCount counts only the stations wider than 10, so the LD and LD2 text
            ' is indexed by that count and not by the station number.
            For dimIdx As Integer = 1 To GRIDSTA.Length - 2
                baseY = -5000
                posX = CSng(GRIDSTA(dimIdx).L1)
                endX = CSng(GRIDSTA(dimIdx).L2)
                posY = baseY
                dimX = endX
                dimY = baseY - 1000
                ' For example, a station with L1=0 and L2=8 gets no dimension and does not advance
                ' gridCount.
                If endX - posX > 10 Then
                    gridCount += 1
                    ' With LD2 empty the text reads "(H=<LD>)"; otherwise it reads
                    ' "(H=<LD>M-<LD2>)".
                    If Module1.LD2(gridCount) = "" Then hText = "(H=" & Module1.LD(gridCount) & ")"
                    If Module1.LD2(gridCount) <> "" Then
                        hText = "(H=" & Module1.LD(gridCount) & "M-" & Module1.LD2(gridCount) & ")"
                    End If
                    MakeEntities.DrawAlignedDim(posX * Module1.Hscl, posY * Module1.Vscl, endX * Module1.Hscl, posY * Module1.Vscl, dimX * Module1.Hscl, dimY * Module1.Vscl, "DIMGRID", 1, hText)
                End If
            Next

            For sta As Integer = 1 To GRIDSTA.Length - 2
                ' Each station starts a new list, which gathers the items from the downward pass
                ' and from the level pass before any label is placed.
                gridList = New Collection
                staL1 = CSng(GRIDSTA(sta).L1)
                staL2 = CSng(GRIDSTA(sta).L2)
                ' Standard 0 measures levels from the higher of the two bottoms and fills the
                ' stepped part below it with a downward pass. Standard 1 measures from the lower
                ' bottom and has no downward pass.
                Select Case GridStandard
                    Case 0
                        ' The spacing for the downward pass is the distance between the first two
                        ' table levels.
                        gap = Module1.Bel(sta, 2) - Module1.Bel(sta, 1)
                        ' Wall heights on the two sides are compared after rounding to 4 places.
                        ' With equal heights, startEL is the higher bottom and bottomEL the lower
                        ' one, and gap is 0 when the bottoms are equal. When one side is taller, a
                        ' step is kept only if that same side also has the higher bottom;
                        ' otherwise gap is 0.
                        If Math.Round(GRIDSTA(sta).LeftTOP - GRIDSTA(sta).LeftBottom, 4) = Math.Round(GRIDSTA(sta).RightTOP - GRIDSTA(sta).RightBottom, 4) Then
                            If GRIDSTA(sta).LeftBottom > GRIDSTA(sta).RightBottom Then
                                startEL = CSng(GRIDSTA(sta).LeftBottom)
                                bottomEL = CSng(GRIDSTA(sta).RightBottom)
                            ElseIf GRIDSTA(sta).LeftBottom < GRIDSTA(sta).RightBottom Then
                                startEL = CSng(GRIDSTA(sta).RightBottom)
                                bottomEL = CSng(GRIDSTA(sta).LeftBottom)
                            Else
                                gap = 0
                                startEL = CSng(GRIDSTA(sta).LeftBottom)
                                bottomEL = startEL
                            End If
                        ElseIf Math.Round(GRIDSTA(sta).LeftTOP - GRIDSTA(sta).LeftBottom, 4) > Math.Round(GRIDSTA(sta).RightTOP - GRIDSTA(sta).RightBottom, 4) Then
                            If GRIDSTA(sta).LeftBottom > GRIDSTA(sta).RightBottom Then
                                startEL = CSng(GRIDSTA(sta).LeftBottom)
                                bottomEL = CSng(GRIDSTA(sta).RightBottom)
                            Else
                                gap = 0
                                startEL = CSng(GRIDSTA(sta).LeftBottom)
                                bottomEL = startEL
                            End If
                        Else
                            If GRIDSTA(sta).LeftBottom < GRIDSTA(sta).RightBottom Then
                                startEL = CSng(GRIDSTA(sta).RightBottom)
                                bottomEL = CSng(GRIDSTA(sta).LeftBottom)
                            Else
                                gap = 0
                                startEL = CSng(GRIDSTA(sta).RightBottom)
                                bottomEL = startEL
                            End If
                        End If
                        ' Starts one table level above startEL and steps down by gap, stopping
                        ' within 10 of bottomEL. Example: startEL 1000, Bel 200 and 600, bottomEL
                        ' 400: gap 400, so 1200 becomes 800, which is drawn, then 400, which is
                        ' below 410 and stops the pass.
                        gridEL = startEL + Module1.Bel(sta, 1)
                        If gap > 0 Then
                            Do
                                width1 = 0
                                gridEL -= gap
                                If gridEL < bottomEL + 10 Then Exit Do
                                stationPts = getGridStation(staL1, staL2, gridEL)
                                ' The returned points are used as start/end pairs, one drawn
                                ' segment per pair. With fewer than two points nothing is drawn
                                ' and no item is added.
                                If stationPts.Count > 1 Then
                                    For ptIdx As Integer = 0 To stationPts.Count - 1 Step 2
                                        pt1 = stationPts(ptIdx)
                                        pt2 = stationPts(ptIdx + 1)
                                        ' Colour 256 is ByLayer; the layer name is "T" followed by
                                        ' the type code of the level.
                                        MakeEntities.DrawLine(pt1, pt2, 256, "T" & Module1.Typ(sta, 1))
                                        width1 += Math.Abs(pt2.X - pt1.X)
                                    Next
                                    gridItem = New GRID
                                    If Module1.bGridHAbsolute Then
                                        gridItem.el = gridEL + baseOffset
                                    Else
                                        ' In relative mode H is measured from bottomEL, the lower
                                        ' bottom of the section.
                                        gridItem.el = gridEL - bottomEL
                                    End If
                                    gridItem.length = CDbl(Module1.bl(sta, 1))
                                    gridItem.width = width1
                                    gridItem.Type = Module1.GridProName(CInt(Module1.Typ(sta, 1)))
                                    ' A level below either bottom lies in the stepped part and has
                                    ' its label placed below the wall (updown 0); every other
                                    ' level has its label placed above (updown 1).
                                    If GRIDSTA(sta).LeftBottom > gridEL Or GRIDSTA(sta).RightBottom > gridEL Then
                                        upDown = 0
                                    Else
                                        upDown = 1
                                    End If
                                    gridItem.y1 = gridEL
                                    gridItem.updown = upDown
                                    ' Inserting at position 1 puts each lower elevation first. The
                                    ' downward levels, produced top to bottom, therefore sit in
                                    ' ascending order ahead of the level-pass items.
                                    gridList.Add(gridItem, , 1)
                                End If
                            Loop
                        End If
                        ' topEL is the higher of the two tops.
                        If GRIDSTA(sta).LeftTOP > GRIDSTA(sta).RightTOP Then
                            topEL = CSng(GRIDSTA(sta).LeftTOP)
                        Else
                            topEL = CSng(GRIDSTA(sta).RightTOP)
                        End If
                    Case 1
                        startEL = CSng(Math.Min(GRIDSTA(sta).LeftBottom, GRIDSTA(sta).RightBottom))
                        topEL = CSng(Math.Max(GRIDSTA(sta).LeftTOP, GRIDSTA(sta).RightTOP))
                        bottomEL = startEL
                End Select

                ' If the first table level yields no points at all, startEL is raised by BRH and
                ' bottomEL follows, so every level and every relative H shifts up by that amount.
                gridEL = startEL + Module1.Bel(sta, 1)
                firstPts = getGridStation(staL1, staL2, gridEL)
                If firstPts.Count = 0 Then
                    startEL += BRH
                    bottomEL = startEL
                End If

                ' Pads the level table past its last entry until it reaches the top of the
                ' section, repeating the last spacing and copying the last length and type. For
                ' example, Bel(mx)=2000 and Bel(mx-1)=1600 add levels 2400, 2800 and so on. This
                ' writes into the Module1 arrays, so the added levels below the top stay there after
                ' this call. It needs mx >= 2.
                If topEL > startEL + Module1.Bel(sta, CInt(Module1.mx(sta))) Then
                    gap = Module1.Bel(sta, CInt(Module1.mx(sta))) - Module1.Bel(sta, CInt(Module1.mx(sta) - 1))
                    Do
                        Module1.mx(sta) = Module1.mx(sta) + 1
                        Module1.Bel(sta, CInt(Module1.mx(sta))) = Module1.Bel(sta, CInt(Module1.mx(sta) - 1)) + gap
                        Module1.bl(sta, CInt(Module1.mx(sta))) = Module1.bl(sta, CInt(Module1.mx(sta) - 1))
                        Module1.Typ(sta, CInt(Module1.mx(sta))) = Module1.Typ(sta, CInt(Module1.mx(sta) - 1))
                        If topEL < startEL + Module1.Bel(sta, CInt(Module1.mx(sta))) Then Exit Do
                    Loop
                End If

                ' Level pass: it walks the table upward from startEL and appends each drawn level
                ' at the end of the list, keeping the list in ascending order.
                For lvl As Integer = 1 To CInt(Module1.mx(sta))
                    width2 = 0
                    gridEL = startEL + Module1.Bel(sta, lvl)
                    ' Stops once a level comes within 10 of the top; the table keeps the levels below.
                    If topEL < gridEL + 10 Then Module1.mx(sta) = lvl - 1 : Exit For
                    stationPts2 = getGridStation(staL1, staL2, gridEL)
                    If stationPts2.Count > 1 Then
                        For ptIdx2 As Integer = 0 To stationPts2.Count - 1 Step 2
                            pt3 = stationPts2(ptIdx2)
                            pt4 = stationPts2(ptIdx2 + 1)
                            MakeEntities.DrawLine(pt3, pt4, 256, "T" & Module1.Typ(sta, lvl))
                            width2 += Math.Abs(pt4.X - pt3.X)
                        Next
                        gridItem = New GRID
                        If Module1.bGridHAbsolute Then
                            gridItem.el = gridEL + baseOffset
                        Else
                            gridItem.el = gridEL - bottomEL
                        End If
                        gridItem.length = CDbl(Module1.bl(sta, lvl))
                        gridItem.width = width2
                        gridItem.Type = Module1.GridProName(CInt(Module1.Typ(sta, lvl)))
                        If GRIDSTA(sta).LeftBottom > gridEL Or GRIDSTA(sta).RightBottom > gridEL Then
                            upDown = 0
                        Else
                            upDown = 1
                        End If
                        gridItem.y1 = gridEL
                        gridItem.updown = upDown
                        gridList.Add(gridItem)
                    End If
                Next

                BRW = CInt(Module1.oBRW * 1000)
                ' The horizontal spacing appears in labels as " @<spacing*1000>" and is left out
                ' when the spacing is zero.
                spaceText = " @" & (Module1.dHorizentalSpace * 1000).ToString()
                If Module1.dHorizentalSpace = 0 Then spaceText = ""
                upCount = 0
                downCount = 0
                ' Counting pass: a label counts as too long when its character count times
                ' GridSize exceeds the segment width times Hscl. Only those labels get a leader,
                ' and the counts per side size the stacked rows.
                For Each gridItem In gridList
                    label = CStr(sta) & " " & gridItem.Type & spaceText & " H=" & Format(gridItem.el / 1000, fmt) & " D=" & Format(gridItem.length / 1000, fmt) & " L=" & Format(gridItem.width / 1000, fmt)
                    If label.Length * Module1.GridSize > gridItem.width * Module1.Hscl Then
                        If gridItem.updown = 0 Then
                            downCount += 1
                        Else
                            upCount += 1
                        End If
                    End If
                Next
                ' The extra count puts the lowest row one slot further down. Example: two long
                ' lower labels give downCount 3 and downEndY = bottomEL - 1200. Three long upper
                ' labels give upEndY = topEL + 1300.
                downCount += 1
                upEndY = topEL + 500 + (upCount - 1) * 400
                downEndY = bottomEL - downCount * 400
                upCount = 0

                For Each gridItem In gridList
                    label = CStr(sta) & " " & gridItem.Type & spaceText & " H=" & Format(gridItem.el / 1000, fmt) & " D=" & Format(gridItem.length / 1000, fmt) & " L=" & Format(gridItem.width / 1000, fmt)
                    If label.Length * Module1.GridSize > gridItem.width * Module1.Hscl Then
                        ' posY keeps the grid elevation for the marker, while y1 is overwritten
                        ' with the label's row.
                        posY = CSng(gridItem.y1)
                        If gridItem.updown = 0 Then
                            ' Lower rows fill from the bottom up, bottomEL - downCount*400 and
                            ' rising by 400, in ascending list order. Their leader sits at the
                            ' left edge when the left bottom is lower; otherwise it sits at the
                            ' right edge, 1000 lower. downStartY ends as the highest lower grid.
                            downStartY = CSng(gridItem.y1)
                            If GRIDSTA(sta).LeftBottom < GRIDSTA(sta).RightBottom Then
                                gridItem.y1 = bottomEL - downCount * 400
                                posX = staL1 + 400
                            Else
                                gridItem.y1 = bottomEL - downCount * 400 - 1000
                                posX = staL2 - 400
                            End If
                            downCount -= 1
                        Else
                            ' upStartY keeps the first, and therefore lowest, upper grid. Upper
                            ' rows start at topEL + 500 and rise by 400, on the left when the left
                            ' top is higher and otherwise on the right, 1000 higher.
                            If upStartY = 0 Then upStartY = CSng(gridItem.y1)
                            If GRIDSTA(sta).LeftTOP > GRIDSTA(sta).RightTOP Then
                                gridItem.y1 = topEL + 500 + upCount * 400
                                posX = staL1 + 400
                            Else
                                gridItem.y1 = topEL + 500 + upCount * 400 + 1000
                                posX = staL2 - 400
                            End If
                            upCount += 1
                        End If
                        ' Marker: a filled circle of radius 38 on the grid line. The label sits
                        ' 100 to the right of the leader and 60 above its row, and is underlined
                        ' for label length times GridSize.
                        circleId = MakeEntities.DrawCircle(posX * Module1.Hscl, posY * Module1.Vscl, 38 * Module1.Hscl, 0, "DIMGRID")
                        MakeEntities.DrawSolid(circleId, "DIMGRID", 0, 0)
                        MakeEntities.DrawText((posX + 100) * Module1.Hscl, (gridItem.y1 + 60) * Module1.Vscl, label, TextHorizontalMode.TextLeft, TextVerticalMode.TextBottom, 0, Module1.GridSize, 0, "GRID", 0)
                        MakeEntities.DrawLine(posX * Module1.Hscl, gridItem.y1 * Module1.Vscl, posX * Module1.Hscl + label.Length * Module1.GridSize, gridItem.y1 * Module1.Vscl, 0, "DIMGRID")
                    Else
                        ' A label that fits is centred over the station midpoint, 60 above its own
                        ' grid line.
                        posX = (staL1 + staL2) / 2
                        MakeEntities.DrawText(posX * Module1.Hscl, (gridItem.y1 + 60) * Module1.Vscl, label, TextHorizontalMode.TextCenter, TextVerticalMode.TextBase, 0, Module1.GridSize, 0, "GRID", 0)
                    End If
                Next

                ' The vertical leader runs from the stored grid elevation to the far end of the
                ' stack. On the right-hand side it gets the same 1000 extension as the rows.
                If downStartY <> 0 Then
                    If GRIDSTA(sta).LeftBottom < GRIDSTA(sta).RightBottom Then
                        posX = staL1 + 400
                    Else
                        posX = staL2 - 400
                        downEndY -= 1000
                    End If
                    MakeEntities.DrawLine(posX * Module1.Hscl, downStartY * Module1.Vscl, posX * Module1.Hscl, downEndY * Module1.Vscl, 0, "DIMGRID")
                End If
                If upStartY <> 0 Then
                    If GRIDSTA(sta).LeftTOP > GRIDSTA(sta).RightTOP Then
                        posX = staL1 + 400
                    Else
                        posX = staL2 - 400
                        upEndY += 1000
                    End If
                    MakeEntities.DrawLine(posX * Module1.Hscl, upStartY * Module1.Vscl, posX * Module1.Hscl, upEndY * Module1.Vscl, 0, "DIMGRID")
                End If
                ' Reset so that the next station does not draw leaders from this station's values.
                downStartY = 0
                upStartY = 0
            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox("그리드 포설에서 " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws one brick outline from (x1,y1) to (x2,y2). When BrickRound is 2, the result is a
    ''' polyline with corners rounded at radius 50, and fg is always set to 1. Any other value draws
    ''' a square rectangle through DrawPLine, which sets fg; an fg of 0 returns the default
    ''' ObjectId. co is used only for the rectangle.
    ''' </summary>
    Public Function Brick(x1 As Double, y1 As Double, x2 As Double, y2 As Double, co As Object, la As String, BrickRound As Integer, ByRef fg As Integer) As ObjectId
        Dim result As ObjectId
        Dim pline As Polyline
        Dim plineId, rectId As ObjectId
        Dim pts As Point2dCollection

        If BrickRound = 2 Then
            pline = New Polyline()
            pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x1 + 50, y1), 0, 0, 0)
            ' A bulge of 0.4142, about tan(22.5°), makes the segment a quarter-circle arc. With
            ' x1<x2 and y1<y2 the path runs counterclockwise, so these arcs round the corners
            ' outward.
            pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x2 - 50, y1), 0.4142, 0, 0)
            pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x2, y1 + 50), 0, 0, 0)
            pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x2, y2 - 50), 0.4142, 0, 0)
            pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x2 - 50, y2), 0, 0, 0)
            pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x1 + 50, y2), 0.4142, 0, 0)
            pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x1, y2 - 50), 0, 0, 0)
            pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x1, y1 + 50), 0.4142, 0, 0)
            ' The outline ends on a copy of its first vertex instead of setting Closed.
            pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x1 + 50, y1), 0, 0, 0)
            pline.Layer = la
            plineId = MakeEntities.AddEntity(pline)
            fg = 1
            result = plineId
        Else
            pts = New Point2dCollection()
            pts.Add(New Point2d(x1, y1))
            pts.Add(New Point2d(x1, y2))
            pts.Add(New Point2d(x2, y2))
            pts.Add(New Point2d(x2, y1))
            pts.Add(New Point2d(x1, y1))
            rectId = MakeEntities.DrawPLine(pts, la, co, True, fg)
            If fg = 0 Then
                Return result
            End If
            result = rectId
        End If
        Return result
    End Function

    ''' <summary>
    ''' Draws one column of bricks at X=BS with width BRW, a brick every second course from LOW up
    ''' to TOP. BRKL(B) records the lowest brick and BRKT(T) the highest, then B and T advance and 1
    ''' is returned. If DrawPLine reports failure, it returns 0 at once, leaving B and T unchanged.
    ''' The BRH and BRW parameters hide the class members of the same name.
    ''' </summary>
    Private Function Draw_Brick(fg As Integer, S As Integer, ByRef B As Integer, ByRef T As Integer, BS As Double, BRH As Double, BRW As Double, TOP As Double, LOW As Double, ByRef TH As Double, ByRef BH As Double) As Integer
        Dim plineFg As Integer
        Dim pts(4, 1) As Double
        Dim curEL As Double = LOW
        BH = LOW
        BRKL(B).x1 = BS
        ' The right edge is rounded to 3 decimals with dhRound, both here and in BRKT.
        BRKL(B).x2 = CDbl(ezLib.ezFunction.dhRound(BS + BRW, 3))
        BRKL(B).y1 = BH
        BRKL(B).s = S
        BRKL(B).y2 = BH + BRH
        BRKL(B).s = B
        ' Because the test comes after the body, at least one brick is always recorded even when
        ' LOW + BRH exceeds TOP. Example: LOW 0, BRH 200, TOP 1000 gives bricks at 0, 400 and 800,
        ' and TH ends at 800.
        Do
            pts(0, 0) = BS * Module1.Hscl
            ' Y coordinates are taken relative to minEL with SubtractDec before Vscl is applied.
            pts(0, 1) = ezLib.ezFunction.SubtractDec(curEL, minEL) * Module1.Vscl
            pts(1, 0) = BS * Module1.Hscl
            pts(1, 1) = ezLib.ezFunction.SubtractDec(curEL + BRH, minEL) * Module1.Vscl
            pts(2, 0) = (BS + BRW) * Module1.Hscl
            pts(2, 1) = ezLib.ezFunction.SubtractDec(curEL + BRH, minEL) * Module1.Vscl
            pts(3, 0) = (BS + BRW) * Module1.Hscl
            pts(3, 1) = ezLib.ezFunction.SubtractDec(curEL, minEL) * Module1.Vscl
            pts(4, 0) = BS * Module1.Hscl
            pts(4, 1) = ezLib.ezFunction.SubtractDec(curEL, minEL) * Module1.Vscl
            ' With fgDrawBrick set, a brick is drawn whenever Draw_fg is 1; otherwise fg must also
            ' be 1. The course positions and records are updated even when nothing is drawn.
            If Module1.fgDrawBrick Then
                If Draw_fg = 1 Then
                    MakeEntities.DrawPLine(pts, "블럭", 0, False, plineFg, 0)
                    If plineFg = 0 Then
                        Return 0
                    End If
                End If
            Else
                If fg = 1 And Draw_fg = 1 Then
                    MakeEntities.DrawPLine(pts, "블럭", 0, False, plineFg, 0)
                    If plineFg = 0 Then
                        Return 0
                    End If
                End If
            End If
            TH = curEL
            curEL += BRH * 2
        Loop While curEL + BRH < TOP + 1
        BRKT(T).x1 = BS
        BRKT(T).x2 = CDbl(ezLib.ezFunction.dhRound(BS + BRW, 3))
        BRKT(T).y1 = TH
        BRKT(T).s = S
        BRKT(T).y2 = TH + BRH
        BRKT(T).s = T
        B += 1
        T += 1
        Return 1
    End Function

End Class
