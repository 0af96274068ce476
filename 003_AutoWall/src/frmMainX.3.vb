' Loads a retaining-wall project into the shared module variables imported from Module1 and into
' four spread sheets on frmMain: wall stations, grid stations, cutting stations and wall heights.
' It reads one of three formats: a comma-delimited text layout, an XML document, or an older
' comma-delimited layout, each with its own fixed line order. The button handlers then work from
' that state. One opens the option dialog and sets button visibility from iConWall and the loaded
' XML designs. Others hand the wall-height sheet to the section drawer or turn cumulative station
' lengths into cut positions. The last two handlers close the form after an optional save and
' attach the context menu from the wall sheet.
Imports AutoWall.Module1

Partial Public Class frmMainX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the comma-delimited project layout strictly line by line, so each ReadFields or
    ''' ReadLine call must line up with the file's row order; one missing row shifts every later
    ''' assignment.
    ''' </summary>
    Private Sub Read_data(ByVal FILE_NAME As String)

        Dim sArrFld() As String
        Dim nRow As Integer
        Dim SpreadI As FarPoint.Win.Spread.SheetView
        Dim iSpreadHeight As Integer
        ' System.Text.Encoding.Default decodes with the machine's ANSI code page, so the file must
        ' have been written with that same code page.
        Using frmData As New FileIO.TextFieldParser(FILE_NAME, System.Text.Encoding.Default)
            frmData.TextFieldType = FileIO.FieldType.Delimited
            frmData.SetDelimiters(",")
            ' Any failure inside, such as a missing file, a row with too few fields or a value
            ' that will not convert, shows the message and ends the read, keeping whatever was
            ' already assigned.
            Try
                sArrFld = frmData.ReadFields
                ' The optional first row is a format marker compared numerically: "1" or "2" sets
                ' iSpreadHeight and is consumed. Any other value leaves iSpreadHeight at 0, and
                ' this same row is used as the brick row.
                If sArrFld(0) = 1 Then
                    iSpreadHeight = 1
                    sArrFld = frmData.ReadFields
                End If
                If sArrFld(0) = 2 Then
                    iSpreadHeight = 2
                    sArrFld = frmData.ReadFields
                End If
                ' Brick rows are ordered width, height, length, unlike the XML reader, which
                ' assigns height first.
                oBRW = sArrFld(0)
                oBRH = sArrFld(1)
                oBRL = sArrFld(2)
                sArrFld = frmData.ReadFields
                oCBRW = sArrFld(0)
                oCBRH = sArrFld(1)
                oCBRL = sArrFld(2)
                sArrFld = frmData.ReadFields
                EmbedType = sArrFld(0)
                emPercent = sArrFld(1)
                emDeep = sArrFld(2)
                sArrFld = frmData.ReadFields
                iConWall = sArrFld(0)
                ' ReadLine returns the whole raw line without splitting it, so a folder path
                ' containing commas stays intact.
                OptDir = frmData.ReadLine
                lbLocation.Text = OptDir
                sArrFld = frmData.ReadFields
                GridProName(1) = sArrFld(0)
                GridProName(2) = sArrFld(1)
                GridProName(3) = sArrFld(2)
                GridProName(4) = sArrFld(3)
                GridProName(5) = sArrFld(4)
                sArrFld = frmData.ReadFields
                TitleSize = sArrFld(0)
                GridSize = sArrFld(1)
                TableSize = sArrFld(2)
                TableDimSize = sArrFld(3)
                DimSize = sArrFld(4)
                ScaleBarSize = sArrFld(5)
                sArrFld = frmData.ReadFields
                TitleSize2 = sArrFld(0)
                GridSize2 = sArrFld(1)
                DimSize2 = sArrFld(2)
                ' Scale row; a third field, when present, fills bLenPoint3. The later optional
                ' fields use the same pattern, and a shorter row leaves those variables as they
                ' were.
                sArrFld = frmData.ReadFields
                Hscl = sArrFld(0)
                Vscl = sArrFld(1)

                Hscl = 1000
                Vscl = 1000
                If sArrFld.Length = 3 Then bLenPoint3 = sArrFld(2)
                sArrFld = frmData.ReadFields
                fgDrawBrick = sArrFld(0)
                If sArrFld.Length = 2 Then DoubleBrick = sArrFld(1)
                sArrFld = frmData.ReadFields
                fgCAP = sArrFld(0)
                If sArrFld.Length = 2 Then
                    CAPTYPE = sArrFld(1)
                End If
                sArrFld = frmData.ReadFields
                bAlignFlag = sArrFld(0)
                sArrFld = frmData.ReadFields
                iBase = sArrFld(0)
                sArrFld = frmData.ReadFields
                BottomW_A = sArrFld(0)
                BugicJopH_B = sArrFld(1)
                ConcW_C = sArrFld(2)
                dBaseD = sArrFld(3)
                ConcH_E = sArrFld(4)
                sArrFld = frmData.ReadFields
                ' A two-field row here means the short layout, holding back soil and stone only.
                ' Any other field count treats the first field as DeepSlope, followed by a fixed
                ' block of extended section rows.
                If sArrFld.Length = 2 Then
                    dBackSoil = sArrFld(0)
                    dStone = sArrFld(1)
                Else
                    DeepSlope = sArrFld(0)
                    sArrFld = frmData.ReadFields
                    dBackSoil = sArrFld(0)
                    dStone = sArrFld(1)
                    sArrFld = frmData.ReadFields
                    dBrickBackDis = sArrFld(0)
                    iBrickBackNo = sArrFld(1)
                    sArrFld = frmData.ReadFields
                    BrickBackRule = sArrFld(0)
                    sArrFld = frmData.ReadFields
                    PipeLINE = sArrFld(0)
                    sArrFld = frmData.ReadFields
                    iCutBrick = sArrFld(0)
                    sArrFld = frmData.ReadFields
                    GridStandard = sArrFld(0)
                    sArrFld = frmData.ReadFields
                    iReinforcement = sArrFld(0)
                    ' Desc is taken as a raw line, so commas in the description are kept.
                    Desc = frmData.ReadLine
                    ' These seven rows are read and discarded only to move the parser to the start
                    ' of the spread sections.
                    sArrFld = frmData.ReadFields
                    sArrFld = frmData.ReadFields
                    sArrFld = frmData.ReadFields
                    sArrFld = frmData.ReadFields
                    sArrFld = frmData.ReadFields
                    sArrFld = frmData.ReadFields
                    sArrFld = frmData.ReadFields
                End If
                ' Each spread section runs until a row whose first field is "END". nRow starts at
                ' 0, so rows fill from the top. A section without its END row runs past the end of
                ' the data and ends up in the Catch.
                SpreadI = frmMain.spWall_Sheet1
                Do
                    sArrFld = frmData.ReadFields
                    If sArrFld(0) = "END" Then Exit Do
                    SpreadI.SetText(nRow, 0, sArrFld(0))
                    SpreadI.SetText(nRow, 1, sArrFld(1))
                    SpreadI.SetText(nRow, 2, sArrFld(2))
                    SpreadI.SetText(nRow, 3, sArrFld(3))
                    SpreadI.SetText(nRow, 4, sArrFld(4))
                    SpreadI.SetText(nRow, 5, sArrFld(5))
                    nRow += 1
                Loop
                ' nRow must be reset before each section, otherwise the next sheet would start
                ' where the previous one stopped.
                nRow = 0
                SpreadI = frmMain.spGrid_Sheet1
                Do
                    sArrFld = frmData.ReadFields
                    If sArrFld(0) = "END" Then Exit Do
                    SpreadI.SetText(nRow, 0, sArrFld(0))
                    nRow += 1
                Loop
                nRow = 0
                SpreadI = frmMain.spCut_Sheet1
                Do
                    sArrFld = frmData.ReadFields
                    If sArrFld(0) = "END" Then Exit Do
                    SpreadI.SetText(nRow, 0, sArrFld(0))
                    nRow += 1
                Loop
                nRow = 0
                SpreadI = frmMain.spWallHeight_Sheet1
                Do
                    sArrFld = frmData.ReadFields
                    If sArrFld(0) = "END" Then Exit Do
                    SpreadI.SetText(nRow, 0, sArrFld(0))
                    SpreadI.SetText(nRow, 1, sArrFld(1))
                    SpreadI.SetText(nRow, 2, sArrFld(2))
                    SpreadI.SetText(nRow, 3, sArrFld(3))
                    SpreadI.SetText(nRow, 4, sArrFld(4))
                    SpreadI.SetText(nRow, 5, sArrFld(5))
                    SpreadI.SetText(nRow, 6, sArrFld(6))
                    ' Only files marked with header 1 carry an eighth wall-height column; header 2
                    ' and unmarked files give seven.
                    If iSpreadHeight = 1 Then SpreadI.SetText(nRow, 7, sArrFld(7))
                    nRow += 1
                Loop

            Catch ex As Exception
                ' Errors are reported to the user rather than rethrown, so the caller cannot tell
                ' a partial load from a complete one.
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Maps an XML project document onto the same shared variables and sheets as the text readers.
    ''' There is no Try here, so load or mapping errors go to the caller.
    ''' </summary>
    Private Sub Read_XML(ByVal FILE_NAME As String)
        ' An empty name, as from a cancelled file dialog, returns before anything is changed.
        If FILE_NAME = "" Then Exit Sub
        Dim cBrick As AppDocX.AutoWallLib.Brick
        Dim cConWall As AppDocX.AutoWallLib.ConWall
        Dim cEmbeded As AppDocX.AutoWallLib.Embeded
        Dim cGridProduct As AppDocX.AutoWallLib.GridProduct
        Dim cFontSize As AppDocX.AutoWallLib.FontSize
        Dim cScale As AppDocX.AutoWallLib.Scale
        Dim cProfile As AppDocX.AutoWallLib.Profile
        Dim cSection As AppDocX.AutoWallLib.Section
        Dim cSpreads As AppDocX.AutoWallLib.Spreads

        Dim cSpreadWall As AppDocX.AutoWallLib.SpreadsSpread1
        Dim cSpreadGrid As AppDocX.AutoWallLib.SpreadsGridStation
        Dim cSpreadCutting As AppDocX.AutoWallLib.SpreadsCuttingStation
        Dim cSpreadWallHeight As AppDocX.AutoWallLib.SpreadsSpread2
        Dim rowIndex As Integer
        ' The loaded document is kept in the shared AutoWallXML, which Button1_Click later reads
        ' for its Designs.
        AutoWallXML = AppDocX.AutoWallLib.AutoWallXML.LoadFromFile(FILE_NAME)
        With AutoWallXML
            Desc = .comment
            FACIA_TYPE = .FaciaType
            dHorizentalSpace = .HorSpace
            cBrick = .Brick
            ' Brick and cap sizes come from the standard and cap sub-objects; height is read first
            ' here, unlike the W,H,L row order of the text formats.
            oBRH = cBrick.standard.Height
            oBRL = cBrick.standard.Length
            oBRW = cBrick.standard.Width
            oCBRH = cBrick.cap.Height
            oCBRL = cBrick.cap.Length
            oCBRW = cBrick.cap.Width
            cEmbeded = .Embeded
            EmbedType = cEmbeded.Type
            emPercent = cEmbeded.Percent
            emDeep = cEmbeded.Deep
            cConWall = .ConWall
            iConWall = cConWall.Type
            ' OptDir is set, but unlike the text readers lbLocation is not updated here.
            OptDir = cConWall.Folder
            cGridProduct = .GridProduct
            iReinforcement = cGridProduct.GridType
            ' Six grid product names are filled here, one more than the five the text layout
            ' reads.
            GridProName(1) = cGridProduct.name1
            GridProName(2) = cGridProduct.name2
            GridProName(3) = cGridProduct.name3
            GridProName(4) = cGridProduct.name4
            GridProName(5) = cGridProduct.name5
            GridProName(6) = cGridProduct.name6
            cFontSize = .FontSize
            TitleSize = cFontSize.TitleSize
            GridSize = cFontSize.GridSize
            TableSize = cFontSize.TableSize
            TableDimSize = cFontSize.TableDimSize
            DimSize = cFontSize.DimSize
            ScaleBarSize = cFontSize.ScaleBarSize
            TitleSize2 = cFontSize.TitleSize2
            GridSize2 = cFontSize.GridSize2
            DimSize2 = cFontSize.DimSize2
            cScale = .Scale
            Hscl = cScale.Horizental
            Vscl = cScale.Vertical
            cProfile = .Profile
            bLenPoint3 = cProfile.LengthPoint3
            GridStandard = cProfile.GridinsertPosition
            FH_GH = cProfile.InstallStandard
            fgDrawBrick = cProfile.AllDrawBrick
            DoubleBrick = cProfile.DoubleBrick
            fgCAP = cProfile.CapBrickDraw
            CAPTYPE = cProfile.CapDrawType
            bAlignFlag = cProfile.AlignDraw
            iCutBrick = cProfile.BootomStair

            bDimTop = cProfile.DimTop
            bDimBtm = cProfile.DimBtm
            bCircleTop = cProfile.CircleTop
            cSection = .Section
            iBase = cSection.BaseType
            BottomW_A = cSection.BottomW_A
            BugicJopH_B = cSection.BugicJopH_B
            ConcW_C = cSection.ConcW_C
            ConcH_E = cSection.ConcH_E
            DeepSlope = cSection.Slope
            dBackSoil = cSection.BackSoil
            dStone = cSection.inFillSoil
            BrickBackRule = cSection.BackType
            dBrickBackDis = cSection.BackDistance
            iBrickBackNo = cSection.BackBrickNumber
            PipeLINE = cSection.PipeLine
            BrickBackRule = cSection.BackType
            SoilBagUnit = cSection.SoilBagUnitPin
            cSpreads = .Spreads
            ' Each collection fills its sheet from row 0 by index. An empty collection gives zero
            ' iterations and leaves that sheet unchanged.
            Dim spreadI = frmMain.spWall_Sheet1
            For rowIndex = 0 To cSpreads.Spread1.Count - 1
                cSpreadWall = cSpreads.Spread1(rowIndex)
                spreadI.SetText(rowIndex, 0, cSpreadWall.STA)
                spreadI.SetText(rowIndex, 1, cSpreadWall.BUJIH)
                spreadI.SetText(rowIndex, 2, cSpreadWall.FH)
                spreadI.SetText(rowIndex, 3, cSpreadWall.GH)
                spreadI.SetText(rowIndex, 4, cSpreadWall.HADANH)
                spreadI.SetText(rowIndex, 5, cSpreadWall.L)
            Next
            spreadI = frmMain.spGrid_Sheet1
            For rowIndex = 0 To cSpreads.GridStation.Count - 1
                cSpreadGrid = cSpreads.GridStation(rowIndex)
                spreadI.SetText(rowIndex, 0, cSpreadGrid.STA)
            Next
            spreadI = frmMain.spCut_Sheet1
            For rowIndex = 0 To cSpreads.CuttingStation.Count - 1
                cSpreadCutting = cSpreads.CuttingStation(rowIndex)
                spreadI.SetText(rowIndex, 0, cSpreadCutting.STA)
            Next
            spreadI = frmMain.spWallHeight_Sheet1
            ' The wall-height sheet always gets its eighth column from Type, whatever the document
            ' contains.
            For rowIndex = 0 To cSpreads.Spread2.Count - 1
                cSpreadWallHeight = cSpreads.Spread2(rowIndex)
                spreadI.SetText(rowIndex, 0, cSpreadWallHeight.No)
                spreadI.SetText(rowIndex, 1, cSpreadWallHeight.STA1)
                spreadI.SetText(rowIndex, 2, cSpreadWallHeight.STA2)
                spreadI.SetText(rowIndex, 3, cSpreadWallHeight.Top)
                spreadI.SetText(rowIndex, 4, cSpreadWallHeight.Bottom)
                spreadI.SetText(rowIndex, 5, cSpreadWallHeight.H)
                spreadI.SetText(rowIndex, 6, cSpreadWallHeight.Text)
                spreadI.SetText(rowIndex, 7, cSpreadWallHeight.Type)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Reads the older comma-delimited layout, whose row order differs from Read_data. Several
    ''' single values sit on their own lines and are read with ReadLine.
    ''' </summary>
    Public Sub Read_DwsFile(ByRef FileName As String)
        Dim sArrFld() As String
        Dim nRow As Integer
        Dim SpreadI As FarPoint.Win.Spread.SheetView
        ' Both scales are fixed at 1000 before reading, because this layout has no scale row.
        Hscl = 1000
        Vscl = 1000
        Using frmData As New FileIO.TextFieldParser(FileName, System.Text.Encoding.Default)
            frmData.TextFieldType = FileIO.FieldType.Delimited
            frmData.SetDelimiters(",")
            Try
                ' The first line is the free-text description, taken whole.
                Desc = frmData.ReadLine
                sArrFld = frmData.ReadFields
                oBRW = sArrFld(0)
                oBRH = sArrFld(1)
                oBRL = sArrFld(2)
                sArrFld = frmData.ReadFields
                oCBRW = sArrFld(0)
                oCBRH = sArrFld(1)
                oCBRL = sArrFld(2)

                sArrFld = frmData.ReadFields
                TitleSize = sArrFld(0)
                GridSize = sArrFld(1)
                TableSize = sArrFld(2)
                sArrFld = frmData.ReadFields
                TableDimSize = sArrFld(0)
                DimSize = sArrFld(1)
                ScaleBarSize = sArrFld(2)
                ' This layout has no second font set, so the second sizes copy the first.
                TitleSize2 = TitleSize
                GridSize2 = GridSize
                DimSize2 = DimSize

                ' DeepSlope has no row in this layout and is fixed at 1.
                DeepSlope = 1
                ' The embed row order is percent, depth, type, unlike Read_data, which starts with
                ' the type.
                sArrFld = frmData.ReadFields
                emPercent = sArrFld(0)
                emDeep = sArrFld(1)
                EmbedType = sArrFld(2)
                sArrFld = frmData.ReadFields
                iBase = sArrFld(0)
                BottomW_A = sArrFld(1)
                BugicJopH_B = sArrFld(2)
                ConcW_C = sArrFld(3)
                ConcH_E = sArrFld(4)

                ' Each of these lines holds one value, read raw. iBase is read again below and
                ' replaces the value taken from the section row above.
                fgDrawBrick = frmData.ReadLine
                OptDir = frmData.ReadLine
                lbLocation.Text = OptDir
                iBase = frmData.ReadLine
                dBackSoil = frmData.ReadLine
                dStone = frmData.ReadLine
                fgCAP = frmData.ReadLine

                bAlignFlag = frmData.ReadLine

                ' Sections come in the order wall, grid, wall height, cutting; Read_data reads
                ' cutting before wall height.
                nRow = 0
                SpreadI = frmMain.spWall_Sheet1
                Do
                    sArrFld = frmData.ReadFields
                    If sArrFld(0) = "END" Then Exit Do
                    SpreadI.SetText(nRow, 0, sArrFld(0))
                    SpreadI.SetText(nRow, 1, sArrFld(1))
                    SpreadI.SetText(nRow, 2, sArrFld(2))
                    SpreadI.SetText(nRow, 3, sArrFld(3))
                    SpreadI.SetText(nRow, 4, sArrFld(4))
                    SpreadI.SetText(nRow, 5, sArrFld(5))
                    nRow += 1
                Loop

                nRow = 0
                SpreadI = frmMain.spGrid_Sheet1
                Do
                    sArrFld = frmData.ReadFields
                    If sArrFld(0) = "END" Then Exit Do
                    SpreadI.SetText(nRow, 0, sArrFld(0))
                    nRow += 1
                Loop

                nRow = 0
                ' This layout's wall-height rows have seven columns; column 7 is not written.
                SpreadI = frmMain.spWallHeight_Sheet1
                Do
                    sArrFld = frmData.ReadFields
                    If sArrFld(0) = "END" Then Exit Do
                    SpreadI.SetText(nRow, 0, sArrFld(0))
                    SpreadI.SetText(nRow, 1, sArrFld(1))
                    SpreadI.SetText(nRow, 2, sArrFld(2))
                    SpreadI.SetText(nRow, 3, sArrFld(3))
                    SpreadI.SetText(nRow, 4, sArrFld(4))
                    SpreadI.SetText(nRow, 5, sArrFld(5))
                    SpreadI.SetText(nRow, 6, sArrFld(6))
                    nRow += 1
                Loop

                nRow = 0
                SpreadI = frmMain.spCut_Sheet1
                Do
                    sArrFld = frmData.ReadFields
                    If sArrFld(0) = "END" Then Exit Do
                    SpreadI.SetText(nRow, 0, sArrFld(0))
                    nRow += 1
                Loop

            Catch ex As Exception
                MsgBox(ex.Message.ToString)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Shows the option dialog modally, then sets button and arrow visibility from the iConWall and
    ''' AutoWallXML values the dialog may have changed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Design As AppDocX.AutoWallLib.Design
        frmOpt = New frmOption
        frmOpt.StartPosition = FormStartPosition.CenterParent
        frmOpt.ShowDialog()
        ' Disposed here, not by the finalizer: disposing lets go of the message boxes the dialog
        ' owns, which lays the dialog out again and reads its fonts, finalized by then.
        frmOpt.Dispose()
        ' Type 5 only turns controls on. When it is 5 but no design exists, or the tab index is
        ' not 1, btnMSEC, btnReport and the arrows keep their earlier visibility.
        If iConWall = 5 Then
            btnAll.Visible = True
            ' AutoWallXML must already be loaded when iConWall is 5, since Designs is read without
            ' a Nothing check.
            If AutoWallXML.Designs.Count > 0 Then
                btnMSEC.Visible = True
                Design = AutoWallXML.Designs(0)
                If Design.Result.Internal.Count > 0 Then btnReport.Visible = True

                Design = Nothing
            End If
            If TabControl1.SelectedIndex = 1 Then
                l_arrow1.Visible = True
                l_arrow2.Visible = True
                l_arrow3.Visible = True
            End If
        Else
            btnMSEC.Visible = False
            btnReport.Visible = False
            btnAll.Visible = False
            l_arrow1.Visible = False
            l_arrow2.Visible = False
            l_arrow3.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Draws the wall sections from frmMain's wall-height sheet, showing frmMain's progress
    ''' controls while the drawer runs.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        iLayLocation = 0
        frmMain.lbco.Visible = True
        frmMain.PrBar1.Visible = True
        frmMain.lbPercent.Visible = True
        Dim ss As New clsWallDraw
        ss.spWallHeight = frmMain.spWallHeight_Sheet1
        ss.Do_DrawSection()
        ss = Nothing
        ezLib.Zoom.ZoomExtents()
        ' The message box is modal, so the progress controls stay visible until the user dismisses
        ' it.
        MsgBox("완료")
        frmMain.lbco.Visible = False
        frmMain.PrBar1.Visible = False
        frmMain.lbPercent.Visible = False

    End Sub

    ''' <summary>
    ''' Builds cumulative lengths for the wall profile stations and passes, for each cutting
    ''' station, its cumulative length times 1000 to the profile cutter.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        frmMain.lbco.Visible = True
        frmMain.PrBar1.Visible = True
        frmMain.lbPercent.Visible = True
        Dim colwallprofile_STA As New Collection
        Dim colwallcut_STA As New Collection
        Dim colwallprofile As New Collection
        Dim Wallprofile_() As STATION
        Dim Wallcut_() As STATION
        Call Read_WallData(colwallprofile_STA, colwallprofile, colwallcut_STA)

        ' The arrays get Count+1 slots so they can be indexed from 1 like the Collections; slot 0
        ' stays unused and zero.
        ReDim Wallprofile_(colwallprofile_STA.Count)
        ReDim Wallcut_(colwallcut_STA.Count)

        ' With no profile stations there is nothing to measure, so the progress controls are
        ' hidden and the handler returns before cutting.
        If colwallprofile_STA.Count = 0 Then
            frmMain.lbco.Visible = False
            frmMain.PrBar1.Visible = False
            frmMain.lbPercent.Visible = False
            Exit Sub
        End If

        ' Field 0 is the station and field 5 its length; Val yields 0 for text that does not start
        ' with a number.
        For i = 1 To colwallprofile_STA.Count
            Dim i_Tem = colwallprofile_STA(i)
            Wallprofile_(i).STA1 = i_Tem(0)
            Wallprofile_(i).LENGTH = Val(i_Tem(5))
        Next

        ' Turns the lengths into a running total, each including its own segment. For example, 10,
        ' 20 and 5 become 10, 30 and 35.
        For i = 2 To colwallprofile_STA.Count
            Wallprofile_(i).LENGTH = Wallprofile_(i).LENGTH + Wallprofile_(i - 1).LENGTH
        Next

        ' LENGTH_ is also 1-based, with slot 0 passed along as 0.
        Dim LENGTH_(colwallcut_STA.Count) As Double

        ' Every profile station is scanned, so with duplicate station names the last match wins. A
        ' cut station with no match keeps 0. A match at cumulative 30 gives 30000.
        For i = 1 To colwallcut_STA.Count
            For j = 1 To colwallprofile_STA.Count
                Dim txtSTA As Object = colwallprofile_STA(j)
                If Wallprofile_(j).STA1 = colwallcut_STA(i) Then
                    LENGTH_(i) = Wallprofile_(j).LENGTH * 1000
                End If
            Next
        Next
        Dim ss As New DwgCutting.clsDwgCut
        ss.Do_ProfileCutting(LENGTH_)
        ss = Nothing
        MsgBox("완료")
        frmMain.lbco.Visible = False
        frmMain.PrBar1.Visible = False
        frmMain.lbPercent.Visible = False
    End Sub

    ''' <summary>
    ''' Asks whether to save and calls save_Click only on Yes; the form closes either way.
    ''' </summary>
    Private Sub Button3_Click_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        If MsgBox("저장하겠습니까", MsgBoxStyle.YesNo, "파일저장") = vbYes Then
            save_Click(sender, e)
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Any click marks the wall sheet as the shared SPREAD. A right click attaches
    ''' ContextMenuStrip1 to the form itself, where it remains after this handler.
    ''' </summary>
    Private Sub spWall_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spWall.CellClick
        SPREAD = spWall_Sheet1
        If e.Button = MouseButtons.Right Then
            Me.ContextMenuStrip = ContextMenuStrip1
        End If
    End Sub

End Class
