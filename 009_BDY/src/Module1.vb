' Holds the shared state and helpers for a polyline boundary routine that works on gl_Lists, where
' each line is a 1-based collection of str_gPoint vertices. DrawLine sends every line to AutoCAD
' as a polyline, shifting coordinates by the OminX/OminY offset. The index helpers turn 1-based
' line and point numbers into 0-based storage; most of them fall back to element 0 when the index
' is out of range. Other helpers save the current coordinates to Ox/Oy and later restore them,
' clear link fields, and copy points while sharing their str_12 link record. The geometric part
' converts bulges to arcs and back, intersects circles and arcs, and tests whether a point lies on
' an arc, with arcs read from gl_ArcsColl.
Imports System.Math
Imports ezDraw = ezLib.ezDraw
Imports Generic = BDY.Generic
Imports System.Reflection
Imports Acad_Draw
Imports System.Security.Cryptography

Module Module1
    ''' <summary>
    ''' Line and point container read by DrawLine; its OminX/OminY offsets are added back to every
    ''' vertex when drawing.
    ''' </summary>
    Public gl_Lists As New struct.str_List
    Public gl_LineArc As New struct.str_Line_Arc
    Public G_var_00 As Integer = 1
    Public gl_ArcLinks As struct.str_Arcs
    Public _bLinearization As Boolean = False
    Public _bOriginalErase As Boolean = False
    Public _g_SEPERATE_BOUNDARY As Integer = 1
    ''' <summary>
    ''' Arc table read through get_Arc_collection with a 1-based index; callers pass the absolute
    ''' value of a point's Arc_no.
    ''' </summary>
    Public gl_ArcsColl As struct.str_ArcLine
    ''' <summary>
    ''' A VB upper bound of 10 gives eleven elements, indices 0 to 10.
    ''' </summary>
    Public G_Static_Array(10) As struct.str_Top
    Public _sDangleEndPoint As String = "EndPoint"
    Public Dangle_entpoint
    Public PLink As List(Of Integer)

    Public _sExternal As String = "External"
    Public _sInternal As String = "Internal"
    Public _sDangle As String = "Dangle"
    Public _sErrorPoint As String = "ErrorPoint"
    Public _sSperate As String = "Seperate"

    Public _bDangleEndPoint As Boolean = True
    Public _bOutSide As Boolean = True
    Public _bInSide As Boolean = True
    Public _bDangle As Boolean = True
    Public bErrorPoint As Boolean = True
    Public _iDangleColor As Integer
    Public _iEndPointColor As Integer
    Public _iInSideColor As Integer
    Public _iOutSideColor As Integer
    Public _iSeperateColor As Integer
    Public _Extension As Double = 0.01
    Public _Promity As Double = 0.0001
    Public _Dangle As Double = 0.01
    Public _ChordHeight As Double = 0.01
    Public _bDraw As Boolean = True

    Public _DBSExternal As Autodesk.AutoCAD.DatabaseServices.DBObjectCollection
    Public _DBSInternal As Autodesk.AutoCAD.DatabaseServices.DBObjectCollection

    'External =1, Internal = 2
    Public Sub DrawLine()
        Dim i As Integer = 1
        Dim j As Integer
        Dim iCount As Integer
        Dim PointList As Generic.LinkedArray(Of struct.str_gPoint)
        Dim col_2dColl As Autodesk.AutoCAD.Geometry.Point2dCollection
        Dim gPt As struct.str_gPoint
        Dim gP3 As struct.P3
        ' The line count is read once, so lines added while drawing are not drawn.
        Dim iMax = gl_Lists.LineColls.Count

        For i = 1 To iMax
            col_2dColl = New Autodesk.AutoCAD.Geometry.Point2dCollection
            PointList = Get_PointsCollection(gl_Lists.LineColls, i)
            iCount = PointList.Count
            For j = 1 To iCount
                gPt = Get_gPoint_LineColl(gl_Lists.LineColls, i, j)
                ' Only vertices whose Link_gPoint_fg is 0 become polyline vertices; any flagged
                ' vertex is left out of the drawn shape.
                If gPt.Link_gPoint_fg = 0 Then
                    gP3 = gPt.Pt
                    ' Stored coordinates are relative to the OminX/OminY origin. A stored (2,3)
                    ' with offsets (100,50) is drawn at (102,53).
                    col_2dColl.Add(New Autodesk.AutoCAD.Geometry.Point2d(gP3.X + gl_Lists.OminX, gP3.Y + gl_Lists.OminY))

                End If
            Next
            ' Each line produces exactly one DrawPLine call, made from the vertices kept for that
            ' line.
            Acad_Draw.CreateEntities.MakeEntities.DrawPLine(col_2dColl, "0", 1, False, 0, 0)
            col_2dColl.Clear()
        Next
    End Sub
    ''' <summary>
    ''' Copies every vertex's current X/Y into Ox/Oy through gPoint_Save_OriginalXY, so
    ''' save_Original_Point_ can later undo any moves. It must run before the points are changed.
    ''' </summary>
    Public Sub OriginPoisitionRecord(lst As struct.str_List)
        Dim i As Integer
        Dim j As Integer
        Dim iCount1 As Integer
        Dim iCount As Integer
        Dim line As struct.str_4
        Dim gP As struct.str_gPoint

        i = 1
        iCount1 = lst.LineColls.Count
        While i <= iCount1
            line = get_Line(lst, i)
            j = 1
            iCount = line.PointsList.Count
            While j <= iCount
                gP = get_gPoint(lst, i, j)
                gPoint_Save_OriginalXY(gP)
                j += 1
            End While
            i += 1
        End While
    End Sub
    Public Function get_Line(lst As struct.str_List, ByVal h As Integer) As struct.str_4
        If h < 1 OrElse h > lst.LineColls.Count Then
            MsgBox("" & vbLf & "array ::_():  Array Limits Exceeded, element number " & h)
            Return lst.LineColls.Lines(0)
        End If

        Return lst.LineColls.Lines(h - 1)

    End Function
    Public Function get_gPoint(list As struct.str_List, i As Integer, j As Integer) As struct.str_gPoint
        Dim line As struct.str_4
        line = get_Line(list, i)
        Return get_gPoint(line.PointsList, j)
    End Function
    ''' <summary>
    ''' Treats c as 1-based, except that c = 0 is also mapped to the first item. As a result, both 0
    ''' and 1 return Item(0).
    ''' </summary>
    Public Function get_gPoint(Lines As Generic.LinkedArray(Of struct.str_gPoint), c As Integer) As struct.str_gPoint
        If c = 0 Then
            Return Lines.Item(c)
        Else
            Return Lines.Item(c - 1)
        End If

    End Function
    ''' <summary>
    ''' Records the current pt X/Y as the original position. Z is not saved.
    ''' </summary>
    Public Function gPoint_Save_OriginalXY(gLine As struct.str_gPoint) As struct.str_gPoint

        gLine.Ox = gLine.pt.X
        gLine.Oy = gLine.pt.Y
        Return gLine
    End Function

    ''' <summary>
    ''' Converts a bulge segment into arc centre, radius and start/end angles, returning 1. It
    ''' returns 0 when the bulge or the chord is smaller than toler. r is the sagitta,
    ''' |bulge|·chord/2, and radius = (r² + h²)/(2r). For pt1 (0,0), pt2 (2,0) and bulge 1: chord =
    ''' 2, h = 1, r = 1, radius = 1. The centre lies radius − r = 0 from the midpoint, at (1,0). The
    ''' angles are π and 0, and 0 is raised to 2π.
    ''' </summary>
    Public Function get_LinearBulge(ByVal pt1 As struct.P3, pt2 As struct.P3, bulge As Double, toler As Double, ByRef radius As Double, ByRef cen As struct.P3, ByRef angle1 As Double, ByRef angle2 As Double) As Integer

        Dim h As Double
        Dim chordLen As Double
        Dim p0 As New struct.P3
        Dim angle As Double

        If Math.Abs(bulge) >= toler Then

            chordLen = struct.acutDistance(pt1, pt2)
            If System.Math.Abs(chordLen) >= toler Then

                h = chordLen / 2.0
                Dim r = Abs(bulge * chordLen * 0.5)
                'Middle angle
                'Center angle of arc

                Dim A1 = Math.PI / 2 * bulge / Math.Abs(bulge) 'Signed Angle
                'Calculate radicus of the arc
                radius = (r * r + h * h) / (2.0 * r)
                'Middle point

                angle = struct.acutAngle(pt1, pt2)
                ' p0 is the chord midpoint. The centre is then offset from it perpendicular to the
                ' chord, with A1 = ±π/2 taking the bulge's sign.
                struct.acutPolar(pt1, angle, h, p0)
                'Center point of the arc
                struct.acutPolar(p0, angle + A1, radius - r, cen)
                'Calculate start and end angles
                angle1 = struct.acutAngle(cen, pt1)
                angle2 = struct.acutAngle(cen, pt2)
                'start angle must be less than end angle
                If bulge < 0 Then
                    ' For a negative bulge the sweep runs the other way, so the angles are swapped
                    ' to keep the arc counter-clockwise from angle1.
                    Dim Angle_temp = angle1
                    angle1 = angle2
                    angle2 = Angle_temp
                End If
                ' Adding 2π makes angle2 − angle1 the positive sweep when the arc crosses angle 0.
                If angle2 < angle1 Then
                    angle2 += Math.PI * 2
                End If
                Return 1
            Else
                Return 0
            End If


        End If

        Return 0
    End Function
    ''' <summary>
    ''' Count is passed as a 1-based index, so this returns the last point. For an empty collection
    ''' the index is 0, which maps to Item(0).
    ''' </summary>
    Public Function get_last_gPoint(coll As Generic.LinkedArray(Of struct.str_gPoint)) As struct.str_gPoint
        Dim gp As struct.str_gPoint
        Return get_gPoint(coll, coll.Count)

    End Function
    ''' <summary>
    ''' Clears the left/right/EndLink fields on every vertex of every line. The point collection is
    ''' fetched again on each pass, so its count is re-read each time.
    ''' </summary>
    Public Sub List_gPoint_reset(lst As struct.str_List)
        Dim i As Integer
        Dim j As Integer
        Dim coll As Generic.LinkedArray(Of struct.str_gPoint)
        Dim gp As struct.str_gPoint

        i = 1
        While i <= lst.LineColls.Count
            j = 1
            While True
                coll = Get_PointsCollection(lst.LineColls, i)
                If j > coll.Count Then
                    Exit While
                End If
                gp = Get_gPoint_LineColl(lst.LineColls, i, j)
                gPoint_Link_reset(gp)
                j += 1
            End While
            i += 1
        End While
    End SUb
    Public Function gPoint_Link_reset(gPoint As struct.str_gPoint) As struct.str_gPoint
        gPoint.right = 0
        gPoint.left = 0
        gPoint.EndLink = 0
        Return gPoint
    End Function
    ''' <summary>
    ''' Returns the points of line i, 1-based. Unlike get_Line, an out-of-range i is not intercepted
    ''' here.
    ''' </summary>
    Public Function Get_PointsCollection(coll As struct.str_LineColl, i As Integer) As Generic.LinkedArray(Of struct.str_gPoint)

        Return (get_last_Ents(coll, i)).PointsList

    End Function
    Public Function Get_gPoint_LineColl(coll As struct.str_LineColl, i As Integer, j As Integer) As struct.str_gPoint

        Dim Line As struct.str_4

        Line = get_last_Ents(coll, i)

        Return get_gPoint_pointer(Line.PointsList, j)


    End Function
    ''' <summary>
    ''' Bounds-checked 1-based access. With Count = 4, c1 = 4 gives Item(3), while c1 = 5 or c1 = 0
    ''' falls back to Item(0).
    ''' </summary>
    Public Function get_gPoint_pointer(Lines As Generic.LinkedArray(Of struct.str_gPoint), c1 As Integer) As struct.str_gPoint
        If c1 <= 0 OrElse c1 > Lines.Count Then
            Return get_gPoint(Lines, 0)
        End If

        Return get_gPoint(Lines, c1)

    End Function

    Public Function get_last_gPoint(list As struct.str_List, i As Integer) As struct.str_gPoint

        Dim line As struct.str_4
        line = get_Line(list, i)
        Return get_gPoint(line.PointsList, line.PointsList.Count)

    End Function
    ''' <summary>
    ''' Returns the second-to-last point of line i. A one-point line gives index 0, which maps to
    ''' the only point.
    ''' </summary>
    Public Function get_Priv_gPoint(list As struct.str_List, i As Integer) As struct.str_gPoint
        Dim coll As Generic.LinkedArray(Of struct.str_gPoint)
        Dim line As struct.str_4
        line = get_Line(list, i)
        coll = line.PointsList
        Return get_gPoint(coll, coll.Count - 1)

    End Function

    ''' <summary>
    ''' Returns line i as Lines(i − 1), with no range check.
    ''' </summary>
    Public Function get_last_Ents(coll As struct.str_LineColl, i As Integer) As struct.str_4
        Dim Lines As struct.str_4
        Lines = coll.Lines(i - 1)
        Return Lines
    End Function


    ''' <summary>
    ''' Clears all link bookkeeping, including the arc number and shared link record, on a new
    ''' point. Because gPoint is ByRef, the caller's variable is the one reset.
    ''' </summary>
    Public Sub new_gPoint_para(ByRef gPoint As struct.str_gPoint)

        gPoint.Arc_no = 0
        gPoint.right = 0
        gPoint.left = 0
        gPoint.EndLink = 0
        gPoint.Link_str12 = Nothing
        gPoint.Link_gPoint_fg = 0

    End Sub
    ''' <summary>
    ''' Installs a fresh, empty Ents list. Callers must use the returned value.
    ''' </summary>
    Public Function new_ZoneColl(ByVal ZoneListColl As struct.str_ZoneColls, ByVal a2 As Integer, ByVal a3 As Integer) As struct.str_ZoneColls

        ZoneListColl.Ents = New List(Of struct.str_ZoneLine)

        Return ZoneListColl
    End Function


    ''' <summary>
    ''' Appends a new point built by gPoint_Record_Link_copy, not the given object. Coordinate edits
    ''' to the appended entry therefore leave the source point alone, though a link record may still
    ''' be shared.
    ''' </summary>
    Public Sub Last_objs_add_gPoint(Points As Generic.LinkedArray(Of struct.str_gPoint), gPoint As struct.str_gPoint)
        Dim new_gPoint As struct.str_gPoint
        gPoint_Record_Link_copy(gPoint, new_gPoint)
        Points.Add(new_gPoint)

    End Sub
    ''' <summary>
    ''' Appends the given object itself, with no copy.
    ''' </summary>
    Public Sub Last_ConvexHill_add_gPoint(Points As List(Of struct.str_gPoint), gPoint As struct.str_gPoint)

        Points.Add(gPoint)

    End Sub
    ''' <summary>
    ''' Compares each axis separately, so it tests a square rather than a circle. With gap 0.01,
    ''' offsets (0.008, 0.009) pass even though the straight-line distance is about 0.012.
    ''' </summary>
    Public Function Gap_check(gP1 As struct.P3, gP2 As struct.P3, gap As Double) As Boolean

        If Math.Abs(gP1.X - gP2.X) <= gap AndAlso Math.Abs(gP1.Y - gP2.Y) <= gap Then
            Return True
        End If

        Return False

    End Function
    ''' <summary>
    ''' 1-based read of Zone_in_fg. Out of range shows a message and returns element 0.
    ''' </summary>
    Public Function get_Zone_fg_ents(newColl As struct.str_Zone_fg, ByVal LineNo As Integer) As Integer

        If LineNo < 1 OrElse LineNo > newColl.Zone_in_fg.Length Then
            struct.MessageBox("" & vbLf & "array ::operator():  Array Limits Exceeded, element number %i")
            Return newColl.Zone_in_fg(0)
        End If

        Return newColl.Zone_in_fg(LineNo - 1)
    End Function

    ''' <summary>
    ''' 1-based write. Out of range shows a message and writes to element 0 instead. Both paths
    ''' return vbOK.
    ''' </summary>
    Public Function set_Zone_fg_ents(newColl As struct.str_Zone_fg, ByVal a2 As Integer, ByVal i As Integer) As Integer

        If a2 < 1 OrElse a2 > newColl.Zone_in_fg.Length Then
            struct.MessageBox("" & vbLf & "array ::operator():  Array Limits Exceeded, element number %i")
            newColl.Zone_in_fg(0) = i
            Return vbOK
        End If

        newColl.Zone_in_fg(a2 - 1) = i

        Return vbOK
    End Function

    ''' <summary>
    ''' Builds a new point, assigns it to gPoint1 by reference, and copies every scalar field from
    ''' old_gP2. The str_12 link record is not duplicated: it is shared only when both count and
    ''' count2 are non-zero. count2 is then incremented, so it tracks how many points hold that
    ''' record.
    ''' </summary>
    Public Function gPoint_Record_Link_copy(old_gP2 As struct.str_gPoint, ByRef gPoint1 As struct.str_gPoint) As struct.str_gPoint
        Dim p12 As New struct.str_12
        gPoint1 = New struct.str_gPoint
        gPoint1.Dangle_fg = old_gP2.Dangle_fg
        gPoint1.pt.X = old_gP2.pt.X
        gPoint1.pt.Y = old_gP2.pt.Y
        gPoint1.pt.Z = old_gP2.pt.Z
        gPoint1.Ox = old_gP2.Ox
        gPoint1.Oy = old_gP2.Oy
        gPoint1.EndLink = old_gP2.EndLink
        gPoint1.left = old_gP2.left
        gPoint1.right = old_gP2.right
        gPoint1.Link_gPoint_fg = old_gP2.Link_gPoint_fg
        gPoint1.Arc_no = old_gP2.Arc_no
        p12 = old_gP2.Link_str12


        If (Not p12 Is Nothing) AndAlso p12.count <> 0 Then
            If p12.count2 <> 0 Then
                gPoint1.Link_str12 = p12
                p12.count2 += 1
            End If
        End If
        Return gPoint1
    End Function

    ''' <summary>
    ''' Empties the shared record itself, so every point that still references it sees count 0 and
    ''' no links. This point alone is then detached.
    ''' </summary>
    Private Sub gPoint_str12_Delete(gPoint As struct.str_gPoint)
        Dim p12 As struct.str_12
        p12 = gPoint.Link_str12

        If p12 Is Nothing Then
            Exit Sub
        End If

        p12.count = 0
        p12.Link = Nothing
        p12.count2 = 0
        gPoint.Link_str12 = Nothing


    End Sub
    ''' <summary>
    ''' Returns 0 when the point has no link record.
    ''' </summary>
    Public Function get_Point_Link_count(gPoint As struct.str_gPoint) As Integer
        If Not (gPoint.Link_str12 Is Nothing) Then
            Return gPoint.Link_str12.count
        End If

        Return 0

    End Function
    ''' <summary>
    ''' a2 is passed straight to Link with no 1-based shift, unlike the other index helpers.
    ''' Link_str12 must be set, or the member access fails.
    ''' </summary>
    Public Sub get_gPoint_Link_no(gPoint As struct.str_gPoint, a2 As Integer, ByRef i As Integer, ByRef j As Integer)
        Dim str8 As struct.str_8
        str8 = get_str12_Link_no(gPoint.Link_str12, a2)

        i = str8.LineNo
        j = str8.PointNo

    End Sub
    Public Function get_str12_Link_no(str12 As struct.str_12, a2 As Integer) As struct.str_8
        Return str12.Link(a2)


    End Function

    ''' <summary>
    ''' Gets the signed turn angle at point (LineNo, PointNo) between the direction from (x,y) to
    ''' that point and the direction from that point to point (i,j). Both x0/y0 and x1/y1 take that
    ''' same point's coordinates. If point (i,j) exactly equals (x,y), it returns the sentinel −9998
    ''' and leaves angle unchanged.
    ''' </summary>
    Public Function get_Atan2_3point(list As struct.str_List, ByVal LineNo As Integer, PointNo As Integer, i As Integer, j As Integer, x As Double, y As Double, ByRef angle As Double) As Double

        With list
            If Get_gPoint_LineColl(.LineColls, i, j).pt.X <> x OrElse Get_gPoint_LineColl(list.LineColls, i, j).pt.Y <> y Then

                Dim y0, x0, y1, x1, y2, x2 As Double
                y2 = Get_gPoint_LineColl(list.LineColls, i, j).pt.Y
                x2 = Get_gPoint_LineColl(list.LineColls, i, j).pt.X
                y1 = Get_gPoint_LineColl(list.LineColls, LineNo, PointNo).pt.Y
                x1 = Get_gPoint_LineColl(list.LineColls, LineNo, PointNo).pt.X
                y0 = Get_gPoint_LineColl(list.LineColls, LineNo, PointNo).pt.Y
                x0 = Get_gPoint_LineColl(list.LineColls, LineNo, PointNo).pt.X
                angle = atan2_3point(x, y, x0, y0, x1, y1, x2, y2)
                Return angle
            Else
                Return -9998
            End If
        End With


    End Function
    'based on Third Point mehtod
    Public Function atan2_3point(x As Double, y As Double, x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double) As Double

        Dim minx, miny As Double
        If x1 <= x Then
            minx = x1
        Else
            minx = x
        End If
        If x2 < minx Then
            minx = x2
        End If
        If x3 < minx Then
            minx = x3
        End If

        If y1 <= y Then
            miny = y1
        Else
            miny = y
        End If
        If y2 < miny Then
            miny = y2
        End If
        If y3 < miny Then
            miny = y3
        End If

        Return Math.Atan2(((x3 - minx) - (x2 - minx)) * ((y1 - miny) - (y - miny)) - ((y3 - miny) - (y2 - miny)) * ((x1 - minx) - (x - minx)), ((x3 - minx) - (x2 - minx)) * ((x1 - minx) - (x - minx)) + ((y3 - miny) - (y2 - miny)) * ((y1 - miny) - (y - miny)))

    End Function

    Public Function get_gPoint_Link_PointNo(gPoint As struct.str_gPoint, a2 As Integer) As Integer
        Dim str8 As struct.str_8

        str8 = get_str12_Link_no(gPoint.Link_str12, a2)
        Return str8.PointNo

    End Function

    ''' <summary>
    ''' Inverse of OriginPoisitionRecord: writes Ox/Oy back into pt for every vertex of every line,
    ''' undoing earlier moves. Z is left as it is.
    ''' </summary>
    Public Sub save_Original_Point_(list As struct.str_List)
        Dim i As Integer
        Dim j As Integer
        Dim gP As struct.str_gPoint
        Dim ptColl As Generic.LinkedArray(Of struct.str_gPoint)

        With list
            i = 1
            While i <= .LineColls.Count

                j = 1
                While True
                    ptColl = Get_PointsCollection(.LineColls, i)
                    If j > ptColl.Count Then
                        Exit While
                    End If
                    gP = Get_gPoint_LineColl(.LineColls, i, j)
                    save_Original_Point(gP)
                    j += 1
                End While
                i += 1
            End While
        End With

    End Sub
    ''' <summary>
    ''' Returns Nothing for a Nothing point. Otherwise it restores X/Y from Ox/Oy on that point
    ''' object.
    ''' </summary>
    Public Function save_Original_Point(pt As struct.str_gPoint) As struct.str_gPoint


        If pt Is Nothing Then
            Return Nothing
        End If
        pt.pt.X = pt.Ox
        pt.pt.Y = pt.Oy
        Return pt
    End Function
    ''' <summary>
    ''' Same restore applied to one collection, using 0-based Item. Assigning Nothing to the Integer
    ''' result gives 0.
    ''' </summary>
    Public Function save_Orignal_point_(obj As Generic.LinkedArray(Of struct.str_gPoint)) As Integer
        Dim i As Integer

        Dim c As Integer = obj.Count
        i = 1
        While i <= c

            save_Original_Point(obj.Item(i - 1))
            i += 1
        End While
        save_Orignal_point_ = Nothing

    End Function
    ''' <summary>
    ''' Moves the point by an offset without touching Ox/Oy, so save_Original_Point can still return
    ''' it to its recorded position.
    ''' </summary>
    Public Function move_gPoint(gPoint As struct.str_gPoint, x As Double, y As Double, z As Double) As struct.str_gPoint
        gPoint.pt.X = gPoint.pt.X + x
        gPoint.pt.Y = gPoint.pt.Y + y
        gPoint.pt.Z = gPoint.pt.Z + z
        Return gPoint
    End Function
    'Assume gPoint.left ,right from gP1 to gP2
    Public Function get_Bulge_chk(gp1 As struct.str_gPoint, gp2 As struct.str_gPoint, ByRef bulge As Double, gap As Double) As Integer

        Dim arc As New struct.str_Arc
        Dim APoint As New struct.P3
        Dim dist1 As Double
        Dim dist2 As Double


        Dim din As Integer
        Dim startAngle, endAngle As Double

        bulge = 0
        If Gap_check(gp1.pt, gp2.pt, gap) = True Then
            Return False

        End If


        New_Arc(arc)

        din = Math.Abs(gp1.Arc_no)
        arc = get_Arc_collection(gl_ArcsColl, din)


        Dim pt1, pt2 As New struct.P3
        Dim i1 As Integer
        Dim xpt1 As New struct.P3
        Dim xpt2 As New struct.P3
        pt1.X = gp1.pt.X
        pt1.Y = gp1.pt.Y
        pt1.Z = 0
        pt2.X = gp2.pt.X
        pt2.Y = gp2.pt.Y
        pt2.Z = 0
        ' Both circles are passed with a 0 to 2π sweep, so Arc_On_Point only checks the radius
        ' here.
        i1 = Arc_intersect_2Arc(pt1, arc.Radius, 0, Math.PI * 2, pt2, arc.Radius, 0, Math.PI * 2, 0.0000001, xpt1, xpt2)
        If i1 = 0 Then
            Return False
        End If
        If i1 = 1 Then
            struct.Point_Copy(xpt1, APoint)
        ElseIf i1 = 2 Then
            ' With two candidates, squared distances to the stored centre decide which is used. A
            ' tie picks xpt2.
            dist1 = struct.square(arc.cX - xpt1.X) + struct.square(arc.cY - xpt1.Y)
            dist2 = struct.square(arc.cX - xpt2.X) + struct.square(arc.cY - xpt2.Y)
            If dist2 <= dist1 Then
                struct.Point_Copy(xpt2, APoint)
            Else
                struct.Point_Copy(xpt1, APoint)
            End If
        End If

        Dim dX = Abs(APoint.X - arc.cX)
        Dim dY = Abs(APoint.Y - arc.cY)
        If gap <> 0 AndAlso (dX >= gap OrElse dY >= gap) Then
            Return False
        End If
        Dim angle As Double
        Dim eAngle As Double

        ' From here on the stored centre is used, not the intersection point, so the angles match
        ' the arc table.
        APoint.X = arc.cX
        APoint.Y = arc.cY

        angle = struct.acutAngle(APoint, pt1)
        eAngle = struct.acutAngle(APoint, pt2)
        startAngle = eAngle
        endAngle = eAngle - angle
        If endAngle < 0 Then
            endAngle += Math.PI * 2
        End If
        ' Normalising the sweep into (−π, π] selects the shorter arc, so |bulge| = |tan(sweep/4)|
        ' never exceeds 1. Its sign gives the direction.
        If endAngle > Math.PI Then
            endAngle -= Math.PI * 2
        End If
        bulge = Tan(endAngle / 4)
        Return 1


    End Function

    ''' <summary>
    ''' Returns how many intersections, 0 to 2, lie on both arcs, placing them in xpt1/xpt2. gap is
    ''' also a minimum radius and a minimum centre distance. Centres closer than gap, or circles
    ''' further apart than r1 + r2 + gap, give 0. If the first candidate fails but the second
    ''' passes, it is moved into xpt1, so a single result is always in xpt1.
    ''' </summary>
    Public Function Arc_intersect_2Arc(cen1 As struct.P3, radius1 As Double, sAngle1 As Double, eAngle1 As Double, cen2 As struct.P3, radius2 As Double, sAngle2 As Double, eAngle2 As Double, ByVal gap As Double, xpt1 As struct.P3, xpt2 As struct.P3) As Integer
        Dim a, temp1 As Double
        Dim chordLen1, angle, ac_length As Double
        Dim angle1, angle2 As Double
        Dim xPoint1 As New struct.P3
        Dim xPoint2 As New struct.P3
        Dim Num As UInt32 = 0
        cen2.Z = 0
        cen1.Z = 0
        xpt2.Z = 0
        xpt1.Z = 0
        Dim x0 As Double
        Dim x1 As Double
        Dim a1 As Double
        Dim a2 As Double
        Dim b0 As Double
        Dim b1 As Double
        Dim b2 As Double
        Dim r0 As Double


        If gap > radius1 OrElse gap > radius2 Then
            Return False
        End If
        chordLen1 = struct.acutDistance(cen1, cen2)
        If gap <= chordLen1 Then
            If chordLen1 - radius1 - radius2 <= gap Then
                If Math.Abs(chordLen1 - radius1 - radius2) >= gap Then

                    angle = struct.acutAngle(cen1, cen2)
                    ' a is the distance from cen1 to the common chord along the centre line, and
                    ' √(r1² − a²) is half the chord. For cen1 (0,0), cen2 (0,2) and r1 = r2 = 2: a
                    ' = 1, half-chord = √3. The local points (1, ±√3), turned by π/2, become (−√3,
                    ' 1) and (√3, 1).
                    a = (radius1 * radius1 + chordLen1 * chordLen1 - radius2 * radius2) / (2 * chordLen1)
                    '   new circle center
                    temp1 = radius1 * radius1 - a * a
                    ' When one circle lies inside the other, r1² − a² can go negative. The
                    ' half-chord is then clamped to 0, so both candidates sit on the centre line.
                    If temp1 <= 0 Then
                        ac_length = 0.0
                    Else
                        ac_length = Math.Sqrt(temp1)
                    End If

                    b0 = -ac_length
                    x0 = a
                    a2 = a
                    a1 = ac_length
                    x1 = 0

                    r0 = a
                    b1 = b0
                    b2 = 0
                    xPoint1.X = a + cen1.X
                    xPoint1.Y = ac_length + cen1.Y
                    xPoint1.Z = 0


                    xPoint2.X = a + cen1.X
                    xPoint2.Y = cen1.Y - ac_length
                    xPoint2.Z = 0
                    ' The candidates are built as if cen2 lay on the +X axis from cen1. They are
                    ' then rotated by the real centre-line angle through acutPolar at radius r1.
                    angle1 = struct.acutAngle(cen1, xPoint1)

                    struct.acutPolar(cen1, angle1 + angle, radius1, xpt1)
                    angle2 = struct.acutAngle(cen1, xPoint2)

                    struct.acutPolar(cen1, angle2 + angle, radius1, xpt2)

                    ' An arc whose start and end angles differ by less than gap is treated as a
                    ' full circle and accepts the point without a position test.
                    If (System.Math.Abs(sAngle1 - eAngle1) < gap OrElse _
                       Arc_On_Point(xpt1, cen1, radius1, sAngle1, eAngle1, gap)) AndAlso _
                        (System.Math.Abs(sAngle2 - eAngle2) < gap OrElse _
                        Arc_On_Point(xpt1, cen2, radius2, sAngle2, eAngle2, gap)) Then
                        Num += 1
                    End If

                    If (System.Math.Abs(sAngle1 - eAngle1) < gap OrElse _
                       Arc_On_Point(xpt2, cen1, radius1, sAngle1, eAngle1, gap)) AndAlso _
                        (System.Math.Abs(sAngle2 - eAngle2) < gap OrElse _
                        Arc_On_Point(xpt2, cen2, radius2, sAngle2, eAngle2, gap)) Then
                        If Num = 0 Then
                            xpt1.X = xpt2.X
                            xpt1.Y = xpt2.Y
                        End If
                        Num += 1
                    End If

                    ' Two results closer than gap on each axis are merged into their midpoint and
                    ' counted as one.
                    If Num = 2 AndAlso Gap_check(xpt1, xpt2, gap) = True Then 'return one point
                        xpt1.X = (xpt1.X + xpt2.X) / 2
                        xpt1.Y = (xpt1.Y + xpt2.Y) / 2
                        Num = 1
                    End If
                    xpt2.Z = 0
                    xpt1.Z = 0
                    Return Num

                Else
                    ' This branch covers circles just touching externally. It takes the point on
                    ' the centre line at fraction r1/(r1 + r2) from cen1. For cen1 (0,0), r1 = 1,
                    ' cen2 (3,0), r2 = 2, that gives (1,0).
                    xpt1.X = ((cen2.X - cen1.X) * radius1 + (radius1 + radius2) * cen1.X) / (radius1 + radius2)
                    xpt1.Y = ((cen2.Y - cen1.Y) * radius1 + (radius1 + radius2) * cen1.Y) / (radius1 + radius2)
                    If (System.Math.Abs(sAngle1 - eAngle1) < gap OrElse _
                       Arc_On_Point(xpt1, cen1, radius1, sAngle1, eAngle1, gap)) AndAlso _
                        (System.Math.Abs(sAngle2 - eAngle2) < gap OrElse _
                        Arc_On_Point(xpt1, cen2, radius2, sAngle2, eAngle2, gap)) Then
                        xpt1.Z = 0
                        Return 1
                    Else
                        Return 0
                    End If
                End If
            Else
                Return 0 '"No interscetion point"
            End If
        End If

        Return 0
    End Function


    ''' <summary>
    ''' 1-based access into the arc table, with no range check.
    ''' </summary>
    Public Function get_Arc_collection(LineColl As struct.str_ArcLine, ByVal a2 As Integer) As struct.str_Arc

        Return LineColl.Arc(a2 - 1)
    End Function


    ''' <summary>
    ''' A near-zero sweep, or a point within gap of the start angle, counts as on the arc with no
    ''' radius check. Otherwise the angle from sAngle is wrapped to [0, 2π). The point is rejected
    ''' when that angle lies beyond the sweep by at least gap, or when its distance from cen differs
    ''' from dist0 by gap or more. The 0/1 results become False/True.
    ''' </summary>
    Public Function Arc_On_Point(xpt As struct.P3, cen As struct.P3, dist0 As Double, sAngle As Double, eAngle As Double, gap As Double) As Boolean

        Dim angle2, angle3, dist As Double
        Dim angle1 As Double

        If System.Math.Abs(sAngle - eAngle) >= gap Then
            angle1 = struct.acutAngle(cen, xpt) - sAngle
            If System.Math.Abs(angle1) >= gap Then
                angle3 = eAngle - sAngle
                If angle3 < 0 Then angle3 += Math.PI * 2
                If angle1 < 0 Then angle1 += Math.PI * 2
                dist = struct.acutDistance(xpt, cen)

                If angle3 <= angle1 AndAlso System.Math.Abs(angle1 - angle3) >= gap AndAlso angle1 >= gap Then
                    Return 0 '"Point is not on Arc!"
                End If
                If System.Math.Abs(dist - dist0) >= gap Then
                    Return 0 '"Point is not on the Arc!"
                End If
            End If
        End If
        Return 1 ' "Point is on  the Arc")
    End Function

    ''' <summary>
    ''' Zeroes the centre and radius, drops the link record and gives the arc a fresh, empty
    ''' SortedAngle list.
    ''' </summary>
    Public Function New_Arc(newArc As struct.str_Arc) As struct.str_Arc

        newArc.cX = 0
        newArc.cY = 0
        newArc.cZ = 0
        newArc.Radius = 0
        newArc.str12 = Nothing
        newArc.SortedAngle = New SortedList(Of Double, Double)

        Return newArc
    End Function
    ''' <summary>
    ''' Returns the centre and radius of arc |a1| from gl_ArcsColl. The sign of a1 is ignored, and Z
    ''' is forced to 0.
    ''' </summary>
    Public Sub get_Arc_Point(a1 As Integer, ByRef dist As Double, ByRef p3 As struct.P3)

        Dim newArc As New struct.str_Arc
        New_Arc(newArc)

        Dim iArc As Integer
        iArc = Math.Abs(a1)
        newArc = get_Arc_collection(gl_ArcsColl, iArc)
        dist = newArc.Radius
        p3.X = newArc.cX
        p3.Y = newArc.cY
        p3.Z = 0

    End Sub
    ''' <summary>
    ''' Gets the arc's bounding box by building a temporary AutoCAD Arc from centre, radius and
    ''' angles, reading its GeometricExtents and disposing of it. Only X/Y of the corner points are
    ''' written.
    ''' </summary>
    Public Function get_Extend_Arc(pt3d0 As struct.str_Arc, ByRef pt3d1 As struct.P3, ByRef pt3d2 As struct.P3) As Integer

        Dim ezdraw As Autodesk.AutoCAD.DatabaseServices.Arc
        Dim pt As New Autodesk.AutoCAD.Geometry.Point3d(pt3d0.cX, pt3d0.cY, 0)
        ezdraw = New Autodesk.AutoCAD.DatabaseServices.Arc(pt, pt3d0.Radius, pt3d0.StartAngle, pt3d0.EndAngle)
        pt3d1.X = ezdraw.GeometricExtents.MinPoint.X
        pt3d1.Y = ezdraw.GeometricExtents.MinPoint.Y
        pt3d2.X = ezdraw.GeometricExtents.MaxPoint.X
        pt3d2.Y = ezdraw.GeometricExtents.MaxPoint.Y
        ezdraw.Dispose()

    End Function

    ''' <summary>
    ''' Copies the arc centre into pt with Z = 0 and returns the arc unchanged.
    ''' </summary>
    Public Function get_centerPoint_from_Arc(Arc As struct.str_Arc, pt As struct.P3) As struct.str_Arc

        pt.X = Arc.cX
        pt.Y = Arc.cY
        pt.Z = 0
        Return Arc
    End Function
End Module
