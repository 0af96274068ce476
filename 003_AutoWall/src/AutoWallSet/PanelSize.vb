' Stores a panel record (a name, an integer Type and six Double values) and round-trips it through
' XML with XmlSerializer. One serializer instance is built on first use and shared by every call.
' Saving goes SaveToFile → Serialize → text file, and loading goes LoadFromFile → whole-file read
' → Deserialize(xml), so the file and string forms are the same text. Each Boolean overload wraps
' a throwing one, catches any exception and hands it back through a ByRef argument instead.
Imports System.Management
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace AutoWallSet
Public Class PanelSize

    Public Property Name() As String
    Public Property Type() As Integer
    Public Property A() As Double
    Public Property B() As Double
    Public Property C() As Double
    Public Property D() As Double
    Public Property E() As Double
    Public Property L() As Double

#Region "=========================[ Serialize Utilities ]"

    ''' <summary>
    ''' Cached serializer that stays Nothing until the Serializer getter first runs. It is then
    ''' reused, because building an XmlSerializer generates serialization code for the type, which
    ''' is costly to repeat.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer

        Get
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(PanelSize))
            End If
            Return sSerializer
        End Get

    End Property

    ''' <summary>
    ''' Serializes current PanelSize object into an XML string
    ''' </summary>
    ''' <returns>string containing valid XML</returns>
    Public Overridable Function Serialize() As String

        Dim ms As MemoryStream = Nothing
        Dim sr As StreamReader = Nothing

        Try

            ms = New MemoryStream
            ' Writes the public read/write properties as XML into the memory stream, leaving the
            ' stream's position at its end.
            Serializer.Serialize(ms, Me)

            ' The rewind is required: without it ReadToEnd would start at the end and return an
            ' empty string.
            ms.Seek(0, SeekOrigin.Begin)

            sr = New StreamReader(ms)
            Return sr.ReadToEnd()

        Finally

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

            If Not ms Is Nothing Then
                ms.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an PanelSize object
    ''' </summary>
    ''' <param name="xml">string containing valid XML</param>
    ''' <param name="obj">Output PanelSize object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>True if this load was successful</returns>
    Public Overloads Shared Function Deserialize(ByVal xml As String, ByRef obj As PanelSize, ByRef exception As Exception) As Boolean

        ' Outputs are reset first, so a failed parse leaves obj as Nothing with exception set, and
        ' a success leaves exception as Nothing.
        exception = Nothing
        obj = Nothing

        Try
            obj = Deserialize(xml)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Same as the three-argument overload, but it discards the exception and reports failure only
    ''' as False.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal xml As String, ByRef obj As PanelSize) As Boolean

        Dim exception As Exception = Nothing
        Return Deserialize(xml, obj, exception)

    End Function

    Public Overloads Shared Function Deserialize(ByVal xml As String) As PanelSize

        Dim sr As StringReader = Nothing

        Try

            sr = New StringReader(xml)
            ' A null xml makes StringReader throw. Malformed XML or a different root element makes
            ' XmlSerializer throw InvalidOperationException, which the Boolean overloads catch.
            Return CType(Serializer.Deserialize(XmlReader.Create(sr)), PanelSize)

        Finally

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Saves current PanelSize object to an XML document
    ''' </summary>
    ''' <param name="fileName">name of output xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if successful</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Serialize runs before the file is opened, so a serialization error leaves any existing file
    ''' untouched. CreateText then creates or truncates the file, and WriteLine adds a line break
    ''' after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing

        Try

            Dim xml As String = Serialize()

            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(xml)
            sw.Close()

        Finally

            If (Not sw Is Nothing) Then
                sw.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Load a PanelSize object from an XML file
    ''' </summary>
    ''' <param name="fileName">Name of input file</param>
    ''' <param name="obj">output PanelSize object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if successful</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PanelSize, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            obj = LoadFromFile(fileName)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PanelSize) As Boolean

        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)

    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As PanelSize

        Dim fileStream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException when the file is absent. The whole text
            ' is read and the streams are closed before parsing, so the file is not held open
            ' during Deserialize.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fileStream)
            Dim xml As String = sr.ReadToEnd()

            sr.Close()
            fileStream.Close()

            Return Deserialize(xml)

        Finally

            If (fileStream IsNot Nothing) Then
                fileStream.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try

    End Function

#End Region


End Class
End Namespace
