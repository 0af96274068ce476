' Stand-in for the CAD host's API: Autodesk.AutoCAD.EditorInput (the command line and its prompts).
' Each prompt reads one answer with StandIn.Host.NextLine(): a point as "x,y[,z]", a number, a word, an
' empty line for Enter (None), "*Cancel*" or no input at all for Cancel. An entity is picked by a point
' (the nearest entity); a selection is "ALL", "L" (the last entity), "W x1,y1 x2,y2" (a window: what lies
' wholly inside), "C x1,y1 x2,y2" (a crossing window) or a point (the nearest entity).
Imports System.Globalization
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.EditorInput

    Public Enum PromptStatus
        Other = -5999
        Keyword = -5005
        Cancel = -5002
        [Error] = -5001
        None = 5000
        Modeless = 5027
        OK = 5100
    End Enum

    Public Class KeywordCollection
        Inherits List(Of String)
        ''' <summary>
        ''' Only the global name is kept and the local and display names are dropped, so a typed
        ''' answer is matched against global names only, unlike AutoCAD, which matches input against
        ''' the local names.
        ''' </summary>
        Public Overloads Sub Add(globalName As String, localName As String, displayName As String)
            Add(globalName)
        End Sub
        Public Overloads Sub Add(globalName As String, localName As String)
            Add(globalName)
        End Sub
        Public Property [Default] As String
    End Class

    Public Class PromptOptions
        Public Property Message As String
        Public ReadOnly Property Keywords As New KeywordCollection()
        Public Property AppendKeywordsToMessage As Boolean
        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class PromptPointOptions
        Inherits PromptOptions
        Public Property UseBasePoint As Boolean
        Public Property BasePoint As Point3d
        Public Property AllowNone As Boolean
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptStringOptions
        Inherits PromptOptions
        Public Property DefaultValue As String
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptKeywordOptions
        Inherits PromptOptions
        Public Property AllowNone As Boolean
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptIntegerOptions
        Inherits PromptOptions
        Public Property LowerLimit As Integer = Integer.MinValue
        Public Property UpperLimit As Integer = Integer.MaxValue
        Public Property AllowNone As Boolean
        Public Property AllowZero As Boolean = True
        Public Property AllowNegative As Boolean = True
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptDoubleOptions
        Inherits PromptOptions
        Public Property AllowNone As Boolean
        Public Property AllowZero As Boolean = True
        Public Property AllowNegative As Boolean = True
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptEntityOptions
        Inherits PromptOptions
        Public Property AllowNone As Boolean
        Friend RejectMessage As String
        Friend ReadOnly Allowed As New List(Of (Type As Type, Exact As Boolean))
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub SetRejectMessage(message As String)
            RejectMessage = message
        End Sub
        ''' <summary>
        ''' No reject message is required here, unlike AutoCAD, which throws when AddAllowedClass is
        ''' called before SetRejectMessage.
        ''' </summary>
        Public Sub AddAllowedClass(type As Type, exactMatch As Boolean)
            Allowed.Add((type, exactMatch))
        End Sub
    End Class

    Public Class PromptSelectionOptions
        Public Property MessageForAdding As String
        Public Property MessageForRemoval As String
        Public Property AllowDuplicates As Boolean
        Public Property SingleOnly As Boolean
        Public ReadOnly Property Keywords As New KeywordCollection()
    End Class

    Public Class PromptResult
        Public Property Status As PromptStatus
        Public Property StringResult As String = ""
        Friend Sub New(status As PromptStatus, Optional text As String = "")
            Me.Status = status : StringResult = text
        End Sub
    End Class

    Public Class PromptPointResult
        Inherits PromptResult
        Public Property Value As Point3d
        Friend Sub New(status As PromptStatus, Optional text As String = "")
            MyBase.New(status, text)
        End Sub
    End Class

    Public Class PromptIntegerResult
        Inherits PromptResult
        Public Property Value As Integer
        Friend Sub New(status As PromptStatus, Optional text As String = "")
            MyBase.New(status, text)
        End Sub
    End Class

    Public Class PromptDoubleResult
        Inherits PromptResult
        Public Property Value As Double
        Friend Sub New(status As PromptStatus, Optional text As String = "")
            MyBase.New(status, text)
        End Sub
    End Class

    Public Class PromptEntityResult
        Inherits PromptResult
        Public Property ObjectId As ObjectId
        Friend Sub New(status As PromptStatus, Optional text As String = "")
            MyBase.New(status, text)
        End Sub
    End Class

    Public Class PromptSelectionResult
        Public Property Status As PromptStatus
        Public Property Value As SelectionSet
        Friend Sub New(status As PromptStatus, Optional value As SelectionSet = Nothing)
            Me.Status = status : Me.Value = value
        End Sub
    End Class

    Public Class SelectedObject
        Public ReadOnly Property ObjectId As ObjectId
        Friend Sub New(id As ObjectId)
            ObjectId = id
        End Sub
    End Class

    Public Class SelectionSet
        Implements IEnumerable(Of SelectedObject)
        Private ReadOnly ids As ObjectId()
        Friend Sub New(ids As IEnumerable(Of ObjectId))
            Me.ids = ids.ToArray()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return ids.Length
            End Get
        End Property
        Public Function GetObjectIds() As ObjectId()
            Return DirectCast(ids.Clone(), ObjectId())
        End Function
        Default Public ReadOnly Property Item(index As Integer) As SelectedObject
            Get
                Return New SelectedObject(ids(index))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of SelectedObject) Implements IEnumerable(Of SelectedObject).GetEnumerator
            Return ids.Select(Function(i) New SelectedObject(i)).GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>Entity filter of DXF codes: 0 type names, 8 layer names (with wildcards), 62 colour, -4 "&lt;OR" ... "OR&gt;", "&lt;AND", "&lt;NOT".</summary>
    Public Class SelectionFilter
        Private ReadOnly values As TypedValue()
        Public Sub New(value As TypedValue())
            values = value
        End Sub
        Public Function GetFilter() As TypedValue()
            Return values
        End Function

        Friend Function Matches(e As Entity) As Boolean
            Dim i = 0
            Return Group(e, i, "AND")
        End Function

        Private Function Group(e As Entity, ByRef i As Integer, op As String) As Boolean
            Dim results As New List(Of Boolean)
            Do While i < values.Length
                Dim v = values(i)
                i += 1
                If v.TypeCode = -4 Then
                    Dim s = v.Value.ToString().Trim().ToUpperInvariant()
                    If s.StartsWith("<") Then
                        results.Add(Group(e, i, s.Substring(1)))
                        Continue Do
                    End If
                    Exit Do
                End If
                results.Add(Test(e, v))
            Loop
            Select Case op
                Case "OR" : Return results.Any(Function(r) r)
                Case "NOT" : Return Not results.All(Function(r) r)
                Case "XOR" : Return results.Where(Function(r) r).Count() = 1
                Case Else : Return results.All(Function(r) r)
            End Select
        End Function

        Private Shared Function Test(e As Entity, v As TypedValue) As Boolean
            Select Case v.TypeCode
                Case 0 : Return Wild(e.DxfName, v.Value.ToString())
                Case 8 : Return Wild(e.Layer, v.Value.ToString())
                Case 62 : Return e.ColorIndex = CInt(v.Value)
                Case 2 : Return TypeOf e Is BlockReference AndAlso Wild(DirectCast(e, BlockReference).Name, v.Value.ToString())
                Case 1 : Return (TypeOf e Is DBText AndAlso Wild(DirectCast(e, DBText).TextString, v.Value.ToString())) OrElse (TypeOf e Is MText AndAlso Wild(DirectCast(e, MText).Contents, v.Value.ToString()))
                ' Any other DXF code lets every entity pass in this stub, whereas AutoCAD filters
                ' on it.
                Case Else : Return True
            End Select
        End Function

        ''' <summary>The host's wildcards: * ? # @ . [..] ~ and commas between alternatives, any case.</summary>
        Friend Shared Function Wild(text As String, pattern As String) As Boolean
            For Each alt In pattern.Split(","c)
                Dim negate = alt.StartsWith("~")
                If negate Then alt = alt.Substring(1)
                ' A dot in the pattern is escaped by Regex.Escape and so matches only a literal
                ' dot, unlike the AutoCAD wildcard dot, which matches any single non-alphanumeric
                ' character.
                Dim rx = "^" & System.Text.RegularExpressions.Regex.Escape(alt).Replace("\*", ".*").Replace("\?", ".").Replace("\#", "[0-9]").Replace("@", "[A-Za-z]").Replace("\[", "[").Replace("\]", "]").Replace("[~", "[^") & "$"
                If System.Text.RegularExpressions.Regex.IsMatch(If(text, ""), rx, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Xor negate Then Return True
            Next
            Return False
        End Function
    End Class

    Partial Public Class Editor
        Public ReadOnly Property Document As Document

        Friend Sub New(doc As Document)
            Document = doc
        End Sub

        Public Sub WriteMessage(message As String, ParamArray parameter As Object())
            If parameter IsNot Nothing AndAlso parameter.Length > 0 Then message = String.Format(message, parameter)
            Global.StandIn.Host.Write(message)
        End Sub

        ''' <summary>
        ''' Does nothing in this stub, whereas AutoCAD regenerates the drawing.
        ''' </summary>
        Public Sub Regen()
        End Sub

        ''' <summary>
        ''' Does nothing here, whereas AutoCAD updates the screen.
        ''' </summary>
        Public Sub UpdateScreen()
        End Sub

        ''' <summary>
        ''' The view is ignored here, whereas AutoCAD makes it the current view.
        ''' </summary>
        Public Sub SetCurrentView(view As ViewTableRecord)
        End Sub

        ''' <summary>
        ''' Always the identity matrix and read-only in this stub, so points are never moved between
        ''' UCS and WCS; AutoCAD returns the current UCS, which may be moved or rotated, and lets it
        ''' be set.
        ''' </summary>
        Public ReadOnly Property CurrentUserCoordinateSystem As Matrix3d
            Get
                Return Matrix3d.Identity
            End Get
        End Property

        ''' <summary>
        ''' Always ObjectId.Null here, unlike AutoCAD, which gives the id of the current viewport.
        ''' </summary>
        Public ReadOnly Property CurrentViewportObjectId As ObjectId
            Get
                Return ObjectId.Null
            End Get
        End Property

        ''' <summary>Shows the prompt and reads the answer; Nothing for cancel.</summary>
        Private Function Ask(message As String) As String
            WriteMessage(If(message, ""))
            Dim line = Global.StandIn.Host.NextLine()
            If line IsNot Nothing Then WriteMessage(" " & line)
            If line Is Nothing OrElse line.Trim().Equals("*Cancel*", StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Return line.Trim()
        End Function

        Private Shared Function Keyword(opts As PromptOptions, answer As String) As String
            Return opts.Keywords.FirstOrDefault(Function(k) k.StartsWith(answer, StringComparison.OrdinalIgnoreCase) AndAlso answer <> "")
        End Function

        Friend Shared Function ParsePoint(text As String, ByRef p As Point3d) As Boolean
            Dim parts = text.Split(","c)
            Dim v(2) As Double
            If parts.Length < 2 OrElse parts.Length > 3 Then Return False
            For i = 0 To parts.Length - 1
                If Not Double.TryParse(parts(i).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, v(i)) Then Return False
            Next
            p = New Point3d(v(0), v(1), v(2))
            Return True
        End Function

        Public Function GetPoint(options As PromptPointOptions) As PromptPointResult
            Do
                Dim a = Ask(options.Message)
                If a Is Nothing Then Return New PromptPointResult(PromptStatus.Cancel)
                If a = "" Then
                    If options.AllowNone Then Return New PromptPointResult(PromptStatus.None)
                    Continue Do
                End If
                Dim k = Keyword(options, a)
                If k IsNot Nothing Then Return New PromptPointResult(PromptStatus.Keyword, k)
                Dim p As Point3d
                If ParsePoint(a, p) Then Return New PromptPointResult(PromptStatus.OK) With {.Value = p}
                WriteMessage(vbLf & "Point or option keyword required.")
            Loop
        End Function

        Public Function GetPoint(message As String) As PromptPointResult
            Return GetPoint(New PromptPointOptions(message))
        End Function

        Public Function GetString(options As PromptStringOptions) As PromptResult
            Dim a = Ask(options.Message)
            If a Is Nothing Then Return New PromptResult(PromptStatus.Cancel)
            Return New PromptResult(PromptStatus.OK, If(a = "" AndAlso options.DefaultValue IsNot Nothing, options.DefaultValue, a))
        End Function

        Public Function GetString(message As String) As PromptResult
            Return GetString(New PromptStringOptions(message))
        End Function

        Public Function GetKeywords(options As PromptKeywordOptions) As PromptResult
            Do
                Dim a = Ask(options.Message)
                If a Is Nothing Then Return New PromptResult(PromptStatus.Cancel)
                If a = "" Then
                    If options.Keywords.Default IsNot Nothing Then Return New PromptResult(PromptStatus.OK, options.Keywords.Default)
                    If options.AllowNone Then Return New PromptResult(PromptStatus.None)
                    Continue Do
                End If
                Dim k = Keyword(options, a)
                If k IsNot Nothing Then Return New PromptResult(PromptStatus.OK, k)
                WriteMessage(vbLf & "Invalid option keyword.")
            Loop
        End Function

        Public Function GetInteger(options As PromptIntegerOptions) As PromptIntegerResult
            Do
                Dim a = Ask(options.Message)
                If a Is Nothing Then Return New PromptIntegerResult(PromptStatus.Cancel)
                If a = "" Then
                    If options.AllowNone Then Return New PromptIntegerResult(PromptStatus.None)
                    Continue Do
                End If
                Dim k = Keyword(options, a)
                If k IsNot Nothing Then Return New PromptIntegerResult(PromptStatus.Keyword, k)
                Dim v As Integer
                If Integer.TryParse(a, NumberStyles.Integer, CultureInfo.InvariantCulture, v) AndAlso v >= options.LowerLimit AndAlso v <= options.UpperLimit AndAlso
                    (options.AllowZero OrElse v <> 0) AndAlso (options.AllowNegative OrElse v >= 0) Then Return New PromptIntegerResult(PromptStatus.OK) With {.Value = v}
                WriteMessage(vbLf & "Requires an integer value in range.")
            Loop
        End Function

        Public Function GetDouble(options As PromptDoubleOptions) As PromptDoubleResult
            Do
                Dim a = Ask(options.Message)
                If a Is Nothing Then Return New PromptDoubleResult(PromptStatus.Cancel)
                If a = "" Then
                    If options.AllowNone Then Return New PromptDoubleResult(PromptStatus.None)
                    Continue Do
                End If
                Dim k = Keyword(options, a)
                If k IsNot Nothing Then Return New PromptDoubleResult(PromptStatus.Keyword, k)
                Dim v As Double
                If Double.TryParse(a, NumberStyles.Float, CultureInfo.InvariantCulture, v) AndAlso (options.AllowZero OrElse v <> 0) AndAlso (options.AllowNegative OrElse v >= 0) Then
                    Return New PromptDoubleResult(PromptStatus.OK) With {.Value = v}
                End If
                WriteMessage(vbLf & "Requires numeric value.")
            Loop
        End Function

        Private ReadOnly Property Space As BlockTableRecord
            Get
                Return DirectCast(Document.Database.CurrentSpaceId.Obj, BlockTableRecord)
            End Get
        End Property

        ''' <summary>The entity of the current space nearest to a point (its outline's nearest vertex or piece).</summary>
        Friend Function Nearest(p As Point3d, candidates As IEnumerable(Of Entity)) As Entity
            Dim best As Entity = Nothing, bestD = Double.MaxValue
            For Each e In candidates
                For Each path In e.Paths()
                    For i = 0 To path.Count - 1
                        Dim d = If(i = 0, Dist(p, path(0), path(0)), Dist(p, path(i - 1), path(i)))
                        If d < bestD Then best = e : bestD = d
                    Next
                Next
            Next
            Return best
        End Function

        Private Shared Function Dist(p As Point3d, a As Point3d, b As Point3d) As Double
            Dim dx = b.X - a.X, dy = b.Y - a.Y, l2 = dx * dx + dy * dy
            Dim t = If(l2 = 0, 0, Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / l2)))
            Return Math.Sqrt((a.X + t * dx - p.X) ^ 2 + (a.Y + t * dy - p.Y) ^ 2)
        End Function

        Public Function GetEntity(options As PromptEntityOptions) As PromptEntityResult
            Do
                Dim a = Ask(options.Message)
                If a Is Nothing Then Return New PromptEntityResult(PromptStatus.Cancel)
                If a = "" Then
                    If options.AllowNone Then Return New PromptEntityResult(PromptStatus.None)
                    Continue Do
                End If
                Dim k = Keyword(options, a)
                If k IsNot Nothing Then Return New PromptEntityResult(PromptStatus.Keyword, k)
                Dim p As Point3d
                If Not ParsePoint(a, p) Then
                    WriteMessage(vbLf & "Point or option keyword required.")
                    Continue Do
                End If
                Dim candidates = Space.Entities.Where(Function(e) Not e.IsErased)
                If options.Allowed.Count > 0 Then
                    candidates = candidates.Where(Function(e) options.Allowed.Any(Function(c) If(c.Exact, e.GetType() Is c.Type, c.Type.IsInstanceOfType(e))))
                End If
                ' The nearest candidate is taken at any distance, so a pick finds nothing only
                ' when no candidate has a path; AutoCAD picks only what lies within the pickbox
                ' around the point.
                Dim found = Nearest(p, candidates)
                If found Is Nothing Then
                    WriteMessage(vbLf & If(options.Allowed.Count > 0 AndAlso options.RejectMessage IsNot Nothing, options.RejectMessage, "Nothing selected."))
                    Continue Do
                End If
                Return New PromptEntityResult(PromptStatus.OK) With {.ObjectId = found.ObjectId}
            Loop
        End Function

        Public Function GetEntity(message As String) As PromptEntityResult
            Return GetEntity(New PromptEntityOptions(message))
        End Function

        Public Function GetSelection() As PromptSelectionResult
            Return GetSelection(New PromptSelectionOptions(), Nothing)
        End Function

        Public Function GetSelection(options As PromptSelectionOptions) As PromptSelectionResult
            Return GetSelection(options, Nothing)
        End Function

        Public Function GetSelection(filter As SelectionFilter) As PromptSelectionResult
            Return GetSelection(New PromptSelectionOptions(), filter)
        End Function

        ''' <summary>One answer: ALL, L, W x1,y1 x2,y2, C x1,y1 x2,y2 or a point; the filter then applies.</summary>
        Public Function GetSelection(options As PromptSelectionOptions, filter As SelectionFilter) As PromptSelectionResult
            ' A single answer makes the whole selection in this stub, whereas AutoCAD keeps
            ' prompting and adding objects until Enter.
            Dim a = Ask(If(options.MessageForAdding, vbLf & "Select objects:"))
            If a Is Nothing Then Return New PromptSelectionResult(PromptStatus.Cancel)
            Dim all = Space.Entities.Where(Function(e) Not e.IsErased).ToList()
            Dim picked As New List(Of Entity)
            Dim words = a.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim p1, p2 As Point3d
            If words.Length = 0 Then
                Return New PromptSelectionResult(PromptStatus.Error)
            ElseIf words(0).Equals("ALL", StringComparison.OrdinalIgnoreCase) Then
                picked = all
            ElseIf words(0).Equals("L", StringComparison.OrdinalIgnoreCase) Then
                If all.Count > 0 Then picked.Add(all.Last())
            ElseIf words.Length = 3 AndAlso (words(0).ToUpperInvariant() = "W" OrElse words(0).ToUpperInvariant() = "C") AndAlso ParsePoint(words(1), p1) AndAlso ParsePoint(words(2), p2) Then
                Dim minX = Math.Min(p1.X, p2.X), maxX = Math.Max(p1.X, p2.X), minY = Math.Min(p1.Y, p2.Y), maxY = Math.Max(p1.Y, p2.Y)
                Dim inside = Function(q As Point3d) q.X >= minX AndAlso q.X <= maxX AndAlso q.Y >= minY AndAlso q.Y <= maxY
                For Each e In all
                    Dim pts = e.Paths().SelectMany(Function(p) p).ToList()
                    If pts.Count = 0 Then Continue For
                    If If(words(0).ToUpperInvariant() = "W", pts.All(inside), pts.Any(inside)) Then picked.Add(e)
                Next
            ElseIf ParsePoint(a, p1) Then
                Dim e = Nearest(p1, all)
                If e IsNot Nothing Then picked.Add(e)
            End If
            If filter IsNot Nothing Then picked = picked.Where(AddressOf filter.Matches).ToList()
            ' AutoCAD ends a SingleOnly selection after the first pick; here the found entities
            ' are cut to the first one instead.
            If options.SingleOnly AndAlso picked.Count > 1 Then picked = picked.Take(1).ToList()
            WriteMessage(vbLf & picked.Count & " found")
            If picked.Count = 0 Then Return New PromptSelectionResult(PromptStatus.Error)
            Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(picked.Select(Function(e) e.ObjectId)))
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum DxfCode
        Invalid = -9999
        [Operator] = -4
        Start = 0
        Text = 1
        BlockName = 2
        LayerName = 8
        Color = 62
        Int16 = 70
    End Enum

    Public Structure TypedValue
        Public ReadOnly Property TypeCode As Short
        Public ReadOnly Property Value As Object
        Public Sub New(typeCode As Integer, value As Object)
            Me.TypeCode = CShort(typeCode) : Me.Value = value
        End Sub
        Public Sub New(typeCode As Integer)
            Me.New(typeCode, Nothing)
        End Sub
    End Structure

End Namespace
