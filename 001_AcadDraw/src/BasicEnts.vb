' Adds AutoCAD commands that build sample drawing entities and solids from fixed coordinates, or
' from the user's selection or picked points. Each command computes or prompts for geometry and
' hands it to helpers in CreateEnt, Calculation and EntityModify, which do the database work.
' Commands1 covers 2D entities, dimensions, a move and a layer-based recolour. Create3dSolid makes
' solids, and some of them are built from a path or region first posted to model space, whose
' ObjectId the code then reopens in its own transaction.
Imports System.Math

Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Colors

Public Class Commands1
    <CommandMethod("AddCircle")>
    Public Sub AddCircle()
        ' Three overloads are exercised around the same centre: (70,100) and (130,100) are 30
        ' either side of (100,100), and (60,100), (140,100), (100,60) each lie 40 from (100,100).
        Dim center As New Point3d(100, 100, 0)
        CreateEnt.CreateCircle(center, 20)
        Dim cen2d As New Point2d(70, 100), ptAcross As New Point2d(130, 100)
        CreateEnt.CreateCircle(cen2d, ptAcross)
        Dim pt1 As New Point2d(60, 100), pt2 As New Point2d(140, 100)
        Dim pt3 As New Point2d(100, 60)
        CreateEnt.CreateCircle(pt1, pt2, pt3)
    End Sub

    <CommandMethod("AddArc")>
    Public Sub AddArc()
        Dim center As New Point2d(50, 50)
        ' With radius 100·√2/2 ≈ 70.71 about (50,50), the angles 5π/4 and 7π/4 put the ends at
        ' (0,0) and (100,0), so the arc dips below the x axis between them.
        CreateEnt.CreateArc(center, 100 * Sqrt(2) / 2, 5 * PI / 4, 7 * PI / 4)
        CreateEnt.CreateArc(New Point2d(100, 0), New Point2d(120, 50), New Point2d(100, 100))
        CreateEnt.CreateArcSCE(New Point2d(100, 100), New Point2d(50, 50), New Point2d(0, 100))
        CreateEnt.CreateArc(New Point2d(0, 100), New Point2d(50, 50), Calculation.GtoR(90))
    End Sub

    <CommandMethod("AddPolyline")>
    Public Sub AddPolyline()
        CreateEnt.CreatePolyline(Point2d.Origin, New Point2d(100, 100), 1)
        Dim pt0 As New Point3d(0, 0, 0), pt1 As New Point3d(100, 0, 0), pt2 As New Point3d(100, 100, 0)
        ' The 3D polyline takes its vertices in insertion order, so pts runs pt0, pt1, pt2.
        Dim pts As New Point3dCollection()
        pts.Add(pt0) : pts.Add(pt1) : pts.Add(pt2)
        CreateEnt.Create3dPolyline(pts)
        CreateEnt.CreatePolygon(Point2d.Origin, 6, 30, 0, 1.0)
        CreateEnt.CreateRectangle(New Point2d(60, 70), New Point2d(100, 100), 1.0)
        Dim cen2d As New Point2d(50, 50)
        CreateEnt.CreatePolyCircle(cen2d, 30, 1.0)
        CreateEnt.CreatePolyArc(cen2d, 50, Calculation.GtoR(45), Calculation.GtoR(225), 1.0)
    End Sub

    <CommandMethod("AddEllipse")>
    Public Sub AddEllipse()
        ' The ellipse is defined by a centre, a normal vector, a major-axis vector of length 40
        ' along X and a ratio of 0.5.
        CreateEnt.CreateEllipse(Point3d.Origin, Vector3d.ZAxis, New Vector3d(40, 0, 0), 0.5)
        CreateEnt.CreateEllipse(New Point2d(60, 80), New Point2d(140, 120))
    End Sub

    <CommandMethod("AddSpline")>
    Public Sub AddSpline()
        Dim pts As New Point3dCollection()
        Dim pt0 As New Point3d(0, 0, 0), pt1 As New Point3d(10, 30, 0), pt2 As New Point3d(60, 80, 0), pt3 As New Point3d(100, 100, 0)
        pts.Add(pt0)
        pts.Add(pt1)
        pts.Add(pt2)
        pts.Add(pt3)
        CreateEnt.CreateSpline(pts, 4, 0)
        ' The collection is reused, so it must be emptied first; otherwise the second spline would
        ' receive eight points. The endpoints pt0 and pt3 stay put while pt1 and pt2 swap their
        ' coordinates.
        pts.Clear()
        pt1 = New Point3d(30, 10, 0) : pt2 = New Point3d(80, 60, 0)
        pts.Add(pt0) : pts.Add(pt1) : pts.Add(pt2) : pts.Add(pt3)
        ' Both tangents point the same way, (5,1,0), so the curve leaves and arrives in parallel
        ' directions.
        Dim startTan As New Vector3d(5, 1, 0) : Dim endTan As New Vector3d(5, 1, 0)
        CreateEnt.CreateSpline(pts, startTan, endTan, 4, 0)
    End Sub

    <CommandMethod("AddRegion")>
    Public Sub AddRegion()
        Dim promptOp As New PromptSelectionOptions
        promptOp.MessageForAdding = ""
        Dim us As PromptSelectionResult = Util.AcadEditor.GetSelection(promptOp)
        ' Cancelling or selecting nothing gives a non-OK status, and the command then does
        ' nothing.
        If us.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        ' The selected ids are handed over as a collection, and the count of ids returned is
        ' reported.
        Dim idc As New ObjectIdCollection(us.Value.GetObjectIds)
        Dim ids As ObjectIdCollection = CreateEnt.CreateRegion(idc)
        Util.Output("綠쒔눼쉔" + ids.Count.ToString + "몸충堵")
    End Sub

    <CommandMethod("AddText")>
    Public Sub AddText()
        Dim pos As New Point3d(0, 4, 0)
        CreateEnt.CreateText(pos, "鮫굇묏撚댕欺", ObjectId.Null, 2.5, 10)
        pos = New Point3d(0, 0, 0)
        CreateEnt.CreateText(pos, "Sample Institute of Technology", ObjectId.Null, 2.5, 10)
    End Sub

    <CommandMethod("AddHatch")>
    Public Sub AddHatch()
        Dim promptOp As New PromptSelectionOptions
        promptOp.MessageForAdding = vbLf & "寧땍뚤실듐"
        Dim us As PromptSelectionResult = Util.AcadEditor.GetSelection(promptOp)
        ' The hatch is only created when the selection succeeds. All selected ids are passed
        ' together as its boundary set.
        If us.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim idc As New ObjectIdCollection(us.Value.GetObjectIds)
        CreateEnt.CreateHatch(idc, "SOLID", True)
    End Sub

    <CommandMethod("AddDimension")>
    Public Sub AddDimension()
        ' The figure is a closed loop of five lines, pt1→pt2→pt3→pt4→pt5→pt1. Each later point is
        ' offset from an earlier one, so the dimensions below stay attached to those same points.
        Dim pt1 As New Point3d(200, 160, 0)
        Dim pt2 As Point3d = Calculation.RelativePoint(pt1, -40, 0)

        Dim pt3 As Point3d = Calculation.PolarPoint(pt2, 7 * PI / 6, 20)
        Dim pt4 As Point3d = Calculation.RelativePoint(pt3, 6, -10)
        Dim pt5 As Point3d = Calculation.RelativePoint(pt1, 0, -20)

        CreateEnt.CreateLine(pt1, pt2)
        CreateEnt.CreateLine(pt2, pt3) : CreateEnt.CreateLine(pt3, pt4) : CreateEnt.CreateLine(pt4, pt5)
        CreateEnt.CreateLine(pt5, pt1)

        Dim pt6 As Point3d = Calculation.RelativePoint(pt3, 16, 0)
        Dim pt7 As Point3d = Calculation.RelativePoint(pt6, 25, 0)
        CreateEnt.CreateCircle(pt6, 3) : CreateEnt.CreateCircle(pt7, 4)

        'pt1=>pt2
        Dim pos As Point3d = Calculation.RelativePoint(pt1, -20, 3)
        ' The rotations 0, π/2 and 7π/4 measure along the horizontal, the vertical and the pt3–pt4
        ' direction respectively.
        CreateEnt.CreateDimRotated(0, pt1, pt2, pos, Nothing, ObjectId.Null)
        pos = Calculation.RelativePoint(pt1, 4, 10)
        CreateEnt.CreateDimRotated(PI / 2, pt1, pt5, pos, Nothing, ObjectId.Null)

        pos = Calculation.RelativePoint(pt3, -3, -6)
        CreateEnt.CreateDimRotated(7 * PI / 4, pt3, pt4, pos, Nothing, ObjectId.Null)
        pos = Calculation.RelativePoint(pt2, -3, 4)
        CreateEnt.CreateDimAligned(pt2, pt3, pos, New Vector3d(4, 10, 0), "new position", ObjectId.Null)

        pos = Calculation.RelativePoint(pt5, -5, 5)
        CreateEnt.CreateDim3PtAngular(pt5, pt1, pt4, pos, Nothing, ObjectId.Null)

        'Radius
        pos = Calculation.PolarPoint(pt6, PI / 4, 3)
        CreateEnt.CreateDimRadial(pt6, pos, -3, Nothing, ObjectId.Null)

        'Diametric
        Dim pt8 As Point3d = Calculation.PolarPoint(pt7, PI / 4, 4)
        ' Distances of 4 and −4 at the same angle from pt7 match the radius 4 given to the circle
        ' at pt7, giving opposite ends of a diameter.
        Dim pt9 As Point3d = Calculation.PolarPoint(pt7, PI / 4, -4)
        CreateEnt.CreateDimDiametric(pt8, pt9, 0, Nothing, ObjectId.Null)

        'OrdinateDimensioning
        CreateEnt.CreateDimOrdinate(pt7, New Vector3d(0, -10, 0), New Vector3d(10, 0, 0))
    End Sub

    ''' <summary>
    ''' Has no CommandMethod attribute, so it is not registered as a command. It prompts for an
    ''' entity and opens it for read inside a transaction that is never committed.
    ''' </summary>
    Public Shared Sub AddDynamicDimension()
        Dim promptOp As New PromptEntityOptions("")
        Dim us As PromptEntityResult = Util.AcadEditor.GetEntity(promptOp)
        If us.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Dim ent As Entity
            Try
                ent = CType(trans.GetObject(us.ObjectId, OpenMode.ForRead), Entity)
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.Message)
            End Try
        End Using
    End Sub

    <CommandMethod("MoveCircle")>
    Public Sub MoveCircle()
        Dim promptOp As New PromptEntityOptions(vbLf & "Select a circle:")
        ' The reject message is set before AddAllowedClass, which the editor requires. Passing
        ' True limits the pick to Circle objects exactly.
        promptOp.SetRejectMessage(vbLf & "Only a circle may be selected.")
        promptOp.AddAllowedClass(GetType(Circle), True)
        Dim us As PromptEntityResult = Util.AcadEditor.GetEntity(promptOp)
        ' Each prompt exits on a non-OK status, so the move only happens once all three inputs are
        ' given.
        If us.Status <> PromptStatus.OK Then Exit Sub
        Dim ptBase As PromptPointResult = Util.AcadEditor.GetPoint(vbLf & "Base point:")
        If ptBase.Status <> PromptStatus.OK Then Exit Sub
        Dim ptDest As PromptPointResult = Util.AcadEditor.GetPoint(vbLf & "Destination point:")
        If ptDest.Status <> PromptStatus.OK Then Exit Sub
        EntityModify.Move(us.ObjectId, ptBase.Value, ptDest.Value)
    End Sub

    <CommandMethod("GetEnts")>
    Public Sub GetEnts()
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim lt As LayerTable = CType(trans.GetObject(db.LayerTableId, OpenMode.ForRead),
                                                    LayerTable)
                ' The name is looked up in the layer table, so modelSpaceId ends up holding a
                ' layer's id, which is then compared with each entity's LayerId.
                If lt.Has("꿎桿") = False Then
                    Util.Output("뎠품暠近櫓灌관벵""꿎桿""暠꿔!")
                    Exit Sub
                End If
                Dim modelSpaceId As ObjectId = ObjectId.Null
                modelSpaceId = lt.Item("꿎桿")
                Dim bt As BlockTable = CType(trans.GetObject(db.BlockTableId, OpenMode.ForRead),
                                                    BlockTable)
                Dim btr As BlockTableRecord = CType(trans.GetObject(bt(BlockTableRecord.ModelSpace),
                                                        OpenMode.ForRead), BlockTableRecord)
                ' Every model-space entity is opened for write, but only Line objects on that
                ' layer are changed, to colour index 1.
                For Each id As ObjectId In btr
                    Dim ent As Entity = CType(trans.GetObject(id, OpenMode.ForWrite), Entity)
                    If ent.LayerId = modelSpaceId Then
                        If TypeOf ent Is Line Then
                            Dim lineEnt As Line = CType(ent, Line)
                            lineEnt.ColorIndex = 1
                        End If
                    End If
                Next
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.Message)
            Finally
                ' Commit sits in Finally, so it also runs after the early Exit Sub and after a
                ' caught exception. Any colours already changed are kept.
                trans.Commit()
            End Try
        End Using
    End Sub

End Class

Public Class Create3dSolid
    ''' <summary>
    ''' Captured once per instance, so it refers to whichever database was working when the class
    ''' was created.
    ''' </summary>
    Private db As Database = HostApplicationServices.WorkingDatabase

    <CommandMethod("AddBox")>
    Public Sub AddBox()
        Dim box As New Solid3d()
        ' The box measures 40 by 50 by 30. The displacement (100,100,100) then moves it before
        ' posting.
        box.CreateBox(40, 50, 30)
        Dim vec As New Vector3d(100, 100, 100)
        Dim mat As Matrix3d = Matrix3d.Displacement(vec)
        box.TransformBy(mat)
        CreateEnt.PostToModelSpace(box)
    End Sub

    <CommandMethod("AddCylinder")>
    Public Sub AddCylinder()
        Dim cy As New Solid3d()
        ' Equal bottom and top radii of 10 over a height of 30 give a frustum with straight sides,
        ' that is, a cylinder.
        cy.CreateFrustum(30, 10, 10, 10)
        CreateEnt.PostToModelSpace(cy)
    End Sub

    <CommandMethod("AddSpire")>
    Public Sub AddSpire()
        ' Each step turns by 2π/R (12° for R = 30) and rises H/R = 0.4. So one turn of 30 steps
        ' climbs 12, and DiscNum = 150 steps make 5 turns and a height of 60.
        Const R As Double = 30.0, D As Double = 3.0, H As Double = 12.0
        Dim AngleNum As Double = 5.0
        Dim DiscNum As Integer = CInt(AngleNum * R)
        Dim k As Double = 8 * Atan(1.0) / R

        Dim pts As New Point3dCollection
        For j As Integer = 0 To DiscNum
            Dim x As Double = R * Cos(j * 8 * Atan(1.0) / R)
            Dim y As Double = R * Sin(j * 8 * Atan(1.0) / R)
            Dim z As Double = j * H / R
            Dim pt As New Point3d(x, y, z)
            pts.Add(pt)
        Next
        Dim pln As New Polyline3d(Poly3dType.SimplePoly, pts, False)
        Dim pltId As ObjectId = CreateEnt.PostToModelSpace(pln)

        Dim x1 As Double = R
        Dim pt1 As New Point3d(x1, 0, 0)
        Dim vec As Vector3d = Vector3d.YAxis
        ' The profile sits at (R,0,0), where the helix starts. Its normal along Y follows the
        ' helix's initial direction, and D is its radius.
        Dim Circ As New Circle(pt1, vec, D)
        Dim bd As ObjectId = CreateEnt.CreateCircle(pt1, vec, D)
        Dim bdc As New ObjectIdCollection
        bdc.Add(bd)
        Dim rgId As ObjectIdCollection = CreateEnt.CreateRegion(bdc)

        Dim sd As Solid3d
        Using trans As Transaction = db.TransactionManager.StartTransaction
            Dim rg As Region = trans.GetObject(rgId(0), OpenMode.ForRead, True)
            Dim p3d As Polyline3d = trans.GetObject(pltId, OpenMode.ForRead)
            sd = New Solid3d
            ' The region is swept along the 3D polyline with a taper of 0, and only the resulting
            ' solid is posted.
            sd.ExtrudeAlongPath(rg, p3d, 0)
        End Using
        CreateEnt.PostToModelSpace(sd)
    End Sub

    <CommandMethod("RevolveEnt")>
    Public Sub RevolveEnt()
        Dim pts As New Point3dCollection
        ' The closed outline lies at x ≥ 15 in the XY plane, so revolving it a full 2π (8·Atan(1))
        ' about the Y axis through the origin leaves a central hole of radius 15.
        pts.Add(New Point3d(15, 0, 0)) : pts.Add(New Point3d(45, 0, 0))
        pts.Add(New Point3d(35, 9, 0)) : pts.Add(New Point3d(41, 18, 0))
        pts.Add(New Point3d(15, 18, 0))
        Dim p3d As New Polyline3d(Poly3dType.SimplePoly, pts, True)
        Dim p3dId As ObjectId = CreateEnt.PostToModelSpace(p3d)
        Dim idc As New ObjectIdCollection
        idc.Add(p3dId)
        Dim rgIds As ObjectIdCollection = CreateEnt.CreateRegion(idc)

        Using trans As Transaction = db.TransactionManager.StartTransaction
            Try
                Dim rg As Region = trans.GetObject(rgIds(0), OpenMode.ForRead, True)
                Dim sd As New Solid3d
                sd.Revolve(rg, Point3d.Origin, Vector3d.YAxis, 8 * Atan(1.0))
                CreateEnt.PostToModelSpace(sd)
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Has no CommandMethod attribute. Both boxes are 40 by 50 by 30, and one is shifted by half of
    ''' each side, (20,25,15), so the two overlap only partly.
    ''' </summary>
    Public Sub BooleanOperation()
        Dim box As New Solid3d()
        box.CreateBox(40, 50, 30)
        Dim cycle As New Solid3d()
        cycle.CreateBox(40, 50, 30)
        Dim boxvec As New Vector3d(20, 25, 15)
        Dim boxmat As Matrix3d = Matrix3d.Displacement(boxvec)
        box.TransformBy(boxmat)
        Dim boxid As ObjectId = CreateEnt.PostToModelSpace(box)
        Dim cycleid As ObjectId = CreateEnt.PostToModelSpace(cycle)

        Using trans As Transaction = db.TransactionManager.StartTransaction
            Try
                box = trans.GetObject(boxid, OpenMode.ForWrite)
                cycle = trans.GetObject(cycleid, OpenMode.ForWrite)
                ' The union merges the second solid into box, and the now redundant second entity
                ' is then erased. Commit in Finally keeps any changes even after a caught
                ' exception.
                box.BooleanOperation(BooleanOperationType.BoolUnite, cycle)
                cycle.Erase()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.Message)
            Finally
                trans.Commit()
            End Try
        End Using
    End Sub

End Class
