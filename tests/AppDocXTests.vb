Imports System.IO
Imports System.Reflection
Imports AppDocX
Imports AppDocX.AutoWallLib
Imports Xunit

''' <summary>
''' These tests run the calculation through clsCalc against hand-worked walls and drive the input,
''' result, grid database and default forms through their controls.
''' </summary>
Public Class AppDocXTests
    Friend Shared ReadOnly DataDir As String = DataPath()

    Private Shared Function DataPath(<Runtime.CompilerServices.CallerFilePath> Optional src As String = "") As String
        ' CallerFilePath is filled in at compile time with this source file's path, so the data
        ' folder is found next to the sources whatever the working directory is.
        Return Path.Combine(Path.GetDirectoryName(src), "..", "002_AppDocX", "data", "Brivevel", "AutoWall")
    End Function

    ''' <summary>A wall worked by hand: H = 5, γ = 20, φ = 30 (Ka = 1/3), no load, layers every 1 m, L = 4.</summary>
    Friend Shared Function HandWall(strip As Boolean) As Design
        Dim ds As New Design
        Dim d = ds.InputData
        ' With γ = 20 and H = 5 the base takes σv = 100; φ = 30 gives Ka = 1/3 and a thrust of
        ' ½·(1/3)·20·25 = 83.33.
        d.H1 = 5 : d.Gmr = 20 : d.GMf = 20 : d.GMb = 20 : d.oPir = 30 : d.oPif = 30 : d.oPib = 30 : d.oBBa = 30 : d.oBBo = 30
        d.FSsl = 1.5D : d.FSot = 2 : d.FSbc = 2.5D : d.FSbr = 1.5D : d.FSpo = 1.5D : d.NE = 6 : d.Le = 1 : d.LiveLoadMethod = 1
        d.FSslsm = 1.1D : d.FSotsm = 1.5D : d.FSbcsm = 2 : d.FSbrsm = 1.1D : d.FSposm = 1.1D : d.NEsm = 4
        d.ReinforcementType = If(strip, 1, 0) : d.ExtensibleType = If(strip, 1, 0) : d.HorizentalSpace = 0.5D
        ' For strips Kr/Ka runs from 1.7 at the top to 1.2 at 6 m deep, that is 1.7 - 0.5/6·z.
        d.KrKa0 = If(strip, 1.7D, 1D) : d.KrKa6 = If(strip, 1.2D, 1D)
        d.Brick.standard.Height = 0.2 : d.Brick.standard.Weight = 20 : d.VerticalSpace = 1 : d.GridFirst = 1
        For Each t In {60D, 120D}
            ' Both grids have RFid·RFcr·RFd = 1.2·2·1.25 = 3, so the design strengths are 60/3 =
            ' 20 and 120/3 = 40; for strips T is divided by 1.2 first, giving 50/3 = 16.67 for the
            ' first.
            d.GridData.Add(New GridData With {.GridName = "G" & t, .T = If(strip, t / 1.2D, t), .RFid = 1.2D, .RFcr = 2, .RFd = 1.25D, .b = If(strip, 0.05D, 1D),
                .CRu0 = 1, .CRu1 = 1, .SigmaCRu1 = 50, .CRs0 = 1, .CRs1 = 1, .SigmaCRs1 = 50, .FACIABreak = 1, .FACIAPullout = 1})
        Next
        For i = 0 To 4
            ' GridH is measured from the base: Internal(0) at 0.5 is the bottom layer, σv = 20·4.5
            ' = 90, and Internal(4) at 4.5 is the top one, 0.5 below the crest.
            ds.Result.Internal.Add(New Internal With {.No = i + 1, .GridH = i + 0.5D, .Length = 4, .GridNo = 1})
        Next
        Return ds
    End Function

    Friend Shared Function Calc(ds As Design, type As Integer) As Design
        ' gDesignType 0 checks the layers already in Result.Internal, and 1 lays them out itself,
        ' as D2_AutomaticLayout shows; ds is changed in place and returned.
        Dim c As New clsCalc With {.gDesignType = type, .Design = ds}
        c.Do_DesignMode(False)
        Return ds
    End Function

    <Fact>
    Public Sub D2_GeogridWallByHand()
        Dim ds = Calc(HandWall(False), 0)
        Dim x = ds.Result.External
        ' sliding tan30·400/83.33, overturning 800/138.9, e/L 0.3472/4, Meyerhof 400/(4-2e), Vesic Nγ 22.40
        Assert.Equal(2.7713, CDbl(x.SlidingFS), 3)
        Assert.Equal(5.76, CDbl(x.OverturningFS), 3)
        Assert.Equal(0.0868, CDbl(x.EccentricityFoundation), 3)
        Assert.Equal(121.01, CDbl(x.meyerhof), 1)
        Assert.Equal(6.1196, CDbl(x.BearingFS), 2)
        ' bottom layer: σv 90, Tmax = Ka·σv·Sv = 30; Td = 60/3 = 20; pullout 0.67tan30·0.8·90·(4-0.5tan30)·2
        Dim a = ds.Result.Internal(0)
        Assert.Equal(30, CDbl(a.Tmax), 3)
        Assert.Equal(0.6667, CDbl(a.Strength), 3)
        ' 0.67·0.5774·0.8·90 = 27.85, times (4 - 0.289) = 3.711 and by 2 gives 206.7.
        Assert.Equal(206.73, CDbl(a.Pullout), 1)
        ' With seismic left unset the seismic internal list stays empty.
        Assert.Empty(ds.Result.SeismicInternal)
        ' NCMA: Coulomb with δ = 2/3·φ gives Ka = 0.2973; the connection Ta = min(Tult·CRu/FScs, Td) = 20 < Tmax
        ds.InputData.Method = 1
        Calc(ds, 0)
        Assert.Equal(0.2973, ds.Result.External.Ka_external, 4)
        ' Under method 1 the connection values come as text formatted to two places with a pass or
        ' fail flag; the Ta of 20 falls short, so it fails.
        Assert.Equal({"20.00", "N.G"}, {ds.Result.Internal(0).ConnTa, ds.Result.Internal(0).ConnFg})
        ' CRu tested from 0.5 at σ 0 to 0.9 at σ 50: the top layer (σ 10) reads 0.58, the bottom one (σ 90) past the table 0.9
        ds.InputData.GridData(0).CRu0 = 0.5D : ds.InputData.GridData(0).CRu1 = 0.9D
        Calc(ds, 0)
        ' The top layer reads 0.5 + (0.9 - 0.5)·10/50 = 0.58; at σ 90 the bottom one is held at
        ' the last tabled value, 0.9.
        Assert.Equal({0.9D, 0.58D}, {ds.Result.Internal(0).CRu, ds.Result.Internal(4).CRu})
    End Sub

    <Fact>
    Public Sub D2_StripWallByHandStaticAndSeismic()
        Dim ds = HandWall(True)
        ds.InputData.seismic = 1 : ds.InputData.A = 0.2D
        Calc(ds, 0)
        ' top layer z = 0.5: Kr = Ka(1.7 - 0.5/6·0.5), σv 10; Le = 4 - 0.3H; F* = 1.5 + (tan30-1.5)·0.5/6, Rc = 0.05/0.5
        Dim a = ds.Result.Internal(4)
        ' Kr/Ka = 1.7 - 0.0417 = 1.6583, so Tmax = (1/3)·1.6583·10·Sv 1 = 5.5278.
        Assert.Equal(5.5278, CDbl(a.Tmax), 3)
        Assert.Equal(2.5, CDbl(a.Le), 3)
        ' Le = 4 - 0.3·5 = 2.5; F* = 1.5 - 0.923·0.5/6 = 1.4231; 1.4231·10·2.5·2·0.1 = 7.1156.
        Assert.Equal(7.1156, CDbl(a.Pullout), 3)
        Assert.Equal(50 / 3 / 0.5 / 5.5278, CDbl(a.Strength), 2)
        ' Am = (1.45-0.2)0.2; thrust 83.33 + ½·0.375Am·20·25 + 0.5Am·20·25; Tmd = Am·20·0.225H²·Le/ΣLe (14.3)
        Assert.Equal(1.3643, CDbl(ds.Result.SeismicExternal.SlidingFS), 3)
        Dim s = ds.Result.SeismicInternal(4)
        Assert.NotSame(a, s)
        ' Am = 1.25·0.2 = 0.25. The seismic layers are separate objects, so the static Tmax of the
        ' same layer stays 5.5278 while the seismic one adds Tmd.
        Assert.Equal(4.917, CDbl(s.Tmd), 2)
        Assert.Equal(5.5278 + 4.917, CDbl(s.Tmax), 2)
    End Sub

    <Fact>
    Public Sub D2_AutomaticLayout()
        Dim ds = HandWall(False)
        ' Clearing the layers lets design type 1 build them from the courses and spacing.
        ds.Result.Internal.Clear()
        ds.InputData.Le = 1.5D : ds.InputData.StartGridLenth = 0.7D
        Calc(ds, 1)
        ' courses of 0.2 m, first on course 1, every 1 m; top layer La = 4.2tan30 = 2.42, so Le ≥ 1.5 needs L = 4.0
        Assert.Equal({0.2D, 1.2D, 2.2D, 3.2D, 4.2D}, ds.Result.Internal.Select(Function(a) a.GridH).ToArray())
        Assert.All(ds.Result.Internal, Sub(a) Assert.Equal(4D, a.Length))
        ' Tmax 22.4, 25.3, 18.7 need Td 40 at FS 1.5; 12 and 6.9 take the weaker grid (Td 20)
        Assert.Equal({2, 2, 2, 1, 1}, ds.Result.Internal.Select(Function(a) a.GridNo).ToArray())
        Assert.Equal(4D, ds.InputData.GridLength)
    End Sub

    Friend Shared Function OpenForm(ds As Design) As frmInPut
        Dim f As New frmInPut With {.runType = 1, .InDesign = ds}
        f.Show()
        ' DoEvents lets the form finish loading its controls from InDesign before the test reads
        ' them.
        Application.DoEvents()
        Return f
    End Function

    ' A button on a tab page that is not shown takes no click: show its page first.
    Friend Shared Sub Click(b As Button)
        Dim page As Control = b.Parent
        While Not TypeOf page Is TabPage
            ' If no ancestor is a TabPage, page becomes Nothing and reading its Parent throws.
            page = page.Parent
        End While
        CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
        b.PerformClick()
    End Sub

    <Fact>
    Public Sub D1_DialogFillsControlsAndReadsThemBack()
        ' The default geogrid file gives H1 6, a first grid named GG-40 and 1.6 in the facia grid;
        ' one field on each tab is changed, and OK must write all of them back.
        Using closer As New DialogAnswer
            Dim ds = Design.LoadFromFile(Path.Combine(DataDir, "기본값지오그리드.xml"))
            Dim f = OpenForm(ds)
            Assert.Equal("6", f.cntrl_Geometry.txtH1.Text)
            Assert.Equal("GG-40", f.cntrl_Grid.spGrid_Sheet1.GetText(0, 0))
            Assert.Equal("1.6", f.cntrl_Facia.spGrid_Sheet1.GetText(0, 2))
            f.cntrl_Geometry.txtH1.Text = "7"
            f.cntrl_Soil.txtPir.Text = "33"
            f.cntrl_Load.txtLiveLoad.Text = "12"
            f.cntrl_Grid.spGrid_Sheet1.SetValue(1, 1, 65)
            f.cntrl_Facia.txtVerticalSpace.Text = "0.4"
            f.cntrl_FSvalues.txtFSsl.Text = "1.4"
            f.cntrl_Control7.txtDmin.Text = "0.3"
            f.cntrl_Facia.cntrlConnect(0).spCRu_Sheet1.SetValue(1, 1, 0.9)
            f.btnOK.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Dim d = f.InDesign.InputData
            Assert.Equal({7D, 33D, 12D, 65D, 0.4D, 1.4D, 0.3D, 0.9D}, {d.H1, d.oPir, d.LiveLoad, d.GridData(1).T, d.VerticalSpace, d.FSsl, d.Dmin, d.GridData(0).CRu1})
            ' FScs was not edited, so it keeps the file's value of 1.5.
            Assert.Equal(1.5D, d.FScs)
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub D1_FaciaRowsInsertedOrDeletedTakeTheirConnectionInputs()
        Using closer As New DialogAnswer, f = OpenForm(Design.LoadFromFile(Path.Combine(DataDir, "기본값지오그리드.xml")))
            Dim fa = f.cntrl_Facia
            f.TabControl1.SelectedIndex = 4
            fa.cntrlConnect(1).spCRu_Sheet1.SetValue(1, 1, 0.7)
            ' The right click on a row picks the place for the context menu's insert and delete
            ' items.
            AutoWallTests.ClickCell(fa.spGrid, 1, 0, MouseButtons.Right)
            fa.삽입ToolStripMenuItem.PerformClick()
            ' The connection input follows its row: inserting above row 1 moves the 0.7 to index
            ' 2, and deleting row 0 moves it back to 1.
            Assert.Equal("0.7", fa.cntrlConnect(2).spCRu_Sheet1.GetText(1, 1))
            AutoWallTests.ClickCell(fa.spGrid, 0, 0, MouseButtons.Right)
            fa.삭제ToolStripMenuItem.PerformClick()
            Assert.Equal("0.7", fa.cntrlConnect(1).spCRu_Sheet1.GetText(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub D1_AutoDesignFillsResultTab_D3_ReRunStaticAndApply()
        Using closer As New DialogAnswer
            Dim f = OpenForm(Design.LoadFromFile(Path.Combine(DataDir, "기본값지오그리드.xml")))
            f.btnAuto.PerformClick()
            Dim r = f.cntrl_Result
            Dim n = f.InDesign.Result.Internal.Count
            Assert.True(n > 0)
            Assert.Equal(CDbl(f.InDesign.Result.External.BearingFS).ToString("0.000"), r.l_fs.Text)
            Assert.Equal(f.InDesign.Result.Internal(0).GridName, r.spStrenth_Sheet1.GetText(0, 3))
            ' D3: a longer bottom layer typed into the grid is recalculated
            r.spGrid_Sheet1.SetValue(0, 1, "6.5")
            r.btnReRun.PerformClick()
            Assert.Contains("구조계산 재계산 완료", closer.Texts)
            Assert.Equal(6.5D, r.ReDesign.Result.Internal(0).Length)
            Assert.Equal(n, r.ReDesign.Result.Internal.Count)
            Click(r.btnStatic)
            Assert.Equal(CDbl(r.ReDesign.Result.Internal(0).T0).ToString("0.000"), r.spConnect_Sheet1.GetText(0, 1))
            Click(r.btnApply)
            ' Apply hands the recalculated design to the form by reference and hides it.
            Assert.Same(r.ReDesign, f.InDesign)
            Assert.False(f.Visible)
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub D4_GridDatabaseAppliesCheckedRows()
        Using closer As New DialogAnswer
                Dim db As New frmGridDB
                db.Show()
                db.spGrid_Sheet1.SetValue(0, 1, "A") : db.spGrid_Sheet1.SetValue(0, 2, 50)
                ' Only row 1 is checked, so Apply must keep grid B alone and drop A.
                db.spGrid_Sheet1.SetValue(1, 0, True) : db.spGrid_Sheet1.SetValue(1, 1, "B") : db.spGrid_Sheet1.SetValue(1, 2, 70) : db.spGrid_Sheet1.SetValue(1, 9, 1.3)
                db.cntrlConnect(1).spCRu_Sheet1.SetValue(1, 1, 0.7)
                db.btnApply.PerformClick()
                Assert.Equal({"B"}, db.GridUseData.GridData.Select(Function(g) g.GridName).ToArray())
                Dim f = OpenForm(HandWall(False))
                f.cntrl_Grid.SetInputData(db.GridUseData)
                Assert.Equal("70", f.cntrl_Grid.spGrid_Sheet1.GetText(0, 1))
                Assert.Equal("1.3", f.cntrl_Facia.spGrid_Sheet1.GetText(0, 3))
                ' B was row 1 in the database, but in the form it becomes the first grid, so its
                ' connection input lands at index 0.
                Assert.Equal("0.7", f.cntrl_Facia.cntrlConnect(0).spCRu_Sheet1.GetText(1, 1))
                f.Dispose()
                db.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub D5_DefaultTypeChoosesTheDefaultDesign()
        Dim f As New frmDefault
        f.Show()
        f.optStripGrid.Checked = True
        f.OK_Button.PerformClick()
        ' The option checked when OK is pressed decides which default file Settings returns.
        Assert.EndsWith("기본값띠형그리드.xml", AppDocX.Settings.getDefaultXml())
        f = New frmDefault
        f.Show()
        f.optGeogrid.Checked = True
        f.OK_Button.PerformClick()
        Assert.EndsWith("기본값지오그리드.xml", AppDocX.Settings.getDefaultXml())
        f.Dispose()
    End Sub

    <Fact>
    Public Sub D6_GeometryPreviewAndTrafficHelpers()
        Dim g As New UserGeometry
        g.txtH1.Text = "8" : g.txtE1.Text = "1"
        ' OnLostFocus is protected, so it is called through reflection; with H1 8 and E1 1 the
        ' label must end in 7, and the preview image must be drawn.
        GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g.txtH1, {EventArgs.Empty})
        Assert.NotNull(g.PictureBox1.BackgroundImage)
        Assert.EndsWith("7", g.lblH1.Text)
        Dim l As New UserLoad
        l.rbPost.Checked = True
        l.Button2.PerformClick()
        Assert.Equal("4.4", l.txtTotalImpact.Text)
        l.txtTopImpact.Text = "10"
        ' The total is worked out again when the top impact text changes, without another button
        ' click.
        Assert.Equal("11.5", l.txtTotalImpact.Text)
        Assert.Contains("방호벽", New frmTrafficHelp().Label1.Text)
    End Sub

    <Fact>
    Public Sub D7_ProjectXmlRoundTrip()
        Dim x As New AutoWallXML With {.HorSpace = 0.5, .comment = "c", .FaciaType = 1}
        x.Embeded.Type = 2 : x.Embeded.Percent = 10 : x.Embeded.Deep = 0.6
        x.ConWall.Type = 5 : x.ConWall.Folder = "f"
        x.GridProduct.GridType = "1" : x.GridProduct.name6 = "n6"
        x.FontSize.TitleSize = 5 : x.FontSize.DimSize2 = 2.5
        x.Scale.Horizental = 100 : x.Scale.Vertical = 200
        x.Panel.PanelSize.Add(New PanelSize With {.A = 1.5})
        x.Designs.Add(Calc(HandWall(False), 0))
        Dim file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xml")
        x.SaveToFile(file)
        Dim y = AutoWallXML.LoadFromFile(file)
        Assert.Equal({0.5, 2, 10, 0.6, 5, 5, 2.5, 100, 200, 1.5}, {y.HorSpace, y.Embeded.Type, y.Embeded.Percent, y.Embeded.Deep, y.ConWall.Type, y.FontSize.TitleSize, y.FontSize.DimSize2, y.Scale.Horizental, y.Scale.Vertical, y.Panel.PanelSize(0).A})
        Assert.Equal({"c", "f", "1", "n6"}, {y.comment, y.ConWall.Folder, y.GridProduct.GridType, y.GridProduct.name6})
        ' The calculated design must come back from the file with its sliding FS and its five
        ' layers.
        Assert.Equal(x.Designs(0).Result.External.SlidingFS, y.Designs(0).Result.External.SlidingFS)
        Assert.Equal(5, y.Designs(0).Result.Internal.Count)
    End Sub
End Class
