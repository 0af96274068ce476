' Stand-in for the CAD host's display: what the host shows of the drawing. List() describes each entity of
' model space on a line; PngOut() plots model space to a PNG (System.Drawing), fitted to the extents on white.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace StandIn

    Public Class Drawing

        Private Shared Function ModelSpace() As List(Of Entity)
            ' Model space is read here as a plain in-memory list, with no transaction, unlike
            ' AutoCAD, where the entities are opened one by one through a transaction from the
            ' model-space block table record.
            Return Core.Application.DocumentManager.MdiActiveDocument.Database.ModelSpace.Entities.Where(Function(e) Not e.IsErased).ToList()
        End Function

        Private Shared Function N(v As Double) As String
            Return Math.Round(v, 4).ToString("0.####", CultureInfo.InvariantCulture)
        End Function

        Private Shared Function P(v As Point3d) As String
            Return "(" & N(v.X) & "," & N(v.Y) & If(v.Z = 0, "", "," & N(v.Z)) & ")"
        End Function

        ''' <summary>One line per model-space entity: type, layer, key points, text.</summary>
        Public Shared Function List() As String
            Dim lines As New List(Of String)
            For Each e In ModelSpace()
                lines.Add(e.GetType().Name & " layer=" & e.Layer & If(e.ColorIndex = 256, "", " color=" & e.ColorIndex) & " " & Describe(e))
            Next
            Return String.Join(Environment.NewLine, lines)
        End Function

        Private Shared Function Describe(e As Entity) As String
            Select Case True
                Case TypeOf e Is Line
                    Dim l = DirectCast(e, Line) : Return P(l.StartPoint) & " " & P(l.EndPoint)
                Case TypeOf e Is Circle
                    Dim c = DirectCast(e, Circle) : Return "center=" & P(c.Center) & " r=" & N(c.Radius)
                Case TypeOf e Is Arc
                    Dim a = DirectCast(e, Arc) : Return "center=" & P(a.Center) & " r=" & N(a.Radius) & " from " & P(a.StartPoint) & " to " & P(a.EndPoint)
                Case TypeOf e Is Polyline
                    Dim pl = DirectCast(e, Polyline)
                    Return If(pl.Closed, "closed ", "") & String.Join(" ", Enumerable.Range(0, pl.NumberOfVertices).Select(Function(i) P(pl.GetPoint3dAt(i)) & If(pl.GetBulgeAt(i) = 0, "", " bulge=" & N(pl.GetBulgeAt(i)))))
                Case TypeOf e Is Polyline3d
                    Dim pl = DirectCast(e, Polyline3d) : Return If(pl.Closed, "closed ", "") & String.Join(" ", pl.Points.Select(AddressOf P))
                Case TypeOf e Is Ellipse
                    Dim el = DirectCast(e, Ellipse) : Return "center=" & P(el.Center) & " major=" & N(el.MajorAxis.Length) & " ratio=" & N(el.RadiusRatio)
                Case TypeOf e Is Spline
                    Dim sp = DirectCast(e, Spline) : Return "through " & String.Join(" ", sp.FitPoints.Select(AddressOf P))
                Case TypeOf e Is DBText
                    Dim t = DirectCast(e, DBText) : Return "at=" & P(t.Anchor) & " h=" & N(t.Height) & " """ & t.TextString & """"
                Case TypeOf e Is MText
                    Dim t = DirectCast(e, MText) : Return "at=" & P(t.Location) & " h=" & N(t.TextHeight) & " """ & t.Text & """"
                Case TypeOf e Is DBPoint
                    Return P(DirectCast(e, DBPoint).Position)
                Case TypeOf e Is Face
                    Return String.Join(" ", DirectCast(e, Face).Corners.Distinct().Select(AddressOf P))
                Case TypeOf e Is BlockReference
                    Dim b = DirectCast(e, BlockReference)
                    Return "name=" & b.Name & " at=" & P(b.Position) & " scale=" & N(b.ScaleFactors.X) & " rotation=" & N(b.Rotation * 180 / Math.PI) &
                        String.Concat(b.AttributeCollection.Items.Select(Function(a) " " & a.Tag & "=""" & a.TextString & """"))
                Case TypeOf e Is Hatch
                    Dim h = DirectCast(e, Hatch) : Return "pattern=" & h.PatternName & " loops=" & h.NumberOfLoops & " area=" & N(h.Area)
                Case TypeOf e Is Dimension
                    Dim d = DirectCast(e, Dimension) : Return "text=""" & d.ShownText & """ at=" & P(d.TextPosition) & " points " & String.Join(" ", d.DefPoints().Select(AddressOf P))
                Case TypeOf e Is Autodesk.AutoCAD.DatabaseServices.Region
                    Return "area=" & N(DirectCast(e, Autodesk.AutoCAD.DatabaseServices.Region).Area)
                Case TypeOf e Is Solid3d
                    Return DirectCast(e, Solid3d).Description
            End Select
            Return ""
        End Function

        ''' <summary>Plots model space to a PNG: outlines in their colours, texts, fitted to the extents, on white.</summary>
        Public Shared Sub PngOut(path As String)
            Const W = 1600, H = 1200, margin = 40
            Dim ents = ModelSpace()
            Dim all = ents.SelectMany(Function(e) e.Paths()).SelectMany(Function(pts) pts).ToList()
            Using bmp As New Bitmap(W, H), g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.SmoothingMode = SmoothingMode.AntiAlias
                If all.Count > 0 Then
                    Dim minX = all.Min(Function(q) q.X), maxX = all.Max(Function(q) q.X), minY = all.Min(Function(q) q.Y), maxY = all.Max(Function(q) q.Y)
                    Dim scale = Math.Min((W - 2 * margin) / Math.Max(maxX - minX, 0.000001), (H - 2 * margin) / Math.Max(maxY - minY, 0.000001))
                    Dim ox = margin + ((W - 2 * margin) - (maxX - minX) * scale) / 2, oy = margin + ((H - 2 * margin) - (maxY - minY) * scale) / 2
                    Dim toScreen = Function(q As Point3d) New PointF(CSng(ox + (q.X - minX) * scale), CSng(H - oy - (q.Y - minY) * scale))
                    For Each e In ents
                        Using pen As New Pen(Autodesk.AutoCAD.Colors.Color.Aci(e.ShownColorIndex), 1)
                            Plot(g, e, pen, toScreen, scale)
                        End Using
                    Next
                End If
                bmp.Save(path, Imaging.ImageFormat.Png)
            End Using
        End Sub

        Private Shared Sub Plot(g As Graphics, e As Entity, pen As Pen, toScreen As Func(Of Point3d, PointF), scale As Double)
            Select Case True
                Case TypeOf e Is DBText
                    Dim t = DirectCast(e, DBText)
                    Text(g, t.TextString, t.Anchor, t.Height, t.Rotation, pen.Color, toScreen, scale)
                Case TypeOf e Is MText
                    Dim t = DirectCast(e, MText)
                    Text(g, t.Text, t.Location, t.TextHeight, t.Rotation, pen.Color, toScreen, scale, t.Attachment > AttachmentPoint.TopRight)
                Case TypeOf e Is BlockReference
                    Dim b = DirectCast(e, BlockReference)
                    ' The block's definition is reached directly through Obj, and its parts are
                    ' cloned and moved by the block transform in memory; in AutoCAD,
                    ' BlockReference.BlockTableRecord is an ObjectId that must be opened through a
                    ' transaction before its entities can be read.
                    For Each part In DirectCast(b.BlockTableRecord.Obj, BlockTableRecord).Entities.Where(Function(x) Not x.IsErased)
                        Dim placed = DirectCast(part.Clone(), Entity)
                        placed.TransformBy(b.BlockTransform)
                        Plot(g, placed, pen, toScreen, scale)
                    Next
                    For Each a In b.AttributeCollection.Items
                        Plot(g, a, pen, toScreen, scale)
                    Next
                Case TypeOf e Is DBPoint
                    Dim c = toScreen(DirectCast(e, DBPoint).Position)
                    g.DrawLine(pen, c.X - 3, c.Y, c.X + 3, c.Y) : g.DrawLine(pen, c.X, c.Y - 3, c.X, c.Y + 3)
                Case Else
                    For Each path In e.Paths()
                        If path.Count > 1 Then g.DrawLines(pen, path.Select(toScreen).ToArray())
                    Next
                    Dim d = TryCast(e, Dimension)
                    If d IsNot Nothing Then Text(g, d.ShownText, d.TextPosition, d.GetDimstyleData().Dimtxt, 0, pen.Color, toScreen, scale)
            End Select
        End Sub

        ''' <summary>A text standing on its point, or hanging from it (an MText attached at the top).</summary>
        Private Shared Sub Text(g As Graphics, s As String, at As Point3d, height As Double, rotation As Double, color As Color, toScreen As Func(Of Point3d, PointF), scale As Double, Optional standing As Boolean = True)
            Dim px = CSng(Math.Max(1, height * scale))
            Dim c = toScreen(at)
            Dim state = g.Save()
            g.TranslateTransform(c.X, c.Y)
            g.RotateTransform(CSng(-rotation * 180 / Math.PI))
            Using font As New Font(FontFamily.GenericSansSerif, px, GraphicsUnit.Pixel), brush As New SolidBrush(color)
                g.DrawString(s, font, brush, 0, If(standing, -px * 1.2F, -px * 0.2F))
            End Using
            g.Restore(state)
        End Sub
    End Class

End Namespace
