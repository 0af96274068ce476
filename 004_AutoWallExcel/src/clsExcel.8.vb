' Writes one station per call into a worksheet of the open workbook in theExcel, for
' reinforced-earth, retaining-wall and stone-stacking quantity sheets. Each routine puts the
' station number and the before and after heights in columns B to D, and a rounded average of
' those heights in E. It then writes a length or area and a ROUND formula for the quantity. A
' station's row is a fixed offset from its number. Once that row reaches a threshold, a blank row
' is inserted below it, so the template rows below keep moving down ahead of the entries.
Imports Microsoft.Office.Interop
Imports ezLib
Imports ezLib.CommonUtils
Imports AutoBound

Partial Public Class clsExcel

    '기초자료 면적산출용

#Region "토량산출서 입력"

    ''' <summary>
    ''' Builds an A1 range from two column letters and two row numbers, so sa="B", n1=10, ea="H",
    ''' n2=20 gives "B10:H20". Ci is an Excel palette index, not an RGB value.
    ''' </summary>
    Public Sub SetupColor(chn As Integer, sa As String, n1 As Integer, ea As String, n2 As Integer, Ci As Integer)
        With theExcel.Worksheets(chn)
            .Range(sa & n1 & ":" & ea & n2).Interior.ColorIndex = Ci
        End With
    End Sub

#End Region


#Region "철근콘크리트 보강토"
    ''' <summary>
    ''' Station n goes on row n+9, so station 3 fills row 12. H12 becomes
    ''' ROUND(E12*(F12-0.45-0.3+0.15)*G12,2): the average height times the grid length less a net
    ''' 0.6, times the station length. From row 44 (station 35) on, a row is inserted after each
    ''' write.
    ''' </summary>
    Public Sub InputBoGangTo(chn As Integer, station_count As Integer, Befor_H As Double, After_H As Double, Station_Len As Double, Grid_Len As Double)
        Dim SF As String
        With theExcel.Worksheets(chn)
            .Cells(station_count + 9, 2).Value = station_count
            .Cells(station_count + 9, 3).Value = Befor_H
            .Cells(station_count + 9, 4).Value = After_H
            ' Str pads non-negative numbers with a leading space, so LTrim is needed to keep "C12"
            ' valid inside the formula text.
            .Cells(station_count + 9, 5).Value = "=ROUND((C" & Microsoft.VisualBasic.LTrim(Str(station_count + 9)) & "+D" & Microsoft.VisualBasic.LTrim(Str(station_count + 9)) & ")/2,2)"
            .Cells(station_count + 9, 6).Value = Grid_Len
            .Cells(station_count + 9, 7).Value = Station_Len
            SF = "=ROUND(E" & Microsoft.VisualBasic.LTrim(Str(station_count + 9)) & _
                    "*(F" & Microsoft.VisualBasic.LTrim(Str(station_count + 9)) & "-0.45-0.3+0.15)*G" & Microsoft.VisualBasic.LTrim(Str(station_count + 9)) & ",2)"
            .Cells(station_count + 9, 8).Value = SF
        End With

        '자동삽입
        If station_count + 9 >= 44 Then theExcel.Worksheets(chn).Rows(station_count + 10).Insert()

    End Sub

    ''' <summary>
    ''' Instead of taking a length value, G links to column G of the '면적' sheet two rows lower (row
    ''' i+11). H then multiplies that by (F-0.6) without using the average height in E.
    ''' </summary>
    Public Sub InputBoGangTo(chn As Integer, i As Integer, Befor_H As Double, After_H As Double, Station_Len As Double, Grid_Len As Double, Area As Double)
        Dim SF As String
        With theExcel.Worksheets(chn)
            .Cells(i + 9, 2).Value = i
            .Cells(i + 9, 3).Value = Befor_H
            .Cells(i + 9, 4).Value = After_H
            .Cells(i + 9, 5).Value = "=ROUND((C" & Microsoft.VisualBasic.LTrim(Str(i + 9)) & "+D" & Microsoft.VisualBasic.LTrim(Str(i + 9)) & ")/2,2)"
            .Cells(i + 9, 6).Value = Grid_Len
            .Cells(i + 9, 7).Value = "='면적'!G" & i + 11
            SF = "=ROUND(G" & Microsoft.VisualBasic.LTrim(Str(i + 9)) & "*(F" & Microsoft.VisualBasic.LTrim(Str(i + 9)) & "-0.45-0.3+0.15),2)"
            .Cells(i + 9, 8).Value = SF


        End With

        '자동삽입
        If i + 9 >= 44 Then theExcel.Worksheets(chn).Rows(i + 10).Insert()

    End Sub
#End Region

#Region "석축입력"
    ''' <summary>
    ''' Rows start at station+10 and insertion begins at row 43. The fixed constant expression in
    ''' the formula is scaled by E/0.2 and by the station length in F.
    ''' </summary>
    Public Sub InputSokche(chn As Integer, station_count As Integer, Befor_H As Double, After_H As Double, Station_Len As Double)
        Dim SF As String
        With theExcel.Worksheets(chn)
            .Cells(station_count + 10, 2).Value = station_count
            .Cells(station_count + 10, 3).Value = Befor_H
            .Cells(station_count + 10, 4).Value = After_H
            .Cells(station_count + 10, 5).Value = "=ROUND((C" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & "+D" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & ")/2,2)"
            .Cells(station_count + 10, 6).Value = Station_Len
            SF = "=ROUND((((0.1789+0.1642)/2*0.0903*0.2)+((0.1367+0.1214)/2*0.0903*0.2))" & _
                 "*((E" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & "/0.2)*F" & _
                  Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & "),2)"
            .Cells(station_count + 10, 7).Value = SF
        End With

        '자동삽입
        If station_count + 10 >= 43 Then theExcel.Worksheets(chn).Rows(station_count + 11).Insert()

    End Sub

    ''' <summary>
    ''' G links to '면적'!G at row station+11, and H multiplies it by the factor in cell L5 of this
    ''' sheet.
    ''' </summary>
    Public Sub InputSokche(chn As Integer, station_count As Integer, Befor_H As Double, After_H As Double, Station_Len As Double, Area As Double)

        Dim SF As String
        With theExcel.Worksheets(chn)
            .Cells(station_count + 10, 2).Value = station_count
            .Cells(station_count + 10, 3).Value = Befor_H
            .Cells(station_count + 10, 4).Value = After_H
            .Cells(station_count + 10, 5).Value = "=ROUND((C" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & "+D" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & ")/2,2)"
            .Cells(station_count + 10, 6).Value = Station_Len
            .Cells(station_count + 10, 7).Value = "='면적'!G" & station_count + 11
            ' Here & binds looser than +, so the row is added numerically before text conversion,
            ' and no Str padding appears.
            SF = "=ROUND((G" & station_count + 10 & "*L5),2)"
            .Cells(station_count + 10, 8).Value = SF
        End With

        '자동삽입
        If station_count + 10 >= 43 Then theExcel.Worksheets(chn).Rows(station_count + 11).Insert()

    End Sub

#End Region

#Region "돌쌓기"

    ''' <summary>
    ''' For station 2 this fills row 12: F12 links to '토공,운반'!F8 and G12 to L9. I12 =
    ''' ROUND((E12-F12)*G12*H12,2) uses the height less the linked value, times L9, times the
    ''' station length.
    ''' </summary>
    Public Sub InputDueche(chn As Integer, station_count As Integer, Befor_H As Double, After_H As Double, Station_Len As Double)

        With theExcel.Worksheets(chn)
            .Cells(station_count + 10, 2).Value = station_count
            .Cells(station_count + 10, 3).Value = Befor_H
            .Cells(station_count + 10, 4).Value = After_H
            .Cells(station_count + 10, 5).Value = "=ROUND((C" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & "+D" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & ")/2,2)"
            .Cells(station_count + 10, 6).Value = "='토공,운반'!F" & station_count + 6
            .Cells(station_count + 10, 7).Value = "=L9"
            .Cells(station_count + 10, 8).Value = Station_Len
            .Cells(station_count + 10, 9).Value = "=ROUND((E" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & "-F" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & ")*G" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & "*H" & Microsoft.VisualBasic.LTrim(Str(station_count + 10)) & ",2)"
        End With

        '자동삽입
        If station_count + 10 >= 43 Then theExcel.Worksheets(chn).Rows(station_count + 11).Insert()

    End Sub


#End Region

End Class
