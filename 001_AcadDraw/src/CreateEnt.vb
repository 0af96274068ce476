' Builds AutoCAD entities from points, radii, angles and ids, adds each one to model space of the
' working database, and returns the new ObjectId. Every creator ends in PostToModelSpace, which
' owns the transaction that appends the entity. Most overloads only work out a center, radius,
' angle or vertex list and then call a more general overload. The polygon, associative hatch and
' offset aligned dimension creators post first and then reopen the entity by id in a second
' transaction to finish it, so they rely on that first post. Autodesk runtime exceptions inside
' these transactions are reported through Util.Output and not rethrown.
#Region "Imports"
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Diagnostics
Imports System

#End Region

Public Class CreateEnt
    ''' <summary>
    ''' Appends a new, not yet database-resident entity to model space and hands ownership to the
    ''' database. It opens the block table for read only to look up the model space record, which
    ''' must be opened for write before AppendEntity. If AppendEntity throws, the result stays
    ''' ObjectId.Null. Either way, a transaction left uncommitted is aborted when the Using block
    ''' disposes it.
    ''' </summary>
    Public Shared Function PostToModelSpace(ByVal ent As Entity) As ObjectId
        ' Null is what callers receive when the append fails, so they can test for it.
        Dim idEnt As ObjectId = ObjectId.Null

        Dim db As Database = HostApplicationServices.WorkingDatabase

        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            Try
                idEnt = btr.AppendEntity(ent)
                ' The new object must be registered with the transaction as well as appended;
                ' otherwise the transaction does not manage it on commit or abort.
                trans.AddNewlyCreatedDBObject(ent, True)
                trans.Commit()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.Message)
            End Try
        End Using
        Return idEnt
    End Function


#Region "Create Line"

    ''' <summary>
    ''' A straight line between the two given 3D points, with no extra checks.
    ''' </summary>
    Public Shared Function CreateLine(ByVal ptStart As Point3d, ByVal ptEnd As Point3d) As ObjectId
        Dim acLine As New Line(ptStart, ptEnd)

        Return PostToModelSpace(acLine)
    End Function

#End Region

#Region "Create Circle"

    ''' <summary>
    ''' Most general circle overload; vec is the circle's normal, and the other circle overloads
    ''' reduce to this one.
    ''' </summary>
    Public Shared Function CreateCircle(ByVal ptCenter As Point3d, ByVal vec As Vector3d, ByVal radius As Double) As ObjectId
        Dim acCircle As New Circle(ptCenter, vec, radius)

        Return PostToModelSpace(acCircle)
    End Function

    ''' <summary>
    ''' A plan circle: the normal is fixed to the world Z axis.
    ''' </summary>
    Public Shared Function CreateCircle(ByVal ptCenter As Point3d, ByVal radius As Double) As ObjectId
        Return CreateCircle(ptCenter, Vector3d.ZAxis, radius)
    End Function

    ''' <summary>
    ''' Treats the two points as ends of a diameter. The center comes from Calculation.MiddlePoint
    ''' and the radius is half their distance, so (0,0) and (4,0) give center (2,0,0) and radius 2.
    ''' The circle lies at Z 0.
    ''' </summary>
    Public Shared Function CreateCircle(ByVal pt1 As Point2d, ByVal pt2 As Point2d) As ObjectId
        Dim ptCenter2d As Point2d = Calculation.MiddlePoint(pt1, pt2)
        Dim ptCenter3d As Point3d = Calculation.Pt2dTo3d(ptCenter2d)

        Dim radius As Double = pt1.GetDistanceTo(pt2) / 2

        Return CreateCircle(ptCenter3d, radius)
    End Function

    ''' <summary>
    ''' The circle through three points is found with CircularArc2d, and its center is lifted to Z
    ''' 0. Collinear points can't define such a circle, so the CircularArc2d constructor sees that
    ''' case before anything is posted.
    ''' </summary>
    Public Shared Function CreateCircle(ByVal pt1 As Point2d, ByVal pt2 As Point2d, ByVal pt3 As Point2d) As ObjectId
        Dim arc2d As New CircularArc2d(pt1, pt2, pt3)
        Dim ptCenter3d As New Point3d(arc2d.Center.X, arc2d.Center.Y, 0.0)

        Return CreateCircle(ptCenter3d, arc2d.Radius)
    End Function

#End Region

#Region "Create Arc"

    ''' <summary>
    ''' Angles are in radians and measured in the plane set by vec; the arc runs from startAngle to
    ''' endAngle.
    ''' </summary>
    Public Shared Function CreateArc(ByVal ptCenter As Point3d, ByVal vec As Vector3d, ByVal radius As Double, ByVal startAngle As Double, ByVal endAngle As Double) As ObjectId
        Dim acArc As New Arc(ptCenter, vec, radius, startAngle, endAngle)

        Return PostToModelSpace(acArc)
    End Function

    ''' <summary>
    ''' A plan arc: the 2D center is converted through Calculation.Pt2dTo3d and the normal is the
    ''' world Z axis.
    ''' </summary>
    Public Shared Function CreateArc(ByVal ptCenter As Point2d, ByVal radius As Double, ByVal startAngle As Double, ByVal endAngle As Double) As ObjectId
        Return CreateArc(Calculation.Pt2dTo3d(ptCenter), Vector3d.ZAxis, radius, startAngle, endAngle)
    End Function

    ''' <summary>
    ''' Uses CircularArc2d only to get the center and radius of the three points. The start and end
    ''' angles are then the directions from that center to ptStart and ptEnd, measured from the X
    ''' axis. ptOnArc takes no part beyond fixing the circle.
    ''' </summary>
    Public Shared Function CreateArc(ByVal ptStart As Point2d, ByVal ptOnArc As Point2d, ByVal ptEnd As Point2d) As ObjectId
        Dim arc2d As New CircularArc2d(ptStart, ptOnArc, ptEnd)
        Dim center As Point2d = arc2d.Center
        Dim radius As Double = arc2d.Radius
        Dim vector1 As New Vector2d(ptStart.X - center.X, ptStart.Y - center.Y)
        Dim vector2 As New Vector2d(ptEnd.X - center.X, ptEnd.Y - center.Y)

        Dim startAngle As Double = vector1.Angle
        Dim endAngle As Double = vector2.Angle

        Return CreateArc(center, radius, startAngle, endAngle)
    End Function

    ''' <summary>
    ''' Start, center, end form. The radius is the distance from center to start, so ptEnd only sets
    ''' the end direction and need not lie on that circle.
    ''' </summary>
    Public Shared Function CreateArcSCE(ByVal ptStart As Point2d, ByVal ptCenter As Point2d, ByVal ptEnd As Point2d) As ObjectId
        Dim radius As Double = ptCenter.GetDistanceTo(ptStart)
        Dim vector1 As New Vector2d(ptStart.X - ptCenter.X, ptStart.Y - ptCenter.Y)
        Dim vector2 As New Vector2d(ptEnd.X - ptCenter.X, ptEnd.Y - ptCenter.Y)

        Dim startAngle As Double = vector1.Angle
        Dim endAngle As Double = vector2.Angle

        Return CreateArc(ptCenter, radius, startAngle, endAngle)
    End Function

    ''' <summary>
    ''' The end angle is the start direction plus the sweep. For example, start (10,0), center (0,0)
    ''' and angle PI/2 give radius 10, startAngle 0 and endAngle PI/2.
    ''' </summary>
    Public Shared Function CreateArc(ByVal ptStart As Point2d, ByVal ptCenter As Point2d, ByVal angle As Double) As ObjectId
        Dim radius As Double = ptCenter.GetDistanceTo(ptStart)

        Dim vector As New Vector2d(ptStart.X - ptCenter.X, ptStart.Y - ptCenter.Y)
        Dim startAngle As Double = vector.Angle
        Dim endAngle As Double = startAngle + angle

        Return CreateArc(ptCenter, radius, startAngle, endAngle)
    End Function

#End Region

#Region "Create Polyline"

    ''' <summary>
    ''' Every vertex gets bulge 0, so all segments are straight, with the same start and end width.
    ''' Vertex i is inserted at index i, which keeps the collection's order, and the count only
    ''' presizes the polyline. The result is left open.
    ''' </summary>
    Public Shared Function CreatePolyline(ByRef points As Point2dCollection, ByVal width As Double) As ObjectId
        Dim nCount As Integer = points.Count

        Dim acPolyline As New Polyline(nCount)

        For index As Integer = 0 To nCount - 1 Step 1
            acPolyline.AddVertexAt(index, points(index), 0.0, width, width)
        Next

        Return PostToModelSpace(acPolyline)
    End Function

    ''' <summary>
    ''' Zero width gives a plain thin polyline.
    ''' </summary>
    Public Shared Function CreatePolyline(ByRef points As Point2dCollection) As ObjectId
        Return CreatePolyline(points, 0.0)
    End Function

    ''' <summary>
    ''' A single straight segment, built as a two-point collection.
    ''' </summary>
    Public Shared Function CreatePolyline(ByVal ptStart As Point2d, ByVal ptEnd As Point2d, ByVal width As Double) As ObjectId
        Dim points As New Point2dCollection
        points.Add(ptStart)
        points.Add(ptEnd)

        Return CreatePolyline(points, width)
    End Function


    ''' <summary>
    ''' A simple (unsplined) 3D polyline through the points, left open because the closed flag is
    ''' False.
    ''' </summary>
    Public Shared Function Create3dPolyline(ByRef points As Point3dCollection) As ObjectId
        Dim poly3d As New Polyline3d(Poly3dType.SimplePoly, points, False)

        Return PostToModelSpace(poly3d)
    End Function

    ''' <summary>
    ''' Regular polygon inscribed in a circle of the given radius, with vertex i at angle
    ''' i*2*PI/number from the X axis. For example, number 4 and radius 1 around (0,0) give (1,0),
    ''' (0,1), (-1,0), (0,-1). The rotation is applied afterwards through EntityModify.Rotate about
    ''' the center.
    ''' </summary>
    Public Shared Function CreatePolygon(ByVal ptCenter As Point2d, ByVal number As Integer, ByVal radius As Double, ByVal rotation As Double, ByVal width As Double) As ObjectId
        Dim points As New Point2dCollection
        Dim angle As Double = 2.0 * Math.PI / number

        For index As Integer = 0 To number - 1 Step 1
            Dim pt As New Point2d(ptCenter.X + radius * Math.Cos(index * angle), ptCenter.Y + radius * Math.Sin(index * angle))
            points.Add(pt)

            pt = Nothing
        Next

        ' The polyline is posted open first. Closing and rotating then work on the posted entity
        ' through its id, so both steps come after this call.
        Dim idPline As ObjectId = CreatePolyline(points, width)
        Dim db As Database = HostApplicationServices.WorkingDatabase

        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                ' Reopened for write in a fresh transaction because PostToModelSpace's transaction
                ' has already been committed and disposed.
                Dim pline As Polyline = trans.GetObject(idPline, OpenMode.ForWrite)
                pline.Closed = True
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.Message)
            Finally
                trans.Commit()
            End Try
        End Using

        ' Rotation happens after closing, by id, so the stored entity is what turns.
        EntityModify.Rotate(idPline, ptCenter, rotation)

        Return idPline
    End Function

    ''' <summary>
    ''' Normalizes the two corners so that any opposite pair works. The vertices run
    ''' counterclockwise from the lower-left: (5,1) and (2,4) give (2,1), (5,1), (5,4), (2,4).
    ''' Setting Closed adds the fourth side, back to the first vertex.
    ''' </summary>
    Public Shared Function CreateRectangle(ByVal pt1 As Point2d, ByVal pt2 As Point2d, ByVal width As Double) As ObjectId
        Dim x1 As Double = pt1.X
        Dim y1 As Double = pt1.Y
        Dim x2 As Double = pt2.X
        Dim y2 As Double = pt2.Y


        Dim ptRectMin As New Point2d(Math.Min(x1, x2), Math.Min(y1, y2))
        Dim ptRectRB As New Point2d(Math.Max(x1, x2), Math.Min(y1, y2))
        Dim ptRectMax As New Point2d(Math.Max(x1, x2), Math.Max(y1, y2))
        Dim ptRectRT As New Point2d(Math.Min(x1, x2), Math.Max(y1, y2))

        Dim pline As New Polyline(4)
        pline.AddVertexAt(0, ptRectMin, 0.0, width, width)
        pline.AddVertexAt(1, ptRectRB, 0.0, width, width)
        pline.AddVertexAt(2, ptRectMax, 0.0, width, width)
        pline.AddVertexAt(3, ptRectRT, 0.0, width, width)

        pline.Closed = True

        Dim idPline As ObjectId = PostToModelSpace(pline)

        Return idPline
    End Function

    ''' <summary>
    ''' Bulge 1.0 makes each segment a half circle, so pt1 to pt2 and pt2 back round give a full
    ''' circle of the radius with width. pt3 sits at the same spot as pt1.
    ''' </summary>
    Public Shared Function CreatePolyCircle(ByVal ptCenter As Point2d, ByVal radius As Double, ByVal width As Double) As ObjectId
        Dim pt1 As New Point2d(ptCenter.X + radius, ptCenter.Y)
        Dim pt2 As New Point2d(ptCenter.X - radius, ptCenter.Y)
        Dim pt3 As New Point2d(ptCenter.X + radius, ptCenter.Y)

        Dim acPolyline As New Polyline(3)
        acPolyline.AddVertexAt(0, pt1, 1.0, width, width)
        acPolyline.AddVertexAt(1, pt2, 1.0, width, width)
        acPolyline.AddVertexAt(2, pt3, 1.0, width, width)
        acPolyline.Closed = True

        Dim idPline As ObjectId = PostToModelSpace(acPolyline)

        Return idPline
    End Function

    ''' <summary>
    ''' The bulge on the first vertex is tan(sweep/4), which turns the single segment into a
    ''' circular arc of the given sweep. For example, 0 to PI/2 gives tan(PI/8), about 0.414. A
    ''' negative sweep gives a negative bulge, so the arc runs clockwise.
    ''' </summary>
    Public Shared Function CreatePolyArc(ByVal ptCenter As Point2d, ByVal radius As Double, ByVal angleStart As Double, ByVal angleEnd As Double, ByVal width As Double) As ObjectId
        Dim pt1 As New Point2d(ptCenter.X + radius * Math.Cos(angleStart), ptCenter.Y + radius * Math.Sin(angleStart))
        Dim pt2 As New Point2d(ptCenter.X + radius * Math.Cos(angleEnd), ptCenter.Y + radius * Math.Sin(angleEnd))

        Dim acPolyline As New Polyline(3)
        ' The bulge belongs to the segment starting at this vertex. The last vertex's bulge is 0
        ' because no segment follows it in an open polyline.
        acPolyline.AddVertexAt(0, pt1, Math.Tan((angleEnd - angleStart) / 4), width, width)
        acPolyline.AddVertexAt(1, pt2, 0.0, width, width)

        Dim idPline As ObjectId = PostToModelSpace(acPolyline)

        Return idPline
    End Function

    Public Shared Function CreateEllipse(ByVal ptCenter As Point3d, ByVal vecNormal As Vector3d, ByVal majorAxis As Vector3d, ByVal ratio As Double) As ObjectId
        ' Start parameter 0 and end parameter 6.2831853071, close to a full turn in radians, give
        ' a whole ellipse. majorAxis holds both the direction and the half-length, and ratio is
        ' minor over major.
        Dim acEllipse As New Autodesk.AutoCAD.DatabaseServices.Ellipse(ptCenter, vecNormal, majorAxis, ratio, 0.0, 6.2831853071)

        Return PostToModelSpace(acEllipse)
    End Function

#End Region

#Region "Create Ellipse"

    Public Shared Function CreateEllipse(ByVal pt1 As Point2d, ByVal pt2 As Point2d) As ObjectId
        ' The major axis lies along the longer side of the box with half its length, and ratio is
        ' the shorter side over the longer. For example, (0,0) and (10,4) give center (5,2,0),
        ' major axis (5,0,0) and ratio 0.4; (0,0) and (4,10) give major axis (0,5,0). A box of zero
        ' height or width gives ratio 0, and two equal points NaN.
        Dim ptCenter As Point3d = Calculation.MiddlePoint(Calculation.Pt2dTo3d(pt1), Calculation.Pt2dTo3d(pt2))
        Dim axisMajor As New Vector3d(Math.Abs(pt1.X - pt2.X) / 2, 0.0, 0.0)
        Dim ratio As Double = Math.Abs((pt1.Y - pt2.Y) / (pt1.X - pt2.X))
        If ratio > 1 Then axisMajor = New Vector3d(0.0, Math.Abs(pt1.Y - pt2.Y) / 2, 0.0) : ratio = 1 / ratio

        Return CreateEllipse(ptCenter, Vector3d.ZAxis, axisMajor, ratio)
    End Function

#End Region

#Region "Create Spline"

    ''' <summary>
    ''' Fit-point spline. The assertion on order only runs in debug builds, so release builds pass
    ''' any order straight to the Spline constructor.
    ''' </summary>
    Public Shared Function CreateSpline(ByRef points As Point3dCollection, Optional ByVal order As Integer = 4, Optional ByVal fitTolerance As Double = 0.0) As ObjectId
        Debug.Assert(order >= 2 And order <= 26)

        Dim acSpline As New Spline(points, order, fitTolerance)

        Return PostToModelSpace(acSpline)
    End Function

    ''' <summary>
    ''' Same as the fit-point form, but the end tangents are fixed by the caller, not worked out
    ''' from the points.
    ''' </summary>
    Public Shared Function CreateSpline(ByRef points As Point3dCollection, ByVal startTangent As Vector3d, ByVal endTangent As Vector3d, Optional ByVal order As Integer = 4, Optional ByVal fitTolerance As Double = 0.0) As ObjectId
        Debug.Assert(order >= 2 And order <= 26)

        Dim acSpline As New Spline(points, startTangent, endTangent, order, fitTolerance)

        Return PostToModelSpace(acSpline)
    End Function

#End Region

#Region "Create Region"

    ''' <summary>
    ''' Only ids whose entities are Curves are used and the rest are skipped. If opening one id
    ''' throws, the regions are built from the curves gathered before it. Each region is posted
    ''' through a nested transaction, which the outer one's commit keeps.
    ''' </summary>
    Public Shared Function CreateRegion(ByRef curveIds As ObjectIdCollection) As ObjectIdCollection
        ' Collects the ids of the posted regions, in the order CreateFromCurves returns them.
        Dim ids As New ObjectIdCollection
        Dim dbObjs As New DBObjectCollection
        Dim ent As Entity = Nothing

        Dim db As Database = HostApplicationServices.WorkingDatabase

        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim id As ObjectId
                For Each id In curveIds
                    ' Opened only for read; the curves are passed to CreateFromCurves, which
                    ' builds the regions from them.
                    ent = trans.GetObject(id, OpenMode.ForRead)
                    If TypeOf (ent) Is Curve Then
                        dbObjs.Add(ent)
                    End If
                Next
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.Message)
            End Try
            ' Region.CreateFromCurves finds the closed loops among the gathered curves and returns
            ' new, non-resident Region objects.
            Dim regions As DBObjectCollection = Autodesk.AutoCAD.DatabaseServices.Region.CreateFromCurves(dbObjs)

            If regions IsNot Nothing Then
                For Each obj As DBObject In regions
                    Dim acRegion As Autodesk.AutoCAD.DatabaseServices.Region = obj
                    ' Applies the current layer, color and other defaults to the new region before
                    ' it is appended.
                    acRegion.SetDatabaseDefaults()

                    ' PostToModelSpace starts its own transaction while this one is open, so it
                    ' runs nested inside it.
                    Dim idRegion As ObjectId = PostToModelSpace(acRegion)

                    ids.Add(idRegion)
                Next
            Else
                For index As Integer = 0 To regions.Count - 1 Step 1
                    regions(index) = Nothing
                Next

                regions.Clear()
            End If
            trans.Commit()
        End Using

        Return ids
    End Function

#End Region

#Region "Create Text"

    ''' <summary>
    ''' Builds multiline text with the given style id, height and column width. The defaults are
    ''' height 2.5 and width 10.0, in drawing units.
    ''' </summary>
    Public Shared Function CreateText(ByVal ptInsert As Point3d, ByVal text As String, ByVal style As ObjectId, Optional ByVal height As Double = 2.5, Optional ByVal width As Double = 10.0) As ObjectId
        Dim acMText As New MText()

        With acMText
            .Contents = text
            .Location = ptInsert
            .TextStyleId = style
            .TextHeight = height
            .Width = width
        End With

        Return PostToModelSpace(acMText)
    End Function

#End Region

#Region "Create Hatch"

    ''' <summary>
    ''' The boundary ids form one external loop. The pattern must be set before the loop is appended
    ''' and the hatch evaluated, and all of this happens before posting.
    ''' </summary>
    Public Shared Function CreateHatch(ByRef objIds As ObjectIdCollection, ByVal patName As String, ByVal bAssociative As Boolean) As ObjectId
        Dim idHatch As ObjectId

        Dim acHatch As New Hatch

        With acHatch
            .Normal = Vector3d.ZAxis
            .Elevation = 0.0
            .Associative = bAssociative
            .SetHatchPattern(HatchPatternType.PreDefined, patName)
            .AppendLoop(HatchLoopTypes.External, objIds)
            .EvaluateHatch(True)
        End With

        idHatch = PostToModelSpace(acHatch)

        ' An associative hatch needs each boundary entity to carry a persistent reactor pointing
        ' at the hatch. That needs the hatch's id, so this step can only come after
        ' PostToModelSpace.
        If bAssociative Then
            Dim db As Database = HostApplicationServices.WorkingDatabase

            Using trans As Transaction = db.TransactionManager.StartTransaction()
                Try
                    For Each id As ObjectId In objIds
                        ' Each boundary entity is opened for write because adding a reactor
                        ' changes it.
                        Dim ent As Entity = trans.GetObject(id, OpenMode.ForWrite)

                        ent.AddPersistentReactor(idHatch)
                    Next
                Catch ex As Autodesk.AutoCAD.Runtime.Exception
                    Util.Output(ex.Message)
                Finally
                    trans.Commit()
                End Try
            End Using
        End If

        Return idHatch
    End Function

#End Region

#Region "Create Dimension"

    ''' <summary>
    ''' Aligned dimension between pt1 and pt2, with the dimension line through ptLine, using the
    ''' given override text and dimension style.
    ''' </summary>
    Public Shared Function CreateDimAligned(ByVal pt1 As Point3d, ByVal pt2 As Point3d, ByVal ptLine As Point3d, ByVal dimText As String, ByVal dimStyle As ObjectId) As ObjectId
        Dim acAliDim As New AlignedDimension(pt1, pt2, ptLine, dimText, dimStyle)

        Return PostToModelSpace(acAliDim)
    End Function

    ''' <summary>
    ''' Posts the dimension first, then reopens it to move its text by vecOffset from the position
    ''' it was given at creation.
    ''' </summary>
    Public Shared Function CreateDimAligned(ByVal pt1 As Point3d, ByVal pt2 As Point3d, ByVal ptLine As Point3d, ByVal vecOffset As Vector3d, ByVal dimText As String, ByVal dimStyle As ObjectId) As ObjectId
        Dim acAlignedDim As New AlignedDimension(pt1, pt2, ptLine, dimText, dimStyle)
        Dim idDimAligned As ObjectId = PostToModelSpace(acAlignedDim)

        Dim db As Database = HostApplicationServices.WorkingDatabase

        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim dimAligned As AlignedDimension = trans.GetObject(idDimAligned, OpenMode.ForWrite)
                ' Dimtmove 1 lets the text move away from the dimension line with a leader, so the
                ' new TextPosition does not drag the line with it.
                dimAligned.Dimtmove = 1

                Dim ptDimText As Point3d = dimAligned.TextPosition
                ptDimText += vecOffset
                dimAligned.TextPosition = ptDimText
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.Message)
            Finally
                trans.Commit()
            End Try
        End Using

        Return idDimAligned
    End Function

    ''' <summary>
    ''' Rotation in radians sets the dimension line direction, so it can measure the projected
    ''' distance, not the true one.
    ''' </summary>
    Public Shared Function CreateDimRotated(ByVal rotation As Double, ByVal pt1 As Point3d, ByVal pt2 As Point3d, ByVal ptLine As Point3d, ByVal dimText As String, ByVal dimStyle As ObjectId) As ObjectId
        Dim acRotDim As New RotatedDimension(rotation, pt1, pt2, ptLine, dimText, dimStyle)

        Return PostToModelSpace(acRotDim)
    End Function

    ''' <summary>
    ''' The chord point sets the measured radius and the direction of the leader.
    ''' </summary>
    Public Shared Function CreateDimRadial(ByVal ptCenter As Point3d, ByVal ptChord As Point3d, ByVal leaderLength As Double, ByVal dimText As String, ByVal dimStyle As ObjectId) As ObjectId
        Dim acRadDim As New RadialDimension(ptCenter, ptChord, leaderLength, dimText, dimStyle)

        Return PostToModelSpace(acRadDim)
    End Function

    ''' <summary>
    ''' The chord point is placed at angle and radius from the center through
    ''' Calculation.PolarPoint. The dimension gets no text and a null style id.
    ''' </summary>
    Public Shared Function CreateDimRadial(ByVal ptCenter As Point3d, ByVal radius As Double, ByVal angle As Double, Optional ByVal leaderLength As Double = 5.0) As ObjectId
        Dim ptChord As Point3d = Calculation.PolarPoint(ptCenter, angle, radius)
        Dim acRadDim As New RadialDimension(ptCenter, ptChord, leaderLength, Nothing, ObjectId.Null)

        Return PostToModelSpace(acRadDim)
    End Function

    Public Shared Function CreateDimDiametric(ByVal ptChord1 As Point3d, ByVal ptChord2 As Point3d, ByVal leaderLength As Double, ByVal dimText As String, ByVal dimStyle As ObjectId) As ObjectId
        Dim acDiamDim As New DiametricDimension(ptChord1, ptChord2, leaderLength, dimText, dimStyle)

        Return PostToModelSpace(acDiamDim)
    End Function

    ''' <summary>
    ''' The two chord points lie opposite each other on the circle: angle and angle + PI at the same
    ''' radius. Angle 0 and radius 5 about (0,0,0) put them at (5,0,0) and (-5,0,0).
    ''' </summary>
    Public Shared Function CreateDimDiametric(ByVal ptCenter As Point3d, ByVal radius As Double, ByVal angle As Double, ByVal leaderLength As Double, ByVal dimText As String, ByVal dimStyle As ObjectId) As ObjectId
        Dim ptChord1 As Point3d = Calculation.PolarPoint(ptCenter, angle, radius)
        Dim ptChord2 As Point3d = Calculation.PolarPoint(ptCenter, angle + Math.PI, radius)

        Dim acDiamDim As New DiametricDimension(ptChord1, ptChord2, leaderLength, dimText, dimStyle)

        Return PostToModelSpace(acDiamDim)
    End Function

    ''' <summary>
    ''' Measures the angle between two lines, each given by two points. ptArc places the dimension
    ''' arc and picks which of the angles is dimensioned.
    ''' </summary>
    Public Shared Function CreateDim2LineAngular(ByVal ptStart1 As Point3d, ByVal ptEnd1 As Point3d, ByVal ptStart2 As Point3d, ByVal ptEnd2 As Point3d, ByVal ptArc As Point3d, ByVal dimText As String, ByVal dimStyle As ObjectId) As ObjectId
        Dim acAngDim2 As New Autodesk.AutoCAD.DatabaseServices.LineAngularDimension2(ptStart1, ptEnd1, ptStart2, ptEnd2, ptArc, dimText, dimStyle)

        Return PostToModelSpace(acAngDim2)
    End Function

    ''' <summary>
    ''' ptCenter is the vertex of the angle, and ptEnd1 and ptEnd2 lie on its two sides.
    ''' </summary>
    Public Shared Function CreateDim3PtAngular(ByVal ptCenter As Point3d, ByVal ptEnd1 As Point3d, ByVal ptEnd2 As Point3d, ByVal ptArc As Point3d, ByVal dimText As String, ByVal dimStyle As ObjectId) As ObjectId
        Dim acAngDim3 As New Autodesk.AutoCAD.DatabaseServices.Point3AngularDimension(ptCenter, ptEnd1, ptEnd2, ptArc, dimText, dimStyle)

        Return PostToModelSpace(acAngDim3)
    End Function

    ''' <summary>
    ''' useXAxis picks which datum coordinate of ptStart is shown. ptEnd is where the leader ends
    ''' and the text sits.
    ''' </summary>
    Public Shared Function CreateDimOrdinate(ByVal useXAxis As Boolean, ByVal ptStart As Point3d, ByVal ptEnd As Point3d, ByVal dimText As String, ByVal dimStyle As ObjectId) As ObjectId
        Dim acOrdDim As New OrdinateDimension(useXAxis, ptStart, ptEnd, dimText, dimStyle)

        Return PostToModelSpace(acOrdDim)
    End Function

    ''' <summary>
    ''' Makes a pair of ordinate dimensions at one feature point, X first and then Y, with no
    ''' override text and a null style id. Either id can be ObjectId.Null if its post fails.
    ''' </summary>
    Public Shared Function CreateDimOrdinate(ByVal ptDef As Point3d, ByVal ptTextX As Point3d, ByVal ptTextY As Point3d) As ObjectIdCollection
        Dim id As ObjectId = ObjectId.Null
        Dim ids As New ObjectIdCollection

        id = CreateDimOrdinate(True, ptDef, ptTextX, Nothing, ObjectId.Null)
        ids.Add(id)

        id = CreateDimOrdinate(False, ptDef, ptTextY, Nothing, ObjectId.Null)
        ids.Add(id)

        Return ids
    End Function

    ''' <summary>
    ''' Text positions are given as offsets from the feature point. For example, a feature at
    ''' (10,5,0) with X offset (0,3,0) puts the X text at (10,8,0).
    ''' </summary>
    Public Shared Function CreateDimOrdinate(ByVal ptDef As Point3d, ByVal vecOffsetX As Vector3d, ByVal vecOffsetY As Vector3d) As ObjectIdCollection
        Dim ptTextX As Point3d = ptDef + vecOffsetX
        Dim ptTextY As Point3d = ptDef + vecOffsetY

        Return CreateDimOrdinate(ptDef, ptTextX, ptTextY)
    End Function

#End Region
End Class
