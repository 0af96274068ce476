' Stand-in for the CAD host's API: Autodesk.AutoCAD.DatabaseServices texts, block references and attributes,
' hatches, dimensions, regions, 3D solids (kept as a record of what was asked) and viewports.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum TextHorizontalMode
        TextLeft = 0
        TextCenter = 1
        TextRight = 2
        TextAlign = 3
        TextMid = 4
    End Enum

    Public Enum TextVerticalMode
        TextBase = 0
        TextBottom = 1
        TextVerticalMid = 2
    End Enum

    Public Enum AttachmentPoint
        TopLeft = 1
        TopRight = 3
        MiddleCenter = 5
        MiddleRight = 6
        BottomCenter = 8
        BottomRight = 9
    End Enum

    Public Enum LineSpacingStyle
        AtLeast = 1
        Exactly = 2
    End Enum

    Partial Public Class DBText
        Inherits Entity
        Public Property TextString As String = ""
        Public Property Position As Point3d
        Public Property AlignmentPoint As Point3d
        Public Property Height As Double = 2.5
        Public Property Rotation As Double
        Public Property WidthFactor As Double = 1
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property TextStyleId As ObjectId
        Public Property HorizontalMode As TextHorizontalMode
        Public Property VerticalMode As TextVerticalMode

        ''' <summary>Where the text is anchored: the alignment point unless left/baseline aligned.</summary>
        Friend ReadOnly Property Anchor As Point3d
            Get
                Return If(HorizontalMode = TextHorizontalMode.TextLeft AndAlso VerticalMode = TextVerticalMode.TextBase, Position, AlignmentPoint)
            End Get
        End Property

        ''' <summary>
        ''' Normal is left as it was, even under a transform that tilts the text out of its plane,
        ''' while AutoCAD's TransformBy turns the normal as well.
        ''' </summary>
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Dim dir = New Point3d(Position.X + Math.Cos(Rotation), Position.Y + Math.Sin(Rotation), Position.Z).TransformBy(transform)
            Dim up = New Point3d(Position.X - Math.Sin(Rotation) * Height, Position.Y + Math.Cos(Rotation) * Height, Position.Z).TransformBy(transform)
            Position = Position.TransformBy(transform)
            AlignmentPoint = AlignmentPoint.TransformBy(transform)
            Rotation = Math.Atan2(dir.Y - Position.Y, dir.X - Position.X)
            Height = Position.DistanceTo(up)
        End Sub

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "TEXT"
            End Get
        End Property

        ''' <summary>The text's box, its width estimated from the number of characters.</summary>
        Friend Overrides Function Paths() As List(Of List(Of Point3d))
            Return TextBox(Anchor, Height, Rotation, If(TextString, "").Length * Height * 0.8 * WidthFactor, HorizontalMode, VerticalMode)
        End Function

        Friend Shared Function TextBox(at As Point3d, h As Double, rotation As Double, w As Double, hm As Integer, vm As Integer) As List(Of List(Of Point3d))
            Dim dx = If(hm = 1 OrElse hm = 4, -w / 2, If(hm = 2, -w, 0)), dy = If(vm = 2 OrElse hm = 4, -h / 2, If(vm = 3, -h, 0))
            Dim c = Math.Cos(rotation), s = Math.Sin(rotation)
            Dim box As New List(Of Point3d)
            For Each corner In {(0.0, 0.0), (w, 0.0), (w, h), (0.0, h), (0.0, 0.0)}
                Dim x = corner.Item1 + dx, y = corner.Item2 + dy
                box.Add(New Point3d(at.X + x * c - y * s, at.Y + x * s + y * c, at.Z))
            Next
            Return New List(Of List(Of Point3d)) From {box}
        End Function
    End Class

    Partial Public Class MText
        Inherits Entity
        Public Property Contents As String = ""
        Public Property Location As Point3d
        Public Property TextHeight As Double = 2.5
        Public Property Width As Double
        Public Property Rotation As Double
        Public Property TextStyleId As ObjectId
        Public Property Attachment As AttachmentPoint = AttachmentPoint.TopLeft

        ''' <summary>The contents without formatting codes.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim t = System.Text.RegularExpressions.Regex.Replace(Contents, "\\[A-Za-z][^;\\{}]*;|[{}]", "")
                Return t.Replace("\P", vbLf)
            End Get
        End Property

        ''' <summary>
        ''' TextHeight and Width are kept, so a scaling moves and turns the text but leaves its
        ''' size, while AutoCAD's TransformBy scales both.
        ''' </summary>
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Dim dir = New Point3d(Location.X + Math.Cos(Rotation), Location.Y + Math.Sin(Rotation), Location.Z).TransformBy(transform)
            Location = Location.TransformBy(transform)
            Rotation = Math.Atan2(dir.Y - Location.Y, dir.X - Location.X)
        End Sub

        Friend Overrides Function Paths() As List(Of List(Of Point3d))
            Dim a = CInt(Attachment) - 1
            Dim lines = Text.Split(ControlChars.Lf)
            Dim w = lines.Max(Function(l) l.Length) * TextHeight * 0.8, h = lines.Length * TextHeight * 1.6
            Dim at = New Point3d(Location.X, Location.Y - If(a < 3, h, If(a < 6, h / 2, 0)), Location.Z)
            Return DBText.TextBox(at, h, Rotation, w, Array.IndexOf({0, 1, 2}, a Mod 3) , 0)
        End Function
    End Class

    Partial Public Class AttributeDefinition
        Inherits DBText
        Public Property Tag As String = ""
        Public Property Prompt As String = ""
        Public Property FieldLength As Integer
        Public Property Constant As Boolean
        Public Property Invisible As Boolean

        Public Sub New()
        End Sub

        Public Sub New(position As Point3d, text As String, tag As String, prompt As String, style As ObjectId)
            Me.Position = position : TextString = text : Me.Tag = tag : Me.Prompt = prompt : TextStyleId = style
        End Sub

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "ATTDEF"
            End Get
        End Property
    End Class

    Partial Public Class AttributeReference
        Inherits DBText
        Public Property Tag As String = ""
        Public Property FieldLength As Integer
        Public Property Invisible As Boolean

        ''' <summary>Takes the definition's text and properties, placed by the block's transform.</summary>
        Public Sub SetAttributeFromBlock(definition As AttributeDefinition, blockTransform As Matrix3d)
            SetPropertiesFrom(definition)
            TextString = definition.TextString : Tag = definition.Tag : Height = definition.Height : Rotation = definition.Rotation
            HorizontalMode = definition.HorizontalMode : VerticalMode = definition.VerticalMode
            Position = definition.Position : AlignmentPoint = definition.AlignmentPoint
            FieldLength = definition.FieldLength : Invisible = definition.Invisible
            TransformBy(blockTransform)
        End Sub

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "ATTRIB"
            End Get
        End Property
    End Class

    Public Class AttributeCollection
        Implements IEnumerable(Of ObjectId)
        Private ReadOnly owner As BlockReference
        Friend ReadOnly Items As New List(Of AttributeReference)

        Friend Sub New(owner As BlockReference)
            Me.owner = owner
        End Sub

        Public Function AppendAttribute(attribute As AttributeReference) As ObjectId
            Items.Add(attribute)
            attribute.owner = owner
            If owner.Database IsNot Nothing Then owner.Database.Register(attribute)
            Return attribute.ObjectId
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return Items.Select(Function(a) a.ObjectId).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Partial Public Class BlockReference
        Inherits Entity
        Private attributes As AttributeCollection
        Public Property Position As Point3d
        Public Property Rotation As Double
        Public Property ScaleFactors As New Scale3d(1, 1, 1)
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property BlockTableRecord As ObjectId

        Public Sub New(position As Point3d, blockTableRecord As ObjectId)
            Me.Position = position : Me.BlockTableRecord = blockTableRecord
            attributes = New AttributeCollection(Me)
        End Sub

        Public ReadOnly Property AttributeCollection As AttributeCollection
            Get
                Return attributes
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return DirectCast(BlockTableRecord.Obj, BlockTableRecord).Name
            End Get
        End Property

        ''' <summary>Block coordinates to the drawing: scale, rotate, then move the block's origin to Position.</summary>
        Public ReadOnly Property BlockTransform As Matrix3d
            Get
                Dim o = DirectCast(BlockTableRecord.Obj, BlockTableRecord).Origin
                Dim c = Math.Cos(Rotation), s = Math.Sin(Rotation)
                Dim sx = ScaleFactors.X, sy = ScaleFactors.Y, sz = ScaleFactors.Z
                Return New Matrix3d(New Double() {
                    sx * c, -sy * s, 0, Position.X - (sx * c * o.X - sy * s * o.Y),
                    sx * s, sy * c, 0, Position.Y - (sx * s * o.X + sy * c * o.Y),
                    0, 0, sz, Position.Z - sz * o.Z,
                    0, 0, 0, 1})
            End Get
        End Property

        ''' <summary>
        ''' Scale factors are multiplied by the lengths of the transformed axes, which are never
        ''' negative, so a mirror keeps every factor positive, and Normal is not turned. AutoCAD's
        ''' TransformBy gives a mirrored reference a negative factor and tilts its normal.
        ''' </summary>
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Dim x = Vector3d.XAxis.TransformBy(transform), y = Vector3d.YAxis.TransformBy(transform), z = Vector3d.ZAxis.TransformBy(transform)
            Dim dir = New Vector3d(Math.Cos(Rotation), Math.Sin(Rotation), 0).TransformBy(transform)
            Position = Position.TransformBy(transform)
            Rotation = Math.Atan2(dir.Y, dir.X)
            ScaleFactors = New Scale3d(ScaleFactors.X * x.Length, ScaleFactors.Y * y.Length, ScaleFactors.Z * z.Length)
            For Each a In attributes.Items
                a.TransformBy(transform)
            Next
        End Sub

        Public Overrides Function Clone() As Object
            Dim c = DirectCast(MyBase.Clone(), BlockReference)
            c.attributes = New AttributeCollection(c)
            Return c
        End Function

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "INSERT"
            End Get
        End Property

        ''' <summary>The block's entities placed by the block transform.</summary>
        Friend Overrides Function Paths() As List(Of List(Of Point3d))
            Dim m = BlockTransform
            Dim result = DirectCast(BlockTableRecord.Obj, BlockTableRecord).Entities.Where(Function(e) Not e.IsErased).
                SelectMany(Function(e) e.Paths()).Select(Function(p) p.Select(Function(q) q.TransformBy(m)).ToList()).ToList()
            result.AddRange(attributes.Items.SelectMany(Function(a) a.Paths()))
            If result.Count = 0 Then result.Add(New List(Of Point3d) From {Position, Position})
            Return result
        End Function
    End Class

    <Flags>
    Public Enum HatchLoopTypes
        [Default] = 0
        External = 1
        Polyline = 2
        Derived = 4
        Textbox = 8
        Outermost = 16
        Duplicate = 256
    End Enum

    Public Enum HatchPatternType
        PreDefined = 1
    End Enum

    Public Enum HatchStyle
        Normal = 0
        Outer = 1
        Ignore = 2
    End Enum

    Public Class BulgeVertex
        Public Property Vertex As Point2d
        Public Property Bulge As Double
        Public Property StartWidth As Double
        Public Property EndWidth As Double
        Public Sub New(vertex As Point2d, bulge As Double)
            Me.Vertex = vertex : Me.Bulge = bulge
        End Sub
    End Class

    Public Class BulgeVertexCollection
        Inherits List(Of BulgeVertex)
    End Class

    ''' <summary>One boundary of a hatch: its type, the pieces, and for a polyline boundary its vertices.</summary>
    Public Class HatchLoop
        Public ReadOnly Property LoopType As HatchLoopTypes
        Public ReadOnly Property Polyline As New BulgeVertexCollection()
        Friend ReadOnly Pieces As New List(Of Piece)
        Public ReadOnly Property IsPolyline As Boolean
            Get
                Return Polyline.Count > 0
            End Get
        End Property
        Friend Sub New(type As HatchLoopTypes)
            LoopType = type
        End Sub
    End Class

    Partial Public Class Hatch
        Inherits Entity
        Friend ReadOnly Loops As New List(Of HatchLoop)
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property Elevation As Double
        Public Property Associative As Boolean
        Public Property PatternScale As Double = 1
        Public Property PatternAngle As Double
        Public Property HatchStyle As HatchStyle
        Public ReadOnly Property PatternName As String = ""
        Friend Evaluated As Boolean

        ''' <summary>
        ''' patType is ignored and only the name is kept, while AutoCAD uses the pattern type to
        ''' know where the named pattern is defined.
        ''' </summary>
        Public Sub SetHatchPattern(patType As HatchPatternType, name As String)
            _PatternName = name
        End Sub

        ''' <summary>A boundary made of the curves the ids name (a single polyline keeps its vertices).</summary>
        Public Sub AppendLoop(loopType As HatchLoopTypes, dbObjIds As ObjectIdCollection)
            Dim lp As New HatchLoop(loopType)
            For Each oid In dbObjIds
                Dim c = TryCast(oid.Open(False), Curve)
                If c Is Nothing Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
                lp.Pieces.AddRange(c.Pieces())
                Dim pl = TryCast(c, Polyline)
                If pl IsNot Nothing AndAlso dbObjIds.Count = 1 Then
                    lp.Polyline.AddRange(pl.Vertices.Select(Function(v) New BulgeVertex(v.Pt, v.Bulge)))
                End If
            Next
            Loops.Add(lp)
        End Sub

        Public ReadOnly Property NumberOfLoops As Integer
            Get
                Return Loops.Count
            End Get
        End Property

        Public Function GetLoopAt(loopIndex As Integer) As HatchLoop
            If loopIndex < 0 OrElse loopIndex >= Loops.Count Then Throw New Runtime.Exception(ErrorStatus.InvalidIndex)
            Return Loops(loopIndex)
        End Function

        ''' <summary>
        ''' This only sets the flag and ignores underEstimateNumLines, so no pattern lines are
        ''' worked out. AutoCAD generates the hatch's lines here.
        ''' </summary>
        Public Sub EvaluateHatch(underEstimateNumLines As Boolean)
            If Loops.Count = 0 Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            Evaluated = True
        End Sub

        ''' <summary>The area inside the outer boundaries less the islands (each loop counted in plan).</summary>
        Public ReadOnly Property Area As Double
            Get
                ' The largest loop is taken as the outer boundary and every other loop is
                ' subtracted, whatever HatchStyle says. Loops of 100, 20 and 5 give 75 even when
                ' the 5 sits inside the 20. Under Normal style AutoCAD hatches that inner island
                ' again and counts it, giving 85.
                Dim areas = Paths().Select(Function(p) Math.Abs(Enumerable.Range(0, p.Count - 1).Sum(Function(i) p(i).X * p(i + 1).Y - p(i + 1).X * p(i).Y)) / 2).OrderByDescending(Function(a) a).ToList()
                Return If(areas.Count = 0, 0, areas(0) - areas.Skip(1).Sum())
            End Get
        End Property

        ''' <summary>
        ''' Arcs keep their radius and the loops' Polyline vertex lists are not moved, so after a
        ''' scaling GetLoopAt still returns the old vertices. AutoCAD's TransformBy changes the
        ''' whole boundary.
        ''' </summary>
        Public Overrides Sub TransformBy(transform As Matrix3d)
            For Each lp In Loops
                For i = 0 To lp.Pieces.Count - 1
                    Dim pc = lp.Pieces(i)
                    lp.Pieces(i) = If(pc.IsArc, Piece.Round(pc.C.TransformBy(transform), pc.R, pc.A0, pc.Sweep), Piece.Straight(pc.P.TransformBy(transform), pc.Q.TransformBy(transform)))
                Next
            Next
        End Sub

        Friend Overrides Function Pieces() As List(Of Piece)
            Return Loops.SelectMany(Function(l) l.Pieces).ToList()
        End Function
    End Class

    ''' <summary>A dimension: its definition points and text; the measurement is worked out from the points.</summary>
    Partial Public Class Dimension
        Inherits Entity
        Private style As New DimStyleTableRecord()
        Public Property DimensionStyle As ObjectId
        Public Property DimensionText As String = ""
        Public Property Dimtmove As Integer
        Public Property UsingDefaultTextPosition As Boolean = True
        Public Property TextLineSpacingStyle As LineSpacingStyle = LineSpacingStyle.AtLeast
        Public Property TextLineSpacingFactor As Double = 1
        Public Property TextAttachment As AttachmentPoint = AttachmentPoint.MiddleCenter
        Private textAt As Point3d?

        Friend Sub New(text As String, styleId As ObjectId)
            DimensionText = If(text, "")
            DimensionStyle = If(styleId.IsNull, HostApplicationServices.WorkingDatabase.Dimstyle, styleId)
            Dim rec = TryCast(DimensionStyle.Obj, DimStyleTableRecord)
            If rec IsNot Nothing Then style.CopyFrom(rec)
        End Sub

        Public Overridable ReadOnly Property Measurement As Double
            Get
                Return 0
            End Get
        End Property

        ''' <summary>Where the text goes by default (the middle of the dimension line).</summary>
        Friend Overridable ReadOnly Property DefaultTextPosition As Point3d
            Get
                Return Point3d.Origin
            End Get
        End Property

        Public Property TextPosition As Point3d
            Get
                Return If(textAt, DefaultTextPosition)
            End Get
            Set(value As Point3d)
                textAt = value : UsingDefaultTextPosition = False
            End Set
        End Property

        ''' <summary>The text shown: the measurement where the text is empty or holds "<>".</summary>
        Friend ReadOnly Property ShownText As String
            Get
                ' Lengths show Dimdec decimals (12.5 with Dimdec 2 gives "12.50") and angles show
                ' up to two decimals in degrees (π/4 gives "45°"). No other style setting is read,
                ' while AutoCAD's text also follows settings such as angular precision, zero
                ' suppression and the linear scale factor.
                Dim m = If(TypeOf Me Is Point3AngularDimension OrElse TypeOf Me Is LineAngularDimension2, (Measurement * 180 / Math.PI).ToString("0.##") & "°", Measurement.ToString("F" & style.Dimdec))
                Return If(DimensionText = "", m, DimensionText.Replace("<>", m))
            End Get
        End Property

        Public Function GetDimstyleData() As DimStyleTableRecord
            Dim copy As New DimStyleTableRecord()
            copy.CopyFrom(style)
            Return copy
        End Function

        Public Sub SetDimstyleData(data As DimStyleTableRecord)
            style.CopyFrom(data)
        End Sub

        Public Overrides Function Clone() As Object
            Dim c = DirectCast(MyBase.Clone(), Dimension)
            c.style = GetDimstyleData()
            Return c
        End Function

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "DIMENSION"
            End Get
        End Property

        ''' <summary>The definition points, which the dimension's own TransformBy moves.</summary>
        Friend Overridable Function DefPoints() As Point3d()
            Return {}
        End Function

        Friend Overridable Sub SetDefPoints(pts As Point3d())
        End Sub

        Public Overrides Sub TransformBy(transform As Matrix3d)
            SetDefPoints(DefPoints().Select(Function(p) p.TransformBy(transform)).ToArray())
            If textAt.HasValue Then textAt = textAt.Value.TransformBy(transform)
        End Sub
    End Class

    ''' <summary>What aligned and rotated dimensions share: two extension points and a point on the dimension line.</summary>
    Public MustInherit Class TwoPointDimension
        Inherits Dimension
        Public Property XLine1Point As Point3d
        Public Property XLine2Point As Point3d
        Public Property DimLinePoint As Point3d

        Protected Sub New(dimText As String, dimStyle As ObjectId)
            MyBase.New(dimText, dimStyle)
        End Sub

        ''' <summary>The two ends of the dimension line.</summary>
        Friend MustOverride Function DimLine() As Point3d()

        Public Overrides ReadOnly Property Measurement As Double
            Get
                Dim d = DimLine()
                Return d(0).DistanceTo(d(1))
            End Get
        End Property

        Friend Overrides ReadOnly Property DefaultTextPosition As Point3d
            Get
                Dim d = DimLine()
                Return New Point3d((d(0).X + d(1).X) / 2, (d(0).Y + d(1).Y) / 2, d(0).Z)
            End Get
        End Property

        Friend Overrides Function DefPoints() As Point3d()
            Return {XLine1Point, XLine2Point, DimLinePoint}
        End Function

        Friend Overrides Sub SetDefPoints(pts As Point3d())
            XLine1Point = pts(0) : XLine2Point = pts(1) : DimLinePoint = pts(2)
        End Sub

        Friend Overrides Function Pieces() As List(Of Piece)
            Dim d = DimLine()
            Return New List(Of Piece) From {Piece.Straight(XLine1Point, d(0)), Piece.Straight(d(0), d(1)), Piece.Straight(d(1), XLine2Point)}
        End Function
    End Class

    Partial Public Class AlignedDimension
        Inherits TwoPointDimension

        Public Sub New()
            MyBase.New("", ObjectId.Null)
        End Sub

        Public Sub New(xLine1Point As Point3d, xLine2Point As Point3d, dimLinePoint As Point3d, dimText As String, dimStyle As ObjectId)
            MyBase.New(dimText, dimStyle)
            Me.XLine1Point = xLine1Point : Me.XLine2Point = xLine2Point : Me.DimLinePoint = dimLinePoint
        End Sub

        ''' <summary>The ends of the dimension line: the extension points moved to the line through DimLinePoint.</summary>
        Friend Overrides Function DimLine() As Point3d()
            Dim dx = XLine2Point.X - XLine1Point.X, dy = XLine2Point.Y - XLine1Point.Y, l = Math.Sqrt(dx * dx + dy * dy)
            If l = 0 Then Return {XLine1Point, XLine2Point}
            Dim nx = -dy / l, ny = dx / l
            Dim off = (DimLinePoint.X - XLine1Point.X) * nx + (DimLinePoint.Y - XLine1Point.Y) * ny
            Return {New Point3d(XLine1Point.X + nx * off, XLine1Point.Y + ny * off, XLine1Point.Z), New Point3d(XLine2Point.X + nx * off, XLine2Point.Y + ny * off, XLine2Point.Z)}
        End Function
    End Class

    Partial Public Class RotatedDimension
        Inherits TwoPointDimension
        Public Property Rotation As Double

        Public Sub New()
            MyBase.New("", ObjectId.Null)
        End Sub

        Public Sub New(rotation As Double, xLine1Point As Point3d, xLine2Point As Point3d, dimLinePoint As Point3d, dimText As String, dimStyle As ObjectId)
            MyBase.New(dimText, dimStyle)
            Me.Rotation = rotation : Me.XLine1Point = xLine1Point : Me.XLine2Point = xLine2Point : Me.DimLinePoint = dimLinePoint
        End Sub

        ''' <summary>The dimension line runs at Rotation through DimLinePoint.</summary>
        Friend Overrides Function DimLine() As Point3d()
            Dim ux = Math.Cos(Rotation), uy = Math.Sin(Rotation)
            Dim foot = Function(p As Point3d)
                           Dim t = (p.X - DimLinePoint.X) * ux + (p.Y - DimLinePoint.Y) * uy
                           Return New Point3d(DimLinePoint.X + t * ux, DimLinePoint.Y + t * uy, DimLinePoint.Z)
                       End Function
            Return {foot(XLine1Point), foot(XLine2Point)}
        End Function
    End Class

    ''' <summary>Dimensions kept as their points; the measurement is the distance or angle they span.</summary>
    Partial Public Class RadialDimension
        Inherits Dimension
        Public Property Center As Point3d
        Public Property ChordPoint As Point3d
        Public Property LeaderLength As Double
        Public Sub New(center As Point3d, chordPoint As Point3d, leaderLength As Double, dimText As String, dimStyle As ObjectId)
            MyBase.New(dimText, dimStyle)
            Me.Center = center : Me.ChordPoint = chordPoint : Me.LeaderLength = leaderLength
        End Sub
        Public Overrides ReadOnly Property Measurement As Double
            Get
                Return Center.DistanceTo(ChordPoint)
            End Get
        End Property
        Friend Overrides ReadOnly Property DefaultTextPosition As Point3d
            Get
                Return ChordPoint
            End Get
        End Property
        Friend Overrides Function DefPoints() As Point3d()
            Return {Center, ChordPoint}
        End Function
        Friend Overrides Sub SetDefPoints(pts As Point3d())
            Center = pts(0) : ChordPoint = pts(1)
        End Sub
        Friend Overrides Function Pieces() As List(Of Piece)
            Return New List(Of Piece) From {Piece.Straight(Center, ChordPoint)}
        End Function
    End Class

    Partial Public Class DiametricDimension
        Inherits Dimension
        Public Property ChordPoint As Point3d
        Public Property FarChordPoint As Point3d
        Public Property LeaderLength As Double
        Public Sub New(chordPoint As Point3d, farChordPoint As Point3d, leaderLength As Double, dimText As String, dimStyle As ObjectId)
            MyBase.New(dimText, dimStyle)
            Me.ChordPoint = chordPoint : Me.FarChordPoint = farChordPoint : Me.LeaderLength = leaderLength
        End Sub
        Public Overrides ReadOnly Property Measurement As Double
            Get
                Return ChordPoint.DistanceTo(FarChordPoint)
            End Get
        End Property
        Friend Overrides ReadOnly Property DefaultTextPosition As Point3d
            Get
                Return ChordPoint
            End Get
        End Property
        Friend Overrides Function DefPoints() As Point3d()
            Return {ChordPoint, FarChordPoint}
        End Function
        Friend Overrides Sub SetDefPoints(pts As Point3d())
            ChordPoint = pts(0) : FarChordPoint = pts(1)
        End Sub
        Friend Overrides Function Pieces() As List(Of Piece)
            Return New List(Of Piece) From {Piece.Straight(ChordPoint, FarChordPoint)}
        End Function
    End Class

    ''' <summary>Angular dimensions: the angle at Center between the two extension points (radians).</summary>
    Partial Public Class Point3AngularDimension
        Inherits Dimension
        Public Property CenterPoint As Point3d
        Public Property XLine1Point As Point3d
        Public Property XLine2Point As Point3d
        Public Property ArcPoint As Point3d
        Public Sub New(centerPoint As Point3d, xLine1Point As Point3d, xLine2Point As Point3d, arcPoint As Point3d, dimText As String, dimStyle As ObjectId)
            MyBase.New(dimText, dimStyle)
            Me.CenterPoint = centerPoint : Me.XLine1Point = xLine1Point : Me.XLine2Point = xLine2Point : Me.ArcPoint = arcPoint
        End Sub
        Public Overrides ReadOnly Property Measurement As Double
            Get
                Return Angle(CenterPoint, XLine1Point, CenterPoint, XLine2Point)
            End Get
        End Property
        Friend Shared Function Angle(a0 As Point3d, a1 As Point3d, b0 As Point3d, b1 As Point3d) As Double
            ' The difference of directions is folded into 0..π, so ArcPoint never decides which
            ' side is measured. With XLine1Point at 0° and XLine2Point at 270°, the result is π/2,
            ' where AutoCAD measures 3π/2 when the arc point lies on the large side. ArcDimension
            ' multiplies this same folded angle by the radius.
            Dim d = Math.Atan2(b1.Y - b0.Y, b1.X - b0.X) - Math.Atan2(a1.Y - a0.Y, a1.X - a0.X)
            d = Math.Abs(d) Mod (2 * Math.PI)
            Return If(d > Math.PI, 2 * Math.PI - d, d)
        End Function
        Friend Overrides ReadOnly Property DefaultTextPosition As Point3d
            Get
                Return ArcPoint
            End Get
        End Property
        Friend Overrides Function DefPoints() As Point3d()
            Return {CenterPoint, XLine1Point, XLine2Point, ArcPoint}
        End Function
        Friend Overrides Sub SetDefPoints(pts As Point3d())
            CenterPoint = pts(0) : XLine1Point = pts(1) : XLine2Point = pts(2) : ArcPoint = pts(3)
        End Sub
        Friend Overrides Function Pieces() As List(Of Piece)
            Return New List(Of Piece) From {Piece.Straight(XLine1Point, CenterPoint), Piece.Straight(CenterPoint, XLine2Point)}
        End Function
    End Class

    Partial Public Class LineAngularDimension2
        Inherits Dimension
        Public Property XLine1Start As Point3d
        Public Property XLine1End As Point3d
        Public Property XLine2Start As Point3d
        Public Property XLine2End As Point3d
        Public Property ArcPoint As Point3d
        Public Sub New(xLine1Start As Point3d, xLine1End As Point3d, xLine2Start As Point3d, xLine2End As Point3d, arcPoint As Point3d, dimText As String, dimStyle As ObjectId)
            MyBase.New(dimText, dimStyle)
            Me.XLine1Start = xLine1Start : Me.XLine1End = xLine1End : Me.XLine2Start = xLine2Start : Me.XLine2End = xLine2End : Me.ArcPoint = arcPoint
        End Sub
        Public Overrides ReadOnly Property Measurement As Double
            Get
                Return Point3AngularDimension.Angle(XLine1Start, XLine1End, XLine2Start, XLine2End)
            End Get
        End Property
        Friend Overrides ReadOnly Property DefaultTextPosition As Point3d
            Get
                Return ArcPoint
            End Get
        End Property
        Friend Overrides Function DefPoints() As Point3d()
            Return {XLine1Start, XLine1End, XLine2Start, XLine2End, ArcPoint}
        End Function
        Friend Overrides Sub SetDefPoints(pts As Point3d())
            XLine1Start = pts(0) : XLine1End = pts(1) : XLine2Start = pts(2) : XLine2End = pts(3) : ArcPoint = pts(4)
        End Sub
        Friend Overrides Function Pieces() As List(Of Piece)
            Return New List(Of Piece) From {Piece.Straight(XLine1Start, XLine1End), Piece.Straight(XLine2Start, XLine2End)}
        End Function
    End Class

    Partial Public Class ArcDimension
        Inherits Dimension
        Public Property CenterPoint As Point3d
        Public Property XLine1Point As Point3d
        Public Property XLine2Point As Point3d
        Public Property ArcPoint As Point3d
        Public Sub New(centerPoint As Point3d, xLine1Point As Point3d, xLine2Point As Point3d, arcPoint As Point3d, dimText As String, dimStyle As ObjectId)
            MyBase.New(dimText, dimStyle)
            Me.CenterPoint = centerPoint : Me.XLine1Point = xLine1Point : Me.XLine2Point = xLine2Point : Me.ArcPoint = arcPoint
        End Sub
        Public Overrides ReadOnly Property Measurement As Double
            Get
                Return Point3AngularDimension.Angle(CenterPoint, XLine1Point, CenterPoint, XLine2Point) * CenterPoint.DistanceTo(XLine1Point)
            End Get
        End Property
        Friend Overrides ReadOnly Property DefaultTextPosition As Point3d
            Get
                Return ArcPoint
            End Get
        End Property
        Friend Overrides Function DefPoints() As Point3d()
            Return {CenterPoint, XLine1Point, XLine2Point, ArcPoint}
        End Function
        Friend Overrides Sub SetDefPoints(pts As Point3d())
            CenterPoint = pts(0) : XLine1Point = pts(1) : XLine2Point = pts(2) : ArcPoint = pts(3)
        End Sub
    End Class

    Partial Public Class RadialDimensionLarge
        Inherits Dimension
        Public Property Center As Point3d
        Public Property ChordPoint As Point3d
        Public Property OverrideCenter As Point3d
        Public Property JogPoint As Point3d
        Public Property JogAngle As Double
        Public Sub New(center As Point3d, chordPoint As Point3d, overrideCenter As Point3d, jogPoint As Point3d, jogAngle As Double, dimText As String, dimStyle As ObjectId)
            MyBase.New(dimText, dimStyle)
            Me.Center = center : Me.ChordPoint = chordPoint : Me.OverrideCenter = overrideCenter : Me.JogPoint = jogPoint : Me.JogAngle = jogAngle
        End Sub
        Public Overrides ReadOnly Property Measurement As Double
            Get
                Return Center.DistanceTo(ChordPoint)
            End Get
        End Property
        Friend Overrides ReadOnly Property DefaultTextPosition As Point3d
            Get
                Return JogPoint
            End Get
        End Property
        Friend Overrides Function DefPoints() As Point3d()
            Return {Center, ChordPoint, OverrideCenter, JogPoint}
        End Function
        Friend Overrides Sub SetDefPoints(pts As Point3d())
            Center = pts(0) : ChordPoint = pts(1) : OverrideCenter = pts(2) : JogPoint = pts(3)
        End Sub
        Friend Overrides Function Pieces() As List(Of Piece)
            Return New List(Of Piece) From {Piece.Straight(OverrideCenter, JogPoint), Piece.Straight(JogPoint, ChordPoint)}
        End Function
    End Class

    Partial Public Class OrdinateDimension
        Inherits Dimension
        Public Property UsingXAxis As Boolean
        Public Property DefiningPoint As Point3d
        Public Property LeaderEndPoint As Point3d
        Public Property Origin As Point3d
        Public Sub New(useXAxis As Boolean, definingPoint As Point3d, leaderEndPoint As Point3d, dimText As String, dimStyle As ObjectId)
            MyBase.New(dimText, dimStyle)
            UsingXAxis = useXAxis : Me.DefiningPoint = definingPoint : Me.LeaderEndPoint = leaderEndPoint
        End Sub
        Public Overrides ReadOnly Property Measurement As Double
            Get
                Return If(UsingXAxis, DefiningPoint.X - Origin.X, DefiningPoint.Y - Origin.Y)
            End Get
        End Property
        Friend Overrides ReadOnly Property DefaultTextPosition As Point3d
            Get
                Return LeaderEndPoint
            End Get
        End Property
        Friend Overrides Function DefPoints() As Point3d()
            Return {DefiningPoint, LeaderEndPoint}
        End Function
        Friend Overrides Sub SetDefPoints(pts As Point3d())
            DefiningPoint = pts(0) : LeaderEndPoint = pts(1)
        End Sub
        Friend Overrides Function Pieces() As List(Of Piece)
            Return New List(Of Piece) From {Piece.Straight(DefiningPoint, LeaderEndPoint)}
        End Function
    End Class

    ''' <summary>A flat area bounded by closed loops (kept as points in plan).</summary>
    Partial Public Class Region
        Inherits Entity
        Friend Loops As New List(Of List(Of Point3d))

        Public Sub New()
        End Sub

        Public ReadOnly Property Area As Double
            Get
                ' Several separate pieces (after a union) and holes: see Shape in ForEzLib.vb.
                Return Shape().Area
            End Get
        End Property

        ''' <summary>One region for each closed curve, and for each chain of open curves that closes.</summary>
        Public Shared Function CreateFromCurves(curveSegments As DBObjectCollection) As DBObjectCollection
            Dim result As New DBObjectCollection()
            Dim open As New List(Of List(Of Point3d))
            For Each o In curveSegments
                Dim c = TryCast(o, Curve)
                If c Is Nothing Then Throw New Runtime.Exception(ErrorStatus.NotApplicable)
                Dim path = c.Paths().SelectMany(Function(p) p).ToList()
                If path.Count < 2 Then Continue For
                If path(0).DistanceTo(path.Last()) < 0.000001 Then
                    result.Add(New Region() With {.Loops = New List(Of List(Of Point3d)) From {path}})
                Else
                    open.Add(path)
                End If
            Next
            Do While open.Count > 0
                Dim chain = open(0)
                open.RemoveAt(0)
                Dim grown = True
                Do While grown AndAlso chain(0).DistanceTo(chain.Last()) >= 0.000001
                    grown = False
                    For Each p In open
                        If p(0).DistanceTo(chain.Last()) < 0.000001 Then
                            chain.AddRange(p.Skip(1))
                        ElseIf p.Last().DistanceTo(chain.Last()) < 0.000001 Then
                            chain.AddRange(Enumerable.Reverse(p).Skip(1))
                        Else
                            Continue For
                        End If
                        open.Remove(p) : grown = True
                        Exit For
                    Next
                Loop
                If chain(0).DistanceTo(chain.Last()) < 0.000001 Then result.Add(New Region() With {.Loops = New List(Of List(Of Point3d)) From {chain}})
            Loop
            Return result
        End Function

        Public Overrides Sub TransformBy(transform As Matrix3d)
            Loops = Loops.Select(Function(l) l.Select(Function(p) p.TransformBy(transform)).ToList()).ToList()
        End Sub

        Public Overrides Function Clone() As Object
            Dim c = DirectCast(MyBase.Clone(), Region)
            c.Loops = Loops.Select(Function(l) New List(Of Point3d)(l)).ToList()
            Return c
        End Function

        Friend Overrides Function Paths() As List(Of List(Of Point3d))
            Return Loops.Select(Function(l) New List(Of Point3d)(l)).ToList()
        End Function
    End Class

    Public Enum BooleanOperationType
        BoolUnite = 0
        BoolIntersect = 1
        BoolSubtract = 2
    End Enum

    ''' <summary>A 3D solid kept as a record of how it was made, with edges to show it.</summary>
    Partial Public Class Solid3d
        Inherits Entity
        Friend Description As String = ""
        Friend Edges As New List(Of List(Of Point3d))

        Public Sub New()
        End Sub

        ''' <summary>
        ''' No solid body is built here; only the description and the 12 edges of a box centred on
        ''' the origin are kept.
        ''' </summary>
        Public Sub CreateBox(xLen As Double, yLen As Double, zLen As Double)
            Description = String.Format("box {0} x {1} x {2}", xLen, yLen, zLen)
            Dim c = Function(i As Integer) New Point3d(If((i And 1) = 0, -xLen, xLen) / 2, If((i And 2) = 0, -yLen, yLen) / 2, If((i And 4) = 0, -zLen, zLen) / 2)
            Edges.Clear()
            For Each e In {(0, 1), (1, 3), (3, 2), (2, 0), (4, 5), (5, 7), (7, 6), (6, 4), (0, 4), (1, 5), (2, 6), (3, 7)}
                Edges.Add(New List(Of Point3d) From {c(e.Item1), c(e.Item2)})
            Next
        End Sub

        Public Sub CreateFrustum(height As Double, xRadius As Double, yRadius As Double, topXRadius As Double)
            Description = String.Format("frustum height {0}, radius {1} x {2}, top radius {3}", height, xRadius, yRadius, topXRadius)
            Edges.Clear()
            For Each ring In {(xRadius, yRadius, -height / 2), (topXRadius, topXRadius * yRadius / xRadius, height / 2)}
                Edges.Add(Enumerable.Range(0, 73).Select(Function(i) New Point3d(ring.Item1 * Math.Cos(i * Math.PI / 36), ring.Item2 * Math.Sin(i * Math.PI / 36), ring.Item3)).ToList())
            Next
        End Sub

        ''' <summary>
        ''' taperAngle is ignored and no swept body is made; the edges are just the region's outline
        ''' plus the path's.
        ''' </summary>
        Public Sub ExtrudeAlongPath(region As Region, entity As Curve, taperAngle As Double)
            Description = String.Format("region (area {0:0.###}) extruded along a {1}", region.Area, entity.DxfName)
            Edges = region.Paths()
            Edges.AddRange(entity.Paths())
        End Sub

        ''' <summary>
        ''' axisPoint and axisDir are ignored, so the edges are only the region's outline, and only
        ''' the angle reaches the description.
        ''' </summary>
        Public Sub Revolve(region As Region, axisPoint As Point3d, axisDir As Vector3d, angleOfRevolution As Double)
            Description = String.Format("region (area {0:0.###}) revolved {1:0.###} degrees", region.Area, angleOfRevolution * 180 / Math.PI)
            Edges = region.Paths()
        End Sub

        ''' <summary>
        ''' Whatever the operation, only the descriptions are joined and both edge sets are kept,
        ''' and the argument solid is left as it was. AutoCAD works out the real result and leaves
        ''' the argument solid empty.
        ''' </summary>
        Public Sub BooleanOperation(operation As BooleanOperationType, solid As Solid3d)
            Description = "(" & Description & ") " & operation.ToString() & " (" & solid.Description & ")"
            Edges.AddRange(solid.Edges)
        End Sub

        Public Overrides Sub TransformBy(transform As Matrix3d)
            Edges = Edges.Select(Function(l) l.Select(Function(p) p.TransformBy(transform)).ToList()).ToList()
        End Sub

        Public Overrides Function Clone() As Object
            Dim c = DirectCast(MyBase.Clone(), Solid3d)
            c.Edges = Edges.Select(Function(l) New List(Of Point3d)(l)).ToList()
            Return c
        End Function

        Friend Overrides ReadOnly Property DxfName As String
            Get
                Return "3DSOLID"
            End Get
        End Property

        Friend Overrides Function Paths() As List(Of List(Of Point3d))
            Return Edges.Select(Function(l) New List(Of Point3d)(l)).ToList()
        End Function
    End Class

    ''' <summary>A paper-space viewport: plain settings.</summary>
    Partial Public Class Viewport
        Inherits Entity
        Public Property [On] As Boolean
        Public Property Width As Double
        Public Property Height As Double
        Public Property CenterPoint As Point3d
        Public Property TwistAngle As Double
        Public Property ViewCenter As Point2d
        Public Property ViewHeight As Double
        Public Property CustomScale As Double = 1
        Public Property NonRectClipEntityId As ObjectId
        Public Property NonRectClipOn As Boolean
        Friend UcsOrigin As Point3d

        ''' <summary>2 for the first viewport of a layout (1 is the layout's own paper viewport).</summary>
        Public ReadOnly Property Number As Integer
            Get
                ' The result is the viewport's position among the owner's non-erased viewports
                ' plus 2, whether they are on or not. The first such viewport gives 2, and an
                ' erased one gives 1 (IndexOf -1 plus 2). AutoCAD numbers only viewports that are
                ' on in the current layout and gives -1 for the rest.
                Dim btr = TryCast(owner, BlockTableRecord)
                If btr Is Nothing Then Return -1
                Return btr.Entities.Where(Function(e) TypeOf e Is Viewport AndAlso Not e.IsErased).ToList().IndexOf(Me) + 2
            End Get
        End Property

        ''' <summary>
        ''' Only the origin is kept; xAxis and yAxis are ignored.
        ''' </summary>
        Public Sub SetUcs(origin As Point3d, xAxis As Vector3d, yAxis As Vector3d)
            UcsOrigin = origin
        End Sub
    End Class

End Namespace
