' Lets the user edit a grid of rows (height, length, count), rerun the structural calculation,
' view connection results, hand the design back to the parent input form, or write a Word report.
' State is shared through ReDesign: the rerun handler fills its InputData from the parent frmInPut
' and rebuilds its Internal and SeismicInternal lists from the grid. Apply, Report, Static and
' Seismic then read ReDesign. SPREAD is set when a grid cell is clicked, and the context-menu
' handlers act on it.
Partial Public Class UserResult
    Inherits System.Windows.Forms.UserControl

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' Enter is mapped to move to the next row in both input maps, so it does the same thing
        ' while a cell editor has focus and while the grid itself has focus.
        Dim oIM As FarPoint.Win.Spread.InputMap
        oIM = spGrid.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        oIM.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextRow)

        oIM = spGrid.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
        oIM.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextRow)


        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

    End Sub

    Private Sub btnReRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReRun.Click
        ' These buttons are enabled before any check runs, so they stay enabled even when
        ' validation or reading fails below.
        btnApply.Enabled = True
        btnReport.Enabled = True

        ' The containing form is cast to frmInPut, so this control only works when hosted on that
        ' form.
        Dim frm As frmInPut = CType(Me.ParentForm.FindForm(), frmInPut)
        If frm.CheckDesignData() = -1 Then
            Exit Sub
        End If

        ' If reading the design data throws, the handler returns without a message and leaves the
        ' result lists as they were.
        Try
            ReDesign.InputData = frm.ReadDesignData()
        Catch ex As Exception
            Exit Sub
        End Try

        Dim oCalc As New clsCalc
        oCalc.gDesignType = 0

        ' Every row that will be read must hold numbers before the lists are emptied.
        Dim chk As Integer
        ' The scan stops at the first row whose first cell is empty. For example, if rows 0 to 2
        ' are filled and row 3 is blank, only rows 0 to 2 are checked, and any rows after the
        ' blank one are ignored.
        For chk = 0 To spGrid.Sheets(0).RowCount
            If spGrid.Sheets(0).GetText(chk, 0) = "" Then Exit For
            If Not IsNumeric(spGrid.Sheets(0).GetText(chk, 0)) OrElse Not IsNumeric(spGrid.Sheets(0).GetText(chk, 1)) OrElse Not IsNumeric(spGrid.Sheets(0).GetText(chk, 2)) Then
                MsgBox("격자 입력값을 확인하세요", MsgBoxStyle.OkOnly, "AutoWall")
                Exit Sub
            End If
        Next

        ' Both lists are rebuilt from scratch, so results from an earlier run never mix with the
        ' new grid rows.
        ReDesign.Result.Internal.Clear()
        ReDesign.Result.SeismicInternal.Clear()

        Dim regridt As Decimal
        Dim relength As Decimal
        Dim regridno As Integer

        Dim i As Integer
        For i = 0 To spGrid.Sheets(0).RowCount
            If spGrid.Sheets(0).GetText(i, 0) = "" Then Exit For

            ' Column 0 is stored as GridH, column 1 as Length and column 2 as GridNo. CInt rounds
            ' a fractional count to the nearest even integer, so 2.5 becomes 2.
            regridt = CDec(spGrid.Sheets(0).GetText(i, 0))
            relength = CDec(spGrid.Sheets(0).GetText(i, 1))
            regridno = CInt(spGrid.Sheets(0).GetText(i, 2))

            Dim Result As New AppDocX.AutoWallLib.Internal
            ' No is 1-based, so grid row 0 becomes entry 1.
            Result.No = i + 1
            Result.Length = relength
            Result.GridH = regridt
            Result.GridNo = regridno

            ReDesign.Result.Internal.Add(Result)
            ReDesign.Result.SeismicInternal.Add(Result)
        Next

        ' With an empty grid the calculation and the form update are skipped, yet the completion
        ' message below still appears.
        If ReDesign.Result.Internal.Count > 0 Then
            oCalc.Design = ReDesign
            oCalc.Do_DesignMode(ReDesign.InputData.bSuperWall)

            frm.Result(oCalc.Design)
        End If
        MsgBox("구조계산 재계산 완료", MsgBoxStyle.OkOnly, "AutoWall")


    End Sub

    ''' <summary>
    ''' The form receives whatever ReDesign currently holds and closes with OK, so grid edits reach
    ''' it only if Rerun was pressed after them.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim frm As frmInPut = CType(Me.ParentForm.FindForm(), frmInPut)
        frm.InDesign = ReDesign
        frm.DialogResult = Windows.Forms.DialogResult.OK
        Me.ParentForm.Close()
    End Sub

    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        If ReDesign Is Nothing Then Exit Sub

        ' An empty name means the save dialog was cancelled, and no report is written.
        Dim fileName As String = SaveFileName("MS word 2007 (*.docx)|*.docx|모든 파일 (*.*)|*.*")
        If fileName = "" Then Exit Sub

        ' Pending window messages are processed so the form repaints after the dialog closes,
        ' before report generation starts.
        Application.DoEvents()

        Dim Docs As New MSDocs
        Docs.Design = ReDesign

        ' Report takes the template for the design from this folder: FHWA_traffic.DOCX, or
        ' FHWA_m_traffic.DOCX with an anchor.
        Docs.FHWA_fileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Forms\FHWA.DOCX"

        Docs.Report(fileName)
        MsgBox("완료", MsgBoxStyle.OkOnly, "AutoWall")


        Exit Sub


    End Sub


    ''' <summary>
    ''' Fills the connection grid from the seismic results; nothing happens when no rerun has
    ''' produced them.
    ''' </summary>
    Private Sub btnSeismic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeismic.Click
        If ReDesign Is Nothing Then Exit Sub
        If ReDesign.Result.SeismicInternal.Count = 0 Then Exit Sub

        Dim Row As Integer = 0
        ' Only the first 500 rows and 10 columns are cleared before refilling.
        spConnect.Sheets(0).ClearRange(0, 0, 500, 10, True)
        Row = 0

        Dim oInternal As AppDocX.AutoWallLib.Internal
        Dim subCnn As AppDocX.AutoWallLib.Internal
        Dim oColor As Color

        For Each oInternal In ReDesign.Result.SeismicInternal
            oInternal.GridH = Math.Round(oInternal.GridH, 3)
            spConnect_Sheet1.SetValue(Row, 0, String.Format("{0:0.000}", oInternal.GridH, 3))
            ' Each row starts black and turns red if any of the three FS values is not exactly 1.
            ' For example, cnnBreakFS = 1 with cnnPulloutFs = 0 gives a red row.
            spConnect_Sheet1.Rows(Row).ForeColor = Color.FromArgb(0, 0, 0)

            If oInternal.cnnBreakFS <> 1 Then
                spConnect_Sheet1.Rows(Row).ForeColor = Color.FromArgb(255, 0, 0)
            End If
            If oInternal.cnnPulloutFs <> 1 Then
                spConnect_Sheet1.Rows(Row).ForeColor = Color.FromArgb(255, 0, 0)
            End If
            If oInternal.cnnStrengthFs <> 1 Then
                spConnect_Sheet1.Rows(Row).ForeColor = Color.FromArgb(255, 0, 0)
            End If

            Row += 1
        Next

        ' The second pass restarts at row 0 and walks the same list, so columns 1 to 9 line up
        ' with the heights written in column 0.
        Row = 0
        For Each subCnn In ReDesign.Result.SeismicInternal
            ' Columns 1 to 6 hold T0, CRu, CRs, TcBreak, Tcpullout and Td, and columns 7 to 9 hold
            ' the three connection values, each shown with three decimals.
            spConnect_Sheet1.SetValue(Row, 1, String.Format("{0:0.000}", subCnn.T0, 3))
            spConnect_Sheet1.SetValue(Row, 2, String.Format("{0:0.000}", subCnn.CRu, 3))
            spConnect_Sheet1.SetValue(Row, 3, String.Format("{0:0.000}", subCnn.CRs, 3))
            spConnect_Sheet1.SetValue(Row, 4, String.Format("{0:0.000}", subCnn.TcBreak, 3))
            spConnect_Sheet1.SetValue(Row, 5, String.Format("{0:0.000}", subCnn.Tcpullout, 3))
            spConnect_Sheet1.SetValue(Row, 6, String.Format("{0:0.000}", subCnn.Td, 3))

            spConnect_Sheet1.SetValue(Row, 7, String.Format("{0:0.000}", subCnn.cnnBreak, 3))
            spConnect_Sheet1.SetValue(Row, 8, String.Format("{0:0.000}", subCnn.cnnPullout, 3))
            spConnect_Sheet1.SetValue(Row, 9, String.Format("{0:0.000}", subCnn.cnnStrength, 3))


            Row += 1
        Next
    End Sub

    ''' <summary>
    ''' Same layout and colouring as the seismic view, but it reads the static Internal list.
    ''' </summary>
    Private Sub btnStatic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatic.Click
        If ReDesign Is Nothing Then Exit Sub
        If ReDesign.Result.Internal.Count = 0 Then Exit Sub

        Dim Row As Integer = 0
        spConnect.Sheets(0).ClearRange(0, 0, 500, 10, True)
        Row = 0

        Dim oInternal As AppDocX.AutoWallLib.Internal
        Dim subCnn As AppDocX.AutoWallLib.Internal
        Dim oColor As Color

        For Each oInternal In ReDesign.Result.Internal
            oInternal.GridH = Math.Round(oInternal.GridH, 3)
            spConnect_Sheet1.SetValue(Row, 0, String.Format("{0:0.000}", oInternal.GridH, 3))
            spConnect_Sheet1.Rows(Row).ForeColor = Color.FromArgb(0, 0, 0)

            If oInternal.cnnBreakFS <> 1 Then
                spConnect_Sheet1.Rows(Row).ForeColor = Color.FromArgb(255, 0, 0)
            End If
            If oInternal.cnnPulloutFs <> 1 Then
                spConnect_Sheet1.Rows(Row).ForeColor = Color.FromArgb(255, 0, 0)
            End If
            If oInternal.cnnStrengthFs <> 1 Then
                spConnect_Sheet1.Rows(Row).ForeColor = Color.FromArgb(255, 0, 0)
            End If

            Row += 1
        Next

        Row = 0
        For Each subCnn In ReDesign.Result.Internal
            spConnect_Sheet1.SetValue(Row, 1, String.Format("{0:0.000}", subCnn.T0, 3))
            spConnect_Sheet1.SetValue(Row, 2, String.Format("{0:0.000}", subCnn.CRu, 3))
            spConnect_Sheet1.SetValue(Row, 3, String.Format("{0:0.000}", subCnn.CRs, 3))
            spConnect_Sheet1.SetValue(Row, 4, String.Format("{0:0.000}", subCnn.TcBreak, 3))
            spConnect_Sheet1.SetValue(Row, 5, String.Format("{0:0.000}", subCnn.Tcpullout, 3))
            spConnect_Sheet1.SetValue(Row, 6, String.Format("{0:0.000}", subCnn.Td, 3))

            spConnect_Sheet1.SetValue(Row, 7, String.Format("{0:0.000}", subCnn.cnnBreak, 3))
            spConnect_Sheet1.SetValue(Row, 8, String.Format("{0:0.000}", subCnn.cnnPullout, 3))
            spConnect_Sheet1.SetValue(Row, 9, String.Format("{0:0.000}", subCnn.cnnStrength, 3))


            Row += 1
        Next
    End Sub

#Region " Controls "
    Private Sub spGrid_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spGrid.CellClick
        ' The sheet is stored for the menu handlers below. On a right-click the context menu is
        ' attached to the whole control, so it then stays attached for later clicks.
        SPREAD = spGrid_Sheet1
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.ContextMenuStrip = ContextMenuStrip1
        End If
    End Sub

    Private Sub 삽입ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 삽입ToolStripMenuItem.Click
        ' Adds a row at the active row's position in the sheet held in SPREAD.
        SPREAD.Rows(SPREAD.ActiveRowIndex).Add()
    End Sub

    Private Sub 삭제ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 삭제ToolStripMenuItem.Click
        ' Removes the active row from the sheet held in SPREAD.
        SPREAD.Rows(SPREAD.ActiveRowIndex).Remove()
    End Sub

    Private Sub 모두삭제ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 모두삭제ToolStripMenuItem.Click
        ' Clears the first 500 rows and 8 columns; rows beyond that range keep their content.
        SPREAD.ClearRange(0, 0, 500, 8, True)
    End Sub
#End Region
End Class
