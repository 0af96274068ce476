' Handles the user interaction of a grid-input control. Radio buttons and check boxes switch which
' inputs can be edited and relabel column 5 of the grid sheet. A database button loads saved grid
' records and copies them into this control's sheet and into the facing controls of the parent
' input form. The right-click menu edits rows of the sheet held in the SPREAD field, which a grid
' cell click sets. SetInputData expects the hosting form to be a frmInPut.
Imports FarPoint.Win.Spread
Imports AppDocX.AutoWallLib


Public Class UserGrid


    ''' <summary>
    ''' Checking optGeogrid forces OptExtensible on and disables the KrKa and spacing inputs and two
    ''' frames. Unchecking enables the same controls again, so both branches must list the same set.
    ''' </summary>
    Private Sub optGeogrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optGeogrid.CheckedChanged
        If optGeogrid.Checked = True Then
            Me.OptExtensible.Checked = True

            Me.txtKrKa0.Enabled = False
            Me.txtKrKa6.Enabled = False
            Me.Frame15.Enabled = False
            Me.GroupBox4.Enabled = False

            Me.Label6.Enabled = False
            Me.txtHSpace.Enabled = False
            Me.Label7.Enabled = False
        Else
            Me.txtKrKa0.Enabled = True
            Me.txtKrKa6.Enabled = True
            Me.Frame15.Enabled = True
            Me.GroupBox4.Enabled = True

            Me.Label6.Enabled = True
            Me.txtHSpace.Enabled = True
            Me.Label7.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Each handler acts only when its own button becomes checked, so GroupBox5 is enabled only
    ''' while optCiCustom is the selected option.
    ''' </summary>
    Private Sub optCiCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCiCustom.CheckedChanged
        If optCiCustom.Checked = True Then
            Me.GroupBox5.Enabled = True
        End If
    End Sub

    Private Sub optCiDefult_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCiDefult.CheckedChanged
        If optCiDefult.Checked = True Then
            Me.GroupBox5.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Despite the method name, this handler follows chkLastGrid and keeps NumericUpLayer enabled
    ''' exactly while that box is checked.
    ''' </summary>
    Private Sub chkFooting_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLastGrid.CheckedChanged
        If Me.chkLastGrid.Checked = True Then
            Me.NumericUpLayer.Enabled = True
        End If

        If Me.chkLastGrid.Checked = False Then
            Me.NumericUpLayer.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Writes the labels into header rows 0 and 1 of column 5, the same column that SetInputData
    ''' fills from GridData.b. Because flag is fixed at True, only the header data model path runs.
    ''' </summary>
    Private Sub optGeogrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optGeogrid.Click

        '==== 주력부재 검토란 변경 20080918 ====

        Dim flag As Boolean = True

        With spGrid.Sheets(0)
            If flag = False Then

                With .ColumnHeader
                    .Cells(5, 0).Text = "덮힘비"
                    .Cells(5, 1).Text = "Rc"
                End With
            Else
                .Models.ColumnHeaderData.SetValue(0, 5, "덮힘비")
                .Models.ColumnHeaderData.SetValue(1, 5, "Rc")
            End If
        End With

    End Sub

    ''' <summary>
    ''' Does the same as optGeogrid_Click but puts the strip labels into the same two header cells
    ''' of column 5.
    ''' </summary>
    Private Sub optStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optStrip.Click
        '==== 주력부재 검토란 변경 20080918 ====

        Dim flag As Boolean = True
        With spGrid.Sheets(0)
            If flag = False Then

                With .ColumnHeader
                    .Cells(5, 0).Text = "띠너비"
                    .Cells(5, 1).Text = "b"
                End With
            Else
                .Models.ColumnHeaderData.SetValue(0, 5, "띠너비")
                .Models.ColumnHeaderData.SetValue(1, 5, "b")
            End If
        End With
    End Sub


    ''' <summary>
    ''' NumericMaxSV can be edited only while chkMaxSV is checked.
    ''' </summary>
    Private Sub chkMaxSV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaxSV.CheckedChanged
        If Me.chkMaxSV.Checked = True Then
            Me.NumericMaxSV.Enabled = True
        End If

        If Me.chkMaxSV.Checked = False Then
            Me.NumericMaxSV.Enabled = False
        End If
    End Sub

    Private Sub btnGridDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridDB.Click
        Dim frm As New frmGridDB

        Dim FullPath As String
        ' The path is fixed under the user's Documents folder. If the file is absent, the dialog
        ' opens with whatever GridUseData frmGridDB already holds.
        FullPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Brivevel\AutoWall\Grid.xml"
        If System.IO.File.Exists(FullPath) Then
            frm.GridUseData = InputData.LoadFromFile(FullPath)
        End If

        frm.ShowDialog()
        ' Data is copied back only when the dialog returns OK, and the dialog is disposed in every
        ' case.
        If frm.DialogResult = DialogResult.OK Then
            SetInputData(frm.GridUseData)
        End If
        frm.Dispose()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Record n goes to row n of every target sheet, so row order follows the GridData list. Rows
    ''' beyond Count keep their old contents, and Nothing input changes nothing.
    ''' </summary>
    Public Sub SetInputData(ByVal inputData As InputData)
        If inputData Is Nothing Then
            Return
        End If

        ' CType throws if the top-level form is not a frmInPut, so this control only works when
        ' hosted there.
        Dim frm As frmInPut = CType(Me.ParentForm.FindForm(), frmInPut)

        For n As Integer = 0 To inputData.GridData.Count - 1

            Dim GridData As GridData = inputData.GridData(n)

            spGrid_Sheet1.SetValue(n, 0, GridData.GridName)
            spGrid_Sheet1.SetValue(n, 1, GridData.T)
            spGrid_Sheet1.SetValue(n, 2, GridData.RFd)
            spGrid_Sheet1.SetValue(n, 3, GridData.RFid)
            spGrid_Sheet1.SetValue(n, 4, GridData.RFcr)
            spGrid_Sheet1.SetValue(n, 5, GridData.b)

            spGrid_Sheet1.SetValue(n, 0, GridData.GridName)


            spGrid_Sheet1.SetValue(n, 0, GridData.GridName)

            'Grid Data
            frm.cntrl_Facia.spGrid_Sheet1.SetValue(n, 0, GridData.GridName)
            frm.cntrl_Facia.spGrid_Sheet1.SetValue(n, 1, GridData.FACIARFd)
            frm.cntrl_Facia.spGrid_Sheet1.SetValue(n, 2, GridData.FACIARFcr)
            frm.cntrl_Facia.spGrid_Sheet1.SetValue(n, 3, GridData.FACIABreak)
            frm.cntrl_Facia.spGrid_Sheet1.SetValue(n, 4, GridData.FACIAPullout)

            ' Every record needs a matching cntrlConnect(n). In each 2x2 sheet, column 0 holds the
            ' Sigma values and column 1 holds the matching CR values for rows 0 and 1.
            frm.cntrl_Facia.cntrlConnect(n).spCRs_Sheet1.SetValue(0, 0, GridData.SigmaCRs0)
            frm.cntrl_Facia.cntrlConnect(n).spCRs_Sheet1.SetValue(1, 0, GridData.SigmaCRs1)
            frm.cntrl_Facia.cntrlConnect(n).spCRs_Sheet1.SetValue(0, 1, GridData.CRs0)
            frm.cntrl_Facia.cntrlConnect(n).spCRs_Sheet1.SetValue(1, 1, GridData.CRs1)

            frm.cntrl_Facia.cntrlConnect(n).spCRu_Sheet1.SetValue(0, 0, GridData.SigmaCRu0)
            frm.cntrl_Facia.cntrlConnect(n).spCRu_Sheet1.SetValue(1, 0, GridData.SigmaCRu1)
            frm.cntrl_Facia.cntrlConnect(n).spCRu_Sheet1.SetValue(0, 1, GridData.CRu0)
            frm.cntrl_Facia.cntrlConnect(n).spCRu_Sheet1.SetValue(1, 1, GridData.CRu1)

        Next
    End Sub


    ''' <summary>
    ''' Target of the context-menu handlers. It is assigned only in spGrid_CellClick, so it stays
    ''' Nothing until a grid cell has been clicked.
    ''' </summary>
    Private SPREAD As FarPoint.Win.Spread.SheetView

    Private Sub spGrid_CellClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spGrid.CellClick
        SPREAD = spGrid_Sheet1
        ' The context menu is attached to the control on a right click rather than being set up
        ' beforehand.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Me.ContextMenuStrip = ContextMenuStrip1
        End If

    End Sub

    Private Sub 삽입ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 삽입ToolStripMenuItem.Click
        ' Adding through the active row's Row object inserts a blank row at that index and pushes
        ' the active row down by one.
        SPREAD.Rows(SPREAD.ActiveRowIndex).Add()
    End Sub

    Private Sub 삭제ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 삭제ToolStripMenuItem.Click
        SPREAD.Rows(SPREAD.ActiveRowIndex).Remove()
    End Sub

    Private Sub 모두삭제ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 모두삭제ToolStripMenuItem.Click
        ' Clears only the data (dataOnly True) in rows 0 to 499 and columns 0 to 7, keeping the
        ' formatting and the row count.
        SPREAD.ClearRange(0, 0, 500, 8, True)
    End Sub

    ''' <summary>
    ''' Selecting strips forces OptInExtensible, just as selecting optGeogrid forces OptExtensible.
    ''' </summary>
    Private Sub optStrip_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optStrip.CheckedChanged
        If Me.optStrip.Checked = True Then
            Me.OptInExtensible.Checked = True
        End If
    End Sub
End Class
