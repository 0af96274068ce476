Public Class frmInPut
    Inherits System.Windows.Forms.Form
    Public runType As Integer
    Public InDesign As AutoWallLib.Design
    Public WithEvents btnAuto As New Button
    Public WithEvents btnOpen As New Button
    Public WithEvents btnSave As New Button
    Public cntrl_Facia As UserFacia

    Public Function ReadDesignData() As AutoWallLib.InputData
        Return Nothing
    End Function

    Public Function CheckDesignData() As Integer
        Return 0
    End Function

    Public Sub Result(ByVal design As AutoWallLib.Design)
    End Sub
End Class
