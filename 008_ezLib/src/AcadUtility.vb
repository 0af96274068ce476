' General AutoCAD helpers shared by the rest of the program: geometry construction and point math,
' selection prompts, editing entities in the working database, copying layers, linetypes, blocks
' and entities from other drawings, extended data, text extraction, and file dialogs. Most methods
' that take an ObjectId or prompt the user open their own transaction, do their work and commit.
' Most overloads that take an Entity or Curve open no transaction, so the caller must already hold
' the object open, and open for write when it is modified. Several helpers chain together:
' JoinPolylines feeds a picked layer and color to MakePolylines, SplitCurves relies on
' SplitLinefromPoints and CurveMidPoint, and the UCS conversions share GetUcsMatrix. Many methods
' report AutoCAD exceptions in a message box and return a default value instead of rethrowing.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports System.IO
Imports System.Runtime.InteropServices
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application

Partial Public Module AcadUtility
    ''' <summary>
    ''' Native acedCmd entry point that takes the unmanaged pointer of a ResultBuffer of command
    ''' tokens; HatchBoundary is its caller here and compares the returned integer with
    ''' PromptStatus.OK.
    ''' </summary>
    <DllImport("exe", EntryPoint:="acedCmd", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Function acedCmd(ByVal vlist As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Side selector for PolygonSideCut: UP keeps pieces at or below the CUTxy line, DOWN keeps
    ''' pieces at or above it, RIGHT keeps pieces strictly left of it and LEFT keeps pieces strictly
    ''' right of it.
    ''' </summary>
    Public Enum emCut
        LEFT = 1
        RIGHT = 2
        UP = 3
        DOWN = 4
    End Enum

    ''' <summary>
    ''' Shared world origin and unit axes. They are ordinary Public fields rather than constants, so
    ''' an assignment anywhere changes them for every user of this module.
    ''' </summary>
    Public kOrigin As Point3d = New Point3d(0, 0, 0)                 '원점 
    Public kXAxis As Vector3d = New Vector3d(1, 0, 0)              'x 축
    Public kYAxis As Vector3d = New Vector3d(0, 1, 0)             'y 축
    Public kZAxis As Vector3d = New Vector3d(0, 0, 1)             'z 축

    ''' <summary>
    ''' Pline 높이 이동
    ''' </summary>
    ''' <param name="entities"></param>
    Public Sub ElevationMove(entities As ObjectId())
        ' Each id must name a Curve, because the entity is cast with CType and a non-curve throws
        ' InvalidCastException before Commit, so nothing is kept. The move shifts the whole curve
        ' by the vector from its start point down to Z = 0, so only the start is guaranteed to be
        ' flat: a line from Z 5 to Z 8 ends up running from Z 0 to Z 3.
        Using ws As Database = HostApplicationServices.WorkingDatabase, _
                tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Dim cvr As Curve
            Dim ent As Entity
            Dim bp As Point3d
            For Each objid As ObjectId In entities
                ' False for openErased means an erased id throws; the last True opens entities on
                ' locked layers as well, so curves there are moved too.
                ent = tr.GetObject(objid, OpenMode.ForWrite, False, True)
                cvr = CType(ent, Curve)
                bp = cvr.StartPoint
                ' Curves whose start already lies at Z 0 are skipped, even if later vertices are
                ' not at 0.
                If bp.Z <> 0 Then
                    MoveEntities(cvr, cvr.StartPoint, New Point3d(cvr.StartPoint.X, cvr.StartPoint.Y, 0))
                End If
            Next
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Single-id form of the loop above, with the same Curve requirement and the same translation
    ''' by the start point's elevation.
    ''' </summary>
    Public Sub ElevationMove(id As ObjectId)
        Using ws As Database = HostApplicationServices.WorkingDatabase, _
        tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Dim cvr As Curve
            Dim ent As Entity
            Dim bp As Point3d
            ent = tr.GetObject(id, OpenMode.ForWrite, False, True)
            cvr = CType(ent, Curve)
            bp = cvr.StartPoint
            If bp.Z <> 0 Then
                MoveEntities(cvr, cvr.StartPoint, New Point3d(cvr.StartPoint.X, cvr.StartPoint.Y, 0))
            End If
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Unlike the id overloads, this one opens no transaction, so the caller must pass an entity
    ''' that is already open for write. Any exception, including a failed cast for a non-curve, is
    ''' shown in a message box and swallowed.
    ''' </summary>
    Public Sub ElevationMove(ent As Entity)
        Try
            Dim cvr As Curve
            cvr = CType(ent, Curve)
            If cvr.StartPoint.Z <> 0 Then
                MoveEntities(cvr, cvr.StartPoint, New Point3d(cvr.StartPoint.X, cvr.StartPoint.Y, 0))
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Translates ent in place by the vector from basePt to moveTo, so basePt lands on moveTo. For
    ''' example, basePt (1,2,0) and moveTo (4,6,0) shift every point by (3,4,0). The entity must be
    ''' open for write, and only AutoCAD runtime exceptions are caught.
    ''' </summary>
    Public Sub MoveEntities(ByVal ent As Entity, ByVal basePt As Point3d, ByVal moveTo As Point3d)
        Try
            ent.TransformBy(Matrix3d.Displacement(basePt.GetVectorTo(moveTo)))
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.ToString)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Builds a closed rectangle from two opposite corners, visiting (x1,y1), (x1,y2), (x2,y2),
    ''' (x2,y1); corners (0,0) and (10,5) give (0,0), (0,5), (10,5), (10,0). The polyline is not
    ''' added to any database, so the caller must append it or dispose it.
    ''' </summary>
    Public Function MakePline(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Polyline
        Dim pline As New Polyline()
        ' Inserting at NumberOfVertices appends, so the vertex order follows the calls. All bulges
        ' and widths are zero, so every edge is straight.
        pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
        pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x1, y2), 0, 0, 0)
        pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x2, y2), 0, 0, 0)
        pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x2, y1), 0, 0, 0)
        pline.Closed = True
        Return pline
    End Function

    ''' <summary>
    ''' Closed triangle through the three points in the given order; like the rectangle version, it
    ''' is returned outside any database.
    ''' </summary>
    Public Function MakePline(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) _
        As Polyline
        Dim pline As New Polyline()
        pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
        pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x2, y2), 0, 0, 0)
        pline.AddVertexAt(pline.NumberOfVertices, New Point2d(x3, y3), 0, 0, 0)
        pline.Closed = True
        Return pline
    End Function

    ''' <summary>
    ''' Returns the key points of a Line, Arc or lightweight Polyline; any other entity type yields
    ''' an empty collection.
    ''' </summary>
    Public Function GetPlineCoordinates(ByVal ent As Entity) As Point3dCollection

        Dim coordinates As Point3dCollection = New Point3dCollection()
        Dim pointCoord As Point3d
        Dim [myClass] As String

        ' Dispatch is on the exact runtime type name, so subclasses and other polyline classes
        ' such as Polyline2d fall through to Case Else.
        [myClass] = ent.GetType().Name.ToString
        Select Case [myClass]
            Case "Line"
                Dim ln As Line = ent
                coordinates.Add(ln.StartPoint)
                coordinates.Add(ln.EndPoint)
            Case "Arc"
                Dim ar As Arc = ent
                coordinates.Add(ar.StartPoint)
                coordinates.Add(ar.EndPoint)
            Case "Polyline"
                Dim index As Integer = 0
                Dim poly As Polyline = ent

                For index = 0 To poly.NumberOfVertices - 1
                    pointCoord = poly.GetPoint3dAt(index)
                    ' Contains compares points exactly, so a repeated vertex is dropped and only
                    ' its first occurrence keeps its place. A closed square with 4 distinct
                    ' vertices yields 4 points at this stage.
                    If Not coordinates.Contains(pointCoord) Then
                        coordinates.Add(pointCoord)
                    End If
                Next

                ' A closed polyline gets its first point appended again so that the list forms a
                ' ring; the square above ends with 5 points, and the first and last are equal.
                If poly.Closed Then
                    If coordinates.Count > 0 Then
                        coordinates.Add(coordinates.Item(0))
                    End If
                End If
            Case Else

        End Select

        Return coordinates

    End Function

    ''' <summary>
    ''' Prompts for an entity through SelectSet.GetEntity and reads the name of the block definition
    ''' that the picked reference points to. The pick is converted implicitly to BlockReference, so
    ''' picking anything else throws InvalidCastException.
    ''' </summary>
    Public Function getBlockName() As String
        Dim ent As Entity = SelectSet.GetEntity("블록을 선택!")
        Dim block As BlockReference = ent
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using t As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = t.GetObject(db.BlockTableId, OpenMode.ForRead)

            Dim btr As BlockTableRecord = t.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)

            ' A reference's BlockTableRecord property is the id of its definition, and that
            ' definition's Name is the block name returned.
            Dim btr2 As BlockTableRecord = t.GetObject(block.BlockTableRecord, OpenMode.ForRead)
            btr.Dispose()
            bt.Dispose()
            Return btr2.Name
        End Using
    End Function

    ''' <summary>
    ''' Asks for one object and returns its layer name, passing its color index back through co. A
    ''' cancelled or failed prompt returns an empty string and leaves co unchanged.
    ''' </summary>
    Public Function getLayerNameColor(ByRef co As Integer, Optional ByVal message As String = " 객체를 선택하세요") As String
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & message)
        Dim opts As PromptSelectionOptions = New PromptSelectionOptions()
        ' SingleOnly ends the prompt after the first pick, and the loop below returns on the first
        ' id anyway, so at most one object is read.
        opts.SingleOnly = True
        opts.AllowDuplicates = True
        opts.MessageForAdding = message
        Dim res As PromptSelectionResult = ed.GetSelection(opts)

        If res.Status <> PromptStatus.OK Then
            Return ""
        Else
            Dim selSet As SelectionSet = res.Value
            Dim idArray As ObjectId() = selSet.GetObjectIds()
            Dim acCurDb As Database = Application.DocumentManager.MdiActiveDocument.Database
            Dim acTrans As Autodesk.AutoCAD.DatabaseServices.TransactionManager = acCurDb.TransactionManager
            Dim myT As Transaction = acTrans.StartTransaction()

            Using myT
                For Each sObjId As ObjectId In idArray
                    ' Open the objects in the drawing database for read.
                    Dim Ent As Entity = CType(myT.GetObject(sObjId, OpenMode.ForRead, True), Entity)

                    ' co receives the entity's own ColorIndex, not its layer's color.
                    ' JoinPolylines forwards this value to MakePolylines, which also stamps it on
                    ' the polylines it creates.
                    co = Ent.ColorIndex
                    Return Ent.Layer
                Next
            End Using
        End If
    End Function

    ''' <summary>
    ''' Reads the layer name and color index of a known id without prompting; the True third
    ''' argument opens the object even if it is erased.
    ''' </summary>
    Public Function getLayerNameColor(ByRef id As ObjectId, ByRef co As Integer) As String
        Dim acCurDb As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acTrans As Autodesk.AutoCAD.DatabaseServices.TransactionManager = acCurDb.TransactionManager
        Dim myT As Transaction = acTrans.StartTransaction()

        Using myT
            Dim Ent As Entity = CType(myT.GetObject(id, OpenMode.ForRead, True), Entity)

            co = Ent.ColorIndex
            Return Ent.Layer
        End Using

    End Function

    ''' <summary>
    ''' Moves every object of a single-pick selection onto layer la inside one transaction. An
    ''' AutoCAD exception aborts the transaction, so either all selected objects change layer or
    ''' none do. After a successful change the function returns Nothing, and a cancelled prompt
    ''' returns an empty string.
    ''' </summary>
    Public Function setLayerNameColor(ByVal la As String, Optional ByVal message As String = " 객체를 선택하세요") As String
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & message)
        Dim opts As PromptSelectionOptions = New PromptSelectionOptions()
        opts.SingleOnly = True
        opts.AllowDuplicates = True
        Dim res As PromptSelectionResult = ed.GetSelection(opts)

        If res.Status <> PromptStatus.OK Then
            Return ""
        Else
            Dim selSet As SelectionSet = res.Value
            Dim idArray As ObjectId() = selSet.GetObjectIds()
            Dim acCurDb As Database = Application.DocumentManager.MdiActiveDocument.Database
            Dim acTrans As Autodesk.AutoCAD.DatabaseServices.TransactionManager = acCurDb.TransactionManager
            Dim myT As Transaction = acTrans.StartTransaction()

            Try
                For Each sObjId As ObjectId In idArray
                    Dim Ent As Entity = CType(myT.GetObject(sObjId, OpenMode.ForWrite, True), Entity)

                    Ent.Layer = la
                Next
                myT.Commit()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                myT.Abort()
            Finally
                myT.Dispose()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Collects the names of all layer table records, in table order, into a 1-based VB Collection.
    ''' After an AutoCAD exception, the message box text depends on the error name, and the names
    ''' gathered before the error are still returned.
    ''' </summary>
    Public Function getAllLayerNameFromDoc() As Microsoft.VisualBasic.Collection
        Dim coll As New Microsoft.VisualBasic.Collection()
        Dim ltr As LayerTableRecord
        Dim db As Database

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        db = doc.Database
        Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = doc.TransactionManager
        Dim t As Transaction = tm.StartTransaction
        Try

            ' ObjectId.GetObject opens through the database's top transaction, which is the one
            ' started just above, so these objects are tied to t.
            Dim layerTbl As LayerTable = db.LayerTableId.GetObject(OpenMode.ForWrite)

            Dim objIds As New ObjectIdCollection

            For Each objId As ObjectId In layerTbl
                ltr = tm.GetObject(objId, OpenMode.ForWrite, False)
                coll.Add(ltr.Name)
                ltr.Dispose()
            Next
            ltr.Dispose()
            layerTbl.Dispose()


        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            If ex.Message.ToString() = "eBrokenHandle" Then
                MsgBox("도면에 필요한 Block에 이상이 있습니다.")
            ElseIf ex.Message.ToString() = "eOutOfRange" Then
                MsgBox("도면에 이상이 있습니다.")
            Else
                MsgBox("도면 레이어 가져오기에서 " & ex.Message.ToString)
            End If
        Finally
            ' Commit runs in Finally, so the transaction ends the same way whether the loop
            ' finished or threw.
            t.Commit()
            t.Dispose()
        End Try
        Return coll
    End Function


    ''' <summary>
    ''' Single-pick prompt that returns the layer of the picked object, or an empty string on
    ''' cancel; msg is placed in front of the fixed prompt text.
    ''' </summary>
    Public Function getSelectLayerName(ByVal msg As String) As String
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim opts As PromptSelectionOptions = New PromptSelectionOptions()
        opts.SingleOnly = True
        opts.MessageForAdding = msg & "객체를 선택하세요"
        Dim res As PromptSelectionResult = ed.GetSelection(opts)

        If res.Status <> PromptStatus.OK Then
            Return ""
        Else
            Dim selSet As SelectionSet = res.Value
            Dim idArray As ObjectId() = selSet.GetObjectIds()
            Dim acCurDb As Database = Application.DocumentManager.MdiActiveDocument.Database
            Dim acTrans As Autodesk.AutoCAD.DatabaseServices.TransactionManager = acCurDb.TransactionManager
            Dim myT As Transaction = acTrans.StartTransaction()

            Using myT
                For Each sObjId As ObjectId In idArray
                    ' Open the objects in the drawing database for read.
                    Dim Ent As Entity = CType(myT.GetObject(sObjId, OpenMode.ForRead, True), Entity)

                    Return Ent.Layer
                Next
            End Using
        End If
    End Function

    ''' <summary>
    ''' Prompts with the fixed text only, with no prefix.
    ''' </summary>
    Public Function getSelectLayerName() As String
        Return getSelectLayerName("")
    End Function

    ''' <summary>
    ''' Copies into the active drawing every layer of FromFile whose name the drawing lacks. The
    ''' source is read into a side Database. If reading fails, the current transaction and the side
    ''' database are disposed and the exception is rethrown. Layers that already exist are never
    ''' touched, because their names are filtered out before cloning.
    ''' </summary>
    Public Sub CloneLayerFromDWG(ByVal FromFile As String)
        Dim curDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim curDb As Database = curDoc.Database
        Dim curTm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = curDoc.TransactionManager
        Dim curTran As Transaction = curTm.StartTransaction()
        Dim fromDb As New Database()
        Dim fromTran As Transaction
        Try
            ' FileShare.Read lets other processes keep reading the file while it is loaded, and
            ' the True argument allows code page conversion.
            fromDb.ReadDwgFile(FromFile, IO.FileShare.Read, True, "")
        Catch
            curTran.Dispose()
            fromDb.Dispose()
            Throw
        End Try

        Dim fromTm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = fromDb.TransactionManager
        fromTran = fromTm.StartTransaction()
        Try
            Dim layerTbl As LayerTable = fromDb.LayerTableId.GetObject(OpenMode.ForRead)
            Dim curLayerTbl As LayerTable = curDb.LayerTableId.GetObject(OpenMode.ForWrite)
            Dim ltr As LayerTableRecord
            Dim objIds As New ObjectIdCollection

            For Each objId As ObjectId In layerTbl
                ' Records are opened through the side database's transaction manager, so they
                ' belong to fromTran rather than curTran.
                ltr = fromTm.GetObject(objId, OpenMode.ForWrite, False)
                If Not curLayerTbl.Has(ltr.Name) Then
                    objIds.Add(ltr.ObjectId)
                End If
                ltr.Dispose()
            Next
            Dim oIdMap As New IdMapping()
            ' WblockCloneObjects copies the collected records across databases, with the current
            ' layer table as the owner, and oIdMap records each source id with its clone. Replace
            ' only matters for names that already exist, and the filter above has removed those.
            curDb.WblockCloneObjects(objIds, curLayerTbl.ObjectId, oIdMap, DuplicateRecordCloning.Replace, False)
            curLayerTbl.Dispose()
            layerTbl.Dispose()
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            If ex.Message.ToString() = "eBrokenHandle" Then
                MsgBox("도면에 필요한 Block에 이상이 있습니다.")
            ElseIf ex.Message.ToString() = "eOutOfRange" Then
                MsgBox("도면에 이상이 있습니다.")
            Else
                MsgBox(ex.Message.ToString)
            End If
        Finally
            ' The current transaction is committed in Finally, so clones made before an error are
            ' kept; the side database and its transaction are disposed afterwards.
            curTran.Commit()
            curTran.Dispose()
            fromTran.Dispose()
            fromTm.Dispose()
            fromDb.Dispose()
        End Try
    End Sub

    
    ''' <summary>
    ''' DWG에서 선종류 복사
    ''' </summary>
    ''' <param name="FromFile">원본 파일</param>
    Public Sub CloneLinetypeFromDWG(ByVal FromFile As String)
        ' Same pattern as CloneLayerFromDWG, but every linetype is cloned with no name filter, so
        ' with Replace a linetype already in the drawing is overwritten by the definition from
        ' FromFile.
        Dim curDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim curDb As Database = curDoc.Database
        Dim curTm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = curDoc.TransactionManager
        Dim curTran As Transaction = curTm.StartTransaction()
        Dim fromDb As New Database()
        Dim fromTran As Transaction
        Try
            fromDb.ReadDwgFile(FromFile, IO.FileShare.Read, True, "")
        Catch
            curTran.Dispose()
            fromDb.Dispose()
            Throw
        End Try

        Dim fromTm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = fromDb.TransactionManager
        fromTran = fromTm.StartTransaction()
        Try
            Dim LinetypeTbl As LinetypeTable = fromDb.LinetypeTableId.GetObject(OpenMode.ForRead)
            Dim curLinetypeTbl As LinetypeTable = curDb.LinetypeTableId.GetObject(OpenMode.ForWrite)
            Dim ltr As LinetypeTableRecord
            Dim objIds As New ObjectIdCollection

            For Each objId As ObjectId In LinetypeTbl
                ltr = fromTm.GetObject(objId, OpenMode.ForWrite, False)
                objIds.Add(ltr.ObjectId)
                ltr.Dispose()
            Next
            Dim oIdMap As New IdMapping()
            curDb.WblockCloneObjects(objIds, curLinetypeTbl.ObjectId, oIdMap, DuplicateRecordCloning.Replace, False)

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            If ex.Message.ToString() = "eBrokenHandle" Then
                MsgBox("도면에 필요한 Block에 이상이 있습니다.")
            ElseIf ex.Message.ToString() = "eOutOfRange" Then
                MsgBox("도면에 이상이 있습니다.")
            Else
                MsgBox(ex.Message.ToString)
            End If
        Finally
            curTran.Commit()
            curTran.Dispose()
            fromTran.Dispose()
            fromTm.Dispose()
            fromDb.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' DWG에서 블록 복사
    ''' </summary>
    ''' <param name="FromFile">원본 DWG</param>
    Public Sub CloneBlockFromDWG(ByVal FromFile As String)
        ' Copies every named block definition of FromFile into the active drawing and replaces
        ' definitions with the same name; reading, error reporting and the final commit match
        ' CloneLayerFromDWG.
        Dim curDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim curDb As Database = curDoc.Database
        Dim curTm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = curDoc.TransactionManager
        Dim curTran As Transaction = curTm.StartTransaction()
        Dim fromDb As New Database()
        Dim fromTran As Transaction
        Try
            fromDb.ReadDwgFile(FromFile, IO.FileShare.Read, True, "")
        Catch
            curTran.Dispose()
            fromDb.Dispose()
            Throw
        End Try

        Dim fromTm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = fromDb.TransactionManager
        fromTran = fromTm.StartTransaction()
        Try
            Dim btt As BlockTable = fromDb.BlockTableId.GetObject(OpenMode.ForRead)
            Dim cbtt As BlockTable = curDb.BlockTableId.GetObject(OpenMode.ForWrite)
            Dim btr As BlockTableRecord
            Dim objIds As New ObjectIdCollection
            Dim oidMap As New IdMapping()

            For Each objId As ObjectId In btt
                btr = fromTm.GetObject(objId, OpenMode.ForRead, False)
                ' Anonymous blocks and layout blocks (model space and paper space) are skipped, so
                ' only user block definitions are cloned.
                If (Not btr.IsAnonymous And Not btr.IsLayout) Then
                    objIds.Add(btr.ObjectId)
                End If
                btr.Dispose()
            Next
            curDb.WblockCloneObjects(objIds, cbtt.ObjectId, oidMap, DuplicateRecordCloning.Replace, False)

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            If ex.Message.ToString() = "eBrokenHandle" Then
                MsgBox("도면에 필요한 Block에 이상이 있습니다.")
            ElseIf ex.Message.ToString() = "eOutOfRange" Then
                MsgBox("도면에 이상이 있습니다.")
            Else
                MsgBox(ex.Message.ToString)
            End If
        Finally
            curTran.Commit()
            curTran.Dispose()
            fromTran.Dispose()
            fromTm.Dispose()
            fromDb.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Copies all model-space entities of FromFile into the model space of the active drawing.
    ''' Entity ids are gathered by enumerating the source model-space record and cloned in one
    ''' WblockCloneObjects call, with the current model space as the owner. Read failures, error
    ''' messages and the final commit are handled as in CloneLayerFromDWG.
    ''' </summary>
    Public Sub CloneEntityFromDWG(ByVal FromFile As String)
        Dim curDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim curDb As Database = curDoc.Database
        Dim curTm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = curDoc.TransactionManager
        Dim curTran As Transaction = curTm.StartTransaction()
        Dim fromDb As New Database()
        Dim fromTran As Transaction

        Try
            fromDb.ReadDwgFile(FromFile, IO.FileShare.Read, True, "")
        Catch
            curTran.Dispose()
            fromDb.Dispose()
            Throw
        End Try
        Dim fromTm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = fromDb.TransactionManager
        fromTran = fromTm.StartTransaction()

        Try
            Dim btt As BlockTable = fromDb.BlockTableId.GetObject(OpenMode.ForRead)
            Dim cbtt As BlockTable = curDb.BlockTableId.GetObject(OpenMode.ForWrite)
            Dim objIds As New ObjectIdCollection
            Dim oidMap As New IdMapping()
            Dim btrfrom As BlockTableRecord = fromTm.GetObject(btt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
            Dim btrcur As BlockTableRecord = curTm.GetObject(cbtt(BlockTableRecord.ModelSpace), OpenMode.ForRead)

            For Each objId As ObjectId In btrfrom
                objIds.Add(objId)
                btrfrom.Dispose()
            Next

            ' Symbol table records that the entities depend on are cloned along with them, and
            ' Replace decides what happens to those whose names already exist in the current
            ' drawing.
            curDb.WblockCloneObjects(objIds, btrcur.ObjectId, oidMap, _
                                     DuplicateRecordCloning.Replace, False)

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            If ex.Message.ToString() = "eBrokenHandle" Then
                MsgBox("도면에 필요한 Block에 이상이 있습니다.")
            ElseIf ex.Message.ToString() = "eOutOfRange" Then
                MsgBox("도면에 이상이 있습니다.")
            Else
                MsgBox(ex.Message.ToString)
            End If
        Finally
            curTran.Commit()
            curTran.Dispose()
            fromTran.Dispose()
            fromTm.Dispose()
            fromDb.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' 객체를 소거
    ''' </summary>
    ''' <param name="entitiy"></param>
    Public Sub EraseEntities(ByVal entitiy As Entity)
        ' Erases the entity by reopening its ObjectId for write in a new transaction, so the
        ' passed object only needs a valid id and does not need to be open. Entities on locked
        ' layers are opened as well.
        Using ws As Database = HostApplicationServices.WorkingDatabase, _
                tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Dim ent As Entity = tr.GetObject(entitiy.ObjectId, OpenMode.ForWrite, False, True)
            ent.Erase()
            ent.Dispose()
            tr.Commit()
            '트랜잭션 후 완료
        End Using
    End Sub


    ''' <summary>
    ''' 선택한 객체를 소거
    ''' </summary>
    ''' <param name="entities"></param>
    Public Sub EraseEntities(ByVal entities() As Entity)
        Using ws As Database = HostApplicationServices.WorkingDatabase, _
                tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()

            Dim ent As Entity
            For Each item As Entity In entities
                ' Each entity is reopened by id, and all erasures commit together, so an exception
                ' on any item leaves the Using block uncommitted and no item of the array is
                ' erased.
                ent = tr.GetObject(item.ObjectId, OpenMode.ForWrite, False, True)
                ent.Erase()
                ent.Dispose()
            Next
            tr.Commit()
        End Using '트랜잭션 후 완료
    End Sub
    Public Sub EraseEntities(ByVal objectid As ObjectId)
        Using ws As Database = HostApplicationServices.WorkingDatabase, _
               tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()

            Dim ent As Entity
            ent = tr.GetObject(objectid, OpenMode.ForWrite, False, True)
            ent.Erase()
            ent.Dispose()
            ' QueueForGraphicsFlush queues a redraw of the changed graphics, so the erased entity
            ' disappears from the screen.
            tr.TransactionManager.QueueForGraphicsFlush()
            tr.Commit()

        End Using '트랜잭션 후 완료
    End Sub

    ''' <summary>
    ''' Erases every id of the collection in one transaction; an exception from any id leaves the
    ''' Using block before Commit, so none of them are erased.
    ''' </summary>
    Public Sub EraseEntities(ByVal objectids As ObjectIdCollection)
        Using ws As Database = HostApplicationServices.WorkingDatabase, _
                   tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()

            Dim ent As Entity
            For Each id As ObjectId In objectids
                ent = tr.GetObject(id, OpenMode.ForWrite, False, True)
                ent.Erase()
                ent.Dispose()
            Next
            tr.Commit()
        End Using '트랜잭션 후 완료
        Try
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Array form of the collection overload; the selection-based overloads below call it.
    ''' </summary>
    Public Sub EraseEntities(ByVal objectids() As ObjectId)
        Using ws As Database = HostApplicationServices.WorkingDatabase, _
                  tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()

            Dim ent As Entity
            For Each id As ObjectId In objectids
                ent = tr.GetObject(id, OpenMode.ForWrite, False, True)
                ent.Erase()
                ent.Dispose()
            Next
            tr.Commit()
        End Using '트랜잭션 후 완료
        Try
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Erases every object that SelectSet.GetEntitysAll returns for the given linetype and layer;
    ''' nothing happens if the selection fails or is empty.
    ''' </summary>
    Public Sub EraseEntities(ByVal sLineType As String, ByVal sLayer As String)
        Dim psResult As PromptSelectionResult = SelectSet.GetEntitysAll(sLineType, sLayer, -1)
        If Not psResult Is Nothing And psResult.Status = PromptStatus.OK Then
            Dim ss As SelectionSet = psResult.Value

            Dim ObjArray() As ObjectId = ss.GetObjectIds()
            If ObjArray.Length > 0 Then
                EraseEntities(ObjArray)
            End If

        End If
    End Sub

    ''' <summary>
    ''' 레이어의 모든 객체를 소거
    ''' </summary>
    Public Sub EraseEntityFromLayerName(ByVal sLayer As String)
        ' Erases everything that SelectSet.GetEntitysAll returns for the layer name, through the
        ' ObjectId array overload.
        Dim psResult As PromptSelectionResult = SelectSet.GetEntitysAll(sLayer)
        If psResult.Status = PromptStatus.OK Then
            EraseEntities(psResult.Value.GetObjectIds())
        End If
    End Sub

    ' Transform the point according to the current UCS
    Public Function TransformByUCS(ByVal point As Point3d, ByVal db As Database) As Point3d
        ' GetUcsMatrix maps UCS coordinates to world coordinates, so point is read as a UCS point
        ' and returned in WCS. With a UCS origin at (10,0,0) and world-aligned axes, (1,2,0)
        ' becomes (11,2,0).
        Return point.TransformBy(GetUcsMatrix(db))
    End Function

    Public Function TransformByUCS(ByVal ent As Entity, ByVal db As Database) As Entity
        ' The entity is transformed in place and must be open for write; the same object is
        ' returned, not a copy.
        ent.TransformBy(GetUcsMatrix(db))
        Dim e As Entity = ent
        Return e
    End Function

    ''' <summary>
    ''' Rotates (x2,y2) counterclockwise by ang radians around (x1,y1) and writes the result back
    ''' into x2 and y2. Center (0,0) with ang = π/2 turns (1,0) into (0,1), and center (1,1) with
    ''' the same angle turns (2,1) into (1,2).
    ''' </summary>
    Public Sub RotationEnt(ByVal x1 As Double, ByVal y1 As Double, ByVal ang As Double, ByRef x2 As Double, ByRef y2 As Double)
        Dim rx2 As Double = (x2 - x1) * Math.Cos(ang) - (y2 - y1) * Math.Sin(ang) + x1
        Dim ry2 As Double = (x2 - x1) * Math.Sin(ang) + (y2 - y1) * Math.Cos(ang) + y1
        x2 = rx2
        y2 = ry2
    End Sub


    ''' <summary>
    ''' 각도를 주고 포인트를 이동한다.
    ''' </summary>
    ''' <param name="Pt"></param>
    ''' <param name="Angle"></param>
    ''' <returns></returns>
    Public Function RotatePointFromAngle(ByVal Pt As Point3d, ByVal Angle As Double) As Point3d
        Dim RetPt As Point3d
        ' A zero angle returns the input untouched. Otherwise the point turns counterclockwise, by
        ' Angle radians, around the world Z axis through the world origin.
        If Angle = 0 Then
            Return Pt
        End If

        RetPt = Pt.RotateBy(Angle, New Vector3d(0, 0, 1), New Point3d(0, 0, 0))
        Return RetPt

    End Function

    ''' <summary>
    ''' Rotates each point about (0,0) by Angle radians and appends it to newpts, which the caller
    ''' must create; existing entries of newpts are kept, and the results follow them.
    ''' </summary>
    Public Sub RotationPnts(pts As Point2dCollection, Angle As Double, ByRef newpts As Point2dCollection)
        For i As Integer = 0 To pts.Count - 1
            Dim pt As Point2d = pts(i)
            pt = pt.RotateBy(Angle, New Point2d(0, 0))
            newpts.Add(pt)
        Next
    End Sub

    ' Create a transformation matrix that takes entities from the
    ' UCS to the WCS, and vice-versa
    Public Function GetUcsMatrix(ByVal db As Database) As Matrix3d
        ' Z is rebuilt as the cross product of X and Y, so the frame is right-handed even though
        ' only the X and Y directions are stored. The matrix sends UCS coordinates to WCS, and
        ' Wcs2Ucs takes its Inverse for the opposite direction.
        With db
            Dim org As Point3d = .Ucsorg
            Dim dirX As Vector3d = .Ucsxdir
            Dim dirY As Vector3d = .Ucsydir
            Dim dirZ As Vector3d = dirX.CrossProduct(dirY)
            Return Matrix3d.AlignCoordinateSystem(Point3d.Origin, Vector3d.XAxis, Vector3d.YAxis, Vector3d.ZAxis, org, dirX, dirY, dirZ)
        End With
    End Function

    ''' <summary>
    ''' Point at the given distance from BasePoint, at angle radians measured in the XY plane from
    ''' +X, with Z kept. Base (1,1,5), angle π/2 and distance 3 give (1,4,5).
    ''' </summary>
    Public Function PolarPoint(ByVal BasePoint As Point3d, ByVal angle As Double, ByVal distance As Double) As Point3d
        Dim x As Double = distance * Math.Cos(angle)
        Dim y As Double = distance * Math.Sin(angle)
        Dim pt As New Point3d(BasePoint.X + x, BasePoint.Y + y, BasePoint.Z)
        Return pt
    End Function

    ''' <summary>
    ''' 2D form of the same calculation: base (0,0), angle 0 and distance 2 give (2,0).
    ''' </summary>
    Public Function PolarPoint(ByVal BasePoint As Point2d, ByVal angle As Double, ByVal distance As Double) As Point2d

        Dim x As Double = distance * Math.Cos(angle)

        Dim y As Double = distance * Math.Sin(angle)

        Dim pt As New Point2d(BasePoint.X + x, BasePoint.Y + y)

        Return pt

    End Function

    ''' <summary>
    ''' Degrees to Angle
    ''' </summary>
    Public Function DTR(ByVal ang As Double) As Double
        ' Degrees to radians: 90 gives π/2 and 180 gives π.
        Return (ang / 180) * Math.PI
    End Function

    ''' <summary>
    ''' Prompts for a point and returns the editor's result, which is in UCS coordinates. On cancel
    ''' the function returns Nothing, and for the Point3d structure that is the point (0,0,0).
    ''' </summary>
    Public Function GetPoint(msg As String) As Point3d
        Dim currentDrawing As Document = Application.DocumentManager.MdiActiveDocument
        Dim curDb As Database = currentDrawing.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim ppr As PromptPointResult = ed.GetPoint(vbCrLf & msg)
        If ppr.Status = PromptStatus.OK Then
            Return ppr.Value
        Else : Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Behaves like the single-argument GetPoint: it shows the same prompt and returns the same
    ''' (0,0,0) on cancel.
    ''' </summary>
    Public Function GetPoint(ByVal firstPoint As Point3d, msg As String) As Point3d
        ' Obtain a reference to the founded drawing, database, and editor
        Dim currentDrawing As Document = Application.DocumentManager.MdiActiveDocument
        Dim curDb As Database = currentDrawing.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim ppr As PromptPointResult = ed.GetPoint(vbCrLf & msg)
        If ppr.Status = PromptStatus.OK Then
            Return ppr.Value
        Else : Return Nothing
        End If
    End Function

    ''' <summary>
    ''' 폴리라인 Extends 넓이
    ''' </summary>
    ''' <param name="objid"></param>
    ''' <returns></returns>
    Public Function GetPolyLineExtents3d(ByVal objid As ObjectId) As Extents3d
        ' Returns the geometric extents of any entity by id. After an AutoCAD exception the
        ' transaction is aborted and the function ends without a value, which gives a default
        ' Extents3d.
        Dim acadDatabase As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acadDocument As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Using pTrans As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Try
                Dim ent As Entity = pTrans.GetObject(objid, OpenMode.ForRead, False)

                Dim extants As Extents3d = ent.GeometricExtents

                pTrans.Commit()

                Return extants
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                pTrans.Abort()

            End Try
        End Using
    End Function

    Public Function GetPolyLineExtents3d(ByVal pPoly As Entity) As Extents3d
        ' The entity does not have to be a polyline; any entity that has geometric extents works.
        Dim extants As Extents3d = pPoly.GeometricExtents
        Return extants
    End Function

    ''' <summary>
    ''' Writes the lower-left and upper-right corners of the entity's extents to MinPoint and
    ''' MaxPoint and returns 1. On an AutoCAD exception it returns 0 and leaves both points
    ''' unchanged.
    ''' </summary>
    Public Function GetPolyLineBox(ByVal objid As ObjectId, ByRef MinPoint As Point3d, ByRef MaxPoint As Point3d) As Integer
        Dim acadDatabase As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acadDocument As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Using trans As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Try
                Dim ent As Entity = trans.GetObject(objid, OpenMode.ForRead, False)
                Dim extants As Extents3d = ent.GeometricExtents
                MinPoint = extants.MinPoint
                MaxPoint = extants.MaxPoint
                trans.Commit()
                Return 1
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                trans.Abort()
            End Try
        End Using
    End Function

    Public Function GetPolyLineBox(ByVal pPoly As Polyline, ByRef pt1 As Point3d, ByRef pt2 As Point3d) As Integer
        ' The TypeOf test is False only for Nothing, so a Nothing polyline returns 0 and any real
        ' polyline goes on to the extents.
        If TypeOf pPoly Is Polyline Then Else Return 0
        Dim extants As Extents3d = pPoly.GeometricExtents
        pt1 = extants.MinPoint
        pt2 = extants.MaxPoint
        Return 1

    End Function


    ''' <summary>
    ''' 모니터상 우측하단 포인트
    ''' </summary>
    ''' <param name="view"></param>
    ''' <param name="pt1"></param>
    ''' <param name="pt2"></param>
    ''' <returns></returns>
    Public Function GetPolyLineBoxEye(ByVal view As ViewTableRecord, ByVal pPoly As Polyline, ByRef pt1 As Point3d, ByRef pt2 As Point3d) As Integer
        ' Computes the polyline's bounding box as seen in the view. Each vertex is transformed
        ' with ezFunction.WorldToEye for the view, the box is grown in those coordinates, and its
        ' two corners are mapped back with ezFunction.EyeToWorld. Returns 1 on success, and 0 for
        ' Nothing or after an AutoCAD exception has been shown. The polyline needs at least two
        ' vertices, because vertex 1 is read before the loop.
        Try
            If TypeOf pPoly Is Polyline Then Else Return 0
            Dim extants As Extents3d
            Dim i As Integer = 0
            Dim lowerLeft As Point3d
            Dim upperRight As Point3d
            Dim firstPoint As Point3d
            Dim secondPoint As Point3d


            firstPoint = pPoly.GetPoint3dAt(0)
            secondPoint = pPoly.GetPoint3dAt(1)

            firstPoint = firstPoint.TransformBy(ezFunction.WorldToEye(view))
            secondPoint = secondPoint.TransformBy(ezFunction.WorldToEye(view))

            ' The first two vertices seed the box with their smaller and larger X and Y, with Z
            ' set to 0. The loop then adds every vertex, these two included, with its eye-space Z,
            ' so the final box can extend in Z beyond 0.
            lowerLeft = New Point3d(Math.Min(firstPoint.X, secondPoint.X), Math.Min(firstPoint.Y, secondPoint.Y), 0)
            upperRight = New Point3d(Math.Max(firstPoint.X, secondPoint.X), Math.Max(firstPoint.Y, secondPoint.Y), 0)

            extants = New Extents3d(lowerLeft, upperRight)

            For i = 0 To pPoly.NumberOfVertices - 1
                lowerLeft = pPoly.GetPoint3dAt(i)
                lowerLeft = lowerLeft.TransformBy(ezFunction.WorldToEye(view))
                extants.AddPoint(lowerLeft)
            Next

            ' Only the two corners are transformed back, so pt1 and pt2 are the eye-space minimum
            ' and maximum corners expressed in world coordinates, not the world-space minimum and
            ' maximum.
            pt1 = extants.MinPoint.TransformBy(ezFunction.EyeToWorld(view))
            pt2 = extants.MaxPoint.TransformBy(ezFunction.EyeToWorld(view))

            Return 1
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="view"></param>
    ''' <param name="ids"></param>
    ''' <param name="pt1"></param>
    ''' <param name="pt2"></param>
    ''' <returns></returns>
    Public Function GetPolyLineBoxEye(ByVal view As ViewTableRecord, ByVal ids() As ObjectId, ByRef pt1 As Point3d, ByRef pt2 As Point3d) As Integer
        ' Builds the same box as the single-polyline overload, grown over every polyline in ids.
        ' The array needs at least one id, every id must open as a Polyline, and the first
        ' polyline needs two vertices. Only AutoCAD exceptions are caught; they show a message and
        ' the function returns 0.
        Dim acadDatabase As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acadDocument As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Using trans As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Try
                Dim pPoly As Polyline = trans.GetObject(ids(0), OpenMode.ForRead)
                Dim extants As Extents3d
                Dim i As Integer = 0
                Dim lowerLeft As Point3d
                Dim upperRight As Point3d
                Dim firstPoint As Point3d
                Dim secondPoint As Point3d


                firstPoint = pPoly.GetPoint3dAt(0)
                secondPoint = pPoly.GetPoint3dAt(1)

                firstPoint = firstPoint.TransformBy(ezFunction.WorldToEye(view))
                secondPoint = secondPoint.TransformBy(ezFunction.WorldToEye(view))

                lowerLeft = New Point3d(Math.Min(firstPoint.X, secondPoint.X), Math.Min(firstPoint.Y, secondPoint.Y), 0)
                upperRight = New Point3d(Math.Max(firstPoint.X, secondPoint.X), Math.Max(firstPoint.Y, secondPoint.Y), 0)

                extants = New Extents3d(lowerLeft, upperRight)

                For i = 0 To pPoly.NumberOfVertices - 1
                    lowerLeft = pPoly.GetPoint3dAt(i)
                    lowerLeft = lowerLeft.TransformBy(ezFunction.WorldToEye(view))
                    extants.AddPoint(lowerLeft)
                Next
                ' The remaining polylines only add points, so they do not need two vertices.
                For j As Integer = 1 To ids.Length - 1
                    pPoly = trans.GetObject(ids(j), OpenMode.ForRead)
                    For i = 0 To pPoly.NumberOfVertices - 1
                        upperRight = pPoly.GetPoint3dAt(i)
                        upperRight = upperRight.TransformBy(ezFunction.WorldToEye(view))
                        extants.AddPoint(upperRight)
                    Next
                Next
                pt1 = extants.MinPoint.TransformBy(ezFunction.EyeToWorld(view))
                pt2 = extants.MaxPoint.TransformBy(ezFunction.EyeToWorld(view))

                Return 1
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Function

    Public Function GetPolyLineBoxEye(ByVal view As ViewTableRecord, ByVal ids As ObjectIdCollection, ByRef pt1 As Point3d, ByRef pt2 As Point3d) As Integer

        ' An empty collection returns 0 before any database work; otherwise this overload matches
        ' the array version.
        If ids.Count = 0 Then Return 0

        Dim acadDatabase As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acadDocument As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Using trans As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Try
                Dim pPoly As Polyline = trans.GetObject(ids(0), OpenMode.ForRead)
                Dim extants As Extents3d
                Dim i As Integer = 0
                Dim lowerLeft As Point3d
                Dim upperRight As Point3d
                Dim firstPoint As Point3d
                Dim secondPoint As Point3d


                firstPoint = pPoly.GetPoint3dAt(0)
                secondPoint = pPoly.GetPoint3dAt(1)

                firstPoint = firstPoint.TransformBy(ezFunction.WorldToEye(view))
                secondPoint = secondPoint.TransformBy(ezFunction.WorldToEye(view))

                lowerLeft = New Point3d(Math.Min(firstPoint.X, secondPoint.X), Math.Min(firstPoint.Y, secondPoint.Y), 0)
                upperRight = New Point3d(Math.Max(firstPoint.X, secondPoint.X), Math.Max(firstPoint.Y, secondPoint.Y), 0)

                extants = New Extents3d(lowerLeft, upperRight)

                For i = 0 To pPoly.NumberOfVertices - 1
                    lowerLeft = pPoly.GetPoint3dAt(i)
                    lowerLeft = lowerLeft.TransformBy(ezFunction.WorldToEye(view))
                    extants.AddPoint(lowerLeft)
                Next
                For j As Integer = 1 To ids.Count - 1
                    pPoly = trans.GetObject(ids(j), OpenMode.ForRead)
                    For i = 0 To pPoly.NumberOfVertices - 1
                        upperRight = pPoly.GetPoint3dAt(i)
                        upperRight = upperRight.TransformBy(ezFunction.WorldToEye(view))
                        extants.AddPoint(upperRight)
                    Next
                Next
                pt1 = extants.MinPoint.TransformBy(ezFunction.EyeToWorld(view))
                pt2 = extants.MaxPoint.TransformBy(ezFunction.EyeToWorld(view))

                Return 1
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Opens the id and delegates to the polyline overload, returning its result, or 0 when an
    ''' AutoCAD exception occurs. The Curve is converted with CType to Polyline, so any other curve
    ''' type throws InvalidCastException.
    ''' </summary>
    Public Function GetPolyLineBoxEye(ByVal view As ViewTableRecord, ByVal objid As ObjectId, ByRef pt1 As Point3d, ByRef pt2 As Point3d) As Integer
        Dim acadDatabase As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acadDocument As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Using trans As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Try
                Dim ent As Curve = trans.GetObject(objid, OpenMode.ForRead, False)
                Dim r As Integer = GetPolyLineBoxEye(view, CType(ent, Polyline), pt1, pt2)
                trans.Commit()
                Return r
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                trans.Abort()
                Return 0
            Finally
                trans.Dispose()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Builds a rectangle around the combined extents of the ids as seen in the current view. The
    ''' view matrix assembled from twist, target and view direction is inverted, so world extents
    ''' are converted into view coordinates. The four corners are then taken from the transformed
    ''' extents and mapped with the current UCS matrix. The rectangle is a local Polyline that is
    ''' not appended to any database.
    ''' </summary>
    Private Sub ZoomObjects(ByVal ids() As ObjectId)
        Dim acadDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acadDatabase As Database = acadDoc.Database
        Dim edi As Editor = acadDoc.Editor

        Using trans As Transaction = acadDatabase.TransactionManager.StartTransaction
            Using acView As ViewTableRecord = edi.GetCurrentView
                'Get the current view matrix
                Dim acMatrix As Matrix3d = (Matrix3d.Rotation(-acView.ViewTwist, _
                    acView.ViewDirection, acView.Target) * _
                    Matrix3d.Displacement(acView.Target - Point3d.Origin) * _
                    Matrix3d.PlaneToWorld(acView.ViewDirection)).Inverse()

                Dim acEnt As Entity
                acEnt = trans.GetObject(ids(0), OpenMode.ForRead)
                Dim acExtents As Extents3d = acEnt.GeometricExtents

                ' ids must hold at least one id; AddExtents grows the first entity's box to cover
                ' each following entity.
                For i As Integer = 1 To ids.Length - 1
                    acEnt = trans.GetObject(ids(i), OpenMode.ForRead)
                    acExtents.AddExtents(acEnt.GeometricExtents)
                Next
                acExtents.TransformBy(acMatrix)
                trans.Commit()

                ' Corners run counterclockwise from minpt: (min.X,min.Y), (max.X,min.Y),
                ' (max.X,max.Y), (min.X,max.Y). Extents from (0,0) to (4,2) give (0,0), (4,0),
                ' (4,2), (0,2).
                Dim dl3d1 As New Polyline(4)
                Dim minpt As Point3d = acExtents.MinPoint
                Dim maxpt As Point3d = acExtents.MaxPoint
                Dim dl3d2 As New Point3d(maxpt.X, minpt.Y, minpt.Z)
                Dim dl3d3 As New Point3d(minpt.X, maxpt.Y, minpt.Z)


                dl3d1.AddVertexAt(0, New Point2d(minpt.X, minpt.Y), 0, 0, 0)
                dl3d1.AddVertexAt(1, New Point2d(dl3d2.X, dl3d2.Y), 0, 0, 0)
                dl3d1.AddVertexAt(2, New Point2d(maxpt.X, maxpt.Y), 0, 0, 0)
                dl3d1.AddVertexAt(3, New Point2d(dl3d3.X, dl3d3.Y), 0, 0, 0)

                dl3d1.TransformBy(edi.CurrentUserCoordinateSystem)

            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Lets the user pick an entity through SelectSet.GetEntity and returns it typed as DBText. The
    ''' return converts implicitly, so a picked entity that is not a DBText throws
    ''' InvalidCastException, while a failed pick gives Nothing.
    ''' </summary>
    Public Function getText(message As String) As DBText
        Dim tx As Entity
        tx = SelectSet.GetEntity(message)
        If tx Is Nothing Then Return Nothing Else Return tx
    End Function

    ''' <summary>
    ''' Returns the visible text of a DBText or MText id, or an empty string for hidden, blank or
    ''' other entities. An AutoCAD exception shows a message and returns Nothing.
    ''' </summary>
    Public Function getText(ByVal id As ObjectId) As String
        Dim acadDatabase As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acadDocument As Document = Application.DocumentManager.MdiActiveDocument

        Using trans As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim tx As String = ""
            Try
                Dim ent As Entity = trans.GetObject(id, OpenMode.ForRead)

                ' Matching on the exact type name leaves out subclasses and other text-like
                ' entities. Text made only of spaces counts as empty.
                If ent.GetType().Name.ToString() = "DBText" Then
                    Dim ttx As DBText = ent
                    If ttx.Visible Then
                        If Len(Trim(ttx.TextString)) > 0 Then
                            tx = ttx.TextString
                        End If
                    End If
                Else
                    If ent.GetType().Name.ToString() = "MText" Then
                        Dim ttx As MText = ent
                        If ttx.Visible Then
                            If Len(Trim(ttx.Contents.ToString)) > 0 Then
                                tx = ttx.Contents.ToString
                            End If
                        End If
                        ' When MText contents contain \l, only the part after the last backslash
                        ' is kept, minus its first character. Contents \lABC split on backslash
                        ' give an empty piece and lABC; the last piece without its first character
                        ' is ABC.
                        If tx.IndexOf("\l") > -1 Then
                            Dim str() As String = tx.Split("\")
                            tx = str(str.Length - 1)
                            tx = Right(tx, tx.Length - 1)
                        End If
                    End If
                End If

                trans.Commit()
                Return tx
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                trans.Abort()
                MsgBox(ex.Message)
            End Try

        End Using
    End Function

    ''' <summary>
    ''' Same extraction as getText(ObjectId), for an entity the caller already has open; it opens no
    ''' transaction and reports AutoCAD exceptions in a message box.
    ''' </summary>
    Public Function getTextString(ByVal text As Entity) As String
        Dim tx As String = ""
        Try
            If text.GetType().Name.ToString() = "DBText" Then
                Dim ttx As DBText = text
                If ttx.Visible Then
                    If Len(Trim(ttx.TextString)) > 0 Then
                        tx = ttx.TextString
                    End If
                End If
            Else
                If text.GetType().Name.ToString() = "MText" Then
                    Dim ttx As MText = text
                    If ttx.Visible Then
                        If Len(Trim(ttx.Contents.ToString)) > 0 Then
                            tx = ttx.Contents.ToString
                        End If
                    End If
                    If tx.IndexOf("\l") > -1 Then
                        Dim str() As String = tx.Split("\")
                        tx = str(str.Length - 1)
                        tx = Right(tx, tx.Length - 1)
                    End If
                End If
            End If
            Return tx
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' 문자열 추출 ByReference Point3D , CO
    ''' </summary>
    ''' <param name="id">문자열이면</param>
    ''' <param name="point"></param>
    ''' <param name="CO"></param>
    ''' <returns></returns>
    Public Function getText(ByVal id As ObjectId, ByRef point As Point3d, ByRef CO As Integer) As String
        ' Returns the text of the id and passes back its position from ezFunction.GetTextPosition
        ' and its color index. On an AutoCAD exception the message is shown, and whatever was
        ' assigned to the ByRef arguments before the error stays there; the transaction is
        ' disposed in Finally in every case.
        Dim acadDatabase As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acadDocument As Document = Application.DocumentManager.MdiActiveDocument
        Dim trans As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim tx As String = ""
        Try
            Dim ent As Entity = trans.GetObject(id, OpenMode.ForRead)
            point = ezFunction.GetTextPosition(ent)
            tx = getTextString(ent)
            CO = ent.ColorIndex
            trans.Commit()

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            trans.Abort()
            MsgBox(ex.Message)
        Finally
            trans.Dispose()
        End Try
        Return tx
    End Function

    ''' <summary>
    ''' Takes layer and color from one picked object and joins the lines that match them; a
    ''' cancelled pick gives an empty layer name, and nothing is joined.
    ''' </summary>
    Public Sub JoinPolylines()
        Dim co As Integer
        Dim la As String = getLayerNameColor(co, " 객체를 선택하세요")
        If la <> "" Then
            MakePolylines(la, co)
        End If
    End Sub

    ''' <summary>
    ''' 레이어 la, 색상 co 의 선(LINE)들 중 끝점이 맞닿는 것끼리 이어 폴리라인을 만들고 선들은 지운다.
    ''' A chain that comes back to its first point gives a closed polyline.
    ''' </summary>
    Public Sub MakePolylines(ByVal la As String, ByVal co As Integer)
        ' SelectSet.GetEntitysAll is called with the entity type, la and co; if that selection
        ' fails, nothing is opened or changed.
        Dim psr As PromptSelectionResult = SelectSet.GetEntitysAll("LINE", la, co)
        If psr.Status <> PromptStatus.OK Then Exit Sub
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim lines As New List(Of Line)
            For Each id As ObjectId In psr.Value.GetObjectIds()
                ' Every line is opened for write up front, because lines are erased while the
                ' chains are built.
                lines.Add(tr.GetObject(id, OpenMode.ForWrite))
            Next
            Dim btr As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
            ' Each pass of the outer loop starts a chain from the first remaining line and
            ' consumes lines until none touches either end of the chain. Every line that is used
            ' is erased from the drawing and removed from the list.
            Do While lines.Count > 0
                Dim pts As New List(Of Point3d)
                pts.Add(lines(0).StartPoint)
                pts.Add(lines(0).EndPoint)
                lines(0).Erase()
                lines.RemoveAt(0)
                Dim found As Boolean = True
                Do While found
                    found = False
                    ' A line that touches the tail is appended by its far end, and a line that
                    ' touches the head is inserted at the front by its far end. After any match
                    ' the scan restarts, so the For Each never continues after the list has
                    ' changed. IsEqualTo compares within the global tolerance.
                    For Each ln As Line In lines
                        ' Example with lines A (0,0)-(1,0), B (1,0)-(1,1) and C from (0,0) to
                        ' (1,1): the chain starts [(0,0),(1,0)], B adds (1,1) at the tail, then
                        ' C's end matches the tail and its start is appended, giving
                        ' [(0,0),(1,0),(1,1),(0,0)].
                        If ln.StartPoint.IsEqualTo(pts(pts.Count - 1)) Then
                            pts.Add(ln.EndPoint)
                        ElseIf ln.EndPoint.IsEqualTo(pts(pts.Count - 1)) Then
                            pts.Add(ln.StartPoint)
                        ElseIf ln.EndPoint.IsEqualTo(pts(0)) Then
                            pts.Insert(0, ln.StartPoint)
                        ElseIf ln.StartPoint.IsEqualTo(pts(0)) Then
                            pts.Insert(0, ln.EndPoint)
                        Else
                            Continue For
                        End If
                        ln.Erase()
                        lines.Remove(ln)
                        found = True
                        Exit For
                    Next
                Loop
                Dim pl As New Polyline
                ' When the chain returns to its first point, the repeated last point is dropped,
                ' so the example above becomes three vertices. A single isolated line gives an
                ' open two-vertex polyline.
                If pts.Count > 2 AndAlso pts(0).IsEqualTo(pts(pts.Count - 1)) Then
                    pts.RemoveAt(pts.Count - 1)
                    pl.Closed = True
                End If
                For i As Integer = 0 To pts.Count - 1
                    pl.AddVertexAt(i, New Point2d(pts(i).X, pts(i).Y), 0, 0, 0)
                Next
                ' Vertices are 2D, so only X and Y of each point are used, and the whole polyline
                ' takes the Z of its first point as its elevation.
                pl.Elevation = pts(0).Z
                pl.Layer = la
                pl.ColorIndex = co
                btr.AppendEntity(pl)
                tr.AddNewlyCreatedDBObject(pl, True)
            Loop
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    '''  라인 객체를 나눈다.
    ''' </summary>
    ''' <param name="id">라인 객체</param>
    ''' <param name="Point3ds">나눌 지점</param>
    ''' <param name="draw">그리기 여부</param>
    ''' <returns>나누어진 객체들</returns>
    Public Function SplitLineObjectId(ByVal id As ObjectId, ByVal Point3ds As Point3dCollection, ByVal draw As Boolean) As DBObjectCollection
        ' Splits the curve at the points nearest to each given point and erases the original. When
        ' draw is True the pieces are added to the current space; otherwise they are returned
        ' outside any database. A null id gives Nothing, and an AutoCAD exception aborts every
        ' change, shows a message and gives Nothing.
        If id.IsNull Then Return Nothing
        Dim acadDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acadDatabase As Database = acadDoc.Database
        Dim tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
        Using tr
            Try
                Dim cvr As Curve
                Dim pfrom As Point3d
                Dim pcorp As Point3d

                cvr = CType(tr.GetObject(id, OpenMode.ForRead), Curve)
                Dim pars As New List(Of Double)()  '크기가 변경가능한 목록
                For Each pfrom In Point3ds
                    ' Each point is projected onto the curve itself (False means no extension) and
                    ' turned into a curve parameter. The parameters are sorted ascending so
                    ' GetSplitCurves receives them in order along the curve.
                    pcorp = cvr.GetClosestPointTo(pfrom, False)
                    pars.Add(cvr.GetParameterAtPoint(pcorp))
                Next

                pars.Sort()

                Dim btr As BlockTableRecord = CType(tr.GetObject(acadDatabase.CurrentSpaceId, OpenMode.ForWrite, False), BlockTableRecord)
                Dim dbs As DBObjectCollection = cvr.GetSplitCurves(New DoubleCollection(pars.ToArray()))

                If draw Then

                    ' Every piece is converted to Line here, so when draw is True the id is
                    ' expected to name a Line.
                    For Each ln As Line In dbs
                        btr.AppendEntity(ln)
                        tr.AddNewlyCreatedDBObject(ln, True)
                    Next
                End If
                ' The curve was opened for read, so it is upgraded before it is erased.
                cvr.UpgradeOpen()
                cvr.Erase()
                tr.Commit()
                Return dbs
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                tr.Abort()
                MsgBox(ex.Message.ToString)
            Finally

            End Try

        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Splits a curve, without any database work, at the projections of the given points and
    ''' returns the pieces, or Nothing on any exception. The original curve is not modified.
    ''' </summary>
    Public Function SplitLinefromPoints(obj As Curve, Point3ds As Point3dCollection) As DBObjectCollection
        Try
            Dim cvr As Curve = obj
            Dim pars As New List(Of Double)()  '크기가 변경가능한 목록
            Dim pcorp As Point3d
            For Each pfrom As Point3d In Point3ds
                pcorp = cvr.GetClosestPointTo(pfrom, False)
                pars.Add(cvr.GetParameterAtPoint(pcorp))
            Next

            pars.Sort()
            Dim curveout As DBObjectCollection = cvr.GetSplitCurves(New DoubleCollection(pars.ToArray()))
            Return curveout
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' The values in dc are used directly as curve parameters after sorting, not converted from
    ''' distances. For a Line from (0,0) to (10,0) the parameter equals the distance from the start,
    ''' so 4 splits it at (4,0); for a polyline the parameter counts vertices.
    ''' </summary>
    Public Function SplitLinefromDist(obj As Curve, dc As DoubleCollection) As DBObjectCollection
        Try
            Dim pars As New List(Of Double)()  '크기가 변경가능한 목록
            For Each pfrom In dc
                pars.Add(pfrom)
            Next

            pars.Sort()
            Dim cvr As Curve = obj
            Dim curveout As DBObjectCollection = cvr.GetSplitCurves(New DoubleCollection(pars.ToArray()))
            Return curveout
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' 커트 라인 보다 내부. 외부 라인
    ''' </summary>
    ''' <param name="Bdy"></param>
    ''' <param name="cut"></param>
    ''' <param name="plane"></param>
    ''' <param name="inside"></param>
    ''' <param name="outside"></param>
    ''' <returns></returns>
    Public Function SplitCurves(Bdy As Curve, cut As Curve, plane As Plane, ByRef inside As List(Of Entity), ByRef outside As List(Of Entity)) As Int32
        ' Splits cut where it crosses Bdy and sorts each piece into inside or outside, according
        ' to whether PointinSide.IsInsideCurve finds its arc-length midpoint inside Bdy. Returns 1
        ' when cut was split and 0 when it was classified as one piece.
        Dim pts As New Point3dCollection()
        ' OnBothOperands keeps only crossings that lie on both curves, computed on their
        ' projections onto plane.
        Bdy.IntersectWith(cut, Intersect.OnBothOperands, plane, pts, IntPtr.Zero, IntPtr.Zero)
        If pts.Count > 0 Then

            Dim splits As DBObjectCollection = Nothing
            splits = SplitLinefromPoints(cut, pts)
            ' If splitting throws, SplitLinefromPoints returns Nothing and the code falls through
            ' to classify cut as one piece, returning 0 even though crossings exist.
            If Not splits Is Nothing Then
                For Each spt In splits
                    ' Pieces that are not entities are skipped, and the rest are treated as Curve
                    ' for the midpoint test. The lists are appended to, not cleared.
                    If TypeOf spt Is Entity Then
                        Dim cv As Curve = spt
                        If PointinSide.IsInsideCurve(Bdy, CurveMidPoint(cv)) Then
                            inside.Add(cv)
                        Else
                            outside.Add(cv)
                        End If
                    End If
                Next
                pts.Dispose()
                Return 1
            End If
        End If
        If PointinSide.IsInsideCurve(Bdy, CurveMidPoint(cut)) Then
            inside.Add(cut)
        Else
            outside.Add(cut)
        End If
        pts.Dispose()
        Return 0

    End Function

    ''' <summary>
    ''' 폴리곤 커팅
    ''' </summary>
    ''' <param name="pl"></param>
    ''' <param name="x1"></param>
    ''' <param name="y1"></param>
    ''' <param name="CUTxy"></param>
    ''' <param name="CUT"></param>
    ''' <returns></returns>
    Public Function PolygonSideCut(pl As Polyline, x1 As Double, y1 As Double, CUTxy As Double, CUT As emCut) As Polyline
        ' Cuts pl with an axis-parallel ray from (x1,y1) and keeps one piece on the chosen side of
        ' the CUTxy line, closed into a polygon. UP and DOWN use a ray pointing toward +X, and
        ' LEFT and RIGHT a ray pointing toward +Y. A Ray runs only forward from its base point, so
        ' crossings behind (x1,y1) are not found. No crossing gives Nothing.
        Dim newPoly As Polyline = Nothing
        Dim zz As Point3d
        ' 0 is not an emCut member; it is the no-cut case and returns a copy of pl.
        If CUT = 0 Then
            Return pl.Clone
        End If
        Dim ru As Double = x1
        Dim rv As Double = y1
        Dim rayPoints As Point3dCollection
        Dim myRay As Ray

        zz = New Point3d(x1, y1, 0)
        myRay = New Ray()
        myRay.BasePoint = zz
        rayPoints = New Point3dCollection()
        Select Case CUT
            Case emCut.UP, emCut.DOWN
                myRay.UnitDir = New Vector3d(1, 0, 0)
            Case emCut.LEFT, emCut.RIGHT
                myRay.UnitDir = New Vector3d(0, 1, 0)
        End Select

        pl.IntersectWith(myRay, Intersect.OnBothOperands, rayPoints, System.IntPtr.Zero, System.IntPtr.Zero)
        myRay.Dispose()
        If rayPoints.Count > 0 Then
            Dim startDist As List(Of Double) = New List(Of Double)()


            For Each zz In rayPoints
                ' Each crossing point becomes a polyline parameter, and the parameters are sorted
                ' so GetSplitCurves receives them in order.
                startDist.Add(pl.GetParameterAtPoint(zz))
            Next

            startDist.Sort()

            Dim splits As DBObjectCollection = pl.GetSplitCurves(New DoubleCollection(startDist.ToArray))

            Dim p As DBObject
            For Each p In splits

                Dim plineA As Polyline = TryCast(p, Polyline)
                ' The side is decided at the parameter halfway between StartParam and EndParam;
                ' for a piece running from parameter 0 to 2 this is its second vertex.
                Dim pt As Point3d = plineA.GetPointAtParameter((plineA.StartParam + plineA.EndParam) / 2)
                ' A test point lying exactly on CUTxy therefore survives UP and DOWN but is
                ' dropped by LEFT and RIGHT.
                Select Case CUT
                    Case emCut.UP
                        If pt.Y > CUTxy Then
                            plineA.Dispose()
                            Continue For
                        End If
                    Case emCut.DOWN
                        If pt.Y < CUTxy Then
                            plineA.Dispose()
                            Continue For
                        End If
                    Case emCut.RIGHT
                        If pt.X >= CUTxy Then
                            plineA.Dispose()
                            Continue For
                        End If
                    Case emCut.LEFT
                        If pt.X <= CUTxy Then
                            plineA.Dispose()
                            Continue For
                        End If
                End Select
                ' Closing joins the piece's two ends with a straight edge; a piece that then
                ' encloses no area is discarded.
                plineA.Closed = True
                If plineA.Area = 0 Then
                    plineA.Dispose()
                    Continue For
                End If
                ' Each surviving piece overwrites newPoly, so when several survive, only the last
                ' one in split order is returned.
                newPoly = plineA
            Next

        End If
        Return newPoly
    End Function

    ''' <summary>
    ''' XDATA 애드
    ''' </summary>
    ''' <param name="regAppName"></param>
    Public Sub XdataAddRegAppTableRecord(regAppName As String)
        ' Adds regAppName to the registered application table if it is missing. An application
        ' name has to be registered before XData can be stored under it, and the Has check means
        ' repeated calls add nothing.
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' Get the current document and database
        Dim db As Database = doc.Database
        Dim reg As Boolean
        ' Start a transaction
        Using tr As Transaction = doc.TransactionManager.StartTransaction()

            ' Open the Registered Application table for read
            Dim rat As RegAppTable = tr.GetObject(db.RegAppTableId, OpenMode.ForRead, False)
            reg = rat.Has(regAppName)

            If Not (reg) Then

                ' Upgrade the Registered Application table for write
                rat.UpgradeOpen()

                ' Create a new Registered Application table record
                Dim ratr As New RegAppTableRecord
                ratr.Name = regAppName
                ' Add the new Registered Application table record and
                ' add new objects to the transaction
                rat.Add(ratr)
                tr.AddNewlyCreatedDBObject(ratr, True)
            End If
            tr.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Xdata 추가
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="AppName"></param>
    ''' <param name="dxftype"></param>
    ''' <param name="Var"></param>
    Public Sub Xdata(id As ObjectId, AppName As String, dxftype As DxfCode, Var As Object)
        ' Replaces the object's XData with a buffer that holds the application name followed by
        ' one value of type dxftype. The name must already be registered, for example through
        ' XdataAddRegAppTableRecord.
        Dim curDb As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ent As DBObject
        Using trans As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
        ent = trans.GetObject(id, OpenMode.ForWrite)

        Dim dat As New ResultBuffer()
        ' Group code 1001 carries the application name that opens an XData section; XDataRemove
        ' relies on the same marker.
        dat.Add(New TypedValue(1001, AppName))
        dat.Add(New TypedValue(dxftype, Var))
        ent.XData = dat
        dat.Dispose()
        trans.Commit()
        End Using

    End Sub

    ''' <summary>
    ''' Xdata 추가
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="rb"></param>
    Public Sub Xdata(id As ObjectId, rb As ResultBuffer)
        ' Assigns a buffer built by the caller as XData; rb is not disposed here, so the caller
        ' keeps ownership of it.
        Dim curDb As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ent As DBObject
        Using trans As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
        ent = trans.GetObject(id, OpenMode.ForWrite)
        ent.XData = rb
        trans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Xdata 삭제
    ''' </summary>
    ''' <param name="objEntId"></param>
    ''' <param name="strAppName"></param>
    Sub XDataRemove(ByVal objEntId As ObjectId, ByVal strAppName As String)
        ' Removes the XData section of strAppName from the entity and keeps every other
        ' application's section.
        Dim acCurDb As Database = HostApplicationServices.WorkingDatabase
        Dim t As Transaction = acCurDb.TransactionManager.StartTransaction()
        Dim Ent As Entity = t.GetObject(objEntId, OpenMode.ForWrite, False)

        If Not Ent.XData Is Nothing Then
            Dim flgDelEntity As Boolean = True
            Dim flgEntityFound As Boolean = False
            Dim resbufFirst As ResultBuffer = Ent.XData
            Dim resbufResult As New ResultBuffer()
            ' Entries are copied until a 1001 entry equal to strAppName switches copying off, and
            ' the next 1001 entry of another application switches it back on. For [1001 A, 1000 x,
            ' 1001 B, 1070 5, 1001 C] with strAppName B, the copy is [1001 A, 1000 x, 1001 C].
            For Each tv As TypedValue In resbufFirst
                If tv.TypeCode = 1001 Then
                    If CStr(tv.Value) = strAppName Then
                        flgDelEntity = False
                        flgEntityFound = True
                    Else
                        flgDelEntity = True
                    End If
                End If
                If flgDelEntity Then
                    resbufResult.Add(tv)
                End If
            Next
            ' The name is appended on its own at the end. An application name with no values after
            ' it, assigned as XData, is what clears that application's data; without it, the old
            ' section would remain on the entity.
            If flgEntityFound Then
                resbufResult.Add(New TypedValue(1001, strAppName))
            End If
            Ent.XData = resbufResult
        End If

        t.Commit()
        t.Dispose()
    End Sub

    ''' <summary>
    ''' 폴리라인 방향 뒤집기
    ''' </summary>
    ''' <returns></returns>
    Public Function ReversePline() As Integer
        ' Prompts for one entity and reverses it through ReversePlinePro. A cancelled pick falls
        ' through and returns 0; otherwise the function returns ReversePlinePro's result.
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim idArray() As ObjectId
        Dim peo As PromptEntityResult = ed.GetEntity("" & vbLf & "폴리라인을 선택하세요")


        If peo.Status <> PromptStatus.OK Then

        Else
            ReDim idArray(0)
            idArray(0) = peo.ObjectId
            Dim i As Integer = ReversePlinePro(idArray)
            Return i
        End If
    End Function

    ''' <summary>
    ''' 방향 뒤집기
    ''' </summary>
    ''' <param name="idarray"></param>
    ''' <returns></returns>
    Public Function ReversePlinePro(idarray() As ObjectId) As Integer

        ' Reverses each id in one transaction according to its exact type name. Lines swap their
        ' endpoints and lightweight polylines are reversed in place. 2D and 3D polylines are
        ' converted with ConvertCurve, reversed, passed back through ConvertCurve, and the
        ' original is erased. Other types are left alone, and the function returns 1 once the loop
        ' finishes.
        Dim acCurDb As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acTrans As Autodesk.AutoCAD.DatabaseServices.TransactionManager = acCurDb.TransactionManager
        Using myT As Transaction = acTrans.StartTransaction()
        Dim tname As String
        For Each id As ObjectId In idarray
            Dim ent As Entity = myT.GetObject(id, OpenMode.ForWrite)
            tname = ent.GetType().Name.ToString()
            Select Case tname
                Case "Line"
                    ' Both points are read before either is written, so the swap never uses a
                    ' point that has already changed.
                    Dim Lupin As Line = CType(ent, Line)
                    Dim sPoint As Point3d = Lupin.EndPoint
                    Dim ePoint As Point3d = Lupin.StartPoint
                    Lupin.StartPoint = sPoint
                    Lupin.EndPoint = ePoint
                Case "Polyline"
                    Dim pline As Polyline = CType(ent, Polyline)
                    ReversePline(pline)
                Case "Polyline2d"
                    Dim p1 As Polyline = ConvertCurve.ToPolyline(ent)
                    ConvertCurve.ToPolyline2d(ReversePline(p1))
                    ent.Erase()
                Case "Polyline3d"
                    Dim p1 As Polyline = ConvertCurve.ToPolyline(ent)
                    ConvertCurve.ToPolyline3d(ReversePline(p1))
                    ent.Erase()
            End Select
        Next
        myT.Commit()
        End Using
        Return 1
    End Function

    ''' <summary>
    ''' Reverses the vertex order and the bulges of LWPLine in place and returns the same object,
    ''' which must be open for write. Bulges is a VB Collection and therefore 1-based: Bulges(k)
    ''' holds the bulge of vertex k - 1.
    ''' </summary>
    Public Function ReversePline(LWPLine As Polyline) As Polyline
        Dim i, cRev As Integer
        Dim Vertices As New Point2dCollection()
        Dim Bulges As New Collection()
        Dim bulge As Double
        cRev = LWPLine.NumberOfVertices - 1

        For i = 0 To cRev
            Dim pt As Point2d = LWPLine.GetPoint2dAt(i)
            Vertices.Add(pt)
            bulge = LWPLine.GetBulgeAt(i)
            Bulges.Add(bulge)
        Next i

        For i = 0 To cRev
            ' Vertex i takes the point of vertex cRev - i; vertices v0, v1, v2 become v2, v1, v0.
            LWPLine.SetPointAt(i, Vertices(cRev - i))
        Next i

        ' The segments between vertices are rewritten here; the closing segment of a closed
        ' polyline, stored on the last vertex, is negated after the loop.
        For i = 0 To cRev - 1
            ' New segment i runs backwards along old segment cRev - 1 - i, whose bulge is stored
            ' at Bulges(cRev - i), and the sign flips because the arc is traversed in the opposite
            ' direction. With three vertices, new bulge 0 is minus old bulge 1 and new bulge 1 is
            ' minus old bulge 0.
            LWPLine.SetBulgeAt(i, -1 * Bulges(cRev - i))
        Next i
        ' Bulges(cRev + 1) is the bulge of the old last vertex, which is the old closing segment.
        If LWPLine.Closed Then LWPLine.SetBulgeAt(cRev, -1 * Bulges(cRev + 1))
        Return LWPLine
    End Function

    ''' <summary>
    ''' 라인 연장하기
    ''' </summary>
    ''' <param name="ent"></param>
    ''' <param name="Width"></param>
    ''' <returns></returns>
    Public Function ExtendLine(ent As Curve, Width As Single) As Object

        ' Recentres the curve on the midpoint of its start and end points and gives it a total
        ' length of Width, which can lengthen or shorten it. A line (0,0)-(10,0) with Width 4
        ' becomes (3,0)-(7,0), and with Width 20 it becomes (-5,0)-(15,0). A Width of 0 returns
        ' ent unchanged. The entity must be open for write.
        Try

            If Width = 0 Then
                ExtendLine = ent
                Exit Function

            End If

            Dim L As Single = Width / 2
            Dim R As Single = Width / 2
            Dim ePosCenter As Point3d
            Dim sidePrjPosL, sidePrjPosR As Vector3d

            Dim sPos As Point3d = ent.StartPoint
            Dim ePos As Point3d = ent.EndPoint

            ' The centre takes its Z from the start point. Line3d.Direction is a unit vector, so
            ' multiplying it by L and R gives offsets of exactly half the width in each direction.
            ePosCenter = New Point3d((sPos.X + ePos.X) / 2, (sPos.Y + ePos.Y) / 2, sPos.Z)
            Dim lineCrs1 As New Line3d(sPos, ePos)

            sidePrjPosL = New Vector3d(-lineCrs1.Direction.X * L, -lineCrs1.Direction.Y * L, -lineCrs1.Direction.Z * L)
            sidePrjPosR = New Vector3d(lineCrs1.Direction.X * R, lineCrs1.Direction.Y * R, lineCrs1.Direction.Z * R)


            ' Entities that are neither Line nor Polyline fall out of this If, and the function
            ' then returns Nothing.
            If TypeOf ent Is Line Then

                Dim myLine As Line = CType(ent, Line)
                ent.StartPoint = ePosCenter.Add(sidePrjPosL)
                ent.EndPoint = ePosCenter.Add(sidePrjPosR)
                ExtendLine = ent
                Exit Function
            ElseIf TypeOf ent Is Polyline Then

                ' For a polyline, only the first vertex and the vertex at index EndParam move,
                ' placed using the midpoint and direction of the straight chord from start to end.
                ' For an open polyline EndParam equals the last vertex index, so both ends move
                ' along that chord.
                Dim myPline As Polyline = CType(ent, Polyline)
                sPos = ePosCenter.Add(sidePrjPosL)
                ePos = ePosCenter.Add(sidePrjPosR)
                '시작점 연장
                myPline.SetPointAt(0, New Point2d(sPos.X, sPos.Y))
                '끝점 연장
                myPline.SetPointAt(ent.EndParam, New Point2d(ePos.X, ePos.Y))
                ExtendLine = myPline
                Exit Function

            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Works like the Width overload, but the new start lies L before the chord midpoint and the
    ''' new end lies R past it: (0,0)-(10,0) with L 2 and R 3 becomes (3,0)-(8,0). The centre's Z is
    ''' 0 here. When L + R = 0, ent is returned unchanged, and so are entities other than Line or
    ''' Polyline.
    ''' </summary>
    Public Function ExtendLine(ent As Curve, L As Single, R As Single) As Object
        Try

            If L + R = 0 Then
                ExtendLine = ent
                Exit Function
            End If
            Dim ePosCenter As Point3d
            Dim sidePrjPosL, sidePrjPosR As Vector3d

            Dim sPos As Point3d = ent.StartPoint
            Dim ePos As Point3d = ent.EndPoint

            ePosCenter = New Point3d((sPos.X + ePos.X) / 2, (sPos.Y + ePos.Y) / 2, 0)
            Dim lineCrs1 As New Line3d(sPos, ePos)

            sidePrjPosL = New Vector3d(-lineCrs1.Direction.X * L, -lineCrs1.Direction.Y * L, -lineCrs1.Direction.Z * L)
            sidePrjPosR = New Vector3d(lineCrs1.Direction.X * R, lineCrs1.Direction.Y * R, lineCrs1.Direction.Z * R)


            If TypeOf ent Is Line Then

                ent.StartPoint = ePosCenter.Add(sidePrjPosL)
                ent.EndPoint = ePosCenter.Add(sidePrjPosR)
                ExtendLine = ent
                Exit Function
            ElseIf TypeOf ent Is Polyline Then

                Dim myPline As Polyline = CType(ent, Polyline)
                sPos = ePosCenter.Add(sidePrjPosL)
                ePos = ePosCenter.Add(sidePrjPosR)
                '시작점 연장
                myPline.SetPointAt(0, New Point2d(sPos.X, sPos.Y))
                '끝점 연장
                myPline.SetPointAt(ent.EndParam, New Point2d(ePos.X, ePos.Y))
                ExtendLine = myPline
                Exit Function

            End If
            Return ent
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' 라인과 폴리라인 교점
    ''' </summary>
    ''' <param name="Lineid"></param>
    ''' <param name="objid"></param>
    ''' <returns></returns>
    Public Function isLineCloss(ByVal Lineid As ObjectId, ByVal objid As ObjectId) As Integer
        ' Returns 0, 2 or 4, adding 2 for each end of the curve at Lineid that lies within 0.01 of
        ' the polyline at objid. Both ends on the polyline give 4, and only one end gives 2.
        Dim co As Integer = 0
        Dim acadDatabase As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acadDocument As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim ent As Polyline
        Using tran As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
        ent = tran.GetObject(objid, OpenMode.ForRead, False)
        Dim crv As Curve = tran.GetObject(Lineid, OpenMode.ForRead, False)

        Try
            Dim pJoin As Point3d = New Point3d()


            Dim startPoint As Point3d = crv.StartPoint
            Dim endPoint As Point3d = crv.EndPoint


            ' GetClosestPointTo without extension finds the nearest point on the polyline as
            ' drawn, so the 0.01 tolerance is a distance to the polyline itself.
            pJoin = ent.GetClosestPointTo(startPoint, False)
            If startPoint.DistanceTo(pJoin) < 0.01 Then co = 2

            pJoin = ent.GetClosestPointTo(endPoint, False)
            If endPoint.DistanceTo(pJoin) < 0.01 Then co += 2

            tran.Commit()

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            tran.Abort()
            ed.WriteMessage(vbLf & ex.Message.ToString())
        End Try
        End Using
        Return co
    End Function

    ''' <summary>
    ''' make 3 dimension line
    ''' </summary>
    Public Sub CopyToMove()
        ' Works only on transient geometry: a segment (0,0,0)-(8,8,0) is cloned and moved by
        ' (4,0,0) and then (0,4,0), ending at (4,4,0)-(12,12,0).
        Dim line3d As New LineSegment3d(New Point3d(0, 0, 0), New Point3d(8, 8, 0))
        Dim line2 As LineSegment3d = CType(line3d.Clone(), LineSegment3d)
        line2.TranslateBy(New Vector3d(4, 0, 0))
        line2.TranslateBy(New Vector3d(0, 4, 0))
    End Sub

    ''' <summary>
    ''' UCS를 WCS로 변환
    ''' </summary>
    ''' <param name="pt"></param>
    ''' <returns></returns>
    Public Function Ucs2Wcs(pt As Point3d) As Point3d
        ' Reads the active drawing's UCS. With a UCS rotated 90° about Z at the world origin, UCS
        ' point (1,0,0) lies on world +Y and is returned as (0,1,0).
        Dim ucsm As Matrix3d = GetUcsMatrix(GetCurDwg())

        Return pt.TransformBy(ucsm)
    End Function

    ''' <summary>
    ''' WCS를 UCS로 변환
    ''' </summary>
    ''' <param name="pt"></param>
    ''' <returns></returns>
    Public Function Wcs2Ucs(pt As Point3d) As Point3d
        ' Uses the inverse of the UCS matrix; for the rotated UCS of the previous example, world
        ' (0,1,0) goes back to (1,0,0).
        Dim ucsm As Matrix3d = GetUcsMatrix(GetCurDwg())
        Return pt.TransformBy(ucsm.Inverse)
    End Function

    Public Function GetCurDwg() As Database
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Return db
    End Function
    ''' <summary>
    ''' 화면상의 네점
    ''' </summary>
    ''' <param name="ctr"></param>
    ''' <returns></returns>
    Public Function getScreenPoints(ctr As Point3d) As Point3dCollection
        ' Returns four points around ctr that form a rectangle whose height is VIEWSIZE and whose
        ' proportions follow the VSMIN–VSMAX box, in the order lower left, lower right, upper
        ' right, upper left.
        Dim pnts As New Point3dCollection
        Dim vMin As Point3d = CType(Application.GetSystemVariable("VSMIN"), Point3d) '좌측하단
        Dim vMax As Point3d = CType(Application.GetSystemVariable("VSMAX"), Point3d) '우측상단
        Dim viewH As Double = DirectCast(Application.GetSystemVariable("VIEWSIZE"), Double)
        Dim viewShf As Double = viewH / 2
        ' rat scales the VSMIN–VSMAX box so that its half height becomes half of VIEWSIZE, and the
        ' scaled diagonal gives the distance from ctr to each corner. With VSMIN (0,0), VSMAX
        ' (4,3), VIEWSIZE 6, and ezFunction.Distance taken as the diagonal length 5, rat is 1 and
        ' the corners lie at ctr ± (4,3).
        Dim rat As Double = viewShf / (vMax.Y - vMin.Y)
        Dim viewDis As Double = rat * ezFunction.Distance(vMax, vMin) '연장될 길이
        ' This is the angle of the box diagonal; the four polar angles below mirror it into each
        ' quadrant.
        Dim rad As Double = Angle(vMin, vMax) ' 라인의 기울기
        Dim pnt1 As Point3d = Polar(ctr, System.Math.PI + rad, viewDis)
        Dim pnt2 As Point3d = Polar(ctr, System.Math.PI * 2 - rad, viewDis)
        Dim pnt3 As Point3d = Polar(ctr, rad, viewDis)
        Dim pnt4 As Point3d = Polar(ctr, System.Math.PI - rad, viewDis)
        pnts.Add(pnt1)
        pnts.Add(pnt2)
        pnts.Add(pnt3)
        pnts.Add(pnt4)
        Return pnts
    End Function


    ''' <summary>
    ''' Same calculation as PolarPoint for Point3d; Z is kept from ptBase.
    ''' </summary>
    Public Function Polar(ptBase As Point3d, angle As Double, distance As Double) As Point3d
        Dim pt1 As New Point3d( _
            ptBase.X + (distance * System.Math.Cos(angle)), _
            ptBase.Y + (distance * System.Math.Sin(angle)), _
            ptBase.Z)
        Return pt1
    End Function

    ''' <summary>
    ''' Direction from pt1 to pt2 in radians from Atan2, in the range -π to π; (0,0) to (0,-1) gives
    ''' -π/2.
    ''' </summary>
    Public Function Angle(pt1 As Point3d, pt2 As Point3d) As Double
        Return Math.Atan2(pt2.Y - pt1.Y, pt2.X - pt1.X)
    End Function

    ''' <summary>
    ''' Like Angle, but in the range 0 to 2π. GetAngleTo returns an unsigned angle of at most π, so
    ''' for a vector below the X axis that angle is subtracted from 2π; (0,0) to (0,-1) gives 3π/2.
    ''' </summary>
    Public Function GetAngle(pt1 As Point3d, Pt2 As Point3d) As Double
        Dim vp As Vector3d = pt1.GetVectorTo(Pt2)
        If vp.Y < 0 Then
            Return (Math.PI * 2) - vp.GetAngleTo(New Vector3d(1, 0, 0))
        Else
            Return vp.GetAngleTo(New Vector3d(1, 0, 0))
        End If
    End Function

    ''' <summary>
    ''' Point3dCollection을 Point2dCollection으로 변환
    ''' </summary>
    ''' <param name="pt3ds"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Point3dCollectionTo2d(pt3ds As Point3dCollection) As Point2dCollection
        ' Drops Z and keeps the order of the points.
        Dim pt2ds As New Point2dCollection
        For Each pt3 As Point3d In pt3ds
            pt2ds.Add(New Point2d(pt3.X, pt3.Y))
        Next
        Return pt2ds
    End Function
    ''' <summary>
    ''' Point2dCollection을 Point3dCollection으로 변환
    ''' </summary>
    ''' <param name="pt2ds"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Point3dCollectionTo2d(pt2ds As Point2dCollection) As Point3dCollection
        ' Despite the shared name, this overload goes from 2D to 3D with Z set to 0; overload
        ' resolution picks it whenever a Point2dCollection is passed.
        Dim pt3ds As New Point3dCollection
        For Each pt2d As Point2d In pt2ds
            pt3ds.Add(New Point3d(pt2d.X, pt2d.Y, 0))
        Next
        Return pt3ds
    End Function
    Public Function Point3dTo2d(pt3d As Point3d) As Point2d
        Return New Point2d(pt3d.X, pt3d.Y)
    End Function
    Public Function Point2dTo3d(pt2d As Point2d) As Point3d
        Return New Point3d(pt2d.X, pt2d.Y, 0)
    End Function

    Public Function PointMid(pt1d As Point3d, pt2d As Point3d) As Point3d
        ' Component-wise average of the two points; (0,0,0) and (2,4,6) give (1,2,3).
        Return New Point3d((pt1d.X + pt2d.X) / 2, (pt1d.Y + pt2d.Y) / 2, (pt1d.Z + pt2d.Z) / 2)
    End Function

    ''' <summary>
    ''' Point halfway along the curve by arc length rather than by parameter; SplitCurves uses it
    ''' for the inside test. A zero-length curve returns its end point, and a line from (0,0) to
    ''' (6,0) gives (3,0).
    ''' </summary>
    Private Function CurveMidPoint(_curve As Curve) As Point3d
        Dim start As Double = _curve.GetDistanceAtParameter(_curve.StartParam)
        Dim [end] As Double = _curve.GetDistanceAtParameter(_curve.EndParam)
        If start = [end] Then
            Return _curve.EndPoint
        Else
            Return _curve.GetPointAtDist(start + ([end] - start) / 2)
        End If
    End Function

    ''' <summary>
    ''' Closes and discards, without saving, every open document whose Name equals fl exactly,
    ''' except the active document, which stays open.
    ''' </summary>
    Public Sub CloseAndDiscardDoc(fl As String)
        Dim docMgr As Autodesk.AutoCAD.ApplicationServices.DocumentCollection = Application.DocumentManager
        For Each doc As Autodesk.AutoCAD.ApplicationServices.Document In docMgr

            '  quit the document
            If (fl = doc.Name) Then
                If (docMgr.MdiActiveDocument <> doc) Then
                    doc.CloseAndDiscard()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates a document from the template and makes it active. On failure the message is shown
    ''' and Nothing is returned.
    ''' </summary>
    Public Function NewDrawing(strTemplatePath As String) As Autodesk.AutoCAD.ApplicationServices.Document
        Dim docMgr As Autodesk.AutoCAD.ApplicationServices.DocumentCollection = Application.DocumentManager
        Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = Nothing
        Try
            acDoc = docMgr.Add(strTemplatePath)
            docMgr.MdiActiveDocument = acDoc
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
        Return acDoc
    End Function

    ''' <summary>
    ''' Opens an existing file for editing (the False argument means not read-only). A missing file
    ''' writes a message to the active editor and returns Nothing.
    ''' </summary>
    Public Function OpenDrawing(strFileName As String) As Autodesk.AutoCAD.ApplicationServices.Document
        Dim docMgr As Autodesk.AutoCAD.ApplicationServices.DocumentCollection = Application.DocumentManager
        If File.Exists(strFileName) Then
            Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = docMgr.Open(strFileName, False)
            Return acDoc
        Else
            docMgr.MdiActiveDocument.Editor.WriteMessage("File " + strFileName + " does not exist.")
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Loads each DXF file from WorkingFolder into its own temporary Database and inserts its
    ''' contents into the active drawing with zero displacement, so entities keep their coordinates.
    ''' The True argument to Insert leaves the source database intact, so it can be disposed right
    ''' afterwards.
    ''' </summary>
    Public Sub DXFinsertDb(WorkingFolder As String, lstDXF As List(Of String))
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim pt As Point3d

        pt = New Point3d(0, 0, 0)

        Using tr As Transaction = db.TransactionManager.StartTransaction()

            Dim bt As BlockTable = TryCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
            Dim btr As BlockTableRecord = TryCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

            For Each dxfFile As String In lstDXF
                Dim newDb As New Database(False, True)
                ' Each path is the folder and the file name joined with a backslash. A file that
                ' fails to load throws out of the loop, so the remaining files are not inserted
                ' and Commit is never reached.
                newDb.DxfIn(WorkingFolder + "\" + dxfFile, Nothing)
                Dim m As Matrix3d = Matrix3d.Displacement(pt.GetAsVector())
                db.Insbase = pt
                db.Insert(m, newDb, True)
                newDb.Dispose()
            Next

            tr.Commit()
            tr.Dispose()
            Dim ed As Editor = doc.Editor
            ed.UpdateScreen()
        End Using

    End Sub

    ''' <summary>
    ''' Single-file form of the insert above, where fileName is a full path.
    ''' </summary>
    Public Sub DXFinsertDb(fileName As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim pt As Point3d

        pt = New Point3d(0, 0, 0)

        Using tr As Transaction = db.TransactionManager.StartTransaction()

            Dim bt As BlockTable = TryCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
            Dim btr As BlockTableRecord = TryCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

            Dim newDb As New Database(False, True)
            newDb.DxfIn(fileName, Nothing)
            Dim m As Matrix3d = Matrix3d.Displacement(pt.GetAsVector())
            db.Insbase = pt
            db.Insert(m, newDb, True)
            newDb.Dispose()
            tr.Commit()
            tr.Dispose()
            Dim ed As Editor = doc.Editor
            ed.UpdateScreen()

        End Using


    End Sub

    ''' <summary>
    ''' Shows a save dialog that starts in the current drawing's folder (DWGPREFIX) and returns the
    ''' chosen path, or an empty string on cancel.
    ''' </summary>
    Public Function getSaveFileName(sfilter As String) As String
        Dim strExportLocation As String
        Try


            Dim savedlg As Windows.Forms.SaveFileDialog
            strExportLocation = ""
            savedlg = New Windows.Forms.SaveFileDialog()
            savedlg.InitialDirectory = Application.GetSystemVariable("DWGPREFIX")
            savedlg.Filter = sfilter


            If savedlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                strExportLocation = savedlg.FileName

            End If
            Return strExportLocation
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Open dialog for a single file; returns its path, or an empty string on cancel.
    ''' </summary>
    Public Function getOpenFileName(sfilter As String) As String
        Dim strExportLocation As String
        Try
            strExportLocation = ""
            Dim savedlg As New Windows.Forms.OpenFileDialog
            savedlg.Filter = sfilter
            If savedlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return savedlg.FileName
            Else
                Return ""
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Multi-select open dialog: on OK, files receives every chosen path, and on cancel files is
    ''' left as it was; True is returned in both cases.
    ''' </summary>
    Public Function getOpenFileNames(ByVal sfilter As String, ByRef files() As String) As Boolean
        Try
            Dim savedlg As New Windows.Forms.OpenFileDialog
            savedlg.Filter = sfilter
            savedlg.Multiselect = True
            If savedlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                files = savedlg.FileNames
            End If
            Return True
        Finally
        End Try
    End Function

    ''' <summary>
    ''' 해치 라인 경계 
    ''' </summary>
    ''' <param name="pt"></param>
    ''' <returns></returns>
    Public Function HatchBoundary(pt As Point3d) As Integer
        ' Runs the command-line form of BOUNDARY through acedCmd, passing the option tokens and
        ' then pt as the picked point. Returns -1 when acedCmd reports anything other than OK or
        ' when an exception occurs; otherwise the function ends without a value and returns 0.
        Dim xResBuf As New ResultBuffer
        Try
            'This can be done in one go, but its easier to read this way
            With xResBuf
                .Add(New TypedValue(5005, "._-BOUNDARY"))
                '선택방법
                .Add(New TypedValue(5005, "_AD"))
                '객체화
                .Add(New TypedValue(5005, "_IS"))
                .Add(New TypedValue(5005, "_Y"))
                .Add(New TypedValue(5005, "_OB"))
                .Add(New TypedValue(5005, "PO"))
                .Add(New TypedValue(5005, ""))
                .Add(New TypedValue(5009, pt))
                .Add(New TypedValue(5005, ""))
                If acedCmd(xResBuf.UnmanagedObject) <> PromptStatus.OK Then Return -1

            End With
        Catch ex As Exception
            Return -1
        Finally
            ' The buffer is disposed whether the call succeeded, failed or threw.
            xResBuf.Dispose()
        End Try

    End Function

End Module
