Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' 시작 명령: atwmain opens the main window (modeless), atwanchor draws anchors inside the wall
''' drawn before.
''' </summary>
Public Class AutoWallCommands

    <CommandMethod("atwmain")>
    Public Sub AutoWallMain()
        frmMain = New frmMainX
        frmMain.Show()
    End Sub

    <CommandMethod("atwanchor")>
    Public Sub AutoWallAnchor()
        Dim ss As New clsWallDraw
        ss.Do_AnchorDraw()
    End Sub
End Class
