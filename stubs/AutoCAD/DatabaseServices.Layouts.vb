' Stand-in for the CAD host's API: Autodesk.AutoCAD.DatabaseServices layouts, page setups and plot settings,
' and Autodesk.AutoCAD.PlottingServices. Plain records: the host keeps and shows them, nothing is plotted.
' The plot devices are "None", "DWG To PDF.pc3" and "PublishToWeb PNG.pc3", each with a list of media.
Imports System.Collections.Specialized
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum PlotRotation
        Degrees000 = 0
        Degrees090 = 1
    End Enum

    Public Enum PlotType
        Display = 0
        Extents = 1
        Limits = 2
        View = 3
        Window = 4
        Layout = 5
    End Enum

    Public Enum StdScaleType
        ScaleToFit = 0
        StdScale1To1 = 16
    End Enum

    Public Enum PlotPaperUnit
        Inches = 0
        Millimeters = 1
        Pixels = 2
    End Enum

    Partial Public Class PlotSettings
        Inherits DBObject
        Public Property PlotSettingsName As String = ""
        Public ReadOnly Property ModelType As Boolean
        Public Property PlotConfigurationName As String = "None"
        Public Property CanonicalMediaName As String = "ISO_A4_(210.00_x_297.00_MM)"
        Public Property PlotRotation As PlotRotation
        Public Property PlotType As PlotType = PlotType.Layout
        Public Property PlotPaperUnits As PlotPaperUnit = PlotPaperUnit.Millimeters
        Public Property UseStandardScale As Boolean = True
        Public Property StdScaleType As StdScaleType = StdScaleType.StdScale1To1
        Public Property PlotCentered As Boolean
        Public Property PlotViewName As String = ""

        Public Sub New(modelType As Boolean)
            Me.ModelType = modelType
        End Sub

        ''' <summary>The paper size (width, height) of the medium, in the paper units.</summary>
        Public ReadOnly Property PlotPaperSize As Point2d
            Get
                Dim size = PlotSettingsValidator.MediaSize(CanonicalMediaName)
                Dim f = If(PlotPaperUnits = PlotPaperUnit.Inches, 1 / 25.4, 1.0)
                Return New Point2d(size.Item1 * f, size.Item2 * f)
            End Get
        End Property

        ''' <summary>
        ''' Gives the same fixed margins of 5 for every device and medium, unlike AutoCAD, where the
        ''' margins come from the plot device and the chosen medium.
        ''' </summary>
        Public ReadOnly Property PlotPaperMargins As Extents2d
            Get
                Return New Extents2d(New Point2d(5, 5), New Point2d(5, 5))
            End Get
        End Property

        Public Sub CopyFrom(other As PlotSettings)
            PlotConfigurationName = other.PlotConfigurationName : CanonicalMediaName = other.CanonicalMediaName
            PlotRotation = other.PlotRotation : PlotType = other.PlotType : PlotPaperUnits = other.PlotPaperUnits
            UseStandardScale = other.UseStandardScale : StdScaleType = other.StdScaleType
            PlotCentered = other.PlotCentered : PlotViewName = other.PlotViewName
        End Sub

        Public Sub AddToPlotSettingsDictionary(db As Database)
            DirectCast(db.PlotSettingsDictionaryId.Obj, DBDictionary).SetAt(PlotSettingsName, Me)
        End Sub
    End Class

    Partial Public Class Layout
        Inherits PlotSettings
        Friend btr As BlockTableRecord
        Private nameValue As String = ""
        Public Property TabOrder As Integer

        Public Sub New()
            MyBase.New(False)
        End Sub

        Public Shadows ReadOnly Property ModelType As Boolean
            Get
                Return btr IsNot Nothing AndAlso btr.Name = BlockTableRecord.ModelSpace
            End Get
        End Property

        ''' <summary>Renaming also renames the entry of the layout dictionary.</summary>
        Public Property LayoutName As String
            Get
                Return nameValue
            End Get
            Set(value As String)
                Dim old = nameValue
                nameValue = value
                Dim dict = TryCast(owner, DBDictionary)
                If dict Is Nothing OrElse old = "" Then Exit Property
                LayoutManager.Current.Rename(dict, old, value, Me)
            End Set
        End Property

        Public ReadOnly Property BlockTableRecordId As ObjectId
            Get
                Return btr.ObjectId
            End Get
        End Property

        Public Function GetViewports() As ObjectIdCollection
            Return New ObjectIdCollection(btr.Entities.Where(Function(e) TypeOf e Is Viewport AndAlso Not e.IsErased).Select(Function(e) e.ObjectId).ToArray())
        End Function
    End Class

    Public Class LayoutRenamedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Id As ObjectId
        Public ReadOnly Property OldName As String
        Public ReadOnly Property NewName As String
        Public Sub New(id As ObjectId, oldName As String, newName As String)
            Me.Id = id : Me.OldName = oldName : Me.NewName = newName
        End Sub
    End Class

    Public Delegate Sub LayoutRenamedEventHandler(sender As Object, e As LayoutRenamedEventArgs)

    ''' <summary>The layouts of the working drawing.</summary>
    Partial Public Class LayoutManager
        Public Shared ReadOnly Property Current As New LayoutManager()
        Private currentName As String = "Model"

        Public Event LayoutRenamed As LayoutRenamedEventHandler
        Public Event LayoutToBeRenamed As LayoutRenamedEventHandler

        Private ReadOnly Property Layouts As DBDictionary
            Get
                Return DirectCast(HostApplicationServices.WorkingDatabase.LayoutDictionaryId.Obj, DBDictionary)
            End Get
        End Property

        ''' <summary>The layout's id, or Null when there is none of that name.</summary>
        Public Function GetLayoutId(name As String) As ObjectId
            Return If(Layouts.Contains(name), Layouts.GetAt(name), ObjectId.Null)
        End Function

        Public Property CurrentLayout As String
            Get
                Return If(Layouts.Contains(currentName), DirectCast(Layouts.GetAt(currentName).Obj, Layout).LayoutName, "Model")
            End Get
            Set(value As String)
                If Not Layouts.Contains(value) Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
                currentName = value
                HostApplicationServices.WorkingDatabase.TileMode = String.Equals(value, "Model", StringComparison.OrdinalIgnoreCase)
            End Set
        End Property

        Public Function CreateLayout(name As String) As ObjectId
            If Layouts.Contains(name) Then Throw New Runtime.Exception(ErrorStatus.DuplicateRecordName)
            Dim db = HostApplicationServices.WorkingDatabase
            Dim n = 0
            Do While db.Table("Block").Has(BlockTableRecord.PaperSpace & n)
                n += 1
            Loop
            Return db.AddLayout(name, BlockTableRecord.PaperSpace & n, Layouts.Count).ObjectId
        End Function

        Public Sub DeleteLayout(name As String)
            Dim id = GetLayoutId(name)
            If id.IsNull OrElse String.Equals(name, "Model", StringComparison.OrdinalIgnoreCase) Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            Dim lay = DirectCast(id.Obj, Layout)
            lay.Erase()
            If lay.btr.Name <> BlockTableRecord.PaperSpace Then lay.btr.Erase()
            If String.Equals(currentName, name, StringComparison.OrdinalIgnoreCase) Then CurrentLayout = "Model"
        End Sub

        Friend Sub Rename(dict As DBDictionary, oldName As String, newName As String, lay As Layout)
            RaiseEvent LayoutToBeRenamed(Me, New LayoutRenamedEventArgs(lay.ObjectId, oldName, newName))
            dict.Remove(oldName)
            dict.SetAt(newName, lay)
            If String.Equals(currentName, oldName, StringComparison.OrdinalIgnoreCase) Then currentName = newName
            RaiseEvent LayoutRenamed(Me, New LayoutRenamedEventArgs(lay.ObjectId, oldName, newName))
        End Sub
    End Class

    ''' <summary>Sets the plot settings of a layout or page setup, checking devices and media against its lists.</summary>
    Partial Public Class PlotSettingsValidator
        Public Shared ReadOnly Property Current As New PlotSettingsValidator()

        Private Shared ReadOnly Devices As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase) From {
            {"None", {"ISO_A4_(210.00_x_297.00_MM)", "ISO_A3_(297.00_x_420.00_MM)", "Letter_(8.50_x_11.00_Inches)"}},
            {"DWG To PDF.pc3", {"ISO_full_bleed_A4_(210.00_x_297.00_MM)", "ISO_full_bleed_A3_(297.00_x_420.00_MM)", "ISO_full_bleed_A2_(420.00_x_594.00_MM)", "ISO_full_bleed_A1_(594.00_x_841.00_MM)", "ISO_full_bleed_A0_(841.00_x_1189.00_MM)", "ANSI_full_bleed_A_(8.50_x_11.00_Inches)"}},
            {"PublishToWeb PNG.pc3", {"VGA_(640.00_x_480.00_Pixels)", "SVGA_(800.00_x_600.00_Pixels)", "XGA_(1024.00_x_768.00_Pixels)"}}}

        ''' <summary>The size in millimetres (or pixels) that a medium's name gives: "..._(210.00_x_297.00_MM)".</summary>
        Friend Shared Function MediaSize(media As String) As (Double, Double)
            Dim m = System.Text.RegularExpressions.Regex.Match(If(media, ""), "\(([\d.]+)_x_([\d.]+)_(\w+)\)")
            If Not m.Success Then Return (0, 0)
            Dim f = If(m.Groups(3).Value.StartsWith("Inch"), 25.4, 1.0)
            Return (Double.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture) * f, Double.Parse(m.Groups(2).Value, Globalization.CultureInfo.InvariantCulture) * f)
        End Function

        Public Function GetPlotDeviceList() As StringCollection
            Dim list As New StringCollection()
            list.AddRange(Devices.Keys.ToArray())
            Return list
        End Function

        Public Function GetCanonicalMediaNameList(ps As PlotSettings) As StringCollection
            Dim list As New StringCollection()
            list.AddRange(Devices(ps.PlotConfigurationName))
            Return list
        End Function

        ''' <summary>
        ''' Does nothing in this stub, unlike AutoCAD, which refreshes the device and media lists
        ''' held for the settings; here the lists are fixed and never change.
        ''' </summary>
        Public Sub RefreshLists(ps As PlotSettings)
        End Sub

        ''' <summary>An unknown device or medium throws eInvalidInput; no medium keeps the device's first.</summary>
        Public Sub SetPlotConfigurationName(ps As PlotSettings, plotConfigurationName As String, mediaName As String)
            If Not Devices.ContainsKey(plotConfigurationName) Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            ps.PlotConfigurationName = Devices.Keys.First(Function(k) String.Equals(k, plotConfigurationName, StringComparison.OrdinalIgnoreCase))
            If String.IsNullOrEmpty(mediaName) Then
                If Not Devices(plotConfigurationName).Contains(ps.CanonicalMediaName) Then ps.CanonicalMediaName = Devices(plotConfigurationName)(0)
            Else
                SetCanonicalMediaName(ps, mediaName)
            End If
        End Sub

        Public Sub SetCanonicalMediaName(ps As PlotSettings, mediaName As String)
            If Not Devices(ps.PlotConfigurationName).Contains(mediaName) Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            ps.CanonicalMediaName = mediaName
        End Sub

        ''' <summary>
        ''' Builds the name by turning underscores into spaces, unlike AutoCAD, which asks the plot
        ''' device for the localized name of the medium.
        ''' </summary>
        Public Function GetLocaleMediaName(ps As PlotSettings, canonicalName As String) As String
            Return canonicalName.Replace("_", " ")
        End Function

        Public Sub SetPlotRotation(ps As PlotSettings, rotation As PlotRotation)
            ps.PlotRotation = rotation
        End Sub

        Public Sub SetPlotType(ps As PlotSettings, plotType As PlotType)
            ps.PlotType = plotType
        End Sub

        Public Sub SetPlotPaperUnits(ps As PlotSettings, units As PlotPaperUnit)
            ps.PlotPaperUnits = units
        End Sub

        Public Sub SetUseStandardScale(ps As PlotSettings, useStandard As Boolean)
            ps.UseStandardScale = useStandard
        End Sub

        Public Sub SetStdScaleType(ps As PlotSettings, scaleType As StdScaleType)
            ps.StdScaleType = scaleType
        End Sub

        Public Sub SetPlotCentered(ps As PlotSettings, isCentered As Boolean)
            ps.PlotCentered = isCentered
        End Sub

        Public Sub SetPlotViewName(ps As PlotSettings, viewName As String)
            ps.PlotViewName = viewName
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.PlottingServices

    Public Class PlotInfo
        Public Property Layout As DatabaseServices.ObjectId
        Public Property OverrideSettings As DatabaseServices.PlotSettings
    End Class

    Public Class PlotInfoValidator
        ''' <summary>
        ''' Does nothing in this stub, unlike AutoCAD, which checks the plot info against its device
        ''' and fills in its validated settings.
        ''' </summary>
        Public Sub Validate(info As PlotInfo)
        End Sub
    End Class

    Public Class PlotPageInfo
    End Class

    ''' <summary>Nothing is plotted: the engine is made and thrown away.</summary>
    Public Class PlotFactory
        Public Shared Function CreatePublishEngine() As PlotEngine
            Return New PlotEngine()
        End Function
    End Class

    Public Class PlotEngine
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
