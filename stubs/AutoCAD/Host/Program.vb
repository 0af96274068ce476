' Stand-in for the CAD host program: loads the plug-ins beside it, then reads commands and the answers
' to their prompts from standard input or from the script file named on the command line.
Imports System.Collections.Concurrent
Imports System.IO

Module Program

    <STAThread>
    Sub Main(args As String())
        Dim source As TextReader = If(args.Length > 0, New StreamReader(args(0)), Console.In)
        StandIn.Host.Reader = New PumpingReader(source)
        StandIn.Host.LoadFolder(AppDomain.CurrentDomain.BaseDirectory)
        StandIn.Host.Pump(1500)
        StandIn.Host.Run()
    End Sub

    ''' <summary>Reads lines on another thread, so that timers and forms run while the host waits.</summary>
    Private Class PumpingReader
        Inherits TextReader
        Private ReadOnly lines As New BlockingCollection(Of String)

        Public Sub New(source As TextReader)
            Dim t As New Threading.Thread(
                Sub()
                    Dim line = source.ReadLine()
                    Do While line IsNot Nothing
                        lines.Add(line)
                        line = source.ReadLine()
                    Loop
                    lines.CompleteAdding()
                End Sub) With {.IsBackground = True}
            t.Start()
        End Sub

        Public Overrides Function ReadLine() As String
            Dim line As String = Nothing
            Do Until lines.TryTake(line, 20)
                If lines.IsCompleted Then Return Nothing
                Windows.Forms.Application.DoEvents()
            Loop
            Return line
        End Function
    End Class

End Module
