' Stand-in for the Novacode DocX library (Word .docx documents), handed on to DocumentFormat.OpenXml.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

Namespace Novacode

    Public Enum Alignment
        left
        center
        right
        both
    End Enum

    Public Enum TableDesign
        ''' <summary>
        ''' This enum has a single value here, while Novacode's TableDesign lists many built-in
        ''' table styles.
        ''' </summary>
        ColorfulGridAccent2
    End Enum

    Public Enum BasicShapes
        rect
        cube
    End Enum

    Public Enum TableCellBorderType
        Top
        Bottom
        Left
        Right
    End Enum

    Public Enum BorderStyle
        Tcbs_none
        Tcbs_double
    End Enum

    Public Enum BorderSize
        one
        two
        three
        four
    End Enum

    Public Class Border
        Public Tcbs As BorderStyle
        Public Size As BorderSize
        Public Space As Integer
        Public Color As System.Drawing.Color
        Public Sub New(ByVal tcbs As BorderStyle, ByVal size As BorderSize, ByVal space As Integer, ByVal color As System.Drawing.Color)
            Me.Tcbs = tcbs
            Me.Size = size
            Me.Space = space
            Me.Color = color
        End Sub
    End Class

    ''' <summary>A Word document loaded into memory; SaveAs writes it to a file.</summary>
    Public Class DocX
        Implements IDisposable

        Private ReadOnly stream As MemoryStream
        Friend ReadOnly Doc As WordprocessingDocument
        Private ReadOnly path As String

        Private Sub New(ByVal ms As MemoryStream, ByVal fileName As String, ByVal create As Boolean)
            stream = ms
            path = fileName
            If create Then
                Doc = WordprocessingDocument.Create(ms, WordprocessingDocumentType.Document)
                Doc.AddMainDocumentPart().Document = New W.Document(New W.Body())
            Else
                Doc = WordprocessingDocument.Open(ms, True)
            End If
        End Sub

        Public Shared Function Load(ByVal fileName As String) As DocX
            Dim ms As New MemoryStream
            Dim bytes As Byte() = File.ReadAllBytes(fileName)
            ms.Write(bytes, 0, bytes.Length)
            ms.Position = 0
            Return New DocX(ms, fileName, False)
        End Function

        Public Shared Function Create(ByVal fileName As String) As DocX
            Return New DocX(New MemoryStream, fileName, True)
        End Function

        Friend ReadOnly Property Body As W.Body
            Get
                Return Doc.MainDocumentPart.Document.Body
            End Get
        End Property

        ''' <summary>The document's tables (not nested ones), in document order.</summary>
        Public ReadOnly Property Tables As List(Of Table)
            Get
                Return Body.Descendants(Of W.Table)().Where(Function(t) Not t.Ancestors(Of W.Table)().Any()).Select(Function(t) New Table(Me, t)).ToList()
            End Get
        End Property

        ''' <summary>Replaces text in every paragraph of the body.</summary>
        Public Sub ReplaceText(ByVal searchValue As String, ByVal newValue As String)
            ' Only the body's paragraphs are searched; Novacode's DocX.ReplaceText also replaces
            ' text in the headers and footers.
            For Each p As W.Paragraph In Body.Descendants(Of W.Paragraph)().ToList()
                Call New Paragraph(Me, p).ReplaceText(searchValue, newValue)
            Next
        End Sub

        Public Function AddImage(ByVal fileName As String) As Image
            Return New Image(Me, fileName)
        End Function

        Public Function AddHyperlink(ByVal text As String, ByVal uri As Uri) As Hyperlink
            Return New Hyperlink With {.Text = text, .Uri = uri}
        End Function

        Public Function AddTable(ByVal rowCount As Integer, ByVal columnCount As Integer) As Table
            Dim t As New W.Table(New W.TableProperties(New W.TableBorders(New W.TopBorder With {.Val = W.BorderValues.Single}, New W.BottomBorder With {.Val = W.BorderValues.Single}, New W.LeftBorder With {.Val = W.BorderValues.Single}, New W.RightBorder With {.Val = W.BorderValues.Single}, New W.InsideHorizontalBorder With {.Val = W.BorderValues.Single}, New W.InsideVerticalBorder With {.Val = W.BorderValues.Single})))
            For r As Integer = 1 To rowCount
                Dim row As New W.TableRow
                For c As Integer = 1 To columnCount
                    row.Append(New W.TableCell(New W.Paragraph()))
                Next
                t.Append(row)
            Next
            Return New Table(Me, t)
        End Function

        Public Function InsertParagraph() As Paragraph
            Dim p As New W.Paragraph
            Dim sect As W.SectionProperties = Body.Elements(Of W.SectionProperties)().FirstOrDefault()
            If sect IsNot Nothing Then sect.InsertBeforeSelf(p) Else Body.Append(p)
            Return New Paragraph(Me, p)
        End Function

        Public Sub Save()
            SaveAs(path)
        End Sub

        Public Sub SaveAs(ByVal fileName As String)
            Doc.MainDocumentPart.Document.Save()
            Using copy As WordprocessingDocument = CType(Doc.Clone(fileName, False), WordprocessingDocument)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Doc.Dispose()
            stream.Dispose()
        End Sub
    End Class

    Public Class Hyperlink
        Public Text As String
        Public Uri As Uri
    End Class

    Public Class Table
        Private ReadOnly owner As DocX
        Friend ReadOnly Element As W.Table
        ''' <summary>
        ''' Design is only stored and never written to the table's XML; in Novacode, setting it
        ''' applies that table style to the table.
        ''' </summary>
        Public Property Design As TableDesign
        ''' <summary>
        ''' Alignment is only stored and not written to the table's properties; in Novacode, it sets
        ''' the table's justification in the document.
        ''' </summary>
        Public Property Alignment As Alignment

        Friend Sub New(ByVal doc As DocX, ByVal t As W.Table)
            owner = doc
            Element = t
        End Sub

        Public ReadOnly Property Rows As List(Of Row)
            Get
                Return Element.Elements(Of W.TableRow)().Select(Function(r) New Row(owner, r)).ToList()
            End Get
        End Property

        Public Sub Remove()
            Element.Remove()
        End Sub

        ''' <summary>Adds an empty row at the end, shaped like the last row.</summary>
        Public Function InsertRow() As Row
            Dim last As W.TableRow = Element.Elements(Of W.TableRow)().Last()
            Dim row As W.TableRow = CType(last.CloneNode(True), W.TableRow)
            For Each cell As W.TableCell In row.Elements(Of W.TableCell)()
                For Each p As W.Paragraph In cell.Elements(Of W.Paragraph)().ToList()
                    p.RemoveAllChildren(Of W.Run)()
                Next
            Next
            Element.Append(row)
            Return New Row(owner, row)
        End Function

        Public Sub InsertPageBreakAfterSelf()
            Element.InsertAfterSelf(New W.Paragraph(New W.Run(New W.Break With {.Type = W.BreakValues.Page})))
        End Sub
    End Class

    Public Class Row
        Private ReadOnly owner As DocX
        Friend ReadOnly Element As W.TableRow
        Friend Sub New(ByVal doc As DocX, ByVal r As W.TableRow)
            owner = doc
            Element = r
        End Sub
        Public ReadOnly Property Cells As List(Of Cell)
            Get
                Return Element.Elements(Of W.TableCell)().Select(Function(c) New Cell(owner, c)).ToList()
            End Get
        End Property
    End Class

    Public Class Cell
        Private ReadOnly owner As DocX
        Friend ReadOnly Element As W.TableCell
        Friend Sub New(ByVal doc As DocX, ByVal c As W.TableCell)
            owner = doc
            Element = c
        End Sub
        Public ReadOnly Property Paragraphs As List(Of Paragraph)
            Get
                If Not Element.Elements(Of W.Paragraph)().Any() Then Element.Append(New W.Paragraph())
                Return Element.Elements(Of W.Paragraph)().Select(Function(p) New Paragraph(owner, p)).ToList()
            End Get
        End Property

        Public Sub SetBorder(ByVal borderType As TableCellBorderType, ByVal border As Border)
            Dim props As W.TableCellProperties = Element.GetFirstChild(Of W.TableCellProperties)()
            If props Is Nothing Then props = Element.PrependChild(New W.TableCellProperties())
            ' The typed properties keep the schema's order of the elements.
            If props.TableCellBorders Is Nothing Then props.TableCellBorders = New W.TableCellBorders()
            Dim borders As W.TableCellBorders = props.TableCellBorders
            Dim b As W.BorderType
            Select Case borderType
                Case TableCellBorderType.Top : b = New W.TopBorder
                Case TableCellBorderType.Bottom : b = New W.BottomBorder
                Case TableCellBorderType.Left : b = New W.LeftBorder
                Case Else : b = New W.RightBorder
            End Select
            b.Val = If(border.Tcbs = BorderStyle.Tcbs_none, W.BorderValues.Nil, If(border.Tcbs = BorderStyle.Tcbs_double, W.BorderValues.Double, W.BorderValues.Single))
            b.Size = CUInt(4 * (border.Size + 1))
            b.Space = CUInt(border.Space)
            b.Color = String.Format("{0:X2}{1:X2}{2:X2}", border.Color.R, border.Color.G, border.Color.B)
            Select Case borderType
                Case TableCellBorderType.Top : borders.TopBorder = CType(b, W.TopBorder)
                Case TableCellBorderType.Bottom : borders.BottomBorder = CType(b, W.BottomBorder)
                Case TableCellBorderType.Left : borders.LeftBorder = CType(b, W.LeftBorder)
                Case Else : borders.RightBorder = CType(b, W.RightBorder)
            End Select
        End Sub
    End Class

    Public Class Paragraph
        Private ReadOnly owner As DocX
        Friend ReadOnly Element As W.Paragraph
        Private lastRun As W.Run

        Friend Sub New(ByVal doc As DocX, ByVal p As W.Paragraph)
            owner = doc
            Element = p
        End Sub

        Public Property Alignment As Alignment
            Get
                ' The getter gives left whatever was set, unlike Novacode, where it reads back the
                ' paragraph's own alignment.
                Return Alignment.left
            End Get
            Set(ByVal value As Alignment)
                Dim pp As W.ParagraphProperties = Element.GetFirstChild(Of W.ParagraphProperties)()
                If pp Is Nothing Then pp = Element.PrependChild(New W.ParagraphProperties())
                ' Alignment.both falls through to Left here, while Novacode writes justified
                ' (both) alignment for it.
                pp.Justification = New W.Justification With {.Val = If(value = Alignment.center, W.JustificationValues.Center, If(value = Alignment.right, W.JustificationValues.Right, W.JustificationValues.Left))}
            End Set
        End Property

        ''' <summary>The paragraph's text.</summary>
        Friend ReadOnly Property Text As String
            Get
                Return String.Concat(Element.Descendants(Of W.Text)().Select(Function(t) t.Text))
            End Get
        End Property

        ''' <summary>Adds text at the end of the paragraph (trackChanges is not kept).</summary>
        Public Sub InsertText(ByVal value As String, Optional ByVal trackChanges As Boolean = False)
            Append(value)
        End Sub

        Public Function Append(ByVal value As String) As Paragraph
            lastRun = New W.Run(New W.Text(If(value, "")) With {.Space = SpaceProcessingModeValues.Preserve})
            Element.Append(lastRun)
            Return Me
        End Function

        Public Function AppendLine() As Paragraph
            Return AppendLine("")
        End Function

        Public Function AppendLine(ByVal value As String) As Paragraph
            Element.Append(New W.Run(New W.Break()))
            Return Append(value)
        End Function

        Private Function LastRunProperties() As W.RunProperties
            If lastRun Is Nothing Then Append("")
            Dim rp As W.RunProperties = lastRun.GetFirstChild(Of W.RunProperties)()
            If rp Is Nothing Then rp = lastRun.PrependChild(New W.RunProperties())
            Return rp
        End Function

        Public Function Bold() As Paragraph
            LastRunProperties().Append(New W.Bold())
            Return Me
        End Function

        Public Function FontSize(ByVal size As Double) As Paragraph
            LastRunProperties().Append(New W.FontSize With {.Val = CStr(CInt(size * 2))})
            Return Me
        End Function

        Public Function Font(ByVal family As System.Drawing.FontFamily) As Paragraph
            LastRunProperties().Append(New W.RunFonts With {.Ascii = family.Name, .HighAnsi = family.Name, .EastAsia = family.Name})
            Return Me
        End Function

        Public Function AppendHyperlink(ByVal h As Hyperlink) As Paragraph
            Dim rel As HyperlinkRelationship = owner.Doc.MainDocumentPart.AddHyperlinkRelationship(h.Uri, True)
            Element.Append(New W.Hyperlink(New W.Run(New W.Text(h.Text))) With {.Id = rel.Id})
            Return Me
        End Function

        Public Function AppendPicture(ByVal picture As Picture) As Paragraph
            lastRun = New W.Run(picture.MakeDrawing())
            Element.Append(lastRun)
            Return Me
        End Function

        Public Function InsertTableAfterSelf(ByVal t As Table) As Table
            Element.InsertAfterSelf(t.Element)
            Return t
        End Function

        ''' <summary>Replaces text in the paragraph; a match that spans runs leaves the text in the first run.</summary>
        Public Sub ReplaceText(ByVal searchValue As String, ByVal newValue As String)
            If String.IsNullOrEmpty(searchValue) Then Return
            Dim texts As List(Of W.Text) = Element.Descendants(Of W.Text)().ToList()
            Dim all As String = String.Concat(texts.Select(Function(t) t.Text))
            If Not all.Contains(searchValue) Then Return
            ' When one run holds the match, only the first such run is changed, so matches in
            ' later runs stay; Novacode's ReplaceText replaces every occurrence in the paragraph.
            Dim one As W.Text = texts.FirstOrDefault(Function(t) t.Text.Contains(searchValue))
            If one IsNot Nothing Then
                one.Text = one.Text.Replace(searchValue, If(newValue, ""))
                one.Space = SpaceProcessingModeValues.Preserve
            Else
                texts(0).Text = all.Replace(searchValue, If(newValue, ""))
                texts(0).Space = SpaceProcessingModeValues.Preserve
                For i As Integer = 1 To texts.Count - 1
                    texts(i).Text = ""
                Next
            End If
        End Sub
    End Class
End Namespace
