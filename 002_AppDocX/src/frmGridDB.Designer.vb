<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGridDB
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim NamedStyle1 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("HeaderDefault")
        Dim NamedStyle2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderDefault")
        Dim NamedStyle3 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerDefault")
        Dim CornerRenderer1 As FarPoint.Win.Spread.CellType.CornerRenderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        Dim NamedStyle4 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim NamedStyle5 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim NamedStyle6 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim EnhancedCornerRenderer1 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim NamedStyle7 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim GeneralCellType1 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Dim NumberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType6 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType7 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType8 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType9 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType10 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType11 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType12 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType13 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType14 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType15 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType16 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType17 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType18 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType19 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType20 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.UserConnect1 = New AppDocX.UserConnect
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.spGrid = New FarPoint.Win.Spread.FpSpread
        Me.spGrid_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnOpen = New System.Windows.Forms.Button
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.삽입ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.삭제ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.모두삭제ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.UserConnect1)
        Me.Panel1.Location = New System.Drawing.Point(586, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(293, 168)
        Me.Panel1.TabIndex = 83
        '
        'UserConnect1
        '
        Me.UserConnect1.Location = New System.Drawing.Point(3, 0)
        Me.UserConnect1.Name = "UserConnect1"
        Me.UserConnect1.Size = New System.Drawing.Size(290, 168)
        Me.UserConnect1.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(757, 345)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 23)
        Me.cmdCancel.TabIndex = 174
        Me.cmdCancel.Text = "닫기"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'spGrid
        '
        Me.spGrid.AccessibleDescription = "spGrid, Sheet1, Row 0, Column 0, "
        Me.spGrid.BackColor = System.Drawing.SystemColors.Control
        Me.spGrid.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow
        Me.spGrid.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.[Single]
        Me.spGrid.EditModeReplace = True
        Me.spGrid.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spGrid.Location = New System.Drawing.Point(6, 7)
        Me.spGrid.Name = "spGrid"
        NamedStyle1.BackColor = System.Drawing.SystemColors.Control
        NamedStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle1.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle1.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle2.BackColor = System.Drawing.SystemColors.Control
        NamedStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle2.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle2.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle3.BackColor = System.Drawing.SystemColors.Control
        NamedStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle3.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle3.Renderer = CornerRenderer1
        NamedStyle3.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle4.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle4.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(247, Byte), Integer))
        NamedStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle5.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle5.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle6.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle6.Renderer = EnhancedCornerRenderer1
        NamedStyle6.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle7.BackColor = System.Drawing.SystemColors.Window
        NamedStyle7.CellType = GeneralCellType1
        NamedStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        NamedStyle7.Renderer = GeneralCellType1
        Me.spGrid.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle1, NamedStyle2, NamedStyle3, NamedStyle4, NamedStyle5, NamedStyle6, NamedStyle7})
        Me.spGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spGrid.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.[Single]
        Me.spGrid.ScrollBarMaxAlign = False
        Me.spGrid.ScrollBarShowMax = False
        Me.spGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spGrid_Sheet1})
        Me.spGrid.Size = New System.Drawing.Size(574, 326)
        Me.spGrid.TabIndex = 179
        '
        'spGrid_Sheet1
        '
        Me.spGrid_Sheet1.Reset()
        Me.spGrid_Sheet1.SheetName = "Sheet1"
        Me.spGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spGrid_Sheet1.ColumnCount = 11
        Me.spGrid_Sheet1.ColumnHeader.RowCount = 2
        Me.spGrid_Sheet1.RowCount = 30
        Me.spGrid_Sheet1.Cells.Get(0, 4).CellType = NumberCellType1
        Me.spGrid_Sheet1.Cells.Get(0, 5).CellType = NumberCellType2
        Me.spGrid_Sheet1.Cells.Get(1, 4).CellType = NumberCellType3
        Me.spGrid_Sheet1.Cells.Get(1, 5).CellType = NumberCellType4
        Me.spGrid_Sheet1.Cells.Get(2, 4).CellType = NumberCellType5
        Me.spGrid_Sheet1.Cells.Get(2, 5).CellType = NumberCellType6
        Me.spGrid_Sheet1.Cells.Get(3, 4).CellType = NumberCellType7
        Me.spGrid_Sheet1.Cells.Get(3, 5).CellType = NumberCellType8
        Me.spGrid_Sheet1.Cells.Get(4, 4).CellType = NumberCellType9
        Me.spGrid_Sheet1.Cells.Get(4, 5).CellType = NumberCellType10
        Me.spGrid_Sheet1.Cells.Get(5, 4).CellType = NumberCellType11
        Me.spGrid_Sheet1.Cells.Get(5, 5).CellType = NumberCellType12
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "사"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "제품명"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "극한강도"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "내구성"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "시공성"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "크리프"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "너비"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 7).ColumnSpan = 4
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "연결부"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "연결부"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "연결부"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "연결부"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "용"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 1).Value = "Name"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "Tult"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "RFd"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "RFid"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "RFcr"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 6).Value = "b"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 7).Value = "RFd"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 8).Value = "RFcr"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 9).Value = "파단FS"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 10).Value = "인발FS"
        Me.spGrid_Sheet1.Columns.Get(0).CellType = CheckBoxCellType1
        Me.spGrid_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spGrid_Sheet1.Columns.Get(0).Label = "용"
        Me.spGrid_Sheet1.Columns.Get(0).Width = 32.0!
        Me.spGrid_Sheet1.Columns.Get(1).BackColor = System.Drawing.Color.White
        Me.spGrid_Sheet1.Columns.Get(1).CellType = TextCellType1
        Me.spGrid_Sheet1.Columns.Get(1).Label = "Name"
        Me.spGrid_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(2).CellType = NumberCellType13
        Me.spGrid_Sheet1.Columns.Get(2).Label = "Tult"
        Me.spGrid_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(2).Width = 55.0!
        Me.spGrid_Sheet1.Columns.Get(3).BackColor = System.Drawing.Color.White
        Me.spGrid_Sheet1.Columns.Get(3).CellType = NumberCellType14
        Me.spGrid_Sheet1.Columns.Get(3).Label = "RFd"
        Me.spGrid_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(3).Width = 49.0!
        Me.spGrid_Sheet1.Columns.Get(4).BackColor = System.Drawing.Color.White
        Me.spGrid_Sheet1.Columns.Get(4).CellType = NumberCellType15
        Me.spGrid_Sheet1.Columns.Get(4).Label = "RFid"
        Me.spGrid_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(4).Width = 45.0!
        Me.spGrid_Sheet1.Columns.Get(5).CellType = NumberCellType16
        Me.spGrid_Sheet1.Columns.Get(5).Label = "RFcr"
        Me.spGrid_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(5).Width = 46.0!
        Me.spGrid_Sheet1.Columns.Get(6).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spGrid_Sheet1.Columns.Get(6).CellType = TextCellType2
        Me.spGrid_Sheet1.Columns.Get(6).Label = "b"
        Me.spGrid_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(6).Width = 43.0!
        Me.spGrid_Sheet1.Columns.Get(7).BackColor = System.Drawing.Color.White
        Me.spGrid_Sheet1.Columns.Get(7).CellType = NumberCellType17
        Me.spGrid_Sheet1.Columns.Get(7).Label = "RFd"
        Me.spGrid_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(7).Width = 50.0!
        Me.spGrid_Sheet1.Columns.Get(8).BackColor = System.Drawing.Color.White
        Me.spGrid_Sheet1.Columns.Get(8).CellType = NumberCellType18
        Me.spGrid_Sheet1.Columns.Get(8).Label = "RFcr"
        Me.spGrid_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(8).Width = 45.0!
        Me.spGrid_Sheet1.Columns.Get(9).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spGrid_Sheet1.Columns.Get(9).CellType = NumberCellType19
        Me.spGrid_Sheet1.Columns.Get(9).Label = "파단FS"
        Me.spGrid_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(9).Width = 51.0!
        Me.spGrid_Sheet1.Columns.Get(10).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spGrid_Sheet1.Columns.Get(10).CellType = NumberCellType20
        Me.spGrid_Sheet1.Columns.Get(10).Label = "인발FS"
        Me.spGrid_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(10).Width = 48.0!
        CType(Me.spGrid_Sheet1.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).Resizable = True
        Me.spGrid_Sheet1.RowHeader.Columns.Get(0).Width = 27.0!
        Me.spGrid_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(586, 190)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(178, 12)
        Me.Label1.TabIndex = 180
        Me.Label1.Text = "CRu (연결부 파단) =Tc-ult/Tult"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(586, 211)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(179, 12)
        Me.Label2.TabIndex = 181
        Me.Label2.Text = "CRs (연결부 인발) =Tc-po/Tult"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSave.Location = New System.Drawing.Point(177, 345)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSave.Size = New System.Drawing.Size(89, 23)
        Me.btnSave.TabIndex = 184
        Me.btnSave.Text = "저장"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnOpen
        '
        Me.btnOpen.BackColor = System.Drawing.SystemColors.Control
        Me.btnOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOpen.Location = New System.Drawing.Point(88, 345)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOpen.Size = New System.Drawing.Size(83, 23)
        Me.btnOpen.TabIndex = 183
        Me.btnOpen.Text = "불러오기"
        Me.btnOpen.UseVisualStyleBackColor = False
        '
        'cmdDefault
        '
        Me.cmdDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefault.Location = New System.Drawing.Point(6, 345)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefault.Size = New System.Drawing.Size(75, 23)
        Me.cmdDefault.TabIndex = 182
        Me.cmdDefault.Text = "기본값"
        Me.cmdDefault.UseVisualStyleBackColor = False
        Me.cmdDefault.Visible = False
        '
        'btnApply
        '
        Me.btnApply.BackColor = System.Drawing.SystemColors.Control
        Me.btnApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnApply.Location = New System.Drawing.Point(670, 345)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnApply.Size = New System.Drawing.Size(81, 23)
        Me.btnApply.TabIndex = 185
        Me.btnApply.Text = "적용"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.삽입ToolStripMenuItem, Me.삭제ToolStripMenuItem, Me.모두삭제ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(123, 70)
        '
        '삽입ToolStripMenuItem
        '
        Me.삽입ToolStripMenuItem.Name = "삽입ToolStripMenuItem"
        Me.삽입ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.삽입ToolStripMenuItem.Text = "삽입"
        '
        '삭제ToolStripMenuItem
        '
        Me.삭제ToolStripMenuItem.Name = "삭제ToolStripMenuItem"
        Me.삭제ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.삭제ToolStripMenuItem.Text = "삭제"
        '
        '모두삭제ToolStripMenuItem
        '
        Me.모두삭제ToolStripMenuItem.Name = "모두삭제ToolStripMenuItem"
        Me.모두삭제ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.모두삭제ToolStripMenuItem.Text = "모두삭제"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(589, 241)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(87, 27)
        Me.Button7.TabIndex = 188
        Me.Button7.Text = "셀삽입"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(590, 274)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(87, 27)
        Me.Button4.TabIndex = 187
        Me.Button4.Text = "셀삭제"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(589, 307)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(87, 26)
        Me.Button6.TabIndex = 186
        Me.Button6.Text = "모두삭제"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'frmGridDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(863, 380)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.cmdDefault)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.spGrid)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmGridDB"
        Me.Text = "그리드데이타베이스"
        Me.Panel1.ResumeLayout(False)
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UserConnect1 As AppDocX.UserConnect
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents spGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents btnSave As System.Windows.Forms.Button
    Public WithEvents btnOpen As System.Windows.Forms.Button
    Public WithEvents cmdDefault As System.Windows.Forms.Button
    Public WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 삽입ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 삭제ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 모두삭제ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
End Class
