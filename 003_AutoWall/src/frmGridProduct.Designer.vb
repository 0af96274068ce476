<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGridProduct
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.spGrid = New FarPoint.Win.Spread.FpSpread()
        Me.spGrid_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spGrid
        '
        Me.spGrid.Location = New System.Drawing.Point(12, 12)
        Me.spGrid.Name = "spGrid"
        Me.spGrid.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spGrid_Sheet1})
        Me.spGrid.Size = New System.Drawing.Size(560, 300)
        Me.spGrid.TabIndex = 0
        Me.spGrid_Sheet1.SheetName = "Sheet1"
        Me.spGrid_Sheet1.ColumnCount = 7
        Me.spGrid_Sheet1.RowCount = 20
        Me.spGrid_Sheet1.Columns.Get(0).Label = "그리드 종류"
        Me.spGrid_Sheet1.Columns.Get(0).Width = 110
        For i As Integer = 1 To 6
            Me.spGrid_Sheet1.Columns.Get(i).Label = "제품" & i
            Me.spGrid_Sheet1.Columns.Get(i).Width = 70
        Next
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(406, 320)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "저장"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(492, 320)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 24)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "닫기"
        '
        'frmGridProduct
        '
        Me.ClientSize = New System.Drawing.Size(584, 356)
        Me.Controls.Add(Me.spGrid)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "그리드제품등록"
        CType(Me.spGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spGrid_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents spGrid As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spGrid_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
