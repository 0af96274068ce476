' Stand-in for the CAD host's API: the members that 007 DwgCutting calls beyond the common ones: the
' document lock (also with a mode), the drawing's extents (EXTMIN/EXTMAX), and copying objects into a
' block of the same drawing (DeepCloneObjects) or of another one (WblockCloneObjects) with their id map.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.ApplicationServices

    Public Enum DocumentLockMode
        NotLocked = 0
        Read = 1
        ProtectedAutoWrite = 2
        AutoWrite = 4
        Write = 8
        ExclusiveWrite = 16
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

    Public Enum DuplicateRecordCloning
        NotApplicable = 0
        Ignore = 1
        Replace = 2
        XrefMangleName = 3
        MangleName = 4
        MustBeUnique = 5
    End Enum

    ''' <summary>One source object and its copy.</summary>
    Public Structure IdPair
        Public ReadOnly Property Key As ObjectId
        Public ReadOnly Property Value As ObjectId
        Public ReadOnly Property IsCloned As Boolean
        Public ReadOnly Property IsPrimary As Boolean
        Public ReadOnly Property IsOwnerXlated As Boolean

        Public Sub New(key As ObjectId, value As ObjectId, isCloned As Boolean, isPrimary As Boolean, isOwnerXlated As Boolean)
            Me.Key = key : Me.Value = value : Me.IsCloned = isCloned : Me.IsPrimary = isPrimary : Me.IsOwnerXlated = isOwnerXlated
        End Sub
    End Structure

    ''' <summary>The source-to-copy pairs of a clone.</summary>
    Public Class IdMapping
        Implements IEnumerable(Of IdPair), IDisposable
        Private ReadOnly pairs As New List(Of IdPair)

        Public Sub Add(pair As IdPair)
            pairs.Add(pair)
        End Sub

        Default Public ReadOnly Property Item(key As ObjectId) As IdPair
            Get
                Return pairs.Last(Function(p) p.Key = key)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of IdPair) Implements IEnumerable(Of IdPair).GetEnumerator
            Return pairs.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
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

        ''' <summary>Copies the entities into the block owner of this drawing, each entry of idMap pairing a source with its copy.</summary>
        Public Sub DeepCloneObjects(identifiers As ObjectIdCollection, owner As ObjectId, idMap As IdMapping, deferXlation As Boolean)
            CloneInto(identifiers, owner, idMap, DuplicateRecordCloning.Ignore)
        End Sub

        ''' <summary>Copies the entities (of any drawing) into the block owner (of any drawing); the layers they
        ''' are on come along, and with Replace an existing layer of that name takes the source's settings.</summary>
        Public Sub WblockCloneObjects(identifiers As ObjectIdCollection, id As ObjectId, mapping As IdMapping, cloning As DuplicateRecordCloning, deferTranslation As Boolean)
            CloneInto(identifiers, id, mapping, cloning)
        End Sub

        Private Shared Sub CloneInto(ids As ObjectIdCollection, owner As ObjectId, map As IdMapping, cloning As DuplicateRecordCloning)
            Dim target = DirectCast(owner.Open(False), BlockTableRecord)
            Dim layers = target.Database.Table("Layer")
            For Each id In ids
                Dim src = DirectCast(id.Open(False), Entity)
                Dim srcLayer = src.LayerRecord()
                Dim layer = DirectCast(layers.Find(srcLayer.Name), LayerTableRecord)
                If layer Is Nothing Then
                    layers.Add(New LayerTableRecord() With {.Name = srcLayer.Name, .Color = srcLayer.Color, .IsOff = srcLayer.IsOff})
                ElseIf cloning = DuplicateRecordCloning.Replace AndAlso layer IsNot srcLayer Then
                    layer.Color = srcLayer.Color : layer.IsOff = srcLayer.IsOff
                End If
                Dim copy = DirectCast(src.Clone(), Entity)
                map.Add(New IdPair(id, target.AppendEntity(copy), True, True, True))
            Next
        End Sub
    End Class

End Namespace
