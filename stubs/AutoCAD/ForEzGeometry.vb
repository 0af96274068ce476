' Stand-in for the CAD host's API: the members that 011 ezGeometry calls beyond the common ones: the
' progress meter's release, the modal dialog call, distance prompts, opening an object id with erased
' objects, offset curves and the internal command line.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.Runtime

    ''' <summary>The progress meter (ForAutoWall.vb) is released by the contour job.</summary>
    Partial Public Class ProgressMeter
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices

    Partial Public Class Application
        ''' <summary>Shows the form as the host's modal dialog.</summary>
        Public Shared Function ShowModalDialog(formToShow As System.Windows.Forms.Form) As System.Windows.Forms.DialogResult
            Return formToShow.ShowDialog()
        End Function
    End Class
End Namespace

Namespace Autodesk.AutoCAD.Internal

    ''' <summary>Runs a host command with its answers, as typed: the first word is the command, the rest answer its prompts.</summary>
    Public Class CommandLine
        Public Shared Function Command(ParamArray parameter As Object()) As Integer
            If parameter Is Nothing OrElse parameter.Length = 0 Then Return 0
            If Not Global.StandIn.Host.IsCommand(Convert.ToString(parameter(0))) Then
                Global.StandIn.Host.Write(vbLf & "Unknown command """ & Convert.ToString(parameter(0)) & """.")
                Return 0
            End If
            Global.StandIn.Host.Input.InsertRange(0, parameter.Skip(1).Select(Function(p) Convert.ToString(p, Globalization.CultureInfo.InvariantCulture)))
            Global.StandIn.Host.RunCommand(Convert.ToString(parameter(0)))
            Return 1
        End Function
    End Class
End Namespace

Namespace Autodesk.AutoCAD.EditorInput

    Public Class PromptDistanceOptions
        Inherits PromptOptions
        Public Property AllowNone As Boolean
        Public Property AllowNegative As Boolean
        Public Property AllowZero As Boolean = True
        Public Property UseBasePoint As Boolean
        Public Property BasePoint As Point3d
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Partial Public Class Editor
        ''' <summary>A distance typed as a number, or picked as two points (the base point and one more).</summary>
        Public Function GetDistance(options As PromptDistanceOptions) As PromptDoubleResult
            Do
                Dim a = Ask(options.Message)
                If a Is Nothing Then Return New PromptDoubleResult(PromptStatus.Cancel)
                If a = "" AndAlso options.AllowNone Then Return New PromptDoubleResult(PromptStatus.None)
                Dim v As Double, p As Point3d, q As Point3d
                If Double.TryParse(a, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then
                ElseIf ParsePoint(a, p) Then
                    If options.UseBasePoint Then
                        q = options.BasePoint
                    Else
                        Dim b = Ask(vbLf & "Specify second point: ")
                        If b Is Nothing Then Return New PromptDoubleResult(PromptStatus.Cancel)
                        If Not ParsePoint(b, q) Then Continue Do
                    End If
                    v = p.DistanceTo(q)
                Else
                    WriteMessage(vbLf & "Requires numeric distance or two points.")
                    Continue Do
                End If
                If (options.AllowZero OrElse v <> 0) AndAlso (options.AllowNegative OrElse v >= 0) Then Return New PromptDoubleResult(PromptStatus.OK) With {.Value = v}
            Loop
        End Function
    End Class
End Namespace

Namespace Autodesk.AutoCAD.DatabaseServices

    Partial Public Structure ObjectId
        Public Function GetObject(mode As OpenMode, openErased As Boolean) As DBObject
            Return Open(openErased)
        End Function
    End Structure

    Partial Public Class Curve
        ''' <summary>The curve moved sideways by the distance, to the right of its direction when positive (in plan):
        ''' a Line, or a Polyline of straight segments whose corners meet where the moved segments cross.</summary>
        Public Overridable Function GetOffsetCurves(offsetDist As Double) As DBObjectCollection
            Dim result As New DBObjectCollection()
            If TypeOf Me Is Line Then
                Dim ln = DirectCast(Me, Line), d = (ln.EndPoint - ln.StartPoint).GetNormal()
                Dim v = New Vector3d(d.Y, -d.X, 0) * offsetDist
                result.Add(New Line(ln.StartPoint + v, ln.EndPoint + v))
                Return result
            End If
            Dim pl = TryCast(Me, Polyline)
            If pl Is Nothing Then Throw New Runtime.Exception(Runtime.ErrorStatus.NotApplicable)
            Dim n = pl.NumberOfVertices, segs = If(pl.Closed, n, n - 1)
            Dim moved As New List(Of Point2d())
            For i = 0 To segs - 1
                If pl.GetBulgeAt(i) <> 0 Then Throw New Runtime.Exception(Runtime.ErrorStatus.NotApplicable)
                Dim a = pl.GetPoint2dAt(i), b = pl.GetPoint2dAt((i + 1) Mod n), d = (b - a).GetNormal()
                Dim v = New Vector2d(d.Y, -d.X) * offsetDist
                moved.Add({a + v, b + v})
            Next
            Dim res As New Polyline()
            For i = 0 To n - 1
                Dim p As Point2d
                Dim prev = If(i > 0, moved(i - 1), If(pl.Closed, moved(segs - 1), Nothing)), cur = If(i < segs, moved(i), Nothing)
                If prev Is Nothing Then
                    p = cur(0)
                ElseIf cur Is Nothing Then
                    p = prev(1)
                Else
                    Dim r = prev(1) - prev(0), s = cur(1) - cur(0), den = r.X * s.Y - r.Y * s.X
                    p = If(Math.Abs(den) < 0.000000001, cur(0), prev(0) + r * (((cur(0).X - prev(0).X) * s.Y - (cur(0).Y - prev(0).Y) * s.X) / den))
                End If
                res.AddVertexAt(i, p, 0, 0, 0)
            Next
            res.Closed = pl.Closed
            res.Elevation = pl.Elevation
            result.Add(res)
            Return result
        End Function
    End Class
End Namespace
