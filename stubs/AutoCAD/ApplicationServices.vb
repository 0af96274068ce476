' Stand-in for the CAD host's API: Autodesk.AutoCAD.ApplicationServices (application, documents, system variables).
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace Autodesk.AutoCAD.ApplicationServices.Core

    Public Class Application
        Private Shared ReadOnly sysVars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
            {"FILEDIA", CShort(1)}, {"CMDECHO", CShort(1)}, {"OSMODE", CShort(0)}, {"CLAYER", "0"}, {"DIMSTYLE", "Standard"}, {"BACKGROUNDPLOT", CShort(2)}, {"TILEMODE", CShort(1)},
            {"DIMBLK", ""}, {"VIEWTWIST", 0.0}, {"DWGNAME", "Drawing1.dwg"}, {"DWGPREFIX", IO.Path.GetTempPath()},
            {"MENUNAME", IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "standin-cad", "acad")}}

        Public Shared ReadOnly Property Version As New Version(24, 0)
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection()

        Public Shared Function GetSystemVariable(name As String) As Object
            Dim db = DocumentManager.MdiActiveDocument.Database
            If String.Equals(name, "CLAYER", StringComparison.OrdinalIgnoreCase) Then Return DirectCast(db.Clayer.GetObject(OpenMode.ForRead), LayerTableRecord).Name
            If String.Equals(name, "EXTMIN", StringComparison.OrdinalIgnoreCase) Then Return db.Extmin
            If String.Equals(name, "EXTMAX", StringComparison.OrdinalIgnoreCase) Then Return db.Extmax
            Dim value As Object = Nothing
            If sysVars.TryGetValue(name, value) Then Return value
            ' A name missing from the short list gives Nothing here, where AutoCAD throws for an
            ' unknown system variable.
            Return Nothing
        End Function

        Public Shared Sub SetSystemVariable(name As String, value As Object)
            If String.Equals(name, "CLAYER", StringComparison.OrdinalIgnoreCase) Then
                Using tr = DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction()
                    DocumentManager.MdiActiveDocument.Database.Clayer = DirectCast(tr.GetObject(DocumentManager.MdiActiveDocument.Database.LayerTableId, OpenMode.ForRead), LayerTable)(value.ToString())
                End Using
                Exit Sub
            End If
            Dim old As Object = GetSystemVariable(name)
            If TypeOf old Is Short AndAlso Not TypeOf value Is String Then value = CShort(value)
            ' Any name is stored, unchecked and with no range test, unlike AutoCAD, which rejects
            ' unknown variables and bad values.
            sysVars(name) = value
        End Sub

        ''' <summary>A modal message box, as the host shows it.</summary>
        Public Shared Sub ShowAlertDialog(message As String)
            System.Windows.Forms.MessageBox.Show(message)
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices

    Public Class Application
        Inherits Core.Application
    End Class

    Public Class CommandEventArgs
        Inherits EventArgs
        Public ReadOnly Property GlobalCommandName As String
        Public Sub New(globalCommandName As String)
            Me.GlobalCommandName = globalCommandName
        End Sub
    End Class

    Public Delegate Sub CommandEventHandler(sender As Object, e As CommandEventArgs)

    Partial Public Class DocumentCollection
        Public Property MdiActiveDocument As New Document()

        ''' <summary>The host has one drawing open.</summary>
        Public ReadOnly Property Count As Integer
            Get
                ' Always 1 in this stub, where AutoCAD counts the open documents.
                Return 1
            End Get
        End Property
    End Class

    Partial Public Class Document
        Public ReadOnly Property Editor As Editor
        Public Property Database As Database
        Public Property Name As String = "Drawing1.dwg"

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return Database.TransactionManager
            End Get
        End Property

        Public Event CommandWillStart As CommandEventHandler
        Public Event CommandEnded As CommandEventHandler
        Public Event CommandCancelled As CommandEventHandler

        Public Sub New()
            Database = New Database()
            Editor = New Editor(Me)
        End Sub

        Friend Sub RaiseCommandWillStart(name As String)
            RaiseEvent CommandWillStart(Me, New CommandEventArgs(name))
        End Sub

        Friend Sub RaiseCommandEnded(name As String, cancelled As Boolean)
            If cancelled Then
                RaiseEvent CommandCancelled(Me, New CommandEventArgs(name))
            Else
                RaiseEvent CommandEnded(Me, New CommandEventArgs(name))
            End If
        End Sub

        ''' <summary>Queues the text to run after the current command, as if typed (a space is Enter).</summary>
        Public Sub SendStringToExecute(command As String, activate As Boolean, wrapUpInactiveDoc As Boolean, echoCommand As Boolean)
            ' The activate, wrap-up and echo arguments are ignored here, while AutoCAD acts on
            ' them.
            Global.StandIn.Host.Queue(command)
        End Sub
    End Class

End Namespace
