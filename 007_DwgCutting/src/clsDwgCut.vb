' Splits a long profile drawing into sheets, one per station range, stacked above the original.
' Each Do_ProfileCutting pass reads the drawing extents and copies the frame entities onto every
' sheet. It then gathers the entities in a widened window around the range and hands them to
' Read_dwg, which clones and trims them by type and layer and moves the clones with BoxMove. GetY,
' GetSt and GetEt clip line segments by linear interpolation. getHBlock gives the Y span used to
' place the vertical "MATCH LINE" labels at cut edges. Each sheet's content lands 30000 further
' right than the previous one, lifted by the drawing height plus 30000.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports System.Runtime.InteropServices
Imports Acad_Draw
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application
''' <summary>
''' The class keeps no state of its own; the drawing methods work directly on the active document
''' and its current space.
''' </summary>
Public Class clsDwgCut
    ''' <summary>
    ''' Sheet i spans dCutDrawSta(i) to dCutDrawSta(i+1) for i from 1 to Length-2. The first entry
    ''' only feeds the X offset of sheet 1, and the last only closes the final range. An array with
    ''' fewer than three entries cuts nothing. Stations are compared directly with X coordinates
    ''' inside Read_dwg.
    ''' </summary>
    Public Sub Do_ProfileCutting(ByVal dCutDrawSta() As Double)
        ' Held for the whole run and released on every exit from this method, including the early
        ' Exit Sub inside the loop.
        Dim DocumentLock As DocumentLock = Application.DocumentManager.MdiActiveDocument.LockDocument

        Call ezLib.Zoom.ZoomExtents()


        Dim extmin As Point3d = Application.GetSystemVariable("EXTMIN")        '도면 영역 좌하단
        Dim extmax As Point3d = Application.GetSystemVariable("EXTMAX")        '도면 영역 우상단

        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        ' Entities on the SCALE, TABLE1 and TEXT layers form the frame copied whole onto every
        ' sheet; without any of them nothing is cut.
        Dim selection As PromptSelectionResult = ezLib.SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE,LINE,TEXT,MTEXT", "SCALE,TABLE1,TEXT", -1) '기존 스케일, TABLE1


        If selection.Status <> PromptStatus.OK Then DocumentLock.Dispose() : Exit Sub
        Dim objIDs() As ObjectId = selection.Value.GetObjectIds()

        ' TABLE2 is optional: an empty array just gives Read_dwg nothing to do. Its lines are not
        ' copied in place but rebuilt at each sheet's right edge.
        Dim selection2 As PromptSelectionResult = ezLib.SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE,LINE,TEXT,MTEXT", "TABLE2", -1) '기존 TABLE2
        Dim objIDs2() As ObjectId = If(selection2.Status = PromptStatus.OK, selection2.Value.GetObjectIds(), New ObjectId() {})


        Dim distX As Double = extmax.X - extmin.X
        Dim distY As Double = extmax.Y - extmin.Y
        Dim basex As Double = extmin.X
        Dim basept As Point3d
        Dim fence As Point3d
        Dim fence2 As Point3d

        For i As Integer = 1 To dCutDrawSta.Length - 2
            Dim x As Double
            ' The window reaches 300 left and 3000 right of the sheet so rotated DTXT texts up to
            ' 3000 past the end reach Read_dwg. Read_dwg does the exact clipping. TABLE2 stays out:
            ' its lines come once, from the TABLE2 pass below.
            fence = New Point3d(dCutDrawSta(i) - 300, extmin.Y - 500, 0)
            fence2 = New Point3d(dCutDrawSta(i + 1) + 3000, extmax.Y + 500, 0)
            Dim sSet As PromptSelectionResult = ezLib.SelectSet.GetEntitysCrossingWindow("*", "~TABLE2", fence, fence2, -1)
            If sSet.Status <> PromptStatus.OK Then DocumentLock.Dispose() : Exit Sub
            Dim objIDs3() As ObjectId = sSet.Value.GetObjectIds() '패치 잡을 영역
            ' Worked example with extmin.X = 0 and stations {0, 100, 500, 900}: sheet 1 gets x =
            ' 100, and since content moves by x - extmin.X - station, it keeps its X. basex
            ' becomes 30100, sheet 2 gets x = 30500, and its content shifts right by exactly
            ' 30000.
            x = basex + dCutDrawSta(i) - dCutDrawSta(i - 1)
            If i = 0 Then x = basex
            ' Content Y moves by basept.Y - extmin.Y, which is the drawing height plus 30000, so
            ' sheets never overlap the source.
            basept = New Point3d(x, extmax.Y + 30000, 0)

            Dim fence3 As New Point3dCollection
            Dim p As Double = dCutDrawSta(i)
            ' The fence 20 past the cut start catches the 블럭 polylines just inside the sheet,
            ' whose height places the left label.
            If p > 0 Then 'p = 0은 왼족 표 있는 곳
                fence3.Add(New Point3d(p + 20, extmin.Y, 0))
                fence3.Add(New Point3d(p + 20, extmax.Y, 0))
                Dim selection3 As PromptSelectionResult = ezLib.SelectSet.SelectFence(fence3, "LWPOLYLINE,POLYLINE", "블럭", -1)
                ' A failed or empty fence ends the loop, so no later sheet is cut either; the zoom
                ' and lock release after the loop still run.
                If selection3.Status <> PromptStatus.OK Then Exit For
                Dim objIDs4() As ObjectId = selection3.Value.GetObjectIds()
                If objIDs4.Length = 0 Then Exit For
                Dim minH, maxH As Double
                getHBlock(objIDs4, minH, maxH)
                Dim dPt As Point3d
                ' The -p + p cancels, since station p lands at basept.X - extmin.X. The label
                ' therefore sits 300 left of the sheet's start, at the mid-height of the crossed
                ' polylines.
                dPt = New Point3d(basept.X - extmin.X - p + p - 300, basept.Y - extmin.Y + (maxH + minH) / 2, 0)
                Dim id = CreateEntities.MakeEntities.DrawText(dPt, "MATCH LINE", 1, 2, Math.PI / 2, 300, 256, "HID")
            End If
            ' The frame copy is displaced so that extmin lands on basept.
            CopyMove(objIDs, extmin.GetVectorTo(basept))
            ' Moving from PS to basept puts the cut start, at the bottom of the extents, at the
            ' sheet's left side.
            Dim PS As Point3d = New Point3d(extmin.X + dCutDrawSta(i), extmin.Y, 0)
            Read_dwg(objIDs3, dCutDrawSta(i), dCutDrawSta(i + 1), PS.GetVectorTo(basept), i)
            Read_dwg(objIDs2, dCutDrawSta(i), dCutDrawSta(i + 1), PS.GetVectorTo(basept), i)
            fence3.Clear()
            ' The right fence is 30 past the end station, just outside the range.
            fence3.Add(New Point3d(30 + dCutDrawSta(i + 1), extmin.Y, 0))
            fence3.Add(New Point3d(30 + dCutDrawSta(i + 1), extmax.Y, 0))
            Dim selection4 As PromptSelectionResult = ezLib.SelectSet.SelectFence(fence3, "LWPOLYLINE,POLYLINE", "블럭", -1)
            If selection4.Status = PromptStatus.OK Then
                Dim objIDs5() As ObjectId = selection4.Value.GetObjectIds()
                If objIDs5.Length > 0 Then
                    Dim minH, maxH As Double
                    getHBlock(objIDs5, minH, maxH)
                    Dim dPt As Point3d
                    ' The X works out to where dCutDrawSta(i+1) lands on the sheet, plus 300,
                    ' mirroring the left label.
                    dPt = New Point3d(basept.X - extmin.X - p + 300 + dCutDrawSta(i + 1), basept.Y - extmin.Y + (maxH + minH) / 2, 0)
                    CreateEntities.MakeEntities.DrawText(dPt, "MATCH LINE", 1, 2, Math.PI / 2, 300, 256, "HID")
                End If
            End If
            ' The next sheet's x is this x plus 30000 plus the next range width, giving the
            ' constant 30000 shift shown above.
            basex = x + 30000
        Next
        Call ezLib.Zoom.ZoomExtents()
        DocumentLock.Dispose()
    End Sub


    ''' <summary>
    ''' A fixed-width variant cuts sheets of length × 1000 units from X = 0 to EXTMAX.X. Unlike the
    ''' station overload, it takes no document lock of its own, and its window selection has no type
    ''' or layer filter.
    ''' </summary>
    Public Sub Do_ProfileCutting(ByVal length As Integer)

        Call ezLib.Zoom.ZoomExtents()

        Dim extmin As Point3d = Application.GetSystemVariable("EXTMIN")        '도면 영역 좌하단
        Dim extmax As Point3d = Application.GetSystemVariable("EXTMAX")        '도면 영역 우상단

        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim selection As PromptSelectionResult = ezLib.SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE,LINE,TEXT,MTEXT", "SCALE,TABLE1,TEXT", -1) '기존 스케일, TABLE1


        If selection.Status <> PromptStatus.OK Then Exit Sub
        Dim objIDs() As ObjectId = selection.Value.GetObjectIds()

        Dim selection2 As PromptSelectionResult = ezLib.SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE,LINE,TEXT,MTEXT", "TABLE2", -1) '기존 TABLE2
        Dim objIDs2() As ObjectId = If(selection2.Status = PromptStatus.OK, selection2.Value.GetObjectIds(), New ObjectId() {})

        Dim distX As Double = extmax.X - extmin.X
        Dim distY As Double = extmax.Y - extmin.Y
        Dim basex As Double = extmin.X
        Dim basept As Point3d
        Dim fence As Point3d
        Dim fence2 As Point3d
        Dim cw As New CreateEntities.MakeEntities()
        Dim minH, maxH As Integer
        ' For example, length = 5 gives i = 0, 5000 and 10000. The first sheet keeps its X; for i
        ' = 5000, x = extmin.X + 35000, so content shifts right by 30000, and by 60000 at i =
        ' 10000.
        For i As Integer = 0 To extmax.X Step length * 1000
            Dim x As Double
            x = basex + length * 1000
            If i = 0 Then x = basex
            basept = New Point3d(x, extmax.Y + 30000, 0)

            Dim fence3 As New Point3dCollection
            ' The first sheet starts at X = 0 and gets no left label.
            If i > 0 Then
                fence3.Add(New Point3d(i + 10, extmin.Y, 0))
                fence3.Add(New Point3d(i + 10, extmax.Y, 0))
                Dim selection3 As PromptSelectionResult = ezLib.SelectSet.SelectFence(fence3, "LWPOLYLINE,POLYLINE", "블럭", -1)
                If selection3.Status <> PromptStatus.OK Then Exit For
                Dim objIDs4() As ObjectId = selection3.Value.GetObjectIds()
                ' As in the station overload, a missing block at a cut edge stops all remaining
                ' sheets.
                If objIDs4.Length = 0 Then Exit For
                getHBlock(objIDs4, minH, maxH)
                Dim dPt As Point3d
                ' The -i + i cancels: the label sits 300 left of where station i lands on the
                ' sheet.
                dPt = New Point3d(basept.X - extmin.X - i + i - 300, basept.Y - extmin.Y + (maxH + minH) / 2, 0)
                Dim id = CreateEntities.MakeEntities.DrawText(dPt, "MATCH LINE", 1, 2, Math.PI / 2, 300, 256, "HID")
            End If
            fence = New Point3d(i - 300, extmin.Y - 500, 0)
            fence2 = New Point3d(i + length * 1000 + 3000, extmax.Y + 500, 0)
            Dim sSet As PromptSelectionResult = ezLib.SelectSet.GetEntitysCrossingWindow(fence, fence2)
            ' A failed window selection also ends the loop rather than skipping the sheet.
            If sSet.Status <> PromptStatus.OK Then Exit For
            Dim objIDs3() As ObjectId = sSet.Value.GetObjectIds()

            CopyMove(objIDs, extmin.GetVectorTo(basept))
            Dim PS As Point3d = New Point3d(extmin.X + i, extmin.Y, 0)
            Read_dwg(objIDs3, i, i + length * 1000, PS.GetVectorTo(basept), 0)
            Read_dwg(objIDs2, i, i + length * 1000, PS.GetVectorTo(basept), 0)
            fence3.Clear()
            ' The right fence here is 20 past the range end; the station overload uses 30.
            fence3.Add(New Point3d(i + 20 + length * 1000, extmin.Y, 0))
            fence3.Add(New Point3d(i + 20 + length * 1000, extmax.Y, 0))
            Dim selection4 As PromptSelectionResult = ezLib.SelectSet.SelectFence(fence3, "LWPOLYLINE,POLYLINE", "블럭", -1)
            If selection4.Status = PromptStatus.OK Then
                Dim objIDs5() As ObjectId = selection4.Value.GetObjectIds()
                If objIDs5.Length > 0 Then
                    getHBlock(objIDs5, minH, maxH)
                    Dim dPt As Point3d
                    ' Puts the label 300 right of where the range end lands on the sheet.
                    dPt = New Point3d(basept.X - extmin.X - i + i + 300 + length * 1000, basept.Y - extmin.Y + (maxH + minH) / 2, 0)
                    CreateEntities.MakeEntities.DrawText(dPt, "MATCH LINE", 1, 2, Math.PI / 2, 300, 256, "HID")
                End If
            End If
            basex = x + 30000
        Next
        Call ezLib.Zoom.ZoomExtents()

    End Sub

    ''' <summary>
    ''' Clones the given entities that belong to [Start_station, end_station], trimming some of them
    ''' to that range. The clones are appended to current space in one transaction, then all moved
    ''' together by disp through BoxMove. The source entities are only read, never changed.
    ''' </summary>
    Private Function Read_dwg(ByVal idarray() As ObjectId, ByVal Start_station As Double, ByVal end_station As Double, ByVal disp As Vector3d, ByVal cut As Integer)
        Dim DocumentLock As DocumentLock = Application.DocumentManager.MdiActiveDocument.LockDocument
        Try

            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
            Dim acCurDb As Database = acDoc.Database
            Dim ids As New ObjectIdCollection
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                Dim acBlkTbl As BlockTableRecord
                acBlkTbl = acTrans.GetObject(acCurDb.CurrentSpaceId, OpenMode.ForWrite)
                For Each id As ObjectId In idarray
                    ' Lets pending Windows messages be processed between entities during long
                    ' runs.
                    System.Windows.Forms.Application.DoEvents()
                    Dim ent As Entity = acTrans.GetObject(id, OpenMode.ForWrite, False)
                    ' Dispatch is on the runtime class name. Only DBText, Line, lightweight
                    ' Polyline, Circle and AlignedDimension are cloned; MText and every other type
                    ' are skipped.
                    Dim entName As String = ent.GetType().Name.ToString
                    Dim iss As Integer = 0
                    Select Case entName
                        Case "DBText"
                            Dim newText As DBText
                            Dim ent2 As DBText = ent
                            ' TEXT and SCALE texts belong to the frame. Adding Start_station
                            ' cancels the station part of disp, so a text at X = 50 ends at 50 +
                            ' basept.X - extmin.X, the same offset as the frame copy.
                            If ent2.Visible = True And (UCase(ent2.Layer) = "TEXT" Or UCase(ent2.Layer) = "SCALE") Then
                                newText = ent2.Clone()
                                newText.Position = New Point3d(ent2.Position.X + Start_station, ent2.Position.Y, 0)
                                newText.AlignmentPoint = New Point3d(ent2.AlignmentPoint.X + Start_station, ent2.AlignmentPoint.Y, 0)
                                iss = 1
                            ElseIf ent2.Visible = True And (UCase(ent2.Layer) = "DTXT") Then
                                ' Rotated DTXT texts may start up to 3000 past the end station,
                                ' matching the wider selection window; level ones must lie inside
                                ' the range.
                                If ent2.Rotation > 0 And Start_station <= ent2.Position.X And ent2.Position.X < end_station + 3000 Then
                                    newText = ent2.Clone()
                                    iss = 1
                                ElseIf ent2.Rotation = 0 And Start_station <= ent2.Position.X And ent2.Position.X <= end_station Then
                                    newText = ent2.Clone()
                                    iss = 1
                                End If
                            Else
                                ' Every other text, including invisible ones on the layers above,
                                ' is kept from 300 before the start to 150 past the end.
                                If Start_station - 300 <= ent2.Position.X And ent2.Position.X <= end_station + 150 Then
                                    newText = ent2.Clone()
                                    iss = 1
                                End If
                            End If
                            If iss = 1 Then
                                acBlkTbl.AppendEntity(newText)
                                acTrans.AddNewlyCreatedDBObject(newText, True)
                                ids.Add(newText.ObjectId)
                            End If
                        Case "Line"
                            ' A line is kept unless a branch below clears iss.
                            iss = 1
                            Dim newline As Line
                            Dim ent2 As Line = ent
                            ' TABLE1 and SCALE compare case-insensitively; the TABLE2, TABLE, DIM,
                            ' HID and FLAG tests below are exact-case.
                            If ent2.Visible = True And (UCase(ent2.Layer) = "TABLE1" Or UCase(ent2.Layer) = "SCALE") Then
                                newline = ent2.Clone()
                                newline.StartPoint = New Point3d(ent2.StartPoint.X + Start_station, ent2.StartPoint.Y, 0)
                                newline.EndPoint = New Point3d(ent2.EndPoint.X + Start_station, ent2.EndPoint.Y, 0)
                            ElseIf ent2.Visible = True And ent2.Layer = "TABLE2" Then
                                newline = ent2.Clone()
                                ' Each TABLE2 line becomes vertical at end_station + 1000 with its
                                ' own Y values, forming a right-edge column 1000 past the sheet
                                ' end.
                                newline.StartPoint = New Point3d(end_station + 1000, ent2.StartPoint.Y, 0)
                                newline.EndPoint = New Point3d(end_station + 1000, ent2.EndPoint.Y, 0)
                            ElseIf ent2.Visible = True And ent2.Layer = "TABLE" Then
                                newline = ent2.Clone()
                                newline.StartPoint = New Point3d(ent2.StartPoint.X + Start_station, ent2.StartPoint.Y, 0)
                                ' The left end moves with the frame, as TABLE1 does; the right end
                                ' stretches to the TABLE2 column at end_station + 1000.
                                newline.EndPoint = New Point3d(end_station + 1000, ent2.EndPoint.Y, 0)
                            ElseIf ent2.Visible = True And (ent2.Layer = "DIM" Or ent2.Layer = "HID" Or ent2.Layer = "FLAG") Then
                                ' Kept whole when the start point lies in the range within 0.001;
                                ' the end point is neither checked nor trimmed.
                                If Start_station - ent2.StartPoint.X > 0.001 Or ent2.StartPoint.X - end_station > 0.001 Then
                                    iss = 0
                                Else
                                    newline = ent2.Clone()
                                End If
                            Else
                                Dim sp(2) As Double
                                Dim ep(2) As Double
                                sp(0) = ent2.StartPoint.X
                                sp(1) = ent2.StartPoint.Y
                                ep(0) = ent2.EndPoint.X
                                ep(1) = ent2.EndPoint.Y
                                ' Other lines, and invisible ones on the layers above, are clipped
                                ' by GetY, which also decides iss.
                                Me.GetY(sp, ep, Start_station, end_station, iss)
                                newline = ent2.Clone()
                                newline.StartPoint = New Point3d(sp(0), sp(1), 0)
                                newline.EndPoint = New Point3d(ep(0), ep(1), 0)
                            End If
                            If iss = 1 Then
                                acBlkTbl.AppendEntity(newline)
                                acTrans.AddNewlyCreatedDBObject(newline, True)
                                ids.Add(newline.ObjectId)
                            End If
                        Case "Polyline"
                            Dim ent2 As Polyline = ent
                            ' Only polylines on these block layers are copied. Vertices 1 and 2
                            ' give the left and right X, vertices 0, 1 and 4 form the left edge,
                            ' and vertices 2 and 3 form the right edge. A polyline with fewer than
                            ' five vertices throws into the Catch below.
                            If ent2.Layer = "블럭" Or ent2.Layer = "마감" Or UCase(ent2.Layer) = UCase("CAPBLOCK") Or UCase(ent2.Layer) = UCase("블럭2") Then
                                iss = 1
                                Dim NewPoly As Polyline
                                If Start_station <= ent2.GetPoint2dAt(1).X And ent2.GetPoint2dAt(2).X <= end_station Then
                                    NewPoly = ent2.Clone
                                ElseIf ent2.GetPoint2dAt(1).X < end_station And end_station <= ent2.GetPoint2dAt(2).X Then
                                    NewPoly = ent2.Clone
                                    NewPoly.SetPointAt(2, New Point2d(end_station, ent2.GetPoint2dAt(2).Y))
                                    NewPoly.SetPointAt(3, New Point2d(end_station, ent2.GetPoint2dAt(3).Y))
                                    If ent2.GetPoint2dAt(1).X < Start_station Then
                                        NewPoly.SetPointAt(0, New Point2d(Start_station, ent2.GetPoint2dAt(0).Y))
                                        NewPoly.SetPointAt(1, New Point2d(Start_station, ent2.GetPoint2dAt(1).Y))
                                        NewPoly.SetPointAt(4, New Point2d(Start_station, ent2.GetPoint2dAt(4).Y))
                                    End If
                                ElseIf ent2.GetPoint2dAt(1).X < Start_station And Start_station < ent2.GetPoint2dAt(2).X Then
                                    NewPoly = ent2.Clone
                                    NewPoly.SetPointAt(0, New Point2d(Start_station, ent2.GetPoint2dAt(0).Y))
                                    NewPoly.SetPointAt(1, New Point2d(Start_station, ent2.GetPoint2dAt(1).Y))
                                    NewPoly.SetPointAt(4, New Point2d(Start_station, ent2.GetPoint2dAt(4).Y))
                                Else
                                    iss = 0
                                End If
                                If iss = 1 Then
                                    acBlkTbl.AppendEntity(NewPoly)
                                    acTrans.AddNewlyCreatedDBObject(NewPoly, True)
                                    ids.Add(NewPoly.ObjectId)
                                End If
                            End If
                        Case "Circle"
                            Dim ent2 As Circle = ent
                            ' Circles are kept whole when their center is in range.
                            If Start_station <= ent2.Center.X And ent2.Center.X <= end_station Then
                                Dim cp As Circle = ent2.Clone
                                acBlkTbl.AppendEntity(cp)
                                acTrans.AddNewlyCreatedDBObject(cp, True)
                                ids.Add(cp.ObjectId)
                            End If
                        Case "AlignedDimension"
                            Dim ent2 As AlignedDimension = ent
                            Dim dimY As Point3d = ent2.DimLinePoint
                            ' Kept when the extension points' X span strictly overlaps the range.
                            ' Each point outside is clamped, and the dimension line is recentred.
                            ' Example: points at 800 and 1200 with range 1000..2000 give XLine1 at
                            ' 1000 and the dimension line at X = 1100, keeping its original Y.
                            If Start_station < Math.Max(ent2.XLine1Point.X, ent2.XLine2Point.X) And Math.Min(ent2.XLine1Point.X, ent2.XLine2Point.X) < end_station Then
                                Dim ad As AlignedDimension = ent2.Clone
                                If ent2.XLine1Point.X < Start_station Then ad.XLine1Point = New Point3d(Start_station, ent2.XLine1Point.Y, 0)
                                If ent2.XLine1Point.X > end_station Then ad.XLine1Point = New Point3d(end_station, ent2.XLine1Point.Y, 0)
                                If ent2.XLine2Point.X > end_station Then ad.XLine2Point = New Point3d(end_station, ent2.XLine2Point.Y, 0)
                                If ent2.XLine2Point.X < Start_station Then ad.XLine2Point = New Point3d(Start_station, ent2.XLine2Point.Y, 0)
                                ad.DimLinePoint = New Point3d((ad.XLine1Point.X + ad.XLine2Point.X) / 2, dimY.Y, 0)
                                acBlkTbl.AppendEntity(ad)
                                acTrans.AddNewlyCreatedDBObject(ad, True)
                                ids.Add(ad.ObjectId)
                            End If
                    End Select
                Next

                ' Clones must be committed before BoxMove opens them in its own transaction.
                acTrans.Commit()
            End Using

            Call BoxMove(ids, disp)
            For Each id As ObjectId In idarray
                System.Windows.Forms.Application.DoEvents()
            Next
        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
        DocumentLock.Dispose()
    End Function

    ''' <summary>
    ''' Trims the segment sp-ep to the station range [st, et] and sets fg to 1 to keep it or 0 to
    ''' drop it. A right-to-left segment is swapped for the tests and swapped back, so sp stays the
    ''' line's start point.
    ''' </summary>
    Public Sub GetY(ByRef sp() As Double, ByRef ep() As Double, ByVal st As Double, ByVal et As Double, ByRef fg As Integer)
        ' A vertical segment is never trimmed; it is kept only when its X lies in [st, et].
        If ep(0) = sp(0) Then
            If st <= sp(0) And sp(0) <= et Then
                fg = 1
            Else
                fg = 0
            End If
        Else
            ' org keeps the start array. The swap exchanges array references, not contents, so
            ' GetSt and GetEt write into the caller's arrays.
            Dim org() As Double = sp
            If ep(0) < sp(0) Then sp = ep : ep = org
            If ep(0) < st Then
                fg = 0
            ElseIf sp(0) <= st And ep(0) <= et And st <= (ep(0) + 0.001) Then
                Call GetSt(sp, ep, st, et)
                fg = 1
            ElseIf st <= sp(0) And ep(0) <= et Then
                fg = 1
            ElseIf et > sp(0) And et < ep(0) And st <= sp(0) Then
                Call GetEt(sp, ep, st, et)
                fg = 1
            ElseIf sp(0) < st And et < ep(0) Then
                Call GetSt(sp, ep, st, et)
                Call GetEt(sp, ep, st, et)
                fg = 1
            ElseIf et <= sp(0) Then
                fg = 0
            End If
            ' Restores the references so that sp is again the line's start point.
            If org IsNot sp Then ep = sp : sp = org
        End If
    End Sub

    ''' <summary>
    ''' Replaces sp with the point at X = st on the line through sp and ep. The division is nonzero
    ''' because GetY handles vertical segments before calling here.
    ''' </summary>
    Private Sub GetSt(ByRef sp() As Double, ByRef ep() As Double, ByVal st As Double, ByVal et As Double)
        Dim a As Double
        Dim b As Double
        Dim c As Double
        a = (ep(1) - sp(1)) / (ep(0) - sp(0))
        b = st
        c = a * (b - sp(0)) + sp(1)
        sp(0) = st
        sp(1) = c
    End Sub

    ''' <summary>
    ''' Mirrors GetSt, replacing ep with the point at X = et on the same line.
    ''' </summary>
    Private Sub GetEt(ByRef sp() As Double, ByRef ep() As Double, ByVal st As Double, ByVal et As Double)
        Dim a As Double
        Dim b As Double
        Dim c As Double
        a = (ep(1) - sp(1)) / (ep(0) - sp(0))
        b = et
        c = a * (b - sp(0)) + sp(1)
        ep(0) = et
        ep(1) = c
    End Sub
    ''' <summary>
    ''' Moves already existing entities in place by goPoint. An empty collection just commits an
    ''' empty transaction.
    ''' </summary>
    Private Sub BoxMove(ByVal ids As ObjectIdCollection, ByVal goPoint As Vector3d)
        Dim acDb = HostApplicationServices.WorkingDatabase
        Dim acEd = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = acEd.Editor

        ' The transaction starts before the lock is taken. On any error it is aborted after a
        ' message, and the Finally block releases both.
        Dim Ts As Transaction = acDb.TransactionManager.StartTransaction
        Dim DocumentLock As DocumentLock = Nothing
        Try
            DocumentLock = Application.DocumentManager.MdiActiveDocument.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, True)
            If ids.Count > 0 Then
                Dim JID As ObjectId
                For Each JID In ids
                    Dim acID As ObjectId = JID
                    Dim ent As Entity = Ts.GetObject(acID, OpenMode.ForWrite, False)
                    Dim oMat As Matrix3d = New Matrix3d()
                    oMat = Matrix3d.Displacement(goPoint)
                    ent.TransformBy(oMat)
                Next
            End If
            Ts.Commit()
        Catch ex As System.Exception
            MsgBox("박스 이동에서 " & ex.Message)
            Ts.Abort()
        Finally
            Ts.Dispose()
            If DocumentLock IsNot Nothing Then DocumentLock.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Copies a picked selection by the vector between two picked points. Cancelling any prompt
    ''' exits without changes.
    ''' </summary>
    Public Sub Test()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim cs As Matrix3d = ed.CurrentUserCoordinateSystem
        Dim sel As PromptSelectionResult = ed.GetSelection()
        If sel.Status <> PromptStatus.OK Then Exit Sub
        Dim ppr As PromptPointResult = ed.GetPoint(vbLf & "Base point: ")
        If ppr.Status <> PromptStatus.OK Then Exit Sub
        Dim ptStart As Point3d = ppr.Value
        Dim ppo As PromptPointOptions = New PromptPointOptions(vbLf & "Second point: ")
        ppo.BasePoint = ptStart
        ppo.UseBasePoint = True
        ppr = ed.GetPoint(ppo)
        If ppr.Status <> PromptStatus.OK Then Exit Sub
        Dim ptEnd As Point3d = ppr.Value
        ' Both points are taken from the current UCS into world coordinates so the displacement
        ' matches what was picked on screen.
        Dim v As Vector3d = _
          ptStart.TransformBy(cs).GetVectorTo(ptEnd.TransformBy(cs))
        Dim ssIds() As ObjectId = sel.Value.GetObjectIds()
        Try
            CopyMove(ssIds, v)
        Catch ex As System.Exception
            ed.WriteMessage("Error: " + ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Each entity is cloned with all its properties, layer included, appended to current space,
    ''' then displaced. Sources opened for write are only read.
    ''' </summary>
    Private Sub CopyMove(ByVal ss() As ObjectId, ByVal disp As Vector3d)
        Dim DocumentLock As DocumentLock = Application.DocumentManager.MdiActiveDocument.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, True)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction
            Dim btr As BlockTableRecord
            btr = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
            Dim entsrc, entclone As Entity
            For Each id As ObjectId In ss
                entsrc = tr.GetObject(id, OpenMode.ForWrite, False)
                entclone = entsrc.Clone()
                btr.AppendEntity(entclone)
                tr.AddNewlyCreatedDBObject(entclone, True)
                entclone.TransformBy(Matrix3d.Displacement(disp))
            Next
            tr.Commit()
        End Using
        DocumentLock.Dispose()
    End Sub

    Private Sub CopyMove(ByVal ids As ObjectIdCollection, ByVal disp As Vector3d)
        Dim DocumentLock As DocumentLock = Application.DocumentManager.MdiActiveDocument.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, True)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction
            Dim idMap As New IdMapping
            ' Deep cloning also copies objects the entities own or reference into current space.
            db.DeepCloneObjects(ids, db.CurrentSpaceId, idMap, False)
            For Each idPr As IdPair In idMap
                ' Only the clones of the ids passed in are moved; objects cloned along with them
                ' are not displaced separately.
                If idPr.IsPrimary AndAlso idPr.IsCloned Then
                    Dim entclone As Entity
                    entclone = tr.GetObject(idPr.Value, OpenMode.ForWrite, False)
                    entclone.TransformBy(Matrix3d.Displacement(disp))
                End If
            Next
            tr.Commit()
        End Using
        DocumentLock.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the lowest and highest start-point Y among the given curves. Start Y values 100 and
    ''' 700 give a label mid-height of 400. An empty array leaves the ±10^10 starting values, which
    ''' callers avoid by checking Length first.
    ''' </summary>
    Private Sub getHBlock(ByVal ss() As ObjectId, ByRef minH As Double, ByRef maxH As Double)
        Dim DocumentLock As DocumentLock = Application.DocumentManager.MdiActiveDocument.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, True)
        Dim minY As Double = 10 ^ 10
        Dim maxY As Double = -(10 ^ 10)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction
            Dim btr As BlockTableRecord
            btr = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
            Dim pl As Curve
            For Each id As ObjectId In ss
                pl = tr.GetObject(id, OpenMode.ForWrite, False)
                ' Only start points are read, so a polyline's other vertices never widen the span.
                If pl.StartPoint.Y < minY Then
                    minY = pl.StartPoint.Y
                End If
                If pl.StartPoint.Y > maxY Then
                    maxY = pl.StartPoint.Y
                End If
            Next
            tr.Commit()
        End Using
        minH = minY
        maxH = maxY

        DocumentLock.Dispose()
    End Sub


End Class
