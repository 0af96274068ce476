' Two plain data classes hold design values and convert themselves to and from XML text or files
' through XmlSerializer. Each class builds one serializer for its own type on first use and keeps
' it in a shared field. Serialize turns the public properties into a string, SaveToFile writes
' that string to disk, and LoadFromFile reads a whole file and passes its text to Deserialize. The
' overloads that take a ByRef exception catch any failure, return False and hand the error back,
' while the one-argument forms let exceptions reach the caller.
Namespace AutoWallLib
''' <summary>
''' Every property is public and read/write, so XmlSerializer writes each one as an element named
''' exactly as declared; an element missing from the input keeps its default of 0 or False.
''' </summary>
Public Class PanelSize
    Public Property no As Integer
    Public Property A() As Double
    Public Property B() As Double
    Public Property C() As Double
    Public Property D() As Double
    Public Property E() As Double
    Public Property L() As Double
    Public Property Panel12() As Boolean
    Public Property Panel34() As Boolean


    ''' <summary>
    ''' Created on first access and then reused from sSerializer, so the cost of building a
    ''' serializer for PanelSize is paid once rather than on each call.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(PanelSize))
            Return sSerializer
        End Get
    End Property
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

#Region "Serialize/Deserialize"
    Public Overridable Function Serialize() As String

        Dim memoryStream As System.IO.MemoryStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing

        Try

            ' Create the MemoryStream to which the XML will be serialized.
            memoryStream = New System.IO.MemoryStream()

            ' Writing the XML leaves the stream position at its end.
            Serializer.Serialize(memoryStream, Me)

            ' Rewinding is required: without it ReadToEnd would start at the end and return an
            ' empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)

            ' Create the StreamReader to read the stream.
            streamReader = New System.IO.StreamReader(memoryStream)

            ' Return the XML as a string.
            Return streamReader.ReadToEnd()

        Finally
            ' Disposing the reader also closes the memory stream, and disposing a MemoryStream a
            ' second time does nothing, so both calls are harmless in either order.
            If Not streamReader Is Nothing Then streamReader.Dispose()
            If Not memoryStream Is Nothing Then memoryStream.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' On success obj receives the instance and exception stays Nothing. On any failure, such as
    ''' malformed XML, a Nothing string or a wrong root element, obj stays Nothing and exception
    ''' holds the error.
    ''' </summary>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As PanelSize, ByRef exception As Exception) As Boolean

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
    ''' Passing Nothing for the ByRef exception discards the error detail, so only the Boolean
    ''' reports failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As PanelSize) As Boolean

        Return Deserialize(xml, obj, Nothing)

    End Function

    ''' <summary>
    ''' Throws on failure. The root element must match this type, so XML produced by
    ''' GridData.Serialize raises an InvalidOperationException here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal xml As String) As PanelSize

        Dim stringReader As System.IO.StringReader = Nothing

        Try
            stringReader = New System.IO.StringReader(xml)
            ' The serializer returns Object, which CType converts back to PanelSize.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), PanelSize)

        Finally
            If Not stringReader Is Nothing Then stringReader.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Calls the Overridable one-argument SaveToFile, so a subclass override of that method is also
    ''' used through this wrapper.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True

        Catch e As Exception
            exception = e
            Return False

        End Try

    End Function

    ''' <summary>
    ''' CreateText overwrites an existing file of the same name, or creates a new one.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)

        Dim streamWriter As System.IO.StreamWriter = Nothing

        Try
            ' Serializing before the file is opened means a serialization error leaves any
            ' existing file untouched.
            Dim xmlString As String = Serialize()

            'Create a FileInfo object to write the file.
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' Open the file to write to.
            streamWriter = fileInfo.CreateText()

            ' Write the XML text.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk. The Dispose in Finally then does nothing on success,
            ' but closes the file if WriteLine threw.
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then streamWriter.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Same contract as the Deserialize wrapper: obj is Nothing and exception is set whenever
    ''' loading or parsing fails, including a missing file.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As PanelSize, ByRef exception As Exception) As Boolean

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

    ''' <summary>
    ''' Error detail is dropped here, so only the Boolean tells whether the load worked.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As PanelSize) As Boolean

        Return LoadFromFile(fileName, obj, Nothing)

    End Function

    ''' <summary>
    ''' FileMode.Open throws if the file does not exist. The trailing newline written by SaveToFile
    ''' is whitespace after the root element, which the parser accepts.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As PanelSize

        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing

        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd()
            ' Closing here releases the file before parsing, so a slow or failing Deserialize does
            ' not keep the file open.
            streamReader.Close()
            fileStream.Close()

            Return Deserialize(xmlString)

        Finally
            ' These Dispose calls cover an exception thrown before the explicit Close calls; after
            ' a normal Close they have no effect.
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()

        End Try

    End Function

#End Region

End Class

''' <summary>
''' Holds Decimal values under their declared names, with b and a kept lowercase. XML element names
''' are case-sensitive, so renaming a property breaks files saved earlier. The members below repeat
''' PanelSize's pattern for this type.
''' </summary>
Public Class GridData
    Public Property GridName() As String
    Public Property T() As Decimal
    Public Property RFd() As Decimal
    Public Property RFcr() As Decimal
    Public Property RFid() As Decimal
    Public Property FACIARFd() As Decimal
    Public Property FACIARFcr() As Decimal
    Public Property FACIABreak() As Decimal
    Public Property FACIAPullout() As Decimal

    Public Property Acs() As Decimal
    Public Property Tpeak() As Decimal
    Public Property Lamdacs() As Decimal
    Public Property Tac() As Decimal
    Public Property b() As Decimal
    Public Property a() As Decimal
    Public Property FrictionAngle() As Decimal
    Public Property Ci() As Decimal
    Public Property CRu0() As Decimal
    Public Property CRs0() As Decimal
    Public Property CRu1() As Decimal
    Public Property CRs1() As Decimal
    Public Property SigmaCRu0() As Decimal
    Public Property SigmaCRs0() As Decimal
    Public Property SigmaCRu1() As Decimal
    Public Property SigmaCRs1() As Decimal

    Public Property qpr() As Decimal
    Public Property qprMax() As Decimal
    Public Property Sigmapr() As Decimal
    Public Property Cpr() As Decimal

    ''' <summary>
    ''' A separate cached serializer is kept for GridData, because each XmlSerializer handles only
    ''' the type it was built for.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(GridData))
            Return sSerializer
        End Get
    End Property
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

#Region "Serialize/Deserialize"
    Public Overridable Function Serialize() As String

        Dim memoryStream As System.IO.MemoryStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing

        Try

            ' Create the MemoryStream to which the XML will be serialized.
            memoryStream = New System.IO.MemoryStream()

            Serializer.Serialize(memoryStream, Me)

            ' Rewinds past the serialized XML so the reader starts at its first character.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)

            ' Create the StreamReader to read the stream.
            streamReader = New System.IO.StreamReader(memoryStream)

            ' Return the XML as a string.
            Return streamReader.ReadToEnd()

        Finally
            If Not streamReader Is Nothing Then streamReader.Dispose()
            If Not memoryStream Is Nothing Then memoryStream.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Returns False and leaves obj as Nothing when the XML is invalid, Nothing, or has a root
    ''' element other than GridData.
    ''' </summary>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As GridData, ByRef exception As Exception) As Boolean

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
    ''' The error detail is discarded, so only the Boolean result reports failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As GridData) As Boolean

        Return Deserialize(xml, obj, Nothing)

    End Function

    Public Shared Function Deserialize(ByVal xml As String) As GridData

        Dim stringReader As System.IO.StringReader = Nothing

        Try
            stringReader = New System.IO.StringReader(xml)
            ' The root element must match this type, so PanelSize XML is rejected with an
            ' exception.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), GridData)

        Finally
            If Not stringReader Is Nothing Then stringReader.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Any exception from serializing, opening or writing is returned through exception instead of
    ''' being thrown.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True

        Catch e As Exception
            exception = e
            Return False

        End Try

    End Function

    Public Overridable Sub SaveToFile(fileName As String)

        Dim streamWriter As System.IO.StreamWriter = Nothing

        Try
            ' Serializing before the file is opened keeps an existing file intact if serialization
            ' throws.
            Dim xmlString As String = Serialize()

            'Create a FileInfo object to write the file.
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' Open the file to write to.
            streamWriter = fileInfo.CreateText()

            ' Write the XML text.
            streamWriter.WriteLine(xmlString)
            ' Flushes and closes the file. The Dispose in Finally only matters if an earlier step
            ' threw.
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then streamWriter.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' A missing file, an unreadable file or bad XML all give False, with obj left as Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As GridData, ByRef exception As Exception) As Boolean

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

    ''' <summary>
    ''' Error detail is dropped here, so only the Boolean tells whether the load worked.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As GridData) As Boolean

        Return LoadFromFile(fileName, obj, Nothing)

    End Function

    ''' <summary>
    ''' Reads the entire file into memory before parsing, so very large files are fully loaded
    ''' first.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As GridData

        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing

        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()

            ' Any parse error propagates to the caller from here.
            Return Deserialize(xmlString)

        Finally
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()

        End Try

    End Function

#End Region

End Class

End Namespace
