' Stand-in for FarPoint Spread for WinForms: the members 003 AutoWall's main window uses beyond the others
' (the Change and SelectionChanged events, the sheet's selection).
Namespace FarPoint.Win.Spread.Model
    ''' <summary>A block of cells; Row (or Column) is -1 when whole columns (or rows) are selected.</summary>
    Public Class CellRange
        Public ReadOnly Row As Integer
        Public ReadOnly Column As Integer
        Public ReadOnly RowCount As Integer
        Public ReadOnly ColumnCount As Integer
        Public Sub New(ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer)
            Me.Row = row
            Me.Column = column
            Me.RowCount = rowCount
            Me.ColumnCount = columnCount
        End Sub
    End Class
End Namespace

Namespace FarPoint.Win.Spread

    Public Class ChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public Sub New(ByVal row As Integer, ByVal column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub
    End Class

    ''' <summary>The view of a sheet in the spread.</summary>
    Public Class SpreadView
        Private ReadOnly sheet As SheetView
        Friend Sub New(ByVal sheet As SheetView)
            Me.sheet = sheet
        End Sub
        Public Function GetSheetView() As SheetView
            Return sheet
        End Function
    End Class

    Public Class SelectionChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property View As SpreadView
        Public ReadOnly Property Range As Model.CellRange
        Public Sub New(ByVal view As SpreadView, ByVal range As Model.CellRange)
            Me.View = view
            Me.Range = range
        End Sub
    End Class

    Partial Public Class SheetView
        Private selections As New List(Of Model.CellRange)

        ''' <summary>The index-th selected block (the sheet keeps one).</summary>
        Public Function GetSelection(ByVal index As Integer) As Model.CellRange
            If index < selections.Count Then Return selections(index)
            Return Nothing
        End Function

        Friend Sub SetSelection(ByVal range As Model.CellRange)
            selections.Clear()
            selections.Add(range)
        End Sub
    End Class

    Partial Public Class FpSpread
        ''' <summary>Raised when the user has edited a cell.</summary>
        Public Event Change(ByVal sender As Object, ByVal e As ChangeEventArgs)
        ''' <summary>Raised when the user selects a cell, or a whole column by its header.</summary>
        Public Event SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)

        Private Sub grid_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgv.CellEndEdit
            If shown Is Nothing Then Return
            RaiseEvent Change(Me, New ChangeEventArgs(e.RowIndex, e.ColumnIndex))
        End Sub

        Private Sub grid_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgv.CellClick
            If shown Is Nothing OrElse e.ColumnIndex < 0 Then Return
            If e.RowIndex < 0 Then
                Select_(New Model.CellRange(-1, e.ColumnIndex, -1, 1))
            Else
                Select_(New Model.CellRange(e.RowIndex, e.ColumnIndex, 1, 1))
            End If
        End Sub

        ''' <summary>On Mono a click on a column's header raises this rather than CellClick (row -1).</summary>
        Private Sub grid_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgv.ColumnHeaderMouseClick
            grid_CellClick(sender, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
        End Sub

        Private Sub Select_(ByVal range As Model.CellRange)
            shown.SetSelection(range)
            RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs(New SpreadView(shown), range))
        End Sub
    End Class
End Namespace

Namespace FarPoint.Win
    Public Enum ButtonAlign
        Left = 0
        Right = 1
    End Enum
End Namespace

Namespace FarPoint.Win.Spread
    Partial Public Class HeaderArea
        Public Property Visible As Boolean = True
    End Class
End Namespace

Namespace FarPoint.Win.Spread.CellType
    Partial Public Class CheckBoxCellType
        Public Property Caption As String
    End Class

    Partial Public Class TextCellType
        Public Property WordWrap As Boolean
        Public Property ButtonAlign As FarPoint.Win.ButtonAlign
    End Class

    ''' <summary>A cell that offers a list of items to choose from.</summary>
    Public Class ListBoxCellType
        Inherits BaseCellType
        Public Property Items As String()
    End Class
End Namespace
