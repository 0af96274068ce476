' Holds a grid product record (a GridType string plus six string slots, name1 to name6) and
' converts it to and from XML text or files through XmlSerializer. A single serializer, created
' lazily and cached in a shared field, serves every instance. Writing runs SaveToFile → Serialize
' → file, and reading runs LoadFromFile → read all text → Deserialize(xml). The overloads
' returning Boolean call the throwing versions and turn any exception into False plus a ByRef
' exception value; the two-argument forms drop that exception.
Imports System.Management
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


Namespace AutoWallSet
Public Class GridProduct
    Public Property GridType() As String
    Public Property name1() As String
    Public Property name2() As String
    Public Property name3() As String
    Public Property name4() As String
    Public Property name5() As String
    Public Property name6() As String

#Region "=========================[ Serialize Utilities ]"


    ''' <summary>
    ''' Shared by all GridProduct calls and filled on the first access of Serializer, so the costly
    ''' XmlSerializer construction for this type happens once.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer

        Get
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializer(GetType(GridProduct))
            End If
            Return sSerializer
        End Get

    End Property

    ''' <summary>
    ''' Serializes current GridProduct object into an XML string
    ''' </summary>
    ''' <returns>string containing valid XML</returns>
    Public Overridable Function Serialize() As String

        Dim ms As MemoryStream = Nothing
        Dim sr As StreamReader = Nothing

        Try

            ms = New MemoryStream
            ' XmlSerializer writes the XML for the public read/write properties into the stream;
            ' string properties left as Nothing are omitted from the output.
            Serializer.Serialize(ms, Me)

            ' Moves back to the start so the reader sees the bytes just written; skipping this
            ' yields an empty string.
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
    ''' Deserializes workflow markup into an GridProduct object
    ''' </summary>
    ''' <param name="xml">string containing valid XML</param>
    ''' <param name="obj">Output GridProduct object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>True if this load was successful</returns>
    Public Overloads Shared Function Deserialize(ByVal xml As String, ByRef obj As GridProduct, ByRef exception As Exception) As Boolean

        ' Both outputs are cleared before the attempt, so on failure obj is Nothing and on success
        ' exception is Nothing.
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

    Public Overloads Shared Function Deserialize(ByVal xml As String, ByRef obj As GridProduct) As Boolean

        Dim exception As Exception = Nothing
        Return Deserialize(xml, obj, exception)

    End Function

    Public Overloads Shared Function Deserialize(ByVal xml As String) As GridProduct

        Dim sr As StringReader = Nothing

        Try

            sr = New StringReader(xml)
            ' XmlReader reads the text from the StringReader. A null string throws at
            ' StringReader, and bad XML or a wrong root element makes Deserialize throw
            ' InvalidOperationException.
            Return CType(Serializer.Deserialize(XmlReader.Create(sr)), GridProduct)

        Finally

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Saves current GridProduct object to an XML document
    ''' </summary>
    ''' <param name="fileName">name of output xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if successful</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean

        ' Only the exception output is reset here; it stays Nothing when SaveToFile succeeds.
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

        Dim sw As StreamWriter = Nothing

        Try

            ' The XML is produced before CreateText opens the file, so a serialization failure
            ' never truncates an existing file.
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
    ''' Load a GridProduct object from an XML file
    ''' </summary>
    ''' <param name="fileName">Name of input file</param>
    ''' <param name="obj">output GridProduct object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if successful</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As GridProduct, ByRef exception As Exception) As Boolean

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

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As GridProduct) As Boolean

        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)

    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As GridProduct

        Dim fileStream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opening with FileMode.Open fails with FileNotFoundException for a missing path. The
            ' text is read completely and the file closed before Deserialize parses it.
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
