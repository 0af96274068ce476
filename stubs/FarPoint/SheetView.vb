' Stand-in for FarPoint Spread for WinForms: the sheet model (SheetView, its cells, columns, rows and headers).
Imports System.ComponentModel
Imports FarPoint.Win.Spread.CellType

Namespace FarPoint.Win.Spread

    ''' <summary>One cell of a sheet or header.</summary>
    Public Class Cell
        Public Property Value As Object
        Public Property CellType As BaseCellType
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property ParseFormatString As String
        Public Property ParseFormatInfo As IFormatProvider
        Public Property ColumnSpan As Integer = 1
        Public Property RowSpan As Integer = 1
        ''' <summary>
        ''' Text here only converts Value to and from a string, so the cell type, ParseFormatString
        ''' and ParseFormatInfo play no part; in FarPoint Spread, reading Text gives the value as
        ''' formatted by the cell type, and setting it parses the string through that type, as
        ''' SetText below does.
        ''' </summary>
        Public Property Text As String
            Get
                If Value Is Nothing Then Return ""
                Return Convert.ToString(Value)
            End Get
            Set(ByVal v As String)
                Value = v
            End Set
        End Property
    End Class

    ''' <summary>Cells of an area, made on first use.</summary>
    Public Class CellCollection
        Private ReadOnly area As Object
        Friend Sub New(ByVal owner As Object)
            area = owner
        End Sub
        Public Function [Get](ByVal row As Integer, ByVal column As Integer) As Cell
            Return GetCell(row, column, True)
        End Function
        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Return GetCell(row, column, True)
            End Get
        End Property
        Friend Function GetCell(ByVal row As Integer, ByVal column As Integer, ByVal create As Boolean) As Cell
            If TypeOf area Is SheetView Then Return DirectCast(area, SheetView).GetCell(row, column, create)
            Return DirectCast(area, HeaderArea).GetCell(row, column, create)
        End Function
    End Class

    Public Class Column
        Public Property BackColor As Color = Color.Empty
        Public Property CellType As BaseCellType
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property Label As String
        Public Property Width As Single = 60
        Public Property Resizable As Boolean = True
    End Class

    Public Class ColumnCollection
        Private ReadOnly list As New List(Of Column)
        Public ReadOnly Property [Default] As Column = New Column
        Public Function [Get](ByVal index As Integer) As Column
            While list.Count <= index
                list.Add(New Column)
            End While
            Return list(index)
        End Function
        Friend Function Find(ByVal index As Integer) As Column
            If index < list.Count Then Return list(index)
            Return Nothing
        End Function
    End Class

    ''' <summary>A row of a sheet; Add inserts a blank row at its place, Remove deletes it.</summary>
    Public Class Row
        Private ReadOnly sheet As SheetView
        Private ReadOnly index As Integer
        Friend Sub New(ByVal owner As SheetView, ByVal i As Integer)
            sheet = owner
            index = i
        End Sub
        Public Sub Add()
            sheet.InsertRow(index)
        End Sub
        Public Sub Remove()
            sheet.RemoveRow(index)
        End Sub
        Public Property ForeColor As Color
            Get
                Return sheet.RowData(index).ForeColor
            End Get
            Set(ByVal value As Color)
                sheet.RowData(index).ForeColor = value
                sheet.OnChanged(False)
            End Set
        End Property
        Public Property Height As Single
            Get
                Return sheet.RowData(index).Height
            End Get
            Set(ByVal value As Single)
                sheet.RowData(index).Height = value
            End Set
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly sheet As SheetView
        Friend Sub New(ByVal owner As SheetView)
            sheet = owner
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return New Row(sheet, index)
            End Get
        End Property
        Public Function [Get](ByVal index As Integer) As Row
            Return New Row(sheet, index)
        End Function
    End Class

    Friend Class RowStore
        Public ForeColor As Color = Color.Empty
        Public Height As Single = 20
        Public ReadOnly Cells As New Dictionary(Of Integer, Cell)
    End Class

    ''' <summary>The column header or the row header of a sheet.</summary>
    Public Class HeaderArea
        Private ReadOnly sheet As SheetView
        Private ReadOnly store As New Dictionary(Of Long, Cell)
        Private ReadOnly heights As New Dictionary(Of Integer, Row)
        Public ReadOnly Property Cells As CellCollection
        Public ReadOnly Property Columns As New ColumnCollection
        Public Property RowCount As Integer = 1
        Friend Sub New(ByVal owner As SheetView)
            sheet = owner
            Cells = New CellCollection(Me)
        End Sub
        Public ReadOnly Property Rows As HeaderRows
            Get
                Return New HeaderRows
            End Get
        End Property
        Friend Function GetCell(ByVal row As Integer, ByVal column As Integer, ByVal create As Boolean) As Cell
            Dim key As Long = CLng(row) * 100000L + column
            Dim c As Cell = Nothing
            If Not store.TryGetValue(key, c) AndAlso create Then
                c = New Cell
                store(key) = c
            End If
            If create Then sheet.OnChanged(True)
            Return c
        End Function
        Friend Sub Clear()
            store.Clear()
        End Sub
    End Class

    ''' <summary>Header rows (designer only: heights are stored).</summary>
    Public Class HeaderRows
        Public Class HeaderRow
            Public Property Height As Single
        End Class
        Public Function [Get](ByVal index As Integer) As HeaderRow
            ' A new HeaderRow is made on each call and none is kept, so a height set through it is
            ' lost at once; in FarPoint Spread a header row keeps the height set on it.
            Return New HeaderRow
        End Function
    End Class

    ''' <summary>Data model of the column header, as Models.ColumnHeaderData.</summary>
    Public Class HeaderDataModel
        Private ReadOnly area As HeaderArea
        Friend Sub New(ByVal a As HeaderArea)
            area = a
        End Sub
        Public Sub SetValue(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            area.GetCell(row, column, True).Value = value
        End Sub
    End Class

    Public Class SheetModels
        Public ReadOnly Property ColumnHeaderData As HeaderDataModel
        Friend Sub New(ByVal sheet As SheetView)
            ColumnHeaderData = New HeaderDataModel(sheet.ColumnHeader)
        End Sub
    End Class

    ''' <summary>One sheet of a spread: values by row and column, with headers and column styles.</summary>
    Public Class SheetView
        Implements ISupportInitialize

        Private rowList As New List(Of RowStore)
        Private mColumnCount As Integer = 5
        Private initCount As Integer

        Public Property SheetName As String = "Sheet1"
        Public Property ReferenceStyle As Model.ReferenceStyle
        Public Property VisualStyles As FarPoint.Win.VisualStyles
        Public Property ActiveRowIndex As Integer
        Public Property ActiveColumnIndex As Integer
        Public ReadOnly Property Cells As CellCollection
        Public ReadOnly Property Columns As New ColumnCollection
        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property ColumnHeader As HeaderArea
        Public ReadOnly Property RowHeader As HeaderArea
        Public ReadOnly Property Models As SheetModels

        ''' <summary>Raised when values (False) or the layout (True) change, for the spread showing the sheet.</summary>
        Friend Event Changed(ByVal layout As Boolean)

        Public Sub New()
            Cells = New CellCollection(Me)
            Rows = New RowCollection(Me)
            ColumnHeader = New HeaderArea(Me)
            RowHeader = New HeaderArea(Me)
            Models = New SheetModels(Me)
            RowCount = 3
        End Sub

        ''' <summary>
        ''' Reset here leaves the column styles, the header columns, SheetName and the active cell
        ''' as they were; FarPoint's SheetView.Reset returns the whole sheet to its default
        ''' settings.
        ''' </summary>
        Public Sub Reset()
            rowList.Clear()
            ColumnHeader.Clear()
            RowHeader.Clear()
            RowCount = 3
            ColumnCount = 5
        End Sub

        Public Property RowCount As Integer
            Get
                Return rowList.Count
            End Get
            Set(ByVal value As Integer)
                While rowList.Count < value
                    rowList.Add(New RowStore)
                End While
                If rowList.Count > value Then rowList.RemoveRange(value, rowList.Count - value)
                OnChanged(True)
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return mColumnCount
            End Get
            Set(ByVal value As Integer)
                mColumnCount = value
                OnChanged(True)
            End Set
        End Property

        Friend Function RowData(ByVal row As Integer) As RowStore
            If row >= rowList.Count Then RowCount = row + 1
            Return rowList(row)
        End Function

        Friend Function GetCell(ByVal row As Integer, ByVal column As Integer, ByVal create As Boolean) As Cell
            If row < 0 OrElse column < 0 Then Return Nothing
            If row >= rowList.Count Then
                If Not create Then Return Nothing
                RowCount = row + 1
            End If
            If column >= mColumnCount AndAlso create Then ColumnCount = column + 1
            Dim c As Cell = Nothing
            If Not rowList(row).Cells.TryGetValue(column, c) AndAlso create Then
                c = New Cell
                rowList(row).Cells(column) = c
            End If
            Return c
        End Function

        ''' <summary>The cell type that applies to a cell: its own, else its column's.</summary>
        Friend Function GetCellType(ByVal row As Integer, ByVal column As Integer) As BaseCellType
            Dim c As Cell = GetCell(row, column, False)
            If c IsNot Nothing AndAlso c.CellType IsNot Nothing Then Return c.CellType
            Dim col As Column = Columns.Find(column)
            If col IsNot Nothing AndAlso col.CellType IsNot Nothing Then Return col.CellType
            Return Nothing
        End Function

        Public Function GetValue(ByVal row As Integer, ByVal column As Integer) As Object
            Dim c As Cell = GetCell(row, column, False)
            If c Is Nothing Then Return Nothing
            Return c.Value
        End Function

        Public Sub SetValue(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            GetCell(row, column, True).Value = value
            OnChanged(False)
        End Sub

        ''' <summary>The text a cell shows (its value formatted by its cell type).</summary>
        Public Function GetText(ByVal row As Integer, ByVal column As Integer) As String
            Dim v As Object = GetValue(row, column)
            If v Is Nothing Then Return ""
            Dim t As BaseCellType = GetCellType(row, column)
            If t Is Nothing Then Return Convert.ToString(v)
            Return t.Format(v)
        End Function

        ''' <summary>Puts text into a cell as typed: the cell type parses it.</summary>
        Public Sub SetText(ByVal row As Integer, ByVal column As Integer, ByVal text As String)
            Dim t As BaseCellType = GetCellType(row, column)
            SetValue(row, column, If(t Is Nothing, CObj(text), t.Parse(text)))
        End Sub

        Public Sub ClearRange(ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer, ByVal dataOnly As Boolean)
            For r As Integer = row To Math.Min(row + rowCount, rowList.Count) - 1
                For c As Integer = column To column + columnCount - 1
                    If dataOnly Then
                        Dim cell As Cell = GetCell(r, c, False)
                        If cell IsNot Nothing Then cell.Value = Nothing
                    Else
                        rowList(r).Cells.Remove(c)
                    End If
                Next
            Next
            OnChanged(False)
        End Sub

        Friend Sub InsertRow(ByVal index As Integer)
            rowList.Insert(Math.Min(Math.Max(index, 0), rowList.Count), New RowStore)
            OnChanged(True)
        End Sub

        Friend Sub RemoveRow(ByVal index As Integer)
            If index >= 0 AndAlso index < rowList.Count Then rowList.RemoveAt(index)
            OnChanged(True)
        End Sub

        Friend Sub OnChanged(ByVal layout As Boolean)
            If initCount = 0 Then RaiseEvent Changed(layout)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            initCount = Math.Max(0, initCount - 1)
            OnChanged(True)
        End Sub
    End Class
End Namespace
