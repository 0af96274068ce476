' Stand-in for Microsoft Excel's COM interop (Microsoft.Office.Interop.Excel) as 004's clsExcel calls it:
' the application, its open workbooks and their sheets, handed on to NPOI (HSSF, real .xls files).
' There is no COM here: clsExcel creates the application with New.
Imports System.IO
Imports System.Runtime.InteropServices
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Private ReadOnly books As Workbooks

        Public Sub New()
            books = New Workbooks()
        End Sub

        ''' <summary>Nothing is shown here; the setting is kept.</summary>
        Public Property Visible As Boolean
        ''' <summary>No dialogs are raised here; the setting is kept.</summary>
        Public Property DisplayAlerts As Boolean = True

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return books
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        ''' <summary>The workbook opened last.</summary>
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return books.Active
            End Get
        End Property

        ''' <summary>The sheets of the active workbook: <c>Worksheets(1)</c> or <c>Worksheets("name")</c>.</summary>
        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(books.Active)
            End Get
        End Property

        ''' <summary>Closes every workbook without saving.</summary>
        Public Sub Quit()
            books.CloseAll()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly list As New List(Of Workbook)

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Function Open(Filename As String) As Workbook
            Dim wb As New Workbook(Filename)
            list.Add(wb)
            Return wb
        End Function

        Friend ReadOnly Property Active As Workbook
            Get
                If list.Count = 0 Then Throw New COMException("No workbook is open.")
                Return list(list.Count - 1)
            End Get
        End Property

        Friend Sub CloseAll()
            For Each wb In list
                wb.Book.Close()
            Next
            list.Clear()
        End Sub
    End Class

    Public Class Workbook
        Friend ReadOnly Book As HSSFWorkbook
        Private path As String
        ' Cell styles and fonts made from another by one change, so that repeated changes reuse them
        ' (an .xls holds at most 4000 styles).
        Private ReadOnly styles As New Dictionary(Of String, ICellStyle)
        Private ReadOnly fonts As New Dictionary(Of String, IFont)

        Friend Sub New(Filename As String)
            path = Filename
            Using fs As New FileStream(Filename, FileMode.Open, FileAccess.Read)
                Book = New HSSFWorkbook(fs)
            End Using
        End Sub

        ''' <summary>Saves under a new name, which later <c>Save</c> calls keep.</summary>
        Public Sub SaveAs(Filename As String)
            path = Filename
            Save()
        End Sub

        ''' <summary>Writes the workbook with every formula's value worked out, as Excel does on saving.</summary>
        Public Sub Save()
            HSSFFormulaEvaluator.EvaluateAllFormulaCells(Book)
            For i As Integer = 0 To Book.NumberOfSheets - 1
                Book.GetSheetAt(i).ForceFormulaRecalculation = True
            Next
            Using fs As New FileStream(path, FileMode.Create, FileAccess.Write)
                Book.Write(fs)
            End Using
        End Sub

        ''' <summary>Gives the cell the style its style has after <paramref name="change"/>; <paramref name="key"/> names the change.</summary>
        Friend Sub Restyle(cell As ICell, key As String, change As Action(Of ICellStyle))
            Dim k As String = cell.CellStyle.Index & "|" & key
            Dim st As ICellStyle = Nothing
            If Not styles.TryGetValue(k, st) Then
                st = Book.CreateCellStyle()
                st.CloneStyleFrom(cell.CellStyle)
                change(st)
                styles(k) = st
            End If
            cell.CellStyle = st
        End Sub

        ''' <summary>The font that is the cell's font after <paramref name="change"/>.</summary>
        Friend Sub ChangeFont(cell As ICell, key As String, change As Action(Of IFont))
            Restyle(cell, "font" & key,
                Sub(st)
                    Dim k As String = st.FontIndex & "|" & key
                    Dim f As IFont = Nothing
                    If Not fonts.TryGetValue(k, f) Then
                        Dim b As IFont = Book.GetFontAt(st.FontIndex)
                        f = Book.CreateFont()
                        f.FontName = b.FontName
                        f.FontHeight = b.FontHeight
                        f.IsBold = b.IsBold
                        f.IsItalic = b.IsItalic
                        f.IsStrikeout = b.IsStrikeout
                        f.Color = b.Color
                        f.Underline = b.Underline
                        f.TypeOffset = b.TypeOffset
                        f.Charset = b.Charset
                        change(f)
                        fonts(k) = f
                    End If
                    st.SetFont(f)
                End Sub)
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly wb As Workbook

        Friend Sub New(wb As Workbook)
            Me.wb = wb
        End Sub

        ''' <summary>A sheet by its number (from 1) or its name; an Object, as Excel's interop gives it.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Dim sh As ISheet
                If TypeOf Index Is String Then
                    sh = wb.Book.GetSheet(CStr(Index))
                Else
                    Dim i As Integer = Convert.ToInt32(Index) - 1
                    sh = If(i >= 0 AndAlso i < wb.Book.NumberOfSheets, wb.Book.GetSheetAt(i), Nothing)
                End If
                If sh Is Nothing Then Throw New COMException("Invalid index (no sheet " & CStr(Index) & ").", &H8002000B)
                Return New Worksheet(wb, sh)
            End Get
        End Property
    End Class

End Namespace
