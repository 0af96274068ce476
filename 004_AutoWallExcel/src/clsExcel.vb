' Fills an Excel workbook with quantity tables by driving Excel through COM interop. excelSetup
' must run first: it starts a hidden Excel, opens InFileName and saves it as OutFileName, so later
' writes land in that output copy. The Input methods then write values and formula strings into
' cells, with rows and columns derived from station counters and the column text returned by
' Carector. excelSave must run last: it saves, quits and ends the Excel process that excelSetup
' recorded in excelPid, sharing theExcel and that PID with it.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.IO
Partial Public Class clsExcel

    Public OutFileName As String
    Public InFileName As String
    Public station As Integer
    Public GRID, SLS, BHS, var As Object
    Public BRW As Double
    Public BRH As Double
    Public BRL As Double

    Public CBRW As Double
    Public CBRH As Double
    Public CBRL As Double
    ''' <summary>
    ''' Set by excelSetup and cleared by excelSave or a failed setup; every cell method uses it.
    ''' </summary>
    Private theExcel As Microsoft.Office.Interop.Excel.Application
    ' The Excel process excelSetup started; excelSave ends only that one.
    Private excelPid As Integer

    Public Sub New()

    End Sub

    Public Sub excelSetup()
        Try
            Dim p() As System.Diagnostics.Process

            p = System.Diagnostics.Process.GetProcessesByName("Excel")
            ' Excel processes already running are the user's and are left alone.
            Dim running As New System.Collections.Generic.List(Of Integer)
            ' With no Excel running the array is empty, GetUpperBound returns -1 and the loop does
            ' not run.
            For i As Integer = 0 To p.GetUpperBound(0)
                running.Add(p(i).Id)
            Next

            ' Create a new instance of Excel
            theExcel = New Microsoft.Office.Interop.Excel.Application
            ' The process that was not running before is the one started here.
            p = System.Diagnostics.Process.GetProcessesByName("Excel")
            ' A PID absent from the earlier list is taken as the new instance; if several appear
            ' the last one wins, and if none appears excelPid keeps its value.
            For i As Integer = 0 To p.GetUpperBound(0)
                If Not running.Contains(p(i).Id) Then excelPid = p(i).Id
            Next

            If theExcel.Workbooks.Count > 0 Then theExcel.Quit()
            ' Determine if Excel is really loaded...
            If theExcel Is Nothing Then
                ' Has not loaded
                Throw New System.Exception("Unable to Start Microsoft Excel.")
            End If

            ' Make Excel Visible
            theExcel.Visible = False

            theExcel.DisplayAlerts = False
            ' Add a Workbook
            If Not System.IO.File.Exists(Me.InFileName) Then
                MsgBox(Me.InFileName & "파일이 없습니다.")
            End If
            ' Opening the input and saving it under OutFileName leaves the input file unchanged on
            ' disk and makes the output the active workbook that later writes and excelSave use.
            theExcel.Workbooks.Open(InFileName)
            If System.IO.File.Exists(Me.OutFileName) Then
                ' Removing an earlier output first lets SaveAs create the file fresh.
                Kill(Me.OutFileName)
            End If
            theExcel.ActiveWorkbook.SaveAs(OutFileName)
        Catch ex As SystemException
            MsgBox(ex.ToString)
            If Not theExcel Is Nothing Then
                theExcel.Application.Quit()
                theExcel = Nothing
            End If
        End Try
    End Sub
    Public Sub excelSave()

        If Not theExcel Is Nothing Then
            theExcel.ActiveWorkbook.Save()

            theExcel.Application.Quit()
            theExcel = Nothing
            ' After Quit, the process started here is ended if it is still running.
            Dim p() As System.Diagnostics.Process
            p = System.Diagnostics.Process.GetProcessesByName("Excel")
            For i As Integer = 0 To p.GetUpperBound(0)
                ' The zero check keeps the loop from ending any process when no PID was recorded,
                ' and Excel instances that were already running are not matched.
                If excelPid <> 0 AndAlso p(i).Id = excelPid Then p(i).Kill()
            Next
            excelPid = 0
        End If

    End Sub

    ''' <summary>
    ''' sheetname may be a sheet name or a 1-based index, since Worksheets accepts both; only the
    ''' one cell at row r, column c gets the value, bold flag and alignment.
    ''' </summary>
    Sub inputText(sheetname As Object, r As Integer, c As Single, st As Object, ByVal BoldFlag As Boolean, xlHAlign1 As Excel.XlHAlign)
        Dim objWorksheet As Object

        objWorksheet = theExcel.Worksheets(sheetname)

        objWorksheet.Cells(r, c).Value = st
        objWorksheet.Cells(r, c).Font.Bold = BoldFlag
        objWorksheet.Cells(r, c).HorizontalAlignment = xlHAlign1
        objWorksheet = Nothing
    End Sub

    ''' <summary>
    ''' Data rows start at row 12, so station_count 3 writes row 14: B14 = 3, C14 and D14 the
    ''' heights, E14 "=ROUND((C14+D14)/2,2)", F14 the length and G14 "=ROUND((C14+D14)/2*F14,2)".
    ''' </summary>
    Public Sub InputArea(ByVal chn As Integer, ByVal station_count As Integer, ByVal Befor_H As Double, ByVal After_H As Double, ByVal Station_Len As Double)
        Dim objWorksheet As Object

        objWorksheet = theExcel.Worksheets(chn)

        objWorksheet.Cells(station_count + 11, 2).Value = station_count
        objWorksheet.Cells(station_count + 11, 3).Value = Befor_H
        objWorksheet.Cells(station_count + 11, 4).Value = After_H
        ' Str puts a leading space before a non-negative number, which LTrim removes so the
        ' reference reads C14, not C 14.
        objWorksheet.Cells(station_count + 11, 5).Value = "=ROUND((C" & Microsoft.VisualBasic.LTrim(Str(station_count + 11)) & "+D" & Microsoft.VisualBasic.LTrim(Str(station_count + 11)) & ")/2,2)"
        objWorksheet.Cells(station_count + 11, 6).Value = Station_Len
        objWorksheet.Cells(station_count + 11, 7).Value = "=ROUND((C" & Microsoft.VisualBasic.LTrim(Str(station_count + 11)) & "+D" & Microsoft.VisualBasic.LTrim(Str(station_count + 11)) & ")/2*F" & Microsoft.VisualBasic.LTrim(Str(station_count + 11)) & ",2)"
        objWorksheet = Nothing
        ' From row 41 on (station_count 30 and up), a row is inserted below the one just written,
        ' pushing everything after it down by one.
        If station_count + 11 < 41 Then
        Else
            theExcel.Worksheets(chn).Rows((station_count + 11) + 1).Insert()
        End If
    End Sub
    ''' <summary>
    ''' Same row layout as the overload above, but column G holds the given Area rounded to two
    ''' places instead of average height times length.
    ''' </summary>
    Public Sub InputArea(ByVal chn As Integer, ByVal station_count As Integer, ByVal Befor_H As Double, ByVal After_H As Double, ByVal Station_Len As Double, ByVal Area As Double)
        Dim objWorksheet As Object

        objWorksheet = theExcel.Worksheets(chn)

        objWorksheet.Cells(station_count + 11, 2).Value = station_count
        objWorksheet.Cells(station_count + 11, 3).Value = Befor_H
        objWorksheet.Cells(station_count + 11, 4).Value = After_H
        objWorksheet.Cells(station_count + 11, 5).Value = "=ROUND((C" & Microsoft.VisualBasic.LTrim(Str(station_count + 11)) & "+D" & Microsoft.VisualBasic.LTrim(Str(station_count + 11)) & ")/2,2)"
        objWorksheet.Cells(station_count + 11, 6).Value = Station_Len
        objWorksheet.Cells(station_count + 11, 7).Value = "=ROUND(" & Area & ",2)"
        objWorksheet = Nothing
        If station_count + 11 < 41 Then
        Else
            theExcel.Worksheets(chn).Rows((station_count + 11) + 1).Insert()
        End If
    End Sub
    ''' <summary>
    ''' The argument i is not used; sheet 3 is always formatted.
    ''' </summary>
    Public Sub SetupArea(i As Integer)
        Dim objWorksheet As Object
        objWorksheet = theExcel.Worksheets(3)

        With objWorksheet
            .Range("C11:E48").NumberFormat = "#,###,##0.00"
            .Range("F7:F48").NumberFormat = "#,###,##0.00"
            .Range("G7:G48").NumberFormat = "#,###,##0.00"
            ' Chr(34) quotes the ㎡ unit so Excel shows it as literal text after the whole-number
            ' value.
            .Range("H47").NumberFormat = "#,###,##0" & Chr(34) & "㎡" & Chr(34)
        End With

        objWorksheet = Nothing
    End Sub

    ''' <summary>
    ''' Writes four rows in column station_count + 2, with c from Carector used as the column letter
    ''' in the formulas: rowi and rowi+1 take 0.3 and 0.45 times F(ii+6), rowi+2 a trapezoid, and
    ''' rowi+3 the sum of those three rows times L(ii+6). For ii = 1 and Station_Max = 10 the
    ''' formulas use F7, H7, L7 and c14.
    ''' </summary>
    Public Sub InputJanTo(chn As Integer, ByVal Station_Max As Integer, ByVal station_count As Integer, ByVal rowi As Integer, ByVal ii As Integer)
        Dim objWorksheet As Object
        Dim c As String
        Dim ch As String
        Carector(station_count, c)

        objWorksheet = theExcel.Worksheets(chn)

        objWorksheet.Cells(rowi, station_count + 2).Value = "=0.3*F" & (ii + 6)

        objWorksheet.Cells(rowi + 1, station_count + 2).Value = "=0.45*F" & (ii + 6)
        ' The parallel sides are c(Station_Max+4) and that value plus 2*H(ii+6), averaged and
        ' multiplied by H(ii+6).
        ch = "=(" & c & (Station_Max + 4) & "+(" & c & (Station_Max + 4) & "+(H" & (ii + 6) & "*1*2)))/2*H" & (ii + 6)
        objWorksheet.Cells(rowi + 2, station_count + 2).Value = ch

        objWorksheet.Cells(rowi + 3, station_count + 2).Value = "=SUM(" & c & rowi & ":" & c & (rowi + 2) & ")*L" & (ii + 6)

        objWorksheet = Nothing

    End Sub
    ''' <summary>
    ''' Writes the labels in column B beside the four rows InputJanTo fills from row ri.
    ''' </summary>
    Public Sub InputJantoHeadText(chn As Integer, ByVal ri As Integer)
        inputText(chn, ri, 2, "잡석:", False, Excel.XlHAlign.xlHAlignLeft)
        inputText(chn, ri + 1, 2, "블록:", False, Excel.XlHAlign.xlHAlignLeft)
        inputText(chn, ri + 2, 2, "기초:", False, Excel.XlHAlign.xlHAlignLeft)
        inputText(chn, ri + 3, 2, "계", False, Excel.XlHAlign.xlHAlignLeft)
    End Sub
    ''' <summary>
    ''' Writes three rows: a trapezoid with sides at Station_Max + 9 and 11 and height at
    ''' Station_Max + 10, a product of the cells at Station_Max + 12 and 13, and the sum of the two
    ''' times L(ii+6).
    ''' </summary>
    Public Sub InputTe(chn As Integer, ByVal Station_Max As Integer, ByVal station_count As Integer, ByVal rowi As Integer, ByVal ii As Integer)
        Dim objWorksheet As Object
        Dim c As String
        Carector(station_count, c)

        objWorksheet = theExcel.Worksheets(chn)

        objWorksheet.Cells(rowi, station_count + 2).Value = "=((" & c & (Station_Max + 9) & "+" & c & (Station_Max + 11) _
                & ")/2)*" & c & (Station_Max + 10)

        objWorksheet.Cells(rowi + 1, station_count + 2).Value = "=" & c & (Station_Max + 12) & "*" & c & (Station_Max + 13)
        objWorksheet.Cells(rowi + 2, station_count + 2).Value = "=SUM(" & c & rowi & ":" & c _
        & (rowi + 1) & ")*L" & (ii + 6)
        objWorksheet = Nothing

    End Sub
    ''' <summary>
    ''' Writes one formula: the mean of H(ii+6)+0.2 and c(Station_Max+6)+H(ii+6)+0.2, times
    ''' c(Station_Max+6), times L(ii+6). With ii = 2 and Station_Max = 10 it reads H8, c16 and L8.
    ''' </summary>
    Public Sub InputDe(chn As Integer, ByVal Station_Max As Integer, ByVal station_count As Integer, ByVal rowi As Integer, ByVal ii As Integer)
        Dim objWorksheet As Object
        Dim c As String
        Carector(station_count, c)

        objWorksheet = theExcel.Worksheets(chn)

        objWorksheet.Cells(rowi, station_count + 2).Value = "=(((H" & (ii + 6) & "*1+0.2)+(" & c & (Station_Max + 6) & "*1+(" _
        & "H" & (ii + 6) & " *1+0.2)))/2*" & c & (Station_Max + 6) & ")*L" & (ii + 6)
        objWorksheet = Nothing

    End Sub

End Class
