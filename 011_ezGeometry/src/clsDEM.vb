' Builds a coloured 3D surface from drawing geometry. fn_DEM reads points and lines from a layer
' and triangulates them into a TIN. AnlayElve_PL then walks a square grid over the data's extent,
' samples the TIN at each cell's four corners through getElevation, and draws two coloured 3D
' faces per cell on the DEM layer; the run ends by queuing a southeast isometric view with
' realistic shading. Class fields carry state between these steps: the extents and elevation range
' copied from the reader, the cell step stp, and the TIN, which exists only while fn_DEM runs.
' Other members draw a banded legend and summary table on the note layer, load boundary polylines
' with their bounding boxes, test points and boxes against them, and render triangles into a
' scaled GDI+ bitmap.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports ezLib.ezFunction
Imports ezGeometry.TriModule
Imports Acad_Draw.CreateEntities

Public Class clsDEM
    ''' <summary>
    ''' Reader that fills the point and line lists handed to it in fn_DEM; its extents and elevation
    ''' range are copied into this class after reading.
    ''' </summary>
    Dim ReadEntity As New clsReadEntity
    ''' <summary>
    ''' Plan extents of the read data, copied from ReadEntity; the grid in AnlayElve_PL starts at
    ''' xmin and ymin and steps up to xmax and ymax.
    ''' </summary>
    Dim xmax As Double
    Dim xmin As Double
    Dim ymin As Double
    Dim ymax As Double
    ''' <summary>
    ''' Extents of all boundary polylines; Read_Boundary resets them to ±1e10 sentinels and widens
    ''' them with each vertex.
    ''' </summary>
    Dim xmaxb As Double
    Dim xminb As Double
    Dim yminb As Double
    Dim ymaxb As Double
    ''' <summary>
    ''' Elevation range from the reader; Zmin is the floor for sampled corner heights, and both fix
    ''' the width of the colour bands.
    ''' </summary>
    Dim Zmin As Double
    Dim Zmax As Double

    ''' <summary>
    ''' One entry per boundary polyline from Read_Boundary: a 2×(n+1) array of x and y rows whose
    ''' last column repeats the first vertex. BoundarysBox holds that ring's box (minX, minY, maxX,
    ''' maxY) at the same 1-based Collection position.
    ''' </summary>
    Dim Boundarys = New Collection
    Dim BoundarysBox = New Collection
    ''' <summary>
    ''' Lists created in fn_DEM and given to ReadEntity to fill; the TIN later receives the reader's
    ''' lists.
    ''' </summary>
    Dim Pointsc As List(Of Double())
    Dim Linesc As List(Of Double())

    Public txtsize As Single
    Public sLayerName As String
    Public sBoundary As String
    Public ProjectName As String
    Public dtmFile As String
    Public bdyFile As String
    Public ContaFile As String
    Public BreakLine As Boolean

    ''' <summary>
    ''' Grid cell size before scaling; fn_DEM derives stp = cll * DwgScale from it.
    ''' </summary>
    Public cll As Single
    Public stp As Single
    ''' <summary>
    ''' Band width added to each band's lower bound in legend and table labels, so a lower bound of
    ''' 10 with STPE 5 reads "10-15".
    ''' </summary>
    Public STPE As Single
    Public DwgScale As Single

    Dim tsiz As Integer
    Public startColor As Short
    Dim projDic As String
    Public PRECISION As Single


    ''' <summary>
    ''' Surface built in fn_DEM and set to Nothing at its end; getElevation queries it, so sampling
    ''' only works during fn_DEM.
    ''' </summary>
    Private TIN As TIN
    Private Elv(,) As Double

#Region " fn_DEM "
    Public Sub fn_DEM()
        ' Converts cell size and text height to drawing units; tsiz is an Integer, so the scaled
        ' text height is rounded to a whole number.
        stp = cll * DwgScale
        tsiz = txtsize * DwgScale
        ' A zero step would stop the grid loops from advancing, so the method leaves before
        ' creating any layer or entity.
        If stp = 0 Then Exit Sub

        Call CreateNewLayer("DEM", 7)
        Dim iopt As Integer
        Dim iopt2 As Integer
        Dim x1 As Double
        Dim x2 As Double
        Dim y1 As Double
        Dim y2 As Double
        Dim c As New Collection
        ' New lists for each run, assigned to the reader before Read_DwgData fills them.
        Pointsc = New List(Of Double())
        Linesc = New List(Of Double())
        ReadEntity.Pointsc = Pointsc
        ReadEntity.Linesc = Linesc

        ReadEntity.DwgScale = DwgScale
        ReadEntity.Read_DwgData(sLayerName)
        ' The TIN gets the reader's geometry, extents, breakline flag, scale and precision before
        ' CreatTriangle, which must finish before any elevation query.
        TIN = New TIN
        TIN.Linesc = ReadEntity.Linesc
        TIN.Pointsc = ReadEntity.Pointsc


        TIN.xmax = ReadEntity.xmax
        TIN.ymax = ReadEntity.ymax
        TIN.xmin = ReadEntity.xmin
        TIN.ymin = ReadEntity.ymin

        TIN.BreakLine = BreakLine
        TIN.dwgscale = DwgScale
        TIN.PRECISION = PRECISION

        TIN.CreatTriangle()

        ' Copied after triangulation; AnlayElve_PL sizes its grid and colour bands from these
        ' values.
        xmax = ReadEntity.xmax
        ymax = ReadEntity.ymax
        xmin = ReadEntity.xmin
        ymin = ReadEntity.ymin
        Zmin = ReadEntity.Zmin
        Zmax = ReadEntity.Zmax

        Dim SUMPAREA As Single
        Dim CX As Double
        Dim iX As Double
        Dim IY As Double
        Dim TOTP As Integer
        Dim Pnearest(2) As Integer
        Dim NP As Integer
        Dim XTIN() As Double

        Dim C0 As Integer
        Dim CX0 As String
        Dim na As String
        Dim IAD As Integer
        Dim ix0 As Integer
        Dim iy0 As Integer


        Dim mcnt As Integer = TIN.nPoints
        Dim te As Single
        Dim c1 As Integer
        Dim C2 As Integer
        Dim CL As Integer
        Dim TCNT As Integer
        Dim WT As Integer
        Dim L As Integer
        Dim CX1 As Integer
        Dim SC As Integer
        Dim C3 As Integer
        Dim C4 As Integer
        Dim CT As Integer
        Dim C5 As String
        Dim X3 As Double
        Dim Y3 As Double
        Dim SX As Integer
        Dim SY As Integer
        Dim CC As Integer
        Dim CU As Integer
        Dim N1 As Integer
        Dim N2 As Integer

        Dim rMax As Single
        Dim rMin As Single
        Dim rStp As Single
        Dim rTyp As Short
        Dim Nst As Short
        Dim Nmount As Short
        Dim NTmount As Short
        Dim CzCnt As Short

        Dim start As Boolean
        Dim s As String


        Dim COLR As Integer
        Dim gg As Integer

        Dim DMIN As Double
        Dim DMAX As Double

        Dim DX As Double
        Dim DY As Double
        Dim ZZ As Double
        Dim Avg As Double
        Dim SumDis As Double
        Dim n As Integer
        Dim j As Integer
        Dim Near(2) As Integer

        Dim XTIN2()() As Double

        Dim ch As Boolean
        Dim fc As Boolean
        Dim Xb() As Double
        Dim Yb() As Double
        Dim Zb() As Double

        Dim AD As Integer
        Dim ch1 As Integer
        Dim ch2 As Integer
        Dim bd() As Integer
        Dim ST0 As String
        Dim stt As Integer
        Dim n1id As Integer

        rMax = 10000
        rMin = 0
        rStp = 5
        rTyp = 1

        Dim XD As Double
        Dim YD As Double
        Dim xc As Single
        Dim YC As Single

        Dim nx0 As Integer
        Dim ny0 As Integer

        Dim Zm1 As Double
        Dim Zm2 As Double
        Dim ZM3 As Double
        Dim Zm4 As Double


        Dim IP As Integer
        Dim rr As Single
        Dim NewDIS As Double

        Dim vrtx(1) As Integer
        Dim NBOX() As Integer
        Dim tst As Integer
        Dim gm As Boolean
        Dim DT As Integer
        Dim XX As Double
        Dim YY As Double

        Dim DisC As Integer = 0
        gm = False

        Dim VV As Double
        Dim No As Integer
        Dim V As Double
        Dim IO As Integer
        Dim Mxc As Integer
        Dim Nxc As Integer
        Dim v2 As Double
        Dim rx As Double
        Dim ry As Double
        Dim rz As Double
        Dim RA As Double
        Dim RB As Double
        Dim bResult As Boolean
        Dim XBC() As Double
        Dim YBC() As Double
        Dim IAT As Integer
        Dim lp As Integer
        Dim inout As Integer
        Dim numofPoints As Integer
        Dim VertXYZ() As Double = Nothing
        Dim VertXYZ1(2) As Double
        Dim EleZ(3) As Double
        Dim I3 As Integer
        Dim CT1 As Integer
        Dim CT2 As Integer
        Dim CT3 As Integer
        Dim CT4 As Integer
        Dim CC1 As String
        Dim CC2 As String
        Dim CC3 As String
        Dim CC4 As String
        ' Draws the surface; this call must come after CreatTriangle and after the extents and
        ' Zmin/Zmax are set, because every cell samples TIN.
        AnlayElve_PL(C0)

        Call AllLayersOnOff(True)
        Call LayerOnOff("DEM", False)

        Dim vv1 As String = ""
        ' SendStringToExecute queues the commands on the command line, so the isometric view and
        ' realistic shading take effect after this code returns, not in between these lines.
        System.Windows.Forms.Application.DoEvents()
        vv1 = "_-view _seiso "
        Dim D1 As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        D1.SendStringToExecute(vv1, False, False, True)
        D1.SendStringToExecute("_shademode _r ", False, False, True)
        System.Windows.Forms.Application.DoEvents()
        Triangle_DeleteTin()

        ' Drops the surface, so getElevation cannot be used again until the next fn_DEM run.
        TIN = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Covers the data extent with square cells of side stp, row by row from ymin. Each cell whose
    ''' four corners all have an elevation is drawn as two 3D faces, coloured by the height of the
    ''' lower-left corner.
    ''' </summary>
    Private Sub AnlayElve_PL(ByRef c0 As Integer)
#Region " 경사분석하기 "
        Dim xx1 As Double
        Dim yy1 As Double
        Dim xx2 As Double
        Dim yy2 As Double

        Dim fstc As Integer
        Dim c1 As Integer
        Dim Listid() As Integer
        Dim GridID() As Integer
        Dim gridPointIds() As Integer

        Dim numofVerts As Integer
        Dim zfv() As Double = Nothing
        Dim c3 As Integer
        Dim c2 As Integer
        Dim I4 As Integer
        Dim ZEC0 As String
        Dim colr As Integer
        Dim i As Integer
        Dim IDX As Integer
        Dim col As Integer
        Dim rr As Integer
        Dim colr0 As Integer
        Try


            PM.Start("경사분석 처리과정")
            ' The meter limit is the number of rows, and each row advances it once.
            pm.SetLimit((ymax - ymin) / stp)

            Dim m As Double
            Dim l As Double
            Dim El(3) As Double
            Dim SZ1 As Double
            ' The loops use Double counters, so the last row and column start at or below ymax and
            ' xmax while their far edges reach stp beyond the extent.
            For m = ymin To ymax Step stp
                PM.MeterProgress()
                System.Windows.Forms.Application.DoEvents()
                For l = xmin To xmax Step stp
                    System.Windows.Forms.Application.DoEvents()
                    xx1 = l
                    yy1 = m
                    xx2 = l + stp
                    yy2 = m + stp
                    ' A cell is drawn only when getElevation reports all four corners; otherwise
                    ' it is skipped and leaves a gap in the surface.
                    If getElevation(xx1, yy1, xx2, yy2, El) Then

                        ' Heights below the data minimum are raised to Zmin so that no face dips
                        ' under the surveyed range.
                        If El(0) < Zmin Then El(0) = Zmin
                        If El(1) < Zmin Then El(1) = Zmin
                        If El(2) < Zmin Then El(2) = Zmin
                        If El(3) < Zmin Then El(3) = Zmin
                        Dim P1 As New Point3d(xx1, yy1, El(0))
                        Dim P2 As New Point3d(xx2, yy1, El(1))
                        Dim P3 As New Point3d(xx2, yy2, El(2))
                        Dim P4 As New Point3d(xx1, yy2, El(3))
                        ' Splits the range into 12 integer-wide bands, with a minimum width of 1.
                        ' For Zmin 100 and Zmax 220, dd is 10; a corner at 100 gives 13*10 = 130,
                        ' and a corner at 155 gives Int(5.5) = 5, so 13-5 = 8, giving 80.
                        Dim dd As Integer = Int((Zmax - Zmin) / 12)
                        If dd <= 0 Then dd = 1
                        Dim ColorIndex As Integer = 13 - Int((El(0) - Zmin) / dd)
                        ColorIndex = ColorIndex * 10
                        ' Any result of 0 or below, which happens once the corner is 13 bands
                        ' above Zmin, falls back to colour 12.
                        If ColorIndex <= 0 Then ColorIndex = 12
                        Dim id As ObjectId
                        ' The two triangles share the diagonal P1–P3, so together they cover the
                        ' cell even when its corners are not coplanar.
                        id = Draw3DFace(P1, P3, P4, "DEM", ColorIndex)
                        id = Draw3DFace(P1, P2, P3, "DEM", ColorIndex)
                    End If
                Next
            Next m

            PM.Stop()

        Catch ex As Exception

            PM.Stop()
            MsgBox(ex.Message)
        End Try
#End Region
    End Sub
    ''' <summary>
    ''' Samples TIN at the cell corners in the order lower-left, lower-right, upper-right and
    ''' upper-left, writing them into El(0) to El(3), so El needs at least four slots. It returns 0
    ''' at the first corner that ReadElve reports as 0, leaving the remaining slots as they were,
    ''' and returns 1 only when all four succeed.
    ''' </summary>
    Private Function getElevation(ByVal x1#, ByVal y1#, ByVal x2#, ByVal y2#, ByRef El() As Double) As Integer
        If TIN.ReadElve(x1, y1, El(0)) = 0 Then
            Return 0
        ElseIf TIN.ReadElve(x2, y1, El(1)) = 0 Then
            Return 0
        ElseIf TIN.ReadElve(x2, y2, El(2)) = 0 Then
            Return 0
        ElseIf TIN.ReadElve(x1, y2, El(3)) = 0 Then
            Return 0
        Else
            Return 1
        End If
    End Function

#Region "SetVdraw"
    ''' <summary>
    ''' Creates the note, box and number layers, and nine S layers named in steps of five (S000 to
    ''' S040), each with its own colour.
    ''' </summary>
    Private Sub SetVdraw()
        Call CreateNewLayer("NO", 7)
        Call CreateNewLayer("BOX", 7)
        Call CreateNewLayer("note", 7)
        Call CreateNewLayer("S000", 120)
        Call CreateNewLayer("S005", 100)
        Call CreateNewLayer("S010", 72)
        Call CreateNewLayer("S015", 60)
        Call CreateNewLayer("S020", 40)
        Call CreateNewLayer("S025", 30)
        Call CreateNewLayer("S030", 20)
        Call CreateNewLayer("S035", 10)
        Call CreateNewLayer("S040", 16)
    End Sub
#End Region
    ''' <summary>
    ''' Draws a closed rectangle polyline from the two opposite corners, repeating the first point
    ''' to close it, and passes it to DrawSolid as a filled area on layer la with colour co.
    ''' </summary>
    Sub Draw_CellSolid(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal co As Integer, ByRef la As String)
        Dim pts As New Point2dCollection
        pts.Add(New Point2d(x1, y1))
        pts.Add(New Point2d(x2, y1))
        pts.Add(New Point2d(x2, y2))
        pts.Add(New Point2d(x1, y2))
        pts.Add(New Point2d(x1, y1))
        Dim id As ObjectId = DrawPLine(pts, la, co, False, 0, 0)
        Call MakeEntities.DrawSolid(id, la, co, 0)
    End Sub

#Region "Draw_IndexTable"
    ''' <summary>
    ''' Draws the legend: each band's range label is right-aligned at column 5, with a filled swatch
    ''' in column 6 on a layer named after the band. Row 0 is left for the header, so band i sits in
    ''' row i+1.
    ''' </summary>
    Private Sub Draw_IndexTable(ByVal MOUNT(,) As Single, ByVal ix As Single, ByVal iy As Single, ByVal Tsiz As Single, ByRef TblH As Single, ByRef TblW As Single)
        Dim i As Integer
        Dim ch1 As Integer
        Dim y As Double
        Dim ch As String
        Dim iyc As Double
        Dim ixc As Double
        Dim c1 As Integer
        Dim x1 As Double
        Dim x2 As Double
        Dim y1 As Double
        Dim y2 As Double
        Dim J As Integer
        Dim txt As String
        Dim CH2 As String
        x1 = ix + (TblW * 6)
        y1 = iy
        x2 = x1 + TblW
        Dim ch3 As String

        For i = 0 To UBound(MOUNT, 2)
            ' + binds tighter than &, so the upper bound is summed before joining; a lower bound
            ' of 20 with STPE 5 gives "20-25".
            ch3 = MOUNT(0, i) & "-" & MOUNT(0, i) + STPE
            c1 = i
            ch = MOUNT(0, i)
            ' Pads the lower bound with zeros to four characters after S, so 15 becomes S0015.
            ch = "S" & New [String]("0"c, 4 - Len(ch)) & ch
            c1 = c1 + 1

            ixc = ix + (TblW) * 5
            ' Places the baseline half a text height below the row's middle so the text sits
            ' vertically centred in row c1.
            iyc = iy - TblH / 2 - Tsiz / 2 - TblH * c1
            Call MakeEntities.DrawText(New Point3d(ixc, iyc, 0), "4", TextHorizontalMode.TextRight, Tsiz, ch3, "note", 0, "0")
            ' The swatch spans the middle half of the row, inset by TblH/4 at the top and bottom.
            Call Draw_CellSolid(x1, y1 - c1 * TblH - TblH / 4, x2, y1 - (c1 + 1) * TblH + TblH / 4, 0, ch)
        Next i

    End Sub
#End Region

    ''' <summary>
    ''' Draws a four-column grid table of bands: the range label, MOUNT(2,J), MOUNT(1,J), and that
    ''' area's share of SUMPAREA, with a header row above and a total row below. With three bands
    ''' (UBound 2), it draws 6 horizontal lines bounding 5 rows, ending at iy - 5*TblH.
    ''' </summary>
    Private Sub Draw_Table(ByVal MOUNT(,) As Single, ByVal SUMPAREA As Single, ByVal tsiz As Single, ByVal ix As Double, ByVal iy As Double, ByVal TblH As Single, ByVal TblW As Single)
        Dim X1 As Single
        Dim Y1 As Single
        Dim X2 As Single
        Dim xc As Single
        Dim yc As Single
        Dim J As Integer
        Dim c1 As Integer
        Dim Zm1 As String
        Dim SUM As Single
        ' Sets the public DwgScale to 1 when it is zero, so this call changes the class state for
        ' later calls.
        If DwgScale = 0 Then DwgScale = 1
        Call Draw_TableHead(ix, iy, tsiz, TblH, TblW)



        X1 = ix
        X2 = ix + (TblW * 4)

        ' Needs UBound+4 horizontal lines: one header row, UBound+1 band rows and one total row.
        For J = 0 To UBound(MOUNT, 2) + 3
            Y1 = iy - (TblH * J)
            Call MakeEntities.DrawLine(New Point3d(X1, Y1, 0), New Point3d(X2, Y1, 0), "note", 0)
        Next
        yc = iy
        Y1 = iy - (TblH * (UBound(MOUNT, 2) + 3))


        ' Five vertical lines bound the four columns.
        For J = 0 To 4
            X2 = ix + (TblW * J)
            Call MakeEntities.DrawLine(New Point3d(X2, yc, 0), New Point3d(X2, Y1, 0), "note", 0)
        Next

        For J = 0 To UBound(MOUNT, 2)
            Zm1 = MOUNT(0, J) & "-" & MOUNT(0, J) + STPE
            c1 = J + 1
            yc = iy - (TblH / 2) - (tsiz / 2) - (TblH * c1)
            X1 = ix + (TblW / 2)

            Call MakeEntities.DrawText(New Point3d(X1, yc, 0), "4", TextHorizontalMode.TextRight, tsiz, Zm1, "note", 0, "0")


            Dim ch As String = MOUNT(2, J)
            X1 = ix + (TblW / 2) + (TblW * 1)
            Call MakeEntities.DrawText(New Point3d(X1, yc, 0), "4", TextHorizontalMode.TextRight, tsiz, ch, "note", 0, "0")

            X1 = ix + (TblW / 2) + (TblW * 2)
            Call MakeEntities.DrawText(New Point3d(X1, yc, 0), "4", TextHorizontalMode.TextRight, tsiz, CStr(MOUNT(1, J)), "note", 0, "0")

            X1 = ix + (TblW / 2) + (TblW * 3)
            ' The share is area over SUMPAREA times 100, formatted to two decimals; SUMPAREA is
            ' used as given.
            Call MakeEntities.DrawText(New Point3d(X1, yc, 0), "4", TextHorizontalMode.TextRight, tsiz, Format(MOUNT(1, J) / SUMPAREA * 100, "0.00") & "%", "note", 0, "0")
            SUM = SUM + MOUNT(2, J)
        Next
        ' After the loop c1 equals the last band's row, so adding 1 selects the total row.
        c1 = c1 + 1
        yc = iy - (TblH / 2) - (tsiz / 2) - (TblH * c1)
        X1 = ix + (TblW / 2)
        Call MakeEntities.DrawText(New Point3d(X1, yc, 0), "4", TextHorizontalMode.TextRight, tsiz, "합계", "note", 0, "0")


        X1 = ix + (TblW / 2) + (TblW * 1)
        Call MakeEntities.DrawText(New Point3d(X1, yc, 0), "4", TextHorizontalMode.TextRight, tsiz, CStr(SUM), "note", 0, "0")

        X1 = ix + (TblW / 2) + (TblW * 2)
        Call MakeEntities.DrawText(New Point3d(X1, yc, 0), "4", TextHorizontalMode.TextRight, tsiz, CStr(SUMPAREA), "note", 0, "0")

        X1 = ix + (TblW / 2) + (TblW * 3)
        ' The total share is written as a fixed 100.00% rather than summed from the rows.
        Call MakeEntities.DrawText(New Point3d(X1, yc, 0), "4", TextHorizontalMode.TextRight, tsiz, Format(100, "0.00") & "%", "note", 0, "0")

    End Sub

    ''' <summary>
    ''' Loads every lightweight polyline on layer sBoundary into Boundarys as a clockwise ring,
    ''' stores its box in BoundarysBox, and widens the overall boundary extents. It returns 0 only
    ''' when the selection fails; after an exception inside the loop it still returns 1, with
    ''' whatever was loaded before the error.
    ''' </summary>
    Private Function Read_Boundary() As Integer
        xmaxb = -10000000000.0
        ymaxb = -10000000000.0
        xminb = 10000000000.0
        yminb = 10000000000.0
        Dim i As Integer
        Dim J As Integer

        Dim edt As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim pso As New PromptSelectionOptions()

        Dim fList(0) As TypedValue
        ' Group code 8 filters the selection by layer name.
        fList(0) = New TypedValue(8, sBoundary)
        Dim filter As New SelectionFilter(fList)
        Dim psr As PromptSelectionResult = edt.SelectAll(filter)
        If psr.Status <> PromptStatus.OK Then Return 0

        Dim ss As SelectionSet = psr.Value
        Dim objectIds() As ObjectId = ss.GetObjectIds()

        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database

        Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim myT As Transaction = tm.StartTransaction()
        Try
            Dim ch As String
            Dim objId As ObjectId
            Dim e As Entity
            Dim Pline As Polyline
            Dim numofVerts As Short
            Dim iCnt As Integer
            Dim c As Integer
            Dim ipt As Point3d
            Dim xArr() As Double
            Dim yArr() As Double
            Dim bpt(,) As Double

            Boundarys = New Collection
            BoundarysBox = New Collection
            For Each objId In objectIds
                ' The third argument lets erased objects open too, so their geometry is read as
                ' well.
                e = CType(myT.GetObject(objId, OpenMode.ForRead, True), Entity)

                ch = e.GetType().Name.ToString

                Select Case ch
                    ' Matches the type name exactly, so only Polyline entities are loaded and
                    ' Polyline2d or Polyline3d are ignored.
                    Case "Polyline"
                        Pline = CType(e, Polyline)
                        numofVerts = Pline.NumberOfVertices
                        ' For an open polyline, the last vertex is dropped, since the ring is
                        ' closed by repeating the first vertex instead.
                        iCnt = If(Pline.Closed = True, numofVerts, numofVerts - 1)

                        ReDim xArr(iCnt - 1)
                        ReDim yArr(iCnt - 1)
                        For i = 0 To iCnt - 1
                            ipt = Pline.GetPoint3dAt(i)
                            xArr(i) = CType(ipt.X, Double)
                            yArr(i) = CType(ipt.Y, Double)
                        Next i
                        ' Normalises orientation: the coordinates are reversed whenever ClockWise
                        ' returns false for them.
                        If Not ClockWise(xArr, yArr, iCnt - 1) Then
                            Array.Reverse(xArr)
                            Array.Reverse(yArr)
                        End If
                        ' ReDim Preserve allocates a new array, so the array already added to
                        ' Boundarys for an earlier polyline is not overwritten in the loop below.
                        ReDim Preserve bpt(1, iCnt)

                        For i = 0 To iCnt - 1
                            bpt(0, i) = CDec(xArr(i))
                            bpt(1, i) = CDec(yArr(i))
                            If xArr(i) > xmaxb Then xmaxb = xArr(i)
                            If yArr(i) > ymaxb Then ymaxb = yArr(i)
                            If xArr(i) < xminb Then xminb = xArr(i)
                            If yArr(i) < yminb Then yminb = yArr(i)
                        Next i

                        ' Repeats the first vertex at index iCnt so the stored ring is explicitly
                        ' closed.
                        bpt(0, iCnt) = bpt(0, 0)
                        bpt(1, iCnt) = bpt(1, 0)
                        Boundarys.Add(bpt)

                        ' Sorting happens after the ring is copied into bpt, so only the box is
                        ' affected; after sorting, the first and last entries are the minimum and
                        ' maximum.
                        Array.Sort(xArr, 0, iCnt)
                        Array.Sort(yArr, 0, iCnt)
                        Dim iBx(3) As Double
                        iBx(0) = xArr(0) : iBx(1) = yArr(0)
                        iBx(2) = xArr(iCnt - 1) : iBx(3) = yArr(iCnt - 1)
                        BoundarysBox.Add(iBx)
                End Select


            Next objId
        Catch ex As Exception
            ' Aborts the read-only transaction and reports the error; Finally disposes the
            ' transaction on every path.
            MsgBox(ex.Message)
            myT.Abort()
        Finally
            myT.Dispose()
        End Try


        Return 1
    End Function

    ''' <summary>
    ''' Tests the point against each ring in Boundarys, treating an inSidePolygon code of 2 or more
    ''' as inside. It returns 1 only when exactly one ring contains the point, with that ring's
    ''' 1-based position in bd(1). It returns 0 when no ring contains the point, and also as soon as
    ''' a second containing ring is found, so bd needs at least three slots.
    ''' </summary>
    Private Function inBoundary(ByVal X As Double, ByVal Y As Double, ByRef bd() As Integer) As Integer
        Dim ch As Object
        Dim NumPts As Integer
        Dim i As Integer
        Dim NBd As Integer
        Dim p(1) As Double
        Dim io As Short
        NBd = 0
        For Each ch In Boundarys
            NumPts = UBound(ch, 2)
            i = i + 1
            inSidePolygon(ch, NumPts, X, Y, io)
            ' Reduces the code to 1 or 0, so it can be added to the count.
            If io >= 2 Then io = 1 Else io = 0
            If io Then
                NBd = NBd + io
                bd(NBd) = i
            End If
            ' An overlap with two rings is reported as 0, the same result as outside.
            If NBd = 2 Then Return 0
        Next
        Return NBd
    End Function

    ''' <summary>
    ''' Returns 1 when any stored ring vertex falls inside the box X1..X2 by Y1..Y2. Only rings
    ''' whose bounding box passes CompareBoxes are scanned, so a ring that crosses the box without a
    ''' vertex inside it gives 0.
    ''' </summary>
    Private Function inBoundaryInBox(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double) As Integer
        Dim ch As Object
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ch2 As Object
        Dim NumPts As Integer
        For Each ch In Boundarys
            NumPts = UBound(ch, 2)
            k = k + 1
            ' Boundarys and BoundarysBox are filled in the same order, so the 1-based counter k
            ' pairs each ring with its own box.
            ch2 = BoundarysBox(k)
            If CompareBoxes(X1, Y1, X2, Y2, ch2(0), ch2(1), ch2(2), ch2(3)) > 0 Then
                For i = 0 To NumPts
                    ' The x test is half-open (X2 excluded) while the y test includes both edges,
                    ' so a vertex on the right edge belongs to the next cell over.
                    If (X1 <= ch(0, i) And ch(0, i) < X2) And (Y1 <= ch(1, i) And ch(1, i) <= Y2) Then
                        Return 1
                    End If
                Next
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Writes the four column titles (height, grid, area, composition ratio) into the header row,
    ''' using the same column and vertical-centring offsets as Draw_Table's data rows.
    ''' </summary>
    Private Sub Draw_TableHead(ByVal ix As Object, ByVal iy As Object, ByVal Tsiz As Single, ByRef TblH As Single, ByRef TblW As Single)
        Dim tx1 As Single
        Dim ty1 As Single

        tx1 = ix + (TblW / 2)
        ty1 = iy - (TblH / 2) - (Tsiz / 2)
        Call MakeEntities.DrawText(New Point3d(tx1, ty1, 0), "4", TextHorizontalMode.TextRight, Tsiz, "높이", "note", 0, "0")
        tx1 = ix + (TblW / 2) + (TblW * 1)
        Call MakeEntities.DrawText(New Point3d(tx1, ty1, 0), "4", TextHorizontalMode.TextRight, Tsiz, "격자", "note", 0, "0")
        tx1 = ix + (TblW / 2) + (TblW * 2)
        Call MakeEntities.DrawText(New Point3d(tx1, ty1, 0), "4", TextHorizontalMode.TextRight, Tsiz, "면적", "note", 0, "0")
        tx1 = ix + (TblW / 2) + (TblW * 3)
        Call MakeEntities.DrawText(New Point3d(tx1, ty1, 0), "4", TextHorizontalMode.TextRight, Tsiz, "구성비", "note", 0, "0")
    End Sub

    ''' <summary>
    ''' Returns 1 when some vertex of PLS2 gets an inSidePolygon code of 3 or more against PLS1,
    ''' else 2 when some vertex of PLS1 does so against PLS2, else 0. PLS2 is checked first, so a
    ''' pair that meets both tests returns 1.
    ''' </summary>
    Private Function CompareBoundarys(ByVal PLS1 As Object, ByVal PLS2 As Object) As Integer
        Dim i As Integer
        Dim num As Integer
        Dim io As Short
        num = UBound(PLS2, 2)
        For i = 0 To num
            inSidePolygon(PLS1, UBound(PLS1, 2), PLS2(0, i), PLS2(1, i), io)
            If io >= 3 Then
                Return 1
            End If
        Next
        num = UBound(PLS1, 2)
        For i = 0 To num
            inSidePolygon(PLS2, UBound(PLS2, 2), PLS1(0, i), PLS1(1, i), io)
            If io >= 3 Then
                Return 2
            End If
        Next

        Return 0
    End Function
    ''' <summary>
    ''' Graphics object for the bitmap most recently created by DrawTriangleScale; the same object
    ''' is also returned to the caller.
    ''' </summary>
    Private gr As System.Drawing.Graphics

    ''' <summary>
    ''' Creates a new bitmap of Btwid by Bthgt pixels and maps the world rectangle x1..x2 by y1..y2
    ''' onto it. y2 is passed as the top, so when y2 &gt; y1 the y axis is flipped and larger y
    ''' values appear higher in the image.
    ''' </summary>
    Public Function DrawTriangleScale(ByRef bm As Bitmap, ByVal Btwid As Integer, ByVal Bthgt As Integer, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As System.Drawing.Graphics
        bm = New Bitmap(Btwid, Bthgt)
        gr = Graphics.FromImage(bm)
        SetScale(gr, Btwid, Bthgt, x1, x2, y2, y1)
        Return gr
    End Function

    Private Sub SetScale(ByVal gr As Graphics, _
        ByVal gr_width As Integer, ByVal gr_height As Integer, _
        ByVal left_x As Single, ByVal right_x As Single, _
        ByVal top_y As Single, ByVal bottom_y As Single)

        ' Resetting first keeps repeated calls from compounding. Both later transforms are
        ' prepended, so a point is translated first and then scaled: for a 200×100 bitmap with
        ' left 0, right 50, top 25 and bottom 0, the scales are 4 and -4, mapping (0,25) to pixel
        ' (0,0) and (50,0) to (200,100).
        gr.ResetTransform()
        Dim rect As RectangleF = gr.ClipBounds

        ' Scale the output to fit the region we will draw.
        gr.ScaleTransform( _
            gr_width / (right_x - left_x), _
            gr_height / (bottom_y - top_y))

        ' Translate so X = left_x maps to 0
        ' and Y = top_y maps to 0.
        gr.TranslateTransform(-left_x, -top_y)
    End Sub


    ''' <summary>
    ''' Draws the triangle's three edges in black through gr's current transform, so with a Graphics
    ''' from DrawTriangleScale the vertices are given in world coordinates.
    ''' </summary>
    Public Sub DrawTrianglePictureBox(ByVal gr As Graphics _
       , ByVal x1 As Single _
       , ByVal y1 As Single _
       , ByVal x2 As Single _
       , ByVal y2 As Single _
       , ByVal x3 As Single _
       , ByVal y3 As Single)


        gr.DrawLine(Pens.Black, x1, y1, x2, y2)
        gr.DrawLine(Pens.Black, x1, y1, x3, y3)
        gr.DrawLine(Pens.Black, x2, y2, x3, y3)
    End Sub
End Class
