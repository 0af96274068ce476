' Writes one station's row of values and cross-sheet formulas into an Excel worksheet, and maps a
' station number to a column letter that cycles every twelve stations.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Partial Public Class clsExcel

    Public Sub InputDueche(chn As Integer, station_count As Integer, Befor_H As Double, After_H As Double, Station_Len As Double, Area As Double)
        Dim sc As Integer = station_count
        With theExcel.Worksheets(chn)
            .Cells(sc + 10, 2).Value = sc
            .Cells(sc + 10, 3).Value = Befor_H
            .Cells(sc + 10, 4).Value = After_H
            .Cells(sc + 10, 5).Value = "='면적'!G" & (station_count + 11) '역토면적
            .Cells(sc + 10, 6).Value = "='토공,운반'!F" & (sc + 6)
            .Cells(sc + 10, 7).Value = "=L9"
            .Cells(sc + 10, 8).Value = Station_Len
            .Cells(sc + 10, 9).Value = "=ROUND((E" & (sc + 10) & "-(F" & (sc + 10) & "*H" & (sc + 10) & "))*G" & (sc + 10) & ",2)"
        End With
        ' From row 43 on (station 33 and up), a blank row is inserted below before the next
        ' station is written.
        If (sc + 10) >= 43 Then
            theExcel.Worksheets(chn).Rows(sc + 11).Insert
        End If
    End Sub

    ''' <summary>
    ''' Stations 1 to 48 map to C through N, repeating every 12 (14 gives D). Any other number
    ''' leaves car unchanged.
    ''' </summary>
    Public Sub Carector(station_count As Integer, ByRef car As String)

        Select Case station_count
            Case 1, 13, 25, 37
                car = "C"
            Case 2, 14, 26, 38
                car = "D"
            Case 3, 15, 27, 39
                car = "E"
            Case 4, 16, 28, 40
                car = "F"
            Case 5, 17, 29, 41
                car = "G"
            Case 6, 18, 30, 42
                car = "H"
            Case 7, 19, 31, 43
                car = "I"
            Case 8, 20, 32, 44
                car = "J"
            Case 9, 21, 33, 45
                car = "K"
            Case 10, 22, 34, 46
                car = "L"
            Case 11, 23, 35, 47
                car = "M"
            Case 12, 24, 36, 48
                car = "N"
        End Select

    End Sub

End Class
