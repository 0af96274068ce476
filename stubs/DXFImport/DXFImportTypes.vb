' Stand-in for the native DXF import library's types that 001's DXFImport/Interop.vb names (SFPoint,
' DXFMatrix, DXFInsert, DXFEntity). The library is not available and nothing in the program uses these
' structures, so they hold only what their names say; compiled into 001 (namespace Acad_Draw.DXFImport).
Imports System.Runtime.InteropServices

Namespace DXFImport

    <StructLayout(LayoutKind.Sequential)>
    Public Structure SFPoint
        Public X As Single
        Public Y As Single
        Public Z As Single
    End Structure

    ''' <summary>A transform: 3 rows of 4 numbers.</summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure DXFMatrix
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)>
        Public M As Single()
    End Structure

    ''' <summary>The native handle of an insert (block reference).</summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure DXFInsert
        Public Handle As IntPtr
    End Structure

    ''' <summary>The native handle of an entity, as the entity callback receives it.</summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure DXFEntity
        Public Handle As IntPtr
    End Structure

End Namespace
