''' <summary>
''' Each command builds its own chain object, so no state is kept from one run to the next.
''' </summary>
Public Class EZClass
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_MKCHAIN")>
    Public Sub MKCHAIN()
        Dim c As New EZ.Chain.chain
        c.Do_MakeChain()
        ' Setting c to Nothing only drops this local reference just before the Sub ends; nothing
        ' is disposed here, and the same pattern closes the other commands.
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
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_TIN")>
    Public Sub MKTIN()
        ' Do_Triangle is called here without an object, while EZ_CONTOUR and EZ_TINFACE pass their
        ' own instance and then read its nTriangles.
        TINFunctions.Do_Triangle()
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_DEM")>
    Public Sub MKDEM()
        TINFunctions.Do_DEM()
    End Sub
    ''' <summary>
    ''' Contour lines on the main and sub layers, from the TIN built as EZ_TIN builds it.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_CONTOUR")>
    Public Sub MKCONTOUR()
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' The two prompts ask for the main contour layer and the intermediate contour layer; any
        ' non-OK status, such as a cancel, ends the command before triangulation starts.
        Dim MainLy As Autodesk.AutoCAD.EditorInput.PromptResult = ed.GetString(vbLf & "주곡선 레이어 : ")
        If MainLy.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Exit Sub
        Dim SubLy As Autodesk.AutoCAD.EditorInput.PromptResult = ed.GetString(vbLf & "간곡선 레이어 : ")
        If SubLy.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Exit Sub
        Dim c As New TinContourinterpolation
        TINFunctions.Do_Triangle(c)
        ' If triangulation yields no triangles, nothing is drawn and no layer name is used.
        If c.nTriangles = 0 Then Exit Sub
        ' LinesAdds gets a fresh Collection, and then drawing, AddConstraint and interpolation run
        ' in this order on the same object, all using its triangle count.
        c.LinesAdds = New Collection
        c.Draw_Triangle4Contour(c.nTriangles)
        c.AddConstraint()
        ' The layer names are passed exactly as typed, with no check that the layers exist.
        c.Draw_Contourinterpolation(c.nTriangles, MainLy.StringResult, SubLy.StringResult, 7)
        c = Nothing
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_TINFACE")>
    Public Sub MKTINFACE()
        Dim c As New TIN
        TINFunctions.Do_Triangle(c)
        If c.nTriangles = 0 Then Exit Sub
        c.Draw_TriangleAcad(c.nTriangles)
        c = Nothing
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_LAYTXTINPL")>
    Public Sub LayTextInPoly()
        Dim c As New EZ.Modify.Layer
        ' The integer argument is the only difference between EZ_LAYTXTINPL (0) and EZ_LAYCRVINPL
        ' (1).
        c.Do_ChangLayerInPoly(0)
        c = Nothing
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_LAYCRVINPL")>
    Public Sub LayCurveInPoly()
        Dim c As New EZ.Modify.Layer
        c.Do_ChangLayerInPoly(1)
        c = Nothing
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_LAYPLFROMTXT")>
    Public Sub LayPolyFromText()
        Dim c As New EZ.Modify.Layer
        ' EZ_LAYPLFROMTXT and EZ_LAYTXTALLPL also pass 0 to their own Layer methods.
        c.Do_ChangLayerTextAround(0)
        c = Nothing
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_LAYTXTALLPL")>
    Public Sub LayTextInAllPoly()
        Dim c As New EZ.Modify.Layer
        c.Do_ChangLayerTextinAllPLine(0)
        c = Nothing
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("EZ_3DPLOFFSET")>
    Public Sub PL3DOFFSET()
        Dim c As New EZ.Modify.CopyOffset
        c.Polyline3dOffset()
        c = Nothing
    End Sub
End Class
