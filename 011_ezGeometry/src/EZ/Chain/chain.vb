' Draws cross-section (chain) lines across a centerline polyline at a fixed spacing and labels
' existing section lines with chain numbers. Do_MakeChain first moves curves to Z = 0, then reads
' spacing and width from frmChain and passes them to DrawXChainParameter, which walks each
' selected polyline both ways from a start vertex and hands each station distance to DrawChain.
' Do_XChainDirection does the same from a picked point toward a picked direction. DrawChain draws
' a perpendicular or radial line, or, when the bMatchLine field is set, hands off to
' SerchMatchLine, which reaches out to MATCHLINE curves through RayMatchLine. DrawChainNo gathers
' section crossings through getXChainIntersectPLine, orders them with SortSec and writes rotated
' chain-number text.
Imports System.Linq
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports System.Collections.Generic
Imports Acad_Draw.CreateEntities
Imports ezLib
Namespace EZ.Chain
Public Class chain
    ''' <summary>
    ''' Shared constants; getXChainIntersectPLine builds its XY projection plane from kOrigin and
    ''' kZAxis.
    ''' </summary>
    Public Shared kOrigin As Point3d = New Point3d(0, 0, 0)
    Public Shared kXAxis As Vector3d = New Vector3d(1, 0, 0)
    Public Shared kYAxis As Vector3d = New Vector3d(0, 1, 0)
    Public Shared kZAxis As Vector3d = New Vector3d(0, 0, 1)

    ''' <summary>
    ''' Set by Do_MakeChain from the dialog and read by DrawChain. Do_XChainDirection does not set
    ''' it, so it uses whatever value an earlier Do_MakeChain left.
    ''' </summary>
    Public bMatchLine As Boolean
    Public Sub Do_MakeChain()
        ' Curves are moved to Z = 0 before the dialog opens, so the later distance-to-point and
        ' intersection calls work on flat geometry.
        Call Do_ZeroElevation()
        Dim Dlg2 As New frmChain
        Dlg2.ShowDialog()
        If Dlg2.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim ChainDis As Single, SectionWidth As Single
            ' Processes pending window messages so the closed dialog is repainted away before the
            ' long drawing run starts.
            Call System.Windows.Forms.Application.DoEvents()

            ' Val returns 0 for text that does not start with a number, so an empty box gives a
            ' spacing or width of 0.
            ChainDis = Val(Dlg2.txtChainDis.Text)
            SectionWidth = Val(Dlg2.txtSectionWidth.Text)
            bMatchLine = Dlg2.rbMatchLine.Checked

            ' The checkbox chooses whether stations are counted from vertex 1 or from vertex 0 of
            ' each polyline.
            If Dlg2.chkStartNo.Checked = True Then
                DrawXChainParameter(1, ChainDis, SectionWidth)
            Else
                DrawXChainParameter(0, ChainDis, SectionWidth)
            End If

            MsgBox("완료")
        End If
        Dlg2.Dispose()

    End Sub
    Public Sub Do_XChainDirection()

        Call DrawXChainDirection(20, 10)
    End Sub
    ''' <summary>
    ''' Returns 0 only when the selection prompt does not end with status 5100. It returns 1
    ''' otherwise, including after an exception has been caught and shown. The Single spacing is
    ''' converted to this Integer parameter on the call.
    ''' </summary>
    Private Function DrawXChainParameter(StartParameter As Integer, ChainDis As Integer, width As Double) As Integer
        Dim acCurDb As Database = HostApplicationServices.WorkingDatabase
        Dim acCurEd As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Using objTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Try

                '변경할 객체를 선택하시오
                Dim PSR As PromptSelectionResult
                PSR = acCurEd.GetSelection
                ' Returning inside the Using block still disposes the transaction.
                If PSR.Status <> 5100 Then
                    Return 0

                End If
                Dim SS As SelectionSet = PSR.Value
                Dim OIDs As ObjectId() = SS.GetObjectIds
                Dim Obj As Polyline
                For Each OID As ObjectId In OIDs
                    Dim Ent As Entity = OID.GetObject(OpenMode.ForRead, True)
                    Dim ecs As Matrix3d = acCurEd.CurrentUserCoordinateSystem
                    Dim dist As Double = 0, L As Integer, R As Integer
                    ' Assigning width / 2 to an Integer rounds half to even; for example, width 5
                    ' gives 2.5, which becomes 2, so each side is 2 units long.
                    L = width / 2
                    R = width / 2
                    ' Entities are matched by the runtime type name, so only lightweight Polyline
                    ' objects are processed. All other selected types fall through to the empty
                    ' Case Else.
                    Select Case Ent.GetType.Name.ToString
                        Case "Polyline"
                            Obj = Ent
                            Dim dst As Double, temp As Double

                            ' dst is the curve length up to the start vertex; with StartParameter
                            ' 1 on a polyline whose first segment is 35 long, dst is 35.
                            dst = Obj.GetDistanceAtParameter(StartParameter)
                            ' This loop walks back toward the start and the next walks forward to
                            ' the end, both from dst. IPAdd = -1 makes DrawChain skip any station
                            ' that lands exactly on a vertex, because the third loop draws those.
                            For dist = dst To 0 Step -ChainDis
                                DrawChain(Obj, dist, L, R, -1)
                            Next
                            For dist = dst To Obj.GetDistanceAtParameter(Obj.EndParam) Step +ChainDis
                                DrawChain(Obj, dist, L, R, -1)
                            Next

                            ' Draws one line at each vertex from 0 to EndParam - 1. The last
                            ' vertex is not drawn here, but the forward loop reaches it when the
                            ' total length is a multiple of the spacing from dst.
                            For temp = 0 To Obj.EndParam - 1
                                dist = Obj.GetDistanceAtParameter(temp)

                                DrawChain(Obj, dist, L, R, 1)
                            Next
                        Case Else


                    End Select


                Next
                ' A single commit covers every polyline in the selection; any exception aborts
                ' them all.
                objTrans.Commit()
            Catch ex As System.Exception
                objTrans.Abort()
                MsgBox(ex.Message)
            End Try

        End Using
        Return 1
    End Function

    ''' <summary>
    ''' Draws one section line at distance dst along pPoly, L units to one side and R units to the
    ''' other. IPAdd = -1 means skip stations that sit exactly on a vertex.
    ''' </summary>
    Private Sub DrawChain(pPoly As Polyline, dst As Double, L As Integer, R As Integer, IPAdd As Integer)
        Dim Cent As Point3d, P1 As Point3d, P2 As Point3d, V As Vector3d, V1 As Vector3d, V2 As Vector3d, Line As Line3d

        Cent = pPoly.GetPointAtDist(dst)
        Dim Index As Double
        Dim P3 As Point3d
        ' Index is the whole part of the parameter, which is the segment containing the station;
        ' parameter 2.4 gives segment 2, from vertex 2 to vertex 3.
        Index = Int(pPoly.GetParameterAtPoint(Cent))
        Index = Math.Abs(Index)
        If IPAdd = -1 Then
            ' A parameter with no fractional part means the station lies exactly on a vertex.
            If Index = pPoly.GetParameterAtPoint(Cent) Then
                Exit Sub
            End If
        End If


        ' A station exactly on vertex k > 0 is measured on the preceding segment. Parameter 2.0
        ' gives Index 1, so the segment from vertex 1 to vertex 2 sets the direction, and the
        ' final vertex still has a valid segment.
        If Index > 0 Then
            If Index = pPoly.GetParameterAtPoint(Cent) Then
                Index -= 1
            End If
        End If

        P1 = pPoly.GetPointAtParameter(Index)

        P2 = pPoly.GetPointAtParameter(Index + 1)

        ' Match-line mode ignores L and R; the line length comes from the MATCHLINE curves found
        ' around Cent.
        If bMatchLine Then

            Call SerchMatchLine(pPoly, Cent)
            Exit Sub
        End If

        ' A zero bulge marks a straight segment; any other value marks an arc segment.
        Dim bulge As Double = pPoly.GetBulgeAt(Index)
        If bulge = 0 Then
            Line = New Line3d(P1, P2)


            ' On a straight segment the side vectors are the perpendicular of the segment
            ' direction, scaled by L on one side and by -R on the other.
            V1 = New Vector3d(Line.Direction.GetPerpendicularVector.X * L, Line.Direction.GetPerpendicularVector.Y * L, Line.Direction.GetPerpendicularVector.Z * L)
            V2 = New Vector3d(-Line.Direction.GetPerpendicularVector.X * R, -Line.Direction.GetPerpendicularVector.Y * R, -Line.Direction.GetPerpendicularVector.Z * R)
        Else

            ' On an arc segment the line runs along the radius through Cent, because the radial
            ' direction is normal to the arc.
            Dim arc As CircularArc3d = pPoly.GetArcSegmentAt(Index)
            P1 = arc.Center
            ' The bulge sign gives the arc's turning direction. Reversing the center-to-Cent line
            ' for positive bulges keeps V1 on the same side relative to travel as on straight
            ' segments.
            If bulge < 0 Then
                Line = New Line3d(P1, Cent)
            Else
                Line = New Line3d(Cent, P1)
            End If

            V1 = New Vector3d(Line.Direction.X * L, Line.Direction.Y * L, Line.Direction.Z * L)
            V2 = New Vector3d(-Line.Direction.X * R, -Line.Direction.Y * R, -Line.Direction.Z * R)

        End If

        ' Draws from Cent + V1 to Cent + V2 on the centerline's layer, so the line is L + R long
        ' and crosses at Cent.
        MakeEntities.DrawLine(Cent.Add(V1), Cent.Add(V2), pPoly.Layer, 1)
    End Sub


    ''' <summary>
    ''' Returns 1 at L0010 after a completed run or a same-point direction pick. It exits with the
    ''' default 0 on a cancelled prompt. The Finally block restores OSMODE and releases the lock and
    ''' transaction on every exit from the Try, including Return, Exit Function and GoTo.
    ''' </summary>
    Private Function DrawXChainDirection(chaindis, width) As Integer
        ' The document is locked before any transaction starts and unlocked in the Finally block.
        Dim docLock As DocumentLock = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.LockDocument()
        Dim acCurDb As Database
        Dim objTrans As Transaction
        Dim acCurED As Editor
        Dim PLine As Polyline

        If Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.Count = 0 Then
            MsgBox("Entity가 없습니다.")

        Else
            Dim Space_width As Double, Right_width As Double, Point As Point3d, DirPoint As Point3d

            ' Both halves are Double here but are converted to DrawChain's Integer parameters on
            ' the call, so 10 / 2 = 5 passes unchanged.
            Space_width = width / 2
            Right_width = width / 2


            Dim OSMODE As Integer
            ' The current object snap setting is saved so it can be put back after the two point
            ' prompts.
            OSMODE = MakeEntities.GetVar("OSMODE")
            acCurDb = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices _
                .WorkingDatabase
            acCurED = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

            objTrans = acCurDb.TransactionManager.StartTransaction()

            Try

                '변경할 객체를 선택하시오
                Dim ent As Entity
                Dim plent As PromptEntityResult, plopt As PromptEntityOptions
                Dim lpline2d As Polyline2d
                Dim lpline3d As Polyline3d

                plopt = New PromptEntityOptions(vbCrLf & "센터선 선택 : ")
                plopt.SetRejectMessage(vbCrLf & "센터선 선택: " & vbCrLf)
                plopt.AddAllowedClass(GetType(Polyline), True)
                plopt.AddAllowedClass(GetType(Polyline2d), True)
                plopt.AddAllowedClass(GetType(Polyline3d), True)
                plopt.AddAllowedClass(GetType(Arc), True)
                plopt.AddAllowedClass(GetType(Line), True)

                plent = acCurED.GetEntity(plopt)
                ' Any status other than 5100 ends the command; the Finally block still runs.
                If plent.Status <> 5100 Then Return 0
                ent = objTrans.GetObject(plent.ObjectId, OpenMode.ForRead, True)


                If ent.GetType.Name.ToString = "Polyline" Then
                    ' The selected entity is cloned or rebuilt into a new lightweight Polyline, so
                    ' reversing or measuring it never changes the database object.
                    PLine = ent.Clone
                ElseIf ent.GetType.Name.ToString = "Polyline2d" Then
                    lpline2d = ent.Clone
                    PLine = ConvertCurve.ToPolyline(lpline2d)
                ElseIf ent.GetType.Name.ToString = "Polyline3d" Then
                    lpline3d = ent.Clone
                    PLine = ConvertCurve.ToPolyline(lpline3d)
                ElseIf ent.GetType.Name.ToString = "Arc" Then
                    Dim L As Arc
                    L = ent
                    ' An Arc becomes a two-vertex polyline, and its curvature is carried by the
                    ' bulge set on segment 0.
                    PLine = New Polyline
                    Dim Start As Point3d = L.StartPoint
                    PLine.AddVertexAt(0, New Point2d(Start.X, Start.Y), 0, 0, 0)

                    Start = L.EndPoint


                    PLine.AddVertexAt(1, New Point2d(Start.X, Start.Y), 0, 0, 0)
                    Dim Bulge As Double
                    ' The bulge comes from ezFunction.BulgeClc using the arc center, endpoints and
                    ' radius.
                    Bulge = ezFunction.BulgeClc(0, 0, L.Center.X, L.Center.Y, L.StartPoint.X, L.StartPoint.Y, L.EndPoint.X, L.EndPoint.Y, L.Radius)

                    PLine.SetBulgeAt(0, Bulge)

                    PLine.Layer = ent.Layer
                ElseIf ent.GetType.Name.ToString = "Line" Then
                    Dim L As Line
                    L = ent
                    ' A Line becomes a two-vertex polyline with zero bulge.
                    PLine = New Polyline
                    Dim Start As Point3d = L.StartPoint
                    PLine.AddVertexAt(0, New Point2d(Start.X, Start.Y), 0, 0, 0)

                    Start = L.EndPoint


                    PLine.AddVertexAt(1, New Point2d(Start.X, Start.Y), 0, 0, 0)
                    PLine.Layer = ent.Layer
                End If

                Dim Dist As Double = 0
                ' Snap mode 33 is set for the base point prompt. Snap is then turned off for the
                ' direction prompt, and the saved value is put back if either prompt is cancelled.
                MakeEntities.SetVar("OSMODE", 33)
                Dim result As PromptPointResult = acCurED.GetPoint(vbCrLf & "기준점을 지정하세요 ")
                If result.Status = PromptStatus.OK Then
                    Point = result.Value
                Else
                    MakeEntities.SetVar("OSMODE", OSMODE)
                    Exit Function
                End If
                MakeEntities.SetVar("OSMODE", 0)
                Dim result2 As PromptPointResult = acCurED.GetPoint(vbCrLf & "작도방향을 지정하세요 ")
                If result2.Status = PromptStatus.OK Then
                    DirPoint = result2.Value
                Else
                    MakeEntities.SetVar("OSMODE", OSMODE)
                    Exit Function
                End If
                Dim ecs As Matrix3d = acCurED.CurrentUserCoordinateSystem


                ' Picked points are in the current UCS and are transformed to world coordinates
                ' before being measured on the world-space polyline.
                Point = Point.TransformBy(ecs)
                DirPoint = DirPoint.TransformBy(ecs)
                ' GetDistAtPoint needs the base point to lie on the curve; if it does not, the
                ' exception is caught below and the transaction aborted.
                Dist = PLine.GetDistAtPoint(Point)
                ' The direction point is projected onto the curve so both picks can be compared as
                ' distances along it.
                Dim Next_Point As Point3d = PLine.GetClosestPointTo(DirPoint, False)
                Dim PD2 As Double

                PD2 = PLine.GetDistAtPoint(Next_Point)
                Dim PAdd As Integer

                ' Equal distances give no direction. The GoTo leaves the Try, so the Finally block
                ' still runs before the return value is set.
                If Dist = PD2 Then
                    MsgBox("방향을 다시 설정해 주세요")
                    GoTo L0010
                End If
                ' If the direction point lies further along the curve than the base point, drawing
                ' runs forward. Otherwise the polyline is replaced by AcadUtility.ReversePline's
                ' result and the base distance is measured again, so the loop below always counts
                ' upward.
                If Dist < PD2 Then
                    PAdd = 1
                Else
                    PAdd = -1

                    PLine = AcadUtility.ReversePline(PLine)
                    Dist = PLine.GetDistAtPoint(Point)

                End If


                Dim DistS, DistE, Interval As Double
                DistS = Dist

                DistE = PLine.GetDistanceAtParameter(PLine.EndParam)


                Interval = chaindis

                ' Stations run from the base point to the end of the curve in steps of chaindis.
                ' IPAdd = 1 means stations that land on vertices are drawn too.
                For Dist = DistS To DistE Step Interval
                    Call DrawChain(PLine, Dist, Space_width, Right_width, 1)
                Next
                objTrans.Commit()
            Catch ex As System.Exception
                objTrans.Abort()
                MsgBox(ex.Message)
            Finally
                Call MakeEntities.SetVar("OSMODE", OSMODE)
                objTrans.Dispose()
                docLock.Dispose()
            End Try
L0010:
            DrawXChainDirection = 1
        End If
    End Function
    ''' <summary>
    ''' Fixed chain spacing of 20 and text height of 2.
    ''' </summary>
    Public Sub Do_ChainNo()
        Dim chainDis As Integer = 20, Tsiz As Integer = 2
        Call DrawChainNo(chainDis, Tsiz)
    End Sub
    ''' <summary>
    ''' Labels each section curve that crosses the chosen centerline with a chain number, placed at
    ''' the crossing and rotated to the section's direction.
    ''' </summary>
    Public Sub DrawChainNo(chainDis, Tsiz)
        Dim acCurDb As Database = HostApplicationServices.WorkingDatabase
        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = acDoc.Editor

        Dim ArrXs As SortedList(Of Double, Point3d)
        Dim sectionids As New SortedList(Of Double, ObjectId)
        Dim XD As New Collection

        Dim id0 As Curve
        Dim sStr As String = "LWPOLYLINE,POLYLINE"
        id0 = SelectSet.GetEntitysCurve(sStr, "센터선을 선택하세요")
        If id0 Is Nothing Then Exit Sub
        ' Chain distances are measured from vertex 1, not the curve start. If vertex 1 lies 35
        ' along the curve, a crossing at 75 gives 40.00.
        Dim dist0 As Double = id0.GetDistanceAtParameter(1)


        Dim Layer As String = id0.Layer.ToString
        Dim FAt_Object As Transaction = acCurDb.TransactionManager.StartTransaction()
        Dim AddXs As New Collection
        ' Both returned lists are keyed by distance along the centerline and filled together, so
        ' they hold the same keys. The loop below relies on this when it reads ArrXs.Values(i) by
        ' the same index as sectionids.
        ArrXs = getXChainIntersectPLine(id0, Layer, dist0, sectionids, AddXs)

        Dim Text As String = ""
        Utility.ZoomExtents()
        Dim i As Integer
        Dim DistL#, DistR#

        Dim ChainNoL$ = ""
        Dim ChainNoR$ = ""
        Dim XS As New Collection

        Dim ExC() As SECCHAIN
        Dim k As Integer
        For Each pair As KeyValuePair(Of Double, ObjectId) In sectionids

            Dim Cent As Point3d
            ' i advances once per pair, pairing the i-th crossing point with the i-th section id
            ' in ascending distance order.
            Cent = ArrXs.Values(i)

            Dim xsec As New SECCHAIN
            xsec.cenPoint = Cent
            xsec.ChainNo = ezFunction.ChainDist2No(pair.Key - dist0, chainDis, 0, 2, ChainNoL, ChainNoR)
            ' Distance is stored from text formatted to two decimals, so crossings that differ
            ' only beyond the second decimal compare equal in SortSec.
            xsec.Distance = Format((pair.Key - dist0), "0.00")
            xsec.OutDist = 0
            xsec.id = pair.Value
            XS.Add(xsec)

            i += 1
        Next

        Dim xsc As SECCHAIN
        Dim XP As Point3d
        Dim X2 As SECCHAIN
        ' Adds the sections found by the perpendicular-projection fallback, keeping their OutDist
        ' offset, which ChainDist2No also receives.
        For Each xsc In AddXs
            XP = xsc.cenPoint
            X2 = New SECCHAIN
            X2.cenPoint = XP
            X2.ChainNo = ezFunction.ChainDist2No(xsc.Distance - dist0, chainDis, xsc.OutDist, 2, ChainNoL, ChainNoR)
            X2.Distance = Format(xsc.Distance - dist0, "0.00")
            X2.OutDist = xsc.OutDist
            X2.id = xsc.id
            XS.Add(X2)
        Next
        ' The Collection is copied into a fixed array because the sort routines work on an array
        ' of SECCHAIN indexed by position.
        ReDim ExC(XS.Count - 1)

        For Each xsc In XS
            ExC(k).cenPoint = xsc.cenPoint
            ExC(k).ChainNo = xsc.ChainNo
            ExC(k).sch1 = xsc.sch1
            ExC(k).sch2 = xsc.sch2
            ExC(k).Distance = xsc.Distance
            ExC(k).OutDist = xsc.OutDist
            ExC(k).id = xsc.id
            k += 1
        Next

        Dim quick As New clsQuickSort
        quick.dhQuickSortSec(ExC, -2, -2)
        quick = Nothing
        ' After the quick sort, SortSec reorders each run of equal Distance by OutDist.
        SortSec(ExC)
        Dim Ca As Double
        For Each xsc In ExC

            Dim ArcP As Curve = FAt_Object.GetObject(xsc.id, OpenMode.ForRead, False)
            Dim StartP As Point3d = ArcP.StartPoint
            Dim EndP As Point3d = ArcP.EndPoint
            Dim Dist# = 0
            ' The text angle Ca comes from the section curve's start and end points, so swapping a
            ' section line's endpoints turns its label around.
            Call ezFunction.GetAngleDistPoint3d(StartP, EndP, Ca, Dist)
            Dim Tcen As Point3d

            ' The text anchor is moved half the text height along Ca + pi/2, so the bottom-aligned
            ' text sits beside the crossing point rather than on it.
            Tcen = AcadUtility.PolarPoint(xsc.cenPoint, Ca + (Math.PI / 2), Tsiz / 2)

            MakeEntities.DrawText(Tcen, xsc.ChainNo, TextHorizontalMode.TextCenter, TextVerticalMode.TextBottom, Ca, Tsiz, 1, "0")
        Next
        ' The transaction was used only to read section curves; the text is added through
        ' MakeEntities.
        FAt_Object.Commit()
        FAt_Object.Dispose()
    End Sub


    ''' <summary>
    ''' Finds curves on the centerline's layer that cross it. True intersections fill the returned
    ''' point list and Sectionid, both keyed by distance along the centerline. Curves that do not
    ''' touch it are tested segment by segment against the infinite section line, and perpendicular
    ''' hits are appended to AddXs as SECCHAIN entries.
    ''' </summary>
    Function getXChainIntersectPLine(ByVal sObjCurve As Autodesk.AutoCAD.DatabaseServices.Curve, ByVal sLayer As String, ByVal dist0 As Double, ByRef Sectionid As SortedList(Of Double, ObjectId), ByRef AddXs As Collection) As SortedList(Of Double, Point3d)
        Dim acCurDb As Database = HostApplicationServices.WorkingDatabase
        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim FAt_Object As Transaction = acCurDb.TransactionManager.StartTransaction()
        Dim ed As Editor = acDoc.Editor
        Dim intPts As Point3dCollection = New Point3dCollection
        Dim SecPts0 As Point3dCollection = New Point3dCollection
        Dim pnt3 As SortedList(Of Double, Point3d) = New SortedList(Of Double, Point3d)
        Dim sectionids2 As SortedList(Of Double, ObjectId) = New SortedList(Of Double, ObjectId)

        Dim lsFilter As SelectionFilter
        Dim lsResult As PromptSelectionResult
        Dim lsTypes(0) As TypedValue
        lsTypes(0) = New TypedValue(DxfCode.Start, sObjCurve)
        Dim ent As Autodesk.AutoCAD.DatabaseServices.Entity
        Dim pt3dA As Point3d, pt3dB As Point3d
        Dim dist As Double, ChainNo As String
        ' Intersections are computed in the XY plane, so curves at different elevations still
        ' register crossings.
        Dim plan As Plane = New Plane(kOrigin, kZAxis)


        Dim ens As Autodesk.AutoCAD.DatabaseServices.Curve = sObjCurve

        If TypeOf (ens) Is Autodesk.AutoCAD.DatabaseServices.Curve Then
            pt3dB = ens.StartPoint
            pt3dA = ens.EndPoint
            With CType(ens, Autodesk.AutoCAD.DatabaseServices.Entity).GeometricExtents
                With .MinPoint
                    pt3dB = New Point3d(.X, .Y, .Z)
                End With
                With .MaxPoint
                    pt3dA = New Point3d(.X, .Y, .Z)
                End With
            End With
            ReDim lsTypes(1)
            ' Only line-type curves on the same layer as the centerline are candidates; the filter
            ' set just above replaces the initial one-entry filter.
            lsTypes(0) = New TypedValue(DxfCode.Start, "LINE,ARC,LWPOLYLINE,POLYLINE,CIRCLE")
            lsTypes(1) = New TypedValue(DxfCode.LayerName, sLayer)
            lsFilter = New SelectionFilter(lsTypes)

            Dim StartP As Point3d = ens.GetPointAtParameter(0)
            lsResult = ed.SelectAll(lsFilter)
            Try
                If lsResult.Status = 5100 And lsResult.Value.Count > 0 Then
                    Dim lsFiltOIDs() As ObjectId = lsResult.Value.GetObjectIds
                    Dim Q As ObjectId
                    Dim plOID As Autodesk.AutoCAD.DatabaseServices.Curve
                    For Each Q In lsFiltOIDs
                        ' The centerline itself is skipped so it is not intersected with itself.
                        If Not Q.Equals(ens.ObjectId) Then
                            plOID = FAt_Object.GetObject(Q, OpenMode.ForRead, False)
                            If TypeOf plOID Is Entity Then
                                intPts.Clear()
                                Dim ent1 As Autodesk.AutoCAD.DatabaseServices.Entity = CType(plOID, Autodesk.AutoCAD.DatabaseServices.Entity)

                                ent1.IntersectWith(CType(ens, Autodesk.AutoCAD.DatabaseServices.Entity), Intersect.OnBothOperands, plan, intPts, 0, 0)


                                If intPts.Count > 0 Then
                                    Dim i As Integer
                                    For i = 0 To intPts.Count - 1

                                        ' A point already recorded for another section is skipped,
                                        ' so two curves meeting the centerline at the same spot
                                        ' give one entry.
                                        If SecPts0.Contains(intPts.Item(i)) = True Then
                                            GoTo L10
                                        End If
                                        SecPts0.Add(intPts.Item(i))
                                        ' The crossing is moved to the centerline's start Z so
                                        ' GetDistAtPoint can measure it on the centerline.
                                        Dim Pt As New Point3d(intPts.Item(i).X, intPts.Item(i).Y, StartP.Z)
                                        Try
                                            dist = ens.GetDistAtPoint(Pt)
                                        Catch ex As System.Exception
                                            MsgBox("체인의 높이를 확인하세요")
                                        End Try
                                        Try
                                            ' A repeated distance makes Add throw before either
                                            ' list changes, so the key sets stay identical and the
                                            ' repeat is silently dropped.
                                            sectionids2.Add(dist, plOID.ObjectId)
                                            pnt3.Add(dist, intPts.Item(i))
                                        Catch ex As System.Exception

                                        End Try

L10:
                                    Next
                                Else
                                    ' The segments are scanned from the last one back to the
                                    ' first, and the scan stops at the first accepted hit.
                                    Dim endparam As Integer = sObjCurve.EndParam
                                    Dim startparam As Integer = sObjCurve.StartParam + 1
                                    Dim iParam As Integer
                                    For iParam = endparam To startparam Step -1
                                        Dim Rtn As Integer
                                        Dim ptX#, ptY#
                                        Rtn = ezFunction.Line_InterPoint(sObjCurve.GetPointAtParameter(iParam - 1).X, sObjCurve.GetPointAtParameter(iParam - 1).Y, sObjCurve.GetPointAtParameter(iParam).X, sObjCurve.GetPointAtParameter(iParam).Y, plOID.StartPoint.X, plOID.StartPoint.Y, plOID.EndPoint.X, plOID.EndPoint.Y, ptX, ptY)
                                        Dim theta0 As Double
                                        theta0 = ezFunction.GetAngular2Line(sObjCurve.GetPointAtParameter(iParam - 1).X, sObjCurve.GetPointAtParameter(iParam - 1).Y, sObjCurve.GetPointAtParameter(iParam).X, sObjCurve.GetPointAtParameter(iParam).Y, plOID.StartPoint.X, plOID.StartPoint.Y, plOID.EndPoint.X, plOID.EndPoint.Y)
                                        ' Only a section line at right angles to the segment, with
                                        ' the angle rounded to two decimals, keeps its
                                        ' intersection code; any other angle is forced to 0 and
                                        ' rejected.
                                        If ezFunction.dhRound(theta0, 2) = ezFunction.dhRound(Math.PI / 2, 2) Or ezFunction.dhRound(theta0, 2) = ezFunction.dhRound(Math.PI * 3 / 2, 2) Then
                                        Else
                                            Rtn = 0
                                        End If

                                        ' A perpendicular section whose intersection code is 0 or
                                        ' 3 is re-coded 5 and treated as a hit measured from a
                                        ' vertex.
                                        If (Rtn = 0 Or Rtn = 3) And (ezFunction.dhRound(theta0, 2) = ezFunction.dhRound(Math.PI / 2, 2) Or ezFunction.dhRound(theta0, 2) = ezFunction.dhRound(Math.PI * 3 / 2, 2)) Then
                                            Rtn = 5
                                        End If
                                        If Rtn = 1 Or Rtn = 2 Or Rtn = 5 Then
                                            Dim X, Y As Double
                                            ' For code 5 the station is the vertex distance, and
                                            ' OutDist is the planar distance from that vertex to
                                            ' the intersection. When vertex iParam sits at dist0,
                                            ' the next vertex is used instead.
                                            If Rtn = 5 Then
                                                If CInt(sObjCurve.GetDistanceAtParameter(iParam) - dist0) = 0 Then
                                                    dist = ezFunction.Distance(sObjCurve.GetPointAtParameter(iParam + 1).X, sObjCurve.GetPointAtParameter(iParam + 1).Y, ptX, ptY)
                                                    X = dist
                                                    dist = sObjCurve.GetDistanceAtParameter(iParam + 1)
                                                Else
                                                    dist = ezFunction.Distance(sObjCurve.GetPointAtParameter(iParam).X, sObjCurve.GetPointAtParameter(iParam).Y, ptX, ptY)
                                                    X = dist
                                                    dist = sObjCurve.GetDistanceAtParameter(iParam)

                                                End If
                                            Else
                                                ' For codes 1 and 2 the station is the segment start
                                                ' distance plus the offset to the intersection
                                                ' point, with no OutDist.
                                                Dim Tdist = ezFunction.Distance(sObjCurve.GetPointAtParameter(iParam - 1).X, sObjCurve.GetPointAtParameter(iParam - 1).Y, ptX, ptY)
                                                dist = sObjCurve.GetDistanceAtParameter(iParam - 1) + Tdist
                                                X = 0
                                            End If

                                            Dim XsecP1X#, XsecP1Y#, XsecP2X#, XsecP2Y#
                                            XsecP1X = plOID.StartPoint.X
                                            XsecP1Y = plOID.StartPoint.Y
                                            XsecP2X = plOID.EndPoint.X
                                            XsecP2Y = plOID.EndPoint.Y
                                            Dim Parp1X#, Parp1Y#
                                            Dim dir As Integer

                                            dir = ezFunction.calLdRd(sObjCurve.GetPointAtParameter(iParam - 1).X, sObjCurve.GetPointAtParameter(iParam - 1).Y, sObjCurve.GetPointAtParameter(iParam).X, sObjCurve.GetPointAtParameter(iParam).Y, XsecP1X, XsecP1Y, XsecP2X, XsecP2Y, ptX, ptY, Parp1X, Parp1Y)

                                            ' When ezFunction.calLdRd returns 1, the section's
                                            ' first two points are swapped and flattened to Z = 0.
                                            ' This gives the section a consistent orientation,
                                            ' which DrawChainNo later reads as the text angle.
                                            If dir = 1 Then
                                                plOID.UpgradeOpen()
                                                If TypeOf plOID Is Autodesk.AutoCAD.DatabaseServices.Line Then
                                                    Dim lineA As Autodesk.AutoCAD.DatabaseServices.Line = CType(plOID, Autodesk.AutoCAD.DatabaseServices.Line)
                                                    pt3dB = lineA.StartPoint
                                                    pt3dA = lineA.EndPoint
                                                    lineA.StartPoint = New Point3d(pt3dA.X, pt3dA.Y, 0)
                                                    lineA.EndPoint = New Point3d(pt3dB.X, pt3dB.Y, 0)
                                                ElseIf TypeOf plOID Is Autodesk.AutoCAD.DatabaseServices.Polyline Then
                                                    Dim lineA As Autodesk.AutoCAD.DatabaseServices.Polyline = CType(plOID, Autodesk.AutoCAD.DatabaseServices.Polyline)
                                                    pt3dB = lineA.StartPoint
                                                    pt3dA = lineA.EndPoint
                                                    lineA.SetPointAt(0, New Point2d(pt3dA.X, pt3dA.Y))
                                                    lineA.SetPointAt(1, New Point2d(pt3dB.X, pt3dB.Y))
                                                    If lineA.Elevation <> 0 Then
                                                        lineA.Elevation = 0
                                                    End If
                                                End If
                                            End If

                                            Dim sch As New SECCHAIN
                                            sch.Distance = dist
                                            sch.OutDist = X
                                            sch.id = plOID.ObjectId
                                            sch.cenPoint = New Point3d(ptX, ptY, 0)
                                            AddXs.Add(sch)
                                            ' Each non-touching section contributes at most one
                                            ' entry.
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                MsgBox(ex.Message.ToString)
            Finally

            End Try
        End If

        ' The commit runs even after a caught Runtime.Exception, so endpoint swaps already made
        ' are kept.
        FAt_Object.Commit()
        FAt_Object.Dispose()
        Sectionid = sectionids2
        getXChainIntersectPLine = pnt3
    End Function
    ''' <summary>
    ''' Sorts in place each run of equal Distance by OutDist, using the array already ordered by
    ''' distance.
    ''' </summary>
    Private Sub SortSec(ByRef Sec() As SECCHAIN)
        Dim i As Long
        Dim quick As clsQuickSort
        Dim j As Long, temps As SECCHAIN
        quick = New clsQuickSort
        For i = 0 To UBound(Sec) - 1
            If Sec(i).Distance = Sec(i + 1).Distance Then
                ' When the For loop finishes without finding a different value, j ends at UBound +
                ' 1, so j - 1 is always the last index of the run.
                For j = i To UBound(Sec)
                    If Sec(i).Distance <> Sec(j).Distance Then Exit For
                Next
                quick.dhQuickSortSecOutdis(Sec, i, j - 1)
                ' For distances 10, 20, 20, 20, 30, the run found at i = 1 gives j = 4 and is
                ' sorted over 1..3. i is then set to 3 so the Next moves on to 4.
                i = j - 1
            End If

        Next
        quick = Nothing

    End Sub
    ''' <summary>
    ''' Draws a section line at pnt that reaches to the nearest MATCHLINE curves on each side of the
    ''' centerline, measured along the normal to the tangent at pnt.
    ''' </summary>
    Private Sub SerchMatchLine(ByVal pPoly As Polyline, ByVal pnt As Point3d)
        Dim acCurDb As Database = HostApplicationServices.WorkingDatabase
        Dim acCurEd As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim FAt_Object As Transaction = acCurDb.TransactionManager.StartTransaction()

        Dim V1 As Vector3d, V2 As Vector3d, V3 As Vector3d, S1 As Point3d, E1 As Point3d
        ' The fence runs 200 units to each side. It only decides whether any MATCHLINE curve is
        ' near; the ray search has its own 1000-unit limit.
        Const AREA As Double = 200
        V1 = pPoly.GetFirstDerivative(pnt)
        V2 = V1.GetPerpendicularVector()
        V3 = New Vector3d(V2.X * AREA, V2.Y * AREA, V2.Z * AREA)
        V2 = New Vector3d(-V2.X * AREA, -V2.Y * AREA, -V2.Z * AREA)

        Try
            Dim fencePts As Point3dCollection = New Point3dCollection

            fencePts.Add(pnt.Add(V3))
            fencePts.Add(pnt.Add(V2))

            Dim result3 As PromptSelectionResult
            ' The candidates are limited to curves of the listed types that the fence touches,
            ' with MATCHLINE as the layer argument.
            result3 = SelectSet.SelectFence(fencePts, "LINE,ARC,LWPOLYLINE,POLYLINE,CIRCLE", "MATCHLINE", -1)

            If result3.Status = 5100 AndAlso result3.Value.Count > 0 Then

                S1 = pnt
                E1 = pnt
                Dim ray As Autodesk.AutoCAD.DatabaseServices.Ray
                ray = New Autodesk.AutoCAD.DatabaseServices.Ray()
                ray.BasePoint = pnt
                ray.UnitDir = V1.GetPerpendicularVector()
                ' One ray is cast each way from pnt. RayMatchLine returns pnt unchanged when a
                ' side has no hit.
                S1 = RayMatchLine(FAt_Object, ray, result3, pnt)
                ray.Dispose()

                ray = New Autodesk.AutoCAD.DatabaseServices.Ray()
                ray.BasePoint = pnt
                ray.UnitDir = -1 * V1.GetPerpendicularVector()
                E1 = RayMatchLine(FAt_Object, ray, result3, pnt)
                ray.Dispose()

                ' A line is drawn if at least one side hit; with a single hit, it runs from pnt to
                ' that hit.
                If S1 <> pnt Or E1 <> pnt Then
                    MakeEntities.DrawLine(S1, E1, pPoly.Layer, 256)
                End If


            End If
            FAt_Object.Commit()
            fencePts.Dispose()
        Catch ex As System.Exception
            FAt_Object.Abort()
            MsgBox("SerchMatchLine " & ex.Message)

        Finally
            FAt_Object.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Every object in the drawing is opened for write, and each curve whose start point is off Z =
    ''' 0 is moved by that start's Z. For example, a start at Z = 5 moves the whole curve down 5, so
    ''' other points keep their height relative to the start.
    ''' </summary>
    Public Sub Do_ZeroElevation()
        'ObjectId 배열에 담긴 Entity들의 높이를 0 으로 만듬

        Dim acCurDb As Database = HostApplicationServices.WorkingDatabase
        Dim acCurEd As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim FAt_Object As Transaction = acCurDb.TransactionManager.StartTransaction()
        Try
            Dim layerTable As LayerTable
            Dim layerTableRecord As LayerTableRecord
            Dim result3 As PromptSelectionResult = acCurEd.SelectAll()
            If result3.Status = PromptStatus.OK AndAlso result3.Value.Count > 0 Then
                Dim SS As SelectionSet = result3.Value
                Dim OIDs As ObjectId() = SS.GetObjectIds
                Dim Ent As Curve

                For Each OID As ObjectId In OIDs
                    ' TryCast leaves non-curve objects as Nothing, so they are opened but left
                    ' unchanged.
                    Ent = TryCast(FAt_Object.GetObject(OID, OpenMode.ForWrite), Curve)
                    If Ent IsNot Nothing AndAlso Not Ent.StartPoint.Z = 0 Then
                        MoveEntities(Ent, Ent.StartPoint, New Point3d(Ent.StartPoint.X, Ent.StartPoint.Y, 0))
                    End If

                Next
            End If

            FAt_Object.Commit()
        Catch ex As System.Exception
            FAt_Object.Abort()
            MsgBox(ex.Message)

        Finally
            FAt_Object.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Moves ent by the vector from basePt to moveTo.
    ''' </summary>
    Private Shared Sub MoveEntities(ByVal ent As Entity, ByVal basePt As Point3d, ByVal moveTo As Point3d)
        Dim xform As Matrix3d = Matrix3d.Displacement(basePt.GetVectorTo(moveTo))
        ent.TransformBy(xform)
    End Sub
    ''' <summary>
    ''' Returns the intersection of the ray with the selected curves that is closest to pnt and
    ''' under 1000 units away, or pnt itself if there is none.
    ''' </summary>
    Private Function RayMatchLine(ByVal tr As Transaction, ByVal ray As Autodesk.AutoCAD.DatabaseServices.Ray, ByVal myPSR As PromptSelectionResult, ByVal pnt As Point3d) As Point3d
        Dim pts As Point3dCollection = New Point3dCollection
        Dim Dist# = 1000
        Dim PntR As Point3d = pnt
        Try
            For Each id As ObjectId In myPSR.Value.GetObjectIds
                Dim crv As Curve = tr.GetObject(id, OpenMode.ForRead, False)

                If TypeOf crv Is Entity Then
                    Dim ent1 As Autodesk.AutoCAD.DatabaseServices.Entity
                    ent1 = CType(crv, Autodesk.AutoCAD.DatabaseServices.Entity)
                    ' OnBothOperands keeps only points on the actual curve, and the ray limits
                    ' them to one side of pnt.
                    ent1.IntersectWith(ray, Intersect.OnBothOperands, pts, 0, 0)

                    For Each Pt1 As Point3d In pts
                        Dim dist0 As Double = pnt.DistanceTo(Pt1)
                        ' Keeps the running minimum distance, so the nearest hit across all curves
                        ' wins.
                        If dist0 < Dist Then
                            Dist = dist0
                            PntR = Pt1
                        End If
                    Next

                End If
            Next

            pts.Dispose()
        Catch ex As System.Exception

            MsgBox("RayMatchLine " & ex.ToString)

        Finally

        End Try
        Return PntR

    End Function

End Class
End Namespace
