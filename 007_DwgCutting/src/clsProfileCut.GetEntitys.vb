Imports Autodesk.AutoCAD.EditorInput

Partial Public Class clsProfileCut
    ''' <summary>
    ''' 타입, 레이어, 색상으로 도면 전체에서 선택 (ezLib의 GetEntitysAll; -1 = any colour).
    ''' </summary>
    Private Function GetEntitys(ByVal sEntityType As String, ByVal sLayer As String, ByVal Color As Integer) As PromptSelectionResult
        Return ezLib.SelectSet.GetEntitysAll(sEntityType, sLayer, Color)
    End Function
End Class
