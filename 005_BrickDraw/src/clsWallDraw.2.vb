' Turns a wall outline polyline and a table of station rows into drawing data. Station rows are
' scaled and chained into running lengths, and the GH, FH and, when flagged, ROAD and BH profile
' lines are drawn between stations. The outline is split into simplified top and bottom edge
' polylines. Heights at each station are read by casting a vertical line through the outline 0.1
' either side of it; these feed per-station top and bottom heights and the grid-span table. The
' sta and GRIDSTA arrays, Hscl, Vscl, minEL, fgROAD and fgBH are shared class state, so
' _Do_WallLineDraw must fill sta before the drawing and height methods read it.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports ezLib
Imports Acad_Draw
Imports Acad_Draw.CreateEntities

Partial Public Class clsWallDraw

    ''' <summary>
    ''' Splits WallOutLinePL at its leftmost and rightmost vertices into an upper and a lower edge
    ''' and stores them in WallTopLinePL and WallBottomLinePL, with redundant straight-run vertices
    ''' removed. It returns 1 on success and 0 when the split does not give exactly two wide pieces.
    ''' It also returns 0, the Integer default, after showing a caught exception's message.
    ''' </summary>
    Function TopLinePro() As Integer
        Try
            Dim p1 As Point3d, p2 As Point3d
            p1 = New Point3d
            p2 = New Point3d
            AcadUtility.GetPolyLineBox(WallOutLinePL, p1, p2)

            Dim pts As Point3dCollection = New Point3dCollection
            Dim pt As Point3d

            ' Only vertices lying exactly on the box's two vertical sides become split points; the
            ' Contains check keeps repeated vertices from adding duplicate split points.
            For Ax As Integer = 0 To WallOutLinePL.NumberOfVertices - 1
                pt = WallOutLinePL.GetPoint3dAt(Ax)

                If pt.X = p1.X Or pt.X = p2.X Then
                    If Not pts.Contains(pt) Then
                        pts.Add(pt)
                    End If
                End If
            Next

            Dim curves As DBObjectCollection = AcadUtility.SplitLinefromPoints(WallOutLinePL, pts)
            Dim LC As DBObjectCollection = New DBObjectCollection

            ' Pieces spanning 0.1 or less in X, such as the vertical end edges, are disposed. The
            ' rest are turned where needed so they run left to right, which makes vertex 0 the
            ' left end for the vertex pass below.
            For Each newP As Curve In curves
                If Math.Abs(newP.StartPoint.X - newP.EndPoint.X) > 0.1 Then
                    If newP.StartPoint.X > newP.EndPoint.X Then
                        LC.Add(AcadUtility.ReversePline(newP))
                    Else
                        LC.Add(newP)
                    End If
                Else
                    newP.Dispose()
                End If
            Next

            ' The split order does not say which piece is on top, so each is probed at the box's
            ' middle X, the first from the p2.Y side and the second from the p1.Y side. The piece
            ' whose point is higher becomes the top line.
            If LC.Count = 2 Then
                Dim TL As Curve, BL As Curve
                TL = LC(0)
                BL = LC(1)
                Dim P3 As Point3d
                P3 = TL.GetClosestPointTo(New Point3d((p1.X + p2.X) / 2, p2.Y, 0), kYAxis, False)
                Dim p4 As Point3d
                p4 = BL.GetClosestPointTo(New Point3d((p1.X + p2.X) / 2, p1.Y, 0), kYAxis, False)

                If P3.Y > p4.Y Then
                    Me.WallTopLinePL = TL
                    Me.WallBottomLinePL = BL
                Else
                    Me.WallTopLinePL = BL
                    Me.WallBottomLinePL = TL
                End If

                ' Rebuilds the top edge from its first vertex, the filtered middle vertices and
                ' its end point; the old polyline is disposed once replaced.
                Dim NPL As Polyline = New Polyline
                Dim OPL As Polyline = Me.WallTopLinePL
                Dim PT17 As Point2d = OPL.GetPoint2dAt(0)
                NPL.AddVertexAt(NPL.NumberOfVertices, PT17, 0, 0, 0)

                Dim PT18 As Point2d
                Dim PT18B As Point2d
                For Ax As Integer = 1 To OPL.NumberOfVertices - 2
                    PT18 = OPL.GetPoint2dAt(Ax)
                    PT18B = OPL.GetPoint2dAt(Ax + 1)
                    ' A vertex is dropped only when it shares X, or shares Y, with both the last
                    ' kept vertex and the next vertex (within 0.00001). This drops middle points of straight
                    ' horizontal or vertical runs. For example, with (0,0) kept, (5,0) here and
                    ' (10,0) next, Y is shared, so (5,0) is skipped. The first and end points are
                    ' always kept.
                    If (Math.Abs(PT17.X - PT18B.X) > 0.00001 Or Math.Abs(PT17.X - PT18.X) > 0.00001) And (Math.Abs(PT17.Y - PT18B.Y) > 0.00001 Or Math.Abs(PT17.Y - PT18.Y) > 0.00001) Then
                        PT17 = PT18
                        NPL.AddVertexAt(NPL.NumberOfVertices, PT18, 0, 0, 0)
                    End If
                Next
                NPL.AddVertexAt(NPL.NumberOfVertices, OPL.EndPoint.Convert2d(New Plane), 0, 0, 0)
                Me.WallTopLinePL = NPL
                OPL.Dispose()

                ' The bottom edge gets the same vertex filtering, is put on the layer named here
                ' and is added to the drawing, which the top edge is not in this method.
                Dim NPL_B As Polyline = New Polyline
                Dim OPL_B As Polyline = Me.WallBottomLinePL
                Dim PT_B17 As Point2d = OPL_B.GetPoint2dAt(0)
                NPL_B.AddVertexAt(NPL_B.NumberOfVertices, PT_B17, 0, 0, 0)

                Dim PT_B18 As Point2d
                Dim PT_B18B As Point2d
                For Ax As Integer = 1 To OPL_B.NumberOfVertices - 2
                    PT_B18 = OPL_B.GetPoint2dAt(Ax)
                    PT_B18B = OPL_B.GetPoint2dAt(Ax + 1)
                    If (Math.Abs(PT_B17.X - PT_B18B.X) > 0.00001 Or Math.Abs(PT_B17.X - PT_B18.X) > 0.00001) And (Math.Abs(PT_B17.Y - PT_B18B.Y) > 0.00001 Or Math.Abs(PT_B17.Y - PT_B18.Y) > 0.00001) Then
                        PT_B17 = PT_B18
                        NPL_B.AddVertexAt(NPL_B.NumberOfVertices, PT_B18, 0, 0, 0)
                    End If
                Next
                NPL_B.AddVertexAt(NPL_B.NumberOfVertices, OPL_B.EndPoint.Convert2d(New Plane), 0, 0, 0)
                NPL_B.Layer = "하단선"
                Acad_Draw.CreateEntities.MakeEntities.AddEntity(NPL_B)
                Me.WallBottomLinePL = NPL_B
                OPL_B.Dispose()
            Else
                Return 0
            End If

            Return 1
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Locks the active document and loads each WallDatas row into the 1-based sta array, scaling
    ''' every numeric field by 1000, so 2.5 becomes 2500. It then resets scale and elevation
    ''' offsets, adds layers and draws the profile lines. The lock is released at the end whether or
    ''' not an error was caught.
    ''' </summary>
    Sub _Do_WallLineDraw(DRAW As Integer)
        Dim acLckDoc As DocumentLock = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.LockDocument()
        Try
            ProgressBarDo(5)
            ' Sized to Count so indices 1..Count hold rows and index 0 stays unused; GRIDSTA is
            ' sized the same way for grid stations.
            ReDim sta(WallDatas.Count)
            ReDim GRIDSTA(GridStns.Count)
            Dim pld As Object
            For Ax As Integer = 1 To WallDatas.Count
                pld = WallDatas.Item(Ax)
                sta(Ax).STA1 = pld(0)
                sta(Ax).ROAD = Val(pld(1)) * 1000
                sta(Ax).FH = Val(pld(2)) * 1000
                sta(Ax).GH = Val(pld(3)) * 1000
                sta(Ax).BH = Val(pld(4)) * 1000
                sta(Ax).LENGTH = Val(pld(5)) * 1000
                sta(Ax).DIS = Val(pld(5)) * 1000
                sta(Ax).EMBED = Val(pld(6)) * 1000    '매몰
                ' The flags are only set here, never cleared, so one nonzero ROAD or BH value in
                ' any row turns on that profile line for every span.
                If Not sta(Ax).ROAD = 0 Then fgROAD = True
                If Not sta(Ax).BH = 0 Then fgBH = True
            Next

            Hscl = 1
            Vscl = 1

            ProgressBarDo(10)

            minEL = 0
            maxEL = 0

            ' Turns per-row distances into running totals while DIS keeps each row's own distance;
            ' distances 0, 10 and 12 give LENGTH 0, 10000 and 22000.
            For Ax As Integer = 2 To WallDatas.Count
                sta(Ax).LENGTH = sta(Ax).LENGTH + sta(Ax - 1).LENGTH
            Next
            STA_Count = WallDatas.Count

            Call AddLayer(FACIA_TYPE)

            ProgressBarDo(90)

            Call Draw_WallLine()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Runs even after a caught exception, so the document lock is always released.
        acLckDoc.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the facing as bricks when FACIA_TYPE is 0 and as panels otherwise, returning 0 at once
    ''' if that drawing returns 0; with DRAW = 1 it also redraws the profile lines.
    ''' </summary>
    Private Function DrawFacia(DRAW As Integer) As Integer
        If FACIA_TYPE = 0 Then
            If DrawBrick(0) = 0 Then Return 0
        Else
            If DrawPanel(0) = 0 Then Return 0
        End If

        If DRAW = 1 Then
            Call Draw_WallLine()
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Draws one segment per neighbouring station pair, from sta(1)-sta(2) up to
    ''' sta(Count-1)-sta(Count). X is the running length times Hscl, and Y is the height less minEL
    ''' times Vscl.
    ''' </summary>
    Private Sub Draw_WallLine()
        Dim X1 As Double, X2 As Double
        Dim Y1 As Double, Y2 As Double
        For Ax As Integer = 1 To sta.Length - 2
            X1 = sta(Ax).LENGTH * Hscl
            X2 = sta(Ax + 1).LENGTH * Hscl
            Y1 = (sta(Ax).GH - minEL) * Vscl
            Y2 = (sta(Ax + 1).GH - minEL) * Vscl
            MakeEntities.DrawLine(X1, Y1, X2, Y2, 0, "cen")

            Y1 = (sta(Ax).FH - minEL) * Vscl
            Y2 = (sta(Ax + 1).FH - minEL) * Vscl
            MakeEntities.DrawLine(X1, Y1, X2, Y2, 0, "cen")

            If fgROAD Then
                Y1 = (sta(Ax).ROAD - minEL) * Vscl
                Y2 = (sta(Ax + 1).ROAD - minEL) * Vscl
                MakeEntities.DrawLine(X1, Y1, X2, Y2, 0, "cen")
            End If

            If fgBH Then

                Y1 = (sta(Ax).BH - minEL) * Vscl
                Y2 = (sta(Ax + 1).BH - minEL) * Vscl
                MakeEntities.DrawLine(X1, Y1, X2, Y2, 0, "cen")
            End If

        Next

    End Sub

    ''' <summary>
    ''' For every station, reads the outline's top and bottom heights just left and right of it into
    ''' HTOP and HLOW, and draws a vertical line at interior stations. It then builds the GRIDSTA
    ''' spans between consecutive grid stations with their end lengths and heights, and always
    ''' returns 1.
    ''' </summary>
    Function getGridStaHeight() As Integer
        Dim Y1 As Single, Y2 As Single
        Dim S As Single

        Dim B1 As Double
        Dim B2 As Double
        Dim Hb2 As Double

        For Ax As Integer = 1 To sta.Length - 1
            Dim FH(1) As Double, BH(1) As Double

            Dim Ha1 As Double, Ha2 As Double
            Dim obj As Collection = getWallFH(sta(Ax).LENGTH)
            Dim obj2 As Collection = getWallBH(sta(Ax).LENGTH)

            For B As Integer = 1 To obj.Count

                FH(B - 1) = obj.Item(B)
            Next

            For B As Integer = 1 To obj2.Count
                BH(B - 1) = obj2.Item(B)
            Next

            ' With a single sample both sides use it; with none, FH(0) stays 0.
            Ha1 = FH(0)
            If obj.Count = 1 Then
                Ha2 = Ha1
            Else
                Ha2 = FH(1)
            End If

            ' A DIS of 0 puts the station at the same length as the one before, so the right-side
            ' sample is taken as its height; otherwise the left-side sample is used.
            If sta(Ax).DIS = 0 Then
                B2 = Ha2
            Else
                B2 = Ha1
            End If

            sta(Ax).HTOP = B2
            B1 = BH(0)

            If obj2.Count = 1 Then
                Hb2 = B1
            Else
                Hb2 = BH(1)
            End If

            If sta(Ax).DIS = 0 Then
                B2 = Hb2
            Else
                B2 = B1
            End If
            sta(Ax).HLOW = B2

            ' Skips the first, last and zero-distance stations. The line runs from the lower of
            ' the two top samples down to the higher of the two bottom samples, so tops 3000/2800
            ' and bottoms 0/200 give a line from 2800 to 200.
            If Ax <> 1 And Ax <> sta.Length - 1 And Not sta(Ax).DIS = 0 Then
                S = sta(Ax).LENGTH * Hscl

                Y1 = IIf(Ha1 < Ha2, Ha1, Ha2)
                Y2 = IIf(B1 > Hb2, B1, Hb2)
                Y1 = (Y1 - minEL) * Vscl
                Y2 = (Y2 - minEL) * Vscl

                MakeEntities.DrawLine(S, Y1, S, Y2, 0, "HID")
            End If
        Next

        ' Each search starts at the grid index, so a grid station is expected no earlier in sta
        ' than its own position. With no Exit For, the last matching station fills STA1 and
        ' LENGTH.
        For Ax As Integer = 1 To GridStns.Count - 1
            For A As Integer = Ax To sta.Length - 1
                If sta(A).STA1 = GridStns.Item(Ax) Then
                    GRIDSTA(Ax).STA1 = sta(A).STA1
                    GRIDSTA(Ax).LENGTH = sta(A).LENGTH
                End If
            Next

            For A As Integer = Ax To sta.Length - 1
                If sta(A).STA1 = GridStns.Item(Ax + 1) Then
                    GRIDSTA(Ax).STA2 = sta(A).STA1
                End If
            Next
        Next

        For Ax As Integer = 1 To GRIDSTA.Length - 2
            For A As Integer = Ax To sta.Length - 1
                If sta(A).STA1 = GRIDSTA(Ax).STA1 Then
                    GRIDSTA(Ax).LeftTOP = sta(A).HTOP
                    GRIDSTA(Ax).LeftBottom = sta(A).HLOW
                    GRIDSTA(Ax).L1 = sta(A).LENGTH
                End If
            Next
        Next

        ' This loop exits on the first match, so for a repeated station name the right end takes
        ' the first such row while the left end above takes the last.
        For Ax As Integer = 1 To GRIDSTA.Length - 2
            For A As Integer = Ax To sta.Length - 1
                If sta(A).STA1 = GRIDSTA(Ax).STA2 Then
                    GRIDSTA(Ax).RightTOP = sta(A).HTOP
                    GRIDSTA(Ax).RightBottom = sta(A).HLOW
                    GRIDSTA(Ax).L2 = sta(A).LENGTH
                    Exit For
                End If
            Next
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Samples the outline's top height 0.1 before and after the given length. The collection holds
    ''' 0, 1 or 2 values, with the before-sample first when both succeed; getWallBH does the same
    ''' for the bottom height.
    ''' </summary>
    Function getWallFH(sta As Double) As Collection
        Dim OBJ As Collection = New Collection
        Dim FH As Double

        If getWallHeight(sta - 0.1, 1, FH) = 1 Then
            OBJ.Add(FH)
        End If

        If getWallHeight(sta + 0.1, 1, FH) = 1 Then
            OBJ.Add(FH)
        End If

        Return OBJ
    End Function

    Function getWallBH(sta As Double) As Collection
        Dim OBJ As Collection = New Collection
        Dim BH As Double

        If getWallHeight(sta - 0.1, 0, BH) = 1 Then
            OBJ.Add(BH)
        End If

        If getWallHeight(sta + 0.1, 0, BH) = 1 Then
            OBJ.Add(BH)
        End If

        Return OBJ
    End Function

    ''' <summary>
    ''' Casts a vertical Xline at X = sta through the outline and collects the distinct intersection
    ''' Ys in ascending order. It returns 1 with the lowest Y for index 0, or the highest for any
    ''' other index, rounded to 4 places plus minEL; intersections at 0, 1500 and 3000 give 0 or
    ''' 3000. With fewer than two distinct Ys it returns 0 and leaves Y unchanged.
    ''' </summary>
    Private Function getWallHeight(sta As Double, index As Integer, ByRef Y As Double) As Integer
        If WallOutLinePL Is Nothing Then Return 0
        Dim SL As SortedList(Of Double, Double) = New SortedList(Of Double, Double)
        Dim pt As Point3d
        Dim XL As Xline = New Xline
        XL.BasePoint = New Point3d(sta, 0, 0)
        XL.UnitDir = New Vector3d(0, 1, 0)
        Dim om3ds As Point3dCollection = New Point3dCollection
        WallOutLinePL.IntersectWith(XL, Intersect.OnBothOperands, om3ds, IntPtr.Zero, IntPtr.Zero)

        XL.Dispose()

        For Each obj As Point3d In om3ds
            pt = obj
            If Not SL.ContainsKey(pt.Y) Then
                SL.Add(pt.Y, pt.Y)
            End If
        Next

        If SL.Count > 1 Then
            If index = 0 Then Y = Math.Round(SL.Values.Item(index), 4) + minEL
            If Not index = 0 Then Y = Math.Round(SL.Values.Item(SL.Count - 1), 4) + minEL
            Return 1
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Builds a closed rectangle from two opposite corners, visiting (x1,y1), (x1,y2), (x2,y2),
    ''' (x2,y1); it is not added to the drawing.
    ''' </summary>
    Public Shared Function Pline(x1#, y1#, x2#, y2#) As Polyline
        Dim PL As Polyline
        PL = New Polyline

        PL.AddVertexAt(PL.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
        PL.AddVertexAt(PL.NumberOfVertices, New Point2d(x1, y2), 0, 0, 0)
        PL.AddVertexAt(PL.NumberOfVertices, New Point2d(x2, y2), 0, 0, 0)
        PL.AddVertexAt(PL.NumberOfVertices, New Point2d(x2, y1), 0, 0, 0)

        PL.Closed = True

        Return PL
    End Function


    ''' <summary>
    ''' Builds a closed polyline through the points in order, dropping their Z values; Closed joins
    ''' the last point back to the first, so no closing vertex is added.
    ''' </summary>
    Public Shared Function Pline(pts As Point3dCollection) As Polyline
        Dim PL As Polyline
        PL = New Polyline
        For Ax As Integer = 0 To pts.Count - 1
            PL.AddVertexAt(Ax, New Point2d(pts(Ax).X, pts(Ax).Y), 0, 0, 0)
        Next

        PL.Closed = True
        Return PL
    End Function


End Class
