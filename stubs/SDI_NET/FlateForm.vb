' Stand-in for SDI_NET, the native Delaunay/TIN engine wrapper (FlateForm64/FlateForm32) that 011 ezGeometry holds
' late-bound in TriModule.Delauny: a constrained Delaunay triangulation inside a bounding box, built incrementally
' (point insertion with edge flips, break lines by flipping out the crossed edges), with the engine's conventions:
' nodes 0-3 are the box corners made by Triangle_InitTin (triangles touching them lie outside the surveyed area),
' triangles are counter-clockwise, neighbour k lies across edge (Nk, Nk+1) and is -1 when there is none,
' attributes 11-13 say whether edge 1-3 is a constraint. Nodes closer than the precision are one node.

Namespace SDI_NET

    Public Class FlateForm64

        Private Class Tri
            Public N(2), T(2) As Integer
            Public C(2) As Boolean
        End Class

        Private ReadOnly P As New List(Of Double())    ' node x, y, z
        Private ReadOnly PT As New List(Of Integer)    ' a triangle that holds each node
        Private ReadOnly Tr As New List(Of Tri)
        Private Prec, Eps As Double
        Private Last As Integer

        Public Function Triangle_Set(ByVal n As Integer) As Integer
            P.Capacity = Math.Max(P.Capacity, n + 4)
            Tr.Capacity = Math.Max(Tr.Capacity, 2 * n + 2)
            Return n
        End Function

        Public Function Triangle_InitTin(ByVal xmin As Double, ByVal ymin As Double, ByVal xmax As Double, ByVal ymax As Double, ByVal precision As Double) As Integer
            Triangle_DeleteTin()
            Prec = Math.Abs(precision)
            Eps = 0.000000001 * (Math.Abs(xmax - xmin) + Math.Abs(ymax - ymin))
            For Each q As Double() In {New Double() {xmin, ymin, 0}, New Double() {xmax, ymin, 0}, New Double() {xmax, ymax, 0}, New Double() {xmin, ymax, 0}}
                P.Add(q) : PT.Add(0)
            Next
            Dim t0 As Integer = NewTri(), t1 As Integer = NewTri()
            Put(t0, 0, 1, 2, -1, -1, t1, False, False, False)
            Put(t1, 0, 2, 3, t0, -1, -1, False, False, False)
            Return 1
        End Function

        Public Function Triangle_DeleteTin() As Integer
            P.Clear() : PT.Clear() : Tr.Clear() : Last = 0
            Return 1
        End Function

        ''' <summary>The triangles are kept numbered 0 to count-1 all along, so there is nothing to gather.</summary>
        Public Function Triangle_Collection() As Integer
            Return Tr.Count
        End Function

        ''' <summary>Nodes, the four box corners included.</summary>
        Public Function Triangle_GetPointCount() As Integer
            Return P.Count
        End Function

        Public Function Triangle_GetTriangleCount() As Integer
            Return Tr.Count
        End Function

        ''' <summary>Returns the node's index (an existing node within the precision), or -1 for a point outside the box.</summary>
        Public Function Triangle_InsertNode(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Integer
            If Tr.Count = 0 Then Return -1
            Dim t As Integer = Locate(x, y), a As Tri = Tr(t), k As Integer = -1
            For i As Integer = 0 To 2
                Dim q As Double() = P(a.N(i))
                If (q(0) - x) ^ 2 + (q(1) - y) ^ 2 <= Prec * Prec Then Return a.N(i)
            Next
            For i As Integer = 0 To 2
                Dim d As Double = Dist(a.N(i), a.N((i + 1) Mod 3), x, y)
                If d < -Eps Then Return -1
                If d <= Eps Then k = i
            Next
            P.Add(New Double() {x, y, z}) : PT.Add(t)
            Dim p0 As Integer = P.Count - 1
            If k < 0 Then Split3(t, p0) Else SplitEdge(t, k, p0)
            Return p0
        End Function

        Public Function Triangle_InsertConstraint(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double) As Integer
            Dim a As Integer = Triangle_InsertNode(x1, y1, z1), b As Integer = Triangle_InsertNode(x2, y2, z2)
            If a < 0 OrElse b < 0 Then Return 0
            Return Triangle_InsertConstraintByRef(a, b)
        End Function

        ''' <summary>Makes the segment between two nodes a chain of constraint edges: it is split at nodes lying on it and
        ''' where it crosses an earlier constraint (a new node there, its z taken along the earlier edge).</summary>
        Public Function Triangle_InsertConstraintByRef(ByVal node1 As Integer, ByVal node2 As Integer) As Integer
            If node1 < 0 OrElse node2 < 0 OrElse node1 >= P.Count OrElse node2 >= P.Count Then Return 0
            Dim segs As New Stack(Of Integer())
            segs.Push({node1, node2})
            While segs.Count > 0
                Dim s As Integer() = segs.Pop(), a As Integer = s(0), b As Integer = s(1)
                If a = b Then Continue While
                Dim k As Integer, t As Integer = FindEdge(a, b, k)
                If t >= 0 Then SetConstraint(t, k) : Continue While
                ' The triangle at a whose corner holds the direction to b, or a node lying on the way.
                Dim cross As New List(Of Integer()), split As Integer = -1, l As Integer = -1, r As Integer = -1
                For Each f As Integer In Fan(a)
                    Dim i As Integer = Idx(f, a), bb As Integer = Tr(f).N((i + 1) Mod 3), cc As Integer = Tr(f).N((i + 2) Mod 3)
                    If OnRay(a, b, bb) Then split = bb : Exit For
                    If OnRay(a, b, cc) Then split = cc : Exit For
                    If Orient(a, bb, b) > 0 AndAlso Orient(a, cc, b) < 0 Then t = f : k = (i + 1) Mod 3 : r = bb : l = cc : Exit For
                Next
                ' Walk across the triangles the segment passes through, collecting the crossed edges.
                While split < 0 AndAlso t >= 0
                    If Tr(t).C(k) Then
                        split = CrossPoint(t, k, a, b) : Exit While
                    End If
                    cross.Add({r, l})
                    Dim u As Integer = Tr(t).T(k), d As Integer = Opp(u, t)
                    If d = b Then Exit While
                    If Math.Abs(Dist(a, b, P(d)(0), P(d)(1))) <= Eps Then split = d : Exit While
                    If Orient(a, b, d) > 0 Then l = d Else r = d
                    t = FindEdge(r, l, k)
                End While
                If t < 0 AndAlso split < 0 Then Return 0
                If split >= 0 Then segs.Push({split, b}) : segs.Push({a, split}) : Continue While
                ' Flip the crossed edges away (the quad must be convex); an edge that still crosses goes back in line.
                Dim q As New Queue(Of Integer())(cross), made As New Stack(Of Integer()), guard As Integer = 0
                While q.Count > 0
                    guard += 1
                    If guard > 100 * cross.Count + 1000 Then Return 0
                    Dim e As Integer() = q.Dequeue()
                    t = FindEdge(e(0), e(1), k)
                    If t < 0 Then Return 0
                    Dim c As Integer = Tr(t).N((k + 2) Mod 3), d As Integer = Opp(Tr(t).T(k), t)
                    If Orient(c, d, e(0)) * Orient(c, d, e(1)) < 0 Then
                        Flip(t, k)
                        If c <> a AndAlso d <> a AndAlso c <> b AndAlso d <> b AndAlso Orient(a, b, c) * Orient(a, b, d) < 0 Then q.Enqueue({c, d}) Else made.Push({c, d})
                    Else
                        q.Enqueue(e)
                    End If
                End While
                t = FindEdge(a, b, k)
                If t < 0 Then Return 0
                SetConstraint(t, k)
                Legalize(made)
            End While
            Return 1
        End Function

        ''' <summary>The triangle holding (x, y); for a point outside the box, the border triangle the walk stopped at.</summary>
        Public Function Triangle_LocateClosest(ByVal x As Double, ByVal y As Double, ByRef triangle_p As Integer) As Integer
            triangle_p = If(Tr.Count = 0, -1, Locate(x, y))
            Return triangle_p
        End Function

        ''' <summary>Nodes (counter-clockwise) and neighbours of a triangle; for an index out of range, node 0 and no
        ''' neighbours (so callers take it as outside) and 0 returned.</summary>
        Public Function Triangle_TrianglePoint(ByVal tri_p As Integer, ByRef p1_p As Integer, ByRef p2_p As Integer, ByRef p3_p As Integer,
                                               ByRef t1_p As Integer, ByRef t2_p As Integer, ByRef t3_p As Integer) As Integer
            If tri_p < 0 OrElse tri_p >= Tr.Count Then
                p1_p = 0 : p2_p = 0 : p3_p = 0 : t1_p = -1 : t2_p = -1 : t3_p = -1
                Return 0
            End If
            Dim a As Tri = Tr(tri_p)
            p1_p = a.N(0) : p2_p = a.N(1) : p3_p = a.N(2) : t1_p = a.T(0) : t2_p = a.T(1) : t3_p = a.T(2)
            Return 1
        End Function

        Public Function Triangle_Nodecoord(ByVal point_p As Integer, ByRef px As Double, ByRef py As Double, ByRef pz As Double) As Integer
            If point_p < 0 OrElse point_p >= P.Count Then Return 0
            px = P(point_p)(0) : py = P(point_p)(1) : pz = P(point_p)(2)
            Return 1
        End Function

        ''' <summary>zk of (xk, yk) on the plane through the three points; 0 (zk unchanged) for a flat-on triangle.</summary>
        Public Function Triangle_CalcTriInsertElev(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double,
                                                   ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double,
                                                   ByVal x3 As Double, ByVal y3 As Double, ByVal z3 As Double,
                                                   ByVal xk As Double, ByVal yk As Double, ByRef zk As Double) As Integer
            Dim det As Double = (x2 - x1) * (y3 - y1) - (x3 - x1) * (y2 - y1)
            If det = 0 Then Return 0
            Dim w2 As Double = ((xk - x1) * (y3 - y1) - (x3 - x1) * (yk - y1)) / det
            Dim w3 As Double = ((x2 - x1) * (yk - y1) - (xk - x1) * (y2 - y1)) / det
            zk = z1 + w2 * (z2 - z1) + w3 * (z3 - z1)
            Return 1
        End Function

        ''' <summary>Attributes 11-13 (SDI_IS_EDGE_k_CONSTRAINT): value 1 when edge k is a constraint, else 0.</summary>
        Public Function Triangle_GetAttrFromTriangle(ByVal Tri_p As Integer, ByVal attr_p As Integer, ByRef value_p As Integer) As Integer
            If Tri_p < 0 OrElse Tri_p >= Tr.Count OrElse attr_p < 11 OrElse attr_p > 13 Then Return 0
            value_p = If(Tr(Tri_p).C(attr_p - 11), 1, 0)
            Return 1
        End Function

        ' ---- triangulation ----

        Private Function NewTri() As Integer
            Tr.Add(New Tri With {.N = {-1, -1, -1}, .T = {-1, -1, -1}})
            Return Tr.Count - 1
        End Function

        ''' <summary>Writes triangle t and points each neighbour's matching edge back at it (with the same constraint flag).</summary>
        Private Sub Put(ByVal t As Integer, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal ta As Integer, ByVal tb As Integer, ByVal tc As Integer,
                        ByVal ca As Boolean, ByVal cb As Boolean, ByVal cc As Boolean)
            Dim x As Tri = Tr(t)
            x.N = {a, b, c} : x.T = {ta, tb, tc} : x.C = {ca, cb, cc}
            For k As Integer = 0 To 2
                PT(x.N(k)) = t
                If x.T(k) < 0 Then Continue For
                Dim u As Tri = Tr(x.T(k))
                For j As Integer = 0 To 2
                    If u.N(j) = x.N((k + 1) Mod 3) AndAlso u.N((j + 1) Mod 3) = x.N(k) Then u.T(j) = t : u.C(j) = x.C(k)
                Next
            Next
        End Sub

        Private Sub Split3(ByVal t As Integer, ByVal p0 As Integer)
            Dim o As Tri = Tr(t), n As Integer() = o.N, nb As Integer() = o.T, cf As Boolean() = o.C
            Dim t1 As Integer = NewTri(), t2 As Integer = NewTri()
            Put(t, n(0), n(1), p0, nb(0), t1, t2, cf(0), False, False)
            Put(t1, n(1), n(2), p0, nb(1), t2, t, cf(1), False, False)
            Put(t2, n(2), n(0), p0, nb(2), t, t1, cf(2), False, False)
            Legalize(New Stack(Of Integer())({New Integer() {n(0), n(1)}, New Integer() {n(1), n(2)}, New Integer() {n(2), n(0)}}))
        End Sub

        ''' <summary>Node p0 on edge k of t: t and its neighbour become four triangles; the halves keep the edge's constraint flag.</summary>
        Private Sub SplitEdge(ByVal t As Integer, ByVal k As Integer, ByVal p0 As Integer)
            Dim o As Tri = Tr(t), u As Integer = o.T(k), cab As Boolean = o.C(k)
            Dim a As Integer = o.N(k), b As Integer = o.N((k + 1) Mod 3), c As Integer = o.N((k + 2) Mod 3)
            Dim nbc As Integer = o.T((k + 1) Mod 3), nca As Integer = o.T((k + 2) Mod 3), cbc As Boolean = o.C((k + 1) Mod 3), cca As Boolean = o.C((k + 2) Mod 3)
            Dim t1 As Integer = NewTri(), u1 As Integer = -1, st As New Stack(Of Integer())
            If u >= 0 Then
                Dim w As Tri = Tr(u), j As Integer = Idx(u, b), d As Integer = w.N((j + 2) Mod 3)
                Dim uad As Integer = w.T((j + 1) Mod 3), udb As Integer = w.T((j + 2) Mod 3), cad As Boolean = w.C((j + 1) Mod 3), cdb As Boolean = w.C((j + 2) Mod 3)
                u1 = NewTri()
                Put(u, a, d, p0, uad, u1, t, cad, False, cab)
                Put(u1, d, b, p0, udb, t1, u, cdb, cab, False)
                st.Push({a, d}) : st.Push({d, b})
            End If
            Put(t, c, a, p0, nca, u, t1, cca, cab, False)
            Put(t1, b, c, p0, nbc, t, u1, cbc, False, cab)
            st.Push({c, a}) : st.Push({b, c})
            Legalize(st)
        End Sub

        ''' <summary>Swaps edge k of t (a, b) for the other diagonal (c, d) of the quad it and its neighbour make.</summary>
        Private Sub Flip(ByVal t As Integer, ByVal k As Integer)
            Dim o As Tri = Tr(t), u As Integer = o.T(k)
            Dim a As Integer = o.N(k), b As Integer = o.N((k + 1) Mod 3), c As Integer = o.N((k + 2) Mod 3)
            Dim nbc As Integer = o.T((k + 1) Mod 3), nca As Integer = o.T((k + 2) Mod 3), cbc As Boolean = o.C((k + 1) Mod 3), cca As Boolean = o.C((k + 2) Mod 3)
            Dim w As Tri = Tr(u), j As Integer = Idx(u, b), d As Integer = w.N((j + 2) Mod 3)
            Dim uad As Integer = w.T((j + 1) Mod 3), udb As Integer = w.T((j + 2) Mod 3), cad As Boolean = w.C((j + 1) Mod 3), cdb As Boolean = w.C((j + 2) Mod 3)
            Put(t, a, d, c, uad, u, nca, cad, False, cca)
            Put(u, d, b, c, udb, nbc, t, cdb, cbc, False)
        End Sub

        ''' <summary>Lawson's flips: each edge (node pair) that is not a constraint and fails the empty-circle test is flipped,
        ''' and the four edges around it are checked again.</summary>
        Private Sub Legalize(ByVal st As Stack(Of Integer()))
            While st.Count > 0
                Dim e As Integer() = st.Pop(), k As Integer, t As Integer = FindEdge(e(0), e(1), k)
                If t < 0 Then t = FindEdge(e(1), e(0), k)
                If t < 0 OrElse Tr(t).T(k) < 0 OrElse Tr(t).C(k) Then Continue While
                Dim a As Integer = Tr(t).N(k), b As Integer = Tr(t).N((k + 1) Mod 3), c As Integer = Tr(t).N((k + 2) Mod 3), d As Integer = Opp(Tr(t).T(k), t)
                If InCircle(a, b, c, d) Then
                    Flip(t, k)
                    st.Push({a, d}) : st.Push({d, b}) : st.Push({b, c}) : st.Push({c, a})
                End If
            End While
        End Sub

        ''' <summary>Walks from the last triangle found towards (x, y); stops at the box border for a point outside.</summary>
        Private Function Locate(ByVal x As Double, ByVal y As Double) As Integer
            Dim t As Integer = If(Last < Tr.Count, Last, 0)
            For s As Integer = 0 To 3 * Tr.Count + 10
                Dim nxt As Integer = -1
                For i As Integer = 0 To 2
                    Dim k As Integer = (i + s) Mod 3
                    If Dist(Tr(t).N(k), Tr(t).N((k + 1) Mod 3), x, y) < 0 AndAlso Tr(t).T(k) >= 0 Then nxt = Tr(t).T(k) : Exit For
                Next
                If nxt < 0 Then Last = t : Return t
                t = nxt
            Next
            For t = 0 To Tr.Count - 1    ' the walk went round in circles: look at every triangle
                If Dist(Tr(t).N(0), Tr(t).N(1), x, y) >= -Eps AndAlso Dist(Tr(t).N(1), Tr(t).N(2), x, y) >= -Eps AndAlso Dist(Tr(t).N(2), Tr(t).N(0), x, y) >= -Eps Then Exit For
            Next
            Last = Math.Min(t, Tr.Count - 1)
            Return Last
        End Function

        ''' <summary>The triangles around node n.</summary>
        Private Function Fan(ByVal n As Integer) As List(Of Integer)
            Dim f As New List(Of Integer), t As Integer = PT(n)
            Do
                f.Add(t) : t = Tr(t).T((Idx(t, n) + 2) Mod 3)
            Loop Until t < 0 OrElse t = PT(n) OrElse f.Count > Tr.Count
            If t < 0 Then
                t = Tr(PT(n)).T(Idx(PT(n), n))
                While t >= 0 AndAlso f.Count <= Tr.Count
                    f.Add(t) : t = Tr(t).T(Idx(t, n))
                End While
            End If
            Return f
        End Function

        ''' <summary>The triangle holding the directed edge a-b (as its edge k), or -1.</summary>
        Private Function FindEdge(ByVal a As Integer, ByVal b As Integer, ByRef k As Integer) As Integer
            For Each t As Integer In Fan(a)
                Dim i As Integer = Idx(t, a)
                If Tr(t).N((i + 1) Mod 3) = b Then k = i : Return t
            Next
            Return -1
        End Function

        Private Sub SetConstraint(ByVal t As Integer, ByVal k As Integer)
            Tr(t).C(k) = True
            If Tr(t).T(k) >= 0 Then Tr(Tr(t).T(k)).C(Array.IndexOf(Tr(Tr(t).T(k)).T, t)) = True
        End Sub

        ''' <summary>Where segment a-b crosses the constraint edge k of t: an end node of that edge within the precision,
        ''' else a new node splitting it.</summary>
        Private Function CrossPoint(ByVal t As Integer, ByVal k As Integer, ByVal a As Integer, ByVal b As Integer) As Integer
            Dim r As Integer = Tr(t).N(k), l As Integer = Tr(t).N((k + 1) Mod 3)
            Dim s As Double = Orient(a, b, r) / (Orient(a, b, r) - Orient(a, b, l))
            Dim x As Double = P(r)(0) + s * (P(l)(0) - P(r)(0)), y As Double = P(r)(1) + s * (P(l)(1) - P(r)(1))
            For Each n As Integer In {r, l}
                If (P(n)(0) - x) ^ 2 + (P(n)(1) - y) ^ 2 <= Prec * Prec Then Return n
            Next
            P.Add(New Double() {x, y, P(r)(2) + s * (P(l)(2) - P(r)(2))}) : PT.Add(t)
            SplitEdge(t, k, P.Count - 1)
            Return P.Count - 1
        End Function

        Private Function Idx(ByVal t As Integer, ByVal n As Integer) As Integer
            Return Array.IndexOf(Tr(t).N, n)
        End Function

        ''' <summary>The node of u across from its neighbour t.</summary>
        Private Function Opp(ByVal u As Integer, ByVal t As Integer) As Integer
            Return Tr(u).N((Array.IndexOf(Tr(u).T, t) + 2) Mod 3)
        End Function

        ''' <summary>Twice the signed area of (a, b, c): above 0 when c lies left of a-b.</summary>
        Private Function Orient(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As Double
            Return (P(b)(0) - P(a)(0)) * (P(c)(1) - P(a)(1)) - (P(b)(1) - P(a)(1)) * (P(c)(0) - P(a)(0))
        End Function

        ''' <summary>Signed distance of (x, y) from the line a-b, positive on the left.</summary>
        Private Function Dist(ByVal a As Integer, ByVal b As Integer, ByVal x As Double, ByVal y As Double) As Double
            Dim dx As Double = P(b)(0) - P(a)(0), dy As Double = P(b)(1) - P(a)(1)
            Return (dx * (y - P(a)(1)) - dy * (x - P(a)(0))) / Math.Sqrt(dx * dx + dy * dy)
        End Function

        ''' <summary>Node n lies on segment a-b (within the tolerance), short of b.</summary>
        Private Function OnRay(ByVal a As Integer, ByVal b As Integer, ByVal n As Integer) As Boolean
            If Math.Abs(Dist(a, b, P(n)(0), P(n)(1))) > Eps Then Return False
            Dim dx As Double = P(b)(0) - P(a)(0), dy As Double = P(b)(1) - P(a)(1)
            Dim s As Double = (dx * (P(n)(0) - P(a)(0)) + dy * (P(n)(1) - P(a)(1))) / (dx * dx + dy * dy)
            Return s > 0 AndAlso s < 1
        End Function

        ''' <summary>d lies inside the circle through the counter-clockwise a, b, c (by more than rounding).</summary>
        Private Function InCircle(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer) As Boolean
            Dim ax As Double = P(a)(0) - P(d)(0), ay As Double = P(a)(1) - P(d)(1), bx As Double = P(b)(0) - P(d)(0), bw As Double = P(b)(1) - P(d)(1)
            Dim cx As Double = P(c)(0) - P(d)(0), cy As Double = P(c)(1) - P(d)(1)
            Dim al As Double = ax * ax + ay * ay, bl As Double = bx * bx + bw * bw, cl As Double = cx * cx + cy * cy
            Dim det As Double = al * (bx * cy - bw * cx) + bl * (cx * ay - cy * ax) + cl * (ax * bw - ay * bx)
            Dim sz As Double = al * (Math.Abs(bx * cy) + Math.Abs(bw * cx)) + bl * (Math.Abs(cx * ay) + Math.Abs(cy * ax)) + cl * (Math.Abs(ax * bw) + Math.Abs(ay * bx))
            Return det > 0.0000000001 * sz
        End Function

    End Class

    ''' <summary>The 32-bit wrapper of the same engine.</summary>
    Public Class FlateForm32
        Inherits FlateForm64
    End Class

End Namespace
