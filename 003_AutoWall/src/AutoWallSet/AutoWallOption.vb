Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace AutoWallSet
''' <summary>
''' The options kept in Setting.ini (XML despite its name) through XmlSerializer: the block and cap
''' presets and the grid product presets.
''' </summary>
Public Class AutoWallOption

    Public Property Bricks() As New List(Of BrickSize)
    Public Property GridProducts() As New List(Of GridProduct)

#Region "=========================[ Serialize Utilities ]"

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer

        Get
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(AutoWallOption))
            End If
            Return sSerializer
        End Get

    End Property

    ''' <summary>
    ''' Serializes current AutoWallOption object into an XML string
    ''' </summary>
    Public Overridable Function Serialize() As String

        Using sw As New StringWriter
            Serializer.Serialize(sw, Me)
            Return sw.ToString()
        End Using

    End Function

    ''' <summary>
    ''' Throws when xml is not well-formed or has a root element other than AutoWallOption.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal xml As String) As AutoWallOption

        Using sr As New StringReader(xml)
            Return CType(Serializer.Deserialize(XmlReader.Create(sr)), AutoWallOption)
        End Using

    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)

        ' The XML is built before the file is opened, so a serialization error leaves an
        ' existing file untouched.
        Dim xml As String = Serialize()
        File.WriteAllText(fileName, xml)

    End Sub

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As AutoWallOption

        Return Deserialize(File.ReadAllText(fileName))

    End Function

#End Region

End Class

''' <summary>A block (Type True) or cap (Type False) preset, in m.</summary>
Public Class BrickSize
    Public Property Type() As Boolean
    Public Property Width() As Double
    Public Property Height() As Double
    Public Property Length() As Double
    Public Property Name() As String
End Class
End Namespace
