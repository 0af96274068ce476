' Stand-in for the Novacode DocX library: images and pictures, handed on to DocumentFormat.OpenXml drawings.
Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports A = DocumentFormat.OpenXml.Drawing
Imports PIC = DocumentFormat.OpenXml.Drawing.Pictures

Namespace Novacode

    ''' <summary>An image file added to a document's package.</summary>
    Public Class Image
        Friend ReadOnly RelId As String
        Friend ReadOnly WidthPx As Integer
        Friend ReadOnly HeightPx As Integer

        Friend Sub New(ByVal doc As DocX, ByVal fileName As String)
            Dim bytes As Byte() = File.ReadAllBytes(fileName)
            Using bmp As New System.Drawing.Bitmap(New MemoryStream(bytes))
                WidthPx = bmp.Width
                HeightPx = bmp.Height
                ' Word takes PNG everywhere; other formats are converted.
                Dim png As New MemoryStream
                bmp.Save(png, System.Drawing.Imaging.ImageFormat.Png)
                png.Position = 0
                Dim part As ImagePart = doc.Doc.MainDocumentPart.AddImagePart(ImagePartType.Png)
                part.FeedData(png)
                RelId = doc.Doc.MainDocumentPart.GetIdOfPart(part)
            End Using
        End Sub

        Public Function CreatePicture() As Picture
            Return New Picture(Me)
        End Function
    End Class

    ''' <summary>A picture of an image, placed inline in a paragraph.</summary>
    Public Class Picture
        Private Shared count As UInteger
        Private ReadOnly img As Image
        Public Property Rotation As Integer
        Friend Width As Integer
        Friend Height As Integer

        Friend Sub New(ByVal image As Image)
            img = image
            Width = image.WidthPx
            Height = image.HeightPx
        End Sub

        ''' <summary>
        ''' The shape argument is ignored in this stub, so the picture always keeps the rectangle
        ''' geometry that MakeDrawing writes, unlike Novacode DocX, which sets the picture's preset
        ''' geometry to the given shape.
        ''' </summary>
        Public Sub SetPictureShape(ByVal shape As BasicShapes)
        End Sub

        Friend Function MakeDrawing() As W.Drawing
            count += 1UI
            Const emuPerPx As Long = 9525
            Dim cx As Long = Width * emuPerPx, cy As Long = Height * emuPerPx
            Return New W.Drawing(
                New DW.Inline(
                    New DW.Extent With {.Cx = cx, .Cy = cy},
                    New DW.DocProperties With {.Id = count, .Name = "Picture " & count},
                    New A.Graphic(
                        New A.GraphicData(
                            New PIC.Picture(
                                New PIC.NonVisualPictureProperties(
                                    New PIC.NonVisualDrawingProperties With {.Id = 0UI, .Name = "image" & count & ".png"},
                                    New PIC.NonVisualPictureDrawingProperties()),
                                New PIC.BlipFill(
                                    New A.Blip With {.Embed = img.RelId},
                                    New A.Stretch(New A.FillRectangle())),
                                New PIC.ShapeProperties(
                                    New A.Transform2D(New A.Offset With {.X = 0L, .Y = 0L}, New A.Extents With {.Cx = cx, .Cy = cy}) With {.Rotation = Rotation * 60000},
                                    New A.PresetGeometry(New A.AdjustValueList()) With {.Preset = A.ShapeTypeValues.Rectangle}))
                        ) With {.Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture"})
                ) With {.DistanceFromTop = 0UI, .DistanceFromBottom = 0UI, .DistanceFromLeft = 0UI, .DistanceFromRight = 0UI})
        End Function
    End Class
End Namespace
