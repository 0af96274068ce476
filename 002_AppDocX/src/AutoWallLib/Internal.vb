' Holds one flat record of Decimal, Integer and String values and converts it to and from XML with
' its own cached XmlSerializer. The class has no constructor or logic, so each number starts at
' zero and each string at Nothing until it is assigned. Serialize, SaveToFile, Deserialize and
' LoadFromFile chain as in Design. The Boolean overloads catch any exception and return it by
' reference.
Namespace AutoWallLib
Public Class Internal
    ''' <summary>
    ''' Each public property becomes an XML element named exactly as spelled here, case included. On
    ''' reading, unknown elements are ignored and missing ones keep their defaults. Renaming any
    ''' property therefore makes older files load that value as 0 or Nothing without any error.
    ''' </summary>
    Public Property No() As Integer
    ''' <summary>
    ''' XmlSerializer writes Decimal values in invariant culture. A value such as 1.5 is stored as
    ''' 1.5 on every machine, whatever its decimal separator setting.
    ''' </summary>
    Public Property GridH() As Decimal
    Public Property Length() As Decimal
    Public Property GridCoverage() As Decimal
    ''' <summary>
    ''' A string left as Nothing is left out of the XML and comes back as Nothing. An empty string
    ''' is written as an empty element and comes back empty.
    ''' </summary>
    Public Property GridName() As String
    Public Property T0() As Decimal
    Public Property T0Traffic() As Decimal
    Public Property Strength() As Decimal
    ''' <summary>
    ''' The Integer properties are read as whole numbers. An element holding something like 1.5, or
    ''' a value beyond Integer range, makes Deserialize throw rather than round the value.
    ''' </summary>
    Public Property StrengthFS() As Integer
    Public Property StrengthTraffic() As Decimal
    Public Property StrengthTrafficFS() As Integer
    Public Property Pullout() As Decimal
    Public Property PulloutFs() As Integer
    Public Property PulloutTraffic() As Decimal
    Public Property PulloutTrafficFs() As Integer
    Public Property TmaxStrength() As Decimal
    Public Property TmaxPullout() As Decimal
    Public Property TmaxTrafficStrength() As Decimal
    Public Property TmaxTrafficPullout() As Decimal
    Public Property sliding() As Decimal
    Public Property slidingFs() As Integer
    Public Property Eccntricity() As Decimal
    Public Property EccntricityFS() As Integer
    Public Property Tmax() As Decimal
    Public Property TmaxLive() As Decimal
    Public Property Tmd() As Decimal
    Public Property Tac() As Decimal
    Public Property Le() As Decimal
    Public Property La() As Decimal
    Public Property Td() As Decimal
    Public Property GridNo() As Integer
    Public Property Z() As Decimal
    Public Property CRu() As Decimal
    Public Property CRs() As Decimal
    Public Property Rfgn() As Decimal
    Public Property Tultconn() As Decimal
    Public Property FSsln() As Decimal
    Public Property Pa1() As Decimal
    Public Property ConnTa() As String
    Public Property ConnFg() As String
    Public Property TcBreak() As Decimal
    Public Property Tcpullout() As Decimal
    Public Property cnnBreak() As Decimal
    Public Property cnnBreakFS() As Integer
    Public Property cnnPullout() As Decimal
    Public Property cnnPulloutFs() As Integer
    Public Property cnnBreakTraffic() As Decimal
    Public Property cnnBreakTrafficFS() As Integer
    Public Property cnnPulloutTraffic() As Decimal
    Public Property cnnPulloutTrafficFs() As Integer
    Public Property cnnStrength() As Decimal
    Public Property cnnStrengthFs() As Integer
    Public Property cnnStrengthTraffic() As Decimal
    Public Property cnnStrengthTrafficFs() As Integer
    ''' <summary>
    ''' This is read and written like any other Integer, with no check on its range.
    ''' </summary>
    Public Property SafeResult() As Integer
    Public Property PulloutRs() As Decimal

    ''' <summary>
    ''' This serializer is used only when an Internal is saved or loaded on its own. The Internal
    ''' lists inside DesignResult are written by DesignResult's or Design's serializer.
    ''' </summary>
    Private Shared sSerializer As Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = New Xml.Serialization.XmlSerializer(GetType(Internal))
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
            ' The serializer leaves the position at the end of the stream. Seeking back to the
            ' start is what makes ReadToEnd return the XML rather than an empty string.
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

    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Internal, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared before parsing, so the caller can test obj for Nothing as well as the return
        ' value.
        obj = Nothing
        Try
            obj = Deserialize(xml)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function Deserialize(ByVal xml As String, ByRef obj As Internal) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(xml, obj, exception)
    End Function
    Public Shared Function Deserialize(ByVal xml As String) As Internal
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(xml)
            ' The root element must be Internal. XML written for another type, malformed text or
            ' an empty string all make the serializer throw, and the cast is never reached.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), Internal)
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
            ' The XML is complete before the file is touched, so a failure while serializing
            ' leaves any existing file intact. CreateText then replaces the file's contents.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Internal, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Internal) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As Internal
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            ' Opened read-only with FileMode.Open, so a missing file throws instead of being
            ' created.
            fileStream = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            ' The file is closed before parsing, so it is not held open if Deserialize throws. The
            ' Finally block covers failures during the read itself.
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
