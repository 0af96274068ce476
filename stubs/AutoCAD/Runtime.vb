' Stand-in for the CAD host's API: Autodesk.AutoCAD.Runtime (plug-in entry points, command attributes, errors).
Namespace Autodesk.AutoCAD.Runtime

    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface

    <Flags>
    Public Enum CommandFlags
        Modal = 0
        Transparent = 1
        Redraw = 4
    End Enum

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GlobalName As String
        Public ReadOnly Property LocalizedNameId As String
        Public ReadOnly Property GroupName As String
        Public ReadOnly Property Flags As CommandFlags
        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub
        Public Sub New(globalName As String, flags As CommandFlags)
            Me.GlobalName = globalName : Me.Flags = flags
        End Sub
        Public Sub New(globalName As String, localizedNameId As String, flags As CommandFlags)
            Me.GlobalName = globalName : Me.LocalizedNameId = localizedNameId : Me.Flags = flags
        End Sub
        Public Sub New(groupName As String, globalName As String, localizedNameId As String, flags As CommandFlags)
            Me.GroupName = groupName : Me.GlobalName = globalName : Me.LocalizedNameId = localizedNameId : Me.Flags = flags
        End Sub
    End Class

    Public Class SystemObjects
        Public Shared ReadOnly Property DynamicLinker As New DynamicLinker()
    End Class

    Public Class DynamicLinker
        ''' <summary>The registry key of the running product.</summary>
        Public ReadOnly Property ProductKey As String = "Software\StandIn\CAD"
        ''' <summary>
        ''' Loads nothing and always returns True, whereas the host's DynamicLinker loads the named
        ''' module into the running program.
        ''' </summary>
        Public Function LoadModule(fileName As String, printErrors As Boolean, loadAsSystemModule As Boolean) As Boolean
            Return True
        End Function
    End Class

    Public Enum ErrorStatus
        OK = 0
        NotApplicable = 3
        InvalidInput = 5
        KeyNotFound = 13
        NullObjectId = 18
        WasErased = 26
        InvalidIndex = 49
        DuplicateRecordName = 100
        CannotBeErasedByCaller = 20072
        FileNotFound = 84
        InvalidExtents = 128
    End Enum

    ''' <summary>The host's error: Message is the error-status name ("eBrokenHandle").</summary>
    Public Class Exception
        Inherits System.Exception
        Public ReadOnly Property ErrorStatus As ErrorStatus
        Public Sub New(status As ErrorStatus)
            MyBase.New("e" & status.ToString())
            ErrorStatus = status
        End Sub
    End Class

End Namespace
