' Builds, combines and splits AutoCAD regions, and turns their boundaries back into polylines.
' Closed curves become regions through Region.CreateFromCurves. The RegionEdit and
' CreateRegionFromDB methods fold a set of regions with one Boolean operation, and
' CreateSubtractRegion uses CreateRegionFromDB to cut nested regions out of a union.
' RegionToPolyline and GetOutPolyline chain curves end to end into one polyline, taking arc bulges
' from BulgeFromCurve. Most methods catch exceptions and return Nothing or 0, and several change
' or dispose the regions passed in, so callers should not reuse those objects afterwards.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Public Class RegionPro

    ''' <summary>
    ''' World origin and Z axis, combined in RegionToPolyline to build the world XY plane used to
    ''' flatten points to 2D.
    ''' </summary>
    Public Shared kOrigin As Point3d = New Point3d(0.0, 0.0, 0.0)
    Public Shared kXAxis As Vector3d = New Vector3d(1.0, 0.0, 0.0)
    Public Shared kYAxis As Vector3d = New Vector3d(0.0, 1.0, 0.0)
    Public Shared kZAxis As Vector3d = New Vector3d(0.0, 0.0, 1.0)


    ''' <summary>
    ''' Changes polyRegion1 in place and returns that same object. It returns Nothing when the
    ''' result has zero area (for example, intersecting two disjoint regions) or when the operation
    ''' throws.
    ''' </summary>
    Public Shared Function RegionEdit(ByVal polyRegion1 As Region, _
                               ByVal polyRegion2 As Region, _
                               ByVal OperationType As BooleanOperationType _
                               ) As Region
        Try
            If IsNothing(polyRegion1) = False Then
                If IsNothing(polyRegion2) = False Then
                    polyRegion1.BooleanOperation(OperationType, polyRegion2)
                    If polyRegion1.Area = 0 Then Return Nothing
                End If
            End If
            Return polyRegion1
        Catch ex As Exception
            Return Nothing
        Finally
            ' polyRegion2 is consumed in every case: it is disposed after success, after failure,
            ' and even when polyRegion1 is Nothing.
            If IsNothing(polyRegion2) = False Then polyRegion2.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns only the first region built from the polyline. If creation throws, the function
    ''' result stays at its default of Nothing.
    ''' </summary>
    Public Shared Function CreateRegionFromPLine(ByVal poly1 As Polyline) As Region
        Dim Col = New DBObjectCollection
        Col.Add(poly1)
        Try
            CreateRegionFromPLine = CType(Region.CreateFromCurves(Col)(0), Region)
        Catch ex As Exception
        End Try
        Col.Dispose()
    End Function

    ''' <summary>
    ''' Returns every region that CreateFromCurves builds from the curves, or Nothing if it throws.
    ''' The empty collection created first is replaced on success and disposed on failure.
    ''' </summary>
    Public Shared Function CreateRegionFromPLine(ByVal curves As DBObjectCollection) As DBObjectCollection
        Dim Col = New DBObjectCollection
        Try
            Col = Region.CreateFromCurves(curves)
        Catch ex As Exception
            Col.Dispose()
            Return Nothing
        End Try
        Return Col
    End Function

    ''' <summary>
    ''' Folds all regions into Regions(0) in place and returns that object. Every later region is
    ''' disposed once it has been applied. An empty collection fails at Regions(0), which sits
    ''' outside the Try, so the exception reaches the caller.
    ''' </summary>
    Public Shared Function RegionEdit(ByVal Regions As DBObjectCollection, _
                              ByVal OperationType As BooleanOperationType) As Region
        Dim plReg1 As Region = CType(Regions(0), Region)
        Try
            If Regions.Count = 1 Then
                Return plReg1
            Else
                For i As Integer = 1 To Regions.Count - 1
                    ' Lets the Windows message loop run between operations so the UI stays
                    ' responsive during long folds.
                    System.Windows.Forms.Application.DoEvents()
                    Dim plReg2 As Region = CType(Regions(i), Region)
                    plReg1.BooleanOperation(OperationType, plReg2)
                    plReg2.Dispose()
                Next i
            End If
            Return plReg1
        Catch ex As Exception
            If IsNothing(plReg1) = False Then plReg1.Dispose()
            Return Nothing
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Works on clones, so the regions in the collection are left unchanged and the caller owns the
    ''' returned region. An empty collection throws inside the Try and yields Nothing.
    ''' </summary>
    Public Shared Function CreateRegionFromDB(ByVal Regions As DBObjectCollection, _
                              ByVal OperationType As BooleanOperationType) As Region
        Try
            Dim plReg1 As Region = Regions(0).Clone()
            If Regions.Count = 1 Then
                Return plReg1
            Else
                For i As Integer = 1 To Regions.Count - 1
                    Dim plReg2 As Region = Regions(i).Clone()
                    plReg1.BooleanOperation(OperationType, plReg2)
                    plReg2.Dispose()
                Next i
            End If
            Return plReg1
        Catch ex As Exception
            Return Nothing
        Finally
        End Try
    End Function


    ''' <summary>
    ''' Cuts holes in Union for regions that lie wholly inside one of its pieces. For example, with
    ''' a 100-unit square containing a 4-unit square, the small square is collected and the result
    ''' has area 96. A single input region returns Union as is.
    ''' </summary>
    Public Shared Function CreateSubtractRegion(ByVal Union As Region, ByVal UnionDB As DBObjectCollection, ByVal eachDB As DBObjectCollection) As Region
        If eachDB.Count = 1 Then Return Union
        Dim [each] As DBObjectCollection = New DBObjectCollection
        Try
            For Each uni1 As Region In UnionDB
                For Each e1 As Region In eachDB
                    ' Skips a region whose area matches the union piece, because it is the piece
                    ' itself (the outer boundary) rather than something nested in it.
                    If Math.Abs(uni1.Area - e1.Area) > 0.001 Then
                        Dim uni2 As Region = uni1.Clone
                        Dim e2 As Region = e1.Clone
                        uni2.BooleanOperation(BooleanOperationType.BoolIntersect, e2)
                        ' If the intersection keeps all of e1's area, e1 lies inside this union
                        ' piece.
                        If Math.Abs(uni2.Area - e1.Area) < 0.0001 And uni2.Area > 0 Then
                            ' Adds the caller's object, not a clone, so collected regions are
                            ' disposed at the end and must not be used by the caller afterwards.
                            [each].Add(e1)
                        End If
                        e2.Dispose() : uni2.Dispose()
                    End If
                Next
            Next
            If [each].Count <> 0 Then
                Dim balanced As Region = CreateRegionFromDB([each], BooleanOperationType.BoolUnite)
                ' Subtracts the union of all nested regions in one operation and changes Union in
                ' place.
                Union.BooleanOperation(BooleanOperationType.BoolSubtract, balanced)
                balanced.Dispose()
                For Each e As Entity In [each]
                    e.Dispose()
                Next
            End If
            Return Union
        Catch ex As Exception
            Return Nothing
        Finally
            [each].Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Always yields regions. A region with several separate areas explodes into regions. A
    ''' single-area region explodes into curves, which are discarded and replaced by the region
    ''' itself. Returns Nothing for a Nothing input or on error.
    ''' </summary>
    Public Shared Function RegionExplode(ByVal region As Region) As DBObjectCollection
        Dim Ents As New DBObjectCollection
        Dim plReg1 As Region = region
        Try
            If region Is Nothing Then Return Nothing
            ' Explode fills Ents with sub-regions for a multi-area region, or with boundary curves
            ' otherwise.
            plReg1.Explode(Ents)
            If Ents.Count > 0 Then
                Dim e As Entity = Ents.Item(0)
                ' Only the first exploded entity's type is checked, and that decides the case for
                ' the whole result.
                If e.GetType().Name.ToUpper = "REGION" Then Return Ents
                For Each e In Ents
                    e.Dispose()
                Next
                Ents.Clear()
                ' Returns the input region object itself, not a copy. An empty explode result
                ' falls through to return the empty collection.
                Ents.Add(region)
                Return Ents
            End If
            Return Ents
        Catch ex As Exception
            Ents.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Applies the operation to a clone of polyRegion1, so neither input is changed or disposed. It
    ''' returns the resulting area and passes the new region out through newRegion. A Nothing
    ''' polyRegion1 makes Clone throw and gives 0. A Nothing polyRegion2 returns the default 0 and
    ''' the clone is disposed.
    ''' </summary>
    Public Shared Function GetAreaRegionIntersect(ByVal polyRegion1 As Region, _
                                                  ByVal polyRegion2 As Region, _
                                                  ByVal OperationType As BooleanOperationType, _
                                                  ByRef newRegion As Region) As Double
        Dim plyRegion1 As Region = Nothing
        Try
            plyRegion1 = polyRegion1.Clone
            If IsNothing(polyRegion1) = False Then
                If IsNothing(polyRegion2) = False Then
                    plyRegion1.BooleanOperation(OperationType, polyRegion2)
                    GetAreaRegionIntersect = plyRegion1.Area
                    newRegion = plyRegion1
                End If
            End If
        Catch ex As Exception
            Return 0
        Finally
            ' Disposes the clone unless it was handed to the caller through newRegion.
            If plyRegion1 IsNot Nothing AndAlso plyRegion1 IsNot newRegion Then plyRegion1.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Closed axis-aligned rectangle through the two corner points. For example, Pline(0, 0, 2, 1)
    ''' gives the vertices (0,0), (0,1), (2,1), (2,0).
    ''' </summary>
    Public Shared Function Pline(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Polyline
        Pline = New Polyline
        Pline.AddVertexAt(Pline.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
        Pline.AddVertexAt(Pline.NumberOfVertices, New Point2d(x1, y2), 0, 0, 0)
        Pline.AddVertexAt(Pline.NumberOfVertices, New Point2d(x2, y2), 0, 0, 0)
        Pline.AddVertexAt(Pline.NumberOfVertices, New Point2d(x2, y1), 0, 0, 0)
        Pline.Closed = True
        Return Pline
    End Function

    ''' <summary>
    ''' Chains loose curves that touch end to end (within 0.001) into one polyline on layer "_No" in
    ''' model space of the active drawing. Chained curves are removed from cvs and disposed; curves
    ''' that never connect stay in it. Z values are dropped, so curves should lie in the world XY plane.
    ''' </summary>
    Public Shared Sub RegionToPolyline(ByVal cvs As DBObjectCollection)
        Dim CountCvs = cvs.Count
        Dim cvs1 As DBObjectCollection = New DBObjectCollection
        Dim oldPlane As Plane = New Plane(kOrigin, kZAxis)
        Dim Doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim Db As Database = Doc.Database
        Dim Ed As Editor = Doc.Editor
        Using trLcl As Transaction = Doc.TransactionManager.StartTransaction()
            ' Open the block table and the model space block table record for read
            Dim bt As BlockTable = CType(trLcl.GetObject(Db.BlockTableId,
                                         OpenMode.ForRead), BlockTable)
            Dim btr As BlockTableRecord = CType(trLcl.GetObject(bt(BlockTableRecord.ModelSpace),
                                         OpenMode.ForRead), BlockTableRecord)
            Dim newPolyline As Polyline = New Polyline()
            '******************************************************
            Dim cv1 As Curve
            ' Precondition: cvs holds at least one curve. The first curve seeds the chain and is
            ' moved into cvs1, the ordered chain.
            cv1 = TryCast(cvs(0), Curve)
            cvs.Remove(cv1) : cvs1.Add(cv1)
            Dim pt_end As Point3d = cv1.EndPoint       'Get start And end points of the first curve
            Dim pt_start As Point3d = cv1.StartPoint
            ' i holds the count from the previous pass, so the loop stops as soon as a full pass
            ' moves no curve.
            Dim i As Integer = cvs.Count + 1
            ' Forward walk: repeatedly appends a curve whose start or end touches the free end,
            ' and moves pt_end to that curve's other end.
            While cvs.Count > 0 AndAlso cvs.Count < i
                i = cvs.Count
                For Each cv2 As Curve In cvs
                    If Math.Abs(cv2.StartPoint.DistanceTo(pt_end)) < 0.001 OrElse
                        Math.Abs(cv2.EndPoint.DistanceTo(pt_end)) < 0.001 Then
                        If Math.Abs(cv2.StartPoint.DistanceTo(pt_end)) < 0.001 Then
                            pt_end = cv2.EndPoint
                        Else
                            pt_end = cv2.StartPoint
                        End If
                        cvs1.Add(cv2)
                        cvs.Remove(cv2)
                        Exit For
                    End If
                Next
            End While
            ' Curves are left only if the last forward pass found nothing. Growing the chain
            ' backwards from the seed's start then catches curves that attach before the seed.
            If cvs.Count >= i Then
                pt_end = pt_start
                i = cvs.Count + 1
                While cvs.Count > 0 AndAlso cvs.Count < i
                    i = cvs.Count
                    For Each cv2 As Curve In cvs
                        'get if the part of the current curve starts in the last point of previous curve added to the polyline
                        If Math.Abs(cv2.StartPoint.DistanceTo(pt_end)) < 0.001 OrElse
                            Math.Abs(cv2.EndPoint.DistanceTo(pt_end)) < 0.001 Then
                            If Math.Abs(cv2.StartPoint.DistanceTo(pt_end)) < 0.001 Then
                                pt_end = cv2.EndPoint
                                ' pt_start follows the free end at the front of the chain, so it
                                ' marks where the polyline will begin.
                                pt_start = cv2.EndPoint
                            Else
                                pt_end = cv2.StartPoint
                                pt_start = cv2.StartPoint
                            End If
                            ' Inserted at the front so cvs1 stays in traversal order.
                            cvs1.Insert(0, cv2)
                            cvs.Remove(cv2)
                            Exit For
                        End If
                    Next
                End While
            End If
            Dim CountCvs1 = cvs1.Count
            cv1 = TryCast(cvs1(0), Curve)                                   'First point of polyline seeds
            ' The first curve is reversed when its end point is the free front end. Its vertices
            ' and bulge are then taken from end to start.
            Dim seedReversed As Boolean = (cv1.EndPoint = pt_start)
            newPolyline.AddVertexAt(newPolyline.NumberOfVertices, If(seedReversed, cv1.EndPoint, cv1.StartPoint).Convert2d(oldPlane), BulgeFromCurve(cv1, seedReversed), 0, 0)
            newPolyline.AddVertexAt(newPolyline.NumberOfVertices, If(seedReversed, cv1.StartPoint, cv1.EndPoint).Convert2d(oldPlane), 0, 0, 0)
            If cv1.StartPoint = pt_start Then pt_end = cv1.EndPoint
            If cv1.EndPoint = pt_start Then pt_end = cv1.StartPoint
            cvs1.Remove(cv1) : cv1.Dispose()   'Remove the seeds from the array of curves
            i = cvs1.Count + 1

            ' Turns the ordered chain into vertices. Each curve's bulge goes on the current last
            ' vertex, and its far end becomes the next vertex.
            While cvs1.Count > 0 AndAlso cvs1.Count < i

                i = cvs1.Count
                For Each cv2 As Curve In cvs1
                    If Math.Abs(cv2.StartPoint.DistanceTo(pt_end)) < 0.01 OrElse
                        Math.Abs(cv2.EndPoint.DistanceTo(pt_end)) < 0.001 Then   'get if the part of the current curve starts in the last point of previous curve added to the polyline
                        ' A curve entered at its end point is traversed backwards, so its bulge
                        ' sign is flipped.
                        Dim Bulge As Double = BulgeFromCurve(cv2, Math.Abs(cv2.StartPoint.DistanceTo(pt_end)) >= 0.01)          'Calculate new bulge
                        newPolyline.SetBulgeAt(newPolyline.NumberOfVertices - 1, Bulge)       'Set bulge into new polyline
                        If Math.Abs(cv2.StartPoint.DistanceTo(pt_end)) < 0.01 Then
                            pt_end = cv2.EndPoint    'change the point's reference for next curve to be added
                        Else
                            pt_end = cv2.StartPoint    'change the point's reference for next curve to be added
                        End If
                        newPolyline.AddVertexAt(newPolyline.NumberOfVertices, pt_end.Convert2d(oldPlane), 0, 0, 0)   'Add new vertex in the new polyline
                        cvs1.Remove(cv2)   'Remove the current curve from the array of curves
                        cv2.Dispose()
                        Exit For
                    End If
                Next

            End While
            For Each cv As Curve In cvs1
                cv.Dispose()
            Next
            cvs1.Dispose()

            ''''''''''''''''''''''''''''''''''''''''''
            If CountCvs1 = CountCvs Then
                newPolyline.Closed = True
            End If
            newPolyline.Layer = "_No"
            newPolyline.TransformBy(Matrix3d.PlaneToWorld(oldPlane))
            ' Model space was opened for read, so it must be upgraded before AppendEntity.
            btr.UpgradeOpen()
            btr.AppendEntity(newPolyline)
            trLcl.AddNewlyCreatedDBObject(newPolyline, True)
            newPolyline.UpgradeOpen()
            trLcl.Commit()
            ' Setting the ByVal parameter to Nothing only clears the local reference; the caller's
            ' collection still holds any curves that were not chained.
            cvs = Nothing
        End Using
    End Sub

    ''' <summary>
    ''' Returns 0 for anything but an Arc, which gives a straight segment. For an arc, the bulge is
    ''' the tangent of a quarter of the counterclockwise sweep. For example, an arc from 0 to π/2
    ''' gives tan(π/8) ≈ 0.414. The sign is flipped when the arc is traversed from its end.
    ''' </summary>
    Private Shared Function BulgeFromCurve(ByVal cv As Curve, ByVal clockwise As Boolean) As Double
        BulgeFromCurve = 0.0
        Dim obj = TryCast(cv, Arc)
        If IsNothing(obj) = False Then

            Dim ang1 As Double
            ' 8·atan(1) is 2π. When the arc crosses angle 0, for example from 3π/2 to π/2, the
            ' start becomes −π/2, so the sweep is π and the bulge is 1.
            If obj.StartAngle > obj.EndAngle Then
                ang1 = obj.StartAngle - 8.0 * Math.Atan(1.0)
            Else
                ang1 = obj.StartAngle
            End If

            BulgeFromCurve = Math.Tan((obj.EndAngle - ang1) / 4.0)
            If clockwise Then BulgeFromCurve = -BulgeFromCurve

        End If
    End Function

    ''' <summary>
    ''' Rebuilds the boundary of a single-area region as a closed polyline. It returns Nothing if
    ''' the curves do not form a loop back to the seed's start, and an empty polyline if reg is
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetOutPolyline(ByVal reg As Region) As Polyline   'Not finish
        Dim EntsList As DBObjectCollection = New DBObjectCollection
        Dim NewPoly As Polyline = New Polyline
        If IsNothing(reg) = False Then
            reg.Explode(EntsList)
            ' The seed is the curve with the smallest X among all start and end points, found by
            ' scanning both ends of every curve.
            Dim minx As Double = 10000000000.0
            Dim lnMinx As Curve
            Dim cvs As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
            For Each ln As Curve In EntsList
                If minx > ln.StartPoint.X Then
                    minx = ln.StartPoint.X
                    lnMinx = ln
                End If
                If minx > ln.EndPoint.X Then
                    minx = ln.EndPoint.X
                    lnMinx = ln
                End If
            Next
            ' The plane is centred on the seed's start with the region's normal. The 2D vertices
            ' are relative to it and are mapped back to world space by PlaneToWorld at the end.
            Dim oldPlane = New Plane(lnMinx.StartPoint, reg.Normal)
            NewPoly.SetPropertiesFrom(reg)
            Dim cv1 As Curve
            cv1 = lnMinx
            NewPoly.AddVertexAt(NewPoly.NumberOfVertices, cv1.StartPoint.Convert2d(oldPlane), BulgeFromCurve(cv1, False), 0, 0)
            NewPoly.AddVertexAt(NewPoly.NumberOfVertices, cv1.EndPoint.Convert2d(oldPlane), 0, 0, 0)
            EntsList.Remove(cv1)
            Dim ptstart = cv1.StartPoint
            Dim pt_end As Point3d = cv1.EndPoint
            Dim i As Integer = EntsList.Count + 1
            While EntsList.Count > 0 AndAlso EntsList.Count < i

                i = EntsList.Count

                For Each cv2 As Curve In EntsList
                    ' Matching uses exact point equality, not the distance tolerance
                    ' RegionToPolyline uses.
                    If cv2.StartPoint = pt_end OrElse cv2.EndPoint = pt_end Then   'get if the part of the current curve starts in the last point of previous curve added to the polyline
                        Dim Bulge As Double = BulgeFromCurve(cv2, cv2.EndPoint = pt_end)         'Calculate new bulge
                        NewPoly.SetBulgeAt(NewPoly.NumberOfVertices - 1, Bulge)        'Set bulge into new polyline
                        If cv2.StartPoint = pt_end Then
                            pt_end = cv2.EndPoint    'change the point's reference for next curve to be added
                        Else
                            pt_end = cv2.StartPoint
                        End If
                        NewPoly.AddVertexAt(NewPoly.NumberOfVertices, pt_end.Convert2d(oldPlane), 0, 0, 0)   'Add new vertex in the new polyline
                        EntsList.Remove(cv2)   'Remove the current curve from the array of curves
                        cv2.Dispose()
                        Exit For
                    End If

                Next
            End While
            For Each ln As Curve In EntsList
                ln.Dispose()
            Next
            lnMinx.Dispose() : cv1.Dispose()
            ' A chain that does not return to its starting point is not a closed outline, so no
            ' polyline is returned.
            If ptstart <> pt_end Then
                NewPoly.Dispose()
                NewPoly = Nothing
            Else
                NewPoly.Closed = True
                NewPoly.TransformBy(Matrix3d.PlaneToWorld(oldPlane))
            End If
            oldPlane.Dispose()
        End If
        EntsList.Dispose()
        Return NewPoly
    End Function

End Class
