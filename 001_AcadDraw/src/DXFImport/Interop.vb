' Declares sequential-layout structures and an entity callback delegate for exchanging DXF data
' through interop; LayoutKind.Sequential fixes each field's memory position, so field order must
' not change.
Imports System.Runtime.InteropServices

Namespace DXFImport
Public Delegate Sub CADEntityProc(ByVal Ent As DXFEntity)

<StructLayout(LayoutKind.Sequential)>
Public Structure CADIterate
    Public Scale As SFPoint
    Public matrix As DXFMatrix
    Public Insert As DXFInsert
End Structure

' ******************************************************************************
<StructLayout(LayoutKind.Sequential)>
Public Structure FRect
    Public left As Single
    Public top As Single
    Public z1 As Single
    Public right As Single
    Public bottom As Single
    Public z2 As Single

    Public topLeft As SFPoint
    Public bottomRight As SFPoint

End Structure


End Namespace
