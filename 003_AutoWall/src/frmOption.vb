<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base class release the window handle even if disposing the
        ' component list throws.
        Try
            ' When disposing is False the call comes from the finalizer, and other managed objects
            ' must not be touched then. The null check covers a form whose component list was
            ' never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This must run last, after the owned components are released, so the base form can
            ' finish its own cleanup.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' This two-dimensional array stays Nothing until something allocates it. Reading an element or
    ''' calling GetLength before then throws NullReferenceException.
    ''' </summary>
    Private BRICK(,) As String
    ''' <summary>
    ''' Dim at class level gives this field the same Private access as BRICK. It is likewise Nothing
    ''' until allocated.
    ''' </summary>
    Dim GRIDNAMES(,) As String

End Class
