Imports System.Collections.Specialized
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.PlottingServices
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application

Namespace CreateEntities
Public Class LayoutEx
    ''' <summary>
    ''' Holds the names of the rename in progress so the rename event handlers can read them.
    ''' </summary>
    Dim oldname As String = ""
    Dim newname As String = ""

    Shared Sub OrderAllLayouts()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        ' Only Asc or Desc is accepted. Any other status is reported as a cancel.
        Dim pKeyOpts As PromptKeywordOptions = New PromptKeywordOptions(vbLf & "Enter sorting order: ")
        pKeyOpts.Keywords.Add("Asc")
        pKeyOpts.Keywords.Add("Desc")
        pKeyOpts.AppendKeywordsToMessage = True

        Dim pKeyRes As PromptResult = ed.GetKeywords(pKeyOpts)
        If pKeyRes.Status = PromptStatus.OK Then
            Dim sKey As String = pKeyRes.StringResult
            SetLayoutOrder(sKey)
            ed.Regen()
        Else
            ed.WriteMessage(vbLf & "*Cancel*" & vbLf)
        End If
    End Sub

    Shared Sub CreateNewLayout()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        Dim pstrOpts As PromptStringOptions = New PromptStringOptions(vbLf & "Enter a new layout name: ")
        Dim proptRes As PromptResult
        proptRes = InlineAssignHelper(proptRes, ed.GetString(pstrOpts))

        If proptRes.Status = PromptStatus.OK Then
            Dim lName As String = proptRes.StringResult
            CreateLayout(lName)
            ed.Regen()
        Else
            ed.WriteMessage(vbLf & "*Cancel*" & vbLf)
        End If
    End Sub

    Shared Sub ClearAllLayout()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        ClearLayouts()
        ed.Regen()
        ' The message is written without checking how many layouts were deleted.
        ed.WriteMessage("All layouts have been removed.")
    End Sub

    ''' <summary>
    ''' Returns the names of all paper space layouts in the working database, excluding Model in any
    ''' letter case. If an AutoCAD exception occurs, an empty array is returned, which LayoutExists
    ''' treats as having no layouts.
    ''' </summary>
    Private Shared Function GetLayoutNames() As String()
        Dim ret() As String = New String() {}
        Try
            Dim listLayouts As New List(Of Layout)()

            Dim count As Integer
            Dim db As Database
            db = HostApplicationServices.WorkingDatabase
            Dim tr As Transaction
            tr = db.TransactionManager.StartTransaction()
            Using (tr)
                Dim lays As DBDictionary
                lays = tr.GetObject(db.LayoutDictionaryId, OpenMode.ForRead)
                ' Every layout is opened inside this one transaction. The names are read before the
                ' commit.
                For Each item As DBDictionaryEntry In lays
                    Dim id As ObjectId
                    id = item.Value
                    listLayouts.Add(TryCast(tr.GetObject(id, OpenMode.ForRead), Layout))
                Next
                count = listLayouts.Count
                'Alle Layouts auslesen, außer das Model-Layout
                ret = (From lay In listLayouts
                    Where lay.LayoutName.ToUpper <> "MODEL"
                    Select lay.LayoutName).ToArray()
                tr.Commit()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try

        Return ret
    End Function

    Private Shared Function GetLayoutFromId(ByVal id As ObjectId, ByVal tran As Transaction) As Layout
        GetLayoutFromId = TryCast(tran.GetObject(id, OpenMode.ForRead), Layout)
    End Function

    ''' <summary>
    ''' If a layout with the same name already exists, ignoring case, nothing happens and no error
    ''' is raised.
    ''' </summary>
    Public Shared Sub CreateLayout(ByVal layoutName As String)
        Dim layouts As String()
        layouts = GetLayoutNames()

        If LayoutExists(layoutName, layouts) = True Then
            Exit Sub
        Else
            Dim lyoMgr As LayoutManager
            lyoMgr = LayoutManager.Current
            lyoMgr.CreateLayout(layoutName)
        End If
    End Sub

    ''' <summary>
    ''' GetLayoutNames leaves out Model, so only paper layouts are passed to DeleteLayout.
    ''' </summary>
    Private Shared Sub ClearLayouts()
        Dim layouts As String()
        layouts = GetLayoutNames()

        Dim lyoMgr As LayoutManager
        lyoMgr = LayoutManager.Current
        For Each lyName As String In layouts
            lyoMgr.DeleteLayout(lyName)
        Next
    End Sub

    ''' <summary>
    ''' Compares names case-insensitively by upper-casing both sides. A Nothing list means no match.
    ''' </summary>
    Private Shared Function LayoutExists(ByVal lName As String, ByVal layouts() As String) As Boolean
        If layouts Is Nothing Then Return False

        Dim count As Integer
        count = (From name As String In layouts
             Where name.ToUpper = lName.ToUpper).Count()

        If count > 0 Then Return True
        Return False
    End Function

    Public Shared Function LayoutExists(ByVal lName As String) As Boolean
        Dim layouts As String()
        layouts = GetLayoutNames()
        If layouts Is Nothing Then Return False

        Dim count As Integer
        count = (From name As String In layouts
             Where name.ToUpper = lName.ToUpper).Count()

        If count > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Any order value other than "ASC" (in any case) sorts descending. Ordinary string ordering is
    ''' used, not numeric ordering: Layout1, Layout10, Layout2.
    ''' </summary>
    Private Shared Sub SetLayoutOrder(ByVal order As String)
        Dim names As String() = GetLayoutNames()
        Dim sorted As String()

        'Alphabetische Sortierung ermitteln
        If order.ToUpper = "ASC" Then
            sorted = (From name In names
                Order By name Ascending).ToArray()
        Else
            sorted = (From name In names
                Order By name Descending).ToArray()
        End If

        Dim db As Database
        db = HostApplicationServices.WorkingDatabase
        Dim tr As Transaction
        tr = db.TransactionManager.StartTransaction()
        Using tr
            Dim lyoMgr As LayoutManager
            lyoMgr = LayoutManager.Current
            ' Model keeps tab 0, so paper layouts are numbered from 1 upward in the sorted order.
            Dim i As Integer = 1

            'Layouts neu sortieren
            For Each name As String In sorted
                Dim id As ObjectId
                id = lyoMgr.GetLayoutId(name)
                Dim lay As Layout
                ' Opened for write because TabOrder is changed. A name that no longer resolves
                ' would leave lay as Nothing.
                lay = TryCast(tr.GetObject(id, OpenMode.ForWrite), Layout)
                lay.TabOrder = i
                i += 1
            Next
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Assigns value to target and also returns it.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function

    ''' <summary>
    ''' Renames the four fixed layouts. The SortedList walks them in key order, Layout1 to Layout4,
    ''' and names that are not found are skipped. If an AutoCAD exception occurs, the transaction is
    ''' disposed without a commit, so none of the renames are kept.
    ''' </summary>
    Public Sub testLayoutsRename()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database
        db = HostApplicationServices.WorkingDatabase

        Dim ed As Editor = doc.Editor
        Dim tr As Transaction
        Dim sl As SortedList(Of String, String)

        tr = db.TransactionManager.StartTransaction

        'Create SortedList
        sl = New SortedList(Of String, String)

        sl.Add("Layout1", "General")
        sl.Add("Layout2", "Floor Plan 1")
        sl.Add("Layout3", "Floor Plan 2")
        sl.Add("Layout4", "Floor Plan 3")

        Dim lyoMgr As LayoutManager = LayoutManager.Current
        Dim lyoid As ObjectId = ObjectId.Null

        'Rename Layout
        Try
            Using tr
                For Each item As KeyValuePair(Of String, String) In sl
                    oldname = item.Key
                    newname = item.Value
                    lyoid = lyoMgr.GetLayoutId(oldname)

                    ' A missing layout gives ObjectId.Null and is skipped.
                    If lyoMgr.GetLayoutId(oldname) <> ObjectId.Null Then
                        Dim lyo As Layout
                        lyo = TryCast(tr.GetObject(lyoid, OpenMode.ForWrite), Layout)
                        RemoveHandler lyoMgr.LayoutRenamed, AddressOf lm_LayoutRenamed
                        RemoveHandler lyoMgr.LayoutToBeRenamed, AddressOf lm_LayoutToBeRenamed
                        AddHandler lyoMgr.LayoutRenamed, AddressOf lm_LayoutRenamed
                        AddHandler lyoMgr.LayoutToBeRenamed, AddressOf lm_LayoutToBeRenamed
                        lyo.LayoutName = newname
                    End If
                Next
                tr.Commit()
                ed.Regen()
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "Error Reason: {0}" & vbLf, ex.ErrorStatus)
        End Try
    End Sub

    Private Sub lm_LayoutRenamed(ByVal sender As Object, ByVal e As LayoutRenamedEventArgs)
        Dim layoutName As String = ""
        Try
            ' Try and validate the new layout name
            layoutName = e.NewName
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "Invalid layout name: {0}" & vbLf & "{1}", e.NewName, ex.ErrorStatus)
        End Try
    End Sub

    Private Sub lm_LayoutToBeRenamed(ByVal sender As Object, ByVal e As LayoutRenamedEventArgs)
        Try
            ' Block illegal characters - in 2010 the new name is validated before
            ' the event is fired and the illegal characters are replaced with a hyphen
            SymbolUtilityServices.ValidateSymbolName(e.NewName, False)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "Invalid layout name: {0}" & vbLf & "{1}", e.NewName, ex.ErrorStatus)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a fixed line from (0,0,0) to (10,20,30) to whichever space is current, model or
    ''' paper.
    ''' </summary>
    Shared Sub DrawALine()
        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        Dim startPoint As New Point3d(0, 0, 0)
        Dim endPoint As New Point3d(10, 20, 30)
        Dim lineEntity As New Line(startPoint, endPoint)

        'Make a transaction
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As Autodesk.AutoCAD.DatabaseServices.BlockTable = DirectCast(tr.GetObject(db.BlockTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.BlockTable)

            Dim btr As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord = DirectCast(tr.GetObject(db.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.BlockTableRecord)

            Dim entId As ObjectId = btr.AppendEntity(lineEntity)

            tr.AddNewlyCreatedDBObject(lineEntity, True)
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Any AutoCAD exception from the delete is swallowed, and the regen is then skipped.
    ''' </summary>
    Shared Sub DelLayout(LayoutName As String)

        Dim lName As String = LayoutName

        Dim lyoMgr As LayoutManager
        lyoMgr = LayoutManager.Current 'LayoutManager-object

        Try
            'Remove Layout from the drawing
            lyoMgr.DeleteLayout(lName) 'Delete Layout-object

            'Regenerate the drawing
            Application.DocumentManager.MdiActiveDocument.Editor.Regen()
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' 객체가 속한 레이아웃 이름 리턴
    ''' </summary>
    <CommandMethod("EntityLayoutName", "enl", CommandFlags.Modal)> _
    Public Shared Sub GetEntityLayout()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' Select the geometry
            Dim opts As New PromptEntityOptions(vbLf & "Select object >>")
            Dim res As PromptEntityResult = ed.GetEntity(opts)

            ' Leaving the Using block disposes the uncommitted transaction, so nothing is changed.
            If res.Status <> PromptStatus.OK Then Exit Sub

            ' Open as read so we don't need to unlock the layer
            Dim ent As Entity = tr.GetObject(res.ObjectId, OpenMode.ForRead)
            If ent Is Nothing Then Exit Sub

            ' Get it's owner
            Dim btr As BlockTableRecord = TryCast(tr.GetObject(ent.OwnerId, OpenMode.ForRead, True), BlockTableRecord)

            Dim lyt As Layout = TryCast(tr.GetObject(btr.LayoutId, OpenMode.ForRead, True), Layout)

            Dim layoutName As String = lyt.LayoutName
            ed.WriteMessage(vbLf & "The layout the selected entity belongs to is {0}", layoutName)
        End Using
    End Sub


    ''' <summary>
    ''' 도면 용지설정
    ''' </summary>
    Shared Sub AssignPageSetupToLayout2()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim lOut As Layout
            Dim lytMngr As LayoutManager
            lytMngr = LayoutManager.Current

            lOut = CType(tr.GetObject(lytMngr.GetLayoutId("layout3"), OpenMode.ForRead), Layout)

            ' Try getting the PlotSetting we seek
            Dim pDict As DBDictionary
            pDict = CType(tr.GetObject(db.PlotSettingsDictionaryId, OpenMode.ForRead), DBDictionary)
            If pDict.Contains("test") Then
                Dim pId As ObjectId
                pId = pDict.GetAt("test")
                Dim ps As PlotSettings
                ps = pId.GetObject(OpenMode.ForRead)
                ' The layout was opened for read, so it must be upgraded before CopyFrom writes to
                ' it.
                lOut.UpgradeOpen()
                lOut.CopyFrom(ps)
                tr.Commit()
            Else
                tr.Abort()
            End If
        End Using
        doc.Editor.Regen()

    End Sub

    ''' <summary>
    ''' 도면 용지설정
    ''' </summary>
    <CommandMethod("AssignPageSetupToLayout")>
    Public Shared Sub AssignPageSetupToLayout()
        AssignPageSetupToLayout2()
    End Sub

    ''' <summary>
    ''' Same as above, but for the current layout and a page setup chosen by name. Any exception
    ''' during the copy aborts the transaction.
    ''' </summary>
    Shared Sub AssignPageSetupToLayout(ByVal PlotSettingsName As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim lOut As Layout
            Dim lytMngr As LayoutManager
            lytMngr = LayoutManager.Current

            lOut = CType(tr.GetObject(lytMngr.GetLayoutId(lytMngr.CurrentLayout), OpenMode.ForRead), Layout)

            ' Try getting the PlotSetting we seek
            Dim pDict As DBDictionary
            pDict = CType(tr.GetObject(db.PlotSettingsDictionaryId, OpenMode.ForRead), DBDictionary)
            If pDict.Contains(PlotSettingsName) Then
                Dim pId As ObjectId
                pId = pDict.GetAt(PlotSettingsName)
                Dim ps As PlotSettings
                ps = pId.GetObject(OpenMode.ForRead)

                Try
                    lOut.UpgradeOpen()
                    lOut.CopyFrom(ps)
                    tr.Commit()
                Catch ex As System.Exception
                    Debug.Print(ex.Message)
                    tr.Abort()
                End Try
            Else
                tr.Abort()
            End If
        End Using

        doc.Editor.Regen()

    End Sub

    ''' <summary>
    ''' Stores a copy of the current layout's plot settings in the plot settings dictionary under
    ''' the name "Test".
    ''' </summary>
    Sub AddPlotSetting_test()
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ps As New PlotSettings(True)
            Dim ModelPlotId As ObjectId
            ModelPlotId = LayoutManager.Current.GetLayoutId(LayoutManager.Current.CurrentLayout)

            Dim modelLayout As Layout = DirectCast(tr.GetObject(ModelPlotId, OpenMode.ForRead), Layout)
            ps.CopyFrom(modelLayout)
            ps.PlotSettingsName = "Test"
            With PlotSettingsValidator.Current
                .RefreshLists(ps)
                ' The object is added to the dictionary before the transaction is told about it.
                ps.AddToPlotSettingsDictionary(db)
                tr.AddNewlyCreatedDBObject(ps, True)
                .RefreshLists(ps)
            End With
            tr.Commit()
        End Using
    End Sub

    <CommandMethod("setNonePlotConfig")> _
    Public Shared Sub setNonePlotConfig()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim psv As PlotSettingsValidator = PlotSettingsValidator.Current
        Dim lytMgr As LayoutManager
        lytMgr = LayoutManager.Current

        Dim lOut As Layout
        Dim id As ObjectId
        id = lytMgr.GetLayoutId("Layout1")
        ' Start a transaction
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' Open the layout object for write
            lOut = TryCast(tr.GetObject(id, OpenMode.ForWrite), Layout)

            psv.SetPlotConfigurationName(lOut, "None", "ISO_A4_(210.00_x_297.00_MM)")
            psv.SetPlotRotation(lOut, PlotRotation.Degrees090)
            ' Now commit the transaction so the object gets written to the db
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Plots the named view "Test" in model space to a PNG file in the foreground, using a copy of
    ''' the model layout's plot settings.
    ''' </summary>
    Shared Sub NamedViewPlot()

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim tr As Transaction = db.TransactionManager.StartTransaction()
        Dim bgPlot
        Using tr
            Dim deviceName As String = "PublishToWeb PNG.pc3"
            Dim mediaName As String = "VGA (640.00 x 480.00 Pixels)"

            ' Get the BlockTable for the document
            Dim bt As BlockTable = TryCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

            ' Get the Layout object for model space
            Dim ms As BlockTableRecord = TryCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)
            Dim lay As Layout = TryCast(tr.GetObject(ms.LayoutId, OpenMode.ForRead), Layout)

            ' Create our new PlotInfo object and add it to the transaction
            ' (it must be readable)
            Dim pi As New PlotInfo
            pi.Layout = lay.Id

            ' Create a copy of the PlotSettings object
            Dim ps As New PlotSettings(lay.ModelType)
            ps.CopyFrom(lay)

            ' Update the PlotSettings object
            Dim psv As PlotSettingsValidator = PlotSettingsValidator.Current

            ' Get specified named view for plotting
            psv.SetPlotViewName(ps, "Test")
            psv.SetPlotType(ps, Autodesk.AutoCAD.DatabaseServices.PlotType.View)
            psv.SetUseStandardScale(ps, True)
            ' PNG model: PublishToWeb PNG.pc3
            'pdf device: DWG To PDF.pc3
            psv.SetPlotConfigurationName(ps, deviceName, mediaName.Replace(" ", "_"))
            psv.SetPlotCentered(ps, True)
            psv.SetStdScaleType(ps, StdScaleType.ScaleToFit)

            psv.RefreshLists(ps)

            ' Assign the PlotSettings object to our PlotInfo object
            pi.OverrideSettings = ps

            ' Validate the plot info
            Dim acPlInfVld As New PlotInfoValidator
            acPlInfVld.Validate(pi)

            ' The current BACKGROUNDPLOT value is saved so it can be restored after the plot. A
            ' value of 0 makes the plot finish before the code continues.
            bgPlot = Application.GetSystemVariable("BACKGROUNDPLOT")
            Application.SetSystemVariable("BACKGROUNDPLOT", 0)
            Try

                ' A PlotEngine does the actual plotting
                ' (can also create one for Preview)
                Using En As Object = PlotFactory.CreatePublishEngine()
                    ' Let's begin the plot, writing progress to the command-line
                    En.BeginPlot(Nothing, Nothing)

                    ' We'll be plotting a single document
                    En.BeginDocument(pi, doc.Name, Nothing, 1, True, "H:\test.png")

                    ' Which contains a single sheet
                    Dim pageInfo As New PlotPageInfo

                    En.BeginPage(pageInfo, pi, True, Nothing)
                    En.BeginGenerateGraphics(Nothing)
                    En.EndGenerateGraphics(Nothing)

                    ' Finish the sheet
                    En.EndPage(Nothing)

                    ' Finish the document
                    En.EndDocument(Nothing)

                    ' And finish the plot
                    En.EndPlot(Nothing)
                End Using
            Finally
                ' Restores the value saved above.
                Application.SetSystemVariable("BACKGROUNDPLOT", bgPlot)
            End Try
            tr.Commit()
        End Using

    End Sub

    <CommandMethod("SetClosestMediaNameCmd")> _
    Public Sub SetClosestMediaNameCmd()


        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim psv As PlotSettingsValidator = PlotSettingsValidator.Current
        ' Get the device list
        Dim deviceNames As StringCollection = psv.GetPlotDeviceList()
        ed.WriteMessage(vbLf & "--- Plotting Devices ---")
        Dim i As Integer

        ' Print the index and each Plotting Device
        For i = 0 To deviceNames.Count - 1
            ed.WriteMessage(vbLf & "{0} - {1}", i + 1, deviceNames.Item(i))
        Next
        ' Request input from the user
        Dim Devopt As New PromptIntegerOptions(vbLf & "Enter device number: ")
        ' Restrict the input between 1 and the number of devices
        Devopt.LowerLimit = 1
        Devopt.UpperLimit = deviceNames.Count

        ' Get the result
        Dim res As PromptIntegerResult = ed.GetInteger(Devopt)

        ' If a valid value wasn't received, then get out
        If res.Status <> PromptStatus.OK Then
            Exit Sub
        End If

        Dim ValueStr As String
        ' The prompt is limited to 1 through the device count, so subtracting one gives a valid
        ' zero-based index. Entering 3 selects deviceNames(2).
        ValueStr = deviceNames.Item(res.Value - 1)

        ' Let's get a media size for our page size
        Dim pwOpt As New PromptDoubleOptions(vbLf & "Enter Media Width(mm): ")
        Dim pWidth As PromptDoubleResult = ed.GetDouble(pwOpt)

        If pWidth.Status <> PromptStatus.OK Then
            Exit Sub
        End If

        Dim phOpt As New PromptDoubleOptions(vbLf & "Enter Media Height(mm): ")
        Dim pHeight As PromptDoubleResult = ed.GetDouble(phOpt)

        If pHeight.Status <> PromptStatus.OK Then
            Exit Sub
        End If

        ' Set the media name/size
        Using acTran As Transaction = db.TransactionManager.StartTransaction()
            Dim lytMgr As LayoutManager = Autodesk.AutoCAD.DatabaseServices.LayoutManager.Current
            Dim objId As ObjectId = lytMgr.GetLayoutId("배치1")
            Dim acLayout As Layout = TryCast(acTran.GetObject(objId, OpenMode.ForWrite), Layout)
            ' The first value read goes in as pageWidth and the second as pageHeight.
            setClosestMediaName(psv, ValueStr, acLayout, pWidth.Value, pHeight.Value, PlotPaperUnit.Millimeters, False)

            acTran.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Applies the selected device to the layout, then picks the canonical media whose area is
    ''' closest to the requested page size. Ties keep the earlier media. An exact area match ends
    ''' the search.
    ''' </summary>
    Private Sub setClosestMediaName(ByVal psv As PlotSettingsValidator, ByVal device As String, ByVal layout As Layout, ByVal pageWidth As Double, ByVal pageHeight As Double, ByVal units As PlotPaperUnit, ByVal matchPrintableArea As Boolean)

        ' Set the plot type
        psv.SetPlotType(layout, Autodesk.AutoCAD.DatabaseServices.PlotType.Extents)

        ' Set the plot paper units
        psv.SetPlotPaperUnits(layout, units)

        ' Set to use standard scale factors
        psv.SetUseStandardScale(layout, False)

        ' Set the scale to fit
        psv.SetStdScaleType(layout, StdScaleType.ScaleToFit)

        ' We need to link the PlotConfiguration with the PlotSettings
        ' before choosing a canonical media name
        psv.SetPlotConfigurationName(layout, device, Nothing)

        ' We need to refresh the lists for the plot configuration
        psv.RefreshLists(layout)
        Dim strMedia As StringCollection
        ' The media list depends on the device, so it is read only after SetPlotConfigurationName
        ' and RefreshLists.
        strMedia = psv.GetCanonicalMediaNameList(layout)
        Dim sClosestMedia As String = String.Empty
        Dim closestOffset As Double = 0
        Dim closestRotation As PlotRotation = PlotRotation.Degrees000
        For Each media As String In strMedia
            Dim mediaWidth, mediaHeight As Double
            psv.SetCanonicalMediaName(layout, media)

            ' Re-set the plot paper units before checking the media size
            psv.SetPlotPaperUnits(layout, units)
            mediaWidth = layout.PlotPaperSize.X
            mediaHeight = layout.PlotPaperSize.Y
            If matchPrintableArea Then
                ' Removes the margins on both sides. Example: 210 mm wide with 5 mm margins left
                ' and right gives 200 mm of printable width.
                mediaWidth -= (layout.PlotPaperMargins.MinPoint.X + layout.PlotPaperMargins.MaxPoint.X)

                mediaHeight -= (layout.PlotPaperMargins.MinPoint.Y + layout.PlotPaperMargins.MaxPoint.Y)
            End If
            ' Assume portrait orientation first
            Dim rotation As PlotRotation = PlotRotation.Degrees000

            If mediaWidth < pageWidth OrElse mediaHeight < pageHeight Then
                ' If that doesn't fit, then try landscape orientation
                If mediaHeight < pageWidth OrElse mediaWidth < pageHeight Then
                    Continue For
                End If
                rotation = PlotRotation.Degrees090
            End If

            Dim offset As Double
            ' The difference in area, not in shape. Example: a 210 x 297 page (62370) against
            ' 215.9 x 279.4 media (60322.46) gives an offset of 2047.54.
            offset = Math.Abs((mediaWidth * mediaHeight) - (pageWidth * pageHeight))

            ' Let's keep the offset and name of the first media name that fits
            ' or that at least comes close
            If sClosestMedia = String.Empty OrElse offset < closestOffset Then
                sClosestMedia = media
                closestOffset = offset
                closestRotation = rotation
                ' If we have an exact match, let's exit
                If closestOffset = 0.0 Then
                    Exit For
                End If
            End If
        Next
        psv.SetCanonicalMediaName(layout, sClosestMedia)
        psv.SetPlotRotation(layout, closestRotation)
        Dim sMediaLocalName As String = psv.GetLocaleMediaName(layout, sClosestMedia)
        With Application.DocumentManager.MdiActiveDocument.Editor
            .WriteMessage(System.Convert.ToString(vbLf & " - Closest Media: ") & sMediaLocalName)
            .WriteMessage(vbLf & " - Offset: " & closestOffset.ToString())
            .WriteMessage(vbLf & " - Rotation: " & closestRotation.ToString())
        End With

    End Sub

    ''' <summary>
    ''' Uses the "없음" device when the plotter list contains it, otherwise "None". The layout then
    ''' always gets ISO A4 at 0 degrees with an Extents, scale-to-fit plot.
    ''' </summary>
    Shared Sub SetMediaName(LayoutName As String)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim psv As PlotSettingsValidator = PlotSettingsValidator.Current

        Dim deviceName As String = "None"
        Dim deviceNames As StringCollection = psv.GetPlotDeviceList()

        If deviceNames.Contains("없음") Then
            deviceName = "없음"
        Else
            deviceName = "None"
        End If

        Dim tr As Transaction = db.TransactionManager.StartTransaction()
        Using tr
            ' Get the layout by its name
            Dim lytId As ObjectId
            Dim lytMgr As LayoutManager
            lytMgr = LayoutManager.Current
            lytId = lytMgr.GetLayoutId(LayoutName)

            Dim acLayout As Layout
            acLayout = TryCast(tr.GetObject(lytId, OpenMode.ForWrite), Layout)
            setClosestMediaName_(psv, deviceName, acLayout, PlotPaperUnit.Millimeters, False)
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Takes no page size. It always applies ISO A4. sClosestMedia starts empty, so the condition
    ''' below always takes A4 with Degrees000.
    ''' </summary>
    Private Shared Sub setClosestMediaName(ByVal psv As PlotSettingsValidator, ByVal device As String, ByVal layout As Layout, ByVal units As PlotPaperUnit, ByVal matchPrintableArea As Boolean)

        ' Set the plot type
        psv.SetPlotType(layout, Autodesk.AutoCAD.DatabaseServices.PlotType.Extents)

        ' Set the plot paper units
        psv.SetPlotPaperUnits(layout, units)

        ' Set to use standard scale factors
        psv.SetUseStandardScale(layout, False)

        ' Set the scale to fit
        psv.SetStdScaleType(layout, StdScaleType.ScaleToFit)

        ' We need to link the PlotConfiguration with the PlotSettings
        ' before choosing a canonical media name
        psv.SetPlotConfigurationName(layout, device, Nothing)

        ' We need to refresh the lists for the plot configuration
        psv.RefreshLists(layout)

        Dim sClosestMedia As String = String.Empty
        Dim closestOffset As Double = 0
        Dim closestRotation As PlotRotation = PlotRotation.Degrees000
        Dim mediaName As String = "ISO_A4_(210.00_x_297.00_MM)"
        Dim mediaWidth, mediaHeight As Double
        Dim offset As Double
        Dim rotation As PlotRotation
        psv.SetCanonicalMediaName(layout, mediaName)

        ' Re-set the plot paper units before checking the media size
        psv.SetPlotPaperUnits(layout, units)


        mediaWidth = layout.PlotPaperSize.X
        mediaHeight = layout.PlotPaperSize.Y

        ' Assume portrait orientation first
        rotation = PlotRotation.Degrees000

        offset = 0

        ' Let's keep the offset and name of the first media name that fits
        ' or that at least comes close
        If sClosestMedia = String.Empty OrElse offset < closestOffset Then
            sClosestMedia = mediaName
            closestOffset = offset
            closestRotation = rotation
        End If

        psv.SetCanonicalMediaName(layout, sClosestMedia)
        psv.SetPlotRotation(layout, closestRotation)
        Dim sMediaLocalName As String = psv.GetLocaleMediaName(layout, sClosestMedia)

    End Sub

    ''' <summary>
    ''' 도면크기
    ''' </summary>
    Private Shared Sub setClosestMediaName_(
                                    ByVal psv As PlotSettingsValidator,
                                    ByVal device As String,
                                    ByVal layout As Layout,
                                    ByVal units As PlotPaperUnit,
                                    ByVal matchPrintableArea As Boolean)

        ' Set the plot type
        psv.SetPlotType(layout, Autodesk.AutoCAD.DatabaseServices.PlotType.Extents)

        ' Set the plot paper units
        psv.SetPlotPaperUnits(layout, units)

        ' Set to use standard scale factors
        psv.SetUseStandardScale(layout, False)

        ' Set the scale to fit
        psv.SetStdScaleType(layout, StdScaleType.ScaleToFit)

        ' We need to link the PlotConfiguration with the PlotSettings
        ' before choosing a canonical media name
        psv.SetPlotConfigurationName(layout, device, Nothing)

        ' We need to refresh the lists for the plot configuration
        psv.RefreshLists(layout)

        Dim sClosestMedia As String = String.Empty
        Dim closestOffset As Double = 0
        Dim closestRotation As PlotRotation = PlotRotation.Degrees000
        Dim mediaName As String = "ISO_A4_(210.00_x_297.00_MM)"
        Dim mediaWidth, mediaHeight As Double
        Dim offset As Double
        Dim rotation As PlotRotation
        psv.SetCanonicalMediaName(layout, mediaName)

        ' Re-set the plot paper units before checking the media size
        psv.SetPlotPaperUnits(layout, units)

        mediaWidth = layout.PlotPaperSize.X
        mediaHeight = layout.PlotPaperSize.Y

        rotation = PlotRotation.Degrees000

        offset = 0

        If sClosestMedia = String.Empty OrElse offset < closestOffset Then
            sClosestMedia = mediaName
            closestOffset = offset
            closestRotation = rotation
        End If

        psv.SetCanonicalMediaName(layout, sClosestMedia)
        psv.SetPlotRotation(layout, closestRotation)
        Dim sMediaLocalName As String = psv.GetLocaleMediaName(layout, sClosestMedia)
    End Sub

    Public Shared Sub insetViewport(LayoutName As String, Paper_intPt1 As Point3d, Paper_inPt2 As Point3d, Modal_pt1 As Point3d, Modal_pt2 As Point3d, ByVal la As String, Optional ByVal fac As Double = 1)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database
        Try
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim lName As String = "autoslope"
                Dim lyoMgr As LayoutManager = LayoutManager.Current
                Dim lyoId As ObjectId = lyoMgr.GetLayoutId(LayoutName)
                ' GetLayoutId returns a null id for an unknown layout name. The call then ends
                ' with no changes.
                If lyoId.IsNull Then
                    tr.Abort()
                    Exit Sub
                Else
                    'Switch to the destination Layout
                    lyoMgr.CurrentLayout = LayoutName
                    ed.UpdateScreen()
                    ed.Regen()

                End If

                ' Get a reference to the Layout
                Dim lyo As Layout = CType(tr.GetObject(lyoId, OpenMode.ForWrite), Layout)
                Dim vps = lyo.GetViewports()
                Dim vp As Viewport = Nothing

                ' Viewport number 1 is the paper space viewport itself, so number 2 is the first
                ' floating viewport. Numbers are assigned on the current layout, which is why the
                ' layout switch above happens first. An existing viewport 2 is reused, so repeated
                ' calls resize it instead of adding a new one.
                For Each id As ObjectId In vps
                    Dim pViewport As Object = TryCast(tr.GetObject(id, OpenMode.ForWrite), Viewport)
                    If pViewport IsNot Nothing AndAlso pViewport.Number = 2 Then
                        vp = DirectCast(pViewport, Viewport)
                        Exit For
                    End If
                Next

                If vp Is Nothing Then

                    ' We need the BTR to which we'll add the Viewport
                    Dim ps As BlockTableRecord = tr.GetObject(lyo.BlockTableRecordId, OpenMode.ForWrite)

                    ' Create our Viewport and add it to the database
                    vp = New Viewport()
                    ps.AppendEntity(vp)
                    tr.AddNewlyCreatedDBObject(vp, True)
                    ' Should the viewport be on?
                    vp.[On] = True

                End If
                vp.Layer = la
                ResizeViewport(vp, New Extents3d(Paper_intPt1, Paper_inPt2), 1)
                ' The UCS is placed at the new center point, so this must follow ResizeViewport.
                vp.SetUcs(vp.CenterPoint, Vector3d.XAxis, Vector3d.YAxis)

                ' This reads vp.Width and vp.Height to get the aspect ratio, so it has to run
                ' after ResizeViewport.
                FitContentToViewport(vp, New Extents3d(Modal_pt1, Modal_pt2), fac)

                Dim vt As ViewTable = DirectCast(tr.GetObject(db.ViewTableId, OpenMode.ForRead), ViewTable)
                Dim vtr As ViewTableRecord
                ' One paper space view named "autoslope" is shared by every call to this overload.
                ' It is created on the first call and opened for write afterwards.
                If vt.Has(lName) Then
                    vtr = DirectCast(tr.GetObject(vt(lName), OpenMode.ForWrite), ViewTableRecord)
                Else
                    vtr = New ViewTableRecord()
                    vtr.Name = lName
                    vtr.IsPaperspaceView = True
                    vt.UpgradeOpen()
                    Dim vId As ObjectId = vt.Add(vtr)
                    tr.AddNewlyCreatedDBObject(vtr, True)
                End If
                ed.SetCurrentView(vtr)
                tr.Commit()
                ' Set after the commit so paper space stays active on the layout just edited.
                Application.SetSystemVariable("TILEMODE", 0)
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ed.WriteMessage(ex.Message & vbLf & ex.StackTrace)
        End Try
    End Sub

    Public Shared Sub insetViewport(id As ObjectId, LayoutName As String, Ps_extend3d As Extents3d, Ms_extend3d As Extents3d, centerPoint As Point2d, rotation As Double, ViewTwist As Double, ByVal la As String, Optional ByVal fac As Double = 1)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database
        Try
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                ' The view name is built per layout, so each layout keeps its own paper space
                ' view. The other overloads share one name.
                Dim lName As String = "View" + LayoutName
                Dim lyoMgr As LayoutManager = LayoutManager.Current
                Dim lyoId As ObjectId = lyoMgr.GetLayoutId(LayoutName)
                If lyoId.IsNull Then
                    tr.Abort()
                    Exit Sub
                Else
                    'Switch to the destination Layout
                    lyoMgr.CurrentLayout = LayoutName
                    ed.UpdateScreen()
                    ed.Regen()
                End If

                ' Get a reference to the Layout
                Dim lyo As Layout = CType(tr.GetObject(lyoId, OpenMode.ForWrite), Layout)

                ' We'll add the Viewport in Paper Space of the Layout
                ' (even if the aim is to attach a View of Model Space)

                ' Get the existing viewports
                Dim vps = lyo.GetViewports()

                ' We'll look at the first viewport (non-overall)
                Dim vp As Viewport = Nothing

                For Each vpObj As ObjectId In vps
                    Dim pViewport As Object = TryCast(tr.GetObject(vpObj, OpenMode.ForWrite), Viewport)
                    If pViewport IsNot Nothing AndAlso pViewport.Number = 2 Then
                        vp = DirectCast(pViewport, Viewport)
                        Exit For
                    End If
                Next

                If vp Is Nothing Then

                    ' We need the BTR to which we'll add the Viewport
                    Dim ps As BlockTableRecord = tr.GetObject(lyo.BlockTableRecordId, OpenMode.ForWrite)

                    ' Create our Viewport
                    vp = New Viewport()
                    ' Add the new viewport to the database
                    ps.AppendEntity(vp)
                    ' Specify that the new viewport belongs to a transaction and should be released at the end of it
                    tr.AddNewlyCreatedDBObject(vp, True)

                    ' Should the viewport be on?
                    vp.[On] = True
                End If
                vp.Layer = la
                ResizeViewport(vp, Ps_extend3d, 1)


                ' The twist replaces the viewport's current value, so a reused viewport does not
                ' keep any earlier twist.
                vp.TwistAngle = rotation + ViewTwist
                ' Set after ResizeViewport so the UCS origin is the new center point.
                vp.SetUcs(vp.CenterPoint, Vector3d.XAxis, Vector3d.YAxis)

                ' Centers the view on the given point, scaled to the model extents.
                FitContentToViewport(vp, Ms_extend3d, centerPoint, fac)

                ' FitContentToViewport overwrites ViewCenter, so this rotation must come after it.
                ' The center is turned about the origin by the same angle that was added to the
                ' twist.
                vp.ViewCenter = vp.ViewCenter.TransformBy(Matrix2d.Rotation(rotation, Point2d.Origin))
                ' The clip entity id is assigned before clipping is turned on, so the clip has a
                ' boundary to use.
                vp.NonRectClipEntityId = id
                vp.NonRectClipOn = True

                Dim vt As ViewTable = DirectCast(tr.GetObject(db.ViewTableId, OpenMode.ForRead), ViewTable)
                Dim vtr As ViewTableRecord
                If vt.Has(lName) Then
                    vtr = DirectCast(tr.GetObject(vt(lName), OpenMode.ForWrite), ViewTableRecord)
                Else
                    vtr = New ViewTableRecord()
                    vtr.Name = lName
                    vtr.IsPaperspaceView = True
                    vt.UpgradeOpen()
                    Dim vId As ObjectId = vt.Add(vtr)
                    tr.AddNewlyCreatedDBObject(vtr, True)
                End If
                ed.SetCurrentView(vtr)
                tr.Commit()
                Application.SetSystemVariable("TILEMODE", 0)
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ed.WriteMessage(ex.Message & vbLf & ex.StackTrace)
        End Try
    End Sub


    Public Shared Sub insetViewport(LayoutName As String, Paper_intPt1 As Point3d, Paper_inPt2 As Point3d, Modal_pt1 As Point3d, Modal_pt2 As Point3d, rotation As Double, ByVal la As String, Optional ByVal fac As Double = 1)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As Database = doc.Database
        Try
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim lName As String = "autoslope"
                Dim lyoMgr As LayoutManager = LayoutManager.Current
                Dim lyoId As ObjectId = lyoMgr.GetLayoutId(LayoutName)
                If lyoId.IsNull Then
                    tr.Abort()
                    Exit Sub
                Else
                    'Switch to the destination Layout
                    lyoMgr.CurrentLayout = LayoutName
                    ed.UpdateScreen()
                    ed.Regen()

                End If

                ' Get a reference to the Layout
                Dim lyo As Layout = CType(tr.GetObject(lyoId, OpenMode.ForWrite), Layout)
                Dim vps = lyo.GetViewports()
                Dim vp As Viewport = Nothing

                For Each id As ObjectId In vps
                    Dim pViewport As Object = TryCast(tr.GetObject(id, OpenMode.ForWrite), Viewport)
                    ' Searches for the first floating viewport, number 2. It is only found after
                    ' the layout has been made current above.
                    If pViewport IsNot Nothing AndAlso pViewport.Number = 2 Then
                        vp = DirectCast(pViewport, Viewport)
                        Exit For
                    End If
                Next

                If vp Is Nothing Then

                    ' We need the BTR to which we'll add the Viewport
                    Dim ps As BlockTableRecord = tr.GetObject(lyo.BlockTableRecordId, OpenMode.ForWrite)

                    ' Create our Viewport
                    vp = New Viewport()
                    ' Add the new viewport to the database
                    ps.AppendEntity(vp)
                    ' Specify that the new viewport belongs to a transaction and should be released at the end of it
                    tr.AddNewlyCreatedDBObject(vp, True)

                    ' Should the viewport be on?
                    vp.[On] = True

                End If
                vp.Layer = la
                ResizeViewport(vp, New Extents3d(Paper_intPt1, Paper_inPt2), 1)

                ' Only the layout rotation is set here; there is no separate view twist. The
                ' value replaces any twist already on a reused viewport.
                vp.TwistAngle = rotation

                vp.SetUcs(vp.CenterPoint, Vector3d.XAxis, Vector3d.YAxis)

                FitContentToViewport(vp, New Extents3d(Modal_pt1, Modal_pt2), fac)

                ' Must follow FitContentToViewport, which resets ViewCenter. The center is rotated
                ' by the same angle as the twist.
                vp.ViewCenter = vp.ViewCenter.TransformBy(Matrix2d.Rotation(rotation, Point2d.Origin))

                Dim vt As ViewTable = DirectCast(tr.GetObject(db.ViewTableId, OpenMode.ForRead), ViewTable)
                Dim vtr As ViewTableRecord
                If vt.Has(lName) Then
                    vtr = DirectCast(tr.GetObject(vt(lName), OpenMode.ForWrite), ViewTableRecord)
                Else
                    vtr = New ViewTableRecord()
                    vtr.Name = lName
                    vtr.IsPaperspaceView = True
                    vt.UpgradeOpen()
                    Dim vId As ObjectId = vt.Add(vtr)
                    tr.AddNewlyCreatedDBObject(vtr, True)
                End If
                ed.SetCurrentView(vtr)
                tr.Commit()
                Application.SetSystemVariable("TILEMODE", 0)
            End Using
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ed.WriteMessage(ex.Message & vbLf & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' The viewport size is the extents size times fac, but the center is the unscaled midpoint, so
    ''' fac grows or shrinks the viewport around that center. Example: min (10,20) and max (110,70)
    ''' with fac 1 give a 100 x 50 viewport centered at (60,45). The Z value is taken from the min
    ''' point.
    ''' </summary>
    Shared Sub ResizeViewport(vp As Viewport, ext As Extents3d, Optional fac As Double = 1)
        vp.Width = (ext.MaxPoint.X - ext.MinPoint.X) * fac
        vp.Height = (ext.MaxPoint.Y - ext.MinPoint.Y) * fac

        Dim LeftBottomPoint As Point3d = ext.MinPoint
        Dim RightTopPoint As Point3d = ext.MaxPoint

        vp.CenterPoint = New Point3d((LeftBottomPoint.X) + ((RightTopPoint.X - LeftBottomPoint.X) / 2), (LeftBottomPoint.Y) + ((RightTopPoint.Y - LeftBottomPoint.Y) / 2), LeftBottomPoint.Z)
    End Sub

    ''' <summary>
    ''' Centers the view on the extents, then sets ViewHeight so the whole extents fit inside the
    ''' viewport's aspect. Example: a 200 x 100 viewport (ratio 2) and extents 500 wide by 100 tall
    ''' give 500/100 = 5 &gt; 2, so the view height becomes 500/2 = 250. Extents 100 by 100 give
    ''' ratio 1, so the height stays 100.
    ''' </summary>
    Shared Sub FitContentToViewport(vp As Viewport, ext As Extents3d, Optional fac As Double = 1)
        Dim ext3dmin As Point3d = ext.MinPoint
        Dim ext3dMAX As Point3d = ext.MaxPoint
        vp.ViewCenter = New Point2d(ext3dmin.X + (ext3dMAX.X - ext3dmin.X) / 2, ext3dmin.Y + (ext3dMAX.Y - ext3dmin.Y) / 2)

        'use vp.ViewHeight to set scale, vp.Height doesn't work
        ' Compute ViewHeight (in drawing units)
        Dim viewHt = ext.MaxPoint.Y - ext.MinPoint.Y
        Dim viewWd = ext.MaxPoint.X - ext.MinPoint.X

        ' Determine the view width and then the view height
        ' (note that the scale factor is in drawing units per
        ' paperspace unit when dealing with viewports)
        Dim viewRatio = vp.Width / vp.Height

        ' A zero-height extent gives an infinite width/height ratio, so the height is then taken
        ' from the width. If width and height are both zero, the ratio is NaN, the test fails, and
        ' ViewHeight stays 0.
        If (viewWd / viewHt > viewRatio) Then
            viewHt = viewWd / viewRatio
        End If

        ' Set the height of the view object - adjusted using the
        ' scale factor
        vp.ViewHeight = viewHt
        ' Setting ViewHeight fixes the viewport scale, so the factor is applied only after it. A
        ' fac of 1 keeps the exact fit. A fac of 2 doubles the scale, so model content appears
        ' twice as large.
        vp.CustomScale = vp.CustomScale * fac
    End Sub


    ''' <summary>
    ''' Same fit as the overload above, but the caller supplies the view center instead of the
    ''' extents midpoint. The extents are used only for their width and height.
    ''' </summary>
    Shared Sub FitContentToViewport(vp As Viewport, ext As Extents3d, centerPoint As Point2d, Optional fac As Double = 1)
        Dim ext3dmin As Point3d = ext.MinPoint
        Dim ext3dMAX As Point3d = ext.MaxPoint
        vp.ViewCenter = centerPoint

        'use vp.ViewHeight to set scale, vp.Height doesn't work
        ' Compute ViewHeight (in drawing units)
        Dim viewHt = ext.MaxPoint.Y - ext.MinPoint.Y
        Dim viewWd = ext.MaxPoint.X - ext.MinPoint.X

        ' Determine the view width and then the view height
        ' (note that the scale factor is in drawing units per
        ' paperspace unit when dealing with viewports)
        Dim viewRatio = vp.Width / vp.Height

        ' The same ratio test as the other overload. With a zero height, the view height comes
        ' from the width.
        If (viewWd / viewHt > viewRatio) Then
            viewHt = viewWd / viewRatio
        End If

        ' Set the height of the view object - adjusted using the
        ' scale factor
        vp.ViewHeight = viewHt
        vp.CustomScale = vp.CustomScale * fac
    End Sub

End Class
End Namespace
