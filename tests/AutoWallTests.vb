Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports AutoWall
Imports Autodesk.AutoCAD.DatabaseServices
Imports FarPoint.Win.Spread
Imports Xunit

Public Class AutoWallTests

    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Public Sub New()
        StandIn.Host.Load(GetType(frmMainX).Assembly)
    End Sub

    ''' <summary>A main window as atwmain makes it, shown so that its sheets take typing.</summary>
    Private Shared Function NewMain() As frmMainX
        Module1.frmMain = New frmMainX
        Module1.frmMain.Show()
        Return Module1.frmMain
    End Function

    Private Shared Function Grid(sp As FpSpread) As DataGridView
        Return DirectCast(sp.Controls(0), DataGridView)
    End Function

    ''' <summary>Types text into a cell as the user does: select, edit, commit.</summary>
    Private Shared Sub TypeCell(sp As FpSpread, row As Integer, col As Integer, text As String)
        Dim g = Grid(sp)
        g.CurrentCell = g(col, row)
        g.BeginEdit(True)
        g.EditingControl.Text = text
        g.EndEdit()
    End Sub

    Private Shared Sub ClickCell(sp As FpSpread, row As Integer, col As Integer, button As MouseButtons)
        GetType(DataGridView).GetMethod("OnCellMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid(sp),
            {New DataGridViewCellMouseEventArgs(col, row, 1, 1, New MouseEventArgs(button, 1, 1, 1, 0))})
    End Sub

    Private Shared Function Column(s As SheetView, col As Integer, n As Integer) As String()
        Return Enumerable.Range(0, n).Select(Function(r) s.GetText(r, col)).ToArray()
    End Function

    ''' <summary>The filled rows of the four sheets, as text.</summary>
    Private Shared Function Tables(f As frmMainX) As String
        Dim text As New Text.StringBuilder
        For Each s In {f.spWall_Sheet1, f.spGrid_Sheet1, f.spCut_Sheet1, f.spWallHeight_Sheet1}
            For r = 0 To s.RowCount - 1
                If s.GetText(r, 0) = "" Then Exit For
                text.AppendLine(String.Join(",", Enumerable.Range(0, 8).Select(Function(c) s.GetText(r, c))))
            Next
            text.AppendLine("END")
        Next
        Return text.ToString()
    End Function

    Private Shared Function EntityCount() As Integer
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Return DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord).Cast(Of ObjectId)().Count()
        End Using
    End Function

    <Fact>
    Public Sub W0_AtwmainOpensTheMainWindow()
        Module1.frmMain = Nothing
        Dim shown = False
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   If Module1.frmMain Is Nothing OrElse Not Module1.frmMain.Visible Then Return
                                   shown = True
                                   Module1.frmMain.Close()
                               End Sub
            t.Start()
            StandIn.Host.Run("atwmain")
        End Using
        Assert.True(shown)
        Assert.Equal(7, Module1.frmMain.spWall_Sheet1.ColumnCount)
        Assert.Equal(8, Module1.frmMain.spWallHeight_Sheet1.ColumnCount)
    End Sub

    <Fact>
    Public Sub W12_RowsStationsPrefixesAndTheDemoCap()
        Using f = NewMain(), box As New MessageBoxCloser
            Dim s = f.spWall_Sheet1
            For Each r In {0, 1, 2, 3}
                s.SetText(r, 0, "NO." & (r Mod 3) & "+0.00")
            Next
            ClickCell(f.spWall, 1, 0, MouseButtons.Left)
            f.Button7.PerformClick()
            Assert.Equal({"NO.0+0.00", "", "NO.1+0.00"}, Column(s, 0, 3))
            ClickCell(f.spWall, 1, 0, MouseButtons.Left)
            f.Button4.PerformClick()
            Assert.Equal({"NO.0+0.00", "NO.1+0.00"}, Column(s, 0, 2))
            f.btnCopy.PerformClick()
            Assert.Equal({"NO.0+0.00", "NO.1+0.00", "NO.2+0.00", ""}, Column(f.spGrid_Sheet1, 0, 4))
            Assert.Equal({"NO.0+0.00", "NO.1+0.00", "NO.2+0.00", ""}, Column(f.spCut_Sheet1, 0, 4))

            ClickCell(f.spGrid, 1, 0, MouseButtons.Right)
            Assert.Same(f.ContextMenuStrip1, f.ContextMenuStrip)
            f.삭제ToolStripMenuItem.PerformClick()
            ClickCell(f.spGrid, 1, 0, MouseButtons.Right)
            f.삽입ToolStripMenuItem.PerformClick()
            Assert.Equal({"NO.0+0.00", "", "NO.2+0.00"}, Column(f.spGrid_Sheet1, 0, 3))
            f.모두삭제ToolStripMenuItem.PerformClick()
            Assert.Equal({"", "", ""}, Column(f.spGrid_Sheet1, 0, 3))
            f.스테이션복시ToolStripMenuItem.PerformClick()
            Assert.Equal("NO.2+0.00", f.spGrid_Sheet1.GetText(2, 0))
            ClickCell(f.spWall, 0, 0, MouseButtons.Left)
            f.Button6.PerformClick()
            Assert.Equal("", s.GetText(0, 0))

            TypeCell(f.spWall, 0, 0, "12")
            f.rbSTA.Checked = True
            TypeCell(f.spWall, 1, 0, "13")
            f.rbNon.Checked = True
            TypeCell(f.spWall, 2, 0, "14+5")
            Assert.Equal({"NO.12+0.00", "STA.13+0.00", "14+5"}, Column(s, 0, 3))
            TypeCell(f.spWall, 4, 0, "20")
            Assert.Equal("", s.GetText(4, 0))
            Assert.Contains("데모버전은 4구간 이상처리 할 수 없습니다", box.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub W7_OptionsBlockAndGridPresets()
        Dim file = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Brivevel", "AutoWall", "Setting.ini")
        Dim saved = If(IO.File.Exists(file), IO.File.ReadAllText(file), Nothing)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "<AutoWallOption/>")
        Try
            Using b As New frmBlock
                b.Show()
                b.spBlock_Sheet1.SetValue(0, 0, False)
                b.spBlock_Sheet1.SetValue(1, 0, True)
                For Each c In {1, 2, 3}
                    b.spBlock_Sheet1.SetText(0, c, "0." & c)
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
            Assert.Equal({0.4, 0.5, 0.6}, AutoWallSet.AutoWallOption.LoadFromFile(file).Bricks.Where(Function(k) k.Type).Select(Function(k) {k.Width, k.Height, k.Length}).Single())

            Using o As New frmOption, box As New MessageBoxCloser
                o.Show()
                o.txtA.Text = ""
                o.OK_Button.PerformClick()
                Assert.Contains("블럭사이즈를 입력하세요", box.Texts)
                o.Button4.PerformClick()
                o.ComboBox1.SelectedIndex = 0
                o.ComboBox1.SelectedIndex = 1
                o.ComboBox2.SelectedIndex = 0
                o.optMSEW.Checked = True
                o.txtFileDic.Text = folder
                o.OK_Button.PerformClick()
                Assert.Equal(DialogResult.OK, o.DialogResult)
            End Using
            Assert.Equal({0.1, 0.2, 0.3, 0.4, 0.5, 0.6}, {Module1.oCBRW, Module1.oCBRH, Module1.oCBRL, Module1.oBRW, Module1.oBRH, Module1.oBRL})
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
        Dim rows = "STA.0+0.00,10,12,11,9,0" & vbLf & "STA.1+0.00,10.5,12.5,11,9,20" & vbLf & "END" & vbLf & "STA.0+0.00" & vbLf & "END" & vbLf
        File.WriteAllText(csv, "1" & vbLf & "0.4,0.2,0.3" & vbLf & "0.4,0.1,0.3" & vbLf & "1,10,0.5" & vbLf & "2" & vbLf & folder & vbLf &
            "GG1,GG2,GG3,GG4,GG5" & vbLf & "1200,250,400,250,250,250" & vbLf & "280,120,120" & vbLf & "1,1" & vbLf & "True" & vbLf & "True,False" & vbLf &
            "False" & vbLf & "0" & vbLf & "1,0,1,0,0.3" & vbLf & "0.5" & vbLf & "0.15,0.2" & vbLf & "0.3,2" & vbLf & "0" & vbLf & "False" & vbLf & "1" & vbLf &
            "0" & vbLf & "2" & vbLf & "옹벽 설명" & vbLf & String.Concat(Enumerable.Repeat("0" & vbLf, 7)) & rows &
            "STA.1+0.00" & vbLf & "END" & vbLf & "1,STA.0+0.00,STA.1+0.00,12.5,9,3.5,file1,2" & vbLf & "END" & vbLf)
        Dim expected = "STA.0+0.00,10,12,11,9,0,,|STA.1+0.00,10.5,12.5,11,9,20,,|END|STA.0+0.00,,,,,,,|END|STA.1+0.00,,,,,,,|END|1,STA.0+0.00,STA.1+0.00,12.5,9,3.5,file1,2|END|".Replace("|", Environment.NewLine)
        Using f = NewMain()
            f.OpenProject(csv)
            Assert.Equal(expected, Tables(f))
            Assert.Equal({0.4, 0.1, 2, 1000}, {Module1.oBRW, Module1.oCBRH, Module1.iConWall, Module1.Hscl})
            Assert.Equal({"GG5", "옹벽 설명", folder}, {Module1.GridProName(5), Module1.Desc, f.lbLocation.Text})
            f.SaveProject(xml)
        End Using
        Module1.Desc = "" : Module1.oBRW = 0
        Using f = NewMain()
            f.spWall_Sheet1.SetText(5, 0, "STA.9+0.00")
            f.OpenProject(xml)
            Assert.Equal(expected, Tables(f))
            Assert.Equal({"옹벽 설명", "0.4"}, {Module1.Desc, CStr(Module1.oBRW)})
        End Using

        File.WriteAllText(dws, "옛 설명" & vbLf & "0.45,0.2,0.35" & vbLf & "0.45,0.1,0.35" & vbLf & "1200,250,400" & vbLf & "250,250,250" & vbLf & "10,0.5,1" & vbLf &
            "0,1,0,1,0.3" & vbLf & "True" & vbLf & folder & vbLf & "1" & vbLf & "0.15" & vbLf & "0.2" & vbLf & "True" & vbLf & "False" & vbLf &
            rows & "1,STA.0+0.00,STA.1+0.00,12.5,9,3.5,file1" & vbLf & "END" & vbLf & "STA.1+0.00" & vbLf & "END" & vbLf)
        Using f = NewMain(), box As New MessageBoxCloser
            f.OpenProject(dws)
            Assert.Equal(expected.Replace("file1,2", "file1,"), Tables(f))
            Assert.Equal({0.45, 1, 1, 1}, {Module1.oBRW, Module1.iBase, Module1.EmbedType, Module1.DeepSlope})
            f.Button3.PerformClick()
            Assert.Contains("저장하겠습니까", box.Texts)
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub W15_LicenceCheckRefusesTheDevelopmentDrawing()
        Using f = NewMain(), box As New MessageBoxCloser
            Module1.oBRW = 0.4 : Module1.oBRH = 0.2 : Module1.oBRL = 0.3
            f.spWall_Sheet1.SetText(0, 0, "STA.0+0.00")
            f.spWall_Sheet1.SetText(0, 2, "12")
            f.spWall_Sheet1.SetText(1, 0, "STA.1+0.00")
            f.spWall_Sheet1.SetText(1, 2, "12")
            f.spWall_Sheet1.SetText(1, 5, "20")
            Dim before = EntityCount()
            f.cmdJunGaeDraw.PerformClick()
            Assert.Equal(before, EntityCount())
            Assert.Equal({"인터넷에 연결되어 있지 않습니다."}, box.Texts)
        End Using
    End Sub
End Class
