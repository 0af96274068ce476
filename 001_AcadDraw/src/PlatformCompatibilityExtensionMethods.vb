' Provides IntersectWith extension overloads that call Entity.IntersectWith through reflection.
' The GsMarker arguments are passed as Long in a 64-bit process and as Integer in a 32-bit one. A
' shared module constructor resolves the two target overloads once, one without and one with a
' projection Plane. Each extension builds its arguments from IntPtr.Size, invokes the matching
' MethodInfo and returns only the number of points it added.
Imports System.Reflection
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Module PlatformCompatibilityExtensionMethods
    'This is thread safe
    Private intersectWithMethod1 As MethodInfo = Nothing
    ''' <summary>
    ''' Both fields are set only in the constructor below and only read afterwards. If no overload
    ''' matches, GetMethod leaves the field Nothing, and every later Invoke through it fails.
    ''' </summary>
    Private intersectWithMethod2 As MethodInfo = Nothing
    Sub New()
        Dim params1() As Type = Nothing
        Dim params2() As Type = Nothing

        ' IntPtr.Size is 8 in a 64-bit process, which selects Long marker parameters, and 4 in a
        ' 32-bit one.
        If IntPtr.Size > 4 Then
            params1 = New Type() {GetType(Entity), GetType(Intersect), GetType(Point3dCollection), GetType(Long), GetType(Long)}
            params2 = New Type() {GetType(Entity), GetType(Intersect), GetType(Plane), GetType(Point3dCollection), GetType(Long), GetType(Long)}
        Else
            params1 = New Type() {GetType(Entity), GetType(Intersect), GetType(Point3dCollection), GetType(Integer), GetType(Integer)}
            params2 = New Type() {GetType(Entity), GetType(Intersect), GetType(Plane), GetType(Point3dCollection), GetType(Integer), GetType(Integer)}
        End If

        intersectWithMethod1 = GetType(Entity).GetMethod("IntersectWith", BindingFlags.Instance Or BindingFlags.Public, Nothing, params1, Nothing)
        intersectWithMethod2 = GetType(Entity).GetMethod("IntersectWith", BindingFlags.Instance Or BindingFlags.Public, Nothing, params2, Nothing)
    End Sub

    <System.Runtime.CompilerServices.Extension()>
    Public Function IntersectWith(entity As Entity, other As Entity, intersectType As Intersect, points As Point3dCollection) As Integer
        ' points may already hold results, so the count is taken before the call. With 2 existing
        ' points and 3 added, Count becomes 5 and the method returns 3.
        Dim count As Integer = points.Count
        Dim params As Object() = Nothing
        If IntPtr.Size > 4 Then
            ' Zero markers are boxed with the width of the overload resolved for this process.
            params = New Object() {other, intersectType, points, 0L, 0L}
        Else
            params = New Object() {other, intersectType, points, 0, 0}

        End If
        ' The caller's collection is passed inside the argument array, so the invoked method fills
        ' that same collection.
        intersectWithMethod1.Invoke(entity, params)
        Return points.Count - count
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function IntersectWith(entity As Entity, other As Entity, intersectType As Intersect, plane As Plane, points As Point3dCollection) As Integer
        Dim count As Integer = points.Count
        Dim params As Object() = Nothing
        If IntPtr.Size > 4 Then
            params = New Object() {other, intersectType, plane, points, 0L, 0L}
        Else
            params = New Object() {other, intersectType, plane, points, 0, 0}
        End If
        intersectWithMethod2.Invoke(entity, params)
        Return points.Count - count
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function IntersectWith(entity As Entity, other As Entity, intersectType As Intersect, points As Point3dCollection, thisGsMarker As IntPtr, otherGsMarker As IntPtr) As Integer
        Dim count As Integer = points.Count
        Dim params As Object() = Nothing
        If IntPtr.Size > 4 Then
            ' The caller's markers are narrowed or widened to the process width. ToInt32 only runs
            ' in a 32-bit process, where IntPtr is 4 bytes.
            params = New Object() {other, intersectType, points, thisGsMarker.ToInt64(), otherGsMarker.ToInt64()}
        Else
            params = New Object() {other, intersectType, points, thisGsMarker.ToInt32(), otherGsMarker.ToInt32()}
        End If
        intersectWithMethod1.Invoke(entity, params)
        Return points.Count - count
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function IntersectWith(entity As Entity, other As Entity, intersectType As Intersect, plane As Plane, points As Point3dCollection, thisGsMarker As IntPtr, otherGsMarker As IntPtr) As Integer
        Dim count As Integer = points.Count
        Dim params As Object() = Nothing
        If IntPtr.Size > 4 Then
            params = New Object() {other, intersectType, plane, points, thisGsMarker.ToInt64(), otherGsMarker.ToInt64()}
        Else
            params = New Object() {other, intersectType, plane, points, thisGsMarker.ToInt32(), otherGsMarker.ToInt32()}
        End If
        ' Same as the plane overload above, with the caller's markers converted to the process
        ' width.
        intersectWithMethod2.Invoke(entity, params)
        Return points.Count - count
    End Function

End Module
