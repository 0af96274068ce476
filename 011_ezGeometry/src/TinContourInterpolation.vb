' Builds a triangulated terrain from the inherited TIN data and adds extra constraint edges across
' flat edges, where two non-consecutive nodes share a height. It then draws contour lines and
' joins them into polylines in the active drawing. CreatTriangleOnlyConstraint triangulates with
' the Linesc constraints and sets nPoints and nTriangles. Draw_Triangle4Contour walks the
' triangles and, through FindLevelingTriangle and clsTree, appends Edges to LinesAdds;
' AddConstraint then inserts LinesAdds and refreshes nTriangles. Draw_Contourinterpolation passes
' each sloping triangle to DrawContourinterpolation, and JoinLines merges the lines tagged with
' _EZAUTOELE xdata.
Imports Autodesk.AutoCAD.Runtime
Imports ezLib
Imports Autodesk.AutoCAD.ApplicationServices

Public Class TinContourinterpolation

    Inherits TIN
    ''' <summary>
    ''' Shared with clsTree, which receives this same Collection, so edges it adds land here too; it
    ''' must be assigned before Draw_Triangle4Contour runs, since nothing here creates it.
    ''' </summary>
    Public LinesAdds As Collection


    ''' <summary>
    ''' Sets up the triangulator on the x/y extents widened by dwgscale on every side, with
    ''' PRECISION scaled by dwgscale as tolerance, inserts the Linesc constraints, then reads back
    ''' the node and triangle counts; with dwgscale 1 and extents 0..100 by 0..50 the box passed is
    ''' -1..101 by -1..51.
    ''' </summary>
    Public Sub CreatTriangleOnlyConstraint()
        Try
            '// Set Up Triangle Info
            Triangle_Setup()
            Dim Ret As Integer = Triangle_InitTin(xmin - dwgscale,
                                                  ymin - dwgscale,
                                                  xmax + dwgscale,
                                                  ymax + dwgscale,
                                                  PRECISION * dwgscale)

            Tri_InsertConstraint(Linesc)
            Ret = Triangle_Collection()

            nPoints = Triangle_GetPointCount()
            nTriangles = Triangle_GetTriangleCount()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the gathered LinesAdds edges into the existing triangulation and refreshes
    ''' nTriangles only; nPoints keeps its earlier value.
    ''' </summary>
    Public Sub AddConstraint()
        Try
            Tri_InsertConstraintByRef(LinesAdds)
            Dim Ret As Integer = Triangle_Collection()
            nTriangles = Triangle_GetTriangleCount()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' For triangles 0 to nTri-1, finds one flat non-constraint edge and starts a split from the
    ''' neighbour across it; edges are tried in the order N1-N2, N2-N3, N3-N1, and only the first
    ''' match is handled.
    ''' </summary>
    Public Sub Draw_Triangle4Contour(ByVal nTri As Long)
        Dim n As Long
        Dim N1 As Long, N2 As Long, N3 As Long
        Dim nb1 As Integer, nb2 As Integer, nb3 As Integer
        Dim Dump As Integer
        Dim x1 As Double, y1 As Double, z1 As Double
        Dim x2 As Double, y2 As Double, z2 As Double
        Dim x3 As Double, y3 As Double, z3 As Double
        Dim is12, is23, is31 As Integer

        n = 0
        Do While n < nTri

            ' The node numbers go through Integer copies that the call fills and that are copied
            ' back to the Long variables; nb1, nb2 and nb3 are paired below with the N1-N2, N2-N3
            ' and N3-N1 edges.
            Dim vI As Integer = n
            Dim v1 As Integer = N1
            Dim v2 As Integer = N2
            Dim v3 As Integer = N3
            Call Triangle_TrianglePoint(vI, v1, v2, v3, nb1, nb2, nb3)
            N3 = v3
            N2 = v2
            N1 = v1
            ' Triangles that use any of the nodes 0 to 3 are skipped entirely.
            If (N1 = 0 Or N2 = 0 Or N3 = 0) Or (N1 = 1 Or N2 = 1 Or N3 = 1) Or
               (N1 = 2 Or N2 = 2 Or N3 = 2) Or (N1 = 3 Or N2 = 3) Or (N3 = 3) Then
                'Do Nothing
            Else
                Dump = Triangle_Nodecoord(N1, x1, y1, z1)
                Dump = Triangle_Nodecoord(N2, x2, y2, z2)
                Dump = Triangle_Nodecoord(N3, x3, y3, z3)
                ' A triangle with all three heights equal has no single flat edge and is skipped.
                If (z1 = z2 And z2 = z3) And (z3 = z1) Then
                Else
                    ' Example: z1 = z2 = 10 with N1 = 7 and N2 = 8 differ by 1 and are not
                    ' handled, while N1 = 7 and N2 = 12 go on to the constraint check.
                    If z1 = z2 And Math.Abs(N1 - N2) > 1 Then
                        ' A nonzero result means the edge is already a constraint, so no edge is
                        ' added.
                        Dump = Triangle_GetAttrFromTriangle(n, sdiAttribute.SDI_IS_EDGE_1_CONSTRAINT, is12) '
                        If is12 = 0 Then
                            'still Find Node3
                            FindLevelingTriangle(n, nb1, N3, x3, y3, z3, z2)
                        End If

                    Else
                        If z2 = z3 And Math.Abs(N2 - N3) > 1 Then

                            Dump = Triangle_GetAttrFromTriangle(n, sdiAttribute.SDI_IS_EDGE_2_CONSTRAINT, is23) '
                            If is23 = 0 Then
                                'still Find Node1
                                FindLevelingTriangle(n, nb2, N1, x1, y1, z1, z2)
                            End If
                        Else
                            If z3 = z1 And Math.Abs(N3 - N1) > 1 Then

                                Dump = Triangle_GetAttrFromTriangle(n, sdiAttribute.SDI_IS_EDGE_3_CONSTRAINT, is31) '
                                If is31 = 0 Then
                                    'still Find Node2
                                    FindLevelingTriangle(n, nb3, N2, x2, y2, z2, z1)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            n = n + 1
        Loop
    End Sub

    ''' <summary>
    ''' Packs the two endpoints into a six-element array ordered x1, y1, z1, x2, y2, z2 and appends
    ''' it to the given collection.
    ''' </summary>
    Private Sub ADDLine(ByRef Linesc As Collection, ByVal x1 As Double, y1 As Double, ByVal z1 As Double, x2 As Double, y2 As Double, ByVal z2 As Double)

        Dim vert(5) As Double
        vert(0) = x1
        vert(1) = y1
        vert(2) = z1
        vert(3) = x2
        vert(4) = y2
        vert(5) = z2
        Linesc.Add(vert)

    End Sub


    ''' <summary>
    ''' Draws contours for triangles 0 to nTri-1 on the two layers, both created with colour co. It
    ''' uses the same node 0-3 and flat-triangle filters as Draw_Triangle4Contour, so only sloping
    ''' triangles reach DrawContourinterpolation.
    ''' </summary>
    Public Sub Draw_Contourinterpolation(ByVal nTri As Long, MainContourLy As String, SubContourLy As String, co As Integer)

        Dim PM As New Autodesk.AutoCAD.Runtime.ProgressMeter
        PM.SetLimit(nTri)
        PM.Start("등고선 보간")

        Acad_Draw.CreateEntities.MakeEntities.CreateNewLayer(MainContourLy, co)
        Acad_Draw.CreateEntities.MakeEntities.CreateNewLayer(SubContourLy, co)
        ' The lines carry xdata of "_EZAUTOELE", which the drawing must know first.
        AcadUtility.XdataAddRegAppTableRecord("_EZAUTOELE")
        Dim n As Long
        Dim N1 As Long, N2 As Long, N3 As Long
        Dim nb1 As Integer, nb2 As Integer, nb3 As Integer
        Dim Dump As Integer
        Dim x1 As Double, y1 As Double, z1 As Double
        Dim x2 As Double, y2 As Double, z2 As Double
        Dim x3 As Double, y3 As Double, z3 As Double

        n = 0
        Do While n < nTri
            PM.MeterProgress()
            ' Lets Windows process pending messages each pass so the progress meter repaints
            ' during the loop.
            System.Windows.Forms.Application.DoEvents()
            Dim vI As Integer = n
            Dim v1 As Integer = N1
            Dim v2 As Integer = N2
            Dim v3 As Integer = N3
            Call Triangle_TrianglePoint(vI, v1, v2, v3, nb1, nb2, nb3)
            N3 = v3
            N2 = v2
            N1 = v1
            If (N1 = 0 Or N2 = 0 Or N3 = 0) Or (N1 = 1 Or N2 = 1 Or N3 = 1) Or
               (N1 = 2 Or N2 = 2 Or N3 = 2) Or (N1 = 3 Or N2 = 3) Or (N3 = 3) Then
                'Do Nothing
            Else
                Dump = Triangle_Nodecoord(N1, x1, y1, z1)
                Dump = Triangle_Nodecoord(N2, x2, y2, z2)
                Dump = Triangle_Nodecoord(N3, x3, y3, z3)
                If (z1 = z2 And z2 = z3) And (z3 = z1) Then
                Else
                    DrawContourinterpolation(x1, y1, z1, x2, y2, z2, x3, y3, z3, 1, MainContourLy, SubContourLy)
                End If
            End If
            n = n + 1
        Loop
        PM.Stop()
        PM.Dispose()

    End Sub

    ''' <summary>
    ''' Selects every LINE with _EZAUTOELE xdata and runs PEDIT in Multiple mode, answering yes to
    ''' convert lines to polylines and then joining them, with DRAWORDERCTL saved and held at 0
    ''' meanwhile.
    ''' </summary>
    Public Sub JoinLines()

        Dim F As Object = Core.Application.GetSystemVariable("DRAWORDERCTL")
        Core.Application.SetSystemVariable("DRAWORDERCTL", 0)


        Dim ed As Autodesk.AutoCAD.EditorInput.Editor

        ed = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Try
            'Select All polylines in this drawing
            Dim objType As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue(1) {}
            ' Group 0 filters on entity type and group 1001 on xdata application name, so only
            ' lines written with that xdata match.
            objType.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(0, "LINE"), 0)
            objType.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(1001, "_EZAUTOELE"), 1)
            Dim selectionSet As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(objType)
            Dim selectionSetResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = ed.SelectAll(selectionSet)

            If selectionSetResult Is Nothing = False And selectionSetResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                Dim ssetObj As Autodesk.AutoCAD.EditorInput.SelectionSet = selectionSetResult.Value
                Dim idarrayofss As Autodesk.AutoCAD.DatabaseServices.ObjectId() = ssetObj.GetObjectIds()

                If selectionSetResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                    ed.WriteMessage("Can not find any lines in this drawing, layer: ")
                Else
                    ' PEDIT takes its objects from the _p (Previous) selection, not from
                    ' idarrayofss.
                    CommandLine.Command("._PEDIT", "_m", "_p", "", "_y", "_join", "", "")
                End If

                ssetObj = Nothing
                selectionSetResult = Nothing
            End If

        Catch ex As System.Exception

        Finally

        End Try

        ' Reached even after an exception inside the Try, because the Catch swallows
        ' System.Exception, so the saved value is put back.
        Core.Application.SetSystemVariable("DRAWORDERCTL", F)

    End Sub

    ''' <summary>
    ''' Records an edge from node0 to one vertex of triangle NEIGHBOUR1. It then hands that
    ''' triangle's nodes and neighbours, node0's coordinates, the flat height and the triangle count
    ''' to clsTree, whose Divide continues from triangle_p into NEIGHBOUR1.
    ''' </summary>
    Private Sub FindLevelingTriangle(ByVal triangle_p As Long, ByVal NEIGHBOUR1 As Long,
                                     ByVal node0 As Long,
                                     ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double,
                                     ByVal height As Double)
        'Def Datatype
        Dim P1 As Long, P2 As Long, P3 As Long, t1 As Long, t2 As Long, t3 As Long
        'Get Number of Triangle
        Dim no As Long
        no = Triangle_GetTriangleCount()
        'Level Triangle

        Triangle_TrianglePoint(NEIGHBOUR1, P1, P2, P3, t1, t2, t3)

        Dim eg As New Edges
        eg.node1 = node0
        ' The vertex depends on which neighbour slot of NEIGHBOUR1 holds triangle_p: slot 1 picks
        ' P3, slot 2 picks P1, slot 3 picks P2; if none matches, node2 stays 0.
        If triangle_p = t1 Then
            eg.node2 = P3
        End If
        If triangle_p = t2 Then
            eg.node2 = P1
        End If
        If triangle_p = t3 Then
            eg.node2 = P2
        End If

        LinesAdds.Add(eg)

        Dim d As New clsTree
        d.LineAdds = LinesAdds
        d.p1 = P1
        d.p2 = P2
        d.p3 = P3
        d.t1 = t1
        d.t2 = t2
        d.t3 = t3
        d.x0 = x0
        d.y0 = y0
        d.z0 = z0
        d.height = height
        d.t0 = NEIGHBOUR1
        d.no = no
        d.node0 = node0

        d.Divide(triangle_p, NEIGHBOUR1)
        d = Nothing

    End Sub

End Class
