' Measures cut and fill areas between pairs of cross-section profile polylines in the active
' AutoCAD drawing, and reads numeric labels placed near given points. Each XsecAr overload turns
' two curves into X-sorted maps from X to Y. It pads the second profile with the first one's
' vertices wherever the second does not reach the requested X range. It then hands each span
' between shared X values to Calc_Area, which integrates both profiles and books the difference as
' cut or fill. Search_ClossText and Serach_Vol2 select text on a layer inside a crossing window,
' filter it by content and position, and return the text nearest an anchor point.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Acad_Draw
Imports ezLib
Imports ezGeometry.EZ.Geometry
Public Class clsVolumes
    Dim ChainType As Integer
    ''' <summary>
    ''' 횡단면적+시단면적+종단면적+종단거리+토량
    ''' </summary>
    Public Shared Sub XsecAr(ByVal GEOID() As ObjectId, ByVal LeftX As Double, ByVal RightX As Double, ByVal vsc As Double, ByVal hsc As Double, ByRef EarthVol() As Double)
        ' Compares the curve in GEOID(0) against up to four further curves between LeftX and
        ' RightX. Each comparison's cut total lands in exSurfaceArea(i), and the totals are
        ' differenced into EarthVol(1..4). EarthVol(0) takes the fill total of the first
        ' comparison only.
        Dim docLock As DocumentLock = Core.Application.DocumentManager.MdiActiveDocument.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, True)
        '---------------------------------------------------------------------------
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc1 As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim oTs As Transaction = db.TransactionManager.StartTransaction
        Dim ed As Editor = doc1.Editor
        Dim ThreeDPointER As New Point3dCollection
        Dim ThreeDPoints1 As New Point3dCollection
        Dim exSurfaceArea() As Double = New Double() {0, 0, 0, 0, 0}
        Dim exSurfacePnt() As Point3d = New Point3d(4) {}
        ' EarthVol must already have at least five elements, because all five are zeroed before
        ' any check, so an early exit still returns zeros.
        EarthVol(0) = 0 '총토량
        EarthVol(1) = 0 '좌측절토량
        EarthVol(2) = 0 '우측절토량
        EarthVol(3) = 0 '좌측성토량
        EarthVol(4) = 0 '우측성토량
        Try
            '첫번째 객체 선택
            Dim pCurve As Curve, pline As Polyline, i As Integer
            ' Exit Sub inside the Try still runs the Finally block, which disposes the uncommitted
            ' transaction and releases the document lock.
            If GEOID(0).IsNull = True Then Exit Sub
            pCurve = oTs.GetObject(GEOID(0), OpenMode.ForWrite, False)
            ' A Line is converted with ToPolyline so that the vertex and projection calls below
            ' work the same way. Any other curve is assigned directly and must be a Polyline,
            ' otherwise the implicit cast throws into the Catch.
            If TypeOf pCurve Is Line Then
                pline = pCurve.ToPolyline
            Else
                pline = pCurve
            End If

            ' Handles curves GEOID(1) to GEOID(4) in turn, stopping at the end of the array or at
            ' the first null id. Each pass builds its own point lists against the same first
            ' curve.
            For i = 1 To 4
                If GEOID.Count = i Then Exit For
                If GEOID(i).IsNull = True Then Exit For
                Dim pline2 As Polyline, pCurve2 As Curve, i2 As Integer
                ' spts holds the first curve and Spts2 the comparison curve. SortedList keeps keys
                ' in ascending X, so index ranges between two keys map to contiguous spans of a
                ' profile.
                Dim spts As New SortedList(Of Double, Double)
                Dim Spts2 As New SortedList(Of Double, Double)
                Dim vv As ObjectId
                vv = GEOID(i)
                pCurve2 = oTs.GetObject(vv, OpenMode.ForRead, False)
                '폴리라인 점값 넣기
                If TypeOf pCurve2 Is Line Then
                    pline2 = pCurve2.ToPolyline
                Else
                    pline2 = pCurve2
                End If
                If TypeOf pline2 Is Polyline Then

                    For i1 = 0 To pline.NumberOfVertices - 1
                        Dim Pt As Point2d = pline.GetPoint2dAt(CInt(i1))
                        ' Two vertices with the same X, as on a vertical segment, cannot share a
                        ' key. The later one is nudged right in 0.0001 steps until a free key is
                        ' found: a second vertex at X=10 is stored at 10.0001. After the nudge
                        ' passes 1, that vertex is dropped.
                        If spts.ContainsKey(Pt.X) = False Then
                            spts.Add(Pt.X, Pt.Y)
                        Else
                            Dim pair As Double = 0.0001
                            Dim RR As Boolean = False
                            Do
                                If spts.ContainsKey(Pt.X + pair) = False Then
                                    spts.Add(Pt.X + pair, Pt.Y)
                                    RR = True
                                Else
                                    pair = pair + 0.0001
                                    If pair > CDbl(1) Then Exit Do
                                End If
                            Loop Until RR = True
                        End If
                    Next
                    For i2 = 0 To pline2.NumberOfVertices - 1
                        Dim Pt As Point2d = pline2.GetPoint2dAt(CInt(i2))
                        If Spts2.ContainsKey(Pt.X) = False Then
                            Spts2.Add(Pt.X, Pt.Y)
                        Else
                            Dim pair As Double = 0.0001
                            Dim RR As Boolean = False
                            Do
                                If Spts2.ContainsKey(Pt.X + pair) = False Then
                                    Spts2.Add(Pt.X + pair, Pt.Y)
                                    RR = True
                                Else
                                    pair = pair + 0.0001
                                    If pair > CDbl(1) Then Exit Do
                                End If
                            Loop Until RR = True
                        End If
                    Next
                    '
                    ThreeDPointER.Clear()
                    ' Crossing points are added to both lists so they become shared keys.
                    ' Calc_Area can then split the profile there, and each span it gets lies
                    ' entirely on one side of the other curve.
                    pline.IntersectWith(pline2, Intersect.OnBothOperands, ThreeDPointER, 0, 0)
                    If ThreeDPointER.Count > 0 Then
                        For ii = 0 To ThreeDPointER.Count - 1
                            If Not spts.ContainsKey(ThreeDPointER.Item(ii).X) Then spts.Add(ThreeDPointER.Item(ii).X, ThreeDPointER.Item(ii).Y)
                            If Not Spts2.ContainsKey(ThreeDPointER.Item(ii).X) Then Spts2.Add(ThreeDPointER.Item(ii).X, ThreeDPointER.Item(ii).Y)
                        Next
                    End If
                    ' When the comparison profile starts right of LeftX, the first curve is
                    ' projected vertically at that start X. The projected point goes 0.0001 to its
                    ' left, and the first curve's vertices up to it are copied in, so the missing
                    ' part follows the first curve. Example: Spts2 starts at 5, first-curve
                    ' vertices at 0, 3 and 8: keys 4.9999, 0 and 3 are added, and the loop stops
                    ' at 8.
                    If Spts2.Keys(0) > LeftX Then
                        Dim ppp As Point3d = pline.GetClosestPointTo(New Point3d(Spts2.Keys(0), 0, 0), New Vector3d(0, 1, 0), False)
                        If ppp <> Nothing Then If Not Spts2.ContainsKey(ppp.X - 0.0001) Then Spts2.Add(ppp.X - 0.0001, ppp.Y)
                        For ie = 0 To spts.Count - 1
                            If Not Spts2.ContainsKey(spts.Keys.Item(ie)) Then
                                If ppp.X < spts.Keys.Item(ie) Then Exit For
                                Spts2.Add(spts.Keys.Item(ie), spts.Values.Item(ie))
                            End If
                        Next
                    End If
                    ' Mirror of the left-side padding. Working from the first curve's last vertex
                    ' backwards, its vertices are copied to the right of where the comparison
                    ' profile ends.
                    If Spts2.Keys.Max < RightX Then
                        Dim ppp As Point3d = pline.GetClosestPointTo(New Point3d(Spts2.Keys.Max, 0, 0), New Vector3d(0, 1, 0), False)
                        If ppp <> Nothing Then If Not Spts2.ContainsKey(ppp.X + 0.0001) Then Spts2.Add(ppp.X + 0.0001, ppp.Y)
                        For ie = spts.Count - 1 To 0 Step -1
                            If Not Spts2.ContainsKey(spts.Keys.Item(ie)) Then
                                If ppp.X > spts.Keys.Item(ie) Then Exit For
                                Spts2.Add(spts.Keys.Item(ie), spts.Values.Item(ie))
                            End If
                        Next
                    End If
                    ' Both lists need exact LeftX and RightX keys, with Y taken by vertical
                    ' projection onto the respective curve. Without them the IndexOfKey calls
                    ' below return -1 and the spans start from the wrong index.
                    If Not spts.ContainsKey(LeftX) Then
                        Dim ppp As Point3d = pline.GetClosestPointTo(New Point3d(LeftX, 0, 0), New Vector3d(0, 1, 0), False)
                        If ppp <> Nothing Then spts.Add(LeftX, ppp.Y)
                    End If
                    If Not spts.ContainsKey(RightX) Then
                        Dim ppp As Point3d = pline.GetClosestPointTo(New Point3d(RightX, 0, 0), New Vector3d(0, 1, 0), False)
                        If ppp <> Nothing Then spts.Add(RightX, ppp.Y)
                    End If
                    If Not Spts2.ContainsKey(LeftX) Then
                        Dim ppp As Point3d = pline2.GetClosestPointTo(New Point3d(LeftX, 0, 0), New Vector3d(0, 1, 0), False)
                        If ppp <> Nothing Then Spts2.Add(LeftX, ppp.Y)
                    End If
                    If Not Spts2.ContainsKey(RightX) Then
                        Dim ppp As Point3d = pline2.GetClosestPointTo(New Point3d(RightX, 0, 0), New Vector3d(0, 1, 0), False)
                        If ppp <> Nothing Then Spts2.Add(RightX, ppp.Y)
                    End If
                    Dim tArea As Double = 0
                    Dim tLeng As Double = 0
                    Dim m11 As Integer
                    ' m5 and m10 hold the index of the last X common to both lists. Walking spts,
                    ' every X that also exists in Spts2 closes a span, which is passed to
                    ' Calc_Area, and the marks then move forward.
                    Dim m5 As Integer = spts.IndexOfKey(LeftX)
                    Dim m10 As Integer = Spts2.IndexOfKey(LeftX)
                    For m2 As Integer = spts.IndexOfKey(LeftX) + 1 To spts.IndexOfKey(RightX)
                        If Spts2.ContainsKey(spts.Keys(m2)) Then
                            Dim m6 As Integer = m2
                            m11 = Spts2.IndexOfKey(spts.Keys(m2))
                            ' tArea and tLeng stand in for Calc_Area's Cut and Fill. tArea gathers
                            ' spans where the comparison profile integrates larger, and tLeng
                            ' gathers spans where it integrates smaller.
                            Calc_Area(spts, Spts2, m5, m6, m10, m11, hsc, vsc, tArea, tLeng)
                            m5 = m6
                            m10 = m11

                        End If
                    Next
                    '종단선 길이 Start
                    Dim GLPnt As New Point2dCollection
                    ' Collects the comparison profile's points from LeftX to RightX and sums their
                    ' straight segment lengths in drawing units, with no scale applied.
                    For m1 = Spts2.IndexOfKey(LeftX) To Spts2.IndexOfKey(RightX)
                        GLPnt.Add(New Point2d(Spts2.Keys(m1), Spts2.Values(m1)))
                    Next
                    Dim LDD As Double = 0
                    For m1 = 0 To GLPnt.Count - 2
                        Dim pt1 As Point2d = GLPnt(m1)
                        Dim pt2 As Point2d = GLPnt(m1 + 1)
                        Dim dist As Double = pt1.GetDistanceTo(pt2)
                        LDD = LDD + dist
                    Next
                    '종단선 길이 End
                    If tArea > 0 Then
                        exSurfacePnt(i) = New Point3d(Spts2.Keys(m11), Spts2.Values(m11), 0)
                    End If
                    exSurfaceArea(i) = tArea
                    ' Only the first comparison curve supplies EarthVol(0), from its fill-side
                    ' total.
                    If i = 1 Then EarthVol(0) = dhRound(tLeng, 4) '총토량
                End If
                spts.Clear()
                Spts2.Clear()
            Next
            For i = 1 To 3
                If GEOID.Count = i Then Exit For
                If GEOID(i).IsNull = True Then Exit For
                exSurfaceArea(i) = exSurfaceArea(i) - exSurfaceArea(i + 1)
                EarthVol(i) = dhRound(exSurfaceArea(i), 4)
            Next
            EarthVol(4) = dhRound(exSurfaceArea(4), 4)
            oTs.Commit()
        Catch ex As Exception
            ' On any error the transaction is aborted and a message shows the error text. EarthVol
            ' keeps whatever values were already written.
            oTs.Abort()
            MsgBox("면적계산에서 " & ex.Message.ToString)
        Finally
            oTs.Dispose()
            docLock.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Resolves both object ids to curves and converts Line entities to polylines, then delegates
    ''' to the Polyline overload. A null id exits with area and Length unchanged, and the Finally
    ''' block still releases this lock.
    ''' </summary>
    Public Shared Sub XsecAr(ByVal GL1 As ObjectId, ByVal GL2 As ObjectId, ByVal STX As Double, ByVal ENX As Double, ByVal vsc As Double, ByVal hsc As Double, ByRef area As Double, ByRef Length As Double)
        Dim docLock As DocumentLock = Core.Application.DocumentManager.MdiActiveDocument.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, True)
        Try
            Dim pline As Polyline
            'Start 지표
            If GL1.IsNull = True Then Exit Sub
            Dim pCurve As Curve = CreateEntities.MakeEntities.GetEntityObjectId(GL1, OpenMode.ForWrite)
            If TypeOf pCurve Is Line Then
                pline = pCurve.ToPolyline
            Else
                pline = pCurve
            End If
            'End 지표
            Dim pline2 As Polyline
            '기존도면
            If GL2.IsNull = True Then Exit Sub
            Dim pCurve2 As Curve = CreateEntities.MakeEntities.GetEntityObjectId(GL2, OpenMode.ForWrite)
            If TypeOf pCurve2 Is Line Then
                pline2 = pCurve2.ToPolyline
            Else
                pline2 = pCurve2
            End If
            ' The overload called here takes a second document lock of its own and disposes it
            ' before returning.
            XsecAr(pline, pline2, STX, ENX, vsc, hsc, area, Length)
        Catch ex As Exception
            MsgBox("면적계산에서 " & ex.Message.ToString)
        Finally
            docLock.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same sampling and padding as the GEOID overload for one pair of polylines between
    ''' STX and ENX. area becomes the cut and fill totals added together, and Length the comparison
    ''' profile's length over that range. No transaction is opened; the caller's polyline objects
    ''' are read directly.
    ''' </summary>
    Public Shared Sub XsecAr(ByVal GL1 As Polyline, ByVal GL2 As Polyline, ByVal STX As Double, ByVal ENX As Double, ByVal vsc As Double, ByVal hsc As Double, ByRef area As Double, ByRef Length As Double)
        Dim docLock As DocumentLock = Core.Application.DocumentManager.MdiActiveDocument.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, True)
        Dim ThreeDPointER As New Point3dCollection
        Dim ThreeDPoints1 As New Point3dCollection
        Dim exSurfaceArea() As Double = New Double() {0, 0, 0, 0, 0}
        Dim exSurfacePnt() As Point3d = New Point3d(4) {}
        ' area is reset on entry, but Length is only assigned once the calculation reaches its
        ' end. On an early error the caller's previous Length remains.
        area = 0
        Try
            Dim pline As Polyline
            'Start 지표(GL1)
            Dim pCurve As Curve = GL1
            If TypeOf pCurve Is Line Then
                pline = pCurve.ToPolyline
            Else
                pline = pCurve
            End If
            'End 지표

            Dim spts As New SortedList(Of Double, Double)
            Dim Spts2 As New SortedList(Of Double, Double)

            Dim pline2 As Polyline
            '기존도면(GL2)
            Dim pCurve2 As Curve = GL2
            If TypeOf pCurve2 Is Line Then
                pline2 = pCurve2.ToPolyline
            Else
                pline2 = pCurve2
            End If

            ' TypeOf is False when GL2 is Nothing, so nothing is computed and area stays 0.
            If TypeOf pline2 Is Polyline Then
                '폴리라인 점값 넣기
                For i1 = 0 To pline.NumberOfVertices - 1
                    Dim Pt As Point2d = pline.GetPoint2dAt(CInt(i1))
                    If spts.ContainsKey(Pt.X) = False Then
                        spts.Add(Pt.X, Pt.Y)
                    Else
                        Dim pair As Double = 0.0001
                        Dim RR As Boolean = False
                        Do
                            If spts.ContainsKey(Pt.X + pair) = False Then
                                spts.Add(Pt.X + pair, Pt.Y)
                                RR = True
                            Else
                                pair = pair + 0.0001
                                If pair > CDbl(1) Then Exit Do
                            End If
                        Loop Until RR = True
                    End If
                Next
                For i2 = 0 To pline2.NumberOfVertices - 1
                    Dim Pt As Point2d = pline2.GetPoint2dAt(CInt(i2))
                    If Spts2.ContainsKey(Pt.X) = False Then
                        Spts2.Add(Pt.X, Pt.Y)
                    Else
                        Dim pair As Double = 0.0001
                        Dim RR As Boolean = False
                        Do
                            If Spts2.ContainsKey(Pt.X + pair) = False Then
                                Spts2.Add(Pt.X + pair, Pt.Y)
                                RR = True
                            Else
                                pair = pair + 0.0001
                                If pair > CDbl(1) Then Exit Do
                            End If
                        Loop Until RR = True
                    End If
                Next
                '
                ThreeDPointER.Clear()
                pline.IntersectWith(pline2, Intersect.OnBothOperands, ThreeDPointER, 0, 0)
                If ThreeDPointER.Count > 0 Then
                    For i = 0 To ThreeDPointER.Count - 1
                        If Not spts.ContainsKey(ThreeDPointER.Item(i).X) Then spts.Add(ThreeDPointER.Item(i).X, ThreeDPointER.Item(i).Y)
                        If Not Spts2.ContainsKey(ThreeDPointER.Item(i).X) Then Spts2.Add(ThreeDPointER.Item(i).X, ThreeDPointER.Item(i).Y)
                    Next
                End If
                ' Same left padding as the GEOID overload: if the comparison profile begins right
                ' of STX, the first curve's vertices fill in up to a point 0.0001 left of its
                ' start.
                If Spts2.Keys(0) > STX Then
                    Dim ppp As Point3d = pline.GetClosestPointTo(New Point3d(Spts2.Keys(0), 0, 0), New Vector3d(0, 1, 0), False)
                    If ppp <> Nothing Then If Not Spts2.ContainsKey(ppp.X - 0.0001) Then Spts2.Add(ppp.X - 0.0001, ppp.Y)
                    For ie = 0 To spts.Count - 1
                        If Not Spts2.ContainsKey(spts.Keys.Item(ie)) Then
                            If ppp.X < spts.Keys.Item(ie) Then Exit For
                            Spts2.Add(spts.Keys.Item(ie), spts.Values.Item(ie))
                        End If
                    Next
                End If
                ' Same right padding: the first curve's trailing vertices extend the comparison
                ' profile when it ends before ENX.
                If Spts2.Keys.Max < ENX Then
                    Dim ppp As Point3d = pline.GetClosestPointTo(New Point3d(Spts2.Keys.Max, 0, 0), New Vector3d(0, 1, 0), False)
                    If ppp <> Nothing Then If Not Spts2.ContainsKey(ppp.X + 0.0001) Then Spts2.Add(ppp.X + 0.0001, ppp.Y)
                    For ie = spts.Count - 1 To 0 Step -1
                        If Not Spts2.ContainsKey(spts.Keys.Item(ie)) Then
                            If ppp.X > spts.Keys.Item(ie) Then Exit For
                            Spts2.Add(spts.Keys.Item(ie), spts.Values.Item(ie))
                        End If
                    Next
                End If
                '들어온좌표에 점이없으면 도로면을 이용해서 만들기
                If Not spts.ContainsKey(STX) Then
                    Dim ppp As Point3d = pline.GetClosestPointTo(New Point3d(STX, 0, 0), New Vector3d(0, 1, 0), False)
                    If ppp <> Nothing Then spts.Add(STX, ppp.Y)
                End If
                If Not spts.ContainsKey(ENX) Then
                    Dim ppp As Point3d = pline.GetClosestPointTo(New Point3d(ENX, 0, 0), New Vector3d(0, 1, 0), False)
                    If ppp <> Nothing Then spts.Add(ENX, ppp.Y)
                End If
                If Not Spts2.ContainsKey(STX) Then
                    Dim ppp As Point3d = pline2.GetClosestPointTo(New Point3d(STX, 0, 0), New Vector3d(0, 1, 0), False)
                    If ppp <> Nothing Then Spts2.Add(STX, ppp.Y)
                End If
                If Not Spts2.ContainsKey(ENX) Then
                    Dim ppp As Point3d = pline2.GetClosestPointTo(New Point3d(ENX, 0, 0), New Vector3d(0, 1, 0), False)
                    If ppp <> Nothing Then Spts2.Add(ENX, ppp.Y)
                End If
                Dim Cut As Double = 0
                Dim Fill As Double = 0
                ' Spans are closed at every X found in both lists, as in the GEOID overload. Here
                ' the two totals are kept separately in Cut and Fill.
                Dim m5 As Integer = spts.IndexOfKey(STX)
                Dim m10 As Integer = Spts2.IndexOfKey(STX)
                For m2 As Integer = spts.IndexOfKey(STX) + 1 To spts.IndexOfKey(ENX)
                    If Spts2.ContainsKey(spts.Keys(m2)) Then
                        Dim m6 As Integer = m2
                        Dim m11 As Integer = Spts2.IndexOfKey(spts.Keys(m2))
                        Calc_Area(spts, Spts2, m5, m6, m10, m11, hsc, vsc, Cut, Fill)
                        m5 = m6
                        m10 = m11

                    End If
                Next
                '종단선 길이 Start
                Dim GLPnt As New Point2dCollection
                For m1 = Spts2.IndexOfKey(STX) To Spts2.IndexOfKey(ENX)
                    GLPnt.Add(New Point2d(Spts2.Keys(m1), Spts2.Values(m1)))
                Next
                Dim LDD As Double = 0
                For m1 = 0 To GLPnt.Count - 2
                    Dim pt1 As Point2d = GLPnt(m1)
                    Dim pt2 As Point2d = GLPnt(m1 + 1)
                    Dim dist As Double = pt1.GetDistanceTo(pt2)
                    LDD = LDD + dist
                Next
                ' Length is the unscaled polyline length of the comparison profile from STX to
                ' ENX. area then adds the rounded Fill and Cut, so crossings never cancel each
                ' other out.
                Length = LDD
                '종단선 길이 End
                area = dhRound(Fill, 4) + dhRound(Cut, 4)
            End If
            spts.Clear()
            Spts2.Clear()

        Catch ex As Exception
            MsgBox("면적계산에서 " & ex.Message.ToString)
        Finally
            docLock.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Integrates PROS from index p1 to p2 and GLS from e1 to e2 with the trapezoid rule, dividing
    ''' X spans by hsc and Y values by vsc. Example with hsc=2 and vsc=0.5: PROS (0,2)-(4,2) gives
    ''' 4/2*2/0.5 = 8, GLS (0,3)-(4,3) gives 12, so Cut grows by 4. Both totals are accumulated onto
    ''' the caller's ByRef values.
    ''' </summary>
    Public Shared Sub Calc_Area(ByVal PROS As SortedList(Of Double, Double), ByVal GLS As SortedList(Of Double, Double), p1 As Integer, p2 As Integer, e1 As Integer, e2 As Integer, hsc As Double, vsc As Double, ByRef Cut As Double, ByRef Fill As Double)
        Dim Area As Double = 0
        For m = p1 + 1 To p2
            Area = (PROS.Keys.Item(m) - PROS.Keys.Item(m - 1)) / hsc * ((PROS.Values.Item(m) + PROS.Values.Item(m - 1)) / 2) / vsc + Area
        Next
        Dim Area2 As Double = 0
        For m = e1 + 1 To e2
            Area2 = (GLS.Keys.Item(m) - GLS.Keys.Item(m - 1)) / hsc * ((GLS.Values.Item(m) + GLS.Values.Item(m - 1)) / 2) / vsc + Area2
        Next

        ' A zero difference falls into the Fill branch and adds 0.
        If Area2 - Area > 0 Then
            Cut = Cut + (Area2 - Area)
        Else
            Fill = Fill + Math.Abs(Area2 - Area)
        End If
    End Sub
    ''' <summary>
    ''' Returns the numeric value of the nearest qualifying single-line text on layer sNO inside the
    ''' window ll-ur that lies below cp. It returns 0 if none qualifies, and also 0 when the
    ''' selection fails, after drawing an ERROR point at cp.
    ''' </summary>
    Public Shared Function Search_ClossText(cp As Point3d, sNO As String, ll As Point3d, ur As Point3d) As Double
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim Spts As New SortedList(Of Double, Point3d)
        Dim SPTS2 As New SortedList(Of Double, ObjectId)
        Dim TextSC As New SortedList(Of Double, String)
        Search_ClossText = 0

        ' The filter keeps only TEXT entities on the layer named sNO.
        Dim pPrompt As TypedValue() = New TypedValue(1) {}
        pPrompt(0) = New TypedValue(DxfCode.Start, "TEXT")
        pPrompt(1) = New TypedValue(DxfCode.LayerName, sNO)
        Dim pSelFil As New SelectionFilter(pPrompt)
        Dim SS As PromptSelectionResult = ed.SelectCrossingWindow(ll, ur, pSelFil)
        If Not SS.Status = PromptStatus.OK Then
            CreateEntities.MakeEntities.DrawPoint(cp, "ERROR", 1)
        Else

            Dim TS As Transaction = db.TransactionManager.StartTransaction
            Dim OID As ObjectId
            Dim CurTempText As String
            Dim IsVisible As Boolean
            Dim Point As Point3d
            Dim v5 As Boolean = False
            Try

                For Each OID In SS.Value.GetObjectIds
                    IsVisible = False
                    CurTempText = ""
                    Dim ent As Entity = TS.GetObject(OID, OpenMode.ForRead)
                    ' Type names are compared as strings. Text that is invisible or blank leaves
                    ' CurTempText empty, and the entity is skipped below.
                    If ent.GetType().Name.ToString = "DBText" Then
                        Dim pText As DBText = ent
                        If pText.Visible Then
                            If Len(Trim(pText.TextString)) > 0 Then
                                Point = pText.Position
                                CurTempText = pText.TextString
                            End If
                        End If
                    ElseIf ent.GetType().Name.ToString = "MText" Then
                        Dim txt As MText = ent
                        If txt.Visible Then
                            If Len(Trim(txt.Contents.ToString)) > 0 Then
                                Point = txt.Location
                                CurTempText = txt.Contents.ToString
                            End If
                        End If
                    End If
                    CurTempText = CurTempText.Trim
                    If CurTempText <> "" Then
                        ' Text containing "+", or NO, STA or F in any case, is rejected.
                        If CurTempText.IndexOf("+") <> -1 Then
                            v5 = False
                        ElseIf CurTempText.IndexOf("NO", StringComparison.CurrentCultureIgnoreCase) <> -1 Then
                            v5 = False
                        ElseIf CurTempText.IndexOf("STA", StringComparison.CurrentCultureIgnoreCase) <> -1 Then
                            v5 = False
                        ElseIf CurTempText.IndexOf("F", StringComparison.CurrentCultureIgnoreCase) <> -1 Then
                            v5 = False
                        ElseIf CurTempText.IndexOf("G") <> -1 And CurTempText.IndexOf("H") <> -1 Then
                            If CurTempText.IndexOf(":") <> -1 Then
                                Dim idx As Integer = CurTempText.IndexOf(":")
                                CurTempText = CurTempText.Remove(0, idx + 1)
                            End If
                            If CurTempText.IndexOf("=") <> -1 Then
                                Dim idx As Integer = CurTempText.IndexOf("=")
                                CurTempText = CurTempText.Remove(0, idx + 1)
                            End If
                            CurTempText = CurTempText.Trim
                            If CurTempText = "" Then
                                v5 = False
                            Else
                                v5 = True
                            End If

                        Else
                            If IsNumeric(CurTempText) Then v5 = True Else v5 = False
                        End If

                        ' Only text whose insertion point lies strictly below cp can be chosen.
                        If cp.Y > Point.Y Then IsVisible = True
                        ' Distance is stored as Single and used as the sort key. When two texts
                        ' are equally far, the first one encountered stays and the later one is
                        ' ignored.
                        Dim Dist As Single = cp.DistanceTo(Point)
                        If v5 And IsVisible And (Not SPTS2.Keys.Contains(Dist)) Then
                            SPTS2.Add(Dist, OID)
                            Spts.Add(Dist, Point)
                            TextSC.Add(Dist, CurTempText)
                        End If
                    End If

                Next

                If Spts.Count > 0 Then
                    ' The smallest distance sorts first. Val reads the leading number, so "12.5m"
                    ' yields 12.5 and text without a leading number yields 0.
                    Search_ClossText = Val(TextSC.Values.Item(0))
                End If
                TS.Commit()
            Catch ex As Exception
                TS.Abort()
                MsgBox(ex.Message.ToString)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Searches text on layer sNO in three stages. It finds the FirstText label nearest cp, then
    ''' the SearchText label nearest that anchor and to its right, then the nearest numeric text in
    ''' a strip BX wide to the right of that label. It returns that text and sets CO, and returns
    ''' Nothing when any stage finds nothing.
    ''' </summary>
    Public Shared Function Serach_Vol2(ByVal cp As Point3d, ByVal sNO As String, ByVal ll As Point3d, ByVal ur As Point3d, BX As Double, ByVal FirstText As String, SearchText As String, ByRef CO As Integer, ByVal UpDown As Integer, Optional ByVal subString As Integer = 0) As String
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim docLock As DocumentLock = Core.Application.DocumentManager.MdiActiveDocument.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, True)
        Dim Spts As New SortedList(Of Double, Point3d)
        Dim SPTS2 As New SortedList(Of Double, ObjectId)
        Dim spts3 As New SortedList(Of Double, Integer)
        Dim ss1 As PromptSelectionResult = SelectSet.GetEntitysCrossingWindow("TEXT", sNO, ll, ur, -1)
        Dim Sn As Double
        Dim Closs As Point3d

        ' If the selection fails, an ERROR point is drawn at cp and the lock is released. No
        ' transaction is started.
        If Not ss1.Status = PromptStatus.OK Then
            CreateEntities.MakeEntities.DrawPoint(cp, "ERROR", 1)
            docLock.Dispose()
        Else
            Dim TS As Transaction = db.TransactionManager.StartTransaction
            Try
                Dim OID As ObjectId
                Dim CurTempText As String
                Dim IsVisible As Boolean
                Dim Point As Point3d
                Dim SCNT As Integer
                For Each OID In ss1.Value.GetObjectIds
                    IsVisible = False
                    ' Both the text and the Point and SCNT values read afterwards come from
                    ' AcadUtility.getText. Spaces are stripped before matching, so "NO 5" matches
                    ' "NO5".
                    CurTempText = AcadUtility.getText(OID, Point, SCNT)
                    CurTempText = CurTempText.Trim
                    CurTempText = CurTempText.Replace(" ", "")
                    ' With subString=1 the text must equal FirstText exactly; otherwise containing
                    ' it is enough.
                    If subString = 1 Then
                        If CurTempText = FirstText Then IsVisible = True
                    Else
                        If CurTempText.IndexOf(FirstText) > -1 Then IsVisible = True
                    End If

                    If IsVisible = True And CurTempText.Length > 0 Then
                        If cp.Y > Point.Y - 10 Then IsVisible = True
                        ' Candidates are dropped when the angle from GetAngleDistPoint3d,
                        ' converted by Degrees, is under 10 or over 170.
                        Call GetAngleDistPoint3d(Point, cp, Sn, 0)
                        Sn = Degrees(Sn)
                        If Sn < 10 Or Sn > 170 Then IsVisible = False

                        Dim Dist As Single = cp.DistanceTo(Point)
                        If IsVisible And (Not Spts.Keys.Contains(Dist)) Then
                            Spts.Add(Dist, Point)

                        End If
                    End If
                Next
                ' Exit Function inside the Try still runs the Finally block, which disposes the
                ' transaction and the lock; the result stays Nothing.
                If Spts.Count = 0 Then Exit Function
                ' The FirstText match nearest cp becomes the anchor for the second search.
                Closs = Spts.Values(0)
                Spts.Clear()
                For Each OID In ss1.Value.GetObjectIds
                    IsVisible = False
                    CurTempText = AcadUtility.getText(OID, Point, SCNT)
                    CurTempText = CurTempText.Trim
                    CurTempText = CurTempText.Replace(" ", "")
                    ' UpDown 0 accepts any height, 1 only text above the anchor, and -1 only text
                    ' below it. Any other value accepts nothing.
                    Select Case UpDown
                        Case 0
                            IsVisible = True
                        Case 1
                            If Closs.Y < Point.Y Then IsVisible = True
                        Case -1
                            If Closs.Y > Point.Y Then IsVisible = True
                    End Select
                    If IsVisible And (CurTempText.IndexOf(SearchText) > -1 And CurTempText.Length > 0) Then
                        Dim Dist As Single = Closs.DistanceTo(Point)
                        ' Only SearchText matches to the right of the anchor are kept, again one
                        ' per distance.
                        If (Not Spts.Keys.Contains(Dist)) And Closs.X < Point.X Then

                            Spts.Add(Dist, Point)


                        End If
                    End If
                Next
                If Spts.Count > 0 Then
                    Point = Spts.Values(0)
                    ' The value window runs from 0.1 below to 0.2 above the label and BX to its
                    ' right. Example: a label at (100,50) with BX=30 gives ll (100,49.9) and ur
                    ' (130,50.2).
                    ll = Point.Add(New Vector3d(0, -1 * 0.1, 0))
                    ur = Point.Add(New Vector3d(BX, 0.2, 0))

                    Dim ss2 As PromptSelectionResult = SelectSet.GetEntitysCrossingWindow("TEXT", sNO, ll, ur, -1)
                    If Not ss2.Status = PromptStatus.OK Then
                        CreateEntities.MakeEntities.DrawPoint(cp, "ERROR", 1)
                        Exit Function
                    End If
                    ' The chosen label becomes the new reference point, so distances in the last
                    ' stage are measured from it.
                    cp = Point
                    Dim Dist As Single
                    For Each OID In ss2.Value.GetObjectIds
                        IsVisible = False
                        CurTempText = AcadUtility.getText(OID, Point, SCNT)
                        CurTempText = CurTempText.Replace(" ", "")

                        If (CurTempText.Length > 0) Then
                            Dist = cp.DistanceTo(Point)
                            ' Accepts numeric text more than 0.2 to the right and within 0.3
                            ' vertically. A text at (112,50.05) against a label at (100,50)
                            ' qualifies. Empty text keeps IsVisible False, so its stale Dist is
                            ' never stored.
                            If (cp.X + 0.2 < Point.X And Math.Abs(cp.Y - Point.Y) < 0.3) Then IsVisible = True
                            If IsNumeric(CurTempText) = False Then IsVisible = False
                            Dist = cp.DistanceTo(Point)
                        End If
                        If IsVisible = True And (Not SPTS2.Keys.Contains(Dist)) Then
                            SPTS2.Add(Dist, OID)
                            spts3.Add(Dist, SCNT)
                        End If
                    Next
                    ' Returns the nearest value text, read again through getText by id, and sets
                    ' CO to the SCNT recorded for it. If none qualifies, both the result and CO
                    ' are left unset.
                    If SPTS2.Count > 0 Then
                        OID = SPTS2.Values(0)
                        CurTempText = AcadUtility.getText(OID)
                        Serach_Vol2 = CurTempText
                        CO = spts3.Values(0)
                    End If

                End If
                TS.Commit()
            Catch ex As Exception
                TS.Abort()
                MsgBox("물량읽기에서 " & ex.Message)
            Finally
                TS.Dispose()
                docLock.Dispose()
            End Try
        End If
    End Function

End Class
