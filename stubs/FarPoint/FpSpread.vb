' Stand-in for FarPoint Spread for WinForms: the spread control FpSpread, showing and editing its first sheet in a DataGridView.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports FarPoint.Win.Spread.CellType

Namespace FarPoint.Win.Spread

    Public Class SheetViewCollection
        Inherits Collection(Of SheetView)
        Private ReadOnly owner As FpSpread
        Friend Sub New(ByVal spread As FpSpread)
            owner = spread
        End Sub
        Public Sub AddRange(ByVal sheets As SheetView())
            For Each s As SheetView In sheets
                Add(s)
            Next
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As SheetView)
            MyBase.InsertItem(index, item)
            owner.Attach(item)
        End Sub
    End Class

    ''' <summary>The spreadsheet control; shows Sheets(0) in a virtual-mode DataGridView.</summary>
    Public Class FpSpread
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents dgv As New DataGridView
        Private ReadOnly maps As New Dictionary(Of InputMapMode, InputMap)
        Private initCount As Integer
        Private shown As SheetView

        Public ReadOnly Property Sheets As SheetViewCollection
        Public ReadOnly Property NamedStyles As New NamedStyleCollection
        Public Property BorderStyle As BorderStyle = BorderStyle.Fixed3D
        ''' <summary>
        ''' This property, the split box policies and the four Boolean settings below are only
        ''' stored in this stub, so they change nothing in the grid, unlike FarPoint Spread, where
        ''' each alters display or editing. The border style is also never passed to the grid.
        ''' </summary>
        Public Property ButtonDrawMode As ButtonDrawModes
        Public Property ColumnSplitBoxPolicy As SplitBoxPolicy
        Public Property RowSplitBoxPolicy As SplitBoxPolicy
        Private hPolicy, vPolicy As ScrollBarPolicy

        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
            Get
                Return hPolicy
            End Get
            Set(ByVal value As ScrollBarPolicy)
                hPolicy = value
                SetScrollBars()
            End Set
        End Property

        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
            Get
                Return vPolicy
            End Get
            Set(ByVal value As ScrollBarPolicy)
                vPolicy = value
                SetScrollBars()
            End Set
        End Property

        Private Sub SetScrollBars()
            ' DataGridView shows a scroll bar only when content overflows, so Always acts like
            ' AsNeeded here, unlike FarPoint Spread, which keeps an Always bar on screen.
            dgv.ScrollBars = If(hPolicy = ScrollBarPolicy.Never, If(vPolicy = ScrollBarPolicy.Never, ScrollBars.None, ScrollBars.Vertical), If(vPolicy = ScrollBarPolicy.Never, ScrollBars.Horizontal, ScrollBars.Both))
        End Sub
        Public Property EditModeReplace As Boolean
        Public Property MoveActiveOnFocus As Boolean
        Public Property ScrollBarMaxAlign As Boolean
        Public Property ScrollBarShowMax As Boolean

        Public Event CellClick As CellClickEventHandler

        Public Sub New()
            Sheets = New SheetViewCollection(Me)
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            dgv.Dock = DockStyle.Fill
            dgv.VirtualMode = True
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.RowHeadersWidth = 30
            dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            dgv.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            Controls.Add(dgv)
        End Sub

        Public Function GetInputMap(ByVal mode As InputMapMode) As InputMap
            If Not maps.ContainsKey(mode) Then maps(mode) = New InputMap
            Return maps(mode)
        End Function

        ''' <summary>Raises CellClick as a click on a cell would.</summary>
        Friend Sub OnCellClick(ByVal row As Integer, ByVal column As Integer, ByVal button As MouseButtons)
            If shown IsNot Nothing Then shown.ActiveRowIndex = row : shown.ActiveColumnIndex = column
            RaiseEvent CellClick(Me, New CellClickEventArgs(row, column, button))
        End Sub

        ''' <summary>
        ''' Only the first sheet added is ever shown or listened to. Later sheets are kept in Sheets
        ''' but get no view, unlike FarPoint Spread, which offers sheet tabs to switch between them.
        ''' </summary>
        Friend Sub Attach(ByVal sheet As SheetView)
            If Sheets.Count = 1 Then
                shown = sheet
                AddHandler sheet.Changed, AddressOf SheetChanged
                Rebuild()
            End If
        End Sub

        Private Sub SheetChanged(ByVal layout As Boolean)
            If initCount > 0 Then Return
            If layout OrElse dgv.RowCount <> shown.RowCount OrElse dgv.ColumnCount <> shown.ColumnCount Then
                Rebuild()
            Else
                dgv.Invalidate()
            End If
        End Sub

        ''' <summary>
        ''' All non-empty column header rows are merged into one header cell, one line each, whereas
        ''' FarPoint Spread shows each header row as its own row.
        ''' </summary>
        Private Function HeaderText(ByVal c As Integer) As String
            Dim parts As New List(Of String)
            For r As Integer = 0 To shown.ColumnHeader.RowCount - 1
                Dim cell As Cell = shown.ColumnHeader.Cells.GetCell(r, c, False)
                If cell IsNot Nothing AndAlso cell.Text <> "" Then parts.Add(cell.Text)
            Next
            If parts.Count = 0 AndAlso shown.Columns.Find(c) IsNot Nothing Then Return shown.Columns.Find(c).Label
            Return String.Join(vbLf, parts)
        End Function

        Private Sub Rebuild()
            If shown Is Nothing OrElse initCount > 0 Then Return
            If dgv.IsCurrentCellInEditMode Then dgv.CancelEdit()
            Dim activeRow As Integer = shown.ActiveRowIndex, activeColumn As Integer = shown.ActiveColumnIndex
            dgv.RowCount = 0
            dgv.Columns.Clear()
            For c As Integer = 0 To shown.ColumnCount - 1
                Dim col As DataGridViewColumn
                ' The kind of each grid column is chosen from the cell type in row 0 alone, unlike
                ' FarPoint Spread, where every cell can have its own type.
                If TypeOf shown.GetCellType(0, c) Is CheckBoxCellType Then
                    col = New DataGridViewCheckBoxColumn
                Else
                    col = New DataGridViewTextBoxColumn
                End If
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                col.HeaderText = HeaderText(c)
                Dim info As Column = shown.Columns.Find(c)
                If info IsNot Nothing Then
                    col.Width = CInt(Math.Max(info.Width, 5))
                    If Not info.BackColor.IsEmpty Then col.DefaultCellStyle.BackColor = info.BackColor
                End If
                dgv.Columns.Add(col)
            Next
            Dim rowHeader As Column = shown.RowHeader.Columns.Find(0)
            If rowHeader IsNot Nothing Then dgv.RowHeadersWidth = CInt(Math.Max(rowHeader.Width, 4))
            If shown.ColumnCount > 0 Then dgv.RowCount = shown.RowCount
            ' The active cell stays where it was, as the sheet keeps it.
            If activeRow < dgv.RowCount AndAlso activeColumn < dgv.ColumnCount Then dgv.CurrentCell = dgv(activeColumn, activeRow)
        End Sub

        Private Sub grid_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgv.CellValueNeeded
            If shown Is Nothing Then Return
            If TypeOf dgv.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                Dim v As Object = shown.GetValue(e.RowIndex, e.ColumnIndex)
                e.Value = v IsNot Nothing AndAlso CBool(v)
            Else
                e.Value = shown.GetText(e.RowIndex, e.ColumnIndex)
            End If
        End Sub

        Private Sub grid_CellValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgv.CellValuePushed
            If shown Is Nothing Then Return
            If TypeOf e.Value Is Boolean Then
                shown.SetValue(e.RowIndex, e.ColumnIndex, e.Value)
            Else
                shown.SetText(e.RowIndex, e.ColumnIndex, Convert.ToString(e.Value))
            End If
        End Sub

        Private Sub grid_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles dgv.CellFormatting
            If shown Is Nothing OrElse e.RowIndex < 0 OrElse e.RowIndex >= shown.RowCount Then Return
            Dim fore As Color = shown.Rows(e.RowIndex).ForeColor
            If Not fore.IsEmpty Then e.CellStyle.ForeColor = fore
        End Sub

        Private Sub grid_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles dgv.RowPostPaint
            If shown Is Nothing Then Return
            Dim cell As Cell = shown.RowHeader.Cells.GetCell(e.RowIndex, 0, False)
            Dim text As String = If(cell IsNot Nothing AndAlso cell.Text <> "", cell.Text, CStr(e.RowIndex + 1))
            TextRenderer.DrawText(e.Graphics, text, dgv.Font, New Rectangle(e.RowBounds.Left, e.RowBounds.Top, dgv.RowHeadersWidth, e.RowBounds.Height), dgv.RowHeadersDefaultCellStyle.ForeColor)
        End Sub

        Private Sub grid_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgv.CellMouseClick
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then OnCellClick(e.RowIndex, e.ColumnIndex, e.Button)
        End Sub

        Private Sub grid_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgv.CurrentCellChanged
            If shown IsNot Nothing AndAlso dgv.CurrentCell IsNot Nothing Then
                shown.ActiveRowIndex = dgv.CurrentCell.RowIndex
                shown.ActiveColumnIndex = dgv.CurrentCell.ColumnIndex
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            initCount = Math.Max(0, initCount - 1)
            If initCount = 0 Then Rebuild()
        End Sub
    End Class
End Namespace
