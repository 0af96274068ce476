''' <summary>
''' Each command builds its own chain object, so no state is kept from one run to the next.
''' </summary>
Public Class EZClass
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_MKCHAIN")>
    Public Sub MKCHAIN()
        Dim c As New EZ.Chain.chain
        c.Do_MakeChain()
        c = Nothing
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZAG_XCHAIN")>
    Public Sub MKXCHAIN()
        Dim c As New EZ.Chain.chain
        c.Do_XChainDirection()
        c = Nothing
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZAG_ChnNo")>
    Public Sub ChainNo()
        Dim c As New EZ.Chain.chain
        c.Do_ChainNo()
        c = Nothing
    End Sub
End Class
