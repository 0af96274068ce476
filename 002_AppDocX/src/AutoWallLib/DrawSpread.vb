' Six plain data classes are declared here, each holding a set of settings as properties and each
' carrying its own copy of the same XmlSerializer plumbing. Data flows from the properties through
' a cached, per-class XmlSerializer into an XML string. From there it goes either back into a new
' instance or out to a file. Loading runs the reverse path, reading the whole file into a string
' before parsing it. Every operation comes in a throwing form plus Boolean wrappers that catch any
' exception and report it through ByRef parameters. The classes do not refer to each other and
' share no state.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Namespace AutoWallLib
''' <summary>
''' Holds six text values and does no parsing or validation. With no serialization attributes,
''' XmlSerializer maps each public property to a child element of the same name under a root element
''' named SpreadsSpread1. When reading, it creates instances through the implicit public
''' parameterless constructor.
''' </summary>
Public Class SpreadsSpread1
    ''' <summary>
    ''' Backing fields start as Nothing. A Nothing value is left out of the serialized XML and comes
    ''' back as Nothing. An empty string is written as an empty element and comes back as an empty
    ''' string, so the two stay distinct across a round trip.
    ''' </summary>
    Private sTAField As String
    Private fhField As String
    Private ghField As String
    Private lField As String
    Private bUJIHField As String
    Private hADANHField As String


    ''' <summary>
    ''' Any string, including Nothing, is stored unchanged. The element name in the XML is exactly
    ''' this property name, so renaming the property changes the file format and stops files already
    ''' saved from loading this value.
    ''' </summary>
    Public Property STA() As String
        Get
            Return Me.sTAField
        End Get
        Set(ByVal value As String)
            Me.sTAField = value
        End Set
    End Property


    Public Property FH() As String
        Get
            Return Me.fhField
        End Get
        Set(ByVal value As String)
            Me.fhField = value
        End Set
    End Property


    Public Property GH() As String
        Get
            Return Me.ghField
        End Get
        Set(ByVal value As String)
            Me.ghField = value
        End Set
    End Property


    Public Property L() As String
        Get
            Return Me.lField
        End Get
        Set(ByVal value As String)
            Me.lField = value
        End Set
    End Property


    Public Property BUJIH() As String
        Get
            Return Me.bUJIHField
        End Get
        Set(ByVal value As String)
            Me.bUJIHField = value
        End Set
    End Property


    Public Property HADANH() As String
        Get
            Return Me.hADANHField
        End Get
        Set(ByVal value As String)
            Me.hADANHField = value
        End Set
    End Property





#Region "Serializer"

    ''' <summary>
    ''' Serializes current SpreadsSpread1 object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Builds the XML text in memory rather than on disk. SaveToFile writes this same string,
        ' so the in-memory form and the file form always share one format.
        Dim this_ As MemoryStream = Nothing

        Dim str As StreamReader = Nothing

        Try
            ' The stream is created inside the Try so that the Finally block can clean up whatever
            ' was created before a failure.
            this_ = New MemoryStream()
            ' Writes the XML declaration and the root element, with one child per property that is
            ' not Nothing. A serializer failure propagates to the caller after the Finally block
            ' has run.
            Serializer.Serialize(this_, Me)
            ' After writing, the position sits at the end of the stream; without rewinding,
            ' ReadToEnd would return an empty string.
            this_.Seek(0, SeekOrigin.Begin)

            ' The reader picks the encoding from any byte order mark and otherwise decodes as
            ' UTF-8.
            str = New StreamReader(this_)
            Return str.ReadToEnd()
        Finally
            ' Disposing the reader also closes the MemoryStream it wraps. The reader is therefore
            ' released first, and the stream check below only matters when no reader exists.
            If Not str Is Nothing Then
                str.Dispose()
            End If

            ' Still needed when the reader was never created, for example when the Serialize call
            ' above threw. Disposing an already closed stream again has no effect.
            If Not this_ Is Nothing Then
                this_.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an SpreadsSpread1 object
    ''' </summary>
    ''' <param name="xml">string workflow markup to deserialize</param>
    ''' <param name="obj">Output SpreadsSpread1 object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As SpreadsSpread1, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared before the attempt. After a failure the caller sees obj as
        ' Nothing instead of a value left over from an earlier call, and after success exception
        ' is Nothing.
        exception = Nothing
        obj = Nothing

        Try
            ' Delegates to the single-argument overload, which throws; this overload only turns
            ' that outcome into a return value.
            obj = SpreadsSpread1.Deserialize(xml)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For callers that only need success or failure: the exception is captured by the wider
    ''' overload and then discarded here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As SpreadsSpread1) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function

    ''' <summary>
    ''' Throwing form that the Boolean overloads wrap. Example: a root SpreadsSpread1 element
    ''' holding only an STA element with text 10 yields an instance whose STA is "10" and whose
    ''' other five properties are Nothing, because missing elements leave fields at their defaults.
    ''' </summary>
    Public Shared Function Deserialize(ByVal xml As String) As SpreadsSpread1
        Dim stringReader As StringReader = Nothing
        Try

            ' A Nothing xml makes this constructor throw before the variable is assigned, so the
            ' Finally block then has nothing to dispose.
            stringReader = New StringReader(xml)

            ' XmlReader.Create uses default settings. The cast cannot fail on type because the
            ' serializer was built for this class, but a root element with any other name makes
            ' Deserialize throw InvalidOperationException. Child elements with unknown names are
            ' skipped rather than rejected.
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), SpreadsSpread1)
        Finally
            If Not stringReader Is Nothing Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Serializes current SpreadsSpread1 object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Cleared up front so that a successful save always reports exception as Nothing.
        exception = Nothing

        Try
            ' Runs the throwing overload. Any failure, whether from serialization or from the file
            ' system, ends in the Catch below with a False result.
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Throwing form of the save: serialize first, then write the text to the named file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try

            ' Serializing before the file is opened means a serialization failure leaves any
            ' existing file untouched rather than truncated.
            Dim xmlString As String = Serialize()
            Dim xmlfile As New FileInfo(fileName)
            ' CreateText creates the file, or overwrites an existing one, and writes UTF-8. A
            ' missing directory or denied access throws at this point.
            streamWriter = xmlfile.CreateText()
            ' WriteLine adds a line break after the XML; this trailing whitespace is accepted when
            ' LoadFromFile parses the text back.
            streamWriter.WriteLine(xmlString)
            ' Close flushes buffered text to disk. If WriteLine throws, Close is skipped and the
            ' Finally block releases the file instead; disposing after a successful Close has no
            ' further effect.
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an SpreadsSpread1 object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output SpreadsSpread1 object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As SpreadsSpread1, ByRef exception As Exception) As Boolean
        ' Clears both outputs so a failed load never leaves a stale object in obj.
        exception = Nothing
        obj = Nothing
        Try
            ' Failures surface from the throwing overload: a missing file, access errors, or XML
            ' that does not match this class.
            obj = SpreadsSpread1.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Success-or-failure form of loading; the exception detail is dropped.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As SpreadsSpread1) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Throwing form of loading: it reads the whole file as text, releases the file, then parses
    ''' the text with Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As SpreadsSpread1
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try
            ' FileMode.Open requires the file to exist and throws FileNotFoundException otherwise.
            ' Read-only access lets files marked read-only load.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is held in memory as one string before any parsing starts.
            Dim xmlString As String = sr.ReadToEnd()
            ' Reader and file are closed before parsing, so the file is not held open while the
            ' XML is deserialized.
            sr.Close()
            file.Close()

            ' Parsing errors propagate exactly as they do from Deserialize, as
            ' InvalidOperationException.
            Return SpreadsSpread1.Deserialize(xmlString)
        Finally

            ' On the normal path both objects are already closed and disposing them again is
            ' harmless. On a failure path, such as ReadToEnd throwing, this is what releases the
            ' file handle.
            If Not file Is Nothing Then
                file.Dispose()
            End If

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Shared field, so each class in this file keeps its own cached serializer. It stays Nothing
    ''' until the Serializer property is first read.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    ''' <summary>
    ''' Creates the serializer on first use and reuses it for every later call. The analysis of the
    ''' class's public members therefore runs once per class instead of on every save or load.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(SpreadsSpread1))
            End If
            Return sSerializer
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Holds a single text value. Its serializer region works like SpreadsSpread1's, but with its own
''' cached serializer and a root element named SpreadsGridStation.
''' </summary>
Public Class SpreadsGridStation
    ''' <summary>
    ''' Nothing until set; while it is Nothing, the serialized XML holds an empty root element with
    ''' no STA child.
    ''' </summary>
    Private sTAField As String


    Public Property STA() As String
        Get
            Return Me.sTAField
        End Get
        Set(ByVal value As String)
            Me.sTAField = value
        End Set
    End Property


#Region "Serializer"

    ''' <summary>
    ''' Serializes current SpreadsGridStation object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim this_ As MemoryStream = Nothing

        Dim str As StreamReader = Nothing

        Try
            this_ = New MemoryStream()
            ' Output is the XML declaration plus a SpreadsGridStation root, with an STA element
            ' inside only when STA is set.
            Serializer.Serialize(this_, Me)
            ' The reader starts at the current position, which is the end after writing, so this
            ' rewind is what makes the text readable.
            this_.Seek(0, SeekOrigin.Begin)

            str = New StreamReader(this_)
            Return str.ReadToEnd()
        Finally
            ' Releasing the reader closes the MemoryStream too; the stream check below covers the
            ' case where no reader was made.
            If Not str Is Nothing Then
                str.Dispose()
            End If

            If Not this_ Is Nothing Then
                this_.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an SpreadsGridStation object
    ''' </summary>
    ''' <param name="xml">string workflow markup to deserialize</param>
    ''' <param name="obj">Output SpreadsGridStation object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As SpreadsGridStation, ByRef exception As System.Exception) As Boolean
        ' Reset before trying, so a False result always comes with obj set to Nothing.
        exception = Nothing
        obj = Nothing

        Try
            ' Text whose root element is not SpreadsGridStation, such as text saved by
            ' SpreadsCuttingStation, throws inside this call and becomes a False result.
            obj = SpreadsGridStation.Deserialize(xml)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Drops the exception and returns True only if the text parsed.
    ''' </summary>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As SpreadsGridStation) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal xml As String) As SpreadsGridStation
        Dim stringReader As StringReader = Nothing
        Try

            ' StringReader only wraps the in-memory text; nothing is read until the XmlReader
            ' pulls from it.
            stringReader = New StringReader(xml)

            ' Example: a root SpreadsGridStation element whose STA element holds 5 gives STA the
            ' string "5", not a number.
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), SpreadsGridStation)
        Finally
            If Not stringReader Is Nothing Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Serializes current SpreadsGridStation object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' On success this stays Nothing; on failure it receives the exception caught below.
        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try

            ' The XML is produced before the file is touched, so a failure here leaves the target
            ' file as it was.
            Dim xmlString As String = Serialize()
            Dim xmlfile As New FileInfo(fileName)
            ' Overwrites any existing file at that path without checking first.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            ' Flushes and closes on success; the Finally block handles the path where WriteLine
            ' threw.
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an SpreadsGridStation object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output SpreadsGridStation object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As SpreadsGridStation, ByRef exception As Exception) As Boolean
        ' Outputs cleared first, so neither carries a value from an earlier call.
        exception = Nothing
        obj = Nothing


        Try
            ' A missing file, denied access, or a mismatched root element all throw inside this
            ' call and become a False result.
            obj = SpreadsGridStation.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As SpreadsGridStation) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As SpreadsGridStation
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try
            ' A missing file raises FileNotFoundException here, which the Boolean overloads report
            ' as False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing before parsing releases the file early; parsing then works only on the
            ' string in memory.
            sr.Close()
            file.Close()

            Return SpreadsGridStation.Deserialize(xmlString)
        Finally

            ' Disposal after the explicit Close calls does nothing more; it matters when an
            ' exception skipped those calls.
            If Not file Is Nothing Then
                file.Dispose()
            End If

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Separate from SpreadsSpread1's field because a Shared field belongs to its own class, so the
    ''' caches never mix.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built only the first time it is needed; later calls return the cached instance.
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(SpreadsGridStation))
            End If
            Return sSerializer
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Same shape as SpreadsGridStation, a single STA text value, but the root element is named
''' SpreadsCuttingStation. XML written by one of these two classes therefore does not load into the
''' other.
''' </summary>
Public Class SpreadsCuttingStation
    ''' <summary>
    ''' Nothing until set; it round-trips as text with no parsing.
    ''' </summary>
    Private sTAField As String

    Public Property STA() As String
        Get
            Return Me.sTAField
        End Get
        Set(ByVal value As String)
            Me.sTAField = value
        End Set
    End Property

#Region "Serializer"

    ''' <summary>
    ''' Serializes current SpreadsCuttingStation object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim this_ As MemoryStream = Nothing

        Dim str As StreamReader = Nothing

        Try
            this_ = New MemoryStream()
            ' Writes a SpreadsCuttingStation root; that name is what Deserialize later requires.
            Serializer.Serialize(this_, Me)
            ' Rewinds so ReadToEnd reads from the first byte written.
            this_.Seek(0, SeekOrigin.Begin)

            str = New StreamReader(this_)
            Return str.ReadToEnd()
        Finally
            If Not str Is Nothing Then
                str.Dispose()
            End If

            If Not this_ Is Nothing Then
                this_.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an SpreadsCuttingStation object
    ''' </summary>
    ''' <param name="xml">string workflow markup to deserialize</param>
    ''' <param name="obj">Output SpreadsCuttingStation object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As SpreadsCuttingStation, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset so callers can rely on obj being Nothing whenever False is
        ' returned.
        exception = Nothing
        obj = Nothing

        Try
            ' Any exception from parsing ends in the Catch below; none escapes this overload.
            obj = SpreadsCuttingStation.Deserialize(xml)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As SpreadsCuttingStation) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal xml As String) As SpreadsCuttingStation
        Dim stringReader As StringReader = Nothing

        Try
            stringReader = New StringReader(xml)
            ' A root element named SpreadsGridStation makes this throw InvalidOperationException,
            ' even though its child STA element would otherwise fit.
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), SpreadsCuttingStation)
        Finally
            If Not stringReader Is Nothing Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Serializes current SpreadsCuttingStation object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            ' Serialization and file errors alike arrive here as exceptions and end as a False
            ' result.
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try

            Dim xmlString As String = Serialize()
            Dim xmlfile As New FileInfo(fileName)
            ' Example: saving with STA set to "3" writes the declaration, the root, one STA
            ' element and then a line break, replacing any earlier file content.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an SpreadsCuttingStation object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output SpreadsCuttingStation object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As SpreadsCuttingStation, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing


        Try
            ' Any load failure is caught below and reported through exception.
            obj = SpreadsCuttingStation.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As SpreadsCuttingStation) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As SpreadsCuttingStation
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try
            ' The file must already exist; shared reads by other processes are not blocked.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Explicit close before parsing so the file handle is not held during deserialization.
            sr.Close()
            file.Close()

            Return SpreadsCuttingStation.Deserialize(xmlString)
        Finally

            If Not file Is Nothing Then
                file.Dispose()
            End If

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Cached serializer for this class only, created lazily by the property below.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(SpreadsCuttingStation))
            End If
            Return sSerializer
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Holds eight text values. Properties such as Top, Bottom and No are stored as strings, so a value
''' like "1.50" is kept exactly as written and nothing checks that it is numeric.
''' </summary>
Public Class SpreadsSpread2
    ''' <summary>
    ''' All fields start as Nothing and are omitted from the XML until set.
    ''' </summary>
    Private noField As String
    Private sTA1Field As String
    Private sTA2Field As String
    Private topField As String
    Private bottomField As String
    Private hField As String
    Private textField As String
    Private typeField As String


    Public Property No() As String
        Get
            Return Me.noField
        End Get
        Set(ByVal value As String)
            Me.noField = value
        End Set
    End Property


    Public Property STA1() As String
        Get
            Return Me.sTA1Field
        End Get
        Set(ByVal value As String)
            Me.sTA1Field = value
        End Set
    End Property


    Public Property STA2() As String
        Get
            Return Me.sTA2Field
        End Get
        Set(ByVal value As String)
            Me.sTA2Field = value
        End Set
    End Property


    Public Property Top() As String
        Get
            Return Me.topField
        End Get
        Set(ByVal value As String)
            Me.topField = value
        End Set
    End Property


    Public Property Bottom() As String
        Get
            Return Me.bottomField
        End Get
        Set(ByVal value As String)
            Me.bottomField = value
        End Set
    End Property


    Public Property H() As String
        Get
            Return Me.hField
        End Get
        Set(ByVal value As String)
            Me.hField = value
        End Set
    End Property


    ''' <summary>
    ''' In the XML this property becomes an ordinary child element named Text, like any other
    ''' property.
    ''' </summary>
    Public Property Text() As String
        Get
            Return Me.textField
        End Get
        Set(ByVal value As String)
            Me.textField = value
        End Set
    End Property


    ''' <summary>
    ''' Type is used here as an ordinary property name; in the XML it becomes an element named Type.
    ''' </summary>
    Public Property Type() As String
        Get
            Return Me.typeField
        End Get
        Set(ByVal value As String)
            Me.typeField = value
        End Set
    End Property


#Region "Serializer"

    ''' <summary>
    ''' Serializes current SpreadsSpread2 object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim this_ As MemoryStream = Nothing

        Dim str As StreamReader = Nothing

        Try
            this_ = New MemoryStream()
            ' Only properties holding a value appear in the output. With just No set to "4", the
            ' root contains a single No element.
            Serializer.Serialize(this_, Me)
            ' Needed before reading because writing left the position at the end of the stream.
            this_.Seek(0, SeekOrigin.Begin)

            str = New StreamReader(this_)
            Return str.ReadToEnd()
        Finally
            If Not str Is Nothing Then
                str.Dispose()
            End If

            If Not this_ Is Nothing Then
                this_.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an SpreadsSpread2 object
    ''' </summary>
    ''' <param name="xml">string workflow markup to deserialize</param>
    ''' <param name="obj">Output SpreadsSpread2 object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As SpreadsSpread2, ByRef exception As System.Exception) As Boolean
        ' Cleared first so a failure cannot leave a half-filled or earlier object in obj.
        exception = Nothing
        obj = Nothing

        Try
            ' Throws for text whose root element is not SpreadsSpread2; the Catch below turns that
            ' into False.
            obj = SpreadsSpread2.Deserialize(xml)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As SpreadsSpread2) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal xml As String) As SpreadsSpread2
        Dim stringReader As StringReader = Nothing
        Try

            stringReader = New StringReader(xml)

            ' Elements may appear in any order in the text. Any of the eight properties missing
            ' from it stays Nothing in the result.
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), SpreadsSpread2)
        Finally
            If Not stringReader Is Nothing Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Serializes current SpreadsSpread2 object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try

            Dim xmlString As String = Serialize()
            Dim xmlfile As New FileInfo(fileName)
            ' Creates or truncates the target file; nothing prevents two saves to the same path
            ' from overwriting each other.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            ' Flushes the text; after this the Finally disposal has nothing left to release.
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an SpreadsSpread2 object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output SpreadsSpread2 object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As SpreadsSpread2, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            ' The throwing overload does the work; this one only converts its outcome.
            obj = SpreadsSpread2.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As SpreadsSpread2) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As SpreadsSpread2
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try
            ' Opening fails with FileNotFoundException when the path does not exist.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            ' Parses text that has already been fully read, so no file handle is open at this
            ' point.
            Return SpreadsSpread2.Deserialize(xmlString)
        Finally

            If Not file Is Nothing Then
                file.Dispose()
            End If

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Cached per class and created on the first save or load of a SpreadsSpread2.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(SpreadsSpread2))
            End If
            Return sSerializer
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Holds thirteen text values. Each is kept as a string, so units, decimal separators and numeric
''' ranges are whatever the caller stored; nothing here parses or checks them.
''' </summary>
Public Class Section
    Private baseTypeField As String
    Private bottomW_AField As String
    Private bugicJopH_BField As String
    Private concW_CField As String
    Private concH_EField As String
    Private slopeField As String
    Private backSoilField As String
    Private inFillSoilField As String
    Private backDistanceField As String
    Private backBrickNumberField As String
    Private backTypeField As String
    Private pipeLineField As String
    Private soilBagUnitPinField As String


    Public Property BaseType() As String
        Get
            Return Me.baseTypeField
        End Get
        Set(ByVal value As String)
            Me.baseTypeField = value
        End Set
    End Property


    Public Property BottomW_A() As String
        Get
            Return Me.bottomW_AField
        End Get
        Set(ByVal value As String)
            Me.bottomW_AField = value
        End Set
    End Property


    Public Property BugicJopH_B() As String
        Get
            Return Me.bugicJopH_BField
        End Get
        Set(ByVal value As String)
            Me.bugicJopH_BField = value
        End Set
    End Property


    Public Property ConcW_C() As String
        Get
            Return Me.concW_CField
        End Get
        Set(ByVal value As String)
            Me.concW_CField = value
        End Set
    End Property


    Public Property ConcH_E() As String
        Get
            Return Me.concH_EField
        End Get
        Set(ByVal value As String)
            Me.concH_EField = value
        End Set
    End Property


    Public Property Slope() As String
        Get
            Return Me.slopeField
        End Get
        Set(ByVal value As String)
            Me.slopeField = value
        End Set
    End Property


    Public Property BackSoil() As String
        Get
            Return Me.backSoilField
        End Get
        Set(ByVal value As String)
            Me.backSoilField = value
        End Set
    End Property


    ''' <summary>
    ''' This property name starts with a lowercase letter, and XML element names are case-sensitive.
    ''' The XML must use inFillSoil exactly; an element spelled InFillSoil is skipped as unknown and
    ''' leaves this value Nothing.
    ''' </summary>
    Public Property inFillSoil() As String
        Get
            Return Me.inFillSoilField
        End Get
        Set(ByVal value As String)
            Me.inFillSoilField = value
        End Set
    End Property


    Public Property BackDistance() As String
        Get
            Return Me.backDistanceField
        End Get
        Set(ByVal value As String)
            Me.backDistanceField = value
        End Set
    End Property


    Public Property BackBrickNumber() As String
        Get
            Return Me.backBrickNumberField
        End Get
        Set(ByVal value As String)
            Me.backBrickNumberField = value
        End Set
    End Property


    Public Property BackType() As String
        Get
            Return Me.backTypeField
        End Get
        Set(ByVal value As String)
            Me.backTypeField = value
        End Set
    End Property


    Public Property PipeLine() As String
        Get
            Return Me.pipeLineField
        End Get
        Set(ByVal value As String)
            Me.pipeLineField = value
        End Set
    End Property


    Public Property SoilBagUnitPin() As String
        Get
            Return Me.soilBagUnitPinField
        End Get
        Set(ByVal value As String)
            Me.soilBagUnitPinField = value
        End Set
    End Property


#Region "Serializer"

    ''' <summary>
    ''' Serializes current Section object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim this_ As MemoryStream = Nothing

        Dim str As StreamReader = Nothing

        Try
            this_ = New MemoryStream()
            ' Emits a Section root with one child element for each of the thirteen properties that
            ' is not Nothing.
            Serializer.Serialize(this_, Me)
            ' Without this rewind the read below would return an empty string.
            this_.Seek(0, SeekOrigin.Begin)

            str = New StreamReader(this_)
            Return str.ReadToEnd()
        Finally
            If Not str Is Nothing Then
                str.Dispose()
            End If

            If Not this_ Is Nothing Then
                this_.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an Section object
    ''' </summary>
    ''' <param name="xml">string workflow markup to deserialize</param>
    ''' <param name="obj">Output Section object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Section, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            ' Throws when the root element is not Section or the text is not well-formed XML; the
            ' Catch below captures it.
            obj = Section.Deserialize(xml)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Section) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal xml As String) As Section
        Dim stringReader As StringReader = Nothing
        Try

            stringReader = New StringReader(xml)

            ' Elements whose names match no property are ignored, so a misspelled element name
            ' silently loses that value instead of failing.
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), Section)
        Finally
            If Not stringReader Is Nothing Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Serializes current Section object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            ' Wraps the throwing save; callers checking the Boolean must read exception for the
            ' cause.
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try

            Dim xmlString As String = Serialize()
            Dim xmlfile As New FileInfo(fileName)
            ' Replaces the file content entirely, so values not set on this instance are not kept
            ' from an earlier file.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an Section object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output Section object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Section, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            ' Wraps the throwing load; on failure obj stays Nothing from the reset above.
            obj = Section.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Section) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As Section
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try
            ' Read-only open of an existing file; a missing file throws FileNotFoundException.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            ' The file text is parsed with the same Deserialize used for strings, so files and
            ' strings share one format.
            Return Section.Deserialize(xmlString)
        Finally

            If Not file Is Nothing Then
                file.Dispose()
            End If

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Cached per class, separate from the other classes' serializers, and built on first use.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(Section))
            End If
            Return sSerializer
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Holds nine text values plus four Boolean flags and one Integer. Unlike the strings, the
''' value-type properties are always written even when never set, so a new Profile serializes as
''' false for each flag and 0 for InstallStandard.
''' </summary>
Public Class Profile
    Private lengthPoint3Field As String
    Private allDrawBrickField As String
    Private doubleBrickField As String
    Private capBrickDrawField As String
    Private capDrawTypeField As String
    Private alignDrawField As String
    Private slopeWallField As String
    Private bootomStairField As String
    Private gridinsertPositionField As String
    ''' <summary>
    ''' Boolean fields default to False. In the XML they appear as lowercase true or false, and
    ''' reading accepts only true, false, 1 or 0, so text such as True makes deserialization fail.
    ''' </summary>
    Private dimTopField As Boolean
    Private dimBtmField As Boolean
    Private circleTopField As Boolean
    Private circleBtmField As Boolean
    ''' <summary>
    ''' Integer field defaulting to 0. Its XML text must be a whole number in Int32 range, so 2
    ''' loads as 2, while 2.5 or an empty element makes deserialization throw.
    ''' </summary>
    Private installStandardField As Integer


    Public Property LengthPoint3() As String
        Get
            Return Me.lengthPoint3Field
        End Get
        Set(ByVal value As String)
            Me.lengthPoint3Field = value
        End Set
    End Property


    Public Property AllDrawBrick() As String
        Get
            Return Me.allDrawBrickField
        End Get
        Set(ByVal value As String)
            Me.allDrawBrickField = value
        End Set
    End Property


    Public Property DoubleBrick() As String
        Get
            Return Me.doubleBrickField
        End Get
        Set(ByVal value As String)
            Me.doubleBrickField = value
        End Set
    End Property


    Public Property CapBrickDraw() As String
        Get
            Return Me.capBrickDrawField
        End Get
        Set(ByVal value As String)
            Me.capBrickDrawField = value
        End Set
    End Property


    Public Property CapDrawType() As String
        Get
            Return Me.capDrawTypeField
        End Get
        Set(ByVal value As String)
            Me.capDrawTypeField = value
        End Set
    End Property


    Public Property AlignDraw() As String
        Get
            Return Me.alignDrawField
        End Get
        Set(ByVal value As String)
            Me.alignDrawField = value
        End Set
    End Property


    Public Property SlopeWall() As String
        Get
            Return Me.slopeWallField
        End Get
        Set(ByVal value As String)
            Me.slopeWallField = value
        End Set
    End Property


    ''' <summary>
    ''' The property name is used as written, so the XML element must be spelled BootomStair for
    ''' this value to load.
    ''' </summary>
    Public Property BootomStair() As String
        Get
            Return Me.bootomStairField
        End Get
        Set(ByVal value As String)
            Me.bootomStairField = value
        End Set
    End Property


    Public Property GridinsertPosition() As String
        Get
            Return Me.gridinsertPositionField
        End Get
        Set(ByVal value As String)
            Me.gridinsertPositionField = value
        End Set
    End Property


    Public Property DimTop() As Boolean
        Get
            Return Me.dimTopField
        End Get
        Set(ByVal value As Boolean)
            Me.dimTopField = value
        End Set
    End Property


    Public Property DimBtm() As Boolean
        Get
            Return Me.dimBtmField
        End Get
        Set(ByVal value As Boolean)
            Me.dimBtmField = value
        End Set
    End Property


    Public Property CircleTop() As Boolean
        Get
            Return Me.circleTopField
        End Get
        Set(ByVal value As Boolean)
            Me.circleTopField = value
        End Set
    End Property


    Public Property CircleBtm() As Boolean
        Get
            Return Me.circleBtmField
        End Get
        Set(ByVal value As Boolean)
            Me.circleBtmField = value
        End Set
    End Property


    Public Property InstallStandard() As Integer
        Get
            Return Me.installStandardField
        End Get
        Set(ByVal value As Integer)
            Me.installStandardField = value
        End Set
    End Property


#Region "Serializer"

    ''' <summary>
    ''' Serializes current Profile object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim this_ As MemoryStream = Nothing

        Dim str As StreamReader = Nothing

        Try
            this_ = New MemoryStream()
            ' Each Boolean and the Integer always produce an element, so they are never omitted
            ' the way Nothing strings are.
            Serializer.Serialize(this_, Me)
            ' Rewinds so the whole serialized text is read back from the start.
            this_.Seek(0, SeekOrigin.Begin)

            str = New StreamReader(this_)
            Return str.ReadToEnd()
        Finally
            If Not str Is Nothing Then
                str.Dispose()
            End If

            If Not this_ Is Nothing Then
                this_.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an Profile object
    ''' </summary>
    ''' <param name="xml">string workflow markup to deserialize</param>
    ''' <param name="obj">Output Profile object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Profile, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            ' Also fails when a Boolean or the Integer element holds text that cannot be
            ' converted, such as True or 2.5.
            obj = Profile.Deserialize(xml)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Profile) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal xml As String) As Profile
        Dim stringReader As StringReader = Nothing
        Try

            stringReader = New StringReader(xml)

            ' A file lacking the InstallStandard element leaves it at 0, and missing flags stay
            ' False. These results cannot be told apart from values explicitly saved that way.
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), Profile)
        Finally
            If Not stringReader Is Nothing Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Serializes current Profile object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            ' Wraps the throwing save, so file-system errors become a False result with the
            ' exception set.
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try

            Dim xmlString As String = Serialize()
            Dim xmlfile As New FileInfo(fileName)
            ' Creates or overwrites the file, writing UTF-8 text.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an Profile object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output Profile object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Profile, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            ' Any failure leaves obj as Nothing, including a conversion error in one of the
            ' value-type elements.
            obj = Profile.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Profile) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As Profile
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try
            ' The file must exist; FileAccess.Read is enough because the file is only read.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            ' Closed before parsing so the file is free while the XML is converted into a Profile.
            file.Close()

            Return Profile.Deserialize(xmlString)
        Finally

            If Not file Is Nothing Then
                file.Dispose()
            End If

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Cached serializer for Profile only, Nothing until first needed.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built once on first use; every later save or load reuses this instance.
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(Profile))
            End If
            Return sSerializer
        End Get
    End Property

#End Region

End Class
End Namespace
