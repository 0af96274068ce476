' Builds a wall drawing in the active AutoCAD document from tabular station rows. Do_WallDraw and
' _Do_DrawPanel lock the document and check the unit dimensions. They load WallDatas into the sta
' array with values scaled by 1000 and a running length, then call the facing, boundary,
' grid-height, top-line, outline, cap and alignment steps in a fixed order. Make_Region and
' Make_Region_Bound gather polylines from a layer and leave one outer polyline in WallOutLinePL,
' which the later steps read as shared state. _Do_GridBoundary reruns only the boundary and
' outline part of that sequence.
Imports System.Math
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports ezLib

Imports Acad_Draw.CreateEntities
Imports AutoBound

Partial Public Class clsWallDraw
#Region "Main Variable "
    Public Shared kOrigin As Point3d
    Public Shared kXAxis As Vector3d
    ''' <summary>
    ''' Only kYAxis is given a value here; kOrigin, kXAxis and kZAxis keep their default zero values
    ''' unless other code sets them.
    ''' </summary>
    Public Shared kYAxis As Vector3d = New Vector3d(0.0, 1.0, 0.0)
    Public Shared kZAxis As Vector3d

    Public bAlignFlag As Boolean
    Public BB(,) As Integer
    Public BDraw(,) As Integer
    Public BrickTangen As Double
    Public fgDrawBrick As Boolean
    Public FLOW As Integer
    ''' <summary>
    ''' Filled from index 1 upward; ReDim to Count gives Count+1 slots, so slot 0 keeps its default
    ''' STATION value.
    ''' </summary>
    Public sta() As STATION
    Public GRIDSTA() As STATION
    ''' <summary>
    ''' Equals WallDatas.Count, which is the highest filled index of sta.
    ''' </summary>
    Public STA_Count As Integer

    Private BLine() As BRICK
    Private TLine() As BRICK
    Public BR_CN As Integer
    ''' <summary>
    ''' Each item is read by position 0 to 6 (station text, ROAD, FH, GH, BH, distance, EMBED); the
    ''' numeric ones are scaled by 1000 when loaded.
    ''' </summary>
    Public WallDatas As Collection
    Public GridStns As Collection
    Public CutStns As Collection
    ''' <summary>
    ''' Reset to +1e10 and -1e10 before each draw, so the first elevation compared against them
    ''' replaces both.
    ''' </summary>
    Public minEL As Double
    Public maxEL As Double

    ''' <summary>
    ''' Set to True when any loaded station has a nonzero ROAD; together with bAlignFlag it decides
    ''' whether Draw_Alignment runs.
    ''' </summary>
    Private fgROAD As Boolean
    Private fgBH As Boolean

    ''' <summary>
    ''' Compared against -1, which is the integer value of Visual Basic True, to decide whether
    ''' Draw_Cap2 runs.
    ''' </summary>
    Public fgCAP As Int32
    Public CAPTYPE As Boolean
    Public DoubleBrick As Boolean
    Public BrickRound As Boolean
    Public EmbedType As Int32
    Public emPercent As Double
    Public emDeep As Double
    Private BRH As Int32
    Private BRW As Int32
    Private BRC As Int32
    Private BRD As Int32
    Private BRE As Int32
    Private BRL As Int32
    Private CBRW As Int32
    Private CBRH As Int32
    Private CBRL As Int32
    Private iEmDeep As Int32
    Private PanelA As Single
    Private PanelB As Single
    Private PanelC As Single
    Private PanelD As Single
    Private PanelE As Single
    Private PanelL As Single
    Private PanelType As Int32
    Private iBackDis As Int32
    Public iBase As Int32
    Public BottomW_A As Single
    Public BugicJopH_B As Single
    Public ConcW_C As Single
    Public dBaseD As Single
    Public ConcH_E As Single
    Public DeepSlope As Single
    Public dWallH As Single
    Public dWallS1 As Single
    Public dWallS2 As Single
    Public dWallTopH As Single
    Public dHom As Single
    Public dWallTopL As Single
    Public sWallTopW As String
    Public BTA As Double
    Public emDeepStc As Single
    Public dHBaseD As Single
    Public dBackSoil As Single
    Public dStone As Single
    Public dBrickBackDis As Single
    Public iBrickBackNo As Int32
    Public iCutBrick As Int32
    Public BrickBackRule As Int32
    Public PipeLINE As Boolean
    Public dQ As Single
    Public FH_GH As Int32
    Public Standard As Int32

    ''' <summary>
    ''' Set by Make_Region (the largest merged outline) or by Make_Region_Bound (the first polyline
    ''' found on the outline layer).
    ''' </summary>
    Public WallOutLinePL As Polyline
    Public WallTopLinePL As Polyline
    Public WallBottomLinePL As Polyline


    Public dLeftCorner As Double
    Public dRightCorner As Double

    'FCC 추가
    Public b12TopPanel As Boolean
    Public b12TopPanelSlope As Boolean

    Public b34TopPanel As Boolean
    Public b34TopPanelSlope1 As Boolean
    Public b34TopPanelSlope2 As Boolean
    Public b34TopPanelSlope3 As Boolean
#End Region

    ''' <summary>
    ''' DRAW is passed straight to DrawFacia. Every Exit Sub inside the Try still runs Finally, so
    ''' the document lock is always released.
    ''' </summary>
    Public Sub Do_WallDraw(ByVal DRAW As Int32)
        Dim acDocLk As DocumentLock
        acDocLk = Core.Application.DocumentManager.MdiActiveDocument.LockDocument()
        Try

            ' Changes the BRH field in place, so the field keeps the doubled value after the call.
            If DoubleBrick = True Then BRH = BRH * 2

            ' A FACIA_TYPE of 0 needs the three brick dimensions; any other type substitutes panel
            ' dimensions into BRH and BRW.
            If FACIA_TYPE = 0 Then
                If BRW = 0 Or BRH = 0 Or BRL = 0 Then
                    Exit Sub
                End If
            Else
                If PanelA = 0 Or PanelB = 0 Then
                    Exit Sub
                Else
                    ' The Single panel values become Int32 with Visual Basic rounding; with PanelB
                    ' 601 and PanelD 400, BRW becomes 500.5, which rounds to 500.
                    BRH = PanelA
                    BRW = PanelB
                    If PanelD > 0 Then
                        BRW = (PanelB + PanelD) / 2
                    End If
                End If
            End If

            ' The Single is converted to Int32, so an emDeep of 0.25 gives 250.
            iEmDeep = emDeep * 1000
            AddLayer(FACIA_TYPE)
            minEL = 10000000000.0
            maxEL = -10000000000.0
            ProgressBarDo(5)


            ReDim Me.sta(WallDatas.Count)

            ReDim Me.GRIDSTA(GridStns.Count)

            For ii = 1 To WallDatas.Count
                Dim aa = WallDatas(ii)
                sta(ii).STA1 = aa(0)
                ' Val returns 0 for text with no leading number, so a blank cell gives 0; "1.5m"
                ' reads as 1.5 and is stored as 1500.
                sta(ii).ROAD = Val(aa(1)) * 1000
                sta(ii).FH = Val(aa(2)) * 1000
                sta(ii).GH = Val(aa(3)) * 1000
                sta(ii).BH = Val(aa(4)) * 1000

                ' LENGTH and DIS both start from the same per-row value. The next loop makes
                ' LENGTH cumulative and leaves DIS per-row: inputs 10, 20 and 15 give LENGTH
                ' 10000, 30000 and 45000.
                sta(ii).LENGTH = Val(aa(5)) * 1000
                sta(ii).DIS = Val(aa(5)) * 1000
                sta(ii).EMBED = Val(aa(6)) * 1000

                If sta(ii).ROAD <> 0 Then fgROAD = True
                If sta(ii).BH <> 0 Then fgBH = True
            Next
            ProgressBarDo(10)
            For ii = 2 To WallDatas.Count
                sta(ii).LENGTH = sta(ii).LENGTH + sta(ii - 1).LENGTH
            Next
            STA_Count = WallDatas.Count

            ProgressBarDo(15)


            ' A False result from DrawFacia stops the run before any boundary work.
            If DrawFacia(DRAW) = False Then Exit Sub
            If FACIA_TYPE = 0 Then

                ' For brick facing, a second boundary attempt is made when the first leaves
                ' WallOutLinePL unset.
                Make_Region_Bound(FaciaLayer)
                If WallOutLinePL = Nothing Then
                    Make_Region_Bound(FaciaLayer)
                End If


            Else
                Make_Region_Bound(FaciaLayer)
            End If
            ProgressBarDo(80)
            ' A zero result stops the run before the top line, outline and cap steps.
            If getGridStaHeight() = 0 Then Exit Sub

            ProgressBarDo(91)

            ProgressBarDo(93)
            TopLinePro()

            ' scH is read before WallOutLine2 runs and is the value later handed to Draw_Cap2.
            Dim scH As Double = getWallBH(0)(1)



            WallOutLine2()
            If FACIA_TYPE = 0 Then
                If fgCAP = -1 Then
                    Draw_Cap2(scH)

                End If

            End If
            ProgressBarDo(95)


            If bAlignFlag = True And fgROAD = True Then Draw_Alignment()

        Catch ex As Exception
            ' Errors are reported in a message box and not rethrown, so the caller sees a normal
            ' return.
            MsgBox(ex.Message)
        Finally
            acDocLk.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Runs the same sequence as Do_WallDraw, but always checks the brick dimensions and makes a
    ''' single boundary pass. It tests fgCAP without looking at FACIA_TYPE.
    ''' </summary>
    Public Sub _Do_DrawPanel(ByVal DRAW As Int32)
        Dim acDocLk As DocumentLock
        acDocLk = Core.Application.DocumentManager.MdiActiveDocument.LockDocument()

        Try

            If DoubleBrick = True Then BRH = BRH * 2
            If BRW = 0 Or BRH = 0 Or BRL = 0 Then
                Exit Sub
            End If

            iEmDeep = emDeep * 1000
            AddLayer(FACIA_TYPE)
            minEL = 10000000000.0
            maxEL = -10000000000.0
            ProgressBarDo(5)


            ReDim Me.sta(WallDatas.Count)

            ReDim Me.GRIDSTA(GridStns.Count)

            For ii = 1 To WallDatas.Count
                Dim aa = WallDatas(ii)
                sta(ii).STA1 = aa(0)
                sta(ii).ROAD = Val(aa(1)) * 1000
                sta(ii).FH = Val(aa(2)) * 1000
                sta(ii).GH = Val(aa(3)) * 1000
                sta(ii).BH = Val(aa(4)) * 1000

                sta(ii).LENGTH = Val(aa(5)) * 1000
                sta(ii).DIS = Val(aa(5)) * 1000
                sta(ii).EMBED = Val(aa(6)) * 1000

                If sta(ii).ROAD <> 0 Then fgROAD = True
                If sta(ii).BH <> 0 Then fgBH = True
            Next
            ProgressBarDo(10)
            For ii = 2 To WallDatas.Count
                sta(ii).LENGTH = sta(ii).LENGTH + sta(ii - 1).LENGTH
            Next
            STA_Count = WallDatas.Count

            ProgressBarDo(15)


            If DrawFacia(DRAW) = False Then Exit Sub

            Make_Region_Bound(FaciaLayer)

            ProgressBarDo(80)
            If getGridStaHeight() = 0 Then Exit Sub

            ProgressBarDo(91)

            ProgressBarDo(93)
            TopLinePro()

            Dim scH As Double = getWallBH(0)(1)
            WallOutLine2()
            If fgCAP = -1 Then
                Draw_Cap2(scH)
            End If
            ProgressBarDo(95)
            If bAlignFlag = True And fgROAD = True Then Draw_Alignment()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            acDocLk.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds only the boundary and outline. The layer argument names two layers separated by a
    ''' comma. Any exception is swallowed, and the lock is disposed after the Try block.
    ''' </summary>
    Public Sub _Do_GridBoundary()
        Dim acDocLk As DocumentLock
        acDocLk = Core.Application.DocumentManager.MdiActiveDocument.LockDocument()

        Try

            Make_Region_Bound("BRICK,블럭외곽")


            TopLinePro()

            Dim scH As Double = getWallBH(0)(1)

            WallOutLine2()
            ProgressBarDo(95)
        Catch ex As Exception

        End Try
        acDocLk.Dispose()
    End Sub

    ''' <summary>
    ''' Merges every closed polyline on the layer into regions and keeps the outer polyline with the
    ''' largest area. Returns 1 on success; returns 0 if nothing is selected, if a polyline is open,
    ''' or if an error occurs.
    ''' </summary>
    Public Function Make_Region(ByVal sLayerName As String) As Integer
        Dim promptSSRes As PromptSelectionResult
        promptSSRes = SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE", sLayerName, -1)
        Dim ss As SelectionSet
        If promptSSRes Is Nothing OrElse promptSSRes.Status <> PromptStatus.OK Then
            Return 0
        Else
            ss = promptSSRes.Value
        End If

        Dim aryIDs() As ObjectId = ss.GetObjectIds

        Dim acCurDb As Database
        acCurDb = HostApplicationServices.WorkingDatabase

        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = acDoc.Editor
        Dim tm As Autodesk.AutoCAD.ApplicationServices.TransactionManager = acDoc.TransactionManager
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            ' Flushes pending graphics and refreshes the screen before the entities are read.
            tm.QueueForGraphicsFlush()
            tm.FlushGraphics()
            ed.UpdateScreen()
            Dim dbcol As New DBObjectCollection()
            Try

                For Each oID As ObjectId In aryIDs
                    ' Lets the UI process messages while the loop runs over large selections.
                    System.Windows.Forms.Application.DoEvents()

                    ' Opened for write because the loop may set Closed. The third argument also
                    ' allows erased objects to be opened.
                    Dim acEnt As Entity = acTrans.GetObject(oID, OpenMode.ForWrite, True)
                    ' The match is on the runtime class name, so only lightweight Polyline objects
                    ' are collected; other classes fall through the Select and are skipped.
                    Dim sClsName As String = acEnt.GetType().Name.ToString()
                    Select Case sClsName
                        Case "Polyline"
                            Dim pline As Polyline = acEnt
                            If pline.Closed = False Then
                                ' A gap shorter than 0.0001 drawing units counts as closed and is
                                ' closed in place.
                                If pline.StartPoint.DistanceTo(pline.EndPoint) < 0.0001 Then
                                    pline.Closed = True
                                Else
                                    ' Marks the open start point on the "Error" layer and shows a
                                    ' message. Aborting rolls back any Closed changes already made
                                    ' to earlier polylines in this loop.
                                    Acad_Draw.CreateEntities.MakeEntities.DrawPoint(pline.StartPoint, "Error", 1)
                                    MsgBox("바운더리를 다시 작도하세요")
                                    acTrans.Abort()
                                    Return 0
                                End If
                            End If
                            dbcol.Add(acEnt)
                    End Select
                Next
                ' The polylines become regions, are united into one region, and are then exploded
                ' back into separate regions, each giving an outer polyline.
                Dim pl = RegionPro.CreateRegionFromPLines(dbcol)
                Dim rgn = RegionPro.CreateRegionFromDB(pl, BooleanOperationType.BoolUnite)
                Dim collect = RegionPro.RegionExplode(rgn)
                Dim plcol As New DBObjectCollection()
                For Each rgn2 As Region In collect
                    Dim opl = RegionPro.GetOutPolyline(rgn2)
                    If opl IsNot Nothing Then plcol.Add(opl)
                Next
                acTrans.Commit()

                ' Keeps the polyline with the largest area; areas of 50, 200 and 120 select the
                ' 200 one. An empty plcol makes Item(0) throw, which lands in the Catch and
                ' returns 0.
                WallOutLinePL = plcol.Item(0)

                For Each ilen As Polyline In plcol
                    If WallOutLinePL.Area < ilen.Area Then WallOutLinePL = ilen
                Next
                ' Releases the temporary region and collection objects created by RegionPro.
                rgn.Dispose()
                plcol.Dispose()
                collect.Dispose()
                pl.Dispose()
            Catch ex As Exception
                MsgBox(ex.Message)
                acTrans.Abort()
                Return 0
            End Try

            Return 1
        End Using
    End Function
#Region "Grid Boundary Operation"
    ''' <summary>
    ''' Collects closed polylines the same way as Make_Region. BDY.BoundaryPro then writes their
    ''' outline to the layer "외곽", and the first polyline on that layer is stored in WallOutLinePL.
    ''' </summary>
    Public Function Make_Region_Bound(ByVal sLayerName As String) As Integer
        Dim promptSSRes As PromptSelectionResult
        promptSSRes = SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE", sLayerName, -1)
        Dim ss As SelectionSet
        If promptSSRes Is Nothing OrElse promptSSRes.Status <> PromptStatus.OK Then
            Return 0
        Else
            ss = promptSSRes.Value
        End If




        Dim aryIDs() As ObjectId = ss.GetObjectIds

        Dim acCurDb As Database
        acCurDb = HostApplicationServices.WorkingDatabase

        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = acDoc.Editor
        Dim tm As Autodesk.AutoCAD.ApplicationServices.TransactionManager = acDoc.TransactionManager
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            tm.QueueForGraphicsFlush()
            tm.FlushGraphics()
            ed.UpdateScreen()
            Dim dbcol As New DBObjectCollection()
            Try

                For Each oID As ObjectId In aryIDs
                    System.Windows.Forms.Application.DoEvents()

                    Dim acEnt As Entity = acTrans.GetObject(oID, OpenMode.ForWrite, True)
                    Dim sClsName As String = acEnt.GetType().Name.ToString()
                    Select Case sClsName
                        Case "Polyline"
                            Dim pline As Polyline = acEnt
                            If pline.Closed = False Then
                                If pline.StartPoint.DistanceTo(pline.EndPoint) < 0.0001 Then
                                    pline.Closed = True
                                Else
                                    Acad_Draw.CreateEntities.MakeEntities.DrawPoint(pline.StartPoint, "Error", 1)
                                    MsgBox("바운더리를 다시 작도하세요")

                                    acTrans.Abort()
                                    Return 0
                                End If
                            End If
                            dbcol.Add(acEnt)
                    End Select
                Next
                ' The outline step runs only when at least one polyline was collected.
                If dbcol.Count > 0 Then
                    Dim bd As New BDY.BoundaryPro
                    bd.Do_OutLine(dbcol, (1), "외곽", False, True)
                End If

                Dim pPtColl As New Point3dCollection


                Dim promptSSRes2 As PromptSelectionResult
                ' Reselects from the layer that Do_OutLine wrote to, not from sLayerName.
                promptSSRes2 = SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE", "외곽", -1)


                If promptSSRes2 Is Nothing OrElse promptSSRes2.Status <> PromptStatus.OK Then
                    ' Returning here disposes the transaction without a commit, so any polylines
                    ' closed above are not kept.
                    Return 0
                End If

                ' Only the first selected entry is used; if the layer holds several outlines, the
                ' selection order decides which one is kept.
                Dim acadObjectIDOBJLine As ObjectId = promptSSRes2.Value(0).ObjectId

                WallOutLinePL = New Polyline
                Dim newObjOBJLine As Polyline = acTrans.GetObject(acadObjectIDOBJLine, OpenMode.ForWrite, True)
                ' WallOutLinePL now refers to the database polyline opened in this transaction,
                ' replacing the new Polyline created on the line before.
                WallOutLinePL = newObjOBJLine

                acTrans.Commit()

            Catch ex As Exception
                MsgBox(ex.Message)
                acTrans.Abort()
                Return 0
            End Try

            ' Reached only after the commit succeeds.
            Return 1
        End Using
    End Function
#End Region
End Class
