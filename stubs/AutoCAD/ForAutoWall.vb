' Stand-in for the CAD host's API: the members that 003 AutoWall calls beyond the rest of the stand-in
' (the progress meter on the command line).
Namespace Autodesk.AutoCAD.Runtime

    ''' <summary>The host's progress meter: shows its message, then the percentage done when it stops.</summary>
    Public Class ProgressMeter
        Private limit, done As Integer

        Public Sub Start(message As String)
            done = 0
            StandIn.Host.Write(vbLf & message)
        End Sub

        Public Sub SetLimit(max As Integer)
            limit = max
        End Sub

        Public Sub MeterProgress()
            done += 1
        End Sub

        Public Sub [Stop]()
            If limit > 0 Then StandIn.Host.Write(" " & Math.Min(100, done * 100 \ limit) & "%")
        End Sub
    End Class

End Namespace
