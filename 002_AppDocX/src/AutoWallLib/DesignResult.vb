' Groups two lists of Internal records, one plain and one under the Seismic names, and two
' external objects, then serializes them as one XML document. Serialize writes to memory through a
' shared XmlSerializer that is created on first use. SaveToFile writes that text to disk, and
' LoadFromFile reads a file and passes the text to Deserialize. When a Design is saved, Design's
' serializer writes this object as a nested element and does not call these methods. The members
' here serve only to save or load a DesignResult on its own.
Namespace AutoWallLib
Public Class DesignResult
    ''' <summary>
    ''' The element names in the XML are the property names as spelled here. If a property is
    ''' renamed, older files still load, but that property keeps the value the constructor gave it.
    ''' </summary>
    Public Property Internal() As List(Of Internal)
    Public Property External() As DesignResultExternal

    Public Property SeismicInternal() As List(Of Internal)
    Public Property SeismicExternal() As External
    Private Shared sSerializer As Xml.Serialization.XmlSerializer


    ''' <summary>
    ''' Every list and object is created up front, so results can be added straight away. Any of
    ''' these elements missing from loaded XML leaves the empty instance from here in place rather
    ''' than Nothing.
    ''' </summary>
    Public Sub New()
        SeismicExternal = New External
        SeismicInternal = New List(Of Internal)
        External = New DesignResultExternal
        Internal = New List(Of Internal)
    End Sub

    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                ' This serializer is built for DesignResult as the root, so it cannot read a whole
                ' Design document.
                sSerializer = New Xml.Serialization.XmlSerializer(GetType(DesignResult))
            End If

            Return sSerializer
        End Get
    End Property

    Public Overridable Function Serialize() As String
        Dim stream As System.IO.MemoryStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing

        Try
            stream = New System.IO.MemoryStream()
            Serializer.Serialize(stream, Me)
            ' The serializer leaves the position at the end of the stream. Rewinding is what lets
            ' ReadToEnd return the XML.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(stream)
            Return streamReader.ReadToEnd()
        Finally
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If

            If stream IsNot Nothing Then
                stream.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As DesignResult, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Set to Nothing first, so after a False return the caller never holds a half-read or
        ' stale object.
        obj = Nothing
        Try
            obj = Deserialize(xml)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The caught exception is dropped here, and only True or False reaches the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As DesignResult) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function
    Public Shared Function Deserialize(ByVal xml As String) As DesignResult
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(xml)
            ' The cast succeeds only if the root element is DesignResult. Any other root,
            ' malformed XML or an empty string makes the serializer throw.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), DesignResult)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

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
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' Serialize runs before CreateText, so a failure there leaves an existing file as it
            ' was.
            Dim xmlString As String = Serialize()
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As DesignResult, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As DesignResult) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As DesignResult
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws if the file does not exist. It never creates an empty one.
            fileStream = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            Return Deserialize(xmlString)
        Finally
            If fileStream IsNot Nothing Then
                fileStream.Dispose()
            End If

            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
        End Try
    End Function

End Class
End Namespace
