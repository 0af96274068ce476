Partial Class UserResult
    Inherits System.Windows.Forms.UserControl

    'Windows 양식 디자이너에 필요합니다.
    'Windows 양식 디자이너를 사용하여 수정할 수 있습니다.  
    'Windows 양식 디자이너에서는 코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim EnhancedColumnHeaderRenderer1 As FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer = New FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer
        Dim EnhancedRowHeaderRenderer1 As FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer = New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer
        Dim EnhancedColumnHeaderRenderer2 As FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer = New FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer
        Dim EnhancedRowHeaderRenderer2 As FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer = New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer
        Dim EnhancedColumnHeaderRenderer3 As FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer = New FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer
        Dim EnhancedRowHeaderRenderer3 As FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer = New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer
        Dim EnhancedColumnHeaderRenderer4 As FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer = New FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer
        Dim EnhancedRowHeaderRenderer4 As FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer = New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer
        Dim EnhancedColumnHeaderRenderer6 As FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer = New FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer
        Dim EnhancedRowHeaderRenderer6 As FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer = New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer
        Dim NamedStyle31 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim NamedStyle32 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim NamedStyle33 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim EnhancedCornerRenderer5 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim NamedStyle34 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim GeneralCellType11 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Dim NumberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NamedStyle1 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("HeaderDefault")
        Dim NamedStyle2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderDefault")
        Dim NamedStyle3 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerDefault")
        Dim CornerRenderer8 As FarPoint.Win.Spread.CellType.CornerRenderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        Dim NamedStyle4 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim NamedStyle5 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim NamedStyle6 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim EnhancedCornerRenderer4 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim NamedStyle7 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim GeneralCellType8 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Dim NumberCellType3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NamedStyle21 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("HeaderDefault")
        Dim NamedStyle22 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderDefault")
        Dim NamedStyle23 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerDefault")
        Dim CornerRenderer4 As FarPoint.Win.Spread.CellType.CornerRenderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        Dim NamedStyle24 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim NamedStyle25 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim NamedStyle26 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim EnhancedCornerRenderer1 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim NamedStyle11 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim GeneralCellType2 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Dim NumberCellType6 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType7 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumberCellType8 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NamedStyle8 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("HeaderDefault")
        Dim NamedStyle9 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderDefault")
        Dim NamedStyle10 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerDefault")
        Dim CornerRenderer1 As FarPoint.Win.Spread.CellType.CornerRenderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        Dim NamedStyle12 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim NamedStyle20 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim NamedStyle27 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim EnhancedCornerRenderer3 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim NamedStyle28 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim GeneralCellType3 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Dim NumberCellType9 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NamedStyle13 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("HeaderDefault")
        Dim NamedStyle14 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderDefault")
        Dim NamedStyle15 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerDefault")
        Dim CornerRenderer3 As FarPoint.Win.Spread.CellType.CornerRenderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        Dim NamedStyle16 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim NamedStyle17 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim NamedStyle18 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim EnhancedCornerRenderer2 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim NamedStyle19 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim GeneralCellType4 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Dim NumberCellType10 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NamedStyle43 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("HeaderDefault")
        Dim NamedStyle44 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderDefault")
        Dim NamedStyle45 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerDefault")
        Dim CornerRenderer7 As FarPoint.Win.Spread.CellType.CornerRenderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        Dim NamedStyle46 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim NamedStyle47 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim NamedStyle48 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim EnhancedCornerRenderer7 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim NamedStyle49 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim GeneralCellType6 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Dim NumberCellType11 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NamedStyle36 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("HeaderDefault")
        Dim NamedStyle37 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderDefault")
        Dim NamedStyle38 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerDefault")
        Dim CornerRenderer2 As FarPoint.Win.Spread.CellType.CornerRenderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        Dim NamedStyle39 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim NamedStyle40 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim NamedStyle41 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim EnhancedCornerRenderer6 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim NamedStyle42 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim GeneralCellType5 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Dim NumberCellType12 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TextCellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType14 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType15 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType16 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ex = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnReport = New System.Windows.Forms.Button
        Me.btnReRun = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.spGrid = New FarPoint.Win.Spread.FpSpread
        Me.spGrid_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.lbSlidingSeismic = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.lbSlidingStatic = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.l_fs2 = New System.Windows.Forms.Label
        Me.l_outKa2 = New System.Windows.Forms.Label
        Me.l_el2 = New System.Windows.Forms.Label
        Me.l_e2 = New System.Windows.Forms.Label
        Me.l_ov2 = New System.Windows.Forms.Label
        Me.l_qult2 = New System.Windows.Forms.Label
        Me.l_fs = New System.Windows.Forms.Label
        Me.l_outKa = New System.Windows.Forms.Label
        Me.l_inKa = New System.Windows.Forms.Label
        Me.l_el = New System.Windows.Forms.Label
        Me.l_e = New System.Windows.Forms.Label
        Me.l_ov = New System.Windows.Forms.Label
        Me.l_qult = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.spDirect = New FarPoint.Win.Spread.FpSpread
        Me.spDirect_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.spEccentry = New FarPoint.Win.Spread.FpSpread
        Me.spEccentry_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.lbStrengthSeismic = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.lbStrengthStatic = New System.Windows.Forms.Label
        Me.label100 = New System.Windows.Forms.Label
        Me.spStrenth = New FarPoint.Win.Spread.FpSpread
        Me.spStrenth_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.lbSeismicPullout = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.lbStaticPullout = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.spPullout = New FarPoint.Win.Spread.FpSpread
        Me.spPullout_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.btnStatic = New System.Windows.Forms.Button
        Me.btnSeismic = New System.Windows.Forms.Button
        Me.spConnect = New FarPoint.Win.Spread.FpSpread
        Me.spConnect_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.spTraffic = New FarPoint.Win.Spread.FpSpread
        Me.spTraffic_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.삽입ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.삭제ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.모두삭제ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblFSotsm = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.lblFSot = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.lblFSotR = New System.Windows.Forms.Label
        Me.lblFSotsmR = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.spDirect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spDirect_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.spEccentry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spEccentry_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.spStrenth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spStrenth_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.spPullout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spPullout_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.spConnect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spConnect_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        CType(Me.spTraffic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spTraffic_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'EnhancedColumnHeaderRenderer1
        '
        EnhancedColumnHeaderRenderer1.BackColor = System.Drawing.SystemColors.Control
        EnhancedColumnHeaderRenderer1.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        EnhancedColumnHeaderRenderer1.ForeColor = System.Drawing.SystemColors.ControlText
        EnhancedColumnHeaderRenderer1.Name = "EnhancedColumnHeaderRenderer1"
        EnhancedColumnHeaderRenderer1.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnhancedColumnHeaderRenderer1.TextRotationAngle = 0.0R
        '
        'EnhancedRowHeaderRenderer1
        '
        EnhancedRowHeaderRenderer1.BackColor = System.Drawing.SystemColors.Control
        EnhancedRowHeaderRenderer1.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        EnhancedRowHeaderRenderer1.ForeColor = System.Drawing.SystemColors.ControlText
        EnhancedRowHeaderRenderer1.Name = "EnhancedRowHeaderRenderer1"
        EnhancedRowHeaderRenderer1.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnhancedRowHeaderRenderer1.TextRotationAngle = 0.0R
        '
        'EnhancedColumnHeaderRenderer2
        '
        EnhancedColumnHeaderRenderer2.BackColor = System.Drawing.SystemColors.Control
        EnhancedColumnHeaderRenderer2.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        EnhancedColumnHeaderRenderer2.ForeColor = System.Drawing.SystemColors.ControlText
        EnhancedColumnHeaderRenderer2.Name = "EnhancedColumnHeaderRenderer2"
        EnhancedColumnHeaderRenderer2.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnhancedColumnHeaderRenderer2.TextRotationAngle = 0.0R
        '
        'EnhancedRowHeaderRenderer2
        '
        EnhancedRowHeaderRenderer2.BackColor = System.Drawing.SystemColors.Control
        EnhancedRowHeaderRenderer2.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        EnhancedRowHeaderRenderer2.ForeColor = System.Drawing.SystemColors.ControlText
        EnhancedRowHeaderRenderer2.Name = "EnhancedRowHeaderRenderer2"
        EnhancedRowHeaderRenderer2.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnhancedRowHeaderRenderer2.TextRotationAngle = 0.0R
        '
        'EnhancedColumnHeaderRenderer3
        '
        EnhancedColumnHeaderRenderer3.BackColor = System.Drawing.SystemColors.Control
        EnhancedColumnHeaderRenderer3.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        EnhancedColumnHeaderRenderer3.ForeColor = System.Drawing.SystemColors.ControlText
        EnhancedColumnHeaderRenderer3.Name = "EnhancedColumnHeaderRenderer3"
        EnhancedColumnHeaderRenderer3.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnhancedColumnHeaderRenderer3.TextRotationAngle = 0.0R
        '
        'EnhancedRowHeaderRenderer3
        '
        EnhancedRowHeaderRenderer3.BackColor = System.Drawing.SystemColors.Control
        EnhancedRowHeaderRenderer3.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        EnhancedRowHeaderRenderer3.ForeColor = System.Drawing.SystemColors.ControlText
        EnhancedRowHeaderRenderer3.Name = "EnhancedRowHeaderRenderer3"
        EnhancedRowHeaderRenderer3.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnhancedRowHeaderRenderer3.TextRotationAngle = 0.0R
        '
        'EnhancedColumnHeaderRenderer4
        '
        EnhancedColumnHeaderRenderer4.BackColor = System.Drawing.SystemColors.Control
        EnhancedColumnHeaderRenderer4.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        EnhancedColumnHeaderRenderer4.ForeColor = System.Drawing.SystemColors.ControlText
        EnhancedColumnHeaderRenderer4.Name = "EnhancedColumnHeaderRenderer4"
        EnhancedColumnHeaderRenderer4.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnhancedColumnHeaderRenderer4.TextRotationAngle = 0.0R
        '
        'EnhancedRowHeaderRenderer4
        '
        EnhancedRowHeaderRenderer4.BackColor = System.Drawing.SystemColors.Control
        EnhancedRowHeaderRenderer4.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        EnhancedRowHeaderRenderer4.ForeColor = System.Drawing.SystemColors.ControlText
        EnhancedRowHeaderRenderer4.Name = "EnhancedRowHeaderRenderer4"
        EnhancedRowHeaderRenderer4.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnhancedRowHeaderRenderer4.TextRotationAngle = 0.0R
        '
        'EnhancedColumnHeaderRenderer6
        '
        EnhancedColumnHeaderRenderer6.BackColor = System.Drawing.SystemColors.Control
        EnhancedColumnHeaderRenderer6.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        EnhancedColumnHeaderRenderer6.ForeColor = System.Drawing.SystemColors.ControlText
        EnhancedColumnHeaderRenderer6.Name = "EnhancedColumnHeaderRenderer6"
        EnhancedColumnHeaderRenderer6.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnhancedColumnHeaderRenderer6.TextRotationAngle = 0.0R
        '
        'EnhancedRowHeaderRenderer6
        '
        EnhancedRowHeaderRenderer6.BackColor = System.Drawing.SystemColors.Control
        EnhancedRowHeaderRenderer6.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        EnhancedRowHeaderRenderer6.ForeColor = System.Drawing.SystemColors.ControlText
        EnhancedRowHeaderRenderer6.Name = "EnhancedRowHeaderRenderer6"
        EnhancedRowHeaderRenderer6.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnhancedRowHeaderRenderer6.TextRotationAngle = 0.0R
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(615, 446)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ex)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.btnReport)
        Me.TabPage1.Controls.Add(Me.btnReRun)
        Me.TabPage1.Controls.Add(Me.btnApply)
        Me.TabPage1.Controls.Add(Me.spGrid)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(607, 420)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Result"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ex
        '
        Me.ex.AutoSize = True
        Me.ex.ForeColor = System.Drawing.Color.Green
        Me.ex.Location = New System.Drawing.Point(298, 392)
        Me.ex.Name = "ex"
        Me.ex.Size = New System.Drawing.Size(11, 12)
        Me.ex.TabIndex = 196
        Me.ex.Text = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(207, 392)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 12)
        Me.Label10.TabIndex = 195
        Me.Label10.Text = "외적 안전 결과"
        '
        'btnReport
        '
        Me.btnReport.BackColor = System.Drawing.SystemColors.Control
        Me.btnReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnReport.Enabled = False
        Me.btnReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnReport.Location = New System.Drawing.Point(93, 387)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnReport.Size = New System.Drawing.Size(81, 23)
        Me.btnReport.TabIndex = 176
        Me.btnReport.Text = "보고서생성"
        Me.btnReport.UseVisualStyleBackColor = False
        '
        'btnReRun
        '
        Me.btnReRun.BackColor = System.Drawing.SystemColors.Control
        Me.btnReRun.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnReRun.Enabled = False
        Me.btnReRun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnReRun.Location = New System.Drawing.Point(6, 387)
        Me.btnReRun.Name = "btnReRun"
        Me.btnReRun.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnReRun.Size = New System.Drawing.Size(81, 23)
        Me.btnReRun.TabIndex = 175
        Me.btnReRun.Text = "재계산"
        Me.btnReRun.UseVisualStyleBackColor = False
        '
        'btnApply
        '
        Me.btnApply.BackColor = System.Drawing.SystemColors.Control
        Me.btnApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnApply.Enabled = False
        Me.btnApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnApply.Location = New System.Drawing.Point(471, 387)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnApply.Size = New System.Drawing.Size(129, 23)
        Me.btnApply.TabIndex = 174
        Me.btnApply.Text = "구조계산 결과 적용"
        Me.btnApply.UseVisualStyleBackColor = False
        Me.btnApply.Visible = False
        '
        'spGrid
        '
        Me.spGrid.AccessibleDescription = "spGrid, Sheet1, Row 0, Column 0, "
        Me.spGrid.BackColor = System.Drawing.Color.Transparent
        Me.spGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spGrid.EditModeReplace = True
        Me.spGrid.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spGrid.Location = New System.Drawing.Point(6, 16)
        Me.spGrid.MoveActiveOnFocus = False
        Me.spGrid.Name = "spGrid"
        NamedStyle31.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle31.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle31.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle31.Renderer = EnhancedColumnHeaderRenderer6
        NamedStyle31.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle32.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(247, Byte), Integer))
        NamedStyle32.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle32.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle32.Renderer = EnhancedRowHeaderRenderer6
        NamedStyle32.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle33.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle33.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle33.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle33.Renderer = EnhancedCornerRenderer5
        NamedStyle33.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle34.BackColor = System.Drawing.SystemColors.Window
        NamedStyle34.CellType = GeneralCellType11
        NamedStyle34.ForeColor = System.Drawing.SystemColors.WindowText
        NamedStyle34.Renderer = GeneralCellType11
        Me.spGrid.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle31, NamedStyle32, NamedStyle33, NamedStyle34})
        Me.spGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spGrid_Sheet1})
        Me.spGrid.Size = New System.Drawing.Size(197, 365)
        Me.spGrid.TabIndex = 173
        '
        'spGrid_Sheet1
        '
        Me.spGrid_Sheet1.Reset()
        Me.spGrid_Sheet1.SheetName = "Sheet1"
        Me.spGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spGrid_Sheet1.ColumnCount = 4
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "높이"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "길이"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "타입"
        Me.spGrid_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "결과"
        NumberCellType1.DecimalPlaces = 3
        Me.spGrid_Sheet1.Columns.Get(0).CellType = NumberCellType1
        Me.spGrid_Sheet1.Columns.Get(0).Label = "높이"
        Me.spGrid_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(0).Width = 49.0!
        Me.spGrid_Sheet1.Columns.Get(1).CellType = NumberCellType2
        Me.spGrid_Sheet1.Columns.Get(1).Label = "길이"
        Me.spGrid_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(1).Width = 42.0!
        Me.spGrid_Sheet1.Columns.Get(2).Label = "타입"
        Me.spGrid_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(2).Width = 32.0!
        Me.spGrid_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spGrid_Sheet1.Columns.Get(3).Label = "결과"
        Me.spGrid_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spGrid_Sheet1.Columns.Get(3).Width = 30.0!
        Me.spGrid_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spGrid_Sheet1.RowHeader.Columns.Get(0).Width = 23.0!
        Me.spGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(209, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(391, 365)
        Me.PictureBox1.TabIndex = 172
        Me.PictureBox1.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lbSlidingSeismic)
        Me.TabPage2.Controls.Add(Me.Label30)
        Me.TabPage2.Controls.Add(Me.lbSlidingStatic)
        Me.TabPage2.Controls.Add(Me.Label32)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.l_fs2)
        Me.TabPage2.Controls.Add(Me.l_outKa2)
        Me.TabPage2.Controls.Add(Me.l_el2)
        Me.TabPage2.Controls.Add(Me.l_e2)
        Me.TabPage2.Controls.Add(Me.l_ov2)
        Me.TabPage2.Controls.Add(Me.l_qult2)
        Me.TabPage2.Controls.Add(Me.l_fs)
        Me.TabPage2.Controls.Add(Me.l_outKa)
        Me.TabPage2.Controls.Add(Me.l_inKa)
        Me.TabPage2.Controls.Add(Me.l_el)
        Me.TabPage2.Controls.Add(Me.l_e)
        Me.TabPage2.Controls.Add(Me.l_ov)
        Me.TabPage2.Controls.Add(Me.l_qult)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.spDirect)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(607, 420)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Direct Sliding"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lbSlidingSeismic
        '
        Me.lbSlidingSeismic.AutoSize = True
        Me.lbSlidingSeismic.ForeColor = System.Drawing.Color.Green
        Me.lbSlidingSeismic.Location = New System.Drawing.Point(326, 388)
        Me.lbSlidingSeismic.Name = "lbSlidingSeismic"
        Me.lbSlidingSeismic.Size = New System.Drawing.Size(11, 12)
        Me.lbSlidingSeismic.TabIndex = 213
        Me.lbSlidingSeismic.Text = "0"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(208, 388)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(105, 12)
        Me.Label30.TabIndex = 212
        Me.Label30.Text = "지진시 활동안정율"
        '
        'lbSlidingStatic
        '
        Me.lbSlidingStatic.AutoSize = True
        Me.lbSlidingStatic.ForeColor = System.Drawing.Color.Green
        Me.lbSlidingStatic.Location = New System.Drawing.Point(151, 388)
        Me.lbSlidingStatic.Name = "lbSlidingStatic"
        Me.lbSlidingStatic.Size = New System.Drawing.Size(11, 12)
        Me.lbSlidingStatic.TabIndex = 211
        Me.lbSlidingStatic.Text = "0"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(35, 388)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(105, 12)
        Me.Label32.TabIndex = 210
        Me.Label32.Text = "정적시 활동안정율"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(397, 31)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 12)
        Me.Label9.TabIndex = 204
        Me.Label9.Text = "외적안정해석"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(560, 31)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(29, 12)
        Me.Label15.TabIndex = 203
        Me.Label15.Text = "지진"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(513, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 12)
        Me.Label16.TabIndex = 202
        Me.Label16.Text = "정적"
        '
        'l_fs2
        '
        Me.l_fs2.AutoSize = True
        Me.l_fs2.ForeColor = System.Drawing.Color.Green
        Me.l_fs2.Location = New System.Drawing.Point(560, 201)
        Me.l_fs2.Name = "l_fs2"
        Me.l_fs2.Size = New System.Drawing.Size(11, 12)
        Me.l_fs2.TabIndex = 201
        Me.l_fs2.Text = "0"
        '
        'l_outKa2
        '
        Me.l_outKa2.AutoSize = True
        Me.l_outKa2.ForeColor = System.Drawing.Color.Green
        Me.l_outKa2.Location = New System.Drawing.Point(560, 61)
        Me.l_outKa2.Name = "l_outKa2"
        Me.l_outKa2.Size = New System.Drawing.Size(11, 12)
        Me.l_outKa2.TabIndex = 200
        Me.l_outKa2.Text = "0"
        '
        'l_el2
        '
        Me.l_el2.AutoSize = True
        Me.l_el2.ForeColor = System.Drawing.Color.Green
        Me.l_el2.Location = New System.Drawing.Point(560, 178)
        Me.l_el2.Name = "l_el2"
        Me.l_el2.Size = New System.Drawing.Size(11, 12)
        Me.l_el2.TabIndex = 198
        Me.l_el2.Text = "0"
        '
        'l_e2
        '
        Me.l_e2.AutoSize = True
        Me.l_e2.ForeColor = System.Drawing.Color.Green
        Me.l_e2.Location = New System.Drawing.Point(560, 155)
        Me.l_e2.Name = "l_e2"
        Me.l_e2.Size = New System.Drawing.Size(11, 12)
        Me.l_e2.TabIndex = 197
        Me.l_e2.Text = "0"
        '
        'l_ov2
        '
        Me.l_ov2.AutoSize = True
        Me.l_ov2.ForeColor = System.Drawing.Color.Green
        Me.l_ov2.Location = New System.Drawing.Point(560, 132)
        Me.l_ov2.Name = "l_ov2"
        Me.l_ov2.Size = New System.Drawing.Size(11, 12)
        Me.l_ov2.TabIndex = 196
        Me.l_ov2.Text = "0"
        '
        'l_qult2
        '
        Me.l_qult2.AutoSize = True
        Me.l_qult2.ForeColor = System.Drawing.Color.Green
        Me.l_qult2.Location = New System.Drawing.Point(560, 109)
        Me.l_qult2.Name = "l_qult2"
        Me.l_qult2.Size = New System.Drawing.Size(11, 12)
        Me.l_qult2.TabIndex = 195
        Me.l_qult2.Text = "0"
        '
        'l_fs
        '
        Me.l_fs.AutoSize = True
        Me.l_fs.ForeColor = System.Drawing.Color.Green
        Me.l_fs.Location = New System.Drawing.Point(513, 201)
        Me.l_fs.Name = "l_fs"
        Me.l_fs.Size = New System.Drawing.Size(11, 12)
        Me.l_fs.TabIndex = 194
        Me.l_fs.Text = "0"
        '
        'l_outKa
        '
        Me.l_outKa.AutoSize = True
        Me.l_outKa.ForeColor = System.Drawing.Color.Green
        Me.l_outKa.Location = New System.Drawing.Point(513, 61)
        Me.l_outKa.Name = "l_outKa"
        Me.l_outKa.Size = New System.Drawing.Size(11, 12)
        Me.l_outKa.TabIndex = 193
        Me.l_outKa.Text = "0"
        '
        'l_inKa
        '
        Me.l_inKa.AutoSize = True
        Me.l_inKa.ForeColor = System.Drawing.Color.Green
        Me.l_inKa.Location = New System.Drawing.Point(513, 84)
        Me.l_inKa.Name = "l_inKa"
        Me.l_inKa.Size = New System.Drawing.Size(11, 12)
        Me.l_inKa.TabIndex = 192
        Me.l_inKa.Text = "0"
        '
        'l_el
        '
        Me.l_el.AutoSize = True
        Me.l_el.ForeColor = System.Drawing.Color.Green
        Me.l_el.Location = New System.Drawing.Point(513, 178)
        Me.l_el.Name = "l_el"
        Me.l_el.Size = New System.Drawing.Size(11, 12)
        Me.l_el.TabIndex = 191
        Me.l_el.Text = "0"
        '
        'l_e
        '
        Me.l_e.AutoSize = True
        Me.l_e.ForeColor = System.Drawing.Color.Green
        Me.l_e.Location = New System.Drawing.Point(513, 155)
        Me.l_e.Name = "l_e"
        Me.l_e.Size = New System.Drawing.Size(11, 12)
        Me.l_e.TabIndex = 190
        Me.l_e.Text = "0"
        '
        'l_ov
        '
        Me.l_ov.AutoSize = True
        Me.l_ov.ForeColor = System.Drawing.Color.Green
        Me.l_ov.Location = New System.Drawing.Point(513, 132)
        Me.l_ov.Name = "l_ov"
        Me.l_ov.Size = New System.Drawing.Size(11, 12)
        Me.l_ov.TabIndex = 189
        Me.l_ov.Text = "0"
        '
        'l_qult
        '
        Me.l_qult.AutoSize = True
        Me.l_qult.ForeColor = System.Drawing.Color.Green
        Me.l_qult.Location = New System.Drawing.Point(513, 109)
        Me.l_qult.Name = "l_qult"
        Me.l_qult.Size = New System.Drawing.Size(11, 12)
        Me.l_qult.TabIndex = 188
        Me.l_qult.Text = "0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(398, 201)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 12)
        Me.Label7.TabIndex = 187
        Me.Label7.Text = "지지력 안전율, FS"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(398, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 12)
        Me.Label6.TabIndex = 186
        Me.Label6.Text = "토압계수(외적), Ka"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(398, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 12)
        Me.Label5.TabIndex = 185
        Me.Label5.Text = "토압계수(내적), Ka"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(398, 178)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 12)
        Me.Label4.TabIndex = 184
        Me.Label4.Text = "편심거리비, e/L"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(398, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 12)
        Me.Label3.TabIndex = 183
        Me.Label3.Text = "Eccentry, e"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(398, 132)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 12)
        Me.Label2.TabIndex = 182
        Me.Label2.Text = "수직응력, σv"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(398, 109)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 12)
        Me.Label1.TabIndex = 181
        Me.Label1.Text = "극한지지력, qult"
        '
        'spDirect
        '
        Me.spDirect.AccessibleDescription = "spDirect, Sheet1, Row 0, Column 0, "
        Me.spDirect.BackColor = System.Drawing.SystemColors.Control
        Me.spDirect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spDirect.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow
        Me.spDirect.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spDirect.EditModeReplace = True
        Me.spDirect.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spDirect.Location = New System.Drawing.Point(6, 3)
        Me.spDirect.Name = "spDirect"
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
        NamedStyle3.Renderer = CornerRenderer8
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
        NamedStyle6.Renderer = EnhancedCornerRenderer4
        NamedStyle6.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle7.BackColor = System.Drawing.SystemColors.Window
        NamedStyle7.CellType = GeneralCellType8
        NamedStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        NamedStyle7.Renderer = GeneralCellType8
        Me.spDirect.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle1, NamedStyle2, NamedStyle3, NamedStyle4, NamedStyle5, NamedStyle6, NamedStyle7})
        Me.spDirect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spDirect.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spDirect.ScrollBarMaxAlign = False
        Me.spDirect.ScrollBarShowMax = False
        Me.spDirect.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spDirect_Sheet1})
        Me.spDirect.Size = New System.Drawing.Size(385, 382)
        Me.spDirect.TabIndex = 180
        '
        'spDirect_Sheet1
        '
        Me.spDirect_Sheet1.Reset()
        Me.spDirect_Sheet1.SheetName = "Sheet1"
        Me.spDirect_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spDirect_Sheet1.ColumnCount = 6
        Me.spDirect_Sheet1.ColumnHeader.RowCount = 2
        Me.spDirect_Sheet1.RowCount = 100
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "높이"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "길이"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "그리드"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "그리드"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "FS"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "FS"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "m"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(1, 1).Value = "m"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "타입"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "이름"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "정적"
        Me.spDirect_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "지진"
        Me.spDirect_Sheet1.Columns.Get(0).BackColor = System.Drawing.Color.White
        NumberCellType3.DecimalPlaces = 3
        Me.spDirect_Sheet1.Columns.Get(0).CellType = NumberCellType3
        Me.spDirect_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spDirect_Sheet1.Columns.Get(0).Label = "m"
        Me.spDirect_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spDirect_Sheet1.Columns.Get(0).Width = 50.0!
        Me.spDirect_Sheet1.Columns.Get(1).CellType = TextCellType1
        Me.spDirect_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spDirect_Sheet1.Columns.Get(1).Label = "m"
        Me.spDirect_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spDirect_Sheet1.Columns.Get(1).Width = 55.0!
        Me.spDirect_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spDirect_Sheet1.Columns.Get(2).Label = "타입"
        Me.spDirect_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spDirect_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spDirect_Sheet1.Columns.Get(3).Label = "이름"
        Me.spDirect_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spDirect_Sheet1.Columns.Get(4).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        NumberCellType4.DecimalPlaces = 3
        Me.spDirect_Sheet1.Columns.Get(4).CellType = NumberCellType4
        Me.spDirect_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spDirect_Sheet1.Columns.Get(4).Label = "정적"
        Me.spDirect_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spDirect_Sheet1.Columns.Get(4).Width = 55.0!
        Me.spDirect_Sheet1.Columns.Get(5).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        NumberCellType5.DecimalPlaces = 3
        Me.spDirect_Sheet1.Columns.Get(5).CellType = NumberCellType5
        Me.spDirect_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spDirect_Sheet1.Columns.Get(5).Label = "지진"
        Me.spDirect_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spDirect_Sheet1.Columns.Get(5).Width = 51.0!
        Me.spDirect_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spDirect_Sheet1.RowHeader.Columns.Get(0).Width = 33.0!
        Me.spDirect_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spDirect_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.Label22)
        Me.TabPage3.Controls.Add(Me.lblFSotR)
        Me.TabPage3.Controls.Add(Me.lblFSotsmR)
        Me.TabPage3.Controls.Add(Me.Label29)
        Me.TabPage3.Controls.Add(Me.lblFSot)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.lblFSotsm)
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.spEccentry)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(607, 420)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Eccentry"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(400, 53)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(109, 12)
        Me.Label20.TabIndex = 188
        Me.Label20.Text = "지진시 e/L < ±1/4"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(400, 33)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(109, 12)
        Me.Label19.TabIndex = 187
        Me.Label19.Text = "평상시 e/L < ±1/6"
        '
        'spEccentry
        '
        Me.spEccentry.AccessibleDescription = "spEccentry, Sheet1, Row 0, Column 0, "
        Me.spEccentry.BackColor = System.Drawing.SystemColors.Control
        Me.spEccentry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spEccentry.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow
        Me.spEccentry.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spEccentry.EditModeReplace = True
        Me.spEccentry.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spEccentry.Location = New System.Drawing.Point(3, 3)
        Me.spEccentry.Name = "spEccentry"
        NamedStyle21.BackColor = System.Drawing.SystemColors.Control
        NamedStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle21.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle21.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle22.BackColor = System.Drawing.SystemColors.Control
        NamedStyle22.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle22.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle22.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle23.BackColor = System.Drawing.SystemColors.Control
        NamedStyle23.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle23.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle23.Renderer = CornerRenderer4
        NamedStyle23.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle24.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle24.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle24.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle24.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle25.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(247, Byte), Integer))
        NamedStyle25.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle25.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle25.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle26.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle26.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle26.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle26.Renderer = EnhancedCornerRenderer1
        NamedStyle26.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle11.BackColor = System.Drawing.SystemColors.Window
        NamedStyle11.CellType = GeneralCellType2
        NamedStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        NamedStyle11.Renderer = GeneralCellType2
        Me.spEccentry.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle21, NamedStyle22, NamedStyle23, NamedStyle24, NamedStyle25, NamedStyle26, NamedStyle11})
        Me.spEccentry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spEccentry.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spEccentry.ScrollBarMaxAlign = False
        Me.spEccentry.ScrollBarShowMax = False
        Me.spEccentry.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spEccentry_Sheet1})
        Me.spEccentry.Size = New System.Drawing.Size(384, 382)
        Me.spEccentry.TabIndex = 181
        '
        'spEccentry_Sheet1
        '
        Me.spEccentry_Sheet1.Reset()
        Me.spEccentry_Sheet1.SheetName = "Sheet1"
        Me.spEccentry_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spEccentry_Sheet1.ColumnCount = 6
        Me.spEccentry_Sheet1.ColumnHeader.RowCount = 2
        Me.spEccentry_Sheet1.RowCount = 100
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "높이"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "길이"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "그리드"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "그리드"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "e/L"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "e/L"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "m"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(1, 1).Value = "m"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "타입"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "이름"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "정적"
        Me.spEccentry_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "지진"
        Me.spEccentry_Sheet1.Columns.Get(0).BackColor = System.Drawing.Color.White
        NumberCellType6.DecimalPlaces = 3
        Me.spEccentry_Sheet1.Columns.Get(0).CellType = NumberCellType6
        Me.spEccentry_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spEccentry_Sheet1.Columns.Get(0).Label = "m"
        Me.spEccentry_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spEccentry_Sheet1.Columns.Get(0).Width = 50.0!
        Me.spEccentry_Sheet1.Columns.Get(1).CellType = TextCellType2
        Me.spEccentry_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spEccentry_Sheet1.Columns.Get(1).Label = "m"
        Me.spEccentry_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spEccentry_Sheet1.Columns.Get(1).Width = 55.0!
        Me.spEccentry_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spEccentry_Sheet1.Columns.Get(2).Label = "타입"
        Me.spEccentry_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spEccentry_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spEccentry_Sheet1.Columns.Get(3).Label = "이름"
        Me.spEccentry_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spEccentry_Sheet1.Columns.Get(4).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        NumberCellType7.DecimalPlaces = 3
        Me.spEccentry_Sheet1.Columns.Get(4).CellType = NumberCellType7
        Me.spEccentry_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spEccentry_Sheet1.Columns.Get(4).Label = "정적"
        Me.spEccentry_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spEccentry_Sheet1.Columns.Get(4).Width = 55.0!
        Me.spEccentry_Sheet1.Columns.Get(5).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        NumberCellType8.DecimalPlaces = 3
        Me.spEccentry_Sheet1.Columns.Get(5).CellType = NumberCellType8
        Me.spEccentry_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spEccentry_Sheet1.Columns.Get(5).Label = "지진"
        Me.spEccentry_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spEccentry_Sheet1.Columns.Get(5).Width = 52.0!
        Me.spEccentry_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spEccentry_Sheet1.RowHeader.Columns.Get(0).Width = 31.0!
        Me.spEccentry_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spEccentry_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.lbStrengthSeismic)
        Me.TabPage4.Controls.Add(Me.Label26)
        Me.TabPage4.Controls.Add(Me.lbStrengthStatic)
        Me.TabPage4.Controls.Add(Me.label100)
        Me.TabPage4.Controls.Add(Me.spStrenth)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(607, 420)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Strength"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'lbStrengthSeismic
        '
        Me.lbStrengthSeismic.AutoSize = True
        Me.lbStrengthSeismic.ForeColor = System.Drawing.Color.Green
        Me.lbStrengthSeismic.Location = New System.Drawing.Point(332, 388)
        Me.lbStrengthSeismic.Name = "lbStrengthSeismic"
        Me.lbStrengthSeismic.Size = New System.Drawing.Size(11, 12)
        Me.lbStrengthSeismic.TabIndex = 208
        Me.lbStrengthSeismic.Text = "0"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(214, 388)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(105, 12)
        Me.Label26.TabIndex = 207
        Me.Label26.Text = "지진시 파단안정율"
        '
        'lbStrengthStatic
        '
        Me.lbStrengthStatic.AutoSize = True
        Me.lbStrengthStatic.ForeColor = System.Drawing.Color.Green
        Me.lbStrengthStatic.Location = New System.Drawing.Point(157, 388)
        Me.lbStrengthStatic.Name = "lbStrengthStatic"
        Me.lbStrengthStatic.Size = New System.Drawing.Size(11, 12)
        Me.lbStrengthStatic.TabIndex = 206
        Me.lbStrengthStatic.Text = "0"
        '
        'label100
        '
        Me.label100.AutoSize = True
        Me.label100.Location = New System.Drawing.Point(41, 388)
        Me.label100.Name = "label100"
        Me.label100.Size = New System.Drawing.Size(105, 12)
        Me.label100.TabIndex = 205
        Me.label100.Text = "정적시 파단안정율"
        '
        'spStrenth
        '
        Me.spStrenth.AccessibleDescription = "spStrenth, Sheet1, Row 0, Column 0, "
        Me.spStrenth.BackColor = System.Drawing.SystemColors.Control
        Me.spStrenth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spStrenth.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow
        Me.spStrenth.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spStrenth.EditModeReplace = True
        Me.spStrenth.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spStrenth.Location = New System.Drawing.Point(3, 3)
        Me.spStrenth.Name = "spStrenth"
        NamedStyle8.BackColor = System.Drawing.SystemColors.Control
        NamedStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle8.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle8.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle9.BackColor = System.Drawing.SystemColors.Control
        NamedStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle9.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle9.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle10.BackColor = System.Drawing.SystemColors.Control
        NamedStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle10.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle10.Renderer = CornerRenderer1
        NamedStyle10.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle12.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle12.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle20.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(247, Byte), Integer))
        NamedStyle20.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle20.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle20.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle27.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle27.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle27.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle27.Renderer = EnhancedCornerRenderer3
        NamedStyle27.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle28.BackColor = System.Drawing.SystemColors.Window
        NamedStyle28.CellType = GeneralCellType3
        NamedStyle28.ForeColor = System.Drawing.SystemColors.WindowText
        NamedStyle28.Renderer = GeneralCellType3
        Me.spStrenth.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle8, NamedStyle9, NamedStyle10, NamedStyle12, NamedStyle20, NamedStyle27, NamedStyle28})
        Me.spStrenth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spStrenth.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spStrenth.ScrollBarMaxAlign = False
        Me.spStrenth.ScrollBarShowMax = False
        Me.spStrenth.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spStrenth_Sheet1})
        Me.spStrenth.Size = New System.Drawing.Size(556, 382)
        Me.spStrenth.TabIndex = 182
        '
        'spStrenth_Sheet1
        '
        Me.spStrenth_Sheet1.Reset()
        Me.spStrenth_Sheet1.SheetName = "Sheet1"
        Me.spStrenth_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spStrenth_Sheet1.ColumnCount = 9
        Me.spStrenth_Sheet1.ColumnHeader.RowCount = 2
        Me.spStrenth_Sheet1.RowCount = 100
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "높이"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "길이"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "그리드"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "그리드"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "Td"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "Tmax"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "Tmd"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "FS"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "FS"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "m"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(1, 1).Value = "m"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "타입"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "이름"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "kN/m"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "kN/m"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(1, 6).Value = "kN/m"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(1, 7).Value = "정적"
        Me.spStrenth_Sheet1.ColumnHeader.Cells.Get(1, 8).Value = "지진"
        Me.spStrenth_Sheet1.Columns.Get(0).BackColor = System.Drawing.Color.White
        NumberCellType9.DecimalPlaces = 3
        Me.spStrenth_Sheet1.Columns.Get(0).CellType = NumberCellType9
        Me.spStrenth_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spStrenth_Sheet1.Columns.Get(0).Label = "m"
        Me.spStrenth_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spStrenth_Sheet1.Columns.Get(0).Width = 50.0!
        Me.spStrenth_Sheet1.Columns.Get(1).CellType = TextCellType3
        Me.spStrenth_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spStrenth_Sheet1.Columns.Get(1).Label = "m"
        Me.spStrenth_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spStrenth_Sheet1.Columns.Get(1).Width = 55.0!
        Me.spStrenth_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spStrenth_Sheet1.Columns.Get(2).Label = "타입"
        Me.spStrenth_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spStrenth_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spStrenth_Sheet1.Columns.Get(3).Label = "이름"
        Me.spStrenth_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spStrenth_Sheet1.Columns.Get(4).BackColor = System.Drawing.Color.White
        Me.spStrenth_Sheet1.Columns.Get(4).CellType = TextCellType4
        Me.spStrenth_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spStrenth_Sheet1.Columns.Get(4).Label = "kN/m"
        Me.spStrenth_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spStrenth_Sheet1.Columns.Get(4).Width = 55.0!
        Me.spStrenth_Sheet1.Columns.Get(5).BackColor = System.Drawing.Color.White
        Me.spStrenth_Sheet1.Columns.Get(5).CellType = TextCellType5
        Me.spStrenth_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spStrenth_Sheet1.Columns.Get(5).Label = "kN/m"
        Me.spStrenth_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spStrenth_Sheet1.Columns.Get(5).Width = 55.0!
        Me.spStrenth_Sheet1.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spStrenth_Sheet1.Columns.Get(6).Label = "kN/m"
        Me.spStrenth_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spStrenth_Sheet1.Columns.Get(7).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spStrenth_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spStrenth_Sheet1.Columns.Get(7).Label = "정적"
        Me.spStrenth_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spStrenth_Sheet1.Columns.Get(7).Width = 55.0!
        Me.spStrenth_Sheet1.Columns.Get(8).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spStrenth_Sheet1.Columns.Get(8).Label = "지진"
        Me.spStrenth_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spStrenth_Sheet1.Columns.Get(8).Width = 55.0!
        Me.spStrenth_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spStrenth_Sheet1.RowHeader.Columns.Get(0).Width = 37.0!
        Me.spStrenth_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spStrenth_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.lbSeismicPullout)
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.lbStaticPullout)
        Me.TabPage5.Controls.Add(Me.Label18)
        Me.TabPage5.Controls.Add(Me.spPullout)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(607, 420)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Pullout"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'lbSeismicPullout
        '
        Me.lbSeismicPullout.AutoSize = True
        Me.lbSeismicPullout.ForeColor = System.Drawing.Color.Green
        Me.lbSeismicPullout.Location = New System.Drawing.Point(303, 386)
        Me.lbSeismicPullout.Name = "lbSeismicPullout"
        Me.lbSeismicPullout.Size = New System.Drawing.Size(11, 12)
        Me.lbSeismicPullout.TabIndex = 204
        Me.lbSeismicPullout.Text = "0"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(185, 386)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(105, 12)
        Me.Label21.TabIndex = 203
        Me.Label21.Text = "지진시 인발안정율"
        '
        'lbStaticPullout
        '
        Me.lbStaticPullout.AutoSize = True
        Me.lbStaticPullout.ForeColor = System.Drawing.Color.Green
        Me.lbStaticPullout.Location = New System.Drawing.Point(128, 386)
        Me.lbStaticPullout.Name = "lbStaticPullout"
        Me.lbStaticPullout.Size = New System.Drawing.Size(11, 12)
        Me.lbStaticPullout.TabIndex = 202
        Me.lbStaticPullout.Text = "0"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 386)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(105, 12)
        Me.Label18.TabIndex = 201
        Me.Label18.Text = "정적시 인발안정율"
        '
        'spPullout
        '
        Me.spPullout.AccessibleDescription = "spPullout, Sheet1, Row 0, Column 0, "
        Me.spPullout.BackColor = System.Drawing.SystemColors.Control
        Me.spPullout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spPullout.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow
        Me.spPullout.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spPullout.EditModeReplace = True
        Me.spPullout.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spPullout.Location = New System.Drawing.Point(3, 3)
        Me.spPullout.Name = "spPullout"
        NamedStyle13.BackColor = System.Drawing.SystemColors.Control
        NamedStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle13.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle13.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle14.BackColor = System.Drawing.SystemColors.Control
        NamedStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle14.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle14.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle15.BackColor = System.Drawing.SystemColors.Control
        NamedStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle15.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle15.Renderer = CornerRenderer3
        NamedStyle15.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle16.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle16.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle16.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle17.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(247, Byte), Integer))
        NamedStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle17.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle17.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle18.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle18.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle18.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle18.Renderer = EnhancedCornerRenderer2
        NamedStyle18.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle19.BackColor = System.Drawing.SystemColors.Window
        NamedStyle19.CellType = GeneralCellType4
        NamedStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        NamedStyle19.Renderer = GeneralCellType4
        Me.spPullout.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle13, NamedStyle14, NamedStyle15, NamedStyle16, NamedStyle17, NamedStyle18, NamedStyle19})
        Me.spPullout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spPullout.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spPullout.ScrollBarMaxAlign = False
        Me.spPullout.ScrollBarShowMax = False
        Me.spPullout.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spPullout_Sheet1})
        Me.spPullout.Size = New System.Drawing.Size(556, 380)
        Me.spPullout.TabIndex = 183
        '
        'spPullout_Sheet1
        '
        Me.spPullout_Sheet1.Reset()
        Me.spPullout_Sheet1.SheetName = "Sheet1"
        Me.spPullout_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spPullout_Sheet1.ColumnCount = 9
        Me.spPullout_Sheet1.ColumnHeader.RowCount = 2
        Me.spPullout_Sheet1.RowCount = 100
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "높이"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "덮힘비"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "Td"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "Tmax"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "Tmd"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "인발"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "FS"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "인발"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "FS"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "m"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(1, 1).Value = "R/C"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "kN/m"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "kN/m"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "kN/m"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "정적"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(1, 6).Value = "정적"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(1, 7).Value = "지진"
        Me.spPullout_Sheet1.ColumnHeader.Cells.Get(1, 8).Value = "지진"
        Me.spPullout_Sheet1.Columns.Get(0).BackColor = System.Drawing.Color.White
        NumberCellType10.DecimalPlaces = 3
        Me.spPullout_Sheet1.Columns.Get(0).CellType = NumberCellType10
        Me.spPullout_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spPullout_Sheet1.Columns.Get(0).Label = "m"
        Me.spPullout_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spPullout_Sheet1.Columns.Get(0).Width = 50.0!
        Me.spPullout_Sheet1.Columns.Get(1).CellType = TextCellType6
        Me.spPullout_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spPullout_Sheet1.Columns.Get(1).Label = "R/C"
        Me.spPullout_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spPullout_Sheet1.Columns.Get(1).Width = 55.0!
        Me.spPullout_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spPullout_Sheet1.Columns.Get(2).Label = "kN/m"
        Me.spPullout_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spPullout_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spPullout_Sheet1.Columns.Get(3).Label = "kN/m"
        Me.spPullout_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spPullout_Sheet1.Columns.Get(4).BackColor = System.Drawing.Color.White
        Me.spPullout_Sheet1.Columns.Get(4).CellType = TextCellType7
        Me.spPullout_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spPullout_Sheet1.Columns.Get(4).Label = "kN/m"
        Me.spPullout_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spPullout_Sheet1.Columns.Get(4).Width = 55.0!
        Me.spPullout_Sheet1.Columns.Get(5).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spPullout_Sheet1.Columns.Get(5).CellType = TextCellType8
        Me.spPullout_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spPullout_Sheet1.Columns.Get(5).Label = "정적"
        Me.spPullout_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spPullout_Sheet1.Columns.Get(5).Width = 55.0!
        Me.spPullout_Sheet1.Columns.Get(6).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spPullout_Sheet1.Columns.Get(6).Label = "정적"
        Me.spPullout_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spPullout_Sheet1.Columns.Get(7).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spPullout_Sheet1.Columns.Get(7).Label = "지진"
        Me.spPullout_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spPullout_Sheet1.Columns.Get(7).Width = 55.0!
        Me.spPullout_Sheet1.Columns.Get(8).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spPullout_Sheet1.Columns.Get(8).Label = "지진"
        Me.spPullout_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spPullout_Sheet1.Columns.Get(8).Width = 55.0!
        Me.spPullout_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spPullout_Sheet1.RowHeader.Columns.Get(0).Width = 37.0!
        Me.spPullout_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spPullout_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.btnStatic)
        Me.TabPage6.Controls.Add(Me.btnSeismic)
        Me.TabPage6.Controls.Add(Me.spConnect)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(607, 420)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Connection"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'btnStatic
        '
        Me.btnStatic.BackColor = System.Drawing.SystemColors.Control
        Me.btnStatic.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnStatic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnStatic.Location = New System.Drawing.Point(397, 392)
        Me.btnStatic.Name = "btnStatic"
        Me.btnStatic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnStatic.Size = New System.Drawing.Size(81, 23)
        Me.btnStatic.TabIndex = 186
        Me.btnStatic.Text = "평상시"
        Me.btnStatic.UseVisualStyleBackColor = False
        '
        'btnSeismic
        '
        Me.btnSeismic.BackColor = System.Drawing.SystemColors.Control
        Me.btnSeismic.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSeismic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSeismic.Location = New System.Drawing.Point(505, 392)
        Me.btnSeismic.Name = "btnSeismic"
        Me.btnSeismic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSeismic.Size = New System.Drawing.Size(81, 23)
        Me.btnSeismic.TabIndex = 185
        Me.btnSeismic.Text = "지진시"
        Me.btnSeismic.UseVisualStyleBackColor = False
        '
        'spConnect
        '
        Me.spConnect.AccessibleDescription = "spConnect, Sheet1, Row 0, Column 0, "
        Me.spConnect.BackColor = System.Drawing.SystemColors.Control
        Me.spConnect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spConnect.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow
        Me.spConnect.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spConnect.EditModeReplace = True
        Me.spConnect.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spConnect.Location = New System.Drawing.Point(3, 6)
        Me.spConnect.Name = "spConnect"
        NamedStyle43.BackColor = System.Drawing.SystemColors.Control
        NamedStyle43.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle43.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle43.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle44.BackColor = System.Drawing.SystemColors.Control
        NamedStyle44.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle44.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle44.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle45.BackColor = System.Drawing.SystemColors.Control
        NamedStyle45.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle45.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle45.Renderer = CornerRenderer7
        NamedStyle45.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle46.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle46.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle46.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle46.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle47.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(247, Byte), Integer))
        NamedStyle47.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle47.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle47.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle48.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle48.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle48.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle48.Renderer = EnhancedCornerRenderer7
        NamedStyle48.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle49.BackColor = System.Drawing.SystemColors.Window
        NamedStyle49.CellType = GeneralCellType6
        NamedStyle49.ForeColor = System.Drawing.SystemColors.WindowText
        NamedStyle49.Renderer = GeneralCellType6
        Me.spConnect.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle43, NamedStyle44, NamedStyle45, NamedStyle46, NamedStyle47, NamedStyle48, NamedStyle49})
        Me.spConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spConnect.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spConnect.ScrollBarMaxAlign = False
        Me.spConnect.ScrollBarShowMax = False
        Me.spConnect.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spConnect_Sheet1})
        Me.spConnect.Size = New System.Drawing.Size(583, 382)
        Me.spConnect.TabIndex = 184
        '
        'spConnect_Sheet1
        '
        Me.spConnect_Sheet1.Reset()
        Me.spConnect_Sheet1.SheetName = "Sheet1"
        Me.spConnect_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spConnect_Sheet1.ColumnCount = 10
        Me.spConnect_Sheet1.ColumnHeader.RowCount = 2
        Me.spConnect_Sheet1.RowCount = 100
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "높이"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "To"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "CRu"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "CRs"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "Tc"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "Tc"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "Ta"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 7).ColumnSpan = 3
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "FS 연결부"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "인발"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "FS"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "m"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "Break"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "Pullout"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "Break"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "Pullout"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(1, 6).Value = "허용강도"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(1, 7).Value = "파단"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(1, 8).Value = "인발"
        Me.spConnect_Sheet1.ColumnHeader.Cells.Get(1, 9).Value = "그리드파단"
        Me.spConnect_Sheet1.Columns.Get(0).BackColor = System.Drawing.Color.White
        NumberCellType11.DecimalPlaces = 3
        Me.spConnect_Sheet1.Columns.Get(0).CellType = NumberCellType11
        Me.spConnect_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spConnect_Sheet1.Columns.Get(0).Label = "m"
        Me.spConnect_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spConnect_Sheet1.Columns.Get(0).Width = 43.0!
        Me.spConnect_Sheet1.Columns.Get(1).CellType = TextCellType9
        Me.spConnect_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spConnect_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spConnect_Sheet1.Columns.Get(1).Width = 51.0!
        Me.spConnect_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spConnect_Sheet1.Columns.Get(2).Label = "Break"
        Me.spConnect_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spConnect_Sheet1.Columns.Get(2).Width = 56.0!
        Me.spConnect_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spConnect_Sheet1.Columns.Get(3).Label = "Pullout"
        Me.spConnect_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spConnect_Sheet1.Columns.Get(3).Width = 53.0!
        Me.spConnect_Sheet1.Columns.Get(4).BackColor = System.Drawing.Color.White
        Me.spConnect_Sheet1.Columns.Get(4).CellType = TextCellType10
        Me.spConnect_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spConnect_Sheet1.Columns.Get(4).Label = "Break"
        Me.spConnect_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spConnect_Sheet1.Columns.Get(4).Width = 55.0!
        Me.spConnect_Sheet1.Columns.Get(5).BackColor = System.Drawing.Color.White
        Me.spConnect_Sheet1.Columns.Get(5).CellType = TextCellType11
        Me.spConnect_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spConnect_Sheet1.Columns.Get(5).Label = "Pullout"
        Me.spConnect_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spConnect_Sheet1.Columns.Get(5).Width = 55.0!
        Me.spConnect_Sheet1.Columns.Get(6).Label = "허용강도"
        Me.spConnect_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spConnect_Sheet1.Columns.Get(7).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spConnect_Sheet1.Columns.Get(7).Label = "파단"
        Me.spConnect_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spConnect_Sheet1.Columns.Get(7).Width = 48.0!
        Me.spConnect_Sheet1.Columns.Get(8).Label = "인발"
        Me.spConnect_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spConnect_Sheet1.Columns.Get(8).Width = 47.0!
        Me.spConnect_Sheet1.Columns.Get(9).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spConnect_Sheet1.Columns.Get(9).Label = "그리드파단"
        Me.spConnect_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spConnect_Sheet1.Columns.Get(9).Width = 70.0!
        Me.spConnect_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spConnect_Sheet1.RowHeader.Columns.Get(0).Width = 25.0!
        Me.spConnect_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spConnect_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Label13)
        Me.TabPage7.Controls.Add(Me.Label17)
        Me.TabPage7.Controls.Add(Me.Label8)
        Me.TabPage7.Controls.Add(Me.Label11)
        Me.TabPage7.Controls.Add(Me.Label12)
        Me.TabPage7.Controls.Add(Me.Label14)
        Me.TabPage7.Controls.Add(Me.Label24)
        Me.TabPage7.Controls.Add(Me.Label25)
        Me.TabPage7.Controls.Add(Me.Label34)
        Me.TabPage7.Controls.Add(Me.Label35)
        Me.TabPage7.Controls.Add(Me.spTraffic)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(607, 420)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "충돌하중"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Green
        Me.Label13.Location = New System.Drawing.Point(164, 219)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(11, 12)
        Me.Label13.TabIndex = 229
        Me.Label13.Text = "0"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(49, 219)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(89, 12)
        Me.Label17.TabIndex = 228
        Me.Label17.Text = "크리프감소계수"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(48, 142)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 227
        Me.Label8.Text = "충돌하중"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(240, 142)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 12)
        Me.Label11.TabIndex = 226
        Me.Label11.Text = "하층보강재"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(164, 142)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(65, 12)
        Me.Label12.TabIndex = 225
        Me.Label12.Text = "상층보강재"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Green
        Me.Label14.Location = New System.Drawing.Point(248, 172)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(11, 12)
        Me.Label14.TabIndex = 223
        Me.Label14.Text = "0"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Green
        Me.Label24.Location = New System.Drawing.Point(164, 172)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(11, 12)
        Me.Label24.TabIndex = 217
        Me.Label24.Text = "0"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.Color.Green
        Me.Label25.Location = New System.Drawing.Point(164, 195)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(11, 12)
        Me.Label25.TabIndex = 216
        Me.Label25.Text = "0"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(49, 172)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(69, 12)
        Me.Label34.TabIndex = 210
        Me.Label34.Text = "추가 수평력"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(49, 195)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(89, 12)
        Me.Label35.TabIndex = 209
        Me.Label35.Text = "상부구조물종류"
        '
        'spTraffic
        '
        Me.spTraffic.AccessibleDescription = "spTraffic, Sheet1, Row 0, Column 0, "
        Me.spTraffic.BackColor = System.Drawing.SystemColors.Control
        Me.spTraffic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spTraffic.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow
        Me.spTraffic.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spTraffic.EditModeReplace = True
        Me.spTraffic.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spTraffic.Location = New System.Drawing.Point(6, 18)
        Me.spTraffic.Name = "spTraffic"
        NamedStyle36.BackColor = System.Drawing.SystemColors.Control
        NamedStyle36.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle36.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle36.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle37.BackColor = System.Drawing.SystemColors.Control
        NamedStyle37.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle37.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle37.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle38.BackColor = System.Drawing.SystemColors.Control
        NamedStyle38.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle38.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle38.Renderer = CornerRenderer2
        NamedStyle38.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle39.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle39.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle39.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle39.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle40.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(247, Byte), Integer))
        NamedStyle40.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle40.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle40.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle41.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle41.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle41.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle41.Renderer = EnhancedCornerRenderer6
        NamedStyle41.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle42.BackColor = System.Drawing.SystemColors.Window
        NamedStyle42.CellType = GeneralCellType5
        NamedStyle42.ForeColor = System.Drawing.SystemColors.WindowText
        NamedStyle42.Renderer = GeneralCellType5
        Me.spTraffic.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle36, NamedStyle37, NamedStyle38, NamedStyle39, NamedStyle40, NamedStyle41, NamedStyle42})
        Me.spTraffic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spTraffic.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spTraffic.ScrollBarMaxAlign = False
        Me.spTraffic.ScrollBarShowMax = False
        Me.spTraffic.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spTraffic_Sheet1})
        Me.spTraffic.Size = New System.Drawing.Size(595, 95)
        Me.spTraffic.TabIndex = 185
        '
        'spTraffic_Sheet1
        '
        Me.spTraffic_Sheet1.Reset()
        Me.spTraffic_Sheet1.SheetName = "Sheet1"
        Me.spTraffic_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spTraffic_Sheet1.ColumnCount = 9
        Me.spTraffic_Sheet1.ColumnHeader.RowCount = 2
        Me.spTraffic_Sheet1.RowCount = 2
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 0).RowSpan = 2
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "포설번호"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "높이"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 2).ColumnSpan = 2
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "파단"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "CRs"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 4).ColumnSpan = 2
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "인발"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "Tc"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 6).ColumnSpan = 3
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "연결부"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "인발"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "m"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "Tmax+ Timpact"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "Fs"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "Tmax + Timpact"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "Fs"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(1, 6).Value = "To + T" & ChrW(&H202B) & "impact"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(1, 7).Value = "파단"
        Me.spTraffic_Sheet1.ColumnHeader.Cells.Get(1, 8).Value = "인발"
        Me.spTraffic_Sheet1.ColumnHeader.Rows.Get(1).Height = 32.0!
        Me.spTraffic_Sheet1.Columns.Get(0).BackColor = System.Drawing.Color.White
        NumberCellType12.DecimalPlaces = 0
        NumberCellType12.FractionDenominatorDigits = 1
        NumberCellType12.MaximumValue = 10000000.0R
        NumberCellType12.MinimumValue = -10000000.0R
        Me.spTraffic_Sheet1.Columns.Get(0).CellType = NumberCellType12
        Me.spTraffic_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spTraffic_Sheet1.Columns.Get(0).Label = "m"
        Me.spTraffic_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spTraffic_Sheet1.Columns.Get(0).Width = 54.0!
        Me.spTraffic_Sheet1.Columns.Get(1).CellType = TextCellType12
        Me.spTraffic_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spTraffic_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spTraffic_Sheet1.Columns.Get(1).Width = 41.0!
        Me.spTraffic_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spTraffic_Sheet1.Columns.Get(2).Label = "Tmax+ Timpact"
        Me.spTraffic_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spTraffic_Sheet1.Columns.Get(2).Width = 56.0!
        Me.spTraffic_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spTraffic_Sheet1.Columns.Get(3).Label = "Fs"
        Me.spTraffic_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spTraffic_Sheet1.Columns.Get(3).Width = 53.0!
        Me.spTraffic_Sheet1.Columns.Get(4).BackColor = System.Drawing.Color.White
        Me.spTraffic_Sheet1.Columns.Get(4).CellType = TextCellType13
        Me.spTraffic_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spTraffic_Sheet1.Columns.Get(4).Label = "Tmax + Timpact"
        Me.spTraffic_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spTraffic_Sheet1.Columns.Get(4).Width = 66.0!
        Me.spTraffic_Sheet1.Columns.Get(5).BackColor = System.Drawing.Color.White
        Me.spTraffic_Sheet1.Columns.Get(5).CellType = TextCellType14
        Me.spTraffic_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spTraffic_Sheet1.Columns.Get(5).Label = "Fs"
        Me.spTraffic_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spTraffic_Sheet1.Columns.Get(5).Width = 55.0!
        Me.spTraffic_Sheet1.Columns.Get(6).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spTraffic_Sheet1.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spTraffic_Sheet1.Columns.Get(6).Label = "To + T" & ChrW(&H202B) & "impact"
        Me.spTraffic_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spTraffic_Sheet1.Columns.Get(6).Width = 71.0!
        Me.spTraffic_Sheet1.Columns.Get(7).CellType = TextCellType15
        Me.spTraffic_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spTraffic_Sheet1.Columns.Get(7).Label = "파단"
        Me.spTraffic_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spTraffic_Sheet1.Columns.Get(7).Width = 52.0!
        Me.spTraffic_Sheet1.Columns.Get(8).CellType = TextCellType16
        Me.spTraffic_Sheet1.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spTraffic_Sheet1.Columns.Get(8).Label = "인발"
        Me.spTraffic_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spTraffic_Sheet1.Columns.Get(8).Width = 53.0!
        Me.spTraffic_Sheet1.RowHeader.Cells.Get(0, 0).Value = "상층 보강재"
        Me.spTraffic_Sheet1.RowHeader.Cells.Get(1, 0).Value = "하층 보강재"
        Me.spTraffic_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spTraffic_Sheet1.RowHeader.Columns.Get(0).Width = 75.0!
        Me.spTraffic_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spTraffic_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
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
        'lblFSotsm
        '
        Me.lblFSotsm.AutoSize = True
        Me.lblFSotsm.ForeColor = System.Drawing.Color.Green
        Me.lblFSotsm.Location = New System.Drawing.Point(514, 152)
        Me.lblFSotsm.Name = "lblFSotsm"
        Me.lblFSotsm.Size = New System.Drawing.Size(11, 12)
        Me.lblFSotsm.TabIndex = 212
        Me.lblFSotsm.Text = "0"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(400, 152)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(105, 12)
        Me.Label23.TabIndex = 211
        Me.Label23.Text = "지진시 전도안정율"
        '
        'lblFSot
        '
        Me.lblFSot.AutoSize = True
        Me.lblFSot.ForeColor = System.Drawing.Color.Green
        Me.lblFSot.Location = New System.Drawing.Point(514, 131)
        Me.lblFSot.Name = "lblFSot"
        Me.lblFSot.Size = New System.Drawing.Size(11, 12)
        Me.lblFSot.TabIndex = 214
        Me.lblFSot.Text = "0"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(400, 131)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(105, 12)
        Me.Label28.TabIndex = 213
        Me.Label28.Text = "정적시 전도안정율"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(400, 107)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(129, 12)
        Me.Label29.TabIndex = 215
        Me.Label29.Text = "저면에서 전도안정결과"
        '
        'lblFSotR
        '
        Me.lblFSotR.AutoSize = True
        Me.lblFSotR.ForeColor = System.Drawing.Color.Green
        Me.lblFSotR.Location = New System.Drawing.Point(553, 131)
        Me.lblFSotR.Name = "lblFSotR"
        Me.lblFSotR.Size = New System.Drawing.Size(11, 12)
        Me.lblFSotR.TabIndex = 217
        Me.lblFSotR.Text = "0"
        '
        'lblFSotsmR
        '
        Me.lblFSotsmR.AutoSize = True
        Me.lblFSotsmR.ForeColor = System.Drawing.Color.Green
        Me.lblFSotsmR.Location = New System.Drawing.Point(553, 152)
        Me.lblFSotsmR.Name = "lblFSotsmR"
        Me.lblFSotsmR.Size = New System.Drawing.Size(11, 12)
        Me.lblFSotsmR.TabIndex = 216
        Me.lblFSotsmR.Text = "0"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(534, 131)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(13, 12)
        Me.Label22.TabIndex = 218
        Me.Label22.Text = "<"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(534, 152)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(13, 12)
        Me.Label27.TabIndex = 219
        Me.Label27.Text = "<"
        '
        'UserResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "UserResult"
        Me.Size = New System.Drawing.Size(621, 508)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.spDirect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spDirect_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.spEccentry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spEccentry_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.spStrenth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spStrenth_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.spPullout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spPullout_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        CType(Me.spConnect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spConnect_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        CType(Me.spTraffic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spTraffic_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
