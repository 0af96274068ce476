' Regroups drawing entities onto layers named by text labels in the active AutoCAD drawing, using
' a closed polyline as a region boundary. Each public Do_ method prompts for the entities, then
' calls a private worker. Each worker takes the polyline's bounding box from
' Utility.GetPolyLineBox and zooms to extents so a crossing-window selection over that box can see
' every entity. It then keeps only the entities whose reference point PointinSide.isPointInside
' reports as inside the polyline. Some workers call other workers from inside their own
' transaction, so those inner transactions are nested and only take effect when the outer one
' commits.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports ezLib
Imports ezLib.AcadUtility
Imports Acad_Draw.CreateEntities.MakeEntities
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application

Namespace EZ.Modify
''' <summary>
''' Holds no state, so every method reads the working database, the active document and its editor
''' afresh on each call.
''' </summary>
Public Class Layer
    Public Sub New()
    End Sub

#Region "폴리라인안에있는 텍스트로 레이어를변경 ----완료----20150511----"
    ''' <summary>
    ''' Asks for the boundary polyline first and then the label text, so the prompt order matters to
    ''' users. ChangeType 0 moves TEXT/MTEXT inside the boundary onto the label's layer; any other
    ''' value moves lines and polylines instead.
    ''' </summary>
    Public Function Do_ChangLayerInPoly(ChangeType As Integer) As Integer
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        '폴리라인 선택
        Dim per As PromptEntityResult = ed.GetEntity(vbLf & "폴리라인선택 : ")
        ' Cancelling either pick returns 0 without touching the drawing; 1 means the worker was
        ' started, not that anything changed.
        If per.Status <> PromptStatus.OK Then Return 0

        '레이어이름을 포함하고있는 텍스트 선택
        Dim tper As PromptEntityResult = ed.GetEntity(vbLf & "레이어이름을 선택 : ")
        If tper.Status <> PromptStatus.OK Then Return 0
        If (ChangeType = 0) Then
            LayerNameChangeTextInPLine(per.ObjectId, tper.ObjectId)
        Else
            LayerNameChangeCurveInPLine(per.ObjectId, tper.ObjectId)
        End If
        Return 1

    End Function
    ''' <summary>
    ''' Puts every TEXT/MTEXT whose position lies inside the picked polyline onto a layer named by
    ''' the picked text's string, creating that layer if needed. Returns 0 when the box cannot be
    ''' found or the label is empty.
    ''' </summary>
    Private Function LayerNameChangeTextInPLine(ByVal objid As ObjectId, ByVal txtid As ObjectId) As Integer
        Dim PLX As Double = CType(GetVar("viewtwist"), Double)
        Dim ChangeLayer As String = ""

        Dim pt1 As Point3d
        Dim pt2 As Point3d
        '좌표 최대 최소좌표 찾아주기
        If Utility.GetPolyLineBox(objid, pt1, pt2) = 0 Then Return 0

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        ' Leaving this Using block without Commit, as the early return for an empty label does,
        ' disposes the transaction, which rolls it back.
        Using tm As Transaction = db.TransactionManager.StartTransaction()

        Dim PL As Polyline = CType(tm.GetObject(objid, OpenMode.ForRead), Polyline)

        ' The layer name is the label's content, not its layer; for example a label reading
        ' "ZONE1" sends the enclosed texts to layer "ZONE1".
        ChangeLayer = getText(txtid)
        If ChangeLayer = "" Then Return 0
        CreateNewLayer(ChangeLayer, 256)
        ' A crossing-window selection only finds entities visible on screen, so zooming to extents
        ' first keeps texts outside the current view from being missed.
        Utility.ZoomExtents()
        Dim filterType As String = "TEXT,MTEXT"
        Dim filterValue As TypedValue() = {New TypedValue(DxfCode.Start, filterType)}
        Dim sf As SelectionFilter = New SelectionFilter(filterValue)

        ' The crossing window over the bounding box only gathers candidates; the exact polygon
        ' test below decides which ones change.
        Dim pso As PromptSelectionResult = ed.SelectCrossingWindow(pt1, pt2, sf)

        If pso.Status = PromptStatus.OK Then
            Dim ss As SelectionSet = pso.Value
            If ss.Count > 0 Then
                Dim objIDs As ObjectId() = ss.GetObjectIds()
                For Each id As ObjectId In objIDs
                    ' The label itself usually lies inside the boundary, so it is skipped to keep
                    ' it on its own layer.
                    If id <> txtid Then
                        Dim te As Entity = CType(tm.GetObject(id, OpenMode.ForWrite), Entity)

                        Dim intpoint As Point3d
                        ' An invisible entity never gets a text position here, so it is tested at
                        ' the default Point3d.
                        If te.Visible = True Then
                            intpoint = ezFunction.GetTextPosition(te)
                        End If

                        ' Only a result of exactly 1 from isPointInside counts as inside.
                        If PointinSide.isPointInside(intpoint, PL) = 1 Then
                            te.Layer = ChangeLayer '을 조건의맞는것만 바꾸어준다 
                        End If
                    End If
                Next
            End If
        End If
        tm.Commit()
        End Using

        MsgBox("완료")
        Return 1

    End Function
    ''' <summary>
    ''' Returns the string of the first TEXT/MTEXT on layer serchLayer whose position falls inside
    ''' pPoly. If none matches, the result is Nothing, which VB's "" comparison in the caller treats
    ''' as empty.
    ''' </summary>
    Private Function GetTextinPLine(pPoly As Polyline, ByVal serchLayer As String) As String

        Dim PLX As Double = CType(GetVar("viewtwist"), Double)
        Dim ChangeLayer As String = ""

        Dim pt1 As Point3d
        Dim pt2 As Point3d
        '좌표 최대 최소좌표 찾아주기
        If Utility.GetPolyLineBox(pPoly.ObjectId, pt1, pt2) = 0 Then Return 0

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        ' This transaction is managed by hand: it is committed on success, aborted on any
        ' exception, and always disposed in Finally.
        Dim tm As Transaction = db.TransactionManager.StartTransaction()

        Utility.ZoomExtents()
        Dim filterType As String = "TEXT,MTEXT"
        Try
            Dim filterValue As TypedValue() = New TypedValue(1) {}
            filterValue(0) = New TypedValue(DxfCode.Start, filterType)
            ' Both filter entries must match, so only text on the search layer is considered; for
            ' example, region-name labels on their own layer.
            filterValue(1) = New TypedValue(DxfCode.LayerName, serchLayer)

            Dim sf As SelectionFilter = New SelectionFilter(filterValue)

            Dim pso As PromptSelectionResult = ed.SelectCrossingWindow(pt1, pt2, sf)

            If pso.Status = PromptStatus.OK Then
                Dim ss As SelectionSet = pso.Value
                If ss.Count > 0 Then
                    Dim objIDs As ObjectId() = ss.GetObjectIds()
                    For Each id As ObjectId In objIDs

                        Dim te As Entity = CType(tm.GetObject(id, OpenMode.ForWrite), Entity)

                        Dim intpoint As Point3d
                        If te.Visible = True Then
                            intpoint = ezFunction.GetTextPosition(te)
                        End If

                        If PointinSide.isPointInside(intpoint, pPoly) = 1 Then
                            ' The first inside hit ends the search, so when two labels share a
                            ' region, the one that comes first in the selection set wins.
                            GetTextinPLine = getText(id)
                            Exit For
                        End If
                    Next
                End If
            End If
            tm.Commit()

        Catch ex As System.Exception
            tm.Abort()
        Finally
            tm.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Overload used by the all-polyline pass: it moves only texts on layer CL that lie inside
    ''' pPoly onto ChangeLayerName. The caller supplies the target name instead of a picked label.
    ''' </summary>
    Private Function LayerNameChangeTextInPLine(pPoly As Polyline, ByVal CL As String, ByVal ChangeLayerName As String) As Integer


        Dim PLX As Double = CType(GetVar("viewtwist"), Double)

        Dim pt1 As Point3d
        Dim pt2 As Point3d
        '좌표 최대 최소좌표 찾아주기
        If Utility.GetPolyLineBox(pPoly.ObjectId, pt1, pt2) = 0 Then Return 0

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Using tm As Transaction = db.TransactionManager.StartTransaction()

        ' The target layer is created before any entity is assigned to it, since setting
        ' Entity.Layer needs an existing layer.
        CreateNewLayer(ChangeLayerName, 1)
        Utility.ZoomExtents()
        Dim filterType As String = "TEXT,MTEXT"
        Dim filterValue As TypedValue() = New TypedValue(1) {}
        filterValue(0) = New TypedValue(DxfCode.Start, filterType)
        filterValue(1) = New TypedValue(DxfCode.LayerName, CL)

        Dim sf As SelectionFilter = New SelectionFilter(filterValue)

        Dim pso As PromptSelectionResult = ed.SelectCrossingWindow(pt1, pt2, sf)

        If pso.Status = PromptStatus.OK Then
            Dim ss As SelectionSet = pso.Value
            If ss.Count > 0 Then
                Dim objIDs As ObjectId() = ss.GetObjectIds()
                For Each id As ObjectId In objIDs

                    ' The third argument also opens erased objects, so an id returned by the
                    ' selection that is erased does not make GetObject fail.
                    Dim te As Entity = CType(tm.GetObject(id, OpenMode.ForWrite, True), Entity)

                    Dim intpoint As Point3d
                    If te.Visible = True Then
                        intpoint = ezFunction.GetTextPosition(te)
                    End If

                    If PointinSide.isPointInside(intpoint, pPoly) = 1 Then
                        te.Layer = ChangeLayerName '을 조건의맞는것만 바꾸어준다 

                    End If
                Next
            End If
        End If
        tm.Commit()
        End Using

        Return 1
    End Function

    ''' <summary>
    ''' Moves lines and polylines onto the layer named by the picked text. A curve qualifies if its
    ''' parameter midpoint is inside the boundary or if isLineCloss reports 4 for it against the
    ''' boundary.
    ''' </summary>
    Private Function LayerNameChangeCurveInPLine(ByVal objid As ObjectId, ByVal txtid As ObjectId) As Integer
        Dim ChangeLayer As String = ""

        Dim pt1 As Point3d
        Dim pt2 As Point3d
        '좌표 최대 최소좌표 찾아주기
        If Utility.GetPolyLineBox(objid, pt1, pt2) = 0 Then Return 0

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Using tm As Transaction = db.TransactionManager.StartTransaction()

        Dim PL As Polyline = CType(tm.GetObject(objid, OpenMode.ForRead), Polyline)

        ChangeLayer = getText(txtid)
        ' Empty label: the transaction is aborted explicitly before returning 0, so no layer is
        ' created.
        If ChangeLayer = "" Then
            tm.Abort()
            Return 0
        End If
        CreateNewLayer(ChangeLayer, 256)

        Try
            Utility.ZoomExtents()
            ' LWPOLYLINE and POLYLINE cover both lightweight and heavy polylines; arcs, circles
            ' and splines are not selected.
            Dim filterType As String = "LINE,LWPOLYLINE,POLYLINE"
            Dim filterValue As TypedValue() = {New TypedValue(DxfCode.Start, filterType)}
            Dim sf As SelectionFilter = New SelectionFilter(filterValue)

            Dim pso As PromptSelectionResult = ed.SelectCrossingWindow(pt1, pt2, sf)

            If pso.Status = PromptStatus.OK Then
                Dim ss As SelectionSet = pso.Value
                If ss.Count > 0 Then
                    Dim objIDs As ObjectId() = ss.GetObjectIds()
                    For Each id As ObjectId In objIDs
                        Dim cv As Curve = CType(tm.GetObject(id, OpenMode.ForWrite), Curve)

                        ' Parameter EndParam/2 is half the parameter range. For a LINE the
                        ' parameter runs along its length, so this is the true midpoint. For a
                        ' polyline each segment spans one parameter unit, so a 4-segment polyline
                        ' (EndParam 4) is sampled at its third vertex.
                        Dim intpoint As Point3d = cv.GetPointAtParameter(((cv.EndParam) / 2))
                        ' The boundary polyline also crosses its own box, so it is excluded from
                        ' being moved.
                        If id <> objid Then
                            If PointinSide.isPointInside(intpoint, PL) = 1 Then
                                cv.Layer = ChangeLayer
                            Else
                                If id <> objid Then
                                    ' A curve whose sample point falls outside can still be moved,
                                    ' when isLineCloss returns 4 for it against the boundary.
                                    If isLineCloss(id, objid) = 4 Then
                                        cv.Layer = ChangeLayer
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            tm.Commit()
        Catch ex As System.Exception
            tm.Abort()
            ed.WriteMessage(vbLf & ex.Message.ToString())
        End Try
        End Using
        Return 1
    End Function

    ''' <summary>
    ''' Picks a single-line label first, then a polyline. PLTXT is passed through: 0 renames
    ''' enclosing polylines from text content, 1 moves texts onto their polyline's layer.
    ''' </summary>
    Public Function Do_ChangLayerTextAround(ByVal PLTXT As Integer) As Integer
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        '레이어이름을 포함하고있는 텍스트 선택
        Dim pProTXT As New PromptEntityOptions(vbLf & "레이어이름을 선택 : ")
        pProTXT.SetRejectMessage(vbLf & "글자를 선택 하세요")
        ' The exact-match flag admits DBText only, so MText and other classes are rejected with
        ' the reject message.
        pProTXT.AddAllowedClass(GetType(DBText), True)
        Dim tper As PromptEntityResult = ed.GetEntity(pProTXT)
        If tper.Status <> PromptStatus.OK Then Return 0


        '폴리라인 선택
        Dim pPro As New PromptEntityOptions(vbLf & "폴리라인선택 :")
        pPro.SetRejectMessage(vbLf & "폴리라인 선을 선택하세여")
        pPro.AddAllowedClass(GetType(Polyline), True)
        Dim per As PromptEntityResult = ed.GetEntity(pPro)
        If per.Status <> PromptStatus.OK Then Return 0

        Utility.ZoomExtents()
        LayerNameChangePLineFromText(per.ObjectId, tper.ObjectId, PLTXT)
        Return 1
    End Function
    ''' <summary>
    ''' Applies the text/polyline layer exchange to every polyline sharing the picked polyline's
    ''' layer, not just the picked one.
    ''' </summary>
    Private Function LayerNameChangePLineFromText(ByVal PLid As ObjectId, ByVal txtid As ObjectId, ByVal PLTXT As Integer) As Integer
        Dim PLX As Double = CType(GetVar("viewtwist"), Double)
        Dim ChangeText As String = ""

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Using tm As Transaction = db.TransactionManager.StartTransaction()

        Dim PL As Polyline = CType(tm.GetObject(PLid, OpenMode.ForWrite), Polyline)

        If TypeOf PL Is Polyline Then
        Else
            ed.WriteMessage(vbLf & "폴리라인이 아닙니다. : ")
            tm.Abort()
            Return 0
        End If

        Dim sLayer As String = CType(PL, Entity).Layer

        Dim Txt As DBText = CType(tm.GetObject(txtid, OpenMode.ForWrite), DBText)
        ' Here the text's layer name is taken, not its string; it selects which texts count as
        ' labels inside each polyline.
        ChangeText = CType(Txt, Entity).Layer

        Dim filterType As String = "LWPOLYLINE,POLYLINE"
        Dim filterValue As TypedValue() = New TypedValue(1) {}
        filterValue(0) = New TypedValue(DxfCode.Start, filterType)
        filterValue(1) = New TypedValue(DxfCode.LayerName, sLayer)
        Dim sf As SelectionFilter = New SelectionFilter(filterValue)
        ' SelectAll ignores the view and scans the whole drawing for polylines on the same layer
        ' as the pick.
        Dim pso As PromptSelectionResult = ed.SelectAll(sf)
        If pso.Status = PromptStatus.OK Then
            Dim ss As SelectionSet = pso.Value
            If ss.Count > 0 Then
                Dim objIDs As ObjectId() = ss.GetObjectIds()
                For Each id As ObjectId In objIDs
                    ' Each call starts its own transaction while this one is open. Those inner
                    ' commits become permanent only when this transaction commits below.
                    PLineLayerNameChangeFromTextInPLine(id, ChangeText, PLTXT)

                Next
            End If
        End If
        tm.Commit()
        End Using

    End Function

    ''' <summary>
    ''' For one polyline, finds TEXT/MTEXT on layer TextLayer inside it and exchanges layers in the
    ''' direction PLTXT selects. Returns 1 on commit; returns 0 when the box is unavailable, on an
    ''' empty label, or after an error.
    ''' </summary>
    Public Function PLineLayerNameChangeFromTextInPLine(ByVal objid As ObjectId, ByVal TextLayer As String, ByVal PLTXT As Integer) As Integer
        'PL 폴리라인이있는 레이어
        'TextLayer 변경될 글자 레이어
        Dim pt1 As Point3d
        Dim pt2 As Point3d
        '좌표 최대 최소좌표 찾아주기
        If Utility.GetPolyLineBox(objid, pt1, pt2) = 0 Then Return 0

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        ' Managed by hand like GetTextinPLine; Finally disposes it on every path, including the
        ' early Exit Function.
        Dim tm As Transaction = db.TransactionManager.StartTransaction()

        Dim PL As Polyline = CType(tm.GetObject(objid, OpenMode.ForWrite), Polyline)

        Try
            Dim filterType As String = "TEXT,MTEXT"
            Dim filterValue As TypedValue() = New TypedValue(1) {}
            filterValue(0) = New TypedValue(DxfCode.Start, filterType)
            filterValue(1) = New TypedValue(DxfCode.LayerName, TextLayer)
            Dim sf As SelectionFilter = New SelectionFilter(filterValue)

            Dim pso As PromptSelectionResult = ed.SelectCrossingWindow(pt1, pt2, sf)

            If pso.Status = PromptStatus.OK Then
                Dim ss As SelectionSet = pso.Value
                If ss.Count > 0 Then
                    Dim objIDs As ObjectId() = ss.GetObjectIds()
                    For Each id As ObjectId In objIDs
                        Dim te As Entity = CType(tm.GetObject(id, OpenMode.ForWrite), Entity)

                        Dim intpoint As Point3d
                        If te.Visible = True Then
                            intpoint = ezFunction.GetTextPosition(te)
                        End If

                        If objid <> id Then
                            If PointinSide.isPointInside(intpoint, PL) = 1 Then
                                ' Mode 0: the polyline is renamed after the label's string, for
                                ' example a label "B-12" puts the polyline on layer "B-12".
                                If PLTXT = 0 Then 'Text->폴리라인
                                    Dim temp = getText(id)
                                    If temp = "" Then
                                        ' An empty label aborts the whole transaction for this
                                        ' polyline, undoing any layer already assigned from an
                                        ' earlier label inside it.
                                        tm.Abort()
                                        Exit Function
                                    End If

                                    CreateNewLayer(temp, 1)
                                    ' With several labels inside one polyline, each assignment
                                    ' overwrites the last, so the final one processed decides the
                                    ' layer.
                                    PL.Layer = temp
                                ElseIf PLTXT = 1 Then ' 폴리라인-> Text
                                    Dim tem As String = CType(PL, Entity).Layer
                                    te.Layer = tem
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            tm.Commit()
            Return 1

        Catch ex As System.Exception
            tm.Abort()
            MsgBox("폴리라인,텍스트변경에서 에러 " & ex.Message)
        Finally
            tm.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Collects three layer names by picking samples: the polygons' layer, the layer of region-name
    ''' labels, and the layer of the texts to be regrouped. It then processes every polygon on the
    ''' first layer.
    ''' </summary>
    Public Function Do_ChangLayerTextinAllPLine(ByVal PLTXT As Integer) As Integer
        '폴리라인,텍스트레이어, 바낄레이어,시작점을알려주면,선택후
        '선택후에 레이어와 위치에있는 데이터를 뽑아야한다

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        '폴리라인 선택
        Dim pPro As New PromptEntityOptions(vbLf & "폴리라인선택 :")
        pPro.SetRejectMessage(vbLf & "폴리라인 선을 선택하세여")
        pPro.AddAllowedClass(GetType(Polyline), True)
        Dim per As PromptEntityResult = ed.GetEntity(pPro)
        If per.Status <> PromptStatus.OK Then Return 0

        Dim PL As String
        Dim objid As ObjectId = per.ObjectId
        Dim colorindex As Integer = 0
        ' Only the returned layer name is used; colorindex is reset before each pick and not read
        ' afterwards.
        PL = getLayerNameColor(objid, colorindex)

        '레이어이름을 포함하고있는 텍스트 선택
        Dim pProTXT As New PromptEntityOptions(vbLf & "레이어이름을 선택 : ")
        pProTXT.SetRejectMessage(vbLf & "글자를 선택 하세요")
        pProTXT.AddAllowedClass(GetType(DBText), True)
        Dim tper As PromptEntityResult = ed.GetEntity(pProTXT)

        If tper.Status <> PromptStatus.OK Then Return 0
        Dim BL As String
        objid = tper.ObjectId
        colorindex = 0
        ' Only the layer of this pick matters; its content is not read.
        BL = getLayerNameColor(objid, colorindex)
        ''하나에 텍스트 위치하기때문에 한개만 선택하면된다

        '체인번호을 포함하고있는 텍스트 선택
        Dim pProTXTCH As New PromptEntityOptions(vbLf & "체인번호을 선택 : ")
        pProTXTCH.SetRejectMessage(vbLf & "글자를 선택 하세요")
        pProTXTCH.AddAllowedClass(GetType(DBText), True)
        Dim tperCH As PromptEntityResult = ed.GetEntity(pProTXTCH)

        If tperCH.Status <> PromptStatus.OK Then Return 0
        Dim CH As String
        objid = tperCH.ObjectId
        colorindex = 0
        ' The layer of this pick marks the texts that will be moved in every polygon.
        CH = getLayerNameColor(objid, colorindex)
        '하나에 텍스트 위치하기때문에 한개만 선택하면된다

        Utility.ZoomExtents()
        ' Zooming is done once here because the worker selects by crossing window per polygon and
        ' needs the whole drawing on screen.
        LayerNameChangeTextFromAllPLine(PL, BL, CH, PLTXT)
        Return 1
    End Function
    ''' <summary>
    ''' For each polygon on layer PL, reads the name from its label on layer BL, then moves the
    ''' texts on layer CL inside that polygon to that name. Example: a polygon holding "ZONE1" on BL
    ''' and "12" on CL ends with "12" on layer "ZONE1".
    ''' </summary>
    Private Function LayerNameChangeTextFromAllPLine(PL As String, BL As String, CL As String, PLTXT As Integer) As Integer
        '2017.01.19
        Dim PLX As Double = CType(GetVar("viewtwist"), Double)
        Dim ChangeLayer As String = ""
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Using tm As Transaction = db.TransactionManager.StartTransaction()

        Dim filterType As String = "LWPOLYLINE,POLYLINE"
        Dim filterValue As TypedValue() = New TypedValue(1) {}
        filterValue(0) = New TypedValue(DxfCode.Start, filterType)
        filterValue(1) = New TypedValue(DxfCode.LayerName, PL)
        Dim sf As SelectionFilter = New SelectionFilter(filterValue)
        Dim pso As PromptSelectionResult = ed.SelectAll(sf)
        ' SelectAll reports a non-OK status when no polyline lies on layer PL, so the function
        ' ends early with nothing changed.
        If pso.Status <> PromptStatus.OK Then
            Return 0
        Else
            If pso.Status = PromptStatus.OK Then
                Dim ss As SelectionSet = pso.Value
                If ss.Count > 0 Then
                    Dim objIDs As ObjectId() = ss.GetObjectIds()
                    For Each id As ObjectId In objIDs
                        Dim PPoly = CType(tm.GetObject(id, OpenMode.ForRead), Polyline)
                        ' A polygon without a label inside yields an empty result and is skipped,
                        ' leaving its texts untouched.
                        Dim ChangeText As String = GetTextinPLine(PPoly, BL)
                        If ChangeText <> "" Then
                            LayerNameChangeTextInPLine(PPoly, CL, ChangeText)
                        End If
                    Next
                End If
            End If
            ' This commit makes permanent every nested transaction committed by the helpers during
            ' the loop.
            tm.Commit()
        End If
        End Using


    End Function
#End Region
End Class
End Namespace
