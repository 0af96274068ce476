' Helper routines for AutoCAD drawings: creating dimensions, prompting for points and entities,
' small planar geometry, recolouring and closing entities, grouping, reading and writing system
' variables, and UCS conversions. The three dimension builders work inside a transaction the
' caller supplies and leave committing to it; most other routines get the active document
' themselves and start and end their own transaction. Interactive helpers report the outcome
' through a Boolean or a returned layer name, so callers must check for a failed or cancelled
' prompt before using the result.
Imports System
Imports System.Math
Imports System.Collections.Generic
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices.Filters
Imports System.IO
Imports System.Windows
Imports Path = System.IO.Path
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application
Namespace CreateEntities
Partial Public Class MakeEntities

#Region "dimention"

    ''' <summary>
    ''' Adds a radial dimension with centre cpt, chord point pt1 and leader length leg to the
    ''' current space. If dimStyleName is not in the style table it returns without creating
    ''' anything. The entity exists only once the caller commits tr.
    ''' </summary>
    Public Sub DrawRadialDimension(db As Database, tr As Transaction,
                               cpt As Point3d, pt1 As Point3d, leg As Double, dimStyleName As String)
        Dim space As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
        Dim dimTable As DimStyleTable = tr.GetObject(db.DimStyleTableId, OpenMode.ForRead)
        If Not dimTable.Has(dimStyleName) Then
            Exit Sub
        End If

        Dim dimStyle As DimStyleTableRecord = _
            tr.GetObject(dimTable(dimStyleName), OpenMode.ForRead)

        ' An empty text string lets the dimension show its measured value; SetDatabaseDefaults
        ' then takes layer, colour and similar properties from the database's current settings.
        Dim [dim] As New RadialDimension(cpt, pt1, leg, "", dimStyle.ObjectId)
        [dim].SetDatabaseDefaults()
        space.AppendEntity([dim])
        tr.AddNewlyCreatedDBObject([dim], True)

    End Sub

    ''' <summary>
    ''' Builds a jogged radius dimension: cpt is the centre, pt1 the chord point, pt2 the override
    ''' centre, pt3 the jog point and ang the jog angle. As with the radial version, a missing style
    ''' means silently no entity.
    ''' </summary>
    Public Sub DrawRadialDimensionLarge(db As Database, tr As Transaction,
                                   cpt As Point3d, pt1 As Point3d, pt2 As Point3d, pt3 As Point3d, ang As Double, dimStyleName As String)
        Dim space As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
        Dim dimTable As DimStyleTable = tr.GetObject(db.DimStyleTableId, OpenMode.ForRead)
        If Not dimTable.Has(dimStyleName) Then
            Exit Sub
        End If

        Dim dimStyle As DimStyleTableRecord = _
            tr.GetObject(dimTable(dimStyleName), OpenMode.ForRead)

        Dim [dim] As New RadialDimensionLarge(cpt, pt1, pt2, pt3, ang, "", dimStyle.ObjectId)
        [dim].SetDatabaseDefaults()
        space.AppendEntity([dim])
        tr.AddNewlyCreatedDBObject([dim], True)

    End Sub

    ''' <summary>
    ''' Angular dimension by three points: cpt is the vertex, pt1 and pt2 lie on the two extension
    ''' lines, and pt3 places the dimension arc. It needs the same style check and caller commit as
    ''' the other builders.
    ''' </summary>
    Public Sub DrawPoint3AngularDimension(db As Database, tr As Transaction,
                                   cpt As Point3d, pt1 As Point3d, pt2 As Point3d, pt3 As Point3d, dimStyleName As String)
        Dim space As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
        Dim dimTable As DimStyleTable = tr.GetObject(db.DimStyleTableId, OpenMode.ForRead)
        If Not dimTable.Has(dimStyleName) Then
            Exit Sub
        End If

        Dim dimStyle As DimStyleTableRecord = _
            tr.GetObject(dimTable(dimStyleName), OpenMode.ForRead)

        Dim [dim] As New Point3AngularDimension(cpt, pt1, pt2, pt3, "", dimStyle.ObjectId)
        [dim].SetDatabaseDefaults()
        space.AppendEntity([dim])
        tr.AddNewlyCreatedDBObject([dim], True)

    End Sub

    ''' <summary>
    ''' Shows the current dimension style name twice: once read from the DIMSTYLE system variable,
    ''' and once through the database's Dimstyle id opened as a style record. The transaction only
    ''' reads, so leaving it uncommitted changes nothing.
    ''' </summary>
    <CommandMethod("GetDimStlye")>
    Public Sub GetCurrDimStyle()
        'get the current dimension style
        Dim currDimStyle As String = Application.GetSystemVariable("dimstyle").ToString
        Application.ShowAlertDialog("First method: " & currDimStyle)

        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim acEd As Editor = acDoc.Editor
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acDimStyleTbl As DimStyleTable
            Dim currDimStyleId As ObjectId
            Dim acDimStyleTblRec As DimStyleTableRecord

            acDimStyleTbl = acTrans.GetObject(acCurDb.DimStyleTableId, OpenMode.ForRead)
            currDimStyleId = acCurDb.Dimstyle
            acDimStyleTblRec = acTrans.GetObject(currDimStyleId, OpenMode.ForRead)
            Application.ShowAlertDialog("Second method: " & acDimStyleTblRec.Name)
        End Using
    End Sub

#End Region
    ''' <summary>
    ''' Copies vertex positions in index order, so a closed polyline does not repeat its first point
    ''' and arc segments contribute only their endpoints. A polyline with no vertices yields an
    ''' empty collection.
    ''' </summary>
    Public Shared Function GetPlineCoordinates(ent As Polyline) As Point3dCollection
        Dim vrtx As Point3d
        Dim i As Integer
        Dim acol As New Point3dCollection
        i = 0
        For i = 0 To ent.NumberOfVertices - 1
            vrtx = ent.GetPoint3dAt(i)
            acol.Add(vrtx)
        Next
        Return acol
    End Function

    ''' <summary>
    ''' Result uses only X and Y; for example (0,0,5) and (3,4,0) give 5, and two points that differ
    ''' only in Z give 0.
    ''' </summary>
    Public Shared Function Distance(fPoint As Point3d, sPoint As Point3d) As Double

        Dim x1 As Double = fPoint.X
        Dim y1 As Double = fPoint.Y
        Dim z1 As Double = fPoint.Z

        Dim x2 As Double
        Dim y2 As Double
        Dim z2 As Double

        x2 = sPoint.X
        y2 = sPoint.Y
        z2 = sPoint.Z

        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function

    ''' <summary>
    ''' Vector2d.Angle measures counter-clockwise from +X in the range 0 to 2π; p1 (0,0) to p2
    ''' (0,-1) gives 3π/2. Z is ignored.
    ''' </summary>
    Public Shared Function AngleFromXAxis(p1 As Point3d, p2 As Point3d) As Double
        Dim vec As Vector2d = New Vector2d(p2.X - p1.X, p2.Y - p1.Y)
        Dim retVal As Double = vec.Angle
        Return retVal
    End Function

    ''' <summary>
    ''' pt is reset to the origin first, so after a cancel the caller receives (0,0,0) along with
    ''' False.
    ''' </summary>
    Public Shared Function GetFirstPoint(ed As Editor, msg As String, ByRef pt As Point3d) As Boolean
        pt = New Point3d(0, 0, 0)
        Dim ppo As New PromptPointOptions(vbLf & msg)
        Dim ppr As PromptPointResult = ed.GetPoint(ppo)
        If ppr.Status = PromptStatus.OK Then
            pt = ppr.Value
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Draws a rubber band from frompt while the user picks. Because AllowNone is set, pressing
    ''' Enter returns status None, which gives False and leaves the caller's pt untouched.
    ''' </summary>
    Public Shared Function GetNextPoint(ed As Editor, msg As String, frompt As Point3d, ByRef pt As Point3d) As Boolean
        Dim ppo As New PromptPointOptions(vbLf & msg)
        ppo.UseBasePoint = True
        ppo.AllowNone = True
        ppo.BasePoint = frompt
        Dim ppr As PromptPointResult = ed.GetPoint(ppo)
        If ppr.Status = PromptStatus.OK Then
            pt = ppr.Value
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub TestHatch()
    End Sub

    ''' <summary>
    ''' Opens the object with erased objects allowed. On failure it shows the message, aborts and
    ''' returns Nothing; either way the transaction is disposed before returning.
    ''' </summary>
    Public Shared Function GetEntityObjectId(ByVal Id As ObjectId, ByVal MODE As OpenMode) As DBObject
        Dim tr As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
        Try
            GetEntityObjectId = tr.GetObject(Id, MODE, True)
        Catch ex As System.Exception
            MsgBox(ex.Message)
            tr.Abort()
        Finally
            tr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Sets the colour index to co and commits. If the object is not an Entity, the cast fails, the
    ''' message is shown and the change is aborted; TryCast then returns Nothing.
    ''' </summary>
    Public Shared Function GetEntityObjectIdChangeColor(ByVal Id As ObjectId, ByVal co As Integer) As Entity
        Dim ent As Entity
        Dim en As DBObject
        Using tr As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
            ' A bad Id raises to the caller without a message, after the transaction is disposed.
            en = tr.GetObject(Id, OpenMode.ForWrite)
            Try
                ent = CType(en, Entity)
                ent.ColorIndex = co
                tr.Commit()
            Catch ex As System.Exception
                MsgBox(ex.Message)
                tr.Abort()
            End Try
        End Using
        Return TryCast(en, Entity)
    End Function

    ''' <summary>
    ''' Marks a lightweight polyline closed and commits; one that is already closed is left as is.
    ''' If the id is not a Polyline, the cast throws, a message appears and res stays Nothing.
    ''' </summary>
    Public Shared Function SetPolylineClose(ByVal Id As ObjectId) As Polyline
        Dim ent As Entity
        Dim en As DBObject
        Dim res As Polyline = Nothing
        Using tr As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
            en = tr.GetObject(Id, OpenMode.ForWrite)
            Try
                res = CType(en, Polyline)
                If res.Closed = False Then
                    res.Closed = True
                End If
                tr.Commit()

            Catch ex As System.Exception
                MsgBox(ex.Message)
                tr.Abort()
            End Try
        End Using
        Return res
    End Function

#Region "ch"

    ''' <summary>
    ''' Sets an ACI colour index from a Long, opening the entity through the manager so it joins
    ''' acTrans. Any failure is written only to the console, and disposing without a commit discards
    ''' the change.
    ''' </summary>
    Public Shared Sub ChangeColor(ByVal entId As ObjectId, ByVal newColor As Long)
        Dim acCurDb As Database
        acCurDb = Application.DocumentManager.MdiActiveDocument.Database
        Dim acTransMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager
        acTransMngr = acCurDb.TransactionManager
        Dim acTrans As Transaction
        acTrans = acTransMngr.StartTransaction()
        Try

            Dim ent As Entity = acTransMngr.GetObject(entId, OpenMode.ForWrite, True)
            ent.ColorIndex = newColor
            acTrans.Commit()
        Catch
            Console.WriteLine("Error in setting the color for the entity")
        Finally
            acTrans.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the index overload, but assigns a full Color value, so true colours and
    ''' ByLayer/ByBlock settings can be applied.
    ''' </summary>
    Public Shared Sub ChangeColor(ByVal entId As ObjectId, ByVal newColor As Color)
        Dim acCurDb As Database
        acCurDb = Application.DocumentManager.MdiActiveDocument.Database
        Dim acTransMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager
        acTransMngr = acCurDb.TransactionManager
        Dim acTrans As Transaction
        acTrans = acTransMngr.StartTransaction()
        Try

            Dim ent As Entity = acTransMngr.GetObject(entId, OpenMode.ForWrite, True)
            ent.Color = newColor
            acTrans.Commit()
        Catch
            Console.WriteLine("Error in setting the color for the entity")
        Finally
            acTrans.Dispose()
        End Try
    End Sub

#End Region


#Region "MapGroup"

    ''' <summary>
    ''' Creates a selectable group named pGroupName holding objIds. The group is placed in the group
    ''' dictionary before its members are appended, which gives it a database id. acTrans is
    ''' disposed by the Using block.
    ''' </summary>
    Private Sub CreateGroup(ByVal objIds As ObjectIdCollection, ByVal pGroupName As String)
        ' Get the current document and database
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        ' Start a transaction
        Dim acTrans As Transaction
        acTrans = acCurDb.TransactionManager.StartTransaction()

        Using acTrans
            ' Create a group
            Dim acGroup As New Group(pGroupName, True)

            ' Add the new group to the dictionary
            Dim acDict As DBDictionary
            acDict = acTrans.GetObject(acCurDb.GroupDictionaryId, OpenMode.ForWrite, True)
            ' The dictionary key is the group's name, so each group is stored under pGroupName.
            acDict.SetAt(pGroupName, acGroup)

            For Each phbj As ObjectId In objIds
                acGroup.Append(phbj)
            Next
            ' Add the new object to the transaction
            acTrans.AddNewlyCreatedDBObject(acGroup, True)

            ' Save the new object to the database
            acTrans.Commit()
        End Using
    End Sub


#End Region

#Region "Get/SetVar"
    ''' <summary>
    ''' Returns the variable's value as Object. With no Catch, an unknown name throws to the caller.
    ''' </summary>
    Public Shared Function GetVar(ByVal SYSName As String)
        Try
            GetVar = Application.GetSystemVariable(SYSName)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Errors such as an unknown name or a bad value type are shown in a message box and not
    ''' rethrown, so callers cannot tell whether the set succeeded.
    ''' </summary>
    Public Shared Sub SetVar(ByVal SYSName As String, ByVal val As Object)
        Try
            Application.SetSystemVariable(SYSName, val)
        Catch ex As System.Exception
            MsgBox(ex.Message)
        Finally

        End Try
    End Sub

#End Region

#Region "UCS-WCS"
    ''' <summary>
    ''' Queues a UCS rotation about Z by ang radians, converted to degrees with APPMAIN.PI; for
    ''' example ang = π/2 sends 90. Queued strings run only after the current command returns, so
    ''' the UCS has not changed yet when this returns 1.
    ''' </summary>
    Public Shared Function SetUCS(ByVal ang As Double) As Int32
        Application.DocumentManager.MdiActiveDocument.SendStringToExecute("_UCS Z ", False, False, True)

        ang = ang * 180 / APPMAIN.PI
        Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ang, False, False, True)

        Application.DocumentManager.MdiActiveDocument.SendStringToExecute(" ", False, False, True)
        Return 1
    End Function

    ''' <summary>
    ''' Applies a 2×2 matrix whose rows are pt1 (X,Y) and pt2 (X,Y) to (x1, y1) in place. With pt1 =
    ''' (0,1), pt2 = (-1,0) and (x1,y1) = (2,3), the result is (3,-2).
    ''' </summary>
    Public Shared Function TransUCS2WCS(ByVal pt1 As Point3d, ByVal pt2 As Point3d, ByRef x1 As Double, ByRef y1 As Double) As Int32

        Dim x0 As Double
        Dim y0 As Double

        ' Both results come from the original values held in x0 and y0, so x1 is not overwritten
        ' before y0 is computed.
        x0 = pt1.X * x1 + pt1.Y * y1
        y0 = pt2.X * x1 + pt2.Y * y1
        x1 = x0
        y1 = y0
        Return 1
    End Function

    ''' <summary>
    ''' Builds a matrix from WCS to the current UCS frame. Applying it to UCS coordinates gives WCS
    ''' coordinates. The paper-space UCS variables are used when IsPaperSpace is true.
    ''' </summary>
    Public Shared Function GetUcsMatrix(ByVal db As Database) As Matrix3d
        Dim origin As New Point3d(0.0, 0.0, 0.0)
        Dim xaxis As New Vector3d(1.0, 0.0, 0.0)
        Dim yaxis As New Vector3d(0.0, 1.0, 0.0)
        Dim zaxis As New Vector3d(0.0, 0.0, 1.0)

        Dim ucsOrgio As Point3d
        Dim xdir As Vector3d
        Dim ydir As Vector3d
        If IsPaperSpace(db) Then
            ucsOrgio = db.Pucsorg
            xdir = db.Pucsxdir
            ydir = db.Pucsydir
        Else
            ucsOrgio = db.Ucsorg
            xdir = db.Ucsxdir
            ydir = db.Ucsydir
        End If
        ' Z is the cross product of the X and Y directions, giving a right-handed frame.
        Dim zdir As Vector3d = xdir.CrossProduct(ydir)
        Dim mat As Matrix3d = Matrix3d.AlignCoordinateSystem(origin, xaxis, yaxis, zaxis, ucsOrgio, xdir, ydir, zdir)
        Return mat
    End Function

    ''' <summary>
    ''' TileMode True means the Model tab is active. On a layout tab, the user is in paper space
    ''' only when the current viewport is the paper-space viewport, not inside a floating viewport.
    ''' </summary>
    Private Shared Function IsPaperSpace(ByVal db As Database) As Boolean
        Dim ed As Editor
        If db.TileMode = True Then
            Return False
        End If

        ed = Application.DocumentManager.MdiActiveDocument.Editor
        If db.PaperSpaceVportId = ed.CurrentViewportObjectId Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Same row-times-vector formula as TransUCS2WCS, with xdir and ydir as the rows. The result is
    ''' 1 boxed as Object.
    ''' </summary>
    Public Shared Function TransWCS2UCS(ByVal xdir As Point3d, ByVal ydir As Point3d, ByRef x1 As Double, ByRef y1 As Double) As Object
        Dim x0 As Double
        Dim y0 As Double

        x0 = xdir.X * x1 + xdir.Y * y1
        y0 = ydir.X * x1 + ydir.Y * y1
        x1 = x0
        y1 = y0

        Return 1
    End Function
#End Region

#Region "Entity Attributes"

    ''' <summary>
    ''' Prompts for one entity and returns its layer. On cancel or any exception, which is silently
    ''' caught, name is never assigned and Nothing is returned.
    ''' </summary>
    Public Shared Function getEntityLayerName() As String
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim name As String

        Dim ent As PromptEntityOptions = New PromptEntityOptions(vbLf + "객체를 선택하세요: ")

        Try
            Dim selOption As PromptEntityResult = ed.GetEntity(ent)
            If selOption.Status = PromptStatus.OK Then
                Dim selectId As ObjectId = selOption.ObjectId
                Dim selEntity As Entity

                Dim acTrans As Transaction
                acTrans = doc.TransactionManager.StartTransaction

                selEntity = acTrans.GetObject(selectId, OpenMode.ForRead)
                name = selEntity.Layer

                acTrans.Dispose()
            End If

        Catch ex As System.Exception
        Finally
            ed = Nothing
            doc = Nothing
        End Try

        Return name
    End Function

    ''' <summary>
    ''' Uses a single-pick selection; the loop keeps the layer of the last id, which is the only one
    ''' when SingleOnly holds. A failed or cancelled prompt returns an empty string.
    ''' </summary>
    Public Shared Function getSelectLayerName() As String
        Dim name As String

        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "객체를 선택하세요")

        'Define the selection criteria
        Dim selOption As New PromptSelectionOptions()

        selOption.SingleOnly = True
        selOption.AllowDuplicates = True

        Dim selOptionRes As PromptSelectionResult = ed.GetSelection(selOption)
        If selOptionRes.Status <> PromptStatus.OK Then
            name = ""
        Else
            Dim selSet As SelectionSet = selOptionRes.Value
            Dim selIds As ObjectId() = selSet.GetObjectIds()
            Dim doc As Document = Application.DocumentManager.MdiActiveDocument
            Dim db As Database = doc.Database
            Dim acTransMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
            Dim acTrans As Transaction = acTransMngr.StartTransaction()

            Dim name0 As String
            Try
                For Each selId As ObjectId In selIds
                    Dim ent As Entity = acTrans.GetObject(selId, OpenMode.ForRead, True)
                    name0 = ent.Layer

                Next selId
            Finally
                ' Commit runs in Finally even if opening an entity throws. Nothing was modified,
                ' so it only ends the transaction.
                acTrans.Commit()
                acTrans.Dispose()
            End Try

            name = name0
        End If

        Return name
    End Function


    ''' <summary>
    ''' Returns the layer of the first DBText or Dimension in a single-pick selection. A picked
    ''' entity of any other type leaves name as Nothing.
    ''' </summary>
    Public Shared Function Text_LayerName() As String
        Dim name As String

        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "객체를 선택하세요")

        Dim selOption As New PromptSelectionOptions()
        selOption.SingleOnly = True
        Dim selOptionRes As PromptSelectionResult = ed.GetSelection(selOption)
        If selOptionRes.Status <> PromptStatus.OK Then
            ' A failed or cancelled selection prompts again by recursion, so the function returns
            ' only after a selection succeeds.
            name = Text_LayerName()
        Else
            Dim selSet As SelectionSet = selOptionRes.Value
            Dim selIds As ObjectId() = selSet.GetObjectIds()

            Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
            Dim acTransMngr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
            Dim acTrans As Transaction = acTransMngr.StartTransaction()
            Try
                For Each selId As ObjectId In selIds
                    Dim ent As Entity = acTrans.GetObject(selId, OpenMode.ForRead, True)
                    If TypeOf ent Is DBText Then
                        Dim sp As DBText = ent
                        name = sp.Layer
                        Exit For

                    ElseIf TypeOf ent Is Dimension Then
                        Dim sp As Dimension = ent
                        name = sp.Layer
                        Exit For
                    End If

                Next selId
            Finally
                acTrans.Commit()
                acTrans.Dispose()
            End Try
        End If
        Return name
    End Function

#End Region

End Class
End Namespace
