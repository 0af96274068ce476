' Event handlers for the main form's spreadsheets and buttons. The click handlers record the
' last-clicked sheet in the shared SPREAD variable, and the row insert, delete and clear commands
' then act on that sheet. Station text typed into spWall gets a prefix chosen by the AddStrigNo
' mode, which the radio buttons set. When iConWall is 5, the wall-height sheet drives
' AutoWallXML.Designs, one design per filled row, each built from a default XML file plus the
' block sizes, embedment depth and that row's height. Designs must be filled before btnMSEC
' computes them and computed before btnReport writes one Word report per segment, while btnAll
' builds and computes in one pass.
Imports AutoWall.Module1
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System
Imports system.math
Imports system.io
Imports AppDocX
Partial Public Class frmMainX
    Inherits System.Windows.Forms.Form


#Region "Right 도면마우스 마우스"
    Private Sub spGrid_CellClick(sender As Object, e As CellClickEventArgs) Handles spGrid.CellClick
        ' Each sheet's click handler stores its sheet in the shared SPREAD, so the context menu
        ' and the row buttons act on whichever of the three sheets was clicked last; a right click
        ' also attaches ContextMenuStrip1 to the form.
        SPREAD = spGrid_Sheet1
        If e.Button = Windows.Forms.MouseButtons.Right Then Me.ContextMenuStrip = ContextMenuStrip1
    End Sub
    Private Sub spCut_CellClick(sender As Object, e As CellClickEventArgs) Handles spCut.CellClick
        SPREAD = spCut_Sheet1
        If e.Button = Windows.Forms.MouseButtons.Right Then Me.ContextMenuStrip = ContextMenuStrip1
    End Sub
    Private Sub spWallHeight_CellClick(sender As Object, e As CellClickEventArgs) Handles spWallHeight.CellClick

        SPREAD = spWallHeight_Sheet1
        If e.Button = Windows.Forms.MouseButtons.Right Then Me.ContextMenuStrip = ContextMenuStrip1


    End Sub
    Private Sub 삽입ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 삽입ToolStripMenuItem.Click
        ' In this file SPREAD is set only by the click handlers above, so these row commands act
        ' on the active row of the sheet clicked most recently.
        SPREAD.Rows(SPREAD.ActiveRowIndex).Add()
    End Sub
    Private Sub 삭제ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 삭제ToolStripMenuItem.Click
        SPREAD.Rows(SPREAD.ActiveRowIndex).Remove()
    End Sub

    Private Sub 모두삭제ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 모두삭제ToolStripMenuItem.Click
        ' Clears rows 0 to 499 and columns 0 to 7; the True argument limits the clear to data and
        ' leaves cell formatting.
        SPREAD.ClearRange(0, 0, 500, 8, True)
    End Sub

    Private Sub 스테이션복사ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 스테이션복시ToolStripMenuItem.Click
        CopyStation()
    End Sub

#End Region

    ''' <summary>
    ''' The same delete, clear and insert commands as the context menu, bound to buttons and acting
    ''' on SPREAD.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        SPREAD.Rows(SPREAD.ActiveRowIndex).Remove()
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        SPREAD.ClearRange(0, 0, 500, 8, True)
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        SPREAD.Rows(SPREAD.ActiveRowIndex).Add()
    End Sub
    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click

        ' Drawing needs all three block dimensions, so any one left at zero stops here with a
        ' message.
        If oBRW = 0 Or oBRL = 0 Or oBRH = 0 Then
            MsgBox("블럭 사이즈값이 없습니다")
            Exit Sub
        End If


        ' Lets pending window messages run so the form repaints before the drawing pass starts.
        Application.DoEvents()


        WallLineDrawing(1)


    End Sub

    Private Sub spWall_Change(sender As System.Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles spWall.Change
        Try

            Dim rown As Int32 = spWall_Sheet1.ActiveRowIndex
            ' Rows with an index above 3 (the fifth row onward) have their station cleared and are
            ' refused, which keeps this sheet to rows 0 to 3.
            If rown > 3 Then
                spWall_Sheet1.SetText(rown, 0, "")
                MsgBox("데모버전은 4구간 이상처리 할 수 없습니다")
                Exit Sub
            End If

            ' Only edits to the station column, column 0, are reformatted, and the result is
            ' written back with SetText.
            If spWall_Sheet1.ActiveColumnIndex = 0 Then
                Dim Text As String
                Text = spWall_Sheet1.GetText(rown, 0).ToString
                ' AddStrigNo comes from the radio buttons: 1 adds "NO.", 2 adds "STA." (unless the
                ' text starts with it), 0 leaves the text as typed. A station without "+" gets
                ' "+0.00", so "12" becomes "STA.12+0.00".
                If AddStrigNo = 1 Then
                    If Text.IndexOf("+") = -1 Then
                        Text = Text & "+0.00"
                    End If
                    spWall_Sheet1.SetText(rown, 0, If(Text.StartsWith("NO."), "", "NO.") & Text)
                ElseIf AddStrigNo = 2 Then
                    If Text.IndexOf("+") = -1 Then
                        Text = Text & "+0.00"
                    End If
                    spWall_Sheet1.SetText(rown, 0, If(Text.StartsWith("STA."), "", "STA.") & Text)
                End If
            End If

        Finally

        End Try


    End Sub

    ''' <summary>
    ''' The three radio buttons set AddStrigNo, which spWall_Change reads the next time a station is
    ''' typed; text already in the sheet is not reformatted.
    ''' </summary>
    Private Sub rbSTA_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbSTA.CheckedChanged
        AddStrigNo = 2

    End Sub

    Private Sub rbNO_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbNO.CheckedChanged
        AddStrigNo = 1

    End Sub

    Private Sub rbNon_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbNon.CheckedChanged
        AddStrigNo = 0

    End Sub

    Private Sub spWallHeight_SelectionChanged(sender As Object, e As FarPoint.Win.Spread.SelectionChangedEventArgs) Handles spWallHeight.SelectionChanged
        ' Design editing from the height sheet runs only when AutoWall_Type is 0, and below that
        ' only when iConWall is 5 and the selection is in column 0 or 6.
        If AutoWall_Type <> 0 Then
            Exit Sub
        End If

        Dim view As FarPoint.Win.Spread.SheetView
        view = e.View.GetSheetView()
        ' Only the first selected range is read; a Row of -1 (a whole-column selection) is taken
        ' as a request to set every segment at once.
        Dim cr As FarPoint.Win.Spread.Model.CellRange = view.GetSelection(0)
        Dim row = cr.Row
        Dim col = cr.Column

        If (iConWall = 5 And (col = 0 Or col = 6)) Then
            If row = -1 Then
                ' frmDefault runs first, then getDefaultXml supplies the default design file that
                ' seeds the shared input dialog.
                Dim frm As New frmDefault
                frm.ShowDialog()
                frm.Dispose()
                Dim deffile As String = AppDocX.Settings.getDefaultXml()

                ' An empty first station means there are no segments, so no dialog opens.
                If view.GetText(0, 0) = "" Then Exit Sub

                Dim newDesign1 As New frmInPut
                newDesign1.runType = 1
                newDesign1.Text = "AutoWall 구조계산 모든 구간 입력값설정"
                newDesign1.InDesign = AutoWallLib.Design.LoadFromFile(deffile)
                ' The form's block and cap sizes and embedment depth override the values loaded
                ' from the default file.
                newDesign1.InDesign.InputData.Brick.standard.Height = oBRH
                newDesign1.InDesign.InputData.Brick.standard.Length = oBRL
                newDesign1.InDesign.InputData.Brick.standard.Width = oBRW
                newDesign1.InDesign.InputData.Brick.cap.Height = oCBRH
                newDesign1.InDesign.InputData.Brick.cap.Length = oCBRL
                newDesign1.InDesign.InputData.Brick.cap.Width = oCBRW
                newDesign1.InDesign.InputData.E1 = CDec(emDeep)

                ' The auto, open and save buttons are hidden so that the dialog only edits the
                ' common input.
                newDesign1.btnAuto.Visible = False
                newDesign1.btnOpen.Visible = False
                newDesign1.btnSave.Visible = False

                newDesign1.StartPosition = FormStartPosition.CenterParent
                newDesign1.ShowDialog()
                If newDesign1.DialogResult = Windows.Forms.DialogResult.OK Then
                    ' On OK the list is rebuilt: each row up to the first empty station gets a new
                    ' Design with the dialog's input and its own H1 from column 5. For three
                    ' filled rows, Designs ends with three entries in row order, so Designs(i)
                    ' matches sheet row i.
                    AutoWallXML.Designs.Clear()
                    For i = 0 To view.RowCount

                        If view.GetText(i, 0) = "" Then Exit For

                        Dim H1 As Decimal = view.GetText(i, 5)
                        Dim newDesign As New AutoWallLib.Design
                        newDesign.InputData = newDesign1.ReadDesignData
                        newDesign.InputData.H1 = H1
                        AutoWallXML.Designs.Add(newDesign)

                        spWallHeight_Sheet1.SetText(i, 6, "구조설정값입력")
                    Next
                    btnMSEC.Visible = True
                End If
                newDesign1.Dispose()
            ElseIf row < AutoWallXML.Designs.Count Then
                If view.GetText(row, 0) = "" Then Exit Sub

                Dim newDesign1 As New frmInPut
                newDesign1.runType = 1
                newDesign1.Text = "AutoWall (" & row + 1 & ") 구간 구조계산"
                newDesign1.InDesign = AutoWallXML.Designs(row)
                newDesign1.StartPosition = FormStartPosition.CenterParent

                newDesign1.ShowDialog()
                If newDesign1.DialogResult = Windows.Forms.DialogResult.OK Then
                    ' The edited design replaces the stored one only on OK, and column 6 then
                    ' records that its values were changed.
                    AutoWallXML.Designs(row) = newDesign1.InDesign

                    spWallHeight_Sheet1.SetText(row, 6, "설정값수정")
                End If
                newDesign1.Dispose()


            End If
        End If
    End Sub

    Private Sub btnMSEC_Click(sender As System.Object, e As System.EventArgs) Handles btnMSEC.Click
        If iConWall = 5 Then
            ' With no designs set up, the calculation stops without a message.
            Dim DesignCount As Int32 = AutoWallXML.Designs.Count
            If DesignCount = 0 Then
                Exit Sub
            End If
            frmMain.lbco.Visible = True
            frmMain.PrBar1.Visible = True
            frmMain.lbPercent.Visible = True
            Dim Calc As New clsCalc
            ' i starts at 1, so i / DesignCount * 100 gives the percent done after each design,
            ' for example 50 and then 100 for two designs; Designs(i - 1) and sheet row i - 1 are
            ' the matching zero-based entries.
            For i = 1 To DesignCount
                ProgressBarDo(i / DesignCount * 100)
                Dim design As AutoWallLib.Design = AutoWallXML.Designs(i - 1)
                ' Both result lists are emptied so that each design is recalculated from empty
                ' results.
                design.Result.Internal.Clear()
                design.Result.SeismicInternal.Clear()
                ' Each design gets its own clsCalc with gDesignType 1, and Do_DesignMode runs with
                ' that design's bSuperWall flag.
                Dim Calc1 As New clsCalc
                Calc1.gDesignType = 1
                Calc1.Design = design
                Calc1.Do_DesignMode(design.InputData.bSuperWall)
                spWallHeight_Sheet1.SetText(i - 1, 6, "구조계산완료")
            Next

            btnReport.Visible = True
            frmMain.lbco.Visible = False
            frmMain.PrBar1.Visible = False
            frmMain.lbPercent.Visible = False
        End If
        MsgBox("구조계산 완료")
    End Sub

    Private Sub btnReport_Click(sender As System.Object, e As System.EventArgs) Handles btnReport.Click
        If iConWall = 5 Then
            ' Reports need designs; the path chosen in the save dialog serves as the base name for
            ' every segment's file.
            Dim DesignCount As Int32 = AutoWallXML.Designs.Count
            If DesignCount = 0 Then
                Exit Sub
            End If
            Dim FullFileName As String
            Dim fileName As String
            Dim sdlg As New System.Windows.Forms.SaveFileDialog

            Try


                sdlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                sdlg.Filter = "MS word 2007 (*.docx)|*.docx|모든 파일 (*.*)|*.*"

                If sdlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    FullFileName = sdlg.FileName
                    If FullFileName = "" Then Exit Sub
                Else
                    Exit Sub
                End If

            Finally
            End Try
            frmMain.lbco.Visible = True
            frmMain.PrBar1.Visible = True
            frmMain.lbPercent.Visible = True
            ' Drops the last five characters, the ".docx" extension, so wall.docx becomes wall and
            ' segment 2 is passed to Report as wall_2구간.
            fileName = FullFileName.Remove(FullFileName.Length - 5)
            Dim Doc As New AppDocX.MSDocs

            For i = 1 To DesignCount
                ProgressBarDo(i / DesignCount * 100)
                Dim design As AutoWallLib.Design = AutoWallXML.Designs(i - 1)
                ' A design without internal results has not been calculated, so the progress
                ' display is hidden and the export stops, leaving any reports already written for
                ' earlier segments.
                If design.Result.Internal.Count = 0 Then
                    frmMain.lbco.Visible = False
                    frmMain.PrBar1.Visible = False
                    frmMain.lbPercent.Visible = False
                    Exit Sub
                End If

                Doc.Design = design
                ' Every segment uses the same FHWA.DOCX template under the Documents folder; one
                ' MSDocs instance is reused, and only Design and the output name change per
                ' segment.
                Doc.FHWA_fileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Forms\FHWA.DOCX"
                Doc.Report(fileName & "_" & i & "구간")
            Next
            Doc = Nothing
            frmMain.lbco.Visible = False
            frmMain.PrBar1.Visible = False
            frmMain.lbPercent.Visible = False
        End If
        MsgBox("구조계산 보고서 출력완료")
    End Sub

    Private Sub TabControl1_Selected(sender As Object, e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected
        ' The three arrow labels show only on tab index 1 and only when iConWall is 5; any other
        ' tab hides them.
        If e.TabPageIndex = 1 Then

            If iConWall = 5 Then
                l_arrow1.Visible = True
                l_arrow2.Visible = True
                l_arrow3.Visible = True
            Else
                l_arrow1.Visible = False
                l_arrow2.Visible = False
                l_arrow3.Visible = False
            End If

        Else
            l_arrow1.Visible = False
            l_arrow2.Visible = False
            l_arrow3.Visible = False


        End If
    End Sub

    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        ' Runs setup, drawing and calculation in one pass: the default dialog and file,
        ' WallDrawing(1), a switch to tab 1 and zoom to extents.
        Dim frm As New frmDefault
        frm.ShowDialog()
        frm.Dispose()
        Dim deffile As String = AppDocX.Settings.getDefaultXml()

        WallDrawing(1)
        TabControl1.SelectedIndex = 1

        ezLib.Zoom.ZoomExtents()
        If iConWall = 5 Then
            ' Unlike the header-selection path, each design is loaded straight from the default
            ' file with no input dialog, then given the block sizes, embedment depth and that
            ' row's height.
            AutoWallXML.Designs.Clear()
            For i = 0 To spWallHeight_Sheet1.RowCount

                If spWallHeight_Sheet1.GetText(i, 0) = "" Then Exit For

                Dim H1 As Decimal = spWallHeight_Sheet1.GetText(i, 5)
                Dim newDesign As New AutoWallLib.Design
                newDesign = AutoWallLib.Design.LoadFromFile(deffile)
                newDesign.InputData.Brick.standard.Height = oBRH
                newDesign.InputData.Brick.standard.Length = oBRL
                newDesign.InputData.Brick.standard.Width = oBRW
                newDesign.InputData.Brick.cap.Height = oCBRH
                newDesign.InputData.Brick.cap.Length = oCBRL
                newDesign.InputData.Brick.cap.Width = oCBRW
                newDesign.InputData.E1 = CDec(emDeep)
                newDesign.InputData.H1 = H1
                AutoWallXML.Designs.Add(newDesign)
                If spWallHeight_Sheet1.GetText(i, 0) = "" Then Exit For
                spWallHeight_Sheet1.SetText(i, 6, "구조설정값입력")
            Next
            Dim DesignCount As Int32 = AutoWallXML.Designs.Count
            If DesignCount = 0 Then
                Exit Sub
            End If
            frmMain.lbco.Visible = True
            frmMain.PrBar1.Visible = True
            frmMain.lbPercent.Visible = True
            Dim Calc As New clsCalc
            ' The same calculation loop as btnMSEC; results are not cleared first because every
            ' design here was just created from the file.
            For i = 1 To DesignCount
                ProgressBarDo(i / DesignCount * 100)
                Dim design As AutoWallLib.Design = AutoWallXML.Designs(i - 1)

                Dim Calc1 As New clsCalc
                Calc1.gDesignType = 1
                Calc1.Design = design
                Calc1.Do_DesignMode(design.InputData.bSuperWall)
                spWallHeight_Sheet1.SetText(i - 1, 6, "구조계산완료")
            Next

            ' WallDrawing(0) redraws once the calculation finishes, and the report and calculate
            ' buttons are revealed for later runs.
            WallDrawing(0)
            btnReport.Visible = True
            btnMSEC.Visible = True
        End If


        ' This is also reached when iConWall is not 5, in which case the progress display was
        ' never shown.
        frmMain.lbco.Visible = False
        frmMain.PrBar1.Visible = False
        frmMain.lbPercent.Visible = False
    End Sub

End Class
