' Reads a design workbook through jxl into variables not declared here, indexed by station.
' Do_ReadExcelReco opens the file named by input and hands it to Read_ExcelReco. That method reads
' three type names, then wall values and a row list, then a type index per row. Errors go to a
' message box and are not rethrown.
Imports AutoWall.AutoWallExcel, AutoWall.Module1, jxl, jxl.write

Public Class clsJExcel

    Private inputWorkbook As System.IO.FileInfo
    Private outputWorkbook As System.IO.FileInfo
    Private WritableSheet As WritableSheet '단일 WritableSheet 개체
    Private WritableCell As WritableCell '단일 WritableCell 개체
    Private WrtWorkbook As WritableWorkbook
    Private sheet As jxl.write.WritableSheet

    Public input As String
    Public output As String
    ''' <summary>
    ''' First index into Bel, bl, mx and Typ; it must be set before reading.
    ''' </summary>
    Public station As Integer
    Public GRID As Object
    Public SLS As Object
    Public BHS As Object
    Public [var] As Object

    Public Sub Do_ReadExcelReco()

        Dim w As jxl.Workbook = Nothing

        Try

            inputWorkbook = New System.IO.FileInfo(input)

            w = jxl.Workbook.getWorkbook(inputWorkbook)

            Read_ExcelReco(w)

        Catch ex As Exception
            MsgBox(ex.ToString)

        Finally
            If w IsNot Nothing Then w.close()

        End Try
    End Sub

    Public Sub Close()

        WrtWorkbook.write() '입력 한 내용을 실제 파일에 기록
        WrtWorkbook.close() '쓰기 용으로 열린 파일 닫기

    End Sub

    Private Sub Read_ExcelReco(ByVal w As jxl.Workbook)

        Dim s As jxl.Sheet
        Dim c As jxl.Cell
        Dim typName(3) As String
        Dim i, to_ As Integer

        ' jxl indexes sheets from zero and getCell takes (column, row), so this is the second
        ' sheet and the next reads are row 2, columns 1, 3 and 5.
        s = w.getSheet(1)

        c = s.getCell(1, 2)
        typName(1) = c.getContents.ToString
        c = s.getCell(3, 2)
        typName(2) = c.getContents.ToString
        c = s.getCell(5, 2)
        typName(3) = c.getContents.ToString

        s = w.getSheet(2)

        c = s.getCell(2, 1)
        deadLoadQ = c.getContents.ToString

        c = s.getCell(1, 9)
        ' Val takes the leading number and yields 0 for non-numeric text; for example, "3.5"
        ' becomes 3.5 and then 3500 after scaling.
        dWallH1 = Val(c.getContents.ToString)
        dWallH1 *= 1000

        c = s.getCell(1, 10)
        dWallE1 = Val(c.getContents.ToString)
        dWallE1 *= 1000


        c = s.getCell(5, 10)
        dWallBatter1 = Val(c.getContents.ToString)

        c = s.getCell(1, 13)
        ' The label here picks the layout. "Broken Back Slope" with "까지" in column 4 shifts values
        ' down one row, so the list starts at row 19 instead of 18. "무한 사면" and "없음" start it at
        ' 17, and any other text leaves to_ at 0.
        If c.getContents.ToString = "Broken Back Slope" Then

            c = s.getCell(4, 13)
            If c.getContents.ToString.IndexOf("까지") > -1 Then

                c = s.getCell(5, 13)
                offsetSlope = Val(c.getContents.ToString)
                offsetSlope *= 1000

                c = s.getCell(5, 14)
                dWallTopL = Val(c.getContents.ToString)
                dWallTopL *= 1000

                c = s.getCell(5, 15)
                dWallS1 = Val(c.getContents.ToString)
                dWallS1 *= 1000

                to_ = 19
            Else

                offsetSlope = 0
                c = s.getCell(5, 13)
                dWallTopL = Val(c.getContents.ToString)
                dWallTopL *= 1000

                c = s.getCell(5, 14)
                dWallS1 = Val(c.getContents.ToString)
                dWallS1 *= 1000

                to_ = 18

            End If

        ElseIf c.getContents.ToString = "무한 사면" Then

            c = s.getCell(4, 13)
            dWallSlope1 = Val(c.getContents.ToString)

            to_ = 17
        ElseIf c.getContents.ToString = "없음" Then

            to_ = 17

        End If

        ' Reads one entry per row until column 0 is empty. Because i counts entries, mx(station)
        ' ends as the count; it is unchanged if the first row is empty.
        Do
            c = s.getCell(0, to_)
            If c.getContents.ToString = "" Then Exit Do

            i += 1

            c = s.getCell(3, to_)
            Bel(station, i) = Val(c.getContents.ToString)
            Bel(station, i) *= 1000

            c = s.getCell(4, to_)
            bl(station, i) = Val(c.getContents.ToString)
            bl(station, i) *= 1000

            to_ += 1

            mx(station) = i
        Loop

        s = w.getSheet(5)
        to_ = 2
        i = 0

        Do
            c = s.getCell(0, to_)
            If c.getContents.ToString = "" Then Exit Do

            i += 1

            c = s.getCell(1, to_)
            ' Maps the column 1 text to 1–3 by matching typName. With no match, Typ keeps its old
            ' value; if names repeat, the highest matching index wins.
            For j As Integer = 1 To 3
                If typName(j) = c.getContents.ToString Then

                    Typ(station, i) = j

                End If

            Next

            to_ += 1
        Loop


    End Sub

End Class
