Partial Class frmOption
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.GridType6 = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GridType5 = New System.Windows.Forms.TextBox()
        Me.GridType4 = New System.Windows.Forms.TextBox()
        Me.GridType3 = New System.Windows.Forms.TextBox()
        Me.GridType2 = New System.Windows.Forms.TextBox()
        Me.GridType1 = New System.Windows.Forms.TextBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.rbPanel = New System.Windows.Forms.RadioButton()
        Me.rbBrick = New System.Windows.Forms.RadioButton()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtHBaseP = New System.Windows.Forms.TextBox()
        Me.txtHBaseD = New System.Windows.Forms.TextBox()
        Me.cmbApp = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Frame16 = New System.Windows.Forms.GroupBox()
        Me.optMSEC = New System.Windows.Forms.RadioButton()
        Me.optXreWall = New System.Windows.Forms.RadioButton()
        Me.cmdDic = New System.Windows.Forms.Button()
        Me.txtFileDic = New System.Windows.Forms.TextBox()
        Me.optMSEW = New System.Windows.Forms.RadioButton()
        Me.optSRWALL = New System.Windows.Forms.RadioButton()
        Me.optRECO = New System.Windows.Forms.RadioButton()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.txtBc = New System.Windows.Forms.TextBox()
        Me.txtAC = New System.Windows.Forms.TextBox()
        Me.txtCc = New System.Windows.Forms.TextBox()
        Me.txtC = New System.Windows.Forms.TextBox()
        Me.txtA = New System.Windows.Forms.TextBox()
        Me.txtB = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblC = New System.Windows.Forms.Label()
        Me.lblA = New System.Windows.Forms.Label()
        Me.lblB = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbFH = New System.Windows.Forms.RadioButton()
        Me.rbGL = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.optCircleBtm = New System.Windows.Forms.RadioButton()
        Me.optCircleTop = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rbGridRule2 = New System.Windows.Forms.RadioButton()
        Me.rbGridRule1 = New System.Windows.Forms.RadioButton()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.chkCapHalf = New System.Windows.Forms.CheckBox()
        Me.chkDimBtm = New System.Windows.Forms.CheckBox()
        Me.chk2Brick = New System.Windows.Forms.CheckBox()
        Me.chkDimTop = New System.Windows.Forms.CheckBox()
        Me.chkNonBlock = New System.Windows.Forms.CheckBox()
        Me.chkAlign = New System.Windows.Forms.CheckBox()
        Me.chkCap = New System.Windows.Forms.CheckBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.txtTitleFontSize = New System.Windows.Forms.TextBox()
        Me.chkPoint3 = New System.Windows.Forms.CheckBox()
        Me.txtTableDim = New System.Windows.Forms.TextBox()
        Me.txtGridFontSize = New System.Windows.Forms.TextBox()
        Me.txtDimSize = New System.Windows.Forms.TextBox()
        Me.txtTableSize = New System.Windows.Forms.TextBox()
        Me.txtScaleBar = New System.Windows.Forms.TextBox()
        Me.cmdDefault = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.rbSoilBagPin = New System.Windows.Forms.RadioButton()
        Me.rbSoilBagUnit = New System.Windows.Forms.RadioButton()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtTitleFontSize2 = New System.Windows.Forms.TextBox()
        Me.txtGridFontSize2 = New System.Windows.Forms.TextBox()
        Me.txtDimSize2 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.chkPipe = New System.Windows.Forms.CheckBox()
        Me.txtBaseL = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtBaseE = New System.Windows.Forms.TextBox()
        Me.txtBaseB = New System.Windows.Forms.TextBox()
        Me.txtBaseC = New System.Windows.Forms.TextBox()
        Me.txtBaseA = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.rbBackRule2 = New System.Windows.Forms.RadioButton()
        Me.rbBackRule1 = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.txtBackSoil = New System.Windows.Forms.TextBox()
        Me.txtStone = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.optBaseCon = New System.Windows.Forms.RadioButton()
        Me.optBaseJop = New System.Windows.Forms.RadioButton()
        Me.cmbBrock = New System.Windows.Forms.ComboBox()
        Me.txtcBlockHeigth = New System.Windows.Forms.TextBox()
        Me.txtcBlockWidth = New System.Windows.Forms.TextBox()
        Me.txtcBLL = New System.Windows.Forms.TextBox()
        Me.txtBLL = New System.Windows.Forms.TextBox()
        Me.txtBlockWidth = New System.Windows.Forms.TextBox()
        Me.txtBlockHeigth = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.rbBag = New System.Windows.Forms.RadioButton()
        Me.txtHorizontalSpace = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame16.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(502, 455)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 39)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 6)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(78, 26)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "확인"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(88, 6)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(78, 26)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "취소"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 41)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(660, 409)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtHorizontalSpace)
        Me.TabPage1.Controls.Add(Me.Label41)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox10)
        Me.TabPage1.Controls.Add(Me.Frame7)
        Me.TabPage1.Controls.Add(Me.Frame16)
        Me.TabPage1.Controls.Add(Me.Frame3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(652, 383)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "블럭설정"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label40)
        Me.GroupBox2.Controls.Add(Me.GridType6)
        Me.GroupBox2.Controls.Add(Me.Button6)
        Me.GroupBox2.Controls.Add(Me.ComboBox2)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.GridType5)
        Me.GroupBox2.Controls.Add(Me.GridType4)
        Me.GroupBox2.Controls.Add(Me.GridType3)
        Me.GroupBox2.Controls.Add(Me.GridType2)
        Me.GroupBox2.Controls.Add(Me.GridType1)
        Me.GroupBox2.Location = New System.Drawing.Point(337, 23)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(300, 150)
        Me.GroupBox2.TabIndex = 75
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "그리드 제품명"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(156, 88)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(47, 12)
        Me.Label40.TabIndex = 95
        Me.Label40.Text = "TYPE 6"
        '
        'GridType6
        '
        Me.GridType6.Location = New System.Drawing.Point(209, 85)
        Me.GridType6.Name = "GridType6"
        Me.GridType6.Size = New System.Drawing.Size(85, 21)
        Me.GridType6.TabIndex = 94
        Me.GridType6.Text = "TYPE6"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(228, 114)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(45, 24)
        Me.Button6.TabIndex = 93
        Me.Button6.Text = "등록"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'ComboBox2
        '
        Me.ComboBox2.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox2.Location = New System.Drawing.Point(66, 117)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox2.Size = New System.Drawing.Size(156, 20)
        Me.ComboBox2.TabIndex = 92
        Me.ComboBox2.Text = "그리드 제품명 선택"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(156, 58)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(47, 12)
        Me.Label29.TabIndex = 89
        Me.Label29.Text = "TYPE 4"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(156, 32)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(47, 12)
        Me.Label28.TabIndex = 88
        Me.Label28.Text = "TYPE 2"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(10, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(47, 12)
        Me.Label11.TabIndex = 87
        Me.Label11.Text = "TYPE 5"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(10, 61)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(47, 12)
        Me.Label10.TabIndex = 86
        Me.Label10.Text = "TYPE 3"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(10, 34)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(47, 12)
        Me.Label9.TabIndex = 85
        Me.Label9.Text = "TYPE 1"
        '
        'GridType5
        '
        Me.GridType5.Location = New System.Drawing.Point(67, 85)
        Me.GridType5.Name = "GridType5"
        Me.GridType5.Size = New System.Drawing.Size(85, 21)
        Me.GridType5.TabIndex = 4
        Me.GridType5.Text = "TYPE5"
        '
        'GridType4
        '
        Me.GridType4.Location = New System.Drawing.Point(209, 55)
        Me.GridType4.Name = "GridType4"
        Me.GridType4.Size = New System.Drawing.Size(85, 21)
        Me.GridType4.TabIndex = 3
        Me.GridType4.Text = "TYPE4"
        '
        'GridType3
        '
        Me.GridType3.Location = New System.Drawing.Point(67, 56)
        Me.GridType3.Name = "GridType3"
        Me.GridType3.Size = New System.Drawing.Size(85, 21)
        Me.GridType3.TabIndex = 2
        Me.GridType3.Text = "TYPE3"
        '
        'GridType2
        '
        Me.GridType2.Location = New System.Drawing.Point(209, 28)
        Me.GridType2.Name = "GridType2"
        Me.GridType2.Size = New System.Drawing.Size(85, 21)
        Me.GridType2.TabIndex = 1
        Me.GridType2.Text = "TYPE2"
        '
        'GridType1
        '
        Me.GridType1.Location = New System.Drawing.Point(67, 29)
        Me.GridType1.Name = "GridType1"
        Me.GridType1.Size = New System.Drawing.Size(85, 21)
        Me.GridType1.TabIndex = 0
        Me.GridType1.Text = "TYPE1"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.rbBag)
        Me.GroupBox10.Controls.Add(Me.rbPanel)
        Me.GroupBox10.Controls.Add(Me.rbBrick)
        Me.GroupBox10.Location = New System.Drawing.Point(337, 187)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(300, 52)
        Me.GroupBox10.TabIndex = 96
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "블럭타입"
        '
        'rbPanel
        '
        Me.rbPanel.BackColor = System.Drawing.Color.Transparent
        Me.rbPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbPanel.Location = New System.Drawing.Point(103, 20)
        Me.rbPanel.Name = "rbPanel"
        Me.rbPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbPanel.Size = New System.Drawing.Size(75, 19)
        Me.rbPanel.TabIndex = 93
        Me.rbPanel.Text = "패널식"
        Me.rbPanel.UseVisualStyleBackColor = False
        '
        'rbBrick
        '
        Me.rbBrick.BackColor = System.Drawing.Color.Transparent
        Me.rbBrick.Checked = True
        Me.rbBrick.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbBrick.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbBrick.Location = New System.Drawing.Point(27, 20)
        Me.rbBrick.Name = "rbBrick"
        Me.rbBrick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbBrick.Size = New System.Drawing.Size(75, 19)
        Me.rbBrick.TabIndex = 92
        Me.rbBrick.TabStop = True
        Me.rbBrick.Text = "블록식"
        Me.rbBrick.UseVisualStyleBackColor = False
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.Color.Transparent
        Me.Frame7.Controls.Add(Me.Button2)
        Me.Frame7.Controls.Add(Me.txtHBaseP)
        Me.Frame7.Controls.Add(Me.txtHBaseD)
        Me.Frame7.Controls.Add(Me.cmbApp)
        Me.Frame7.Controls.Add(Me.Label30)
        Me.Frame7.Controls.Add(Me.Label32)
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(25, 153)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(297, 85)
        Me.Frame7.TabIndex = 73
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "근입설정"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(168, 20)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(119, 24)
        Me.Button2.TabIndex = 71
        Me.Button2.Text = "사용자지정"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'txtHBaseP
        '
        Me.txtHBaseP.AcceptsReturn = True
        Me.txtHBaseP.BackColor = System.Drawing.SystemColors.Window
        Me.txtHBaseP.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHBaseP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHBaseP.Location = New System.Drawing.Point(96, 24)
        Me.txtHBaseP.MaxLength = 0
        Me.txtHBaseP.Name = "txtHBaseP"
        Me.txtHBaseP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHBaseP.Size = New System.Drawing.Size(40, 21)
        Me.txtHBaseP.TabIndex = 68
        Me.txtHBaseP.Text = "10"
        '
        'txtHBaseD
        '
        Me.txtHBaseD.AcceptsReturn = True
        Me.txtHBaseD.BackColor = System.Drawing.SystemColors.Window
        Me.txtHBaseD.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHBaseD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHBaseD.Location = New System.Drawing.Point(96, 49)
        Me.txtHBaseD.MaxLength = 0
        Me.txtHBaseD.Name = "txtHBaseD"
        Me.txtHBaseD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHBaseD.Size = New System.Drawing.Size(40, 21)
        Me.txtHBaseD.TabIndex = 67
        Me.txtHBaseD.Text = "0.5"
        '
        'cmbApp
        '
        Me.cmbApp.BackColor = System.Drawing.SystemColors.Window
        Me.cmbApp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbApp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbApp.Items.AddRange(New Object() {"일정비율(%)", "일정깊이(m)", "최소깊이(%->m)"})
        Me.cmbApp.Location = New System.Drawing.Point(168, 50)
        Me.cmbApp.Name = "cmbApp"
        Me.cmbApp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbApp.Size = New System.Drawing.Size(119, 20)
        Me.cmbApp.TabIndex = 66
        Me.cmbApp.Text = "적용방식"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(16, 27)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(77, 12)
        Me.Label30.TabIndex = 70
        Me.Label30.Text = "근입 깊이(%)"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(16, 52)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(78, 12)
        Me.Label32.TabIndex = 69
        Me.Label32.Text = "근입 깊이(m)"
        '
        'Frame16
        '
        Me.Frame16.BackColor = System.Drawing.Color.Transparent
        Me.Frame16.Controls.Add(Me.optMSEC)
        Me.Frame16.Controls.Add(Me.optXreWall)
        Me.Frame16.Controls.Add(Me.cmdDic)
        Me.Frame16.Controls.Add(Me.txtFileDic)
        Me.Frame16.Controls.Add(Me.optMSEW)
        Me.Frame16.Controls.Add(Me.optSRWALL)
        Me.Frame16.Controls.Add(Me.optRECO)
        Me.Frame16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame16.Location = New System.Drawing.Point(23, 280)
        Me.Frame16.Name = "Frame16"
        Me.Frame16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame16.Size = New System.Drawing.Size(614, 89)
        Me.Frame16.TabIndex = 74
        Me.Frame16.TabStop = False
        Me.Frame16.Text = "구조계산파일 위치설정"
        '
        'optMSEC
        '
        Me.optMSEC.BackColor = System.Drawing.Color.Transparent
        Me.optMSEC.Cursor = System.Windows.Forms.Cursors.Default
        Me.optMSEC.Enabled = False
        Me.optMSEC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMSEC.Location = New System.Drawing.Point(19, 24)
        Me.optMSEC.Name = "optMSEC"
        Me.optMSEC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optMSEC.Size = New System.Drawing.Size(75, 19)
        Me.optMSEC.TabIndex = 76
        Me.optMSEC.Text = "구조계산"
        Me.optMSEC.UseVisualStyleBackColor = False
        '
        'optXreWall
        '
        Me.optXreWall.BackColor = System.Drawing.Color.Transparent
        Me.optXreWall.Cursor = System.Windows.Forms.Cursors.Default
        Me.optXreWall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optXreWall.Location = New System.Drawing.Point(314, 24)
        Me.optXreWall.Name = "optXreWall"
        Me.optXreWall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optXreWall.Size = New System.Drawing.Size(90, 19)
        Me.optXreWall.TabIndex = 66
        Me.optXreWall.Text = "Xrewall(txt)"
        Me.optXreWall.UseVisualStyleBackColor = False
        '
        'cmdDic
        '
        Me.cmdDic.BackColor = System.Drawing.Color.Transparent
        Me.cmdDic.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDic.Location = New System.Drawing.Point(542, 49)
        Me.cmdDic.Name = "cmdDic"
        Me.cmdDic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDic.Size = New System.Drawing.Size(49, 20)
        Me.cmdDic.TabIndex = 64
        Me.cmdDic.Text = "<<"
        Me.cmdDic.UseVisualStyleBackColor = False
        '
        'txtFileDic
        '
        Me.txtFileDic.AcceptsReturn = True
        Me.txtFileDic.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileDic.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileDic.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileDic.Location = New System.Drawing.Point(16, 48)
        Me.txtFileDic.MaxLength = 0
        Me.txtFileDic.Name = "txtFileDic"
        Me.txtFileDic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileDic.Size = New System.Drawing.Size(520, 21)
        Me.txtFileDic.TabIndex = 63
        '
        'optMSEW
        '
        Me.optMSEW.BackColor = System.Drawing.Color.Transparent
        Me.optMSEW.Checked = True
        Me.optMSEW.Cursor = System.Windows.Forms.Cursors.Default
        Me.optMSEW.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMSEW.Location = New System.Drawing.Point(105, 24)
        Me.optMSEW.Name = "optMSEW"
        Me.optMSEW.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optMSEW.Size = New System.Drawing.Size(87, 19)
        Me.optMSEW.TabIndex = 62
        Me.optMSEW.TabStop = True
        Me.optMSEW.Text = "MSEW(txt)"
        Me.optMSEW.UseVisualStyleBackColor = False
        '
        'optSRWALL
        '
        Me.optSRWALL.BackColor = System.Drawing.Color.Transparent
        Me.optSRWALL.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSRWALL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSRWALL.Location = New System.Drawing.Point(200, 24)
        Me.optSRWALL.Name = "optSRWALL"
        Me.optSRWALL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSRWALL.Size = New System.Drawing.Size(99, 19)
        Me.optSRWALL.TabIndex = 61
        Me.optSRWALL.TabStop = True
        Me.optSRWALL.Text = "SRWALL(dat)"
        Me.optSRWALL.UseVisualStyleBackColor = False
        '
        'optRECO
        '
        Me.optRECO.BackColor = System.Drawing.Color.Transparent
        Me.optRECO.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRECO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRECO.Location = New System.Drawing.Point(417, 24)
        Me.optRECO.Name = "optRECO"
        Me.optRECO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRECO.Size = New System.Drawing.Size(75, 19)
        Me.optRECO.TabIndex = 60
        Me.optRECO.Text = "레코(xls)"
        Me.optRECO.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.Color.Transparent
        Me.Frame3.Controls.Add(Me.Button5)
        Me.Frame3.Controls.Add(Me.ComboBox1)
        Me.Frame3.Controls.Add(Me.txtBc)
        Me.Frame3.Controls.Add(Me.txtAC)
        Me.Frame3.Controls.Add(Me.txtCc)
        Me.Frame3.Controls.Add(Me.txtC)
        Me.Frame3.Controls.Add(Me.txtA)
        Me.Frame3.Controls.Add(Me.txtB)
        Me.Frame3.Controls.Add(Me.Label1)
        Me.Frame3.Controls.Add(Me.Label4)
        Me.Frame3.Controls.Add(Me.lblC)
        Me.Frame3.Controls.Add(Me.lblA)
        Me.Frame3.Controls.Add(Me.lblB)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(23, 23)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(297, 121)
        Me.Frame3.TabIndex = 72
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "블럭사이즈(M)"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(234, 85)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(45, 24)
        Me.Button5.TabIndex = 91
        Me.Button5.Text = "등록"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox1.Location = New System.Drawing.Point(72, 88)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox1.Size = New System.Drawing.Size(156, 20)
        Me.ComboBox1.TabIndex = 78
        Me.ComboBox1.Text = "블럭크기 선택"
        '
        'txtBc
        '
        Me.txtBc.AcceptsReturn = True
        Me.txtBc.BackColor = System.Drawing.SystemColors.Window
        Me.txtBc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBc.Location = New System.Drawing.Point(129, 58)
        Me.txtBc.MaxLength = 0
        Me.txtBc.Name = "txtBc"
        Me.txtBc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBc.Size = New System.Drawing.Size(42, 21)
        Me.txtBc.TabIndex = 77
        Me.txtBc.Text = "0.1"
        '
        'txtAC
        '
        Me.txtAC.AcceptsReturn = True
        Me.txtAC.BackColor = System.Drawing.SystemColors.Window
        Me.txtAC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAC.Location = New System.Drawing.Point(72, 58)
        Me.txtAC.MaxLength = 0
        Me.txtAC.Name = "txtAC"
        Me.txtAC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAC.Size = New System.Drawing.Size(42, 21)
        Me.txtAC.TabIndex = 76
        Me.txtAC.Text = "0.4"
        '
        'txtCc
        '
        Me.txtCc.AcceptsReturn = True
        Me.txtCc.BackColor = System.Drawing.SystemColors.Window
        Me.txtCc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCc.Location = New System.Drawing.Point(186, 58)
        Me.txtCc.MaxLength = 0
        Me.txtCc.Name = "txtCc"
        Me.txtCc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCc.Size = New System.Drawing.Size(42, 21)
        Me.txtCc.TabIndex = 75
        Me.txtCc.Text = "0.4"
        '
        'txtC
        '
        Me.txtC.AcceptsReturn = True
        Me.txtC.BackColor = System.Drawing.SystemColors.Window
        Me.txtC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtC.Location = New System.Drawing.Point(186, 34)
        Me.txtC.MaxLength = 0
        Me.txtC.Name = "txtC"
        Me.txtC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtC.Size = New System.Drawing.Size(42, 21)
        Me.txtC.TabIndex = 74
        Me.txtC.Text = "0.5"
        '
        'txtA
        '
        Me.txtA.AcceptsReturn = True
        Me.txtA.BackColor = System.Drawing.SystemColors.Window
        Me.txtA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtA.Location = New System.Drawing.Point(72, 34)
        Me.txtA.MaxLength = 0
        Me.txtA.Name = "txtA"
        Me.txtA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA.Size = New System.Drawing.Size(42, 21)
        Me.txtA.TabIndex = 73
        Me.txtA.Text = "0.4"
        '
        'txtB
        '
        Me.txtB.AcceptsReturn = True
        Me.txtB.BackColor = System.Drawing.SystemColors.Window
        Me.txtB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtB.Location = New System.Drawing.Point(129, 34)
        Me.txtB.MaxLength = 0
        Me.txtB.Name = "txtB"
        Me.txtB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtB.Size = New System.Drawing.Size(42, 21)
        Me.txtB.TabIndex = 72
        Me.txtB.Text = "0.2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(33, 12)
        Me.Label1.TabIndex = 87
        Me.Label1.Text = "캡 형"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(16, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 84
        Me.Label4.Text = "표준형"
        '
        'lblC
        '
        Me.lblC.AutoSize = True
        Me.lblC.BackColor = System.Drawing.Color.Transparent
        Me.lblC.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblC.Location = New System.Drawing.Point(179, 18)
        Me.lblC.Name = "lblC"
        Me.lblC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblC.Size = New System.Drawing.Size(62, 12)
        Me.lblC.TabIndex = 81
        Me.lblC.Text = "뒷길이(m)"
        '
        'lblA
        '
        Me.lblA.AutoSize = True
        Me.lblA.BackColor = System.Drawing.Color.Transparent
        Me.lblA.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblA.Location = New System.Drawing.Point(62, 18)
        Me.lblA.Name = "lblA"
        Me.lblA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblA.Size = New System.Drawing.Size(62, 12)
        Me.lblA.TabIndex = 80
        Me.lblA.Text = "블럭폭(m)"
        '
        'lblB
        '
        Me.lblB.AutoSize = True
        Me.lblB.BackColor = System.Drawing.Color.Transparent
        Me.lblB.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblB.Location = New System.Drawing.Point(126, 18)
        Me.lblB.Name = "lblB"
        Me.lblB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblB.Size = New System.Drawing.Size(50, 12)
        Me.lblB.TabIndex = 79
        Me.lblB.Text = "높이(m)"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.PictureBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.Frame1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(652, 383)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "전개도설정"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.rbFH)
        Me.GroupBox3.Controls.Add(Me.rbGL)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(400, 248)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(234, 54)
        Me.GroupBox3.TabIndex = 65
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "옹벽설치기준"
        '
        'rbFH
        '
        Me.rbFH.BackColor = System.Drawing.Color.Transparent
        Me.rbFH.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbFH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbFH.Location = New System.Drawing.Point(131, 20)
        Me.rbFH.Name = "rbFH"
        Me.rbFH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbFH.Size = New System.Drawing.Size(91, 24)
        Me.rbFH.TabIndex = 51
        Me.rbFH.Text = "계획고기준"
        Me.rbFH.UseVisualStyleBackColor = False
        '
        'rbGL
        '
        Me.rbGL.BackColor = System.Drawing.Color.Transparent
        Me.rbGL.Checked = True
        Me.rbGL.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbGL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbGL.Location = New System.Drawing.Point(25, 20)
        Me.rbGL.Name = "rbGL"
        Me.rbGL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbGL.Size = New System.Drawing.Size(90, 24)
        Me.rbGL.TabIndex = 50
        Me.rbGL.TabStop = True
        Me.rbGL.Text = "지반선기준"
        Me.rbGL.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.전개도하단단치기1
        Me.PictureBox1.Location = New System.Drawing.Point(400, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(224, 144)
        Me.PictureBox1.TabIndex = 64
        Me.PictureBox1.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label38)
        Me.GroupBox6.Controls.Add(Me.NumericUpDown2)
        Me.GroupBox6.Location = New System.Drawing.Point(400, 182)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(234, 54)
        Me.GroupBox6.TabIndex = 63
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "전개도 하단 계단식 블럭처리"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(31, 24)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(60, 12)
        Me.Label38.TabIndex = 62
        Me.Label38.Text = "블럭수(N)"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(127, 22)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(34, 21)
        Me.NumericUpDown2.TabIndex = 61
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox7.Controls.Add(Me.optCircleBtm)
        Me.GroupBox7.Controls.Add(Me.optCircleTop)
        Me.GroupBox7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox7.Location = New System.Drawing.Point(400, 313)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox7.Size = New System.Drawing.Size(234, 54)
        Me.GroupBox7.TabIndex = 58
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "구간표시(원문자)"
        '
        'optCircleBtm
        '
        Me.optCircleBtm.BackColor = System.Drawing.Color.Transparent
        Me.optCircleBtm.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCircleBtm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCircleBtm.Location = New System.Drawing.Point(132, 20)
        Me.optCircleBtm.Name = "optCircleBtm"
        Me.optCircleBtm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCircleBtm.Size = New System.Drawing.Size(91, 24)
        Me.optCircleBtm.TabIndex = 51
        Me.optCircleBtm.Text = "하단에 표시"
        Me.optCircleBtm.UseVisualStyleBackColor = False
        '
        'optCircleTop
        '
        Me.optCircleTop.BackColor = System.Drawing.Color.Transparent
        Me.optCircleTop.Checked = True
        Me.optCircleTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCircleTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCircleTop.Location = New System.Drawing.Point(25, 20)
        Me.optCircleTop.Name = "optCircleTop"
        Me.optCircleTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCircleTop.Size = New System.Drawing.Size(93, 24)
        Me.optCircleTop.TabIndex = 50
        Me.optCircleTop.TabStop = True
        Me.optCircleTop.Text = "상단에 표시"
        Me.optCircleTop.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.GroupBox4)
        Me.Frame1.Controls.Add(Me.Frame8)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(24, 21)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(360, 347)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.rbGridRule2)
        Me.GroupBox4.Controls.Add(Me.rbGridRule1)
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(12, 161)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(326, 54)
        Me.GroupBox4.TabIndex = 40
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "그리드 포설기준"
        '
        'rbGridRule2
        '
        Me.rbGridRule2.BackColor = System.Drawing.Color.Transparent
        Me.rbGridRule2.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbGridRule2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbGridRule2.Location = New System.Drawing.Point(212, 20)
        Me.rbGridRule2.Name = "rbGridRule2"
        Me.rbGridRule2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbGridRule2.Size = New System.Drawing.Size(91, 24)
        Me.rbGridRule2.TabIndex = 51
        Me.rbGridRule2.Text = "최하단기준"
        Me.rbGridRule2.UseVisualStyleBackColor = False
        '
        'rbGridRule1
        '
        Me.rbGridRule1.BackColor = System.Drawing.Color.Transparent
        Me.rbGridRule1.Checked = True
        Me.rbGridRule1.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbGridRule1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbGridRule1.Location = New System.Drawing.Point(31, 20)
        Me.rbGridRule1.Name = "rbGridRule1"
        Me.rbGridRule1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbGridRule1.Size = New System.Drawing.Size(73, 24)
        Me.rbGridRule1.TabIndex = 50
        Me.rbGridRule1.TabStop = True
        Me.rbGridRule1.Text = "옹벽기준"
        Me.rbGridRule1.UseVisualStyleBackColor = False
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.Color.Transparent
        Me.Frame8.Controls.Add(Me.chkCapHalf)
        Me.Frame8.Controls.Add(Me.chkDimBtm)
        Me.Frame8.Controls.Add(Me.chk2Brick)
        Me.Frame8.Controls.Add(Me.chkDimTop)
        Me.Frame8.Controls.Add(Me.chkNonBlock)
        Me.Frame8.Controls.Add(Me.chkAlign)
        Me.Frame8.Controls.Add(Me.chkCap)
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(12, 230)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(336, 106)
        Me.Frame8.TabIndex = 39
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "전개도 도면 그리기 설정"
        '
        'chkCapHalf
        '
        Me.chkCapHalf.BackColor = System.Drawing.Color.Transparent
        Me.chkCapHalf.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCapHalf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCapHalf.Location = New System.Drawing.Point(132, 57)
        Me.chkCapHalf.Name = "chkCapHalf"
        Me.chkCapHalf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCapHalf.Size = New System.Drawing.Size(111, 19)
        Me.chkCapHalf.TabIndex = 90
        Me.chkCapHalf.Text = "마감블럭 온장"
        Me.chkCapHalf.UseVisualStyleBackColor = False
        '
        'chkDimBtm
        '
        Me.chkDimBtm.BackColor = System.Drawing.Color.Transparent
        Me.chkDimBtm.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDimBtm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDimBtm.Location = New System.Drawing.Point(132, 79)
        Me.chkDimBtm.Name = "chkDimBtm"
        Me.chkDimBtm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDimBtm.Size = New System.Drawing.Size(89, 19)
        Me.chkDimBtm.TabIndex = 57
        Me.chkDimBtm.Text = "하단치수선"
        Me.chkDimBtm.UseVisualStyleBackColor = False
        '
        'chk2Brick
        '
        Me.chk2Brick.BackColor = System.Drawing.Color.Transparent
        Me.chk2Brick.Cursor = System.Windows.Forms.Cursors.Default
        Me.chk2Brick.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk2Brick.Location = New System.Drawing.Point(16, 57)
        Me.chk2Brick.Name = "chk2Brick"
        Me.chk2Brick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chk2Brick.Size = New System.Drawing.Size(110, 19)
        Me.chk2Brick.TabIndex = 89
        Me.chk2Brick.Text = "2중블럭 그리기"
        Me.chk2Brick.UseVisualStyleBackColor = False
        '
        'chkDimTop
        '
        Me.chkDimTop.BackColor = System.Drawing.Color.Transparent
        Me.chkDimTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDimTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDimTop.Location = New System.Drawing.Point(16, 79)
        Me.chkDimTop.Name = "chkDimTop"
        Me.chkDimTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDimTop.Size = New System.Drawing.Size(89, 19)
        Me.chkDimTop.TabIndex = 56
        Me.chkDimTop.Text = "상단치수선"
        Me.chkDimTop.UseVisualStyleBackColor = False
        '
        'chkNonBlock
        '
        Me.chkNonBlock.BackColor = System.Drawing.Color.Transparent
        Me.chkNonBlock.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNonBlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNonBlock.Location = New System.Drawing.Point(16, 32)
        Me.chkNonBlock.Name = "chkNonBlock"
        Me.chkNonBlock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNonBlock.Size = New System.Drawing.Size(113, 19)
        Me.chkNonBlock.TabIndex = 88
        Me.chkNonBlock.Text = "블럭전부그리기"
        Me.chkNonBlock.UseVisualStyleBackColor = False
        '
        'chkAlign
        '
        Me.chkAlign.BackColor = System.Drawing.Color.Transparent
        Me.chkAlign.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAlign.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAlign.Location = New System.Drawing.Point(247, 32)
        Me.chkAlign.Name = "chkAlign"
        Me.chkAlign.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAlign.Size = New System.Drawing.Size(89, 19)
        Me.chkAlign.TabIndex = 55
        Me.chkAlign.Text = "법면그리기"
        Me.chkAlign.UseVisualStyleBackColor = False
        '
        'chkCap
        '
        Me.chkCap.BackColor = System.Drawing.Color.Transparent
        Me.chkCap.Checked = True
        Me.chkCap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCap.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCap.Location = New System.Drawing.Point(132, 32)
        Me.chkCap.Name = "chkCap"
        Me.chkCap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCap.Size = New System.Drawing.Size(121, 19)
        Me.chkCap.TabIndex = 40
        Me.chkCap.Text = "마감블럭 그리기"
        Me.chkCap.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.txtTitleFontSize)
        Me.Frame2.Controls.Add(Me.chkPoint3)
        Me.Frame2.Controls.Add(Me.txtTableDim)
        Me.Frame2.Controls.Add(Me.txtGridFontSize)
        Me.Frame2.Controls.Add(Me.txtDimSize)
        Me.Frame2.Controls.Add(Me.txtTableSize)
        Me.Frame2.Controls.Add(Me.txtScaleBar)
        Me.Frame2.Controls.Add(Me.cmdDefault)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.Label6)
        Me.Frame2.Controls.Add(Me.Label19)
        Me.Frame2.Controls.Add(Me.Label20)
        Me.Frame2.Controls.Add(Me.Label21)
        Me.Frame2.Controls.Add(Me.Label22)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(12, 22)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(326, 125)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "폰트사이즈"
        '
        'txtTitleFontSize
        '
        Me.txtTitleFontSize.AcceptsReturn = True
        Me.txtTitleFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtTitleFontSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTitleFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTitleFontSize.Location = New System.Drawing.Point(97, 23)
        Me.txtTitleFontSize.MaxLength = 0
        Me.txtTitleFontSize.Name = "txtTitleFontSize"
        Me.txtTitleFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTitleFontSize.Size = New System.Drawing.Size(47, 21)
        Me.txtTitleFontSize.TabIndex = 11
        Me.txtTitleFontSize.Text = "1000"
        '
        'chkPoint3
        '
        Me.chkPoint3.BackColor = System.Drawing.Color.Transparent
        Me.chkPoint3.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPoint3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPoint3.Location = New System.Drawing.Point(33, 97)
        Me.chkPoint3.Name = "chkPoint3"
        Me.chkPoint3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPoint3.Size = New System.Drawing.Size(152, 19)
        Me.chkPoint3.TabIndex = 90
        Me.chkPoint3.Text = "소숫점 3자리로 표현"
        Me.chkPoint3.UseVisualStyleBackColor = False
        '
        'txtTableDim
        '
        Me.txtTableDim.AcceptsReturn = True
        Me.txtTableDim.BackColor = System.Drawing.SystemColors.Window
        Me.txtTableDim.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTableDim.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTableDim.Location = New System.Drawing.Point(256, 46)
        Me.txtTableDim.MaxLength = 0
        Me.txtTableDim.Name = "txtTableDim"
        Me.txtTableDim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTableDim.Size = New System.Drawing.Size(47, 21)
        Me.txtTableDim.TabIndex = 10
        Me.txtTableDim.Text = "250"
        '
        'txtGridFontSize
        '
        Me.txtGridFontSize.AcceptsReturn = True
        Me.txtGridFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtGridFontSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGridFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGridFontSize.Location = New System.Drawing.Point(256, 23)
        Me.txtGridFontSize.MaxLength = 0
        Me.txtGridFontSize.Name = "txtGridFontSize"
        Me.txtGridFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGridFontSize.Size = New System.Drawing.Size(47, 21)
        Me.txtGridFontSize.TabIndex = 9
        Me.txtGridFontSize.Text = "250"
        '
        'txtDimSize
        '
        Me.txtDimSize.AcceptsReturn = True
        Me.txtDimSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtDimSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDimSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDimSize.Location = New System.Drawing.Point(97, 70)
        Me.txtDimSize.MaxLength = 0
        Me.txtDimSize.Name = "txtDimSize"
        Me.txtDimSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDimSize.Size = New System.Drawing.Size(47, 21)
        Me.txtDimSize.TabIndex = 8
        Me.txtDimSize.Text = "250"
        '
        'txtTableSize
        '
        Me.txtTableSize.AcceptsReturn = True
        Me.txtTableSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtTableSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTableSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTableSize.Location = New System.Drawing.Point(97, 46)
        Me.txtTableSize.MaxLength = 0
        Me.txtTableSize.Name = "txtTableSize"
        Me.txtTableSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTableSize.Size = New System.Drawing.Size(47, 21)
        Me.txtTableSize.TabIndex = 7
        Me.txtTableSize.Text = "400"
        '
        'txtScaleBar
        '
        Me.txtScaleBar.AcceptsReturn = True
        Me.txtScaleBar.BackColor = System.Drawing.SystemColors.Window
        Me.txtScaleBar.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtScaleBar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtScaleBar.Location = New System.Drawing.Point(256, 70)
        Me.txtScaleBar.MaxLength = 0
        Me.txtScaleBar.Name = "txtScaleBar"
        Me.txtScaleBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtScaleBar.Size = New System.Drawing.Size(47, 21)
        Me.txtScaleBar.TabIndex = 6
        Me.txtScaleBar.Text = "250"
        '
        'cmdDefault
        '
        Me.cmdDefault.BackColor = System.Drawing.Color.Transparent
        Me.cmdDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefault.Location = New System.Drawing.Point(238, 97)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefault.Size = New System.Drawing.Size(65, 23)
        Me.cmdDefault.TabIndex = 5
        Me.cmdDefault.Text = "기본값"
        Me.cmdDefault.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(31, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(61, 12)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "제 목 크기"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(190, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "테이블치수"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(190, 26)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(65, 12)
        Me.Label19.TabIndex = 15
        Me.Label19.Text = "그리드폰트"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(29, 73)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(53, 12)
        Me.Label20.TabIndex = 14
        Me.Label20.Text = "치수크기"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(31, 49)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(65, 12)
        Me.Label21.TabIndex = 13
        Me.Label21.Text = "테이블제목"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(190, 73)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(53, 12)
        Me.Label22.TabIndex = 12
        Me.Label22.Text = "스케일바"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox9)
        Me.TabPage3.Controls.Add(Me.PictureBox2)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.Frame6)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.Frame5)
        Me.TabPage3.Controls.Add(Me.Frame4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(652, 383)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "단면도설정"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.rbSoilBagPin)
        Me.GroupBox9.Controls.Add(Me.rbSoilBagUnit)
        Me.GroupBox9.Location = New System.Drawing.Point(368, 316)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(269, 51)
        Me.GroupBox9.TabIndex = 98
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "토낭연결방식"
        '
        'rbSoilBagPin
        '
        Me.rbSoilBagPin.BackColor = System.Drawing.Color.Transparent
        Me.rbSoilBagPin.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbSoilBagPin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbSoilBagPin.Location = New System.Drawing.Point(146, 23)
        Me.rbSoilBagPin.Name = "rbSoilBagPin"
        Me.rbSoilBagPin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbSoilBagPin.Size = New System.Drawing.Size(75, 19)
        Me.rbSoilBagPin.TabIndex = 93
        Me.rbSoilBagPin.Text = "핀"
        Me.rbSoilBagPin.UseVisualStyleBackColor = False
        '
        'rbSoilBagUnit
        '
        Me.rbSoilBagUnit.BackColor = System.Drawing.Color.Transparent
        Me.rbSoilBagUnit.Checked = True
        Me.rbSoilBagUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbSoilBagUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbSoilBagUnit.Location = New System.Drawing.Point(35, 21)
        Me.rbSoilBagUnit.Name = "rbSoilBagUnit"
        Me.rbSoilBagUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbSoilBagUnit.Size = New System.Drawing.Size(75, 19)
        Me.rbSoilBagUnit.TabIndex = 92
        Me.rbSoilBagUnit.TabStop = True
        Me.rbSoilBagUnit.Text = "유닛"
        Me.rbSoilBagUnit.UseVisualStyleBackColor = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.단면잡석
        Me.PictureBox2.Location = New System.Drawing.Point(368, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(269, 165)
        Me.PictureBox2.TabIndex = 50
        Me.PictureBox2.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.txtTitleFontSize2)
        Me.GroupBox1.Controls.Add(Me.txtGridFontSize2)
        Me.GroupBox1.Controls.Add(Me.txtDimSize2)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(19, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(329, 81)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "폰트사이즈"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(211, 47)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(64, 23)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "기본값"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txtTitleFontSize2
        '
        Me.txtTitleFontSize2.AcceptsReturn = True
        Me.txtTitleFontSize2.BackColor = System.Drawing.SystemColors.Window
        Me.txtTitleFontSize2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTitleFontSize2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTitleFontSize2.Location = New System.Drawing.Point(98, 22)
        Me.txtTitleFontSize2.MaxLength = 0
        Me.txtTitleFontSize2.Name = "txtTitleFontSize2"
        Me.txtTitleFontSize2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTitleFontSize2.Size = New System.Drawing.Size(41, 21)
        Me.txtTitleFontSize2.TabIndex = 11
        Me.txtTitleFontSize2.Text = "280"
        '
        'txtGridFontSize2
        '
        Me.txtGridFontSize2.AcceptsReturn = True
        Me.txtGridFontSize2.BackColor = System.Drawing.SystemColors.Window
        Me.txtGridFontSize2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGridFontSize2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGridFontSize2.Location = New System.Drawing.Point(235, 22)
        Me.txtGridFontSize2.MaxLength = 0
        Me.txtGridFontSize2.Name = "txtGridFontSize2"
        Me.txtGridFontSize2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGridFontSize2.Size = New System.Drawing.Size(39, 21)
        Me.txtGridFontSize2.TabIndex = 9
        Me.txtGridFontSize2.Text = "120"
        '
        'txtDimSize2
        '
        Me.txtDimSize2.AcceptsReturn = True
        Me.txtDimSize2.BackColor = System.Drawing.SystemColors.Window
        Me.txtDimSize2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDimSize2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDimSize2.Location = New System.Drawing.Point(98, 49)
        Me.txtDimSize2.MaxLength = 0
        Me.txtDimSize2.Name = "txtDimSize2"
        Me.txtDimSize2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDimSize2.Size = New System.Drawing.Size(41, 21)
        Me.txtDimSize2.TabIndex = 8
        Me.txtDimSize2.Text = "120"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(32, 25)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(53, 12)
        Me.Label33.TabIndex = 17
        Me.Label33.Text = "제목크기"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(164, 25)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(65, 12)
        Me.Label35.TabIndex = 15
        Me.Label35.Text = "그리드폰트"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(32, 52)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(53, 12)
        Me.Label36.TabIndex = 14
        Me.Label36.Text = "치수크기"
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.Color.Transparent
        Me.Frame6.Controls.Add(Me.chkPipe)
        Me.Frame6.Controls.Add(Me.txtBaseL)
        Me.Frame6.Controls.Add(Me.Label3)
        Me.Frame6.Controls.Add(Me.txtBaseE)
        Me.Frame6.Controls.Add(Me.txtBaseB)
        Me.Frame6.Controls.Add(Me.txtBaseC)
        Me.Frame6.Controls.Add(Me.txtBaseA)
        Me.Frame6.Controls.Add(Me.Label31)
        Me.Frame6.Controls.Add(Me.Label23)
        Me.Frame6.Controls.Add(Me.Label24)
        Me.Frame6.Controls.Add(Me.Label25)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(19, 182)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(329, 115)
        Me.Frame6.TabIndex = 48
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "기초형상 (m)"
        '
        'chkPipe
        '
        Me.chkPipe.BackColor = System.Drawing.Color.Transparent
        Me.chkPipe.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPipe.Location = New System.Drawing.Point(184, 84)
        Me.chkPipe.Name = "chkPipe"
        Me.chkPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPipe.Size = New System.Drawing.Size(133, 19)
        Me.chkPipe.TabIndex = 56
        Me.chkPipe.Text = "유공관그리기"
        Me.chkPipe.UseVisualStyleBackColor = False
        '
        'txtBaseL
        '
        Me.txtBaseL.AcceptsReturn = True
        Me.txtBaseL.BackColor = System.Drawing.SystemColors.Window
        Me.txtBaseL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBaseL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBaseL.Location = New System.Drawing.Point(107, 80)
        Me.txtBaseL.MaxLength = 0
        Me.txtBaseL.Name = "txtBaseL"
        Me.txtBaseL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBaseL.Size = New System.Drawing.Size(46, 21)
        Me.txtBaseL.TabIndex = 36
        Me.txtBaseL.Text = "1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(26, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(80, 12)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "터파기(L) 1 : "
        '
        'txtBaseE
        '
        Me.txtBaseE.AcceptsReturn = True
        Me.txtBaseE.BackColor = System.Drawing.SystemColors.Window
        Me.txtBaseE.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBaseE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBaseE.Location = New System.Drawing.Point(276, 52)
        Me.txtBaseE.MaxLength = 0
        Me.txtBaseE.Name = "txtBaseE"
        Me.txtBaseE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBaseE.Size = New System.Drawing.Size(40, 21)
        Me.txtBaseE.TabIndex = 34
        Me.txtBaseE.Text = "0.3"
        '
        'txtBaseB
        '
        Me.txtBaseB.AcceptsReturn = True
        Me.txtBaseB.BackColor = System.Drawing.SystemColors.Window
        Me.txtBaseB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBaseB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBaseB.Location = New System.Drawing.Point(108, 53)
        Me.txtBaseB.MaxLength = 0
        Me.txtBaseB.Name = "txtBaseB"
        Me.txtBaseB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBaseB.Size = New System.Drawing.Size(45, 21)
        Me.txtBaseB.TabIndex = 30
        Me.txtBaseB.Text = "0.15"
        '
        'txtBaseC
        '
        Me.txtBaseC.AcceptsReturn = True
        Me.txtBaseC.BackColor = System.Drawing.SystemColors.Window
        Me.txtBaseC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBaseC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBaseC.Location = New System.Drawing.Point(276, 23)
        Me.txtBaseC.MaxLength = 0
        Me.txtBaseC.Name = "txtBaseC"
        Me.txtBaseC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBaseC.Size = New System.Drawing.Size(40, 21)
        Me.txtBaseC.TabIndex = 29
        Me.txtBaseC.Text = "0.6"
        '
        'txtBaseA
        '
        Me.txtBaseA.AcceptsReturn = True
        Me.txtBaseA.BackColor = System.Drawing.SystemColors.Window
        Me.txtBaseA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBaseA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBaseA.Location = New System.Drawing.Point(108, 24)
        Me.txtBaseA.MaxLength = 0
        Me.txtBaseA.Name = "txtBaseA"
        Me.txtBaseA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBaseA.Size = New System.Drawing.Size(45, 21)
        Me.txtBaseA.TabIndex = 28
        Me.txtBaseA.Text = "0.8"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(182, 55)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(95, 12)
        Me.Label31.TabIndex = 35
        Me.Label31.Text = "콘크리트높이(E)"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(24, 56)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(71, 12)
        Me.Label23.TabIndex = 33
        Me.Label23.Text = "잡석높이(B)"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(182, 26)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(96, 12)
        Me.Label24.TabIndex = 32
        Me.Label24.Text = "콘크리트너비(C)"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(26, 27)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(71, 12)
        Me.Label25.TabIndex = 31
        Me.Label25.Text = "잡석너비(A)"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.Label37)
        Me.GroupBox5.Controls.Add(Me.Label34)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.TextBox1)
        Me.GroupBox5.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox5.Controls.Add(Me.rbBackRule2)
        Me.GroupBox5.Controls.Add(Me.rbBackRule1)
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox5.Location = New System.Drawing.Point(366, 190)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox5.Size = New System.Drawing.Size(271, 117)
        Me.GroupBox5.TabIndex = 46
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "뒷물림기준"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(16, 66)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(181, 12)
        Me.Label37.TabIndex = 60
        Me.Label37.Text = "경사옹벽을 위한 단처리블럭갯수"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(16, 90)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(60, 12)
        Me.Label34.TabIndex = 59
        Me.Label34.Text = "블럭수(N)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(146, 91)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(62, 12)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "뒷물림(m)"
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox1.Location = New System.Drawing.Point(214, 87)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox1.Size = New System.Drawing.Size(41, 21)
        Me.TextBox1.TabIndex = 57
        Me.TextBox1.Text = "0.02"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(80, 86)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(40, 21)
        Me.NumericUpDown1.TabIndex = 56
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbBackRule2
        '
        Me.rbBackRule2.BackColor = System.Drawing.Color.Transparent
        Me.rbBackRule2.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbBackRule2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbBackRule2.Location = New System.Drawing.Point(148, 34)
        Me.rbBackRule2.Name = "rbBackRule2"
        Me.rbBackRule2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbBackRule2.Size = New System.Drawing.Size(91, 24)
        Me.rbBackRule2.TabIndex = 51
        Me.rbBackRule2.Text = "최하단기준"
        Me.rbBackRule2.UseVisualStyleBackColor = False
        '
        'rbBackRule1
        '
        Me.rbBackRule1.BackColor = System.Drawing.Color.Transparent
        Me.rbBackRule1.Checked = True
        Me.rbBackRule1.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbBackRule1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbBackRule1.Location = New System.Drawing.Point(39, 32)
        Me.rbBackRule1.Name = "rbBackRule1"
        Me.rbBackRule1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbBackRule1.Size = New System.Drawing.Size(73, 24)
        Me.rbBackRule1.TabIndex = 50
        Me.rbBackRule1.TabStop = True
        Me.rbBackRule1.Text = "GL기준"
        Me.rbBackRule1.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.Color.Transparent
        Me.Frame5.Controls.Add(Me.txtBackSoil)
        Me.Frame5.Controls.Add(Me.txtStone)
        Me.Frame5.Controls.Add(Me.Label26)
        Me.Frame5.Controls.Add(Me.Label27)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(19, 310)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(337, 57)
        Me.Frame5.TabIndex = 44
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "기타설정"
        '
        'txtBackSoil
        '
        Me.txtBackSoil.AcceptsReturn = True
        Me.txtBackSoil.BackColor = System.Drawing.SystemColors.Window
        Me.txtBackSoil.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBackSoil.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBackSoil.Location = New System.Drawing.Point(260, 24)
        Me.txtBackSoil.MaxLength = 0
        Me.txtBackSoil.Name = "txtBackSoil"
        Me.txtBackSoil.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBackSoil.Size = New System.Drawing.Size(57, 21)
        Me.txtBackSoil.TabIndex = 53
        Me.txtBackSoil.Text = "0.15"
        '
        'txtStone
        '
        Me.txtStone.AcceptsReturn = True
        Me.txtStone.BackColor = System.Drawing.SystemColors.Window
        Me.txtStone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStone.Location = New System.Drawing.Point(136, 24)
        Me.txtStone.MaxLength = 0
        Me.txtStone.Name = "txtStone"
        Me.txtStone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStone.Size = New System.Drawing.Size(50, 21)
        Me.txtStone.TabIndex = 51
        Me.txtStone.Text = "0.2"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(192, 27)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(62, 12)
        Me.Label26.TabIndex = 54
        Me.Label26.Text = "배면토(m)"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(16, 27)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(114, 12)
        Me.Label27.TabIndex = 52
        Me.Label27.Text = "뒷채움 잡석두께(m)"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.Color.Transparent
        Me.Frame4.Controls.Add(Me.optBaseCon)
        Me.Frame4.Controls.Add(Me.optBaseJop)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(19, 109)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(329, 58)
        Me.Frame4.TabIndex = 24
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "기초종류"
        '
        'optBaseCon
        '
        Me.optBaseCon.BackColor = System.Drawing.Color.Transparent
        Me.optBaseCon.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBaseCon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBaseCon.Location = New System.Drawing.Point(194, 23)
        Me.optBaseCon.Name = "optBaseCon"
        Me.optBaseCon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBaseCon.Size = New System.Drawing.Size(105, 24)
        Me.optBaseCon.TabIndex = 50
        Me.optBaseCon.TabStop = True
        Me.optBaseCon.Text = "콘크리트기초"
        Me.optBaseCon.UseVisualStyleBackColor = False
        '
        'optBaseJop
        '
        Me.optBaseJop.BackColor = System.Drawing.Color.Transparent
        Me.optBaseJop.Checked = True
        Me.optBaseJop.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBaseJop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBaseJop.Location = New System.Drawing.Point(44, 23)
        Me.optBaseJop.Name = "optBaseJop"
        Me.optBaseJop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBaseJop.Size = New System.Drawing.Size(73, 24)
        Me.optBaseJop.TabIndex = 49
        Me.optBaseJop.TabStop = True
        Me.optBaseJop.Text = "잡석기초"
        Me.optBaseJop.UseVisualStyleBackColor = False
        '
        'cmbBrock
        '
        Me.cmbBrock.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBrock.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbBrock.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBrock.Location = New System.Drawing.Point(72, 82)
        Me.cmbBrock.Name = "cmbBrock"
        Me.cmbBrock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbBrock.Size = New System.Drawing.Size(253, 20)
        Me.cmbBrock.TabIndex = 78
        Me.cmbBrock.Text = "블럭크기 선택"
        '
        'txtcBlockHeigth
        '
        Me.txtcBlockHeigth.AcceptsReturn = True
        Me.txtcBlockHeigth.BackColor = System.Drawing.SystemColors.Window
        Me.txtcBlockHeigth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtcBlockHeigth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtcBlockHeigth.Location = New System.Drawing.Point(168, 58)
        Me.txtcBlockHeigth.MaxLength = 0
        Me.txtcBlockHeigth.Name = "txtcBlockHeigth"
        Me.txtcBlockHeigth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtcBlockHeigth.Size = New System.Drawing.Size(59, 21)
        Me.txtcBlockHeigth.TabIndex = 77
        Me.txtcBlockHeigth.Text = "0.1"
        '
        'txtcBlockWidth
        '
        Me.txtcBlockWidth.AcceptsReturn = True
        Me.txtcBlockWidth.BackColor = System.Drawing.SystemColors.Window
        Me.txtcBlockWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtcBlockWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtcBlockWidth.Location = New System.Drawing.Point(72, 58)
        Me.txtcBlockWidth.MaxLength = 0
        Me.txtcBlockWidth.Name = "txtcBlockWidth"
        Me.txtcBlockWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtcBlockWidth.Size = New System.Drawing.Size(59, 21)
        Me.txtcBlockWidth.TabIndex = 76
        Me.txtcBlockWidth.Text = "0.4"
        '
        'txtcBLL
        '
        Me.txtcBLL.AcceptsReturn = True
        Me.txtcBLL.BackColor = System.Drawing.SystemColors.Window
        Me.txtcBLL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtcBLL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtcBLL.Location = New System.Drawing.Point(264, 58)
        Me.txtcBLL.MaxLength = 0
        Me.txtcBLL.Name = "txtcBLL"
        Me.txtcBLL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtcBLL.Size = New System.Drawing.Size(59, 21)
        Me.txtcBLL.TabIndex = 75
        Me.txtcBLL.Text = "0.4"
        '
        'txtBLL
        '
        Me.txtBLL.AcceptsReturn = True
        Me.txtBLL.BackColor = System.Drawing.SystemColors.Window
        Me.txtBLL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBLL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBLL.Location = New System.Drawing.Point(264, 34)
        Me.txtBLL.MaxLength = 0
        Me.txtBLL.Name = "txtBLL"
        Me.txtBLL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBLL.Size = New System.Drawing.Size(59, 21)
        Me.txtBLL.TabIndex = 74
        Me.txtBLL.Text = "0.5"
        '
        'txtBlockWidth
        '
        Me.txtBlockWidth.AcceptsReturn = True
        Me.txtBlockWidth.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlockWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBlockWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlockWidth.Location = New System.Drawing.Point(72, 34)
        Me.txtBlockWidth.MaxLength = 0
        Me.txtBlockWidth.Name = "txtBlockWidth"
        Me.txtBlockWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBlockWidth.Size = New System.Drawing.Size(59, 21)
        Me.txtBlockWidth.TabIndex = 73
        Me.txtBlockWidth.Text = "0.4"
        '
        'txtBlockHeigth
        '
        Me.txtBlockHeigth.AcceptsReturn = True
        Me.txtBlockHeigth.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlockHeigth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBlockHeigth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlockHeigth.Location = New System.Drawing.Point(168, 34)
        Me.txtBlockHeigth.MaxLength = 0
        Me.txtBlockHeigth.Name = "txtBlockHeigth"
        Me.txtBlockHeigth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBlockHeigth.Size = New System.Drawing.Size(59, 21)
        Me.txtBlockHeigth.TabIndex = 72
        Me.txtBlockHeigth.Text = "0.2"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(16, 61)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(53, 12)
        Me.Label18.TabIndex = 87
        Me.Label18.Text = "캡형블럭"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(240, 61)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(13, 12)
        Me.Label17.TabIndex = 86
        Me.Label17.Text = "X"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(144, 61)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(13, 12)
        Me.Label16.TabIndex = 85
        Me.Label16.Text = "X"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(16, 37)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(53, 12)
        Me.Label15.TabIndex = 84
        Me.Label15.Text = "표준블럭"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(240, 37)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(13, 12)
        Me.Label14.TabIndex = 83
        Me.Label14.Text = "X"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(144, 37)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(13, 12)
        Me.Label12.TabIndex = 82
        Me.Label12.Text = "X"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(264, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(62, 12)
        Me.Label8.TabIndex = 81
        Me.Label8.Text = "뒷길이(M)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(84, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(42, 12)
        Me.Label7.TabIndex = 80
        Me.Label7.Text = "폭 (M)"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(176, 18)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(50, 12)
        Me.Label13.TabIndex = 79
        Me.Label13.Text = "높이(M)"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(393, 463)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(91, 24)
        Me.Button4.TabIndex = 91
        Me.Button4.Text = "기본값"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(14, 463)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(122, 16)
        Me.LinkLabel1.TabIndex = 92
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.vendor.example"
        '
        'txtDesc
        '
        Me.txtDesc.AcceptsReturn = True
        Me.txtDesc.BackColor = System.Drawing.SystemColors.Window
        Me.txtDesc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDesc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDesc.Location = New System.Drawing.Point(82, 12)
        Me.txtDesc.MaxLength = 0
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDesc.Size = New System.Drawing.Size(586, 21)
        Me.txtDesc.TabIndex = 93
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(14, 15)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(53, 12)
        Me.Label39.TabIndex = 94
        Me.Label39.Text = "설계정보"
        '
        'rbBag
        '
        Me.rbBag.BackColor = System.Drawing.Color.Transparent
        Me.rbBag.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbBag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbBag.Location = New System.Drawing.Point(184, 20)
        Me.rbBag.Name = "rbBag"
        Me.rbBag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbBag.Size = New System.Drawing.Size(75, 19)
        Me.rbBag.TabIndex = 94
        Me.rbBag.Text = "토낭형"
        Me.rbBag.UseVisualStyleBackColor = False
        '
        'txtHorizontalSpace
        '
        Me.txtHorizontalSpace.AcceptsReturn = True
        Me.txtHorizontalSpace.BackColor = System.Drawing.SystemColors.Window
        Me.txtHorizontalSpace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHorizontalSpace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHorizontalSpace.Location = New System.Drawing.Point(462, 250)
        Me.txtHorizontalSpace.MaxLength = 0
        Me.txtHorizontalSpace.Name = "txtHorizontalSpace"
        Me.txtHorizontalSpace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHorizontalSpace.Size = New System.Drawing.Size(40, 21)
        Me.txtHorizontalSpace.TabIndex = 97
        Me.txtHorizontalSpace.Text = "0.5"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label41.Location = New System.Drawing.Point(360, 253)
        Me.Label41.Name = "Label41"
        Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label41.Size = New System.Drawing.Size(98, 12)
        Me.Label41.TabIndex = 98
        Me.Label41.Text = "수평포설간격(m)"
        '
        'frmOption
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(682, 498)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "환경설정"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.Frame16.ResumeLayout(False)
        Me.Frame16.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
