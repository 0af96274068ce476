' Stand-in for jxl (JExcelApi), the spreadsheet reader 003's clsJExcel calls: a legacy .xls workbook read
' through NPOI (HSSF), sheets, columns and rows counted from 0, a cell's contents as the text it shows.
Imports System.Globalization
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace jxl

    Public Class Workbook
        Private ReadOnly book As HSSFWorkbook

        Private Sub New(book As HSSFWorkbook)
            Me.book = book
        End Sub

        Public Shared Function getWorkbook(file As FileInfo) As Workbook
            Using fs As FileStream = file.OpenRead()
                Return New Workbook(New HSSFWorkbook(fs))
            End Using
        End Function

        ''' <summary>The sheet at the index, counted from 0.</summary>
        Public Function getSheet(index As Integer) As Sheet
            Return New SheetOf(book.GetSheetAt(index))
        End Function

        Public Sub close()
            book.Close()
        End Sub
    End Class

    Public Interface Sheet
        ''' <summary>The cell at column and row, both counted from 0; a cell past the sheet's end is empty.</summary>
        Function getCell(column As Integer, row As Integer) As Cell
    End Interface

    Public Interface Cell
        ''' <summary>The cell's value as the text it shows ("" when empty); a formula gives its saved result.</summary>
        Function getContents() As String
    End Interface

    Friend Class SheetOf
        Implements Sheet
        Private ReadOnly sh As ISheet

        Friend Sub New(sh As ISheet)
            Me.sh = sh
        End Sub

        Public Function getCell(column As Integer, row As Integer) As Cell Implements Sheet.getCell
            Return New CellOf(sh.GetRow(row)?.GetCell(column))
        End Function
    End Class

    Friend Class CellOf
        Implements Cell
        Private Shared ReadOnly Formatter As New DataFormatter(CultureInfo.InvariantCulture)
        Private ReadOnly c As ICell

        Friend Sub New(c As ICell)
            Me.c = c
        End Sub

        Public Function getContents() As String Implements Cell.getContents
            If c Is Nothing Then Return ""
            If c.CellType <> CellType.Formula Then Return Formatter.FormatCellValue(c)
            Select Case c.CachedFormulaResultType
                Case CellType.Numeric
                    Return Formatter.FormatRawCellContents(c.NumericCellValue, c.CellStyle.DataFormat, c.CellStyle.GetDataFormatString())
                Case CellType.String : Return c.StringCellValue
                Case CellType.Boolean : Return If(c.BooleanCellValue, "TRUE", "FALSE")
                Case CellType.Error : Return FormulaError.ForInt(c.ErrorCellValue).String
                Case Else : Return ""
            End Select
        End Function
    End Class

End Namespace

Namespace jxl.write

    ''' <summary>A sheet open for writing (declared by clsJExcel, never made).</summary>
    Public Interface WritableSheet
        Inherits Sheet
    End Interface

    ''' <summary>A cell open for writing (declared by clsJExcel, never made).</summary>
    Public Interface WritableCell
        Inherits Cell
    End Interface

    ''' <summary>A workbook open for writing: <c>write</c> puts it into its file, <c>close</c> ends it.</summary>
    Public Class WritableWorkbook
        Private ReadOnly book As HSSFWorkbook
        Private ReadOnly file As FileInfo

        Friend Sub New(book As HSSFWorkbook, file As FileInfo)
            Me.book = book
            Me.file = file
        End Sub

        Public Sub write()
            Using fs As FileStream = file.Create()
                book.Write(fs)
            End Using
        End Sub

        Public Sub close()
            book.Close()
        End Sub
    End Class

End Namespace
