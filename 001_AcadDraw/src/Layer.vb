' Shared helpers that read and change the layers, and read the text style names, of the drawing
' open in AutoCAD. Each helper opens and ends its own transaction, so the helpers share no state
' and can be called in any order. The Do_ routines prompt the user to pick objects and read the
' picked objects' layer names in a read-only transaction that is then disposed. They then pass
' those names to the single-layer or all-layer helpers, which commit their own changes. Most
' helpers catch exceptions and either show a message box or abort quietly, so a failure inside a
' helper's transaction leaves its changes uncommitted.
Imports System
Imports System.Linq

Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.ApplicationServices.Core.Application

Imports Acad = Autodesk.AutoCAD.ApplicationServices.Application
''' <summary>
''' Every member is Shared and keeps nothing between calls; the database comes from the active
''' document in some helpers and from HostApplicationServices.WorkingDatabase in others.
''' </summary>
Public Class Layer

    ''' <summary>
    ''' Returns the id of LayerName when the layer already exists, turning that layer on if it was
    ''' off; the given color is applied only when the layer has to be created. An exception is shown
    ''' in a message box, and because Commit is then skipped, no partly built layer is written to
    ''' the table.
    ''' </summary>
    Public Shared Function CreateNewLayer(ByVal LayerName As String, ByVal co As Color) As ObjectId
        Dim ObjectID_ As ObjectId = ObjectId.Null
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

        Try
            Using trans As Transaction = transMngr.StartTransaction()
                ' The table is opened for read and upgraded only on the create branch, so looking
                ' up an existing layer needs no write access to the table.
                Using ltr As LayerTable = transMngr.GetObject(db.LayerTableId, OpenMode.ForRead, False)
                    If ltr.Has(LayerName) Then
                        ObjectID_ = ltr.Item(LayerName)

                        Dim ltrec As LayerTableRecord = transMngr.GetObject(ObjectID_, OpenMode.ForRead, False)
                        ' Only a layer that is off is upgraded to write; a layer that is already
                        ' on is left open for read and unchanged.
                        If ltrec.IsOff Then
                            ltrec.UpgradeOpen()
                            ltrec.IsOff = False
                        End If
                    Else
                        ' Adding a record requires the table to be open for write, hence the
                        ' upgrade before Add.
                        ltr.UpgradeOpen()
                        Dim ltrec As New LayerTableRecord()
                        ltrec.Name = LayerName
                        ltrec.Color = co
                        ltr.Add(ltrec)
                        ' Registering the new record with the transaction after Add makes the
                        ' transaction close it at Commit together with the table change.
                        transMngr.AddNewlyCreatedDBObject(ltrec, True)
                    End If

                End Using

                ' Commit is reached only when no step above threw; leaving the Using block without
                ' it discards every change.
                trans.Commit()
            End Using
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try

        Return ObjectID_
    End Function

    ''' <summary>
    ''' Same flow as the Color overload, but co is an AutoCAD Color Index turned into a Color with
    ''' FromColorIndex. For example, co = 7 with a missing layer named WALL creates WALL with ACI
    ''' color 7. If WALL already exists, its color is left as it is and only its on state is
    ''' touched.
    ''' </summary>
    Public Shared Function CreateNewLayer(ByVal LayerName As String, ByVal co As Integer) As ObjectId
        Dim ObjectID_ As ObjectId = ObjectId.Null
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

        Try
            Using trans As Transaction = transMngr.StartTransaction()
                Using ltr As LayerTable = transMngr.GetObject(db.LayerTableId, OpenMode.ForRead, False)
                    If ltr.Has(LayerName) Then
                        ObjectID_ = ltr.Item(LayerName)

                        Using ltrec As LayerTableRecord = transMngr.GetObject(ObjectID_, OpenMode.ForRead, False)
                            If ltrec.IsOff Then
                                ltrec.UpgradeOpen()
                                ltrec.IsOff = False
                            End If
                        End Using
                    Else
                        ltr.UpgradeOpen()
                        Using ltrec As New LayerTableRecord()
                            ltrec.Name = LayerName
                            ltrec.Color = Color.FromColorIndex(ColorMethod.ByAci, co)
                            ltr.Add(ltrec)
                            transMngr.AddNewlyCreatedDBObject(ltrec, True)
                        End Using
                    End If


                End Using

                trans.Commit()
            End Using
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
        Return ObjectID_
    End Function

    ''' <summary>
    ''' Sets the color of LayerName and creates the layer with that color when it is missing. Unlike
    ''' CreateNewLayer, an existing layer is always upgraded and recolored, and its on/off state is
    ''' not touched.
    ''' </summary>
    Public Shared Function ChangeColor(ByVal LayerName As String, ByVal co As Color) As ObjectId
        Dim ObjectID_ As ObjectId = ObjectId.Null
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

        Try
            Using trans As Transaction = transMngr.StartTransaction()
                Using ltr As LayerTable = transMngr.GetObject(db.LayerTableId, OpenMode.ForRead, False)
                    If ltr.Has(LayerName) Then
                        ObjectID_ = ltr.Item(LayerName)

                        Dim ltrec As LayerTableRecord = transMngr.GetObject(ObjectID_, OpenMode.ForRead, False)
                        ' The upgrade is unconditional because the color is written even when it
                        ' already matches.
                        ltrec.UpgradeOpen()
                        ltrec.Color = co
                    Else
                        ltr.UpgradeOpen()
                        Dim ltrec As New LayerTableRecord()
                        ltrec.Name = LayerName
                        ltrec.Color = co
                        ltr.Add(ltrec)
                        transMngr.AddNewlyCreatedDBObject(ltrec, True)
                    End If
                End Using

                trans.Commit()
            End Using
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
        Return ObjectID_
    End Function

    ''' <summary>
    ''' Integer-index form of ChangeColor: co becomes an ACI color through FromColorIndex on both
    ''' branches. The function returns 1 on every path, including after a caught exception, so a
    ''' failure shows up only as a message box.
    ''' </summary>
    Public Shared Function ChangeColor(ByVal LayerName As String, ByVal co As Integer) As Integer
        Dim ObjectID_ As ObjectId = ObjectId.Null
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

        Try
            Using trans As Transaction = transMngr.StartTransaction()
                Using ltr As LayerTable = transMngr.GetObject(db.LayerTableId, OpenMode.ForRead, False)
                    If ltr.Has(LayerName) Then
                        ObjectID_ = ltr.Item(LayerName)

                        Using ltrec As LayerTableRecord = transMngr.GetObject(ObjectID_, OpenMode.ForRead, False)
                            ltrec.UpgradeOpen()
                            ltrec.Color = Color.FromColorIndex(ColorMethod.ByAci, co)
                        End Using
                    Else
                        ltr.UpgradeOpen()
                        Using ltrec As New LayerTableRecord()
                            ltrec.Name = LayerName
                            ltrec.Color = Color.FromColorIndex(ColorMethod.ByAci, co)
                            ltr.Add(ltrec)
                            transMngr.AddNewlyCreatedDBObject(ltrec, True)
                        End Using
                    End If
                End Using

                trans.Commit()
            End Using
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' Moves the object id onto layer la. An object that is not an Entity is opened for write, left
    ''' unchanged, and the transaction still commits. Only AutoCAD runtime exceptions are caught;
    ''' one of these is shown and skips Commit, while any other exception reaches the caller.
    ''' </summary>
    Public Shared Sub LayerChange(ByVal id As ObjectId, ByVal la As String)
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Try
            Using trans As Transaction = db.TransactionManager.StartTransaction()
                ' TryCast yields Nothing for non-entity objects, so they pass through without
                ' raising an error.
                Dim ent As Entity = TryCast(trans.GetObject(id, OpenMode.ForWrite), Entity)
                If Not ent Is Nothing Then
                    ent.Layer = la
                End If
                trans.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Makes la the current layer of the active drawing. When la is not in the layer table, the
    ''' transaction is disposed without Commit, so nothing changes and no message is shown.
    ''' </summary>
    Public Shared Sub SetLayerCurrent(ByVal la As String)
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Dim lt As LayerTable = trans.GetObject(db.LayerTableId, OpenMode.ForRead)
            Dim layerName As String = la
            If lt.Has(layerName) Then
                ' Clayer takes the layer's ObjectId, which the table returns for the name.
                db.Clayer = lt(layerName)
                trans.Commit()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Returns the names of all layers, in table enumeration order, as a 1-based VB Collection
    ''' without keys.
    ''' </summary>
    Public Shared Function getAllLayerNameFromDoc() As Collection
        Dim reColl As New Collection
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        ' The transaction is started on the working database while the table is read from the
        ' active document's database; Finally commits and disposes it on both the success path and
        ' the error path, and nothing in it is modified.
        Dim actTr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
        ' ObjectId.GetObject opens the table through the top transaction, which is the one just
        ' started above.
        Dim lt As LayerTable = db.LayerTableId.GetObject(OpenMode.ForRead)
        Try
            Dim idCol As New ObjectIdCollection
            For Each id As ObjectId In lt
                Dim ltr As LayerTableRecord = tm.GetObject(id, OpenMode.ForRead, False)
                reColl.Add(ltr.Name)
                ltr.Dispose()
            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            If ex.Message.ToString = "eBrokenHandle" Then
                MsgBox("도면에 필요한 Block에 이상이 있습니다.")
            ElseIf ex.Message.ToString = "eOutOfRange" Then
                MsgBox("도면에 이상이 있습니다.")
            Else
                MsgBox("도면 레이어 가져오기에서 " + ex.Message.ToString)
            End If

        Finally
            actTr.Commit()
            actTr.Dispose()
        End Try

        Return reColl
    End Function

    ''' <summary>
    ''' Same pattern as getAllLayerNameFromDoc, but it walks the text style table and returns each
    ''' style name in enumeration order; the error messages reuse the wording of the layer version.
    ''' </summary>
    Public Shared Function getAllTextStyleFromDoc() As Collection
        Dim reColl As New Collection
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim actTr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
        Try
            Dim idCol As New ObjectIdCollection
            Dim ts As TextStyleTable = actTr.GetObject(db.TextStyleTableId, OpenMode.ForRead)
            For Each id As ObjectId In ts
                Dim tstyle As TextStyleTableRecord = tm.GetObject(id, OpenMode.ForRead, False)
                reColl.Add(tstyle.Name)
                tstyle.Dispose()
            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            If ex.Message.ToString = "eBrokenHandle" Then
                MsgBox("도면에 필요한 Block에 이상이 있습니다.")
            ElseIf ex.Message.ToString = "eOutOfRange" Then
                MsgBox("도면에 이상이 있습니다.")
            Else
                MsgBox("도면 레이어 가져오기에서 " + ex.Message.ToString)
            End If

        Finally
            actTr.Commit()
            actTr.Dispose()
        End Try

        Return reColl
    End Function

    ''' <summary>
    ''' Returns the name of the text style record id. An id of another object type makes the
    ''' implicit cast throw an InvalidCastException, which is not caught and reaches the caller
    ''' after Finally runs. After a caught runtime error, the function reaches its end with no
    ''' Return, so the caller receives Nothing.
    ''' </summary>
    Public Shared Function getTextStyleFromDoc(ByVal id As ObjectId) As String
        Dim reColl As New Collection
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim actTr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
        Try
            Dim idCol As New ObjectIdCollection
            Dim ts As TextStyleTable = actTr.GetObject(db.TextStyleTableId, OpenMode.ForRead)
            Dim tstyle As TextStyleTableRecord = tm.GetObject(id, OpenMode.ForRead, False)
            Dim st As String = tstyle.Name
            tstyle.Dispose()
            ' Returning from inside Try still runs Finally, so the transaction is committed and
            ' disposed before the name reaches the caller.
            Return st
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            If ex.Message.ToString = "eBrokenHandle" Then
                MsgBox("도면에 필요한 Block에 이상이 있습니다.")
            ElseIf ex.Message.ToString = "eOutOfRange" Then
                MsgBox("도면에 이상이 있습니다.")
            Else
                MsgBox("도면 레이어 가져오기에서 " + ex.Message.ToString)
            End If

        Finally
            actTr.Commit()
            actTr.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Turns every layer on (onoff = True) or off (onoff = False), including layer 0 and the
    ''' current layer. A layer is opened for write only when its IsOff equals onoff, that is, when
    ''' it is in the opposite state. For example, with onoff = False an on layer has IsOff = False,
    ''' which matches, so it gets IsOff = True. Any exception aborts the whole change without a
    ''' message.
    ''' </summary>
    Public Shared Sub AllLayersOnOff(ByVal onoff As Boolean)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim tr As Transaction = db.TransactionManager.StartTransaction()
        Try
            Dim lt As LayerTable = CType(tr.GetObject(db.LayerTableId, OpenMode.ForRead, False), LayerTable)
            For Each layerId As ObjectId In lt
                Dim ltr As LayerTableRecord = CType(tr.GetObject(layerId, OpenMode.ForRead, False), LayerTableRecord)
                If ltr.IsOff = onoff Then
                    ltr.UpgradeOpen()
                    ltr.IsOff = Not onoff
                End If
            Next
            tr.Commit()
        Catch ex As System.Exception
            tr.Abort()
        Finally
            tr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Leaves only the layers of the picked objects visible. It collects their layer names, turns
    ''' every layer off, then turns each collected layer back on. The reading transaction is
    ''' disposed without Commit because it changes nothing, and each later call runs its own
    ''' transaction. If reading an entity throws, the names gathered before the error are still
    ''' used.
    ''' </summary>
    Public Shared Sub Do_LayerOffExclude()
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "Layer On 할 객체를 선택하세요")
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        ' The same layer name can enter collLayer more than once; a repeated LayerOnOff call finds
        ' that layer already on and changes nothing.
        pso.AllowDuplicates = True
        Dim sr As PromptSelectionResult = ed.GetSelection(pso)
        If sr.Status <> PromptStatus.OK Then
            Return
        End If
        Dim ss As SelectionSet = sr.Value
        Dim ids() As ObjectId = ss.GetObjectIds()
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim actTr As Transaction = transMngr.StartTransaction()
        Dim collLayer As New Collection
        Try
            For Each ID As ObjectId In ids
                ' Opening with openErased = True lets an erased object in the selection still
                ' yield its layer name.
                Dim ent As Entity = actTr.GetObject(ID, OpenMode.ForRead, True)
                collLayer.Add(ent.Layer)
            Next
        Catch
            actTr.Abort()
        Finally
            actTr.Dispose()

        End Try

        ' Order matters here: turning all layers off first and the picked ones on afterwards
        ' leaves the picked layers on, while the reverse order would leave everything off.
        AllLayersOnOff(False)
        For Each s As String In collLayer
            LayerOnOff(s, True)
        Next

        collLayer = Nothing
        Return
    End Sub

    ''' <summary>
    ''' Turns off the layer of one picked object. SingleOnly ends the prompt after the first pick,
    ''' and Layer_Name keeps the layer of the last id read. Returns 0 when the prompt does not
    ''' return OK and 1 otherwise.
    ''' </summary>
    Public Shared Function Do_LayerOffInclude()
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "Layer Off 할 객체를 선택하세요")
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        pso.AllowDuplicates = True
        pso.SingleOnly = True
        Dim sr As PromptSelectionResult = ed.GetSelection(pso)
        If sr.Status <> PromptStatus.OK Then
            Return 0
        End If
        Dim ss As SelectionSet = sr.Value
        Dim ids() As ObjectId = ss.GetObjectIds()
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim actTr As Transaction = transMngr.StartTransaction()
        Dim Layer_Name As String = ""
        Try
            For Each ID As ObjectId In ids
                Dim ent As Entity = actTr.GetObject(ID, OpenMode.ForRead, True)
                Layer_Name = ent.Layer
            Next
        Catch
            actTr.Abort()
        Finally
            actTr.Dispose()

        End Try

        ' OnOff = False asks LayerOnOff to switch the layer off, in a new transaction started
        ' after the reading one has been disposed.
        LayerOnOff(Layer_Name, False)
        Return 1
    End Function

    ''' <summary>
    ''' Turns LayerName on (OnOff = True) or off (OnOff = False) in the working database. A name not
    ''' in the table is ignored and the empty transaction still commits; any exception aborts
    ''' without a message.
    ''' </summary>
    Public Shared Function LayerOnOff(ByVal LayerName As String, ByVal OnOff As Boolean) As ObjectId
        Dim Db As Database = HostApplicationServices.WorkingDatabase
        Dim tr As Transaction = Db.TransactionManager.StartTransaction()
        Try
            Dim lt As LayerTable = CType(tr.GetObject(Db.LayerTableId, OpenMode.ForRead, False), LayerTable)
            If lt.Has(LayerName) Then
                Dim layerId As ObjectId = CType(lt(LayerName), ObjectId)

                Dim ltr As LayerTableRecord = CType(tr.GetObject(layerId, OpenMode.ForRead, False), LayerTableRecord)
                ' IsOff equal to OnOff means the layer is in the opposite state. For example,
                ' OnOff = True with IsOff = True gets IsOff = False. A layer already in the wanted
                ' state is not opened for write.
                If ltr.IsOff = OnOff Then
                    ltr.UpgradeOpen()
                    ltr.IsOff = Not OnOff
                End If
            End If
            tr.Commit()
        Catch ex As System.Exception
            tr.Abort()
        Finally
            tr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Locks the layers of the picked objects and unlocks all others. Every layer is unlocked
    ''' first, then each collected layer is locked; a duplicate name only repeats a lock call that
    ''' finds nothing to change.
    ''' </summary>
    Public Shared Sub Do_LayerLockExclude()
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "Layer Lock 할 객체를 선택하세요")
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        pso.AllowDuplicates = True
        Dim sr As PromptSelectionResult = ed.GetSelection(pso)
        If sr.Status <> PromptStatus.OK Then
            Return
        End If
        Dim ss As SelectionSet = sr.Value
        Dim ids() As ObjectId = ss.GetObjectIds()
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim actTr As Transaction = transMngr.StartTransaction()
        Dim collLayer As New Collection
        Try
            For Each ID As ObjectId In ids
                Dim ent As Entity = actTr.GetObject(ID, OpenMode.ForRead, True)
                collLayer.Add(ent.Layer)
            Next
        Catch
            actTr.Abort()
        Finally
            actTr.Dispose()

        End Try

        ' Unlocking all layers before locking the picked ones is what leaves the picked layers
        ' locked; swapping the two steps would leave every layer unlocked.
        AllLayersLocked(False)
        For Each s As String In collLayer
            LayerLock(s, True)
        Next

        collLayer = Nothing
        Return
    End Sub

    ''' <summary>
    ''' Unlocks the layer of one picked object, using the same single-pick flow as
    ''' Do_LayerOffInclude. Returns 0 when the prompt does not return OK and 1 otherwise.
    ''' </summary>
    Public Shared Function Do_LayerLockInclude()
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "Layer unLock 할 객체를 선택하세요")
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        pso.AllowDuplicates = True
        pso.SingleOnly = True
        Dim sr As PromptSelectionResult = ed.GetSelection(pso)
        If sr.Status <> PromptStatus.OK Then
            Return 0
        End If
        Dim ss As SelectionSet = sr.Value
        Dim ids() As ObjectId = ss.GetObjectIds()
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim actTr As Transaction = transMngr.StartTransaction()
        Dim Layer_Name As String
        Try
            For Each ID As ObjectId In ids
                Dim ent As Entity = actTr.GetObject(ID, OpenMode.ForRead, True)
                Layer_Name = ent.Layer
            Next
        Catch
            actTr.Abort()
        Finally
            actTr.Dispose()

        End Try

        ' Lock = False unlocks the layer, in a new transaction started after the reading one has
        ' been disposed.
        LayerLock(Layer_Name, False)
        Return 1
    End Function

    ''' <summary>
    ''' Sets IsLocked to lock on every layer whose state differs, including layer 0 and the current
    ''' layer; layers already in that state are not opened for write. Any exception aborts the whole
    ''' change without a message.
    ''' </summary>
    Public Shared Sub AllLayersLocked(ByVal lock As Boolean)
        Dim Db As Database = HostApplicationServices.WorkingDatabase
        Dim tr As Transaction = Db.TransactionManager.StartTransaction()
        Try
            Dim lt As LayerTable = CType(tr.GetObject(Db.LayerTableId, OpenMode.ForRead, False), LayerTable)
            For Each layerId As ObjectId In lt
                Dim ltr As LayerTableRecord = CType(tr.GetObject(layerId, OpenMode.ForRead, False), LayerTableRecord)
                If ltr.IsLocked <> lock Then
                    ltr.UpgradeOpen()
                    ltr.IsLocked = lock
                End If
            Next
            tr.Commit()
        Catch ex As System.Exception
            tr.Abort()
        Finally
            tr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Locks (Lock = True) or unlocks LayerName in the working database. A missing name is ignored
    ''' and the transaction still commits; any exception aborts without a message.
    ''' </summary>
    Public Shared Function LayerLock(ByVal LayerName As String, ByVal Lock As Boolean) As ObjectId
        Dim Db As Database = HostApplicationServices.WorkingDatabase
        Dim tr As Transaction = Db.TransactionManager.StartTransaction()
        Try
            Dim lt As LayerTable = CType(tr.GetObject(Db.LayerTableId, OpenMode.ForRead, False), LayerTable)
            If lt.Has(LayerName) Then
                Dim layerId As ObjectId = CType(lt(LayerName), ObjectId)
                Dim ltr As LayerTableRecord = CType(tr.GetObject(layerId, OpenMode.ForRead, False), LayerTableRecord)
                If ltr.IsLocked <> Lock Then
                    ltr.UpgradeOpen()
                    ltr.IsLocked = Lock
                End If
            End If
            tr.Commit()
        Catch ex As System.Exception
            tr.Abort()
        Finally
            tr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Freezes every layer except layer "0", the current layer and the layers of the picked
    ''' objects. Layers that are already frozen are skipped.
    ''' </summary>
    Public Shared Sub Do_LayerFreezExclude()
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "동결을 제외 할 Layer 객체를 선택하세요")
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        pso.AllowDuplicates = True
        Dim sr As PromptSelectionResult = ed.GetSelection(pso)
        If sr.Status <> PromptStatus.OK Then
            Return
        End If
        Dim ss As SelectionSet = sr.Value
        Dim ids() As ObjectId = ss.GetObjectIds()
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim actTr As Transaction = transMngr.StartTransaction()
        Dim collLayer As New Collection
        Try
            For Each ID As ObjectId In ids
                Dim ent As Entity = actTr.GetObject(ID, OpenMode.ForRead, True)
                ' Names are upper-cased and also used as the Collection key, so Wall and WALL
                ' count as one layer and Contains can test membership by key.
                If Not collLayer.Contains(ent.Layer.ToUpper) Then
                    collLayer.Add(ent.Layer.ToUpper, ent.Layer.ToUpper)
                End If
            Next

            ' The layer table is walked in the same transaction that read the picked entities, so
            ' the reads and the freezes commit or abort together.
            Dim lt As LayerTable = actTr.GetObject(db.LayerTableId, OpenMode.ForRead, False)
            For Each layerId As ObjectId In lt
                Dim ltr As LayerTableRecord = actTr.GetObject(layerId, OpenMode.ForRead, False)
                ' Not binds to each comparison before And, so this reads: the name is not "0", the
                ' layer is not already frozen, and it is not the current layer. VB And evaluates
                ' all three terms.
                If Not ltr.Name = "0" And Not ltr.IsFrozen And layerId <> db.Clayer Then
                    ' The record is upgraded even when it is one of the picked layers; such a
                    ' layer is then left unchanged.
                    ltr.UpgradeOpen()
                    If Not collLayer.Contains(ltr.Name.ToUpper) Then
                        ltr.IsFrozen = True
                    End If
                End If
            Next
            ' All freezes commit at once; an exception on any layer aborts every one of them, with
            ' no message.
            actTr.Commit()
        Catch
            actTr.Abort()
        Finally
            actTr.Dispose()

        End Try

        collLayer = Nothing
        Return
    End Sub

    ''' <summary>
    ''' Freezes the layer of one picked object through LayerFreez. Returns 0 when the prompt does
    ''' not return OK and 1 otherwise.
    ''' </summary>
    Public Shared Function Do_LayerFreezInclude()
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "Layer Freez 할 객체를 선택하세요")
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        pso.AllowDuplicates = True
        pso.SingleOnly = True
        Dim sr As PromptSelectionResult = ed.GetSelection(pso)
        If sr.Status <> PromptStatus.OK Then
            Return 0
        End If
        Dim ss As SelectionSet = sr.Value
        Dim ids() As ObjectId = ss.GetObjectIds()
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim actTr As Transaction = transMngr.StartTransaction()
        Dim Layer_Name As String
        Try
            For Each ID As ObjectId In ids
                Dim ent As Entity = actTr.GetObject(ID, OpenMode.ForRead, True)
                Layer_Name = ent.Layer
            Next
        Catch
            actTr.Abort()
        Finally
            actTr.Dispose()

        End Try

        LayerFreez(Layer_Name, True)
        Return 1
    End Function

    ''' <summary>
    ''' This applies to every layer, including "0", except that the current layer is never
    ''' frozen, and shows the full exception text before aborting.
    ''' </summary>
    Public Shared Sub AllLayersFreeze(ByVal Freez As Boolean)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim tr As Transaction = db.TransactionManager.StartTransaction()
        Try
            Dim lt As LayerTable = CType(tr.GetObject(db.LayerTableId, OpenMode.ForRead, False), LayerTable)
            For Each layerId As ObjectId In lt
                Dim ltr As LayerTableRecord = CType(tr.GetObject(layerId, OpenMode.ForRead, False), LayerTableRecord)
                ' Freezing leaves out the current layer, while thawing touches every layer that is
                ' frozen.
                If Freez = True Then
                    If ltr.IsFrozen = False And layerId <> db.Clayer Then
                        ltr.UpgradeOpen()
                        ltr.IsFrozen = Freez
                    End If
                Else
                    If ltr.IsFrozen = True Then
                        ltr.UpgradeOpen()
                        ltr.IsFrozen = Freez
                    End If
                End If

            Next
            tr.Commit()
        Catch ex As System.Exception
            ' ToString shows the exception type and stack trace, not only its message.
            MsgBox(ex.ToString)
            tr.Abort()
        Finally
            tr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Freezes every layer except "0" and the current layer. Any exception aborts all the changes
    ''' without a message.
    ''' </summary>
    Public Shared Sub AllLayersFreeze()
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim lt As LayerTable = CType(tr.GetObject(db.LayerTableId, OpenMode.ForRead, False), LayerTable)
                For Each layerId As ObjectId In lt
                    Dim ltr As LayerTableRecord = CType(tr.GetObject(layerId, OpenMode.ForRead, False), LayerTableRecord)
                    ' Not applies to Name = "0" before And, so both layer 0 and the current layer
                    ' are excluded; layers that are already frozen are not opened for write.
                    If Not ltr.Name = "0" And layerId <> db.Clayer Then
                        If ltr.IsFrozen = False Then
                            ltr.UpgradeOpen()
                            ltr.IsFrozen = True
                        End If
                    End If

                Next
                tr.Commit()
            Catch ex As System.Exception
                tr.Abort()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Thaws every frozen layer in the working database, then regenerates the active document's
    ''' display so objects on the thawed layers are drawn again. Regen runs after the transaction
    ''' ends, even when an exception was shown and the thaw was aborted.
    ''' </summary>
    Public Shared Sub AllLayersThawn()
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim lt As LayerTable = CType(tr.GetObject(db.LayerTableId, OpenMode.ForRead, False), LayerTable)
                For Each layerId As ObjectId In lt
                    Dim ltr As LayerTableRecord = CType(tr.GetObject(layerId, OpenMode.ForRead, False), LayerTableRecord)
                    If ltr.IsFrozen Then
                        ltr.UpgradeOpen()
                        ltr.IsFrozen = False
                    End If
                Next
                tr.Commit()
            Catch ex As System.Exception
                MsgBox(ex.ToString)
                tr.Abort()
            End Try
        End Using

        ed.Regen()
    End Sub

    ''' <summary>
    ''' Freezes (Frozen = True) or thaws LayerName. The record is opened for write only when
    ''' IsFrozen equals Not Frozen, that is, when it differs from the target. For example, Frozen =
    ''' True with IsFrozen = False gives False = False, so the layer is frozen. A missing name
    ''' commits an empty transaction; any exception aborts without a message.
    ''' </summary>
    Public Shared Function LayerFreez(ByVal LayerName As String, ByVal Frozen As Boolean) As ObjectId
        Dim Db As Database = HostApplicationServices.WorkingDatabase
        Dim tr As Transaction = Db.TransactionManager.StartTransaction()
        Try
            Dim lt As LayerTable = CType(tr.GetObject(Db.LayerTableId, OpenMode.ForRead, False), LayerTable)
            If lt.Has(LayerName) Then
                Dim layerId As ObjectId = CType(lt(LayerName), ObjectId)

                Dim ltr As LayerTableRecord = CType(tr.GetObject(layerId, OpenMode.ForRead, False), LayerTableRecord)
                If ltr.IsFrozen = Not Frozen Then
                    ltr.UpgradeOpen()
                    ltr.IsFrozen = Frozen
                End If
            End If
            tr.Commit()
        Catch ex As System.Exception
            tr.Abort()
        Finally
            tr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Sets the drawing's current color for new objects to ByLayer, for which ACI index 256 stands.
    ''' Cecolor is a database property, so no transaction is opened.
    ''' </summary>
    Public Shared Sub SetColorByLayer()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim co As Color
        Dim db As Database = HostApplicationServices.WorkingDatabase
        co = Color.FromColorIndex(ColorMethod.ByLayer, 256)
        db.Cecolor = co
    End Sub

    ''' <summary>
    ''' Reports whether LayerName is in the active document's layer table. The transaction only
    ''' reads and is disposed without Commit when Return leaves the Using blocks. On an exception
    ''' the message is shown and False is returned, so False covers both a missing layer and a
    ''' failed lookup.
    ''' </summary>
    Public Shared Function ExistLayer(ByVal LayerName As String) As Boolean
        Dim ObjectID_ As ObjectId = ObjectId.Null
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim transMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

        Try
            Using trans As Transaction = transMngr.StartTransaction()
                Using ltr As LayerTable = transMngr.GetObject(db.LayerTableId, OpenMode.ForRead, False)
                    If ltr.Has(LayerName) Then
                        Return True
                    Else
                        Return False
                    End If
                End Using
            End Using
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
        Return False
    End Function

End Class
