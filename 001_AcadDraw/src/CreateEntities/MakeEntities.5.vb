' Builds AutoCAD geometry and annotation: lightweight and 3D polylines, regular polygons,
' rectangles, a dimension style, chains of angular dimensions between lines, and yellow circle
' markers where chosen curves cross a hatch boundary. The Draw* functions build an entity, pass it
' to AddEntity and return the ObjectId it gives back. MakePLine and CreatePolygon instead return a
' Polyline that is not in any database, so the caller must add it. DrawPLine and MakePLine report
' through the ByRef flag fg whether vertex and layer setup succeeded. The two interactive subs
' prompt through the active document's editor and do their writes inside one transaction that is
' committed at the end.
Imports Autodesk.AutoCAD.EditorInput
Imports APPLICATION = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports DOCUMENT = Autodesk.AutoCAD.ApplicationServices.Document
Imports DATABASE = Autodesk.AutoCAD.DatabaseServices.Database
Imports TRANSACTION = Autodesk.AutoCAD.DatabaseServices.Transaction
Imports ID = Autodesk.AutoCAD.DatabaseServices.ObjectId
Imports EDITOR = Autodesk.AutoCAD.EditorInput.Editor
Imports Acad_Draw.CreateEntities
Imports Acad_Draw.Functions
Imports System
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Namespace CreateEntities
    Partial Public Class MakeEntities

        ''' <summary>
        ''' Each Point3d's Z is dropped because a lightweight Polyline stores only 2D vertices.
        ''' Bulges and widths are all zero, so every segment is straight.
        ''' </summary>
        Public Shared Function DrawPLine(pts() As Point3d, la As String, co As Integer, CLOSED As Boolean, ByRef fg As Integer) As ID
            Dim model As New Polyline(pts.Length)
            Try
                For i As Integer = 0 To pts.Length - 1 Step 1
                    model.AddVertexAt(i, New Point2d(pts(i).X, pts(i).Y), 0.0, 0.0, 0.0)
                Next
                ' A co of zero or less leaves the entity's default color untouched, so callers
                ' pass 0 to skip coloring.
                If co > 0 Then model.ColorIndex = co
                model.Visible = True
                model.Closed = CLOSED
                ' Assigning a layer name that is not in the drawing throws, and that lands in the
                ' Catch below. That failure is what the message box reports.
                model.Layer = la
            Catch ex As System.Exception
                MsgBox("레이어가 없습니다.")
                ' fg is 0 and Nothing is returned when vertex or layer setup throws, and fg is 1 on
                ' success.
                fg = 0
                Exit Function
            End Try
            fg = 1
            ' The entity reaches AddEntity only after setup succeeded, so a failed call adds
            ' nothing to the drawing.
            Dim object_id As ID = AddEntity(model)
            Return object_id

        End Function

        ''' <summary>
        ''' The points are only read, even though they are passed ByRef. The polyline is a
        ''' SimplePoly and the False argument leaves it open.
        ''' </summary>
        Public Shared Function Draw3dPolyline(ByRef points As Point3dCollection, la As String, co As Integer) As ID

            Dim pline3d As Polyline3d
            ' Now create a 3d polyline from the point collection
            pline3d = New Polyline3d(Poly3dType.SimplePoly, points, False)
            If co > 0 Then pline3d.ColorIndex = co
            ' There is no Try here, so an unknown layer name raises to the caller instead of
            ' setting a flag.
            pline3d.Layer = la
            Dim object_id As ID = AddEntity(pline3d)
            Return object_id

        End Function

        ''' <summary>
        ''' pl is used late-bound as a two-dimensional array. Each row k supplies X in column 0 and
        ''' Y in column 1, and UBound(pl, 1) is the last row. For example, a 3x2 array gives three
        ''' vertices.
        ''' </summary>
        Public Shared Function MakePLine(pl As Object, la As String, co As Integer, CLOSED As Boolean, ByRef fg As Integer) As Polyline
            Dim pts As New Point2dCollection
            For k As Integer = 0 To UBound(pl, 1)
                pts.Add(New Point2d(pl(k, 0), pl(k, 1)))
            Next
            ' The ByRef fg flows straight through to the Point2dCollection overload, so the caller
            ' sees its success or failure value.
            Return MakePLine(pts, la, co, CLOSED, fg)
        End Function

        ''' <summary>
        ''' The setup matches DrawPLine, except that the layer is assigned before the color. The
        ''' Polyline is returned unattached rather than added.
        ''' </summary>
        Public Shared Function MakePLine(pts As Point2dCollection, la As String, co As Integer, CLOSED As Boolean, ByRef fg As Integer) As Polyline
            Dim model As New Polyline(pts.Count)
            Try
                For i As Integer = 0 To pts.Count - 1 Step 1
                    model.AddVertexAt(i, pts(i), 0.0, 0.0, 0.0)
                Next
                model.Layer = la
                If co > 0 Then model.ColorIndex = co
                model.Visible = True
                model.Closed = CLOSED

            Catch ex As System.Exception
                MsgBox("레이어가 없습니다.")
                fg = 0
                ' Exit Function leaves the return value unset, so a failure returns Nothing
                ' together with fg = 0.
                Exit Function
            End Try
            fg = 1
            MakePLine = model
        End Function


        ''' <summary>
        ''' StartAngle is added directly to the radian vertex angles, so it is in radians. rotation
        ''' is applied afterwards about the Z axis through ptCenter.
        ''' </summary>
        Public Shared Function CreatePolygon(ptCenter As Point3d, number As Integer, radius As Double, rotation As Double, width As Double, Optional StartAngle As Double = 0) As Polyline

            Dim PTS As New Point2dCollection
            Dim pt As Point2d
            Dim dang As Double
            dang = 2 * Math.PI / number
            If number Mod 2 = 0 Then
                For i As Integer = 0 To number - 1
                    ' Even counts start half a step past straight up, which makes the top edge
                    ' horizontal. For number = 4, dang is 90°, so the vertices fall at 135°, 225°,
                    ' 315° and 45°, and the 45°–135° edge is flat on top.
                    pt = New Point2d(ptCenter.X + radius * Math.Cos(i * dang + dang / 2 + PI / 2 + StartAngle), ptCenter.Y + radius * Math.Sin(i * dang + dang / 2 + PI / 2 + StartAngle))
                    PTS.Add(pt)
                    pt = Nothing
                Next
            Else
                For i As Integer = 0 To number - 1
                    ' Odd counts put the first vertex straight up at 90°. For number = 3, the
                    ' vertices fall at 90°, 210° and 330°, giving a triangle with its apex on top.
                    pt = New Point2d(ptCenter.X + radius * Math.Cos(i * dang + PI / 2 + StartAngle), ptCenter.Y + radius * Math.Sin(i * dang + PI / 2 + StartAngle))
                    PTS.Add(pt)
                    pt = Nothing
                Next
            End If

            ' The polygon goes on layer "0" with color index 256, which is ByLayer. The literal 0
            ' passed for fg is a temporary copy, so its success value is discarded.
            Dim poly As Polyline = MakePLine(PTS, "0", 256, True, 0)
            ' The rotation is applied to the finished vertices rather than folded into the angle
            ' formula.
            poly.TransformBy(Matrix3d.Rotation(rotation, Vector3d.ZAxis, ptCenter))
            ' ConstantWidth gives every segment the same start and end width.
            poly.ConstantWidth = width
            Return poly
        End Function

        Public Shared Function DrawRectangle(x1 As Double, y1 As Double, x2 As Double, y2 As Double, la As String, co As Integer) As ObjectId

            Dim pl As New Polyline()

            ' Appending at NumberOfVertices always adds to the end. The corners run (x1,y1),
            ' (x1,y2), (x2,y2), (x2,y1): for 0,0 to 10,5 that is (0,0), (0,5), (10,5), (10,0).
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0.0, 0.0, 0.0)
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y2), 0.0, 0.0, 0.0)
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x2, y2), 0.0, 0.0, 0.0)
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x2, y1), 0.0, 0.0, 0.0)

            pl.Closed = True
            pl.Layer = la
            If co > 0 Then pl.ColorIndex = co
            'Add pline to current space database
            Dim object_id As ObjectId = AddEntity(pl)
            Return object_id
        End Function

        Public Shared Function DrawRectangle(pt1 As Point2d, pt2 As Point2d, la As String, co As Integer) As ObjectId

            '//rectangle
            Dim pl As New Polyline()

            ' This overload walks the corners in the other direction: (pt1.X,pt1.Y),
            ' (pt2.X,pt1.Y), (pt2.X,pt2.Y), (pt1.X,pt2.Y). Code that depends on vertex order must
            ' account for this difference.
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(pt1.X, pt1.Y), 0.0, 0.0, 0.0)
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(pt2.X, pt1.Y), 0.0, 0.0, 0.0)
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(pt2.X, pt2.Y), 0.0, 0.0, 0.0)
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(pt1.X, pt2.Y), 0.0, 0.0, 0.0)

            pl.Closed = True
            pl.Layer = la
            If co > 0 Then pl.ColorIndex = co
            'Add pline to current space database
            Dim object_id As ObjectId = AddEntity(pl)
            Return object_id

        End Function

        ''' <summary>
        ''' The function returns the ObjectId of the style named dimstName, creating it when the
        ''' name is absent. Only a newly created style becomes the database's current dimension
        ''' style.
        ''' </summary>
        Public Shared Function DrawDimSt(dimstName As String, blkArrow As String) As ObjectId

            Dim bd As Boolean
            Dim objects_id As ObjectId
            Dim bt As BlockTable
            Dim btnew As DimStyleTableRecord
            Dim ourDb As DATABASE
            Dim dimstyle As DimStyleTableRecord
            Dim dimstyles As DimStyleTable
            Dim blk As ObjectId
            ourDb = HostApplicationServices.WorkingDatabase
            Dim Tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = ourDb.TransactionManager

            ' DIMBLK is set on the active document before the transaction starts, whether or not a
            ' style ends up being created.
            APPLICATION.SetSystemVariable("DIMBLK", blkArrow)
            ' Start a transaction to open the dimstyles
            Using Tr As Autodesk.AutoCAD.DatabaseServices.Transaction = Tm.StartTransaction()

                dimstyles = CType(Tr.GetObject(ourDb.DimStyleTableId, OpenMode.ForWrite), DimStyleTable)

                bd = dimstyles.Has(dimstName)
                If bd = True Then
                    objects_id = dimstyles.Item(dimstName)
                    ' Has can find a record that has been erased. Such a record is reopened with
                    ' the openErased argument set to True, and Erase(False) restores it instead of
                    ' adding a duplicate name.
                    bd = objects_id.IsErased
                    If bd = True Then
                        dimstyle = CType(Tr.GetObject(objects_id, OpenMode.ForWrite, True), DimStyleTableRecord)
                        dimstyle.Erase(False)
                    End If
                Else
                    bt = Tr.GetObject(ourDb.BlockTableId, OpenMode.ForRead, False)
                    ' The arrow block must already exist in the block table, because the indexer
                    ' throws for an unknown name.
                    blk = bt(blkArrow)

                    btnew = New DimStyleTableRecord
                    btnew.Name = dimstName

                    'Associate our Arrow... 
                    btnew.Dimblk = blk

                    ' The same block is used for the general arrow and both individual arrows, so
                    ' every arrowhead of the style matches.
                    btnew.Dimblk1 = blk
                    btnew.Dimblk2 = blk

                    dimstyles.UpgradeOpen()
                    objects_id = dimstyles.Add(btnew)
                    Tr.AddNewlyCreatedDBObject(btnew, True)
                    ' The Id returned by Add is also made the current dimension style for this
                    ' database.
                    ourDb.Dimstyle = objects_id
                End If
                ' Commit our changes
                Tr.Commit()
            End Using
            Return objects_id
        End Function

        ''' <summary>
        ''' This is an instance Sub. The first pick fixes the base line, and each following pick
        ''' adds one angular dimension measured from that base line.
        ''' </summary>
        Public Sub DrawAngDim()
            Dim db As Database
            Dim doc As Document = APPLICATION.DocumentManager.MdiActiveDocument
            Dim ed As Editor = doc.Editor
            db = HostApplicationServices.WorkingDatabase

            Dim line_object_id As ObjectId
            Dim peo As New PromptEntityOptions(vbCrLf & "Select base line then select other in counterclockwise order: ")
            peo.SetRejectMessage(vbCrLf & "Only Lines may be selected.")
            peo.AddAllowedClass(GetType(Line), True)
            Dim per As PromptEntityResult = ed.GetEntity(peo)
            If (per.Status <> PromptStatus.OK) Then
                Exit Sub
            End If
            line_object_id = per.ObjectId
            Using tx As Transaction = db.TransactionManager.StartTransaction
                Dim refln As Line = tx.GetObject(line_object_id, OpenMode.ForRead)
                Dim vec1 As Vector3d = refln.EndPoint - refln.StartPoint
                Dim cs As CoordinateSystem3d = ed.CurrentUserCoordinateSystem.CoordinateSystem3d
                Dim pl As New Plane(cs.Origin, cs.Xaxis, cs.Yaxis)
                ' AngleOnPlane measures the start-to-end direction in the current UCS plane, and
                ' the result is converted to degrees. Reversing a line's drawing direction
                ' therefore changes its angle by 180°.
                Dim dbase_angle1 As Double = (vec1.AngleOnPlane(pl) / Math.PI * 180)
                peo = New PromptEntityOptions(vbCrLf & "Select the next line: ")
                peo.SetRejectMessage(vbCrLf & "Only Lines may be selected.")
                peo.AddAllowedClass(GetType(Line), True)
                ' With AllowNone, pressing Enter returns PromptStatus.None, which ends the loop
                ' through the Until condition. Any other non-OK status leaves through Exit Do.
                ' Either way the dimensions already added are committed.
                peo.AllowNone = True

                Dim btr As BlockTableRecord
                Dim next_object_id As ObjectId
                Dim entn As Line
                Dim sngOffset As Double = 0
                Dim angles_diff As Double
                Dim vec2 As Vector3d
                Dim dbase_angle2 As Double

                Do
                    per = ed.GetEntity(peo)
                    If (per.Status <> PromptStatus.OK) Then
                        Exit Do
                    End If
                    next_object_id = per.ObjectId
                    btr = tx.GetObject(db.CurrentSpaceId, OpenMode.ForWrite, False)
                    entn = tx.GetObject(next_object_id, OpenMode.ForRead)
                    If Not entn Is Nothing Then
                        Dim pts As New Point3dCollection
                        ' ExtendBoth intersects the infinite extensions of the two lines, so they
                        ' do not have to touch. Parallel lines give no point, and the line is then
                        ' skipped without advancing the offset.
                        refln.IntersectWith(entn, Intersect.ExtendBoth, pl, pts, 1, 1)
                        If pts.Count = 0 Then Continue Do
                        vec2 = entn.EndPoint - entn.StartPoint
                        dbase_angle2 = (vec2.AngleOnPlane(pl) / Math.PI * 180)
                        angles_diff = (dbase_angle2 - dbase_angle1)
                        If angles_diff < 0 Then angles_diff = 360 + angles_diff
                        Dim pt As Point3d = New Point3d(pts(0).X, pts(0).Y, pts(0).Z)
                        ' The degree angles go through dtr to PolarPoint. The extension points lie
                        ' along each line's direction from the intersection, at 3500 plus the
                        ' running offset.
                        Dim vector_pt As Point3d = PolarPoint(pt, dtr(dbase_angle1), 3500 + sngOffset)
                        Dim vector_pt2 As Point3d = PolarPoint(pt, dtr(dbase_angle2), 3500 + sngOffset)
                        ' The first extension point also serves as the arc point. The empty text
                        ' string means the measured value is shown, and the dimension uses the
                        ' database's current style.
                        Dim Angular As New Point3AngularDimension(pt,
                             vector_pt,
                             vector_pt2,
                             vector_pt,
                             "",
                             db.Dimstyle)
                        btr.AppendEntity(Angular)
                        db.TransactionManager.AddNewlyCreatedDBObject(Angular, True)
                    End If
                    ' Each successful dimension pushes the next one 500 units farther out, for
                    ' example 3500, then 4000, then 4500, so the arcs do not overlap.
                    sngOffset += 500
                Loop Until (per.Status = PromptStatus.None)
                tx.Commit()
            End Using
        End Sub


        ''' <summary>
        ''' This is an instance Sub. It marks every point where a chosen curve on layer "0" crosses
        ''' the first boundary loop of a picked hatch.
        ''' </summary>
        Public Sub IntersectHatchWithCurves()

            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = APPLICATION.DocumentManager.MdiActiveDocument
            Dim ed As EDITOR = doc.Editor
            Dim dbase As DATABASE = doc.Database

            Using tr As Transaction = dbase.TransactionManager.StartTransaction()
                Try
                    Dim btr As BlockTableRecord = tr.GetObject(dbase.CurrentSpaceId, OpenMode.ForWrite, False)
                    Dim ent As Entity
                    Dim hat As Hatch
                    Dim loop1 As HatchLoop
                    Dim peo As New PromptEntityOptions(vbLf & "Select a hatch: ")
                    peo.SetRejectMessage("Select hatch only!")
                    peo.AddAllowedClass(GetType(Hatch), True)
                    Dim acres As PromptEntityResult = doc.Editor.GetEntity(peo)
                    If acres.Status <> PromptStatus.OK Then
                        ' Leaving here disposes the transaction without Commit. Nothing has been
                        ' added at this point, so the drawing is unchanged.
                        Exit Sub
                    End If
                    ent = TryCast(tr.GetObject(acres.ObjectId, OpenMode.ForRead, False), Entity)
                    hat = TryCast(ent, Hatch)
                    If hat Is Nothing Then
                        Autodesk.AutoCAD.ApplicationServices.Core.Application.ShowAlertDialog("No luck, mate...")
                        Exit Sub
                    End If
                    ' Only loop 0 is examined, so the other boundary loops of the hatch are
                    ' ignored.
                    loop1 = hat.GetLoopAt(0)

                    Dim hatch_boundary_poly As New Polyline
                    ' Create polyline with arc segments to display
                    If loop1.IsPolyline Then
                        Dim bulges As New DoubleCollection()
                        Dim vertices As New Autodesk.AutoCAD.Geometry.Point2dCollection()
                        Dim bvc As BulgeVertexCollection = loop1.Polyline
                        Dim i As Integer
                        For i = 0 To bvc.Count - 1
                            Dim bv As BulgeVertex = DirectCast(bvc(i), BulgeVertex)
                            bulges.Add(bv.Bulge)
                            vertices.Add(bv.Vertex)
                        Next
                        ' The boundary is rebuilt as an in-memory Polyline, keeping each vertex's
                        ' bulge so arc segments stay arcs. It is never added to the database.
                        hatch_boundary_poly = New Polyline(bvc.Count)

                        For i = 0 To vertices.Count - 1
                            hatch_boundary_poly.AddVertexAt(i, vertices(i), bulges(i), 0, 0)
                        Next
                    End If

                    Dim filList(1) As TypedValue
                    ' The filter accepts only arcs, circles, lines, lightweight polylines and
                    ' splines, and only those on layer "0".
                    filList(0) = New TypedValue(DxfCode.Start, "arc,circle,line,lwpolyline,spline")
                    filList(1) = New TypedValue(DxfCode.LayerName, "0")
                    Dim SelFilter As New SelectionFilter(filList)
                    Dim SelOpts As New PromptSelectionOptions
                    SelOpts.MessageForRemoval = vbLf & "wrong object selected!"
                    SelOpts.MessageForAdding = vbLf & "Select curves separately one by another: "
                    Dim SelRes As PromptSelectionResult = ed.GetSelection(SelOpts, SelFilter)
                    Dim selected As Integer = 0
                    If SelRes.Status = PromptStatus.OK Then
                        Dim idarray() As ObjectId = SelRes.Value.GetObjectIds()
                        selected = idarray.Length
                        ed.WriteMessage(vbLf & "Selected:    " & selected.ToString)
                    Else
                        ed.WriteMessage(vbLf & "Bad selection")
                        Exit Sub
                    End If
                    For Each selObj As SelectedObject In SelRes.Value
                        Dim currentEntity As DBObject = tr.GetObject(selObj.ObjectId, OpenMode.ForRead)
                        Dim crv As Curve = TryCast(currentEntity, Curve)

                        If currentEntity.ObjectId <> hatch_boundary_poly.ObjectId Then
                            Dim points As New Point3dCollection()
                            ' OnBothOperands reports only points that lie on both the boundary and
                            ' the curve, without extending either one.
                            hatch_boundary_poly.IntersectWith(crv, Intersect.OnBothOperands, points, Nothing, Nothing)
                            If points.Count > 0 Then
                                For Each point As Point3d In points
                                    ' Mark the intersection with a circle
                                    Dim ccc As New Circle(point, Vector3d.ZAxis, 0.5)

                                    btr.AppendEntity(ccc)
                                    tr.AddNewlyCreatedDBObject(ccc, True)
                                    ' The color can be set after registration because the new
                                    ' circle is still open for write within the transaction.
                                    ccc.ColorIndex = 2
                                Next
                            End If
                        End If
                    Next
                    tr.Commit()
                Catch ex As System.Exception
                    ' An exception skips Commit, so the markers created before it are discarded
                    ' and only the message and stack trace appear on the command line.
                    ed.WriteMessage(vbLf & ex.Message & vbLf & ex.StackTrace)
                Finally
                End Try
            End Using
        End Sub
    End Class

End Namespace
