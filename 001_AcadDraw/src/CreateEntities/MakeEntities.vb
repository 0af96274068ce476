' Provides shared helpers for the active AutoCAD drawing: creating a text style or a layer,
' appending an entity to model or paper space, prompting for a color, reading layer flags and
' switching one state across every layer at once. Each database helper starts its own transaction,
' opens table records read-only and upgrades them to write only when something must change, then
' commits. Most helpers work on the active document's database, while setLayer and the bulk layer
' switches use the host's working database, so both must refer to the same drawing for the results
' to agree. Failures are shown in a message box or swallowed rather than rethrown, so callers get
' default values instead of exceptions.
Imports System.Math
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Windows

Namespace CreateEntities

    Partial Public Class MakeEntities
        ''' <summary>
        ''' 创建一个字体样式
        ''' </summary>
        ''' <param name="styleName"></param>
        ''' <param name="fontFileName"></param>
        ''' <remarks></remarks>
        Public Shared Sub AddTextStyleTtf(ByVal styleName As String, ByVal fontFileName As String)
            ' Any AutoCAD runtime exception inside the transaction is caught here and dropped, so
            ' the caller cannot tell whether the style now exists.
            Try
                Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database

                Using trans As Transaction = db.TransactionManager.StartTransaction()

                    Dim txtStyleTb As TextStyleTable
                    ' The table is opened for write at the start because a record may be added;
                    ' when the name already exists nothing is written and that style's font is
                    ' left as it was.
                    txtStyleTb = CType(trans.GetObject(db.TextStyleTableId, OpenMode.ForWrite), TextStyleTable)
                    ' An existing style with the same name makes the call a no-op, so repeated
                    ' calls are harmless.
                    If Not txtStyleTb.Has(styleName) Then
                        Dim txtStyleTblRcd As New TextStyleTableRecord()
                        With txtStyleTblRcd
                            .Name = styleName
                            ' Bold and italic are off and the character set and pitch-and-family
                            ' are 0; if assigning the requested font raises an AutoCAD exception,
                            ' the style still gets created with a fixed fallback face instead of
                            ' being abandoned.
                            Try
                                .Font = New FontDescriptor(fontFileName, False, False, 0, 0)
                            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                                .Font = New FontDescriptor("Times New Roman", False, False, 0, 0)
                            End Try

                        End With
                        ' The record must be added to the table before it is handed to the
                        ' transaction, which then owns it and writes it on commit.
                        txtStyleTb.Add(txtStyleTblRcd)
                        trans.AddNewlyCreatedDBObject(txtStyleTblRcd, True)
                    End If

                    ' Commit runs in both branches; when the style already existed it commits an
                    ' unchanged table.
                    trans.Commit()
                End Using


            Catch ex As Autodesk.AutoCAD.Runtime.Exception

            End Try

        End Sub
        Public Shared Function GetColor() As Autodesk.AutoCAD.Colors.Color
            ' The dialog is limited to the index-color and true-color tabs and opens on index
            ' color 1.
            Dim colorDlg As New ColorDialog()
            Dim defaultColor As Autodesk.AutoCAD.Colors.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, 1)
            colorDlg.Color = defaultColor
            colorDlg.SetDialogTabs(ColorDialog.ColorTabs.ACITab Or ColorDialog.ColorTabs.TrueColorTab)
            ' Any result other than OK returns Nothing, so callers of this overload must test for
            ' Nothing before using the color.
            If colorDlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Return Nothing
            End If
            Return colorDlg.Color
        End Function
        ''' <summary>
        ''' Unlike the parameterless overload, cancelling returns the caller's own color, so the
        ''' result is always usable as long as the default is.
        ''' </summary>
        Public Shared Function GetColor(ByVal DefaultColor As Autodesk.AutoCAD.Colors.Color) As Autodesk.AutoCAD.Colors.Color
            Dim colorDlg As New ColorDialog()
            colorDlg.Color = DefaultColor
            colorDlg.SetDialogTabs(ColorDialog.ColorTabs.ACITab Or ColorDialog.ColorTabs.TrueColorTab)
            If colorDlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Return DefaultColor
            End If
            Return colorDlg.Color
        End Function
        ''' <summary>
        ''' 添加图元到CAD的模型空间
        ''' </summary>
        ''' <param name="ent"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function AddEntity(ByVal ent As Autodesk.AutoCAD.DatabaseServices.Entity) As ObjectId
            ' The entity must be new and not yet in a database; on success it belongs to the
            ' drawing and the caller should not dispose it.
            Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database

            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
            Dim trans As Transaction = tm.StartTransaction()

            ' Wrapping the transaction in Using guarantees disposal even when Return leaves from
            ' inside the nested blocks, so Commit has to come before Return.
            Using trans
                Try
                    Dim bt As BlockTable = tm.GetObject(db.BlockTableId, OpenMode.ForRead, False)
                    Using bt
                        ' The model-space block record is found through the block table by its
                        ' standard key and opened for write, because appending changes its
                        ' contents.
                        Dim btr As BlockTableRecord = tm.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)
                        Using btr
                            ' AppendEntity gives the entity its database ObjectId;
                            ' AddNewlyCreatedDBObject then lets the transaction track it, so an
                            ' abort would undo the append.
                            Dim EntId As ObjectId = btr.AppendEntity(ent)
                            trans.AddNewlyCreatedDBObject(ent, True)
                            trans.Commit()
                            Return EntId
                        End Using
                    End Using
                Catch e As Autodesk.AutoCAD.Runtime.Exception
                    ' After the message the function reaches its end without a Return, so the
                    ' caller receives the default ObjectId (ObjectId.Null) and can check IsNull.
                    MsgBox(e.Message)
                End Try
            End Using
        End Function
        ''' <summary>
        ''' 添加图元到CAD的布局空间
        ''' </summary>
        ''' <param name="ent"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function AddEntityPaperspae(ByVal ent As Autodesk.AutoCAD.DatabaseServices.Entity) As ObjectId
            ' Same flow as AddEntity; only the block record named by BlockTableRecord.PaperSpace
            ' differs as the target.
            Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database

            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
            Dim trans As Transaction = tm.StartTransaction()

            Using trans
                Try
                    Dim bt As BlockTable = tm.GetObject(db.BlockTableId, OpenMode.ForRead, False)
                    Using bt
                        Dim btr As BlockTableRecord = tm.GetObject(bt(BlockTableRecord.PaperSpace), OpenMode.ForWrite, False)
                        Using btr
                            Dim EntId As ObjectId = btr.AppendEntity(ent)
                            trans.AddNewlyCreatedDBObject(ent, True)
                            trans.Commit()
                            Return EntId
                        End Using
                    End Using
                Catch e As Autodesk.AutoCAD.Runtime.Exception
                    ' As in AddEntity, a failure leaves the caller with the default ObjectId.
                    MsgBox(e.Message)
                End Try
            End Using
        End Function

        'Layer Changers==============================================================================================================       
        Private Shared Sub setLayer(Id As ObjectId, la As String)
            ' Uses the working database, so Id must belong to it; there is no error handling and
            ' exceptions go to the caller.
            Using trs As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction
                ' TryCast makes a non-entity object a silent no-op, though the transaction still
                ' commits.
                Dim obj As Entity = TryCast(trs.GetObject(Id, OpenMode.ForWrite), Entity)
                If obj IsNot Nothing Then
                    obj.Layer = la
                End If
                trs.Commit()
            End Using
        End Sub
        ''' <summary>
        ''' 创建一个新的图层
        ''' </summary>
        ''' <param name="LayerName"></param>
        ''' <param name="co"></param>
        ''' <remarks></remarks>
        Public Shared Function CreateNewLayer(ByVal LayerName As String, ByVal co As Integer) As ObjectId
            ' The id is set only after the lookup below succeeds; if an exception is caught
            ' earlier, ObjectId.Null is returned.
            Dim newLayer As ObjectId
            newLayer = ObjectId.Null
            Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

            Try
                Using trans As Transaction = tm.StartTransaction()
                    Using lt As LayerTable = CType(tm.GetObject( _
                    db.LayerTableId, OpenMode.ForRead, False), LayerTable)

                        ' For an existing layer the color argument is ignored and the layer is
                        ' only switched on. Example: layer A is off with color 3 and the call
                        ' passes co = 1; A is turned on and keeps color 3.
                        If lt.Has(LayerName) = True Then
                            newLayer = lt(LayerName)
                            Dim ltr As LayerTableRecord = _
                            CType(tm.GetObject(newLayer, OpenMode.ForRead, False), LayerTableRecord)
                            Using (ltr)
                                ' The record is upgraded to write only when its off flag actually
                                ' has to change.
                                If (ltr.IsOff) Then
                                    ltr.UpgradeOpen()
                                    ltr.IsOff = False
                                End If
                            End Using
                        Else
                            ' The table is upgraded to write only on this branch, because only
                            ' adding a record needs it.
                            lt.UpgradeOpen()
                            Using newltr As LayerTableRecord = New LayerTableRecord()
                                newltr.Name = LayerName
                                ' CShort throws OverflowException for values outside the Short
                                ' range; the System.Exception handler below catches it and shows
                                ' it, and no layer is created.
                                newltr.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex( _
                                ColorMethod.ByAci, CShort(co))
                                ' Add comes before AddNewlyCreatedDBObject so the record is in the
                                ' table when the transaction takes ownership of it.
                                lt.Add(newltr)
                                tm.AddNewlyCreatedDBObject(newltr, True)
                            End Using
                        End If
                    End Using
                    ' One commit covers both branches: turning an existing layer on or adding a
                    ' new one.
                    trans.Commit()
                End Using
            Catch ex As System.Exception
                ' System.Exception also catches AutoCAD runtime exceptions, which derive from it.
                MsgBox(ex.Message)
            End Try

            Return newLayer

        End Function
        ''' <summary>
        ''' 创建一个新图层
        ''' </summary>
        ''' <param name="LayerName"></param>
        ''' <param name="co"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateNewLayer(ByVal LayerName As String, ByVal co As Autodesk.AutoCAD.Colors.Color) As ObjectId
            ' Same logic as the integer overload, except that the color object is assigned
            ' directly with no index conversion.
            Dim newLayer As ObjectId
            newLayer = ObjectId.Null
            Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

            Try
                Using trans As Transaction = tm.StartTransaction()
                    Using lt As LayerTable = CType(tm.GetObject( _
                    db.LayerTableId, OpenMode.ForRead, False), LayerTable)

                        If lt.Has(LayerName) = True Then
                            newLayer = lt(LayerName)
                            Dim ltr As LayerTableRecord = _
                            CType(tm.GetObject(newLayer, OpenMode.ForRead, False), LayerTableRecord)
                            ' As in the other overload, an existing layer keeps its own color;
                            ' only its off flag may change.
                            If (ltr.IsOff) Then
                                ltr.UpgradeOpen()
                                ltr.IsOff = False
                            End If

                        Else
                            lt.UpgradeOpen()
                            Dim newltr As LayerTableRecord = New LayerTableRecord()
                            newltr.Name = LayerName
                            ' The caller's color is assigned as given, so true colors as well as
                            ' index colors can be used.
                            newltr.Color = co
                            lt.Add(newltr)
                            tm.AddNewlyCreatedDBObject(newltr, True)
                        End If
                    End Using
                    trans.Commit()
                End Using
            Catch ex As System.Exception
                MsgBox(ex.Message)
            End Try

            Return newLayer

        End Function

        ''' <summary>
        ''' 获取图层的属性
        ''' </summary>
        ''' <param name="LayerName"></param>
        ''' <param name="co"></param>
        ''' <param name="isoff"></param>
        ''' <param name="isFrozen"></param>
        ''' <param name="IsHidden"></param>
        ''' <param name="IsLocked"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetLayerState(ByVal LayerName As String, ByRef co As Autodesk.AutoCAD.Colors.Color, ByRef isoff As Boolean, _
                                             ByRef isFrozen As Boolean, ByRef IsHidden As Boolean, ByRef IsLocked As Boolean) As ObjectId
            ' The ByRef outputs are written only when the layer exists; otherwise the caller's
            ' variables keep their earlier values and ObjectId.Null is returned.
            Dim newLayer As ObjectId
            newLayer = ObjectId.Null
            Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database

            Dim trans As Transaction
            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
            ' The transaction is created outside the Try so that Finally can dispose it on both
            ' the success and the error path.
            trans = tm.StartTransaction()
            Try
                Dim lt As LayerTable = CType(tm.GetObject( _
                                        db.LayerTableId, OpenMode.ForRead, False), LayerTable)

                If (lt.Has(LayerName)) Then
                    newLayer = lt(LayerName)
                    Dim ltr As LayerTableRecord = _
                                                    CType(tm.GetObject(newLayer, OpenMode.ForRead, False), LayerTableRecord)
                    ' Reading the flags needs only read access, so nothing is upgraded and the
                    ' commit changes nothing.
                    isoff = ltr.IsOff
                    isFrozen = ltr.IsFrozen
                    IsHidden = ltr.IsHidden
                    IsLocked = ltr.IsLocked
                    co = ltr.Color
                End If

                trans.Commit()
            Catch ex As System.Exception
                ' On error the outputs may be only partly filled, because they are assigned one
                ' after another before any failure point.
                MsgBox(ex.Message)
                trans.Dispose()
            Finally
                trans.Dispose()
            End Try
            Return newLayer
        End Function
        ''' <summary>
        ''' 判断一个图层是否上锁
        ''' </summary>
        ''' <param name="LayerName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function IsLayerLocked(ByVal LayerName As String) As Boolean
            ' The function's result starts as False, so a missing layer or a caught error both
            ' read as not locked.
            Dim newLayer As ObjectId
            newLayer = ObjectId.Null
            Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database

            Dim trans As Transaction
            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
            trans = tm.StartTransaction()
            Try
                Dim lt As LayerTable = CType(tm.GetObject( _
                                        db.LayerTableId, OpenMode.ForRead, False), LayerTable)

                If (lt.Has(LayerName)) Then
                    newLayer = lt(LayerName)
                    Dim ltr As LayerTableRecord = _
                                                    CType(tm.GetObject(newLayer, OpenMode.ForRead, False), LayerTableRecord)
                    ltr.UpgradeOpen()

                    ' Assigning to the function name sets the return value, which is returned
                    ' after Finally has run.
                    IsLayerLocked = ltr.IsLocked
                End If

                trans.Commit()
            Catch ex As System.Exception
                MsgBox(ex.Message)
                trans.Dispose()
            Finally
                trans.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' 冻结所有图层
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub AllLayersFreeze()
            ' Uses the working database; the Catch aborts, so an error part way through the loop
            ' leaves every layer as it was.
            Dim db As Database = HostApplicationServices.WorkingDatabase
            Dim trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim lt As LayerTable = CType(trans.GetObject(db.LayerTableId, OpenMode.ForRead, False), LayerTable)
                Dim ltr As LayerTableRecord
                Dim itLayerId As ObjectId
                ' Iterating the layer table yields the ObjectId of each layer record, including
                ' the current layer, which the check below filters out.
                For Each itLayerId In lt
                    ltr = CType(trans.GetObject(itLayerId, OpenMode.ForRead, False), LayerTableRecord)
                    ' Only layers that are not yet frozen are opened for write, and the current layer,
                    ' which cannot be frozen, is skipped. Layers that need no change stay read-only.
                    If Not ltr.IsFrozen AndAlso itLayerId <> db.Clayer Then
                        ltr.UpgradeOpen()
                        ltr.IsFrozen = True
                    End If
                Next

                ' All freeze changes land in this single commit, so the drawing sees them
                ' together.
                trans.Commit()
            Catch ex As System.Exception
                trans.Abort()
            Finally
                trans.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' 解冻所有图层
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub AllLayersThawn()
            ' Same structure as AllLayersFreeze, with the same all-or-nothing abort on error.
            Dim db As Database = HostApplicationServices.WorkingDatabase
            Dim trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim lt As LayerTable = CType(trans.GetObject(db.LayerTableId, OpenMode.ForRead, False), LayerTable)
                Dim ltr As LayerTableRecord
                Dim itLayerId As ObjectId
                For Each itLayerId In lt
                    ltr = CType(trans.GetObject(itLayerId, OpenMode.ForRead, False), LayerTableRecord)
                    ' Only frozen layers are opened for write, so thawed layers stay read-only.
                    If (ltr.IsFrozen) Then
                        ltr.UpgradeOpen()
                        ltr.IsFrozen = False
                    End If
                Next

                trans.Commit()
            Catch ex As System.Exception
                trans.Abort()
            Finally
                trans.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' 将所有图层根据参数设置是否上锁
        ''' </summary>
        ''' <param name="lock"></param>
        ''' <remarks></remarks>
        Public Shared Sub AllLayersLocked(ByVal lock As Boolean)
            ' lock = True locks every layer and lock = False unlocks every layer, with the same
            ' all-or-nothing abort on error.
            Dim db As Database = HostApplicationServices.WorkingDatabase
            Dim trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim lt As LayerTable = CType(trans.GetObject(db.LayerTableId, OpenMode.ForRead, False), LayerTable)
                Dim ltr As LayerTableRecord
                Dim itLayerId As ObjectId
                For Each itLayerId In lt
                    ltr = CType(trans.GetObject(itLayerId, OpenMode.ForRead, False), LayerTableRecord)
                    ' A record is upgraded only when its lock state differs from the request.
                    ' Example: with lock = True an already-locked layer is skipped and an unlocked
                    ' one is locked.
                    If (ltr.IsLocked <> [lock]) Then
                        ltr.UpgradeOpen()
                        ltr.IsLocked = [lock]
                    End If
                Next

                trans.Commit()
            Catch ex As System.Exception
                trans.Abort()
            Finally
                trans.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' 将所有图层根据参数设置是否打开
        ''' </summary>
        ''' <param name="onoff"></param>
        ''' <remarks></remarks>
        Public Shared Function AllLayersOnOff(ByVal onoff As Boolean) As Integer
            ' onoff = True turns every layer on and False turns every layer off, with the same
            ' all-or-nothing abort on error.
            Dim db As Database = HostApplicationServices.WorkingDatabase
            Dim trans As Transaction = db.TransactionManager.StartTransaction()
            Try
                Dim lt As LayerTable = CType(trans.GetObject(db.LayerTableId, OpenMode.ForRead, False), LayerTable)
                Dim ltr As LayerTableRecord
                Dim itLayerId As ObjectId
                For Each itLayerId In lt
                    ltr = CType(trans.GetObject(itLayerId, OpenMode.ForRead, False), LayerTableRecord)
                    ' A match here means the layer is in the opposite state to the request.
                    ' Example: onoff = True and a layer with IsOff = True match, so IsOff becomes
                    ' False; with onoff = False, a layer whose IsOff is False is switched off.
                    If (ltr.IsOff = onoff) Then
                        ltr.UpgradeOpen()
                        ltr.IsOff = Not onoff
                    End If
                Next

                trans.Commit()
            Catch ex As System.Exception
                trans.Abort()
            Finally
                trans.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' 更改图元所在的图层
        ''' </summary>
        ''' <param name="id"></param>
        ''' <param name="la"></param>
        ''' <remarks></remarks>
        Public Shared Sub LayerChange(ByVal id As ObjectId, ByVal la As String)
            ' Public counterpart of setLayer: it works on the active document's database and
            ' reports errors in a message box.
            Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
            Dim ent As Entity
            Try
                Using trans As Transaction = db.TransactionManager.StartTransaction
                    ' TryCast leaves non-entity objects unchanged without raising an error; the
                    ' transaction still commits.
                    ent = TryCast(trans.GetObject(id, OpenMode.ForWrite), Entity)
                    If ent IsNot Nothing Then
                        ent.Layer = la
                    End If
                    trans.Commit()
                End Using

            Catch e As Autodesk.AutoCAD.Runtime.Exception
                MsgBox(e.Message.ToString)
            End Try
        End Sub

    End Class

End Namespace
