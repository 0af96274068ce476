' Builds a wall elevation drawing in the active AutoCAD document and places grid and anchor marks
' on it. Each public entry point locks the document and converts sizes held in Module1 from metres
' to millimetres. It then gives the geometry work to a BrickDraw.clsWallDraw instance and copies
' that helper's outline and elevation results back into this class's fields. Cal_Station has to
' run first, because it fills the 1-based sta and GRIDSTA arrays from WallDatas and GridStns.
' getGridStaHeight then fills those arrays with top and bottom heights read from the drawn wall.
' getGridStation uses the stored outline to split a horizontal line into the spans that lie inside
' the wall.
Imports System.Collections.Generic
Imports System.Collections
Imports System.Collections.ObjectModel

Imports System.Windows.Forms

Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Runtime.Interop
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Internal
Imports ezLib
Imports ezLib.AcadUtility
Imports ezLib.PointinSide
Imports Acad_Draw.CreateEntities
Partial Public Class clsWallDraw
    ''' <summary>
    ''' Closed outline of the drawn wall, taken from DrawingBrick after drawing. getGridStation
    ''' intersects it, and Do_WallDraw disposes it once its steps are done.
    ''' </summary>
    Dim WallOutLinePL As Autodesk.AutoCAD.DatabaseServices.Curve
    Dim WallTopLinePL As Autodesk.AutoCAD.DatabaseServices.Polyline
    Dim WallBottomLinePL As Autodesk.AutoCAD.DatabaseServices.Polyline
    ''' <summary>
    ''' Each entry point creates a new instance, so no results from an earlier run are carried over
    ''' through this helper.
    ''' </summary>
    Private DrawingBrick As BrickDraw.clsWallDraw


    Public spWallHeight As FarPoint.Win.Spread.SheetView

    ''' <summary>
    ''' 1-based station table. Cal_Station sizes it to WallDatas.Count, which gives indices 0 to
    ''' Count, and fills only 1 to Count.
    ''' </summary>
    Public sta() As STATION
    ''' <summary>
    ''' One entry per interval between consecutive grid stations, also 1-based: GRIDSTA(i) runs from
    ''' GridStns(i) to GridStns(i + 1).
    ''' </summary>
    Public GRIDSTA() As STATION
    Public STA_Count As Integer


    Public BRKL() As BRICK
    Public BRKT() As BRICK

    Public BRKL2() As BRICK
    Public BRKT2() As BRICK

    Dim BLine() As BRICK
    Dim TLine() As BRICK

    Public BR_CN As Integer
    ''' <summary>
    ''' Each item is indexed 0 to 6 and read by Cal_Station as the station name followed by road,
    ''' FH, GH, BH, length and embed values in metres.
    ''' </summary>
    Public WallDatas As Collection


    Public GridStns As Collection 'GRID 스테이션의 경우
    Public CutStns As Collection    'CUT 스테이션 일 경우


    ''' <summary>
    ''' Cal_Station resets these to extreme values, and Do_WallDraw overwrites them with the
    ''' helper's values. getGridStaHeight subtracts minEL as the vertical origin.
    ''' </summary>
    Dim minEL, maxEL As Double

    ''' <summary>
    ''' Cal_Station only ever sets these to True, so once set they stay True for the life of the
    ''' instance.
    ''' </summary>
    Dim fgROAD As Boolean
    Dim fgBH As Boolean

    Dim Draw_fg As Integer

    ''' <summary>
    ''' Brick sizes in millimetres: Module1's metre values times 1000, rounded into Integer, so 0.2
    ''' m becomes 200.
    ''' </summary>
    Dim BRW, BRH, BRL As Integer
    Dim CBRW, CBRH, CBRL As Integer

    Dim iEmDeep As Integer

    Public iCutBrick As Integer  ' 1이면 BRH/2, 2이면 BRW/2, 3이면 BRL/2

    Dim iBackDis As Integer

    Public InstallStandard As Integer
    Public GridStandard As Integer
    '전개도 타입
    Private Const FACIA_BRICK = 0    '벽돌쌓기
    Private Const FACIA_PANEL = 1    '판넬쌓기

    '전개도를 그린다
    Public Sub Do_WallDraw(ByVal DRAW As Integer)
        ' The document lock is held for the whole build and released at end_routine. A non-AutoCAD
        ' exception releases the lock and is rethrown. An AutoCAD exception is shown in a message
        ' box, and control then falls through to end_routine.
        Dim dlk As Autodesk.AutoCAD.ApplicationServices.DocumentLock
        dlk = Core.Application.DocumentManager.MdiActiveDocument.LockDocument()
        Try
            ' Draw_fg is raised only here; any other DRAW value leaves it as it was.
            If DRAW = 1 Then
                Draw_fg = 1
            End If
            BRH = Module1.oBRH * 1000
            BRW = Module1.oBRW * 1000
            BRL = Module1.oBRL * 1000
            CBRH = Module1.oCBRH * 1000
            CBRW = Module1.oCBRW * 1000
            CBRL = Module1.oCBRL * 1000

            iEmDeep = Module1.emDeep * 1000
            ' A zero brick size stops the build with nothing drawn. For example, oBRW = 0.0004 m
            ' gives 0.4, which rounds to 0.
            If (BRW = 0 Or BRH = 0 Or BRL = 0) Then
                GoTo end_routine
            End If
            ' Must come before drawing, because getGridStaHeight later reads the sta chainages
            ' this fills.
            Cal_Station()
            ProgressBarDo(5)
            ' Scale stays at 1:1, so getGridStaHeight works with unscaled lengths and elevations.
            Hscl = 1
            Vscl = 1
            ProgressBarDo(10)
            AddLayer()
            ProgressBarDo(15)

            ' Every setting is passed as a property before Do_WallDraw(1) runs. PanelSize gets BRH
            ' for both of its first two values and BRL as the length.
            DrawingBrick = New BrickDraw.clsWallDraw
            DrawingBrick.BrickSize(BRH, BRW, BRL, CBRH, CBRW, CBRL)
            DrawingBrick.PanelSize(BRH, BRH, 0, 0, 0, BRL, 1)
            DrawingBrick.b12TopPanel = True
            DrawingBrick.fgDrawBrick = fgDrawBrick
            DrawingBrick.fgCAP = fgCAP
            DrawingBrick.EmbedType = EmbedType
            DrawingBrick.emDeep = emDeep
            DrawingBrick.emDeepStc = dWallE1
            DrawingBrick.emPercent = emPercent
            DrawingBrick.bAlignFlag = Module1.bAlignFlag
            DrawingBrick.WallDatas = WallDatas
            DrawingBrick.GridStns = GridStns
            DrawingBrick.CutStns = CutStns
            DrawingBrick.iCutBrick = iCutBrick
            DrawingBrick.Standard = GridStandard
            DrawingBrick.DoubleBrick = DoubleBrick
            DrawingBrick.CAPTYPE = Module1.CAPTYPE
            ProgressBarDo(20)
            DrawingBrick.FH_GH = InstallStandard
            DrawingBrick.FACIA_TYPE = FACIA_TYPE
            DrawingBrick.Do_WallDraw(1)

            ' The elevation range and the three outline polylines are copied from the helper, and
            ' the later steps in this method work from these copies.
            minEL = DrawingBrick.minEL
            maxEL = DrawingBrick.maxEL
            WallOutLinePL = DrawingBrick.WallOutLinePL
            WallTopLinePL = DrawingBrick.WallTopLinePL
            WallBottomLinePL = DrawingBrick.WallBottomLinePL
            ProgressBarDo(30)

            Call getGridStaHeight()
            ProgressBarDo(40)
            ' A zero result from WallScaleBar ends the build before the table, outline and
            ' dimensions are drawn.
            If WallScaleBar() = 0 Then GoTo end_routine
            ProgressBarDo(50)
            ProgressBarDo(60)
            Draw_Table()
            ProgressBarDo(70)

            Draw_TableData()
            ProgressBarDo(80)
            Call WallOutLine2()
            Draw_Dim()
            WriteSpreadStation()
            ProgressBarDo(85)
            ' The outlines are disposed and the '외곽' layer is erased only after every step that
            ' reads them has run.
            WallTopLinePL.Dispose()
            WallOutLinePL.Dispose()
            WallBottomLinePL.Dispose()
            EraseEntityFromLayerName("외곽")
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
        Catch ex As System.Exception
            dlk.Dispose()
            Throw
        End Try
end_routine:
        dlk.Dispose()
    End Sub

    '전개도를 그린다
    Public Sub Do_GridDraw()
        ' Unlike Do_WallDraw, this path does not draw the wall again. It rebuilds the outline from
        ' the entities already on layer '블럭'.
        Dim dlk As Autodesk.AutoCAD.ApplicationServices.DocumentLock
        dlk = Core.Application.DocumentManager.MdiActiveDocument.LockDocument()
        Try
            BRH = Module1.oBRH * 1000
            BRW = Module1.oBRW * 1000
            BRL = Module1.oBRL * 1000
            CBRH = Module1.oCBRH * 1000
            CBRW = Module1.oCBRW * 1000
            CBRL = Module1.oCBRL * 1000

            ' Earlier grid, grid dimension and T1–T6 entities are erased first, so repeated runs
            ' do not pile up copies.
            EraseEntityFromLayerName("GRID")
            EraseEntityFromLayerName("DIMGRID")
            EraseEntityFromLayerName("T1")
            EraseEntityFromLayerName("T2")
            EraseEntityFromLayerName("T3")
            EraseEntityFromLayerName("T4")
            EraseEntityFromLayerName("T5")
            EraseEntityFromLayerName("T6")
            ProgressBarDo(5)
            Cal_Station()
            Hscl = 1
            Vscl = 1
            ProgressBarDo(10)
            AddLayer()
            ProgressBarDo(15)

            DrawingBrick = New BrickDraw.clsWallDraw

            DrawingBrick.Make_Region_Bound("블럭")
            ProgressBarDo(50)
            WallOutLinePL = DrawingBrick.WallOutLinePL

            ' With no outline there is nothing to measure against, so the user is asked to redraw
            ' the elevation and the lock is released.
            If WallOutLinePL Is Nothing Then
                MsgBox("전개도를 다시 그리세요")
                GoTo end_routine
            End If

            Call getGridStaHeight()

            ProgressBarDo(60)
            Call ReadSpreadStation()

            ProgressBarDo(70)

            Call GridDraw_Dimension()
            ProgressBarDo(99)
            EraseEntityFromLayerName("외곽")
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox("그리드 포설에서 " & ex.Message.ToString)
        Catch ex As System.Exception
            dlk.Dispose()
            Throw
        End Try
end_routine:
        dlk.Dispose()

    End Sub

    Public Sub Do_AnchorDraw()
        ' Reads anchor spacings from a dialog and a base point from the user. It then places
        ' filled circles on a rectangular grid wherever a grid point falls inside the wall
        ' outline.
        Dim dlk As Autodesk.AutoCAD.ApplicationServices.DocumentLock
        dlk = Core.Application.DocumentManager.MdiActiveDocument.LockDocument()
        Dim pm As New ProgressMeter

        Dim dlg As New frmAnchor
        dlg.ShowDialog()
        If dlg.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            dlg.Dispose()
            dlk.Dispose()
        Else
            ' Spacings are entered in metres and converted to millimetres; Val returns 0 for empty
            ' or non-numeric text.
            Dim GridType1 As Double = Val(dlg.GridType1.Text) * 1000
            Dim GridType2 As Double = Val(dlg.GridType2.Text) * 1000
            Dim GridType3 As Double = Val(dlg.GridType3.Text) * 1000
            Dim GridType4 As Double = Val(dlg.GridType4.Text) * 1000
            Dim ANCHOR_LAY As String = dlg.TextBox4.Text
            Dim ANCHOR_LAYERCOLOR As Integer = Val(dlg.TextBox3.Text)
            Dim AchorDia As Double = Val(dlg.TextBox2.Text)
            dlg.Dispose()
            dlg = Nothing
            ' With a zero column or row step the For loops below could never advance, so the
            ' command exits instead.
            If GridType3 = 0 Or GridType4 = 0 Then
                dlk.Dispose()
                Exit Sub
            End If

            Try
                Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
                Dim resPt As PromptPointResult
                Dim user As Point3d
                Dim saveOSMODE As Integer
                Dim itemp As Double = 0#
                ' OSMODE is changed only for the point pick and restored on both the OK and the
                ' cancel path.
                saveOSMODE = MakeEntities.GetVar("OSMODE")
                MakeEntities.SetVar("OSMODE", 33)
                resPt = ed.GetPoint(vbCrLf & "기준점을 지정하세요 ")
                If resPt.Status = PromptStatus.OK Then
                    user = resPt.Value
                Else
                    MakeEntities.SetVar("OSMODE", saveOSMODE)
                    dlk.Dispose()
                    Exit Sub
                End If
                MakeEntities.SetVar("OSMODE", saveOSMODE)

                ' Anchors left on the chosen layer by an earlier run are erased before the layer
                ' is created.
                EraseEntityFromLayerName(ANCHOR_LAY)
                Hscl = 1
                Vscl = 1
                MakeEntities.CreateNewLayer(ANCHOR_LAY, ANCHOR_LAYERCOLOR)
                DrawingBrick = New BrickDraw.clsWallDraw
                ' This selection only checks that '블럭' holds entities; the outline itself comes
                ' from Make_Region_Bound.
                Dim res As PromptSelectionResult = SelectSet.GetEntitysAll("블럭")
                If Not res.Status = PromptStatus.OK Then MsgBox("블록이 없습니다.") : dlk.Dispose() : Exit Sub
                DrawingBrick.Make_Region_Bound("블럭")
                ' This local shadows the class field of the same name, so the field is not changed
                ' by this command.
                Dim WallOutLinePL As Autodesk.AutoCAD.DatabaseServices.Curve
                WallOutLinePL = DrawingBrick.WallOutLinePL

                If WallOutLinePL Is Nothing Then
                    MsgBox("전개도를 다시 그리세요")
                    GoTo end_routine
                End If

                Dim cnt As Long = 0


                Dim point As Point3d
                Dim nY As Integer
                Dim strtX, strtY, endX, endY As Double

                strtX = WallOutLinePL.GeometricExtents.MinPoint.X
                strtY = WallOutLinePL.GeometricExtents.MinPoint.Y
                endX = WallOutLinePL.GeometricExtents.MaxPoint.X
                endY = WallOutLinePL.GeometricExtents.MaxPoint.Y

                pm.Start("앙카 그리기")
                ' The limit is the number of columns: for example, a 12000 mm wide outline with a
                ' 1500 mm step gives 8.
                pm.SetLimit((endX - strtX) / GridType3)

                Dim x As Double
                Dim y As Double
                Dim Circleid As ObjectId
                Dim yy As Double
                y = user.Y + GridType2
                ' The first row is moved down by whole steps so it sits just above the outline
                ' bottom. For example, user.Y 5000, GridType2 500, strtY 1000 and GridType4 1500
                ' give nY = Fix(4500 / 1500) = 3 and y = 5500 − 4500 = 1000. If the base point is
                ' below the outline, nY is not positive and no shift is made.
                nY = Fix((user.Y + GridType2 - strtY) / GridType4)
                If nY > 0 Then y = user.Y + GridType2 - (nY * GridType4)
                ' Columns start GridType1 to the right of the outline's left edge, not at the
                ' picked point's X.
                For x = strtX + GridType1 To endX Step GridType3
                    pm.MeterProgress()

                    For yy = y To endY Step GridType4
                        ' A failure at one grid point is reported, and the loop carries on with
                        ' the next point.
                        Try
                            point = New Point3d(x, yy, 0)
                            ' Only points for which isPointInside returns 1 get a circle; all
                            ' other points are skipped without a message.
                            If isPointInside(point, WallOutLinePL) = 1 Then
                                Circleid = MakeEntities.DrawCircle(point, AchorDia, ANCHOR_LAY, 256)
                                MakeEntities.DrawSolid(Circleid, ANCHOR_LAY, 256, 0)
                            End If
                        Catch ex As System.Exception
                            MsgBox(ex.ToString)
                        End Try
                        ' Lets the UI and the progress meter repaint during what can be a long
                        ' nested loop.
                        System.Windows.Forms.Application.DoEvents()
                    Next
                Next
                EraseEntityFromLayerName("외곽")
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                MsgBox("앙카그리기에서 " & ex.Message.ToString)
            Catch ex As System.Exception
                dlk.Dispose()
                pm.Stop()
                Throw
            End Try

end_routine:
            dlk.Dispose()
1000:       pm.Stop()
        End If
    End Sub

    Private Sub Cal_Station()
        ' Every numeric column goes through Val(...) * 1000, so empty or non-numeric cells become
        ' 0 mm.
        minEL = 10000000000
        maxEL = -10000000000
        ReDim sta(WallDatas.Count)
        ReDim GRIDSTA(GridStns.Count)
        Dim i As Integer

        For i = 1 To WallDatas.Count
            Dim co As Object = WallDatas(i)

            sta(i).STA1 = co(0)

            sta(i).ROAD = Val(co(1)) * 1000
            sta(i).FH = Val(co(2)) * 1000
            sta(i).GH = Val(co(3)) * 1000
            sta(i).BH = Val(co(4)) * 1000
            sta(i).LENGTH = Val(co(5)) * 1000
            ' LENGTH and DIS both start from column 5. LENGTH is later made cumulative, while DIS
            ' keeps the per-segment distance.
            sta(i).DIS = Val(co(5)) * 1000
            sta(i).EMBED = Val(co(6)) * 1000
            If Not sta(i).ROAD = 0 Then
                fgROAD = True
            End If
            If Not sta(i).BH = 0 Then
                fgBH = True
            End If
        Next
        STA_Count = WallDatas.Count
        '스테이션을 계산한다

        For i = 2 To WallDatas.Count
            ' The running sum turns segment lengths into chainage: 0, 20000, 15000 becomes 0,
            ' 20000, 35000.
            sta(i).LENGTH = sta(i).LENGTH + sta(i - 1).LENGTH
        Next
    End Sub

    Public Function getGridStaHeight() As Integer
        ' Sets HTOP and HLOW for each station from the drawn wall. It then links each grid
        ' interval to its start and end stations and copies their heights and chainages into
        ' GRIDSTA. The result is always 1.
        Dim D As Double
        Dim E As Double
        Dim TH As Double
        Dim BD As Double
        Dim BE As Double

        Dim FL, GL, TL As Single


        Dim i As Integer
        For i = 1 To STA_Count

            Dim FH(1) As Double, BH(1) As Double

            ' getWallFH and getWallBH return one or more heights at the chainage, and only the
            ' first two are copied into the two-slot arrays.
            Dim TOP = Me.DrawingBrick.getWallFH(sta(i).LENGTH)
            Dim bot = Me.DrawingBrick.getWallBH(sta(i).LENGTH)

            For K = 1 To TOP.Count
                FH(K - 1) = TOP(K)
            Next
            For K = 1 To bot.Count
                BH(K - 1) = bot(K)
            Next

            D = FH(0)
            If TOP.Count = 1 Then
                E = D
            Else
                E = FH(1)
            End If

            ' A zero DIS takes the second value and any other DIS takes the first; with a single
            ' value both are the same. For example, TOP = {3000, 3500} gives 3500 when DIS is 0
            ' and 3000 when DIS is 12000.
            If sta(i).DIS = 0 Then
                TH = E
            Else
                TH = D
            End If
            sta(i).HTOP = TH


            BD = BH(0)
            If bot.Count = 1 Then
                BE = BD
            Else
                BE = BH(1)
            End If
            If sta(i).DIS = 0 Then
                TH = BE
            Else
                TH = BD
            End If

            sta(i).HLOW = TH

            If Not i = 1 And Not i = STA_Count And Not sta(i).DIS = 0 Then
                TL = sta(i).LENGTH * Hscl
                FL = IIf(D < E, D, E)
                GL = IIf(BD > BE, BD, BE)
                FL = (FL - minEL) * Vscl
                GL = (GL - minEL) * Vscl
            End If
        Next

        '부재에 따른 스테이션을 계산한다

        For i = 1 To GridStns.Count - 1
            ' The start name and chainage come from the station whose name equals GridStns(i),
            ' searching from index i on. A later match overwrites an earlier one.
            For K = i To STA_Count
                If sta(K).STA1 = GridStns(i) Then
                    GRIDSTA(i).STA1 = sta(K).STA1   '스테이션
                    GRIDSTA(i).LENGTH = sta(K).LENGTH
                End If
            Next
            For K = i To STA_Count
                ' The end name comes from the next grid station, GridStns(i + 1), which is why the
                ' outer loop stops at Count − 1.
                If sta(K).STA1 = GridStns(i + 1) Then
                    GRIDSTA(i).STA2 = sta(K).STA1
                End If
            Next
        Next

        ' GRIDSTA has Count + 1 slots, so Length − 2 is GridStns.Count − 1, the last filled
        ' interval.
        For i = 1 To GRIDSTA.Length - 2
            For K = i To STA_Count
                If sta(K).STA1 = GRIDSTA(i).STA1 Then
                    GRIDSTA(i).LeftTOP = sta(K).HTOP
                    GRIDSTA(i).LeftBottom = sta(K).HLOW
                    GRIDSTA(i).L1 = sta(K).LENGTH
                End If
            Next
        Next
        For i = 1 To GRIDSTA.Length - 2
            For K = i To STA_Count
                If sta(K).STA1 = GRIDSTA(i).STA2 Then
                    GRIDSTA(i).RightTOP = sta(K).HTOP
                    GRIDSTA(i).RightBottom = sta(K).HLOW
                    GRIDSTA(i).L2 = sta(K).LENGTH
                    ' Exit For keeps the first matching end station, while the start loop above
                    ' keeps the last match.
                    Exit For
                End If
            Next
        Next

        Return 1
    End Function

    Private Function getGridStation(ByVal x1 As Double, ByVal x2 As Double, ByVal el As Double) As Point3dCollection
        ' Returns start/end point pairs along the horizontal line y = el, between x1 and x2, for
        ' spans that lie inside the wall outline. An empty collection means there are none.
        Try
            Dim S As New System.Collections.Generic.SortedList(Of Double, Point3d)
            ' The test line reaches 10 units past each end, so outline crossings exactly at x1 or
            ' x2 are still found.
            Dim P1 As New Point3d(x1 - 10, el, 0), P2 As New Point3d(x2 + 10, el, 0)
            Dim L As New Line(P1, P2)
            Dim DCL As New Point3dCollection
            Dim DCL2 As New Point3dCollection
            WallOutLinePL.IntersectWith(L, Intersect.OnBothOperands, DCL, 0, 0)
            L.Dispose()
            ' x1 and x2 are added to the crossings as bounds. S then sorts all points by X and
            ' drops any repeated X, which gives ordered breakpoints.
            DCL.Add(New Point3d(x1, el, 0))
            DCL.Add(New Point3d(x2, el, 0))

            If DCL.Count > 1 Then
                Dim pt3d As Point3d
                For Each pt3d In DCL
                    If Not S.ContainsKey(pt3d.X) Then S.Add(pt3d.X, pt3d)
                Next
                Dim i As Integer
                For i = 1 To S.Count - 1
                    ' Only gaps that overlap (x1, x2) are used, and each is clipped to that range.
                    ' For example, crossings at 0, 4000 and 9000 with x1 = 1000 and x2 = 6000 give
                    ' the keys 0, 1000, 4000, 6000, 9000 and the spans 1000–4000 and 4000–6000.
                    If x1 < S.Keys(i) And x2 > S.Keys(i - 1) Then
                        Dim PStrt As New Point3d
                        Dim PEnd As New Point3d
                        Dim PCen As New Point3d
                        Dim mid_p As New Point3d
                        If x1 > S.Keys(i - 1) Then
                            PStrt = New Point3d(x1, el, 0)
                        Else
                            PStrt = New Point3d(S.Keys(i - 1), el, 0)
                        End If
                        If x2 < S.Keys(i) Then
                            PEnd = New Point3d(x2, el, 0)
                        Else
                            PEnd = New Point3d(S.Keys(i), el, 0)
                        End If
                        PCen = New Point3d((PStrt.X + PEnd.X) / 2, el, 0)
                        mid_p = WallOutLinePL.GetClosestPointTo(PCen, kYAxis, False)
                        ' Spans whose midpoint lies within 10 of the outline are skipped. Only
                        ' midpoints inside the outline (ray test 1) are kept.
                        If mid_p.DistanceTo(PCen) > 10 Then
                            If isPointInsideRay(PCen, WallOutLinePL) <> 1 Then
                            Else
                                DCL2.Add(PStrt)
                                DCL2.Add(PEnd)
                            End If
                        End If
                    End If
                Next
            End If
            ' Because the keys are sorted, the pairs in DCL2 are in ascending X order.
            DCL.Dispose()
            Return DCL2
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Function

End Class
