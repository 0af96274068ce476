' Builds a triangulated terrain surface from drawing data and uses it for a preview bitmap,
' contour lines, 3D faces and elevation lookups. fn_MakeTriangle drives the main path:
' clsReadEntity fills Pointsc, Linesc and the bounds; CreatTriangle sizes and seeds the
' triangulation engine, inserts the segments as constraints and then the points; Save_Triangle
' writes both lists to a .tri text file; and a bitmap of the triangles is shown on frmSurface. The
' triangulation itself sits behind the Triangle_* calls, and the other methods query it by
' triangle index and node index. The contour, face and elevation methods exclude node indices 0 to
' 3. dwgscale serves both as a margin around the bounds and as the rounding step for contour start
' levels.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports ezLib

''' <summary>
''' Holds the input lists, their bounds and the drawing options; triangulation results are read back
''' through Triangle_* calls by index rather than stored in fields.
''' </summary>
Public Class TIN

    ''' <summary> 지형파일 이름 </summary>
    Public FileName As String
    ''' <summary> 입력 POINT 수 </summary>
    Public nPoints As Integer
    ''' <summary> 생성된 삼각구 수 </summary>
    Public nTriangles As Integer

    ''' <summary> 지형선형 </summary>
    Public Linesc As List(Of Double())
    ''' <summary> 지형절점 </summary>
    Public Pointsc As List(Of Double())
    ''' <summary> 지형 X최소값(오른쪽) </summary>
    Public xmin As Double
    ''' <summary> 지형 y최소값(하단) </summary>
    Public ymin As Double
    ''' <summary> 지형 z최소값 </summary>
    Public zmin As Double
    ''' <summary> 지형 x최대값(왼쪽) </summary>
    Public xmax As Double
    ''' <summary> 지형 y최대값(상단) </summary>
    Public ymax As Double
    ''' <summary> 지형 z최대값 </summary>
    Public zmax As Double
    ''' <summary> 도면 Scale  </summary>
    Public dwgscale As Integer
    ''' <summary>
    ''' Multiplied by dwgscale and passed as the last argument of Triangle_InitTin in CreatTriangle.
    ''' </summary>
    Public PRECISION As Single
    ''' <summary> 흐름선 옵션 </summary>
    Public BreakLine As Boolean

    ''' <summary>
    ''' Main and sub contour lines are created only while their flag is True; both flags start True.
    ''' </summary>
    Public bMainDraw As Boolean = True
    Public bSubDraw As Boolean = True
    ''' <summary> 레이어 이름 명령으로 설정한 선을 찾아 작은삼각형을 하나로 만들어 준다
    ''' 설정하지 않으면 디폴트 선 사용 </summary>
    Public sLayerName As String
    Public BreakLineLayerName As String
    ''' <summary>
    ''' Created by DrawTriangleScale and used by Draw_TrianglePicBox, so the two must run in that
    ''' order; fn_MakeTriangle disposes it and sets it to Nothing afterwards.
    ''' </summary>
    Private gr As System.Drawing.Graphics
    ''' <summary>
    ''' Shows progress while Tri_InsertNode adds points; CreatTriangle stops it at the end.
    ''' </summary>
    Private objProgress As Autodesk.AutoCAD.Runtime.ProgressMeter = New Autodesk.AutoCAD.Runtime.ProgressMeter

    Public Sub New()
        ' Chooses the engine build by process bitness: IntPtr.Size is 8 in a 64-bit process and 4
        ' in a 32-bit one. The instance goes into the shared TriModule.Delauny, so each new TIN
        ' replaces it for all users of TriModule.
        If IntPtr.Size > 4 Then
            TriModule.Delauny = New SDI_NET.FlateForm64
        Else
            TriModule.Delauny = New SDI_NET.FlateForm32
        End If

    End Sub

    ''' <summary>
    ''' 지형경계를 만들고 폐합된 경계선을 구한다.  끝점이 동일하게 닫혀야 한다.
    ''' 절점은 점 Entity나 Face로 구성되어야 한다.
    ''' </summary>
    Public Sub fn_MakeTriangle()
        Dim read As New clsReadEntity
        Dim DwgNAme As String
        Dim LayerName1 As String
        ' DWGNAME and DWGPREFIX are read as system variables; the prefix is the drawing's folder,
        ' so the .tri file is written beside the drawing.
        DwgNAme = Acad_Draw.CreateEntities.MakeEntities.GetVar("DWGNAME")
        LayerName1 = Acad_Draw.CreateEntities.MakeEntities.GetVar("DWGPREFIX")
        If DwgNAme = "" Then Return
        Dim sFileNm As String
        ' Drops the last four characters, the extension, so prefix P with site.dwg gives P
        ' followed by site.
        sFileNm = LayerName1 & Left(DwgNAme, Len(DwgNAme) - 4)

        Pointsc = New List(Of Double())
        Linesc = New List(Of Double())
        ' The reader receives the new empty lists, and after Read_DwgData its lists are taken
        ' back, so it may fill them in place or replace them.
        read.Pointsc = Pointsc
        read.Linesc = Linesc

        read.DwgScale = dwgscale
        read.Read_DwgData(sLayerName)
        Linesc = read.Linesc
        Pointsc = read.Pointsc

        ' These bounds feed the TIN margin, the .tri header and the preview scale.
        xmax = read.xmax 'xmax
        ymax = read.ymax 'ymax
        xmin = read.xmin 'xmin
        ymin = read.ymin ' ymin
        zmin = read.Zmin : zmax = read.Zmax


        ' Needs Pointsc, Linesc, the bounds, dwgscale and PRECISION set above; it also sets
        ' nPoints and nTriangles, which are used next.
        CreatTriangle()

        ' Save_Triangle strips the four-character extension again and re-adds .tri, so passing
        ' sFileNm & ".tri" yields sFileNm.tri.
        Save_Triangle(sFileNm & ".tri", nPoints, nTriangles)

        Dim Bm As System.Drawing.Bitmap
        Dim frm As New frmSurface
        frm.Show()
        ' Creates Bm at the picture box client size and points gr at it. The terrain bounds are
        ' mapped onto the pixels, with ymax and ymin passed as top and bottom so that north is up.
        DrawTriangleScale(Bm, frm.Picture1.ClientSize.Width, frm.Picture1.ClientSize.Height, CSng(xmin), CSng(ymin), CSng(xmax), CSng(ymax))
        Draw_TrianglePicBox(nTriangles)
        ' gr is released before Bm is handed to the picture box; Bm itself stays in use.
        gr.Dispose() : gr = Nothing

        frm.Picture1.Image = Bm

        ' The input lists are dropped here, so Save_Triangle, Triangle_Setup and Tri_InsertNode
        ' cannot run again until the lists are filled anew.
        Linesc = Nothing : Pointsc = Nothing
        ' The check runs after triangulation and saving, so a negative bound only produces a
        ' warning.
        If xmin < 0 Or ymin < 0 Then
            MsgBox("좌표값이 음수가 있습니다")
        End If

        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' 지형파일로부터 입력된 좌표의 Z값을 구한다.
    ''' 호출시 스텝을 지정하면 비슷한 좌표 계산시 처리 속도 빠르게 지원
    ''' </summary>
    Function ReadElve(ByVal xx As Double, ByVal yy As Double, ByRef zz As Double) As Integer

        Return Tri_LocatePointElv(xx, yy, zz)

    End Function
    ''' <summary>
    ''' 입력좌표가 속한 삼각망에서 Z값을 계산한다
    ''' </summary>
    ''' <returns>0:실패  1:정상</returns>
    Public Function Tri_LocatePointElv(ByVal inX As Double, ByVal inY As Double, ByRef zz As Double) As Integer
        Dim x As Double = inX
        Dim y As Double = inY
        ' Coordinates are held as Single here, so they are rounded to single precision before
        ' interpolation; Tri_LocateClosest keeps Double.
        Dim X1, Y1, Z1, x2, Y2, Z2, X3, Y3, Z3 As Single

        Dim basetri As Long, trinum As Long
        ' basetri receives the triangle found for (x, y); its three node indices are then fetched.
        trinum = Triangle_LocateClosest(x, y, basetri)
        Dim t1 As Long, t2 As Long, t3 As Long
        Dim n4 As Long, n7 As Long, n8 As Long
        Triangle_TrianglePoint(basetri, t1, t2, t3, n4, n7, n8)

        Dim xx As Double, yy As Double, zt As Double

        Triangle_Nodecoord(t1, xx, yy, zt)
        X1 = xx : Y1 = yy : Z1 = zt
        Triangle_Nodecoord(t2, xx, yy, zt)
        x2 = xx : Y2 = yy : Z2 = zt
        Triangle_Nodecoord(t3, xx, yy, zt)
        X3 = xx : Y3 = yy : Z3 = zt
        ' Node indices below 4 are rejected after their coordinates have been read; zz is not
        ' touched on this path.
        If t1 < 4 OrElse t2 < 4 OrElse t3 < 4 Then
            Return 0
        End If
        ' Interpolates the elevation at (inX, inY) from the three corners into zz; 1 is returned
        ' once the triangle passes the index test, whatever trinum holds.
        trinum = Triangle_CalcTriInsertElev(X1, Y1, Z1, x2, Y2, Z2, X3, Y3, Z3, inX, inY, zz)
        Return 1
    End Function

    Public Sub Save_Triangle(ByVal fl As String, ByVal nNode As Long, ByVal nTri As Long)

        ' FreeFile gives an unused file number for the VB file functions below.
        Dim int_file As Integer = FreeFile()
        ' Removes the last four characters and then appends .tri, so any four-character extension
        ' is replaced.
        fl = Left(fl, Len(fl) - 4)

        Dim SAV_FILE As String
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim x1 As Double
        Dim Y1 As Double
        Dim Z1 As Double


        SAV_FILE = fl & ".tri"
        FileOpen(int_file, SAV_FILE, Microsoft.VisualBasic.OpenMode.Output)
        ' Layout: a V1.4 line, a counts line, a bounds line, one x,y,z line per point, then one
        ' six-value line per segment; WriteLine separates the values with commas.
        PrintLine(int_file, "V1.4")
        ' The first count is the caller's nNode, followed by the segment count and the point count
        ' taken from the lists.
        WriteLine(int_file, nNode, Linesc.Count, Pointsc.Count)
        WriteLine(int_file, xmin, ymin, xmax, ymax, zmin, zmax)

        ' Each point array holds at least x, y and z in entries 0 to 2.
        For Each ptnt As Object In Pointsc
            System.Windows.Forms.Application.DoEvents()
            x = ptnt(0) : y = ptnt(1) : z = ptnt(2)
            WriteLine(int_file, x, y, z)
        Next


        For Each ptnt1 As Object In Linesc
            System.Windows.Forms.Application.DoEvents()
            x = ptnt1(0)
            y = ptnt1(1)
            z = ptnt1(2)
            x1 = ptnt1(3)
            Y1 = ptnt1(4)
            Z1 = ptnt1(5)
            WriteLine(int_file, x, y, z, x1, Y1, Z1)
        Next
        ' FileClose with no argument closes every file opened with FileOpen, not only int_file.
        FileClose()
    End Sub


    ''' <summary>
    ''' Its results are the new bitmap in Bm, passed back ByRef, and the gr field; callers use
    ''' those.
    ''' </summary>
    Public Function DrawTriangleScale(ByRef Bm As System.Drawing.Bitmap, ByVal Btwid As Integer, ByVal Bthgt As Integer, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As System.Drawing.Graphics

        System.Windows.Forms.Application.DoEvents()

        Bm = New Bitmap(Btwid, Bthgt)
        gr = Graphics.FromImage(Bm)

        ' Arguments are passed as left x1, right x2, top y2 and bottom y1, so the larger y maps to
        ' the top row.
        Me.SetScale(gr, Btwid, Bthgt, x1, x2, y2, y1)

    End Function

    Public Sub Draw_TrianglePicBox(ByVal nTri As Long)
        Dim itri As Long = 0
        Dim t1 As Long, t2 As Long, t3 As Long
        Dim n4 As Integer, n7 As Integer, n8 As Integer

        Dim x1 As Double, y1 As Double, z1 As Double, x2 As Double, Y2 As Double, Z2 As Double, X3 As Double, Y3 As Double, Z3 As Double

        ' Draws every triangle from index 0 to nTri - 1 in black, with no node index test; gr must
        ' already have been set by DrawTriangleScale.
        While itri < nTri
            Triangle_TrianglePoint(itri, t1, t2, t3, n4, n7, n8)
            Triangle_Nodecoord(t1, x1, y1, z1)
            Triangle_Nodecoord(t2, x2, Y2, Z2)
            Triangle_Nodecoord(t3, X3, Y3, Z3)
            ' Double coordinates narrow to Single for GDI+, and the transform in gr maps them to
            ' pixels.
            Me.DrawTrianglePictureBox(gr, x1, y1, x2, Y2, X3, Y3)
            itri += 1
        End While

    End Sub
    Public Sub Draw_Contour(ByVal nTri As Long, ByVal EL As Integer, ByVal MainLine As String, ByVal SubLine As String)
        Dim itri As Long = 0
        Dim t1 As Long, t2 As Long, t3 As Long
        Dim n4 As Long, n7 As Long, n8 As Long
        Dim Z1 As Double
        Dim x As Double
        Dim y As Double
        Dim x1 As Double
        Dim Y1 As Double
        Dim z2 As Double
        Dim x2 As Double
        Dim Y2 As Double
        Dim z3 As Double
        ' Visits each triangle index; EL is the contour interval and is passed on to
        ' DrawContourLine.
        While itri < nTri
            Triangle_TrianglePoint(itri, t1, t2, t3, n4, n7, n8)
            ' Skips any triangle that uses a node index from 0 to 3; only triangles whose indices
            ' are all 4 or more reach the Else branch.
            If Not ((t1 <> 0) AndAlso (t2 <> 0) AndAlso (t3 <> 0) AndAlso (t1 <> 1) AndAlso (t2 <> 1) AndAlso (t3 <> 1) AndAlso (t1 <> 2) AndAlso (t2 <> 2) AndAlso (t3 <> 2) AndAlso (t1 <> 3) AndAlso (t2 <> 3)) OrElse (t3 = 3) Then
            Else
                Triangle_Nodecoord(t1, x, y, Z1)
                Triangle_Nodecoord(t2, x1, Y1, z2)
                Triangle_Nodecoord(t3, x2, Y2, z3)
                ' Flat triangles are skipped here, so only sloped triangles reach DrawContourLine.
                If (Z1 = z2) And (z2 = z3) And (z3 = Z1) Then
                Else
                    Me.DrawContourLine(x, y, Z1, x1, Y1, z2, x2, Y2, z3, EL, MainLine, SubLine)
                End If
            End If
            itri += 1
        End While

    End Sub

    ''' <summary>
    ''' Draws the three edges as plain lines in gr's current transform.
    ''' </summary>
    Public Sub DrawTrianglePictureBox(ByVal gr As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single)
        gr.DrawLine(System.Drawing.Pens.Black, x1, y1, x2, y2)
        gr.DrawLine(System.Drawing.Pens.Black, x1, y1, x3, y3)
        gr.DrawLine(System.Drawing.Pens.Black, x2, y2, x3, y3)
    End Sub

    Public Sub DrawContourLine(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal z3 As Double, ByVal EL As Integer, ByVal MainLine As String, ByVal SubLine As String)
        Dim p0x, p0y, p0z, p1x, p1y, p1z As Single

        Dim LineName As String
        Try
            Dim zzmax As Single, zzmin As Single
            Dim el1 As Single, i1 As Integer
            zzmax = Math.Max(Math.Max(z1, z2), z3)
            zzmin = Math.Min(Math.Min(z1, z2), z3)
            ' Rounds zzmin to the nearest multiple of dwgscale: 12.6 with dwgscale 5 gives
            ' Int(2.52 + 0.5) * 5 = 15.
            Dim zminLevel As Integer = Int(zzmin / dwgscale + 0.5) * dwgscale
            Dim l_exit As Boolean
            ' A flat triangle whose height is already such a multiple is drawn whole, as three
            ' edges at that level, and the method then returns.
            If (zzmin = zzmax) And (zminLevel = zzmin) Then
                el1 = zzmin
                ' A level that is a multiple of five intervals becomes a main line: with EL 2,
                ' levels 10 and 20 are main and 12 is a sub line.
                If (el1 Mod (EL * 5) = 0) Then
                    LineName = MainLine
                Else
                    LineName = SubLine
                End If
                l_exit = False
                ' l_exit here means the outline is drawn; it is set when the chosen line type is
                ' enabled.
                If LineName = MainLine And bMainDraw Then l_exit = True
                If LineName = SubLine And bSubDraw Then l_exit = True
                If l_exit Then
                    Acad_Draw.CreateEntities.MakeEntities.DrawLine(New Autodesk.AutoCAD.Geometry.Point3d(x1, y1, zminLevel), New Autodesk.AutoCAD.Geometry.Point3d(x2, y2, zminLevel), LineName, 0)
                    Acad_Draw.CreateEntities.MakeEntities.DrawLine(New Autodesk.AutoCAD.Geometry.Point3d(x2, y2, zminLevel), New Autodesk.AutoCAD.Geometry.Point3d(x3, y3, zminLevel), LineName, 0)
                    Acad_Draw.CreateEntities.MakeEntities.DrawLine(New Autodesk.AutoCAD.Geometry.Point3d(x3, y3, zminLevel), New Autodesk.AutoCAD.Geometry.Point3d(x1, y1, zminLevel), LineName, 0)
                End If
                Return
            End If
            i1 = Int(zzmin / dwgscale) * dwgscale
            ' The start level is rounded down to a multiple, so it lies at or below zzmin.
            ' Example: zzmin 12.6 with dwgscale 5 starts at 10. Levels below zzmin give
            ' 0 from ContourFace. EL must be greater than 0 for the loop to advance.
            For el1 = i1 To zzmax Step EL
                ' Only a return of 2 yields a segment; 0 and -1 both skip the level. With i1 10,
                ' zzmax 14.2 and EL 2, the levels tried are 10, 12 and 14.
                If ContourFace(el1, x1, y1, z1, x2, y2, z2, x3, y3, z3, p0x, p0y, p0z, p1x, p1y, p1z) > 0 Then
                    If (el1 Mod (EL * 5) = 0) Then
                        LineName = MainLine
                    Else
                        LineName = SubLine
                    End If
                    If LineName = MainLine And bMainDraw Then Acad_Draw.CreateEntities.MakeEntities.DrawLine(New Autodesk.AutoCAD.Geometry.Point3d(p0x, p0y, p0z), New Autodesk.AutoCAD.Geometry.Point3d(p1x, p1y, p1z), LineName, 0)
                    If LineName = SubLine And bSubDraw Then Acad_Draw.CreateEntities.MakeEntities.DrawLine(New Autodesk.AutoCAD.Geometry.Point3d(p0x, p0y, p0z), New Autodesk.AutoCAD.Geometry.Point3d(p1x, p1y, p1z), LineName, 0)

                End If
            Next
        Catch ex As System.Exception
            ' An exception ends the level loop for this triangle and is shown in a message box;
            ' Draw_Contour then goes on to the next triangle.
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub DrawContourinterpolation(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal z3 As Double, ByVal EL As Integer, ByVal MainLine As String, ByVal SubLine As String)
        Dim p0x, p0y, p0z, p1x, p1y, p1z As Single

        Dim LineName As String
        ' Extended data: 1001 names the registered application, followed by a 1071 integer and two
        ' 1040 reals, all zero. The same buffer is attached to every line this call draws.
        Dim XD As ResultBuffer = New ResultBuffer(New TypedValue(1001, "_EZAUTOELE"), New TypedValue(1071, 0), New TypedValue(1040, 0), New TypedValue(1040, 0))


        Try
            Dim zzmax As Double, zzmin As Double
            Dim el1 As Double, i1 As Integer
            zzmax = Math.Max(Math.Max(z1, z2), z3)
            zzmin = Math.Min(Math.Min(z1, z2), z3)
            Dim zminLevel As Integer = Int(zzmin / dwgscale + 0.5) * dwgscale
            Dim l_exit As Boolean
            If (zzmin = zzmax) And (zminLevel = zzmin) Then
                el1 = zzmin
                If (el1 Mod (EL * 5) = 0) Then
                    LineName = MainLine
                Else
                    LineName = SubLine
                End If
                l_exit = False
                If LineName = MainLine And bMainDraw Then l_exit = True
                If LineName = SubLine And bSubDraw Then l_exit = True
                If l_exit Then
                    Acad_Draw.CreateEntities.MakeEntities.DrawLine(New Autodesk.AutoCAD.Geometry.Point3d(x1, y1, zminLevel), New Autodesk.AutoCAD.Geometry.Point3d(x2, y2, zminLevel), LineName, 0)
                    Acad_Draw.CreateEntities.MakeEntities.DrawLine(New Autodesk.AutoCAD.Geometry.Point3d(x2, y2, zminLevel), New Autodesk.AutoCAD.Geometry.Point3d(x3, y3, zminLevel), LineName, 0)
                    Acad_Draw.CreateEntities.MakeEntities.DrawLine(New Autodesk.AutoCAD.Geometry.Point3d(x3, y3, zminLevel), New Autodesk.AutoCAD.Geometry.Point3d(x1, y1, zminLevel), LineName, 0)
                End If
                Return
            End If
            i1 = Int(zzmin / dwgscale) * dwgscale
            For el1 = i1 To zzmax Step EL
                ' Levels equal to a vertex height are skipped: with heights 10, 13 and 14,
                ' dwgscale 5 and EL 1, levels 10, 13 and 14 are skipped and only 11 and 12 are
                ' cut.
                If (el1 <> z1) And (el1 <> z2) And (el1 <> z3) Then
                    If ContourFace(el1, x1, y1, z1, x2, y2, z2, x3, y3, z3, p0x, p0y, p0z, p1x, p1y, p1z) > 0 Then
                        If (el1 Mod (EL * 5) = 0) Then
                            LineName = MainLine
                        Else
                            LineName = SubLine
                        End If
                        ' One combined test decides whether to draw, and the new line's ObjectId
                        ' then receives the extended data.
                        If (LineName = MainLine And bMainDraw) Or (LineName = SubLine And bSubDraw) Then
                            Dim nid As ObjectId = Acad_Draw.CreateEntities.MakeEntities.DrawLine(New Autodesk.AutoCAD.Geometry.Point3d(p0x, p0y, p0z), New Autodesk.AutoCAD.Geometry.Point3d(p1x, p1y, p1z), LineName, 0)
                            AcadUtility.Xdata(nid, XD)
                        End If

                    End If

                End If
            Next
        Catch ex As System.Exception
            MsgBox(ex.Message)
        Finally
            ' The buffer is disposed once, after all lines are drawn, also when an exception
            ' occurred.
            XD.Dispose()
        End Try
    End Sub

    Private Sub SetScale(ByVal gr As Graphics, ByVal gr_width As Integer, ByVal gr_height As Integer, ByVal left_x As Single, ByVal right_x As Single, ByVal top_y As Single, ByVal bottom_y As Single)
        gr.ResetTransform()
        Dim rect As RectangleF = gr.ClipBounds
        ' Example: width 400 over x 100 to 300 gives factor 2; height 300 with top y 150 and
        ' bottom y 0 gives -2, so y is flipped.
        gr.ScaleTransform(gr_width / (right_x - left_x), gr_height / (bottom_y - top_y))
        ' TranslateTransform prepends by default, so points shift by -left_x and -top_y before
        ' scaling: x 200 maps to (200 - 100) * 2 = 200, y 150 maps to row 0 and y 0 to row 300.
        gr.TranslateTransform(-left_x, -top_y)
    End Sub

    ''' <summary>
    ''' Finds where the plane z = level cuts the triangle. Returns 0 when all nodes are strictly
    ''' above or below it, 2 with the segment ends in p1 and p2, and -1 when no node is alone on its
    ''' side, for example one node on the level with the other two above it, or all three on it.
    ''' </summary>
    Private Function ContourFace(ByVal level As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal z3 As Double, ByRef p1x As Double, ByRef p1y As Double, ByRef p1z As Double, ByRef p2x As Double, ByRef p2y As Double, ByRef p2z As Double) As Integer
        ' Heights relative to the contour level.
        Dim z_1 As Double = z1 - level
        Dim z_2 As Double = z2 - level
        Dim z_3 As Double = z3 - level

        ' See if all three points are on the same side of the level.
        If (z_1 > 0) AndAlso (z_2 > 0) AndAlso (z_3 > 0) Then Return 0
        ' The comparisons are strict, so a node lying exactly on the level lets the triangle
        ' through to the cases below.
        If (z_1 < 0) AndAlso (z_2 < 0) AndAlso (z_3 < 0) Then Return 0

        ' See if node 0 is on its own on one side.
        If z_1 <> 0 AndAlso Math.Sign(z_1) <> Math.Sign(z_2) AndAlso Math.Sign(z_1) <> Math.Sign(z_3) Then
            ' The first point is on its own.
            p1x = x1 - (z_1 * (x3 - x1) / (z_3 - z_1))
            ' Each coordinate moves from node 1 toward node 3 by the fraction z_1 / (z_1 - z_3):
            ' z1 10, z3 14 and level 12 give z_1 -2, z_3 2 and fraction 0.5, the midpoint, and p1z
            ' becomes 12.
            p1y = y1 - (z_1 * (y3 - y1) / (z_3 - z_1))
            p1z = z1 - (z_1 * (z3 - z1) / (z_3 - z_1))

            ' The second end lies on edge 1 to 2. If node 2 sits on the level, z_2 is 0 and the
            ' fraction is 1, so the end is node 2 itself; if both other nodes are on the level,
            ' the segment is the opposite edge.
            p2x = x1 - (z_1 * (x2 - x1) / (z_2 - z_1))
            p2y = y1 - (z_1 * (y2 - y1) / (z_2 - z_1))
            p2z = z1 - (z_1 * (z2 - z1) / (z_2 - z_1))

            ' The lone node has a nonzero height whose sign differs from both others, which keeps
            ' the divisors z_3 - z_1 and z_2 - z_1 nonzero.
            Return 2
        End If

        ' See if node 1 is on its own on one side.
        If z_2 <> 0 AndAlso Math.Sign(z_2) <> Math.Sign(z_1) AndAlso Math.Sign(z_2) <> Math.Sign(z_3) Then
            ' The second point is on its own.
            p1x = x2 - (z_2 * (x3 - x2) / (z_3 - z_2))
            ' Same interpolation starting from node 2, toward node 3 and then toward node 1.
            p1y = y2 - (z_2 * (y3 - y2) / (z_3 - z_2))
            p1z = z2 - (z_2 * (z3 - z2) / (z_3 - z_2))

            p2x = x2 - (z_2 * (x1 - x2) / (z_1 - z_2))
            p2y = y2 - (z_2 * (y1 - y2) / (z_1 - z_2))
            p2z = z2 - (z_2 * (z1 - z2) / (z_1 - z_2))

            Return 2
        End If

        ' See if node2 is on its own on one side.
        If (z_3 <> 0) AndAlso Math.Sign(z_3) <> Math.Sign(z_1) AndAlso Math.Sign(z_3) <> Math.Sign(z_2) Then
            ' The third point is on its own.

            p1x = x3 - (z_3 * (x1 - x3) / (z_1 - z_3))
            ' Same interpolation starting from node 3, toward node 1 and then toward node 2.
            p1y = y3 - (z_3 * (y1 - y3) / (z_1 - z_3))
            p1z = z3 - (z_3 * (z1 - z3) / (z_1 - z_3))

            p2x = x3 - (z_3 * (x2 - x3) / (z_2 - z_3))
            p2y = y3 - (z_3 * (y2 - y3) / (z_2 - z_3))
            p2z = z3 - (z_3 * (z2 - z3) / (z_2 - z_3))

            Return 2
        End If

        ' There's nothing to see here. Move on.
        Return -1
    End Function


    Public Sub CreatTriangle()
        Dim tri As Integer
        Try
            Triangle_Setup()
            ' Bounds widen by dwgscale on each side, so xmin 1000 with dwgscale 5 gives 995;
            ' PRECISION is scaled by dwgscale as well.
            tri = Triangle_InitTin(xmin - dwgscale, ymin - dwgscale, xmax + dwgscale, ymax + dwgscale, PRECISION * dwgscale)
            ' Segments are inserted before the points.
            Tri_InsertConstraint(Linesc)    ' 외곽선, 용수지선 입력

            ' A 0 from Tri_InsertNode would skip Triangle_Collection and leave nPoints and
            ' nTriangles with their previous values.
            If Tri_InsertNode() = 0 Then Exit Try

            tri = Triangle_Collection()
            ' These counts are read from the engine after Triangle_Collection; nTriangles bounds
            ' the index loops in the drawing methods.
            nPoints = Triangle_GetPointCount()
            nTriangles = Triangle_GetTriangleCount()
        Finally

        End Try
        objProgress.Stop()
    End Sub

    Public Sub Triangle_Setup()

        Dim nEdge As Long
        Dim nPoint As Long
        Dim nSize As Long
        '* 외곽선과 선형자료의 수로 배열의 크기를 설정한다
        nEdge = Linesc.Count
        nPoint = Pointsc.Count
        ' Capacity is twice the segment count plus the point count, so 10 segments and 90 points
        ' request 200.
        nSize = Triangle_Set((nEdge + nPoint) * 2)
        '## 이외의 수치는 Tri_Setup하고는 관계가 없는 값이다.
    End Sub


    Private Function Tri_InsertNode() As Integer
        Dim tri As Integer, x As Double, y As Double, z As Double
        Try
            ' The limit equals the point count, and the meter advances once per point.
            objProgress.SetLimit(Pointsc.Count)
            objProgress.Start("삼각망 처리")
            Dim nCnt As Integer = Pointsc.Count
            For Each s As Object In Pointsc
                objProgress.MeterProgress()
                ' DoEvents keeps the window responsive during long insert runs.
                System.Windows.Forms.Application.DoEvents()
                x = s(0)
                y = s(1)
                z = s(2)
                tri = Triangle_InsertNode(x, y, z)
            Next
            objProgress.Stop()
            objProgress.Start("삼각망 처리")
            objProgress.SetLimit(Linesc.Count)
            nCnt = Linesc.Count
            Dim nI As Integer = 0

            objProgress.Stop()
        Finally

        End Try
        ' Returns 1 whenever the loop completes; exceptions are not caught here and reach the
        ' caller.
        Return 1
    End Function
    ''' <summary>
    ''' The parameter shadows the Linesc field. Each entry holds the start x, y, z in entries 0 to 2
    ''' and the end x, y, z in entries 3 to 5.
    ''' </summary>
    Public Sub Tri_InsertConstraint(ByVal Linesc As List(Of Double()))
        Dim p1x, p1y, p1z, p2x, p2y, p2z As Double
        Dim tri As Integer
        Dim nCnt As Integer = Linesc.Count
        pm.SetLimit(Linesc.Count)
        pm.Start("삼각망 처리")
        For Each s As Object In Linesc
            pm.MeterProgress()
            p1x = s(0)
            p1y = s(1)
            p1z = s(2)
            p2x = s(3)
            p2y = s(4)
            p2z = s(5)
            tri = Triangle_InsertConstraint(p1x, p1y, p1z, p2x, p2y, p2z)
        Next
        pm.Stop()
    End Sub
    Public Sub Tri_InsertConstraintByRef(ByVal Linesc As Collection)
        Dim L_Edge As Edges
        Dim tri As Integer
        Dim nCnt As Integer = Linesc.Count
        pm.SetLimit(Linesc.Count)
        pm.Start("삼각망 처리")
        Dim p1 As Double, p2 As Double, p3 As Double, p4 As Double, p5 As Double, p6 As Double
        ' Each item must be an Edges value whose node1 and node2 indices already exist in the
        ' triangulation. The constraint is added by index, and a line is drawn from node1's x, y
        ' to node2's x, y.
        For Each L_Edge In Linesc
            pm.MeterProgress()
            tri = Triangle_InsertConstraintByRef(L_Edge.node1, L_Edge.node2)
            Triangle_Nodecoord(L_Edge.node1, p1, p2, p3)
            Triangle_Nodecoord(L_Edge.node2, p4, p5, p6)
            Acad_Draw.CreateEntities.MakeEntities.DrawLine(p1, p2, p4, p5, 1, "0")
        Next
        pm.Stop()
    End Sub


    Public Function ReadElve(ByVal stp As Single, ByVal xx As Double, ByVal yy As Double, ByRef zz As Double) As Integer

        ' The stp argument does not affect the result; this overload passes Tri_LocateClosest's 0
        ' or 1 straight through.
        If Tri_LocateClosest(xx, yy, zz) = 0 Then
            Return 0
        End If
        Return 1
    End Function


    Public Function Tri_DeleteTin() As Integer
        Dim nChk As Integer

        ' Passes the engine's Triangle_DeleteTin result back unchanged.
        nChk = Triangle_DeleteTin
        Return nChk
    End Function

    Public Sub Draw_TriangleAcad(ByVal nTri As Long)
        Dim itri As Long
        Dim t1 As Long, t2 As Long, t3 As Long
        Dim n4 As Integer, n7 As Integer, n8 As Integer

        Dim x1 As Double, y1 As Double, z1 As Double, x2 As Double, Y2 As Double, Z2 As Double, X3 As Double, Y3 As Double, Z3 As Double

        pm.SetLimit(nTri)
        pm.Start("TIN Draw")
        ' Creates the Tin and TinNo layers and runs EraseEntities for 3DFACE on TIN before any
        ' faces are drawn.
        Acad_Draw.CreateEntities.MakeEntities.CreateNewLayer("Tin", 8)
        Acad_Draw.CreateEntities.MakeEntities.CreateNewLayer("TinNo", 8)
        Call AcadUtility.EraseEntities("3DFACE", "TIN")
        itri = 0
        While itri < nTri
            Triangle_TrianglePoint(itri, t1, t2, t3, n4, n7, n8)
            ' Same node index test as Draw_Contour, so triangles that use nodes 0 to 3 are not
            ' drawn.
            If Not ((t1 <> 0) AndAlso (t2 <> 0) AndAlso (t3 <> 0) AndAlso (t1 <> 1) AndAlso (t2 <> 1) AndAlso (t3 <> 1) AndAlso (t1 <> 2) AndAlso (t2 <> 2) AndAlso (t3 <> 2) AndAlso (t1 <> 3) AndAlso (t2 <> 3)) OrElse (t3 = 3) Then
            Else
                Triangle_Nodecoord(t1, x1, y1, z1)
                Triangle_Nodecoord(t2, x2, Y2, Z2)
                Triangle_Nodecoord(t3, X3, Y3, Z3)
                ' Faces keep each node's real z, unlike the flat preview bitmap.
                Acad_Draw.CreateEntities.MakeEntities.Draw3DFace(New Point3d(x1, y1, z1), New Point3d(x2, Y2, Z2), New Point3d(X3, Y3, Z3), "TIN", 0)
            End If
            itri = itri + 1
            pm.MeterProgress()
        End While
        pm.Stop()
    End Sub
    ''' <summary>
    ''' 입력좌표에서 가장가까운 삼각망을 찾아 Z값을 계산한다
    ''' </summary>
    ''' <returns>0:실패  1:정상</returns>
    Public Function Tri_LocateClosest(ByVal inX As Double, ByVal inY As Double, ByRef outZ As Double) As Integer

        Dim x As Double = inX
        Dim y As Double = inY
        Dim basetri As Long, trinum As Long
        trinum = Triangle_LocateClosest(x, y, basetri)

        Dim t1 As Long, t2 As Long, t3 As Long
        Dim n4 As Long, n7 As Long, n8 As Long
        Triangle_TrianglePoint(basetri, t1, t2, t3, n4, n7, n8)

        Dim x1, y1, z1, x2, y2, z2, x3, y3, z3 As Double
        Dim xt As Double, yt As Double, zt As Double
        Dim zOut As Double

        ' The index test runs before any coordinates are read, and the coordinates stay Double
        ' throughout.
        If Not ((t1 <> 0) AndAlso (t2 <> 0) AndAlso (t3 <> 0) AndAlso (t1 <> 1) AndAlso (t2 <> 1) AndAlso (t3 <> 1) AndAlso (t1 <> 2) AndAlso (t2 <> 2) AndAlso (t3 <> 2) AndAlso (t1 <> 3) AndAlso (t2 <> 3)) OrElse (t3 = 3) Then
            Return 0
        End If


        Triangle_Nodecoord(t1, xt, yt, zt)
        x1 = xt : y1 = yt : z1 = zt
        Triangle_Nodecoord(t2, xt, yt, zt)
        x2 = xt : y2 = yt : z2 = zt
        Triangle_Nodecoord(t3, xt, yt, zt)
        x3 = xt : y3 = yt : z3 = zt

        ' zOut is copied to outZ only after interpolation, so outZ is left untouched when 0 is
        ' returned.
        trinum = Triangle_CalcTriInsertElev(x1, y1, z1, x2, y2, z2, x3, y3, z3, inX, inY, zOut)
        outZ = zOut
        Return 1
    End Function

End Class
