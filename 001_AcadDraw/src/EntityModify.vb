' Edits objects in AutoCAD drawing databases. The transform and layer routines each open one
' entity by ObjectId in their own transaction on the working database. They commit that
' transaction in a Finally block, so the commit runs even when the edit throws. The purge routines
' instead use a database and transaction supplied by the caller and never commit them. purgeAll
' drives the purge by calling the symbol-table and dictionary passes in a loop. Each pass gathers
' candidate ids, lets Database.Purge drop the ones still referenced, erases the rest and reports
' whether every erase succeeded.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Class EntityModify

    ''' <summary>
    ''' PURPOSE:
    ''' Функция предназначена для изменения слоя у объекта
    ''' </summary>
    ''' <param name="entID">Entity.ID</param>
    ''' <param name="layerName">Слой</param>
    Public Shared Sub ChangeLayer(ByVal entID As ObjectId, ByVal layerName As String)
        ' Get the current database
        Dim db As Database = HostApplicationServices.WorkingDatabase
        ' Start a transaction
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            ' Because the commit is in Finally, a caught failure still commits whatever was
            ' changed before it. The error is only printed to the command line, so the caller gets
            ' no exception.
            Try
                ' Open the entity for Write
                Dim ent As Entity = DirectCast(trans.GetObject(entID, OpenMode.ForWrite), Entity)
                ' Edit the Entity
                ent.Layer = layerName
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Util.Output(ex.Message)
            Finally
                ' Commit the changes
                trans.Commit()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' PURPOSE:
    ''' Функция поворачивает заданный объект 
    ''' </summary>
    ''' <param name="entId">Entity.ID</param>
    ''' <param name="ptBase">Базовая точка (центр) вращения</param>
    ''' <param name="rotation">Угол вращения (радианы)</param>
    Public Shared Sub Rotate(entId As ObjectId, ptBase As Point2d, rotation As Double)
        'constructs a 3Daxis rotation matrix
        Dim matrix As Matrix3d = Matrix3d.Rotation(rotation, Vector3d.ZAxis, Calculation.Pt2dTo3d(ptBase))
        ' Get the current database
        Dim db As Database = HostApplicationServices.WorkingDatabase
        ' Start a transaction
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                'open the entity for write
                Dim ent As Entity = trans.GetObject(entId, OpenMode.ForWrite, False)
                ' Rotates about the Z axis through ptBase. For example, rotation π/2 with base
                ' (1,0) sends a point at (2,0) to (1,1).
                ent.TransformBy(matrix)
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' The exception goes back to the caller, but the Finally block commits the
                ' transaction before it leaves this method.
                Throw ex
            Finally
                ' Commit the changes
                trans.Commit()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' PURPOSE:
    ''' Перемещение объекта, указанный по ID из точки ptBase в точку ptDest
    ''' </summary>
    ''' <param name="entid">Entity.ID</param>
    ''' <param name="ptBase">Получить Точка</param>
    ''' <param name="ptDest">В точку</param>
    Public Shared Sub Move(entid As ObjectId, ptBase As Point3d, ptDest As Point3d)
        ' The displacement is destination minus base. Base (1,2,0) and destination (4,6,0) give
        ' (3,4,0), and every point of the entity shifts by that amount wherever the entity lies.
        Dim moveVector As Vector3d = New Vector3d(ptDest.X - ptBase.X, ptDest.Y - ptBase.Y, ptDest.Z - ptBase.Z)
        Dim matrix As Matrix3d = Matrix3d.Displacement(moveVector)
        ' Get the current database
        Dim db As Database = HostApplicationServices.WorkingDatabase
        ' Start a transaction
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                'open the entity for write
                Dim ent As Entity = trans.GetObject(entid, OpenMode.ForWrite, False)
                ent.TransformBy(matrix)
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Throw ex
            Finally
                ' Commit the changes
                trans.Commit()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' PURPOSE:
    ''' Масштабирование объекта, указанный по ID, относительно точки ptBase (центральная точка) 
    ''' </summary>
    ''' <param name="entid">Entity.ID</param>
    ''' <param name="ptBase">Базовая точка (центр)</param>
    ''' <param name="scaleFactor">Коэффициент масштабирования</param>
    Public Shared Sub Scale(entid As ObjectId, ptBase As Point3d, scaleFactor As Double)
        'construct 3-D scale matrix
        Dim scaleMatrix As Matrix3d = Matrix3d.Scaling(scaleFactor, ptBase)
        ' Get the current database
        Dim db As Database = HostApplicationServices.WorkingDatabase
        ' Start a transaction
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                'open the entity for write
                Dim ent As Entity = trans.GetObject(entid, OpenMode.ForWrite, False)
                ' Scales about ptBase rather than the origin. With factor 2 and base (1,1,0), a
                ' point at (2,1,0) moves to (3,1,0).
                ent.TransformBy(scaleMatrix)
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Throw ex
            Finally
                ' Commit the changes
                trans.Commit()
            End Try
        End Using
    End Sub

    Public Shared Sub purgeAllFiles(ByVal pstrSourceFolderName As String, ByVal pstrTargetFolderName As String, ByVal pstrTargetFileNameSuffix As String)
    End Sub

    'purge default AutoCAD data by default AutoCAD DXF template
    Public Shared Function purgeAll(ByVal pdb As Autodesk.AutoCAD.DatabaseServices.Database, ByVal ptr As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal pblnSilent As Boolean) As Boolean
        ' The nine symbol tables whose records are all purge candidates. The tables themselves are
        ' never erased, only their records.
        Dim objSymbolTableIds As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
        Dim objDictIds As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
        objSymbolTableIds.Add(pdb.BlockTableId)
        objSymbolTableIds.Add(pdb.DimStyleTableId)
        objSymbolTableIds.Add(pdb.LayerTableId)
        objSymbolTableIds.Add(pdb.LinetypeTableId)
        objSymbolTableIds.Add(pdb.RegAppTableId)
        objSymbolTableIds.Add(pdb.TextStyleTableId)
        objSymbolTableIds.Add(pdb.UcsTableId)
        objSymbolTableIds.Add(pdb.ViewportTableId)
        objSymbolTableIds.Add(pdb.ViewTableId)

        ' For these dictionaries, only their entries are candidates.
        objDictIds = New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
        objDictIds.Add(pdb.MaterialDictionaryId)
        objDictIds.Add(pdb.MLStyleDictionaryId)
        objDictIds.Add(pdb.PlotStyleNameDictionaryId)
        objDictIds.Add(pdb.TableStyleDictionaryId)

        objDictIds.Add(pdb.VisualStyleDictionaryId)
        ' Erasing objects can leave others unreferenced, so passes repeat until neither reports
        ' success. OrElse short-circuits, so purgeDictionaries runs in a pass only when
        ' purgeSymbolTables returned False.
        Do
        Loop Until Not (purgeSymbolTables(pdb, ptr, objSymbolTableIds, pblnSilent) OrElse purgeDictionaries(pdb, ptr, objDictIds, pblnSilent))
        ' The result is True whatever the passes erased.
        Return True
    End Function

    'purge symbol tables by provided list of their Id 
    Public Shared Function purgeSymbolTables(ByVal pdb As Autodesk.AutoCAD.DatabaseServices.Database, ByVal ptr As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal pTableIds As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection, ByVal pblnSilent As Boolean) As Boolean
        Dim objPurgedRecordIds As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
        ' The active document's editor is fetched even in silent mode, so an active document must
        ' exist.
        Dim objEditor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim blnPurgeSucceeded As Boolean = False
        For Each objSymbolTableId As ObjectId In pTableIds
            Dim objSymbolTable As SymbolTable
            ' Each id must name a symbol table. TryCast returns Nothing otherwise, and the loop
            ' below then fails.
            objSymbolTable = TryCast(ptr.GetObject(objSymbolTableId, OpenMode.ForRead, False), Autodesk.AutoCAD.DatabaseServices.SymbolTable)
            For Each objRecordId As ObjectId In objSymbolTable
                objPurgedRecordIds.Add(objRecordId)
            Next
        Next
        ' Purge removes from the collection every id that is still referenced. Only unreferenced
        ' records remain to be erased.
        pdb.Purge(objPurgedRecordIds)
        If objPurgedRecordIds.Count = 0 Then
            ' When no candidate is left, returning False is what lets purgeAll's loop stop.
            Return False
        End If
        ' The flag starts True and drops to False when any record refuses erasure. With three
        ' candidates and one refusal, the pass erases two but still returns False.
        blnPurgeSucceeded = True
        For Each objDbId As ObjectId In objPurgedRecordIds
            Try
                'some records (e.g. layer "0") cannot be erased; the catch below handles them
                Dim objSymbolTableRecord As Autodesk.AutoCAD.DatabaseServices.SymbolTableRecord = TryCast(ptr.GetObject(objDbId, OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.SymbolTableRecord)
                Dim strName As String = objSymbolTableRecord.Name
                objSymbolTableRecord.Erase()
                If Not pblnSilent Then
                    ' Names containing "|" are erased but not reported.
                    If Not strName.Contains("|") Then
                        objEditor.WriteMessage(vbLf & "Purging " & objSymbolTableRecord.[GetType]().Name & " " & strName)
                    End If
                End If
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' These two statuses only clear the success flag and the loop goes on with the
                ' next id. Any other AutoCAD error propagates out of the pass.
                If ex.ErrorStatus = ErrorStatus.CannotBeErasedByCaller OrElse ex.ErrorStatus = 20072 Then
                    blnPurgeSucceeded = False
                Else
                    Throw ex
                End If
            End Try
        Next
        Return blnPurgeSucceeded
    End Function

    'purge dictionaries by provided list of their Id 
    Public Shared Function purgeDictionaries(ByVal pdb As Autodesk.AutoCAD.DatabaseServices.Database, ByVal ptr As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal pDictIds As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection, ByVal pblnSilent As Boolean) As Boolean
        Dim objPurgedDictIds As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
        Dim objEditor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim blnPurgeSucceeded As Boolean = False
        Dim objNameObjDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary
        For Each objDictId As ObjectId In pDictIds
            Dim objDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary
            objDict = TryCast(ptr.GetObject(objDictId, OpenMode.ForRead, False), Autodesk.AutoCAD.DatabaseServices.DBDictionary)

            For Each objDictEntry As Autodesk.AutoCAD.DatabaseServices.DBDictionaryEntry In objDict
                ' Gathers the id of every entry in each listed dictionary.
                objPurgedDictIds.Add(objDictEntry.m_value)
            Next
        Next
        ' As with symbol tables, Purge strips the ids that are still referenced.
        pdb.Purge(objPurgedDictIds)
        If objPurgedDictIds.Count = 0 Then
            Return False
        End If
        blnPurgeSucceeded = True
        ' The named objects dictionary is used only to name the host dictionary in messages.
        ' NameAt assumes each listed dictionary is a direct entry of it.
        objNameObjDict = TryCast(ptr.GetObject(pdb.NamedObjectsDictionaryId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.DBDictionary)
        For Each objDictId As ObjectId In objPurgedDictIds
            Try
                Dim objDict As Autodesk.AutoCAD.DatabaseServices.DBObject
                objDict = ptr.GetObject(objDictId, OpenMode.ForWrite)
                objDict.Erase()
                Dim objDictHost As DBDictionary
                Dim strDictName As String
                If Not pblnSilent Then
                    ' To build the message, searches the listed dictionaries for the one holding
                    ' the erased id and stops at the first match.
                    For Each objDictHostId As ObjectId In pDictIds
                        objDictHost = TryCast(ptr.GetObject(objDictHostId, OpenMode.ForRead, False), DBDictionary)
                        strDictName = objNameObjDict.NameAt(objDictHostId)
                        If objDictHost.Contains(objDictId) Then
                            objEditor.WriteMessage(vbLf & "Purging " & objDictHost.NameAt(objDictId) & " from " & strDictName)
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' Same handling as for symbol-table records: these statuses clear the success
                ' flag, and other errors are rethrown.
                If ex.ErrorStatus = ErrorStatus.CannotBeErasedByCaller OrElse ex.ErrorStatus = 20072 Then
                    blnPurgeSucceeded = False
                Else
                    Throw ex
                End If
            End Try
        Next
        Return blnPurgeSucceeded
    End Function

End Class
