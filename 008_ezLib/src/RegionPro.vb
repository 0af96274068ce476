' Wraps AutoCAD region geometry: it builds regions from polylines or curve sets, combines them
' with boolean operations, subtracts nested regions from a union, explodes regions, and traces a
' region's outer loop back into a closed polyline. Many methods change or dispose the Region
' objects passed to them, so the comments below say which inputs are consumed. Failures mostly
' return Nothing, an empty collection or zero instead of throwing. CreateSubtractRegion relies on
' CreateRegionFromDB, GetOutPolyline on BulgeFromCurve, and getPlineCentroid on isPointInside,
' where code 4 means a point is inside.
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices

Public Class RegionPro

    ''' <summary>
    ''' The operation edits polyRegion1 in place and returns that same object. A zero-area result,
    ''' such as the intersection of two disjoint regions, gives Nothing. The Finally block disposes
    ''' polyRegion2 whatever the outcome, so the caller must not use it afterwards.
    ''' </summary>
    Public Shared Function CreateRegionFromRegions(ByVal polyRegion1 As Region, ByVal polyRegion2 As Region, OperationType As BooleanOperationType) As Region
        Try

            ' If either input is Nothing, no operation runs and polyRegion1 is returned as it is,
            ' which is Nothing when polyRegion1 is the missing one.
            If Not polyRegion1 Is Nothing AndAlso Not polyRegion2 Is Nothing Then

                polyRegion1.BooleanOperation(OperationType, polyRegion2)
                If polyRegion1.Area = 0 Then
                    CreateRegionFromRegions = Nothing
                    Exit Function
                End If
            End If
            CreateRegionFromRegions = polyRegion1
        Catch ex As System.Exception
            CreateRegionFromRegions = Nothing
        Finally
            If polyRegion2 IsNot Nothing Then polyRegion2.Dispose()
        End Try

    End Function
    '"============================================================================================================================
    '"============================================================================================================================

    Public Shared Function CreateRegionFromPLines(ByVal curves As DBObjectCollection) As DBObjectCollection

        ' If CreateFromCurves throws, the unused starting collection is disposed and a fresh empty
        ' one is returned, so callers check Count rather than Nothing.
        Dim dbs As New DBObjectCollection
        Try

            dbs = Region.CreateFromCurves(curves)

        Catch ex As System.Exception

            dbs.Dispose()
            dbs = New DBObjectCollection

        End Try

        Return dbs

    End Function

    ''' <summary>
    ''' Returns Nothing when CreateFromCurves throws, because resultRegion is then never assigned.
    ''' </summary>
    Public Shared Function CreateRegionFromPLine(ByVal poly1 As Polyline) As Region
        Dim resultRegion As Region

        Dim selRegions As New DBObjectCollection
        Using selRegions
            selRegions.Add(poly1)
            Try
                Using DBC As DBObjectCollection = Region.CreateFromCurves(selRegions)
                    ' Only the first region of the result is kept.
                    resultRegion = DBC.Item(0)
                End Using
            Catch ex As System.Exception
            Finally
                selRegions.Dispose()
            End Try
        End Using
        Return resultRegion
    End Function

    ''' <summary>
    ''' Folds the operation left to right over clones, so the input collection is not changed. With
    ''' BoolUnite and regions r0, r1, r2 the result is r0 united with r1, then united with r2. With
    ''' BoolSubtract it is r0 minus r1 minus r2. An empty collection fails at Regions(0), shows the
    ''' message box and returns Nothing.
    ''' </summary>
    Public Shared Function CreateRegionFromDB(ByVal Regions As DBObjectCollection, OperationType As BooleanOperationType) As Region
        Dim MergeRegion As Region

        Try


            'obtener Regiones haciendo clon 
            MergeRegion = Regions(0).Clone

            If Regions.Count = 1 Then
                'y la union es la region llamada 
                CreateRegionFromDB = MergeRegion
                Exit Function
            End If
            'por cada region de la lista
            For i As Integer = 1 To Regions.Count - 1

                'seleccionar la region y hacer clon 
                Dim betweenRegion As Region = Regions(i).Clone

                'Ejecutar union a la lista de regiones 
                MergeRegion.BooleanOperation(OperationType, betweenRegion)
                'No necesitamos guardar esta region
                betweenRegion.Dispose()
            Next

            'obtenemos la unión de las regiones 
            CreateRegionFromDB = MergeRegion
        Catch ex As System.Exception
            MsgBox(ex.Message)
            CreateRegionFromDB = Nothing

        Finally

        End Try
    End Function

    ''' <summary>
    ''' Subtracts from Union, in place, each region of eachDB that lies wholly inside a region of
    ''' UnionDB, which turns nested loops into holes. Example: UnionDB holds a square of area 100,
    ''' and eachDB holds that square plus an inner square of area 4. The equal-area pair is skipped,
    ''' the other pair intersects to area 4, and Union becomes a ring of area 96.
    ''' </summary>
    Public Shared Function CreateSubtractRegion(Union As Region, UnionDB As DBObjectCollection, eachDB As DBObjectCollection) As Region


        ' A single region cannot contain a nested loop, so Union is returned unchanged.
        If eachDB.Count = 1 Then
            CreateSubtractRegion = Union
            Exit Function
        End If
        Dim dbs As New DBObjectCollection
        Try


            For Each r1 As Region In UnionDB
                For Each r2 As Region In eachDB
                    If Math.Abs(r1.Area - r2.Area) > 0.0001 Then
                        Dim r1_clone As Region = r1.Clone
                        Dim r2_clone As Region = r2.Clone
                        r1_clone.BooleanOperation(BooleanOperationType.BoolIntersect, r2_clone)
                        ' r2 counts as inside r1 when their intersection keeps all of r2's area,
                        ' within 0.0001. A zero-area intersection means the two regions are
                        ' disjoint, not nested.
                        If (Math.Abs(r1_clone.Area - r2.Area) < 0.0001) And r1_clone.Area > 0 Then
                            ' The original r2 is collected rather than its clone, so these eachDB
                            ' members are disposed below and become invalid for the caller.
                            dbs.Add(r2)
                        End If
                        r2_clone.Dispose()

                        r1_clone.Dispose()
                    End If

                Next
            Next

            If dbs.Count = 0 Then
            Else
                ' The holes are united first, so a single subtraction removes all of them.
                Dim Union_ As Region = CreateRegionFromDB(dbs, BooleanOperationType.BoolUnite)
                Union.BooleanOperation(BooleanOperationType.BoolSubtract, Union_)
                Union_.Dispose()
                For Each element As Entity In dbs
                    element.Dispose()
                Next
            End If


            CreateSubtractRegion = Union
        Catch ex As System.Exception
            CreateSubtractRegion = Nothing
        Finally
            dbs.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' The type of the first exploded item decides the result. A composite region yields
    ''' sub-regions, which are returned. A single-loop region yields boundary curves, which are
    ''' disposed and replaced by the input region itself. The method returns Nothing for a Nothing
    ''' input or on failure, and an empty collection when Explode produces nothing.
    ''' </summary>
    Public Shared Function RegionExplode(ByVal region As Region) As DBObjectCollection
        Dim regions2 As New DBObjectCollection
        Dim element As Region = region
        Dim e As Entity
        Try

            If element = Nothing Then

                RegionExplode = Nothing
                Exit Function
            End If

            element.Explode(regions2)

            If regions2.Count > 0 Then

                e = regions2.Item(0)
                If TypeOf (e) Is Region Then

                    'asignarlo a la variable de colleccion dbo 
                    RegionExplode = regions2

                    Exit Function

                End If

                For Each entry As Entity In regions2

                    entry.Dispose()

                Next

                regions2.Clear()

                ' The caller gets back the very Region it passed in, not a copy.
                regions2.Add(region)

                RegionExplode = regions2

                Exit Function

            End If

            RegionExplode = regions2
        Catch ex As System.Exception

            regions2.Dispose()
            RegionExplode = Nothing

        End Try

        Exit Function


    End Function
#Region "Interseccion de region con region"

    ''' <summary>
    ''' Works on a clone, so polyRegion1 stays unchanged, while polyRegion2 is consumed and
    ''' disposed. newRegion receives a further clone that the caller owns. A Nothing polyRegion2
    ''' returns 0 and leaves newRegion as it was; a Nothing polyRegion1 fails at Clone and also
    ''' returns 0.
    ''' </summary>
    Public Shared Function GetAreaRegionIntersect(ByVal polyRegion1 As Region, ByVal polyRegion2 As Region, OperationType As BooleanOperationType, ByRef newRegion As Region) As Double
        Try


            Dim polyRegion As Region = polyRegion1.Clone
            Using polyRegion

                If Not polyRegion1 Is Nothing AndAlso Not polyRegion2 Is Nothing Then

                    polyRegion.BooleanOperation(OperationType, polyRegion2)
                    polyRegion2.Dispose()
                    GetAreaRegionIntersect = polyRegion.Area
                    newRegion = polyRegion.Clone


                End If
            End Using

        Catch ex As System.Exception
            GetAreaRegionIntersect = 0
        Finally

        End Try
    End Function
#End Region
    ''' <summary>
    ''' Chains the region's exploded boundary curves end to start. Returns an empty polyline when
    ''' reg is Nothing, and Nothing when the chain does not close.
    ''' </summary>
    Public Shared Function GetOutPolyline(reg As Region) As Polyline
        Dim dbs As New DBObjectCollection
        Dim pline As New Polyline
        Dim mCur As Curve
        Dim startCur As Point3d
        Dim endCur As Point3d


        If reg = Nothing = False Then

            reg.Explode(dbs)
            ' Starts from the curve that touches the smallest X, because the leftmost point of a
            ' region lies on its outer boundary, never on a hole.
            Dim xmax As Double = 1E+10
            Dim coleccion As New Collection
            For Each cur As Curve In dbs
                If xmax > cur.StartPoint.X Then
                    xmax = cur.StartPoint.X
                    mCur = cur
                End If
                If xmax > cur.EndPoint.X Then
                    xmax = cur.EndPoint.X
                    mCur = cur
                End If

            Next

            ' Vertices are stored in the coordinates of a plane through a point of the region with
            ' the region's normal, and are moved back to world coordinates once the outline is closed.
            Dim plane As New Plane(mCur.StartPoint, reg.Normal)

            pline.SetPropertiesFrom(reg)

            With mCur
                ' The first curve is walked from start to end, so its bulge keeps its sign.
                pline.AddVertexAt(pline.NumberOfVertices, .StartPoint.Convert2d(plane), BulgeFromCurve(mCur, False), 0, 0)
                pline.AddVertexAt(pline.NumberOfVertices, .EndPoint.Convert2d(plane), 0, 0, 0)
                dbs.Remove(mCur)
                startCur = .StartPoint
                endCur = .EndPoint

                ' Each pass links at most one curve. The loop stops when every curve is used or a
                ' pass links none, so hole loops that never touch the outer chain are left over.
                Dim ocureneces = dbs.Count + 1
                Do While dbs.Count > 0 AndAlso dbs.Count < ocureneces

                    ocureneces = dbs.Count
                    Dim bulge As Double
                    For Each cur As Curve In dbs
                        If cur.StartPoint = endCur OrElse cur.EndPoint = endCur Then
                            ' A curve met at its end point is walked backwards, so its bulge is
                            ' negated. The bulge goes on the current last vertex, where this
                            ' segment begins.
                            bulge = BulgeFromCurve(cur, cur.EndPoint = endCur)
                            pline.SetBulgeAt(pline.NumberOfVertices - 1, bulge)
                            If cur.StartPoint = endCur Then
                                endCur = cur.EndPoint
                            Else
                                endCur = cur.StartPoint
                            End If
                            pline.AddVertexAt(pline.NumberOfVertices, endCur.Convert2d(plane), 0, 0, 0)
                            dbs.Remove(cur)
                            cur.Dispose()
                            Exit For
                        End If
                    Next

                Loop

                ' Curves that were never linked, such as hole boundaries, are disposed here.
                For Each elemento As Curve In dbs
                    elemento.Dispose()
                Next
                mCur.Dispose()
                .Dispose()

            End With

            If startCur <> endCur Then
                pline.Dispose()
                pline = Nothing
            Else
                pline.Closed = True
                pline.TransformBy(Matrix3d.PlaneToWorld(plane))
            End If
            plane.Dispose()

        End If
        dbs.Dispose()
        Return pline

    End Function

    ''' <summary>
    ''' Bulge is tan of a quarter of the arc's included angle; lines and other curves get 0. When
    ''' the start angle exceeds the end angle the arc crosses angle zero, so 2π is taken off the
    ''' start. Example: start 3π/2 and end π/2 give sa = −π/2, a sweep of π and a bulge of tan(π/4)
    ''' = 1.
    ''' </summary>
    Private Shared Function BulgeFromCurve(cv As Curve, clockwise As Boolean) As Double

        Dim bulge As Double = 0.0
        Dim a1 As Arc = TryCast(cv, Arc)
        If a1 IsNot Nothing Then
            Dim sa As Double
            If a1.StartAngle > a1.EndAngle Then
                sa = a1.StartAngle - 8 * Math.Atan(1.0)
            Else
                sa = a1.StartAngle
            End If
            bulge = Math.Tan((a1.EndAngle - sa) / 4)
            If clockwise Then
                bulge = -bulge
            End If
        End If

        Return bulge

    End Function
    ''' <summary>
    ''' Uses vertices only and ignores bulges. With fewer than five distinct vertices it returns the
    ''' vertex average, so the square (0,0), (10,0), (10,10), (0,10) gives (5,5). Otherwise it uses
    ''' the shoelace centroid, moved to the nearest point on the polyline when isPointInside does
    ''' not return 4.
    ''' </summary>
    Public Shared Sub getPlineCentroid(pl As Polyline, ByRef cx As Double, ByRef cy As Double)
        Dim Ap As Double = 0
        Dim Cx_ As Double = 0
        Dim Cy_ As Double = 0
        Dim xProm As Double = 0
        Dim yProm As Double = 0

        Dim xp1, xp2, yp1, yp2 As Double
        Dim NoVertices As Integer = pl.NumberOfVertices
        Dim p1 As Point3d = pl.GetPoint3dAt(0)
        Dim p2 As Point3d = pl.GetPoint3dAt(NoVertices - 1)

        ' A closing vertex that repeats the first one is dropped, so it is neither averaged twice
        ' nor used as a zero-length edge.
        If p1 = p2 Then NoVertices -= 1

        For i As Integer = 0 To NoVertices - 1
            Dim punto As Point3d = pl.GetPoint3dAt(i)

            xProm += punto.X
            yProm += punto.Y
            ' Mod wraps the last vertex back to vertex 0, which closes the ring for the shoelace
            ' sums.
            Dim ip1 As Integer = (i + 1) Mod NoVertices
            p1 = pl.GetPoint3dAt(i)
            p2 = pl.GetPoint3dAt(ip1)
            xp1 = p1.X
            xp2 = p2.X
            yp1 = p1.Y
            yp2 = p2.Y
            Ap = Ap + xp1 * yp2
            Ap = Ap - yp1 * xp2
            Cx_ = Cx_ + (xp1 + xp2) * (xp1 * yp2 - xp2 * yp1)
            Cy_ = Cy_ + (yp1 + yp2) * (xp1 * yp2 - xp2 * yp1)
        Next i
        ' Ap is a signed area, so dividing by 6·Ap cancels the orientation sign of the sums for
        ' either vertex order.
        Ap = Ap / 2
        Cx_ = Cx_ / (6 * Ap)
        Cy_ = Cy_ / (6 * Ap)
        Ap = Math.Abs(Ap)

        If NoVertices < 5 Then
            cx = xProm / NoVertices
            cy = yProm / NoVertices
        Else
            cx = Cx_
            cy = Cy_
            Dim mPoint As New Point3d(cx, cy, 0)
            If isPointInside(mPoint, pl) <> 4 Then
                Dim cp As Point3d = pl.GetClosestPointTo(mPoint, False)
                cx = cp.X
                cy = cp.Y
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 when the polyline is open, has fewer than three segments, or the test fails or is
    ''' undecided. It returns 2 when the point is on the polyline, 3 when a segment passes through
    ''' it, 1 when it is outside and 4 when it is inside. The method sums the signed angles that
    ''' each segment subtends at the point. For example, (5,5) inside a 10 by 10 square sees four
    ''' angles of π/2, totalling 2π.
    ''' </summary>
    Public Shared Function isPointInside(inPt As Point3d, pPoly As Polyline) As Integer
        Dim AcDocument As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = AcDocument.Editor
        If pPoly.Closed = False Then Return 0
        Try
            ' If polyline is a true polyline then do this, otherwise exit

            If TypeOf CObj(pPoly) Is Polyline = True Then

                Dim ptTest As Point3d = New Point3d
                ptTest = inPt

                Dim pa As Double = pPoly.EndParam

                If pa < 3 Then Return 0

                If ptTest.IsEqualTo(pPoly.GetClosestPointTo(ptTest, False)) Then Return 2

                Dim area As Double = 0
                For i As Integer = 0 To pa - 1
                    ' Points at whole parameters are vertices, so arc segments are measured as
                    ' chords.
                    Dim vPoint As Point3d = pPoly.GetPointAtParameter(i)
                    Dim nextPoint As Point3d = pPoly.GetPointAtParameter(i + 1)


                    ' Rotating into a frame whose x-axis points at the current vertex makes
                    ' Atan2(w, v) the signed angle between the two rays.
                    Dim axis As Double = System.Math.Atan2(vPoint.Y - inPt.Y, vPoint.X - inPt.X)
                    Dim v As Double = (nextPoint.X - inPt.X) * Math.Cos(axis) + (nextPoint.Y - inPt.Y) * Math.Sin(axis)
                    Dim w As Double = (nextPoint.Y - inPt.Y) * Math.Cos(axis) - (nextPoint.X - inPt.X) * Math.Sin(axis)

                    Dim d As Double = Math.Atan2(w, v)

                    If d = Math.PI Then Return 3
                    area += d

                Next
                ' For a closed polyline, parameter pa and parameter 0 give the same point, so this
                ' step adds an angle of 0.
                If pPoly.Closed Then
                    Dim vPoint As Point3d = pPoly.GetPointAtParameter(pa)
                    Dim nextPoint As Point3d = pPoly.GetPointAtParameter(0)


                    Dim axis As Double = Math.Atan2(vPoint.Y - inPt.Y, vPoint.X - inPt.X)
                    Dim v As Double = (nextPoint.X - inPt.X) * Math.Cos(axis) + (nextPoint.Y - inPt.Y) * Math.Sin(axis)
                    Dim w As Double = (nextPoint.Y - inPt.Y) * Math.Cos(axis) - (nextPoint.X - inPt.X) * Math.Sin(axis)

                    Dim d As Double = Math.Atan2(w, v)

                    If d = Math.PI Then Return 3
                    area += d
                End If

                ' Totals between 0.0001 and π fall through to the final Return 0.
                If Math.Abs(area) < 0.0001 Then

                    Return 1

                ElseIf Math.Abs(area) > Math.PI Then

                    Return 4

                End If

            End If

        Catch ex As Autodesk.AutoCAD.Runtime.Exception

            'handle exceptions
            ed.WriteMessage(vbLf & ex.Message.ToString())

        Finally

        End Try

        Return 0

    End Function
End Class
