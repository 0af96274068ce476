' Exposes Entity.IntersectWith calls whose marker arguments match the process's pointer width, so
' the same compiled code runs in both 32-bit and 64-bit hosts. The module initializer looks up two
' exact reflected overloads, one without a plane and one with, and stores them in shared fields.
' Each wrapper builds an argument array whose last two values are Long or Integer to match,
' invokes the stored method on the first entity, and returns how many points were added.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Reflection

Public Module PlatformCompatibilityExtensionMethods

  ''' <summary>
  ''' Overload without a plane, invoked by the first and third wrappers.
  ''' </summary>
  Private intersectWithMethod1 As MethodInfo = Nothing
  ''' <summary>
  ''' Overload taking a Plane, invoked by the second and fourth wrappers.
  ''' </summary>
  Private intersectWithMethod2 As MethodInfo = Nothing

  ''' <summary>
  ''' Runs once before any wrapper is used. GetMethod returns Nothing when no overload matches the
  ''' type array exactly, and a later Invoke on Nothing would throw.
  ''' </summary>
  Sub New()

    Dim arg1 As Type() = Nothing
    Dim arg2 As Type() = Nothing
    If IntPtr.Size > 4 Then
      ' This is a 64-bit environment (where IntPtr is 8 bytes)
      arg1 = New Type() {GetType(Entity), GetType(Intersect), GetType(Point3dCollection), GetType(Long), GetType(Long)}
      arg2 = New Type() {GetType(Entity), GetType(Intersect), GetType(Plane), GetType(Point3dCollection), GetType(Long), GetType(Long)}
    Else
      ' This is a 32-bit environment (where IntPtr is 4 bytes)
      arg1 = New Type() {GetType(Entity), GetType(Intersect), GetType(Point3dCollection), GetType(Integer), GetType(Integer)}
      arg2 = New Type() {GetType(Entity), GetType(Intersect), GetType(Plane), GetType(Point3dCollection), GetType(Integer), GetType(Integer)}
    End If

    ' Get the methods using reflection
    intersectWithMethod1 = GetType(Entity).GetMethod("IntersectWith", BindingFlags.Public Or BindingFlags.Instance, Nothing, arg1, Nothing)
    intersectWithMethod2 = GetType(Entity).GetMethod("IntersectWith", BindingFlags.Public Or BindingFlags.Instance, Nothing, arg2, Nothing)

  End Sub

  Function IntersectWith(entity As Entity, other As Entity, intersectType As Intersect, points As Point3dCollection) As Integer

    ' Taking the count before the call means only new points are counted: with 2 points already
    ' present and 5 afterwards, the result is 5 - 2 = 3.
    Dim count As Integer = points.Count
    Dim args As Object() = Nothing
    If IntPtr.Size > 4 Then
      ' Zero markers are boxed as Long to match the 64-bit signature.
      args = New System.Object() {other, intersectType, points, 0L, 0L}
    Else
      ' Zero markers are boxed as Integer to match the 32-bit signature.
      args = New System.Object() {other, intersectType, points, 0, 0}
    End If
    ' The entity is the invocation target, and the other entity is the first argument.
    intersectWithMethod1.Invoke(entity, args)
    Return points.Count - count

  End Function

  Function IntersectWith(entity As Entity, other As Entity, intersectType As Intersect, plane As Plane, points As Point3dCollection) As Integer

    Dim count As Integer = points.Count
    Dim args As Object() = Nothing
    If IntPtr.Size > 4 Then
      args = New System.Object() {other, intersectType, plane, points, 0L, 0L}
    Else
      args = New System.Object() {other, intersectType, plane, points, 0, 0}
    End If
    intersectWithMethod2.Invoke(entity, args)
    Return points.Count - count

  End Function

  Function IntersectWith(entity As Entity, other As Entity, intersectType As Intersect, points As Point3dCollection, thisGsMarker As IntPtr, otherGsMarker As IntPtr) As Integer

    Dim count As Integer = points.Count
    Dim args As Object() = Nothing
    If IntPtr.Size > 4 Then
      args = New System.Object() {other, intersectType, points, thisGsMarker.ToInt64(), otherGsMarker.ToInt64()}
    Else
      ' In a 32-bit process, an IntPtr holds only 32 bits, so ToInt32 cannot overflow here.
      args = New System.Object() {other, intersectType, points, thisGsMarker.ToInt32(), otherGsMarker.ToInt32()}
    End If
    intersectWithMethod1.Invoke(entity, args)
    Return points.Count - count

  End Function

  Function IntersectWith(entity As Entity, other As Entity, intersectType As Intersect, plane As Plane, points As Point3dCollection, thisGsMarker As IntPtr, otherGsMarker As IntPtr) As Integer

    Dim count As Integer = points.Count
    Dim args As Object() = Nothing
    If IntPtr.Size > 4 Then
      args = New System.Object() {other, intersectType, plane, points, thisGsMarker.ToInt64(), otherGsMarker.ToInt64()}
    Else
      args = New System.Object() {other, intersectType, plane, points, thisGsMarker.ToInt32(), otherGsMarker.ToInt32()}
    End If
    intersectWithMethod2.Invoke(entity, args)
    Return points.Count - count

  End Function

End Module
