<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserFacia
    Inherits System.Windows.Forms.UserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
        Dim namedStyle1 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("HeaderDefault")
        Dim namedStyle2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderDefault")
        Dim namedStyle3 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerDefault")
        Dim cornerRenderer1 As FarPoint.Win.Spread.CellType.CornerRenderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        Dim namedStyle4 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim namedStyle5 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim namedStyle6 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim enhancedCornerRenderer1 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim namedStyle7 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim generalCellType1 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Dim numberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType6 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType7 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType8 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType9 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType10 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType11 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim numberCellType12 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim textCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim textCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserFacia))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.spGrid = New FarPoint.Win.Spread.FpSpread
        Me.spGrid_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Frame24 = New System.Windows.Forms.GroupBox
        Me.optConnectPIN = New System.Windows.Forms.RadioButton
        Me.optConnectionRUB = New System.Windows.Forms.RadioButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Frame11 = New System.Windows.Forms.GroupBox
        Me.txtBLw = New System.Windows.Forms.TextBox
        Me.txtBLh = New System.Windows.Forms.TextBox
        Me.txtBLP = New System.Windows.Forms.TextBox
        Me.txtBLL = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.삽입ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.삭제ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.모두삭제ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtVerticalSpace = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.rbPanel = New System.Windows.Forms.RadioButton
        Me.rbBlock = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame24.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame11.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.spGrid)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.Frame24)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.Frame11)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(606, 437)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'spGrid
        '
        Me.spGrid.AccessibleDescription = "spGrid, Sheet1, Row 0, Column 0, "
        Me.spGrid.BackColor = System.Drawing.SystemColors.Control
        Me.spGrid.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentColumn
        Me.spGrid.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spGrid.EditModeReplace = True
        Me.spGrid.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spGrid.Location = New System.Drawing.Point(10, 215)
        Me.spGrid.Name = "spGrid"
        namedStyle1.BackColor = System.Drawing.SystemColors.Control
        namedStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        namedStyle1.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        namedStyle1.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        namedStyle2.BackColor = System.Drawing.SystemColors.Control
        namedStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        namedStyle2.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        namedStyle2.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        namedStyle3.BackColor = System.Drawing.SystemColors.Control
        namedStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        namedStyle3.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        namedStyle3.Renderer = cornerRenderer1
        namedStyle3.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        namedStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
        namedStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        namedStyle4.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        namedStyle4.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        namedStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(247, Byte), Integer))
        namedStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        namedStyle5.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        namedStyle5.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        namedStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(233, Byte), Integer))
        namedStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        namedStyle6.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        namedStyle6.Renderer = enhancedCornerRenderer1
        namedStyle6.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        namedStyle7.BackColor = System.Drawing.SystemColors.Window
        namedStyle7.CellType = generalCellType1
        namedStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        namedStyle7.Renderer = generalCellType1
        Me.spGrid.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {namedStyle1, namedStyle2, namedStyle3, namedStyle4, namedStyle5, namedStyle6, namedStyle7})
        Me.spGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spGrid.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spGrid.ScrollBarMaxAlign = False
        Me.spGrid.ScrollBarShowMax = False
        Me.spGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spGrid_Sheet1})
        Me.spGrid.Size = New System.Drawing.Size(275, 164)
        Me.spGrid.TabIndex = 131
        Me.spGrid.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'spGrid_Sheet1
        '
        Me.spGrid_Sheet1.Reset()
        Me.spGrid_Sheet1.SheetName = "Sheet1"
        '필수 속성을 초기화합니다.
        Me.spGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spGrid_Sheet1.ColumnCount = 5
        Me.spGrid_Sheet1.ColumnHeader.RowCount = 2
        Me.spGrid_Sheet1.RowCount = 6
        Me.spGrid_Sheet1.Cells.Get(0, 1).CellType = numberCellType1
        Me.spGrid_Sheet1.Cells.Get(0, 2).CellType = numberCellType5
        Me.spGrid_Sheet1.Cells.Get(1, 1).CellType = numberCellType6
        Me.spGrid_Sheet1.Cells.Get(1, 2).CellType = numberCellType2
        Me.spGrid_Sheet1.Cells.Get(2, 1).CellType = numberCellType3
        Me.spGrid_Sheet1.Cells.Get(2, 2).CellType = numberCellType7
        Me.spGrid_Sheet1.Cells.Get(3, 1).CellType = numberCellType8
        Me.spGrid_Sheet1.Cells.Get(3, 2).CellType = numberCellType4
        Me.spGrid_Sheet1.Cells.Get(4, 1).CellType = numberCellType9
        Me.spGrid_Sheet1.Cells.Get(4, 2).CellType = numberCellType10
        Me.spGrid_Sheet1.Cells.Get(5, 1).CellType = numberCellType11
        Me.spGrid_Sheet1.Cells.Get(5, 2).CellType = numberCellType12
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "보강재"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "내구성"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "크리프"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "Break"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "Pullout"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "제품명"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 1).Value = "RFd"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "RFcr"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "FS"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "FS"
        Me.spGrid_Sheet1.Columns.Get(0).Label = "제품명"
        Me.spGrid_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(1).BackColor = System.Drawing.Color.White
        Me.spGrid_Sheet1.Columns.Get(1).CellType = textCellType1
        Me.spGrid_Sheet1.Columns.Get(1).Label = "RFd"
        Me.spGrid_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(1).Width = 49.0!
        Me.spGrid_Sheet1.Columns.Get(2).CellType = textCellType2
        Me.spGrid_Sheet1.Columns.Get(2).Label = "RFcr"
        Me.spGrid_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(2).Width = 46.0!
        Me.spGrid_Sheet1.Columns.Get(3).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spGrid_Sheet1.Columns.Get(3).Label = "FS"
        Me.spGrid_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(3).Width = 48.0!
        Me.spGrid_Sheet1.Columns.Get(4).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spGrid_Sheet1.Columns.Get(4).Label = "FS"
        Me.spGrid_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(4).Width = 49.0!
        Me.spGrid_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spGrid_Sheet1.RowHeader.Columns.Get(0).Width = 19.0!
        Me.spGrid_Sheet1.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 392)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(178, 12)
        Me.Label1.TabIndex = 126
        Me.Label1.Text = "CRu (연결부 파단) =Tc-ult/Tult"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 413)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(179, 12)
        Me.Label2.TabIndex = 127
        Me.Label2.Text = "CRs (연결부 인발) =Tc-po/Tult"
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(290, 216)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(298, 163)
        Me.Panel1.TabIndex = 130
        '
        'Frame24
        '
        Me.Frame24.BackColor = System.Drawing.SystemColors.Control
        Me.Frame24.Controls.Add(Me.optConnectPIN)
        Me.Frame24.Controls.Add(Me.optConnectionRUB)
        Me.Frame24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame24.Location = New System.Drawing.Point(16, 155)
        Me.Frame24.Name = "Frame24"
        Me.Frame24.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame24.Size = New System.Drawing.Size(549, 46)
        Me.Frame24.TabIndex = 125
        Me.Frame24.TabStop = False
        Me.Frame24.Text = "블록-블록 연결방식"
        '
        'optConnectPIN
        '
        Me.optConnectPIN.BackColor = System.Drawing.SystemColors.Control
        Me.optConnectPIN.Cursor = System.Windows.Forms.Cursors.Default
        Me.optConnectPIN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConnectPIN.Location = New System.Drawing.Point(254, 19)
        Me.optConnectPIN.Name = "optConnectPIN"
        Me.optConnectPIN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optConnectPIN.Size = New System.Drawing.Size(281, 18)
        Me.optConnectPIN.TabIndex = 13
        Me.optConnectPIN.Text = "전단키로 연결(고정핀으로 연결 기본값사용)"
        Me.optConnectPIN.UseVisualStyleBackColor = False
        '
        'optConnectionRUB
        '
        Me.optConnectionRUB.BackColor = System.Drawing.SystemColors.Control
        Me.optConnectionRUB.Checked = True
        Me.optConnectionRUB.Cursor = System.Windows.Forms.Cursors.Default
        Me.optConnectionRUB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConnectionRUB.Location = New System.Drawing.Point(70, 19)
        Me.optConnectionRUB.Name = "optConnectionRUB"
        Me.optConnectionRUB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optConnectionRUB.Size = New System.Drawing.Size(129, 18)
        Me.optConnectionRUB.TabIndex = 12
        Me.optConnectionRUB.TabStop = True
        Me.optConnectionRUB.Text = "마찰에 의한 연결"
        Me.optConnectionRUB.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(390, 25)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(166, 77)
        Me.PictureBox1.TabIndex = 124
        Me.PictureBox1.TabStop = False
        '
        'Frame11
        '
        Me.Frame11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame11.Controls.Add(Me.txtBLw)
        Me.Frame11.Controls.Add(Me.txtBLh)
        Me.Frame11.Controls.Add(Me.txtBLP)
        Me.Frame11.Controls.Add(Me.txtBLL)
        Me.Frame11.Controls.Add(Me.Label10)
        Me.Frame11.Controls.Add(Me.Label33)
        Me.Frame11.Controls.Add(Me.Label31)
        Me.Frame11.Controls.Add(Me.Label35)
        Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame11.Location = New System.Drawing.Point(16, 19)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame11.Size = New System.Drawing.Size(345, 77)
        Me.Frame11.TabIndex = 122
        Me.Frame11.TabStop = False
        Me.Frame11.Text = "블록치수"
        '
        'txtBLw
        '
        Me.txtBLw.AcceptsReturn = True
        Me.txtBLw.BackColor = System.Drawing.SystemColors.Window
        Me.txtBLw.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBLw.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBLw.Location = New System.Drawing.Point(225, 43)
        Me.txtBLw.MaxLength = 0
        Me.txtBLw.Name = "txtBLw"
        Me.txtBLw.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBLw.Size = New System.Drawing.Size(45, 21)
        Me.txtBLw.TabIndex = 20
        Me.txtBLw.Text = "24"
        Me.txtBLw.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBLh
        '
        Me.txtBLh.AcceptsReturn = True
        Me.txtBLh.BackColor = System.Drawing.SystemColors.Window
        Me.txtBLh.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBLh.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtBLh.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBLh.Location = New System.Drawing.Point(225, 17)
        Me.txtBLh.MaxLength = 0
        Me.txtBLh.Name = "txtBLh"
        Me.txtBLh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBLh.Size = New System.Drawing.Size(45, 22)
        Me.txtBLh.TabIndex = 21
        Me.txtBLh.Text = "0.2"
        Me.txtBLh.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBLP
        '
        Me.txtBLP.AcceptsReturn = True
        Me.txtBLP.BackColor = System.Drawing.SystemColors.Window
        Me.txtBLP.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBLP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBLP.Location = New System.Drawing.Point(72, 43)
        Me.txtBLP.MaxLength = 0
        Me.txtBLP.Name = "txtBLP"
        Me.txtBLP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBLP.Size = New System.Drawing.Size(45, 21)
        Me.txtBLP.TabIndex = 19
        Me.txtBLP.Text = "0.4"
        Me.txtBLP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBLL
        '
        Me.txtBLL.AcceptsReturn = True
        Me.txtBLL.BackColor = System.Drawing.SystemColors.Window
        Me.txtBLL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBLL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBLL.Location = New System.Drawing.Point(72, 18)
        Me.txtBLL.MaxLength = 0
        Me.txtBLL.Name = "txtBLL"
        Me.txtBLL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBLL.Size = New System.Drawing.Size(45, 21)
        Me.txtBLL.TabIndex = 18
        Me.txtBLL.Text = "0.4"
        Me.txtBLL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(123, 49)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(96, 12)
        Me.Label10.TabIndex = 57
        Me.Label10.Text = "단위중량(kN/㎥)"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(126, 21)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(54, 12)
        Me.Label33.TabIndex = 55
        Me.Label33.Text = "높이(Hu)"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(18, 21)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(56, 12)
        Me.Label31.TabIndex = 56
        Me.Label31.Text = "길이(Wu)"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(19, 49)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(53, 12)
        Me.Label35.TabIndex = 54
        Me.Label35.Text = "너비(Lu)"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(77, 526)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 33)
        Me.Label3.TabIndex = 128
        Me.Label3.Text = "Tc-po : 블록과 블록 사이 인발강도 최고값"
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
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.txtVerticalSpace)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.rbPanel)
        Me.GroupBox2.Controls.Add(Me.rbBlock)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(16, 103)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(549, 46)
        Me.GroupBox2.TabIndex = 133
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Facia Type"
        '
        'txtVerticalSpace
        '
        Me.txtVerticalSpace.AcceptsReturn = True
        Me.txtVerticalSpace.BackColor = System.Drawing.SystemColors.Window
        Me.txtVerticalSpace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVerticalSpace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVerticalSpace.Location = New System.Drawing.Point(437, 16)
        Me.txtVerticalSpace.MaxLength = 0
        Me.txtVerticalSpace.Name = "txtVerticalSpace"
        Me.txtVerticalSpace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVerticalSpace.Size = New System.Drawing.Size(45, 21)
        Me.txtVerticalSpace.TabIndex = 58
        Me.txtVerticalSpace.Text = "0.5"
        Me.txtVerticalSpace.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(335, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(98, 12)
        Me.Label4.TabIndex = 59
        Me.Label4.Text = "수직포설간격(m)"
        '
        'rbPanel
        '
        Me.rbPanel.AutoSize = True
        Me.rbPanel.BackColor = System.Drawing.SystemColors.Control
        Me.rbPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbPanel.Location = New System.Drawing.Point(254, 19)
        Me.rbPanel.Name = "rbPanel"
        Me.rbPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbPanel.Size = New System.Drawing.Size(55, 16)
        Me.rbPanel.TabIndex = 13
        Me.rbPanel.Text = "Panel"
        Me.rbPanel.UseVisualStyleBackColor = False
        '
        'rbBlock
        '
        Me.rbBlock.AutoSize = True
        Me.rbBlock.BackColor = System.Drawing.SystemColors.Control
        Me.rbBlock.Checked = True
        Me.rbBlock.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbBlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbBlock.Location = New System.Drawing.Point(70, 19)
        Me.rbBlock.Name = "rbBlock"
        Me.rbBlock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbBlock.Size = New System.Drawing.Size(54, 16)
        Me.rbBlock.TabIndex = 12
        Me.rbBlock.TabStop = True
        Me.rbBlock.Text = "Block"
        Me.rbBlock.UseVisualStyleBackColor = False
        '
        'UserFacia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Name = "UserFacia"
        Me.Size = New System.Drawing.Size(697, 687)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame24.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame11.ResumeLayout(False)
        Me.Frame11.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame11 As System.Windows.Forms.GroupBox
    Public WithEvents txtBLw As System.Windows.Forms.TextBox
    Public WithEvents txtBLh As System.Windows.Forms.TextBox
    Public WithEvents txtBLP As System.Windows.Forms.TextBox
    Public WithEvents txtBLL As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame24 As System.Windows.Forms.GroupBox
    Public WithEvents optConnectPIN As System.Windows.Forms.RadioButton
    Public WithEvents optConnectionRUB As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents spGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 삽입ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 삭제ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 모두삭제ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents txtVerticalSpace As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents rbPanel As System.Windows.Forms.RadioButton
    Public WithEvents rbBlock As System.Windows.Forms.RadioButton

End Class
