<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserConnect
    Inherits System.Windows.Forms.UserControl

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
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
        Dim CultureInfo1 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ko-KR", False)
        Dim NamedStyle8 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("HeaderDefault")
        Dim NamedStyle9 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderDefault")
        Dim NamedStyle10 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerDefault")
        Dim CornerRenderer2 As FarPoint.Win.Spread.CellType.CornerRenderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        Dim NamedStyle11 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("ColumnHeaderEnhanced")
        Dim NamedStyle12 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("RowHeaderEnhanced")
        Dim NamedStyle13 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("CornerEnhanced")
        Dim EnhancedCornerRenderer2 As FarPoint.Win.Spread.CellType.EnhancedCornerRenderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer
        Dim NamedStyle14 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("DataAreaDefault")
        Dim GeneralCellType3 As FarPoint.Win.Spread.CellType.GeneralCellType = New FarPoint.Win.Spread.CellType.GeneralCellType
        Me.spCRs = New FarPoint.Win.Spread.FpSpread
        Me.spCRs_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.spCRu = New FarPoint.Win.Spread.FpSpread
        Me.spCRu_Sheet1 = New FarPoint.Win.Spread.SheetView
        CType(Me.spCRs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spCRs_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spCRu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spCRu_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spCRs
        '
        Me.spCRs.AccessibleDescription = "spCRs, Sheet1, Row 0, Column 0, "
        Me.spCRs.BackColor = System.Drawing.SystemColors.Control
        Me.spCRs.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentColumn
        Me.spCRs.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Always
        Me.spCRs.EditModeReplace = True
        Me.spCRs.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spCRs.Location = New System.Drawing.Point(0, 2)
        Me.spCRs.Name = "spCRs"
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
        Me.spCRs.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle1, NamedStyle2, NamedStyle3, NamedStyle4, NamedStyle5, NamedStyle6, NamedStyle7})
        Me.spCRs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spCRs.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Always
        Me.spCRs.ScrollBarMaxAlign = False
        Me.spCRs.ScrollBarShowMax = False
        Me.spCRs.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spCRs_Sheet1})
        Me.spCRs.Size = New System.Drawing.Size(128, 163)
        Me.spCRs.TabIndex = 84
        Me.spCRs.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'spCRs_Sheet1
        '
        Me.spCRs_Sheet1.Reset()
        Me.spCRs_Sheet1.SheetName = "Sheet1"
        Me.spCRs_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spCRs_Sheet1.ColumnCount = 2
        Me.spCRs_Sheet1.ColumnHeader.RowCount = 2
        Me.spCRs_Sheet1.RowCount = 6
        Me.spCRs_Sheet1.Cells.Get(0, 0).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spCRs_Sheet1.Cells.Get(0, 0).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        CType(Me.spCRs_Sheet1.Cells.Get(0, 0).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberGroupSizes = New Integer() {0}
        Me.spCRs_Sheet1.Cells.Get(0, 0).ParseFormatString = "n"
        Me.spCRs_Sheet1.Cells.Get(0, 0).Value = 0
        Me.spCRs_Sheet1.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(0, 1).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spCRs_Sheet1.Cells.Get(0, 1).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 1
        CType(Me.spCRs_Sheet1.Cells.Get(0, 1).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberGroupSizes = New Integer() {0}
        Me.spCRs_Sheet1.Cells.Get(0, 1).ParseFormatString = "N"
        Me.spCRs_Sheet1.Cells.Get(0, 1).Value = 0.9
        Me.spCRs_Sheet1.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(1, 0).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spCRs_Sheet1.Cells.Get(1, 0).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        CType(Me.spCRs_Sheet1.Cells.Get(1, 0).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberGroupSizes = New Integer() {0}
        Me.spCRs_Sheet1.Cells.Get(1, 0).ParseFormatString = "n"
        Me.spCRs_Sheet1.Cells.Get(1, 0).Value = 50
        Me.spCRs_Sheet1.Cells.Get(1, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(1, 1).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spCRs_Sheet1.Cells.Get(1, 1).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 1
        CType(Me.spCRs_Sheet1.Cells.Get(1, 1).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberGroupSizes = New Integer() {0}
        Me.spCRs_Sheet1.Cells.Get(1, 1).ParseFormatString = "N"
        Me.spCRs_Sheet1.Cells.Get(1, 1).Value = 0.9
        Me.spCRs_Sheet1.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(2, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(2, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(3, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(3, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(4, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(4, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(5, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.Cells.Get(5, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRs_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "Stress"
        Me.spCRs_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "연결부"
        Me.spCRs_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "[kPa]"
        Me.spCRs_Sheet1.ColumnHeader.Cells.Get(1, 1).Value = "CRs"
        Me.spCRs_Sheet1.Columns.Get(0).BackColor = System.Drawing.Color.White
        Me.spCRs_Sheet1.Columns.Get(0).Label = "[kPa]"
        Me.spCRs_Sheet1.Columns.Get(0).Width = 50.0!
        Me.spCRs_Sheet1.Columns.Get(1).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spCRs_Sheet1.Columns.Get(1).Label = "CRs"
        Me.spCRs_Sheet1.Columns.Get(1).Width = 50.0!
        Me.spCRs_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spCRs_Sheet1.RowHeader.Columns.Get(0).Width = 21.0!
        Me.spCRs_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spCRs_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spCRu
        '
        Me.spCRu.AccessibleDescription = "spCRu, Sheet1, Row 0, Column 0, "
        Me.spCRu.BackColor = System.Drawing.SystemColors.Control
        Me.spCRu.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentColumn
        Me.spCRu.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Always
        Me.spCRu.EditModeReplace = True
        Me.spCRu.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spCRu.Location = New System.Drawing.Point(134, 1)
        Me.spCRu.Name = "spCRu"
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
        NamedStyle10.Renderer = CornerRenderer2
        NamedStyle10.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle11.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle11.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(247, Byte), Integer))
        NamedStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle12.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle12.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(233, Byte), Integer))
        NamedStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        NamedStyle13.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle13.Renderer = EnhancedCornerRenderer2
        NamedStyle13.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        NamedStyle14.BackColor = System.Drawing.SystemColors.Window
        NamedStyle14.CellType = GeneralCellType3
        NamedStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        NamedStyle14.Renderer = GeneralCellType3
        Me.spCRu.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle8, NamedStyle9, NamedStyle10, NamedStyle11, NamedStyle12, NamedStyle13, NamedStyle14})
        Me.spCRu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spCRu.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Always
        Me.spCRu.ScrollBarMaxAlign = False
        Me.spCRu.ScrollBarShowMax = False
        Me.spCRu.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spCRu_Sheet1})
        Me.spCRu.Size = New System.Drawing.Size(136, 163)
        Me.spCRu.TabIndex = 85
        Me.spCRu.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'spCRu_Sheet1
        '
        Me.spCRu_Sheet1.Reset()
        Me.spCRu_Sheet1.SheetName = "Sheet1"
        Me.spCRu_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spCRu_Sheet1.ColumnCount = 2
        Me.spCRu_Sheet1.ColumnHeader.RowCount = 2
        Me.spCRu_Sheet1.RowCount = 6
        Me.spCRu_Sheet1.Cells.Get(0, 0).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spCRu_Sheet1.Cells.Get(0, 0).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        CType(Me.spCRu_Sheet1.Cells.Get(0, 0).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberGroupSizes = New Integer() {0}
        Me.spCRu_Sheet1.Cells.Get(0, 0).ParseFormatString = "n"
        Me.spCRu_Sheet1.Cells.Get(0, 0).Value = 50
        Me.spCRu_Sheet1.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(0, 1).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spCRu_Sheet1.Cells.Get(0, 1).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 1
        CType(Me.spCRu_Sheet1.Cells.Get(0, 1).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberGroupSizes = New Integer() {0}
        Me.spCRu_Sheet1.Cells.Get(0, 1).ParseFormatString = "N"
        Me.spCRu_Sheet1.Cells.Get(0, 1).Value = 0.9
        Me.spCRu_Sheet1.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(1, 0).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spCRu_Sheet1.Cells.Get(1, 0).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        CType(Me.spCRu_Sheet1.Cells.Get(1, 0).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberGroupSizes = New Integer() {0}
        Me.spCRu_Sheet1.Cells.Get(1, 0).ParseFormatString = "n"
        Me.spCRu_Sheet1.Cells.Get(1, 0).Value = 100
        Me.spCRu_Sheet1.Cells.Get(1, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(1, 1).ParseFormatInfo = CType(CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo), System.IFormatProvider)
        CType(Me.spCRu_Sheet1.Cells.Get(1, 1).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 1
        CType(Me.spCRu_Sheet1.Cells.Get(1, 1).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberGroupSizes = New Integer() {0}
        Me.spCRu_Sheet1.Cells.Get(1, 1).ParseFormatString = "N"
        Me.spCRu_Sheet1.Cells.Get(1, 1).Value = 0.9
        Me.spCRu_Sheet1.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(2, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(2, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(3, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(3, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(4, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(4, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(5, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.Cells.Get(5, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spCRu_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "Stress"
        Me.spCRu_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "연결부"
        Me.spCRu_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "[kPa]"
        Me.spCRu_Sheet1.ColumnHeader.Cells.Get(1, 1).Value = "CRu"
        Me.spCRu_Sheet1.Columns.Get(0).BackColor = System.Drawing.Color.White
        Me.spCRu_Sheet1.Columns.Get(0).Label = "[kPa]"
        Me.spCRu_Sheet1.Columns.Get(0).Width = 52.0!
        Me.spCRu_Sheet1.Columns.Get(1).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spCRu_Sheet1.Columns.Get(1).Label = "CRu"
        Me.spCRu_Sheet1.Columns.Get(1).Width = 55.0!
        Me.spCRu_Sheet1.RowHeader.Columns.Default.Resizable = True
        Me.spCRu_Sheet1.RowHeader.Columns.Get(0).Width = 21.0!
        Me.spCRu_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spCRu_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'UserConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spCRu)
        Me.Controls.Add(Me.spCRs)
        Me.Name = "UserConnect"
        Me.Size = New System.Drawing.Size(333, 178)
        CType(Me.spCRs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spCRs_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spCRu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spCRu_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spCRs As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spCRs_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spCRu As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spCRu_Sheet1 As FarPoint.Win.Spread.SheetView

End Class
