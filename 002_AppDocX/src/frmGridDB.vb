' Edits up to 30 rows of grid design data in a Spread sheet. Each row is paired with its own
' UserConnect control, which holds two small sub-sheets and is shown in Panel1 when the row is
' clicked. SetInputData copies an InputData into the sheet and the matching controls, and
' ReadDesignData rebuilds a new InputData from them. Apply hands the result back through
' GridUseData, Save writes it to Grid.xml, and Open reloads a file into the form. Insert and
' delete call UserConnect.ShiftRows before changing the sheet row, so row i keeps using control i.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Public Class frmGridDB


    ''' <summary>
    ''' The sheet used by the insert, delete and clear handlers. It is set in the constructor and
    ''' set again on every cell click.
    ''' </summary>
    Dim SPREAD As SheetView
    ''' <summary>
    ''' A caller sets this before the form loads so that Load can fill the grid from it. Apply and
    ''' Open replace it.
    ''' </summary>
    Public GridUseData As AppDocX.AutoWallLib.InputData
    ''' <summary>
    ''' Holds 30 elements, indices 0 to 29, where element i belongs to sheet row i.
    ''' </summary>
    Public cntrlConnect(29) As AppDocX.UserConnect

    Public Gridtype As Integer

    Public Sub New()

        InitializeComponent()

        ' Enter is remapped in both focus modes so that it moves to the next row.
        Dim spreadInputMap As InputMap
        spreadInputMap = spGrid.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        spreadInputMap.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextRow)
        spreadInputMap = spGrid.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
        spreadInputMap.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextRow)

        For i As Integer = 0 To 29
            cntrlConnect(i) = New UserConnect
        Next
        '한번에 30개를 모두 불러왔는데
        '패널에 연결부와 사이즈가 큰 셋을 붙이면서
        '100개정증의 셋을 추가하고 차일드 클리어로 메모리 부족해지고 속도도 매우느려짐
        '해당 셋을 포함하여 행이 추가될때마다 셋을 추가 하니 메모리가 부족해지고 반응속도가 현저히 느려짐
        '프로그램도 약300메가 빠지면서 어플리케이션 다운  버그저감 행이 추가될수만큼 셋을 추가하는방식은 가능. 실행하는데만 차일드 전부 조금늦으면 바로반영안됨
        Panel1.Controls.Clear()
        ' Only row 0's control is shown until a cell is clicked.
        Panel1.Controls.Add(cntrlConnect(0))

        SPREAD = spGrid_Sheet1

    End Sub

    ''' <summary>
    ''' Scans rows 0 to 29 and stops at the first row whose column 1 is empty, so rows after a gap
    ''' are never read. With save False only checked rows are kept, and with save True every named
    ''' row is kept. Val turns text into a number, reading the leading number and giving 0 when
    ''' there is none, so "12.5kN" gives 12.5 and "" gives 0.
    ''' </summary>
    Private Function ReadDesignData(ByVal save As Boolean) As AppDocX.AutoWallLib.InputData

        Dim d As New AppDocX.AutoWallLib.InputData
        '다음행이 0. 비어잇지않으면 데이타를 읽어서 셋.
        For I As Integer = 0 To 30 - 1
            If spGrid.Sheets(0).GetText(I, 1) = "" Then Exit For
            ' Column 0 is the check column. CBool of Nothing is False, so an untouched cell counts
            ' as unchecked.
            Dim chack As Boolean = CBool(spGrid.Sheets(0).GetValue(I, 0))
            If save = True Then chack = True

            If chack = True Then

                Dim dd As New AppDocX.AutoWallLib.GridData
                dd.GridName = spGrid.Sheets(0).GetText(I, 1)
                If dd.GridName = "" Then Exit For
                dd.T = Val(spGrid.Sheets(0).GetText(I, 2))
                dd.RFd = Val(spGrid.Sheets(0).GetText(I, 3))
                dd.RFid = Val(spGrid.Sheets(0).GetText(I, 4))
                dd.RFcr = Val(spGrid.Sheets(0).GetText(I, 5))
                dd.b = Val(spGrid.Sheets(0).GetText(I, 6))


                dd.FACIARFd = Val(spGrid_Sheet1.GetText(I, 7).ToString)
                dd.FACIARFcr = Val(spGrid_Sheet1.GetText(I, 8).ToString)
                dd.FACIABreak = Val(spGrid_Sheet1.GetText(I, 9).ToString)
                dd.FACIAPullout = Val(spGrid_Sheet1.GetText(I, 10).ToString)

                ' In each sub-sheet, column 0 holds the Sigma values and column 1 holds the CR
                ' values, and rows 0 and 1 give the 0 and 1 suffixes.
                dd.SigmaCRs0 = Val(cntrlConnect(I).spCRs_Sheet1.GetValue(0, 0))
                dd.SigmaCRs1 = Val(cntrlConnect(I).spCRs_Sheet1.GetValue(1, 0))
                dd.CRs0 = Val(cntrlConnect(I).spCRs_Sheet1.GetValue(0, 1))
                dd.CRs1 = Val(cntrlConnect(I).spCRs_Sheet1.GetValue(1, 1))

                dd.SigmaCRu0 = Val(cntrlConnect(I).spCRu_Sheet1.GetValue(0, 0))
                dd.SigmaCRu1 = Val(cntrlConnect(I).spCRu_Sheet1.GetValue(1, 0))
                dd.CRu0 = Val(cntrlConnect(I).spCRu_Sheet1.GetValue(0, 1))
                dd.CRu1 = Val(cntrlConnect(I).spCRu_Sheet1.GetValue(1, 1))

                d.GridData.Add(dd)
            End If

        Next
        Return d

    End Function

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        '변수로  inputDATA 에담아서변수리턴
        GridUseData = ReadDesignData(False)
        ' When the form is shown with ShowDialog, the caller sees OK and can then read
        ' GridUseData.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        '기본XML만들고 저장경로
        Dim l As Microsoft.VisualBasic.MsgBoxResult
        l = MsgBox("본 내용을 기본값으로 저장하겠습니까", MsgBoxStyle.YesNo)
        If l = MsgBoxResult.No Then Exit Sub

        Dim fileName As String
        ' The path is fixed under My Documents, and nothing here creates the folder.
        fileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Grid.xml"


        Dim idata As New AutoWallLib.InputData
        ' Passing True ignores the check column, so every named row is written. The InputData
        ' created on the line above is replaced here.
        idata = ReadDesignData(True)
        idata.SaveToFile(fileName)
        idata = Nothing

    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click

        '열기 경로, 파일이름..
        Dim fileName As String = OpenFileName("보강재 데이타(*.XML)|*.XML|모든 파일 (*.*)|*.*")
        ' An empty file name skips loading.
        If fileName <> "" Then
            GridUseData = AutoWallLib.InputData.LoadFromFile(fileName)
            ' A failed load leaves the grid unchanged, but GridUseData has already been set to
            ' Nothing.
            If GridUseData IsNot Nothing Then
                SetInputData(GridUseData)
            End If

        End If
    End Sub

    Public Sub SetInputData(ByVal inputData As AppDocX.AutoWallLib.InputData)

        If inputData Is Nothing Then Exit Sub
        ' Rows are written from 0 upward, and rows past Count are cleared afterwards. More than 30
        ' entries would index past cntrlConnect(29). The check column is not set here.
        For ii As Integer = 0 To inputData.GridData.Count - 1
            Dim p As AppDocX.AutoWallLib.GridData = inputData.GridData(ii)

            spGrid_Sheet1.SetValue(ii, 1, p.GridName)
            spGrid_Sheet1.SetValue(ii, 2, p.T)
            spGrid_Sheet1.SetValue(ii, 3, p.RFd)
            spGrid_Sheet1.SetValue(ii, 4, p.RFid)
            spGrid_Sheet1.SetValue(ii, 5, p.RFcr)
            spGrid_Sheet1.SetValue(ii, 6, p.b)

            spGrid_Sheet1.SetValue(ii, 7, p.FACIARFd)
            spGrid_Sheet1.SetValue(ii, 8, p.FACIARFcr)
            spGrid_Sheet1.SetValue(ii, 9, p.FACIABreak)
            spGrid_Sheet1.SetValue(ii, 10, p.FACIAPullout)

            cntrlConnect(ii).spCRs_Sheet1.SetValue(0, 0, p.SigmaCRs0)
            cntrlConnect(ii).spCRs_Sheet1.SetValue(1, 0, p.SigmaCRs1)
            cntrlConnect(ii).spCRs_Sheet1.SetValue(0, 1, p.CRs0)
            cntrlConnect(ii).spCRs_Sheet1.SetValue(1, 1, p.CRs1)

            cntrlConnect(ii).spCRu_Sheet1.SetValue(0, 0, p.SigmaCRu0)
            cntrlConnect(ii).spCRu_Sheet1.SetValue(1, 0, p.SigmaCRu1)
            cntrlConnect(ii).spCRu_Sheet1.SetValue(0, 1, p.CRu0)
            cntrlConnect(ii).spCRu_Sheet1.SetValue(1, 1, p.CRu1)


        Next
        ' For example, with 3 entries and 30 rows, rows 3 to 29 are cleared across every column.
        If inputData.GridData.Count < spGrid_Sheet1.RowCount Then
            spGrid_Sheet1.ClearRange(inputData.GridData.Count, 0, spGrid_Sheet1.RowCount - inputData.GridData.Count, spGrid_Sheet1.ColumnCount, True)
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' No DialogResult is set here, so a modal caller gets Cancel and GridUseData keeps its
        ' previous value.
        Me.Close()

    End Sub

    Private Sub frmGridDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the grid from whatever GridUseData the caller set. A Nothing value leaves the
        ' designer defaults in place.
        SetInputData(GridUseData)
    End Sub

    Private Sub spGrid_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spGrid.CellClick

        SPREAD = spGrid_Sheet1

        ' A right click attaches the context menu, which offers insert, delete and clear all.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.ContextMenuStrip = ContextMenuStrip1
        End If

        Panel1.Controls.Clear()
        ' A click outside rows 0 to 29 leaves the panel empty.
        If e.Row >= 0 AndAlso e.Row <= UBound(cntrlConnect) Then
            Panel1.Controls.Add(cntrlConnect(e.Row))
        End If

    End Sub

    Private Sub 삽입ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 삽입ToolStripMenuItem.Click
        ' The controls are shifted first, at the active row, and then the sheet row is inserted at
        ' the same index, so the pairing stays aligned.
        UserConnect.ShiftRows(cntrlConnect, Panel1, SPREAD.ActiveRowIndex, True)
        SPREAD.Rows(SPREAD.ActiveRowIndex).Add()
    End Sub

    Private Sub 삭제ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 삭제ToolStripMenuItem.Click
        ' Mirrors insert: the controls shift down over the deleted index before the sheet row is
        ' removed.
        UserConnect.ShiftRows(cntrlConnect, Panel1, SPREAD.ActiveRowIndex, False)
        SPREAD.Rows(SPREAD.ActiveRowIndex).Remove()
    End Sub

    Private Sub 모두삭제ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 모두삭제ToolStripMenuItem.Click
        ' dataOnly True clears values but keeps cell types and formatting. The range covers
        ' columns 0 to 10 of 500 rows.
        SPREAD.ClearRange(0, 0, 500, 11, True)
    End Sub

    ''' <summary>
    ''' Does the same as the delete menu item.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        UserConnect.ShiftRows(cntrlConnect, Panel1, SPREAD.ActiveRowIndex, False)
        SPREAD.Rows(SPREAD.ActiveRowIndex).Remove()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Does the same as the clear all menu item, and leaves the UserConnect sub-sheets
        ' untouched.
        SPREAD.ClearRange(0, 0, 500, 11, True)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Does the same as the insert menu item.
        UserConnect.ShiftRows(cntrlConnect, Panel1, SPREAD.ActiveRowIndex, True)
        SPREAD.Rows(SPREAD.ActiveRowIndex).Add()
    End Sub

End Class
