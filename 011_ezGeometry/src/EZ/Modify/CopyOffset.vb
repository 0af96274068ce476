' Draws offset and shifted copies of curves in the active drawing. Polyline3dOffset builds a 3D
' polyline offset from a picked one, vertex by vertex. It uses PolarPoint for perpendicular
' shifts, Clockwise to choose the side, and API to join consecutive offset segments at their
' corner. PolylineOffset hands the offset to the curve's GetOffsetCurves and stores each result
' through HmInsEnt, each in its own transaction. The ESL command copies a picked curve 100 units
' along Y twice, once by a displacement matrix and once by translating a Curve3d form of it.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application

Imports ez = ezGeometry.EZ
Namespace EZ.Modify
''' <summary>
''' Has no fields. Each method that touches the drawing reads the working database and the active
''' document's editor when it is called.
''' </summary>
Public Class CopyOffset

    ''' <summary>
    ''' Offsets each segment of a picked 3D polyline sideways in plan toward a picked point, lifts
    ''' every result vertex by a typed Z value, and draws the new open polyline in model space.
    ''' </summary>
    Public Sub Polyline3dOffset()
        Dim SegmentAngle, Alpha As Double
        Dim nPoint As Point3d
        Dim Handteller As Transaction
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim ed As Editor = acApp.DocumentManager.MdiActiveDocument.Editor
        Handteller = db.TransactionManager.StartTransaction()

        ' Every exit goes through Finally, which disposes the transaction; without the Commit
        ' below, disposal discards anything drawn. Exceptions land in the Catch, which shows the
        ' message, so a failure draws nothing.
        Try                                                           'use Try after Handteller begin.
            'Choise pline to make offset
            Dim entOpts As PromptEntityOptions = New PromptEntityOptions(vbLf & "Select 3dPOlyLine: ")
            entOpts.SetRejectMessage(vbLf & "Only Selected 3dPolyline.")
            entOpts.AddAllowedClass(GetType(Polyline3d), True)
            Dim entRes As PromptEntityResult = ed.GetEntity(entOpts)
            If entRes.Status <> PromptStatus.OK Then Return

            'Specify offset direction and distance
            Dim ptOpts As PromptPointOptions = New PromptPointOptions(vbLf & "Specify Offset direction: ")
            Dim ptRes As PromptPointResult = ed.GetPoint(ptOpts)
            If ptRes.Status <> PromptStatus.OK Then Return
            Dim dstOpts As PromptDistanceOptions = New PromptDistanceOptions(vbLf & "Specify Offset Distance: ")
            Dim dstRes As PromptDoubleResult = ed.GetDistance(dstOpts)
            If dstRes.Status <> PromptStatus.OK Then Return
            ' This value is added to each source vertex's Z. The new vertices take that Z, not the
            ' 0 that API and PolarPoint's X/Y math would give.
            Dim dstOptsZ As PromptDistanceOptions = New PromptDistanceOptions(vbLf & "Specify Z value: ")
            Dim dstResZ As PromptDoubleResult = ed.GetDistance(dstOptsZ)
            If dstResZ.Status <> PromptStatus.OK Then Return

            Dim oPoly3d = DirectCast(Handteller.GetObject(entRes.ObjectId, OpenMode.ForRead), Polyline3d)
            Dim oCurve As Curve = oPoly3d

            ' Get start and end parameters
            Dim IStartParam = oCurve.StartParam
            Dim oEndParam = oCurve.EndParam

            ' Get start and end points
            Dim oStartPoint = oCurve.GetPointAtParameter(IStartParam)
            Dim oEndPoint = oCurve.GetPointAtParameter(oEndParam)
            Dim StartAlpha As Double = V(ptRes.Value, oStartPoint)

            'open modelspace to draw
            Dim currSpace As BlockTableRecord
            Dim mBTable As BlockTable = DirectCast(Handteller.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
            ' Model space is opened for write now; the new polyline only persists through the
            ' Commit at the end.
            currSpace = DirectCast(Handteller.GetObject(mBTable(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

            'Declare 2 variable for collect points and alpha angle to calculate point
            Dim ptCollection As Point3dCollection = New Point3dCollection()
            Dim ptInter As Point3d 'new insert point 
            Dim ptCollect2 As Point3dCollection = New Point3dCollection()

            Dim LineNumber As Integer 'set loop index inside For/In loop

            ' Steps by 1 over whole-number parameters from StartParam to EndParam; on a simple 3D
            ' polyline these parameters fall on its vertices.
            For ln = IStartParam To oEndParam
                LineNumber = LineNumber + 1

                ' Get line base point
                Dim oBasePoint = oCurve.GetPointAtParameter(ln)
                Dim tPoint As Point3d = New Point3d(oBasePoint.X, oBasePoint.Y, oBasePoint.Z + dstResZ.Value)


                ' A non-last vertex is paired with the next vertex, and the angle comes from Atan2
                ' over the full circle. The last vertex is paired with the previous one through V,
                ' which folds the angle into -90..90 degrees.
                If ln <> oEndParam Then
                    nPoint = oCurve.GetPointAtParameter(ln + 1)
                    SegmentAngle = Math.Atan2(nPoint.Y - oBasePoint.Y, nPoint.X - oBasePoint.X)
                ElseIf ln = oEndParam Then
                    nPoint = oCurve.GetPointAtParameter(ln - 1)
                    SegmentAngle = V(oBasePoint, nPoint)
                End If
                Dim PPt, PPn As Point3d
                ' Get direction for offset by calculate the orientation of bule curve to value Pos
                Dim Pos = Clockwise(oBasePoint, nPoint, ptRes.Value)
                ' At the last vertex Alpha is not recomputed, so the end point shifts along the
                ' previous segment's normal. A Pos of 0 also leaves Alpha at its previous value,
                ' which is 0 on the first pass.
                If ln <> oEndParam Then
                    If Pos = -1 Then
                        Alpha = SegmentAngle - 2 * Math.Atan(1)
                    ElseIf Pos = 1 Then
                        Alpha = SegmentAngle + 2 * Math.Atan(1)
                    End If
                End If

                ' On the last pass PPn is the offset of the previous vertex, because nPoint was
                ' set to it above.
                PPt = PolarPoint(oBasePoint, Alpha, dstRes.Value)
                PPn = PolarPoint(nPoint, Alpha, dstRes.Value)
                ptCollection.Add(PPt)
                ptCollection.Add(PPn)

                ' Interior vertices take the corner where the previous and current offset segments
                ' meet. For example, with LineNumber 2 this uses indices 0 and 1 for the first
                ' segment and 2 and 3 for the second.
                If (ln <> IStartParam) AndAlso (ln <> oEndParam) Then
                    ptInter = API(ptCollection(2 * LineNumber - 4), ptCollection(2 * LineNumber - 3), ptCollection(2 * LineNumber - 2), ptCollection(2 * LineNumber - 1))
                    Dim newPoint As Point3d = New Point3d(ptInter.X, ptInter.Y, tPoint.Z)
                    ptCollect2.Add(newPoint)
                ElseIf (ln = IStartParam) Or (ln = oEndParam) Then
                    ptInter = PolarPoint(oBasePoint, Alpha, dstRes.Value)
                    Dim newPoint As Point3d = New Point3d(ptInter.X, ptInter.Y, tPoint.Z)
                    ptCollect2.Add(newPoint)
                End If

            Next

            'Define polyline curve and add into the database
            Dim pline3d As Polyline3d = New Polyline3d(Poly3dType.SimplePoly, ptCollect2, False)
            currSpace.AppendEntity(pline3d)
            Handteller.AddNewlyCreatedDBObject(pline3d, True)
            'finish transaction.
            Handteller.Commit()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Handteller.Dispose()

        End Try
    End Sub
    ''' <summary>
    ''' Moves BasePoint by distance along angle (radians) in the XY plane and keeps its Z. Example:
    ''' (1,1), 0 radians, 5 gives (6,1).
    ''' </summary>
    Friend Function PolarPoint(ByVal BasePoint As Point3d, ByVal angle As Double, _
                           ByVal distance As Double) As Point3d
        Dim dx As Double = distance * Math.Cos(angle)
        Dim dy As Double = distance * Math.Sin(angle)
        Return New Point3d(BasePoint.X + dx, BasePoint.Y + dy, BasePoint.Z)
    End Function

    ''' <summary>
    ''' Intersects the line through p1 and p2 with the line through p3 and p4. Each direction is
    ''' taken from the slope with Atan, so both lie in -90..90 degrees. Writing the lines as p1 +
    ''' l1·(cos Alpha, sin Alpha) and p3 + l2·(cos Alphix, sin Alphix), crossing out the second
    ''' direction gives the formula for l1 below.
    ''' </summary>
    Friend Function API(ByVal p1 As Point3d, ByVal p2 As Point3d, ByVal p3 As Point3d, ByVal p4 As Point3d) As Point3d
        Dim Alpha = Math.Atan((p2.Y - p1.Y) / (p2.X - p1.X))
        Dim Alphix = Math.Atan((p4.Y - p3.Y) / (p4.X - p3.X))
        ' Parallel adjacent segments make Sin(Alpha - Alphix) zero; the corner is then the offset
        ' vertex p3.
        If Math.Abs(Math.Sin(Alpha - Alphix)) < Tolerance.Global.EqualVector Then Return New Point3d(p3.X, p3.Y, 0)
        ' Example: p1 (0,1), p2 (10,1), p3 (5,0), p4 (6,1) gives Alpha 0 and Alphix 45 degrees, so
        ' l1 = (-1·0.707 - 5·0.707)/(-0.707) = 6 and the corner is (6,1).
        Dim l1 = ((p3.Y - p1.Y) * Math.Cos(Alphix) - (p3.X - p1.X) * Math.Sin(Alphix)) / Math.Sin(Alpha - Alphix)
        Dim l2 = ((p3.Y - p1.Y) * Math.Cos(Alpha) - (p3.X - p1.X) * Math.Sin(Alpha)) / Math.Sin(Alpha - Alphix)
        Dim Xin = p1.X + l1 * Math.Cos(Alpha)
        Dim Yin = p1.Y + l1 * Math.Sin(Alpha)
        Return New Point3d(Xin, Yin, 0)

    End Function
    ''' <summary>
    ''' Same intersection as API but without the parallel guard, so parallel lines divide by a zero
    ''' sine.
    ''' </summary>
    Friend Function BPI(ByVal p1 As Point3d, ByVal p2 As Point3d, ByVal p3 As Point3d, ByVal p4 As Point3d) As Point3d
        Dim Alpha = Math.Atan((p2.Y - p1.Y) / (p2.X - p1.X))
        Dim Alphix = Math.Atan((p4.Y - p3.Y) / (p4.X - p3.X))
        Dim l1 = ((p3.Y - p1.Y) * Math.Cos(Alphix) - (p3.X - p1.X) * Math.Sin(Alphix)) / Math.Sin(Alpha - Alphix)
        Dim l2 = ((p3.Y - p1.Y) * Math.Cos(Alpha) - (p3.X - p1.X) * Math.Sin(Alpha)) / Math.Sin(Alpha - Alphix)
        Dim Xin = p1.X + l1 * Math.Cos(Alpha)
        Dim Yin = p1.Y + l1 * Math.Sin(Alpha)
        Return New Point3d(Xin, Yin, 0)
    End Function
    ''' <summary>
    ''' Returns the slope angle from p1 to p2 in -90..90 degrees, so opposite directions give the
    ''' same value. Equal X gives an infinite slope, and Atan turns that into ±90 degrees.
    ''' </summary>
    Friend Function V(ByVal p1 As Point3d, ByVal p2 As Point3d) As Double
        Dim Alpha = Math.Atan((p2.Y - p1.Y) / (p2.X - p1.X))
        Return Alpha
    End Function

    ''' <summary>
    ''' Returns two points at one third and two thirds of the plan distance from p1. Both follow V's
    ''' folded angle from p1, and both keep p1's Z.
    ''' </summary>
    Friend Function Dst(ByVal p1 As Point3d, ByVal p2 As Point3d) As Point3dCollection
        Dim Ds = Math.Sqrt((p2.X - p1.X) ^ 2 + (p2.Y - p1.Y) ^ 2)
        Dim DsTheta = V(p1, p2)
        Dim ptn1 = PolarPoint(p1, DsTheta, (Ds / 3))
        Dim ptn2 = PolarPoint(p1, DsTheta, (Ds * 2 / 3))
        Dim ptCollection As Point3dCollection = New Point3dCollection()
        ptCollection.Add(ptn1)
        ptCollection.Add(ptn2)
        Return ptCollection
    End Function

    ''' <summary>
    ''' Returns the sign of the 2D cross product of (E - S) and (N - S): 1 when N lies left of the
    ''' direction S→E, -1 when it lies right, and 0 when the three points are collinear. Z is
    ''' ignored.
    ''' </summary>
    Public Function Clockwise(ByVal varSPnt As Point3d, ByVal varEPnt As Point3d, ByVal varNPnt As Point3d) As Integer


        Dim X As Integer

        Dim x1 As Double = varSPnt.X
        Dim y1 As Double = varSPnt.Y

        Dim x2 As Double = varEPnt.X
        Dim y2 As Double = varEPnt.Y

        Dim nx As Double = varNPnt.X
        Dim ny As Double = varNPnt.Y

        ' Example: S (0,0), E (1,0), N (0,1) gives -(0)(0) + (1)(1) = 1.
        X = Math.Sign(-(y2 - y1) * (nx - x1) + (x2 - x1) * (ny - y1))

        Clockwise = X

        Return Clockwise

    End Function

    ''' <summary>
    ''' Prompts for any entity and offsets it by a fixed -100, keeping its colour and layer. The
    ''' entity must be a Curve, or PolylineOffset's cast fails.
    ''' </summary>
    Public Sub TestOffset()
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim ed As Editor = acApp.DocumentManager.MdiActiveDocument.Editor
        Try
            'Choise pline to make offset
            Dim entOpts As PromptEntityOptions = New PromptEntityOptions("Select a polyline:")
            Dim entRes As PromptEntityResult = ed.GetEntity(entOpts)
            If entRes.Status <> PromptStatus.OK Then Return
            Dim polyId As ObjectId = entRes.ObjectId
            PolylineOffset(polyId, -100, "-1", "-1")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Returns the offset curves after adding each one to model space, or Nothing when Offset is 0
    ''' or anything throws.
    ''' </summary>
    Public Shared Function PolylineOffset(ByVal PolyID As ObjectId, ByVal Offset As Double, Optional ByVal Color As String = "-1", Optional Layer As String = "-1") As DBObjectCollection
        Dim pCurrentDb As Database = HostApplicationServices.WorkingDatabase
        Dim pEditor As Editor = acApp.DocumentManager.MdiActiveDocument.Editor
        Dim Handteller As Transaction = pCurrentDb.TransactionManager.StartTransaction

        ' Offset is already a Double, so IsNumeric passes. Only a zero offset leaves early, with
        ' nothing drawn.
        If Not IsNumeric(Offset) Then Offset = 0
        If Offset = 0 Then
            Handteller.Dispose()
            Exit Function
        End If
        Dim docLock As DocumentLock = Nothing
        Try
            docLock = acApp.DocumentManager.MdiActiveDocument.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, True)
            Dim curveOffsetColl As DBObjectCollection
            Dim CurlineID As Curve = DirectCast(Handteller.GetObject(PolyID, OpenMode.ForWrite, False), Curve)

            ' GetOffsetCurves returns new entities that are not yet in the database. The read
            ' transaction is committed first, and each curve is then stored by HmInsEnt in a
            ' separate transaction.
            curveOffsetColl = CurlineID.GetOffsetCurves(Offset)
            Handteller.Commit()
            Handteller.Dispose()
            For Each DbOC As DBObject In curveOffsetColl
                Dim ent As Entity = DirectCast(DbOC, Entity)
                ' The returned ObjectId is not kept. The collection returned below holds the same
                ' entity objects, now appended to model space.
                Dim newEntId As ObjectId = HmInsEnt(ent, Color, Layer)
            Next
            Return curveOffsetColl
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return Nothing
        Finally
            Handteller.Dispose()
            If docLock IsNot Nothing Then docLock.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Appends Entity to model space after optional colour, layer and linetype changes, and returns
    ''' its new ObjectId. "-1" in any text argument means leave that property unchanged.
    ''' </summary>
    Public Shared Function HmInsEnt(ByRef Entity As Entity, Optional ByRef Color As String = "-1", Optional ByRef Layer As String = "-1", Optional ByVal LineType As String = "-1") As ObjectId
        Dim pCurrentDb As Database = HostApplicationServices.WorkingDatabase
        Dim pEditor As Editor = acApp.DocumentManager.MdiActiveDocument.Editor
        Dim Handteller As Transaction = pCurrentDb.TransactionManager.StartTransaction
        Dim objId As ObjectId = New ObjectId
        Dim docLock As DocumentLock = Nothing
        Try
            Dim blkTbl As BlockTable = DirectCast(Handteller.GetObject(pCurrentDb.BlockTableId, OpenMode.ForRead, False), BlockTable)    'one step
            docLock = acApp.DocumentManager.MdiActiveDocument.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, True)
            Dim blkTblRec As BlockTableRecord = DirectCast(Handteller.GetObject(blkTbl.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False), BlockTableRecord)

            ' CInt throws on non-numeric text; the Catch then returns a null ObjectId, and the
            ' entity is not appended.
            If Not Color = "-1" Then Entity.ColorIndex = CInt(Color)
            If Not Layer = "-1" Then Entity.Layer = Layer
            If Not LineType = "-1" Then
                ' Linetype is not set on entities whose type name is DBText or MText.
                Select Case Entity.GetType.Name.ToUpper
                    Case "DBTEXT", "MTEXT"
                    Case Else
                        Entity.Linetype = LineType
                End Select
            End If
            objId = blkTblRec.AppendEntity(Entity)
            Handteller.AddNewlyCreatedDBObject(Entity, True)
            Handteller.Commit()
            Return objId
        Catch ex As Exception
            Return New ObjectId
        Finally
            Handteller.Dispose()
            If docLock IsNot Nothing Then docLock.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Replace Move command with copyandmoveTran
    ''' To copy the selected ploy move custom distance
    ''' </summary>
    <CommandMethod("ESL")>
    Public Sub TestCopyToMove()
        ' Command ESL: prompts for an entity and adds two copies of it, each shifted 100 units
        ' along +Y, one from each copy method.
        Dim doc As Document = acApp.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim entOpts As PromptEntityOptions = New PromptEntityOptions("Select a polyline:")
        Dim entRes As PromptEntityResult = ed.GetEntity(entOpts)

        If entRes.Status <> PromptStatus.OK Then Return
        Dim polyId As ObjectId = entRes.ObjectId
        PlineCopyToMoveMatrix(polyId, 100)
        PlineCopyToMoveTranslateBy(polyId, 100)

    End Sub
    ''' <summary>
    ''' Clones the curve, moves the clone by a displacement matrix along Y, and appends it to the
    ''' current space, not always model space. On failure the transaction is aborted and a null
    ''' ObjectId comes back.
    ''' </summary>
    Public Shared Function PlineCopyToMoveMatrix(ByVal PolyID As ObjectId, ByVal Offset As Double) As ObjectId  ' as new polyline
        Dim doc As Document = acApp.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim Handteller As Transaction = db.TransactionManager.StartTransaction()
        Try
            Dim pline As Curve = DirectCast(Handteller.GetObject(PolyID, OpenMode.ForWrite, False), Curve)
            Dim NewCurve As Curve = DirectCast(pline.Clone, Curve)

            'Matrix3d.Displacement Method 
            'Creates a translation transformation.
            Dim translateMat As Matrix3d = New Matrix3d()
            Dim Ds As Vector3d = New Vector3d(0, Offset, 0)
            ' Only Y changes; a negative Offset moves the copy in -Y.
            translateMat = Matrix3d.Displacement(Ds)
            DirectCast(NewCurve, Entity).TransformBy(translateMat)

            'add the new object to the block table record and the transaction 
            Dim btr As BlockTableRecord = DirectCast(Handteller.GetObject(db.CurrentSpaceId, OpenMode.ForWrite, False), BlockTableRecord)
            btr.AppendEntity(NewCurve)
            Handteller.AddNewlyCreatedDBObject(NewCurve, True)

            Handteller.Commit()
            Return NewCurve.ObjectId
        Catch ex As Exception
            Handteller.Abort()
            MsgBox(ex.Message)
        Finally
            Handteller.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Returns a shifted clone that is not added to any database, so the caller must append or
    ''' dispose it. Returns Nothing on failure.
    ''' </summary>
    Public Shared Function PlineCopyToMoveMatrix(ByVal curve As Curve, ByVal Offset As Double) As Curve  ' as new polyline
        Try
            Dim NewCurve As Curve = DirectCast(curve.Clone, Curve)
            Dim translateMat As Matrix3d = New Matrix3d()
            Dim Ds As Vector3d = New Vector3d(0, Offset, 0)
            translateMat = Matrix3d.Displacement(Ds)
            DirectCast(NewCurve, Entity).TransformBy(translateMat)
            Return NewCurve
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same outcome as PlineCopyToMoveMatrix, but the shift is applied to a Curve3d built by
    ''' ez.Geometry.ConvertCurve, which is then turned back into a database curve.
    ''' </summary>
    Public Shared Function PlineCopyToMoveTranslateBy(ByVal PolyID As ObjectId, ByVal Offset As Double) As ObjectId  ' as new polyline
        Dim doc As Document = acApp.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim Handteller As Transaction = db.TransactionManager.StartTransaction()
        Try
            Dim pline As Curve = DirectCast(Handteller.GetObject(PolyID, OpenMode.ForWrite, False), Curve)
            Dim NewCurve3d As Curve3d = ez.Geometry.ConvertCurve.ToCurve3d(pline)
            NewCurve3d.TranslateBy(New Vector3d(0, Offset, 0))
            ' The clone of the converted curve is what gets appended and whose ObjectId is
            ' returned.
            Dim NewCurve As Curve = DirectCast(ez.Geometry.ConvertCurve.ToCurve(NewCurve3d).Clone, Curve)

            'add the new object to the block table record and the transaction 
            Dim btr As BlockTableRecord = DirectCast(Handteller.GetObject(db.CurrentSpaceId, OpenMode.ForWrite, False), BlockTableRecord)
            btr.AppendEntity(NewCurve)
            Handteller.AddNewlyCreatedDBObject(NewCurve, True)

            Handteller.Commit()
            Return NewCurve.ObjectId
        Catch ex As Exception
            Handteller.Abort()
            MsgBox(ex.Message)
        Finally
            Handteller.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Non-database counterpart of the method above. The returned curve is owned by the caller, and
    ''' Nothing is returned on failure.
    ''' </summary>
    Public Shared Function PlineCopyToMoveTranslateBy(ByVal curve As Curve, ByVal Offset As Double) As Curve
        Try
            Dim NewCurve3d As Curve3d = ez.Geometry.ConvertCurve.ToCurve3d(curve)
            NewCurve3d.TranslateBy(New Vector3d(0, Offset, 0))
            Dim NewCurve As Curve = DirectCast(ez.Geometry.ConvertCurve.ToCurve(NewCurve3d).Clone, Curve)
            Return NewCurve
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Function

End Class
End Namespace
