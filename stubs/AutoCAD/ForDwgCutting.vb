' Stand-in for the CAD host's API: the members that 007 DwgCutting calls beyond the common ones: the
' document lock (also with a mode), the drawing's extents (EXTMIN/EXTMAX), and copying entities within
' the drawing (DeepCloneObjects) with the pairs of its id map.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.ApplicationServices

    Public Enum DocumentLockMode
        Read = 1
        AutoWrite = 4
        Write = 8
    End Enum

    ''' <summary>The document's lock: nothing else writes to the drawing, so it only has to be released.</summary>
    Public Class DocumentLock
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public Class Document

        Public Function LockDocument() As DocumentLock
            Return New DocumentLock()
        End Function

        Public Function LockDocument(lockMode As DocumentLockMode, globalCommandName As String, localCommandName As String, promptIfFails As Boolean) As DocumentLock
            Return New DocumentLock()
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>One source object and its copy.</summary>
    Public Structure IdPair
        Public ReadOnly Property Key As ObjectId
        Public ReadOnly Property Value As ObjectId
        Public ReadOnly Property IsCloned As Boolean
        Public ReadOnly Property IsPrimary As Boolean

        Public Sub New(key As ObjectId, value As ObjectId, isCloned As Boolean, isPrimary As Boolean)
            Me.Key = key : Me.Value = value : Me.IsCloned = isCloned : Me.IsPrimary = isPrimary
        End Sub
    End Structure

    ''' <summary>The pairs of a copy, enumerated (the map itself is in ForEzLib.vb).</summary>
    Partial Public Class IdMapping
        Implements IEnumerable(Of IdPair)

        Public Function GetEnumerator() As IEnumerator(Of IdPair) Implements IEnumerable(Of IdPair).GetEnumerator
            Return Pairs.Select(Function(p) New IdPair(p.Key, p.Value, True, True)).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Partial Public Class Database

        ''' <summary>The box around model space's entities; (1e20,1e20,1e20) / (-1e20,...) when it is empty.</summary>
        Public ReadOnly Property Extmin As Point3d
            Get
                Dim pts = ExtentPoints()
                If pts.Count = 0 Then Return New Point3d(1.0E+20, 1.0E+20, 1.0E+20)
                Return New Point3d(pts.Min(Function(p) p.X), pts.Min(Function(p) p.Y), pts.Min(Function(p) p.Z))
            End Get
        End Property

        Public ReadOnly Property Extmax As Point3d
            Get
                Dim pts = ExtentPoints()
                If pts.Count = 0 Then Return New Point3d(-1.0E+20, -1.0E+20, -1.0E+20)
                Return New Point3d(pts.Max(Function(p) p.X), pts.Max(Function(p) p.Y), pts.Max(Function(p) p.Z))
            End Get
        End Property

        Private Function ExtentPoints() As List(Of Point3d)
            Return ModelSpace.Entities.Where(Function(e) Not e.IsErased).SelectMany(Function(e) e.Paths()).SelectMany(Function(p) p).ToList()
        End Function

        ''' <summary>Copies the entities into the block owner of this drawing; idMap pairs each source with its copy.</summary>
        Public Sub DeepCloneObjects(identifiers As ObjectIdCollection, owner As ObjectId, idMap As IdMapping, deferXlation As Boolean)
            Dim target = DirectCast(owner.Open(False), BlockTableRecord)
            For Each id In identifiers
                idMap.Pairs(id) = target.AppendEntity(DirectCast(id.Open(False).Clone(), Entity))
            Next
        End Sub
    End Class

End Namespace
