' Stand-in for the RTF library Itenso.Rtf: the parsed tree (IRtfGroup) and the parser that builds it from RTF text.
Imports System.Text
Imports Itenso.Rtf.Support

Namespace Itenso.Rtf

    ''' <summary>A {...} group: its items are text (String), control words (RtfTag) and nested groups.</summary>
    Public Interface IRtfGroup
        ''' <summary>
        ''' In this stub, Contents holds plain Strings, RtfTag objects and nested groups in a
        ''' List(Of Object); in Itenso.Rtf, a group's Contents is an IRtfElementCollection of
        ''' IRtfText, IRtfTag and IRtfGroup elements.
        ''' </summary>
        ReadOnly Property Contents As List(Of Object)
    End Interface

End Namespace

Namespace Itenso.Rtf.Support

    ''' <summary>A control word (\name or \nameN) or control symbol (\* , \'hh with Name "'" and the byte as Value).</summary>
    Public Class RtfTag
        Public Name As String
        Public Value As Integer
        Public Sub New(ByVal name As String, ByVal value As Integer)
            Me.Name = name : Me.Value = value
        End Sub
    End Class

End Namespace

Namespace Itenso.Rtf.Parser

    Public Class RtfGroup
        Implements IRtfGroup
        Public ReadOnly Property Contents As New List(Of Object) Implements IRtfGroup.Contents
    End Class

    Public NotInheritable Class RtfParserTool

        ''' <summary>Parses RTF text into a tree of groups; the document's {\rtf ...} group is returned.</summary>
        Public Shared Function Parse(ByVal rtf As String) As IRtfGroup
            If Not rtf.TrimStart().StartsWith("{\rtf") Then Throw New FormatException("Not an RTF document.")
            Dim root As New RtfGroup, current As RtfGroup = root
            Dim parents As New Stack(Of RtfGroup), text As New StringBuilder
            Dim i As Integer = 0
            Do While i < rtf.Length
                Dim c As Char = rtf(i)
                i += 1
                If c = "{"c OrElse c = "}"c OrElse (c = "\"c AndAlso i < rtf.Length AndAlso Not "\{}".Contains(rtf(i))) Then
                    If text.Length > 0 Then current.Contents.Add(text.ToString()) : text.Clear()
                End If
                Select Case c
                    Case "{"c
                        Dim g As New RtfGroup
                        current.Contents.Add(g)
                        parents.Push(current)
                        current = g
                    Case "}"c
                        If parents.Count = 0 Then Throw New FormatException("Unbalanced RTF groups.")
                        current = parents.Pop()
                    Case "\"c
                        If i >= rtf.Length Then Exit Do
                        Dim s As Char = rtf(i)
                        If Char.IsLetter(s) Then
                            Dim start As Integer = i
                            Do While i < rtf.Length AndAlso Char.IsLetter(rtf(i)) : i += 1 : Loop
                            Dim name As String = rtf.Substring(start, i - start)
                            start = i
                            If i < rtf.Length AndAlso rtf(i) = "-"c Then i += 1
                            Do While i < rtf.Length AndAlso Char.IsDigit(rtf(i)) : i += 1 : Loop
                            Dim value As Integer = 0
                            If i > start Then Integer.TryParse(rtf.Substring(start, i - start), value)
                            If i < rtf.Length AndAlso rtf(i) = " "c Then i += 1
                            current.Contents.Add(New RtfTag(name, value))
                        ElseIf s = "'"c Then
                            current.Contents.Add(New RtfTag("'", Convert.ToInt32(rtf.Substring(i + 1, 2), 16)))
                            i += 3
                        ElseIf "\{}".Contains(s) Then
                            text.Append(s)
                            i += 1
                        Else
                            current.Contents.Add(New RtfTag(If(s = vbCr OrElse s = vbLf, "par", CStr(s)), 0))
                            i += 1
                        End If
                    Case vbCr, vbLf
                    Case Else
                        text.Append(c)
                End Select
            Loop
            If parents.Count > 0 Then Throw New FormatException("Unbalanced RTF groups.")
            Return root.Contents.OfType(Of IRtfGroup)().First()
        End Function

    End Class

End Namespace
