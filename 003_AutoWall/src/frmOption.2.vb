' A settings dialog that loads the block and geogrid catalog from Setting.ini in My Documents,
' then copies the current settings fields into its controls. OK_Button_Click checks the required
' numeric boxes and writes every control back into the same fields. It closes with DialogResult
' OK; Cancel closes without writing anything. Picking a catalog entry in ComboBox1 fills either
' the block-size or the finish-size boxes. The preset buttons and the check and radio handlers
' only change control text, checks and the preview pictures until OK is pressed.
Imports Microsoft.Win32
Imports AutoWall.AutoWallSet

Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls feed three settings: rbSoilBagUnit and rbSoilBagPin map SoilBagUnit 0 and 1,
    ''' and rbBag is the facing choice that falls through to FACIA_TYPE 2.
    ''' </summary>
    Public WithEvents rbSoilBagPin As System.Windows.Forms.RadioButton
    Public WithEvents rbSoilBagUnit As System.Windows.Forms.RadioButton
    Public WithEvents rbBag As System.Windows.Forms.RadioButton
    Public WithEvents txtHorizontalSpace As System.Windows.Forms.TextBox
    Public WithEvents Label41 As System.Windows.Forms.Label

    ''' <summary>
    ''' The groups are checked in order, and the first empty one shows its message and returns, so
    ''' nothing is written unless all of them pass. Horizontal space, embed depth, base dimensions
    ''' and the second font set are not checked and are stored as 0 when blank.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Every box is checked before anything is stored in the shared settings. Val returns 0
        ' for empty or non-numeric text, so a blank or non-numeric box fails these checks.
        If Val(txtB.Text) = 0 Or Val(txtA.Text) = 0 Or Val(txtC.Text) = 0 Then
            MsgBox("블럭사이즈를 입력하세요")
            Exit Sub
        End If

        If Val(txtBc.Text) = 0 Or Val(txtAC.Text) = 0 Or Val(txtCc.Text) = 0 Then
            MsgBox("마감사이즈를 입력하세요")
            Exit Sub
        End If

        ' All six font boxes form one group, so focus goes to the title-size box even when a
        ' different box is the empty one.
        If Val(txtTitleFontSize.Text) = 0 Or Val(txtGridFontSize.Text) = 0 Or Val(txtTableSize.Text) = 0 Or Val(txtTableDim.Text) = 0 Or Val(txtDimSize.Text) = 0 Or Val(txtScaleBar.Text) = 0 Then
            MsgBox("폰트치수를 입력하세요")
            txtTitleFontSize.Focus()
            Exit Sub
        End If

        If Val(txtBackSoil.Text) = 0 Then
            MsgBox("배면토을 입력하세요")
            txtBackSoil.Focus()
            Exit Sub
        End If

        If Val(txtStone.Text) = 0 Then
            MsgBox("잡석두께을 입력하세요")
            txtStone.Focus()
            Exit Sub
        End If

        Desc = txtDesc.Text
        '-------> Brick Size

        oBRW = Val(txtA.Text)
        oBRH = Val(txtB.Text)
        oBRL = Val(txtC.Text)
        oCBRW = Val(txtAC.Text)
        oCBRH = Val(txtBc.Text)
        oCBRL = Val(txtCc.Text)

        ' rbBrick gives 0 and rbPanel gives 1; anything else, rbBag or no check at all, gives 2,
        ' matching the three branches in the constructor.
        If rbBrick.Checked = True Then
            FACIA_TYPE = 0
        ElseIf rbPanel.Checked = True Then
            FACIA_TYPE = 1
        Else
            FACIA_TYPE = 2
        End If

        dHorizentalSpace = Val(txtHorizontalSpace.Text)

        '----------------------------------------------
        '매립깊이
        emPercent = Val(txtHBaseP.Text)
        emDeep = Val(txtHBaseD.Text)
        EmbedType = cmbApp.SelectedIndex

        ' If none of the five wall options is checked, iConWall keeps its previous value. The
        ' value 3 is never written here.
        If optRECO.Checked = True Then
            iConWall = 0 '휴벽돌 All
        ElseIf optSRWALL.Checked = True Then
            iConWall = 1 'S.R월
        ElseIf optMSEW.Checked = True Then
            iConWall = 2 'MSEW월
        ElseIf optXreWall.Checked = True Then
            iConWall = 4 'X-Re 월
        ElseIf optMSEC.Checked = True Then
            iConWall = 5 'MSEC월
        End If

        OptDir = txtFileDic.Text
        ' The main form's location label is refreshed only when frmMain exists, so the dialog can
        ' also run without it.
        If frmMain IsNot Nothing Then frmMain.lbLocation.Text = OptDir
        TitleSize = Val(txtTitleFontSize.Text)
        GridSize = Val(txtGridFontSize.Text)
        TableSize = Val(txtTableSize.Text)
        TableDimSize = Val(txtTableDim.Text)
        DimSize = Val(txtDimSize.Text)
        ScaleBarSize = Val(txtScaleBar.Text)

        fgDrawBrick = chkNonBlock.Checked
        fgCAP = chkCap.Checked
        bAlignFlag = chkAlign.Checked
        bLenPoint3 = chkPoint3.Checked

        DoubleBrick = chk2Brick.Checked
        CAPTYPE = chkCapHalf.Checked

        ' Both lines reduce the radio pair to one flag: rbGL gives 0, any other state gives 1.
        If rbGL.Checked = True Then FH_GH = 0
        If rbGL.Checked = False Then FH_GH = 1

        ' If neither base option is checked, iBase is left as it was.
        If optBaseJop.Checked = True Then iBase = 0 '벽돌적용
        If optBaseCon.Checked = True Then iBase = 1 '콘크리트타설

        BottomW_A = Val(txtBaseA.Text)
        BugicJopH_B = Val(txtBaseB.Text)
        ConcW_C = Val(txtBaseC.Text)
        ConcH_E = Val(txtBaseE.Text)

        DeepSlope = Val(txtBaseL.Text)

        dBrickBackDis = Val(TextBox1.Text)
        ' CInt rounds the decimal spinner values. A cut count of 1 is stored as 0, so 0 and 1 mean
        ' the same thing; for example, choosing 1 saves 0 and the dialog reopens showing 0.
        iBrickBackNo = CInt(NumericUpDown1.Value)
        iCutBrick = CInt(NumericUpDown2.Value)
        If iCutBrick = 1 Then iCutBrick = 0

        TitleSize2 = Val(txtTitleFontSize2.Text)
        GridSize2 = Val(txtGridFontSize2.Text)
        DimSize2 = Val(txtDimSize2.Text)

        dBackSoil = Val(txtBackSoil.Text)
        dStone = Val(txtStone.Text)

        ' Only slots 1 to 6 of GridProName are written; slot 0 is never touched by this form.
        GridProName(1) = GridType1.Text
        GridProName(2) = GridType2.Text
        GridProName(3) = GridType3.Text
        GridProName(4) = GridType4.Text
        GridProName(5) = GridType5.Text
        GridProName(6) = GridType6.Text

        ' Each radio pair collapses to 0 for the first button and 1 otherwise, the inverse of the
        ' two If lines in the constructor.
        If rbGridRule1.Checked = True Then GridStandard = 0
        If rbGridRule1.Checked = False Then GridStandard = 1

        If rbBackRule1.Checked = True Then BrickBackRule = 0
        If rbBackRule1.Checked = False Then BrickBackRule = 1

        PipeLINE = chkPipe.Checked

        bDimTop = chkDimTop.Checked
        bDimBtm = chkDimBtm.Checked
        bCircleTop = optCircleTop.Checked

        ' If neither soil-bag radio is checked, SoilBagUnit keeps its old value.
        If rbSoilBagUnit.Checked = True Then SoilBagUnit = 0
        If rbSoilBagPin.Checked = True Then SoilBagUnit = 1
        ' DialogResult is set before Close so that a caller waiting on ShowDialog receives OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    ''' <summary>
    ''' The browser starts at the process's current directory. A chosen path longer than 90
    ''' characters is rejected with a message, and txtFileDic keeps its old text.
    ''' </summary>
    Private Sub cmdDic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDic.Click
        Dim Dir As String

        FolderBrowserDialog1.SelectedPath = My.Computer.FileSystem.CurrentDirectory
        If FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dir = FolderBrowserDialog1.SelectedPath
            If Dir.Length > 90 Then
                MsgBox("폴더명이 너무 깁니다.")
                Exit Sub
            End If
            txtFileDic.Text = Dir
        End If
    End Sub


    ''' <summary>
    ''' Column 0 of the selected BRICK row is parsed with Convert.ToBoolean. "False" sends width,
    ''' height and length to the finish boxes, and "True" (bType) sends them to the block boxes.
    ''' Columns 1 to 3 hold the sizes, in the order Read_OptionData stores them.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim Index As Integer
        Dim bType As Boolean = True

        Index = ComboBox1.SelectedIndex

        Select Case Convert.ToBoolean(BRICK(0, Index))

            Case False
                txtAC.Text = BRICK(1, Index)
                txtBc.Text = BRICK(2, Index)
                txtCc.Text = BRICK(3, Index)
            Case bType
                txtA.Text = BRICK(1, Index)
                txtB.Text = BRICK(2, Index)
                txtC.Text = BRICK(3, Index)

        End Select

    End Sub

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist. Read_OptionData then fills the
    ''' catalog combos before the settings fields are copied into the controls.
    ''' </summary>
    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Read_OptionData()

        txtDesc.Text = Desc
        '-------> Brick Size

        txtA.Text = oBRW
        txtB.Text = oBRH
        txtC.Text = oBRL

        txtAC.Text = oCBRW
        txtBc.Text = oCBRH
        txtCc.Text = oCBRL

        ' This mirrors the OK mapping: 0 checks rbBrick, 1 checks rbPanel, and any other value
        ' checks rbBag.
        If FACIA_TYPE = 0 Then
            rbBrick.Checked = True
        ElseIf FACIA_TYPE = 1 Then
            rbPanel.Checked = True
        Else
            rbBag.Checked = True
        End If

        txtHorizontalSpace.Text = dHorizentalSpace

        If SoilBagUnit = 0 Then rbSoilBagUnit.Checked = True
        If SoilBagUnit = 1 Then rbSoilBagPin.Checked = True

        '----------------------------------------------
        '매립깊이
        txtHBaseP.Text = emPercent
        txtHBaseD.Text = emDeep
        cmbApp.SelectedIndex = EmbedType

        ' Case 3 checks nothing, so the wall option shown is whatever the designer set.
        Select Case iConWall
            Case 0
                optRECO.Checked = True '휴벽돌 All
            Case 1
                optSRWALL.Checked = True 'S.R월
            Case 2
                optMSEW.Checked = True 'MSEW월
            Case 3
            Case 4
                optXreWall.Checked = True ' X-Re. 용벽
            Case 5
                optMSEC.Checked = True
        End Select

        txtFileDic.Text = OptDir

        txtTitleFontSize.Text = TitleSize
        txtGridFontSize.Text = GridSize
        txtTableSize.Text = TableSize
        txtTableDim.Text = TableDimSize
        txtDimSize.Text = DimSize
        txtScaleBar.Text = ScaleBarSize

        ' Both scales are reset to 1000 every time the form is built, whatever they held before.
        Hscl = 1000
        Vscl = 1000

        chkPoint3.Checked = bLenPoint3

        chkNonBlock.Checked = fgDrawBrick
        chkCap.Checked = fgCAP

        chk2Brick.Checked = DoubleBrick
        chkCapHalf.Checked = CAPTYPE

        chkAlign.Checked = bAlignFlag

        chkDimTop.Checked = bDimTop
        chkDimBtm.Checked = bDimBtm
        If bCircleTop = True Then
            optCircleTop.Checked = True
        Else
            optCircleBtm.Checked = True
        End If

        If FH_GH = 0 Then
            rbGL.Checked = True
        Else
            rbFH.Checked = True
        End If

        If iBase = 0 Then
            optBaseJop.Checked = True '벽돌적용
        Else
            optBaseCon.Checked = True '콘크리트타설
        End If

        txtTitleFontSize2.Text = TitleSize2
        txtGridFontSize2.Text = GridSize2
        txtDimSize2.Text = DimSize2

        txtBaseA.Text = BottomW_A
        txtBaseB.Text = BugicJopH_B
        txtBaseC.Text = ConcW_C
        txtBaseE.Text = ConcH_E

        TextBox1.Text = dBrickBackDis
        ' The stored counts go back into the spinners as Decimal. A 0 saved from a cut count of 1
        ' reappears as 0.
        NumericUpDown1.Value = CDec(iBrickBackNo)
        NumericUpDown2.Value = CDec(iCutBrick)

        If GridStandard = 0 Then rbGridRule1.Checked = True
        If GridStandard = 1 Then rbGridRule2.Checked = True

        If BrickBackRule = 0 Then rbBackRule1.Checked = True
        If BrickBackRule = 1 Then rbBackRule2.Checked = True

        txtBaseL.Text = DeepSlope

        txtBackSoil.Text = dBackSoil
        txtStone.Text = dStone

        chkPipe.Checked = PipeLINE

        ' These restore the six grid product names from GridProName slots 1 to 6, the same slots
        ' OK writes.
        GridType1.Text = GridProName(1)
        GridType2.Text = GridProName(2)
        GridType3.Text = GridProName(3)
        GridType4.Text = GridProName(4)
        GridType5.Text = GridProName(5)
        GridType6.Text = GridProName(6)

        PictureBox2.Image = My.Resources.단면잡석
    End Sub

    ''' <summary>
    ''' Resets only the six primary drawing font sizes; the second font set is reset by
    ''' Button1_Click.
    ''' </summary>
    Private Sub cmdDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefault.Click
        txtTitleFontSize.Text = 1200
        txtGridFontSize.Text = 250
        txtTableSize.Text = 400
        txtTableDim.Text = 250
        txtDimSize.Text = 250
        txtScaleBar.Text = 250
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGridRule1.CheckedChanged
        PictureBox1.Image = My.Resources.그리드포설옹벽기준
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGridRule2.CheckedChanged
        PictureBox1.Image = My.Resources.그리드포설하단기준
    End Sub

    ''' <summary>
    ''' Resets the second, smaller font set used by TitleSize2, GridSize2 and DimSize2.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        txtTitleFontSize2.Text = 280
        txtGridFontSize2.Text = 120
        txtDimSize2.Text = 120
    End Sub

    ''' <summary>
    ''' Full reset: it calls both font-reset handlers, then sets stone, back soil, base, block,
    ''' finish and embed defaults. Only the controls change, so Cancel still leaves the settings
    ''' untouched.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call cmdDefault_Click(sender, e)
        Call Button1_Click(sender, e)
        txtStone.Text = 0.2
        txtBackSoil.Text = 0.15
        txtBaseA.Text = 1
        txtBaseC.Text = 1
        txtBaseB.Text = 0
        txtBaseE.Text = 0.3
        txtBaseL.Text = 0.5

        txtA.Text = 0.4
        txtB.Text = 0.2
        txtC.Text = 0.5

        txtAC.Text = 0.4
        txtBc.Text = 0.1
        txtCc.Text = 0.4
        txtHBaseP.Text = 10 '매립깊이 백분율
        txtHBaseD.Text = 0.5
        cmbApp.SelectedIndex = 1

        ' AutoWall_Type 0 selects MSEC, which through optMSEC_CheckedChanged also hides the output
        ' folder controls; any other value selects MSEW.
        If AutoWall_Type = 0 Then
            optMSEC.Checked = True
        Else
            optMSEW.Checked = True
        End If

        GridType1.Text = "TYPE1"
        GridType2.Text = "TYPE2"
        GridType3.Text = "TYPE3"
        GridType4.Text = "TYPE4"
        GridType5.Text = "TYPE5"

        Hscl = 1000
        Vscl = 1000

        chkNonBlock.Checked = False
        chkCap.Checked = True
        chkAlign.Checked = False

        optBaseCon.Checked = True

        rbGridRule1.Checked = True

        chkPipe.Checked = False

        NumericUpDown1.Value = 1
        TextBox1.Text = 0

        chkDimTop.Checked = True
        chkDimBtm.Checked = True
        optCircleTop.Checked = True

    End Sub

    ''' <summary>
    ''' The block editor runs modally. On OK both catalog combos are emptied before Read_OptionData
    ''' runs, because that method appends and would otherwise repeat entries.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim frm As New frmBlock

        Call frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            ComboBox1.Items.Clear()
            ComboBox2.Items.Clear()
            Read_OptionData()
        End If

        ' Selecting index 0 fires ComboBox1_SelectedIndexChanged, which copies the first catalog
        ' entry into the block or finish boxes depending on its type flag.
        If ComboBox1.Items.Count > 0 Then
            ComboBox1.SelectedIndex = 0
        End If

        frm.Dispose()
        frm = Nothing

    End Sub

    ''' <summary>
    ''' Reads each value under the AutoWall key in HKLM as a semicolon-separated record of type,
    ''' width, height, length and name. It fills BRICK and ComboBox1 the same way Read_OptionData
    ''' does. Any exception, such as a missing key or a record with fewer than five parts, is
    ''' swallowed, and the rows added so far remain.
    ''' </summary>
    Private Sub Read_reg()
        Dim i, cnt As Integer
        Dim Value(), key() As String
        Dim item As String
        Dim reg As RegistryKey
        Try
            reg = Registry.LocalMachine.OpenSubKey("SOFTWARE\BRIVEVEL\AUTOWALL")
            Value = reg.GetValueNames

            For Each item In Value
                ' ReDim Preserve can only grow the last dimension, so rows are the second index:
                ' BRICK(field, row).
                ReDim Preserve BRICK(4, cnt)
                key = Split(reg.GetValue(item).ToString, ";")
                ComboBox1.Items.Add(key(1) & " X " & key(2) & " X " & key(3) & "   " & key(4))
                For i = 0 To 4
                    BRICK(i, cnt) = key(i)
                Next
                cnt += 1
            Next
            reg.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads Setting.ini from My Documents under Brivevel\AutoWall. Bricks go into BRICK and
    ''' ComboBox1, and grid products go into GRIDNAMES and ComboBox2. Any failure is swallowed,
    ''' leaving whatever rows were added before the error.
    ''' </summary>
    Private Sub Read_OptionData()
        Dim opts As AutoWallOption
        Dim temp(4) As String
        Dim i As Integer

        Try
            opts = New AutoWallOption()
            opts = AutoWallOption.LoadFromFile(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Setting.ini")
            For Each item As BrickSize In opts.Bricks
                ' The array grows one row per brick; with three bricks it ends as BRICK(4, 2),
                ' five fields by three rows.
                ReDim Preserve BRICK(4, i)
                temp(0) = item.Type
                temp(1) = item.Width
                temp(2) = item.Height
                temp(3) = item.Length
                temp(4) = item.Name

                ' The combo text is "width X height X length   name", and item positions match
                ' BRICK rows, so SelectedIndex can index BRICK directly.
                ComboBox1.Items.Add(temp(1) & " X " & temp(2) & " X " & temp(3) & "   " & temp(4))
                BRICK(0, i) = item.Type.ToString
                BRICK(1, i) = temp(1)
                BRICK(2, i) = temp(2)
                BRICK(3, i) = temp(3)
                BRICK(4, i) = temp(4)

                i += 1
            Next

            ' The counter is reset so the grid rows start at 0. Column 0 holds the grid type, and
            ' columns 1 to 6 hold the six product names.
            i = 0
            For Each item As GridProduct In opts.GridProducts
                ReDim Preserve GRIDNAMES(6, i)
                ComboBox2.Items.Add(item.GridType)
                GRIDNAMES(0, i) = item.GridType
                GRIDNAMES(1, i) = item.name1
                GRIDNAMES(2, i) = item.name2
                GRIDNAMES(3, i) = item.name3
                GRIDNAMES(4, i) = item.name4
                GRIDNAMES(5, i) = item.name5
                GRIDNAMES(6, i) = item.name6

                i += 1
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The preview splits at values above 1 versus 1 or less, matching OK, where 1 is saved as 0.
    ''' </summary>
    Private Sub NumericUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        If NumericUpDown2.Value > 1 Then
            PictureBox1.Image = My.Resources.전개도하단단치기2
        Else
            PictureBox1.Image = My.Resources.전개도하단단치기1
        End If
    End Sub

    ''' <summary>
    ''' These use Click rather than CheckedChanged, so the section picture changes only on a user
    ''' click, not when the constructor sets the radio.
    ''' </summary>
    Private Sub rbBackRule1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBackRule1.Click
        PictureBox2.Image = My.Resources.단면뒷물림GL_C
    End Sub

    Private Sub rbBackRule2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBackRule2.Click
        PictureBox2.Image = My.Resources.단면뒷물림최하단_C
    End Sub

    ''' <summary>
    ''' Fills the first four grid product boxes with one preset and selects the MSEW wall type; the
    ''' fifth and sixth boxes keep their text.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GridType1.Text = "PS055"
        GridType2.Text = "PS080"
        GridType3.Text = "PS110"
        GridType4.Text = "PS150"
        optMSEW.Checked = True
    End Sub

    ''' <summary>
    ''' Fills the first five grid product boxes with strength presets and selects the X-Re wall
    ''' type.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GridType1.Text = "15kN"
        GridType2.Text = "25kN"
        GridType3.Text = "35kN"
        GridType4.Text = "50kN"
        GridType5.Text = "75kN"
        optXreWall.Checked = True
    End Sub

    ''' <summary>
    ''' This handler and the next four all replace PictureBox1, so the preview shows the image for
    ''' whichever option changed last.
    ''' </summary>
    Private Sub chkNonBlock_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNonBlock.CheckStateChanged
        If chkNonBlock.Checked = True Then
            PictureBox1.Image = My.Resources.전개도전부그리기
        Else
            PictureBox1.Image = My.Resources.전개도외각그리기
        End If
    End Sub

    Private Sub chkCap_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCap.CheckStateChanged
        If chkCap.Checked = True Then
            PictureBox1.Image = My.Resources.마감그리기
        Else
            PictureBox1.Image = My.Resources.마감안그리기
        End If
    End Sub

    Private Sub chk2Brick_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk2Brick.CheckStateChanged
        If chk2Brick.Checked = True Then
            PictureBox1.Image = My.Resources.전개도2장
        Else
            PictureBox1.Image = My.Resources.전개도1장
        End If
    End Sub

    ''' <summary>
    ''' A checked box stores CAPTYPE True on OK.
    ''' </summary>
    Private Sub chkCapHalf_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCapHalf.CheckStateChanged
        If chkCapHalf.Checked = True Then
            PictureBox1.Image = My.Resources.마감온장
        Else
            PictureBox1.Image = My.Resources.마감반장
        End If
    End Sub

    Private Sub chkAlign_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlign.CheckStateChanged
        If chkAlign.Checked = True Then
            PictureBox1.Image = My.Resources.법면그리기
        Else
            PictureBox1.Image = My.Resources.법면안그리기
        End If
    End Sub

    ''' <summary>
    ''' Choosing MSEC hides the folder box and its browse button, and any other wall type shows
    ''' them. OK still copies txtFileDic.Text into OptDir in both cases.
    ''' </summary>
    Private Sub optMSEC_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optMSEC.CheckedChanged
        If optMSEC.Checked Then
            txtFileDic.Visible = False
            cmdDic.Visible = False
        Else
            txtFileDic.Visible = True
            cmdDic.Visible = True
        End If
    End Sub
End Class
