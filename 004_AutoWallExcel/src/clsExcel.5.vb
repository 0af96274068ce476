' Fills and formats worksheets in the workbook held by theExcel. SetupTogong frames rows 2 to i of
' the seventh worksheet and sets their number formats. InputGridData writes one row of values and
' a product formula into the ninth worksheet, then styles that row. Both take the row number i and
' expect those sheets to already exist.
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class clsExcel
    Public Sub SetupTogong(ByVal i As Integer)

        Dim tSht As Object
        Dim ShtNo As Integer


        ShtNo = 7
        'Border Setting
        tSht = theExcel.Worksheets(ShtNo)
        tSht.Range("A2:P" & i).BorderAround(Weight:=Excel.XlBorderWeight.xlMedium)
        ' Borders(2) is the right edge of column A and Borders(1) is the left edge of column P, so
        ' both get inner vertical lines.
        tSht.Range("A2:A" & i).Borders(2).LineStyle = Excel.XlLineStyle.xlContinuous
        tSht.Range("P2:P" & i).Borders(1).LineStyle = Excel.XlLineStyle.xlContinuous
        tSht.Range("C6:P" & i).NumberFormat = "#,###,##0.00"
        tSht = Nothing
        theExcel.Worksheets(ShtNo).Range("C6:C" & i).NumberFormat = "0"

    End Sub
    Public Sub InputGridData(ByVal i As Integer, ByVal stat As Integer, ByVal el As Double, ByVal l As Single, ByVal B As Single, ByVal GridType As String)
        Dim tSht As Object
        tSht = theExcel.Worksheets(9)


        tSht.Cells(i, 2).Value = stat
        tSht.Cells(i, 3).Value = el
        tSht.Cells(i, 4).Value = l
        tSht.Cells(i, 4).NumberFormatLocal = "##,##0.00"

        tSht.Cells(i, 6).Value = B
        tSht.Cells(i, 6).NumberFormatLocal = "##,##0.00"
        ' The formula multiplies columns D and F of the same row; for example, row 5 gets
        ' =(D5*F5).
        tSht.Cells(i, 7).Value = "=(D" & i & "*F" & i & ")"
        tSht.Cells(i, 7).NumberFormatLocal = "##,##0.00"
        tSht.Range("A" & i & ":H" & i).Font.Size = 9
        tSht.Rows(i).RowHeight = 16
        ' A dotted left border on columns C through G separates each value cell in the row.
        tSht.Cells(i, 3).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        tSht.Cells(i, 4).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        tSht.Cells(i, 5).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        tSht.Cells(i, 6).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        tSht.Cells(i, 7).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        tSht = Nothing
    End Sub
End Class
