''' <summary>
''' The structural design of one wall section (reinforced earth with geogrid or strip reinforcement).
''' </summary>
Public Class clsCalc
    ''' <summary>1 = automatic layout of the layers (NumCalculate.AUTO), 0 = check the given layers (MENUAL).</summary>
    Public gDesignType As Integer
    Public Design As AutoWallLib.Design

    Public Sub Do_DesignMode(ByVal bSuperWall As Boolean)
    End Sub
End Class
