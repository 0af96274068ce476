Partial Public Class frmMainX

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.삽입ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.삭제ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.모두삭제ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.스테이션복시ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.spWall = New FarPoint.Win.Spread.FpSpread()
        Me.spWall_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spGrid = New FarPoint.Win.Spread.FpSpread()
        Me.spGrid_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spCut = New FarPoint.Win.Spread.FpSpread()
        Me.spCut_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spWallHeight = New FarPoint.Win.Spread.FpSpread()
        Me.spWallHeight_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.rbNO = New System.Windows.Forms.RadioButton()
        Me.rbSTA = New System.Windows.Forms.RadioButton()
        Me.rbNon = New System.Windows.Forms.RadioButton()
        Me.l_arrow1 = New System.Windows.Forms.Label()
        Me.l_arrow2 = New System.Windows.Forms.Label()
        Me.l_arrow3 = New System.Windows.Forms.Label()
        Me.PrBar1 = New System.Windows.Forms.ProgressBar()
        Me.lbco = New System.Windows.Forms.Label()
        Me.lbPercent = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbLocation = New System.Windows.Forms.Label()
        Me.open = New System.Windows.Forms.Button()
        Me.save = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.cmdJunGaeDraw = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.btnGridDraw = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.btnMSEC = New System.Windows.Forms.Button()
        Me.btnReport = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.spWall, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spWall_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spCut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spCut_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spWallHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spWallHeight_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.삽입ToolStripMenuItem, Me.삭제ToolStripMenuItem, Me.모두삭제ToolStripMenuItem, Me.스테이션복시ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.삽입ToolStripMenuItem.Name = "삽입ToolStripMenuItem"
        Me.삽입ToolStripMenuItem.Text = "삽입"
        Me.삭제ToolStripMenuItem.Name = "삭제ToolStripMenuItem"
        Me.삭제ToolStripMenuItem.Text = "삭제"
        Me.모두삭제ToolStripMenuItem.Name = "모두삭제ToolStripMenuItem"
        Me.모두삭제ToolStripMenuItem.Text = "모두삭제"
        Me.스테이션복시ToolStripMenuItem.Name = "스테이션복시ToolStripMenuItem"
        Me.스테이션복시ToolStripMenuItem.Text = "스테이션복사"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "AutoWall 파일 (*.xml;*.csv;*.dws)|*.xml;*.csv;*.dws|모든 파일 (*.*)|*.*"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 40)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(760, 460)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.spWall)
        Me.TabPage1.Controls.Add(Me.spGrid)
        Me.TabPage1.Controls.Add(Me.spCut)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "전개도"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.spWallHeight)
        Me.TabPage2.Controls.Add(Me.l_arrow1)
        Me.TabPage2.Controls.Add(Me.l_arrow2)
        Me.TabPage2.Controls.Add(Me.l_arrow3)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "단면도"
        '
        'spWall
        '
        Me.spWall.Location = New System.Drawing.Point(6, 6)
        Me.spWall.Name = "spWall"
        Me.spWall.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spWall_Sheet1})
        Me.spWall.Size = New System.Drawing.Size(514, 420)
        Me.spWall_Sheet1.SheetName = "Sheet1"
        Me.spWall_Sheet1.ColumnCount = 7
        Me.spWall_Sheet1.RowCount = 100
        Me.spWall_Sheet1.Columns.Get(0).Label = "측점"
        Me.spWall_Sheet1.Columns.Get(0).Width = 90
        Me.spWall_Sheet1.Columns.Get(1).Label = "부지고"
        Me.spWall_Sheet1.Columns.Get(1).Width = 60
        Me.spWall_Sheet1.Columns.Get(2).Label = "FH"
        Me.spWall_Sheet1.Columns.Get(2).Width = 60
        Me.spWall_Sheet1.Columns.Get(3).Label = "GH"
        Me.spWall_Sheet1.Columns.Get(3).Width = 60
        Me.spWall_Sheet1.Columns.Get(4).Label = "하단고"
        Me.spWall_Sheet1.Columns.Get(4).Width = 60
        Me.spWall_Sheet1.Columns.Get(5).Label = "연장"
        Me.spWall_Sheet1.Columns.Get(5).Width = 60
        Me.spWall_Sheet1.Columns.Get(6).Label = "근입깊이"
        Me.spWall_Sheet1.Columns.Get(6).Width = 60
        '
        'spGrid
        '
        Me.spGrid.Location = New System.Drawing.Point(524, 6)
        Me.spGrid.Name = "spGrid"
        Me.spGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spGrid_Sheet1})
        Me.spGrid.Size = New System.Drawing.Size(110, 420)
        Me.spGrid_Sheet1.SheetName = "Sheet1"
        Me.spGrid_Sheet1.ColumnCount = 1
        Me.spGrid_Sheet1.RowCount = 100
        Me.spGrid_Sheet1.Columns.Get(0).Label = "그리드 측점"
        Me.spGrid_Sheet1.Columns.Get(0).Width = 60
        '
        'spCut
        '
        Me.spCut.Location = New System.Drawing.Point(638, 6)
        Me.spCut.Name = "spCut"
        Me.spCut.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spCut_Sheet1})
        Me.spCut.Size = New System.Drawing.Size(110, 420)
        Me.spCut_Sheet1.SheetName = "Sheet1"
        Me.spCut_Sheet1.ColumnCount = 1
        Me.spCut_Sheet1.RowCount = 100
        Me.spCut_Sheet1.Columns.Get(0).Label = "절단 측점"
        Me.spCut_Sheet1.Columns.Get(0).Width = 60
        '
        'spWallHeight
        '
        Me.spWallHeight.Location = New System.Drawing.Point(6, 6)
        Me.spWallHeight.Name = "spWallHeight"
        Me.spWallHeight.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spWallHeight_Sheet1})
        Me.spWallHeight.Size = New System.Drawing.Size(600, 420)
        Me.spWallHeight_Sheet1.SheetName = "Sheet1"
        Me.spWallHeight_Sheet1.ColumnCount = 8
        Me.spWallHeight_Sheet1.RowCount = 100
        Me.spWallHeight_Sheet1.Columns.Get(0).Label = "No"
        Me.spWallHeight_Sheet1.Columns.Get(0).Width = 40
        Me.spWallHeight_Sheet1.Columns.Get(1).Label = "STA1"
        Me.spWallHeight_Sheet1.Columns.Get(1).Width = 85
        Me.spWallHeight_Sheet1.Columns.Get(2).Label = "STA2"
        Me.spWallHeight_Sheet1.Columns.Get(2).Width = 85
        Me.spWallHeight_Sheet1.Columns.Get(3).Label = "상단"
        Me.spWallHeight_Sheet1.Columns.Get(3).Width = 65
        Me.spWallHeight_Sheet1.Columns.Get(4).Label = "하단"
        Me.spWallHeight_Sheet1.Columns.Get(4).Width = 65
        Me.spWallHeight_Sheet1.Columns.Get(5).Label = "H"
        Me.spWallHeight_Sheet1.Columns.Get(5).Width = 65
        Me.spWallHeight_Sheet1.Columns.Get(6).Label = "파일명"
        Me.spWallHeight_Sheet1.Columns.Get(6).Width = 100
        Me.spWallHeight_Sheet1.Columns.Get(7).Label = "타입"
        Me.spWallHeight_Sheet1.Columns.Get(7).Width = 45
        '
        'l_arrow1, l_arrow2, l_arrow3: 구조계산 순서 (iConWall 5)
        '
        Me.l_arrow1.Location = New System.Drawing.Point(612, 20)
        Me.l_arrow1.Size = New System.Drawing.Size(130, 20)
        Me.l_arrow1.Text = "① No/파일명 열 선택"
        Me.l_arrow2.Location = New System.Drawing.Point(612, 45)
        Me.l_arrow2.Size = New System.Drawing.Size(130, 20)
        Me.l_arrow2.Text = "② 구조계산"
        Me.l_arrow3.Location = New System.Drawing.Point(612, 70)
        Me.l_arrow3.Size = New System.Drawing.Size(130, 20)
        Me.l_arrow3.Text = "③ 보고서"
        '
        'rbNO, rbSTA, rbNon: 측점 앞글자
        '
        Me.rbNO.Location = New System.Drawing.Point(12, 12)
        Me.rbNO.Size = New System.Drawing.Size(60, 22)
        Me.rbNO.Text = "NO."
        Me.rbSTA.Location = New System.Drawing.Point(78, 12)
        Me.rbSTA.Size = New System.Drawing.Size(60, 22)
        Me.rbSTA.Text = "STA."
        Me.rbNon.Location = New System.Drawing.Point(144, 12)
        Me.rbNon.Size = New System.Drawing.Size(60, 22)
        Me.rbNon.Text = "없음"
        '
        'Label1, lbLocation: 구조계산 파일 폴더
        '
        Me.Label1.Location = New System.Drawing.Point(220, 15)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "파일위치:"
        Me.lbLocation.Location = New System.Drawing.Point(280, 15)
        Me.lbLocation.Size = New System.Drawing.Size(490, 20)
        '
        'PrBar1, lbco, lbPercent: 진행률
        '
        Me.lbco.Location = New System.Drawing.Point(12, 510)
        Me.lbco.Size = New System.Drawing.Size(60, 20)
        Me.lbco.Text = "진행중"
        Me.lbco.Visible = False
        Me.PrBar1.Location = New System.Drawing.Point(78, 508)
        Me.PrBar1.Size = New System.Drawing.Size(640, 20)
        Me.PrBar1.Visible = False
        Me.lbPercent.Location = New System.Drawing.Point(724, 510)
        Me.lbPercent.Size = New System.Drawing.Size(48, 20)
        Me.lbPercent.Visible = False
        Me.open.Location = New System.Drawing.Point(784, 40)
        Me.open.Name = "open"
        Me.open.Size = New System.Drawing.Size(110, 26)
        Me.open.TabIndex = 1
        Me.open.Text = "열기"
        Me.save.Location = New System.Drawing.Point(784, 70)
        Me.save.Name = "save"
        Me.save.Size = New System.Drawing.Size(110, 26)
        Me.save.TabIndex = 2
        Me.save.Text = "저장"
        Me.Button1.Location = New System.Drawing.Point(784, 100)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 26)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "옵션"
        Me.Button7.Location = New System.Drawing.Point(784, 130)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(110, 26)
        Me.Button7.TabIndex = 4
        Me.Button7.Text = "행 삽입"
        Me.Button4.Location = New System.Drawing.Point(784, 160)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(110, 26)
        Me.Button4.TabIndex = 5
        Me.Button4.Text = "행 삭제"
        Me.Button6.Location = New System.Drawing.Point(784, 190)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(110, 26)
        Me.Button6.TabIndex = 6
        Me.Button6.Text = "모두 삭제"
        Me.btnCopy.Location = New System.Drawing.Point(784, 220)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(110, 26)
        Me.btnCopy.TabIndex = 7
        Me.btnCopy.Text = "스테이션 복사"
        Me.cmdJunGaeDraw.Location = New System.Drawing.Point(784, 250)
        Me.cmdJunGaeDraw.Name = "cmdJunGaeDraw"
        Me.cmdJunGaeDraw.Size = New System.Drawing.Size(110, 26)
        Me.cmdJunGaeDraw.TabIndex = 8
        Me.cmdJunGaeDraw.Text = "전개도 그리기"
        Me.Button8.Location = New System.Drawing.Point(784, 280)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(110, 26)
        Me.Button8.TabIndex = 9
        Me.Button8.Text = "옹벽선 그리기"
        Me.btnGridDraw.Location = New System.Drawing.Point(784, 310)
        Me.btnGridDraw.Name = "btnGridDraw"
        Me.btnGridDraw.Size = New System.Drawing.Size(110, 26)
        Me.btnGridDraw.TabIndex = 10
        Me.btnGridDraw.Text = "그리드 포설"
        Me.Button2.Location = New System.Drawing.Point(784, 340)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(110, 26)
        Me.Button2.TabIndex = 11
        Me.Button2.Text = "단면도 그리기"
        Me.Button5.Location = New System.Drawing.Point(784, 370)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(110, 26)
        Me.Button5.TabIndex = 12
        Me.Button5.Text = "종단 자르기"
        Me.btnMSEC.Location = New System.Drawing.Point(784, 400)
        Me.btnMSEC.Name = "btnMSEC"
        Me.btnMSEC.Size = New System.Drawing.Size(110, 26)
        Me.btnMSEC.TabIndex = 13
        Me.btnMSEC.Text = "구조계산"
        Me.btnReport.Location = New System.Drawing.Point(784, 430)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(110, 26)
        Me.btnReport.TabIndex = 14
        Me.btnReport.Text = "보고서"
        Me.btnAll.Location = New System.Drawing.Point(784, 460)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(110, 26)
        Me.btnAll.TabIndex = 15
        Me.btnAll.Text = "전체 실행"
        Me.Button3.Location = New System.Drawing.Point(784, 490)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(110, 26)
        Me.Button3.TabIndex = 16
        Me.Button3.Text = "닫기"
        Me.btnMSEC.Visible = False
        Me.btnReport.Visible = False
        Me.btnAll.Visible = False
        '
        'frmMainX
        '
        Me.ClientSize = New System.Drawing.Size(906, 540)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.rbNO)
        Me.Controls.Add(Me.rbSTA)
        Me.Controls.Add(Me.rbNon)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbLocation)
        Me.Controls.Add(Me.lbco)
        Me.Controls.Add(Me.PrBar1)
        Me.Controls.Add(Me.lbPercent)
        Me.Controls.Add(Me.open)
        Me.Controls.Add(Me.save)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.cmdJunGaeDraw)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.btnGridDraw)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.btnMSEC)
        Me.Controls.Add(Me.btnReport)
        Me.Controls.Add(Me.btnAll)
        Me.Controls.Add(Me.Button3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMainX"
        Me.Text = "AutoWall"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        CType(Me.spWall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spWall_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spCut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spCut_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spWallHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spWallHeight_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
