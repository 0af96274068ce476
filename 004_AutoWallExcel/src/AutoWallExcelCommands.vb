Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' 시작 명령: atwexcel writes the quantity workbook (a copy of Forms\data2.xls) of the wall drawn before,
''' from the main window's tables and the calculation results (Module1.Typ/Bel/bl/mx).
''' </summary>
Public Class AutoWallExcelCommands

    <CommandMethod("atwexcel")>
    Public Sub AutoWallExcel()
        Using dlg As New Dialog1
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        End Using
        Dim sdlg As New SaveFileDialog
        sdlg.Filter = "Excel (*.xls)|*.xls"
        sdlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If sdlg.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim wa As New WallArea
        wa.SLS = New SortedList(Of Double, String) : wa.DLS = New SortedList(Of Double, String)
        wa.GLS = New SortedList(Of Double, String) : wa.BHS = New SortedList(Of Double, String)
        wa.WHS = New SortedList(Of Double, String) : wa.GRIDSTAS = New SortedList(Of Double, String)
        wa.GRIDS = New Collection
        ' Wall rows: 0 station, 2 FH, 3 GH, 4 BH, 5 length from the row before (m). A strip per row after the
        ' first, keyed by its end chainage; a row of length 0 (a step) adds no strip.
        Dim tables As clsWallDraw = NewWallDraw()
        Dim chain As New Dictionary(Of String, Double), x As Double = 0
        For i As Integer = 1 To tables.WallDatas.Count
            Dim row As String() = tables.WallDatas(i)
            x += Val(row(5))
            If Not chain.ContainsKey(row(0)) Then chain.Add(row(0), x)
            If Not wa.WHS.ContainsKey(x * 1000) Then wa.WHS.Add(x * 1000, Val(row(2)) - Val(row(4)))
            If i = 1 OrElse Val(row(5)) = 0 Then Continue For
            wa.SLS.Add(x, row(0))
            wa.DLS.Add(x, Val(row(5)))
            wa.GLS.Add(x, Val(row(3)))
            wa.BHS.Add(x, Val(row(4)))
        Next
        ' Grid sections run between the grid table's stations; section n has the results n (levels 1 to mx(n), those the grid layout laid).
        For n As Integer = 1 To tables.GridStns.Count
            Dim stn As String = tables.GridStns(n)
            If Not chain.ContainsKey(stn) Then Exit For
            If Not wa.GRIDSTAS.ContainsKey(chain(stn)) Then wa.GRIDSTAS.Add(chain(stn), stn)
            If n = 1 Then Continue For
            Dim width As Double = chain(stn) - chain(tables.GridStns(n - 1))
            For lvl As Integer = 1 To CInt(mx(n - 1))
                wa.GRIDS.Add(New Object() {n - 1, GridProName(CInt(Typ(n - 1, lvl))), bl(n - 1, lvl) / 1000, Bel(n - 1, lvl) / 1000, width, dHorizentalSpace * 1000})
            Next
        Next
        wa.OutFileName = sdlg.FileName
        wa.Data_Sort()
        wa.Do_Data_Input(iReinforcement)
    End Sub
End Class
