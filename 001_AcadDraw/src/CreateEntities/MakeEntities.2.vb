' Helpers for layers and text styles in the active AutoCAD drawing. They switch a layer on or off,
' lock it, freeze it, set or read the current layer, list layer and text style names, look up a
' text style's ObjectId, and run three commands driven by the user's selection. Each helper opens
' and ends its own transaction. The selection commands first read entity layers in a read-only
' transaction and dispose it, then call LayerOnOff, so each layer change runs in a later
' transaction of its own.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports System

Imports Autodesk.AutoCAD.Colors
Imports System.Runtime.InteropServices
Namespace CreateEntities
Partial Public Class MakeEntities

    ''' <summary>
    ''' OnOff True asks for the layer to be visible, and False asks for it to be off. If the name is
    ''' not in the layer table, nothing changes and the empty transaction is still committed. Any
    ''' exception is swallowed, and the Using block disposes the uncommitted transaction, which
    ''' aborts it.
    ''' </summary>
    Public Shared Function LayerOnOff(LayerName As [String], OnOff As Boolean) As ObjectId
        Dim currentDatabase As Database = HostApplicationServices.WorkingDatabase

        Using trans As Transaction = currentDatabase.TransactionManager.StartTransaction()
            Try
                Using layerTbl As LayerTable = trans.GetObject(currentDatabase.LayerTableId, OpenMode.ForRead, False)
                    If (layerTbl.Has(LayerName)) Then
                        Dim layerName_ As ObjectId = layerTbl(LayerName)
                        Using ltr As LayerTableRecord = trans.GetObject(layerName_, OpenMode.ForRead, False)

                            ' The record is opened for write only when its state must change. For
                            ' example, OnOff=True and IsOff=True pass the test, so IsOff becomes
                            ' False. OnOff=True and IsOff=False skip the block, so the record is
                            ' never upgraded.
                            If ltr.IsOff = OnOff Then
                                ltr.UpgradeOpen()
                                ltr.IsOff = Not (OnOff)
                            End If
                        End Using

                    End If

                End Using
                trans.Commit()
            Catch ex As System.Exception
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Lock True locks the layer and False unlocks it. An unknown name changes nothing. On an
    ''' exception the transaction is aborted, and the Finally block disposes it on every path.
    ''' </summary>
    Public Shared Function LayerLock(LayerName As [String], Lock As Boolean) As ObjectId
        Dim currentDatabase As Database = HostApplicationServices.WorkingDatabase

        Dim trans As Transaction = currentDatabase.TransactionManager.StartTransaction()
        Try
            Dim layerTbl As LayerTable = trans.GetObject(currentDatabase.LayerTableId, OpenMode.ForRead, False)
            If (layerTbl.Has(LayerName)) Then
                Dim layerName_ As ObjectId = layerTbl(LayerName)
                Dim ltr As LayerTableRecord = trans.GetObject(layerName_, OpenMode.ForRead, False)

                ' The test is true only when the current lock state differs from the one
                ' requested. For example, Lock=True with IsLocked=False upgrades the record and
                ' locks it.
                If ltr.IsLocked = Not (Lock) Then
                    ltr.UpgradeOpen()
                    ltr.IsLocked = Lock
                End If

            End If

            trans.Commit()
        Catch ex As System.Exception
            trans.Abort()
        Finally
            trans.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as LayerLock, but for the frozen flag. Frozen True freezes the layer.
    ''' The record is upgraded only when IsFrozen differs from the requested value.
    ''' </summary>
    Public Shared Function LayerFreez(LayerName As [String], Frozen As Boolean) As ObjectId
        Dim currentDatabase As Database = HostApplicationServices.WorkingDatabase

        Dim trans As Transaction = currentDatabase.TransactionManager.StartTransaction()
        Try
            Dim layerTbl As LayerTable = trans.GetObject(currentDatabase.LayerTableId, OpenMode.ForRead, False)
            If (layerTbl.Has(LayerName)) Then
                Dim layerName_ As ObjectId = layerTbl(LayerName)
                Dim ltr As LayerTableRecord = trans.GetObject(layerName_, OpenMode.ForRead, False)
                If ltr.IsFrozen = Not (Frozen) Then
                    ltr.UpgradeOpen()
                    ltr.IsFrozen = Frozen
                End If
            End If
            trans.Commit()
        Catch ex As System.Exception
            trans.Abort()
        Finally
            trans.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Makes the named layer current by setting Clayer to that layer's ObjectId. The commit sits
    ''' inside the Has check, so an unknown name leaves the transaction uncommitted and it is
    ''' aborted when the Using block disposes it.
    ''' </summary>
    Public Shared Sub SetLayerCurrent(ByVal la As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim lt As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForRead)
            Dim sLayerName As String = la
            If lt.Has(sLayerName) Then
                db.Clayer = lt(sLayerName)
                tr.Commit()
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Reads the record that Clayer points to through the transaction manager. That GetObject works
    ''' inside the transaction started just above, which is the top transaction. The name is
    ''' returned from inside the Using block, so the transaction is disposed without a commit, which
    ''' is enough for a read.
    ''' </summary>
    Public Shared Function GetLayerCurrent() As String
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim lt As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForRead)
            Dim ltr As LayerTableRecord = tm.GetObject(db.Clayer, OpenMode.ForRead, False)
            Return ltr.Name
        End Using
    End Function

    ''' <summary>
    ''' Returns a 1-based VB Collection holding every layer name, in the order the layer table
    ''' enumerates them.
    ''' </summary>
    Public Shared Function getAllLayerNameFromDoc() As Collection
        Dim layername As New Collection
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Dim ltr As LayerTableRecord
        With db.TransactionManager
            Dim tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            ' ObjectId.GetObject opens the table through the top transaction, so this line needs
            ' the transaction started on the line above.
            Dim lt As LayerTable = db.LayerTableId.GetObject(OpenMode.ForRead)
            Try
                Dim prIds As New ObjectIdCollection()
                For Each tblId In lt
                    ltr = .GetObject(tblId, OpenMode.ForRead, False)
                    layername.Add(ltr.Name)
                    ltr.Dispose()
                Next

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' Only AutoCAD runtime errors are caught here. The message text picks the dialog:
                ' "eBrokenHandle" and "eOutOfRange" each get their own fixed message, and any
                ' other error shows its text after a generic prefix. Names collected before the
                ' error are still returned.
                If ex.Message.ToString = "eBrokenHandle" Then
                    MsgBox("도면에 필요한 Block에 이상이 있습니다.")
                ElseIf ex.Message.ToString = "eOutOfRange" Then
                    MsgBox("도면에 이상이 있습니다.")
                Else
                    MsgBox("도면 레이어 가져오기에서 " + ex.Message.ToString)
                End If
            Finally
                ' The commit runs in Finally, so the transaction is committed and disposed whether
                ' the loop finished or failed.
                tr.Commit()
                tr.Dispose()
            End Try
        End With

        Return layername
    End Function

    ''' <summary>
    ''' Returns a 1-based Collection with the name of every text style record, built the same way as
    ''' the layer list and with the same message handling for AutoCAD errors.
    ''' </summary>
    Public Shared Function getAllTextStyleFromDoc() As Collection
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Dim tss As New Collection
        Dim tsr As TextStyleTableRecord

        With db.TransactionManager
            Dim tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Try
                Dim prIds As New ObjectIdCollection()
                Dim textStyleTbl As TextStyleTable = tr.GetObject(db.TextStyleTableId, OpenMode.ForRead)
                For Each tblId In textStyleTbl
                    tsr = .GetObject(tblId, OpenMode.ForRead, False)
                    tss.Add(tsr.Name)
                    tsr.Dispose()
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
                tr.Commit()
                tr.Dispose()
            End Try
        End With

        Return tss
    End Function

    ''' <summary>
    ''' Opens the given id as a TextStyleTableRecord and returns its name by assigning it to the
    ''' function name. If an AutoCAD runtime error is caught first, that assignment never runs and
    ''' the function returns Nothing. Errors of other kinds are not caught by this handler and
    ''' propagate.
    ''' </summary>
    Public Shared Function getTextStyleFromDoc(id As ObjectId) As String
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Dim tss As New Collection

        With db.TransactionManager
            Dim tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Try
                Dim prIds As New ObjectIdCollection()
                Dim textStyleTbl As TextStyleTable = tr.GetObject(db.TextStyleTableId, OpenMode.ForRead)
                Dim tshid As TextStyleTableRecord = .GetObject(id, OpenMode.ForRead, False)
                getTextStyleFromDoc = tshid.Name
                tshid.Dispose()

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                If ex.Message.ToString = "eBrokenHandle" Then
                    MsgBox("도면에 필요한 Block에 이상이 있습니다.")
                ElseIf ex.Message.ToString = "eOutOfRange" Then
                    MsgBox("도면에 이상이 있습니다.")
                Else
                    MsgBox("도면 레이어 가져오기에서 " + ex.Message.ToString)
                End If
            Finally
                tr.Commit()
                tr.Dispose()
            End Try
        End With

    End Function

    ''' <summary>
    ''' Returns the ObjectId of the named text style.
    ''' </summary>
    Public Shared Function getTextStyleId(textStyleName As String) As ObjectId
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Try
            Dim acTrans As Transaction = db.TransactionManager.StartTransaction()
            Using acTrans
                Dim acTextStyleTbl As TextStyleTable = _
                    acTrans.GetObject(db.TextStyleTableId, _
                                       OpenMode.ForRead)
                ' A missing style raises an exception, which leaves the Using block and disposes
                ' the transaction before the Catch below writes the message to the command line.
                ' The function then returns a default ObjectId.
                If Not acTextStyleTbl.Has(textStyleName) Then
                    Throw New System.Exception(String. _
                        Format("Error: TextStyle not " & _
                        "found: {0}", textStyleName))
                End If

                Dim acObjId As ObjectId = acTextStyleTbl(textStyleName)

                acTrans.Commit()
                Return acObjId
            End Using
        Catch ex As System.Exception
            ed.WriteMessage(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Asks the user to select entities. It collects the layer of each one, and the Collection
    ''' keeps duplicates when several selected entities share a layer. It then calls
    ''' AllLayersOnOff(False), followed by LayerOnOff(..., True) for each collected layer. A
    ''' cancelled selection returns at once.
    ''' </summary>
    Public Shared Sub LayerOffExclude()
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor()

        ed.WriteMessage(vbLf & "Layer On 할 객체를 선택하세요")
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions()
        pso.AllowDuplicates = True
        pso.MessageForAdding = "Layer On 객체 선택"
        Dim psr As PromptSelectionResult =
                ed.GetSelection(pso)

        If Not psr.Status = PromptStatus.OK Then
            Return
        Else
            Dim acSSet As SelectionSet =
                psr.Value
            Dim aryIds() As ObjectId =
                acSSet.GetObjectIds()
            Dim _db As Database = Application.DocumentManager.MdiActiveDocument.Database
            Dim _tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = _db.TransactionManager
            Dim myT As Transaction = _tm.StartTransaction()
            Dim layerset As New Microsoft.VisualBasic.Collection()
            Try

                Dim objId As ObjectId
                For Each objId In aryIds
                    Dim ent As Entity =
                myT.GetObject(objId, OpenMode.ForRead, True)
                    layerset.Add(ent.Layer)
                Next
            Catch
                myT.Abort()
            Finally
                myT.Dispose()
            End Try

            ' This call has to come before the loop, so that the LayerOnOff(name, True) calls made
            ' afterwards are the last changes to the selected layers. A repeated name does no
            ' harm, because LayerOnOff changes a layer only when its state differs.
            AllLayersOnOff(False)
            For Each T As String In layerset
                Call LayerOnOff(T, True)
            Next
            layerset = Nothing

        End If
    End Sub

    ''' <summary>
    ''' SingleOnly ends the prompt after one pick, so normally one entity is selected. Its layer is
    ''' then turned off. Returns 0 when the selection is cancelled and 1 otherwise.
    ''' </summary>
    Public Shared Function Do_LayerOffInclude() As Object
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor()

        ed.WriteMessage(vbLf & "Layer Off 할 객체를 선택하세요")
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions()
        pso.AllowDuplicates = True
        pso.SingleOnly = True
        pso.MessageForAdding = "Layer Off 객체 선택"
        Dim psr As PromptSelectionResult =
                ed.GetSelection(pso)

        If Not psr.Status = PromptStatus.OK Then
            Return 0
        Else
            Dim acSSet As SelectionSet =
                psr.Value
            Dim aryIds() As ObjectId =
                acSSet.GetObjectIds()
            Dim _db As Database = Application.DocumentManager.MdiActiveDocument.Database
            Dim _tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = _db.TransactionManager
            Dim myT As Transaction = _tm.StartTransaction()
            Dim layername As String = ""
            Try

                Dim objId As ObjectId
                For Each objId In aryIds
                    Dim ent As Entity =
                myT.GetObject(objId, OpenMode.ForRead, True)
                    ' The value is overwritten on each pass, so if several ids came back, only the
                    ' layer of the last entity is used.
                    layername = ent.Layer
                Next
            Catch
                myT.Abort()
            Finally
                myT.Dispose()
            End Try
            LayerOnOff(layername, False)
            Return 1
        End If
    End Function

    ''' <summary>
    ''' For each selected single-line DBText that is visible and has non-blank text, calls
    ''' CreateNewLayer with the trimmed text and the text's color index. Other entity types are
    ''' skipped. Returns 1 after processing and 0 when the selection is cancelled. When no document
    ''' is open, it only shows a message and returns the Integer default of 0.
    ''' </summary>
    Public Shared Function AddLayerFromText() As Integer
        If Application.DocumentManager.Count = 0 Then
            MsgBox("Entity가 없습니다.")
        Else
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor()

            ed.WriteMessage(vbLf & "글자를 선택하세요")
            Dim pso As PromptSelectionOptions = New PromptSelectionOptions()
            pso.AllowDuplicates = True
            Dim psr As PromptSelectionResult =
                    ed.GetSelection(pso)

            If Not psr.Status = PromptStatus.OK Then
                Return 0
            Else
                Dim acSSet As SelectionSet =
                    psr.Value
                Dim aryIds() As ObjectId =
                    acSSet.GetObjectIds()
                Dim _db As Database = Application.DocumentManager.MdiActiveDocument.Database
                Dim _tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = _db.TransactionManager
                Dim myT As Transaction = _tm.StartTransaction()
                Try

                    Dim objId As ObjectId
                    For Each objId In aryIds
                        Dim oent As Entity =
                    myT.GetObject(objId, OpenMode.ForRead)
                        If TypeOf oent Is DBText Then
                            Dim ent As DBText = CType(oent, DBText)
                            If ent.Visible Then
                                ' Trim is applied both in the check and in the call. Text made
                                ' only of spaces is skipped, and a string such as " A1 " creates a
                                ' layer named "A1".
                                If Len(Trim(ent.TextString)) > 0 Then
                                    CreateNewLayer(Trim(ent.TextString), ent.Color.ColorIndex)
                                End If
                            End If
                        End If
                    Next
                Finally
                    ' The commit runs in Finally, so it is reached whether or not the loop threw
                    ' an exception.
                    myT.Commit()
                    myT.Dispose()
                End Try
                Return 1
            End If
        End If
    End Function
End Class
End Namespace
