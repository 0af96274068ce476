' Defines an XML-persisted object model for a wall project: a root AutoWallXML holding nested
' settings objects, a list of Design entries and a few scalar values, plus Brick and the BrickSize
' type it uses twice. Each class repeats the same persistence pattern around a per-type cached
' XmlSerializer. The exception-capturing overloads wrap the throwing ones, LoadFromFile reads the
' whole file and hands the text to Deserialize, and SaveToFile calls Serialize before it opens the
' file. XmlSerializer builds the XML layout from public read/write property names and types, so
' renaming or retyping a property changes the file format.
Imports System.Xml.Serialization
Imports System.IO


Namespace AutoWallLib
    ''' <summary>
    ''' Root of the saved document; XmlSerializer names the root element after this class, so an
    ''' instance serializes as an AutoWallXML element containing one child element per public
    ''' property.
    ''' </summary>
    Public Class AutoWallXML
        ''' <summary>
        ''' XmlSerializer ignores private fields, so the fields here only back the public
        ''' properties; the properties, not these names, decide what appears in the XML.
        ''' </summary>
        Private brickField As Brick
        Private embededField As Embeded
        Private conWallField As ConWall
        Private gridProductField As GridProduct
        Private fontSizeField As FontSize
        Private scaleField As Scale
        Private profileField As Profile
        Private sectionField As Section
        Private spreadsField As Spreads
        Private designsField As List(Of Design)
        Private panelField As AutoWallXMLPanel
        ''' <summary>
        ''' Held separately from Brick.FaciaType; nothing in this code copies one value to the
        ''' other, so they can differ in a saved file.
        ''' </summary>
        Private faciaTypeField As Integer
        Private commentField As String
        ''' <summary>
        ''' Never assigned by the constructor, so a new instance keeps DateTime.MinValue here and
        ''' serializes that value unless a caller sets it.
        ''' </summary>
        Private timeField As DateTime
        Private versionField As String

        ''' <summary>
        ''' Creates every nested object and an empty Designs list so callers can write through
        ''' properties such as Brick.standard.Width without null checks. XmlSerializer also calls
        ''' this constructor when loading, so any element missing from the file keeps these defaults
        ''' rather than becoming Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            panelField = New AutoWallXMLPanel()
            designsField = New List(Of Design)()
            spreadsField = New Spreads()
            sectionField = New Section()
            profileField = New Profile()
            scaleField = New Scale()
            fontSizeField = New FontSize()
            gridProductField = New GridProduct()
            conWallField = New ConWall()
            embededField = New Embeded()
            brickField = New Brick()
        End Sub

        Public Property Brick() As Brick
            Get
                Return brickField
            End Get
            Set(ByVal value As Brick)
                brickField = value
            End Set
        End Property

        Public Property Embeded() As Embeded
            Get
                Return embededField
            End Get
            Set(ByVal value As Embeded)
                embededField = value
            End Set
        End Property

        Public Property ConWall() As ConWall
            Get
                Return conWallField
            End Get
            Set(ByVal value As ConWall)
                conWallField = value
            End Set
        End Property

        Public Property GridProduct() As GridProduct
            Get
                Return gridProductField
            End Get
            Set(ByVal value As GridProduct)
                gridProductField = value
            End Set
        End Property

        Public Property FontSize() As FontSize
            Get
                Return fontSizeField
            End Get
            Set(ByVal value As FontSize)
                fontSizeField = value
            End Set
        End Property

        Public Property Scale() As Scale
            Get
                Return scaleField
            End Get
            Set(ByVal value As Scale)
                scaleField = value
            End Set
        End Property

        Public Property Profile() As Profile
            Get
                Return profileField
            End Get
            Set(ByVal value As Profile)
                profileField = value
            End Set
        End Property

        Public Property Section() As Section
            Get
                Return sectionField
            End Get
            Set(ByVal value As Section)
                sectionField = value
            End Set
        End Property

        Public Property Spreads() As Spreads
            Get
                Return spreadsField
            End Get
            Set(ByVal value As Spreads)
                spreadsField = value
            End Set
        End Property

        Public Property Designs() As List(Of Design)
            Get
                Return designsField
            End Get
            Set(ByVal value As List(Of Design))
                designsField = value
            End Set
        End Property

        Public Property Panel() As AutoWallXMLPanel
            Get
                Return panelField
            End Get
            Set(ByVal value As AutoWallXMLPanel)
                panelField = value
            End Set
        End Property

        Public Property FaciaType() As Integer
            Get
                Return faciaTypeField
            End Get
            Set(ByVal value As Integer)
                faciaTypeField = value
            End Set
        End Property
        ''' <summary>
        ''' The lower-case names comment, time and version are used as the XML element names exactly
        ''' as written; changing their case would stop older files from loading into them.
        ''' </summary>
        Public Property comment() As String
            Get
                Return commentField
            End Get
            Set(ByVal value As String)
                commentField = value
            End Set
        End Property
        Public Property time() As DateTime
            Get
                Return timeField
            End Get
            Set(ByVal value As DateTime)
                timeField = value
            End Set
        End Property
        Public Property version() As String
            Get
                Return versionField
            End Get
            Set(ByVal value As String)
                versionField = value
            End Set
        End Property
        ''' <summary>
        ''' Horizontal spacing of strip reinforcement (m), read back as the project's spacing.
        ''' </summary>
        Public Property HorSpace() As Double
        ''' <summary>
        ''' Shared by all instances of this class, so the costly XmlSerializer construction happens
        ''' at most once per type, not on every save or load.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        ''' <summary>
        ''' Creates the serializer on first use. Two threads hitting the first call together may
        ''' each build one; either serializer produces the same output.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializer(GetType(AutoWallXML))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes this object and its whole nested graph into an in-memory stream, then reads
        ''' that stream back as text to return the XML string.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim memoryStream As MemoryStream = Nothing
            Dim reader As StreamReader = Nothing
            Try
                memoryStream = New MemoryStream()
                Serializer.Serialize(memoryStream, Me)
                ' After Serialize the stream position sits at the end; without rewinding,
                ' ReadToEnd would return an empty string.
                memoryStream.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(memoryStream)
                Return reader.ReadToEnd()
            Finally
                If (Not (reader) Is Nothing) Then
                    ' Disposing the reader also disposes the memory stream it wraps, and a second
                    ' Dispose on a MemoryStream does nothing, so this ordering is harmless.
                    reader.Dispose()
                End If
                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Non-throwing form: clears both out parameters first, so after a failure obj is Nothing
        ''' rather than a stale value, and exception holds the error, for example an
        ''' InvalidOperationException from malformed XML or an ArgumentNullException when xml is
        ''' Nothing.
        ''' </summary>
        Public Shared Function Deserialize(ByVal xml As String, ByRef obj As AutoWallXML, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = AutoWallXML.Deserialize(xml)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Same as the three-argument overload but discards the error, so callers only learn
        ''' success or failure from the Boolean.
        ''' </summary>
        Public Shared Function Deserialize(ByVal xml As String, ByRef obj As AutoWallXML) As Boolean
            Dim exception As Exception = Nothing
            Return AutoWallXML.Deserialize(xml, obj, exception)
        End Function

        ''' <summary>
        ''' Throwing form that the other overloads rely on. It parses through an XmlReader over a
        ''' StringReader, and the cast succeeds because the serializer was built for this exact
        ''' type.
        ''' </summary>
        Public Shared Function Deserialize(ByVal xml As String) As AutoWallXML
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(xml)
                ' XmlSerializer wraps parse problems, such as a wrong root element or an
                ' unreadable value, in an InvalidOperationException that propagates to the caller.
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), AutoWallXML)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Overridable, and it calls the one-argument SaveToFile through virtual dispatch, so a
        ''' subclass that overrides only that overload still gets the exception-capturing behaviour.
        ''' </summary>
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
        ''' Writes the XML to fileName, creating the file or replacing its contents.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                ' Serializing first means a failure here throws before the file is opened, so an
                ' existing file is left untouched.
                Dim xmlString As String = Serialize()
                Dim file As FileInfo = New FileInfo(fileName)
                ' FileInfo.CreateText opens a UTF-8 writer and truncates any existing file; it
                ' throws if the directory does not exist.
                streamWriter = file.CreateText()
                ' WriteLine appends a line break after the closing tag. Deserialize tolerates the
                ' trailing whitespace, so files written here load back.
                streamWriter.WriteLine(xmlString)
                ' Close flushes the text to disk on the normal path. The Dispose in Finally covers
                ' the path where WriteLine throws, and it does nothing if Close already ran.
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Non-throwing load: obj and exception start as Nothing, and any failure, from a missing
        ''' file to bad XML, is returned in exception with a False result.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As AutoWallXML, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = AutoWallXML.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Discards the captured error and reports only success or failure.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As AutoWallXML) As Boolean
            Dim exception As Exception = Nothing
            Return AutoWallXML.LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads the file fully into a string and then parses it, so the file handle is released
        ''' before deserialization starts.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As AutoWallXML
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist; a missing path throws
                ' FileNotFoundException instead of creating an empty file.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd()
                ' Closing the reader and the file explicitly before parsing frees the file for
                ' other writers even if Deserialize then throws. The Finally disposals are repeats
                ' that do nothing after Close.
                sr.Close()
                file.Close()

                ' An empty or non-XML file reaches this point and then fails inside Deserialize,
                ' not during the read.
                Return AutoWallXML.Deserialize(xmlString)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class
    ''' <summary>
    ''' Two BrickSize entries, standard and cap, plus flags. It has its own serializer, so a Brick
    ''' saved alone becomes a Brick root element. That file cannot be loaded by
    ''' AutoWallXML.LoadFromFile, which expects an AutoWallXML root.
    ''' </summary>
    Public Class Brick
        Private standardField As BrickSize
        Private capField As BrickSize
        Private brickRoundField As Boolean
        Private faciaTypeField As Integer

        ''' <summary>
        ''' Creates both BrickSize objects so a new Brick serializes with standard and cap elements,
        ''' and so those elements keep zeroed sizes when a loaded file omits them.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            capField = New BrickSize()
            standardField = New BrickSize()
        End Sub

        Public Property standard() As BrickSize
            Get
                Return standardField
            End Get
            Set(ByVal value As BrickSize)
                standardField = value
            End Set
        End Property
        Public Property cap() As BrickSize
            Get
                Return capField
            End Get
            Set(ByVal value As BrickSize)
                capField = value
            End Set
        End Property
        Public Property BrickRound() As Boolean
            Get
                Return brickRoundField
            End Get
            Set(ByVal value As Boolean)
                brickRoundField = value
            End Set
        End Property
        Public Property FaciaType() As Integer
            Get
                Return faciaTypeField
            End Get
            Set(ByVal value As Integer)
                faciaTypeField = value
            End Set
        End Property
        ''' <summary>
        ''' Cached separately from the AutoWallXML serializer. When a Brick is nested inside
        ''' AutoWallXML, only the root's serializer is used, and this one is built only when Brick
        ''' itself is saved or loaded.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializer(GetType(Brick))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Produces the XML for this Brick alone, including the nested standard and cap sizes, with
        ''' the same rewind-then-read steps as the root class.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim memoryStream As MemoryStream = Nothing
            Dim reader As StreamReader = Nothing
            Try
                memoryStream = New MemoryStream()
                Serializer.Serialize(memoryStream, Me)
                memoryStream.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(memoryStream)
                Return reader.ReadToEnd()
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose()
                End If
                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose()
                End If
            End Try
        End Function

        Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Brick, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Brick.Deserialize(xml)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Brick) As Boolean
            Dim exception As Exception = Nothing
            Return Brick.Deserialize(xml, obj, exception)
        End Function

        ''' <summary>
        ''' Expects Brick as the root element. A Brick fragment cut from a saved AutoWallXML file
        ''' has that root name, so it can be parsed on its own here.
        ''' </summary>
        Public Shared Function Deserialize(ByVal xml As String) As Brick
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(xml)
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), Brick)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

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
        ''' Same ordering as the root SaveToFile: the XML is built before the target file is created
        ''' or truncated.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize()
                Dim file As FileInfo = New FileInfo(fileName)
                streamWriter = file.CreateText()
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Brick, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Brick.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Brick) As Boolean
            Dim exception As Exception = Nothing
            Return Brick.LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Opens the file read-only, reads it all, closes it, and then parses. Failures propagate,
        ''' and the Boolean overloads turn them into a False result.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As Brick
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()

                Return Brick.Deserialize(xmlString)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class
    ''' <summary>
    ''' Four Double dimensions with no explicit constructor, so each starts at 0. A loaded file that
    ''' omits an element leaves that value at 0.
    ''' </summary>
    Public Class BrickSize
        ''' <summary>
        ''' The property names Width, Length, Height and Weight are the element names used in saved
        ''' XML for both standard and cap.
        ''' </summary>
        Private widthField As Double
        Private lengthField As Double
        Private heightField As Double
        Private weightField As Double

        Public Property Width() As Double
            Get
                Return widthField
            End Get
            Set(ByVal value As Double)
                widthField = value
            End Set
        End Property
        Public Property Length() As Double
            Get
                Return lengthField
            End Get
            Set(ByVal value As Double)
                lengthField = value
            End Set
        End Property
        Public Property Height() As Double
            Get
                Return heightField
            End Get
            Set(ByVal value As Double)
                heightField = value
            End Set
        End Property
        Public Property Weight() As Double
            Get
                Return weightField
            End Get
            Set(ByVal value As Double)
                weightField = value
            End Set
        End Property
        ''' <summary>
        ''' A per-type cache like the others. It is used only when a BrickSize is serialized on its
        ''' own, not when one is nested inside Brick or AutoWallXML.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializer(GetType(BrickSize))
                End If
                Return sSerializer
            End Get
        End Property

        Public Overridable Function Serialize() As String
            Dim memoryStream As MemoryStream = Nothing
            Dim reader As StreamReader = Nothing
            Try
                memoryStream = New MemoryStream()
                Serializer.Serialize(memoryStream, Me)
                memoryStream.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(memoryStream)
                Return reader.ReadToEnd()
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose()
                End If
                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose()
                End If
            End Try
        End Function

        Public Shared Function Deserialize(ByVal xml As String, ByRef obj As BrickSize, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = BrickSize.Deserialize(xml)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function Deserialize(ByVal xml As String, ByRef obj As BrickSize) As Boolean
            Dim exception As Exception = Nothing
            Return BrickSize.Deserialize(xml, obj, exception)
        End Function

        Public Shared Function Deserialize(ByVal xml As String) As BrickSize
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(xml)
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), BrickSize)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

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

        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize()
                Dim file As FileInfo = New FileInfo(fileName)
                streamWriter = file.CreateText()
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As BrickSize, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = BrickSize.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As BrickSize) As Boolean
            Dim exception As Exception = Nothing
            Return BrickSize.LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String) As BrickSize
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()

                Return BrickSize.Deserialize(xmlString)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class
End Namespace
