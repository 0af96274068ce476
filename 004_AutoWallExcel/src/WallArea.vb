' Measures a wall drawn in the active AutoCAD drawing and writes its quantities into an Excel
' workbook through XL. Do_Data_Input drives the run: Make_Region_Bound turns the polylines on one
' layer into an outline held in WallOutLinePL, then Area_Brick cuts it into vertical strips ending
' at each SLS key, filling WallAreas and the STA heights; Area_Cap_Out sums the areas on a second
' layer. The excel methods then read STA, WallAreas, DLS and the grid data by station position and
' pass them to XL. Heights come from getWallHeight, which intersects a vertical line with the
' outline, so Make_Region_Bound must run before any excel write.
Imports System.Windows.Forms.Application

Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Imports Acad_Draw.CreateEntities

Imports ezLib
Imports BDY


Partial Public Class WallArea
    Inherits clsAmount
    ''' <summary>
    ''' Outline polyline taken from layer 외곽; opened in Make_Region_Bound's transaction and read by
    ''' getWallHeight while Area_Brick runs.
    ''' </summary>
    Dim WallOutLinePL As Curve
    ''' <summary>
    ''' One area in m² per SLS key, in key order, with 0 for a strip that misses the wall.
    ''' </summary>
    Dim WallAreas As New List(Of Double)
    ''' <summary>
    ''' Cap area in m² from Area_Cap_Out, written out by excelH_Input.
    ''' </summary>
    Dim CAPAREA As Double

    Public Sub Do_Data_Input(ByVal exceltype As Integer)

        Make_Region_Bound("블럭")

        CAPAREA = Area_Cap_Out("마감")
        XL.InFileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Forms\data2.xls"
        XL.OutFileName = Me.OutFileName
        XL.excelSetup()
        XL.BRW = Me.BRW
        XL.BRH = Me.BRH
        XL.CBRW = Me.CBRW
        XL.CBRH = Me.CBRH
        ' Grid data is read only when GRDLS is unset or empty; GRIDS then decides whether the two
        ' grid steps run.
        If GRDLS Is Nothing OrElse GRDLS.Count = 0 Then Me.Read_DFLAG()
        Me.excelH_Input()
        If Me.GRIDS.Count > 0 Then
            Me.excelBogangto()
        End If
        Me.excelSokche()
        If Me.GRIDS.Count > 0 Then
            Me.excelGridInput()
        End If
        Me.excelTogong()
        XL.excelSave()
        ' XL is released after saving, so a further call needs XL set again before its file names
        ' are assigned.
        XL = Nothing
    End Sub

    ''' <summary>
    ''' Returns 1 when the outline was built and measured, and 0 when the layer has no polylines, an
    ''' open polyline's ends are 0.0001 or more apart, nothing is found on layer 외곽, or an exception
    ''' is raised.
    ''' </summary>
    Public Function Make_Region_Bound(ByVal sLayerName As String) As Integer
        Dim ss As PromptSelectionResult = ezLib.SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE", sLayerName, -1)
        If ss Is Nothing OrElse ss.Status <> PromptStatus.OK Then Return 0

        Dim idArr() As ObjectId = ss.Value.GetObjectIds()

        Dim acCurDb As Database = HostApplicationServices.WorkingDatabase
        Dim acDoc As Document = acApp.DocumentManager.MdiActiveDocument
        Dim edt As Editor = acDoc.Editor
        Dim acTrans As Transaction
        Dim acTransMgr As Autodesk.AutoCAD.ApplicationServices.TransactionManager
        acTransMgr = acDoc.TransactionManager
        acTrans = acCurDb.TransactionManager.StartTransaction

        acTransMgr.QueueForGraphicsFlush()
        acTransMgr.FlushGraphics()
        edt.UpdateScreen()
        Dim objs As New DBObjectCollection()
        Try
            For Each id As ObjectId In idArr
                DoEvents()
                Dim acEnt As Entity = acTrans.GetObject(id, OpenMode.ForWrite, True)
                Dim Gbn As String = acEnt.GetType.Name.ToString()
                ' Only lightweight polylines have the type name Polyline; heavy POLYLINE entities
                ' picked by the filter fall through and are skipped.
                Select Case Gbn
                    Case "Polyline"
                        Dim pl As Polyline = acEnt
                        If pl.Closed = False Then
                            ' Ends 0.00005 apart count as closed and the flag is set; a gap of
                            ' 0.001 aborts the transaction, so closures already made are not kept.
                            If pl.StartPoint.DistanceTo(pl.EndPoint) < 0.0001 Then
                                pl.Closed = True
                            Else
                                acTrans.Abort()
                                Return 0
                            End If
                        End If
                        objs.Add(acEnt)
                End Select
            Next
            If objs.Count > 0 Then
                Dim BP As New BoundaryPro
                BP.Do_OutLine(objs, 1, "외곽", False, True)
            End If

            Dim ss2 As PromptSelectionResult = ezLib.SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE", "외곽", -1)
            If ss2 Is Nothing OrElse ss2.Status <> PromptStatus.OK Then Return 0
            ' Only the first polyline found on 외곽 is used as the outline.
            Dim objID As ObjectId = ss2.Value.Item(0).ObjectId
            Me.WallOutLinePL = acTrans.GetObject(objID, OpenMode.ForWrite, True)
            Dim R As Region = RegionPro.CreateRegionFromPLine(Me.WallOutLinePL)
            ' Runs before Commit, while WallOutLinePL is still open in this transaction, because
            ' its height lookups intersect with it.
            Me.Area_Brick(R)
            R.Dispose()
            acTrans.Commit()
        Catch ex As Exception
            MsgBox(ex.Message)
            acTrans.Abort()
            Return 0
        Finally
            ' Disposes the transaction on every exit, including the early Return 0 paths inside
            ' Try.
            acTrans.Dispose()
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' The cap area: the sum of the areas of the (lightweight) polylines on the layer, one per cap block, in m² like
    ''' WallAreas (drawing units are mm). 0 when the layer has none.
    ''' </summary>
    Public Function Area_Cap_Out(ByVal sLayerName As String) As Double
        Dim ss As PromptSelectionResult = ezLib.SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE", sLayerName, -1)
        If ss Is Nothing OrElse ss.Status <> PromptStatus.OK Then Return 0
        Dim acTrans As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction
        Dim area As Double = 0
        Try
            For Each id As ObjectId In ss.Value.GetObjectIds()
                ' Heavy polylines are not Polyline objects, so TryCast yields Nothing and they add
                ' no area.
                Dim pl As Polyline = TryCast(acTrans.GetObject(id, OpenMode.ForRead), Polyline)
                If pl IsNot Nothing Then area += pl.Area
            Next
        Finally
            acTrans.Dispose()
        End Try
        Return area / 1000000
    End Function

    Private Function PlineGeomExtents(ByVal pPoly As Polyline) As Extents3d
        Dim extPoly = pPoly.GeometricExtents
        Return extPoly
    End Function

    ''' <summary>
    ''' Each SLS key is read as an X position in metres. A strip runs from the previous strip's
    ''' right edge (the region's min X for the first) to key × 1000, over the region's full Y range.
    ''' With min X 0 and keys 4 and 9, the strips are 0–4000 and 4000–9000; each strip's overlap
    ''' with the region gives its area, and the outline heights at its two edges fill STA.
    ''' </summary>
    Private Sub Area_Brick(ByVal R As Region)
        Dim acCurDb As Database
        Dim acDoc As Document
        acDoc = acApp.DocumentManager.MdiActiveDocument
        Dim ed As Editor = acDoc.Editor
        Dim acTrans As Transaction
        acCurDb = acApp.DocumentManager.MdiActiveDocument.Database
        acDoc = acApp.DocumentManager.MdiActiveDocument
        acTrans = acCurDb.TransactionManager.StartTransaction

        Dim StaNO As Long = 0
        Dim pt1 As Point3d = R.GeometricExtents.MinPoint
        Dim pt2 As Point3d = R.GeometricExtents.MaxPoint
        Dim MakeEnt As New MakeEntities()
        For Each Length As Double In SLS.Keys
            DoEvents()
            Dim X1 As Double = pt1.X
            Dim Y1 As Double = pt1.Y
            ' X2 is an absolute X, not a width added to X1.
            Dim X2 As Double = Length * 1000
            Dim Y2 As Double = pt2.Y
            Dim pl As Polyline = MakeEntities.MakeRectangle(X1, Y1, X2, Y2)
            Dim Rinter As Region = ezLib.RegionPro.CreateRegionFromPLine(pl)
            Dim pResult1 As Region
            If (ezLib.RegionPro.GetAreaRegionIntersect(R, Rinter, BooleanOperationType.BoolIntersect, pResult1) > 0) Then
                Me.WallAreas.Add(pResult1.Area / 1000000)

                Dim H As Collection = Me.getWallFH(X1)
                Dim L As Collection = Me.getWallBH(X1)
                ' Height at the strip's left edge is the top crossing minus the bottom crossing,
                ' scaled back by 1000. A strip that runs past the outline takes its right height at
                ' the outline's end.
                Me.STA(StaNO).LeftTOP = (H.Item(1) - L.Item(1)) / 1000

                ' For a last strip ending at X2 = 12000 on an outline ending at 11500, the right
                ' height is sampled at 11500.
                H = Me.getWallFH(Math.Min(X2, pt2.X))
                L = Me.getWallBH(Math.Min(X2, pt2.X))
                Me.STA(StaNO).RightTOP = (H.Item(1) - L.Item(1)) / 1000
            Else
                Me.WallAreas.Add(0)
            End If
            DoEvents()
            pResult1.Dispose()
            pl.Dispose()
            Rinter.Dispose()
            ' StaNO advances for every key, and WallAreas grows by one area (0 for a strip beside
            ' the wall) for every key.
            pt1 = New Point3d(X2, pt1.Y, pt1.Z)
            StaNO += 1
        Next
        acTrans.Commit()
    End Sub
    ''' <summary>
    ''' Writes one row per DLS entry, taking STA and WallAreas at the same position, so WallAreas
    ''' needs at least as many entries as DLS; the cap area follows.
    ''' </summary>
    Public Sub excelH_Input()
        XL.SetupArea(0)
        For Ln As Integer = 0 To Me.DLS.Count - 1
            XL.InputArea(3, Ln + 1, Me.STA(Ln).LeftTOP, Me.STA(Ln).RightTOP, CDbl(Me.DLS.Values(Ln)), Me.WallAreas(Ln))
        Next
        XL.inputText(3, 5, 5, Me.CAPAREA, False, Excel.XlHAlign.xlHAlignGeneral)
    End Sub
    ''' <summary>
    ''' For every station, writes the same heights, DLS value and area twice, at staY 5 through
    ''' InputSokche and at 6 through InputDueche.
    ''' </summary>
    Public Sub excelSokche()
        Dim staY As Integer = 5

        Dim StaValL As Double
        Dim StaValR As Double

        For Ln As Integer = 0 To Me.DLS.Count - 1
            StaValL = Me.STA(Ln).LeftTOP
            StaValR = Me.STA(Ln).RightTOP
            Dim StaLans As Double = Me.DLS.Values(Ln)
            XL.InputSokche(staY, Ln + 1, StaValL, StaValR, StaLans, Me.WallAreas(Ln))
            Me.XL.InputDueche(staY + 1, Ln + 1, StaValL, StaValR, StaLans, Me.WallAreas(Ln))
        Next
        ' These cells get formulas pulling cell I45 of sheet 속채움잡석 and cell J45 of sheet 뒷채움잡석.
        XL.inputText(2, 15, 4, "=속채움잡석!I45", False, Excel.XlHAlign.xlHAlignRight)
        XL.inputText(2, 16, 4, "=뒷채움잡석!J45", False, Excel.XlHAlign.xlHAlignRight)
    End Sub

    ''' <summary>
    ''' Loops by SLS position but also indexes DLS, STA and WallAreas with it, so each needs an
    ''' entry for every SLS key.
    ''' </summary>
    Public Sub excelBogangto()
        Dim StaY As Integer = 8
        Dim gridno As Integer = 1
        Try
            For Ln As Integer = 0 To Me.SLS.Count - 1
                Dim CNT As Integer = 0
                Dim ADDGRID As Double = 0
                Dim LanList As Double = Me.DLS.Values(Ln)
                ' Intervals are half-open (previous key, key]: with GRIDSTAS keys 0, 10 and 20, a
                ' station of 15 gives gridno 2 and a station of 10 gives 1. A station in no
                ' interval keeps the previous station's gridno, or 1 for the first.
                For aa As Integer = 1 To Me.GRIDSTAS.Keys.Count - 1
                    If (Me.GRIDSTAS.Keys(aa - 1) < System.Convert.ToDouble(System.Convert.ToDecimal(Me.SLS.Keys(Ln))) And System.Convert.ToDouble(System.Convert.ToDecimal(Me.SLS.Keys(Ln))) <= Me.GRIDSTAS.Keys(aa)) Then
                        gridno = aa
                        Exit For
                    End If
                Next
                For grdno As Integer = 0 To UBound(Me.GRID)
                    If gridno = Me.GRID(grdno, 0) Then
                        ADDGRID += Me.GRID(grdno, 2)
                        CNT += 1
                    End If
                Next
                ' Averages column 2 over the GRID rows for that grid, so values 2 and 4 give 3;
                ' with no matching row ADDGRID stays 0.
                If CNT > 0 Then ADDGRID /= CNT
                XL.InputBoGangTo(StaY, Ln + 1, Me.STA(Ln).LeftTOP, Me.STA(Ln).RightTOP, LanList, ADDGRID, Me.WallAreas(Ln))
            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Top Y of the outline, sampled at sta − 0.1 and then sta + 0.1, so an edge lying on a vertex
    ''' or a vertical end still has a sample on one side. At the outline's min X only the right
    ''' sample hits, so Item(1) is that one; elsewhere Item(1) is the left sample.
    ''' </summary>
    Public Function getWallFH(ByVal sta As Double) As Collection
        Dim col As New Collection
        Dim Hv As Double
        If Me.getWallHeight(sta - 0.1, 1, Hv) = 1 Then
            col.Add(Hv)
        End If
        If Me.getWallHeight(sta + 0.1, 1, Hv) = 1 Then
            col.Add(Hv)
        End If

        Return col
    End Function

    ''' <summary>
    ''' Same sampling as getWallFH, but it takes the lowest crossing.
    ''' </summary>
    Public Function getWallBH(ByVal sta As Double) As Collection
        Dim col As New Collection
        Dim Hv As Double
        If Me.getWallHeight(sta - 0.1, 0, Hv) = 1 Then
            col.Add(Hv)
        End If
        If Me.getWallHeight(sta + 0.1, 0, Hv) = 1 Then
            col.Add(Hv)
        End If
        Return col
    End Function

    ''' <summary>
    ''' Casts an infinite vertical line at X = sta and collects the distinct Y values where it meets
    ''' the outline, sorted ascending. With at least two, index 0 gives the lowest and any other
    ''' index gives the highest, rounded to 4 places, and it returns 1. With one crossing or none it
    ''' returns 0 and leaves Y as it was.
    ''' </summary>
    Private Function getWallHeight(ByVal sta As Double, ByVal index As Integer, ByRef Y As Double) As Integer
        Dim dicHeight As New SortedList(Of Double, Double)

        Dim xline As Xline = New Xline()
        xline.BasePoint = New Point3d(sta, 0, 0)
        xline.UnitDir = New Vector3d(0, 1, 0)
        Dim intPts As Point3dCollection = New Point3dCollection()
        WallOutLinePL.IntersectWith(xline, Intersect.OnBothOperands, intPts, New IntPtr(0), New IntPtr(0))
        xline.Dispose()
        For Each intPt In intPts
            Dim aa As Point3d = intPt
            ' A Y value already seen is kept only once.
            If Not dicHeight.ContainsKey(aa.Y) Then
                dicHeight.Add(aa.Y, aa.Y)
            End If
        Next
        If dicHeight.Count > 1 Then
            If index = 0 Then Y = Math.Round(dicHeight.Values.Item(index), 4)
            If index <> 0 Then Y = Math.Round(dicHeight.Values.Item(dicHeight.Count - 1), 4)
            Return 1
        Else
            Return 0
        End If

    End Function

End Class
