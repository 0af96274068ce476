' Wraps AutoCAD editor selection and input prompts for the active document. Most selection helpers
' either build a point list or corner pair or call GetFilter for a type, layer and colour filter.
' They then pass the editor's PromptSelectionResult, id array or Nothing back to the caller, who
' must check the status. The polyline helpers turn a polyline's vertices or bounding box into UCS
' points before a crossing selection. The remaining functions wrap double, point and keyword
' prompts, plus an elevation reader that parses numbers from picked text. No state is shared
' between calls.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices

Public Module SelectSet

    ''' <summary>
    ''' Builds a closed five-point rectangle from two corners and selects by crossing polygon; for
    ''' ll (0,0) and ur (10,5) the points are (0,0), (0,5), (10,5), (10,0), (0,0). Both branches
    ''' return the same result, so callers must check Status and Count themselves; if the Catch
    ''' runs, the function falls through and returns Nothing.
    ''' </summary>
    Public Function GetEntitysCrossingPolygon(ll As Point3d, ur As Point3d) As PromptSelectionResult

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim M_Ed As Editor = dwg.Editor
        Dim M_PointColl As New Point3dCollection
        M_PointColl.Add(ll)
        ' The two generated corners always get Z 0, whatever Z the given corners carry.
        M_PointColl.Add(New Point3d(ll.X, ur.Y, 0))
        M_PointColl.Add(ur)
        M_PointColl.Add(New Point3d(ur.X, ll.Y, 0))
        M_PointColl.Add(ll)
        Dim M_psr As PromptSelectionResult = M_Ed.SelectCrossingPolygon(M_PointColl)
        Try
            If M_psr.Status = PromptStatus.OK AndAlso M_psr.Value.Count > 0 Then
                Return M_psr
            Else
                Return M_psr
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Function
    ''' <summary>
    ''' The caller's points are passed unchanged, and no closing point is appended as it is in the
    ''' corner overload; the status check below returns the result either way.
    ''' </summary>
    Public Function GetEntitysCrossingPolygon(pts As Point3dCollection) As PromptSelectionResult
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim M_Ed As Editor = dwg.Editor
        Dim M_psr As PromptSelectionResult = M_Ed.SelectCrossingPolygon(pts)
        Try
            If M_psr.Status = PromptStatus.OK AndAlso M_psr.Value.Count > 0 Then
                Return M_psr
            Else
                Return M_psr
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Passes the two corners straight to a crossing-window selection, with no filter and no
    ''' conversion; the caller checks the result's status.
    ''' </summary>
    Public Function GetEntitysCrossingWindow(ll As Point3d, ur As Point3d) As PromptSelectionResult

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim M_Ed As Editor = dwg.Editor
        Dim M_psr As PromptSelectionResult = M_Ed.SelectCrossingWindow(ll, ur)
        Try
            If M_psr.Status = PromptStatus.OK AndAlso M_psr.Value.Count > 0 Then
                Return M_psr
            Else
                Return M_psr
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Function
    ''' <summary>
    ''' 타입, 레이어, 색상으로 창 교차 선택. Types and layers may each list several names separated by
    ''' commas; a colour of -1 selects any colour.
    ''' </summary>
    Public Function GetEntitysCrossingWindow(sEntityType As String, sLayer As String, ll As Point3d, ur As Point3d, Color As Integer) As PromptSelectionResult
        ' Same crossing window as above, but only objects matching the type, layer and colour
        ' filter from GetFilter are selected.
        Dim M_Ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Return M_Ed.SelectCrossingWindow(ll, ur, GetFilter(sEntityType, sLayer, Color))
    End Function
    ''' <summary>
    ''' 도면 전체에서 타입, 레이어, 색상으로 선택 (-1 = any colour).
    ''' </summary>
    Public Function GetEntitysAll(sEntityType As String, sLayer As String, Color As Integer) As PromptSelectionResult
        Dim M_Ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Return M_Ed.SelectAll(GetFilter(sEntityType, sLayer, Color))
    End Function
    ''' <summary>
    ''' 도면 전체에서 레이어의 모든 객체를 선택
    ''' </summary>
    Public Function GetEntitysAll(sLayer As String) As PromptSelectionResult
        Dim M_Ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' Filters on layer alone, so any entity type or colour on that layer is selected.
        Return M_Ed.SelectAll(New SelectionFilter(New TypedValue() {New TypedValue(DxfCode.LayerName, sLayer)}))
    End Function
    ''' <summary>
    ''' The filter entries must all match together: type, then layer, then colour when one is given.
    ''' For ("LINE", "0", 1) there are three entries, while ("LINE", "0", -1) leaves only two, so
    ''' colour is not checked.
    ''' </summary>
    Private Function GetFilter(sEntityType As String, sLayer As String, Color As Integer) As SelectionFilter
        Dim acEntFilters As New List(Of TypedValue)
        acEntFilters.Add(New TypedValue(DxfCode.Start, sEntityType))
        acEntFilters.Add(New TypedValue(DxfCode.LayerName, sLayer))
        If Color <> -1 Then acEntFilters.Add(New TypedValue(DxfCode.Color, Color))
        Return New SelectionFilter(acEntFilters.ToArray())
    End Function
    ''' <summary>
    ''' Uses the editor's last-object selection; as elsewhere, the result is returned whatever its
    ''' status.
    ''' </summary>
    Public Function GetEntitysLast() As PromptSelectionResult

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim M_Ed As Editor = dwg.Editor
        Dim M_psr As PromptSelectionResult = M_Ed.SelectLast
        Try
            If M_psr.Status = PromptStatus.OK AndAlso M_psr.Value.Count > 0 Then
                Return M_psr
            Else
                Return M_psr
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Function
    ''' <summary>
    ''' sEntityType 확장자 이름
    ''' smessage 선택 메세지
    ''' </summary>
    ''' <param name="sEntityType"></param>
    ''' <param name="sMessage"></param>
    ''' <returns></returns>
    Public Function GetEntitysCurve(sEntityType As String, sMessage As String) As Curve

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim M_Ed As Editor = dwg.Editor
        ' The single type filter lets sEntityType be one name or a comma-separated list of names.
        Dim M_filter As SelectionFilter = New SelectionFilter(New TypedValue() _
                                                     {New TypedValue( _
                                                      DxfCode.Start, sEntityType)})
        Dim M_pso As PromptSelectionOptions = New PromptSelectionOptions
        ' SingleOnly ends the prompt after one pick instead of waiting for Enter.
        M_pso.SingleOnly = True
        M_pso.MessageForAdding = sMessage
        Dim M_psr As PromptSelectionResult = M_Ed.GetSelection(M_pso, M_filter)
        If M_psr.Status = PromptStatus.OK AndAlso M_psr.Value.Count > 0 Then
            Dim M_Curve As Curve
            Using M_tr As Transaction = db.TransactionManager.StartTransaction
                ' Only the first selected id is used.
                Dim M_objID As ObjectId = M_psr.Value.GetObjectIds()(0)
                ' The object is opened read-only and cast to Curve. The transaction is then
                ' committed and disposed before the curve is returned.
                M_Curve = M_tr.GetObject(M_objID, OpenMode.ForRead, False)
                M_tr.Commit()
            End Using
            If Not M_Curve Is Nothing Then
                Return M_Curve
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' 현재 도면에서 선들을 선택해서 선들의 ObjectID 들을 리턴한다
    ''' 2020-08-20
    ''' </summary>
    ''' <param name="ed"></param>
    ''' <param name="msg">처음에는 빈문자열을 리턴한다.,  프롬프트에서 취소(ESC)한 경우에는 Null 을 리턴한다
    ''' </param>
    ''' <param name="ed"></param>
    ''' <param name="msg">처음에는 빈문자열을 리턴한다.,  프롬프트에서 취소(ESC)한 경우에는 Null 을 리턴한다
    ''' </param>
    ''' <returns></returns>
    Public Function SelectCurves(ed As Editor, msg As String) As SelectionSet
        ' Uses the editor handed in by the caller rather than the active document's editor.
        Dim pso As New PromptSelectionOptions
        ' An empty or Nothing msg falls back to a default prompt that starts on a new command
        ' line.
        pso.MessageForAdding = If(String.IsNullOrEmpty(msg), vbLf & "Select lines: ", msg)
        ' Limits picks to six curve types: lines, light and heavy polylines, arcs, circles and
        ' splines.
        Dim psr As PromptSelectionResult = ed.GetSelection(pso, New SelectionFilter(New TypedValue() {New TypedValue(DxfCode.Start, "LINE,LWPOLYLINE,POLYLINE,ARC,CIRCLE,SPLINE")}))
        ' Cancel, error or an empty pick all give Nothing; otherwise the whole selection set is
        ' returned.
        If psr.Status <> PromptStatus.OK OrElse psr.Value.Count <= 0 Then
            Return Nothing
        End If

        Return psr.Value
    End Function
    ''' <summary>
    '''  선 포틀리인 원 하나를 선택해서 ID 하나를 돌라준다
    ''' </summary>
    ''' <returns></returns>
    Public Function SelectGetObjectIds(Message As String) As SelectionSet
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' The message is written to the command line, because MessageForAdding is not set on these
        ' options.
        ed.WriteMessage(vbLf & Message)
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        Dim acObjIdAry() As ObjectId
        pso.SingleOnly = True
        ' Duplicate picks of the same object are allowed; the set is returned on OK without a
        ' count check, and Nothing on any other status.
        pso.AllowDuplicates = True
        Dim psr As PromptSelectionResult = ed.GetSelection(pso)
        If psr.Status = PromptStatus.OK Then
            Dim ss As SelectionSet = psr.Value
            acObjIdAry = ss.GetObjectIds
            Return ss
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    '''  선 포틀리인 원 하나를 선택해서 ID 하나를 돌라준다
    ''' </summary>
    ''' <returns></returns>
    Public Function GetEntityScreen(message As String, SingleOnly As Boolean) As ObjectId()
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        Dim acObjIdAry() As ObjectId
        ' The caller decides between a single pick and a multi-object selection; the ids come back
        ' as an array, or Nothing when the prompt is not OK.
        pso.SingleOnly = SingleOnly
        pso.AllowDuplicates = True
        pso.MessageForAdding = message
        Dim psr As PromptSelectionResult = ed.GetSelection(pso)
        If psr.Status = PromptStatus.OK Then
            Dim ss As SelectionSet = psr.Value
            acObjIdAry = ss.GetObjectIds
            Return acObjIdAry
        Else
            Return Nothing
        End If
    End Function
    Public Function GetEntitysScreen(sEntityType As String, SingleOnly As Boolean, Optional sMessage As String = "객체를 선택하세요") As ObjectId()
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim M_Ed As Editor = dwg.Editor
        ' Type-only filter; the optional prompt text defaults to a Korean request to select
        ' objects.
        Dim M_filter As SelectionFilter = New SelectionFilter(New TypedValue() _
                                                     {New TypedValue( _
                                                      DxfCode.Start, sEntityType)})
        Dim M_pso As PromptSelectionOptions = New PromptSelectionOptions
        M_pso.SingleOnly = SingleOnly
        M_pso.MessageForAdding = sMessage

        Dim M_psr As PromptSelectionResult = M_Ed.GetSelection(M_pso, M_filter)
        ' Returns the picked ids only when something was selected; a cancel or an empty result
        ' gives Nothing.
        If M_psr.Status = PromptStatus.OK AndAlso M_psr.Value.Count > 0 Then
            Return M_psr.Value.GetObjectIds
        Else
            Return Nothing
        End If
    End Function
    Public Function GetEntityAtPline(PL As Polyline, DxfCodeStart As String, la As String) As PromptSelectionResult
        ' Two-entry filter requiring both the given type and the given layer; it is handed to the
        ' filter overload below.
        Dim acEntFilters(1) As TypedValue
        acEntFilters(0) = New TypedValue(DxfCode.Start, DxfCodeStart)
        acEntFilters(1) = New TypedValue(DxfCode.LayerName, la)
        Dim Filter = New SelectionFilter(acEntFilters)
        ' The empty Catch means any exception ends the function with Nothing.
        Try
            Return GetEntityAtPline(PL, Filter)
        Catch
        End Try
    End Function
    Public Function GetEntityAtPline(PL As Polyline, filter As SelectionFilter) As PromptSelectionResult
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim M_Ed As Editor = dwg.Editor
        Try
            Dim M_PointColl As New Point3dCollection
            Dim I As Integer = 0
            ' Editor selection takes points in the current UCS, so each vertex is converted from
            ' WCS. Only vertex positions are used, so arc segments are treated as straight chords.
            For I = 0 To PL.NumberOfVertices - 1 Step 1
                Dim aPoint = AcadUtility.Wcs2Ucs(PL.GetPoint3dAt(I))
                M_PointColl.Add(aPoint)
            Next
            ' Closes the polygon when the last vertex differs from the first; a closed four-vertex
            ' rectangle becomes five points. With no vertices, indexing item 0 throws, and the
            ' empty Catch returns Nothing.
            If M_PointColl(0) <> M_PointColl(M_PointColl.Count - 1) Then M_PointColl.Add(M_PointColl(0))

            Dim M_psr As PromptSelectionResult = M_Ed.SelectCrossingPolygon(M_PointColl, filter)

            Return M_psr


        Catch
        End Try
    End Function
    Public Function GetEntityAtPlineBox(PL As Polyline, DxfCodeStart As String, la As String) As PromptSelectionResult
        Dim acEntFilters(1) As TypedValue
        acEntFilters(0) = New TypedValue(DxfCode.Start, DxfCodeStart)
        acEntFilters(1) = New TypedValue(DxfCode.LayerName, la)
        Dim Filter = New SelectionFilter(acEntFilters)
        Try
            Return GetEntityAtPlineBox(PL, Filter)
        Catch
        End Try
    End Function
    Public Function GetEntityAtPlineBox(PL As Polyline, filter As SelectionFilter) As PromptSelectionResult
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = dwg.Editor
        ' The current view record is used to compute the polyline's box. It is disposed right
        ' after the corners are obtained and before the selection runs.
        Dim doc = ed.GetCurrentView()
        Dim ptLL, ptUR As Point3d
        ' AcadUtility.GetPolyLineBoxEye fills ptLL and ptUR by reference; both are then converted
        ' to UCS for the crossing window.
        AcadUtility.GetPolyLineBoxEye(doc, PL, ptLL, ptUR)
        ptLL = AcadUtility.Wcs2Ucs(ptLL)
        ptUR = AcadUtility.Wcs2Ucs(ptUR)
        doc.Dispose()
        Try

            Dim M_psr As PromptSelectionResult = ed.SelectCrossingWindow(ptLL, ptUR, filter)
            Return M_psr
        Catch
        End Try
    End Function
    ''' <summary>
    ''' 선택된 열린 폴리라인을 포함하는 맨바깥선의 콘벡스헐에 걸리는 요소들을 선택
    ''' </summary>
    ''' <param name="PLs"></param>
    ''' <param name="filter"></param>
    ''' <returns></returns>
    Public Function GetEntityAtPlineConVexhull(PLs As DBObjectCollection, filter As SelectionFilter) As PromptSelectionResult
        Dim _ConvexHull As New LinqConvexHull
        ' The hull is computed over every object in PLs by LinqConvexHull.
        Dim pnts As List(Of Point2d) = _ConvexHull.Do_ConvexHull(PLs)
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = dwg.Editor
        Try

            Dim M_PointColl As New Point3dCollection
            ' Hull points are lifted to 3D and passed without the WCS-to-UCS step the other
            ' polyline helpers apply.
            For Each point2D In pnts
                M_PointColl.Add(AcadUtility.Point2dTo3d(point2D))
            Next

            Dim M_psr As PromptSelectionResult = ed.SelectCrossingPolygon(M_PointColl, filter)
            Return M_psr
        Catch
        End Try
    End Function
    Public Function GetDouble(msg As String, AllowNegative As Boolean, AllowZero As Boolean, AllowNone As Boolean) As PromptDoubleResult
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim MainEditor As Editor = dwg.Editor

        ' The caller's flags map one-to-one onto the options, and the raw result is returned, so
        ' status and value checks fall to the caller.
        Dim opts As New PromptDoubleOptions("")
        opts.Message = msg
        opts.AllowNegative = AllowNegative
        opts.AllowZero = AllowZero
        opts.AllowNone = AllowNone

        Dim res As PromptDoubleResult = MainEditor.GetDouble(opts)

        Return res

    End Function
    Public Function GetPoint2(msg As String, AllowNone As Boolean) As PromptPointResult
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim MainEditor As Editor = dwg.Editor
        Dim Cornerorts As New PromptPointOptions("")
        Cornerorts.Message = msg
        Cornerorts.AllowNone = AllowNone
        ' AllowArbitraryInput lets the prompt accept typed text as well as a point.
        Cornerorts.AllowArbitraryInput = True
        Dim Cornerres As PromptPointResult = MainEditor.GetPoint(Cornerorts)
        Return Cornerres

    End Function
    Public Function GetPoint2(msg As String, BasePoint As Point3d, AllowNone As Boolean) As PromptPointResult
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim MainEditor As Editor = dwg.Editor
        Dim Cornerorts As New PromptPointOptions("")
        Cornerorts.Message = msg
        Cornerorts.AllowNone = AllowNone
        ' The base point draws a dashed rubber-band line from BasePoint to the cursor while
        ' picking.
        Cornerorts.UseBasePoint = True
        Cornerorts.UseDashedLine = True
        Cornerorts.BasePoint = BasePoint
        Dim Cornerres As PromptPointResult = MainEditor.GetPoint(Cornerorts)
        Return Cornerres

    End Function
    Public Function GetEntity(message As String) As Entity
        Dim Editor1 As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor


        Dim peo As New PromptSelectionOptions
        peo.SingleOnly = True
        ' One pick is taken; a non-OK status returns Nothing.
        peo.AllowDuplicates = True
        peo.MessageForAdding = message
        Dim per As PromptSelectionResult = Editor1.GetSelection(peo)

        If per.Status <> PromptStatus.OK Then Return Nothing
        Dim selSet As SelectionSet = per.Value
        Dim ids As ObjectId() = selSet.GetObjectIds()
        Dim doc = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Using myT As Transaction = tm.StartTransaction()
            For Each id As ObjectId In ids
                ' The first id is opened for write, with erased objects allowed. Returning inside
                ' the Using disposes the transaction without Commit. If the selection holds no
                ' ids, the loop is skipped and Nothing is returned.
                Dim dbo = myT.GetObject(id, OpenMode.ForWrite, True)

                Dim acCurEnt As Entity = CType(dbo, Entity)
                Return acCurEnt
            Next
        End Using

    End Function
    Public Function SelectFence(myPtColl As Point3dCollection) As PromptSelectionResult
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim M_Ed As Editor = dwg.Editor
        ' Selects every object crossed by the fence through the given points, with no filter.
        Dim M_psr As PromptSelectionResult = M_Ed.SelectFence(myPtColl)
        Return M_psr
    End Function

    ''' <summary>
    ''' 펜스에 걸리는 객체 중 타입, 레이어, 색상이 맞는 것 (-1 = any colour).
    ''' </summary>
    Public Function SelectFence(myPtColl As Point3dCollection, sEntityType As String, sLayer As String, Color As Integer) As PromptSelectionResult
        Dim M_Ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' Same fence, filtered by type, layer and colour through GetFilter.
        Return M_Ed.SelectFence(myPtColl, GetFilter(sEntityType, sLayer, Color))
    End Function

    ' Select DBText , MText
    Public Function getElevationText(msg As String, DefaultValue As Double) As Double
        Dim m_Elev As Double = 0
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' The user can pick a text entity or type the Elevation keyword to enter the number
        ' directly.
        Dim peo As New PromptEntityOptions(msg & " 높이 글자 선택하거나 높이값[Elevation]을 [E]입력하세요")

        Dim pdo As PromptDoubleOptions = New PromptDoubleOptions(" 높이값을 입력하세요")
        'Add acceptable keywords
        peo.Keywords.Add("Elevation")
        pdo.DefaultValue = DefaultValue

        ' Pressing Enter gives a None status. That is not OK, so the loop repeats the prompt.
        peo.AllowNone = True
        Dim pdr As PromptDoubleResult = Nothing
        Dim per As PromptEntityResult = Nothing
        Do
            per = ed.GetEntity(peo)
            ' At the number prompt, cancel or error returns NaN. Enter leaves per.Status as
            ' Keyword, so the loop asks for an entity again, while a valid positive value ends the
            ' loop. Any other keyword returns NaN.
            If per.Status = PromptStatus.Keyword Then
                Select Case per.StringResult
                    Case "Elevation"
                        pdo.AllowNegative = False
                        pdo.AllowNone = True
                        pdo.AllowZero = False
                        pdr = ed.GetDouble(pdo)
                        If pdr.Status <> PromptStatus.OK And pdr.Status <> PromptStatus.None Then
                            Return Double.NaN
                        ElseIf pdr.Status = PromptStatus.OK Then
                            m_Elev = pdr.Value

                            Exit Do
                        End If
                    Case Else
                        Return Double.NaN
                End Select
            End If
            ' Cancel or error at the entity prompt returns NaN. NaN is the failure signal from
            ' every exit path except the normal result.
            If per.Status = PromptStatus.Cancel Or per.Status = PromptStatus.Error Then
                Return Double.NaN

            End If
            If per.Status = PromptStatus.OK Then
                Dim tr = doc.Database.TransactionManager.StartTransaction
                Dim o As DBObject = Nothing
                Try
                    ' Failing to open the picked object aborts and returns NaN. The transaction is
                    ' disposed in Finally either way, and o is read afterward.
                    o = tr.GetObject(per.ObjectId, OpenMode.ForRead, True)
                Catch ex As System.Exception
                    tr.Abort()
                    Return Double.NaN
                Finally
                    tr.Dispose()
                End Try

                ' Get Elevation
                If TypeOf (o) Is DBText Or TypeOf (o) Is MText Then
                    Dim Elevation = AcadUtility.getText(o.ObjectId)
                    Dim myNumber As Decimal
                    Dim Result As Boolean
                    ' The whole string is parsed first with invariant culture, allowing a sign,
                    ' decimal point and group separators, so "12.50" gives 12.5.
                    Result = Decimal.TryParse(Elevation, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, myNumber)
                    If Result Then
                        m_Elev = CDbl(myNumber)
                        Exit Do
                    Else
                        ' 문자열 끝에 숫자 있으면
                        For iA As Integer = Elevation.Length To 1 Step -1
                            Dim Elev = Elevation.Substring(iA - 1, 1)
                            Dim Result1 As Boolean
                            Result1 = Decimal.TryParse(Elev, myNumber)
                            If Result1 Then
                                m_Elev = Val(Elev)
                                Elevation = Elevation.Substring(0, iA)
                                GoTo exit_for
                            End If
                        Next
exit_for:
                        ' Tries suffixes starting at index 1, 2 and so on, and the first that
                        ' parses wins. For "EL=12.50", "L=12.50" and "=12.50" fail, then "12.50"
                        ' gives 12.5. The suffix from index 0 is never tried.
                        For iA As Integer = 1 To Elevation.Length
                            Dim Elev = Elevation.Substring(iA)
                            Dim Result1 As Boolean
                            Result1 = Decimal.TryParse(Elev, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, myNumber)
                            If Result1 Then
                                m_Elev = CDbl(myNumber)
                                Exit Do
                            End If

                        Next
                        ' When no suffix parses, the result is the single digit from the backward
                        ' scan, or 0 if the string had no digit.
                        Exit Do
                    End If
                End If

            End If

        Loop While per.Status <> PromptStatus.OK
        ' Reached when a keyword value or parsed text ended the loop, or when a non-text entity
        ' was picked.
        Return m_Elev
    End Function
    Public Function GetKeywords(msg As String, Keywords As String(), defalut As Object, visible As Boolean()) As PromptResult
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim MainEditor As Editor = dwg.Editor

        Dim KeyOpt As New PromptKeywordOptions("")


        KeyOpt.Message = msg

        ' Keywords are added in array order, so visible(i) applies to Keywords(i). The visible
        ' array must not be longer than Keywords, or Item(i) is out of range.
        For Each Item As String In Keywords
            KeyOpt.Keywords.Add(Item)
        Next
        Dim i As Short = 0
        For Each Item As Boolean In visible
            KeyOpt.Keywords.Item(i).Visible = Item
            i = i + 1
        Next

        ' defalut is cast to a string to become the default keyword. AllowNone lets Enter be
        ' pressed without typing a keyword.
        KeyOpt.Keywords.Default = CType(defalut, String)
        KeyOpt.AllowNone = True

        Dim Keyres As PromptResult = MainEditor.GetKeywords(KeyOpt)


        Return Keyres

    End Function
End Module
