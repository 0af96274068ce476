Imports System.IO
Imports AppDocX
Imports AppDocX.AutoWallLib
Imports DocumentFormat.OpenXml.Packaging
Imports Xunit
Imports W = DocumentFormat.OpenXml.Wordprocessing

Public Class AppDocXReportTests
    ''' <summary>The report reads its templates from MyDocuments\Brivevel\AutoWall\Forms: the shipped ones are put there.</summary>
    Shared Sub New()
        Dim forms = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Brivevel", "AutoWall", "Forms")
        Directory.CreateDirectory(forms)
        For Each f In Directory.GetFiles(Path.Combine(AppDocXTests.DataDir, "Forms"))
            File.Copy(f, Path.Combine(forms, Path.GetFileName(f)), True)
        Next
    End Sub

    ''' <summary>A written report: each top-level table as rows of cell texts, the whole text and the number of pictures.</summary>
    Private Shared Function Read(file As String) As (Tables As List(Of String()()), Text As String, Pictures As Integer)
        Using doc = WordprocessingDocument.Open(file, False)
            Dim body = doc.MainDocumentPart.Document.Body
            Dim tables = body.Elements(Of W.Table)().Select(Function(t) t.Elements(Of W.TableRow)().Select(Function(r) r.Elements(Of W.TableCell)().Select(Function(c) c.InnerText).ToArray()).ToArray()).ToList()
            Return (tables, body.InnerText, body.Descendants(Of W.Drawing)().Count())
        End Using
    End Function

    ''' <summary>Answers the save dialog that the report button opens with the given file name.</summary>
    <Fact>
    Public Sub D8_ReportButtonWritesTheCalculatedDesign()
        Dim file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".docx")
        Using closer As New DialogAnswer(file:=file)
            Dim ds = Design.LoadFromFile(Path.Combine(AppDocXTests.DataDir, "기본값지오그리드.xml"))
            ds.InputData.ProjectName = "P-8"
            Dim f = AppDocXTests.OpenForm(ds)
            f.btnAuto.PerformClick()
            AppDocXTests.Click(f.cntrl_Result.btnReport)
            Assert.Contains("완료", closer.Texts)
            Dim d = f.cntrl_Result.ReDesign
            Dim r = Read(file)
            ' static, no super wall, footing, seismic or traffic: 25 tables less those five
            Assert.Equal(20, r.Tables.Count)
            Assert.Equal({"P-8", "6", "34.0", "1.5", "GG-40"}, {r.Tables(0)(0)(1), r.Tables(1)(0)(1), r.Tables(3)(1)(3), r.Tables(4)(1)(1), r.Tables(6)(0)(1)})
            Assert.Equal(Math.Round(d.Result.External.Ka_external, 4).ToString, r.Tables(11)(1)(1))
            Assert.Equal(1, r.Pictures)
            ' one header and a row per layer in the summary, with the layer's pullout FS
            Dim a = d.Result.Internal(0)
            Assert.Equal(d.Result.Internal.Count + 1, r.Tables(14).Length)
            Assert.Equal(Math.Round(a.Pullout / CDbl(a.Tmax), 3).ToString, r.Tables(14)(1)(6))
            Assert.DoesNotContain("<<", r.Text)
            Assert.Contains("6. 지진시 설계 안전율 미적용", r.Text)
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub D8_ReportKeepsTheTablesTheDesignAsksFor()
        ' seismic (FHWA): the seismic factor table and the seismic connection table stay
        Dim ds = AppDocXTests.HandWall(False)
        ds.InputData.seismic = 1 : ds.InputData.A = 0.2D : ds.InputData.NE = 0
        Dim r = Report(ds)
        Assert.Equal(22, r.Tables.Count)
        Assert.Equal("0.25", r.Tables(5)(1)(1))
        Assert.Equal(String.Format("{0:0.000}", Double.PositiveInfinity), r.Tables(4)(2)(4))
        Assert.Equal(String.Format("{0:0.000}", ds.Result.SeismicInternal(0).sliding), r.Tables(16)(1)(5))
        Assert.Equal(ds.Result.SeismicInternal.Count + 1, r.Tables(21).Length)
        ' traffic and anchor: the anchor template, its anchor table, two traffic rows
        ds = AppDocXTests.HandWall(False)
        ds.InputData.TrafficFlag = True : ds.InputData.TrafficUpperSurchargeBreak = 10 : ds.InputData.TrafficlowerSurchargeBreak = 5
        ds.InputData.Anchor = True : ds.InputData.AnchorBa = 0.3D : ds.InputData.AnchorHa = 0.4D : ds.InputData.AnchorBear = 500
        r = Report(ds)
        Assert.Equal(22, r.Tables.Count)
        Assert.Equal({"0.3", "0.4", "500"}, {r.Tables(11)(1)(1), r.Tables(11)(1)(3), r.Tables(11)(1)(5)})
        Assert.Equal(3, r.Tables(21).Length)
        Assert.Contains("상부보강재 추가 수평력 : 10.00kN/m", r.Text)
        ' NCMA with seismic and traffic: the connection table takes the NCMA rows, the walk steps over
        ' the seismic connection table to the traffic table
        ds = AppDocXTests.HandWall(False)
        ds.InputData.Method = 1 : ds.InputData.seismic = 1 : ds.InputData.A = 0.2D : ds.InputData.FScs = 1.5D
        ds.InputData.TrafficFlag = True
        r = Report(ds)
        Assert.Equal(23, r.Tables.Count)
        Dim conn = r.Tables(20)
        Assert.Equal({"20.00", "N.G"}, {conn(1)(6), conn(1)(8)})
        Assert.Equal(3, r.Tables(22).Length)
    End Sub

    Private Shared Function Report(ds As Design) As (Tables As List(Of String()()), Text As String, Pictures As Integer)
        AppDocXTests.Calc(ds, 0)
        Dim file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Call New MSDocs With {.Design = ds}.Report(file)
        Return Read(file & ".docx")
    End Function
End Class
