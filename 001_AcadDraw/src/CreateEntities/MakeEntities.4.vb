' Creates drawing objects in the active AutoCAD document: block references with filled-in
' attributes on a named layout, lines, and lightweight polylines in model space or paper space.
' The two block methods open, commit or abort their own transaction. The line and polyline methods
' build the entity in memory, then pass it to AddEntity or AddEntityPaperspae and return the
' ObjectId that call gives back. A color index only takes effect when it is above zero. Polyline
' methods report through the ByRef fg flag whether building the entity got past its Try block, and
' MakeRectangle returns a polyline that is not yet in any database.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace CreateEntities
Partial Public Class MakeEntities

    ''' <summary>
    ''' Inserts the block definition named BlockName as a new reference at insPt on the layout named
    ''' LayoutName, on layer la, and fills each attribute whose tag is a key in lst with that key's
    ''' value. Nothing is added if the layout or block definition cannot be found.
    ''' </summary>
    Public Shared Sub BlockExistModifyinLayout(LayoutName As String, BlockName As String, insPt As Point3d, la As String, lst As Dictionary(Of String, String))

        ' This runs before acTr starts, so nothing it does is undone when acTr is aborted or
        ' rolled back below.
        Dim lyId As ObjectId = CreateNewLayer(la, 256)
        ' Get the current document and database
        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        ' Start a transaction
        Using acTr As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acEd As Editor = acDoc.Editor
            Dim blockId As ObjectId
            Dim blockName__1 As String
            Dim acBlkTbl As BlockTable
            Dim layoutBtrId As ObjectId
            Dim layoutBtr As BlockTableRecord
            Dim layoutId As ObjectId
            Dim lm As LayoutManager
            Dim layout As Layout
            Dim blkRef As BlockReference
            Dim acBlkTblRec As BlockTableRecord
            Dim Eid As ObjectId
            Dim Ent As Entity
            Try
                lm = LayoutManager.Current
                'Open the layout block table record for write
                layoutId = lm.GetLayoutId(LayoutName)
                ' An unknown layout name gives a null id; the method leaves quietly, and the Using
                ' block still disposes the transaction.
                If layoutId.IsNull Then
                    acTr.Abort()
                    Exit Sub
                End If

                layout = acTr.GetObject(layoutId, OpenMode.ForWrite, False)
                layoutBtrId = layout.BlockTableRecordId
                ' The third argument allows the record to be opened even if it is marked erased.
                layoutBtr = acTr.GetObject(layoutBtrId, OpenMode.ForWrite, True)

                blockId = New ObjectId()
                ' Open the Block table for read
                acBlkTbl = acTr.GetObject(acCurDb.BlockTableId, OpenMode.ForRead, True)
                blockName__1 = BlockName
                ' A missing block name falls through to the Else branch, which aborts without
                ' adding anything.
                If acBlkTbl.Has(blockName__1) Then
                    blockId = acBlkTbl(blockName__1)

                    ' Create and add a new block reference to the layout 
                    blkRef = New BlockReference(insPt, blockId) '// block insertion point 
                    blkRef.LayerId = lyId
                    ' The reference gets its owner here, before any attribute is attached to it or
                    ' it is registered with the transaction.
                    layoutBtr.AppendEntity(blkRef)

                    acBlkTblRec = acTr.GetObject(blockId, OpenMode.ForRead)
                    'Iterate block definition and find all attribute definitions.
                    If acBlkTblRec.HasAttributeDefinitions Then

                        ' Walks every entity in the definition; entities that are not attribute
                        ' definitions are skipped, so each definition yields exactly one attribute
                        ' reference.
                        For Each Eid In acBlkTblRec
                            Ent = acTr.GetObject(Eid, OpenMode.ForRead)
                            If TypeOf Ent Is AttributeDefinition Then

                                Dim attDef As AttributeDefinition = CType(Ent, AttributeDefinition)

                                ' Create a new AttributeReference 
                                Dim attRef As New AttributeReference()
                                With attRef
                                    ' SetAttributeFromBlock applies the full block transform. The
                                    ' Position line below then sets the position again using the
                                    ' same block transform.
                                    .SetPropertiesFrom(attDef)
                                    .Visible = attDef.Visible
                                    .SetAttributeFromBlock(attDef, blkRef.BlockTransform)
                                    ' Example: with the base point at the origin, a definition at
                                    ' (2,1) inserted at (100,50) gives an attribute at (102,51).
                                    .Position = attDef.Position.TransformBy(blkRef.BlockTransform)
                                    ' The reference is built with no rotation or scale, so its
                                    ' BlockTransform is a pure translation, and copying Height and
                                    ' Rotation straight from the definition agrees with what the
                                    ' transform would give.
                                    .Height = attDef.Height
                                    .HorizontalMode = attDef.HorizontalMode
                                    .VerticalMode = attDef.VerticalMode
                                    .Rotation = attDef.Rotation
                                    .Tag = attDef.Tag
                                    ' Tags are matched with lst's own key comparison; tags with no
                                    ' key keep the text the earlier calls set, and keys with no
                                    ' matching tag are ignored.
                                    If lst.ContainsKey(.Tag) Then
                                        .FieldLength = attDef.FieldLength
                                        .TextString = lst(.Tag)
                                    End If
                                End With

                                ' Add the attribute reference to the block reference 
                                blkRef.AttributeCollection.AppendAttribute(attRef)
                                ' Add the attribute reference to the transaction 
                                acTr.AddNewlyCreatedDBObject(attRef, True)
                            End If
                        Next
                    End If

                    ' Add the new object to the transaction 
                    ' so it can be viewed/edited.
                    acTr.AddNewlyCreatedDBObject(blkRef, True)
                    ' Marking the graphics modified and then flushing redraws the new reference
                    ' before the commit.
                    blkRef.RecordGraphicsModified(True)
                    ' Save the changes
                    acTr.TransactionManager.QueueForGraphicsFlush()
                    acDoc.TransactionManager.FlushGraphics()
                    ' This is the only commit, so the reference and its attributes are saved only
                    ' when the whole block path succeeds.
                    acTr.Commit()
                Else
                    ' Aborting discards the reference already appended to the layout record.
                    acTr.Abort()
                End If
            Catch ex As System.Exception
                ' Errors are only written to the command line; the uncommitted transaction is
                ' rolled back when the Using block disposes it, and the caller is not told.
                acEd.WriteMessage(ex.ToString)
            End Try

        End Using

    End Sub


    ''' <summary>
    ''' Runs the same steps as BlockExistModifyinLayout, statement for statement; a change to one
    ''' should be made to the other so both keep placing blocks the same way.
    ''' </summary>
    Public Shared Sub BlockExistInsertinLayout(LayoutName As String, BlockName As String, insPt As Point3d, la As String, lst As Dictionary(Of String, String))

        Dim lyId As ObjectId = CreateNewLayer(la, 256)
        ' Get the current document and database
        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        ' Start a transaction
        Using acTr As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acEd As Editor = acDoc.Editor
            Dim blockId As ObjectId
            Dim blockName__1 As String
            Dim acBlkTbl As BlockTable
            Dim layoutBtrId As ObjectId
            Dim layoutBtr As BlockTableRecord
            Dim layoutId As ObjectId
            Dim lm As LayoutManager
            Dim layout As Layout
            Dim blkRef As BlockReference
            Dim acBlkTblRec As BlockTableRecord
            Dim Eid As ObjectId
            Dim Ent As Entity
            Try
                lm = LayoutManager.Current
                'Open the layout block table record for write
                layoutId = lm.GetLayoutId(LayoutName)
                If layoutId.IsNull Then
                    acTr.Abort()
                    Exit Sub
                End If

                layout = acTr.GetObject(layoutId, OpenMode.ForWrite, False)
                layoutBtrId = layout.BlockTableRecordId
                layoutBtr = acTr.GetObject(layoutBtrId, OpenMode.ForWrite, True)

                blockId = New ObjectId()
                ' Open the Block table for read
                acBlkTbl = acTr.GetObject(acCurDb.BlockTableId, OpenMode.ForRead, True)
                blockName__1 = BlockName
                If acBlkTbl.Has(blockName__1) Then
                    blockId = acBlkTbl(blockName__1)

                    ' Create and add a new block reference to the layout 
                    blkRef = New BlockReference(insPt, blockId) '// block insertion point 
                    blkRef.LayerId = lyId
                    layoutBtr.AppendEntity(blkRef)

                    acBlkTblRec = acTr.GetObject(blockId, OpenMode.ForRead)
                    'Iterate block definition and find all attribute definitions.
                    If acBlkTblRec.HasAttributeDefinitions Then

                        For Each Eid In acBlkTblRec
                            Ent = acTr.GetObject(Eid, OpenMode.ForRead)
                            If TypeOf Ent Is AttributeDefinition Then

                                Dim attDef As AttributeDefinition = CType(Ent, AttributeDefinition)

                                ' Create a new AttributeReference 
                                Dim attRef As New AttributeReference()
                                With attRef
                                    .SetPropertiesFrom(attDef)
                                    .Visible = attDef.Visible
                                    .SetAttributeFromBlock(attDef, blkRef.BlockTransform)
                                    ' The transform maps the block's base point onto insPt: with
                                    ' base point (1,1), a definition at (2,1) inserted at (100,50)
                                    ' lands at (101,50).
                                    .Position = attDef.Position.TransformBy(blkRef.BlockTransform)
                                    .Height = attDef.Height
                                    .HorizontalMode = attDef.HorizontalMode
                                    .VerticalMode = attDef.VerticalMode
                                    .Rotation = attDef.Rotation
                                    .Tag = attDef.Tag
                                    ' Only matching tags get FieldLength and TextString from this
                                    ' branch.
                                    If lst.ContainsKey(.Tag) Then
                                        .FieldLength = attDef.FieldLength
                                        .TextString = lst(.Tag)
                                    End If
                                End With

                                ' Add the attribute reference to the block reference 
                                blkRef.AttributeCollection.AppendAttribute(attRef)
                                ' Add the attribute reference to the transaction 
                                acTr.AddNewlyCreatedDBObject(attRef, True)
                            End If
                        Next
                    End If

                    ' Add the new object to the transaction 
                    ' so it can be viewed/edited.
                    acTr.AddNewlyCreatedDBObject(blkRef, True)
                    blkRef.RecordGraphicsModified(True)
                    ' Save the changes
                    acTr.TransactionManager.QueueForGraphicsFlush()
                    acDoc.TransactionManager.FlushGraphics()
                    acTr.Commit()
                Else
                    acTr.Abort()
                End If
            Catch ex As System.Exception
                ' The exception text goes to the editor and the transaction is rolled back on
                ' dispose, as in the method above.
                acEd.WriteMessage(ex.ToString)
            End Try

        End Using

    End Sub


    ''' <summary>
    ''' Passing la before CInt(co) selects the overload with the string before the integer; CInt of
    ''' Nothing gives 0, so no color is set, and a value that cannot be converted throws.
    ''' </summary>
    Public Shared Function DrawLine(x1 As Double, y1 As Double, x2 As Double, y2 As Double, co As Object, la As String) As ObjectId

        Dim pt0 As New Point3d(x1, y1, 0)
        Dim pt1 As New Point3d(x2, y2, 0)
        Dim retO As ObjectId
        retO = DrawLine(pt0, pt1, la, CInt(co))
        Return retO
    End Function
    ''' <summary>
    ''' Same result as the overload that takes la before co; only the parameter order differs, so
    ''' the argument types decide which one is called.
    ''' </summary>
    Public Shared Function DrawLine(startpt As Point3d, endpt As Point3d, co As Integer, la As String) As ObjectId

        Dim retO As ObjectId
        Dim lObj As Line = New Line(startpt, endpt)
        ' Zero or a negative value leaves the line's color as constructed.
        If co > 0 Then
            lObj.ColorIndex = co
        End If
        lObj.Visible = True
        lObj.Layer = la
        ' The id comes straight from AddEntity, so whatever that call returns on failure is what
        ' the caller sees.
        retO = AddEntity(lObj)
        Return retO
    End Function

    Public Shared Function DrawLine(startpt As Point3d, endpt As Point3d, co As Integer, la As String, matrix As Matrix3d) As ObjectId

        Dim retO As ObjectId
        Dim lObj As Line = New Line(startpt, endpt)
        ' The matrix is applied to the endpoints before color and layer are set: a translation by
        ' (5,0,0) moves (0,0,0)-(10,0,0) to (5,0,0)-(15,0,0).
        lObj.TransformBy(matrix)
        If co > 0 Then
            lObj.ColorIndex = co
        End If
        lObj.Visible = True
        lObj.Layer = la
        retO = AddEntity(lObj)
        Return retO
    End Function
    Public Shared Function DrawLine(startpt As Point3d, endpt As Point3d, la As String, co As Integer) As ObjectId

        Dim retO As ObjectId
        Dim lObj As Line = New Line(startpt, endpt)
        If co > 0 Then
            lObj.ColorIndex = co
        End If
        lObj.Visible = True
        lObj.Layer = la
        retO = AddEntity(lObj)
        Return retO
    End Function

    ''' <summary>
    ''' Same as the model-space overload except the line goes through AddEntityPaperspae.
    ''' </summary>
    Public Shared Function DrawLinePaper(startpt As Point3d, endpt As Point3d, la As String, co As Integer) As ObjectId

        Dim retO As ObjectId
        Dim lObj As Line = New Line(startpt, endpt)
        If co > 0 Then
            lObj.ColorIndex = co
        End If
        lObj.Visible = True
        lObj.Layer = la
        retO = AddEntityPaperspae(lObj)
        Return retO
    End Function

    ''' <summary>
    ''' Corners go (x1,y1), (x1,y2), (x2,y2), (x2,y1): for (0,0,10,5) that is (0,0), (0,5), (10,5),
    ''' (10,0). Closing adds the fourth side, and the caller must add the polyline to a database.
    ''' </summary>
    Public Shared Function MakeRectangle(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Polyline
        Dim rObj As New Polyline()

        rObj.AddVertexAt(rObj.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
        rObj.AddVertexAt(rObj.NumberOfVertices, New Point2d(x1, y2), 0, 0, 0)
        rObj.AddVertexAt(rObj.NumberOfVertices, New Point2d(x2, y2), 0, 0, 0)
        rObj.AddVertexAt(rObj.NumberOfVertices, New Point2d(x2, y1), 0, 0, 0)
        rObj.Closed = True
        Return rObj
    End Function

    ''' <summary>
    ''' Expects pl to be a two-dimensional array whose rows hold X in column 0 and Y in column 1.
    ''' </summary>
    Public Shared Function DrawPLine(pl As Object, la As String, co As Integer, CLOSED As Boolean, ByRef fg As Integer, Optional ByRef spline As Short = 0) As ObjectId
        Dim PC As New Point2dCollection
        ' UBound reads the first dimension, so an array with rows 0 to 2 gives three vertices; a
        ' missing column 1 throws out of this loop.
        For x As Integer = 0 To UBound(pl)
            PC.Add(New Point2d(CDbl(pl(x, 0)), CDbl(pl(x, 1))))

        Next
        ' The final 0 is passed as the elevation, so these polylines always sit at elevation 0.
        Dim lID As ObjectId = DrawPLine(PC, la, co, CLOSED, fg, 0)
        If fg = 0 Then

            ' Nothing converts to the default ObjectId, which is the null id, so failure looks the
            ' same as the result of Exit Function in the called overload.
            Return Nothing
        Else : Return lID
        End If
    End Function

    ''' <summary>
    ''' Builds a lightweight polyline from 2D points, with bulge and widths of 0 at every vertex, at
    ''' the given elevation, and adds it through AddEntity.
    ''' </summary>
    Public Shared Function DrawPLine(pts As Point2dCollection, la As String, Optional co As Integer = 0, Optional CLOSED As Boolean = False, Optional ByRef fg As Integer = 0, Optional elevation As Double = 0) As ObjectId
        '---create Pline---
        Dim pv As New Polyline(pts.Count)
        ' Any exception from adding vertices or setting properties, including the layer
        ' assignment, is caught here.
        Try
            For i As Integer = 0 To pts.Count - 1
                pv.AddVertexAt(i, pts(i), 0, 0, 0)
            Next
            If co > 0 Then
                pv.ColorIndex = co
            End If

            pv.Visible = True
            pv.Closed = CLOSED
            pv.Elevation = elevation
            pv.Layer = la
        Catch ex As System.Exception
            ' On failure a message box is shown, fg is set to 0, and Exit Function returns the
            ' default ObjectId without adding the entity.
            MsgBox("레이어가 없습니다.")
            fg = 0
            Exit Function
        End Try
        ' fg becomes 1 after the layer is assigned and before the entity is added. A failure in
        ' adding the entity is outside the Try.
        fg = 1
        Dim lID As ObjectId = AddEntity(pv)
        Return lID

    End Function

    ''' <summary>
    ''' Same construction as the Point2dCollection overload of DrawPLine, but the polyline goes to
    ''' AddEntityPaperspae, and co, CLOSED and fg have no defaults.
    ''' </summary>
    Public Shared Function DrawPLinePaperspace(pts As Point2dCollection, la As String, co As Integer, CLOSED As Boolean, ByRef fg As Integer, Optional elevation As Double = 0) As ObjectId
        '---create Pline---
        Dim pv As New Polyline(pts.Count)
        Try
            For i As Integer = 0 To pts.Count - 1
                pv.AddVertexAt(i, pts(i), 0, 0, 0)
            Next
            If co > 0 Then
                pv.ColorIndex = co
            End If

            pv.Visible = True
            pv.Closed = CLOSED
            pv.Elevation = elevation
            pv.Layer = la
        Catch ex As System.Exception
            MsgBox("레이어가 없습니다.")
            fg = 0
            Exit Function
        End Try
        fg = 1
        ' Setting fg to 1 before the add means a failure inside AddEntityPaperspae is not
        ' reflected in fg.
        Dim lID As ObjectId = AddEntityPaperspae(pv)
        Return lID

    End Function

    ''' <summary>
    ''' Each 3D point keeps only X and Y, and no elevation is set, so every Z value is lost.
    ''' </summary>
    Public Shared Function DrawPLine(pts As Point3dCollection, la As String, co As Integer, CLOSED As Boolean, ByRef fg As Integer) As ObjectId
        '---create Pline---
        Dim pv As New Polyline(pts.Count)
        Try
            For i As Integer = 0 To pts.Count - 1
                ' A point (1,2,7) becomes the vertex (1,2).
                pv.AddVertexAt(i, New Point2d(pts(i).X, pts(i).Y), 0, 0, 0)
            Next
            If co > 0 Then
                pv.ColorIndex = co
            End If
            pv.Visible = True
            pv.Closed = CLOSED
            pv.Layer = la

        Catch ex As System.Exception
            MsgBox("레이어가 없습니다.")
            fg = 0
            Exit Function
        End Try
        fg = 1
        Dim lID As ObjectId = AddEntity(pv)
        Return lID

    End Function
    ''' <summary>
    ''' Behaves like the Point3dCollection overload, including dropping Z, but reads from a generic
    ''' list.
    ''' </summary>
    Public Shared Function DrawPLine(pts As List(Of Point3d), la As String, co As Integer, CLOSED As Boolean, ByRef fg As Integer) As ObjectId
        '---create Pline---
        Dim pv As New Polyline(pts.Count)
        Try
            For i As Integer = 0 To pts.Count - 1
                pv.AddVertexAt(i, New Point2d(pts(i).X, pts(i).Y), 0, 0, 0)
            Next
            If co > 0 Then
                pv.ColorIndex = co
            End If
            pv.Visible = True
            pv.Closed = CLOSED
            pv.Layer = la

        Catch ex As System.Exception
            MsgBox("레이어가 없습니다.")
            fg = 0
            Exit Function
        End Try
        fg = 1
        Dim lID As ObjectId = AddEntity(pv)
        Return lID

    End Function


End Class
End Namespace
