' Stand-in for the CAD host's API: Autodesk.AutoCAD.DatabaseServices (the drawing database: objects, ids,
' transactions). Objects live in the database itself: a transaction hands out the object, which stays usable
' after the transaction ends; a transaction that ends without Commit erases the objects added under it.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead = 0
        ForWrite = 1
    End Enum

    Public Structure ObjectId
        Friend ReadOnly Obj As DBObject

        Friend Sub New(obj As DBObject)
            Me.Obj = obj
        End Sub

        Public Shared ReadOnly Property Null As ObjectId
            Get
                Return New ObjectId()
            End Get
        End Property

        Public ReadOnly Property IsNull As Boolean
            Get
                Return Obj Is Nothing
            End Get
        End Property

        Public ReadOnly Property IsValid As Boolean
            Get
                Return Obj IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property IsErased As Boolean
            Get
                Return Obj IsNot Nothing AndAlso Obj.IsErased
            End Get
        End Property

        Public ReadOnly Property Database As Database
            Get
                Return Obj?.Database
            End Get
        End Property

        Public ReadOnly Property Handle As Handle
            Get
                Return New Handle(If(Obj Is Nothing, 0, Obj.handleValue))
            End Get
        End Property

        ''' <summary>
        ''' Ignores the mode and needs no open transaction, unlike AutoCAD, where ObjectId.GetObject
        ''' opens the object through the top transaction in the mode given.
        ''' </summary>
        Public Function GetObject(mode As OpenMode) As DBObject
            Return Open(False)
        End Function

        Friend Function Open(openErased As Boolean) As DBObject
            If Obj Is Nothing Then Throw New Runtime.Exception(ErrorStatus.NullObjectId)
            If Obj.IsErased AndAlso Not openErased Then Throw New Runtime.Exception(ErrorStatus.WasErased)
            Return Obj
        End Function

        Public Shared Operator =(a As ObjectId, b As ObjectId) As Boolean
            Return a.Obj Is b.Obj
        End Operator

        Public Shared Operator <>(a As ObjectId, b As ObjectId) As Boolean
            Return a.Obj IsNot b.Obj
        End Operator

        Public Overrides Function Equals(o As Object) As Boolean
            Return TypeOf o Is ObjectId AndAlso DirectCast(o, ObjectId).Obj Is Obj
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return If(Obj Is Nothing, 0, Obj.GetHashCode())
        End Function

        Public Overrides Function ToString() As String
            Return "(" & If(Obj Is Nothing, 0, Obj.handleValue) & ")"
        End Function
    End Structure

    Public Structure Handle
        Public ReadOnly Property Value As Long
        Public Sub New(value As Long)
            Me.Value = value
        End Sub
        Public Overrides Function ToString() As String
            Return Value.ToString("X")
        End Function
    End Structure

    Public Class ObjectIdCollection
        Inherits List(Of ObjectId)
        Public Sub New()
        End Sub
        Public Sub New(ids As ObjectId())
            MyBase.New(If(ids, New ObjectId() {}))
        End Sub
    End Class

    Public Class DBObjectCollection
        Inherits List(Of DBObject)
    End Class

    ''' <summary>An object of the drawing: once added to a database it has an id and an owner.</summary>
    Partial Public Class DBObject
        Implements IDisposable
        Friend db As Database
        Friend handleValue As Long
        Friend owner As DBObject

        Public ReadOnly Property Database As Database
            Get
                Return db
            End Get
        End Property

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return If(db Is Nothing, ObjectId.Null, New ObjectId(Me))
            End Get
        End Property

        Public ReadOnly Property Id As ObjectId
            Get
                Return ObjectId
            End Get
        End Property

        Public ReadOnly Property OwnerId As ObjectId
            Get
                Return If(owner Is Nothing, ObjectId.Null, owner.ObjectId)
            End Get
        End Property

        Public ReadOnly Property Handle As Handle
            Get
                Return New Handle(handleValue)
            End Get
        End Property

        Public ReadOnly Property IsErased As Boolean
        ''' <summary>
        ''' Always True here, and UpgradeOpen does nothing, unlike AutoCAD, where an object opened
        ''' ForRead is not write-enabled until UpgradeOpen is called.
        ''' </summary>
        Public ReadOnly Property IsWriteEnabled As Boolean = True

        Public Sub UpgradeOpen()
        End Sub

        Public Sub [Erase]()
            [Erase](True)
        End Sub

        Public Overridable Sub [Erase](erasing As Boolean)
            _IsErased = erasing
        End Sub

        ''' <summary>Harmless: the object stays in its database.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>A copy that belongs to no database.</summary>
        Public Overridable Function Clone() As Object
            Dim c = DirectCast(MemberwiseClone(), DBObject)
            c.db = Nothing : c.owner = Nothing : c.handleValue = 0 : c._IsErased = False
            Return c
        End Function
    End Class

    Public Class Transaction
        Implements IDisposable
        Private ReadOnly manager As TransactionManager
        Friend ReadOnly Added As New List(Of DBObject)
        Private ended As Boolean

        Friend Sub New(manager As TransactionManager)
            Me.manager = manager
        End Sub

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return manager
            End Get
        End Property

        ''' <summary>
        ''' The open mode is ignored in every GetObject overload here, so an object asked for
        ''' ForRead can still be changed.
        ''' </summary>
        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            Return id.Open(False)
        End Function

        Public Function GetObject(id As ObjectId, mode As OpenMode, openErased As Boolean) As DBObject
            Return id.Open(openErased)
        End Function

        Public Function GetObject(id As ObjectId, mode As OpenMode, openErased As Boolean, forceOpenOnLockedLayer As Boolean) As DBObject
            Return id.Open(openErased)
        End Function

        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
            If Not add Then obj.Erase()
        End Sub

        Public Sub Commit()
            Finish(True)
        End Sub

        Public Sub Abort()
            Finish(False)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Finish(False)
        End Sub

        Private Sub Finish(keep As Boolean)
            If ended Then Exit Sub
            ended = True
            If Not keep Then
                For Each o In Added
                    o.Erase()
                Next
            End If
            manager.Ended(Me)
        End Sub
    End Class

    Public Class TransactionManager
        Implements IDisposable
        Private ReadOnly open As New List(Of Transaction)

        Public Function StartTransaction() As Transaction
            Dim t As New Transaction(Me)
            open.Add(t)
            Return t
        End Function

        Friend Sub Ended(t As Transaction)
            open.Remove(t)
        End Sub

        Public ReadOnly Property TopTransaction As Transaction
            Get
                Return If(open.Count = 0, Nothing, open(open.Count - 1))
            End Get
        End Property

        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            Return id.Open(False)
        End Function

        Public Function GetObject(id As ObjectId, mode As OpenMode, openErased As Boolean) As DBObject
            Return id.Open(openErased)
        End Function

        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
            If Not add Then obj.Erase()
        End Sub

        ''' <summary>
        ''' Both graphics flush methods do nothing here, unlike AutoCAD, which queues and redraws
        ''' the graphics of changed objects.
        ''' </summary>
        Public Sub QueueForGraphicsFlush()
        End Sub

        Public Sub FlushGraphics()
        End Sub

        ''' <summary>Harmless: the code disposes the active database's manager.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class HostApplicationServices
        Public Shared Property WorkingDatabase As Database
            Get
                Return If(working, ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database)
            End Get
            Set(value As Database)
                working = value
            End Set
        End Property
        Private Shared working As Database
    End Class

    Public Class SymbolUtilityServices
        Public Shared Sub ValidateSymbolName(name As String, allowVerticalBar As Boolean)
            If String.IsNullOrWhiteSpace(name) OrElse name.IndexOfAny("<>/\"":;?*|,=`".ToCharArray()) >= 0 AndAlso Not (allowVerticalBar AndAlso name.IndexOfAny("<>/\"":;?*,=`".ToCharArray()) < 0) Then
                Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            End If
        End Sub
    End Class

    Public Structure Extents2d
        Public ReadOnly Property MinPoint As Point2d
        Public ReadOnly Property MaxPoint As Point2d
        Public Sub New(min As Point2d, max As Point2d)
            MinPoint = min : MaxPoint = max
        End Sub
    End Structure

    Public Enum Intersect
        OnBothOperands = 0
        ExtendThis = 1
        ExtendArgument = 2
        ExtendBoth = 3
    End Enum

End Namespace
