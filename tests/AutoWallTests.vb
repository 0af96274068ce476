Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports AutoWall
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports FarPoint.Win.Spread
Imports Xunit

''' <summary>
''' The tests drive the main window, its options dialogs and its drawing commands through
''' StandIn.Host. Module1's shared fields and the form's sheets are filled directly, then the
''' results are read back from model space, the sheets or the files written. Because Module1's
''' fields are shared, each test sets every value it depends on rather than relying on what an
''' earlier test left behind.
''' </summary>
Public Class AutoWallTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own random folder under
    ''' the temp path for its calculation, project and report files.
    ''' </summary>
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' Captured before any test swaps in a new Document, so that Dispose can put the user's drawing
    ''' back.
    ''' </summary>
    Private ReadOnly other As Document = Core.Application.DocumentManager.MdiActiveDocument

    Public Sub New()
        StandIn.Host.Load(GetType(frmMainX).Assembly)
    End Sub

    ''' <summary>The drawing jobs draw in a new drawing (WallMain); the other one is put back after.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' WallMain replaces the active document, and Ents reads
        ' HostApplicationServices.WorkingDatabase. Without this restore, the next test would
        ' inherit the last test's drawing.
        Core.Application.DocumentManager.MdiActiveDocument = other
    End Sub

    ''' <summary>A main window as atwmain makes it, shown so that its sheets take typing.</summary>
    Friend Shared Function NewMain() As frmMainX
        ' Assigned to Module1.frmMain so that code reaching the main window through Module1 finds
        ' the same instance the test holds and disposes.
        Module1.frmMain = New frmMainX
        Module1.frmMain.Show()
        Return Module1.frmMain
    End Function

    Friend Shared Function Grid(sp As FpSpread) As DataGridView
        ' Relies on the FpSpread's first child control being a DataGridView. DirectCast throws
        ' InvalidCastException if it is anything else.
        Return DirectCast(sp.Controls(0), DataGridView)
    End Function

    ''' <summary>Types text into a cell as the user does: select, edit, commit.</summary>
    Private Shared Sub TypeCell(sp As FpSpread, row As Integer, col As Integer, text As String)
        Dim g = Grid(sp)
        ' DataGridView's indexer takes (column, row), the reverse of the sheet's (row, column)
        ' calls.
        g.CurrentCell = g(col, row)
        ' BeginEdit(True) selects the whole cell text, so the text set next replaces it rather
        ' than being added to it.
        g.BeginEdit(True)
        g.EditingControl.Text = text
        ' Committing through EndEdit runs the grid's end-edit handlers, which SetText does not.
        ' W12 depends on this: a bare "12" only becomes "NO.12+0.00" when it is typed this way.
        g.EndEdit()
    End Sub

    ''' <summary>Clicks a cell (row -1: its column's header) as the mouse does: down, up and click at its middle.</summary>
    Friend Shared Sub ClickCell(sp As FpSpread, row As Integer, col As Integer, button As MouseButtons)
        ' With row -1, GetCellDisplayRectangle gives the column header's rectangle. The midpoint
        ' uses integer division, so a cell at X 40 and 101 wide is clicked at 40 + 50 = 90.
        Dim g = Grid(sp), r = g.GetCellDisplayRectangle(col, row, False)
        For Each m In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            ' OnMouseDown, OnMouseUp and OnMouseClick are protected, so reflection invokes them.
            ' They are raised in the order a real click raises them, with a click count of 1 and a
            ' wheel delta of 0.
            GetType(DataGridView).GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New MouseEventArgs(button, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)})
        Next
    End Sub

    Private Shared Function Column(s As SheetView, col As Integer, n As Integer) As String()
        ' Returns the text of the first n rows of one column, top to bottom. Empty cells come back
        ' as "", which lets the asserts spot blank rows.
        Return Enumerable.Range(0, n).Select(Function(r) s.GetText(r, col)).ToArray()
    End Function

    ''' <summary>The filled rows of the four sheets, as text.</summary>
    Private Shared Function Tables(f As frmMainX) As String
        Dim text As New Text.StringBuilder
        ' The four sheets are dumped in this order. W1 relies on that order when it skips to the
        ' section rows.
        For Each s In {f.spWall_Sheet1, f.spGrid_Sheet1, f.spCut_Sheet1, f.spWallHeight_Sheet1}
            For r = 0 To s.RowCount - 1
                ' A sheet's dump stops at its first row whose column 0 is empty, so anything below
                ' a gap is left out.
                If s.GetText(r, 0) = "" Then Exit For
                ' Eight columns are written whatever the sheet's width. For example, the wall row
                ' "STA.0+0.00,10,12,11,9,0" comes out with two trailing empty fields: "...,9,0,,".
                text.AppendLine(String.Join(",", Enumerable.Range(0, 8).Select(Function(c) s.GetText(r, c))))
            Next
            ' "END" closes each sheet, the same separator the project files use between their
            ' tables.
            text.AppendLine("END")
        Next
        Return text.ToString()
    End Function

    <Fact>
    Public Sub W0_AtwmainOpensTheMainWindow()
        ' Cleared so that the handler cannot mistake a window left by another test for the one
        ' atwmain creates.
        Module1.frmMain = Nothing
        Dim shown = False
        Using New DialogAnswer(Sub(form)
                                   If form IsNot Module1.frmMain Then Return
                                   shown = True
                                   ' Closing the form ends its display, so Run returns and the
                                   ' test can assert.
                                   form.Close()
                               End Sub)
            StandIn.Host.Run("atwmain")
        End Using
        Assert.True(shown)
        ' The wall sheet has 7 columns and the section sheet has 8, as atwmain builds them.
        Assert.Equal(7, Module1.frmMain.spWall_Sheet1.ColumnCount)
        Assert.Equal(8, Module1.frmMain.spWallHeight_Sheet1.ColumnCount)
    End Sub

    <Fact>
    Public Sub W12_RowsStationsPrefixesAndTheDemoCap()
        Using f = NewMain(), box As New DialogAnswer
            Dim s = f.spWall_Sheet1
            For Each r In {0, 1, 2, 3}
                ' Rows 0 to 3 get NO.0, NO.1, NO.2 and, because 3 Mod 3 = 0, NO.0 again.
                s.SetText(r, 0, "NO." & (r Mod 3) & "+0.00")
            Next
            ClickCell(f.spWall, 1, 0, MouseButtons.Left)
            ' With row 1 clicked, Button7 leaves a blank row at that position and pushes NO.1+0.00
            ' down to row 2.
            f.Button7.PerformClick()
            Assert.Equal({"NO.0+0.00", "", "NO.1+0.00"}, Column(s, 0, 3))
            ' After Button4 the blank row is gone and NO.1+0.00 is back at row 1.
            f.Button4.PerformClick()
            Assert.Equal({"NO.0+0.00", "NO.1+0.00"}, Column(s, 0, 2))
            ' btnCopy fills the grid and cut sheets with the wall stations. The asserts show three
            ' copied rows: the fourth row's repeated NO.0+0.00 is not among them.
            f.btnCopy.PerformClick()
            Assert.Equal({"NO.0+0.00", "NO.1+0.00", "NO.2+0.00", ""}, Column(f.spGrid_Sheet1, 0, 4))
            Assert.Equal({"NO.0+0.00", "NO.1+0.00", "NO.2+0.00", ""}, Column(f.spCut_Sheet1, 0, 4))

            ClickCell(f.spGrid, 1, 0, MouseButtons.Right)
            ' A right click on the grid sheet sets the form's ContextMenuStrip to
            ' ContextMenuStrip1, which is where the menu items below come from.
            Assert.Same(f.ContextMenuStrip1, f.ContextMenuStrip)
            f.삭제ToolStripMenuItem.PerformClick()
            ClickCell(f.spGrid, 1, 0, MouseButtons.Right)
            f.삽입ToolStripMenuItem.PerformClick()
            ' Deleting row 1 and then inserting at row 1 leaves a blank between NO.0 and NO.2.
            Assert.Equal({"NO.0+0.00", "", "NO.2+0.00"}, Column(f.spGrid_Sheet1, 0, 3))
            f.모두삭제ToolStripMenuItem.PerformClick()
            Assert.Equal({"", "", ""}, Column(f.spGrid_Sheet1, 0, 3))
            ' After 모두삭제 emptied the grid sheet, this item refills it from the wall stations,
            ' putting NO.2+0.00 back in row 2.
            f.스테이션복시ToolStripMenuItem.PerformClick()
            Assert.Equal("NO.2+0.00", f.spGrid_Sheet1.GetText(2, 0))
            ClickCell(f.spWall, 0, 0, MouseButtons.Left)
            f.Button6.PerformClick()
            ' Button6 clears the station of the clicked row 0.
            Assert.Equal("", s.GetText(0, 0))

            TypeCell(f.spWall, 0, 0, "12")
            f.rbSTA.Checked = True
            TypeCell(f.spWall, 1, 0, "13")
            f.rbNon.Checked = True
            TypeCell(f.spWall, 2, 0, "14+5")
            ' The prefix option applies to bare numbers: "12" becomes "NO.12+0.00" with the option
            ' as the form starts, "13" becomes "STA.13+0.00" with rbSTA, and rbNon leaves "14+5"
            ' exactly as typed.
            Assert.Equal({"NO.12+0.00", "STA.13+0.00", "14+5"}, Column(s, 0, 3))
            ' A station typed with its prefix keeps it once.
            f.rbSTA.Checked = True
            TypeCell(f.spWall, 1, 0, "STA.13+5")
            Assert.Equal("STA.13+5", s.GetText(1, 0))
            ' Rows 0 to 3 are accepted, but a fifth row is refused: its cell stays empty and the
            ' message box text is recorded.
            TypeCell(f.spWall, 4, 0, "20")
            Assert.Equal("", s.GetText(4, 0))
            Assert.Contains("데모버전은 4구간 이상처리 할 수 없습니다", box.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub W7_OptionsBlockAndGridPresets()
        Dim file = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Brivevel", "AutoWall", "Setting.ini")
        ' The user's Setting.ini is kept (Nothing if there was none) and replaced with an empty
        ' option element. The Finally block restores the saved text or deletes the file.
        Dim saved = If(IO.File.Exists(file), IO.File.ReadAllText(file), Nothing)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "<AutoWallOption/>")
        Try
            Using b As New frmBlock
                b.Show()
                b.spBlock_Sheet1.SetValue(0, 0, False)
                ' Column 0 holds the Type flag. Only row 1 is flagged, which is why the Single at
                ' the assert finds exactly one brick.
                b.spBlock_Sheet1.SetValue(1, 0, True)
                For Each c In {1, 2, 3}
                    b.spBlock_Sheet1.SetText(0, c, "0." & c)
                    ' Row 0 gets 0.1, 0.2, 0.3 and row 1 gets 0.4, 0.5, 0.6, since "0." & (c + 3)
                    ' gives "0.4" to "0.6".
                    b.spBlock_Sheet1.SetText(1, c, "0." & (c + 3))
                Next
                b.spBlock_Sheet1.SetText(1, 4, "표준")
                b.Button1.PerformClick()
            End Using
            Using g As New frmGridProduct
                g.Show()
                g.spGrid_Sheet1.SetText(0, 0, "지오그리드")
                g.spGrid_Sheet1.SetText(0, 1, "GG-30")
                g.spGrid_Sheet1.SetText(0, 6, "GG-150")
                g.Button1.PerformClick()
            End Using
            ' Reads the saved file back: the flagged row's width, height and length must be 0.4,
            ' 0.5 and 0.6.
            Assert.Equal({0.4, 0.5, 0.6}, AutoWallSet.AutoWallOption.LoadFromFile(file).Bricks.Where(Function(k) k.Type).Select(Function(k) {k.Width, k.Height, k.Length}).Single())

            Using o As New frmOption, box As New DialogAnswer
                o.Show()
                o.txtA.Text = ""
                o.OK_Button.PerformClick()
                ' OK with an empty txtA is refused with a message, so the dialog stays open for
                ' the next steps.
                Assert.Contains("블럭사이즈를 입력하세요", box.Texts)
                o.Button4.PerformClick()
                o.ComboBox1.SelectedIndex = 0
                o.ComboBox1.SelectedIndex = 1
                o.ComboBox2.SelectedIndex = 0
                ' optMSEW is what leads to iConWall = 2 in the asserts below.
                o.optMSEW.Checked = True
                o.txtFileDic.Text = folder
                o.OK_Button.PerformClick()
                Assert.Equal(DialogResult.OK, o.DialogResult)
            End Using
            ' The cap sizes match row 0 of the block sheet and the block sizes match row 1.
            Assert.Equal({0.1, 0.2, 0.3, 0.4, 0.5, 0.6}, {Module1.oCBRW, Module1.oCBRH, Module1.oCBRL, Module1.oBRW, Module1.oBRH, Module1.oBRL})
            ' GridProName(0) is skipped. Entries 1 to 6 follow columns 1 to 6 of the product row,
            ' so the empty columns give "".
            Assert.Equal({"GG-30", "", "", "", "", "GG-150"}, Module1.GridProName.Skip(1))
            Assert.Equal(2, Module1.iConWall)
            Assert.Equal(folder, Module1.OptDir)
            Assert.Equal(0.2, Module1.dStone)
        Finally
            If saved Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllText(file, saved)
        End Try
    End Sub

    <Fact>
    Public Sub W13_W14_ProjectFilesOpenSaveAndClose()
        Dim csv = Path.Combine(folder, "wall.csv"), dws = Path.Combine(folder, "wall.dws"), xml = Path.Combine(folder, "wall.xml")
        ' The wall table, an END, the grid table and an END, shared by the csv and dws files. Each
        ' section ends with END, as Tables writes it.
        Dim rows = "STA.0+0.00,10,12,11,9,0" & vbLf & "STA.1+0.00,10.5,12.5,11,9,20" & vbLf & "END" & vbLf & "STA.0+0.00" & vbLf & "END" & vbLf
        ' The csv layout: a set of header lines (block sizes, options, folder, product names, the
        ' description and seven zeros), then the wall and grid tables, then a cut row and a
        ' section row, each followed by END.
        File.WriteAllText(csv, "1" & vbLf & "0.4,0.2,0.3" & vbLf & "0.4,0.1,0.3" & vbLf & "1,10,0.5" & vbLf & "2" & vbLf & folder & vbLf &
            "GG1,GG2,GG3,GG4,GG5" & vbLf & "1200,250,400,250,250,250" & vbLf & "280,120,120" & vbLf & "1,1" & vbLf & "True" & vbLf & "True,False" & vbLf &
            "False" & vbLf & "0" & vbLf & "1,0,1,0,0.3" & vbLf & "0.5" & vbLf & "0.15,0.2" & vbLf & "0.3,2" & vbLf & "0" & vbLf & "False" & vbLf & "1" & vbLf &
            "0" & vbLf & "2" & vbLf & "옹벽 설명" & vbLf & String.Concat(Enumerable.Repeat("0" & vbLf, 7)) & rows &
            "STA.1+0.00" & vbLf & "END" & vbLf & "1,STA.0+0.00,STA.1+0.00,12.5,9,3.5,file1,2" & vbLf & "END" & vbLf)
        ' The "|" marks stand for line breaks. Rows shorter than eight fields are padded with
        ' empty fields by Tables.
        Dim expected = "STA.0+0.00,10,12,11,9,0,,|STA.1+0.00,10.5,12.5,11,9,20,,|END|STA.0+0.00,,,,,,,|END|STA.1+0.00,,,,,,,|END|1,STA.0+0.00,STA.1+0.00,12.5,9,3.5,file1,2|END|".Replace("|", Environment.NewLine)
        ' The DialogAnswer's file argument is the path the open and save dialogs are answered
        ' with.
        Using f = NewMain(), box As New DialogAnswer(file:=csv)
            f.open.PerformClick()
            Assert.Equal(expected, Tables(f))
            Assert.Equal({0.4, 0.1, 2, 1000}, {Module1.oBRW, Module1.oCBRH, Module1.iConWall, Module1.Hscl})
            Assert.Equal({"GG5", "옹벽 설명", folder}, {Module1.GridProName(5), Module1.Desc, f.lbLocation.Text})
            ' Changing box.File makes the next file dialog answer with the xml path, so save
            ' writes an xml copy of the same project.
            box.File = xml
            f.save.PerformClick()
        End Using
        ' Desc and oBRW are cleared so the next assert proves the xml reload restores them rather
        ' than finding values left in memory.
        Module1.Desc = "" : Module1.oBRW = 0
        Using f = NewMain(), box As New DialogAnswer(file:=xml)
            ' A stray station is put in row 5 before opening. Since the expected dump still
            ' matches, open must clear the rows it does not fill.
            f.spWall_Sheet1.SetText(5, 0, "STA.9+0.00")
            f.open.PerformClick()
            Assert.Equal(expected, Tables(f))
            Assert.Equal({"옹벽 설명", "0.4"}, {Module1.Desc, CStr(Module1.oBRW)})
        End Using

        ' The dws layout starts with the description and block sizes, and its section row has no
        ' eighth field. That is why its expected dump ends in "file1," instead of "file1,2".
        File.WriteAllText(dws, "옛 설명" & vbLf & "0.45,0.2,0.35" & vbLf & "0.45,0.1,0.35" & vbLf & "1200,250,400" & vbLf & "250,250,250" & vbLf & "10,0.5,1" & vbLf &
            "0,1,0,1,0.3" & vbLf & "True" & vbLf & folder & vbLf & "1" & vbLf & "0.15" & vbLf & "0.2" & vbLf & "True" & vbLf & "False" & vbLf &
            rows & "1,STA.0+0.00,STA.1+0.00,12.5,9,3.5,file1" & vbLf & "END" & vbLf & "STA.1+0.00" & vbLf & "END" & vbLf)
        Using f = NewMain(), box As New DialogAnswer(file:=dws)
            f.open.PerformClick()
            Assert.Equal(expected.Replace("file1,2", "file1,"), Tables(f))
            Assert.Equal({0.45, 1, 1, 1}, {Module1.oBRW, Module1.iBase, Module1.EmbedType, Module1.DeepSlope})
            ' Button3 closes the window: it asks whether to save, and the form is disposed
            ' afterwards.
            f.Button3.PerformClick()
            Assert.Contains("저장하겠습니까", box.Texts)
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub W15_LicenceCheckRefusesTheDevelopmentDrawing()
        Using f = NewMain(), box As New DialogAnswer
            Module1.oBRW = 0.4 : Module1.oBRH = 0.2 : Module1.oBRL = 0.3
            f.spWall_Sheet1.SetText(0, 0, "STA.0+0.00")
            f.spWall_Sheet1.SetText(0, 2, "12")
            f.spWall_Sheet1.SetText(1, 0, "STA.1+0.00")
            f.spWall_Sheet1.SetText(1, 2, "12")
            ' Two stations 20 m apart, the second with a length of 20 in column 5.
            f.spWall_Sheet1.SetText(1, 5, "20")
            Dim before = Ents().Count
            f.cmdJunGaeDraw.PerformClick()
            ' The entity count is unchanged: the job draws nothing when its check fails and only
            ' shows the recorded message.
            Assert.Equal(before, Ents().Count)
            Assert.Equal({"인터넷에 연결되어 있지 않습니다."}, box.Texts)
        End Using
    End Sub

    ''' <summary>The wall the drawing jobs run on, in a new drawing: four stations 20 m apart with differing FH, GH and
    ''' BH (m), grid stations 0, 2, 3 (two sections), cut stations 1, 2; 0.4 x 0.2 x 0.3 blocks, text sizes, a gravel base.</summary>
    Private Shared Function WallMain() As frmMainX
        ' A new Document becomes the working database, so Ents sees only what the job draws.
        ' Dispose restores the previous document.
        Core.Application.DocumentManager.MdiActiveDocument = New Document()
        Dim f = NewMain()
        Module1.oBRW = 0.4 : Module1.oBRH = 0.2 : Module1.oBRL = 0.3 : Module1.oCBRW = 0.4 : Module1.oCBRH = 0.1 : Module1.oCBRL = 0.3
        Module1.TitleSize = 600 : Module1.GridSize = 200 : Module1.TableSize = 300 : Module1.TableDimSize = 250 : Module1.DimSize = 250 : Module1.ScaleBarSize = 250
        Module1.TitleSize2 = 400 : Module1.GridSize2 = 200 : Module1.DimSize2 = 200
        Module1.iBase = 0 : Module1.BottomW_A = 1.2 : Module1.BugicJopH_B = 0.3 : Module1.DeepSlope = 0.5 : Module1.dBackSoil = 0.5 : Module1.FACIA_TYPE = 0
        Module1.fgDrawBrick = False
        Module1.GridProName = {"", "GS50", "GS70", "GS90", "GS110", "GS130", "GS150"}
        Module1.iConWall = 2 : Module1.AutoWall_Type = 0
        ' The columns are station, 0, FH, GH, BH and span length. For example, NO.1 has FH 14, GH
        ' 10.6, BH 10 and lies 20 m after NO.0.
        Dim rows = {"NO.0+0.00,0,13,10.5,10,0", "NO.1+0.00,0,14,10.6,10,20", "NO.2+0.00,0,15,10.8,10.2,20", "NO.3+0.00,0,13.5,10.4,10,20"}
        For r = 0 To 3
            For c = 0 To 5
                f.spWall_Sheet1.SetText(r, c, rows(r).Split(","c)(c))
            Next
        Next
        For Each r In {0, 1, 2}
            f.spGrid_Sheet1.SetText(r, 0, "NO." & {0, 2, 3}(r) & "+0.00")
            ' The cut sheet gets NO.1 and NO.2 in rows 0 and 1, and its row 2 is left empty.
            f.spCut_Sheet1.SetText(r, 0, If(r < 2, "NO." & (r + 1) & "+0.00", ""))
        Next
        Return f
    End Function

    Private Shared Function Ents(ParamArray layers As String()) As List(Of Entity)
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            ' Erased entities are left out. With no layers given every entity is returned,
            ' otherwise only those on the named layers, in model-space order.
            Return DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord).Cast(Of ObjectId)().
                Select(Function(id) DirectCast(tr.GetObject(id, OpenMode.ForRead), Entity)).Where(Function(e) Not e.IsErased AndAlso (layers.Length = 0 OrElse layers.Contains(e.Layer))).ToList()
        End Using
    End Function

    ''' <summary>Lines as "x1,y1 x2,y2" rounded to mm.</summary>
    Private Shared Function Lines(es As IEnumerable(Of Entity)) As String()
        ' Math.Round rounds halves to even by default, so 2500.5 becomes "2500".
        Return es.OfType(Of Line)().Select(Function(l) $"{Math.Round(l.StartPoint.X)},{Math.Round(l.StartPoint.Y)} {Math.Round(l.EndPoint.X)},{Math.Round(l.EndPoint.Y)}").ToArray()
    End Function

    ''' <summary>Fills and confirms each modal dialog of type T that a job opens.</summary>
    ''' <summary>Reinforcement of the calculation files: elevation above the base and length (m), type; the wall is 4.8 m.</summary>
    Private Shared ReadOnly Layers As (El As Double, L As Double, T As Integer)() = {(0.4, 3.5, 1), (1.2, 3.5, 1), (2, 3.5, 1), (2.8, 3.5, 1), (3.6, 4, 2), (4.4, 4, 2)}

    ''' <summary>Writes the calculation file of one section in the format of iConWall (0 xls, 1 dat, 2 MSEW txt, 3 rtf, 4 strip txt) and returns its path.</summary>
    Private Function WriteCalc(format As Integer, name As String) As String
        ' The extension is chosen by index, so formats 2 and 4 both write .txt.
        Dim file = Path.Combine(folder, name & {".xls", ".dat", ".txt", ".rtf", ".txt"}(format))
        Select Case format
            Case 0
                Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook
                Dim sh = Enumerable.Range(0, 6).Select(Function(i) wb.CreateSheet("S" & i)).ToArray()
                ' The arguments are sheet, column, row and value. For example, cell(2, 1, 9,
                ' "4.8") puts 4.8 in column B of row 10 of sheet S2, creating the row if it is
                ' missing.
                Dim cell = Sub(s As Integer, c As Integer, r As Integer, v As String) Call If(sh(s).GetRow(r), sh(s).CreateRow(r)).CreateCell(c).SetCellValue(v)
                cell(1, 1, 2, "GS50") : cell(1, 3, 2, "GS70") : cell(1, 5, 2, "GS90")
                cell(2, 2, 1, "0") : cell(2, 1, 9, "4.8") : cell(2, 1, 10, "0.6") : cell(2, 5, 10, "0") : cell(2, 1, 13, "없음")
                For i = 0 To Layers.Length - 1
                    ' One layer per row from row 17 of S2 (number, elevation, length) and from row
                    ' 2 of S5 (number, product).
                    cell(2, 0, 17 + i, CStr(i + 1)) : cell(2, 3, 17 + i, CStr(Layers(i).El)) : cell(2, 4, 17 + i, CStr(Layers(i).L))
                    cell(5, 0, 2 + i, CStr(i + 1)) : cell(5, 1, 2 + i, "GS" & (30 + 20 * Layers(i).T))
                Next
                Using fs = IO.File.Create(file)
                    wb.Write(fs)
                End Using
            Case 1
                Dim r = Enumerable.Repeat("""a""", 330).ToList()
                r(60) = """GS50""" : r(130) = """GS70""" : r(200) = """GS90"""
                r(312) = "4.8" : r(313) = "0.6" : r(317) = "0,0" : r(318) = "0.6" : r(319) = "0" : r(323) = "0"
                ' Dropping the first line shifts every line set above up by one. That leaves 329
                ' header lines, so the first layer record fills indices 329 to 334 and the second
                ' layer's first field lands at index 335.
                r.RemoveAt(0)
                ' Six lines per layer: 1, elevation, length, type, 0, 0. A single "0" follows the
                ' last layer.
                r.AddRange(Layers.SelectMany(Function(a) {"1", CStr(a.El), CStr(a.L), CStr(a.T), "0", "0"}))
                r.Add("0")
                IO.File.WriteAllLines(file, r)
            Case 2
                ' Header lines, the "DIRECT SLIDING" marker and seven blank lines, then one line
                ' per layer: "i El L 0 0 T".
                IO.File.WriteAllLines(file, {"Design height, Hd   4.80 [m]", "Embedded depth is E = 0.60 m", "Batter, omega   0.0 [deg]", "DIRECT SLIDING for each layer",
                    "", "", "", "", "", "", ""}.Concat(Layers.Select(Function(a, i) $"{i + 1} {a.El} {a.L} 0 0 {a.T}")).Concat({""}))
            Case 3
                ' The lines are joined with \par. Layer depths are measured from the top, and
                ' rounding to three places turns 4.8 - 0.4, which is 4.3999999999999995 as a
                ' Double, into 4.4.
                IO.File.WriteAllText(file, "{\rtf1\ansi " & String.Join("\par ", {"옹벽높이(H) : 4.80 m", "벽체기울기(a) : 0˚", "근입깊이(Df) : 0.60 m", "무게중심 높이 : 0.4 m",
                    "연결재 (옹벽상단 기준)", String.Join(" ", Layers.Select(Function(a, i) $"{i + 1} {Math.Round(4.8 - a.El, 3)} {a.L} {a.T} 0"))}) & "}")
            Case 4
                ' Each layer line is "i El 0 L 0 0 0.5 GSxxkN". For example, the fifth layer is "5
                ' 3.6 0 4 0 0 0.5 GS70kN".
                IO.File.WriteAllLines(file, {"total Design wall height H 4.80 m", "Minimum wall embedment depth Hemb 0.60 m", "Reinforcement Position", "", "", "", ""}.
                    Concat(Layers.Select(Function(a, i) $"{i + 1} {a.El} 0 {a.L} 0 0 0.5 GS{30 + 20 * a.T}kN")).Concat({""}))
        End Select
        Return file
    End Function

    <Fact>
    Public Sub W1_DevelopmentDrawing()
        Using f = WallMain(), box As New DialogAnswer
            Module1.WallDrawing(1)
            Assert.Empty(box.Texts)
            ' Skip(12) passes the wall dump (4 rows + END), the grid dump (3 + END) and the cut
            ' dump (2 + END), landing on the two section rows the drawing filled in. Their 4.800
            ' equals 15.000 - 10.200.
            Assert.Equal({"1,NO.0+0.00,NO.2+0.00,15.000,10.200,4.800,,", "2,NO.2+0.00,NO.3+0.00,15.000,10.200,4.800,,", "END"},
                         Tables(f).Split({Environment.NewLine}, StringSplitOptions.None).Skip(12).Take(3))
            ' heights above the lowest BH (10 m): the FH line of the first span; a station circle mid-span, a level text per station
            Assert.Contains("0,3000 20000,4000", Lines(Ents("CEN")))
            ' The circles sit at the middle of each 20 m span.
            Assert.Equal({10000.0, 30000.0, 50000.0}, Ents("DTXT").OfType(Of Circle)().Select(Function(c) Math.Round(c.Center.X)))
            Assert.Equal(4, Ents("WH").Count)
            Assert.All(Ents("블럭"), Sub(b) Assert.InRange(b.GeometricExtents.MaxPoint.X, 0, 60000))
            ' The table's line starts at 61000, 1 m past the wall's 60 m end.
            Assert.Equal(61000, DirectCast(Ents("TABLE2").Single(), Line).StartPoint.X, 3)
            Assert.Empty(Ents("외곽"))
        End Using
    End Sub

    <Fact>
    Public Sub W2_WallLines()
        Using f = WallMain(), box As New DialogAnswer
            f.Button8.PerformClick()
            ' Each span gives three lines in absolute mm: GH, FH, then BH. For example, the first
            ' span's GH runs from 10500 to 10600.
            Assert.Equal({"0,10500 20000,10600", "0,13000 20000,14000", "0,10000 20000,10000", "20000,10600 40000,10800", "20000,14000 40000,15000", "20000,10000 40000,10200",
                          "40000,10800 60000,10400", "40000,15000 60000,13500", "40000,10200 60000,10000"}, Lines(Ents("CEN")))
        End Using
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    <InlineData(4)>
    Public Sub W3_SectionsFromEachCalculationFormat(format As Integer)
        Using f = WallMain(), box As New DialogAnswer
            Module1.iConWall = format : Module1.OptDir = folder : Module1.FACIA_TYPE = 2
            For r = 0 To 1
                ' Column 0 is the section number, 5 the height and 6 the calculation file name
                ' without extension, which WriteCalc adds.
                f.spWallHeight_Sheet1.SetText(r, 0, CStr(r + 1))
                f.spWallHeight_Sheet1.SetText(r, 5, "4.8")
                f.spWallHeight_Sheet1.SetText(r, 6, "stc" & r)
                WriteCalc(format, "stc" & r)
            Next
            ' the section symbols come with the user's drawing (BlockExistInsert draws only blocks the drawing defines)
            Dim symbols = Path.Combine(folder, "symbols.dwg")
            File.WriteAllLines(symbols, {"STANDIN-DRAWING 1"}.Concat({"성토지반", "보강토구간", "fl", "등분포하중", "콘크리트기초", "GL", "NOGL"}.
                SelectMany(Function(b) {$"BLOCK{vbTab}{b}{vbTab}0,0,0", $"CIRCLE{vbTab}0{vbTab}256{vbTab}0,0,0{vbTab}100", "ENDBLOCK"})))
            ' The block definitions are inserted into the current drawing before the job runs, so
            ' the symbol inserts find them.
            Acad_Draw.CreateEntities.MakeEntities.BlockDBInsert(symbols, "symbols")
            f.Button2.PerformClick()
            Assert.Equal({"완료"}, box.Texts)
            ' each section 35 m further: 24 courses of 0.2 m blocks, the layers at their heights and lengths on T1/T2
            Assert.Equal({0, 35000}.SelectMany(Function(x) Layers.Select(Function(a) $"{x},{a.El * 1000} {x + a.L * 1000},{a.El * 1000}")), Lines(Ents("T1", "T2")))
            ' 2 sections × (4.8 m / 0.2 m) courses = 48 blocks.
            Assert.Equal(48, Ents("블럭").Count)
            ' fill beside the reinforced zone at its mid layers, its label, ground level and its end past the backfill
            Assert.Equal({"성토지반 5000,2400", "보강토구간 2000,2400", "GL -1560,600", "NOGL 4300,600"},
                         Ents().OfType(Of BlockReference)().Take(4).Select(Function(b) $"{b.Name} {Math.Round(b.Position.X)},{Math.Round(b.Position.Y)}"))
            Using tr = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
                Dim bt As BlockTable = tr.GetObject(HostApplicationServices.WorkingDatabase.BlockTableId, OpenMode.ForRead)
                ' These five blocks are not in symbols.dwg, so the section job itself defines
                ' them.
                Assert.All({"grass", "grassup", "Tree", "unit", "pin"}, Sub(b) Assert.True(bt.Has(b)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub W3_MissingCalculationFileStopsTheSections()
        Using f = WallMain(), box As New DialogAnswer
            Module1.OptDir = folder
            f.spWallHeight_Sheet1.SetText(0, 0, "1")
            f.spWallHeight_Sheet1.SetText(0, 6, "none")
            f.Button2.PerformClick()
            ' iConWall is still 2 from WallMain, so the job looks for none.txt. Backslashes are
            ' normalised so the path compares the same with either separator.
            Assert.Equal({Path.Combine(folder, "none.txt").Replace("/", "\") & "파일이 없습니다", "완료"}, box.Texts.Select(Function(t) t.Replace("/", "\")))
            Assert.Empty(Ents())
            ' So does a file that can't be read: in the .dat a layer record (the second layer's first), in the
            ' others the wall height, that is not a number.
            f.spWallHeight_Sheet1.SetText(0, 6, "bad")
            For Each format As Integer In {1, 3, 4}
                Module1.iConWall = format
                Dim bad = WriteCalc(format, "bad")
                File.WriteAllLines(bad, File.ReadAllLines(bad).Select(Function(l, i) If(format = 1 AndAlso i = 335, "x", l.Replace("4.80", "x"))))
                box.Texts.Clear()
                f.Button2.PerformClick()
                ' One error message followed by 완료, and nothing drawn.
                Assert.Equal(2, box.Texts.Count)
                Assert.Equal("완료", box.Texts(1))
                Assert.Empty(Ents())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub W3_BrokenBackWallRisesByTheBackslopeRiseOfTheMSEWFile()
        Using f = WallMain(), box As New DialogAnswer
            Module1.OptDir = folder
            f.spWallHeight_Sheet1.SetText(0, 0, "1")
            f.spWallHeight_Sheet1.SetText(0, 5, "4.8")
            f.spWallHeight_Sheet1.SetText(0, 6, "bb")
            Dim file = WriteCalc(2, "bb")
            ' Two lines are put before the MSEW file's contents, giving a 1.50 m backslope rise.
            IO.File.WriteAllLines(file, {"Backslope,  beta   26.57 [deg]", "Wall type: Broken back   Backslope rise   1.50 [m]"}.Concat(IO.File.ReadAllLines(file)))
            f.Button2.PerformClick()
            Assert.Equal({"완료"}, box.Texts)
            ' A line on layer "2" must rise 1500 mm, which is the file's 1.50 m.
            Assert.Contains(Ents("2").OfType(Of Line)(), Function(l) Math.Round(l.EndPoint.Y - l.StartPoint.Y) = 1500)
        End Using
    End Sub

    <Fact>
    Public Sub W4_GridLayoutOnTheDrawnWall()
        Using f = WallMain(), box As New DialogAnswer
            ' The development drawing is drawn first, since the grid layout works on the drawn
            ' wall.
            Module1.WallDrawing(1)
            Module1.OptDir = folder
            For r = 0 To 1
                f.spWallHeight_Sheet1.SetText(r, 6, "grid" & r)
                WriteCalc(2, "grid" & r)
            Next
            f.btnGridDraw.PerformClick()
            Assert.Equal({"완료"}, box.Texts)
            ' levels at the section's base (0.2 m above the lowest BH) plus each layer's height, clipped to the outline
            Assert.Equal({"2 GS50 H=0.60 D=3.50 L=20.00", "2 GS50 H=1.40 D=3.50 L=20.00", "2 GS50 H=2.20 D=3.50 L=20.00", "2 GS50 H=3.00 D=3.50 L=20.00"},
                         Ents("GRID").OfType(Of DBText)().Select(Function(t) t.TextString).Where(Function(t) t.StartsWith("2 ")))
            ' The six layers land at base + El: 0.2 + 0.4 = 0.6 up to 0.2 + 4.4 = 4.6 m.
            Assert.All(Ents("T1", "T2"), Sub(l) Assert.Contains(DirectCast(l, Line).StartPoint.Y, {600.0, 1400.0, 2200.0, 3000.0, 3800.0, 4600.0}))
        End Using
    End Sub

    <Fact>
    Public Sub W5_AnchorsInsideTheWall()
        Using f = WallMain(), box As New DialogAnswer(
            Sub(form)
                Dim d = TryCast(form, frmAnchor)
                If d Is Nothing Then Return
                d.GridType1.Text = "1" : d.GridType2.Text = "0.5" : d.GridType3.Text = "5" : d.GridType4.Text = "1"
                d.TextBox2.Text = "100" : d.TextBox3.Text = "1" : d.TextBox4.Text = "ANCHOR"
                d.OK_Button.PerformClick()
            End Sub)
            Module1.WallDrawing(1)
            ' Queued input answers the command's point prompt with the origin.
            StandIn.Host.Input.Add("0,0")
            StandIn.Host.RunCommand("atwanchor")
            ' every 5 m from 1 m past the left end, every 1 m from 0.5 m above the pick, up to the stepped wall top
            Dim c = Ents("ANCHOR").OfType(Of Circle)().ToList()
            ' Centres at X = 1000 + 5000k and Y = 500 + 1000j (mm), all with radius 100.
            Assert.All(c, Sub(a) Assert.True((a.Center.X - 1000) Mod 5000 = 0 AndAlso (a.Center.Y - 500) Mod 1000 = 0 AndAlso a.Radius = 100))
            ' Twelve columns from 1 m to 56 m. The top anchor of each column follows the FH of its
            ' span: 2500 mm under the first span's 3 to 4 m top, and 4500 mm under the third span.
            Assert.Equal({2500.0, 2500, 2500, 3500, 3500, 3500, 4500, 4500, 4500, 3500, 3500, 3500}, c.GroupBy(Function(a) a.Center.X).Select(Function(g) g.Max(Function(a) a.Center.Y)))
            ' One hatch for every anchor circle.
            Assert.Equal(c.Count, Ents("ANCHOR").OfType(Of Hatch)().Count())
        End Using
    End Sub

    <Fact>
    Public Sub W6_ProfileCutAtTheCutStations()
        Using f = WallMain(), box As New DialogAnswer
            Module1.WallDrawing(1)
            ' Skip(before) takes the new entities, which relies on model space listing them after
            ' the ones already there.
            Dim before = Ents().Count
            f.Button5.PerformClick()
            Assert.Equal({"완료"}, box.Texts)
            ' one sheet, stations 1 to 2 (20 to 40 m), stacked 30 m above the drawing with its frame and table
            Dim sheet = Ents().Skip(before).ToList()
            Assert.All(sheet, Sub(e) Assert.True(e.GeometricExtents.MinPoint.Y > 30000))
            ' The WH lines start 125 mm before the cut stations at 20 and 40 m.
            Assert.Equal({19875.0, 39875.0}, sheet.Where(Function(e) e.Layer = "WH").Select(Function(e) Math.Round(e.GeometricExtents.MinPoint.X)))
            Assert.Single(sheet, Function(e) e.Layer = "TABLE2")
        End Using
    End Sub

    ''' <summary>The default designs where the design jobs read them (MyDocuments\Brivevel\AutoWall), and the report templates.</summary>
    Private Shared Sub DefaultDesigns()
        ' Runs AppDocXReportTests' shared constructor (once per AppDomain) before copying, so what
        ' it prepares already exists.
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(AppDocXReportTests).TypeHandle)
        For Each x In Directory.GetFiles(AppDocXTests.DataDir, "*.xml")
            ' Each default design xml is copied over any file of the same name.
            File.Copy(x, Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Brivevel", "AutoWall", Path.GetFileName(x)), True)
        Next
    End Sub

    ''' <summary>Two sections of 4.8 and 3.5 m for the design jobs (iConWall 5, its buttons shown as the options leave them).</summary>
    Private Shared Sub TwoSections(f As frmMainX)
        Module1.iConWall = 5
        ' Making the buttons visible here stands in for the options dialog, which would otherwise
        ' show them.
        f.btnAll.Visible = True : f.btnMSEC.Visible = True : f.btnReport.Visible = True
        For r = 0 To 1
            f.spWallHeight_Sheet1.SetText(r, 0, CStr(r + 1))
            f.spWallHeight_Sheet1.SetText(r, 5, {"4.8", "3.5"}(r))
        Next
    End Sub

    <Fact>
    Public Sub W8_DesignPerSection()
        DefaultDesigns()
        Using f = WallMain(), box As New DialogAnswer(
            Sub(form)
                If TypeOf form Is AppDocX.frmDefault Then
                    Dim kind = DirectCast(form, AppDocX.frmDefault)
                    kind.optStripGrid.Checked = True
                    kind.OK_Button.PerformClick()
                ElseIf TypeOf form Is AppDocX.frmInPut Then
                    Dim d = DirectCast(form, AppDocX.frmInPut)
                    ' Only the 3.5 m section is edited, to 4 m, which gives the later 4.8, 4
                    ' assert.
                    If d.InDesign.InputData.H1 = 3.5D Then d.cntrl_Geometry.txtH1.Text = "4"
                    d.btnOK.PerformClick()
                End If
            End Sub)
            TwoSections(f)
            ' A click on column 0's header creates a design for each section row.
            ClickCell(f.spWallHeight, -1, 0, MouseButtons.Left)
            ' from the default design of the kind chosen first: strips
            Assert.Equal({4.8D, 3.5D}, Module1.AutoWallXML.Designs.Select(Function(d) d.InputData.H1))
            Assert.All(Module1.AutoWallXML.Designs, Sub(d) Assert.Equal(1, d.InputData.ReinforcementType))
            Assert.Equal({"구조설정값입력", "구조설정값입력"}, Column(f.spWallHeight_Sheet1, 6, 2))
            ClickCell(f.spWallHeight, 1, 6, MouseButtons.Left)
            Assert.Equal({4.8D, 4D}, Module1.AutoWallXML.Designs.Select(Function(d) d.InputData.H1))
            Assert.Equal("설정값수정", f.spWallHeight_Sheet1.GetText(1, 6))
        End Using
        ' The dialog's choice is saved into the AppDocX settings. Resetting GridType to 0 keeps
        ' later runs from starting with strips.
        Global.AppDocX.My.MySettings.Default.GridType = 0 : Global.AppDocX.My.MySettings.Default.Save()
    End Sub

    ''' <summary>Designs for the two sections from the default file, H1 4.8 and 3.5 m.</summary>
    Private Shared Sub Designs()
        DefaultDesigns()
        Module1.AutoWallXML.Designs.Clear()
        For Each h In {4.8D, 3.5D}
            ' Each section loads its own copy of the default file, so the two designs don't share
            ' InputData.
            Dim d = AppDocX.AutoWallLib.Design.LoadFromFile(AppDocX.Settings.getDefaultXml())
            d.InputData.H1 = h
            Module1.AutoWallXML.Designs.Add(d)
        Next
    End Sub

    <Fact>
    Public Sub W9_CalculationThenSectionsFromTheDesigns()
        Using f = WallMain(), box As New DialogAnswer
            TwoSections(f)
            Designs()
            f.btnMSEC.PerformClick()
            Assert.Equal({"구조계산완료", "구조계산완료"}, Column(f.spWallHeight_Sheet1, 6, 2))
            ' The expected layer lines are built from the calculated results before drawing, with
            ' 35000 mm per section index k.
            Dim grids = Module1.AutoWallXML.Designs.SelectMany(Function(d, k) d.Result.Internal.Select(Function(a) $"{35000 * k},{a.GridH * 1000} {35000 * k + a.Length * 1000},{a.GridH * 1000}")).ToArray()
            Assert.NotEmpty(grids)
            f.Button2.PerformClick()
            Assert.Equal({"구조계산 완료", "완료"}, box.Texts)
            ' the sections from the designs: each calculated layer at its height and length
            Assert.Equal(grids.Select(Function(g) g.Replace(".0", "")), Lines(Ents("T1", "T2", "T3", "T4", "T5", "T6")))
        End Using
    End Sub

    <Fact>
    Public Sub W10_ReportPerSection()
        Dim file = Path.Combine(folder, "wall.docx")
        Using f = WallMain(), box As New DialogAnswer(file:=file)
            TwoSections(f)
            Designs()
            For Each d In Module1.AutoWallXML.Designs
                ' Each design is calculated first, so the report has results to print.
                AppDocXTests.Calc(d, 1)
            Next
            f.btnReport.PerformClick()
            Assert.Equal({"구조계산 보고서 출력완료"}, box.Texts)
            ' One docx per section, named from the chosen file plus the section number.
            Assert.All({"wall_1구간.docx", "wall_2구간.docx"}, Sub(n) Assert.True(New FileInfo(Path.Combine(folder, n)).Length > 0))
        End Using
    End Sub

    <Fact>
    Public Sub W11_AllInOne()
        DefaultDesigns()
        ' Only the frmDefault dialog is answered, by accepting its default kind.
        Using f = WallMain(), box As New DialogAnswer(Sub(form) If TypeOf form Is AppDocX.frmDefault Then DirectCast(form, AppDocX.frmDefault).OK_Button.PerformClick())
            Module1.iConWall = 5 : f.btnAll.Visible = True
            f.btnAll.PerformClick()
            ' the drawing's two sections, a design each with H1 from the section table, calculated, then drawn again
            Assert.Equal({"구조계산완료", "구조계산완료"}, Column(f.spWallHeight_Sheet1, 6, 2))
            ' Both designs take H1 from the section table that the job's drawing step fills in:
            ' 4.8 m for each section.
            Assert.Equal({4.8D, 4.8D}, Module1.AutoWallXML.Designs.Select(Function(d) d.InputData.H1))
            Assert.All(Module1.AutoWallXML.Designs, Sub(d) Assert.NotEmpty(d.Result.Internal))
            ' Distinct is needed because the drawing is redrawn, which can repeat the station
            ' circles.
            Assert.Equal({10000.0, 30000.0, 50000.0}, Ents("DTXT").OfType(Of Circle)().Select(Function(c) Math.Round(c.Center.X)).Distinct())
            Assert.True(f.btnReport.Visible)
        End Using
    End Sub
End Class
