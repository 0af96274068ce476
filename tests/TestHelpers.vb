Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Closes the message boxes a job shows and records their texts, so that a test does not hang.</summary>
Public Class MessageBoxCloser
    Implements IDisposable
    Private ReadOnly timer As New Timer() With {.Interval = 100}
    Public ReadOnly Property Texts As New List(Of String)

    Public Sub New()
        AddHandler timer.Tick, AddressOf CloseBoxes
        timer.Start()
    End Sub

    Private Sub CloseBoxes(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.GetType().Name.Contains("MessageBox") Then Continue For
            Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Texts.Add(If(field?.GetValue(f)?.ToString(), f.Text))
            f.DialogResult = DialogResult.OK
            f.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
