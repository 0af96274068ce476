Imports System.IO
Imports Xunit

Public Class ConvertRTFTests
    ''' <summary>
    ''' Each test instance gets its own new folder under a random name, so files from different
    ''' tests never collide.
    ''' </summary>
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    <Fact>
    Public Sub R1_ConvertsKoreanRtfToText()
        Dim file As String = Path.Combine(folder, "stc.rtf")
        ' The escaped bytes follow the declared code page 949. The expected string is their
        ' decoded text followed by the vbCrLf that \par produces.
        System.IO.File.WriteAllText(file, "{\rtf1\ansi\ansicpg949\deff0{\fonttbl{\f0\fnil\fcharset129 \'b1\'bc\'b8\'b2;}}" & vbCrLf & "\f0 \'c7\'d1\'b1\'db\par}")
        Assert.Equal("한글" & vbCrLf, ConvertRTF.ConvertRTF.RTF2Text(file))
    End Sub

    <Fact>
    Public Sub R1_MissingFileShowsMessageAndGivesNothing()
        Using closer As New DialogAnswer()
            ' A missing file gives Nothing and leaves at least one collected dialog text.
            Assert.Null(ConvertRTF.ConvertRTF.RTF2Text(Path.Combine(folder, "none.rtf")))
            Assert.NotEmpty(closer.Texts)
        End Using
    End Sub
End Class
