' Formats worksheet 9 of the workbook in theExcel as a sorted table with a totals row, and draws
' or clears border lines on the "수량산출" sheet. GridSort sorts a block of rows, adds a SUM row under
' it and styles it. It then advances the shared counter esa and writes three entries through
' inputText at rows offset by esa. SetupGrid draws the frame for rows 2 through i on the same
' sheet.
Imports Microsoft.Office.Interop
Imports System.Math

Partial Public Class clsExcel
    '2017년 2월 19일 일요일 오후 9:53
    Dim esa As Integer ' 엑셀 라인 카운터
    Sub GridSort(ei, G_N, TType)

        Dim CSheet As Object
        CSheet = theExcel.Worksheets(9)

        ' Row ei is not sorted; rows ei+1 to G_N+1 are sorted by B, then C. For example, ei=3 and
        ' G_N=10 sorts B4:H11, and the total goes in row 12.
        CSheet.Range("B" & ei + 1 & ":H" & G_N + 1).Sort(Key1:=CSheet.Range("B" & ei + 1), Key2:=CSheet.Range("C" & ei + 1))

        CSheet.Range("A" & ei & ":H" & ei).Borders(3).LineStyle = Excel.XlLineStyle.xlContinuous
        CSheet.Cells((G_N + 2), 2).Value = "전구간 " & TType & " 총 소요량"
        Dim sa As String
        Dim Line As String
        Dim LineN As String
        sa = TType
        Line = TType

        CSheet.Cells((G_N + 2), 7).NumberFormat = "#,###,#0.00"
        ' Sums the same rows that were just sorted, so the total sits directly under the data.
        CSheet.Cells((G_N + 2), 7).Value = "=SUM(G" & ei + 1 & ":G" & G_N + 1 & ")"

        ' Builds formula text that points to column G of the total row on the 보강재 sheet.
        LineN = "=보강재!" & "G" & G_N + 2
        CSheet.Range("B" & G_N + 2 & ":F" & G_N + 2).Merge()
        CSheet.Range("A" & ei & ":F" & G_N + 2).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        CSheet.Range("A" & ei & ":H" & G_N + 2).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
        CSheet.Range("B" & G_N + 2 & ":G" & G_N + 2).Font.Bold = True
        CSheet.Range("B" & G_N + 2 & ":G" & G_N + 2).RowHeight = 29
        CSheet.Range("B" & G_N + 2 & ":G" & G_N + 2).Borders(4).LineStyle = Excel.XlLineStyle.xlDot
        CSheet.Cells(G_N + 2, 7).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        CSheet.Cells(G_N + 1, 3).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        CSheet.Cells(G_N + 1, 4).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        CSheet.Cells(G_N + 1, 5).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        CSheet.Cells(G_N + 1, 6).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        CSheet.Cells(G_N + 1, 7).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        CSheet.Range("B" & G_N + 1 & ":G" & G_N + 1).Borders(4).LineStyle = Excel.XlLineStyle.xlContinuous

        CSheet = Nothing
        ' Incremented before the inputText calls, so this call's rows already use the new offset.
        esa = esa + 1

        '' 합산곱
        Call inputText(2, (18 + esa), 2, sa, 0, Excel.XlHAlign.xlHAlignLeft)
        Call inputText(2, (18 + esa), 4, LineN, 0, Excel.XlHAlign.xlHAlignRight)
        Call inputText(1, (21 + esa), 2, Line, 0, Excel.XlHAlign.xlHAlignLeft)

    End Sub
    Sub SetupGrid(ByVal i As Integer) 'Sets up the drawing sheet based on the data that was entered
        Dim intShtNumDraw As Integer 'Used to store the number of the drawing sheet
        intShtNumDraw = 9
        Dim CSheet As Object 'sheet being currently examined
        CSheet = theExcel.Worksheets(intShtNumDraw)

        ' 그리드 범위 설정 
        CSheet.Range("A1:H" & 4).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        CSheet.Range("A1:H" & 4).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
        ' Draws a line under row i, then a medium frame around A2:H(i).
        CSheet.Range("A" & (i) & ":H" & i).Borders(4).LineStyle = Excel.XlLineStyle.xlContinuous
        ' 2행부터 추가된 i번째행 범위
        CSheet.Range("A" & 2 & ":H" & (i)).BorderAround(Weight:=Excel.XlBorderWeight.xlMedium)
        CSheet.Range("A" & 2 & ":A" & (i)).Borders(2).LineStyle = Excel.XlLineStyle.xlContinuous
        CSheet.Range("H" & 4 & ":H" & (i)).Borders(1).LineStyle = Excel.XlLineStyle.xlContinuous
        CSheet = Nothing

    End Sub
    Sub SetupLine(ByVal chn As Integer, ByVal sa As String, ByVal n1 As Integer, ByVal ea As String, ByVal n2 As Integer)
        ' Borders(12) is the inside-horizontal set, and -4142 is no line style, so this removes
        ' the row separators inside the range.
        theExcel.Worksheets("수량산출").Range(sa & n1 & ":" & ea & n2).Borders(12).LineStyle = -4142
    End Sub
    Sub SetupLineBoottom(ByVal chn As Integer, ByVal sa As String, ByVal n1 As Integer, ByVal ea As String, ByVal n2 As Integer)

        ' Borders(9) is the bottom edge of the range, set here to medium weight (-4138) and
        ' continuous style (1).
        theExcel.Worksheets("수량산출").Range(sa & n1 & ":" & ea & n2).Borders(9).Weight = -4138
        theExcel.Worksheets("수량산출").Range(sa & n1 & ":" & ea & n2).Borders(9).LineStyle = 1
    End Sub
End Class
