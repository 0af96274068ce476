' Groups four lists, of SpreadsSpread1, SpreadsGridStation, SpreadsCuttingStation and
' SpreadsSpread2 items, and saves or restores them as one XML document. The constructor creates
' each list empty. A shared XmlSerializer built for Spreads on first use also handles the four
' item types. The Serialize, SaveToFile, Deserialize and LoadFromFile overloads chain as in
' Design, and the Boolean forms turn exceptions into a False result.
Namespace AutoWallLib
Public Class Spreads

    Private Shared sSerializer As Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' All four lists exist from construction, so items can be added at once. A loaded document
    ''' that lacks one of the list elements still leaves an empty list rather than Nothing.
    ''' </summary>
    Public Sub New()

        Spread2 = New List(Of SpreadsSpread2)
        CuttingStation = New List(Of SpreadsCuttingStation)
        GridStation = New List(Of SpreadsGridStation)
        Spread1 = New List(Of SpreadsSpread1)

    End Sub
    ''' <summary>
    ''' By default, each list is written as an element named after the property, holding one child
    ''' element per item. An empty list is written as an empty element.
    ''' </summary>
    Public Property Spread1() As List(Of SpreadsSpread1)
    Public Property GridStation() As List(Of SpreadsGridStation)
    Public Property CuttingStation() As List(Of SpreadsCuttingStation)
    Public Property Spread2() As List(Of SpreadsSpread2)
    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                ' Building this serializer also reflects over all four item types. If one of them
                ' has a member XmlSerializer cannot handle, the first Serialize or Deserialize
                ' call fails with InvalidOperationException.
                sSerializer = New Xml.Serialization.XmlSerializer(GetType(Spreads))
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
            ' Serializing leaves the position at the end of the stream, and this seek is what lets
            ' ReadToEnd see the XML.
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

    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Spreads, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Reset first, so a False result never leaves an older Spreads object in the caller's
        ' variable.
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
    ''' This overload keeps only the True or False result and discards the caught exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Spreads) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function
    Public Shared Function Deserialize(ByVal xml As String) As Spreads
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(xml)
            ' The root element must be Spreads for the cast to be reached. Any other root, or an
            ' empty string, makes the serializer throw.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), Spreads)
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
            ' Serialize runs before the file is created, so an exception there leaves an existing
            ' file unchanged. Otherwise CreateText overwrites the file.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Spreads, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Spreads) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As Spreads
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws if fileName does not exist, and the Finally block then has
            ' nothing to dispose.
            fileStream = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            ' Both handles are closed before Deserialize runs, so a parse failure does not keep
            ' the file open.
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
