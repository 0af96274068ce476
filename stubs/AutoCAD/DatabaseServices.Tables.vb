' Stand-in for the CAD host's API: Autodesk.AutoCAD.DatabaseServices symbol tables (blocks, layers, text,
' line and dimension styles, views) and dictionaries. Names match without regard to case.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Partial Public Class SymbolTable
        Inherits DBObject
        Implements IEnumerable(Of ObjectId)
        Friend ReadOnly Records As New List(Of SymbolTableRecord)

        Friend Function Find(name As String) As SymbolTableRecord
            Return Records.FirstOrDefault(Function(r) Not r.IsErased AndAlso String.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function Has(name As String) As Boolean
            Return Find(name) IsNot Nothing
        End Function

        Public Function Has(id As ObjectId) As Boolean
            Return Not id.IsNull AndAlso Not id.IsErased AndAlso Records.Contains(TryCast(id.Obj, SymbolTableRecord))
        End Function

        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                Dim r = Find(name)
                If r Is Nothing Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound)
                Return r.ObjectId
            End Get
        End Property

        Public Function Add(record As SymbolTableRecord) As ObjectId
            If Has(record.Name) Then Throw New Runtime.Exception(ErrorStatus.DuplicateRecordName)
            Records.Add(record)
            record.owner = Me
            db.Register(record)
            Return record.ObjectId
        End Function

        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return Records.Where(Function(r) Not r.IsErased).Select(Function(r) r.ObjectId).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Partial Public Class SymbolTableRecord
        Inherits DBObject
        Public Property Name As String = ""
    End Class

    Partial Public Class BlockTable
        Inherits SymbolTable
    End Class

    Partial Public Class BlockTableRecord
        Inherits SymbolTableRecord
        Implements IEnumerable(Of ObjectId)
        Public Const ModelSpace As String = "*Model_Space"
        Public Const PaperSpace As String = "*Paper_Space"
        Friend ReadOnly Entities As New List(Of Entity)
        Friend layoutValue As Layout

        Public Property Origin As Point3d

        Public Function AppendEntity(ent As Entity) As ObjectId
            Entities.Add(ent)
            ent.owner = Me
            db.Register(ent)
            If ent.layerName Is Nothing Then ent.layerName = DirectCast(db.Clayer.Obj, LayerTableRecord).Name
            Return ent.ObjectId
        End Function

        Public ReadOnly Property HasAttributeDefinitions As Boolean
            Get
                Return Entities.Any(Function(e) TypeOf e Is AttributeDefinition AndAlso Not e.IsErased)
            End Get
        End Property

        Public ReadOnly Property IsAnonymous As Boolean
            Get
                Return Name.StartsWith("*") AndAlso Not IsLayout
            End Get
        End Property

        Public ReadOnly Property IsLayout As Boolean
            Get
                Return layoutValue IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property LayoutId As ObjectId
            Get
                Return If(layoutValue Is Nothing, ObjectId.Null, layoutValue.ObjectId)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return Entities.Where(Function(e) Not e.IsErased).Select(Function(e) e.ObjectId).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Partial Public Class LayerTable
        Inherits SymbolTable
    End Class

    Partial Public Class LayerTableRecord
        Inherits SymbolTableRecord
        Public Property Color As Color = Color.FromColorIndex(ColorMethod.ByAci, 7)
        Public Property IsOff As Boolean
        Public Property IsFrozen As Boolean
        Public Property IsLocked As Boolean
        Public Property IsHidden As Boolean

        Public Overrides Sub [Erase](erasing As Boolean)
            If erasing AndAlso Name = "0" Then Throw New Runtime.Exception(ErrorStatus.CannotBeErasedByCaller)
            MyBase.Erase(erasing)
        End Sub
    End Class

    Partial Public Class TextStyleTable
        Inherits SymbolTable
    End Class

    Partial Public Class TextStyleTableRecord
        Inherits SymbolTableRecord
        Public Property Font As FontDescriptor
        Public Property FileName As String = "txt"
    End Class

    Partial Public Class LinetypeTable
        Inherits SymbolTable
    End Class

    Partial Public Class LinetypeTableRecord
        Inherits SymbolTableRecord
        Public Property AsciiDescription As String = ""
        Public Property PatternLength As Double
        Public Property NumDashes As Integer
        Friend ReadOnly Dashes As New Dictionary(Of Integer, String)

        Public Sub SetDashLengthAt(index As Integer, value As Double)
            Dashes(index) = value.ToString(Globalization.CultureInfo.InvariantCulture)
        End Sub
        ''' <summary>
        ''' This and the other shape setters below ignore their arguments, unlike AutoCAD, which
        ''' stores the shape style, number, offset, scale, orientation and rotation of that dash in
        ''' the linetype record.
        ''' </summary>
        Public Sub SetShapeStyleAt(index As Integer, value As ObjectId)
        End Sub
        Public Sub SetShapeNumberAt(index As Integer, value As Integer)
        End Sub
        Public Sub SetShapeOffsetAt(index As Integer, value As Vector2d)
        End Sub
        Public Sub SetShapeScaleAt(index As Integer, value As Double)
        End Sub
        Public Sub SetShapeIsUcsOrientedAt(index As Integer, value As Boolean)
        End Sub
        Public Sub SetShapeRotationAt(index As Integer, value As Double)
        End Sub
        Public Sub SetTextAt(index As Integer, value As String)
            Dashes(index) = If(Dashes.ContainsKey(index), Dashes(index), "") & "[" & value & "]"
        End Sub
    End Class

    Partial Public Class DimStyleTable
        Inherits SymbolTable
    End Class

    Partial Public Class DimStyleTableRecord
        Inherits SymbolTableRecord
        Public Property Dimblk As ObjectId
        Public Property Dimblk1 As ObjectId
        Public Property Dimblk2 As ObjectId
        Public Property Dimtxt As Double = 2.5
        Public Property Dimasz As Double = 2.5
        Public Property Dimscale As Double = 1
        Public Property Dimdec As Integer = 2

        ''' <summary>Copies the dimension settings of a style or of a dimension (the name stays).</summary>
        Public Sub CopyFrom(other As DBObject)
            Dim source = If(TypeOf other Is Dimension, DirectCast(other, Dimension).GetDimstyleData(), DirectCast(other, DimStyleTableRecord))
            Dimblk = source.Dimblk : Dimblk1 = source.Dimblk1 : Dimblk2 = source.Dimblk2
            Dimtxt = source.Dimtxt : Dimasz = source.Dimasz : Dimscale = source.Dimscale : Dimdec = source.Dimdec
        End Sub
    End Class

    Partial Public Class RegAppTable
        Inherits SymbolTable
    End Class

    Partial Public Class RegAppTableRecord
        Inherits SymbolTableRecord
    End Class

    Partial Public Class UcsTable
        Inherits SymbolTable
    End Class

    Partial Public Class ViewportTable
        Inherits SymbolTable
    End Class

    Partial Public Class ViewTable
        Inherits SymbolTable
    End Class

    Partial Public Class ViewTableRecord
        Inherits SymbolTableRecord
        Public Property IsPaperspaceView As Boolean
    End Class

    Public Class DBDictionaryEntry
        Public ReadOnly Property Key As String
        Public ReadOnly Property Value As ObjectId
        Public m_value As ObjectId
        Public Sub New(key As String, value As ObjectId)
            Me.Key = key : Me.Value = value : m_value = value
        End Sub
    End Class

    ''' <summary>A dictionary of named objects (layouts, page setups, groups...).</summary>
    Partial Public Class DBDictionary
        Inherits DBObject
        Implements IEnumerable(Of DBDictionaryEntry)
        Friend ReadOnly Entries As New List(Of KeyValuePair(Of String, DBObject))

        Private Function Live() As IEnumerable(Of KeyValuePair(Of String, DBObject))
            Return Entries.Where(Function(e) Not e.Value.IsErased)
        End Function

        Public Function Contains(key As String) As Boolean
            Return Live().Any(Function(e) String.Equals(e.Key, key, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function Contains(id As ObjectId) As Boolean
            Return Live().Any(Function(e) e.Value Is id.Obj)
        End Function

        Public Function GetAt(key As String) As ObjectId
            For Each e In Live()
                If String.Equals(e.Key, key, StringComparison.OrdinalIgnoreCase) Then Return e.Value.ObjectId
            Next
            Throw New Runtime.Exception(ErrorStatus.KeyNotFound)
        End Function

        Public Function NameAt(id As ObjectId) As String
            For Each e In Live()
                If e.Value Is id.Obj Then Return e.Key
            Next
            Throw New Runtime.Exception(ErrorStatus.KeyNotFound)
        End Function

        Public Function SetAt(key As String, value As DBObject) As ObjectId
            Entries.RemoveAll(Function(e) String.Equals(e.Key, key, StringComparison.OrdinalIgnoreCase))
            Entries.Add(New KeyValuePair(Of String, DBObject)(key, value))
            value.owner = Me
            If value.db Is Nothing Then db.Register(value)
            Return value.ObjectId
        End Function

        Public Sub Remove(key As String)
            Entries.RemoveAll(Function(e) String.Equals(e.Key, key, StringComparison.OrdinalIgnoreCase))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Live().Count()
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of DBDictionaryEntry) Implements IEnumerable(Of DBDictionaryEntry).GetEnumerator
            Return Live().Select(Function(e) New DBDictionaryEntry(e.Key, e.Value.ObjectId)).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Partial Public Class Group
        Inherits DBObject
        Public Property Name As String
        Public Property Selectable As Boolean
        Friend ReadOnly Ids As New List(Of ObjectId)
        Public Sub New(name As String, selectable As Boolean)
            Me.Name = name : Me.Selectable = selectable
        End Sub
        Public Sub Append(id As ObjectId)
            Ids.Add(id)
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.GraphicsInterface
    Public Structure FontDescriptor
        Public ReadOnly Property TypeFace As String
        Public ReadOnly Property Bold As Boolean
        Public ReadOnly Property Italic As Boolean
        ''' <summary>
        ''' The character set and pitch-and-family arguments are dropped in this stub, unlike
        ''' AutoCAD, whose FontDescriptor keeps them as CharacterSet and PitchAndFamily.
        ''' </summary>
        Public Sub New(typeFace As String, bold As Boolean, italic As Boolean, characterSet As Integer, pitchAndFamily As Integer)
            Me.TypeFace = typeFace : Me.Bold = bold : Me.Italic = italic
        End Sub
    End Structure
End Namespace
