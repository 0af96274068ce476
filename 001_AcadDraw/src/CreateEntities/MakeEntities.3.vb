' Adds AutoCAD content to the active drawing: a linetype whose dash pattern carries a text label,
' and block references placed in model space, the current space or a named layout. Each method
' that touches the database starts its own transaction. Changes persist only once that transaction
' is committed; disposing it without a commit discards them. Blocks are inserted either from a
' definition already in the block table or by reading a DWG file into a side database and
' inserting that drawing as a new definition. The shorter overloads fill in unit scale, zero
' rotation and layer "0", then forward to the full overload.
Imports System.IO

Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace CreateEntities
Partial Public Class MakeEntities

#Region "Create Linetype complex"
	''' <summary>
	''' Builds and adds the linetype only when Name is not already in the linetype table. In that
	''' case nothing is committed and the function ends without a Return, so the caller gets
	''' ObjectId.Null.
	''' </summary>
	Public Shared Function CreateComplexLinetype(Name As String, AsciiDescription As String, SetTextAt As String) As ObjectId
		Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
		Dim db As Database = doc.Database
		Dim ed As Editor = doc.Editor

		Using tr As Transaction = db.TransactionManager.StartTransaction()
			Dim tst As TextStyleTable  'TextStyleTable
			tst = tr.GetObject(db.TextStyleTableId, OpenMode.ForRead)

			Dim acLineTypeTbl As LinetypeTable
			acLineTypeTbl = tr.GetObject(db.LinetypeTableId, OpenMode.ForWrite)
			' Creamos el nuevo tipo de línea y lo inicializamos
			If Not acLineTypeTbl.Has(Name) Then
				Dim acLineTypeTblRec As New LinetypeTableRecord()
				acLineTypeTblRec.Name = Name
				acLineTypeTblRec.AsciiDescription = AsciiDescription
				' The pattern length equals the sum of the absolute dash lengths set below: dash
				' 0.5 + gap 0.2 + gap 0.2 = 0.9. Negative lengths are gaps (pen up).
				acLineTypeTblRec.PatternLength = 0.9
				acLineTypeTblRec.NumDashes = 3
				acLineTypeTblRec.SetDashLengthAt(0, 0.5)
				acLineTypeTblRec.SetDashLengthAt(1, -0.2)
				' Dash 1 is the gap that holds the text, drawn with the "Standard" text style.
				' Indexing the table by name throws if that style is absent.
				acLineTypeTblRec.SetShapeStyleAt(1, tst("Standard"))
				acLineTypeTblRec.SetShapeNumberAt(1, 0)
				' Shifts the text 0.1 back and 0.05 down inside the 0.2 gap and scales it to 0.1,
				' so it sits roughly centred on the line.
				acLineTypeTblRec.SetShapeOffsetAt(1, New Vector2d(-0.1, -0.05))
				acLineTypeTblRec.SetShapeScaleAt(1, 0.1)
				acLineTypeTblRec.SetShapeIsUcsOrientedAt(1, False)
				acLineTypeTblRec.SetShapeRotationAt(1, 0.0)
				acLineTypeTblRec.SetTextAt(1, SetTextAt)
				acLineTypeTblRec.SetDashLengthAt(2, -0.2)

				' Lo agregamos a la tabla Linetype
				Dim Id As ObjectId = acLineTypeTbl.Add(acLineTypeTblRec)
				tr.AddNewlyCreatedDBObject(acLineTypeTblRec, True)

				' Confirmamos la transaccion
				tr.Commit()
				' The return sits inside the If, so only a newly created linetype yields a
				' non-null id.
				Return Id
			End If
		End Using
	End Function

#End Region

#Region "ckeck if exist Linetype"
	''' <summary>
	''' Only queries the table. The transaction is disposed without a commit, so the drawing is
	''' unchanged whatever Has returns.
	''' </summary>
	Public Shared Function HasLinetype(Name As String) As Boolean
		Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
		Dim db As Database = doc.Database
		Dim ed As Editor = doc.Editor

		Using tr As Transaction = db.TransactionManager.StartTransaction()
			Dim tst As TextStyleTable
			tst = tr.GetObject(db.TextStyleTableId, OpenMode.ForRead)

			Dim acLineTypeTbl As LinetypeTable
			acLineTypeTbl = tr.GetObject(db.LinetypeTableId, OpenMode.ForWrite)
			If acLineTypeTbl.Has(Name) Then
				Return True
			End If
			Return False

		End Using
	End Function

#End Region

#Region "Create Block Exist"
	'Create Block Exist
	Public Shared Function BlockExistInsert(blockname As String, x As Double, y As Double, Optional z As Double = 0) As ObjectId
		' With z omitted, the point is (x, y, 0) and the block goes in at unit scale, zero
		' rotation, on layer "0".
		Dim inspt As New Point3d(x, y, z)
		Dim s3d As New Scale3d(1.0, 1.0, 1.0)
		Return BlockExistInsert(blockname, inspt, s3d, 0.0, "0")
	End Function

	Public Shared Function BlockExistInsert(blockname As String, x As Double, y As Double, z As Double, rot As Double, la As String) As ObjectId
		Dim inspt As New Point3d(x, y, z)
		Dim s3d As New Scale3d(1.0, 1.0, 1.0)
		Return BlockExistInsert(blockname, inspt, s3d, rot, la)
	End Function

	Public Shared Function BlockExistInsert(blockname As String, insPt As Point3d) As ObjectId
		Dim s3d As New Scale3d(1.0, 1.0, 1.0)
		Return BlockExistInsert(blockname, insPt, s3d, 0.0, "0")
	End Function
	Public Shared Function BlockExistInsert(blockname As String, insPt As Point3d, rot As Double, la As String) As ObjectId
		Dim s3d As New Scale3d(1.0, 1.0, 1.0)
		Return BlockExistInsert(blockname, insPt, s3d, rot, la)
	End Function
	''' <summary>
	''' Always places the reference in model space, whatever space is current. It returns the id of
	''' the block definition, not of the new reference.
	''' </summary>
	Public Shared Function BlockExistInsert(blockname As String, insPt As Point3d, s3d As Scale3d, rot As Double, la As String) As ObjectId
		Try
			Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
			Dim db As Database = doc.Database
			Dim tr As Transaction = doc.TransactionManager.StartTransaction()
			Using tr
				Try
					Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

					If bt.Has(blockname) Then
						Dim id As ObjectId = bt(blockname)
						Dim bRef As New BlockReference(insPt, id)
						bRef.ScaleFactors = s3d
						bRef.Rotation = rot
						bRef.Layer = la

						' The model space record is opened for write only once the block is known
						' to exist.
						Dim curSpace As BlockTableRecord = DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
						curSpace.AppendEntity(bRef)
						tr.AddNewlyCreatedDBObject(bRef, True)
						' Queues a graphics refresh so the new reference shows without a regen.
						doc.TransactionManager.QueueForGraphicsFlush()
						tr.Commit()
						tr.Dispose()
						Return id
					End If
				Catch

					' An error inside the transaction is swallowed here: the transaction is
					' dropped uncommitted, and the caller gets ObjectId.Null with no message.
					tr.Dispose()
				End Try
			End Using
		Catch ex As System.Exception
			' Reached only by errors raised outside the inner Try, such as a missing active
			' document, and shown in a message box.
			MsgBox(ex.Message.ToString)
		End Try
	End Function

	'create Block Insert from File
	Public Shared Function BlockInsertFromFile(dwgName As String, blockName As String, insPt As Point3d) As ObjectId
		Dim s3d As New Scale3d(1.0, 1.0, 1.0)
		Return BlockInsertFromFile(dwgName, blockName, insPt, s3d, 0.0, "0")
	End Function

	Public Shared Function BlockInsertFromFile(dwgName As String, blockName As String, x As Double, y As Double, z As Double) As ObjectId
		Dim insPt As New Point3d(x, y, z)
		Dim s3d As New Scale3d(1.0, 1.0, 1.0)
		Return BlockInsertFromFile(dwgName, blockName, insPt, s3d, 0.0, "0")
	End Function
	Public Shared Function BlockInsertFromFile(dwgName As String, blockName As String, insPt As Point3d, rot As Double, la As String) As ObjectId
		Dim s3d As New Scale3d(1.0, 1.0, 1.0)
		Return BlockInsertFromFile(dwgName, blockName, insPt, s3d, rot, la)
	End Function
	Public Shared Function BlockInsertFromFile(dwgName As String, blockName As String, x As Double, y As Double, z As Double, rot As Double, la As String) As ObjectId
		Dim insPt As New Point3d(x, y, z)
		Dim s3d As New Scale3d(1.0, 1.0, 1.0)
		Return BlockInsertFromFile(dwgName, blockName, insPt, s3d, rot, la)
	End Function
	''' <summary>
	''' Copies the whole drawing in dwgName into the current database as a block definition called
	''' blockName, then places one reference to it in the current space. It returns the reference's
	''' id, or ObjectId.Null when the insert fails.
	''' </summary>
	Public Shared Function BlockInsertFromFile(dwgName As String, blockName As String, insPt As Point3d, s3d As Scale3d, rot As Double, la As String) As ObjectId
		Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
		Dim db As Database = doc.Database
		Dim ed As Editor = doc.Editor

		Using tmpDB As New Database(False, True)

		' Opens dwgName for reading while allowing other processes to read it too. The side
		' database is disposed when the outer Using ends.
		tmpDB.ReadDwgFile(dwgName, FileShare.Read, True, Nothing)
		Using tr As Transaction = doc.TransactionManager.StartTransaction()
		' The final True keeps the side database intact. If blockName already exists, Insert
		' replaces that definition.
		Dim inserted As ObjectId = db.Insert(blockName, tmpDB, True)
		If inserted.IsNull Then
			ed.WriteMessage(vbLf & "Failed to insert block")
		Else
			Dim curSpace As BlockTableRecord = DirectCast(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

			Dim blkRef As BlockReference = New BlockReference(insPt, inserted)
			' Defaults are applied before scale, rotation and layer, so the given values win over
			' the drawing's current settings.
			blkRef.SetDatabaseDefaults()
			blkRef.ScaleFactors = s3d
			blkRef.Rotation = rot
			blkRef.Layer = la
			Dim id As ObjectId = curSpace.AppendEntity(blkRef)
			tr.AddNewlyCreatedDBObject(blkRef, True)
			tr.Commit()
			Return id
		End If
		End Using
		End Using
	End Function

	'Create Block Exist
	Public Shared Function BlockExistInsert2(blockname As String, insPt As Point3d, s3d As Scale3d, rot As Double, la As String) As ObjectId
		' Works like the full BlockExistInsert, but places the reference in the current space and
		' returns the new reference's id.
		Try
			Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
			Dim db As Database = doc.Database
			Dim tr As Transaction = doc.TransactionManager.StartTransaction()
			Using tr
				Try
					Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

					If bt.Has(blockname) Then
						Dim id As ObjectId = bt(blockname)
						Dim curSpace As BlockTableRecord = DirectCast(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
						Dim bRef As New BlockReference(insPt, id)
						bRef.ScaleFactors = s3d
						bRef.Rotation = rot

						bRef.Layer = la
						Dim idBlkRef As ObjectId = curSpace.AppendEntity(bRef)
						bRef.SetDatabaseDefaults()
						tr.AddNewlyCreatedDBObject(bRef, True)
						tr.Commit()
						Return idBlkRef
					End If
				Catch
					tr.Dispose()
				End Try
			End Using
		Catch ex As System.Exception
			MsgBox(ex.Message.ToString)
		End Try
	End Function


	''' <summary>
	''' Loads fileName as a block named blockName only when no block of that name exists. Otherwise
	''' it commits an unchanged table and returns ObjectId.Null.
	''' </summary>
	Public Shared Function BlockDBInsert(fileName As String, blockName As String) As ObjectId
		' Create a temporary db and read in the drawing to be
		' inserted.

		Dim temp As New Database(False, True)
		temp.ReadDwgFile(fileName, FileShare.Read, False, String.Empty)
		' Reads the rest of the file into memory and releases the DWG file before the insert.
		temp.CloseInput(True)

		Dim ReturnID As New ObjectId
		' Insert only if the block doesn't already exist.

		Dim db As Database = HostApplicationServices.WorkingDatabase
		Using tr As Transaction = db.TransactionManager.StartTransaction()
		Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForWrite), BlockTable)
		If Not bt.Has(blockName) Then
			ReturnID = db.Insert(blockName, temp, True)
		End If
		tr.Commit()  ' Done with transaction - commit it.
		End Using

		Return ReturnID
	End Function

	''' <summary>
	''' Returns whether the working database has blockName. The Finally block disposes the
	''' transaction even after the Return, so nothing is committed.
	''' </summary>
	Public Shared Function BlockExist(blockName As String) As Boolean
		Dim db As Database = HostApplicationServices.WorkingDatabase
		Dim tr As Transaction = db.TransactionManager.StartTransaction()
		Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForWrite), BlockTable)

		Try
			If bt.Has(blockName) Then

				Return True
			Else
				Return False

			End If

		Catch ex As Autodesk.AutoCAD.Runtime.Exception
			tr.Abort()
		Finally
			tr.Dispose()
		End Try
	End Function

	''' <summary>
	''' Walks every record in aBlockTable and skips anonymous and layout blocks. It returns the
	''' first record whose name matches exactly, or Nothing (ObjectId.Null) when none does.
	''' </summary>
	Private Function BlockIDFind(BlockName As String, ByRef aBlockTable As BlockTable, Trans As DatabaseServices.TransactionManager) As ObjectId
		For Each bi As ObjectId In aBlockTable
			Dim br As BlockTableRecord = DirectCast(Trans.GetObject(bi, OpenMode.ForRead, False), BlockTableRecord)
			If Not br.IsAnonymous AndAlso Not br.IsLayout Then
				If br.Name = BlockName Then
					Dim retBlockID As ObjectId = br.ObjectId
					br.Dispose()
					Return retBlockID
				End If
			End If
			br.Dispose()
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Inserts an existing block definition into the paper space of the named layout on layer la.
	''' It quietly aborts when the layout or the block is not found.
	''' </summary>
	Public Shared Sub BlockExistInsertinLayout(LayoutName As String, BlockName As String, insPt As Point3d, la As String)
		Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
		Dim db As Database = doc.Database
		Dim tr As Transaction = db.TransactionManager.StartTransaction()
		Dim ed As Editor = doc.Editor
		Dim mode As String

		Using tr
			Try
				' The id returned by CreateNewLayer becomes the reference's LayerId below.
				Dim btrID As ObjectId = CreateNewLayer(la, 256)
				Dim myBlockId As ObjectId
				Dim layoutManag As Autodesk.AutoCAD.DatabaseServices.LayoutManager = LayoutManager.Current
				'get the Layout ID by name
				Dim objID As ObjectId = layoutManag.GetLayoutId(LayoutName)
				If objID.IsNull Then
					tr.Abort()
					Return
				End If

				Dim curLO As Layout = DirectCast(tr.GetObject(objID, OpenMode.ForWrite, False), Layout)
				Dim btrID2 As ObjectId = curLO.BlockTableRecordId

				' Each layout owns a block table record, and entities appended to it appear in
				' that layout.
				Dim cbtr As BlockTableRecord = DirectCast(tr.GetObject(btrID2, OpenMode.ForWrite, True), BlockTableRecord)
				myBlockId = New ObjectId

				Dim acBlkTbl As BlockTable = DirectCast(tr.GetObject( _
					db.BlockTableId, OpenMode.ForRead, True), BlockTable)
				mode = BlockName
				'Insert the block into the layout's space
				If acBlkTbl.Has(mode) = True Then
					myBlockId = acBlkTbl(mode)

					Dim openblok As New BlockReference(insPt, myBlockId)
					openblok.LayerId = btrID
					cbtr.AppendEntity(openblok)
					tr.AddNewlyCreatedDBObject(openblok, True)
					tr.Commit()
				Else
					tr.Abort()
				End If
			Catch ex As System.Exception
				' Errors are written to the command line rather than raised, so the caller cannot
				' tell that the insert failed.
				ed.WriteMessage(ex.ToString)
			End Try
		End Using
	End Sub

#End Region

End Class
End Namespace
