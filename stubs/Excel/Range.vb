' Stand-in for Microsoft Excel's COM interop (Microsoft.Office.Interop.Excel): a range of cells as 004's clsExcel
' sets it late-bound (values and formulas, formats, fonts, fills, borders, merging, row insert, sort), handed on
' to the cells of an NPOI sheet.
Imports System.Globalization
Imports NPOI.HSSF.Model
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.Formula
Imports NPOI.SS.Formula.PTG
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace Microsoft.Office.Interop.Excel

    Public Class Range
        Friend ReadOnly Ws As Worksheet
        ' Rows and columns counted from 0, first to last.
        Friend ReadOnly R1, C1, R2, C2 As Integer
        Private ReadOnly wholeRows As Boolean

        Friend Sub New(ws As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, wholeRows As Boolean)
            Me.Ws = ws
            Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
            Me.wholeRows = wholeRows
        End Sub

        Friend Function Cell(r As Integer, c As Integer) As ICell
            Dim row As IRow = If(Ws.Sheet.GetRow(r), Ws.Sheet.CreateRow(r))
            Return If(row.GetCell(c), row.CreateCell(c))
        End Function

        Friend Iterator Function AllCells() As IEnumerable(Of ICell)
            For r As Integer = R1 To R2
                For c As Integer = C1 To C2
                    Yield Cell(r, c)
                Next
            Next
        End Function

        ''' <summary>
        ''' As if typed into every cell: "=..." is a formula (A1 style, sheet names quoted or not), "'..." a label,
        ''' text that reads as a number (invariant, with thousands separators) a number, other text a label.
        ''' </summary>
        Public WriteOnly Property Value As Object
            Set(v As Object)
                For Each c In AllCells()
                    If v Is Nothing OrElse TypeOf v Is DBNull Then
                        c.SetBlank()
                    ElseIf TypeOf v Is String Then
                        Dim s As String = CStr(v)
                        Dim d As Double
                        If s.Length > 1 AndAlso s.StartsWith("=") Then
                            c.SetCellFormula(s.Substring(1))
                        ElseIf s.StartsWith("'") Then
                            c.SetCellValue(s.Substring(1))
                        ElseIf s = "" Then
                            c.SetBlank()
                        ElseIf Double.TryParse(s, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, d) Then
                            c.SetCellValue(d)
                        Else
                            c.SetCellValue(s)
                        End If
                    ElseIf TypeOf v Is Boolean Then
                        c.SetCellValue(CBool(v))
                    Else
                        c.SetCellValue(Convert.ToDouble(v, CultureInfo.InvariantCulture))
                    End If
                Next
            End Set
        End Property

        ''' <summary>Excel's XlHAlign values; 3 (the Excel 4 code for centred) centres too.</summary>
        Public WriteOnly Property HorizontalAlignment As Object
            Set(v As Object)
                Dim a As HorizontalAlignment
                Select Case Convert.ToInt32(v)
                    Case XlHAlign.xlHAlignLeft : a = NPOI.SS.UserModel.HorizontalAlignment.Left
                    Case XlHAlign.xlHAlignRight : a = NPOI.SS.UserModel.HorizontalAlignment.Right
                    Case XlHAlign.xlHAlignCenter, 3 : a = NPOI.SS.UserModel.HorizontalAlignment.Center
                    ' Other XlHAlign values, such as justify or fill, become General alignment
                    ' here, while Excel applies them as given.
                    Case Else : a = NPOI.SS.UserModel.HorizontalAlignment.General
                End Select
                For Each c In AllCells()
                    Ws.Book.Restyle(c, "H" & a, Sub(st) st.Alignment = a)
                Next
            End Set
        End Property

        ''' <summary>Centred (xlVAlignCenter), else bottom.</summary>
        Public WriteOnly Property VerticalAlignment As Object
            Set(v As Object)
                ' So xlVAlignTop (-4160) also gives bottom alignment here, unlike Excel, which
                ' aligns those cells to the top.
                Dim a As VerticalAlignment = If(Convert.ToInt32(v) = XlVAlign.xlVAlignCenter, NPOI.SS.UserModel.VerticalAlignment.Center, NPOI.SS.UserModel.VerticalAlignment.Bottom)
                For Each c In AllCells()
                    Ws.Book.Restyle(c, "V" & a, Sub(st) st.VerticalAlignment = a)
                Next
            End Set
        End Property

        Public WriteOnly Property NumberFormat As Object
            Set(v As Object)
                Dim f As Short = Ws.Book.Book.CreateDataFormat().GetFormat(CStr(v))
                For Each c In AllCells()
                    Ws.Book.Restyle(c, "N" & f, Sub(st) st.DataFormat = f)
                Next
            End Set
        End Property

        ''' <summary>The same as NumberFormat: the patterns the code gives use the invariant separators.</summary>
        Public WriteOnly Property NumberFormatLocal As Object
            Set(v As Object)
                NumberFormat = v
            End Set
        End Property

        ''' <summary>Height of each row of the range, in points.</summary>
        Public WriteOnly Property RowHeight As Object
            Set(v As Object)
                For r As Integer = R1 To R2
                    Dim row As IRow = If(Ws.Sheet.GetRow(r), Ws.Sheet.CreateRow(r))
                    row.HeightInPoints = Convert.ToSingle(v)
                Next
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        ''' <summary>
        ''' 1-4: the left, right, top, bottom edge of every cell (Excel 4's numbering); 7-10: the range's left, top,
        ''' bottom, right edge; 12: the horizontal lines inside it.
        ''' </summary>
        Public ReadOnly Property Borders(Index As Object) As Border
            Get
                Return New Border(Me, Convert.ToInt32(Index))
            End Get
        End Property

        ''' <summary>The outline of the range, continuous unless told, thin unless told.</summary>
        Public Sub BorderAround(Optional LineStyle As Object = Nothing, Optional Weight As Object = Nothing)
            Dim style As BorderStyle = Border.Compose(If(LineStyle Is Nothing, 1, Convert.ToInt32(LineStyle)), If(Weight Is Nothing, 2, Convert.ToInt32(Weight)))
            For Each side In {7, 8, 9, 10}
                For Each e In New Border(Me, side).Edges()
                    Border.SetEdge(Me, e.Item1, e.Item2, style)
                Next
            Next
        End Sub

        ''' <summary>Merges the range into one cell, taking in any merged area it overlaps.</summary>
        Public Sub Merge()
            Dim sh As ISheet = Ws.Sheet
            Dim a As New CellRangeAddress(R1, R2, C1, C2)
            For i As Integer = sh.NumMergedRegions - 1 To 0 Step -1
                Dim m As CellRangeAddress = sh.GetMergedRegion(i)
                If m.Intersects(a) Then
                    a = New CellRangeAddress(Math.Min(a.FirstRow, m.FirstRow), Math.Max(a.LastRow, m.LastRow), Math.Min(a.FirstColumn, m.FirstColumn), Math.Max(a.LastColumn, m.LastColumn))
                    sh.RemoveMergedRegion(i)
                End If
            Next
            ' The other cells of the merged area keep their values here, whereas Excel's Merge
            ' keeps only the upper-left cell's value.
            If a.NumberOfCells > 1 Then sh.AddMergedRegion(a)
        End Sub

        ''' <summary>
        ''' Inserts rows where the range's rows are: the rows below move down (formulas on every sheet follow them,
        ''' as in Excel) and the new rows take the formats of the row above.
        ''' </summary>
        Public Sub Insert()
            Dim sh As ISheet = Ws.Sheet
            Dim n As Integer = R2 - R1 + 1
            ' Whole rows move down here, whatever columns the range covers, whereas Excel's Insert
            ' on part of a row shifts only the cells in the range's columns.
            If R1 <= sh.LastRowNum Then sh.ShiftRows(R1, sh.LastRowNum, n, True, False)
            Dim above As IRow = If(R1 > 0, sh.GetRow(R1 - 1), Nothing)
            If above Is Nothing Then Return
            For r As Integer = R1 To R2
                Dim row As IRow = If(sh.GetRow(r), sh.CreateRow(r))
                row.Height = above.Height
                For Each c As ICell In above
                    row.CreateCell(c.ColumnIndex).CellStyle = c.CellStyle
                Next
            Next
        End Sub

        ''' <summary>
        ''' Sorts the rows of the range ascending by the column of Key1, then Key2 (numbers, then text, then blanks;
        ''' equal rows keep their order). Cells move with their formats; relative row references in moved formulas
        ''' follow the row, as in Excel.
        ''' </summary>
        Public Sub Sort(Optional Key1 As Object = Nothing, Optional Key2 As Object = Nothing)
            Dim book As HSSFWorkbook = Ws.Book.Book
            Dim ev As IFormulaEvaluator = book.GetCreationHelper().CreateFormulaEvaluator()
            Dim keyCols As New List(Of Integer)
            For Each k In {Key1, Key2}
                ' A key given as text is skipped here, though Excel's Sort also takes a range name
                ' for Key1 or Key2.
                If TypeOf k Is Range Then keyCols.Add(DirectCast(k, Range).C1)
            Next
            Dim rows As New List(Of Integer)
            For r As Integer = R1 To R2
                rows.Add(r)
            Next
            Dim keys As New Dictionary(Of Integer, List(Of Tuple(Of Integer, Double, String)))
            For Each r In rows
                keys(r) = keyCols.Select(Function(c) SortKey(Ws.Sheet.GetRow(r)?.GetCell(c), ev)).ToList()
            Next
            Dim sorted As List(Of Integer) = rows.OrderBy(Function(r) r, Comparer(Of Integer).Create(
                Function(x, y)
                    For i As Integer = 0 To keyCols.Count - 1
                        Dim d As Integer = DirectCast(keys(x)(i), IComparable).CompareTo(keys(y)(i))
                        If d <> 0 Then Return d
                    Next
                    Return 0
                End Function)).ToList()

            ' Take every cell of the range out, then put each back in its new row.
            Dim saved As New Dictionary(Of Integer, List(Of Tuple(Of Integer, ICellStyle, Object)))
            For Each r In rows
                Dim list As New List(Of Tuple(Of Integer, ICellStyle, Object))
                For c As Integer = C1 To C2
                    Dim cl As ICell = Ws.Sheet.GetRow(r)?.GetCell(c)
                    If cl Is Nothing Then Continue For
                    Dim content As Object = Nothing
                    Select Case cl.CellType
                        Case CellType.Formula : content = New FormulaText(cl.CellFormula)
                        Case CellType.Numeric : content = cl.NumericCellValue
                        Case CellType.String : content = cl.StringCellValue
                        Case CellType.Boolean : content = cl.BooleanCellValue
                        Case CellType.Error : content = New ErrorCode(cl.ErrorCellValue)
                    End Select
                    list.Add(Tuple.Create(c, cl.CellStyle, content))
                    cl.Row.RemoveCell(cl)
                Next
                saved(r) = list
            Next
            For i As Integer = 0 To rows.Count - 1
                Dim target As Integer = rows(i), source As Integer = sorted(i)
                For Each t In saved(source)
                    Dim cl As ICell = Cell(target, t.Item1)
                    cl.CellStyle = t.Item2
                    Dim content As Object = t.Item3
                    If TypeOf content Is FormulaText Then
                        cl.SetCellFormula(MoveFormula(book, DirectCast(content, FormulaText).Text, target - source))
                    ElseIf TypeOf content Is Double Then
                        cl.SetCellValue(CDbl(content))
                    ElseIf TypeOf content Is String Then
                        cl.SetCellValue(CStr(content))
                    ElseIf TypeOf content Is Boolean Then
                        cl.SetCellValue(CBool(content))
                    ElseIf TypeOf content Is ErrorCode Then
                        cl.SetCellErrorValue(DirectCast(content, ErrorCode).Code)
                    End If
                Next
            Next
        End Sub

        Private Class FormulaText
            Public ReadOnly Text As String
            Public Sub New(t As String)
                Text = t
            End Sub
        End Class

        Private Class ErrorCode
            Public ReadOnly Code As Byte
            Public Sub New(c As Byte)
                Code = c
            End Sub
        End Class

        ' Excel's ascending order: numbers, text (without regard to case), booleans, errors, blanks.
        Private Shared Function SortKey(c As ICell, ev As IFormulaEvaluator) As Tuple(Of Integer, Double, String)
            If c Is Nothing Then Return Tuple.Create(4, 0.0, "")
            Dim t As CellType = c.CellType
            Dim num As Double = 0, str As String = "", bool As Boolean
            If t = CellType.Formula Then
                Dim v As CellValue = ev.Evaluate(c)
                t = v.CellType : num = v.NumberValue : str = v.StringValue : bool = v.BooleanValue
            Else
                If t = CellType.Numeric Then num = c.NumericCellValue
                If t = CellType.String Then str = c.StringCellValue
                If t = CellType.Boolean Then bool = c.BooleanCellValue
            End If
            Select Case t
                Case CellType.Numeric : Return Tuple.Create(0, num, "")
                Case CellType.String : Return If(str = "", Tuple.Create(4, 0.0, ""), Tuple.Create(1, 0.0, str.ToUpperInvariant()))
                Case CellType.Boolean : Return Tuple.Create(2, If(bool, 1.0, 0.0), "")
                Case CellType.Error : Return Tuple.Create(3, 0.0, "")
                Case Else : Return Tuple.Create(4, 0.0, "")
            End Select
        End Function

        ' The formula as it reads after moving its cell by the given rows: relative row references move with it.
        Private Function MoveFormula(book As HSSFWorkbook, f As String, rowsMoved As Integer) As String
            Dim ptgs() As Ptg = HSSFFormulaParser.Parse(f, book, FormulaType.Cell, book.GetSheetIndex(Ws.Sheet))
            For Each p In ptgs
                If TypeOf p Is RefPtgBase Then
                    Dim rp As RefPtgBase = DirectCast(p, RefPtgBase)
                    If rp.IsRowRelative Then rp.Row += rowsMoved
                ElseIf TypeOf p Is AreaPtgBase Then
                    Dim ap As AreaPtgBase = DirectCast(p, AreaPtgBase)
                    If ap.IsFirstRowRelative Then ap.FirstRow += rowsMoved
                    If ap.IsLastRowRelative Then ap.LastRow += rowsMoved
                End If
            Next
            Return HSSFFormulaParser.ToFormulaString(book, ptgs)
        End Function
    End Class

    Public Class Font
        Private ReadOnly rng As Range

        Friend Sub New(rng As Range)
            Me.rng = rng
        End Sub

        Public WriteOnly Property Bold As Object
            Set(v As Object)
                Dim b As Boolean = Convert.ToBoolean(v)
                For Each c In rng.AllCells()
                    rng.Ws.Book.ChangeFont(c, "B" & b, Sub(f) f.IsBold = b)
                Next
            End Set
        End Property

        ''' <summary>In points.</summary>
        Public WriteOnly Property Size As Object
            Set(v As Object)
                Dim s As Double = Convert.ToDouble(v)
                For Each c In rng.AllCells()
                    rng.Ws.Book.ChangeFont(c, "S" & s, Sub(f) f.FontHeightInPoints = s)
                Next
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly rng As Range

        Friend Sub New(rng As Range)
            Me.rng = rng
        End Sub

        ''' <summary>Excel's palette number (1-56) as a solid fill; the .xls palette numbers the same colours from 8.</summary>
        Public WriteOnly Property ColorIndex As Object
            Set(v As Object)
                Dim ci As Integer = Convert.ToInt32(v)
                For Each c In rng.AllCells()
                    rng.Ws.Book.Restyle(c, "F" & ci,
                        Sub(st)
                            If ci >= 1 AndAlso ci <= 56 Then
                                st.FillForegroundColor = CShort(ci + 7)
                                st.FillPattern = FillPattern.SolidForeground
                            Else
                                st.FillPattern = FillPattern.NoFill
                            End If
                        End Sub)
                Next
            End Set
        End Property
    End Class

    ''' <summary>One kind of border line of a range (see <see cref="Range.Borders"/>).</summary>
    Public Class Border
        Private ReadOnly rng As Range
        Private ReadOnly index As Integer

        Friend Sub New(rng As Range, index As Integer)
            Me.rng = rng
            Me.index = index
        End Sub

        ''' <summary>XlLineStyle: continuous (1), dot, dash, double, none (-4142); the weight each line has stays.</summary>
        Public WriteOnly Property LineStyle As Object
            Set(v As Object)
                Dim ls As Integer = Convert.ToInt32(v)
                For Each e In Edges()
                    Dim cur = SplitStyle(GetEdge(rng, e.Item1, e.Item2))
                    SetEdge(rng, e.Item1, e.Item2, Compose(ls, cur.Item2))
                Next
            End Set
        End Property

        ''' <summary>XlBorderWeight: hairline (1), thin (2), medium (-4138), thick (4); a missing line becomes continuous.</summary>
        Public WriteOnly Property Weight As Object
            Set(v As Object)
                Dim wt As Integer = Convert.ToInt32(v)
                For Each e In Edges()
                    Dim cur = SplitStyle(GetEdge(rng, e.Item1, e.Item2))
                    SetEdge(rng, e.Item1, e.Item2, Compose(If(cur.Item1 = -4142, 1, cur.Item1), wt))
                Next
            End Set
        End Property

        ' (cell, side) pairs the border index means; sides: 1 left, 2 right, 3 top, 4 bottom.
        Friend Iterator Function Edges() As IEnumerable(Of Tuple(Of ICell, Integer))
            For Each c In rng.AllCells()
                Dim r As Integer = c.RowIndex, col As Integer = c.ColumnIndex
                Dim side As Integer = 0
                ' Indexes not matched here, such as xlInsideVertical (11) or the diagonals (5 and
                ' 6), yield no edge and so change no cell, where Excel draws those lines.
                Select Case index
                    Case 1, 2, 3, 4 : side = index
                    Case 7 : If col = rng.C1 Then side = 1
                    Case 10 : If col = rng.C2 Then side = 2
                    Case 8 : If r = rng.R1 Then side = 3
                    Case 9 : If r = rng.R2 Then side = 4
                    Case 12 : If r < rng.R2 Then side = 4
                End Select
                If side <> 0 Then Yield Tuple.Create(c, side)
            Next
        End Function

        Friend Shared Function GetEdge(rng As Range, c As ICell, side As Integer) As BorderStyle
            Select Case side
                Case 1 : Return c.CellStyle.BorderLeft
                Case 2 : Return c.CellStyle.BorderRight
                Case 3 : Return c.CellStyle.BorderTop
                Case Else : Return c.CellStyle.BorderBottom
            End Select
        End Function

        Friend Shared Sub SetEdge(rng As Range, c As ICell, side As Integer, style As BorderStyle)
            rng.Ws.Book.Restyle(c, "E" & side & "|" & style,
                Sub(st)
                    Select Case side
                        Case 1 : st.BorderLeft = style
                        Case 2 : st.BorderRight = style
                        Case 3 : st.BorderTop = style
                        Case Else : st.BorderBottom = style
                    End Select
                End Sub)
        End Sub

        ' A line as Excel's (LineStyle, Weight) pair and back.
        Friend Shared Function SplitStyle(b As BorderStyle) As Tuple(Of Integer, Integer)
            Select Case b
                Case BorderStyle.None : Return Tuple.Create(-4142, 2)
                Case BorderStyle.Hair : Return Tuple.Create(1, 1)
                Case BorderStyle.Medium : Return Tuple.Create(1, -4138)
                Case BorderStyle.Thick : Return Tuple.Create(1, 4)
                Case BorderStyle.Dotted : Return Tuple.Create(-4118, 2)
                Case BorderStyle.Dashed : Return Tuple.Create(-4115, 2)
                Case BorderStyle.MediumDashed : Return Tuple.Create(-4115, -4138)
                Case BorderStyle.Double : Return Tuple.Create(-4119, 2)
                Case Else : Return Tuple.Create(1, 2)
            End Select
        End Function

        Friend Shared Function Compose(ls As Integer, wt As Integer) As BorderStyle
            ' Line styles not matched here, such as xlDashDot (4), fall through to a continuous
            ' line of the given weight, where Excel draws them dash-dotted.
            Select Case ls
                Case -4142 : Return BorderStyle.None
                Case -4118 : Return BorderStyle.Dotted
                Case -4115 : Return If(wt = -4138, BorderStyle.MediumDashed, BorderStyle.Dashed)
                Case -4119 : Return BorderStyle.Double
            End Select
            Select Case wt
                Case 1 : Return BorderStyle.Hair
                Case -4138 : Return BorderStyle.Medium
                Case 4 : Return BorderStyle.Thick
                Case Else : Return BorderStyle.Thin
            End Select
        End Function
    End Class

End Namespace
