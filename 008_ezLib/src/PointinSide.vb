Imports Autodesk.AutoCAD.Runtime
Imports ENV = Autodesk.AutoCAD.EditorInput
Imports APPS = Autodesk.AutoCAD.ApplicationServices
Imports DBS = Autodesk.AutoCAD.DatabaseServices
Imports GEOS = Autodesk.AutoCAD.Geometry
Public Class PointinSide
    Public Sub New()
        ' MPolygon needs this object module, and the name carries the running major version, so
        ' major version N loads AcMPolygonObjN.dbx. The Shared members that build or query an
        ' MPolygon rely on it being loaded, which happens only when an instance is created.
        Autodesk.AutoCAD.Runtime.SystemObjects.DynamicLinker.LoadModule("AcMPolygonObj" _
                                                       & APPS.Core.Application.Version.Major & ".dbx", False, False)
    End Sub

	''' <summary>
	''' Sets the colour index of entId in the active document's database, and the entity is opened
	''' for write even when erased. Any exception is written to the console and the transaction ends
	''' without Commit, so nothing changes.
	''' </summary>
	Public Shared Sub ChangeColor(entId As DBS.ObjectId, newColor As Long)
		Dim db As DBS.Database = APPS.Core.Application.DocumentManager.MdiActiveDocument.Database

		Using tr As DBS.Transaction = db.TransactionManager.StartTransaction
			Try
				' Get the original entity with write access
				Dim ent As DBS.Entity = db.TransactionManager.GetObject(entId, DBS.OpenMode.ForWrite, True)

				' Change the entity color
				ent.ColorIndex = newColor
				tr.Commit()
			Catch
				Console.WriteLine("Error in setting the color for the entity")
			End Try
		End Using
	End Sub

	''' <summary>
	''' Returns 0 outside, 1 inside and 2 on the boundary, the same values as InOutSideType. The
	''' temporary MPolygon is built from pline and disposed by Using. The boundary is checked before
	''' containment, so a point on an edge reports 2, never 1.
	''' </summary>
	Public Shared Function IsPointInsideMPolygon(pline As DBS.Polyline, point As GEOS.Point3d) As Integer
		Dim tol As Double = GEOS.Tolerance.Global.EqualPoint

        Using mpg As New DBS.MPolygon

            Call mpg.AppendLoopFromBoundary(pline, False, tol)
            ' Copying elevation and normal puts the MPolygon in the plane of pline, so the point
            ' is tested against the same plane as the source.
            mpg.Elevation = pline.Elevation
            mpg.Normal = pline.Normal

            For i As Integer = 0 To mpg.NumMPolygonLoops - 1

                If mpg.IsPointOnLoopBoundary(point, i, tol) Then
                    Return 2 ' OnBoundary
                End If
            Next
            ' The containment test yields the loops that hold the point; only exactly one counts
            ' as inside.
            If mpg.IsPointInsideMPolygon(point, tol).Count = 1 Then
                Return 1 ' inside
            Else
                Return 0 ' outside
            End If

        End Using
    End Function

    ''' <summary>
    ''' Same codes, for an MPolygon the caller owns; it is not disposed here. With several loops, a
    ''' point held by two of them gives a count of 2 and returns 0.
    ''' </summary>
    Public Shared Function IsPointInsideMPolygon(mpg As DBS.MPolygon, point As GEOS.Point3d) As Integer
        Dim tol As Double = GEOS.Tolerance.Global.EqualPoint

        For i As Integer = 0 To mpg.NumMPolygonLoops - 1
            If mpg.IsPointOnLoopBoundary(point, i, tol) Then
                Return 2 ' OnBoundary
            End If
        Next
        If mpg.IsPointInsideMPolygon(point, tol).Count = 1 Then
            Return 1 ' inside
        Else
            Return 0 ' outside
        End If
    End Function

	''' <summary>
	''' Unknown is never returned by CurveIncidence.
	''' </summary>
	Public Enum IncidenceType
		ToLeft
		ToRight
		ToFront
        Unknown
	End Enum

	''' <summary>
	''' Tells on which side of the ray direction dir the curve runs at param, with normal fixing the
	''' sense. With dir (1,0,0), normal (0,0,1) and a tangent along (0,1,0), the cross product is
	''' (0,0,-1) and the dot product is -1, so the result is ToLeft.
	''' </summary>
	Public Shared Function CurveIncidence(cur As DBS.Curve,
									  param As Double,
									  dir As GEOS.Vector3d,
									  normal As GEOS.Vector3d) As IncidenceType
		Dim incPtDeriv1 As GEOS.Vector3d
		Dim incPtDeriv2 As GEOS.Vector3d
		Dim incPtTangent As GEOS.Vector3d

		'Get the tangent and direction vectors into the 2D
		incPtDeriv1 = cur.GetFirstDerivative(param)

		'If the tangent is parallel to the test ray ...
		If incPtDeriv1.IsParallelTo(dir) Then
			'... get the second derivative ...
			incPtDeriv2 = cur.GetSecondDerivative(param)
            '... and compare it to the test ray
            '... if second derivative is parallel to the radial vector too ...
            If incPtDeriv2.IsZeroLength OrElse incPtDeriv2.IsParallelTo(dir) Then
                ' ToFront means the curve runs straight along the ray at param, and the parity
                ' correction in IsInsideCurve never counts such a hit.
                Return IncidenceType.ToFront
            Else
                ' When the tangent runs along the ray, the second derivative decides with the
                ' opposite sign rule: a negative dot product here gives ToRight, not ToLeft.
                incPtTangent = incPtDeriv2.CrossProduct(dir)
                If incPtTangent.DotProduct(normal) < 0 Then
                    Return IncidenceType.ToRight
                Else
                    Return IncidenceType.ToLeft
                End If
            End If
        Else
            '... get the tangent to the curve at closest point
            incPtTangent = incPtDeriv1.CrossProduct(dir)

            If incPtTangent.DotProduct(normal) < 0 Then
                Return IncidenceType.ToLeft
            Else
                Return IncidenceType.ToRight
            End If
        End If
	End Function

	''' <summary>
	''' Ray-parity test along a direction in the curve's plane. It returns False for an open curve,
	''' a Polyline2d that is not SimplePoly, a point on the curve, a non-planar curve, a ray that
	''' hits nothing, and any AutoCAD runtime exception; other exception types propagate.
	''' </summary>
	Public Shared Function IsInsideCurve(cur As DBS.Curve, testPt As GEOS.Point3d) As Boolean
        '--------------------------------------------
        'Determines Whether the input point is
        'inside the input curve.

        Dim resultBool As Boolean

        Try
            '--------------------------------------------
            'First, check to see if the curve is closed

            If cur.Closed = False Then
                'If the curve isn't closed, then
                'set the result to false and get out of Here 
                resultBool = False

                Return resultBool
            End If

            '--------------------------------------------
            'If the curve is a polyline, make sure
            'it is a 2D polyline because a 3D Polyline
            'curve really isn't a 2D curve in the pure
            'sense.

            Dim pline2d As DBS.Polyline2d
            pline2d = TryCast(cur, DBS.Polyline2d)

            ' Only a SimplePoly 2D polyline goes on; any other PolyType returns False.
            If Not pline2d Is Nothing AndAlso Not pline2d.PolyType = DBS.Poly2dType.SimplePoly Then
                'if this is not a simple polyline ... get out of here!
                resultBool = False
                Return resultBool
            End If

            '------------------------------------------
            'Make sure the testPt doesn't *equal* the
            'closest point on the curve ...
            'if so, then the point may not be 
            'necessarily *outside* the curve but it 
            'certainly isn't inside!

            Dim closestPt As GEOS.Point3d
            closestPt = cur.GetClosestPointTo(testPt, False)
            If Object.Equals(testPt, closestPt) Then
                resultBool = False
                Return resultBool
            End If

            '-------------------------------------------
            'Create a plane out of the curve
            'SO WE CAN FIND THE PLANE'S NORMAL

            Dim boundaryPlane As GEOS.Plane
            boundaryPlane = cur.GetPlane

            If Not cur.IsPlanar Then
                resultBool = False
                Return resultBool
            End If

            'FOUND THE PLANE NORMAL

            Dim planeNormal As GEOS.Vector3d
            planeNormal = boundaryPlane.Normal

            '--------------------------------------------
            'Draw a line PERPENDICULAR to a normal of the 
            'drawing's XY plane that goes through the 
            'test point and intersects the curve.

            'Get the normal to the XY plane
            'and a vector
            'that's perpendicular to it
            Dim normVector As GEOS.Vector3d
            Dim perpVector As GEOS.Vector3d

            normVector = planeNormal
            ' Any vector perpendicular to the plane normal lies in the curve's plane, so the ray
            ' stays in that plane; its direction is not chosen by the caller here.
            perpVector = normVector.GetPerpendicularVector
            Dim xRayLine As DBS.Ray

            'Then create a ray from
            'the test point
            xRayLine = New DBS.Ray

            xRayLine.BasePoint = testPt '<== position it at the testPt
            xRayLine.UnitDir = perpVector

            Dim collIntPts As GEOS.Point3dCollection
            collIntPts = New GEOS.Point3dCollection

            IntersectWith(cur, xRayLine, DBS.Intersect.OnBothOperands, collIntPts, 0, 0)

            ' The ray is never added to a database, so it is disposed as soon as the hits are
            ' collected.
            xRayLine.Dispose()
            'We want to check for odd or even
            'number of intersecting points. If EVEN,
            'then that means that the point is NOT
            'inside the curve, else IS inside if ODD.

            'if no intersection pts ...
            'then the point is definitely outside
            'the peripheral curve
            Dim intPtsColl As GEOS.Point3dCollection
            intPtsColl = collIntPts

            Dim intPtCount As Integer
            intPtCount = intPtsColl.Count

            If intPtCount = 0 Then
                resultBool = False
                Return resultBool
            End If


            '----------------------------------------
            'Check if the test point is inside the
            'curve by checking if the number of
            'intersections made it touch into the
            'curve is an odd number	

            'If one of the intersections resembles a
            'pole on a fence, it will have a colinear
            'set of vertices (vertices normal to the
            'plane defined by the ray and the curve
            '(the fence)).  
            'The number will remain equal the same, whether
            'points are inside or outside. 

            'Hence, the need to tweak the odd-even turning
            'number (intPtCount)
            Dim colinearPtCount As Integer
            colinearPtCount = 0

            Dim paramTiny As Double
            ' Each hit is probed this far before and after its parameter. On a Polyline one
            ' parameter unit spans one segment, so a hit at vertex parameter 3.0 is probed at
            ' 2.999998 and 3.000002, on the segments either side of that vertex.
            paramTiny = 0.000002

            Dim i As Integer

            For i = 0 To intPtCount - 1
                Dim curpt As GEOS.Point3d
                curpt = intPtsColl.Item(i)

                Dim paramIncidence As Double
                paramIncidence = cur.GetParameterAtPoint(curpt)

                Dim paramBefore As Double
                paramBefore = paramIncidence - paramTiny

                Dim paramAfter As Double
                paramAfter = paramIncidence + paramTiny

                'find the incidence of the vector pointing
                'TOWARDS the intersection point (testPt)
                Dim ptIncidenceBefore As IncidenceType
                ptIncidenceBefore = CurveIncidence(cur, paramBefore, perpVector, planeNormal)

                'find the incidence of the vector pointing
                'AWAY from the intersection point (testPt)

                'Before constituting any vertice
                'as the pole of the intersecting fence,
                'both incidences should change 
                Dim ptIncidenceAfter As IncidenceType
                ptIncidenceAfter = CurveIncidence(cur, paramAfter, perpVector, planeNormal)

                'If both ingress and egress
                'incidences have the same direction
                'then the intersecting curve's
                'vertex is NOT a pole on the fence,
                'and thus the number of intersection pts does
                'not change
                If ptIncidenceBefore = IncidenceType.ToRight AndAlso
                        ptIncidenceAfter = IncidenceType.ToLeft Then
                ElseIf ptIncidenceBefore = IncidenceType.ToLeft AndAlso
                        ptIncidenceAfter = IncidenceType.ToRight Then
                Else
                    Continue For
                End If

                colinearPtCount = colinearPtCount + 1
            Next

            ' The parity of hits plus flips decides the result. One hit with no flips gives 1,
            ' odd, so inside. Two hits with no flips give 2, even, so outside. Three hits with one
            ' flip give 4, so outside.
            resultBool = (((intPtCount + colinearPtCount) Mod 2) = 1)

        Catch ex As Autodesk.AutoCAD.Runtime.Exception

            resultBool = False

        End Try

        Return resultBool

    End Function

    ''' <summary>
    ''' Same test as the two-argument overload, but the ray and the incidence checks use testVector,
    ''' and a point lying on the curve returns True instead of False.
    ''' </summary>
    Public Shared Function IsInsideCurve(cur As DBS.Curve, testPt As GEOS.Point3d, testVector As GEOS.Vector3d) _
                            As Boolean
        '--------------------------------------------
        'Determines Whether the input point is
        'inside the input curve vector.

		Dim resultBool As Boolean

		Try
			'--------------------------------------------
			'First, check to see if the curve is closed

			If cur.Closed = False Then
				'If the curve isn't closed, then
				'set the result to false and get out of Here 
				resultBool = False

				Return resultBool
            End If

            '--------------------------------------------
            'If the curve is a polyline, make sure
            'it is a 2D polyline because a 3D Polyline
            'curve really isn't a 2D curve in the pure
            'sense.

            Dim pline2d As DBS.Polyline2d
			pline2d = TryCast(cur, DBS.Polyline2d)

            If Not pline2d Is Nothing AndAlso Not pline2d.PolyType = DBS.Poly2dType.SimplePoly Then
                'if this is not a simple polyline ... get out of here!
                resultBool = False
                Return resultBool
            End If

            '------------------------------------------
            'Make sure the testPt doesn't *equal* the
            'closest point on the curve ...
            'if so, then the point may not be 
            'necessarily *inside* the curve but it 
            'certainly IS inside!

            Dim closestPt As GEOS.Point3d
            closestPt = cur.GetClosestPointTo(testPt, False)
            If Object.Equals(testPt, closestPt) Then
                resultBool = True
                Return resultBool
            End If

            '-------------------------------------------
            'Create a plane out of the curve
            'SO WE CAN FIND THE PLANE'S NORMAL

            Dim boundaryPlane As GEOS.Plane
            boundaryPlane = cur.GetPlane

            If Not cur.IsPlanar Then
                resultBool = False
                Return resultBool
            End If

            'FOUND THE PLANE NORMAL

            Dim planeNormal As GEOS.Vector3d
            planeNormal = boundaryPlane.Normal

            Dim xRayLine As DBS.Ray

            'Then create a ray from
            'the test point
            xRayLine = New DBS.Ray

            xRayLine.BasePoint = testPt '<== position it at the testPt
            xRayLine.UnitDir = testVector

            Dim collIntPts As GEOS.Point3dCollection
            collIntPts = New GEOS.Point3dCollection

            IntersectWith(cur, xRayLine, DBS.Intersect.OnBothOperands, collIntPts, 0, 0)

            xRayLine.Dispose()
            'We want to check for odd or even
            'number of intersecting points. If EVEN,
            'then that means that the point is NOT
            'inside the curve, else IS inside if ODD.

            'if no intersection pts ...
            'then the point is definitely outside
            'the peripheral curve
            Dim intPtsColl As GEOS.Point3dCollection
			intPtsColl = collIntPts

			Dim intPtCount As Integer
			intPtCount = intPtsColl.Count

            If intPtCount = 0 Then
                resultBool = False
                Return resultBool
            End If


            '----------------------------------------
            'Check if the test point is inside the
            'curve by checking if the number of
            'intersections made it touch into the
            'curve is an odd number	

            'If one of the intersections resembles a
            'pole on a fence, it will have a colinear
            'set of vertices (vertices normal to the
            'plane defined by the ray and the curve
            '(the fence)).  
            'The number will remain equal the same, whether
            'points are inside or outside. 

            'Hence, the need to tweak the odd-even turning
            'number (intPtCount)
            Dim colinearPtCount As Integer
            colinearPtCount = 0

            Dim paramTiny As Double
            paramTiny = 0.000002

            Dim i As Integer

            For i = 0 To intPtCount - 1
                Dim curpt As GEOS.Point3d
                curpt = intPtsColl.Item(i)

                Dim paramIncidence As Double
                paramIncidence = cur.GetParameterAtPoint(curpt)

                Dim paramBefore As Double
                paramBefore = paramIncidence - paramTiny

                Dim paramAfter As Double
                paramAfter = paramIncidence + paramTiny

                'find the incidence of the vector pointing
                'TOWARDS the intersection point (testPt)
                Dim ptIncidenceBefore As IncidenceType
                ptIncidenceBefore = CurveIncidence(cur, paramBefore, testVector, planeNormal)

                'find the incidence of the vector pointing
                'AWAY from the intersection point (testPt)

                'Before constituting any vertice
                'as the pole of the intersecting fence,
                'both incidences should change 
                Dim ptIncidenceAfter As IncidenceType
                ptIncidenceAfter = CurveIncidence(cur, paramAfter, testVector, planeNormal)

                'If both ingress and egress
                'incidences have the same direction
                'then the intersecting curve's
                'vertex is NOT a pole on the fence,
                'and thus the number of intersection pts does
                'not change
                If ptIncidenceBefore = IncidenceType.ToRight AndAlso
                        ptIncidenceAfter = IncidenceType.ToLeft Then
                ElseIf ptIncidenceBefore = IncidenceType.ToLeft AndAlso
                        ptIncidenceAfter = IncidenceType.ToRight Then
                Else
                    Continue For
                End If

                colinearPtCount = colinearPtCount + 1
            Next

            resultBool = (((intPtCount + colinearPtCount) Mod 2) = 1)

        Catch ex As Autodesk.AutoCAD.Runtime.Exception

			resultBool = False

		End Try

		Return resultBool

	End Function


	#Region ""

	''' <summary>
	''' Looks for a point inside cur on a horizontal line at the mean Y of pt1 and pt2 and at Z 0,
	''' running from 0.01 before pt1.X to 0.01 past pt2.X. With pt1 (0,0) and pt2 (10,4) the line
	''' runs from (-0.01,2) to (10.01,2).
	''' </summary>
	Private Function GetCurveInsidePoint(cur As DBS.Curve, pt1 As GEOS.Point3d, pt2 As GEOS.Point3d) As GEOS.Point3d
		Dim inPt As GEOS.Point3d

		Dim iPts As New GEOS.Point3dCollection
		Dim sLst As New SortedList(Of Double, GEOS.Point3d)

		Dim testPt As New GEOS.Point3d(pt1.X - 0.01, (pt1.Y + pt2.Y) / 2, 0)
		Dim baseLine As New DBS.Line(testPt, New GEOS.Point3d(pt2.X + 0.01, (pt1.Y + pt2.Y) / 2, 0))

		IntersectWith(cur, baseLine, DBS.Intersect.OnBothOperands, iPts, 0, 0)

		Try
			If iPts.Count > 1 Then
				For Each p As GEOS.Point3d In iPts
					' A second hit at the same distance is dropped, so sLst never gets a
					' duplicate key.
					If Not sLst.ContainsKey(baseLine.StartPoint.DistanceTo(p)) Then
						sLst.Add(baseLine.StartPoint.DistanceTo(p), p)
					End If
				Next

                ' Neighbours are paired by distance from the line start, (0,1), (1,2) and so on,
                ' and the first midpoint that IsInsideCurve accepts is returned.
                For i As Int32 = 0 To sLst.Count - 1
                    If (i + 1) = sLst.Count Then Exit For

                    Dim spt As GEOS.Point3d = sLst.Values(i)
                    Dim ept As GEOS.Point3d = sLst.Values(i + 1)

                    Dim midPt As New GEOS.Point3d((spt.X + ept.X) / 2, (spt.Y + ept.Y) / 2, 0)
                    If IsInsideCurve(cur, midPt) Then
                        inPt = midPt
                        Return inPt
                    End If
                Next
			End If

			' When no midpoint qualifies, the fallback is the point of cur nearest pt1 seen along
			' X, moved 0.01 in +X.
			Dim ptClosest As GEOS.Point3d = cur.GetClosestPointTo(pt1, New GEOS.Vector3d(1, 0, 0), False)

			inPt = ptClosest.Add(New GEOS.Vector3d(0.01, 0, 0))

		Catch ex As System.Exception
			Throw
		Finally
			' Runs on every path, including the early Return, so both temporaries are always
			' disposed.
			iPts.Dispose()
			baseLine.Dispose()
		End Try

		Return inPt
	End Function

	''' <summary>
	''' Returns True and sets CntPnt only when a midpoint inside cur is found; otherwise CntPnt is
	''' left as passed. Closed is not checked here.
	''' </summary>
	Public Shared Function GetPointinSidePointinCurve(cur As DBS.Curve, BasePoint As GEOS.Point3d,
                                                      ByRef CntPnt As GEOS.Point3d) As Boolean
        '--------------------------------------------
        'Determines if a point can be found inside the input
        'closed Curve of which the input point (BasePoint) 
        'does NOT belong 
        '(ie. DOesn't equal the closest curve point).
        'This can be used to get a center point or any other
        'inside point for that matter.


        Dim resultBool As Boolean = False

        Try
            '--------------------------------------------
            'If the curve is a polyline, make sure
            'it is a 2D polyline because a 3D Polyline
            'curve really isn't a 2D curve in the pure
            'sense.

            Dim pline2d As DBS.Polyline2d
            pline2d = TryCast(cur, DBS.Polyline2d)

            If Not pline2d Is Nothing AndAlso Not pline2d.PolyType = DBS.Poly2dType.SimplePoly Then
                'if this is not a simple polyline ... get out of here!
                resultBool = False
                GoTo endUpHere
            End If

            '------------------------------------------
            'Make sure that the input point doesn't
            '*equal* the closest point on the curve ...
            'because that wouldn't help bear any results
            'at all ... this is very likely because the
            'input point lies right on the curve.

            Dim closestPt As GEOS.Point3d
            closestPt = cur.GetClosestPointTo(BasePoint, False)
            If Object.Equals(BasePoint, closestPt) Then
                resultBool = False
                GoTo endUpHere
            End If

            Dim boundaryPlane As GEOS.Plane

            boundaryPlane = cur.GetPlane

            '### IF THIS CURVE IS *NOT* a planar curve,
            '### EXIT WITH A FALSE RESULT.

            If Not cur.IsPlanar Then
                resultBool = False
                GoTo endUpHere
            End If

            '########################################
            'Draw a line from the input point through
            'the closest curve point that goes through
            'and beyond both of them
            '

            Dim xlineX As DBS.Xline
            Dim perpvec As GEOS.Vector3d
            ' This vector is never zero, because the equal-point case has already jumped to
            ' endUpHere.
            perpvec = BasePoint.GetVectorTo(closestPt)

            ' An Xline runs both ways from BasePoint, so hits on either side of it are collected.
            xlineX = New DBS.Xline
            xlineX.BasePoint = BasePoint
            xlineX.UnitDir = perpvec

            Dim iPts As GEOS.Point3dCollection
            iPts = New GEOS.Point3dCollection

            '-----------------------------------
            'Intersect XLINE with the curve

            IntersectWith(cur, xlineX, DBS.Intersect.OnBothOperands, iPts, 0, 0)

            xlineX.Dispose()

            Dim sLst As New SortedList(Of Double, GEOS.Point3d)
            Dim tot As Integer

            tot = iPts.Count
            If tot = 0 Then
                resultBool = False
                GoTo endUpHere
            End If

            For Each p As GEOS.Point3d In iPts
                ' A second hit at the same distance from BasePoint is dropped, so sLst never gets
                ' a duplicate key.
                If Not sLst.ContainsKey(BasePoint.DistanceTo(p)) Then
                    sLst.Add(BasePoint.DistanceTo(p), p)
                End If
            Next


            '-----------------------------------
            ' Find a midpoint between neighbouring intersections
            ' that lies inside the curve
            For i As Int32 = 0 To sLst.Count - 2
                Dim spt As GEOS.Point3d = sLst.Values(i)
                Dim ept As GEOS.Point3d = sLst.Values(i + 1)

                Dim midPt As GEOS.Point3d = AcadUtility.PointMid(spt, ept)

                ' A DBS.Polyline is tested through an MPolygon and only a result of 1 counts, so a
                ' midpoint on the boundary (2) is rejected. Other curves use the ray-parity test.
                If (TypeOf cur Is DBS.Polyline AndAlso IsPointInsideMPolygon(CType(cur, DBS.Polyline), midPt) = 1) OrElse
                        (Not TypeOf cur Is DBS.Polyline AndAlso IsInsideCurve(cur, midPt)) Then

                    CntPnt = midPt
                    resultBool = True
                    GoTo endUpHere

                End If
            Next

            resultBool = False
        Catch ex As Autodesk.AutoCAD.Runtime.Exception

            MsgBox("센터점 찾기에서 " & ex.Message)
            ' ChangeColor runs its own transaction in the active document and sets colour index 5
            ' on this curve.
            ChangeColor(cur.ObjectId, 5)
            resultBool = False

        End Try

' Every early exit jumps here with resultBool already set.
endUpHere:
        Return resultBool
    End Function


	''' <summary>
	''' The values 0, 1 and 2 match the integer codes returned by IsPointInsideMPolygon and
	''' isPointInside.
	''' </summary>
	Public Enum InOutSideType
		outside
		inside
		OnBoundary
	End Enum

#End Region

    '======================================================
    'Notes:
    'The test sums the angles swept out by the polyline
    'segments as seen from the input point.
    '======================================================

    'Arguments 
    'pPoly      : polyline to test
    'inPt       : input point

    'Returns 0 if the point is outside, 1 if it is inside, and 2
    'if the point is exactly on an edge.

    Public Shared Function isPointInside(pPoly As DBS.Polyline, inPt As GEOS.Point3d) As Integer
        Return isPointInside(inPt, pPoly)
    End Function

	''' <summary>
	''' Winding-angle test. It returns 3 for an open polyline or one whose EndParam is below 3, 2
	''' when the point is on the polyline, 1 inside and 0 outside. The angle sum uses only X and Y.
	''' </summary>
	Public Shared Function isPointInside(inPt As GEOS.Point3d, pPoly As DBS.Polyline) As Integer
		Dim doc As APPS.Document = APPS.Core.Application.DocumentManager.MdiActiveDocument
		Dim ed As ENV.Editor = APPS.Core.Application.DocumentManager.MdiActiveDocument.Editor

		If pPoly.Closed = False Then
            Call ed.WriteMessage(vbLf + "*** Curve is not closed. ")
            Return 3
        Else

        End If

        Try
            If TypeOf pPoly Is DBS.Polyline Then

                Dim ptTest As New GEOS.Point3d
                ptTest = inPt

                'Retrieves the parameter of the last knot or fit point of a Polyline
                Dim endParam As Double
                endParam = pPoly.EndParam

                ' For a closed Polyline, EndParam equals its vertex count, so fewer than three
                ' vertices returns 3.
                If endParam < 3.0# Then
                    Return 3
                End If


                Dim ptClosest As GEOS.Point3d

                'Retrieves the point on a curve closest to a specified point
                ptClosest = pPoly.GetClosestPointTo(ptTest, False)

                ' IsEqualTo compares within the global tolerance, so a point that close to the
                ' polyline counts as on it.
                If ptTest.IsEqualTo(ptClosest) Then
                    Return 2
                End If

                Dim totalAngle As Double
                Dim angle As Double

                Dim startPt, endPt As GEOS.Point3d


                totalAngle = 0.0

                'Compute the total angle (E) swept out in going from
                'V(0) to V(n) (=the starting vertex)
                Dim i As Integer

                For i = 0 To CType(endParam - 1, Integer)

                    startPt = pPoly.GetPointAtParameter(i)

                    endPt = pPoly.GetPointAtParameter(i + 1)

                    Dim cos, sin, rot As Double

                    'Get the angle between the start and end vertex as seen from the test point
                    cos = Math.Atan2(startPt.Y - inPt.Y, startPt.X - inPt.X)
                    sin = (endPt.X - inPt.X) * Math.Cos(cos) + (endPt.Y - inPt.Y) * Math.Sin(cos)
                    rot = (endPt.Y - inPt.Y) * Math.Cos(cos) - (endPt.X - inPt.X) * Math.Sin(cos)

                    angle = Math.Atan2(rot, sin)

                    ' An angle of exactly π means start and end lie on one line on opposite sides
                    ' of the point, so the point is on that straight segment. The comparison is exact.
                    If angle = Math.PI AndAlso pPoly.GetSegmentType(i) <> DBS.SegmentType.Arc Then
                        Return 2
                    End If

                    totalAngle += ArcSegmentAngle(pPoly, i, inPt, angle)
                Next

                'the manner already leaves you one vertex away from the
                ' starting vertex, so finish up by handling V(n) = V(0)
                If pPoly.Closed Then

                    startPt = pPoly.GetPointAtParameter(endParam)
                    endPt = pPoly.GetPointAtParameter(0)

                    Dim cos, sin, rot As Double

                    cos = Math.Atan2(startPt.Y - inPt.Y, startPt.X - inPt.X)
                    sin = (endPt.X - inPt.X) * Math.Cos(cos) + (endPt.Y - inPt.Y) * Math.Sin(cos)
                    rot = (endPt.Y - inPt.Y) * Math.Cos(cos) - (endPt.X - inPt.X) * Math.Sin(cos)

                    angle = Math.Atan2(rot, sin)

                    If angle = Math.PI Then
                        Return 2
                    End If

                    totalAngle += angle
                End If

                ' now E is either 0 (= outside) or +-2*PI (= inside), depending
                ' on whether or not the test point was outside or inside
                If Math.Abs(totalAngle) < 0.0001 Then
                    Return 0
                ElseIf Math.Abs(totalAngle) > Math.PI Then
                    Return 1
                End If

            End If

        Catch pE As Autodesk.AutoCAD.Runtime.Exception
            ed.WriteMessage(vbLf & pE.Message.ToString())
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Angle swept by segment i as seen from inPt, given the angle of its chord. For an arc
    ''' segment the sweep differs from the chord by a full turn when inPt lies between the arc
    ''' and the chord.
    ''' </summary>
    Private Shared Function ArcSegmentAngle(pPoly As DBS.Polyline, i As Integer, inPt As GEOS.Point3d,
                                            chordAngle As Double) As Double
        If pPoly.GetSegmentType(i) <> DBS.SegmentType.Arc Then Return chordAngle

        Dim arc As GEOS.CircularArc3d = pPoly.GetArcSegmentAt(i)
        Dim a As GEOS.Point3d = pPoly.GetPointAtParameter(i)
        Dim b As GEOS.Point3d = pPoly.GetPointAtParameter(i + 1)
        Dim ccw As Boolean = pPoly.GetBulgeAt(i) * pPoly.Normal.Z > 0
        Dim side As Double = (b.X - a.X) * (inPt.Y - a.Y) - (b.Y - a.Y) * (inPt.X - a.X)
        Dim dx As Double = inPt.X - arc.Center.X
        Dim dy As Double = inPt.Y - arc.Center.Y

        ' The arc of a counter-clockwise segment lies to the right of its chord.
        If (ccw AndAlso side > 0) OrElse (Not ccw AndAlso side < 0) OrElse
                dx * dx + dy * dy >= arc.Radius * arc.Radius Then
            Return chordAngle
        End If
        If side = 0 Then
            Return If(ccw, Math.PI, -Math.PI)
        End If
        Return If(ccw, chordAngle + 2 * Math.PI, chordAngle - 2 * Math.PI)
    End Function


    ' Arguments 
    ' pPoly      : polyline to test
    ' inPt       : input point

    ' Returns 0 if the point is outside, 1 if it is inside,
    ' and 2 if it lies on the polyline.
    ' Technically, this function should also check to make sure
    ' inPt is in the correct plane, but this step has been skipped.

    Public Shared Function isPointInsideRay(pPoly As DBS.Polyline, inPt As GEOS.Point3d) As Integer
        Return isPointInsideRay(inPt, pPoly)
    End Function

    ''' <summary>
    ''' Inside only when all three rays, along (1,1,0), (1,-1,0) and (1,0,0), hit the polyline an
    ''' odd number of times; the first even count returns 0.
    ''' </summary>
    Public Shared Function isPointInsideRay(inPt As GEOS.Point3d, pPoly As DBS.Polyline) As Integer
        Dim z1 As GEOS.Plane = New GEOS.Plane(AcadUtility.kOrigin, AcadUtility.kZAxis)
        Dim nPoints As GEOS.Point3dCollection = New GEOS.Point3dCollection

        Dim vTrace As DBS.Ray = New DBS.Ray()

        Try
            vTrace.BasePoint = inPt
            vTrace.UnitDir = New GEOS.Vector3d(1, 1, 0)

            Dim inClosestPoint As GEOS.Point3d
            inClosestPoint = pPoly.GetClosestPointTo(inPt, False)

            ' X and Y are compared exactly and Z is ignored, so a point directly above or below
            ' the polyline also returns 2.
            If inPt.X = inClosestPoint.X AndAlso inPt.Y = inClosestPoint.Y Then
                Return 2
            End If

            'Intersect the polyline with the vTrace ray.
            IntersectWith(pPoly, vTrace, DBS.Intersect.OnBothOperands,
                          z1, nPoints, 0, 0)

            If nPoints.Count = 0 Then
                'vTrace does not intersect the polyline, so point must be outside.
                Return 0
            End If

            If ((nPoints.Count Mod 2) = 0) Then
                'vTrace intersects the polyline in an even number of points,
                ' so point must be outside.
                Return 0
            End If

            'Check again with two more ray directions.

            nPoints.Clear()
            vTrace.UnitDir = New GEOS.Vector3d(1, -1, 0)

            IntersectWith(pPoly, vTrace, DBS.Intersect.OnBothOperands, z1, nPoints, 0, 0)

            If ((nPoints.Count Mod 2) = 0) Then
                'vTrace intersects the polyline in an even number of points,
                ' so point must be outside.
                Return 0
            End If

            nPoints.Clear()
            vTrace.UnitDir = New GEOS.Vector3d(1, 0, 0)
            IntersectWith(pPoly, vTrace, DBS.Intersect.OnBothOperands, z1, nPoints, 0, 0)

            If ((nPoints.Count Mod 2) = 0) Then
                'vTrace intersects the polyline in an even number of points,
                ' so point must be outside.
                Return 0
            ElseIf (Not (nPoints.Count Mod 2) = 0) Then
                'vTrace intersects the polyline in an odd number of points, so
                ' point must be inside.
                Return 1
            Else
                Return 0
            End If
        Catch Err As Autodesk.AutoCAD.Runtime.Exception
            ' A runtime exception shows a message box, then reaches End Function and returns 0.
            MsgBox("inside " & Err.Message.ToString())
        Finally
            ' Runs on every path, including the early returns, so the ray is always disposed.
            vTrace.Dispose()

        End Try
    End Function

    ''' <summary>
    ''' Bounds are inclusive, so a point on an edge returns 1: box (0,0)-(10,5) and point (10,2)
    ''' give 1. If bx1 exceeds bx2 or by1 exceeds by2, every point returns 0.
    ''' </summary>
    Public Shared Function isPointInsideBox(bx1 As Double, by1 As Double, bx2 As Double, by2 As Double,
                                            x As Double, y As Double) As Integer
        If (bx1 <= x) And (x <= bx2) And (by1 <= y) And (y <= by2) Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Class
