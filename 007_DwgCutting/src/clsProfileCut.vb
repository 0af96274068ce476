' Copies the part of the open drawing's model space that lies between two X stations into a fresh
' copy of a template drawing, then saves that copy beside the open drawing under a numbered name.
' Read_dwg walks every model-space entity. Read_dwg2 instead takes entities from a filtered
' selection and from a crossing-polygon selection that spans the range. Both sort entities by
' exact class name and layer, then move, clip or drop each one, and pass each kept one to
' WblockCloneObjects, which clones it into the template's model space through one shared
' IdMapping. Lines are cut by GetY, which calls GetSt and GetEt to trim a segment at either
' station, and all edits are made in a transaction on the open drawing that is disposed without
' Commit.
Option Explicit On

Imports System.IO
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports System.Windows.Forms

''' <summary>
''' clsProfileCut 클래스입니다
''' </summary>
''' <remarks></remarks>
Partial Public Class clsProfileCut
    ''' <summary>
    ''' Wblock기능을 이용하여 범위 내의 객체를 복사하여 저장하는 명령
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Read_dwg(ByVal Start_station As Double, ByVal end_station As Double, ByVal cut As Integer)

        ' Locks the active document for the whole run because its entities are opened for write;
        ' the lock is released only after the Try block ends.
        Dim acDoc As DocumentLock = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.LockDocument()
        Dim strPrefix As String
        Dim strtitle As String
        Dim Cut_No As Integer
        Dim dwgPath As String       '강제코드
        '-----------------------------------------

        Dim db2 As Database = Nothing
        Dim trans2 As Transaction = Nothing
        Dim trans As Transaction = Nothing
        Try
            ' An empty side database with no default objects, which ReadDwgFile then fills from
            ' the template.
            db2 = New Database(False, True)             'Open the file as DWG and in background
            Dim tm2 As DatabaseServices.TransactionManager = db2.TransactionManager
            Dim acDocument As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim acCurDb As Database = acDocument.Database
            Dim acTransMgr As DatabaseServices.TransactionManager = acDocument.TransactionManager

            'read the drawing from the disk
            dwgPath = My.Application.Info.DirectoryPath & "\dwg\"
            ' The template is new.dwg in the "dwg" folder under the application directory; if it
            ' is missing or unreadable the exception goes to the Catch and nothing is saved.
            db2.ReadDwgFile(dwgPath & "new.dwg", FileShare.Read, True, "")

            'For reading, every database should be accessed with a transaction
            'Transactions are always needed both for reading and or writing to a database
            trans2 = tm2.StartTransaction()
            ' Both transactions stay open for the whole loop; every moved or clipped source entity
            ' is opened for write through trans, so the clones taken below carry the edited
            ' geometry.
            trans = acTransMgr.StartTransaction()

            Dim btbl_db2 As BlockTable
            btbl_db2 = db2.BlockTableId.GetObject(OpenMode.ForWrite)

            Dim btrec_db2 As BlockTableRecord
            ' Target model space of the template; its ObjectId is the owner every clone is placed
            ' under.
            btrec_db2 = trans2.GetObject(btbl_db2(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            Dim acBlkTbl As BlockTable
            acBlkTbl = acCurDb.BlockTableId.GetObject(OpenMode.ForWrite)

            Dim acBlkTblRec As BlockTableRecord
            ' Iterating the source model space visits every entity, including ones far outside the
            ' station range, so each branch below must do its own range test.
            acBlkTblRec = acBlkTbl(BlockTableRecord.ModelSpace).GetObject(OpenMode.ForWrite)

            Dim mymap As New IdMapping
            Dim myobjs As New ObjectIdCollection

            Dim oText As DBText
            Dim oLine As Line
            Dim oPline As Polyline
            Dim oCircle As Circle
            Dim oDim As AlignedDimension
            Dim oDimPt As Point3d

            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '   Entity Select
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////

            For Each id As ObjectId In acBlkTblRec

                ' Pumps the Windows message queue so AutoCAD stays responsive during a long loop
                ' over the model space.
                System.Windows.Forms.Application.DoEvents()

                Dim acEnt As Entity = _
                    DirectCast(trans.GetObject(id, OpenMode.ForWrite), _
                    Entity)

                ' Matching is on the exact runtime class name, so only DBText, Line, Polyline,
                ' Circle and AlignedDimension are handled; any other class falls to Case Else and
                ' is not copied.
                Dim strEntType As String = acEnt.GetType().Name.ToString

                Select Case strEntType
                    Case "DBText"
                        oText = acEnt
                        ' Visible TEXT and SCALE texts are taken whatever their X and shifted
                        ' right by Start_station; e.g. with Start_station 5000 a label at X 120
                        ' moves to X 5120. The layer test here ignores case.
                        If oText.Visible = True And (UCase(oText.Layer) = "TEXT" Or UCase(oText.Layer) = "SCALE") Then
                            oText.Position = New Point3d(oText.Position.X + Start_station, oText.Position.Y, 0)     '문자의 위치다시 잡아준다 difference from target file
                            oText.AlignmentPoint = New Point3d(oText.AlignmentPoint.X + Start_station, oText.AlignmentPoint.Y, 0)
                            myobjs.Add(acEnt.ObjectId)
                        ElseIf oText.Visible = True And UCase(oText.Layer) = "DTXT" Then
                            ' Rotated DTXT labels may sit up to 3000 past end_station; unrotated
                            ' ones must lie within [Start_station, end_station] inclusive.
                            If oText.Rotation > 0 And Start_station <= oText.Position.X And oText.Position.X < end_station + 3000 Then
                                myobjs.Add(acEnt.ObjectId)
                            ElseIf oText.Rotation = 0 And Start_station <= oText.Position.X And oText.Position.X <= end_station Then
                                myobjs.Add(acEnt.ObjectId)
                            End If
                        Else
                            ' Texts on other layers, and hidden texts on any layer, are kept when
                            ' their insertion X lies in the widened band [Start_station - 300,
                            ' end_station + 150].
                            If Start_station - 300 <= oText.Position.X And oText.Position.X <= end_station + 150 Then
                                myobjs.Add(acEnt.ObjectId)
                            End If
                        End If

                    Case "Line"
                        ' Cut_No starts at 1 so the table branches below keep their line; only the
                        ' DIM/HID/FLAG test or GetY can set it to 0.
                        Cut_No = 1
                        oLine = acEnt
                        ' TABLE1 and SCALE are compared upper-cased, but TABLE2, TABLE, DIM, HID
                        ' and FLAG are compared exactly, so a lower-case "table2" line falls
                        ' through to the clipping branch.
                        If oLine.Visible = True And (UCase(oLine.Layer) = "TABLE1" Or UCase(oLine.Layer) = "SCALE") Then   '개별 Cutting에서 사용
                            oLine.StartPoint = New Point3d(oLine.StartPoint.X + Start_station, oLine.StartPoint.Y, 0)     '문자의 위치다시 잡아준다 difference from target file
                            oLine.EndPoint = New Point3d(oLine.EndPoint.X + Start_station, oLine.EndPoint.Y, 0)
                        ElseIf oLine.Visible = True And oLine.Layer = "TABLE2" Then   '개별 Cutting에서 사용
                            ' Both ends move to X = end_station + 1000 with their Y kept, giving a
                            ' vertical line; e.g. end_station 8000 puts it at X 9000.
                            oLine.StartPoint = New Point3d(end_station + 1000, oLine.StartPoint.Y, 0)     '문자의 위치다시 잡아준다 difference from target file
                            oLine.EndPoint = New Point3d(end_station + 1000, oLine.EndPoint.Y, 0)
                        ElseIf oLine.Visible = True And oLine.Layer = "TABLE" Then   '개별 Cutting에서 사용
                            ' The start shifts by Start_station like TABLE1 while the end is
                            ' pinned to end_station + 1000, the same X used for TABLE2 lines.
                            oLine.StartPoint = New Point3d(oLine.StartPoint.X + Start_station, oLine.StartPoint.Y, 0)     '문자의 위치다시 잡아준다 difference from target file
                            oLine.EndPoint = New Point3d(end_station + 1000, oLine.EndPoint.Y, 0)
                        ElseIf oLine.Visible = True And (oLine.Layer = "DIM" Or oLine.Layer = "HID" Or oLine.Layer = "FLAG") Then   '개별 Cutting에서 사용
                            ' DIM, HID and FLAG lines are never trimmed; they are kept whole when
                            ' their start X is within the stations with a 0.001 tolerance,
                            ' whatever their end X.
                            If Start_station - oLine.StartPoint.X > 0.001 Or oLine.StartPoint.X - end_station > 0.001 Then
                                Cut_No = 0
                            End If
                        Else
                            ' GetY takes Object parameters and may swap them, so the coordinates
                            ' travel in arrays; only slots 0 (X) and 1 (Y) are used.
                            Dim ep(2) As Double
                            Dim sp(2) As Double
                            sp(0) = oLine.StartPoint.X
                            sp(1) = oLine.StartPoint.Y
                            ep(0) = oLine.EndPoint.X
                            ep(1) = oLine.EndPoint.Y
                            GetY(sp, ep, Start_station, end_station, Cut_No)
                            ' Points are written back with Z = 0, so any elevation of a rewritten
                            ' line is dropped in the copy.
                            oLine.StartPoint = New Point3d(sp(0), sp(1), 0)
                            oLine.EndPoint = New Point3d(ep(0), ep(1), 0)
                        End If
                        If Cut_No = 1 Then
                            myobjs.Add(acEnt.ObjectId)
                        End If

                    Case "Polyline"
                        oPline = acEnt
                        ' Only polylines on these four layers are copied; any other polyline is
                        ' skipped. The code reads vertex 1 X as the left edge and vertex 2 X as
                        ' the right edge, and treats vertices 0, 1 and 4 as the left side and 2, 3
                        ' as the right side, so at least five vertices are needed or GetPoint2dAt
                        ' throws and the whole run ends in the Catch.
                        If oPline.Layer = "블럭" Or oPline.Layer = "CAPBLOCK" Or UCase(oPline.Layer) = UCase("마감") Or UCase(oPline.Layer) = UCase("블럭2") Then
                            If Start_station <= oPline.GetPoint2dAt(1).X And oPline.GetPoint2dAt(2).X <= end_station Then
                                Cut_No = 1
                            ElseIf oPline.GetPoint2dAt(1).X < end_station And end_station <= oPline.GetPoint2dAt(2).X Then
                                Cut_No = 1
                                oPline.SetPointAt(2, New Point2d(end_station, oPline.GetPoint2dAt(2).Y))
                                oPline.SetPointAt(3, New Point2d(end_station, oPline.GetPoint2dAt(3).Y))
                                ' A polyline that spans both stations also gets its left side
                                ' pulled in, so it ends up exactly Start_station..end_station
                                ' wide.
                                If oPline.GetPoint2dAt(1).X < Start_station Then
                                    oPline.SetPointAt(0, New Point2d(Start_station, oPline.GetPoint2dAt(0).Y))
                                    oPline.SetPointAt(1, New Point2d(Start_station, oPline.GetPoint2dAt(1).Y))
                                    oPline.SetPointAt(4, New Point2d(Start_station, oPline.GetPoint2dAt(4).Y))
                                End If
                            ElseIf oPline.GetPoint2dAt(1).X < Start_station And Start_station <= oPline.GetPoint2dAt(2).X Then
                                Cut_No = 1
                                oPline.SetPointAt(0, New Point2d(Start_station, oPline.GetPoint2dAt(0).Y))
                                oPline.SetPointAt(1, New Point2d(Start_station, oPline.GetPoint2dAt(1).Y))
                                oPline.SetPointAt(4, New Point2d(Start_station, oPline.GetPoint2dAt(4).Y))
                            Else
                                ' No overlap with the range, so the polyline is not copied.
                                Cut_No = 0
                            End If

                            If Cut_No = 1 Then
                                myobjs.Add(acEnt.ObjectId)
                            End If
                        End If

                    Case "Circle"
                        oCircle = acEnt
                        ' Circles are kept by centre only and never trimmed, so one centred inside
                        ' may reach past either station.
                        If Start_station <= oCircle.Center.X And oCircle.Center.X <= end_station Then
                            myobjs.Add(acEnt.ObjectId)
                        End If

                    Case "AlignedDimension"
                        oDim = acEnt
                        oDimPt = oDim.DimLinePoint
                        ' A dimension is kept only if it overlaps the range, with both ends
                        ' strict. The extension points may be in either order.
                        If Start_station < Math.Max(oDim.XLine1Point.X, oDim.XLine2Point.X) And Math.Min(oDim.XLine1Point.X, oDim.XLine2Point.X) < end_station Then
                            ' Each extension point is clamped into the range separately because
                            ' either may be the left one; e.g. stations 100..200 with points at 80
                            ' and 150 moves the first to 100.
                            If oDim.XLine1Point.X < Start_station Then
                                oDim.XLine1Point = New Point3d(Start_station, oDim.XLine1Point.Y, 0)
                            End If
                            If oDim.XLine1Point.X > end_station Then
                                oDim.XLine1Point = New Point3d(end_station, oDim.XLine1Point.Y, 0)
                            End If
                            If oDim.XLine2Point.X > end_station Then
                                oDim.XLine2Point = New Point3d(end_station, oDim.XLine2Point.Y, 0)
                            End If
                            If oDim.XLine2Point.X < Start_station Then
                                oDim.XLine2Point = New Point3d(Start_station, oDim.XLine2Point.Y, 0)
                            End If
                            ' The dimension line is recentred between the clamped points with its
                            ' Y kept; in the example above its X becomes (100 + 150) / 2 = 125.
                            oDim.DimLinePoint = New Point3d((oDim.XLine1Point.X + oDim.XLine2Point.X) / 2, oDimPt.Y, 0)
                            myobjs.Add(oDim.ObjectId)
                        End If

                    Case Else

                End Select

                ' Cloning runs once per entity with the same IdMapping, and myobjs is cleared
                ' after each call, so each call receives at most one id.
                WblockCloneObjects(db2, myobjs, btrec_db2.ObjectId, mymap)
                myobjs.Clear()

            Next
            ' Disposing trans without Commit aborts it under AutoCAD's transaction rules, undoing
            ' the moves and clips in the open drawing after they were cloned.
            trans.Dispose()
            acTransMgr.Dispose()

            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '   SaveAs
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            strPrefix = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("DWGPREFIX")
            strtitle = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("DWGNAME")
            ' The name is the open drawing's folder and name minus its last four characters, plus
            ' "_" and cut; e.g. Road.dwg with cut 2 saves as Road_2.dwg in the same folder.
            db2.SaveAs(strPrefix & Left(strtitle, Len(strtitle) - 4) & "_" & cut & ".dwg", DwgVersion.Current)

            ' The save happens while trans2 is still open; trans2 and db2 are disposed only
            ' afterwards.
            trans2.Dispose()
            tm2.Dispose()
            db2.Dispose()
        Catch es As System.Exception
            ' Any failure shows the full exception text and is swallowed, so the caller never sees
            ' an error; the Function has no Return, so it yields Nothing in every case.
            MsgBox(es.ToString)
        Finally
            ' Disposes whatever was created, which also covers a failure that skipped the
            ' disposals inside the Try.
            If trans IsNot Nothing Then trans.Dispose()
            If trans2 IsNot Nothing Then trans2.Dispose()
            If db2 IsNot Nothing Then db2.Dispose()
        End Try
        ' Released after the Try, whether the clone and save succeeded or failed.
        acDoc.Dispose()
    End Function
    ''' <summary>
    ''' 선택 기능을 이용하여 Wblock기능을 통하여 선택객체를 복사하여 저장하는 명령
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Read_dwg2(ByVal Start_station As Double, ByVal end_station As Double, ByVal cut As Integer)

        Dim acDoc As DocumentLock = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.LockDocument()
        Dim strPrefix As String
        Dim strtitle As String
        Dim Cut_No As Integer
        Dim dwgPath As String       '강제코드
        '-----------------------------------------

        Dim db2 As Database = Nothing
        Dim trans2 As Transaction = Nothing
        Dim trans As Transaction = Nothing
        Try
            ' The drawing extents are used only for their Y values, to make the selection polygon
            ' tall enough to reach every object between the stations.
            Dim min As Point3d = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("EXTMIN")
            Dim max As Point3d = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("EXTMAX")

            Dim acDb As Database = HostApplicationServices.WorkingDatabase
            Dim acDocument As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim acEditor As Editor = acDocument.Editor

            db2 = New Database(False, True)             'Open the file as DWG and in background
            Dim tm2 As DatabaseServices.TransactionManager = db2.TransactionManager
            Dim acCurDocument As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim acCurDb As Database = acCurDocument.Database
            Dim acTransMgr As DatabaseServices.TransactionManager = acCurDocument.TransactionManager

            'read the drawing from the disk
            dwgPath = My.Application.Info.DirectoryPath & "\dwg\"
            db2.ReadDwgFile(dwgPath & "new.dwg", FileShare.Read, True, "")

            'For reading, every database should be accessed with a transaction
            'Transactions are always needed both for reading and or writing to a database
            trans2 = tm2.StartTransaction()
            ' Both selection passes share trans, so an object picked by both passes is read in the
            ' second pass with the first pass's edits still applied.
            trans = acTransMgr.StartTransaction()

            Dim btbl_db2 As BlockTable
            btbl_db2 = db2.BlockTableId.GetObject(OpenMode.ForWrite)

            Dim btrec_db2 As BlockTableRecord
            btrec_db2 = trans2.GetObject(btbl_db2(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            Dim acBlkTbl As BlockTable
            acBlkTbl = acCurDb.BlockTableId.GetObject(OpenMode.ForWrite)

            Dim acBlkTblRec As BlockTableRecord
            acBlkTblRec = acBlkTbl(BlockTableRecord.ModelSpace).GetObject(OpenMode.ForWrite)

            Dim mymap As New IdMapping
            Dim myobjs As New ObjectIdCollection

            Dim PickedEntities As ObjectId()
            Dim aSelectionResult As PromptSelectionResult
            Dim oText As DBText
            Dim oLine As Line
            Dim oPline As Polyline
            Dim oCircle As Circle
            Dim oDim As AlignedDimension
            Dim oDimPt As Point3d

            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '   Line & Text Select
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            aSelectionResult = GetEntitys("Text,Line", "TEXT,SCALE,TABLE,TABLE1,TABLE2,HFLAG", -1)

            'To check whether the selection was successful
            If aSelectionResult.Status = PromptStatus.OK Then
                ' The first pass runs only when the selection status is OK; any other status skips
                ' straight to the polygon pass.
                Dim acSSet As SelectionSet = aSelectionResult.Value

                'Get the corresponding Ids
                PickedEntities = acSSet.GetObjectIds()
                For Each id As ObjectId In PickedEntities
                    System.Windows.Forms.Application.DoEvents()

                    Dim acEnt As Entity = _
                        DirectCast(trans.GetObject(id, OpenMode.ForWrite), Entity)

                    Dim strEntType As String = acEnt.GetType().Name.ToString

                    Select Case strEntType
                        Case "DBText"
                            oText = acEnt
                            ' In this pass only TEXT and SCALE texts are kept, shifted by
                            ' Start_station; every other text from this selection is dropped.
                            If oText.Visible = True And (UCase(oText.Layer) = "TEXT" Or UCase(oText.Layer) = "SCALE") Then
                                oText.Position = New Point3d(oText.Position.X + Start_station, oText.Position.Y, 0)     '문자의 위치다시 잡아준다 difference from target file
                                oText.AlignmentPoint = New Point3d(oText.AlignmentPoint.X + Start_station, oText.AlignmentPoint.Y, 0)
                                myobjs.Add(acEnt.ObjectId)
                            End If

                        Case "Line"
                            ' A line on any layer other than TABLE1, SCALE, TABLE2 or TABLE keeps
                            ' Cut_No = 1 and no branch changes it, so it is copied as is.
                            Cut_No = 1
                            oLine = acEnt
                            If oLine.Visible = True And (UCase(oLine.Layer) = "TABLE1" Or UCase(oLine.Layer) = "SCALE") Then   '개별 Cutting에서 사용
                                oLine.StartPoint = New Point3d(oLine.StartPoint.X + Start_station, oLine.StartPoint.Y, 0)     '문자의 위치다시 잡아준다 difference from target file
                                oLine.EndPoint = New Point3d(oLine.EndPoint.X + Start_station, oLine.EndPoint.Y, 0)
                            ElseIf oLine.Visible = True And oLine.Layer = "TABLE2" Then   '개별 Cutting에서 사용
                                oLine.StartPoint = New Point3d(end_station + 1000, oLine.StartPoint.Y, 0)     '문자의 위치다시 잡아준다 difference from target file
                                oLine.EndPoint = New Point3d(end_station + 1000, oLine.EndPoint.Y, 0)
                            ElseIf oLine.Visible = True And oLine.Layer = "TABLE" Then   '개별 Cutting에서 사용
                                oLine.StartPoint = New Point3d(oLine.StartPoint.X + Start_station, oLine.StartPoint.Y, 0)     '문자의 위치다시 잡아준다 difference from target file
                                oLine.EndPoint = New Point3d(end_station + 1000, oLine.EndPoint.Y, 0)
                            End If
                            If Cut_No = 1 Then
                                myobjs.Add(acEnt.ObjectId)
                            End If
                        Case Else

                    End Select
                    ' Same per-entity cloning as in Read_dwg, with the IdMapping shared across
                    ' both passes.
                    WblockCloneObjects(db2, myobjs, btrec_db2.ObjectId, mymap)
                    myobjs.Clear()
                Next
            End If
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '   Polyline Select
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ' Select objects that are inside or crossing the specified polygon

            Dim acPts As Point3dCollection = New Point3dCollection
            ' Five points, the last repeating the first, make a rectangle from Start_station to
            ' end_station over the full extents height; e.g. stations 1000..2000 with extents Y
            ' -50..400 give corners (1000,-50), (1000,400), (2000,400), (2000,-50).
            acPts.Add(New Point3d(Start_station, min.Y, 0))
            acPts.Add(New Point3d(Start_station, max.Y, 0))
            acPts.Add(New Point3d(end_station, max.Y, 0))
            acPts.Add(New Point3d(end_station, min.Y, 0))
            acPts.Add(New Point3d(Start_station, min.Y, 0))

            ' Crossing selection also returns objects that only touch the rectangle, so the rules
            ' below still trim or filter each one against the stations.
            Dim aSSRes As PromptSelectionResult = acEditor.SelectCrossingPolygon(acPts)
            acPts.Dispose()
            'To check whether the selection was successful
            If (aSSRes.Status = PromptStatus.OK) AndAlso _
                aSSRes.Value.Count > 0 Then
                For Each id As ObjectId In aSSRes.Value.GetObjectIds()
                    System.Windows.Forms.Application.DoEvents()
                    Dim acEnt As Entity = _
                        DirectCast(trans.GetObject(id, OpenMode.ForWrite), Entity)

                    Dim strEntType As String = acEnt.GetType().Name.ToString

                    Select Case strEntType
                        Case "DBText"
                            oText = acEnt
                            ' Here the rotation rule covers DTXT and ST texts; TEXT and SCALE
                            ' texts caught by the polygon go to the band test below instead.
                            If oText.Visible = True And (UCase(oText.Layer) = "DTXT" Or UCase(oText.Layer) = "ST") Then
                                If oText.Rotation > 0 And Start_station <= oText.Position.X And oText.Position.X < end_station + 3000 Then
                                    myobjs.Add(acEnt.ObjectId)
                                ElseIf oText.Rotation = 0 And Start_station <= oText.Position.X And oText.Position.X <= end_station Then
                                    myobjs.Add(acEnt.ObjectId)
                                End If
                            Else
                                If Start_station - 300 <= oText.Position.X And oText.Position.X <= end_station + 150 Then
                                    myobjs.Add(acEnt.ObjectId)
                                End If
                            End If

                        Case "Line"
                            Cut_No = 1
                            oLine = acEnt
                            ' This pass has no table branch, so table-layer lines caught by the
                            ' polygon are clipped by GetY like any other line.
                            If oLine.Visible = True And (oLine.Layer = "DIM" Or oLine.Layer = "HID" Or oLine.Layer = "FLAG") Then   '개별 Cutting에서 사용
                                If Start_station - oLine.StartPoint.X > 0.001 Or oLine.StartPoint.X - end_station > 0.001 Then
                                    Cut_No = 0
                                End If
                            Else
                                Dim ep(2) As Double
                                Dim sp(2) As Double
                                sp(0) = oLine.StartPoint.X
                                sp(1) = oLine.StartPoint.Y
                                ep(0) = oLine.EndPoint.X
                                ep(1) = oLine.EndPoint.Y
                                GetY(sp, ep, Start_station, end_station, Cut_No)
                                oLine.StartPoint = New Point3d(sp(0), sp(1), 0)
                                oLine.EndPoint = New Point3d(ep(0), ep(1), 0)
                            End If
                            If Cut_No = 1 Then
                                myobjs.Add(acEnt.ObjectId)
                            End If

                        Case "Polyline"
                            oPline = acEnt
                            ' Same vertex layout and five-vertex precondition as the polyline
                            ' rules in Read_dwg.
                            If oPline.Layer = "블럭" Or oPline.Layer = "마감" Or UCase(oPline.Layer) = UCase("CAPBLOCK") Or UCase(oPline.Layer) = UCase("블럭2") Then
                                If Start_station <= oPline.GetPoint2dAt(1).X And oPline.GetPoint2dAt(2).X <= end_station Then
                                    Cut_No = 1
                                ElseIf oPline.GetPoint2dAt(1).X < end_station And end_station <= oPline.GetPoint2dAt(2).X Then
                                    Cut_No = 1
                                    oPline.SetPointAt(2, New Point2d(end_station, oPline.GetPoint2dAt(2).Y))
                                    oPline.SetPointAt(3, New Point2d(end_station, oPline.GetPoint2dAt(3).Y))
                                    If oPline.GetPoint2dAt(1).X < Start_station Then
                                        oPline.SetPointAt(0, New Point2d(Start_station, oPline.GetPoint2dAt(0).Y))
                                        oPline.SetPointAt(1, New Point2d(Start_station, oPline.GetPoint2dAt(1).Y))
                                        oPline.SetPointAt(4, New Point2d(Start_station, oPline.GetPoint2dAt(4).Y))
                                    End If
                                ElseIf oPline.GetPoint2dAt(1).X < Start_station And Start_station <= oPline.GetPoint2dAt(2).X Then
                                    Cut_No = 1
                                    oPline.SetPointAt(0, New Point2d(Start_station, oPline.GetPoint2dAt(0).Y))
                                    oPline.SetPointAt(1, New Point2d(Start_station, oPline.GetPoint2dAt(1).Y))
                                    oPline.SetPointAt(4, New Point2d(Start_station, oPline.GetPoint2dAt(4).Y))
                                Else
                                    Cut_No = 0
                                End If

                                If Cut_No = 1 Then
                                    myobjs.Add(acEnt.ObjectId)
                                End If
                            End If

                        Case "Circle"
                            oCircle = acEnt
                            ' Kept by centre only, as in Read_dwg.
                            If Start_station <= oCircle.Center.X And oCircle.Center.X <= end_station Then
                                myobjs.Add(acEnt.ObjectId)
                            End If

                        Case "AlignedDimension"
                            oDim = acEnt
                            oDimPt = oDim.DimLinePoint
                            ' Same overlap test and clamping as in Read_dwg.
                            If Start_station < Math.Max(oDim.XLine1Point.X, oDim.XLine2Point.X) And Math.Min(oDim.XLine1Point.X, oDim.XLine2Point.X) < end_station Then
                                If oDim.XLine1Point.X < Start_station Then
                                    oDim.XLine1Point = New Point3d(Start_station, oDim.XLine1Point.Y, 0)
                                End If
                                If oDim.XLine1Point.X > end_station Then
                                    oDim.XLine1Point = New Point3d(end_station, oDim.XLine1Point.Y, 0)
                                End If
                                If oDim.XLine2Point.X > end_station Then
                                    oDim.XLine2Point = New Point3d(end_station, oDim.XLine2Point.Y, 0)
                                End If
                                If oDim.XLine2Point.X < Start_station Then
                                    oDim.XLine2Point = New Point3d(Start_station, oDim.XLine2Point.Y, 0)
                                End If
                                oDim.DimLinePoint = New Point3d((oDim.XLine1Point.X + oDim.XLine2Point.X) / 2, oDimPt.Y, 0)
                                myobjs.Add(oDim.ObjectId)
                            End If

                        Case Else

                    End Select
                    WblockCloneObjects(db2, myobjs, btrec_db2.ObjectId, mymap)
                    myobjs.Clear()
                Next
            End If

            ' As in Read_dwg, trans is disposed without Commit, so the source edits are rolled
            ' back after cloning.
            trans.Dispose()
            acTransMgr.Dispose()

            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '   SaveAs
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            strPrefix = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("DWGPREFIX")
            strtitle = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("DWGNAME")
            ' Same naming rule as Read_dwg, so calling both methods with the same cut writes the
            ' same file name.
            db2.SaveAs(strPrefix & Left(strtitle, Len(strtitle) - 4) & "_" & cut & ".dwg", DwgVersion.Current)

            trans2.Dispose()
            tm2.Dispose()
            db2.Dispose()
        Catch es As System.Exception
            ' Errors are shown and swallowed here too, and the Function yields Nothing.
            MsgBox(es.ToString)
        Finally
            If trans IsNot Nothing Then trans.Dispose()
            If trans2 IsNot Nothing Then trans2.Dispose()
            If db2 IsNot Nothing Then db2.Dispose()
        End Try
        acDoc.Dispose()
    End Function
    ''' <summary>
    ''' 선택된 객체가 좌표 내에 있는지 체크하고 범위에 맞게 자르는 명령
    ''' </summary>
    ''' <param name="sp">Line Start Point</param>
    ''' <param name="ep">Line End Point</param>
    ''' <param name="st">Start_station</param>
    ''' <param name="et">end_station</param>
    ''' <param name="fg">Line is inside Start_station and end_station   '1=Inside, otherwise 0</param>
    ''' <remarks></remarks>
    Public Sub GetY(ByRef sp As Object, ByRef ep As Object, ByVal st As Double, ByVal et As Double, ByRef fg As Integer)
        '-----------------------------------------------------------------------
        Dim rev As Boolean = sp(0) > ep(0)
        ' Swaps the two array references so sp is the left point; every branch below assumes sp(0)
        ' <= ep(0).
        If rev Then
            Dim t As Object = sp
            sp = ep
            ep = t
        End If
        ' Equal X covers vertical lines and zero-length ones; the line is kept only if that X is
        ' within the stations, and GetSt and GetEt are never reached, which keeps their slope
        ' division away from zero.
        If ep(0) = sp(0) Then       'vertical line
            If st <= sp(0) And sp(0) <= et Then
                fg = 1
            Else
                fg = 0
            End If
            '-----------------------------------------------------------------------
            'ep<st
        ElseIf ep(0) < st Then        'End line Left is Start_station
            ' Lies wholly left of Start_station.
            fg = 0
            'sp<=st<=ep<=et
        ElseIf sp(0) <= st And ep(0) <= et And st <= ep(0) + 0.001 Then
            ' Crosses Start_station: e.g. sp (0,0), ep (100,50), st 40 gives slope 0.5, so sp
            ' becomes (40,20). When st <= et, each non-vertical line falls into exactly one
            ' branch, so fg is always set.
            GetSt(sp, ep, st, et)
            fg = 1
            '-----------------------------------------------------------------------
            'st<=sp, ep<=et
        ElseIf st <= sp(0) And ep(0) <= et Then         'inside
            ' Lies wholly inside; unchanged.
            fg = 1
            '-----------------------------------------------------------------------
            'st<=sp<et<ep
        ElseIf et > sp(0) And et < ep(0) And st <= sp(0) Then
            ' Crosses only end_station: e.g. sp (20,10), ep (120,60), et 80 gives ep = (80, 0.5 *
            ' 60 + 10) = (80,40).
            GetEt(sp, ep, st, et)
            fg = 1
            '-----------------------------------------------------------------------
            'sp<st<=et<ep
        ElseIf sp(0) < st And et < ep(0) Then
            ' Spans both stations: e.g. sp (0,0), ep (300,150), st 100, et 200 gives sp (100,50)
            ' then ep (200,100); GetEt recomputes the slope from the moved sp, which is unchanged
            ' on a straight line.
            GetSt(sp, ep, st, et)
            GetEt(sp, ep, st, et)
            fg = 1
        ElseIf et <= sp(0) Then     'Start line Right is end_station
            ' Lies wholly right of end_station.
            fg = 0
        End If
        ' Swaps the references back so the caller's sp again refers to the original start array;
        ' the clipped values stay in the shared arrays, and without this swap the caller would
        ' reverse the line.
        If rev Then
            Dim t As Object = sp
            sp = ep
            ep = t
        End If

    End Sub
    ''' <summary>
    ''' Line변경(st = Start_station)
    ''' </summary>
    ''' <param name="sp">Line Start Point</param>
    ''' <param name="ep">Line End Point</param>
    ''' <param name="st">Start_station</param>
    ''' <param name="et">end_station</param>
    ''' <remarks></remarks>
    Private Sub GetSt(ByRef sp As Object, ByRef ep As Object, ByVal st As Double, ByVal et As Double)
        Dim k, newY As Double
        ' Slope from the two points; the denominator is non-zero because GetY routes equal-X lines
        ' elsewhere.
        k = (ep(1) - sp(1)) / (ep(0) - sp(0))
        newY = (k * (st - sp(0))) + sp(1)
        ' Moves only sp, to the point on the line at X = st; the caller sees the change through
        ' the shared array.
        sp(0) = st
        sp(1) = newY
    End Sub
    ''' <summary>
    ''' Line변경(et = end_station)
    ''' </summary>
    ''' <param name="sp">Line Start Point</param>
    ''' <param name="ep">Line End Point</param>
    ''' <param name="st">Start_station</param>
    ''' <param name="et">end_station</param>
    ''' <remarks></remarks>
    Private Sub GetEt(ByRef sp As Object, ByRef ep As Object, ByVal st As Double, ByVal et As Double)
        Dim k, newY As Double
        ' Same slope as GetSt, then the Y of the line at X = et.
        k = (ep(1) - sp(1)) / (ep(0) - sp(0))
        newY = (k * (et - sp(0))) + sp(1)
        ' Moves only ep to X = et; sp is left as it is.
        ep(0) = et
        ep(1) = newY
    End Sub
    ''' <summary>
    ''' 객체를 대상 도면의 지정 블록으로 복사
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WblockCloneObjects(ByVal SrcDB As Database, ByVal myObjs As ObjectIdCollection, ByVal Srcid As ObjectId, ByVal mymap As IdMapping)
        ' DuplicateRecordCloning.Replace makes layers, styles and other named records that already
        ' exist in the template take the incoming definitions; False means translation is not
        ' deferred.
        SrcDB.WblockCloneObjects(myObjs, Srcid, mymap, DuplicateRecordCloning.Replace, False)
    End Sub
    '-----------------------------------------------------------------------
    End Class
