''' <summary>
''' Keeps six UserConnect panels, one per grid row, and shows the one for the clicked row in Panel1.
''' A cell click also records the sheet in SPREAD, which the insert, delete and clear-all menu
''' handlers use. Those handlers therefore need an earlier cell click.
''' </summary>
Public Class UserFacia

    Public cntrlConnect(5) As UserConnect '포일보강재 연결등급 지정
    Private SPREAD As FarPoint.Win.Spread.SheetView

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        Dim i As Integer

        '보강재 연결 입력폼
        For i = 0 To 5
            cntrlConnect(i) = New UserConnect
        Next i
        ' Before any click, row 0's panel is the one shown.
        Panel1.Controls.Add(cntrlConnect(0))

    End Sub

    Private Sub optConnectiPIN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optConnectPIN.CheckedChanged

    End Sub

    Private Sub spGrid_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spGrid.CellClick
        ' Only rows 0 to 5 swap the panel; clicking row 6 or later keeps the current one.
        If e.Row >= 0 AndAlso e.Row <= cntrlConnect.GetUpperBound(0) Then
            Panel1.Controls.Clear()
            Panel1.Controls.Add(cntrlConnect(e.Row))
        End If
        SPREAD = spGrid_Sheet1

        If e.Button = MouseButtons.Right Then
            ' Once set, the menu stays attached after later left clicks.
            Me.ContextMenuStrip = ContextMenuStrip1
        End If

    End Sub

    Private Sub 삽입ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 삽입ToolStripMenuItem.Click
        UserConnect.ShiftRows(cntrlConnect, Panel1, SPREAD.ActiveRowIndex, True)
        SPREAD.Rows(SPREAD.ActiveRowIndex).Add()
    End Sub

    Private Sub 삭제ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 삭제ToolStripMenuItem.Click
        UserConnect.ShiftRows(cntrlConnect, Panel1, SPREAD.ActiveRowIndex, False)
        SPREAD.Rows(SPREAD.ActiveRowIndex).Remove()
    End Sub

    Private Sub 모두삭제ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 모두삭제ToolStripMenuItem.Click
        ' Clears 500 rows by 8 columns from the top-left cell, leaving the cntrlConnect panels
        ' unchanged.
        SPREAD.ClearRange(0, 0, 500, 8, True)
    End Sub

End Class
