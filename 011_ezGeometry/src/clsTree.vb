' Walks a triangulated network outward from a start triangle and builds a tree of clsEntity nodes
' that mirrors the walk. Divide resets the per-triangle visited flags and starts DivideRun.
' DivideRun builds each node from the public fields p1..p3 and t0..t3, which the caller or the
' previous level has just loaded. For each triangle whose corners all share one Z, it follows
' every unvisited neighbour whose gating attribute is zero. For each one it records an Edges item
' from node0, draws the current triangle as a 3D face, loads the neighbour into the fields and
' recurses.
Imports ezMath

Class clsTree

    ''' <summary>
    ''' Never assigned here, so each Divide starts from a new root node built from the fields.
    ''' </summary>
    Dim RootEntity As clsEntity = Nothing
    Public p1, p2, p3, t1, t2, t3, t0, node0, no As Integer
    ''' <summary>
    ''' Visited flags indexed by triangle number, where 1 means already handled, so each triangle is
    ''' entered at most once per Divide.
    ''' </summary>
    Dim Tri() As Byte


    Public bX1, bY1, bX2, bY2 As Double

    'portVariable
    Dim x1, Y1, x2, Y2, x3, y3, x4, y4, Z1, Z2, Z3, Z4 As Double
    Public x0, y0, z0, height As Double
    Dim tPoints As Short
    Public LineAdds As Collection

    Public Sub Divide(ByVal triangle_p As Long, ByVal NEIGHBOUR1 As Long)
        Try
            ' ReDim clears every flag to 0 and sizes the array to indices 0..no, so no must be at
            ' least the highest triangle index reached. A larger index throws and lands in the
            ' Catch.
            ReDim Tri(no)
            ' Marking t0 and the two given triangles first keeps the walk from entering them.
            Tri(t0) = 1
            Tri(NEIGHBOUR1) = 1
            Tri(triangle_p) = 1
            DivideRun(RootEntity)
        Catch ex As Exception
            ' A failure only shows a message box. Edges already added to LineAdds and faces
            ' already drawn remain.
            MsgBox("삼각망 에러")
        End Try

    End Sub

    ''' <summary>Reads the coordinates of the three nodes into x1..Z3.</summary>
    Private Sub ReadCorners(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer)
        Dim x, y, z As Double
        TriModule.Triangle_Nodecoord(a, x, y, z)
        x1 = x : Y1 = y : Z1 = z
        TriModule.Triangle_Nodecoord(b, x, y, z)
        x2 = x : Y2 = y : Z2 = z
        TriModule.Triangle_Nodecoord(c, x, y, z)
        x3 = x : y3 = y : Z3 = z
    End Sub

    Private Function DivideRun(ByVal entity As clsEntity) As clsEntity
        Dim c1, c2, c3, n1, n2, n3 As Long
        Dim k, m As Integer
        Dim LineAdd As Edges
        Dim n As Object
        Dim attr1, attr2, attr3 As Integer


        ' A missing child is created from the fields the caller just loaded, and the same call
        ' then recurses on it to do the walk.
        If entity Is Nothing Then
            entity = New clsEntity
            entity.p1 = p1
            entity.p2 = p2
            entity.p3 = p3
            entity.t1 = t1
            entity.t2 = t2
            entity.t3 = t3
            entity.t0 = t0

            DivideRun(entity)
        Else
            k = 0
            m = 0
            n = 0

            ' Here p1..p3 still equal this node's own nodes, because each recursive call is made
            ' right after loading them.
            ReadCorners(p1, p2, p3)

            ' Only flat triangles are expanded. A sloped neighbour is still marked visited and
            ' recorded by its parent, but the walk stops there.
            If Z1 = Z2 AndAlso Z2 = Z3 AndAlso Z3 = Z1 Then

                ' Attributes 11, 12 and 13 of the current triangle gate the first, second and
                ' third neighbour branch. All three are read before any recursion changes t0.
                m = TriModule.Triangle_GetAttrFromTriangle(t0, 11, attr1)
                m = TriModule.Triangle_GetAttrFromTriangle(t0, 12, attr2)
                m = TriModule.Triangle_GetAttrFromTriangle(t0, 13, attr3)

                t1 = entity.t1
                If t1 > -1 AndAlso Tri(t1) = 0 AndAlso attr1 = 0 Then
                    t0 = t1
                    Tri(t1) = 1

                    TriModule.Triangle_TrianglePoint(t1, n1, n2, n3, c1, c2, c3)

                    LineAdd = New Edges
                    LineAdd.node1 = node0
                    ' Picks node2 by which neighbour slot of the new triangle points back here.
                    ' For example, if its second slot c2 equals entity.t0, node2 is n1.
                    If entity.t0 = c1 Then LineAdd.node2 = n3
                    If entity.t0 = c2 Then LineAdd.node2 = n1
                    If entity.t0 = c3 Then LineAdd.node2 = n2
                    LineAdds.Add(LineAdd)

                    p1 = n1
                    p2 = n2
                    p3 = n3
                    t1 = c1
                    t2 = c2
                    t3 = c3

                    ' The current triangle is drawn once for each branch taken, so a flat triangle
                    ' can be drawn up to three times; the last argument is the branch number.
                    Acad_Draw.CreateEntities.MakeEntities.Draw3DFace(
                                                New Autodesk.AutoCAD.Geometry.Point3d(x1, Y1, Z1),
                                                New Autodesk.AutoCAD.Geometry.Point3d(x2, Y2, Z2),
                                                New Autodesk.AutoCAD.Geometry.Point3d(x3, y3, Z3), "0", 1)

                    ' Storing the returned child links it into the tree, giving one child per side
                    ' walked.
                    entity.Tri_1 = DivideRun(entity.Tri_1)
                End If
                ' By now the fields and coordinates may hold values from the first branch's
                ' recursion, so each later branch reads its corners again from entity.
                t2 = entity.t2
                If t2 > -1 AndAlso Tri(t2) = 0 AndAlso attr2 = 0 Then
                    t0 = t2
                    Tri(t2) = 1

                    TriModule.Triangle_TrianglePoint(t2, n1, n2, n3, c1, c2, c3)
                    LineAdd = New Edges
                    LineAdd.node1 = node0
                    If entity.t0 = c1 Then LineAdd.node2 = n3
                    If entity.t0 = c2 Then LineAdd.node2 = n1
                    If entity.t0 = c3 Then LineAdd.node2 = n2

                    LineAdds.Add(LineAdd)
                    ReadCorners(entity.p1, entity.p2, entity.p3)
                    Acad_Draw.CreateEntities.MakeEntities.Draw3DFace(
                          New Autodesk.AutoCAD.Geometry.Point3d(x1, Y1, Z1),
                                                New Autodesk.AutoCAD.Geometry.Point3d(x2, Y2, Z2),
                                                New Autodesk.AutoCAD.Geometry.Point3d(x3, y3, Z3), "0", 2)
                    p1 = n1
                    p2 = n2
                    p3 = n3
                    t1 = c1
                    t2 = c2
                    t3 = c3

                    entity.Tri_2 = DivideRun(entity.Tri_2)
                End If
                t3 = entity.t3
                If t3 > -1 AndAlso Tri(t3) = 0 AndAlso attr3 = 0 Then
                    t0 = t3
                    Tri(t3) = 1

                    TriModule.Triangle_TrianglePoint(t3, n1, n2, n3, c1, c2, c3)

                    LineAdd = New Edges
                    LineAdd.node1 = node0
                    If entity.t0 = c1 Then LineAdd.node2 = n3
                    If entity.t0 = c2 Then LineAdd.node2 = n1
                    If entity.t0 = c3 Then LineAdd.node2 = n2

                    LineAdds.Add(LineAdd)
                    ReadCorners(entity.p1, entity.p2, entity.p3)
                    Acad_Draw.CreateEntities.MakeEntities.Draw3DFace(
                        New Autodesk.AutoCAD.Geometry.Point3d(x1, Y1, Z1),
                        New Autodesk.AutoCAD.Geometry.Point3d(x2, Y2, Z2),
                        New Autodesk.AutoCAD.Geometry.Point3d(x3, y3, Z3), "0", 3)

                    p1 = n1
                    p2 = n2
                    p3 = n3
                    t1 = c1
                    t2 = c2
                    t3 = c3


                    entity.Tri_3 = DivideRun(entity.Tri_3)
                End If
            End If
        End If

        Return entity
    End Function


End Class
