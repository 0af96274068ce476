' Builds block definitions in the working drawing's block table and places references to them in
' model space. AddBlock, the only method registered as an AutoCAD command (AddBlk), and
' AddBlockWithAttr each ask for a name and build a definition from two crossing lines and a
' circle. AddBlockWithAttr also adds an attribute definition. InsertBlock and InsertBlockWithAttr
' ask for an existing block name and an insertion point, then append a BlockReference to model
' space; the attribute variant also creates an attribute reference for each attribute definition.
' Every method works inside one transaction that is committed in its Finally block.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Class BlockOperation

    ''' <summary>
    ''' Captured once when the instance is created, so every method acts on the database that was
    ''' working at that moment.
    ''' </summary>
    Private db As Database = HostApplicationServices.WorkingDatabase

    <CommandMethod("AddBlk")>
    Public Sub AddBlock()

        Using Tr As Transaction = db.TransactionManager.StartTransaction
            Try

                ' Opened for write because Bt.Add below changes the table.
                Dim Bt As BlockTable = Tr.GetObject(db.BlockTableId, OpenMode.ForWrite)

                Dim PromptOps As New PromptStringOptions(vbLf & "블록의 이름을 입력합니다:")
                Dim PromptResult As PromptResult = Util.AcadEditor.GetString(PromptOps)
                ' On cancel nothing is created, but the Finally block still commits the empty
                ' transaction.
                If PromptResult.Status <> PromptStatus.OK Then
                    Exit Sub
                End If

                Dim BtRecord As New BlockTableRecord With {
                    .Name = PromptResult.StringResult
                }
                ' Registers the new record under the entered name; AddNewlyCreatedDBObject must
                ' follow so the transaction takes charge of the new object.
                Dim BlockId As ObjectId = Bt.Add(BtRecord)
                Tr.AddNewlyCreatedDBObject(BtRecord, True)

                Dim pnt3d As Point3d
                Dim pnt3d2 As Point3d

                ' Coordinates are block-local around the origin, so each line runs 20 units across
                ' the base point, giving a cross of half-length 10 inside a radius-6 circle.
                pnt3d = New Point3d(-10, 0, 0)
                pnt3d2 = New Point3d(10, 0, 0)
                Dim Line1 As New Line(pnt3d, pnt3d2)

                pnt3d = New Point3d(0, -10, 0)
                pnt3d2 = New Point3d(0, 10, 0)
                Dim Line2 As New Line(pnt3d, pnt3d2)

                Dim CircleBlk As New Circle(Point3d.Origin, Vector3d.ZAxis, 6)

                ' Each entity is appended to the record first and then handed to the transaction,
                ' the order the API requires for new objects.
                BtRecord.AppendEntity(Line1)
                Tr.AddNewlyCreatedDBObject(Line1, True)

                BtRecord.AppendEntity(Line2)
                Tr.AddNewlyCreatedDBObject(Line2, True)


                BtRecord.AppendEntity(CircleBlk)
                Tr.AddNewlyCreatedDBObject(CircleBlk, True)

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' Only AutoCAD runtime exceptions are caught and their stack trace printed; other
                ' exceptions propagate after Finally runs.
                Util.Output(ex.StackTrace)
            Finally
                ' Committing in Finally keeps whatever was added before a caught exception or an
                ' early Exit Sub.
                Tr.Commit()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Asks for the name before starting the transaction, so cancelling the prompt opens no
    ''' transaction at all.
    ''' </summary>
    Public Sub InsertBlock()
        Dim PromptOps As New PromptStringOptions(vbLf & "블록 이름을 입력하세요 :")
        Dim PromptResult As PromptResult = Util.AcadEditor.GetString(PromptOps)

        If PromptResult.Status <> PromptStatus.OK Then
            Exit Sub
        End If

        Using Tr As Transaction = db.TransactionManager.StartTransaction
            Try

                Dim Bt As BlockTable = Tr.GetObject(db.BlockTableId, OpenMode.ForWrite)

                ' A name missing from the block table prints a message and leaves; the Finally
                ' block still commits, with nothing changed.
                If Not Bt.Has(PromptResult.StringResult) Then
                    Util.Output("블록 정의를 지정하여 현재 도면 이름에 포함되지 않습니다!")
                    Exit Sub
                End If

                Dim pPtRes As PromptPointResult
                Dim pPtOpts As PromptPointOptions = New PromptPointOptions(vbLf & "입력 블록 참조의 삽입 점:")
                pPtRes = Util.AcadEditor.GetPoint(pPtOpts)
                If pPtRes.Status <> PromptStatus.OK Then
                    Exit Sub
                End If

                Dim BlockId As ObjectId = Bt(PromptResult.StringResult)
                ' The picked point becomes the reference position; the definition's origin maps
                ' onto it.
                Dim BlkRef As New BlockReference(pPtRes.Value, BlockId)

                ' Model space is opened for write so the new reference can be appended to it.
                Dim Btr As BlockTableRecord = Tr.GetObject(Bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                ' Only the reference is added; no attribute references are created here, even if
                ' the definition has attribute definitions.
                Btr.AppendEntity(BlkRef)
                Tr.AddNewlyCreatedDBObject(BlkRef, True)

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.StackTrace)
            Finally
                Tr.Commit()
            End Try
        End Using

    End Sub


    ''' <summary>
    ''' Follows the same steps as AddBlock, plus one attribute definition placed in the block.
    ''' </summary>
    Public Sub AddBlockWithAttr()

        Using Tr As Transaction = db.TransactionManager.StartTransaction
            Try
                Dim Bt As BlockTable = Tr.GetObject(db.BlockTableId, OpenMode.ForWrite)

                Dim PromptOps As New PromptStringOptions(vbLf & "블록 이름을 입력하세요:")
                Dim PromptResult As PromptResult = Util.AcadEditor.GetString(PromptOps)

                If PromptResult.Status <> PromptStatus.OK Then
                    Exit Sub
                End If

                Dim BtRecord As New BlockTableRecord With {
                    .Name = PromptResult.StringResult
                }
                Dim BlockId As ObjectId = Bt.Add(BtRecord)
                Tr.AddNewlyCreatedDBObject(BtRecord, True)

                Dim Tmp As Point3d
                Dim Pt As Point3d

                Tmp = New Point3d(-10, 0, 0)
                Pt = New Point3d(10, 0, 0)
                Dim Line1 As New Line(Tmp, Pt)

                Tmp = New Point3d(0, -10, 0)
                ' After this, Pt is (0,10,0), the top end of the vertical line, and the attribute
                ' definition below is positioned there.
                Pt = New Point3d(0, 10, 0)
                Dim Line2 As New Line(Tmp, Pt)

                Dim CircleBlk As New Circle(Point3d.Origin, Vector3d.ZAxis, 6)

                ' The arguments are position, default text "20", tag "직경", prompt "입력직경" and a
                ' null text style id.
                Dim AttrDef As New AttributeDefinition(Pt, "20", "직경", "입력직경", ObjectId.Null)

                BtRecord.AppendEntity(Line1)
                Tr.AddNewlyCreatedDBObject(Line1, True)

                BtRecord.AppendEntity(Line2)
                Tr.AddNewlyCreatedDBObject(Line2, True)

                BtRecord.AppendEntity(CircleBlk)
                Tr.AddNewlyCreatedDBObject(CircleBlk, True)

                BtRecord.AppendEntity(AttrDef)
                Tr.AddNewlyCreatedDBObject(AttrDef, True)

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.StackTrace)
            Finally
                Tr.Commit()
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Inserts like InsertBlock, then turns each attribute definition of the block into an
    ''' attribute reference on the new reference.
    ''' </summary>
    Public Sub InsertBlockWithAttr()
        Dim PromptOps As New PromptStringOptions(vbLf & "블록 이름을 입력하세요:")
        Dim PromptResult As PromptResult = Util.AcadEditor.GetString(PromptOps)

        If PromptResult.Status <> PromptStatus.OK Then
            Exit Sub
        End If

        Using Tr As Transaction = db.TransactionManager.StartTransaction
            Try
                Dim Bt As BlockTable = Tr.GetObject(db.BlockTableId, OpenMode.ForWrite)

                If Not Bt.Has(PromptResult.StringResult) Then
                    Util.Output("블록 정의를 지정하여 현재 도면 이름에 포함되지 않습니다!")
                    Exit Sub
                End If
                Dim pPtRes As PromptPointResult
                Dim pPtOpts As PromptPointOptions = New PromptPointOptions(vbLf & "입력 블록 참조의 삽입 점:")
                pPtRes = Util.AcadEditor.GetPoint(pPtOpts)
                If pPtRes.Status <> PromptStatus.OK Then
                    Exit Sub
                End If

                Dim BlockId As ObjectId = Bt(PromptResult.StringResult)

                Dim BlkRef As New BlockReference(pPtRes.Value, BlockId)

                Dim Btr As BlockTableRecord = Tr.GetObject(Bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Btr.AppendEntity(BlkRef)
                Tr.AddNewlyCreatedDBObject(BlkRef, True)

                ' The definition record is opened so its entities can be scanned for attribute
                ' definitions.
                Dim BtrBlk As BlockTableRecord = Tr.GetObject(BlockId, OpenMode.ForWrite)

                ' When the block has no attribute definitions, the reference is still inserted,
                ' just without attributes.
                If BtrBlk.HasAttributeDefinitions Then

                    ' Enumerating a BlockTableRecord yields the ObjectIds of the entities it
                    ' holds.
                    For Each ObjID As ObjectId In BtrBlk
                        Dim Dbobj As Entity = Tr.GetObject(ObjID, OpenMode.ForRead)

                        ' Lines, circles and other entities are skipped; only attribute
                        ' definitions produce references.
                        If TypeOf Dbobj Is AttributeDefinition Then

                            Dim AttrDef As AttributeDefinition = Dbobj
                            Dim AttrRef As New AttributeReference
                            With AttrRef
                                ' Copies general entity properties such as layer and color before
                                ' the attribute-specific values are set.
                                .SetPropertiesFrom(AttrDef)

                                .Visible = AttrDef.Visible
                                ' Definition positions are block-local, so the block transform is
                                ' applied, base point included. Example: with the base point at the
                                ' origin, a definition at (0,10,0) with insertion at (100,50,0)
                                ' gives (100,60,0).
                                Dim SomePoint As Point3d = AttrDef.Position.TransformBy(BlkRef.BlockTransform)
                                .Position = SomePoint
                                .Height = AttrDef.Height
                                .Rotation = AttrDef.Rotation
                                .Tag = AttrDef.Tag

                                Dim Prompt As String = AttrDef.Prompt
                                ' The definition's prompt is only printed; the user is never asked
                                ' for a value.
                                Util.Output(Prompt)
                                .FieldLength = 30
                                ' Every attribute reference gets the fixed text "40", not the
                                ' definition's default "20".
                                .TextString = "40"
                            End With
                            ' The attribute is attached after BlkRef is already in model space,
                            ' then registered with the transaction like the other new objects.
                            BlkRef.AttributeCollection.AppendAttribute(AttrRef)
                            Tr.AddNewlyCreatedDBObject(AttrRef, True)
                        End If
                    Next

                End If
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.StackTrace)
            Finally
                Tr.Commit()
            End Try
        End Using

    End Sub


End Class
