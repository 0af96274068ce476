' Writes rows, formulas and labels for the general section into sheets of theExcel, each chosen by
' index. InputToGongD fills one row per station on the common-items sheet. InputToGongT writes
' section ii's formulas, which read row ii + 6, the same row number InputToGongD uses for station
' ii. InputToGongS writes the column B labels for the block InputToGongT fills.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices.Marshal '메모리 관리 적용

Partial Public Class clsExcel

#Region "함수/프로시져 : Excel 출력"
    ''' <summary>
    ''' 일반구간의 공통사항 부분 입력
    ''' </summary>
    ''' <param name="chn">공통사항 시트번호</param>
    ''' <param name="station_count">측점순서번호</param>
    ''' <param name="Deep">근입깊이</param>
    Public Sub InputToGongD(chn As Integer, station_count As Integer, Deep As Double)

        With theExcel.Worksheets(chn)

            ' Station 1 lands on row 7 and pulls 보강토 row 10 and 면적 row 12.
            .Cells(station_count + 6, 3).Value = station_count
            .Cells(station_count + 6, 4).Value = "=보강토!F" & station_count + 9
            .Range("D" & station_count + 6 & ":E" & station_count + 6).Merge
            .Cells(station_count + 6, 6).Value = Deep
            .Range(" F" & station_count + 6 & ":G" & station_count + 6).Merge
            ' Every station row points H and J at the same fixed cells, R7 and S7.
            .Cells(station_count + 6, 8).Value = "=R7"
            .Cells(station_count + 6, 9).Value = "=면적!F" & station_count + 11
            .Cells(station_count + 6, 10).Value = "=S7"
            .Cells(station_count + 6, 11).Value = "=보강토!E" & station_count + 9
            .Cells(station_count + 6, 12).Value = "=면적!F" & station_count + 11
            .Range("D" & station_count + 6 & ":M" & station_count + 6).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter '가운데 정렬

        End With

    End Sub

    ''' <summary>
    ''' 일반 구간의 단면 출력
    ''' </summary>
    ''' <param name="chn">단면 시트번호</param>
    ''' <param name="Station_Max">기준행 번호</param>
    ''' <param name="station_count">측점순서번호</param>
    ''' <param name="ii">단면 차수</param>
    Public Sub InputToGongT(chn As Integer, Station_Max As Integer, station_count As Integer, ii As Integer)

        Dim str As String
        Dim c As Integer
        ' For ii = 2, c = 8, the row InputToGongD writes for station 2.
        c = ii + 6
        ' str is filled by Carector from station_count and used as the column part of the block
        ' references below.
        Carector(station_count, str)

        With theExcel.Worksheets(chn)

            .Cells(Station_Max, station_count + 2).Value = ii & "단면"
            ' This row adds twice row + 2 to row + 3, so it depends on rows written after it.
            .Cells(Station_Max + 1, station_count + 2).Value = "=" & str & (Station_Max + 3) & "+(" & str & (Station_Max + 2) & "* 2)"
            .Cells(Station_Max + 2, station_count + 2).Value = "=F" & c & "+H" & c
            .Cells(Station_Max + 3, station_count + 2).Value = "=J" & c
            .Cells(Station_Max + 4, station_count + 2).Value = "=D" & c & "-((" & str & (Station_Max + 3) & "/2)+H" & c & ")+T7"
            .Cells(Station_Max + 5, station_count + 2).Value = "=" & str & (Station_Max + 2) & "-H" & c
            .Cells(Station_Max, station_count + 2).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter '가운데 정렬

        End With

    End Sub

    ''' <summary>
    ''' 일반 구간의 그림 출력
    ''' </summary>
    ''' <param name="chn">그림 시트번호</param>
    ''' <param name="Station_Max">기준행 번호</param>
    Public Sub InputToGongS(chn As Integer, Station_Max As Integer)

        With theExcel.Worksheets(chn)

            .Cells(Station_Max, 2).Value = "구분"
            ' Labels ⓐ to ⓔ line up with rows Station_Max + 1 to + 5, which InputToGongT fills.
            .Cells(Station_Max + 1, 2).Value = "ⓐ ="
            .Cells(Station_Max + 2, 2).Value = "ⓑ ="
            .Cells(Station_Max + 3, 2).Value = "ⓒ ="
            .Cells(Station_Max + 4, 2).Value = "ⓓ ="
            .Cells(Station_Max + 5, 2).Value = "ⓔ ="

        End With

    End Sub

#End Region

End Class
