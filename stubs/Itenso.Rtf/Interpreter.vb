' Stand-in for the RTF library Itenso.Rtf: the interpreter that walks the parsed tree and the plain-text converter it fills.
Imports System.Text
Imports Itenso.Rtf.Converter.Text
Imports Itenso.Rtf.Support

Namespace Itenso.Rtf.Interpreter

    Public NotInheritable Class RtfInterpreterTool
        ' Destinations whose text is not part of the document's text (besides every {\* ...} group).
        Private Shared ReadOnly Skipped As New HashSet(Of String) From {
            "fonttbl", "colortbl", "stylesheet", "info", "pict", "object", "header", "headerl", "headerr",
            "footer", "footerl", "footerr", "footnote", "listtable", "listoverridetable", "fldinst", "themedata"}
        Private ReadOnly converter As RtfTextConverter
        Private ReadOnly bytes As New List(Of Byte)
        Private codePage As Encoding = Encoding.GetEncoding(1252)

        Private Sub New(ByVal converter As RtfTextConverter)
            Me.converter = converter
        End Sub

        ''' <summary>Writes the document's text to the converter: \'hh bytes decoded by \ansicpg, \uN with its fallback skipped.</summary>
        Public Shared Sub Interpret(ByVal rtfGroup As IRtfGroup, ByVal converter As RtfTextConverter)
            ' Only one RtfTextConverter is filled here; Itenso's Interpret takes any number of
            ' interpreter listeners, and the text converter is one kind of listener.
            Dim run As New RtfInterpreterTool(converter)
            run.Walk(rtfGroup, 1)
            run.Flush()
        End Sub

        Private Sub Walk(ByVal group As IRtfGroup, ByVal uc As Integer)
            Dim skip As Integer = 0
            For Each item As Object In group.Contents
                Dim tag As RtfTag = TryCast(item, RtfTag)
                If TypeOf item Is String Then
                    Dim n As Integer = Math.Min(skip, CStr(item).Length)
                    skip -= n
                    Write(CStr(item).Substring(n))
                ElseIf tag Is Nothing Then
                    Dim g As IRtfGroup = DirectCast(item, IRtfGroup)
                    Dim first As RtfTag = TryCast(g.Contents.FirstOrDefault(), RtfTag)
                    If first Is Nothing OrElse Not (first.Name = "*" OrElse Skipped.Contains(first.Name)) Then Walk(g, uc)
                ElseIf skip > 0 Then
                    skip -= 1
                ElseIf tag.Name = "'" Then
                    bytes.Add(CByte(tag.Value))
                Else
                    Select Case tag.Name
                        Case "par", "line" : Write(vbCrLf)
                        Case "tab" : Write(vbTab)
                        Case "ansicpg" : codePage = Encoding.GetEncoding(tag.Value)
                        Case "uc" : uc = tag.Value
                        Case "u"
                            Write(ChrW(tag.Value And &HFFFF))
                            skip = uc
                    End Select
                End If
            Next
        End Sub

        ' Consecutive \'hh bytes form one run, so that a multi-byte character is decoded whole.
        Private Sub Write(ByVal text As String)
            Flush()
            converter.Append(text)
        End Sub

        Private Sub Flush()
            If bytes.Count = 0 Then Return
            converter.Append(codePage.GetString(bytes.ToArray()))
            bytes.Clear()
        End Sub

    End Class

End Namespace

Namespace Itenso.Rtf.Converter.Text

    Public Class RtfTextConverter
        Private ReadOnly text As New StringBuilder

        Public ReadOnly Property PlainText As String
            Get
                Return text.ToString()
            End Get
        End Property

        Friend Sub Append(ByVal s As String)
            text.Append(s)
        End Sub
    End Class

End Namespace
