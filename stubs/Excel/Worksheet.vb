' Stand-in for Microsoft Excel's COM interop (Microsoft.Office.Interop.Excel): a worksheet as 004's clsExcel
' reaches it late-bound (cells, ranges by address, rows), handed on to an NPOI sheet.
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(book As Workbook, sheet As ISheet)
            Me.Book = book
            Me.Sheet = sheet
        End Sub

        ''' <summary>The cell at row and column, both counted from 1.</summary>
        Public ReadOnly Property Cells(RowIndex As Object, ColumnIndex As Object) As Range
            Get
                Dim r As Integer = Convert.ToInt32(RowIndex) - 1
                Dim c As Integer = Convert.ToInt32(ColumnIndex) - 1
                Return New Range(Me, r, c, r, c, False)
            End Get
        End Property

        ''' <summary>A cell or block by its A1 address ("A1", "C11:E48"); spaces around the parts are ignored.</summary>
        Public ReadOnly Property Range(Cell1 As Object) As Range
            Get
                Dim parts() As String = CStr(Cell1).Replace("$", "").Split(":"c)
                Dim a As New CellReference(parts(0).Trim())
                Dim b As CellReference = If(parts.Length > 1, New CellReference(parts(1).Trim()), a)
                Return New Range(Me, Math.Min(a.Row, b.Row), Math.Min(a.Col, b.Col), Math.Max(a.Row, b.Row), Math.Max(a.Col, b.Col), False)
            End Get
        End Property

        ''' <summary>The whole row, counted from 1.</summary>
        Public ReadOnly Property Rows(RowIndex As Object) As Range
            Get
                Dim r As Integer = Convert.ToInt32(RowIndex) - 1
                Return New Range(Me, r, 0, r, 255, True)
            End Get
        End Property
    End Class

End Namespace
