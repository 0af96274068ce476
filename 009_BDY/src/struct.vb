' Converts between a plain P3 point class and the AutoCAD geometry types to do 2D and 3D point
' work: polar offsets, distances, angles, tolerance checks and line intersection. It also declares
' the class tree that the rest of the program fills in. Fields declared As New are created with
' their owner, so one new str_List also builds its str_Top, str_List_Top, str_TopLink and
' struct_new14u, along with that struct's Edges list. Fields declared without New start as Nothing
' and must be assigned before use. The copy helpers rebind references instead of cloning, so the
' caller and the source end up sharing the same objects.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports BDY.Generic
Public Module [struct]
#Region "struct"
    Public Sub acutPrintf(s As String)
    End Sub
    Public Function acdbEntLast(a As Object) As Integer
    End Function
    Public Function square(a1 As Double) As Double
        Return a1 * a1
    End Function

    ''' <summary>
    ''' Places a point dist units along +X from pt, then rotates it by angle radians about pt, which
    ''' gives pt plus dist times (cos angle, sin angle). For example, pt (1,1), angle π/2 and dist 2
    ''' give (1,3). Only X and Y of pt3 are written, pt3 must already exist, and its Z keeps
    ''' whatever value it had.
    ''' </summary>
    Public Function acutPolar(pt As P3, angle As Double, dist As Double, ByRef pt3 As P3) As Double
        Dim pt2 As New Point2d(pt.X, pt.Y)
        Dim pt1 As New Point2d(pt2.X + dist, pt2.Y)
        Dim rot As Point2d = pt1.RotateBy(angle, pt2)
        pt3.X = rot.X
        pt3.Y = rot.Y

    End Function
    ''' <summary>
    ''' Full 3D Euclidean distance. For example, (0,0,0) and (3,4,0) give 5.
    ''' </summary>
    Public Function acutDistance(pt1 As P3, pt2 As P3) As Double
        Return Math.Sqrt((pt1.X - pt2.X) ^ 2 + (pt1.Y - pt2.Y) ^ 2 + (pt1.Z - pt2.Z) ^ 2)
    End Function

    ''' <summary>
    ''' Z is dropped, so the result is the plan angle of the vector from p1 to p2, measured from +X.
    ''' For example, (0,0) to (0,1) gives π/2.
    ''' </summary>
    Public Function acutAngle(p1 As P3, p2 As P3) As Double
        Dim P_1 As New Point2d(p1.X, p1.Y)
        Dim P_2 As New Point2d(p2.X, p2.Y)
        Dim vector = P_1.GetVectorTo(P_2)
        Return vector.Angle
    End Function

    ''' <summary>
    ''' A square tolerance box rather than a circular distance, using only X and Y and counting the
    ''' edge as a match. For example, with a3 = 0.5, the points (0,0) and (0.5,0.3) return True even
    ''' though Z is ignored.
    ''' </summary>
    Public Function distance_between_points_(a1 As P3, a2 As P3, a3 As Double) As Boolean
        Return (Math.Abs(a1.X - a2.X) <= a3 AndAlso Math.Abs(a1.Y - a2.Y) <= a3)
    End Function
    ''' <summary>
    ''' Returns 5100 and writes the first intersection point into the existing ipnt object when the
    ''' two lines meet; otherwise it returns 0 and leaves ipnt unchanged. For example, (0,0)-(2,2)
    ''' against (0,2)-(2,0) gives (1,1).
    ''' </summary>
    Public Function acdbInters_Line(p1 As P3, p2 As P3, p3 As P3, p4 As P3, sec As Integer, ByRef ipnt As P3) As Integer
        Dim l1, l2 As LinearEntity3d
        Dim ip() As Point3d

        ' Any nonzero sec tests the bounded segments p1-p2 and p3-p4. Zero extends both into
        ' infinite lines, so lines that would only cross beyond the given endpoints still produce
        ' a point.
        If sec Then
            l1 = New LineSegment3d(New Point3d(p1.X, p1.Y, p1.Z), New Point3d(p2.X, p2.Y, p2.Z))
            l2 = New LineSegment3d(New Point3d(p3.X, p3.Y, p3.Z), New Point3d(p4.X, p4.Y, p4.Z))
        Else
            l1 = New Line3d(New Point3d(p1.X, p1.Y, p1.Z), New Point3d(p2.X, p2.Y, p2.Z))
            l2 = New Line3d(New Point3d(p3.X, p3.Y, p3.Z), New Point3d(p4.X, p4.Y, p4.Z))
        End If

        ' The result is read before Dispose, and only plain coordinates are copied out afterwards,
        ' so nothing refers to the disposed geometry.
        ip = l1.IntersectWith(l2)

        l1.Dispose()
        l2.Dispose()
        ' Parallel or non-meeting lines yield no points, which the Nothing and length check turns
        ' into the 0 return.
        If ip IsNot Nothing AndAlso ip.Length > 0 Then
            ipnt.X = ip(0).X
            ipnt.Y = ip(0).Y
            ipnt.Z = ip(0).Z

            Return 5100
        End If

        Return 0

    End Function

    ''' <summary>
    ''' After this call, Lines48.s40 and v40 are the same struct_v40 object, so later edits through
    ''' either one show up in both.
    ''' </summary>
    Public Sub memcpy48(ByRef Lines48 As struct_48, v40 As struct_v40, H38UI As Object)

        Lines48.s40 = v40

    End Sub
    Public Sub memcpy58(Lines58, a58, H38UI)

    End Sub

    ''' <summary>
    ''' Rebinds the caller's variable to a48.s40 itself, not to a copy, so the two share one object.
    ''' </summary>
    Public Sub memcpy58_flag(ByRef Lines40 As struct_v40, a48 As struct_48, H38UI As Object)

        Lines40 = a48.s40
    End Sub


    ''' <summary>
    ''' pt1 and pt2 are copied as references to the source's P3 objects, while z1 and z2 are copied
    ''' by value. IntersectPoint is not touched, so the target keeps its own.
    ''' </summary>
    Public Sub memcpy58_38(ByRef Lines58 As struct_a58_2, a58 As struct_a58_2, H38UI As Object)
        Lines58.pt1 = a58.pt1
        Lines58.pt2 = a58.pt2
        Lines58.z1 = a58.z1
        Lines58.z2 = a58.z2
    End Sub

    Function MessageBox(m As String) As String
        MsgBox(m)
    End Function

    Public Function memset(a, b, c)
    End Function
    Public Sub memcpy(a1 As Object, a2 As Object, a3 As UInt32)
    End Sub
    Public Sub Memory_Free_Pline(obj)
    End Sub
    Public Sub Memory_Free2(obj)
    End Sub

    ''' <summary>
    ''' Copies the three coordinates into the already existing pt2, but returns pt1, not pt2.
    ''' </summary>
    Public Function Point_Copy(pt1 As P3, ByRef pt2 As P3) As P3
        pt2.X = pt1.X
        pt2.Y = pt1.Y
        pt2.Z = pt1.Z
        Return pt1
    End Function
#End Region

    ''' <summary>
    ''' A reference type, so assigning one P3 to another shares the object. Code that needs an
    ''' independent point copies the fields, as Point_Copy does.
    ''' </summary>
    Public Class P3
        Public X As Double
        Public Y As Double
        Public Z As Double

    End Class

#Region "struct"
    ''' <summary>
    ''' Creating one instance builds LineColls, Top, ZoneColl and Zone_fg. ConvexHill, ConvexList
    ''' and pl1 through pl4 start as Nothing.
    ''' </summary>
    Public Class str_List

        Public int0 As Integer
        Public LineColls As New str_LineColl

        Public Count As Integer
        Public minX As Double
        Public minY As Double
        Public maxX As Double
        Public maxY As Double

        Public Total_Points_count As Integer
        Public Top As New str_Top
        Public OminX As Double
        Public OminY As Double
        Public elev As Double
        Public ZoneColl As New str_ZoneColls
        Public Zone_fg As New str_Zone_fg
        Public Zone_No As Integer
        Public ConvexHill As LinkedArray(Of str_gPoint)


#Region "SPOINT"  '컬럭션 데이타의 선택점의 변수를 
        Public pl1 As str_Points_1c
        Public pl2 As str_Points_1c
        Public pl3 As str_Points_1c
        Public pl4 As str_Points_1c

        Public LeftLineNo As Integer
        Public LeftPointNo As Integer

        Public LineNo As Integer
        Public PointNo As Integer

#End Region

        Public newPoint_count As Integer
        Public ConvexList As LinkedArray(Of str_gPoint)


    End Class

    ''' <summary>
    ''' Lines starts as Nothing. Count is kept separately from the list and is not updated by
    ''' anything here.
    ''' </summary>
    Public Class str_LineColl

        Public Lines As LinkedArray(Of str_4)
        Public Count As Integer


    End Class

    ''' <summary>
    ''' Each str_4 gets its own PointsList when constructed, so instances never share a point list.
    ''' </summary>
    Public Class str_4

        Public PointsList As New LinkedArray(Of str_gPoint)(2220, 1110)

    End Class


    Public Class str_Points_1c
        Public gPoint As LinkedArray(Of str_gPoint)

        Public Totalcount As Int32

    End Class

    ''' <summary>
    ''' Each point owns its own P3 and link record. EndLink and Dangle_fg start at 0, while the Link
    ''' array inside Link_str12 starts as Nothing.
    ''' </summary>
    Public Class str_gPoint
        Public pt As New P3
        Public EndLink As Integer = 0
        Public left As Integer
        Public right As Integer

        Public Link_gPoint_fg As Integer 'link 포인트 존 no
        Public Link_str12 As New str_12    '한점에 N 포인트 연결 링크
        Public Arc_no As Integer
        Public Ox As Double
        Public Oy As Double
        Public Dangle_fg As Integer = 0

    End Class


    Public Class str_EndLink

        Public EndLink As Integer = 0

    End Class

    Public Class str_ZoneColls

        Public Ents As List(Of str_ZoneLine)

    End Class
    Public Class str_ZoneLine
        Public Lines As New str_LineNoCollection

    End Class

    Public Class str_LineNoCollection

        Public LineNo As LinkedArray(Of Int32)
        Public Array1 As Int32
        Public array2 As Int32
        Public Array3 As Int32
        Public MemorySize As Int32


        Public count As Int32
        Public memory_size As Int32

        Sub New()
            LineNo = New LinkedArray(Of Int32)(2220, 1110)
        End Sub

    End Class

    ''' <summary>
    ''' The Zone_in_fg array is not allocated here, and its length and count are not tied together.
    ''' </summary>
    Public Class str_Zone_fg
        '------------------------------
        ' ::존에 속해 있는지 알려주는 플레그
        '------------------------------
        Public Zone_in_fg() As Integer
        Public count As Integer

    End Class

    ''' <summary>
    ''' Nothing assigned to an Integer gives 0, so the flag starts at 0.
    ''' </summary>
    Public Class str_2
        '------------------------------
        ' ::존에 속해 있는지 알려주는 플레그
        '------------------------------
        Public Zone_in_fg As Integer = Nothing
    End Class

    Public Class str_LinkPoint

        Public LineNo As Integer
        Public PointNo As Integer
        Public Arc_no As Double
        Public X1 As Double
        Public Y1 As Double
        Public Z1 As Double
        Public X2 As Double
        Public Y2 As Double
        Public Z2 As Double


    End Class
    Public Class str_LineLinkList

        Public Arcs As str_ArcLine
        Public List As str_List

    End Class

    Public Class str_ArcColl
        Public LinkPoint As LinkedArray(Of str_LinkPoint)
        Public Array1 As Int32
        Public array2 As Int32
        Public Array3 As Int32
        Public Totalcount As Int32

        Public Arcs As str_ArcLine
        Public OminX As Double
        Public OminY As Double
        Public point1 As New P3
        Public point2 As New P3

    End Class


    Public Class str_Top
        Public List_Top1 As New str_List_Top

    End Class


    Public Class str_Pointer
        Public Pointer As Integer
    End Class

    Public Class str_Arcs
        Public PLS As UInteger
        Public Link As str_ArcLink
        Public double8 As UInteger
        Public double12 As UInteger
    End Class

    Public Class str_ArcLinks
        Public PLS As UInteger
        Public ArcLink As New str_ArcLink
        Public double8 As UInteger
        Public double12 As UInteger
    End Class

    ''' <summary>
    ''' ArcLink_data has this same type but is not created with New, so building one str_ArcLink
    ''' does not recurse. Only Arc58 is created, and it also holds no As New self-references.
    ''' </summary>
    Public Class str_ArcLink
        Public ArcLink_data As str_ArcLink
        Public Arc58 As New str_Arc58
        Public count As Integer
        Public d16 As Integer
        Public d24 As Integer
        Public d26 As Integer
        Public d22 As Integer

    End Class


    '포인트 링크 정보
    Public Class str_8
        Public LineNo As Integer
        Public PointNo As Integer

    End Class

    Public Class str_12
        Public count2 As Integer

        Public Link() As str_8
        Public count As Integer

    End Class


    ''' <summary>
    ''' All three str_Arc58 fields and Save_Arc start as Nothing. Declaring any self-typed field As
    ''' New here would make construction recurse without end.
    ''' </summary>
    Public Class str_Arc58

        Public similar_Arc58 As str_Arc58
        Public myArc58 As str_Arc58
        Public diffcult_Arc58 As str_Arc58
        Public Save_Arc As str_Arc


        Public c As Int32
        Public fg_Link As Int32

    End Class

    Public Class str_24
        ''' <summary>
        ''' Entries stay sorted by ascending Double key. Adding a key that is already present throws
        ''' an ArgumentException, so two lines with the same key value cannot both be stored.
        ''' </summary>
        Public Lines As SortedList(Of Double, str_4_58)
        Public array1 As Int32
        Public array2 As Int32
        Public array3 As Int32
        Public ArraySize As Int32
        Public count1 As Int32
        Public count2 As Int32
        Public Point_count As Int32
        Public count4 As Int32

        Sub New()
            Lines = New SortedList(Of Double, str_4_58)
        End Sub


    End Class

    Public Class str_4_58
        Public Lines58_2 As New struct_a58_2

    End Class
    Public Class str_GridData
        Public Lines_new14u As New struct_new14u
    End Class


    Public Class str_58_20
        Public pt As New P3
        Public dist As Double

    End Class


    ''' <summary>
    ''' Each instance creates its own pt1, pt2 and IntersectPoint, so new instances never share
    ''' points unless a helper such as memcpy58_38 rebinds them.
    ''' </summary>
    Public Class struct_a58_2

        Public pt1 As New P3
        Public pt2 As New P3

        Public z1 As Integer
        Public z2 As Integer

        Public IntersectPoint As New str_58_20

    End Class

    ''' <summary>
    ''' All five P3 fields, v40, a58_2 and TopLink1 are created per instance. cos, sin, Length and
    ''' dist start at 0.
    ''' </summary>
    Public Class str_List_Top

        Public Base As Integer  'stRc_24--base
        Public v40 As New struct_v40
        Public a58_2 As New struct_a58_2
        Public StartPt As New P3
        Public EndPt As New P3
        Public NextPt As New P3
        Public Pt1 As New P3

        Public cos As Double

        Public sin As Double
        Public Length As Double
        Public dist As Double

        Public TopLink1 As New str_TopLink
        Public double340 As Double
    End Class
    Public Class str_Arc

        Public str12 As str_12
        Public no2 As str_16
        Public cX As Double
        Public cY As Double
        Public cZ As Double
        Public Radius As Double
        Public StartAngle As Double
        Public EndAngle As Double
        Public Bulge_fg As Boolean
        ''' <summary>
        ''' SortedAngle starts as Nothing and must be created before any angle is added.
        ''' </summary>
        Public SortedAngle As SortedList(Of Double, Double)
    End Class

    Public Class str_16
        Public LineNo As str_16
        Public Angle As Double

    End Class
    ''' <summary>
    ''' TopLinkColl, new14u and TopLink_str1 are created with each instance, and the new14u
    ''' constructor also allocates its Edges list. FG_m and FG4_m start at 0, while the Ents array
    ''' in TopLinkColl stays Nothing.
    ''' </summary>
    Public Class str_TopLink
        Public row_count As Integer
        Public dx As Double
        Public dy As Double
        Public col_count As Integer
        Public ExtendX1 As Double
        Public ExtendY1 As Double
        Public ExtendX2 As Double
        Public ExtendY2 As Double

        Public K As Double

        Public TopLinkColl As New str_Grid

        Public int0 As Integer
        Public count1 As Integer
        Public count2 As Integer

        Public Count As Integer

        Public GripX1 As Double
        Public GripY1 As Double
        Public GripX2 As Double
        Public GripY2 As Double


        Public col1 As Integer

        Public row1 As Integer
        Public col2 As Integer
        Public row2 As Integer

        Public ez5_limits As Integer
        Public Row_s As Integer
        Public col_s As Integer
        Public fg As Integer
        Public R As Integer
        Public C As Integer
        Public new14u As New struct_new14u
        Public TopLink_str1 As New str_TopLink_str1
        Public s40_fg As Integer

        Public FG_m As Integer = 0
        Public x_m As Double
        Public y_m As Double
        Public z_m As Double

        Public FG4_m As Integer = 0

    End Class
    Public Class str_TopLink_str1

        Public ent() As str_1
        Public Array1 As Int32
        Public Array2 As Int32
        Public Array3 As Int32
        Public ArraySize As Int32
        Public count2 As Int32
        Public Totalcount As Int32

    End Class
    Public Class str_1
        Public flag As Integer

    End Class
    Public Class struct_new14u
        ''' <summary>
        ''' In VB, (3) is the upper bound, so this array has four elements, indexed 0 to 3, all 0 at
        ''' first.
        ''' </summary>
        Public str_2(3) As Integer

        Public s48_1 As struct_48

        Public s48_2 As struct_48
        Public s48_3 As struct_48
        Public collsize As struct_48
        Public Edges As LinkedArray(Of struct_v40)
        Public nextNo As Integer
        Sub New()
            Edges = New LinkedArray(Of struct_v40)(2220, 1110)
        End Sub
    End Class

    ''' <summary>
    ''' Only s40 is created. data48_1 and data48_2 start as Nothing, which lets these records be
    ''' chained without recursing at construction.
    ''' </summary>
    Public Class struct_48

        Public s40 As New struct_v40
        Public data48_1 As struct_48
        Public data48_2 As struct_48

    End Class

    Public Class struct_v40

        Public isLine As Integer
        Public byte1 As Integer
        Public byte2 As Integer
        Public byte3 As Integer
        Public isArc As Integer

        Public pt1 As New P3
        Public pt2 As New P3
        Public LineNo As Integer
        Public PointNo As Integer

    End Class


    Public Class str_Grid

        Public Ents() As str_GridData
        Public Array1 As Int32
        Public array2 As Int32
        Public Array3 As Int32
        Public ArraySize As Int32
        Public count2 As Int32
        Public count As Int32
    End Class


    ''' <summary>
    ''' center, sPoint and ePoint are not created here and are Nothing until assigned.
    ''' </summary>
    Public Class str_Line_Arc
        Public center As P3

        Public linear_count As Integer

        Public bulge_fg As Integer

        Public radius As Double
        Public ang1 As Double   ' 시작점 angle
        Public ang2 As Double   ' 끝점 angle

        Public lrzHeight_Ang As Double
        Public toler As UInt32
        Public bulge As Double
        Public ePoint As P3
        Public sPoint As P3


    End Class
    ''' <summary>
    ''' The constructor always creates Arc, so a new str_ArcLine has a usable list while its count
    ''' fields start at 0.
    ''' </summary>
    Public Class str_ArcLine
        Public Arc As LinkedArray(Of str_Arc)
        Public Array1 As Int32
        Public array2 As Int32
        Public Array3 As Int32
        Public ArraySize As Int32
        Public memory_size As Int32

        Public count As Int32
        Sub New()
            Arc = New LinkedArray(Of str_Arc)(2220, 1110)
        End Sub
    End Class
    ''' <summary>
    ''' ArcLine starts as Nothing, unlike a directly created str_ArcLine, which allocates its own
    ''' Arc list.
    ''' </summary>
    Public Class str_VtxColl

        Public lrzHeight As Double
        Public toler As Double
        Public ArcLine As str_ArcLine

    End Class

#End Region

End Module
