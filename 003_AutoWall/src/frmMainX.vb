' Declares the designer-generated half of a partial Windows form: its controls (a context menu,
' buttons, an open-file dialog, a two-page tab control with FarPoint Spread grids, radio buttons
' and labels) and the disposal of the designer's component container. Dispose frees that
' container's components, then always runs the base Form Dispose. Two further fields, an Integer
' and a SheetView reference, are form-level state.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMainX
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes base disposal run even if releasing the components throws.
        Try
            ' Components are released only on an explicit Dispose call (disposing True), not
            ' during finalization, and only if the designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last, so the base form frees its handle and child controls after the container.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 삽입ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 삭제ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 모두삭제ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 스테이션복시ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents open As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents save As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Each FpSpread is paired with a Sheet1 SheetView that holds its cells.
    ''' </summary>
    Friend WithEvents spCut As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spCut_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spWall As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spWall_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents spWallHeight As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spWallHeight_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents rbSTA As System.Windows.Forms.RadioButton
    Friend WithEvents rbNO As System.Windows.Forms.RadioButton
    Friend WithEvents rbNon As System.Windows.Forms.RadioButton
    Friend WithEvents l_arrow2 As System.Windows.Forms.Label
    Friend WithEvents l_arrow1 As System.Windows.Forms.Label
    Friend WithEvents l_arrow3 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button

    ''' <summary>
    ''' A class-level Dim is a Private instance field that starts at 0 for each form.
    ''' </summary>
    Dim AddStrigNo As Integer

    ''' <summary>
    ''' Stays Nothing until code assigns a sheet.
    ''' </summary>
    Private SPREAD As FarPoint.Win.Spread.SheetView

End Class
