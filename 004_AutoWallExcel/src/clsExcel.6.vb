' Writes one gridline row (station, elevation, distances and a computed formula) into a worksheet
' of the shared Excel workbook, then formats that row.
Imports Acad = Autodesk.AutoCAD.ApplicationServices.Application
Imports AcadDB = Autodesk.AutoCAD.DatabaseServices
Imports AcadGE = Autodesk.AutoCAD.Geometry
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class clsExcel

    ''' <summary>
    ''' Fills row i of worksheet 9. Arguments arrive as l, B, HorDist but land in columns D, F and
    ''' E, so callers must keep that order.
    ''' </summary>
    Public Sub InputGridData(i As Int32, stat As Integer, el As Double, l As Single, B As Single, HorDist As Single)
        With theExcel.Worksheets(9)
            .Cells(i, 2).Value = stat                        'Enter Gridline Stations
            .Cells(i, 3).Value = el                          'Elevations

            .Cells(i, 4).Value = l                           'L Distance
            .Cells(i, 4).NumberFormatLocal = "##,##0.00"
            .Cells(i, 5).Value = HorDist                     'Horizontal Distance
            .Cells(i, 5).NumberFormatLocal = "##,##0.000"
            .Cells(i, 6).Value = B                           'B Distance
            .Cells(i, 6).NumberFormatLocal = "##,##0.00"
            ' D times F divided by E, recalculated by Excel; e.g. L 10, B 3, horizontal 5 gives
            ' 6.00, and zero in E gives a division error.
            .Cells(i, 7).Value = "=(D" & i & "*F" & i & "/E" & i & ")"   'tan phi value
            .Cells(i, 7).NumberFormatLocal = "##,##0.00"
            .Range("A" & i & ":H" & i).Font.Size = 9          'make the font size of the row used
            .Rows(i).RowHeight = 16
            ' Only border index 1 of columns C to G is dotted.
            .Cells(i, 3).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
            .Cells(i, 4).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
            .Cells(i, 5).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
            .Cells(i, 6).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
            .Cells(i, 7).Borders(1).LineStyle = Excel.XlLineStyle.xlDot
        End With
    End Sub

End Class
