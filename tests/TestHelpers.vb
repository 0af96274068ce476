Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers what a job shows while a test runs, so that the test does not hang: every tenth of a second a
''' message box is closed and its text kept, a file dialog is given File and accepted, and each other form
''' that shows is handed to the test's answer, which fills it and clicks (or leaves it to a later tick).
''' </summary>
Public Class DialogAnswer
    Implements IDisposable
    Private ReadOnly timer As New Timer() With {.Interval = 100}
    Private ReadOnly answer As Action(Of Form)
    Private ReadOnly answering As New HashSet(Of Form)
    Public ReadOnly Property Texts As New List(Of String)
    ''' <summary>The file name that a file dialog is answered with.</summary>
    Public Property File As String

    Public Sub New(Optional answer As Action(Of Form) = Nothing, Optional file As String = Nothing)
        Me.answer = answer
        Me.File = file
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name.Contains("MessageBox") Then
                Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Texts.Add(If(field?.GetValue(f)?.ToString(), f.Text))
                f.DialogResult = DialogResult.OK
                f.Close()
            ElseIf f.GetType().Assembly Is GetType(Form).Assembly Then
                ' A file dialog: its file name box and its accept button.
                Dim name = AllControls(f).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                If File Is Nothing OrElse name Is Nothing OrElse f.AcceptButton Is Nothing Then Continue For
                name.Text = File
                CType(f.AcceptButton, Button).PerformClick()
            ElseIf answer IsNot Nothing AndAlso f.Visible AndAlso answering.Add(f) Then
                ' Not again while its answer runs: the job may pump messages meanwhile.
                Try
                    answer(f)
                Finally
                    answering.Remove(f)
                End Try
            End If
        Next
    End Sub

    Private Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
