' Flattens AutoCAD drawing geometry into plain coordinate arrays. Points go into Pointsc as [x, y,
' z], and every curve is approximated by straight pieces stored in Linesc as [x1, y1, z1, x2, y2,
' z2]. Read_DwgData(String) reads every entity on one layer, while Read_DwgData(ObjectId) reads
' one entity and also cuts straight runs into short pieces. Both dispatch on the entity's runtime
' type name and use AngleChord to choose how finely arcs are cut. Every result goes through
' ADDPoint or ADDLine, which also widen the shared x/y/Z extent fields seeded by the constructor,
' so DwgScale and both lists must be set before either reader runs.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Public Class clsReadEntity


    ''' <summary>
    ''' Running bounding box of everything added. New seeds each max at -1e10 and each min at +1e10
    ''' so the first coordinate replaces both, and ADDPoint and ADDLine only ever widen the box.
    ''' </summary>
    Public xmax As Double, xmin As Double, ymin As Double, ymax As Double
    Public xmaxb As Double, xminb As Double, yminb As Double, ymaxb As Double
    ''' <summary>
    ''' Zmin and Zmax track the Z range the same way as the x and y fields, and they also keep their
    ''' seeds if nothing is read.
    ''' </summary>
    Public Xmaxe As Double, Xmine As Double, Ymine As Double, Ymaxe As Double, Zmin As Double, Zmax As Double
    ''' <summary>
    ''' Sets the sampling size. Arcs are cut so each chord sags at most 0.1 × DwgScale, and splines
    ''' (and, in the single-entity reader, straight runs) are sampled every 0.5 × DwgScale. As a
    ''' Double field it starts at 0 until a caller assigns it.
    ''' </summary>
    Public DwgScale As Double
    ''' <summary>
    '''  Entities Data Variable
    ''' </summary>
    ''' <remarks></remarks>
    Public Pointsc As List(Of Double()) ' points
    ''' <summary>
    ''' Pointsc holds one 3-element [x, y, z] array per point, and Linesc holds one 6-element [x1,
    ''' y1, z1, x2, y2, z2] array per segment. The constructor creates neither list, so both must be
    ''' assigned before a reader runs, and readers append to them without clearing.
    ''' </summary>
    Public Linesc As List(Of Double()) ' lines


    ''' <summary>
    ''' Selects every entity on layer lay without prompting and converts each one to points or
    ''' segments. Returns 0 when the selection finds nothing and 1 otherwise, including when an
    ''' entity throws partway through.
    ''' </summary>
    Public Function Read_DwgData(lay As String) As Integer
        Dim ptb As New Point3d

        Dim SoilLayer As String = lay

        Dim EntityCount As Integer = 0
        Dim a As Integer = 0
        Dim n As Integer = 0

        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim opts As PromptSelectionOptions = New PromptSelectionOptions
        '//필터 설정( 레이어 ) 
        Dim val(0) As TypedValue
        ' The filter uses only the DXF layer-name group, so layer is the sole criterion, and
        ' SelectAll searches the whole drawing instead of asking the user.
        val(0) = New TypedValue(DxfCode.LayerName, SoilLayer)

        Dim filtro As SelectionFilter = New SelectionFilter(val)
        '//필터에 해당하는 객체를 선택( 메세지 필요 없음) 
        Dim acSSPrompt As PromptSelectionResult = ed.SelectAll(filtro)

        '//선택한 객체가 있으면.. 
        If acSSPrompt.Status <> PromptStatus.OK Then
            ' Status is not OK when no entity is on the layer, so an empty layer returns 0 and
            ' leaves the lists and extents untouched.
            Return 0
        End If

        Dim ss As SelectionSet = acSSPrompt.Value
        Dim acSSObjs() As ObjectId = ss.GetObjectIds()
        EntityCount = ss.Count

        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        ' The transaction only reads. It is never committed and ends when the Using block disposes
        ' it.
        Dim tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()

        Using tr

            Dim getvertices As Integer
            Dim sb As Double
            Dim cd As Acad_Draw.CreateEntities.MakeEntities = New Acad_Draw.CreateEntities.MakeEntities
            Dim acSSObj As ObjectId
            Try

                Dim ProgMeter As New Autodesk.AutoCAD.Runtime.ProgressMeter
                ProgMeter.SetLimit(100)
                ProgMeter.Start("삼각망 처리중...")
                ProgMeter.MeterProgress()

                ' Each id is opened for read, with erased objects included through the third
                ' GetObject argument, and is then handled according to its runtime type name.
                For Each acSSObj In acSSObjs

                    n += 1
                    ' open the entity for read

                    '//Entity 의 임시 _Object 에 Type을 확인 
                    Dim acEnt As Entity = tr.GetObject(acSSObj, OpenMode.ForRead, True)

                    '//Entity의 Type별 작업
                    Select Case acEnt.GetType().Name.ToString
                        ' Matching is on the exact GetType().Name, so only the classes listed here
                        ' add anything and every other type is passed over. A line is added
                        ' unchanged as one segment.
                        Case "Line"
                            '선일때 
                            Dim acLine As Line = CType(acEnt, Line)
                            Dim acLineLn As Line3d
                            acLineLn = New Line3d(acLine.StartPoint, acLine.EndPoint)
                            ADDLine(Linesc, acLine.StartPoint, acLine.EndPoint)
                        ' Points and block references contribute only their position to Pointsc.
                        Case "DBPoint"
                            Dim acPoint = CType(acEnt, DBPoint)
                            ADDPoint(Pointsc, acPoint.Position)
                        Case "BlockReference", "Insert"
                            Dim acBlock = CType(acEnt, BlockReference)
                            ADDPoint(Pointsc, acBlock.Position)
                        ' Arcs are cut into equal chords whose sag stays at or below 0.1 ×
                        ' DwgScale.
                        Case "Arc"
                            Dim acArc = CType(acEnt, Arc)
                            ' RL is the arc length, measured from the start to EndParam.
                            Dim RL As Double = Convert.ToDouble(CDec(acArc.GetDistanceAtParameter(acArc.EndParam)))

                            ' tan(total angle / 4) is the bulge of the whole arc, which AngleChord
                            ' needs in order to get the arc's own sag.
                            sb = Math.Tan(acArc.TotalAngle / 4)
                            ' T is the angle each chord may span. A value of 0 means the whole arc
                            ' already sags less than the allowed height.
                            Dim T As Double = AngleChord(acArc, sb, 0.1 * DwgScale, 0.0#)


                            Dim bb As Double
                            ' bb is the arc length of one piece (radius × angle). Example: radius
                            ' 10 and DwgScale 1 give T = 2·acos(9.9/10) ≈ 0.283 rad, so bb ≈ 2.83.
                            bb = acArc.Radius * T
                            If bb > 0 AndAlso RL > bb Then
                                Dim pta1 As Point3d, pta2 As Point3d
                                ' With RL = 7 and bb = 2.83, the loop adds 0→2.83 and 2.83→5.66.
                                ' At f = 5.66 the next step would pass RL, so the last line runs
                                ' from 5.66 to the arc's end point instead of overshooting.
                                For f As Double = 0 To RL Step bb
                                    If f + bb > RL Then
                                        ADDLine(Linesc, pta2, acArc.EndPoint)
                                        Exit For

                                    End If
                                    pta1 = acArc.GetPointAtDist(f)
                                    pta2 = acArc.GetPointAtDist(f + bb)
                                    ADDLine(Linesc, pta1, pta2)
                                Next
                            Else
                                ' When no split is needed (T = 0), or the arc is shorter than one
                                ' piece, the arc becomes its single chord.
                                ADDLine(Linesc, acArc.StartPoint, acArc.EndPoint)
                            End If
                        ' Lightweight polyline. Segments 0 through NumberOfVertices − 2 join
                        ' consecutive vertices, and any closing segment is handled after the loop.
                        Case "Polyline"

                            Dim acPoly As Polyline = CType(acEnt, Polyline)

                            ' Elevation supplies Z for the start and end points of arc pieces,
                            ' which are built from the arc's X and Y only.
                            Dim Plheight As Double = acPoly.Elevation

                            getvertices = acPoly.NumberOfVertices

                            Dim NMM As Integer = getvertices - 2
                            a = 0
                            While a <= NMM
                                Dim segType As SegmentType = acPoly.GetSegmentType(a)     'type
                                ' Zero-length (coincident) segments add nothing.
                                If segType <> SegmentType.Coincident Then
                                    Dim sPt As Point3d = acPoly.GetPoint3dAt(a)
                                    Dim ePt As Point3d = acPoly.GetPoint3dAt(a + 1)
                                    Select Case segType
                                        Case SegmentType.Arc

                                            Dim myArc As CircularArc3d
                                            myArc = acPoly.GetArcSegmentAt(a)
                                            ' This segment's bulge gives its sag to AngleChord,
                                            ' with the same allowed sag of 0.1 × DwgScale as for
                                            ' plain arcs.
                                            Dim st As Double = AngleChord(myArc, acPoly.GetBulgeAt(a), 0.1 * DwgScale, 0.0#)

                                            Dim acArc = ezLib.ConvertCurve.ToArc(myArc)
                                            ' The temporary Arc exists only to measure the arc
                                            ' length and is disposed immediately.
                                            Dim RL As Double = Convert.ToDouble(CDec(acArc.GetDistanceAtParameter(acArc.EndParam)))
                                            acArc.Dispose()

                                            If st <> 0 Then


                                                Dim bb As Double
                                                ' bb is one piece's share of the segment: piece
                                                ' length (angle × radius) divided by arc length,
                                                ' used as a step in the polyline parameter between a
                                                ' and a + 1. Example: angle 0.283, radius 10 and
                                                ' length 7 give bb ≈ 0.404, so there is one interior
                                                ' point at a + 0.404 and then a final line to the
                                                ' arc end.
                                                bb = st * myArc.Radius / RL
                                                Dim pta1 As Point3d = New Point3d(myArc.StartPoint.X, myArc.StartPoint.Y, Plheight)
                                                ' The loop stops by 1 − bb, so the last interior
                                                ' point stays at least one step from the end. The
                                                ' line after the loop then closes the segment
                                                ' exactly at its end vertex.
                                                For sa As Double = bb To 1 - bb Step bb
                                                    ptb = acPoly.GetPointAtParameter(a + sa)

                                                    ADDLine(Linesc, pta1, ptb)
                                                    pta1 = ptb
                                                Next

                                                ADDLine(Linesc, pta1, New Point3d(myArc.EndPoint.X, myArc.EndPoint.Y, Plheight))
                                            Else
                                                ADDLine(Linesc, New Point3d(myArc.StartPoint.X, myArc.StartPoint.Y, Plheight), New Point3d(myArc.EndPoint.X, myArc.EndPoint.Y, Plheight))
                                            End If
                                        Case Else
                                            ' Straight segments go in unchanged, using the vertex
                                            ' points from GetPoint3dAt.
                                            ADDLine(Linesc, sPt, ePt)
                                    End Select
                                End If
                                a = a + 1
                            End While

                            ' After the loop, a equals NumberOfVertices − 1, which is the index of
                            ' the segment from the last vertex back to the first, so a closed
                            ' polyline gets that segment too.
                            If acPoly.Closed Then


                                Dim GetSegmentType = acPoly.GetSegmentType(a)     'type
                                If GetSegmentType = SegmentType.Arc Then
                                    ' For a closed polyline, EndParam equals the vertex count, so
                                    ' this recomputes the same closing-segment index before the
                                    ' arc is cut as above.
                                    a = CInt(acPoly.EndParam - 1)

                                    Dim myArc As CircularArc3d
                                    myArc = acPoly.GetArcSegmentAt(a)
                                    Dim st As Double = AngleChord(myArc, acPoly.GetBulgeAt(a), 0.1 * DwgScale, 0.0#)

                                    Dim acArc = ezLib.ConvertCurve.ToArc(myArc)
                                    Dim RL As Double = Convert.ToDouble(CDec(acArc.GetDistanceAtParameter(acArc.EndParam)))
                                    acArc.Dispose()

                                    If st <> 0 Then


                                        Dim bb As Double
                                        bb = st * myArc.Radius / RL
                                        Dim pta1 As Point3d = New Point3d(myArc.StartPoint.X, myArc.StartPoint.Y, Plheight)
                                        For sa As Double = bb To 1 - bb Step bb
                                            ptb = acPoly.GetPointAtParameter(a + sa)

                                            ADDLine(Linesc, pta1, ptb)
                                            pta1 = ptb
                                        Next

                                        ADDLine(Linesc, pta1, New Point3d(myArc.EndPoint.X, myArc.EndPoint.Y, Plheight))
                                    Else
                                        ADDLine(Linesc, New Point3d(myArc.StartPoint.X, myArc.StartPoint.Y, Plheight), New Point3d(myArc.EndPoint.X, myArc.EndPoint.Y, Plheight))
                                    End If
                                Else
                                    ' A straight closing segment runs from the last vertex to
                                    ' vertex 0.
                                    Dim sPt = acPoly.GetPoint3dAt(getvertices - 1)
                                    Dim ePt = acPoly.GetPoint3dAt(0)
                                    ADDLine(Linesc, sPt, ePt)

                                End If


                            End If

                        ' 2D polylines are walked one whole parameter step at a time. Only points
                        ' at whole parameters are taken, so any curved segment becomes its chord.
                        Case "Polyline2d"

                            Dim acPoly As Polyline2d = CType(acEnt, Polyline2d)


                            Dim startIdx As Integer = CInt(acPoly.StartParam)
                            Dim endIdx As Integer = CInt(acPoly.EndParam)
                            For j As Integer = startIdx To endIdx - 1
                                Dim startPt As Point3d = acPoly.GetPointAtParameter(j)
                                Dim endPt As Point3d = acPoly.GetPointAtParameter(j + 1)
                                ADDLine(Linesc, startPt, endPt)
                            Next
                            'polyline Close일경우
                            If acPoly.Closed AndAlso Not acPoly.EndPoint.IsEqualTo(acPoly.StartPoint) Then
                                ' The closing line is added only when the closed polyline's end
                                ' point differs from its start, which avoids a zero-length segment
                                ' when the parameter walk has already come back to the start.
                                ADDLine(Linesc, acPoly.EndPoint, acPoly.StartPoint)
                            End If

                        ' Same walk as for 2D polylines, but each point keeps its own Z.
                        Case "Polyline3d"

                            Dim acPoly = CType(acEnt, Polyline3d)


                            Dim startIdx As Integer = CInt(acPoly.StartParam)
                            Dim endIdx As Integer = CInt(acPoly.EndParam)
                            For j As Integer = startIdx To endIdx - 1
                                Dim startPt As Point3d = acPoly.GetPointAtParameter(j)
                                Dim endPt As Point3d = acPoly.GetPointAtParameter(j + 1)
                                ' The coordinate overload of ADDLine receives the same values the
                                ' Point3d overload would unpack.
                                ADDLine(Linesc, startPt.X, startPt.Y, startPt.Z, endPt.X, endPt.Y, endPt.Z)
                            Next
                            'polyline Close일경우
                            If acPoly.Closed AndAlso Not acPoly.EndPoint.IsEqualTo(acPoly.StartPoint) Then
                                ADDLine(Linesc, acPoly.EndPoint, acPoly.StartPoint)
                            End If

                        ' Splines are sampled every DwgScale / 2 along their length, and the
                        ' samples are joined by straight lines.
                        Case "Spline"
                            Dim acPoly = CType(acEnt, Spline)

                            Dim pts As New Collection
                            ' msr and the length are held as Single, so the sample distances carry
                            ' single precision.
                            Dim msr As Single = DwgScale / 2
                            Dim lenght As Single = acPoly.GetDistanceAtParameter(acPoly.EndParam)
                            Dim seg As Double, tmp As Point3d, tmp1 As Point3d
                            ' Example: length 5.3 with DwgScale 2 gives samples at 0, 1, …, 5. The
                            ' end point at 5.3 is then appended, giving 7 points and 6 lines.
                            For seg = 0 To lenght Step msr
                                tmp = acPoly.GetPointAtDist(seg)
                                pts.Add(tmp)
                            Next seg
                            ' A VB Collection is 1-based, so Item(Count) is the last sample. The
                            ' end point is appended only when that sample does not already match
                            ' it.
                            If Not CType(pts.Item(pts.Count), Point3d).IsEqualTo(acPoly.EndPoint) Then pts.Add(acPoly.EndPoint)

                            ' Joins sample a to sample a + 1, so Count points give Count − 1
                            ' lines.
                            For a = 1 To pts.Count - 1
                                tmp = pts.Item(a)
                                tmp1 = pts.Item(a + 1)
                                ADDLine(Linesc, tmp, tmp1)
                            Next
                            pts = Nothing
                    End Select
                Next

            Catch ex As Exception
                ' A failure aborts the transaction and is not reported further. Points and
                ' segments added before the failure stay in the lists.
                tr.Abort()
            End Try


        End Using
        pm.Stop()
        Return 1
    End Function

    ''' <summary>
    ''' Returns the angle one chord of the arc may span so that its sag (the gap between chord and
    ''' arc) equals lrzHeight. Returns 0 when the whole arc already sags less than lrzHeight and
    ''' needs no splitting.
    ''' </summary>
    Private Function AngleChord(myArc3d As CircularArc3d, bulge As Double, lrzHeight As Double, toler As Double) As Double
        Dim radius As Double = myArc3d.Radius
        Dim L As Double = ezLib.ezFunction.Distance(New Point3d(myArc3d.EndPoint.X, myArc3d.EndPoint.Y, 0),
                                                    New Point3d(myArc3d.StartPoint.X, myArc3d.StartPoint.Y, 0))

        ' Hm is the whole arc's sag, bulge × chord / 2, with the chord measured in XY only.
        Dim Hm As Double = Math.Abs((bulge * L) / 2)


        If lrzHeight > Hm Then Return 0.0#


        ' For a chord with sag h on radius r, the half-angle θ satisfies cos θ = (r − h)/r, and
        ' doubling it gives the full angle. Example: r = 10 and h = 0.1 give 2·acos(0.99) ≈ 0.283
        ' rad.
        Dim hn As Double = Math.Acos((radius - lrzHeight) / radius) * 2
        Return hn
    End Function
    ''' <summary>
    ''' Same computation for a database Arc. The caller supplies the bulge as tan(TotalAngle / 4),
    ''' because Arc carries no bulge of its own.
    ''' </summary>
    Private Function AngleChord(myArc3d As Arc, bulge As Double, lrzHeight As Double, toler As Double) As Double
        Dim radius As Double = myArc3d.Radius
        Dim L As Double = ezLib.ezFunction.Distance(New Point3d(myArc3d.EndPoint.X, myArc3d.EndPoint.Y, 0),
                                                    New Point3d(myArc3d.StartPoint.X, myArc3d.StartPoint.Y, 0))

        Dim Hm As Double = Math.Abs((bulge * L) / 2)


        If lrzHeight > Hm Then Return 0.0#


        Dim hn As Double = Math.Acos((radius - lrzHeight) / radius) * 2

        Return hn
    End Function
    ''' <summary>
    ''' Converts one entity by id. Unlike the layer reader, it splits straight runs into pieces of
    ''' 0.5 × DwgScale, uses a fixed 10° step for arcs and a fixed 0.1 sag for polyline arcs.
    ''' Returns 1 once done, including after a caught failure.
    ''' </summary>
    Public Function Read_DwgData(id As ObjectId) As Integer
        Dim k As Integer


        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()

        Using tr

            Dim getvertices As Integer
            Dim sb As Double
            Dim cd As Acad_Draw.CreateEntities.MakeEntities = New Acad_Draw.CreateEntities.MakeEntities

            Try

                '//Entity 의 임시 _Object 에 Type을 확인 
                Dim acEnt As Entity = tr.GetObject(id, OpenMode.ForRead, True)

                '//Entity의 Type별 작업
                Select Case acEnt.GetType().Name.ToString
                    Case "Line"
                        '선일때 
                        Dim acLine As Line = CType(acEnt, Line)

                        ' The split list holds distances 0, msr, 2·msr and so on up to the length;
                        ' for a Line these act as parameters because its parameter runs with
                        ' distance from the start. Example: length 2.3 and DwgScale 1 give 0, 0.5,
                        ' 1, 1.5 and 2, producing pieces that end at 0.5, 1, 1.5, 2 and 2.3.
                        Dim col As New DoubleCollection()
                        Dim dtl As Double = acLine.StartPoint.DistanceTo(acLine.EndPoint)
                        Dim msr As Double = 0.5 * DwgScale

                        Dim i1 As Double
                        For i1 = 0 To dtl Step msr
                            col.Add(i1)
                        Next i1

                        '2. acdbCurveSplitCurves
                        Dim curvesDBObjectCollection As DBObjectCollection = acLine.GetSplitCurves(col)


                        Dim CrvEnt As Curve

                        ' Each split piece becomes one segment.
                        For Each CrvEnt In curvesDBObjectCollection

                            ADDLine(Linesc, CrvEnt.StartPoint, CrvEnt.EndPoint)
                        Next
                        ' The split pieces are new objects outside the database, so they are
                        ' disposed once their end points have been copied.
                        For Each CrvEnt In curvesDBObjectCollection
                            CrvEnt.Dispose()
                        Next

                        col = Nothing
                    Case "DBPoint"
                        Dim acPoint = CType(acEnt, DBPoint)
                        ADDPoint(Pointsc, acPoint.Position)
                    ' Unlike the layer reader, this reader matches only the name BlockReference
                    ' here.
                    Case "BlockReference"
                        Dim acBlock = CType(acEnt, BlockReference)
                        ADDPoint(Pointsc, acBlock.Position)
                    Case "Arc"
                        Dim acArc = CType(acEnt, Arc)
                        Dim RL As Double = Convert.ToDouble(CDec(acArc.GetDistanceAtParameter(acArc.EndParam)))

                        Dim bb As Double
                        ' bb is the arc length of a 10° step (π/18 rad × radius). Example: radius
                        ' 10 gives bb ≈ 1.745, so a 45° arc of length ≈ 7.854 yields four full
                        ' pieces ending at 6.981 and then a short last piece to the end point.
                        bb = acArc.Radius * Math.PI / 18
                        If RL > bb Then
                            Dim pta1 As Point3d, pta2 As Point3d
                            For f As Double = 0 To RL Step bb
                                If f + bb > RL Then
                                    ADDLine(Linesc, pta2, acArc.EndPoint)
                                    Exit For

                                End If
                                pta1 = acArc.GetPointAtDist(f)
                                pta2 = acArc.GetPointAtDist(f + bb)
                                ADDLine(Linesc, pta1, pta2)
                            Next
                        Else
                            ADDLine(Linesc, acArc.StartPoint, acArc.EndPoint)
                        End If
                    Case "Polyline"
                        Dim acPoly = CType(acEnt, Polyline)

                        Dim Plheight As Double = acPoly.Elevation

                        getvertices = acPoly.NumberOfVertices
                        Dim NMM As Integer = getvertices - 2
                        k = 0
                        While k <= NMM
                            Dim segType As SegmentType = acPoly.GetSegmentType(k)     'type
                            If segType <> SegmentType.Coincident Then
                                Dim sPt As Point3d = acPoly.GetPoint3dAt(k)
                                Dim ePt As Point3d = acPoly.GetPoint3dAt(k + 1)
                                Select Case segType
                                    Case SegmentType.Arc

                                        Dim myArc As CircularArc3d
                                        myArc = acPoly.GetArcSegmentAt(k)
                                        ' The allowed sag here is a fixed 0.1 drawing units rather
                                        ' than 0.1 × DwgScale.
                                        Dim st As Double = AngleChord(myArc, acPoly.GetBulgeAt(k), 0.1, 0.0#)

                                        Dim acArc = ezLib.ConvertCurve.ToArc(myArc)
                                        Dim RL As Double = Convert.ToDouble(CDec(acArc.GetDistanceAtParameter(acArc.EndParam)))
                                        acArc.Dispose()

                                        If st <> 0 Then


                                            Dim bb As Double
                                            bb = st * myArc.Radius / RL
                                            Dim pta1 As Point3d = New Point3d(myArc.StartPoint.X, myArc.StartPoint.Y, Plheight)
                                            For sa As Double = bb To 1 - bb Step bb
                                                Dim ptb As Point3d = acPoly.GetPointAtParameter(k + sa)
                                                ADDLine(Linesc, pta1, ptb)
                                                pta1 = ptb
                                            Next

                                            ADDLine(Linesc, pta1, New Point3d(myArc.EndPoint.X, myArc.EndPoint.Y, Plheight))
                                        Else
                                            ADDLine(Linesc, New Point3d(myArc.StartPoint.X, myArc.StartPoint.Y, Plheight), New Point3d(myArc.EndPoint.X, myArc.EndPoint.Y, Plheight))
                                        End If
                                    Case Else
                                        ' A straight segment is rebuilt as a temporary Line and
                                        ' split every 0.5 × DwgScale, the same way as a plain line
                                        ' above, and the temporary Line is disposed afterwards.
                                        Dim LineArc As LineSegment3d = acPoly.GetLineSegmentAt(k)
                                        Dim tmp2 As Line

                                        tmp2 = New Line(LineArc.StartPoint, LineArc.EndPoint)

                                        Dim col As New DoubleCollection()

                                        For i1 As Double = 0 To LineArc.Length Step 0.5 * DwgScale
                                            col.Add(i1)
                                        Next i1
                                        Dim curvesDBObjectCollection As DBObjectCollection = tmp2.GetSplitCurves(col)

                                        '2. acdbCurveSplitCurves
                                        Dim CrvEnt As Curve
                                        '3. Iterate curvesDBObjectCollection
                                        For Each CrvEnt In curvesDBObjectCollection
                                            ADDLine(Linesc, CrvEnt.StartPoint, CrvEnt.EndPoint)
                                        Next
                                        For Each CrvEnt In curvesDBObjectCollection
                                            CrvEnt.Dispose()
                                        Next
                                        col = Nothing
                                        tmp2.Dispose()

                                End Select
                            End If
                            k = k + 1
                        End While

                        If acPoly.Closed Then


                            ' As in the layer reader, k now indexes the closing segment from the
                            ' last vertex back to vertex 0.
                            Dim GetSegmentType = acPoly.GetSegmentType(k)     'type
                            If GetSegmentType = SegmentType.Arc Then
                                k = CInt(acPoly.EndParam - 1)

                                Dim myArc As CircularArc3d
                                myArc = acPoly.GetArcSegmentAt(k)
                                Dim st As Double = AngleChord(myArc, acPoly.GetBulgeAt(k), 0.1, 0.0#)

                                Dim acArc = ezLib.ConvertCurve.ToArc(myArc)
                                Dim RL As Double = Convert.ToDouble(CDec(acArc.GetDistanceAtParameter(acArc.EndParam)))
                                acArc.Dispose()

                                If st <> 0 Then


                                    Dim bb As Double
                                    bb = st * myArc.Radius / RL
                                    Dim pta1 As Point3d = New Point3d(myArc.StartPoint.X, myArc.StartPoint.Y, Plheight)
                                    For sa As Double = bb To 1 - bb Step bb
                                        Dim ptb As Point3d = acPoly.GetPointAtParameter(k + sa)

                                        ADDLine(Linesc, pta1, ptb)
                                        pta1 = ptb
                                    Next

                                    ADDLine(Linesc, pta1, New Point3d(myArc.EndPoint.X, myArc.EndPoint.Y, Plheight))

                                Else
                                    ADDLine(Linesc, New Point3d(myArc.StartPoint.X, myArc.StartPoint.Y, Plheight), New Point3d(myArc.EndPoint.X, myArc.EndPoint.Y, Plheight))
                                End If
                            Else
                                ' A straight closing segment is split into 0.5 × DwgScale pieces
                                ' like the other straight segments.
                                Dim sPt = acPoly.GetPoint3dAt(getvertices - 1)
                                Dim ePt = acPoly.GetPoint3dAt(0)
                                Dim tmp2 As Line

                                tmp2 = New Line(sPt, ePt)

                                Dim col As New DoubleCollection()
                                Dim dtl As Double = sPt.DistanceTo(ePt)
                                Dim msr As Double = 0.5 * DwgScale

                                For i1 As Double = 0 To dtl Step msr
                                    col.Add(i1)
                                Next i1


                                Dim curvesDBObjectCollection As DBObjectCollection = tmp2.GetSplitCurves(col)

                                '2. acdbCurveSplitCurves
                                Dim CrvEnt As Curve
                                '3. Iterate curvesDBObjectCollection
                                For Each CrvEnt In curvesDBObjectCollection
                                    ADDLine(Linesc, CrvEnt.StartPoint, CrvEnt.EndPoint)
                                Next
                                For Each CrvEnt In curvesDBObjectCollection
                                    CrvEnt.Dispose()
                                Next
                                col = Nothing
                                tmp2.Dispose()

                            End If


                        End If
                    ' Same as the layer reader: only points at whole parameters, plus a closing
                    ' line when the end point and start point differ.
                    Case "Polyline2d"

                        Dim acPoly As Polyline2d = CType(acEnt, Polyline2d)


                        Dim startIdx As Integer = CInt(acPoly.StartParam)
                        Dim endIdx As Integer = CInt(acPoly.EndParam)
                        For j As Integer = startIdx To endIdx - 1
                            Dim startPt As Point3d = acPoly.GetPointAtParameter(j)
                            Dim endPt As Point3d = acPoly.GetPointAtParameter(j + 1)
                            ADDLine(Linesc, startPt, endPt)
                        Next
                        'polyline Close일경우
                        If acPoly.Closed AndAlso Not acPoly.EndPoint.IsEqualTo(acPoly.StartPoint) Then
                            ADDLine(Linesc, acPoly.EndPoint, acPoly.StartPoint)
                        End If

                    Case "Polyline3d"
                        Dim acPoly = CType(acEnt, Polyline3d)

                        Dim startIdx As Integer = CInt(acPoly.StartParam)
                        Dim endIdx As Integer = CInt(acPoly.EndParam)
                        For j As Integer = startIdx To endIdx - 1
                            Dim startPt As Point3d = acPoly.GetPointAtParameter(j)
                            Dim endPt As Point3d = acPoly.GetPointAtParameter(j + 1)
                            ADDLine(Linesc, startPt.X, startPt.Y, startPt.Z, endPt.X, endPt.Y, endPt.Z)
                        Next
                        'polyline Close일경우
                        If acPoly.Closed AndAlso Not acPoly.EndPoint.IsEqualTo(acPoly.StartPoint) Then
                            ADDLine(Linesc, acPoly.EndPoint, acPoly.StartPoint)
                        End If
                    ' Same sampling as the layer reader: samples every DwgScale / 2 along the
                    ' length, the end point appended when missed, then consecutive samples joined.
                    Case "Spline"
                        Dim acPoly = CType(acEnt, Spline)
                        Dim pts As New Collection
                        Dim msr As Single = DwgScale / 2
                        Dim lenght As Single = acPoly.GetDistanceAtParameter(acPoly.EndParam)
                        Dim seg As Double, tmp As Point3d, tmp1 As Point3d
                        For seg = 0 To lenght Step msr
                            tmp = acPoly.GetPointAtDist(seg)
                            pts.Add(tmp)
                        Next seg
                        If Not CType(pts.Item(pts.Count), Point3d).IsEqualTo(acPoly.EndPoint) Then pts.Add(acPoly.EndPoint)

                        ' k is reused from the polyline case as the 1-based sample index.
                        For k = 1 To pts.Count - 1
                            tmp = pts.Item(k)
                            tmp1 = pts.Item(k + 1)
                            ADDLine(Linesc, tmp, tmp1)
                        Next
                        pts = Nothing
                End Select


            Catch ex As Exception
                ' A failure aborts the read and is not reported further, and anything added before
                ' it stays in the lists.
                tr.Abort()
            End Try
        End Using

        Return 1
    End Function
    ''' <summary>
    ''' Stores the point as [x, y, z] and widens the extents with it. The list parameter shadows the
    ''' field, and callers pass the field itself.
    ''' </summary>
    Private Sub ADDPoint(ByRef Pointsc As List(Of Double()), pt1 As Point3d)
        Dim pt(2) As Double
        pt(0) = pt1.X
        pt(1) = pt1.Y
        pt(2) = pt1.Z
        Pointsc.Add(pt)
        If pt1.X > xmax Then xmax = pt1.X
        If pt1.Y > ymax Then ymax = pt1.Y
        If pt1.Z > Zmax Then Zmax = pt1.Z
        If pt1.X < xmin Then xmin = pt1.X
        If pt1.Y < ymin Then ymin = pt1.Y
        If pt1.Z < Zmin Then Zmin = pt1.Z
    End Sub
    ''' <summary>
    ''' Unpacks both Point3d ends and forwards them to the coordinate overload, so every segment
    ''' ends up in the same 6-element form.
    ''' </summary>
    Private Sub ADDLine(ByRef Linesc As List(Of Double()), pt1 As Point3d, pt2 As Point3d)


        Dim x1 = pt1.X
        Dim y1 = pt1.Y
        Dim z1 = pt1.Z

        Dim x2 = pt2.X
        Dim y2 = pt2.Y
        Dim z2 = pt2.Z

        ADDLine(Linesc, x1, y1, z1, x2, y2, z2)

    End Sub

    ''' <summary>
    ''' Appends [x1, y1, z1, x2, y2, z2] and widens the running extents with both end points, so the
    ''' box covers every end point of every stored segment.
    ''' </summary>
    Private Sub ADDLine(ByRef Linesc As List(Of Double()), x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double)
        Dim L(5) As Double
        L(0) = x1
        L(1) = y1
        L(2) = z1
        L(3) = x2
        L(4) = y2
        L(5) = z2
        Linesc.Add(L)

        '----------------------------------------------------------
        If x1 > xmax Then xmax = x1
        If y1 > ymax Then ymax = y1
        If z1 > Zmax Then Zmax = z1
        If x1 < xmin Then xmin = x1
        If y1 < ymin Then ymin = y1
        If z1 < Zmin Then Zmin = z1
        '----------------------------------------------------------

        If x2 > xmax Then xmax = x2
        If y2 > ymax Then ymax = y2
        If z2 > Zmax Then Zmax = z2
        If x2 < xmin Then xmin = x2
        If y2 < ymin Then ymin = y2
        If z2 < Zmin Then Zmin = z2
        '------------------------------------------------
    End Sub

    ''' <summary>
    ''' Seeds the extents with ±1e10 so the first added coordinate replaces both the min and the
    ''' max. If nothing is read, the fields keep these values, which a caller can test for. Only the
    ''' x, y and Z extents are seeded; the other extent fields and the lists keep their defaults.
    ''' </summary>
    Public Sub New()

        xmax = -10000000000.0#
        ymax = -10000000000.0#
        Zmax = -10000000000.0#
        xmin = 10000000000.0#
        ymin = 10000000000.0#
        Zmin = 10000000000.0#
    End Sub

End Class
