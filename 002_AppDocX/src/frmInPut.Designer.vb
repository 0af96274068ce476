<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInPut
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.cntrl_Geometry = New AppDocX.UserGeometry
        Me.cntrl_Soil = New AppDocX.UserSoil
        Me.cntrl_Load = New AppDocX.UserLoad
        Me.cntrl_Grid = New AppDocX.UserGrid
        Me.cntrl_Facia = New AppDocX.UserFacia
        Me.cntrl_FSvalues = New AppDocX.UserFSvalues
        Me.cntrl_Control7 = New AppDocX.UserControl7
        Me.cntrl_Result = New AppDocX.UserResult
        Me.btnAuto = New System.Windows.Forms.Button
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Location = New System.Drawing.Point(4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(720, 700)
        Dim pages() As String = {"기하형상", "토질정수", "하중", "보강재", "전면벽체", "안전율", "연결강도", "결과"}
        Dim cntrls() As System.Windows.Forms.Control = {Me.cntrl_Geometry, Me.cntrl_Soil, Me.cntrl_Load, Me.cntrl_Grid, Me.cntrl_Facia, Me.cntrl_FSvalues, Me.cntrl_Control7, Me.cntrl_Result}
        For i As Integer = 0 To pages.Length - 1
            Dim page As New System.Windows.Forms.TabPage(pages(i))
            page.AutoScroll = True
            cntrls(i).Location = New System.Drawing.Point(0, 0)
            page.Controls.Add(cntrls(i))
            Me.TabControl1.TabPages.Add(page)
        Next
        '
        'buttons
        '
        Me.btnAuto.Location = New System.Drawing.Point(8, 712)
        Me.btnAuto.Size = New System.Drawing.Size(90, 26)
        Me.btnAuto.Text = "자동설계"
        Me.btnOpen.Location = New System.Drawing.Point(104, 712)
        Me.btnOpen.Size = New System.Drawing.Size(90, 26)
        Me.btnOpen.Text = "열기"
        Me.btnSave.Location = New System.Drawing.Point(200, 712)
        Me.btnSave.Size = New System.Drawing.Size(90, 26)
        Me.btnSave.Text = "저장"
        Me.btnOK.Location = New System.Drawing.Point(536, 712)
        Me.btnOK.Size = New System.Drawing.Size(90, 26)
        Me.btnOK.Text = "확인"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(632, 712)
        Me.btnCancel.Size = New System.Drawing.Size(90, 26)
        Me.btnCancel.Text = "취소"
        '
        'frmInPut
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(728, 746)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnAuto)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "frmInPut"
        Me.Text = "AutoWall 구조계산"
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents cntrl_Geometry As AppDocX.UserGeometry
    Friend WithEvents cntrl_Soil As AppDocX.UserSoil
    Friend WithEvents cntrl_Load As AppDocX.UserLoad
    Friend WithEvents cntrl_Grid As AppDocX.UserGrid
    Public WithEvents cntrl_Facia As AppDocX.UserFacia
    Friend WithEvents cntrl_FSvalues As AppDocX.UserFSvalues
    Friend WithEvents cntrl_Control7 As AppDocX.UserControl7
    Public WithEvents cntrl_Result As AppDocX.UserResult
    Public WithEvents btnAuto As System.Windows.Forms.Button
    Public WithEvents btnOpen As System.Windows.Forms.Button
    Public WithEvents btnSave As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
End Class
