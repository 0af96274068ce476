Imports Itenso.Rtf
Imports Itenso.Rtf.Interpreter
Imports Itenso.Rtf.Parser
Imports Itenso.Rtf.Support
Imports Itenso.Rtf.Converter
Imports Itenso.Rtf.Converter.Text
Public Class ConvertRTF
    Public Shared Function RTF2Text(ByVal sRTFfilename As String) As String
        Try
            ' get the source file path
            Dim sourceFilePath As String = sRTFfilename

            ' read the source file
            Dim sourceRtf As String = My.Computer.FileSystem.ReadAllText(sourceFilePath)

            ' parse the source
            Dim rtfParser As IRtfGroup = RtfParserTool.Parse(sourceRtf)

            ' convert the RTF tree to plain text
            Dim rtfTextConverter As New RtfTextConverter()
            ' The interpreter fills the converter, so PlainText is read only after this call.
            RtfInterpreterTool.Interpret(rtfParser, rtfTextConverter)

            ' return the RTF as text
            RTF2Text = rtfTextConverter.PlainText

        Catch ex As Exception
            ' Any read, parse or interpret failure ends up here; the message is shown and the
            ' function returns Nothing, since the result is only assigned after conversion
            ' succeeds.
            MsgBox(ex.Message)

        End Try

    End Function

End Class
