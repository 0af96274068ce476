Imports System.IO
Imports AutoWall
Imports AcApp = Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports NPOI.HSSF.UserModel
Imports Xunit

Public Class AutoWallExcelTests
    Implements IDisposable
    Private ReadOnly other As AcApp.Document = AcApp.Core.Application.DocumentManager.MdiActiveDocument

    ''' <summary>A drawing of its own; the report copies its template from MyDocuments\Brivevel\AutoWall\Forms: the shipped one is put there.</summary>
    Public Sub New()
        AcApp.Core.Application.DocumentManager.MdiActiveDocument = New AcApp.Document()
        StandIn.Host.Load(GetType(AutoWallExcel.WallArea).Assembly)
        Dim forms = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Brivevel", "AutoWall", "Forms")
        Directory.CreateDirectory(forms)
        File.Copy(Path.Combine(DataDir(), "data2.xls"), Path.Combine(forms, "data2.xls"), True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AcApp.Core.Application.DocumentManager.MdiActiveDocument = other
    End Sub

    Private Shared Function DataDir(<Runtime.CompilerServices.CallerFilePath> Optional src As String = "") As String
        Return Path.Combine(Path.GetDirectoryName(src), "..", "004_AutoWallExcel", "data", "Brivevel", "AutoWall", "Forms")
    End Function

    ''' <summary>
    ''' The wall's face in the strips left and right of x = 20 m (m²), from the bricks drawn on "블럭": per 200 mm column,
    ''' the top of the highest brick above the lowest bottom.
    ''' </summary>
    Private Shared Function BrickAreas() As Double()
        Dim bricks As New List(Of Extents3d)
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            For Each id As ObjectId In DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)
                Dim pl = TryCast(tr.GetObject(id, OpenMode.ForRead), Polyline)
                If pl IsNot Nothing AndAlso pl.Layer = "블럭" Then bricks.Add(pl.GeometricExtents)
            Next
        End Using
        Dim bottom = bricks.Min(Function(e) e.MinPoint.Y), a(1) As Double
        For x = 100 To 39900 Step 200
            Dim top = bricks.Where(Function(e) e.MinPoint.X < x AndAlso x < e.MaxPoint.X).Max(Function(e) e.MaxPoint.Y)
            a(If(x < 20000, 0, 1)) += (top - bottom) * 200 / 1000000
        Next
        Return a
    End Function

    ''' <summary>Answers atwexcel's dialogs: strip reinforcement, and xls as the workbook.</summary>
    Private Shared Function Answers(xls As String) As DialogAnswer
        Return New DialogAnswer(Sub(form)
                                    Dim d = TryCast(form, Dialog1)
                                    If d Is Nothing Then Return
                                    d.rbStrip.Checked = True
                                    d.OK_Button.PerformClick()
                                End Sub, xls)
    End Function

    ''' <summary>Draws a 40 m wall of two 20 m strips and lays its grid from the calculation file beside xls.</summary>
    Private Shared Sub DrawWall(f As frmMainX, xls As String)
        Module1.oBRW = 0.4 : Module1.oBRH = 0.2 : Module1.oBRL = 0.3 : Module1.oCBRW = 0.4 : Module1.oCBRH = 0.1 : Module1.oCBRL = 0.3
        Module1.fgCAP = True : Module1.fgDrawBrick = True : Module1.FACIA_TYPE = 0 : Module1.dHorizentalSpace = 0.5
        For Each r In {"STA.0+0.00,,12,10,9,0", "STA.1+0.00,,13,10,9,20", "STA.2+0.00,,12,10,9,20"}.Select(Function(t, i) (i, t.Split(","c)))
            For c = 0 To 5
                f.spWall_Sheet1.SetText(r.i, c, r.Item2(c))
            Next
        Next
        f.spGrid_Sheet1.SetText(0, 0, "STA.0+0.00")
        f.spGrid_Sheet1.SetText(1, 0, "STA.2+0.00")
        WallDrawing(1)
        ' The grid section's calculation (MSEW): two layers of GG-30, which the grid layout pads every 0.6 m up to the section's top.
        Module1.GridProName(1) = "GG-30" : Module1.iConWall = 2 : Module1.OptDir = Path.GetDirectoryName(xls)
        f.spWallHeight_Sheet1.SetText(0, 6, Path.GetFileNameWithoutExtension(xls))
        File.WriteAllLines(Path.ChangeExtension(xls, ".txt"), {"DIRECT SLIDING for each layer", "", "", "", "", "", "", "", "1 0.2 3 0 0 1", "2 0.8 3.5 0 0 1", ""})
        f.btnGridDraw.PerformClick()
    End Sub

    ''' <summary>A cell of the workbook: its text or number.</summary>
    Private Shared Function Cell(wb As HSSFWorkbook, sheet As String, name As String) As Object
        Dim a As New NPOI.SS.Util.CellReference(name)
        Dim c = wb.GetSheet(sheet).GetRow(a.Row).GetCell(a.Col)
        Return If(c.CellType = NPOI.SS.UserModel.CellType.String, CObj(c.StringCellValue), c.NumericCellValue)
    End Function

    <Fact>
    Public Sub X1_AtwexcelWritesTheQuantitiesOfTheDrawnWall()
        Dim xls = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xls")
        Using f = AutoWallTests.NewMain(), box = Answers(xls)
            DrawWall(f, xls)
            StandIn.Host.RunCommand("atwexcel")
            Assert.Equal({"완료"}, box.Texts)
            Assert.Equal(2, Module1.iReinforcement)
        End Using
        Dim bricks = BrickAreas()
        Using s = File.OpenRead(xls)
            Dim wb As New HSSFWorkbook(s)
            Dim v = Function(sheet As String, name As String) Cell(wb, sheet, name)
            ' 면적: heights FH - BH at the strip's ends, its length, and the area of the drawn wall in it.
            Assert.Equal({3.0, 4.0, 20.0, Math.Round(bricks(0), 2)}, {v("면적", "C12"), v("면적", "D12"), v("면적", "F12"), v("면적", "G12")})
            Assert.Equal({4.0, 3.0, 20.0, Math.Round(bricks(1), 2)}, {v("면적", "C13"), v("면적", "D13"), v("면적", "F13"), v("면적", "G13")})
            ' 마감: the caps along the top, 0.1 m high over 40 m.
            Assert.Equal(4.0, v("면적", "E5"), 6)
            Assert.Equal(v("면적", "G12") + v("면적", "G13"), v("집계표", "F5"), 6)
            ' 보강토: the mean grid length of the section (3.4) less 0.6, times the area.
            Assert.Equal(Math.Round(v("면적", "G12") * 2.8, 2) + Math.Round(v("면적", "G13") * 2.8, 2), v("집계표", "D12"), 6)
            ' 보강재: a row per layer the grid layout drew, 0.2 to 2.6 m (the padded 3.2 lies above the section's 3 m top),
            ' length × section width (40 m) / spacing (0.5 m), and its total in 집계표.
            Assert.Equal({"GG-30", 1.0, 0.2, 3.0, 0.5, 40.0, 240.0}, {v("보강재", "A5"), v("보강재", "B5"), v("보강재", "C5"), v("보강재", "D5"), v("보강재", "E5"), v("보강재", "F5"), v("보강재", "G5")})
            Assert.Equal({0.8, 3.5, 280.0}, {v("보강재", "C6"), v("보강재", "D6"), v("보강재", "G6")})
            Assert.Equal({1.4, 2.0, 2.6, "전구간 GG-30 총 소요량"}, {v("보강재", "C7"), v("보강재", "C8"), v("보강재", "C9"), v("보강재", "B10")})
            Assert.Equal({"GG-30", 1360.0}, {v("집계표", "B19"), v("집계표", "D19")})
            ' 토공: embedment GL - BH per strip.
            Assert.Equal({1.0, 1.0}, {v("토공,운반", "F7"), v("토공,운반", "F8")})
        End Using
    End Sub

    <Fact>
    Public Sub X2_AStripRunningPastTheDrawnWallTakesTheHeightAtItsEnd()
        Dim xls = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xls")
        Using f = AutoWallTests.NewMain(), box = Answers(xls)
            DrawWall(f, xls)
            ' The last strip is made 25 m long after the wall was drawn 20 m long.
            f.spWall_Sheet1.SetText(2, 5, "25")
            StandIn.Host.RunCommand("atwexcel")
            Assert.Equal({"완료"}, box.Texts)
        End Using
        Using s = File.OpenRead(xls)
            Dim wb As New HSSFWorkbook(s)
            Assert.Equal({4.0, 3.0, 25.0}, {Cell(wb, "면적", "C13"), Cell(wb, "면적", "D13"), Cell(wb, "면적", "F13")})
        End Using
    End Sub
End Class
