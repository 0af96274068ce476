' Holds one design as an InputData object plus a DesignResult, and converts the whole object graph
' to XML text and back. One XmlSerializer is built on first use and shared by all instances.
' Serialize returns the XML as a string, SaveToFile writes that string to a file, and LoadFromFile
' reads a file whole and passes the text to Deserialize. The Boolean overloads call the throwing
' versions, catch any exception and return it through a ByRef parameter.
Namespace AutoWallLib
Public Class Design

    Public Property Result() As DesignResult
    Public Property InputData() As InputData
    ''' <summary>
    ''' Building an XmlSerializer generates serialization code for Design and every type it
    ''' contains, so the Serializer property creates it once and reuses it.
    ''' </summary>
    Private Shared sSerializer As Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' XmlSerializer calls this parameterless constructor before it reads any elements. Because
    ''' both children are created here, a loaded document that lacks either element still leaves an
    ''' object in place rather than Nothing.
    ''' </summary>
    Public Sub New()
        InputData = New InputData
        Result = New DesignResult
    End Sub

    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = New Xml.Serialization.XmlSerializer(GetType(Design))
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
            ' Serializing leaves the stream position at the end. Without seeking back to the
            ' start, ReadToEnd would return an empty string.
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

    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Design, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared before the attempt, so a failed parse gives the caller Nothing rather than
        ' whatever object it passed in.
        obj = Nothing
        Try
            obj = Deserialize(xml)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Design) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function
    Public Shared Function Deserialize(ByVal xml As String) As Design
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(xml)
            ' The root element must be named Design, or the serializer throws
            ' InvalidOperationException. Nothing fails in the StringReader constructor, and an
            ' empty string has no root element. Both cases therefore surface as exceptions here,
            ' or as False from the wrapping overloads.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), Design)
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
            ' The XML is built before the file is opened, so a serialization failure leaves an
            ' existing file untouched. Once serialization succeeds, CreateText overwrites the
            ' file.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Design, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Design) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As Design
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            ' Both handles are closed before parsing starts, so the file is already released if
            ' Deserialize throws on malformed content.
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
