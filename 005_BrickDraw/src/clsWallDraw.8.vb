' Draws wall facing panels as closed 2D polylines on the facia layer. PanelLines traces a panel
' outline for the current PanelType, starting at the left end of the panel's bottom edge and
' reading the shared PanelA to PanelE sizes. It hands type 6 to DrawHexgon. PanelMake adds a level
' outline to the drawing. The Double overload of PanelDivid builds the same outline, has the
' Polyline overload cut it along a horizontal or vertical line, and adds the piece that is kept;
' the Polyline overload disposes the outline it was given.
Option Strict Off
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Acad_Draw.CreateEntities.MakeEntities
Imports ezLib.ezFunction
Imports ezLib.AcadUtility
Imports System.Math


Partial Public Class clsWallDraw

#Region "Draw Panels"

    ''' <summary>
    ''' Builds one panel outline from the start point: left edge upward, top edge rightward, then
    ''' right edge downward. Closing draws the bottom back to the start. AddY raises the top of
    ''' types 1 and 3 under LEVEL, type 1's left corner under RIGHT2, and the top of type 4 always.
    ''' Cut only changes types 1 and 3.
    ''' </summary>
    Private Function PanelLines(ByVal x1 As Double, ByVal y1 As Double, ByVal Cut As emCutSlope, Optional ByVal AddY As Double = 0) As Polyline
        Dim pl As New Polyline
        pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
        ' First pass: the left side, rising from the start point. Types 2 to 4 step out left by
        ' (B-D)/2, so the body keeps width D while a flange or lug reaches out to width B.
        Select Case PanelType
            ' Type 1 is a plain rectangle B wide. Its left edge is A+AddY tall under LEVEL or
            ' RIGHT2 and A/2 tall under LEFT2, so A=50 with LEFT2 gives a 25-high left side that
            ' rises to 50 on the right.
            Case 1
                If Cut = emCutSlope.LEVEL Or Cut = emCutSlope.RIGHT2 Then
                    y1 = y1 + PanelA + AddY
                ElseIf Cut = emCutSlope.LEFT2 Then
                    y1 = y1 + PanelA / 2
                End If
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            ' Type 2 is a T: a stem of width D and height A-C under a top flange of thickness C
            ' and width B, centred on the stem.
            Case 2
                y1 = y1 + PanelA - PanelC
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 - (PanelB - PanelD) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                y1 = y1 + PanelC
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            ' Under LEVEL, type 3 is a cross: a stem of width D and height A+AddY, with a bar of
            ' width B and thickness C centred at height A/2. For example, A=60 and C=20 place the
            ' bar from 20 to 40 above the start.
            Case 3
                y1 = y1 + (PanelA - PanelC) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 - (PanelB - PanelD) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                If Cut = emCutSlope.LEVEL Then
                    y1 = y1 + PanelC
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                    x1 = x1 + (PanelB - PanelD) / 2
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                    y1 = y1 + (PanelA - PanelC) / 2 + AddY
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                ElseIf Cut = emCutSlope.LEFT2 Then
                    y1 = y1 + PanelC / 2
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                End If
            ' Type 4 has side lugs that taper from height E at the stem to C at their tips. The
            ' sloped edges are single diagonal segments, and the lugs are centred at A/2. AddY
            ' lengthens only the stem above them.
            Case 4
                y1 = y1 + (PanelA - PanelE) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 - (PanelB - PanelD) / 2
                y1 = y1 + (PanelE - PanelC) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                y1 = y1 + PanelC
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 + (PanelB - PanelD) / 2
                y1 = y1 + (PanelE - PanelC) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                y1 = y1 + (PanelA - PanelE) / 2 + AddY
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            ' Type 5 steps right, not left: the lower half is B wide, and the upper half steps in
            ' by (B-D)/2 on both sides to width D.
            Case 5
                y1 = y1 + PanelA / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 + (PanelB - PanelD) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                y1 = y1 + PanelA / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            ' Type 6 adds nothing in this pass; the third pass replaces it with a hexagon.
            Case 6
        End Select

        ' Second pass: the top edge, drawn left to right, ending above the right side of the stem
        ' or body.
        Select Case PanelType
            Case 1
                x1 = x1 + PanelB
                ' LEFT2 raises the right corner by A/2 and RIGHT2 lowers it by A/2, which turns
                ' the top into a slope.
                If Cut = emCutSlope.LEFT2 Then
                    y1 = y1 + PanelA / 2
                ElseIf Cut = emCutSlope.RIGHT2 Then
                    y1 = y1 - PanelA / 2
                End If
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            Case 2
                ' For type 2, a positive AddY puts a raised tab of height AddY and width D over
                ' the stem. With or without the tab, the top ends at x+(B+D)/2 from the start.
                If AddY > 0 Then
                    x1 = x1 + (PanelB - PanelD) / 2
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                    y1 = y1 + AddY
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                    x1 = x1 + PanelD
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                    y1 = y1 - AddY
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                    x1 = x1 + (PanelB - PanelD) / 2
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                Else
                    x1 = x1 + PanelB
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                End If

            ' Types 3 and 4 have a D-wide top over the stem.
            Case 3, 4
                x1 = x1 + PanelD
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            ' The top of type 5 carries a centred groove, width E at the face and narrowing to C
            ' at depth (E-C)/2. Its segments add up to D.
            Case 5
                x1 = x1 + (PanelD - PanelE) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 + (PanelE - PanelC) / 2
                y1 = y1 - (PanelE - PanelC) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 + PanelC
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 + (PanelE - PanelC) / 2
                y1 = y1 + (PanelE - PanelC) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 + (PanelD - PanelE) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
        End Select

        ' Third pass: the right side, falling back to the start height, so the bottom edge drawn
        ' on closing is level.
        Select Case PanelType
            Case 1
                ' Each branch undoes what the first two passes added. LEVEL falls A+AddY, LEFT2
                ' falls the full A, and RIGHT2 falls the remaining A/2+AddY.
                If Cut = emCutSlope.LEVEL Then
                    y1 = y1 - PanelA - AddY
                ElseIf Cut = emCutSlope.LEFT2 Then
                    y1 = y1 - PanelA
                ElseIf Cut = emCutSlope.RIGHT2 Then
                    y1 = y1 - PanelA / 2 - AddY
                End If
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            ' This mirrors the left side and ends at x+D, so the closing edge is the stem's D-wide
            ' base.
            Case 2
                y1 = y1 - PanelC
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 - (PanelB - PanelD) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                y1 = y1 - (PanelA - PanelC)
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            Case 3
                ' The LEVEL branch mirrors the left-side bar. The two steps after End If run for
                ' every Cut.
                If Cut = emCutSlope.LEVEL Then
                    y1 = y1 - (PanelA - PanelC) / 2 - AddY
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                    x1 = x1 + (PanelB - PanelD) / 2
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                    y1 = y1 - PanelC
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                ElseIf Cut = emCutSlope.RIGHT2 Then
                    y1 = y1 - (PanelA - PanelC) / 2 - AddY
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                    x1 = x1 + (PanelB - PanelD) / 2
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                    y1 = y1 - PanelC
                    pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                End If
                x1 = x1 - (PanelB - PanelD) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                y1 = y1 - (PanelA - PanelC) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            ' This mirrors the left lug and ends at (x+D, y).
            Case 4
                y1 = y1 - (PanelA - PanelE) / 2 - AddY
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 + (PanelB - PanelD) / 2
                y1 = y1 - (PanelE - PanelC) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                y1 = y1 - PanelC
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 - (PanelB - PanelD) / 2
                y1 = y1 - (PanelE - PanelC) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                y1 = y1 - (PanelA - PanelE) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            ' This mirrors the left shoulder and ends at (x+B, y).
            Case 5
                y1 = y1 - PanelA / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                x1 = x1 + (PanelB - PanelD) / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
                y1 = y1 - PanelA / 2
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            ' Type 6 discards the started outline and returns a hexagon whose flat-to-flat height
            ' is PanelA and whose lower-left corner is the start point. Cut and AddY have no
            ' effect on it.
            Case 6
                pl.Dispose()
                Return DrawHexgon(New Point3d(x1, y1, 0), PanelA)
        End Select
        ' The bottom edge of type 5, drawn right to left, has a tongue hanging below the start
        ' height with the same E-to-C profile as the top groove. It ends back on the start point.
        If PanelType = 5 Then
            x1 = x1 - (PanelB - PanelE) / 2
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            x1 = x1 - (PanelE - PanelC) / 2
            y1 = y1 - (PanelE - PanelC) / 2
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            x1 = x1 - PanelC
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            x1 = x1 - (PanelE - PanelC) / 2
            y1 = y1 + (PanelE - PanelC) / 2
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
            x1 = x1 - (PanelB - PanelE) / 2
            pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0, 0, 0)
        End If
        ' Setting Closed adds the edge from the last vertex to the start; for type 5 this edge has
        ' zero length.
        pl.Closed = True
        Return pl
    End Function

    ''' <summary>
    ''' Builds a regular hexagon with a flat top and bottom and a height of A, placed so that pt is
    ''' its lower-left corner.
    ''' </summary>
    Private Function DrawHexgon(ByVal pt As Point3d, ByVal A As Double) As Polyline
        Dim a1 As Double = PI / 3
        Dim angle As Double = 0
        ' C lies d1 = A/(2·tan 60°) to the right of pt and A/2 above it, so C is the centre and d
        ' = A/√3 is the corner radius. For example, A=10 gives d1≈2.887 and d≈5.774, and the
        ' corner at 240° lands back on pt.
        Dim d1 As Double = 0.5 * A / Tan(a1)
        Dim C As Point3d = New Point3d(pt.X + d1, pt.Y + 0.5 * A, 0)
        Dim pl As New Polyline
        Dim d As Double = ezFunction.Distance(pt, C)
        ' The six corners sit at 0°, 60° and so on up to 300° around C. The 0° corner points along
        ' +X, which leaves the top and bottom as flat edges.
        For i As Integer = 0 To 5
            Dim p1 As Point3d = PolarPoint(C, angle, d)
            pl.AddVertexAt(i, Point3dTo2d(p1), 0, 0, 0)
            angle += a1
        Next
        pl.Closed = True
        Return pl
    End Function

    ''' <summary>
    ''' The angle is in radians, counterclockwise from +X, as Cos and Sin take it. For example, an
    ''' angle of π/2 and a distance of 5 give a point 5 above basepoint.
    ''' </summary>
    Public Function PolarPoint2D(ByVal basepoint As Point2d, ByVal angle As Double, ByVal distance As Double) As Point2d
        Dim Pt As Point2d = New Point2d(basepoint.X + distance * Cos(angle), basepoint.Y + distance * Sin(angle))
        Return Pt
    End Function

    ''' <summary>
    ''' Draws a LEVEL outline of the current PanelType at (x1, y1) on the facia layer and passes it
    ''' to AddEntity. The same Polyline object is returned.
    ''' </summary>
    Private Function PanelMake(ByVal x1 As Double, ByVal y1 As Double, Optional ByVal AddY As Double = 0) As Polyline
        Dim pl As Polyline = PanelLines(x1, y1, emCutSlope.LEVEL, AddY)
        pl.Layer = FaciaLayer
        AddEntity(pl)
        Return pl
    End Function

    ''' <summary>
    ''' Builds the LEVEL outline of the current panel with no AddY, cuts it with the Polyline
    ''' overload at coordinate d, and adds the kept piece, if there is one, on the facia layer. d is
    ''' an absolute drawing coordinate, not an offset from the start point.
    ''' </summary>
    Private Function PanelDivid(ByVal x1 As Double, ByVal y1 As Double, ByVal d As Double, ByVal CUT As clsWallDraw.emCut) As Double
        Dim X0 As Double = x1
        Dim Y0 As Double = y1
        Dim re As Double
        Dim pl As Polyline = PanelLines(x1, y1, emCutSlope.LEVEL, 0)
        Dim pl1 As Polyline = PanelDivid(pl, x1, y1, d, CUT)
        If pl1 IsNot Nothing Then
            pl1.Layer = FaciaLayer
            AddEntity(pl1)
        End If
        pl.Dispose()
        Return re
    End Function

    ''' <summary>
    ''' Cuts pl with a line at coordinate d and returns one closed piece on the side chosen by CUT.
    ''' It returns Nothing when the line misses or every piece is dropped, and it disposes pl in
    ''' both cases.
    ''' </summary>
    Private Function PanelDivid(ByVal pl As Polyline, ByVal x1 As Double, ByVal y1 As Double, ByVal d As Double, ByVal CUT As emCut) As Polyline
        Dim re As Polyline = Nothing
        Dim X0 As Double = x1
        Dim Y0 As Double = y1

        Dim P1 As Point3d
        Dim P2 As Point3d
        Dim LineDiv As Line
        ' LEFT1 and RIGHT1 use the horizontal line y=d, running from one PanelB left of the start
        ' to two PanelB right of it. TOP1 and BOT1 use the vertical line x=d, spanning the same
        ' way in PanelA.
        Select Case CUT
            Case emCut.LEFT1, emCut.RIGHT1
                P1 = New Point3d(X0 - PanelB, d, 0)
                P2 = New Point3d(X0 + PanelB * 2, d, 0)
                LineDiv = New Line(P1, P2)
            Case emCut.TOP1, emCut.BOT1
                P2 = New Point3d(d, Y0 - PanelA, 0)
                P1 = New Point3d(d, Y0 + PanelA * 2, 0)
                LineDiv = New Line(P2, P1)

        End Select
        Dim ip As Point3dCollection = New Point3dCollection
        ' OnBothOperands keeps only crossings that lie on both the outline and the finite line.
        pl.IntersectWith(LineDiv, Intersect.OnBothOperands, ip, IntPtr.Zero, IntPtr.Zero)
        LineDiv.Dispose()
        If ip.Count > 0 Then
            Dim ParPoint As New List(Of Double)
            For Each plp As Point3d In ip
                ' A Polyline parameter is its vertex index plus the fraction along that segment;
                ' for example, halfway along the second segment is 1.5.
                Dim p1Par As Double = pl.GetParameterAtPoint(plp)
                ParPoint.Add(p1Par)
            Next
            ' GetSplitCurves needs ascending parameters, and IntersectWith returns the points in
            ' no set order.
            ParPoint.Sort()

            Dim ObjCollection As DoubleCollection = New DoubleCollection(ParPoint.ToArray)
            Dim objcolldoub As DBObjectCollection = pl.GetSplitCurves(ObjCollection)
            For Each obj As DBObject In objcolldoub
                Dim p As Polyline = TryCast(obj, Polyline)
                ' Each piece runs between consecutive crossings, so the point at its middle
                ' parameter shows which side of the line it lies on.
                Dim tepoint As Point3d = p.GetPointAtParameter((p.StartParam + p.EndParam) / 2)
                ' LEFT1 keeps pieces below y=d, RIGHT1 keeps those above it, TOP1 keeps those left
                ' of x=d and BOT1 keeps those right of it. A middle point exactly on the line is
                ' kept by LEFT1 and RIGHT1 but dropped by TOP1 and BOT1. For example, with d=20
                ' under LEFT1, a piece whose middle is at y=35 is dropped.
                Select Case CUT
                    Case emCut.LEFT1
                        If tepoint.Y > d Then
                            p.Dispose()
                            Continue For
                        End If
                    Case emCut.RIGHT1
                        If tepoint.Y < d Then
                            p.Dispose()
                            Continue For
                        End If
                    Case emCut.TOP1
                        If tepoint.X >= d Then
                            p.Dispose()
                            Continue For
                        End If
                    Case emCut.BOT1
                        If tepoint.X <= d Then
                            p.Dispose()
                            Continue For
                        End If
                End Select
                ' Closing joins the piece's two ends along the cut line. A piece that lay along
                ' the line encloses nothing, so its zero area drops it.
                p.Closed = True
                If p.Area = 0 Then
                    p.Dispose()
                Else
                    ' When several pieces survive, the last one in split order is returned.
                    re = p
                End If
            Next
        End If
        pl.Dispose()
        Return re
    End Function

#End Region

End Class
