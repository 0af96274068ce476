Imports System.Runtime.InteropServices

''' <summary>
''' Static class to provide extension methods that branch inside at runtime to provide
''' compatibility for the 32-bit and 64-bit version of 2013+ of AutoCAD.
''' </summary>
''' <remarks>
''' By using these extension methods, you can compile a single assembly targeting AnyCPU and
''' run it successfully on both AutoCAD x86 and AutoCAD x64 releases. Your code needs to call
''' the IntersectWith method on Entity and, with 2013 and 2014 of AutoCAD, there is a bug in
''' the code that does not use the right argument types for both of the methods that make up
''' this member on the Entity class (one method has 3 arguments and the other has 5 arguments).
''' So instead of calling IntersectWith on the Entity class, call IntersectWith on this static
''' class and pass the first argument as the first argument you'd normally supply to the Entity's
''' IntersectWith method.
''' </remarks>
Public Module PlatformCompatibilityExtensionMethods
    ''' <summary>
    ''' Both fields are set once in the constructor and read by every overload; the plane variants
    ''' use the second.
    ''' </summary>
    Private intersectWithMethod1 As System.Reflection.MethodInfo = Nothing
    Private intersectWithMethod2 As System.Reflection.MethodInfo = Nothing

    ''' <summary>
    ''' Runs once before the module is first used and resolves both IntersectWith overloads by exact
    ''' parameter types, so later calls skip the lookup.
    ''' </summary>
    Sub New()
        Dim types1 As Type() = Nothing
        Dim types2 As Type() = Nothing
        ' IntPtr.Size is 8 in a 64-bit process, where the marker parameters are Long; in a 32-bit
        ' process they are Int32.
        If (System.IntPtr.Size > 4) Then
            types1 = New Type() {GetType(Autodesk.AutoCAD.DatabaseServices.Entity), GetType(Autodesk.AutoCAD.DatabaseServices.Intersect),
            GetType(Autodesk.AutoCAD.Geometry.Point3dCollection), GetType(Long), GetType(Long)}
            types2 = New Type() {GetType(Autodesk.AutoCAD.DatabaseServices.Entity), GetType(Autodesk.AutoCAD.DatabaseServices.Intersect),
            GetType(Autodesk.AutoCAD.Geometry.Plane), GetType(Autodesk.AutoCAD.Geometry.Point3dCollection), GetType(Long), GetType(Long)}
        Else
            types1 = New Type() {GetType(Autodesk.AutoCAD.DatabaseServices.Entity), GetType(Autodesk.AutoCAD.DatabaseServices.Intersect),
            GetType(Autodesk.AutoCAD.Geometry.Point3dCollection), GetType(Int32), GetType(Int32)}
            types2 = New Type() {GetType(Autodesk.AutoCAD.DatabaseServices.Entity), GetType(Autodesk.AutoCAD.DatabaseServices.Intersect),
            GetType(Autodesk.AutoCAD.Geometry.Plane), GetType(Autodesk.AutoCAD.Geometry.Point3dCollection), GetType(Int32), GetType(Int32)}
        End If
        ' GetMethod returns Nothing when no public overload has exactly these types.
        intersectWithMethod1 = GetType(Autodesk.AutoCAD.DatabaseServices.Entity).GetMethod("IntersectWith", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance,
            Nothing, types1, Nothing)
        intersectWithMethod2 = GetType(Autodesk.AutoCAD.DatabaseServices.Entity).GetMethod("IntersectWith", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance,
            Nothing, types2, Nothing)
    End Sub

    <System.Runtime.CompilerServices.Extension()>
    Public Function IntersectWith(entity As Autodesk.AutoCAD.DatabaseServices.Entity, other As Autodesk.AutoCAD.DatabaseServices.Entity, intersectType As Autodesk.AutoCAD.DatabaseServices.Intersect, points As Autodesk.AutoCAD.Geometry.Point3dCollection) As Integer
        ' Existing points are kept; the result counts only what this call appended, so 2 points
        ' before and 5 after returns 3.
        Dim count As Integer = points.Count
        Dim args As Object() = Nothing
        If (System.IntPtr.Size > 4) Then
            ' The zero markers are boxed as Long or Integer to match the types resolved for this
            ' process.
            args = New Object() {other, intersectType, points, 0L, 0L}
        Else
            args = New Object() {other, intersectType, points, 0, 0}
        End If
        IntersectWithMethod1.Invoke(entity, args)
        Return (points.Count - count)
    End Function

    ''' <summary>
    ''' Same as the four-argument form but passes a Plane to the resolved plane overload.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function IntersectWith(entity As Autodesk.AutoCAD.DatabaseServices.Entity, other As Autodesk.AutoCAD.DatabaseServices.Entity, intersectType As Autodesk.AutoCAD.DatabaseServices.Intersect, plane As Autodesk.AutoCAD.Geometry.Plane, points As Autodesk.AutoCAD.Geometry.Point3dCollection) As Integer
        Dim count As Integer = points.Count
        Dim args As Object() = Nothing
        If (System.IntPtr.Size > 4) Then
            args = New Object() {other, intersectType, plane, points, 0L, 0L}
        Else
            args = New Object() {other, intersectType, plane, points, 0, 0}
        End If
        IntersectWithMethod2.Invoke(entity, args)
        Return (points.Count() - count)
    End Function

    ''' <summary>
    ''' Passes the caller's graphics markers instead of zeros, converted to the width the resolved
    ''' overload expects.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function IntersectWith(entity As Autodesk.AutoCAD.DatabaseServices.Entity, other As Autodesk.AutoCAD.DatabaseServices.Entity, intersectType As Autodesk.AutoCAD.DatabaseServices.Intersect, points As Autodesk.AutoCAD.Geometry.Point3dCollection, thisGsMarker As IntPtr, otherGsMarker As IntPtr) As Integer
        Dim count As Integer = points.Count
        Dim args As Object() = Nothing
        If (System.IntPtr.Size > 4) Then
            args = New Object() {other, intersectType, points, thisGsMarker.ToInt64(), otherGsMarker.ToInt64()}
        Else
            ' This branch runs only in a 32-bit process, where the marker values are converted to
            ' Int32.
            args = New Object() {other, intersectType, points, thisGsMarker.ToInt32(), otherGsMarker.ToInt32()}
        End If
        IntersectWithMethod1.Invoke(entity, args)
        Return (points.Count - count)
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function IntersectWith(entity As Autodesk.AutoCAD.DatabaseServices.Entity, other As Autodesk.AutoCAD.DatabaseServices.Entity, intersectType As Autodesk.AutoCAD.DatabaseServices.Intersect, plane As Autodesk.AutoCAD.Geometry.Plane, points As Autodesk.AutoCAD.Geometry.Point3dCollection, thisGsMarker As IntPtr, otherGsMarker As IntPtr) As Integer
        Dim count As Integer = points.Count
        Dim args As Object() = Nothing
        If (System.IntPtr.Size > 4) Then
            args = New Object() {other, intersectType, plane, points, thisGsMarker.ToInt64(), otherGsMarker.ToInt64()}
        Else
            args = New Object() {other, intersectType, plane, points, thisGsMarker.ToInt32(), otherGsMarker.ToInt32()}
        End If
        IntersectWithMethod2.Invoke(entity, args)
        Return (points.Count - count)
    End Function
End Module
