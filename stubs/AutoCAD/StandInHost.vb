' Stand-in for the CAD host itself: loads plug-ins, registers their commands and runs them on lines
' of input, as a CAD script would. The host program (Host/) and the tests drive the program through it.
Imports System.Reflection
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Customization
Imports Autodesk.AutoCAD.Runtime

Namespace StandIn

    Public Class Host
        Private Shared ReadOnly commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly instances As New Dictionary(Of Type, Object)
        Private Shared ReadOnly queued As New List(Of String)
        Private Shared ReadOnly loaded As New HashSet(Of Assembly)
        Private Shared running As Boolean

        ''' <summary>Lines still to be read: commands and the answers to their prompts.</summary>
        Public Shared ReadOnly Property Input As New List(Of String)
        ''' <summary>Where lines come from once Input is empty (standard input for the host program).</summary>
        Public Shared Property Reader As IO.TextReader
        ''' <summary>Everything written to the command line.</summary>
        Public Shared ReadOnly Property Output As New Text.StringBuilder()
        Public Shared Property Quit As Boolean

        Private Shared ReadOnly Property Doc As Document
            Get
                Return Core.Application.DocumentManager.MdiActiveDocument
            End Get
        End Property

        Public Shared Sub Write(message As String)
            Output.Append(message)
            Console.Write(message)
        End Sub

        ''' <summary>The next line of input, or Nothing when there is none.</summary>
        Public Shared Function NextLine() As String
            If Input.Count > 0 Then
                Dim line = Input(0)
                Input.RemoveAt(0)
                Return line
            End If
            Return Reader?.ReadLine()
        End Function

        ''' <summary>Text sent by SendStringToExecute: each word (or quoted text) is one line, run after the command.</summary>
        Public Shared Sub Queue(command As String)
            Dim target = If(running, queued, Input)
            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(command, """([^""]*)""|(\S+)")
                target.Add(If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(2).Value))
            Next
        End Sub

        ''' <summary>Loads every plug-in assembly, calls each extension's Initialize and registers the commands.</summary>
        Public Shared Sub Load(ParamArray assemblies As Assembly())
            For Each asm In assemblies
                If Not loaded.Add(asm) Then Continue For
                Dim types As Type()
                Try
                    types = asm.GetTypes()
                Catch ex As ReflectionTypeLoadException
                    types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
                End Try
                For Each t In types
                    For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static)
                        For Each a As CommandMethodAttribute In m.GetCustomAttributes(GetType(CommandMethodAttribute), False)
                            commands(a.GlobalName) = m
                            If Not String.IsNullOrEmpty(a.LocalizedNameId) Then commands(a.LocalizedNameId) = m
                        Next
                    Next
                Next
                For Each t In types.Where(Function(x) GetType(IExtensionApplication).IsAssignableFrom(x) AndAlso x.IsClass AndAlso Not x.IsAbstract)
                    Dim app = DirectCast(InstanceOf(t), IExtensionApplication)
                    Try
                        app.Initialize()
                    Catch ex As System.Exception
                        Write(vbLf & t.Name & ".Initialize: " & ex.Message)
                    End Try
                Next
            Next
        End Sub

        ''' <summary>Loads every plug-in DLL of a folder (assemblies that use this API).</summary>
        Public Shared Sub LoadFolder(folder As String)
            Dim api = GetType(Host).Assembly.GetName().Name
            Dim found As New List(Of Assembly)
            For Each f In IO.Directory.GetFiles(folder, "*.dll")
                Try
                    Dim asm = Assembly.LoadFrom(f)
                    If asm.GetReferencedAssemblies().Any(Function(r) r.Name = api) Then found.Add(asm)
                Catch ex As System.Exception
                End Try
            Next
            Load(found.ToArray())
        End Sub

        Private Shared Function InstanceOf(t As Type) As Object
            Dim o As Object = Nothing
            If Not instances.TryGetValue(t, o) Then
                o = Activator.CreateInstance(t)
                instances(t) = o
            End If
            Return o
        End Function

        Public Shared Function IsCommand(name As String) As Boolean
            Return commands.ContainsKey(CommandName(name))
        End Function

        Private Shared Function CommandName(line As String) As String
            Return line.Trim().TrimStart("_"c, "."c, "-"c, "'"c)
        End Function

        ''' <summary>Runs one command by name, as typed on the command line, then what it queued.</summary>
        Public Shared Sub RunCommand(line As String)
            Dim name = CommandName(line)
            Dim space = name.IndexOf(" "c)
            If space > 0 Then
                ' "PNGOUT file.png": what follows the name answers the first prompt.
                Input.Insert(0, name.Substring(space + 1).Trim())
                name = name.Substring(0, space)
            End If
            If name = "" Then Exit Sub
            Dim cancelled = False
            running = True
            Doc.RaiseCommandWillStart(name.ToUpperInvariant())
            Try
                Dim m As MethodInfo = Nothing
                If commands.TryGetValue(name, m) Then
                    m.Invoke(If(m.IsStatic, Nothing, InstanceOf(m.DeclaringType)), Nothing)
                ElseIf Not BuiltIn(name) Then
                    Write(vbLf & "Unknown command """ & name.ToUpperInvariant() & """.")
                    cancelled = True
                End If
            Catch ex As TargetInvocationException
                Write(vbLf & "Command " & name & " failed: " & ex.InnerException.ToString())
                cancelled = True
            Catch ex As System.Exception
                ' A host command or system variable refused its value: the error is shown, the host reads on.
                Write(vbLf & name.ToUpperInvariant() & ": " & ex.Message)
                cancelled = True
            End Try
            Doc.RaiseCommandEnded(name.ToUpperInvariant(), cancelled)
            running = False
            Input.InsertRange(0, queued)
            queued.Clear()
        End Sub

        ''' <summary>Runs lines (commands and their answers) until no input is left.</summary>
        Public Shared Sub Run(ParamArray lines As String())
            Input.AddRange(lines)
            Do Until Quit
                Dim line = NextLine()
                If line Is Nothing Then Exit Do
                RunCommand(line)
                WaitForForms()
            Loop
        End Sub

        ''' <summary>Lets timers and modeless forms run until no form is open, or for the time given.</summary>
        Public Shared Sub Pump(Optional milliseconds As Integer = 0)
            Dim until = DateTime.Now.AddMilliseconds(milliseconds)
            Do
                Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop While DateTime.Now < until
        End Sub

        Private Shared Sub WaitForForms()
            Do While Windows.Forms.Application.OpenForms.Count > 0
                Pump(50)
            Loop
        End Sub

        Private Shared Function BuiltIn(name As String) As Boolean
            Select Case name.ToUpperInvariant()
                Case "CUILOAD"
                    Dim file = NextLine()
                    Dim main = MainMenu()
                    If Not IO.File.Exists(file) Then
                        Write(vbLf & "Menu file not found: " & file)
                    ElseIf Not main.PartialCuiFiles.Contains(file) Then
                        main.PartialCuiFiles.Add(file)
                        main.Save()
                        Write(vbLf & "Menu loaded: " & New CustomizationSection(file).MenuGroupName)
                    End If
                Case "CUIUNLOAD"
                    Dim group = NextLine()
                    Dim main = MainMenu()
                    main.PartialCuiFiles.RemoveAll(Function(p) String.Equals(New CustomizationSection(p).MenuGroupName, group, StringComparison.OrdinalIgnoreCase) OrElse
                                                        String.Equals(IO.Path.GetFileNameWithoutExtension(p.Replace("\"c, "/"c)), group, StringComparison.OrdinalIgnoreCase))
                    main.Save()
                    Write(vbLf & "Menu unloaded: " & group)
                Case "OPEN"
                    Dim file = IO.Path.GetFullPath(NextLine())
                    Core.Application.DocumentManager.Open(file, False)
                    Core.Application.SetSystemVariable("DWGPREFIX", IO.Path.GetDirectoryName(file) & IO.Path.DirectorySeparatorChar)
                    Core.Application.SetSystemVariable("DWGNAME", IO.Path.GetFileName(file))
                    Write(vbLf & "Opened " & file)
                Case "LISTALL"
                    Write(vbLf & Drawing.List())
                Case "PNGOUT"
                    Drawing.PngOut(NextLine())
                Case "QUIT"
                    Quit = True
                Case Else
                    If Core.Application.GetSystemVariable(name) Is Nothing Then Return False
                    Dim value = NextLine()
                    Dim number As Double
                    Core.Application.SetSystemVariable(name, If(Double.TryParse(value, number), CObj(number), value))
            End Select
            Return True
        End Function

        ''' <summary>The main menu file that MENUNAME names (the extension by the host's version).</summary>
        Public Shared Function MainMenu() As CustomizationSection
            Return New CustomizationSection(Core.Application.GetSystemVariable("MENUNAME").ToString() & ".cuix")
        End Function
    End Class

End Namespace
