' Stand-in for the CAD host's API: Autodesk.AutoCAD.DatabaseServices.Database (one drawing: its tables,
' dictionaries, layouts and header settings). A drawing file (ReadDwgFile, SaveAs) is plain text of the
' stand-in's own, one record a line, fields separated by tabs:
'   STANDIN-DRAWING 1
'   LAYER name colour off            BLOCK name x,y,z ... ENDBLOCK (entities between belong to the block)
'   LINE layer colour x,y,z x,y,z    CIRCLE layer colour centre radius    ARC layer colour centre radius start end
'   LWPOLYLINE layer colour closed x,y,bulge;...    TEXT layer colour position height rotation text
'   MTEXT layer colour position height text         POINT layer colour position
'   INSERT layer colour block position sx,sy,sz rotation    ATTDEF layer colour position height tag prompt text
'   POLYLINE3D layer colour closed x,y,z;...    LAYOUT name [device media]    PLOTSETTINGS name [device media]
' Entities outside a BLOCK belong to model space. A LAYOUT is a paper-space layout (with its own block) in
' ACAD_LAYOUT, a PLOTSETTINGS a named page setup in ACAD_PLOTSETTINGS; device and media are its plot settings.
Imports System.Globalization
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum DwgVersion
        Current = 29
    End Enum

    Partial Public Class Database
        Implements IDisposable
        Private nextHandle As Long = 1
        Friend ReadOnly Objects As New List(Of DBObject)
        Private ReadOnly tables As New Dictionary(Of String, SymbolTable)
        Private ReadOnly dicts As New Dictionary(Of String, DBDictionary)
        Private dimStyleData As New DimStyleTableRecord()

        Public ReadOnly Property TransactionManager As TransactionManager = New ApplicationServices.TransactionManager()
        Public Property Filename As String = ""
        Public Property TileMode As Boolean = True
        Public Property Cecolor As Color = Color.FromColorIndex(ColorMethod.ByLayer, 256)
        Public Property Clayer As ObjectId
        Public Property Dimstyle As ObjectId
        Public Property Textstyle As ObjectId
        Public Property Ucsorg As Point3d = Point3d.Origin
        Public Property Ucsxdir As Vector3d = Vector3d.XAxis
        Public Property Ucsydir As Vector3d = Vector3d.YAxis
        Public Property Pucsorg As Point3d = Point3d.Origin
        Public Property Pucsxdir As Vector3d = Vector3d.XAxis
        Public Property Pucsydir As Vector3d = Vector3d.YAxis

        Public Sub New()
            Me.New(True, False)
        End Sub

        Public Sub New(buildDefaultDrawing As Boolean, noDocument As Boolean)
            Dim named = New DBDictionary()
            Register(named)
            dicts("NOD") = named
            For Each t In {"Block", "Layer", "TextStyle", "Linetype", "DimStyle", "RegApp", "Ucs", "Viewport", "View"}
                Dim table As SymbolTable = Activator.CreateInstance(Type.GetType("Autodesk.AutoCAD.DatabaseServices." & t & "Table"))
                Register(table)
                tables(t) = table
            Next
            For Each key In {"ACAD_LAYOUT", "ACAD_PLOTSETTINGS", "ACAD_GROUP", "ACAD_MATERIAL", "ACAD_MLINESTYLE", "ACAD_PLOTSTYLENAME", "ACAD_TABLESTYLE", "ACAD_VISUALSTYLE"}
                dicts(key) = New DBDictionary()
                named.SetAt(key, dicts(key))
            Next
            Clayer = Table("Layer").Add(New LayerTableRecord() With {.Name = "0"})
            Table("Block").Add(New BlockTableRecord() With {.Name = BlockTableRecord.ModelSpace})
            Table("Block").Add(New BlockTableRecord() With {.Name = BlockTableRecord.PaperSpace})
            AddLayout("Model", BlockTableRecord.ModelSpace, 0)
            If Not buildDefaultDrawing Then Exit Sub
            AddLayout("Layout1", BlockTableRecord.PaperSpace, 1)
            For Each lt In {"ByBlock", "ByLayer", "Continuous"}
                Table("Linetype").Add(New LinetypeTableRecord() With {.Name = lt})
            Next
            Textstyle = Table("TextStyle").Add(New TextStyleTableRecord() With {.Name = "Standard"})
            Dimstyle = Table("DimStyle").Add(New DimStyleTableRecord() With {.Name = "Standard"})
            Table("RegApp").Add(New RegAppTableRecord() With {.Name = "ACAD"})
        End Sub

        Friend Function AddLayout(name As String, btrName As String, tabOrder As Integer) As Layout
            Dim btr = DirectCast(Table("Block").Find(btrName), BlockTableRecord)
            If btr Is Nothing Then
                btr = New BlockTableRecord() With {.Name = btrName}
                Table("Block").Add(btr)
            End If
            Dim lay As New Layout() With {.LayoutName = name, .TabOrder = tabOrder, .btr = btr}
            btr.layoutValue = lay
            dicts("ACAD_LAYOUT").SetAt(name, lay)
            Return lay
        End Function

        ''' <summary>Gives a new object its handle in this database (and to the open transaction, which may undo it).</summary>
        Friend Sub Register(obj As DBObject)
            If obj.db Is Me Then Exit Sub
            obj.db = Me
            obj.handleValue = nextHandle
            nextHandle += 1
            Objects.Add(obj)
            TransactionManager.TopTransaction?.Added.Add(obj)
        End Sub

        Friend Function Table(name As String) As SymbolTable
            Return tables(name)
        End Function

        Public ReadOnly Property BlockTableId As ObjectId
            Get
                Return tables("Block").ObjectId
            End Get
        End Property
        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return tables("Layer").ObjectId
            End Get
        End Property
        Public ReadOnly Property TextStyleTableId As ObjectId
            Get
                Return tables("TextStyle").ObjectId
            End Get
        End Property
        Public ReadOnly Property LinetypeTableId As ObjectId
            Get
                Return tables("Linetype").ObjectId
            End Get
        End Property
        Public ReadOnly Property DimStyleTableId As ObjectId
            Get
                Return tables("DimStyle").ObjectId
            End Get
        End Property
        Public ReadOnly Property RegAppTableId As ObjectId
            Get
                Return tables("RegApp").ObjectId
            End Get
        End Property
        Public ReadOnly Property UcsTableId As ObjectId
            Get
                Return tables("Ucs").ObjectId
            End Get
        End Property
        Public ReadOnly Property ViewportTableId As ObjectId
            Get
                Return tables("Viewport").ObjectId
            End Get
        End Property
        Public ReadOnly Property ViewTableId As ObjectId
            Get
                Return tables("View").ObjectId
            End Get
        End Property
        Public ReadOnly Property NamedObjectsDictionaryId As ObjectId
            Get
                Return dicts("NOD").ObjectId
            End Get
        End Property
        Public ReadOnly Property LayoutDictionaryId As ObjectId
            Get
                Return dicts("ACAD_LAYOUT").ObjectId
            End Get
        End Property
        Public ReadOnly Property PlotSettingsDictionaryId As ObjectId
            Get
                Return dicts("ACAD_PLOTSETTINGS").ObjectId
            End Get
        End Property
        Public ReadOnly Property GroupDictionaryId As ObjectId
            Get
                Return dicts("ACAD_GROUP").ObjectId
            End Get
        End Property
        Public ReadOnly Property MaterialDictionaryId As ObjectId
            Get
                Return dicts("ACAD_MATERIAL").ObjectId
            End Get
        End Property
        Public ReadOnly Property MLStyleDictionaryId As ObjectId
            Get
                Return dicts("ACAD_MLINESTYLE").ObjectId
            End Get
        End Property
        Public ReadOnly Property PlotStyleNameDictionaryId As ObjectId
            Get
                Return dicts("ACAD_PLOTSTYLENAME").ObjectId
            End Get
        End Property
        Public ReadOnly Property TableStyleDictionaryId As ObjectId
            Get
                Return dicts("ACAD_TABLESTYLE").ObjectId
            End Get
        End Property
        Public ReadOnly Property VisualStyleDictionaryId As ObjectId
            Get
                Return dicts("ACAD_VISUALSTYLE").ObjectId
            End Get
        End Property

        Friend ReadOnly Property ModelSpace As BlockTableRecord
            Get
                Return DirectCast(Table("Block").Find(BlockTableRecord.ModelSpace), BlockTableRecord)
            End Get
        End Property

        ''' <summary>Model space, or the current layout's block when TILEMODE is off.</summary>
        Public ReadOnly Property CurrentSpaceId As ObjectId
            Get
                If TileMode Then Return ModelSpace.ObjectId
                Return DirectCast(LayoutManager.Current.GetLayoutId(LayoutManager.Current.CurrentLayout).Obj, Layout).BlockTableRecordId
            End Get
        End Property

        ''' <summary>
        ''' Always gives ObjectId.Null in this stub, whereas AutoCAD gives the id of the current
        ''' layout's paper-space viewport.
        ''' </summary>
        Public ReadOnly Property PaperSpaceVportId As ObjectId
            Get
                Return ObjectId.Null
            End Get
        End Property

        ''' <summary>The current dimension settings, as a record that belongs to no table.</summary>
        Public Function GetDimstyleData() As DimStyleTableRecord
            Dim copy As New DimStyleTableRecord()
            copy.CopyFrom(dimStyleData)
            Return copy
        End Function

        Public Sub SetDimstyleData(data As DimStyleTableRecord)
            dimStyleData.CopyFrom(data)
        End Sub

        ''' <summary>Leaves in ids only the objects nothing refers to (layers, blocks and styles not used).</summary>
        Public Sub Purge(ids As ObjectIdCollection)
            ' Only three things count as used here: entity layers, inserted blocks and dimension
            ' styles, plus the current layer, dimension style and text style. AutoCAD keeps any id
            ' another object still refers to, such as a linetype that a layer uses or a text style
            ' that a dimension style uses.
            Dim used As New HashSet(Of DBObject)
            For Each o In Objects.Where(Function(x) Not x.IsErased)
                Dim e = TryCast(o, Entity)
                If e IsNot Nothing Then used.Add(e.LayerRecord())
                Dim br = TryCast(o, BlockReference)
                If br IsNot Nothing Then used.Add(br.BlockTableRecord.Obj)
                Dim d = TryCast(o, Dimension)
                If d IsNot Nothing Then used.Add(d.DimensionStyle.Obj)
            Next
            used.Add(Clayer.Obj) : used.Add(Dimstyle.Obj) : used.Add(Textstyle.Obj)
            ids.RemoveAll(Function(id) used.Contains(id.Obj) OrElse TypeOf id.Obj Is SymbolTableRecord AndAlso
                              (DirectCast(id.Obj, SymbolTableRecord).Name.StartsWith("*") OrElse {"0", "ByBlock", "ByLayer", "Continuous", "Standard", "ACAD"}.Contains(DirectCast(id.Obj, SymbolTableRecord).Name)))
        End Sub

        ''' <summary>Harmless: the code disposes the active drawing's database.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>
        ''' Does nothing here. In AutoCAD, CloseInput loads any objects not yet read in and, when
        ''' closeFile is True, releases the drawing file. Here ReadDwgFile already reads the whole
        ''' file at once and keeps no file open.
        ''' </summary>
        Public Sub CloseInput(closeFile As Boolean)
        End Sub

        ''' <summary>Reads a drawing file written in the stand-in's text format (see the top of this file).</summary>
        Public Sub ReadDwgFile(fileName As String, fileSharing As IO.FileShare, allowCPConversion As Boolean, password As String)
            ' fileSharing, allowCPConversion and password are ignored. Unlike AutoCAD, this reads
            ' only the text format described above, never a DWG file, and it adds the records to
            ' whatever the database already holds.
            If Not IO.File.Exists(fileName) Then Throw New Runtime.Exception(ErrorStatus.FileNotFound)
            Me.Filename = fileName
            Dim target = ModelSpace
            For Each line In IO.File.ReadAllLines(fileName)
                Dim f = line.Split(ControlChars.Tab)
                Select Case f(0)
                    Case "LAYER"
                        If Not Table("Layer").Has(f(1)) Then Table("Layer").Add(New LayerTableRecord() With {.Name = f(1), .Color = Color.FromColorIndex(ColorMethod.ByAci, CShort(f(2))), .IsOff = f(3) = "1"})
                    Case "BLOCK"
                        target = New BlockTableRecord() With {.Name = f(1), .Origin = P3(f(2))}
                        Table("Block").Add(target)
                    Case "ENDBLOCK"
                        target = ModelSpace
                    Case "LAYOUT"
                        Dim lay As Layout
                        If dicts("ACAD_LAYOUT").Contains(f(1)) Then
                            lay = DirectCast(dicts("ACAD_LAYOUT").GetAt(f(1)).Obj, Layout)
                        Else
                            Dim n = 0
                            Do While Table("Block").Has(BlockTableRecord.PaperSpace & n)
                                n += 1
                            Loop
                            lay = AddLayout(f(1), BlockTableRecord.PaperSpace & n, dicts("ACAD_LAYOUT").Count)
                        End If
                        ReadPlotSettings(lay, f)
                    Case "PLOTSETTINGS"
                        Dim ps As New PlotSettings(False) With {.PlotSettingsName = f(1)}
                        dicts("ACAD_PLOTSETTINGS").SetAt(f(1), ps)
                        ReadPlotSettings(ps, f)
                    Case Else
                        Dim e = ReadEntity(f)
                        If e Is Nothing Then Continue For
                        target.AppendEntity(e)
                        e.Layer = f(1)
                        e.ColorIndex = CInt(f(2))
                End Select
            Next
        End Sub

        Private Shared Sub ReadPlotSettings(ps As PlotSettings, f As String())
            If f.Length < 4 Then Exit Sub
            ps.PlotConfigurationName = f(2)
            ps.CanonicalMediaName = f(3)
        End Sub

        Private Function ReadEntity(f As String()) As Entity
            Select Case f(0)
                Case "LINE" : Return New Line(P3(f(3)), P3(f(4)))
                Case "CIRCLE" : Return New Circle(P3(f(3)), Vector3d.ZAxis, D(f(4)))
                Case "ARC" : Return New Arc(P3(f(3)), Vector3d.ZAxis, D(f(4)), D(f(5)), D(f(6)))
                Case "LWPOLYLINE"
                    Dim pl As New Polyline()
                    For Each v In f(4).Split(";"c)
                        Dim n = v.Split(","c)
                        pl.AddVertexAt(pl.NumberOfVertices, New Point2d(D(n(0)), D(n(1))), D(n(2)), 0, 0)
                    Next
                    pl.Closed = f(3) = "1"
                    Return pl
                Case "POLYLINE3D"
                    Dim pts As New Point3dCollection()
                    For Each v In f(4).Split(";"c)
                        pts.Add(P3(v))
                    Next
                    Return New Polyline3d(Poly3dType.SimplePoly, pts, f(3) = "1")
                Case "TEXT" : Return New DBText() With {.Position = P3(f(3)), .Height = D(f(4)), .Rotation = D(f(5)), .TextString = f(6)}
                Case "MTEXT" : Return New MText() With {.Location = P3(f(3)), .TextHeight = D(f(4)), .Contents = f(5)}
                Case "POINT" : Return New DBPoint(P3(f(3)))
                Case "ATTDEF" : Return New AttributeDefinition(P3(f(3)), f(7), f(5), f(6), ObjectId.Null) With {.Height = D(f(4))}
                Case "INSERT"
                    Dim s = P3(f(5))
                    Return New BlockReference(P3(f(4)), Table("Block")(f(3))) With {.ScaleFactors = New Scale3d(s.X, s.Y, s.Z), .Rotation = D(f(6))}
            End Select
            Return Nothing
        End Function

        ''' <summary>Writes the layers, the named blocks, the layouts, the page setups and model space in the stand-in's text format.</summary>
        Public Sub SaveAs(fileName As String, version As DwgVersion)
            ' version is ignored. AutoCAD writes a DWG file in the requested format, whereas this
            ' writes the text format above. Anonymous blocks, model-space layout entries and
            ' objects of types WriteEntity does not know are left out.
            Dim lines As New List(Of String) From {"STANDIN-DRAWING 1"}
            For Each r As LayerTableRecord In Table("Layer").Records.Where(Function(x) Not x.IsErased)
                lines.Add(String.Join(vbTab, "LAYER", r.Name, r.Color.ColorIndex, If(r.IsOff, "1", "0")))
            Next
            For Each b As BlockTableRecord In Table("Block").Records.Where(Function(x) Not x.IsErased AndAlso Not x.Name.StartsWith("*"))
                lines.Add(String.Join(vbTab, "BLOCK", b.Name, S(b.Origin)))
                lines.AddRange(b.Entities.Where(Function(x) Not x.IsErased).Select(AddressOf WriteEntity).Where(Function(x) x IsNot Nothing))
                lines.Add("ENDBLOCK")
            Next
            For Each e In dicts("ACAD_LAYOUT")
                Dim lay = DirectCast(e.Value.Obj, Layout)
                If Not lay.ModelType Then lines.Add(String.Join(vbTab, "LAYOUT", e.Key, lay.PlotConfigurationName, lay.CanonicalMediaName))
            Next
            For Each e In dicts("ACAD_PLOTSETTINGS")
                Dim ps = DirectCast(e.Value.Obj, PlotSettings)
                lines.Add(String.Join(vbTab, "PLOTSETTINGS", e.Key, ps.PlotConfigurationName, ps.CanonicalMediaName))
            Next
            lines.AddRange(ModelSpace.Entities.Where(Function(x) Not x.IsErased).Select(AddressOf WriteEntity).Where(Function(x) x IsNot Nothing))
            IO.File.WriteAllLines(fileName, lines)
            Me.Filename = fileName
        End Sub

        ''' <summary>
        ''' bBakAndRename and security are ignored, so this stub makes no backup file and applies no
        ''' security parameters, unlike AutoCAD.
        ''' </summary>
        Public Sub SaveAs(fileName As String, bBakAndRename As Boolean, version As DwgVersion, security As Object)
            SaveAs(fileName, version)
        End Sub

        Private Function WriteEntity(e As Entity) As String
            Dim head = e.Layer & vbTab & e.ColorIndex & vbTab
            Select Case True
                Case TypeOf e Is Line
                    Dim l = DirectCast(e, Line) : Return "LINE" & vbTab & head & S(l.StartPoint) & vbTab & S(l.EndPoint)
                Case TypeOf e Is Circle
                    Dim c = DirectCast(e, Circle) : Return "CIRCLE" & vbTab & head & S(c.Center) & vbTab & S(c.Radius)
                Case TypeOf e Is Arc
                    Dim a = DirectCast(e, Arc) : Return "ARC" & vbTab & head & S(a.Center) & vbTab & S(a.Radius) & vbTab & S(a.StartAngle) & vbTab & S(a.EndAngle)
                Case TypeOf e Is Polyline
                    Dim p = DirectCast(e, Polyline)
                    Return "LWPOLYLINE" & vbTab & head & If(p.Closed, "1", "0") & vbTab &
                        String.Join(";", Enumerable.Range(0, p.NumberOfVertices).Select(Function(i) S(p.GetPoint2dAt(i).X) & "," & S(p.GetPoint2dAt(i).Y) & "," & S(p.GetBulgeAt(i))))
                Case TypeOf e Is Polyline3d
                    Dim p = DirectCast(e, Polyline3d)
                    Return "POLYLINE3D" & vbTab & head & If(p.Closed, "1", "0") & vbTab & String.Join(";", p.Points.Select(AddressOf S))
                Case TypeOf e Is AttributeDefinition
                    Dim a = DirectCast(e, AttributeDefinition) : Return "ATTDEF" & vbTab & head & S(a.Position) & vbTab & S(a.Height) & vbTab & a.Tag & vbTab & a.Prompt & vbTab & a.TextString
                Case TypeOf e Is DBText
                    Dim t = DirectCast(e, DBText) : Return "TEXT" & vbTab & head & S(t.Position) & vbTab & S(t.Height) & vbTab & S(t.Rotation) & vbTab & t.TextString
                Case TypeOf e Is MText
                    Dim t = DirectCast(e, MText) : Return "MTEXT" & vbTab & head & S(t.Location) & vbTab & S(t.TextHeight) & vbTab & t.Contents
                Case TypeOf e Is DBPoint
                    Return "POINT" & vbTab & head & S(DirectCast(e, DBPoint).Position)
                Case TypeOf e Is BlockReference
                    Dim b = DirectCast(e, BlockReference)
                    Return "INSERT" & vbTab & head & b.Name & vbTab & S(b.Position) & vbTab & S(b.ScaleFactors.X) & "," & S(b.ScaleFactors.Y) & "," & S(b.ScaleFactors.Z) & vbTab & S(b.Rotation)
            End Select
            Return Nothing
        End Function

        Private Shared Function S(v As Double) As String
            Return v.ToString("R", CultureInfo.InvariantCulture)
        End Function

        Private Shared Function S(p As Point3d) As String
            Return S(p.X) & "," & S(p.Y) & "," & S(p.Z)
        End Function

        Private Shared Function D(text As String) As Double
            Return Double.Parse(text, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function P3(text As String) As Point3d
            Dim n = text.Split(","c)
            Return New Point3d(D(n(0)), D(n(1)), If(n.Length > 2, D(n(2)), 0))
        End Function

        ''' <summary>Makes a block named blockName of the source drawing's model space (with the layers and
        ''' blocks it uses); an existing block of that name is redefined. Returns the block's id.</summary>
        Public Function Insert(blockName As String, source As Database, preserveSourceDatabase As Boolean) As ObjectId
            ' preserveSourceDatabase is ignored, and source is never changed here. In AutoCAD,
            ' passing False allows the source database to be altered by the insert.
            Dim blocks = Table("Block")
            Dim target = DirectCast(blocks.Find(blockName), BlockTableRecord)
            If target Is Nothing Then
                target = New BlockTableRecord() With {.Name = blockName}
                blocks.Add(target)
            Else
                target.Entities.ForEach(Sub(e) e.Erase())
            End If
            For Each r As LayerTableRecord In source.Table("Layer").Records.Where(Function(x) Not x.IsErased)
                If Not Table("Layer").Has(r.Name) Then Table("Layer").Add(New LayerTableRecord() With {.Name = r.Name, .Color = r.Color, .IsOff = r.IsOff})
            Next
            For Each b As BlockTableRecord In source.Table("Block").Records.Where(Function(x) Not x.IsErased AndAlso Not x.Name.StartsWith("*"))
                If blocks.Has(b.Name) Then Continue For
                Dim copy As New BlockTableRecord() With {.Name = b.Name, .Origin = b.Origin}
                blocks.Add(copy)
                CopyEntities(b, copy)
            Next
            CopyEntities(source.ModelSpace, target)
            Return target.ObjectId
        End Function

        Private Sub CopyEntities(from As BlockTableRecord, [to] As BlockTableRecord)
            For Each e In from.Entities.Where(Function(x) Not x.IsErased)
                Dim c = DirectCast(e.Clone(), Entity)
                Dim br = TryCast(c, BlockReference)
                If br IsNot Nothing Then br.BlockTableRecord = Table("Block")(DirectCast(e, BlockReference).Name)
                [to].AppendEntity(c)
            Next
        End Sub
    End Class

End Namespace
