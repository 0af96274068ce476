Imports AutoWall.Module1

Partial Public Class frmMainX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens a project into the globals and the four sheets: .xml by Read_XML, the old .dws by
    ''' Read_DwsFile, any other by the comma-separated Read_data. The sheets are emptied first.
    ''' </summary>
    Private Sub open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles open.Click
        ' Nothing is cleared when the dialog is cancelled, since the sheets are emptied only after
        ' a file is chosen.
        If OpenFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim FileName As String = OpenFileDialog1.FileName
        ' Eight columns of every row are cleared, enough for the widest sheet (spWallHeight,
        ' columns 0 to 7), so rows left from an earlier project cannot trail the new data and be
        ' read up to the first blank station.
        spWall_Sheet1.ClearRange(0, 0, spWall_Sheet1.RowCount, 8, True)
        spGrid_Sheet1.ClearRange(0, 0, spGrid_Sheet1.RowCount, 8, True)
        spCut_Sheet1.ClearRange(0, 0, spCut_Sheet1.RowCount, 8, True)
        spWallHeight_Sheet1.ClearRange(0, 0, spWallHeight_Sheet1.RowCount, 8, True)
        ' The extension is lower-cased, so a name ending in ".XML" also goes to Read_XML; anything
        ' that is neither .xml nor .dws is read as comma-separated data.
        Select Case IO.Path.GetExtension(FileName).ToLower
            Case ".xml"
                Read_XML(FileName)
            Case ".dws"
                Read_DwsFile(FileName)
            Case Else
                Read_data(FileName)
        End Select
        ' Shows the OptDir global as the chosen reader left it.
        lbLocation.Text = OptDir
    End Sub

    ''' <summary>
    ''' Writes the globals and the four sheets as the XML project that Read_XML reads back. The
    ''' designs of AutoWallXML go with them.
    ''' </summary>
    Private Sub save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save.Click
        Dim sdlg As New System.Windows.Forms.SaveFileDialog
        ' A new dialog is made each time and opens in My Documents; only .xml is offered because
        ' this handler writes that format alone.
        sdlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        sdlg.Filter = "AutoWall 파일 (*.xml)|*.xml"
        If sdlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim FileName As String = sdlg.FileName
        Dim view As FarPoint.Win.Spread.SheetView
        Dim i As Integer
        ' AutoWallXML is the module-wide object, so every field not assigned below keeps what it
        ' already holds and is saved with the rest.
        With AutoWallXML
            .comment = Desc
            .FaciaType = FACIA_TYPE
            .HorSpace = dHorizentalSpace
            .time = Now
            With .Brick
                .standard.Height = oBRH
                .standard.Length = oBRL
                .standard.Width = oBRW
                .cap.Height = oCBRH
                .cap.Length = oCBRL
                .cap.Width = oCBRW
            End With
            .Embeded.Type = EmbedType
            .Embeded.Percent = emPercent
            .Embeded.Deep = emDeep
            .ConWall.Type = iConWall
            .ConWall.Folder = OptDir
            With .GridProduct
                .GridType = iReinforcement
                ' GridProName is used from index 1, so name1 to name6 take GridProName(1) to
                ' GridProName(6) and index 0 is not saved.
                .name1 = GridProName(1)
                .name2 = GridProName(2)
                .name3 = GridProName(3)
                .name4 = GridProName(4)
                .name5 = GridProName(5)
                .name6 = GridProName(6)
            End With
            With .FontSize
                .TitleSize = TitleSize
                .GridSize = GridSize
                .TableSize = TableSize
                .TableDimSize = TableDimSize
                .DimSize = DimSize
                .ScaleBarSize = ScaleBarSize
                .TitleSize2 = TitleSize2
                .GridSize2 = GridSize2
                .DimSize2 = DimSize2
            End With
            .Scale.Horizental = Hscl
            .Scale.Vertical = Vscl
            With .Profile
                .LengthPoint3 = bLenPoint3
                ' GridStandard, FH_GH and iCutBrick saved here are the same globals NewWallDraw
                ' hands to clsWallDraw as GridStandard, InstallStandard and iCutBrick.
                .GridinsertPosition = GridStandard
                .InstallStandard = FH_GH
                .AllDrawBrick = fgDrawBrick
                .DoubleBrick = DoubleBrick
                .CapBrickDraw = fgCAP
                .CapDrawType = CAPTYPE
                .AlignDraw = bAlignFlag
                .BootomStair = iCutBrick
                .DimTop = bDimTop
                .DimBtm = bDimBtm
                .CircleTop = bCircleTop
            End With
            With .Section
                .BaseType = iBase
                .BottomW_A = BottomW_A
                .BugicJopH_B = BugicJopH_B
                .ConcW_C = ConcW_C
                .ConcH_E = ConcH_E
                .Slope = DeepSlope
                .BackSoil = dBackSoil
                .inFillSoil = dStone
                .BackType = BrickBackRule
                .BackDistance = dBrickBackDis
                .BackBrickNumber = iBrickBackNo
                .PipeLine = PipeLINE
                .SoilBagUnitPin = SoilBagUnit
            End With
            ' Rows are written up to the first blank station of each sheet.
            With .Spreads
                ' Each list is cleared before it is refilled, so saving twice from the same object
                ' does not repeat rows.
                .Spread1.Clear()
                view = spWall_Sheet1
                For i = 0 To view.RowCount - 1
                    If view.GetText(i, 0) = "" Then Exit For
                    ' Only columns 0 to 5 of the wall sheet are stored per row.
                    Dim row As New AppDocX.AutoWallLib.SpreadsSpread1
                    row.STA = view.GetText(i, 0)
                    row.BUJIH = view.GetText(i, 1)
                    row.FH = view.GetText(i, 2)
                    row.GH = view.GetText(i, 3)
                    row.HADANH = view.GetText(i, 4)
                    row.L = view.GetText(i, 5)
                    .Spread1.Add(row)
                Next
                .GridStation.Clear()
                view = spGrid_Sheet1
                For i = 0 To view.RowCount - 1
                    If view.GetText(i, 0) = "" Then Exit For
                    Dim row As New AppDocX.AutoWallLib.SpreadsGridStation
                    row.STA = view.GetText(i, 0)
                    .GridStation.Add(row)
                Next
                .CuttingStation.Clear()
                view = spCut_Sheet1
                For i = 0 To view.RowCount - 1
                    If view.GetText(i, 0) = "" Then Exit For
                    Dim row As New AppDocX.AutoWallLib.SpreadsCuttingStation
                    row.STA = view.GetText(i, 0)
                    .CuttingStation.Add(row)
                Next
                .Spread2.Clear()
                view = spWallHeight_Sheet1
                ' The wall height sheet is the one stored with all eight columns, 0 to 7.
                For i = 0 To view.RowCount - 1
                    If view.GetText(i, 0) = "" Then Exit For
                    Dim row As New AppDocX.AutoWallLib.SpreadsSpread2
                    row.No = view.GetText(i, 0)
                    row.STA1 = view.GetText(i, 1)
                    row.STA2 = view.GetText(i, 2)
                    row.Top = view.GetText(i, 3)
                    row.Bottom = view.GetText(i, 4)
                    row.H = view.GetText(i, 5)
                    row.Text = view.GetText(i, 6)
                    row.Type = view.GetText(i, 7)
                    .Spread2.Add(row)
                Next
            End With
        End With
        AutoWallXML.SaveToFile(FileName)
    End Sub

    Private Sub btnGridDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridDraw.Click
        ' Like the section drawing: the grid is laid on the wall drawn before, one section per
        ' wall height row.
        iLayLocation = 0
        ' ProgressBarDo writes to PrBar1 and lbPercent; they are shown for the drawing and hidden
        ' again after the message box is closed.
        frmMain.lbco.Visible = True
        frmMain.PrBar1.Visible = True
        frmMain.lbPercent.Visible = True
        ' NewWallDraw reads the sheets at click time, so the grid follows the tables as they stand
        ' now, not as last saved.
        Dim ss As clsWallDraw = NewWallDraw()
        ss.Do_GridDraw()
        ss = Nothing
        ' Zooming to extents brings the new grid into view before the message box appears.
        ezLib.Zoom.ZoomExtents()
        MsgBox("완료")
        frmMain.lbco.Visible = False
        frmMain.PrBar1.Visible = False
        frmMain.lbPercent.Visible = False
    End Sub
End Class
