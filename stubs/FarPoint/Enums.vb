' Stand-in for FarPoint Spread for WinForms: enumerations and small value types the forms and designers use.
Namespace FarPoint.Win
    Public Enum VisualStyles
        Auto = 0
        [On] = 1
        Off = 2
    End Enum
End Namespace

Namespace FarPoint.Win.Spread.Model
    Public Enum ReferenceStyle
        A1 = 0
        R1C1 = 1
    End Enum
End Namespace

Namespace FarPoint.Win.Spread
    Public Enum CellHorizontalAlignment
        General = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Public Enum CellVerticalAlignment
        General = 0
        Top = 1
        Center = 2
        Bottom = 3
    End Enum

    Public Enum SplitBoxPolicy
        AsNeeded = 0
        Never = 1
        Always = 2
        [Single] = 3
    End Enum

    Public Enum ScrollBarPolicy
        AsNeeded = 0
        Never = 1
        Always = 2
    End Enum

    <Flags()> Public Enum ButtonDrawModes
        Always = 0
        CurrentCell = 1
        CurrentColumn = 2
        CurrentRow = 4
    End Enum

    Public Enum InputMapMode
        WhenFocused = 0
        WhenAncestorOfFocused = 1
    End Enum

    ''' <summary>Named actions that an input map binds to keystrokes.</summary>
    Public NotInheritable Class SpreadActions
        Public Shared ReadOnly MoveToNextRow As Object = "MoveToNextRow"
        Private Sub New()
        End Sub
    End Class

    Public Class Keystroke
        Public ReadOnly KeyCode As Keys
        Public ReadOnly Modifiers As Keys
        Public Sub New(ByVal keyCode As Keys, ByVal modifiers As Keys)
            Me.KeyCode = keyCode
            Me.Modifiers = modifiers
        End Sub
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim k As Keystroke = TryCast(obj, Keystroke)
            Return k IsNot Nothing AndAlso k.KeyCode = KeyCode AndAlso k.Modifiers = Modifiers
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return KeyCode Xor (Modifiers << 1)
        End Function
    End Class

    ''' <summary>Keystroke to action bindings of one focus mode.</summary>
    Public Class InputMap
        Private ReadOnly map As New Dictionary(Of Keystroke, Object)
        ''' <summary>
        ''' Bindings go into a private map that nothing in this stub reads, so unlike FarPoint
        ''' Spread, where a put keystroke triggers its action, they change no key handling.
        ''' </summary>
        Public Sub Put(ByVal key As Keystroke, ByVal action As Object)
            map(key) = action
        End Sub
    End Class

    Public Class CellClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property Button As MouseButtons
        Public Sub New(ByVal row As Integer, ByVal column As Integer, ByVal button As MouseButtons)
            Me.Row = row
            Me.Column = column
            Me.Button = button
        End Sub
    End Class

    Public Delegate Sub CellClickEventHandler(ByVal sender As Object, ByVal e As CellClickEventArgs)

    ''' <summary>A named cell style (designer only: its members are stored).</summary>
    Public Class NamedStyle
        Public Property Name As String
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public Property CellType As CellType.BaseCellType
        Public Property Renderer As Object
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class NamedStyleCollection
        Inherits List(Of NamedStyle)
    End Class
End Namespace

Namespace FarPoint.Win.Spread.CellType
    ''' <summary>Common base of the cell types; a cell type also serves as its own renderer.</summary>
    Public MustInherit Class BaseCellType
        ''' <summary>Text shown for a value.</summary>
        Public Overridable Function Format(ByVal value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Return Convert.ToString(value, Globalization.CultureInfo.CurrentCulture)
        End Function
        ''' <summary>Value stored for text typed into the cell.</summary>
        Public Overridable Function Parse(ByVal text As String) As Object
            Return text
        End Function
    End Class

    Public Class GeneralCellType
        Inherits BaseCellType
        Public Overrides Function Parse(ByVal text As String) As Object
            Dim d As Double
            If Double.TryParse(text, d) Then Return d
            Return text
        End Function
    End Class

    Public Class TextCellType
        Inherits BaseCellType
    End Class

    Public Class NumberCellType
        Inherits BaseCellType
        Public Property DecimalPlaces As Integer = -1
        Public Property FractionDenominatorDigits As Integer
        Public Property MaximumValue As Double = 99999999999999.0
        Public Property MinimumValue As Double = -99999999999999.0
        Public Overrides Function Format(ByVal value As Object) As String
            If DecimalPlaces >= 0 AndAlso (TypeOf value Is Double OrElse TypeOf value Is Decimal OrElse TypeOf value Is Integer OrElse TypeOf value Is Single) Then
                Return Convert.ToDouble(value).ToString("F" & DecimalPlaces)
            End If
            Return MyBase.Format(value)
        End Function
        Public Overrides Function Parse(ByVal text As String) As Object
            Dim d As Double
            If text Is Nothing OrElse text.Trim = "" Then Return Nothing
            If Double.TryParse(text, d) Then Return Math.Min(Math.Max(d, MinimumValue), MaximumValue)
            Return text
        End Function
    End Class

    Public Class CheckBoxCellType
        Inherits BaseCellType
    End Class

    ''' <summary>
    ''' These renderer classes have no members here and draw nothing, whereas FarPoint's renderers
    ''' paint the sheet's corner and headers.
    ''' </summary>
    Public Class CornerRenderer
    End Class

    Public Class EnhancedCornerRenderer
    End Class

    ''' <summary>
    ''' The properties are only stored in this stub, and the grid ignores them when it draws column
    ''' or row headers.
    ''' </summary>
    Public Class EnhancedColumnHeaderRenderer
        Public Property BackColor As Color
        Public Property Font As Font
        Public Property ForeColor As Color
        Public Property Name As String
        Public Property RightToLeft As RightToLeft
        Public Property TextRotationAngle As Double
    End Class

    Public Class EnhancedRowHeaderRenderer
        Inherits EnhancedColumnHeaderRenderer
    End Class
End Namespace
