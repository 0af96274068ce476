''' <summary>
''' 공용 상수와 진행률 표시.
''' </summary>
Module Module1
    ''' <summary>마감블럭 온장 (CAPTYPE = True) / 반장.</summary>
    Public Const CAPWHOLE As Boolean = True
    Public Const CAPHALF As Boolean = False
    ''' <summary>acdbInters_Line이 교점을 찾았을 때의 결과값.</summary>
    Public Const RTNORM As Integer = 5100

    ''' <summary>
    ''' 진행률(%)을 메인화면의 진행 막대(PrBar1)에 표시한다; with no such window open it does nothing.
    ''' </summary>
    Public Sub ProgressBarDo(ByVal pct As Integer)
        For Each frm As Form In Application.OpenForms
            Dim found() As Control = frm.Controls.Find("PrBar1", True)
            If found.Length > 0 Then
                Dim bar As ProgressBar = found(0)
                bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, pct))
                Application.DoEvents()
                Exit Sub
            End If
        Next
    End Sub
End Module
