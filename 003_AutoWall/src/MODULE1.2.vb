''' <summary>
''' 전역 변수: 옵션, 블럭 크기, 구조계산 결과(단면별), 그리고 메인 창의 표를 그리기 클래스로 넘기는 절차.
''' Sizes from the options and project files are in metres; the calculation results are in mm.
''' </summary>
Public Module Module1
    Public frmMain As frmMainX
    Public frmOpt As frmOption

    '블럭, 캡 크기 (m)
    Public oBRW, oBRH, oBRL As Double
    Public oCBRW, oCBRH, oCBRL As Double

    '근입
    Public EmbedType As Integer
    Public emPercent, emDeep As Double

    '구조계산 파일 (0 RECO xls, 1 SRWALL dat, 2 MSEW txt, 3 rtf, 4 XreWall txt, 5 MSEC)
    Public iConWall As Integer
    Public OptDir As String = ""
    Public Desc As String = ""
    Public AutoWall_Type As Integer
    Public iReinforcement As Integer
    Public AutoWallXML As New AppDocX.AutoWallLib.AutoWallXML
    Public GridProName(6) As String

    '글자 크기
    Public TitleSize, GridSize, TableSize, TableDimSize, DimSize, ScaleBarSize As Double
    Public TitleSize2, GridSize2, DimSize2 As Double

    '축척
    Public Hscl As Double = 1000
    Public Vscl As Double = 1000

    Public bLenPoint3, fgDrawBrick, DoubleBrick, fgCAP, CAPTYPE, bAlignFlag, PipeLINE As Boolean
    Public bDimTop, bDimBtm, bCircleTop, bGridHAbsolute As Boolean

    '기초, 단면
    Public iBase, FACIA_TYPE, FH_GH, SoilBagUnit, iBrickBackNo, BrickBackRule, iCutBrick, GridStandard As Integer
    Public BottomW_A, BugicJopH_B, ConcW_C, dBaseD, ConcH_E, DeepSlope, dBackSoil, dStone, dBrickBackDis, dHorizentalSpace As Double

    '단면별 구조계산 결과 (mm, 도)
    Public dWallH1, dWallH2, dWallBatter1, dWallBatter2, dWallSlope1, dWallSlope2 As Double
    Public dWallS1, dWallS2, dWallE1, dWallE2, dWallTopL, offsetSlope, offsetWall As Double
    Public liveLoadQ, DLoffset, LLoffset, BTA As Double
    Public deadLoadQ As Object = 0

    '단면별 보강재: 타입, 깊이, 길이, 간격 (단면, 층 1..)
    Public Typ(200, 200), Bel(200, 200), bl(200, 200), sp(200, 200) As Double
    Public mx(200) As Double
    Public LD(), LD2() As String

    Public PrograssBar As Integer
    Public iLayLocation As Integer

    '판넬 (옛 그리기에서만)
    Public PanelA, PanelB, PanelC, PanelD As Double
    Public FLOW As Integer

    ''' <summary>진행률(%)을 메인 창의 막대와 글자에 보인다.</summary>
    Public Sub ProgressBarDo(ByVal pct As Double)
        If frmMain Is Nothing Then Exit Sub
        PrograssBar = Math.Max(0, Math.Min(100, CInt(pct)))
        frmMain.PrBar1.Value = PrograssBar
        frmMain.lbPercent.Text = PrograssBar & "%"
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The wall table rows as String(0..6) (station, road, FH, GH, BH, length, embed), up to the
    ''' first blank station.
    ''' </summary>
    Private Function WallRows() As Collection
        Dim rows As New Collection
        Dim sheet As FarPoint.Win.Spread.SheetView = frmMain.spWall_Sheet1
        For i As Integer = 0 To sheet.RowCount - 1
            If sheet.GetText(i, 0) = "" Then Exit For
            Dim row(6) As String
            For c As Integer = 0 To 6
                row(c) = sheet.GetText(i, c)
            Next
            rows.Add(row)
        Next
        Return rows
    End Function

    ''' <summary>The stations of a one-column sheet, up to the first blank one.</summary>
    Private Function Stations(ByVal sheet As FarPoint.Win.Spread.SheetView) As Collection
        Dim stns As New Collection
        For i As Integer = 0 To sheet.RowCount - 1
            If sheet.GetText(i, 0) = "" Then Exit For
            stns.Add(sheet.GetText(i, 0))
        Next
        Return stns
    End Function

    ''' <summary>A wall drawing set up from the main window's tables and the options.</summary>
    Public Function NewWallDraw() As clsWallDraw
        Dim ss As New clsWallDraw
        ss.WallDatas = WallRows()
        ss.GridStns = Stations(frmMain.spGrid_Sheet1)
        ss.CutStns = Stations(frmMain.spCut_Sheet1)
        ss.spWallHeight = frmMain.spWallHeight_Sheet1
        ss.iCutBrick = iCutBrick
        ss.GridStandard = GridStandard
        ss.InstallStandard = FH_GH
        Return ss
    End Function

    '전개도
    Public Sub WallDrawing(ByVal DRAW As Integer)
        NewWallDraw().Do_WallDraw(DRAW)
    End Sub

    '옹벽 선형만
    Public Sub WallLineDrawing(ByVal DRAW As Integer)
        NewWallDraw().Do_WallLineDraw(DRAW)
    End Sub

    ''' <summary>Wall rows (String(0..6)), their lengths and the cut stations, for cutting the profile.</summary>
    Public Sub Read_WallData(ByVal profSTA As Collection, ByVal prof As Collection, ByVal cutSTA As Collection)
        For Each row As String() In WallRows()
            profSTA.Add(row)
            prof.Add(Val(row(5)))
        Next
        For Each stn As String In Stations(frmMain.spCut_Sheet1)
            cutSTA.Add(stn)
        Next
    End Sub

    ''' <summary>
    ''' 절대 높이로 그리드를 그릴 때의 기준: the lowest bottom level (BH, column 4) of the wall table, in m.
    ''' </summary>
    Public Function Read_BH() As Double
        Dim low As Double = Double.MaxValue
        For Each row As String() In WallRows()
            low = Math.Min(low, Val(row(4)))
        Next
        If low = Double.MaxValue Then low = 0
        Return low
    End Function
End Module
