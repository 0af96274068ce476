' Loads the ac_AutoWall partial customization file into AutoCAD's main menu when the extension
' starts, and reloads it on demand. Initialize picks the cui or cuix extension from the AutoCAD
' version. If the partial file is already in the main menu it does nothing more; otherwise it
' hooks command events and starts a half-second timer whose ticks try the load. Loading queues a
' CUILOAD command string with FILEDIA and CMDECHO off. The shared myCommandStarted flag marks
' commands this class queued, so the event handlers hold FILEDIA at 0 while CUILOAD or CUIUNLOAD
' runs and set it back to 1 afterward. After an unload, cmdEnded starts the load again, and after
' a load it unhooks the handlers.
Imports Autodesk
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.LayerManager
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports AcadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports AcApp = Autodesk.AutoCAD.ApplicationServices.Application

Public Class AdskMyTimerClass
    Implements IExtensionApplication

    ''' <summary>
    ''' File extension for the menu paths, set by ProductVersion; BuildMenuCUI fills it if it is
    ''' still empty.
    ''' </summary>
    Private exType As String = ""
    ''' <summary>
    ''' Counts timer ticks so the timer stops after five attempts even if the load never succeeds.
    ''' </summary>
    Dim c As Integer = 0
    Private _myTimer As Windows.Forms.Timer
    ''' <summary>
    ''' True only while a CUILOAD or CUIUNLOAD queued by this class is pending, so the command
    ''' handlers ignore the user's own commands.
    ''' </summary>
    Private myCommandStarted As Boolean = False

    Public Sub Initialize() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Initialize

        Dim ed_ed As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor

        ed_ed.WriteMessage(vbLf & "AutoWall menu load.. ")
        ed_ed.WriteMessage(vbLf)

        ProductVersion()
        ' ExitLoad needs exType from the call above to build the path it checks.
        Dim stat As Integer = ExitLoad()

        ' A result of 1 means the partial file is already loaded, so no events or timer are set
        ' up.
        If stat = 1 Then
            Exit Sub
        Else
            plantDbEvents()


            _myTimer = New Windows.Forms.Timer()

            _myTimer.Enabled = True
            ' Five ticks at 500 ms give the load about 2.5 seconds of retries.
            _myTimer.Interval = 500 '0.5 second
            AddHandler _myTimer.Tick, AddressOf MyBubbleTimer_Tick

            _myTimer.Start()

        End If

    End Sub 'Initialize


    Private Sub MyBubbleTimer_Tick(sender As Object, e As System.EventArgs)
        Try
            ' Errors are swallowed here so a failing attempt still counts toward the five-tick
            ' limit.
            BuildMenuCUI()
            c += 1
            If c >= 5 Then StopTimerMethod()
        Catch ex As System.Exception
        End Try

    End Sub

    Public Sub StopTimerMethod()
        ' The timer is Nothing when Initialize returned early because the menu was already loaded.
        If _myTimer Is Nothing Then
            Exit Sub
        End If

        _myTimer.Stop()
        _myTimer.Dispose()
    End Sub


    Public Sub Terminate() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Terminate
        StopTimerMethod()
    End Sub 'Terminate


    Public Sub plantDbEvents()

        Dim acDoc As Document = AcadApp.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase

        AddHandler acDoc.CommandWillStart, AddressOf cmdWillStart
        AddHandler acDoc.CommandEnded, AddressOf cmdEnded
        myCommandStarted = False

    End Sub

    Public Sub removeDbEvents()

        Dim acDoc As Document = AcadApp.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase

        RemoveHandler acDoc.CommandEnded, AddressOf cmdEnded
        RemoveHandler acDoc.CommandWillStart, AddressOf cmdWillStart
        myCommandStarted = False

    End Sub


    ''' <summary>
    ''' Forces FILEDIA to 0 before a queued CUILOAD or CUIUNLOAD, so the command reads the file name
    ''' from the queued string instead of opening a file dialog.
    ''' </summary>
    Public Sub cmdWillStart(ByVal o As Object, ByVal e As CommandEventArgs)
        Dim ed As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor

        Try

            If myCommandStarted And (e.GlobalCommandName.ToUpper() = "CUILOAD" Or e.GlobalCommandName.ToUpper() = "CUIUNLOAD") Then
                ' Repeats the set until FILEDIA no longer reads back as 1.
                While AutoCAD.ApplicationServices.Application.GetSystemVariable("FILEDIA") = 1
                    AutoCAD.ApplicationServices.Application.SetSystemVariable("FILEDIA", 0)
                End While
            End If

        Catch ex As System.Exception
            ed.WriteMessage("Error in cmdWillStart: " & ex.Message)
        End Try
    End Sub

    Public Sub cmdEnded(ByVal o As Object, ByVal e As CommandEventArgs)
        ' These handlers run for every command in the document; only commands this class queued
        ' are handled.
        If Not myCommandStarted Then Exit Sub

        Dim ed As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor

        Try

            If myCommandStarted And e.GlobalCommandName.ToUpper() = "CUILOAD" Then

                While AutoCAD.ApplicationServices.Application.GetSystemVariable("FILEDIA") = 0
                    AutoCAD.ApplicationServices.Application.SetSystemVariable("FILEDIA", 1)
                End While

                ' Once the load finishes, the handlers and the flag are cleared so later user
                ' commands are left alone.
                removeDbEvents()
                myCommandStarted = False

            ElseIf myCommandStarted And e.GlobalCommandName.ToUpper() = "CUIUNLOAD" Then
                While AutoCAD.ApplicationServices.Application.GetSystemVariable("FILEDIA") = 0
                    AutoCAD.ApplicationServices.Application.SetSystemVariable("FILEDIA", 1)
                End While
                ' The menu is reloaded once it is unloaded.
                BuildMenuCUI()

            End If

        Catch ex As System.Exception
            ed.WriteMessage("Error in cmdEnded: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The atwcui command unloads the partial menu and lets cmdEnded load it again when CUIUNLOAD
    ''' finishes.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("atwcui")>
    Public Sub CUIRELOAD()
        plantDbEvents()
        myCommandStarted = True

        Dim acDoc As Document = AcadApp.DocumentManager.MdiActiveDocument
        ' The trailing space acts as Enter to end the menu-group name.
        acDoc.SendStringToExecute("_.cuiunload AC_AUTOWALL ", False, False, False)

        BuildMenuCUI()

    End Sub


    ''' <summary>
    ''' Loads the partial file only when it exists and the main customization file does not already
    ''' list it; both other outcomes stop the retry timer.
    ''' </summary>
    Public Sub BuildMenuCUI()

        Dim ed As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor

        Try
            If exType = "" Then ProductVersion()


            ' For AutoCAD major version 18 or later this gives the folder of this assembly
            ' followed by \menu\ac_AutoWall.cuix.
            Dim cuiPath As String = My.Application.Info.DirectoryPath & "\menu\ac_AutoWall." & exType
            Dim partialName As String = "ac_AutoWall"
            ' MENUNAME gives the main menu path without an extension, so the extension is appended
            ' to open the file.
            Dim menuName As String = AutoCAD.ApplicationServices.Application.GetSystemVariable("MENUNAME").ToString & "." & exType

            Dim currentCUI As New AutoCAD.Customization.CustomizationSection(menuName)
            Dim currentPACollection As AutoCAD.Customization.PartialCuiFileCollection = currentCUI.PartialCuiFiles

            ' The partial collection is checked by full path, so the same file under another path
            ' counts as not loaded.
            If currentPACollection.Contains(cuiPath) = False Then
                If System.IO.File.Exists(cuiPath) Then
                    LoadMyCui(cuiPath)
                Else
                    StopTimerMethod()
                End If
            Else 'if already load
                StopTimerMethod()
            End If

        Catch ex As System.Exception
            ed.WriteMessage(vbLf & "에러 """ & ex.ToString & """ ")
        End Try

    End Sub

    ''' <summary>
    ''' Queues CUILOAD for the given path; the command runs only after this method returns.
    ''' </summary>
    Private Sub LoadMyCui(ByVal cuiFile As String)

        Dim ed As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor

        Try 'including directory Need for cuiload
            ' The quotes keep a path with spaces as one argument, since a space in command input
            ' acts as Enter.
            cuiFile = """" & cuiFile & """"
            Dim acDoc As Document = AcadApp.DocumentManager.MdiActiveDocument
            Dim oldCmdEchoVal As Object = AutoCAD.ApplicationServices.Application.GetSystemVariable("CMDECHO")
            Dim oldFiledia As Object = AutoCAD.ApplicationServices.Application.GetSystemVariable("FILEDIA")

            AutoCAD.ApplicationServices.Application.SetSystemVariable("CMDECHO", 0)
            AutoCAD.ApplicationServices.Application.SetSystemVariable("FILEDIA", 0)


            ' Set before queuing so cmdWillStart and cmdEnded act on this CUILOAD.
            myCommandStarted = True
            ' The trailing FILEDIA 1 and CMDECHO run after CUILOAD in the same queued string, so file
            ' dialogs and command echo come back once the menu has loaded.
            acDoc.SendStringToExecute("_.cuiload " & cuiFile & " _.FILEDIA 1 _.CMDECHO " & oldCmdEchoVal.ToString() & " ", False, False, False)

            ' The partial is not in the collection until the queued command runs, so stopping here
            ' keeps later ticks from queuing a second CUILOAD.
            StopTimerMethod()

        Catch ex As System.Exception
        End Try

    End Sub

    Private Shared Sub AInfo()
        Dim acVersion As String
        acVersion = (AcApp.Version).ToString

        Dim sProductKey As String
        sProductKey = SystemObjects.DynamicLinker.ProductKey
    End Sub

    Public Sub ProductName()

        Dim sProductKey As String
        sProductKey = SystemObjects.DynamicLinker.ProductKey

        ' Opens the registry key named by the running product's key under HKEY_LOCAL_MACHINE,
        ' read-only, and reads its ProductName value as a string.
        Using regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(sProductKey, False)
            Dim sProductVersion As String = TryCast(regKey.GetValue("ProductName"), String)
        End Using

    End Sub


    ''' <summary>
    ''' Major versions 16 and 17 map to cui and 18 or later to cuix; any lower version leaves exType
    ''' unchanged.
    ''' </summary>
    Public Sub ProductVersion()
        Dim ed As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor

        Dim AcMajorVer As Integer = AcApp.Version.Major

        Select Case AcMajorVer
            Case 16, 17
                exType = "cui"
            Case Else
                If AcMajorVer >= 18 Then exType = "cuix"
        End Select

    End Sub

    ''' <summary>
    ''' Returns 1 when the main customization file already lists the partial file's path, and 0
    ''' otherwise, including when any step throws.
    ''' </summary>
    Private Function ExitLoad() As Integer


        Try
            Dim cuiPath As String = My.Application.Info.DirectoryPath & "\menu\ac_AutoWall." & exType
            Dim partialName As String = "ac_AutoWall"
            Dim menuName As String = AutoCAD.ApplicationServices.Application.GetSystemVariable("MENUNAME").ToString & "." & exType
            Dim currentCUI As New AutoCAD.Customization.CustomizationSection(menuName)
            Dim currentPACollection As AutoCAD.Customization.PartialCuiFileCollection = currentCUI.PartialCuiFiles

            If currentPACollection.Contains(cuiPath) = False Then
                Return 0
            Else
                Return 1
            End If
        Catch ex As System.Exception
        End Try
        Return 0

    End Function
End Class
