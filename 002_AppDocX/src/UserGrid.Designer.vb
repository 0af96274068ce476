<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGrid
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim NamedStyle8 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("HeaderDefault")
        Dim NamedStyle10 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderDefault")
        Dim NamedStyle11 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerDefault")
        Dim cornerRenderer2 As FarPoint.Win.Spread.CellType.CornerRenderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        Dim NamedStyle9 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim NamedStyle12 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim NamedStyle13 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim enhancedCornerRenderer1 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim NamedStyle15 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim generalCellType1 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Dim txt제품명 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim num극한강도 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num내구성 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num시공성 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num크리프 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim txt너비 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txt제품명1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim num극한강도1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num내구성1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num시공성1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num크리프1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim txt너비1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txt제품명2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim num극한강도2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num내구성2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num시공성2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num크리프2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim txt너비2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txt제품명3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim num극한강도3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num내구성3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num시공성3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num크리프3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim txt너비3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txt제품명4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim num극한강도4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num내구성4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num시공성4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num크리프4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim txt너비4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txt제품명5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim num극한강도5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num내구성5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num시공성5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim num크리프5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim txt너비5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txtName As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txtTult As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txtRFd As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txtRFid As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txtRFcr As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim txtb As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Me.Frame9 = New System.Windows.Forms.GroupBox
        Me.txtLe = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkMaxSV = New System.Windows.Forms.CheckBox
        Me.NumericMaxSV = New System.Windows.Forms.NumericUpDown
        Me.chkLastGrid = New System.Windows.Forms.CheckBox
        Me.NumericUpLayer = New System.Windows.Forms.NumericUpDown
        Me.NumericBottomLayer = New System.Windows.Forms.NumericUpDown
        Me.txtGx = New System.Windows.Forms.TextBox
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Frame15 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.OptInExtensible = New System.Windows.Forms.RadioButton
        Me.txtHSpace = New System.Windows.Forms.TextBox
        Me.OptExtensible = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optStrip = New System.Windows.Forms.RadioButton
        Me.optGeogrid = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optCiCustom = New System.Windows.Forms.RadioButton
        Me.optCiDefult = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnGridDB = New System.Windows.Forms.Button
        Me.spGrid = New FarPoint.Win.Spread.FpSpread
        Me.spGrid_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtScaleA = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtCi = New System.Windows.Forms.TextBox
        Me.labfriction = New System.Windows.Forms.Label
        Me.txtPis = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtKrKa6 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtKrKa0 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.삽입ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.삭제ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.모두삭제ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Frame9.SuspendLayout()
        CType(Me.NumericMaxSV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpLayer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericBottomLayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame15.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame9
        '
        Me.Frame9.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Controls.Add(Me.txtLe)
        Me.Frame9.Controls.Add(Me.Label5)
        Me.Frame9.Controls.Add(Me.chkMaxSV)
        Me.Frame9.Controls.Add(Me.NumericMaxSV)
        Me.Frame9.Controls.Add(Me.chkLastGrid)
        Me.Frame9.Controls.Add(Me.NumericUpLayer)
        Me.Frame9.Controls.Add(Me.NumericBottomLayer)
        Me.Frame9.Controls.Add(Me.txtGx)
        Me.Frame9.Controls.Add(Me.Label70)
        Me.Frame9.Controls.Add(Me.Label43)
        Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame9.Location = New System.Drawing.Point(16, 232)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame9.Size = New System.Drawing.Size(260, 128)
        Me.Frame9.TabIndex = 80
        Me.Frame9.TabStop = False
        '
        'txtLe
        '
        Me.txtLe.AcceptsReturn = True
        Me.txtLe.BackColor = System.Drawing.SystemColors.Window
        Me.txtLe.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLe.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLe.Location = New System.Drawing.Point(187, 105)
        Me.txtLe.MaxLength = 0
        Me.txtLe.Name = "txtLe"
        Me.txtLe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLe.Size = New System.Drawing.Size(49, 21)
        Me.txtLe.TabIndex = 167
        Me.txtLe.Text = "1"
        Me.txtLe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(15, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(153, 13)
        Me.Label5.TabIndex = 168
        Me.Label5.Text = "보강재 유효저항길이(Le)"
        '
        'chkMaxSV
        '
        Me.chkMaxSV.AutoSize = True
        Me.chkMaxSV.BackColor = System.Drawing.SystemColors.Control
        Me.chkMaxSV.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMaxSV.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMaxSV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMaxSV.Location = New System.Drawing.Point(15, 84)
        Me.chkMaxSV.Name = "chkMaxSV"
        Me.chkMaxSV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMaxSV.Size = New System.Drawing.Size(140, 16)
        Me.chkMaxSV.TabIndex = 166
        Me.chkMaxSV.Text = "최대보강재포설간격 :"
        Me.chkMaxSV.UseVisualStyleBackColor = False
        '
        'NumericMaxSV
        '
        Me.NumericMaxSV.Location = New System.Drawing.Point(187, 81)
        Me.NumericMaxSV.Name = "NumericMaxSV"
        Me.NumericMaxSV.Size = New System.Drawing.Size(49, 21)
        Me.NumericMaxSV.TabIndex = 165
        Me.NumericMaxSV.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkLastGrid
        '
        Me.chkLastGrid.AutoSize = True
        Me.chkLastGrid.BackColor = System.Drawing.SystemColors.Control
        Me.chkLastGrid.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLastGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLastGrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLastGrid.Location = New System.Drawing.Point(15, 60)
        Me.chkLastGrid.Name = "chkLastGrid"
        Me.chkLastGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLastGrid.Size = New System.Drawing.Size(116, 16)
        Me.chkLastGrid.TabIndex = 164
        Me.chkLastGrid.Text = "최상단보강재층 :"
        Me.chkLastGrid.UseVisualStyleBackColor = False
        '
        'NumericUpLayer
        '
        Me.NumericUpLayer.Location = New System.Drawing.Point(187, 57)
        Me.NumericUpLayer.Name = "NumericUpLayer"
        Me.NumericUpLayer.Size = New System.Drawing.Size(49, 21)
        Me.NumericUpLayer.TabIndex = 163
        Me.NumericUpLayer.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericBottomLayer
        '
        Me.NumericBottomLayer.Location = New System.Drawing.Point(187, 33)
        Me.NumericBottomLayer.Name = "NumericBottomLayer"
        Me.NumericBottomLayer.Size = New System.Drawing.Size(49, 21)
        Me.NumericBottomLayer.TabIndex = 162
        Me.NumericBottomLayer.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtGx
        '
        Me.txtGx.AcceptsReturn = True
        Me.txtGx.BackColor = System.Drawing.SystemColors.Window
        Me.txtGx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGx.Location = New System.Drawing.Point(187, 9)
        Me.txtGx.MaxLength = 0
        Me.txtGx.Name = "txtGx"
        Me.txtGx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGx.Size = New System.Drawing.Size(49, 21)
        Me.txtGx.TabIndex = 27
        Me.txtGx.Text = "0.7"
        Me.txtGx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.SystemColors.Control
        Me.Label70.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label70.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label70.Location = New System.Drawing.Point(15, 37)
        Me.Label70.Name = "Label70"
        Me.Label70.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label70.Size = New System.Drawing.Size(97, 12)
        Me.Label70.TabIndex = 116
        Me.Label70.Text = "최하단보강재층 :"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.SystemColors.Control
        Me.Label43.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label43.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label43.Location = New System.Drawing.Point(15, 13)
        Me.Label43.Name = "Label43"
        Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label43.Size = New System.Drawing.Size(166, 13)
        Me.Label43.TabIndex = 80
        Me.Label43.Text = "보강재 예비설계길이  : L/H"
        '
        'Frame15
        '
        Me.Frame15.BackColor = System.Drawing.SystemColors.Control
        Me.Frame15.Controls.Add(Me.Label7)
        Me.Frame15.Controls.Add(Me.Label6)
        Me.Frame15.Controls.Add(Me.OptInExtensible)
        Me.Frame15.Controls.Add(Me.txtHSpace)
        Me.Frame15.Controls.Add(Me.OptExtensible)
        Me.Frame15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame15.Location = New System.Drawing.Point(282, 186)
        Me.Frame15.Name = "Frame15"
        Me.Frame15.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame15.Size = New System.Drawing.Size(299, 76)
        Me.Frame15.TabIndex = 99
        Me.Frame15.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(249, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(16, 12)
        Me.Label7.TabIndex = 149
        Me.Label7.Text = "m"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(37, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(146, 12)
        Me.Label6.TabIndex = 148
        Me.Label6.Text = "보강재 수평 포설간격(Sh)"
        '
        'OptInExtensible
        '
        Me.OptInExtensible.BackColor = System.Drawing.SystemColors.Control
        Me.OptInExtensible.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptInExtensible.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInExtensible.Location = New System.Drawing.Point(157, 20)
        Me.OptInExtensible.Name = "OptInExtensible"
        Me.OptInExtensible.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptInExtensible.Size = New System.Drawing.Size(124, 18)
        Me.OptInExtensible.TabIndex = 11
        Me.OptInExtensible.Text = "비신장성보강재"
        Me.OptInExtensible.UseVisualStyleBackColor = False
        '
        'txtHSpace
        '
        Me.txtHSpace.AcceptsReturn = True
        Me.txtHSpace.BackColor = System.Drawing.SystemColors.Window
        Me.txtHSpace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHSpace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHSpace.Location = New System.Drawing.Point(194, 46)
        Me.txtHSpace.MaxLength = 0
        Me.txtHSpace.Name = "txtHSpace"
        Me.txtHSpace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHSpace.Size = New System.Drawing.Size(49, 21)
        Me.txtHSpace.TabIndex = 147
        Me.txtHSpace.Text = "0.3"
        Me.txtHSpace.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OptExtensible
        '
        Me.OptExtensible.BackColor = System.Drawing.SystemColors.Control
        Me.OptExtensible.Checked = True
        Me.OptExtensible.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExtensible.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExtensible.Location = New System.Drawing.Point(43, 20)
        Me.OptExtensible.Name = "OptExtensible"
        Me.OptExtensible.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExtensible.Size = New System.Drawing.Size(108, 18)
        Me.OptExtensible.TabIndex = 10
        Me.OptExtensible.TabStop = True
        Me.OptExtensible.Text = "신장성보강재"
        Me.OptExtensible.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.optStrip)
        Me.GroupBox1.Controls.Add(Me.optGeogrid)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(16, 186)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(260, 49)
        Me.GroupBox1.TabIndex = 100
        Me.GroupBox1.TabStop = False
        '
        'optStrip
        '
        Me.optStrip.BackColor = System.Drawing.SystemColors.Control
        Me.optStrip.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStrip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStrip.Location = New System.Drawing.Point(128, 20)
        Me.optStrip.Name = "optStrip"
        Me.optStrip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStrip.Size = New System.Drawing.Size(91, 18)
        Me.optStrip.TabIndex = 11
        Me.optStrip.Text = "띠형보강재"
        Me.optStrip.UseVisualStyleBackColor = False
        '
        'optGeogrid
        '
        Me.optGeogrid.BackColor = System.Drawing.SystemColors.Control
        Me.optGeogrid.Checked = True
        Me.optGeogrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGeogrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGeogrid.Location = New System.Drawing.Point(24, 20)
        Me.optGeogrid.Name = "optGeogrid"
        Me.optGeogrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGeogrid.Size = New System.Drawing.Size(85, 18)
        Me.optGeogrid.TabIndex = 10
        Me.optGeogrid.TabStop = True
        Me.optGeogrid.Text = "지오그리드"
        Me.optGeogrid.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.optCiCustom)
        Me.GroupBox2.Controls.Add(Me.optCiDefult)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(282, 274)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(300, 55)
        Me.GroupBox2.TabIndex = 101
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "흙과 보강재의 내부상호관계"
        '
        'optCiCustom
        '
        Me.optCiCustom.BackColor = System.Drawing.SystemColors.Control
        Me.optCiCustom.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCiCustom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCiCustom.Location = New System.Drawing.Point(157, 25)
        Me.optCiCustom.Name = "optCiCustom"
        Me.optCiCustom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCiCustom.Size = New System.Drawing.Size(133, 18)
        Me.optCiCustom.TabIndex = 11
        Me.optCiCustom.Text = "사용자 입력값 사용"
        Me.optCiCustom.UseVisualStyleBackColor = False
        '
        'optCiDefult
        '
        Me.optCiDefult.BackColor = System.Drawing.SystemColors.Control
        Me.optCiDefult.Checked = True
        Me.optCiDefult.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCiDefult.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCiDefult.Location = New System.Drawing.Point(43, 25)
        Me.optCiDefult.Name = "optCiDefult"
        Me.optCiDefult.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCiDefult.Size = New System.Drawing.Size(108, 18)
        Me.optCiDefult.TabIndex = 10
        Me.optCiDefult.TabStop = True
        Me.optCiDefult.Text = "기본값사용"
        Me.optCiDefult.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnGridDB)
        Me.GroupBox3.Controls.Add(Me.spGrid)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.GroupBox2)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.Controls.Add(Me.Frame15)
        Me.GroupBox3.Controls.Add(Me.Frame9)
        Me.GroupBox3.Location = New System.Drawing.Point(2, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(598, 458)
        Me.GroupBox3.TabIndex = 102
        Me.GroupBox3.TabStop = False
        '
        'btnGridDB
        '
        Me.btnGridDB.BackColor = System.Drawing.SystemColors.Control
        Me.btnGridDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnGridDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnGridDB.Location = New System.Drawing.Point(491, 57)
        Me.btnGridDB.Name = "btnGridDB"
        Me.btnGridDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnGridDB.Size = New System.Drawing.Size(72, 85)
        Me.btnGridDB.TabIndex = 167
        Me.btnGridDB.Text = "보강재 DB"
        Me.btnGridDB.UseVisualStyleBackColor = False
        '
        'spGrid
        '
        Me.spGrid.AccessibleDescription = "spGrid, Sheet1, Row 0, Column 0, "
        Me.spGrid.BackColor = System.Drawing.SystemColors.Control
        Me.spGrid.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentColumn
        Me.spGrid.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spGrid.EditModeReplace = True
        Me.spGrid.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spGrid.Location = New System.Drawing.Point(16, 17)
        Me.spGrid.Name = "spGrid"
        NamedStyle8.BackColor = System.Drawing.SystemColors.Control
        NamedStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle8.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle8.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle10.BackColor = System.Drawing.SystemColors.Control
        NamedStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle10.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle10.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle11.BackColor = System.Drawing.SystemColors.Control
        NamedStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle11.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle11.Renderer = cornerRenderer2
        NamedStyle11.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle9.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle9.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(247, Byte), Integer))
        NamedStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle12.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle12.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle13.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle13.Renderer = enhancedCornerRenderer1
        NamedStyle13.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle15.BackColor = System.Drawing.SystemColors.Window
        NamedStyle15.CellType = generalCellType1
        NamedStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        NamedStyle15.Renderer = generalCellType1
        Me.spGrid.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle8, NamedStyle10, NamedStyle11, NamedStyle9, NamedStyle12, NamedStyle13, NamedStyle15})
        Me.spGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spGrid.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spGrid.ScrollBarMaxAlign = False
        Me.spGrid.ScrollBarShowMax = False
        Me.spGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spGrid_Sheet1})
        Me.spGrid.Size = New System.Drawing.Size(565, 164)
        Me.spGrid.TabIndex = 104
        Me.spGrid.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'spGrid_Sheet1
        '
        Me.spGrid_Sheet1.Reset()
        Me.spGrid_Sheet1.SheetName = "Sheet1"
        Me.spGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spGrid_Sheet1.ColumnCount = 6
        Me.spGrid_Sheet1.ColumnHeader.RowCount = 2
        Me.spGrid_Sheet1.RowCount = 6
        Me.spGrid_Sheet1.Cells.Get(0, 0).CellType = txt제품명
        Me.spGrid_Sheet1.Cells.Get(0, 1).CellType = num극한강도
        Me.spGrid_Sheet1.Cells.Get(0, 2).CellType = num내구성
        Me.spGrid_Sheet1.Cells.Get(0, 3).CellType = num시공성
        Me.spGrid_Sheet1.Cells.Get(0, 4).CellType = num크리프
        Me.spGrid_Sheet1.Cells.Get(0, 5).CellType = txt너비
        Me.spGrid_Sheet1.Cells.Get(1, 0).CellType = txt제품명1
        Me.spGrid_Sheet1.Cells.Get(1, 1).CellType = num극한강도1
        Me.spGrid_Sheet1.Cells.Get(1, 2).CellType = num내구성1
        Me.spGrid_Sheet1.Cells.Get(1, 3).CellType = num시공성1
        Me.spGrid_Sheet1.Cells.Get(1, 4).CellType = num크리프1
        Me.spGrid_Sheet1.Cells.Get(1, 5).CellType = txt너비1
        Me.spGrid_Sheet1.Cells.Get(2, 0).CellType = txt제품명2
        Me.spGrid_Sheet1.Cells.Get(2, 1).CellType = num극한강도2
        Me.spGrid_Sheet1.Cells.Get(2, 2).CellType = num내구성2
        Me.spGrid_Sheet1.Cells.Get(2, 3).CellType = num시공성2
        Me.spGrid_Sheet1.Cells.Get(2, 4).CellType = num크리프2
        Me.spGrid_Sheet1.Cells.Get(2, 5).CellType = txt너비2
        Me.spGrid_Sheet1.Cells.Get(3, 0).CellType = txt제품명3
        Me.spGrid_Sheet1.Cells.Get(3, 1).CellType = num극한강도3
        Me.spGrid_Sheet1.Cells.Get(3, 2).CellType = num내구성3
        Me.spGrid_Sheet1.Cells.Get(3, 3).CellType = num시공성3
        Me.spGrid_Sheet1.Cells.Get(3, 4).CellType = num크리프3
        Me.spGrid_Sheet1.Cells.Get(3, 5).CellType = txt너비3
        Me.spGrid_Sheet1.Cells.Get(4, 0).CellType = txt제품명4
        Me.spGrid_Sheet1.Cells.Get(4, 1).CellType = num극한강도4
        Me.spGrid_Sheet1.Cells.Get(4, 2).CellType = num내구성4
        Me.spGrid_Sheet1.Cells.Get(4, 3).CellType = num시공성4
        Me.spGrid_Sheet1.Cells.Get(4, 4).CellType = num크리프4
        Me.spGrid_Sheet1.Cells.Get(4, 5).CellType = txt너비4
        Me.spGrid_Sheet1.Cells.Get(5, 0).CellType = txt제품명5
        Me.spGrid_Sheet1.Cells.Get(5, 1).CellType = num극한강도5
        Me.spGrid_Sheet1.Cells.Get(5, 2).CellType = num내구성5
        Me.spGrid_Sheet1.Cells.Get(5, 3).CellType = num시공성5
        Me.spGrid_Sheet1.Cells.Get(5, 4).CellType = num크리프5
        Me.spGrid_Sheet1.Cells.Get(5, 5).CellType = txt너비5
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "제품명"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "극한강도"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "내구성"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "시공성"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "크리프"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "너비"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "Name"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 1).Value = "Tult"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "RFd"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "RFid"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "RFcr"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "b"
        Me.spGrid_Sheet1.Columns.Get(0).BackColor = System.Drawing.Color.White
        Me.spGrid_Sheet1.Columns.Get(0).CellType = txtName
        Me.spGrid_Sheet1.Columns.Get(0).Label = "Name"
        Me.spGrid_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(0).Width = 114.0!
        Me.spGrid_Sheet1.Columns.Get(1).CellType = txtTult
        Me.spGrid_Sheet1.Columns.Get(1).Label = "Tult"
        Me.spGrid_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(1).Width = 63.0!
        Me.spGrid_Sheet1.Columns.Get(2).BackColor = System.Drawing.Color.White
        Me.spGrid_Sheet1.Columns.Get(2).CellType = txtRFd
        Me.spGrid_Sheet1.Columns.Get(2).Label = "RFd"
        Me.spGrid_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(3).BackColor = System.Drawing.Color.White
        Me.spGrid_Sheet1.Columns.Get(3).CellType = txtRFid
        Me.spGrid_Sheet1.Columns.Get(3).Label = "RFid"
        Me.spGrid_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(3).Width = 61.0!
        Me.spGrid_Sheet1.Columns.Get(4).CellType = txtRFcr
        Me.spGrid_Sheet1.Columns.Get(4).Label = "RFcr"
        Me.spGrid_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(5).CellType = txtb
        Me.spGrid_Sheet1.Columns.Get(5).Label = "b"
        Me.spGrid_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(5).Width = 55.0!
        Me.spGrid_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spGrid_Sheet1.RowHeader.Columns.Get(0).Width = 37.0!
        Me.spGrid_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.On
        Me.spGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.txtScaleA)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.txtCi)
        Me.GroupBox5.Controls.Add(Me.labfriction)
        Me.GroupBox5.Controls.Add(Me.txtPis)
        Me.GroupBox5.Location = New System.Drawing.Point(282, 337)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(299, 109)
        Me.GroupBox5.TabIndex = 103
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "사용자 입력값-그리드 인발계수"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(23, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(108, 12)
        Me.Label4.TabIndex = 146
        Me.Label4.Text = "스케일 수정 계수 a"
        '
        'txtScaleA
        '
        Me.txtScaleA.AcceptsReturn = True
        Me.txtScaleA.BackColor = System.Drawing.SystemColors.Window
        Me.txtScaleA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtScaleA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtScaleA.Location = New System.Drawing.Point(194, 75)
        Me.txtScaleA.MaxLength = 0
        Me.txtScaleA.Name = "txtScaleA"
        Me.txtScaleA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtScaleA.Size = New System.Drawing.Size(49, 21)
        Me.txtScaleA.TabIndex = 145
        Me.txtScaleA.Text = "1"
        Me.txtScaleA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(23, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(131, 12)
        Me.Label3.TabIndex = 144
        Me.Label3.Text = "상호 작용계수(인발) Ci"
        '
        'txtCi
        '
        Me.txtCi.AcceptsReturn = True
        Me.txtCi.BackColor = System.Drawing.SystemColors.Window
        Me.txtCi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCi.Location = New System.Drawing.Point(194, 51)
        Me.txtCi.MaxLength = 0
        Me.txtCi.Name = "txtCi"
        Me.txtCi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCi.Size = New System.Drawing.Size(49, 21)
        Me.txtCi.TabIndex = 143
        Me.txtCi.Text = "27"
        Me.txtCi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'labfriction
        '
        Me.labfriction.AutoSize = True
        Me.labfriction.BackColor = System.Drawing.Color.Transparent
        Me.labfriction.Cursor = System.Windows.Forms.Cursors.Default
        Me.labfriction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labfriction.Location = New System.Drawing.Point(23, 32)
        Me.labfriction.Name = "labfriction"
        Me.labfriction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labfriction.Size = New System.Drawing.Size(157, 12)
        Me.labfriction.TabIndex = 142
        Me.labfriction.Text = "흙 / 보강재 마찰각 (활동) ρ"
        '
        'txtPis
        '
        Me.txtPis.AcceptsReturn = True
        Me.txtPis.BackColor = System.Drawing.SystemColors.Window
        Me.txtPis.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPis.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPis.Location = New System.Drawing.Point(194, 28)
        Me.txtPis.MaxLength = 0
        Me.txtPis.Name = "txtPis"
        Me.txtPis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPis.Size = New System.Drawing.Size(49, 21)
        Me.txtPis.TabIndex = 141
        Me.txtPis.Text = "27"
        Me.txtPis.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtKrKa6)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.txtKrKa0)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 366)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(260, 78)
        Me.GroupBox4.TabIndex = 102
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "깊이에 따른 내적안전계수"
        '
        'txtKrKa6
        '
        Me.txtKrKa6.AcceptsReturn = True
        Me.txtKrKa6.BackColor = System.Drawing.SystemColors.Window
        Me.txtKrKa6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtKrKa6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtKrKa6.Location = New System.Drawing.Point(187, 51)
        Me.txtKrKa6.MaxLength = 0
        Me.txtKrKa6.Name = "txtKrKa6"
        Me.txtKrKa6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtKrKa6.Size = New System.Drawing.Size(49, 21)
        Me.txtKrKa6.TabIndex = 84
        Me.txtKrKa6.Text = "1"
        Me.txtKrKa6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(21, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(159, 13)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "옹벽 상단에서 Kr/Ka      ="
        '
        'txtKrKa0
        '
        Me.txtKrKa0.AcceptsReturn = True
        Me.txtKrKa0.BackColor = System.Drawing.SystemColors.Window
        Me.txtKrKa0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtKrKa0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtKrKa0.Location = New System.Drawing.Point(187, 27)
        Me.txtKrKa0.MaxLength = 0
        Me.txtKrKa0.Name = "txtKrKa0"
        Me.txtKrKa0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtKrKa0.Size = New System.Drawing.Size(49, 21)
        Me.txtKrKa0.TabIndex = 81
        Me.txtKrKa0.Text = "1"
        Me.txtKrKa0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(19, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(161, 13)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "깊이 6m이상 일때 Kr/Ka ="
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
        'UserGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Name = "UserGrid"
        Me.Size = New System.Drawing.Size(855, 748)
        Me.Frame9.ResumeLayout(False)
        Me.Frame9.PerformLayout()
        CType(Me.NumericMaxSV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpLayer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericBottomLayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame15.ResumeLayout(False)
        Me.Frame15.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame9 As System.Windows.Forms.GroupBox
    Public WithEvents txtGx As System.Windows.Forms.TextBox
    Public WithEvents Label70 As System.Windows.Forms.Label
    Public WithEvents Label43 As System.Windows.Forms.Label
    Public WithEvents Frame15 As System.Windows.Forms.GroupBox
    Public WithEvents OptInExtensible As System.Windows.Forms.RadioButton
    Public WithEvents OptExtensible As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents optStrip As System.Windows.Forms.RadioButton
    Public WithEvents optGeogrid As System.Windows.Forms.RadioButton
    Public WithEvents optCiCustom As System.Windows.Forms.RadioButton
    Public WithEvents optCiDefult As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpLayer As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericBottomLayer As System.Windows.Forms.NumericUpDown
    Public WithEvents chkLastGrid As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtKrKa0 As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtKrKa6 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents txtScaleA As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtCi As System.Windows.Forms.TextBox
    Public WithEvents labfriction As System.Windows.Forms.Label
    Public WithEvents txtPis As System.Windows.Forms.TextBox
    Friend WithEvents spGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents chkMaxSV As System.Windows.Forms.CheckBox
    Friend WithEvents NumericMaxSV As System.Windows.Forms.NumericUpDown
    Public WithEvents btnGridDB As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 삽입ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 삭제ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 모두삭제ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents txtLe As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtHSpace As System.Windows.Forms.TextBox

End Class
