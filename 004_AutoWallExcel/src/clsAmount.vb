' Turns quantities taken from the active AutoCAD drawing into a quantity workbook through the
' clsExcel helper in XL. Data_Sort has to run first. It converts the brick sizes to metres, builds
' and orders the GRID table and pairs WHS values into STA. Do_Data_Input then opens the workbook
' template, reads the DFLAG texts if GRDLS is still empty, and calls the sheet writers in a fixed
' order before saving. The writers share one station index: position i in SLS, DLS, GLS, BHS and
' STA is station i+1, and GRID column 0 holds that same 1-based number.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors

Partial Public Class clsAmount
    Public inFileName As String
    Public OutFileName As String
    Public GRIDS As Collection
    Public SLS As SortedList(Of Double, String)
    Public DLS As SortedList(Of Double, String)
    Public GLS As SortedList(Of Double, String)
    Public BHS As SortedList(Of Double, String)
    Public THS As SortedList(Of Double, String)
    Public GRDLS As SortedList(Of Double, String)
    Public GRIDSTAS As SortedList(Of Double, String)
    Public VARS As SortedList(Of Double, String)
    Public NOS As SortedList(Of Double, String)
    Public STS As SortedList(Of Double, String)
    Public WHS As SortedList(Of Double, String)
    Dim SLSort As SortedList(Of Double, Double)
    ''' <summary>
    ''' One row per GRIDS entry, filled by Data_Sort: column 0 is the station number, column 1 a
    ''' name string, and columns 2 to 4 numeric values, all taken through Val except the name.
    ''' </summary>
    Public GRID(,) As Object
    Public WH(,) As Object
    Public SL(,) As Object
    Public DL(,) As Object
    Public GL(,) As Object
    Public BH(,) As Object
    Public GRDL(,) As Object
    ''' <summary>
    ''' Sized by Data_Sort to SLS.Count + 1 slots; each holds the pair of WHS values used as a
    ''' station's left and right top by excelSokche and excelBogangto.
    ''' </summary>
    Public STA() As STATION
    Public BRH As Double
    Public BRW As Double
    Public CBRH As Double
    Public CBRW As Double
    Public BRICKAREA As Double
    ''' <summary>
    ''' In metres, taken from item 5 of the first GRIDS entry; 0 means no spacing, and
    ''' excelGridInput then writes neither the extra headers nor a spacing value per row.
    ''' </summary>
    Public HorDist As Single = 0
    Dim MaxGridStaion As Integer = 0
    Private Function PlineGeomExtents(pPoly As Polyline) As Extents3d
        Return pPoly.GeometricExtents
    End Function

    Dim GridStations As SortedList(Of Integer, Object) = New SortedList(Of Integer, Object)
    Private STAIRS As SortedList(Of Integer, Integer)
    Private BORINGS As SortedList(Of Double, Collection)
    ''' <summary>
    ''' Set to Nothing at the end of Do_Data_Input, so that method can run only once per instance.
    ''' </summary>
    Public XL As clsExcel = New clsExcel

    ''' <summary>
    ''' Collects every visible, non-blank single-line text on layer DFLAG into GRDLS, keyed by its X
    ''' position. It returns 0 when the select-all prompt fails and 1 otherwise.
    ''' </summary>
    Public Function Read_DFLAG()
        GRDLS = New SortedList(Of Double, String)
        Dim txt As String
        Dim objID As ObjectId
        Dim acSSet As SelectionSet
        Dim objIds() As ObjectId
        Dim tr As Transaction
        Dim db As Database
        Dim acEnt As Entity
        Dim txtObj As DBText
        Dim temp() As Object


        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim acSSPrompt As PromptSelectionResult
        acSSPrompt = ed.SelectAll()
        ' If the prompt status is OK, objects were selected
        If acSSPrompt.Status <> PromptStatus.OK Then
            ' Nothing is selected, so GRDLS stays as the first line of the method left it: new and
            ' empty.
            Return 0
        End If
        acSSet = acSSPrompt.Value
        objIds = acSSet.GetObjectIds()

        db = Application.DocumentManager.MdiActiveDocument.Database
        Dim acTrans As TransactionManager = db.TransactionManager
        tr = acTrans.StartTransaction()

        Try
            temp = New Object(1) {}
            For Each objID In objIds
                acEnt = tr.GetObject(objID, OpenMode.ForRead)
                ' Compares the runtime type name, so MText and other text types are passed over.
                If acEnt.GetType().Name.ToString() = "DBText" Then
                    txtObj = acEnt
                    If txtObj.Visible And UCase(txtObj.Layer) = "DFLAG" Then '층고,L.G
                        If Len(Trim(txtObj.TextString)) > 0 Then


                            ' Left-aligned text has an alignment point of 0, so the insertion
                            ' point's X is used instead.
                            temp(0) = txtObj.AlignmentPoint.X
                            If temp(0) = 0 Then
                                temp(0) = txtObj.Position.Coordinate(0)
                            End If
                            txt = Trim(txtObj.TextString)
                            ' Drops the first two characters and the last one. A 6-character
                            ' string keeps characters 2 to 4. Text of 1 or 2 characters makes
                            ' Substring throw.
                            temp(1) = txt.Substring(2, txt.Length - 3)
                            ' SortedList.Add throws when a second text has the same X. The Catch
                            ' then stops the whole scan, and the texts after it are not read.
                            GRDLS.Add(temp(0), temp(1))
                        End If
                    End If
                End If

            Next
        Catch ex As System.Exception
            ' Any failure is only shown in a box; the transaction is disposed without commit,
            ' which is enough because everything was opened for read.
            MsgBox(ex.Message)
        Finally
            tr.Dispose()
        End Try
        ' Also reached after an exception, so 1 does not mean every text was read.
        Return 1

    End Function
    ''' <summary>
    ''' exceltype is not read here. The template is fixed under the user's Documents folder, and
    ''' brick sizes are copied into XL before any sheet is written.
    ''' </summary>
    Public Sub Do_Data_Input(exceltype As Integer)
        XL.InFileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Brivevel\AutoWall\Forms\data2.xls"
        XL.OutFileName = OutFileName
        XL.excelSetup()
        XL.BRW = BRW
        XL.BRH = BRH
        XL.CBRW = CBRW
        XL.CBRH = CBRH
        ' Reads the DFLAG texts only when GRDLS is empty, so a list filled earlier is kept as is.
        If GRDLS Is Nothing OrElse GRDLS.Count = 0 Then
            Read_DFLAG()
        End If
        ' The writers run in this order and XL.excelSave runs after all of them; excelSokche and
        ' excelBogangto read STA, so Data_Sort must have run before this method.
        excelH_Input()
        excelBogangto()
        excelSokche()
        excelGridInput()
        excelTogong()
        XL.excelSave()
        XL = Nothing
    End Sub
    ''' <summary>
    ''' Lists the GRID rows on sheet 9, grouped by name, with names ordered by length and then by
    ''' first appearance in GRID. Within each name, rows go in station order.
    ''' </summary>
    Sub excelGridInput()
        Dim GRIDS As Collection
        Dim GridSizes As Collection
        If HorDist > 0 Then
            XL.inputText("보강재", 4, 5, "수평간격", False, Excel.XlHAlign.xlHAlignCenter)
            XL.inputText("집계표", 18, 3, "m", False, Excel.XlHAlign.xlHAlignCenter)

        End If
        GRIDS = New Collection
        GridSizes = New Collection
        Dim line0 As String
        Dim startp As Integer
        Dim RowN As Integer


        ' Names are collected only where column 1 changes from one row to the next, so GRID must
        ' already hold each name in one run, as Data_Sort's ordering leaves it; startp ends as the
        ' shortest name length.
        line0 = GRID(0, 1)
        startp = line0.Length
        GRIDS.Add(line0)
        For I = 0 To GRID.GetUpperBound(0)
            If line0 <> GRID(I, 1) Then
                line0 = GRID(I, 1)
                GRIDS.Add(line0)
                If startp > line0.Length Then
                    startp = line0.Length
                End If
            End If
        Next
        ' GridSizes is not cleared between passes, so each pass appends the names of length
        ' startp. For names G1, G10, G2: startp is 2 and the first pass adds G1 and G2; startp
        ' becomes 3 and the second pass adds G10, so the order is G1, G2, G10.
        Do

            For Each line In GRIDS
                line0 = line
                If line0.Length = startp Then
                    GridSizes.Add(line0)
                End If
            Next
            If GRIDS.Count <> GridSizes.Count Then
                startp = startp + 1
            Else
                Exit Do
            End If
        Loop

        RowN = 4
        Dim RowS As Integer = RowN
        For Each line In GridSizes
            line0 = line
            Dim I As Integer = 0
            ' The name goes on row RowN+1, and the group's first data row is written to that same
            ' row number.
            XL.inputText(9, RowN + 1, 1, line0, True, Excel.XlHAlign.xlHAlignCenter)
            For j = 0 To SLS.Count - 1
                Dim D1 As Single = 0
                For k = 0 To GRID.GetUpperBound(0)
                    ' Station j+1 is matched against GRID column 0 and the name against column 1;
                    ' columns 2 and 3 are passed in swapped order.
                    If (j + 1 = GRID(k, 0)) And line0 = GRID(k, 1) Then
                        RowN = RowN + 1
                        I = I + 1
                        If HorDist = 0 Then
                            XL.InputGridData(RowN, GRID(k, 0), GRID(k, 3), GRID(k, 2), GRID(k, 4), "")
                        Else
                            XL.InputGridData(RowN, GRID(k, 0), GRID(k, 3), GRID(k, 2), GRID(k, 4), HorDist)
                        End If

                    End If
                Next
            Next
            ' Only a name with at least one written row gets sorted and a blank separator row, and
            ' RowS moves to the next group's first row.
            If I > 0 Then
                XL.GridSort(RowS, RowN - 1, line0)
                RowN = RowN + 1
                RowS = RowN
            End If
        Next
        XL.SetupGrid(RowN)

    End Sub
    Sub excelH_Input()
        ' Returns at once, so the call in Do_Data_Input writes nothing.
        Exit Sub

    End Sub
    ''' <summary>
    ''' Gets the brick sizes, builds GRID from the GRIDS collection and orders it, then fills STA
    ''' from WHS.
    ''' </summary>
    Sub Data_Sort()
        Dim K As Integer

        Read_BrickSize("블럭", BRW, BRH)
        Read_BrickSize("마감", CBRW, CBRH)
        ' Read_BrickSize leaves the width alone when a layer has no polylines, so a 0 width here
        ' means the first layer had none and the second layer name is tried.
        If BRW = 0 Then
            Read_BrickSize("BRICK", BRW, BRH)
        End If
        If CBRW = 0 Then
            Read_BrickSize("CAP", CBRW, CBRH)
        End If
        ' Sizes come from the drawing in mm and are kept in metres from here on. Running this
        ' method again would divide them again.
        BRW = BRW / 1000
        BRH = BRH / 1000
        CBRW = CBRW / 1000
        CBRH = CBRH / 1000
        If GRIDS.Count > 0 Then
            ReDim GRID(GRIDS.Count - 1, 4)
            ' GRIDS is a 1-based Collection and each entry is indexable from 0; item 5 of the
            ' first entry sets HorDist for all rows.
            If Val(GRIDS(1)(5)) > 0 Then
                HorDist = Val(GRIDS(1)(5)) / 1000
            End If
            For I = 1 To GRIDS.Count
                Dim GR = GRIDS(I)
                GRID(I - 1, 0) = Val(GR(0))
                GRID(I - 1, 1) = GR(1)
                GRID(I - 1, 2) = Val(GR(2))
                GRID(I - 1, 3) = Val(GR(3))
                GRID(I - 1, 4) = Val(GR(4))
            Next
            QuickSort.dhQuickSortGridX(GRID, -2, -2)
            Dim GARST As Integer
            Dim STP As Integer
            Dim STE As Integer
            Dim GED As Integer
            Dim GLAST As Integer
            GED = GRID(0, 0)
            GLAST = GRID(GRID.GetUpperBound(0), 0)
            GARST = GED
            STP = 0
            ' Walks rows in the order the first sort left them and cuts a block each time column 0
            ' rises above the last value seen. Each finished block and the final one are sorted
            ' with dhQuickSortGridH, which assumes column 0 is already ascending.
            For I = 0 To GRID.GetUpperBound(0)
                If GARST < GRID(I, 0) Then
                    GARST = GRID(I, 0)
                    STE = I - 1
                    QuickSort.dhQuickSortGridH(GRID, STP, STE)
                    STP = I
                End If
            Next
            QuickSort.dhQuickSortGridH(GRID, STP, GRID.GetUpperBound(0))
            QuickSort.dhQuickSortGridT(GRID, -2, -2)
            STP = 0
            Dim gridY As String
            gridY = GRID(0, 1)
            ' Same block cutting, this time on runs of equal names in column 1, each run sorted
            ' with dhQuickSortGridX.
            For I = 0 To GRID.GetUpperBound(0)
                If gridY <> GRID(I, 1) Then
                    gridY = GRID(I, 1)
                    STE = I - 1
                    QuickSort.dhQuickSortGridX(GRID, STP, STE)
                    STP = I
                End If
            Next
            QuickSort.dhQuickSortGridX(GRID, STP, GRID.GetUpperBound(0))
        End If
        ' K and I1 start at 0. The loop stops after K passes SLS.Count, or when an index runs past
        ' the end of WHS. That throws and the empty Catch ends it, leaving later STA slots at
        ' their defaults.
        ReDim STA(SLS.Count)
        Dim I1 As Integer
        Try
            Do
                ' For WHS keys 0, 1000, 1100, 2000, station 0 gets values 0 and 1. At I1=1 the gap
                ' to 1100 is only 100, so I1 moves to 2 and station 1 gets values 2 and 3. Gaps
                ' over 500 make stations share an end value instead.
                If WHS.Keys(I1 + 1) - WHS.Keys(I1) > 500 Then ' 서로떨어진 기초때문에 연결된 벽을 고려
                Else
                    I1 = I1 + 1
                End If
                STA(K).LeftTOP = WHS.Values(I1)
                STA(K).RightTOP = WHS.Values(I1 + 1)
                K = K + 1
                I1 = I1 + 1
                If K > SLS.Count Then Exit Do
            Loop
        Catch

        End Try
    End Sub


    ''' <summary>
    ''' Writes the earthwork sheet, the one passed as col (7). Stations are laid out in blocks of 12
    ''' columns, with a new block starting at stations 1, 13, 25 and 37. Station 49 and later match
    ''' no branch and are not written.
    ''' </summary>
    Sub excelTogong()


        Dim colL As String
        Dim colR As String
        Dim colT As String

        Dim col As Integer = 7
        Dim TogongH As Single = 1
        Dim row As Integer
        Dim rowL As Integer
        row = 6
        For i = 0 To SLS.Count - 1
            ' GLS and BHS hold strings; CDec converts each before the difference is taken for
            ' station i+1.
            TogongH = CDec(GLS.Values(i)) - CDec(BHS.Values(i))
            XL.InputToGongD(col, i + 1, TogongH)
            row = row + 1
        Next
        rowL = SLS.Count
        XL.inputText(col, row + 3, 1, "토 공", True, Excel.XlHAlign.xlHAlignCenter)

        XL.inputText(col, row + 3, 16, "a : 기초터파기 상단 길이", False, Excel.XlHAlign.xlHAlignLeft)
        XL.inputText(col, row + 4, 16, "b : 근입 + 기초높이", False, Excel.XlHAlign.xlHAlignLeft)
        XL.inputText(col, row + 5, 16, "c : 기초폭", False, Excel.XlHAlign.xlHAlignLeft)
        XL.inputText(col, row + 6, 16, "d :", False, Excel.XlHAlign.xlHAlignLeft)
        XL.inputText(col, row + 7, 16, "e : 근입", False, Excel.XlHAlign.xlHAlignLeft)

        ' Station i goes to slot i minus 12 times its block number, so station 14 is slot 2 of the
        ' second block. The first block starts 2 rows down and each later block 8 rows below the
        ' previous one.
        For i = 1 To SLS.Count
            If i = 1 Then
                row = row + 2
                XL.InputToGongS(col, row)
                XL.InputToGongT(col, row, i, i)
                XL.SetupColor(col, "B", row, "O", row, 36)
            ElseIf i = 13 Then
                row = row + 8
                XL.InputToGongS(col, row)
                XL.InputToGongT(col, row, i - 12, i)
                XL.SetupColor(col, "B", row, "O", row, 36)
            ElseIf i = 25 Then
                row = row + 8
                XL.InputToGongS(col, row)
                XL.InputToGongT(col, row, i - 24, i)
                XL.SetupColor(col, "B", row, "O", row, 36)
            ElseIf i = 37 Then
                row = row + 8
                XL.InputToGongS(col, row)
                XL.InputToGongT(col, row, i - 36, i)
                XL.SetupColor(col, "B", row, "O", row, 36)
            ElseIf 1 < i And i < 13 Then
                XL.InputToGongT(col, row, i, i)
            ElseIf 13 < i And i < 25 Then
                XL.InputToGongT(col, row, i - 12, i)
            ElseIf 25 < i And i < 37 Then
                XL.InputToGongT(col, row, i - 24, i)
            ElseIf 37 < i And i < 49 Then
                XL.InputToGongT(col, row, i - 36, i)
            End If

        Next
        row = row + 11
        XL.inputText(col, row - 1, 1, "1.터 파 기", True, Excel.XlHAlign.xlHAlignLeft)
        XL.inputText(col, row, 16, "'= ( ⓐ+ⓒ ) / 2 * ⓑ,", False, Excel.XlHAlign.xlHAlignLeft)
        XL.inputText(col, row + 1, 16, "'= ⓓ * ⓔ", False, Excel.XlHAlign.xlHAlignLeft)
        ' colL gathers a SUM over columns C to N of each block's total row. With row 40, the first
        ' block adds =SUM(C42:N42); the next block, 3 rows lower, appends +SUM(C45:N45).
        For i = 1 To SLS.Count
            If i = 1 Then
                터파기(col, row)
                XL.InputTe(col, rowL, i, row, i)
                XL.SetupColor(col, "C", row + 2, "O", row + 2, 35)
                colL = "=SUM(C" & row + 2 & ":N" & row + 2 & ")"
            ElseIf i = 13 Then
                row = row + 3
                rowL = rowL + 8
                터파기(col, row)
                XL.InputTe(col, rowL, i - 12, row, i)
                XL.SetupColor(col, "C", row + 2, "O", row + 2, 35)
                colL = colL & "+SUM(C" & row + 2 & ":N" & row + 2 & ")"
            ElseIf i = 25 Then
                row = row + 3
                rowL = rowL + 8
                터파기(col, row)
                XL.InputTe(col, rowL, i - 24, row, i)
                XL.SetupColor(col, "C", row + 2, "O", row + 2, 35)
                colL = colL & "+SUM(C" & row + 2 & ":N" & row + 2 & ")"
            ElseIf i = 37 Then
                row = row + 3
                rowL = rowL + 8
                터파기(col, row)
                XL.InputTe(col, rowL, i - 36, row, i)
                XL.SetupColor(col, "C", row + 2, "O", row + 2, 35)
                colL = colL & "+SUM(C" & row + 2 & ":N" & row + 2 & ")"
            ElseIf 1 < i And i < 13 Then
                XL.InputTe(col, rowL, i, row, i)
            ElseIf 13 < i And i < 25 Then
                XL.InputTe(col, rowL, i - 12, row, i)
            ElseIf 25 < i And i < 37 Then
                XL.InputTe(col, rowL, i - 24, row, i)
            ElseIf 37 < i And i < 49 Then
                XL.InputTe(col, rowL, i - 36, row, i)
            End If
        Next

        row = row + 5
        XL.inputText(col, row - 1, 1, "2.되메우기", True, Excel.XlHAlign.xlHAlignLeft)
        XL.inputText(col, row, 16, "'= {((0.2*1+0.2)+", False, Excel.XlHAlign.xlHAlignGeneral)
        XL.inputText(col, row + 1, 16, "(ⓔ*1+(0.2*1)+0.2))/2｝*ⓔ", False, Excel.XlHAlign.xlHAlignGeneral)
        ' rowL restarts for each section and grows by 8 per block, the same spacing as the blocks
        ' written above.
        rowL = SLS.Count + 7

        For i = 1 To SLS.Count
            If i = 1 Then
                XL.inputText(col, row, 2, "앞쪽", False, Excel.XlHAlign.xlHAlignGeneral)
                XL.InputDe(col, rowL, i, row, i)
                colR = "=SUM(C" & row & ":N" & row & ")"
            ElseIf i = 13 Then
                row = row + 1
                rowL = rowL + 8
                XL.inputText(col, row, 2, "앞쪽", False, Excel.XlHAlign.xlHAlignGeneral)
                XL.InputDe(col, rowL, i - 12, row, i)
                colR = colR & "+SUM(C" & row & ":N" & row & ")"
            ElseIf i = 25 Then
                row = row + 1
                rowL = rowL + 8
                XL.inputText(col, row, 2, "앞쪽", False, Excel.XlHAlign.xlHAlignGeneral)
                XL.InputDe(col, rowL, i - 24, row, i)
                colR = colR & "+SUM(C" & row & ":N" & row & ")"
            ElseIf i = 37 Then
                row = row + 1
                rowL = rowL + 8
                XL.inputText(col, row, 2, "앞쪽", False, Excel.XlHAlign.xlHAlignGeneral)
                XL.InputDe(col, rowL, i - 36, row, i)
                colR = colR & "+SUM(C" & row & ":N" & row & ")"
            ElseIf 1 < i And i < 13 Then
                XL.InputDe(col, rowL, i, row, i)
            ElseIf 13 < i And i < 25 Then
                XL.InputDe(col, rowL, i - 12, row, i)
            ElseIf 25 < i And i < 37 Then
                XL.InputDe(col, rowL, i - 24, row, i)
            ElseIf 37 < i And i < 49 Then
                XL.InputDe(col, rowL, i - 36, row, i)
            End If
        Next

        row = row + 3
        XL.inputText(col, row - 1, 1, "3.잔    토", True, Excel.XlHAlign.xlHAlignLeft)
        rowL = SLS.Count + 7
        ' Each block takes 4 rows here, with its sum on the fourth; colT collects those sums the
        ' same way colL does.
        For i = 1 To SLS.Count
            If i = 1 Then
                XL.InputJantoHeadText(col, row)
                XL.InputJanTo(col, rowL, i, row, i)
                XL.SetupColor(col, "C", row + 3, "O", row + 3, 35)
                colT = "=SUM(C" & row + 3 & ":N" & row + 3 & ")"
            ElseIf i = 13 Then
                row = row + 4
                rowL = rowL + 8
                XL.InputJantoHeadText(col, row)
                XL.InputJanTo(col, rowL, i - 12, row, i)
                XL.SetupColor(col, "C", row + 3, "O", row + 3, 35)
                colT = colT & "+SUM(C" & row + 3 & ":N" & row + 3 & ")"
            ElseIf i = 25 Then
                row = row + 4
                rowL = rowL + 8
                XL.InputJantoHeadText(col, row)
                XL.InputJanTo(col, rowL, i - 24, row, i)
                XL.SetupColor(col, "C", row + 3, "O", row + 3, 35)
                colT = colT & "+SUM(C" & row + 3 & ":N" & row + 3 & ")"
            ElseIf i = 37 Then
                row = row + 4
                rowL = rowL + 8
                XL.InputJantoHeadText(col, row)
                XL.InputJanTo(col, rowL, i - 36, row, i)
                XL.SetupColor(col, "C", row + 3, "O", row + 3, 35)
                colT = colT & "+SUM(C" & row + 3 & ":N" & row + 3 & ")"
            ElseIf 1 < i And i < 13 Then
                XL.InputJanTo(col, rowL, i, row, i)
            ElseIf 13 < i And i < 25 Then
                XL.InputJanTo(col, rowL, i - 12, row, i)
            ElseIf 25 < i And i < 37 Then
                XL.InputJanTo(col, rowL, i - 24, row, i)
            ElseIf 37 < i And i < 49 Then
                XL.InputJanTo(col, rowL, i - 36, row, i)
            End If
        Next

        row = row + 6
        XL.inputText(col, row - 1, 1, "4.합    계", True, Excel.XlHAlign.xlHAlignLeft)
        ' The three formula strings land on column 8, one row each; if SLS is empty they were
        ' never assigned.
        XL.inputText(col, row, 8, colL, False, Excel.XlHAlign.xlHAlignRight)
        XL.inputText(col, row + 1, 8, colR, False, Excel.XlHAlign.xlHAlignRight)
        XL.inputText(col, row + 2, 8, colT, False, Excel.XlHAlign.xlHAlignRight)
        XL.TogongSum(col, row)
        row = row + 5
        XL.inputText(col, row, 1, "운     반", True, Excel.XlHAlign.xlHAlignLeft)
        XL.TogongMove(col, row)
        XL.SetupTogong(row + 10)
        Exit Sub

    End Sub
    ''' <summary>
    ''' Writes the three row labels of one excavation block, at rowi to rowi+2 in column 2 of sheet
    ''' chn.
    ''' </summary>
    Sub 터파기(chn As Integer, rowi As Integer)

        XL.inputText(chn, rowi, 2, "1번:", False, Excel.XlHAlign.xlHAlignLeft)
        XL.inputText(chn, rowi + 1, 2, "2번:", False, Excel.XlHAlign.xlHAlignLeft)
        XL.inputText(chn, rowi + 2, 2, "계", False, Excel.XlHAlign.xlHAlignLeft)

    End Sub

    ''' <summary>
    ''' Writes one row per DLS entry to sheets 5 and 6, using the station's STA pair and depth. It
    ''' then links two cells of sheet 2 to fixed totals on the two named sheets. STA must have at
    ''' least DLS.Count slots.
    ''' </summary>
    Sub excelSokche()


        Dim OE As Double
        Dim OS As Double
        Dim Col As Integer = 5
        Dim Dep As Double

        For I = 0 To DLS.Count - 1
            OS = STA(I).LeftTOP
            OE = STA(I).RightTOP
            Dep = DLS.Values(I)
            XL.InputSokche(Col, I + 1, OS, OE, Dep)
            XL.InputDueche(Col + 1, I + 1, OS, OE, Dep)
        Next
        XL.inputText(2, 15, 4, "=속채움잡석!I45", False, Excel.XlHAlign.xlHAlignRight)
        XL.inputText(2, 16, 4, "=뒷채움잡석!J45", False, Excel.XlHAlign.xlHAlignRight)
    End Sub
    ''' <summary>
    ''' For each station, finds the grid interval holding its SLS key and averages column 2 of the
    ''' GRID rows with that interval's number, then writes both ends, depth and average to sheet 8.
    ''' </summary>
    Sub excelBogangto()

        Dim col As Integer = 8
        Dim LastGrid As Integer = 1
        Dim TD As Double
        Dim MinCount As Integer
        Dim i11 As Integer
        Try
            For i1 = 0 To SLS.Count - 1
                MinCount = 0
                TD = 0
                Dim DepTH As Double = DLS.Values(i1)
                For i = 1 To GRIDSTAS.Keys.Count - 1
                    ' With GRIDSTAS keys 0, 50, 120 and a station key of 80, the match is i=2. A
                    ' key outside every interval keeps the previous LastGrid, which starts as 1.
                    If GRIDSTAS.Keys(i - 1) < CDec(SLS.Keys(i1)) And CDec(SLS.Keys(i1)) <= GRIDSTAS.Keys(i) Then
                        LastGrid = i
                        Exit For
                    End If
                Next
                ' With no matching rows MinCount stays 0 and TD is written as 0.
                For i11 = 0 To UBound(GRID, 1)
                    If LastGrid = GRID(i11, 0) Then
                        TD = TD + GRID(i11, 2)
                        MinCount = MinCount + 1
                    End If
                Next
                If MinCount > 0 Then
                    TD = TD / MinCount
                End If
                XL.InputBoGangTo(col, i1 + 1, STA(i1).LeftTOP, STA(i1).RightTOP, DepTH, TD)
            Next
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message.ToString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Brick width and height in drawing units (mm) from the polylines on the layer, one per brick: the size
    ''' most of them have, so that cut bricks do not count. W and H are left as they are when the layer has none.
    ''' </summary>
    Public Sub Read_BrickSize(ByVal sLayerName As String, ByRef W As Double, ByRef H As Double)
        ' Returning early on no selection is what leaves W and H untouched.
        Dim ss As PromptSelectionResult = ezLib.SelectSet.GetEntitysAll("LWPOLYLINE,POLYLINE", sLayerName, -1)
        If ss Is Nothing OrElse ss.Status <> PromptStatus.OK Then Exit Sub
        ' Each size found (width, height) and how many bricks have it.
        Dim ws As New List(Of Double), hs As New List(Of Double), counts As New List(Of Integer)
        Dim tr As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction()
        Try
            For Each objID As ObjectId In ss.Value.GetObjectIds()
                Dim ext As Extents3d = CType(tr.GetObject(objID, OpenMode.ForRead), Entity).GeometricExtents
                ' Rounding to 0.1 mm lets bricks whose extents differ only by drawing noise count
                ' as the same size.
                Dim bw As Double = Math.Round(ext.MaxPoint.X - ext.MinPoint.X, 1)
                Dim bh As Double = Math.Round(ext.MaxPoint.Y - ext.MinPoint.Y, 1)
                Dim k As Integer = 0
                ' Linear search over the sizes found so far; k equal to ws.Count means a new size,
                ' which starts with a count of 0 before the increment below.
                While k < ws.Count AndAlso Not (ws(k) = bw AndAlso hs(k) = bh)
                    k += 1
                End While
                If k = ws.Count Then
                    ws.Add(bw)
                    hs.Add(bh)
                    counts.Add(0)
                End If
                counts(k) += 1
            Next
        Finally
            tr.Dispose()
        End Try
        If ws.Count = 0 Then Exit Sub
        Dim most As Integer = 0
        ' Strict greater-than keeps the earliest size on a tie; with three 390 x 190 bricks and
        ' one 200 x 190, 390 x 190 wins.
        For k As Integer = 1 To counts.Count - 1
            If counts(k) > counts(most) Then most = k
        Next
        W = ws(most)
        H = hs(most)
    End Sub
End Class
