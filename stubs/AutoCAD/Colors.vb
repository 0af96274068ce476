' Stand-in for the CAD host's API: Autodesk.AutoCAD.Colors (colour index and true colours).
Namespace Autodesk.AutoCAD.Colors

    Public Enum ColorMethod
        ByLayer = 192
        ByBlock = 193
        ByColor = 194
        ByAci = 195
        Foreground = 197
        None = 200
    End Enum

    ''' <summary>A colour: an index (1-255, 0 ByBlock, 256 ByLayer) or an RGB value.</summary>
    Partial Public Class Color
        Public ReadOnly Property ColorMethod As ColorMethod
        Public ReadOnly Property ColorIndex As Short
        Public ReadOnly Property Red As Byte
        Public ReadOnly Property Green As Byte
        Public ReadOnly Property Blue As Byte

        Private Sub New(method As ColorMethod, index As Short, r As Byte, g As Byte, b As Byte)
            ColorMethod = method : ColorIndex = index : Red = r : Green = g : Blue = b
        End Sub

        ''' <summary>The index is kept whatever the method (callers pass ByLayer with the layer's index).</summary>
        Public Shared Function FromColorIndex(colorMethod As ColorMethod, colorIndex As Short) As Color
            Dim c = Aci(colorIndex)
            Return New Color(colorMethod, colorIndex, c.R, c.G, c.B)
        End Function

        Public Overrides Function ToString() As String
            ' ByLayer and ByBlock colours print the index they were made with in this stub, while
            ' AutoCAD's Color prints BYLAYER or BYBLOCK for them.
            Return If(ColorMethod = ColorMethod.ByColor, Red & "," & Green & "," & Blue, ColorIndex.ToString())
        End Function

        ''' <summary>The RGB value of a colour index (1-9 the standard ones, 10-249 by hue, 250-255 greys).</summary>
        Friend Shared Function Aci(index As Integer) As System.Drawing.Color
            Select Case index
                Case 1 : Return System.Drawing.Color.FromArgb(255, 0, 0)
                Case 2 : Return System.Drawing.Color.FromArgb(255, 255, 0)
                Case 3 : Return System.Drawing.Color.FromArgb(0, 255, 0)
                Case 4 : Return System.Drawing.Color.FromArgb(0, 255, 255)
                Case 5 : Return System.Drawing.Color.FromArgb(0, 0, 255)
                Case 6 : Return System.Drawing.Color.FromArgb(255, 0, 255)
                Case 8 : Return System.Drawing.Color.FromArgb(128, 128, 128)
                Case 9 : Return System.Drawing.Color.FromArgb(192, 192, 192)
                Case 10 To 249
                    Dim hue = ((index - 10) \ 10) * 15.0, shade = (index - 10) Mod 10
                    Dim v = 1.0 - (shade \ 2) * 0.18, s = If(shade Mod 2 = 0, 1.0, 0.5)
                    Dim h = hue / 60.0, f = h - Math.Floor(h)
                    Dim p = v * (1 - s), q = v * (1 - s * f), t = v * (1 - s * (1 - f))
                    Dim rgb = Select6(CInt(Math.Floor(h)) Mod 6, v, p, q, t)
                    Return System.Drawing.Color.FromArgb(CInt(rgb(0) * 255), CInt(rgb(1) * 255), CInt(rgb(2) * 255))
                Case 250 To 255
                    Dim g = 51 + (index - 250) * 40
                    Return System.Drawing.Color.FromArgb(g, g, g)
                ' Index 7 has no case and ends up black here, while AutoCAD's colour table gives
                ' white for index 7.
                Case Else : Return System.Drawing.Color.FromArgb(0, 0, 0)
            End Select
        End Function

        Private Shared Function Select6(i As Integer, v As Double, p As Double, q As Double, t As Double) As Double()
            Select Case i
                Case 0 : Return {v, t, p}
                Case 1 : Return {q, v, p}
                Case 2 : Return {p, v, t}
                Case 3 : Return {p, q, v}
                Case 4 : Return {t, p, v}
                Case Else : Return {v, p, q}
            End Select
        End Function
    End Class

End Namespace
