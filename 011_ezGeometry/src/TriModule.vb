' Forwards each Triangle_ call, with its arguments unchanged, to the object held in Delauny and
' returns that object's Integer result, so callers use these module functions instead of holding
' the object. Delauny is typed Object, so every call is bound at run time by name; the object must
' be assigned before any wrapper runs, or the call fails because the variable is Nothing. Results
' come back in two ways: the Integer return and, for several functions, ByRef parameters that the
' target object writes and the caller then reads. The module also exposes one shared ProgressMeter
' that any code in the project can use.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Module TriModule
    ''' <summary>
    ''' Assigned outside this module; it must expose a member for each wrapper below with compatible
    ''' parameters, since a missing name or mismatched argument only shows up as a run-time error at
    ''' the call.
    ''' </summary>
    Public Delauny As Object
    ''' <summary>
    ''' Created once when the module is first used, so every caller shares the same meter instance.
    ''' </summary>
    Public pm As ProgressMeter = New ProgressMeter()

    Public Function Triangle_Set(ByVal Point_num As Integer) As Integer
        Return Delauny.Triangle_Set(Point_num)
    End Function

    Public Function Triangle_InitTin(ByVal Xmin As Double,
                                     ByVal Ymin As Double,
                                     ByVal Xmax As Double,
                                     ByVal Ymax As Double,
                                     ByVal precision As Double) As Integer
        Return Delauny.Triangle_InitTin(Xmin, Ymin, Xmax, Ymax, precision)
    End Function

    Public Function Triangle_InsertNode(ByVal x As Double,
                                        ByVal y As Double,
                                        ByVal Z As Double) As Integer
        Return Delauny.Triangle_InsertNode(x, y, Z)
    End Function

    Public Function Triangle_Collection() As Integer
        Return Delauny.Triangle_Collection()
    End Function

    Public Function Triangle_DeleteTin() As Integer
        Return Delauny.Triangle_DeleteTin()
    End Function

    Public Function Triangle_GetPointCount() As Integer
        Return Delauny.Triangle_GetPointCount()
    End Function

    Public Function Triangle_GetTriangleCount() As Integer
        Return Delauny.Triangle_GetTriangleCount()
    End Function

    Public Function Triangle_SetPoint(ByVal index_p As Integer,
                                      ByVal px As Double,
                                      ByVal py As Double,
                                      ByVal pz As Single) As Integer
        ' pz is a Single here while the other wrappers pass Z values as Double, so an elevation
        ' passed through this one keeps only Single precision.
        Return Delauny.Triangle_SetPoint(index_p, px, py, pz)
    End Function

    Public Function Triangle_LocateClosest(ByVal x As Double,
                                           ByVal y As Double, ByRef triangle_p As Integer) As Integer
        ' triangle_p is ByRef, so the index the target object writes comes back to the caller.
        Return Delauny.Triangle_LocateClosest(x, y, triangle_p)
    End Function

    Public Function Triangle_TrianglePoint(ByVal tri_p As Integer, ByRef p1_p As Integer, ByRef p2_p As Integer,
                                           ByRef p3_p As Integer, ByRef t1_p As Integer, ByRef t2_p As Integer,
                                           ByRef t3_P As Integer) As Integer
        ' All six index arguments are ByRef, so values the target object writes to them reach the
        ' caller.
        Return Delauny.Triangle_TrianglePoint(tri_p, p1_p, p2_p, p3_p, t1_p, t2_p, t3_P)
    End Function

    Public Function Triangle_SetTrianglePoint(ByVal tri_p As Integer, ByRef p1_p As Integer, ByRef p2_p As Integer,
                                           ByRef p3_p As Integer, ByRef t1_p As Integer, ByRef t2_p As Integer,
                                           ByRef t3_P As Integer) As Integer
        Return Delauny.Triangle_SetTrianglePoint(tri_p, p1_p, p2_p, p3_p, t1_p, t2_p, t3_P)
    End Function

    Public Function Triangle_InsertConstraint(ByVal x1 As Double, ByVal y1 As Double,
                                              ByVal z1 As Double, ByVal x2 As Double,
                                              ByVal y2 As Double, ByVal Z2 As Double) As Integer
        Return Delauny.Triangle_InsertConstraint(x1, y1, z1, x2, y2, Z2)
    End Function

    Public Function Triangle_InsertConstraintByRef(ByVal node1 As Integer, ByVal node2 As Integer) As Integer
        Return Delauny.Triangle_InsertConstraintByRef(node1, node2)
    End Function

    Public Function Triangle_Nodecoord(ByVal point_p As Integer, ByRef px As Double,
                                       ByRef py As Double, ByRef pz As Double) As Integer
        ' px, py and pz are ByRef outputs in the same way.
        Return Delauny.Triangle_Nodecoord(point_p, px, py, pz)
    End Function

    Public Function Triangle_CalcTriInsertElev(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double,
                                               ByVal x2 As Double, ByVal y2 As Double, ByVal Z2 As Double,
                                               ByVal x3 As Double, ByVal y3 As Double, ByVal Z3 As Double,
                                               ByVal xk As Double, ByVal yk As Double, ByRef zk As Double) _
        As Integer
        ' zk is the only ByRef argument; the nine vertex coordinates and the query x and y go in
        ' by value.
        Return Delauny.Triangle_CalcTriInsertElev(x1, y1, z1, x2, y2, Z2, x3, y3, Z3, xk, yk, zk)
    End Function

    Public Function Triangle_MakeDataTable(ByVal nMax As Integer) As Integer
        Return Delauny.Triangle_MakeDataTable(nMax)
    End Function

    Public Function Triangle_PlugTriangle(ByVal Tri_index As Integer) As Integer
        Return Delauny.Triangle_PlugTriangle(Tri_index)
    End Function

    Public Function Triangle_GetAttrFromTriangle(ByVal Tri_p As Integer,
                                                 ByVal attr_p As Integer,
                                                 ByRef value_p As Integer) As Integer
        Return Delauny.Triangle_GetAttrFromTriangle(Tri_p, attr_p, value_p)
    End Function
End Module
