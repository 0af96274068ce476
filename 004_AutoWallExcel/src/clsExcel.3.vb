Imports Excel = Microsoft.Office.Interop.Excel       ' 액셀 어플리케이션
Imports System.IO                                    ' 파일IO
Partial Public Class clsExcel

    Public Sub TogongSum(chn As Integer, ri As Integer) '토공 출력    
        Dim aFormula As String

        ' Every Range call below targets sheet chn, while inputText is called outside this sheet
        ' reference.
        With theExcel.Worksheets(chn)

            .Range("C" & CStr(ri)).Value = "터파기 :"
            .Range("C" & CStr(ri) & " :D" & CStr(ri)).Merge() '두셀 합침
            .Range("C" & CStr(ri) & " :D" & CStr(ri)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight       '오른쪽 정렬
            .Range("H" & CStr(ri) & " :I" & CStr(ri)).Merge() '두셀 합침
            .Range("H" & CStr(ri) & " :I" & CStr(ri)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight       '오른쪽 정렬
            .Range("J" & CStr(ri)).Value = "㎥"
            ' With ri = 5, P5 becomes =(H5).
            .Range("P" & CStr(ri)).Value = "=(H" & CStr(ri) & ")"
            .Range("P" & CStr(ri)).Font.Bold = True
            .Range("P" & CStr(ri)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight       '오른쪽 정렬

            ' The sheet name is quoted because it contains a comma; with ri = 5 this gives
            ' =('토공,운반'!P5).
            aFormula = "=('토공,운반'!P" & CStr(ri) & ")"
            inputText(2, 8, 4, aFormula, False, Excel.XlHAlign.xlHAlignRight)

            ' Same layout one row down, paired with inputText target 9.
            .Range("C" & CStr(ri + 1)).Value = "되메우기 :"
            .Range("C" & CStr(ri + 1) & " :D" & CStr(ri + 1)).Merge() '두셀 합침
            .Range("C" & CStr(ri + 1) & " :D" & CStr(ri + 1)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight       '오른쪽 정렬
            .Range("H" & CStr(ri + 1) & " :I" & CStr(ri + 1)).Merge() '두셀 합침
            .Range("H" & CStr(ri + 1) & " :I" & CStr(ri + 1)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight       '오른쪽 정렬
            .Range("J" & CStr(ri + 1)).Value = "㎥"
            .Range("P" & CStr(ri + 1)).Value = "=(H" & CStr(ri + 1) & ")"
            .Range("P" & CStr(ri + 1)).Font.Bold = True
            .Range("P" & CStr(ri + 1)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight       '오른쪽 정렬

            aFormula = "=('토공,운반'!P" & CStr(ri + 1) & ")"
            inputText(2, 9, 4, aFormula, False, Excel.XlHAlign.xlHAlignRight)

            ' Third row at ri + 2, paired with target 10.
            .Range("C" & CStr(ri + 2)).Value = "잔토 :"
            .Range("C" & CStr(ri + 2) & " :D" & CStr(ri + 2)).Merge() '두셀 합침
            .Range("C" & CStr(ri + 2) & " :D" & CStr(ri + 2)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight       '오른쪽 정렬
            .Range("H" & CStr(ri + 2) & " :I" & CStr(ri + 2)).Merge() '두셀 합침
            .Range("H" & CStr(ri + 2) & " :I" & CStr(ri + 2)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight       '오른쪽 정렬
            .Range("J" & CStr(ri + 2)).Value = "㎥"
            .Range("P" & CStr(ri + 2)).Value = "=(H" & CStr(ri + 2) & ")"
            .Range("P" & CStr(ri + 2)).Font.Bold = True
            .Range("P" & CStr(ri + 2)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight       '오른쪽 정렬
            aFormula = "=('토공,운반'!P" & CStr(ri + 2) & ")"

            inputText(2, 10, 4, aFormula, False, Excel.XlHAlign.xlHAlignRight)


        End With
    End Sub


End Class
