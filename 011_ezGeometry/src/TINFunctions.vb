' Two dialog-driven commands read layer names and numeric settings from the same frmTri form and
' pass them to a surface builder. Both take the layer combo boxes in order, skip empty ones, join
' the names into one comma-separated string and set it, with the parsed scale, on the builder
' before calling its build method. Do_Triangle fills a new or caller-supplied TIN, while Do_DEM
' reuses the form with some controls hidden and fixes those settings itself.
Imports Microsoft.VisualBasic
Imports System
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Public Module TINFunctions
    ''' <summary>
    ''' Shows the dialog, then builds a TIN from the chosen layers, into TinMake when one is given.
    ''' Cancel ends the command with no drawing change.
    ''' </summary>
    Sub Do_Triangle(Optional ByVal TinMake As TIN = Nothing)
        Dim Tri_DLG = New frmTri
        Application.ShowModalDialog(Tri_DLG)
        If (Tri_DLG.DialogResult = System.Windows.Forms.DialogResult.OK) Then
            ' Lets Windows Forms process pending messages, such as repainting the area the closed
            ' dialog covered, before the build runs on this same thread.
            System.Windows.Forms.Application.DoEvents()
            ' A TIN passed in by the caller is configured and built in place; otherwise a fresh
            ' one is made.
            If TinMake Is Nothing Then TinMake = New TIN
            TinMake.BreakLine = Tri_DLG.CheckBox1.Checked
            Dim sLayerset As Collection = New Collection
            Dim sLayerName As String
            ' Boxes are read first to fifth, so the first box's layer leads the joined list; empty
            ' text is skipped.
            If Tri_DLG.ComboBox1.Text <> "" Then sLayerset.Add(Tri_DLG.ComboBox1.Text)
            If Tri_DLG.ComboBox2.Text <> "" Then
                If sLayerset.Contains(Tri_DLG.ComboBox2.Text) = False Then sLayerset.Add(Tri_DLG.ComboBox2.Text)
            End If

            If Tri_DLG.ComboBox3.Text <> "" Then
                If sLayerset.Contains(Tri_DLG.ComboBox3.Text) = False Then sLayerset.Add(Tri_DLG.ComboBox3.Text)
            End If
            If Tri_DLG.ComboBox4.Text <> "" Then
                If sLayerset.Contains(Tri_DLG.ComboBox4.Text) = False Then sLayerset.Add(Tri_DLG.ComboBox4.Text)
            End If
            If Tri_DLG.ComboBox5.Text <> "" Then
                If sLayerset.Contains(Tri_DLG.ComboBox5.Text) = False Then sLayerset.Add(Tri_DLG.ComboBox5.Text)
            End If
            ' Each name gets a leading comma, and the first comma is removed below. For example,
            ' "A" and "B" give ",A,B", then "A,B". If every box is empty, there is nothing to
            ' build and the command ends.
            For Each val_1 As String In sLayerset
                sLayerName = sLayerName & ","c & val_1
            Next
            If sLayerset.Count = 0 Then Exit Sub
            TinMake.sLayerName = sLayerName.Remove(0, 1)
            ' Val reads the leading number of the text and ignores the rest, so "500" gives 500,
            ' "12.5m" gives 12.5 and an empty or non-numeric box gives 0.
            TinMake.dwgscale = Val(Tri_DLG.txtBox8.Text)
            TinMake.PRECISION = CType(Val(Tri_DLG.txtBox9.Text), Single)
            TinMake.fn_MakeTriangle()
            ' Clearing the parameter drops only this method's reference; a TIN the caller passed
            ' stays alive through the caller's own variable.
            TinMake = Nothing
            MsgBox("완료")
        End If
        Tri_DLG = Nothing
    End Sub

    Sub Do_DEM()
        Dim Tri_DLG = New frmTri
        Tri_DLG.Text = "DEM 생성"
        ' The breakline and precision controls are hidden because Do_DEM sets BreakLine to True
        ' and PRECISION to 0.1 itself, along with a fixed text size of 10.
        Tri_DLG.CheckBox1.Visible = False
        Tri_DLG.txtBox9.Visible = False
        Tri_DLG.Label2.Visible = False
        Tri_DLG.GroupBox2.Visible = False
        Application.ShowModalDialog(Tri_DLG)
        ' Any result other than OK leaves before the Try block, so nothing is built.
        If (Tri_DLG.DialogResult = System.Windows.Forms.DialogResult.OK) Then
        Else
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Try
            Dim sDxftype As String = "LINE,ARC,LWPOLYLINE,POLYLINE,CIRCLE"
            Dim sLayerset As Collection = New Collection
            Dim sLayerName As String
            If Tri_DLG.ComboBox1.Text <> "" Then sLayerset.Add(Tri_DLG.ComboBox1.Text)
            If Tri_DLG.ComboBox2.Text <> "" Then
                If sLayerset.Contains(Tri_DLG.ComboBox2.Text) = False Then sLayerset.Add(Tri_DLG.ComboBox2.Text)
            End If

            If Tri_DLG.ComboBox3.Text <> "" Then
                If sLayerset.Contains(Tri_DLG.ComboBox3.Text) = False Then sLayerset.Add(Tri_DLG.ComboBox3.Text)
            End If
            If Tri_DLG.ComboBox4.Text <> "" Then
                If sLayerset.Contains(Tri_DLG.ComboBox4.Text) = False Then sLayerset.Add(Tri_DLG.ComboBox4.Text)
            End If
            If Tri_DLG.ComboBox5.Text <> "" Then
                If sLayerset.Contains(Tri_DLG.ComboBox5.Text) = False Then sLayerset.Add(Tri_DLG.ComboBox5.Text)
            End If
            If Tri_DLG.ComboBox6.Text <> "" Then
                If sLayerset.Contains(Tri_DLG.ComboBox6.Text) = False Then sLayerset.Add(Tri_DLG.ComboBox6.Text)
            End If
            For Each val_1 As String In sLayerset
                sLayerName = sLayerName & ","c & val_1
            Next
            Dim DemMaker As clsDEM = New clsDEM
            ' With every box empty, sLayerName is still Nothing and Remove raises an exception;
            ' the Catch below absorbs it and no DEM is built.
            DemMaker.sLayerName = sLayerName.Remove(0, 1)
            DemMaker.BreakLine = True
            DemMaker.DwgScale = Val(Tri_DLG.txtBox8.Text)
            DemMaker.cll = Val(Tri_DLG.TextBox1.Text)
            DemMaker.txtsize = 10
            DemMaker.PRECISION = 0.1F
            DemMaker.fn_DEM()
            DemMaker = Nothing
        Catch ex As System.Exception

        Finally
            Tri_DLG = Nothing
        End Try

    End Sub
End Module
