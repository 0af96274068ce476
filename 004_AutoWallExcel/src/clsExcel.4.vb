' Writes a block of haulage calculations into worksheet chn of theExcel, covering rows ri through
' ri+8, with rows ri+3 and ri+7 left untouched. Labels and constants go in as text, and the
' tonnages go in as live formulas. Those formulas read block counts from cells F5 and F4 of the
' 집계표 sheet, scaled by the class's BRW, BRH, CBRW and CBRH values. The class must already hold an
' open workbook in theExcel and set those four values before this runs.
Imports Excel = Microsoft.Office.Interop.Excel
Imports ezLib
Partial Public Class clsExcel
    ''' <summary>
    ''' ri is the top row of the block, and every address below is an offset from it, so rows up to
    ''' ri+8 are overwritten.
    ''' </summary>
    Public Sub TogongMove(ByVal chn As Integer, ByVal ri As Integer)
        Dim str As String
        Dim sec As Single
        Dim wsht As Object
        wsht = theExcel.Worksheets(chn)

        '토공,운반 문서의 데이타 갱신
        wsht.Range("C" & ri).Value = "구역화물 8 TON 카고 적용,"
        wsht.Range("C" & ri & " :F" & ri).Merge()
        wsht.Range("C" & ri & " :F" & ri).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        wsht.Range("G" & ri).Value = "거리 :"
        wsht.Range("H" & ri).Value = "100"
        wsht.Range("I" & ri).Value = "Km"


        wsht.Range("D" & ri + 1).Value = "구역화물운임 =  "
        wsht.Range("D" & ri + 1 & " :F" & ri + 1).Merge()
        wsht.Range("D" & ri + 1 & " :F" & ri + 1).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        wsht.Range("G" & ri + 1).Value = "231,780"
        wsht.Range("G" & ri + 1 & " :H" & ri + 1).Merge()
        wsht.Range("G" & ri + 1 & " :H" & ri + 1).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        wsht.Range("I" & ri + 1).Value = " 원/대"

        wsht.Range("E" & ri + 2).Value = "=G" & ri + 1
        wsht.Range("E" & ri + 2 & " :F" & ri + 2).Merge()
        wsht.Range("E" & ri + 2 & " :F" & ri + 2).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        wsht.Range("G" & ri + 2).Value = " / (1.1*11) = "
        wsht.Range("G" & ri + 2 & " :H" & ri + 2).Merge()
        ' If G(ri+1) holds 231780, this gives 231780 / 12.1 ≈ 19,155.4.
        wsht.Range("I" & ri + 2).Value = "=G" & ri + 1 & "/(1.1*11)"
        wsht.Range("I" & ri + 2 & " :J" & ri + 2).Merge()
        wsht.Range("I" & ri + 2 & " :J" & ri + 2).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        wsht.Range("K" & ri + 2).Value = "원 / TON"
        wsht.Range("K" & ri + 2 & " :L" & ri + 2).Merge()


        wsht.Range("C" & ri + 4).Value = "일반블록 :"
        wsht.Range("C" & ri + 4 & " :D" & ri + 4).Merge()
        wsht.Range("C" & ri + 4 & " :D" & ri + 4).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        ' Converts a count into a factor, for example BRW=0.5 and BRH=0.25 give 1/0.125, so the
        ' formula becomes "=집계표!F5*8".
        sec = 1 / (BRW * BRH)
        wsht.Range("E" & ri + 4).Value = "=집계표!F5*" & sec
        wsht.Range("E" & ri + 4 & " :F" & ri + 4).Merge()
        wsht.Range("E" & ri + 4 & " :F" & ri + 4).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        wsht.Range("G" & ri + 4).Value = " * 45 Kg / 1000 ="
        wsht.Range("G" & ri + 4 & " :I" & ri + 4).Merge()
        ' The weight is 45 kg per unit divided by 1000, so E=720 gives J=32.4.
        wsht.Range("J" & ri + 4).Value = "=(E" & ri + 4 & "*45)/1000"
        wsht.Range("J" & ri + 4 & " :K" & ri + 4).Merge()
        wsht.Range("J" & ri + 4 & " :K" & ri + 4).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        wsht.Range("L" & ri + 4).Value = "TON"

        str = "=(J" & ri + 4 & ")"
        ' Hands inputText a formula pointing back at J of the same row, along with the argument 16
        ' and alignment value 3.
        Call inputText(chn, ri + 4, 16, str, True, CType(3, Excel.XlHAlign))
        str = "=('토공,운반'!P" & ri + 4 & ")"

        '마감블럭 구현
        If CBRW = 0 Or CBRH = 0 Then
            ' Row ri+5 is still given its G, J and L cells below, so the blank E is read as 0 and
            ' J becomes 0. The SUM total then counts only the other two rows.
            wsht.Range("E" & ri + 5).Value = ""
        Else
            sec = 1 / (CBRW * CBRH)
            wsht.Range("C" & ri + 5).Value = "마감블록 :"
            wsht.Range("C" & ri + 5 & " :D" & ri + 5).Merge()
            wsht.Range("C" & ri + 5 & " :D" & ri + 5).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            wsht.Range("E" & ri + 5).Value = "=집계표!F4*" & sec
            wsht.Range("E" & ri + 5 & " :F" & ri + 5).Merge()
            wsht.Range("E" & ri + 5 & " :F" & ri + 5).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        End If

        wsht.Range("G" & ri + 5).Value = " * 20 Kg / 1000 ="
        wsht.Range("G" & ri + 5 & " :I" & ri + 5).Merge()
        wsht.Range("J" & ri + 5).Value = "=(E" & ri + 5 & "*20)/1000"
        wsht.Range("J" & ri + 5 & " :K" & ri + 5).Merge()
        wsht.Range("J" & ri + 5 & " :K" & ri + 5).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        wsht.Range("L" & ri + 5).Value = "TON"

        str = "=(J" & ri + 5 & ")"
        str = "=('토공,운반'!P" & ri + 5 & ")"

        wsht.Range("C" & ri + 6).Value = "빠래트 :"
        wsht.Range("C" & ri + 6 & " :D" & ri + 6).Merge()
        wsht.Range("C" & ri + 6 & " :D" & ri + 6).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        ' The pallet row reuses the count from row ri+4 rather than reading 집계표 again.
        wsht.Range("E" & ri + 6).Value = "=E" & ri + 4
        wsht.Range("E" & ri + 6 & " :F" & ri + 6).Merge()
        wsht.Range("E" & ri + 6 & " :F" & ri + 6).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        wsht.Range("G" & ri + 6).Value = " / 36 * 50 Kg / 1000 ="
        wsht.Range("G" & ri + 6 & " :I" & ri + 6).Merge()
        ' The count is divided by 36, then multiplied by 50 kg and divided by 1000, so E=720 gives
        ' 720/36 = 20, times 50 = 1000, giving 1 TON.
        wsht.Range("J" & ri + 6).Value = "=((E" & ri + 6 & "/36)*50)/1000"
        wsht.Range("J" & ri + 6 & " :K" & ri + 6).Merge()
        wsht.Range("J" & ri + 6 & " :K" & ri + 6).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        wsht.Range("L" & ri + 6).Value = "TON"

        str = "=(J" & ri + 6 & ")"
        Call inputText(chn, ri + 6, 16, str, True, CType(3, Excel.XlHAlign))

        str = "=('토공,운반'!P" & ri + 6 & ")"

        wsht.Range("C" & ri + 8).Value = "계 "
        wsht.Range("C" & ri + 8 & " :D" & ri + 8).Merge()
        wsht.Range("C" & ri + 8 & " :D" & ri + 8).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight

        ' The SUM spans J(ri+4) to J(ri+6), which are the three weight rows, and it skips the
        ' blank row ri+7.
        wsht.Range("J" & ri + 8).Value = "=SUM(J" & ri + 4 & ":J" & ri + 6 & ")"
        wsht.Range("J" & ri + 8 & " :K" & ri + 8).Merge()
        wsht.Range("J" & ri + 8 & " :K" & ri + 8).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        wsht.Range("L" & ri + 8).Value = "TON"

        str = "=(J" & ri + 8 & ")"
        Call inputText(chn, ri + 8, 16, str, True, CType(3, Excel.XlHAlign))

        ' Drops this method's reference to the worksheet object once all cells are written.
        wsht = Nothing
    End Sub

End Class
