' Extends External with serialization members of its own, so an instance can be saved and loaded
' as the derived type. The private shared XmlSerializer is built for DesignResultExternal. It
' writes the public properties inherited from External under a root element named
' DesignResultExternal. Serialize, SaveToFile, Deserialize and LoadFromFile chain as in Design,
' and the Boolean overloads wrap the throwing ones.
Namespace AutoWallLib
Public Class DesignResultExternal
    Inherits External

    ''' <summary>
    ''' This field is private to this class, so its cache is kept apart from anything in External.
    ''' Each serializer is tied to the one type it was built for.
    ''' </summary>
    Private Shared sSerializer As Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = New Xml.Serialization.XmlSerializer(GetType(DesignResultExternal))
            End If

            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Overloads hides by signature any Serialize inherited from External with the same parameter
    ''' list. A call through a variable typed as External therefore does not reach this version.
    ''' Overridable then starts a new override chain from here.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
        Dim stream As System.IO.MemoryStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing

        Try
            stream = New System.IO.MemoryStream()
            Serializer.Serialize(stream, Me)
            ' Without this seek the reader would start at the end of what was just written and
            ' return an empty string.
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

    Public Shared Overloads Function Deserialize(ByVal xml As String, ByRef obj As DesignResultExternal, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Reset first, so a False result always comes with Nothing in obj and the exception in the
        ' third argument.
        obj = Nothing
        Try
            obj = Deserialize(xml)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Overloads Function Deserialize(ByVal xml As String, ByRef obj As DesignResultExternal) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function
    Public Shared Overloads Function Deserialize(ByVal xml As String) As DesignResultExternal
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(xml)
            ' A document whose root element is not DesignResultExternal, including one written by
            ' a serializer for another type, makes the serializer throw instead of returning a
            ' partial object.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), DesignResultExternal)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Because of Overloads, this and the throwing SaveToFile are chosen by the declared type of
    ''' the reference, just like Serialize.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means an exception here leaves any existing
            ' file at fileName unchanged.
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

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As DesignResultExternal, ByRef exception As System.Exception) As Boolean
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

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As DesignResultExternal) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As DesignResultExternal
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            ' FileAccess.Read is enough because the file is only read. FileMode.Open throws if the
            ' file is absent.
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
