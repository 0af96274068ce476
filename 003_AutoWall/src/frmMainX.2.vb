' Form code that sets up the wall spreadsheets, draws the wall from the data entered in them, and
' copies station names into other grids. The constructor binds the shared SPREAD reference and
' remaps the Enter key before any editing takes place. The draw handler runs only when the demo
' check passes. It then validates the wall sheet and the block sizes and calls WallDrawing.
' CopyStation reads the station column of spWall and writes the distinct values into spGrid and
' spCut.
Partial Public Class frmMainX
    Inherits System.Windows.Forms.Form

    Public WithEvents PrBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents lbco As System.Windows.Forms.Label
    Public WithEvents lbPercent As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lbLocation As System.Windows.Forms.Label
    Public WithEvents btnCopy As System.Windows.Forms.Button
    Public WithEvents cmdJunGaeDraw As System.Windows.Forms.Button
    Public WithEvents btnGridDraw As System.Windows.Forms.Button
    Public WithEvents Button8 As System.Windows.Forms.Button
    Public WithEvents btnReport As System.Windows.Forms.Button
    Public WithEvents btnMSEC As System.Windows.Forms.Button
    Public WithEvents btnAll As System.Windows.Forms.Button

#Region " Spread Lib "
    ''' <summary>
    ''' Also turns on rbNO and hides the three arrow labels, so the form always opens in that state.
    ''' </summary>
    Public Sub New()
        Call InitializeComponent()
        SPREAD = Me.spWall_Sheet1
        AddStrigNo = 1

        rbNO.Checked = True
        l_arrow1.Visible = False
        l_arrow2.Visible = False
        l_arrow3.Visible = False

        ' Both focus modes are remapped on spWall and spWallHeight so that Enter moves down one
        ' row whether the grid itself or one of its cell editors has focus.
        Dim im As FarPoint.Win.Spread.InputMap = spWall.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextRow)

        im = spWall.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextRow)

        im = spWallHeight.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextRow)

        im = spWallHeight.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextRow)
    End Sub
#End Region

    Private Sub cmdJunGaeDraw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdJunGaeDraw.Click
        Dim oDB As New SQLDB
        Dim sSql As String
        Dim i As Integer

        sSql = "demo_autowall2"
        ' Drawing goes ahead only when Do_Demo returns a nonzero value; a result of 0 leaves the
        ' form unchanged.
        If oDB.Do_Demo(sSql) = 0 Then
        Else

            oDB = Nothing

            Dim wallSheet As FarPoint.Win.Spread.SheetView

            AutoWall_Type = 0

            wallSheet = frmMain.spWall_Sheet1
            ' Column 5 holds the length, and its value in row 0 must be 0, otherwise drawing stops
            ' with a message.
            If Val(wallSheet.GetText(0, 5).ToString) <> 0 Then
                MsgBox("첫번째 연장 = 0 이여야 합니다.")
                Exit Sub
            End If

            Dim Text(6) As String
            Dim txt As Integer
            Dim lRow As Integer = wallSheet.RowCount - 1
            ' Rows are scanned until the first one with an empty column 0. Only columns 0 to 5 are
            ' read, so Text(6) is never filled.
            For i = 0 To lRow
                ReDim Text(6)
                For txt = 0 To 5
                    Text(txt) = wallSheet.GetText(i, txt).ToString
                    If Text(0) <> "" And txt = 5 Then
                        ' 연장
                        If Text(txt) <> "" AndAlso Text(txt).Substring(Text(txt).Length - 1) <> "0" Then
                            bLenPoint3 = True
                        End If
                    End If
                Next
                If Text(0) = "" Then
                    Exit For
                End If
            Next

            ' Or evaluates all three sizes, and a zero in any of them aborts before any drawing
            ' starts.
            If oBRW = 0 Or oBRL = 0 Or oBRH = 0 Then
                MsgBox("블럭 사이즈값이 없습니다")
                Exit Sub
            End If

            ' Pending UI messages are processed first, then the wall is drawn, the second tab is
            ' shown, and the view zooms to fit the drawing.
            Call System.Windows.Forms.Application.DoEvents()
            WallDrawing(1)
            TabControl1.SelectedIndex = 1
            ezLib.Zoom.ZoomExtents()
        End If
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Call CopyStation()

    End Sub

    Private Sub CopyStation()
        Const stationNo = 0

        Dim row, dr As Integer
        Dim station As String
        Dim objStation As Microsoft.VisualBasic.Collection
        Dim objStation2 As Microsoft.VisualBasic.Collection

        Dim spreadSheet As FarPoint.Win.Spread.SheetView


        objStation = New Microsoft.VisualBasic.Collection
        objStation2 = New Microsoft.VisualBasic.Collection

        spreadSheet = spWall_Sheet1

        row = spreadSheet.RowCount - 1

        For dr = 0 To row
            station = spreadSheet.GetText(dr, stationNo).ToString()
            ' Each station name is also its own collection key, so adding a duplicate raises an
            ' error. Resume Next swallows it, leaving only the first occurrence, in sheet order.
            On Error Resume Next
            objStation.Add(station, station)
            objStation2.Add(station, station)
            If station = "" Then
                Exit For
            End If
        Next

        ' Collection indexes start at 1, so item dr goes to sheet row dr - 1, beginning at row 0.
        For dr = 1 To objStation.Count
            spGrid.Sheets(0).SetText(dr - 1, stationNo, objStation(dr))
        Next

        For dr = 1 To objStation2.Count
            spCut_Sheet1.SetText(dr - 1, stationNo, objStation2(dr))
        Next

        objStation = Nothing
        objStation2 = Nothing

    End Sub
End Class
