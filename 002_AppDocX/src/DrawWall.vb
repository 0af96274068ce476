' Draws cross-section images of a block wall, with its backfill slope, surface loads and, in two
' views, the reinforcement rows from Design.Result.Internal, onto GDI+ bitmaps. Each drawing
' method reads Design.InputData and sets the shared fields gr and ScaleX. It then draws in world
' units through the private helpers, which multiply by ScaleX and negate y, so heights grow upward
' from the origin set by TranslateTransform. GeometryDraw and GeometryDraw3 create the Geometry
' field and set ScaleX only when draw = 0, and otherwise reuse both, so a draw = 0 call has to
' come first. PicSectionDraw and PicResultGridDraw each build their own bitmap and may write it to
' a file under the user's Documents folder. PicResultGridDraw also stores its image in Geometry.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System

Public Class DrawWall
    ''' <summary>
    ''' Source of every input value and of the reinforcement list. It must be set before any drawing
    ''' method runs, because each one reads it at once.
    ''' </summary>
    Public Design As AutoWallLib.Design
    ''' <summary>
    ''' Graphics object shared by all private drawing helpers. Each drawing method points it at its
    ''' current bitmap before the first helper call, so helpers called before that would fail or
    ''' draw on a stale image.
    ''' </summary>
    Private gr As Graphics
    ''' <summary>
    ''' ScaleX is the number of pixels per world unit and is used for both axes by every helper.
    ''' SlopeX is the horizontal gap between the wall top and the start of the slope, and it is
    ''' reloaded from input on each draw.
    ''' </summary>
    Private ScaleX, SlopeX As Single
    ''' <summary>
    ''' Bitmap kept between calls. GeometryDraw and GeometryDraw3 draw into it but create it only
    ''' when draw = 0. PicResultGridDraw replaces it with its finished image.
    ''' </summary>
    Public Geometry As Bitmap
    ''' <summary>
    ''' Draws the full section with brick courses and reinforcement rows on a 400 by 380 bitmap,
    ''' then saves and disposes it. The local Geometry shadows the field, so the field is never
    ''' changed here. Nothing is drawn when Design.Result.Internal is empty.
    ''' </summary>
    Sub PicSectionDraw()
        Dim Brikwid, Brikhgt, Xo, D21, D22, Ao, el, H2, W1, GridH, DrawW, Sx, StartX As Single
        Dim BRAD As Double
        Dim i0, ig As Integer
        Dim Geometry As Bitmap
        Xo = Design.InputData.OffSetWall
        ' ARAD tilts the wall face and BRAD sets the backfill slope; both are used only through
        ' Tan.
        Dim ARAD As Double = Rad(Design.InputData.oTha)
        BRAD = Rad(Design.InputData.oBta1)
        el = Design.InputData.H1
        Dim GridMx, GridMy As Double
        Dim GridX0, GridX1, GridX2, TexP, GridY0, GridY1, GridY2, GridTx As Single
        Dim grid As AutoWallLib.Internal

        ' In a one-line If, both statements after Else belong to the Else. Xo is therefore zeroed
        ' only when there is no lower wall; with a lower wall it keeps OffSetWall.
        If Design.InputData.bSuperWall = True Then H2 = Design.InputData.H2 Else H2 = 0 : Xo = 0
        W1 = Design.InputData.S1
        SlopeX = Design.InputData.OffsetSlope
        ' D21 is the height up to the slope crest and D22 the wall height. For example, H1 = 4, H2
        ' = 1 and S1 = 1.5 give D21 = 6.5 and D22 = 5.
        D21 = el + H2 + W1
        D22 = el + H2
        Brikwid = Design.InputData.Brick.standard.Length
        Brikhgt = Design.InputData.Brick.standard.Height
        Ao = Design.InputData.DeadLoadX1

        ' This check comes before any bitmap or Graphics exists, so the early return leaves
        ' nothing to dispose.
        If Design.Result.Internal.Count = 0 Then Exit Sub

        ' The first row's length sets the horizontal room needed, and the same value is shown
        ' later on the bottom dimension.
        GridH = Design.Result.Internal(0).Length
        ' The drawing width is 20% more than the tallest point, and at least the offset plus the
        ' first row plus 4. For example, D21 = 5, Xo = 0 and GridH = 3.5 give 6, which is then
        ' raised to 7.5.
        If D21 > 0 Then DrawW = D21 * 1.2 Else DrawW = D22 * 1.2
        If DrawW < Xo + GridH + 4 Then DrawW = Xo + GridH + 4

        Geometry = New Bitmap(400, 380)
        ' Four extra units of margin go into the scale. DrawW = 7.5 gives ScaleX = 400 / 11.5,
        ' about 34.8 pixels per unit.
        ScaleX = 400 / (DrawW + 4)

        GridX0 = 3 * ScaleX
        GridY0 = 3 * ScaleX


        gr = Graphics.FromImage(Geometry)
        gr.ScaleTransform(1, 1)
        ' Moves the origin 100 pixels right and to 3 units (3 * ScaleX pixels) above y = 400.
        ' Because the helpers negate y, positive world heights draw upward from here.
        gr.TranslateTransform(100, 400 - 3 * ScaleX)

        ' DrawW is widened only after ScaleX is fixed, so this lengthens later surface lines and
        ' load arrows but does not change the scale.
        If Ao > DrawW Then DrawW = Ao + 1
        ' pic Frame 설정
        DrawLine(Pens.Black, 0, 0, DrawW, 0)

        GridX1 = 0
        GridY1 = 0

        GridX2 = -Brikwid * 2
        GridY2 = D22

        If H2 > 0 Then
            ' The course count is rounded to the nearest whole course. For example, H2 = 1.0 with
            ' a brick height of 0.2 gives Int(5 + 0.5) = 5 courses.
            i0 = Int(H2 * 1000 / (Brikhgt * 1000) + 0.5)
            GridX1 = 0
            GridY1 = 0
            For ig = 1 To i0
                ' The helpers treat y as the top edge and negate it. Passing GridY1 + Brikhgt
                ' therefore makes each block span GridY1 to GridY1 + Brikhgt in world units.
                FillRectangle(Brushes.Red, GridX1, GridY1 + Brikhgt, Brikwid, Brikhgt)
                DrawRectangle(Pens.DarkRed, GridX1, GridY1 + Brikhgt, Brikwid, Brikhgt)
                ' Each course steps back by its height times Tan(ARAD), which produces the
                ' battered face. For example, Tan = 0.1 with a height of 0.2 shifts each course
                ' 0.02 to the right.
                GridX1 = Brikhgt * System.Math.Tan(ARAD) + GridX1
                GridY1 = Brikhgt + GridY1
            Next
            ' Draws the ledge at the top of the lower wall, running Xo units across to where the
            ' upper wall starts.
            DrawLine(Pens.Black, GridX1, GridY1, GridX1 + Xo, GridY1)
        End If
        ' The upper courses continue from the last lower-course point, shifted right by Xo. With
        ' no lower wall, GridX1 and GridY1 are still 0 here.
        i0 = Int(el * 1000 / (Brikhgt * 1000) + 0.5)
        GridX1 = GridX1 + Xo
        GridY1 = GridY1

        For ig = 1 To i0
            GridX2 = GridX1 + Brikwid
            GridY2 = GridY1 - Brikhgt
            FillRectangle(Brushes.Red, GridX1, GridY1 + Brikhgt, Brikwid, Brikhgt)
            DrawRectangle(Pens.DarkRed, GridX1, GridY1 + Brikhgt, Brikwid, Brikhgt)

            GridX1 = Brikhgt * System.Math.Tan(ARAD) + GridX1
            GridY1 = Brikhgt + GridY1
        Next
        ' GridMx and GridMy mark the back top corner of the last course. The slope, the surface
        ' line and all load markers are placed relative to this point.
        GridMx = GridX1 + Brikwid
        GridMy = GridY1

        GridX1 = -0.2
        GridY1 = -0.4
        ' Draws a small outline at the wall base, 0.8 wide and 0.4 tall. It spans x from -0.2 to
        ' 0.6 and y from -0.4 to 0, because the helper takes y as the top edge.
        DrawRectangle(Pens.Black, GridX1, GridY1 + 0.4, 0.8, 0.4)

        ' The slope is drawn only when both the slope angle and the slope height S1 are positive.
        ' Otherwise Sx stays 0, and the load sections test that value.
        If BRAD > 0 Then
            If Design.InputData.S1 > 0 Then
                GridX1 = GridMx + SlopeX
                GridY1 = GridMy
                ' The horizontal run of the slope is S1 / Tan(BRAD). For example, S1 = 2 with
                ' Tan(BRAD) = 0.5 ends the slope 4 units past its start.
                GridX2 = GridX1 + (Design.InputData.S1) / System.Math.Tan(BRAD)
                GridY2 = GridY1 + Design.InputData.S1

                DrawLine(Pens.Black, GridMx, GridY1, GridX1, GridY1)
                DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)

                Sx = GridX2
                If GridX2 < DrawW Then DrawLine(Pens.Black, GridX2, GridY2, DrawW, GridY2)
            End If
            ' Places the slope angle label near the wall top, offset by brick widths and Xo, one
            ' brick width above D22.
            DrawString(Brushes.Black, New Font("굴림", 9), "β=" + Str(Design.InputData.oBta1) + "˚", System.Math.Tan(ARAD) + 3.3 * Brikwid + Xo, D22 + Brikwid)

            ' A flat line at the wall height D22, from the wall top out to twice DrawW, is drawn
            ' in both branches.
            GridX1 = GridMx
            GridY1 = D22
            GridX2 = DrawW * 2
            GridY2 = GridY1
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
        Else

            GridX1 = GridMx
            GridY1 = D22
            GridX2 = DrawW * 2
            GridY2 = GridY1
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
        End If
        ' Each reinforcement row is drawn as a horizontal line at its height GridH. It starts on
        ' the battered face and runs Length units back. The label sits half a brick past the end
        ' of the line and 0.2 above it.
        For Each grid In Design.Result.Internal
            ' StartX begins at 0. Once any row at or above H2 is reached, StartX stays Xo for the
            ' rest of the loop. Rows listed before that point start from the lower face at x = 0.
            If CSng(grid.GridH) >= H2 Then
                StartX = Xo
            End If
            GridX1 = Math.Tan(ARAD) * grid.GridH + StartX
            GridY1 = grid.GridH

            TexP = Math.Tan(ARAD) * grid.GridH + grid.Length + StartX + Brikwid / 2
            GridTx = grid.GridH + 0.2

            GridX1 = GridX1
            GridY1 = GridY1
            GridX2 = GridX1 + grid.Length
            GridY2 = GridY1

            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            Using gridFont As New Font("굴림", 9, FontStyle.Regular)
                DrawString(Brushes.Black, gridFont, "G(" & grid.No & ") " & grid.GridName, TexP, GridTx)
            End Using
        Next
        ' Bottom dimension for the first row's length, drawn 0.6 below the base with end ticks
        ' from -0.8 to -0.4 and the label centred.
        GridX1 = 0
        GridY1 = -0.6
        GridX2 = GridH
        GridY2 = -0.6
        DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
        DrawLine(Pens.Black, GridX1, -0.8, GridX1, -0.4)
        DrawLine(Pens.Black, GridH, -0.8, GridH, -0.4)
        DrawString(Brushes.Black, New Font("굴림", 9), GridH & "m", GridH / 2, -0.8)
        DrawString(Brushes.Black, New Font("굴림", 9), "보강토옹벽설계단면도", 1, -1.5)

        ' Height dimension two brick widths left of the face, with ticks 0.2 to each side at 0 and
        ' at D22.
        GridX1 = -2 * Brikwid
        GridY1 = 0
        GridX2 = -2 * Brikwid
        GridY2 = D22
        DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
        DrawLine(Pens.Black, -2 * Brikwid - 0.2, 0, -2 * Brikwid + 0.2, 0)
        DrawLine(Pens.Black, -2 * Brikwid - 0.2, D22, -2 * Brikwid + 0.2, D22)
        ' With a lower wall, an extra tick at H2 is added and the two wall parts are labelled
        ' separately. Otherwise a single label gives the full height D22.
        If Design.InputData.bSuperWall Then
            GridX1 = -2 * Brikwid
            GridY1 = 0
            GridX2 = -2 * Brikwid
            GridY2 = D22
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            DrawLine(Pens.Black, -2 * Brikwid - 0.2, 0, -2 * Brikwid + 0.2, 0)
            DrawLine(Pens.Black, -2 * Brikwid - 0.2, D22, -2 * Brikwid + 0.2, D22)
            DrawLine(Pens.Black, -2 * Brikwid - 0.2, H2, -2 * Brikwid + 0.2, H2)
            DrawString(Brushes.Black, New Font("굴림", 9), el & "m", -4 * Brikwid, H2 + el / 2)
            DrawString(Brushes.Black, New Font("굴림", 9), H2 & "m", -4 * Brikwid, H2 / 2)
        Else
            GridX1 = -2 * Brikwid
            GridY1 = 0
            GridX2 = -2 * Brikwid
            GridY2 = D22
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            DrawLine(Pens.Black, -2 * Brikwid - 0.2, 0, -2 * Brikwid + 0.2, 0)
            DrawLine(Pens.Black, -2 * Brikwid - 0.2, D22, -2 * Brikwid + 0.2, D22)
            DrawString(Brushes.Black, New Font("굴림", 9), D22 & "m", -4 * Brikwid, D22 / 2)
        End If

        ' Slope height dimension, one brick width further left. It runs from 0 to D21, with its
        ' label centred on the slope part above D22.
        If W1 > 0 And BRAD > 0 Then
            GridX1 = -3 * Brikwid
            GridY1 = 0
            GridX2 = -3 * Brikwid
            GridY2 = D21
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            DrawLine(Pens.Black, -3 * Brikwid - 0.2, 0, -3 * Brikwid + 0.2, 0)
            DrawLine(Pens.Black, -3 * Brikwid - 0.2, D21, -3 * Brikwid + 0.2, D21)
            DrawString(Brushes.Black, New Font("굴림", 9), Str(Format$(W1, "###0.00")) + "m", -5 * Brikwid, W1 / 2 + D22)
        End If

        'Equal Load for Surcharge Option
        If Design.InputData.StripSpecify = True Then
            ' Strip load marker: a 3-pixel vertical arrow one unit tall, pointing down at the
            ' ground surface StripDist past GridMx, with a bar StripWidth wide centred on it.
            D21 = Val(W1) + D22
            GridY1 = D22
            GridX2 = GridMx + Design.InputData.StripDist
            If D21 > D22 And D21 < GridY1 Then GridY1 = D21

            ' If the marker falls on the slope (not past Sx), its height follows the slope up from
            ' GridMy; otherwise it sits on the crest at GridMy + S1. For example, GridMx = 0.5,
            ' StripDist = 1, Sx = 4 and Tan = 0.5 give 1.5 ≤ 4, so y = GridMy + 0.5.
            If Design.InputData.StripDist + GridMx <= Sx Then
                GridY1 = GridMy + Design.InputData.StripDist * System.Math.Tan(BRAD)
            Else
                GridY1 = GridMy + Design.InputData.S1
            End If
            Dim aPen001 As Pen = New Pen(Brushes.Black, 3)
            DrawLine(aPen001, GridX2, GridY1, GridX2, GridY1 + 1)
            ' Two short strokes, 0.1 to each side and 0.21 up from the tip, form the arrowhead.
            DrawLine(aPen001, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
            DrawLine(aPen001, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
            DrawLine(aPen001, GridX2 - Design.InputData.StripWidth / 2, GridY1, GridX2 + Design.InputData.StripWidth / 2, GridY1)
        End If

        ' Footing load marker, placed by the same rule as the strip marker but drawn in blue.
        If Design.InputData.FootingSpecify = True Then
            D21 = Val(W1) + D22
            GridY1 = D22
            GridX2 = GridMx + Design.InputData.FootingDist
            If D21 > D22 And D21 < GridY1 Then GridY1 = D21

            If Design.InputData.FootingDist + GridMx <= Sx Then
                GridY1 = GridMy + Design.InputData.FootingDist * System.Math.Tan(BRAD)
            Else
                GridY1 = GridMy + Design.InputData.S1
            End If
            Dim mPen001 As Pen = New Pen(Brushes.Blue, 3)
            DrawLine(mPen001, GridX2, GridY1, GridX2, GridY1 + 1)
            DrawLine(mPen001, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
            DrawLine(mPen001, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
            DrawLine(mPen001, GridX2 - Design.InputData.FootingWidth / 2, GridY1, GridX2 + Design.InputData.FootingWidth / 2, GridY1)
        End If

        'Draw Deadload Load data A0
        If (Val(Design.InputData.DeadLoad) > 0 Or Val(Design.InputData.LiveLoad) > 0) Then
            If Val(Ao) < 0 Then
                MsgBox("등분포하중의 시작거리입력하세요")
                gr.Dispose()
                Geometry.Dispose()
                Exit Sub
            Else
                Ao = Val(Ao)
                D21 = Val(W1) + D22
                GridY1 = D22
                ' When the load starts on the slope, arrows every 0.3 units climb with it, each
                ' raised 0.3 * Tan(BRAD) above the last, up to Sx. The rest continue flat at the
                ' crest height D22 + S1 out to GridMx + 2 * DrawW.
                If GridMx + Ao <= Sx And Sx > 0 Then
                    GridY1 = GridY1 + Ao * System.Math.Tan(BRAD)
                    For GridX1 = GridMx + Ao To Sx Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                        GridY1 = GridY1 + 0.3 * System.Math.Tan(BRAD)
                    Next

                    GridY1 = Design.InputData.S1 + D22
                    For GridX1 = Sx + 0.3 To GridMx + DrawW * 2 Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                    Next
                Else
                    ' If the load starts past the slope, or no slope was drawn, only flat arrows
                    ' are drawn, at D22 + S1, starting at GridMx + Ao.
                    GridY1 = Design.InputData.S1 + D22
                    For GridX1 = GridMx + Ao To Ao + DrawW * 2 Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                    Next
                End If
            End If
        End If
        ' Writes the local bitmap to a file under the Documents folder, then releases both the
        ' bitmap and the Graphics.
        Geometry.Save(My.Computer.FileSystem.SpecialDirectories.MyDocuments _
  & "\Brivevel\AutoWall\Forms\ee3.bmp")
        gr.Dispose()
        Geometry.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a simplified outline of the section, without bricks or rows, on a 250 by 250 bitmap
    ''' and fills the soil region light yellow. With draw = 0 it creates Geometry and sets ScaleX.
    ''' Any other value draws over the existing Geometry with the previous ScaleX and skips the
    ''' fill. It returns at once when H1 is 0.
    ''' </summary>
    Sub GeometryDraw3(draw As Integer)
        Dim HH, Brik As Single
        Dim BRAD As Double
        Dim GridH, el, H2, D22, D21, DrawW, Xo As Single
        Dim aPen As Pen
        Dim Ao, W1, IntX As Single
        Xo = Design.InputData.OffSetWall
        Dim ARAD As Double = Rad(Design.InputData.oTha)
        BRAD = Rad(Design.InputData.oBta1)
        el = Design.InputData.H1
        Dim GridMx, GridMy As Double
        Dim GridX0, GridX1, GridX2, GridY0, GridY1, GridY2 As Single

        If el = 0 Then
            Exit Sub
        End If

        ' As in PicSectionDraw, both statements after Else belong to the Else, so Xo is zeroed
        ' only when there is no lower wall.
        If Design.InputData.bSuperWall = True Then H2 = Design.InputData.H2 Else H2 = 0 : Xo = 0
        W1 = Design.InputData.S1
        SlopeX = Design.InputData.OffsetSlope
        D21 = el + H2 + W1
        D22 = el + H2
        Ao = Design.InputData.DeadLoadX1
        GridH = Design.InputData.GridLength

        ' The margin factors here are 1.3 when D21 is positive and 1.4 otherwise.
        If D21 > 0 Then DrawW = D21 * 1.3 Else DrawW = D22 * 1.4

        If draw = 0 Then
            Geometry = New Bitmap(250, 250)
            ' ScaleX = 250 / (DrawW + 4). For example, D21 = 6 gives DrawW = 7.8 and about 21.2
            ' pixels per unit.
            ScaleX = 250 / (DrawW + 4)
        End If
        GridX0 = 3 * ScaleX
        GridY0 = 3 * ScaleX


        gr = Graphics.FromImage(Geometry)
        gr.ScaleTransform(1, 1)
        ' Places the origin 60 pixels from the left edge and 3 units above the bottom edge.
        gr.TranslateTransform(60, 250 - 3 * ScaleX)
        gr.SmoothingMode = SmoothingMode.AntiAlias

        If Ao > DrawW Then DrawW = Ao + 1
        ' pic Frame 설정
        aPen = New Pen(Brushes.Black, 4)
        ' Ground line at height 0.5, from far left to the point where the battered face reaches
        ' that height.
        DrawLine(Pens.Black, -100, 0.5, 0.5 * System.Math.Tan(ARAD), 0.5)

        'Draw section from the begining
        Dim gp As New GraphicsPath
        ' Brik and HH are fixed world lengths used for the dimension offset and the tick
        ' half-length. Unlike in PicSectionDraw, they are not brick sizes here.
        Brik = 1
        HH = 0.2
        GridX1 = 0
        GridY1 = 0

        If H2 > 0 Then
            GridX2 = H2 * System.Math.Tan(ARAD) + GridX1
            GridY2 = H2 + GridY1
            DrawLine(aPen, GridX1, GridY1, GridX2, GridY2)
            DrawLine(Pens.Black, GridX2, GridY2, GridX2 + Xo, GridY2)

            ' The same segments are added to gp in order. AddLine joins each new segment to the
            ' end of the previous one, building the outline that bounds the soil fill.
            AddGrapicPath(gp, GridX1, GridY1, GridX2, GridY2)
            AddGrapicPath(gp, GridX2, GridY2, GridX2 + Xo, GridY2)
        End If
        ' With no lower wall, GridX2 and GridY2 are still 0, so the upper face starts at (Xo, 0).
        GridX1 = GridX2 + Xo
        GridY1 = GridY2

        GridX2 = el * System.Math.Tan(ARAD) + GridX1
        GridY2 = el + GridY1
        DrawLine(aPen, GridX1, GridY1, GridX2, GridY2)

        AddGrapicPath(gp, GridX1, GridY1, GridX2, GridY2)
        GridMx = GridX2
        GridMy = GridY2

        'equal line Horizontal
        GridX1 = -Brik / 2
        GridY1 = 0
        ' Base bar one unit wide, centred on x = 0.
        DrawLine(aPen, GridX1, GridY1, GridX1 + Brik, GridY1)

        ' number line
        If BRAD > 0 Then
            If Design.InputData.S1 > 0 Then
                GridX1 = GridMx + SlopeX
                GridY1 = GridMy
                GridX2 = GridX1 + (Design.InputData.S1) / System.Math.Tan(BRAD)
                GridY2 = GridY1 + Design.InputData.S1
                DrawLine(Pens.Black, GridMx, GridY1, GridX1, GridY1)
                DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
                AddGrapicPath(gp, GridX1, GridY1, GridX2, GridY2)
                ' After the slope, the outline runs flat to x = 100, well past the image edge.
                AddGrapicPath(gp, GridX2, GridY2, 100, GridY2)

                IntX = GridX2
                ' The crest line extends to DrawW + 1000, so it runs off the image whatever the
                ' scale.
                If GridX2 < DrawW Then DrawLine(Pens.Black, GridX2, GridY2, DrawW + 1000, GridY2)
            End If
            GridX1 = GridMx
            GridY1 = D22
            GridX2 = DrawW
            GridY2 = GridY1
            ' When there is a slope angle but no slope height, a flat surface at D22 is drawn out
            ' to DrawW. When a slope exists, the crest line above already covers this.
            If Design.InputData.S1 <= 0 Then DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)

        Else
            GridX1 = GridMx
            GridY1 = D22
            GridX2 = 100
            GridY2 = GridY1
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            AddGrapicPath(gp, GridX1, GridY1, GridX2, GridY2)
        End If
        'Last Point ends...
        AddGrapicPath(gp, 100, GridMy, 100, GridMy)
        AddGrapicPath(gp, 100, 0, 100, 0)

        ' The fill is applied only for a fresh bitmap. Redraws with other draw values leave the
        ' earlier fill in place.
        If draw = 0 Then FillRegion(Brushes.LightYellow, gp)
        gp.Dispose()
        ' End of regions

        GridX1 = -1 * Brik
        GridY1 = 0
        GridX2 = -1 * Brik
        GridY2 = D22
        DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
        DrawLine(Pens.Black, -1 * Brik - 1 * HH, 0, -1 * Brik + 1 * HH, 0)
        DrawLine(Pens.Black, -1 * Brik - 1 * HH, D22, -1 * Brik + 1 * HH, D22)
        ' Wall height label, placed 2.5 units left of the face at mid-height.
        DrawString(Brushes.Black, New Font("굴림", 9), "H=" & D22, -2.5 * Brik, D22 / 2)

        ' The slope height dimension shares the x position of the wall dimension, with ticks at 0
        ' and D21.
        If W1 > 0 And BRAD > 0 Then
            GridX1 = -1 * Brik
            GridY1 = 0
            GridX2 = -1 * Brik
            GridY2 = D21
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            DrawLine(Pens.Black, -1 * Brik - 1 * HH, 0, -1 * Brik + 1 * HH, 0)
            DrawLine(Pens.Black, -1 * Brik - 1 * HH, D21, -1 * Brik + 1 * HH, D21)
            DrawString(Brushes.Black, New Font("굴림", 9), "H=" + Str(Format$(W1, "###0.00")), -2.5 * Brik, W1 / 2 + D22)
        End If

        'Equal Load for Surcharge Option
        If Design.InputData.StripSpecify = True Then
            D21 = Val(W1) + D22
            GridY1 = D22
            GridX2 = GridMx + Design.InputData.StripDist
            If D21 > D22 And D21 < GridY1 Then GridY1 = D21

            ' IntX is the x of the slope top and stays 0 when no slope was drawn. With positive
            ' positions, the marker then uses the crest height GridMy + S1.
            If Design.InputData.StripDist + GridMx <= IntX Then
                GridY1 = GridMy + Design.InputData.StripDist * System.Math.Tan(BRAD)
            Else
                GridY1 = GridMy + Design.InputData.S1
            End If
            Dim aPen001 As Pen = New Pen(Brushes.Black, 3)
            DrawLine(aPen001, GridX2, GridY1, GridX2, GridY1 + 1)
            DrawLine(aPen001, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
            DrawLine(aPen001, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
            DrawLine(aPen001, GridX2 - Design.InputData.StripWidth / 2, GridY1, GridX2 + Design.InputData.StripWidth / 2, GridY1)
        End If

        If Design.InputData.FootingSpecify = True Then
            D21 = Val(W1) + D22
            GridY1 = D22
            GridX2 = GridMx + Design.InputData.FootingDist
            If D21 > D22 And D21 < GridY1 Then GridY1 = D21

            If Design.InputData.FootingDist + GridMx <= IntX Then
                GridY1 = GridMy + Design.InputData.FootingDist * System.Math.Tan(BRAD)
            Else
                GridY1 = GridMy + Design.InputData.S1
            End If
            Dim mPen001 As Pen = New Pen(Brushes.Blue, 3)
            DrawLine(mPen001, GridX2, GridY1, GridX2, GridY1 + 1)
            DrawLine(mPen001, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
            DrawLine(mPen001, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
            DrawLine(mPen001, GridX2 - Design.InputData.FootingWidth / 2, GridY1, GridX2 + Design.InputData.FootingWidth / 2, GridY1)
        End If

        'Draw Deadload Load data A0
        If (Val(Design.InputData.DeadLoad) > 0 Or Val(Design.InputData.LiveLoad) > 0) Then
            ' A negative start distance shows a message and returns. The surcharge markers drawn
            ' above remain on Geometry.
            If Val(Ao) < 0 Then
                MsgBox("등분포하중의 시작거리입력하세요")
                Exit Sub
            Else
                Ao = Val(Ao)
                D21 = Val(W1) + D22
                GridY1 = D22
                ' Same arrow layout as in PicSectionDraw, with IntX taking the place of Sx as the
                ' end of the slope.
                If GridMx + Ao <= IntX And IntX > 0 Then
                    GridY1 = GridY1 + Ao * System.Math.Tan(BRAD)
                    For GridX1 = GridMx + Ao To IntX Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                        GridY1 = GridY1 + 0.3 * System.Math.Tan(BRAD)
                    Next

                    GridY1 = Design.InputData.S1 + D22
                    For GridX1 = IntX + 0.3 To GridMx + DrawW * 2 Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                    Next
                Else
                    GridY1 = Design.InputData.S1 + D22
                    For GridX1 = GridMx + Ao To Ao + DrawW * 2 Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a dimensioned outline of the section, including the lower wall step and the slope when
    ''' present, on a 280 by 250 bitmap. As in GeometryDraw3, draw = 0 creates Geometry and sets
    ''' ScaleX, and any other value reuses both. The scale comes from the wall height. The local
    ''' Brikwid holds the drawing width, not a brick size.
    ''' </summary>
    Sub GeometryDraw(draw As Integer)
        'Draw Geometry by Design.InputData.

        Dim Hr, Br As Single
        Dim BRAD, BRAD2 As Double
        Dim RectH, RectW As Decimal
        Dim E2, GridH As Single
        Dim HH As Decimal
        Dim el, H2, D22, D21, Brikwid, Xo As Single
        Dim aPen As Pen
        Dim Ao, W1, X0, IntX As Single
        Xo = Design.InputData.OffSetWall
        Dim ARAD As Double = Rad(Design.InputData.oTha)
        BRAD = Rad(Design.InputData.oBta1)
        BRAD2 = Rad(Design.InputData.oBta2)
        E2 = Design.InputData.E1
        el = Design.InputData.H1
        Dim GridMx, GridMy As Double
        Dim GridX0, GridX1, GridX2, GridY0, GridY1, GridY2 As Single

        If el = 0 Then
            Exit Sub
        End If

        If Design.InputData.bSuperWall = True Then
            H2 = Design.InputData.H2
            ' X0 is the rise between the lower wall top and the upper wall base. It is capped at
            ' S2 when the offset is wider than the run S2 / Tan(BRAD2); otherwise it is the offset
            ' times Tan(BRAD2). For example, with S2 = 0.5 and Tan = 0.25 the run is 2, so an
            ' offset of 1 gives 0.25 and an offset of 3 gives 0.5.
            If Design.InputData.OffSetWall > Design.InputData.S2 / System.Math.Tan(BRAD2) Then
                X0 = Design.InputData.S2
            Else
                X0 = Design.InputData.OffSetWall * System.Math.Tan(BRAD2)
            End If
        Else
            H2 = 0
            Xo = 0
            E2 = 0
            X0 = 0
        End If
        W1 = Design.InputData.S1
        SlopeX = Design.InputData.OffsetSlope
        D21 = el + H2 + W1
        ' D22 is the height of the upper wall top after adding X0 and removing E2, which is read
        ' from E1. For example, H1 = 4, H2 = 1, X0 = 0.25 and E1 = 0.5 give 4.75.
        D22 = el + H2 + X0 - E2

        Ao = Design.InputData.DeadLoadX1
        GridH = Design.InputData.GridLength

        ' The drawing width is 2.2 times D22 and sets ScaleX; HH is a tenth of it and sizes the
        ' ticks and base blocks. For example, D22 = 5 gives a width of 11, ScaleX of about 22.7
        ' and HH = 1.1.
        Brikwid = D22 * 2.2
        HH = Brikwid * 0.1
        If draw = 0 Then
            Geometry = New Bitmap(280, 250)
            ScaleX = 250 / (Brikwid)
        End If

        GridX0 = ScaleX
        GridY0 = ScaleX
        gr = Graphics.FromImage(Geometry)
        gr.ScaleTransform(1, 1)
        ' The origin is fixed at (50, 225) regardless of the scale.
        gr.TranslateTransform(50, 225)

        ' Brikwid is widened after ScaleX is set, so this only lengthens later lines and load
        ' arrows.
        If Ao > Brikwid Then Brikwid = Ao + 1
        ' pic Frame 설정
        aPen = New Pen(Brushes.Black, 4)
        If Design.InputData.bSuperWall Then
            ' Ground line at the embedment height, from far left to where the face reaches it. The
            ' lower wall's E2 is used when there is one, otherwise E1.
            DrawLine(Pens.Black, -100, Design.InputData.E2, Design.InputData.E2 * System.Math.Tan(ARAD), Design.InputData.E2)
        Else
            DrawLine(Pens.Black, -100, Design.InputData.E1, Design.InputData.E1 * System.Math.Tan(ARAD), Design.InputData.E1)
        End If
        DrawLine(Pens.Gray, 0, 0, 100, 0)

        'Draw section from the begining
        Dim gp As New GraphicsPath
        Br = 0.4
        Hr = 0.2
        RectH = Hr * 2
        RectW = 1
        GridX1 = 0
        GridY1 = 0
        If H2 > 0 Then
            GridX2 = H2 * System.Math.Tan(ARAD) + GridX1
            GridMx = GridX2
            GridY2 = GridY1 + H2
            GridMy = GridY2
            DrawLine(aPen, GridX1, GridY1, GridX2, GridY2)
            RectW = HH * 0.5
            RectH = HH * 0.3
            GridX1 = GridX1 - RectW / 2
            GridY1 = GridY1
            ' FillRectangle takes y as the top edge, so this block, HH * 0.5 wide and HH * 0.3
            ' tall, hangs below the base and is centred on x = 0.
            FillRectangle(Brushes.Black, GridX1, GridY1, RectW, RectH)
            ' With a rise X0, the ledge is a segment sloped at BRAD2 followed by a flat run to
            ' GridMx + Xo. Without a rise, it is a flat run of Xo.
            If X0 > 0 Then
                GridX1 = GridX2
                GridY1 = GridY2
                ' GridX2 here is measured from the lower wall top.
                GridX2 = GridX1 + X0 / System.Math.Tan(BRAD2)
                GridY2 = GridY1 + X0
                DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
                GridX1 = GridX2
                GridY1 = GridY2
                GridX2 = GridMx + Xo
                GridY2 = GridY1
                DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            Else
                DrawLine(Pens.Black, GridX2, GridY2, GridX2 + Xo, GridY2)
            End If
        End If

        ' The upper face starts at the end of the ledge, at height H2 + X0 - E2. When H2 is 0,
        ' GridMx is still 0 here.
        GridX1 = GridMx + Xo
        GridY1 = H2 + X0 - E2
        GridX2 = el * System.Math.Tan(ARAD) + GridX1
        GridY2 = el + GridY1
        DrawLine(aPen, GridX1, GridY1, GridX2, GridY2)
        GridMx = GridX2
        GridMy = GridY2
        RectW = HH * 0.5
        RectH = HH * 0.3
        GridX1 = GridX1 - RectW / 2
        GridY1 = GridY1
        ' The base block for the upper face is drawn in every case, centred under its starting
        ' point.
        FillRectangle(Brushes.Black, GridX1, GridY1, RectW, RectH)


        ' number line
        If BRAD > 0 Then
            If Design.InputData.S1 > 0 Then
                GridX1 = GridMx + SlopeX
                GridY1 = GridMy
                GridX2 = GridX1 + (Design.InputData.S1) / System.Math.Tan(BRAD)
                GridY2 = GridY1 + Design.InputData.S1
                DrawLine(Pens.Black, GridMx, GridY1, GridX1, GridY1)
                DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)

                IntX = GridX2
                ' The crest line runs to Brikwid + 1000, so it always leaves the image.
                If GridX2 < Brikwid Then DrawLine(Pens.Black, GridX2, GridY2, Brikwid + 1000, GridY2)
            End If
            GridX1 = GridMx
            GridY1 = D22
            GridX2 = Brikwid
            GridY2 = GridY1
            If Design.InputData.S1 <= 0 Then DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
        Else
            GridX1 = GridMx
            GridY1 = D22
            GridX2 = 100
            GridY2 = GridY1
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
        End If
        gp.Dispose()
        ' End of regions

        If H2 > 0 Then
            GridX1 = -HH
            GridY1 = 0
            GridX2 = GridX1
            GridY2 = H2
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY1, GridX1 + 0.5 * HH, GridY1)
            DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY2, GridX1 + 0.5 * HH, GridY2)
            DrawLine(Pens.Black, GridX1, GridY1, GridX1 + HH * 0.25, GridY1 + HH * 0.25)
            DrawLine(Pens.Black, GridX1, GridY1, GridX1 - HH * 0.25, GridY1 + HH * 0.25)
            DrawLine(Pens.Black, GridX2, GridY2, GridX2 + HH * 0.25, GridY2 - HH * 0.25)
            DrawLine(Pens.Black, GridX2, GridY2, GridX2 - HH * 0.25, GridY2 - HH * 0.25)
            DrawString(Brushes.Black, New Font("굴림", 9), Format(H2, "0.00#"), -2 * HH, GridY1 + H2 / 2)

            ' The ledge rise X0 gets a plain line and a label, with no ticks.
            If X0 > 0 Then
                GridX1 = -HH
                GridY1 = H2
                GridX2 = GridX1
                GridY2 = GridY1 + X0
                DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
                DrawString(Brushes.Black, New Font("굴림", 9), Format(X0, "0.00#"), -2 * HH, GridY1 + X0)
            End If
        End If

        ' Upper wall dimension from H2 + X0, spanning el - E2.
        GridX1 = -HH
        GridY1 = H2 + X0
        GridX2 = GridX1
        GridY2 = GridY1 + el - E2
        DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
        DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY1, GridX1 + 0.5 * HH, GridY1)
        DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY2, GridX1 + 0.5 * HH, GridY2)
        DrawLine(Pens.Black, GridX1, GridY1, GridX1 + HH * 0.25, GridY1 + HH * 0.25)
        DrawLine(Pens.Black, GridX1, GridY1, GridX1 - HH * 0.25, GridY1 + HH * 0.25)
        DrawLine(Pens.Black, GridX2, GridY2, GridX2 + HH * 0.25, GridY2 - HH * 0.25)
        DrawLine(Pens.Black, GridX2, GridY2, GridX2 - HH * 0.25, GridY2 - HH * 0.25)
        DrawString(Brushes.Black, New Font("굴림", 9), Format((el - E2), "0.00#"), -2 * HH, GridY1 + (el - E2) / 2)
        ' Slope height dimension, from the wall top D22 up to D22 + W1.
        If W1 > 0 And BRAD > 0 Then
            GridX1 = -HH
            GridY1 = D22
            GridX2 = GridX1
            GridY2 = D22 + W1
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY1, GridX1 + 0.5 * HH, GridY1)
            DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY2, GridX1 + 0.5 * HH, GridY2)
            DrawString(Brushes.Black, New Font("굴림", 9), Format(W1, "0.00#"), -2 * HH, D22 + W1 / 2)
        End If

        'Equal Load for Surcharge Option
        If Design.InputData.StripSpecify = True Then
            D21 = Val(W1) + D22
            GridY1 = D22
            GridX2 = GridMx + Design.InputData.StripDist
            If D21 > D22 And D21 < GridY1 Then GridY1 = D21

            ' IntX is 0 when no slope was drawn, which selects the crest height for positive
            ' positions.
            If Design.InputData.StripDist + GridMx <= IntX Then
                GridY1 = GridMy + Design.InputData.StripDist * System.Math.Tan(BRAD)
            Else
                GridY1 = GridMy + Design.InputData.S1
            End If
            Dim aPen001 As Pen = New Pen(Brushes.Black, 3)
            DrawLine(aPen001, GridX2, GridY1, GridX2, GridY1 + 1)
            DrawLine(aPen001, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
            DrawLine(aPen001, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
            DrawLine(aPen001, GridX2 - Design.InputData.StripWidth / 2, GridY1, GridX2 + Design.InputData.StripWidth / 2, GridY1)
        End If

        If Design.InputData.FootingSpecify = True Then
            D21 = Val(W1) + D22
            GridY1 = D22
            GridX2 = GridMx + Design.InputData.FootingDist
            If D21 > D22 And D21 < GridY1 Then GridY1 = D21

            If Design.InputData.FootingDist + GridMx <= IntX Then
                GridY1 = GridMy + Design.InputData.FootingDist * System.Math.Tan(BRAD)
            Else
                GridY1 = GridMy + Design.InputData.S1
            End If
            Dim mPen001 As Pen = New Pen(Brushes.Blue, 3)
            DrawLine(mPen001, GridX2, GridY1, GridX2, GridY1 + 1)
            DrawLine(mPen001, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
            DrawLine(mPen001, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
            DrawLine(mPen001, GridX2 - Design.InputData.FootingWidth / 2, GridY1, GridX2 + Design.InputData.FootingWidth / 2, GridY1)
        End If

        'Draw Deadload Load data A0
        If (Val(Design.InputData.DeadLoad) > 0 Or Val(Design.InputData.LiveLoad) > 0) Then
            ' A negative load start shows a message and returns, leaving what is already drawn on
            ' Geometry.
            If Val(Ao) < 0 Then
                MsgBox("등분포하중의 시작거리입력하세요")
                Exit Sub
            Else
                Ao = Val(Ao)
                D21 = Val(W1) + D22
                GridY1 = D22
                If GridMx + Ao <= IntX And IntX > 0 Then
                    GridY1 = GridY1 + Ao * System.Math.Tan(BRAD)
                    For GridX1 = GridMx + Ao To IntX Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                        GridY1 = GridY1 + 0.3 * System.Math.Tan(BRAD)
                    Next

                    GridY1 = Design.InputData.S1 + D22
                    For GridX1 = IntX + 0.3 To GridMx + Brikwid * 2 Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                    Next
                Else
                    GridY1 = Design.InputData.S1 + D22
                    For GridX1 = GridMx + Ao To Ao + Brikwid * 2 Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                    Next
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Draws the section with whole and partial brick courses, the ledge and the reinforcement rows
    ''' on a 400 by 400 bitmap, then stores it in Geometry. When draw = 1 it also writes the image
    ''' to a file. It always creates its own bitmap and ScaleX, so draw only controls the file
    ''' write.
    ''' </summary>
    Sub PicResultGridDraw(draw As Integer)
        Dim Brikwid, Brikhgt As Single
        Dim i0 As Integer
        Dim Geometry As Bitmap
        Dim BRAD, BRAD2 As Double
        Dim RectH, RectW As Decimal
        Dim E2, GridH, el, H2, SpY, SpX, DrawW, Xo, Ao, W1, X0, Sx, StartX As Single
        Dim HH, DW1, DW2 As Decimal
        Dim aPen As Pen
        Xo = Design.InputData.OffSetWall
        Dim ARAD As Double = Rad(Design.InputData.oTha)
        BRAD = Rad(Design.InputData.oBta1)
        BRAD2 = Rad(Design.InputData.oBta2)
        Brikwid = Design.InputData.Brick.standard.Length
        Brikhgt = Design.InputData.Brick.standard.Height
        RectH = Brikhgt * 2
        RectW = 1
        E2 = Design.InputData.E1
        el = Design.InputData.H1
        Dim GridMx, GridMy As Double
        Dim GridX1, GridX2, GridY1, GridY2 As Single
        Dim GridTx, GridTy As Decimal
        Dim ig As Integer
        Dim grid As AutoWallLib.Internal

        If el = 0 Then
            Exit Sub
        End If

        If Design.InputData.bSuperWall = True Then
            H2 = Design.InputData.H2
            If Design.InputData.OffSetWall > Design.InputData.S2 / System.Math.Tan(BRAD2) Then
                X0 = Design.InputData.S2
            Else
                X0 = Design.InputData.OffSetWall * System.Math.Tan(BRAD2)
            End If
        Else
            H2 = 0
            Xo = 0
            E2 = 0
            X0 = 0
        End If
        W1 = Design.InputData.S1
        SlopeX = Design.InputData.OffsetSlope
        ' DW1 and DW2 are what is left of H1 and H2 after whole courses, computed in thousandths
        ' with integers so that float error does not distort the remainder. For example, H1 = 1.1
        ' with a brick height of 0.2 gives 1100 Mod 200 = 100, so DW1 = 0.1.
        DW1 = CInt(el * 1000) Mod CInt(Brikhgt * 1000)
        DW2 = CInt(H2 * 1000) Mod CInt(Brikhgt * 1000)
        DW1 = DW1 / 1000
        DW2 = DW2 / 1000

        SpX = el + H2 + W1
        ' SpY is the upper wall top: the base of the upper courses plus el. Subtracting DW2 keeps
        ' it consistent with where those courses start.
        SpY = el + H2 + X0 - E2 - DW2

        Ao = Design.InputData.DeadLoadX1
        GridH = Design.InputData.GridLength

        ' The drawing width is 2.2 times SpY, and ScaleX = 400 / DrawW. For example, SpY = 5 gives
        ' 11, or about 36.4 pixels per unit.
        DrawW = SpY * 2.2
        HH = DrawW * 0.1
        Geometry = New Bitmap(400, 400)
        ScaleX = 400 / (DrawW)

        gr = Graphics.FromImage(Geometry)
        gr.ScaleTransform(1, 1)
        ' The origin is fixed at (80, 320).
        gr.TranslateTransform(80, 320)

        If Ao > DrawW Then DrawW = Ao + 1
        ' pic Frame 설정
        aPen = New Pen(Brushes.Black, 4)
        If Design.InputData.bSuperWall Then
            DrawLine(Pens.Black, -100, Design.InputData.E2, Design.InputData.E2 * System.Math.Tan(ARAD), Design.InputData.E2)
        Else
            DrawLine(Pens.Black, -100, Design.InputData.E1, Design.InputData.E1 * System.Math.Tan(ARAD), Design.InputData.E1)
        End If
        DrawLine(Pens.Gray, 0, 0, 100, 0)

        'Draw section from the begining
        Dim gp As New GraphicsPath
        GridX1 = 0
        GridY1 = 0

        If H2 > 0 Then
            RectW = Brikwid * 2
            RectH = Brikwid * 0.3
            GridX1 = GridX1 + Brikwid / 2 - RectW / 2
            GridY1 = GridY1
            ' Outline under the lower wall base, two brick widths wide, hanging below y = 0.
            DrawRectangle(Pens.Black, GridX1, GridY1, RectW, RectH)

            GridX1 = 0
            GridY1 = 0
            GridX2 = H2 * System.Math.Tan(ARAD) + GridX1
            GridMx = GridX2
            GridY2 = GridY1 + H2
            GridMy = GridY2
            ' Counts whole courses only, using integer division of the CInt values; for example,
            ' 1000 \ 200 = 5. The remainder DW2 is drawn next as a thinner course.
            i0 = CInt(H2 * 1000) \ CInt(Brikhgt * 1000)
            For ig = 1 To i0
                FillRectangle(Brushes.Red, GridX1, GridY1 + Brikhgt, Brikwid, Brikhgt)
                DrawRectangle(Pens.DarkRed, GridX1, GridY1 + Brikhgt, Brikwid, Brikhgt)

                GridX1 = Brikhgt * System.Math.Tan(ARAD) + GridX1
                GridY1 = Brikhgt + GridY1

                GridMx = GridX1
            Next
            ' A partial course is drawn only when it is thicker than 0.01, and it advances the
            ' face and GridMx like a full course.
            If DW2 > 0.01 Then
                FillRectangle(Brushes.Red, GridX1, GridY1 + DW2, Brikwid, DW2)
                DrawRectangle(Pens.DarkRed, GridX1, GridY1 + DW2, Brikwid, DW2)

                GridX1 = DW2 * System.Math.Tan(ARAD) + GridX1
                GridY1 = DW2 + GridY1
                GridMx = GridX1
            End If
            ' With a rise X0, the ledge climbs at BRAD2 from the course top and then runs flat to
            ' GridMx + Xo. Otherwise it is a flat run of Xo from the lower face top.
            If X0 > 0 Then
                GridX1 = GridMx
                GridY1 = GridY2
                GridX2 = GridX1 + X0 / System.Math.Tan(BRAD2)
                GridY2 = GridY1 + X0

                DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
                GridX1 = GridX2
                GridY1 = GridY2
                GridX2 = GridMx + Xo
                GridY2 = GridY1
                DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)

            Else
                DrawLine(Pens.Black, GridX2, GridY2, GridX2 + Xo, GridY2)
            End If
        End If

        GridX1 = GridMx + Xo
        ' The upper courses start at H2 + X0 - E2 - DW2, so that el worth of courses ends at SpY.
        GridY1 = H2 + X0 - E2 - DW2
        GridX2 = el * System.Math.Tan(ARAD) + GridX1
        GridY2 = el + GridY1
        RectW = Brikwid * 2
        RectH = Brikwid * 0.3
        GridX1 = GridX1 + Brikwid / 2 - RectW / 2
        GridY1 = GridY1
        ' The base outline is drawn here only when there is no lower wall, since the lower wall
        ' already drew its own at y = 0.
        If H2 = 0 Then DrawRectangle(Pens.Black, GridX1, GridY1, RectW, RectH)

        ' Restores the face x after the rectangle offset above moved GridX1.
        GridX1 = GridMx + Xo

        ' Whole upper courses, counted as for the lower wall. DW1 becomes a partial course at the
        ' top.
        i0 = CInt(el * 1000) \ CInt(Brikhgt * 1000)
        For ig = 1 To i0
            GridX2 = GridX1 + Brikwid
            GridY2 = GridY1 - Brikhgt
            FillRectangle(Brushes.Red, GridX1, GridY1 + Brikhgt, Brikwid, Brikhgt)
            DrawRectangle(Pens.DarkRed, GridX1, GridY1 + Brikhgt, Brikwid, Brikhgt)

            GridX1 = Brikhgt * System.Math.Tan(ARAD) + GridX1
            GridY1 = Brikhgt + GridY1

            GridMx = GridX1
            GridMy = GridY1
        Next
        If DW1 > 0.01 Then
            FillRectangle(Brushes.Red, GridX1, GridY1 + DW1, Brikwid, DW1)
            DrawRectangle(Pens.DarkRed, GridX1, GridY1 + DW1, Brikwid, DW1)

            GridX1 = DW1 * System.Math.Tan(ARAD) + GridX1
            GridY1 = DW1 + GridY1

            GridMx = GridX1
            GridMy = GridY1
        End If

        ' Rows are drawn as in PicSectionDraw. StartX stays Xo once any row at or above H2 is
        ' reached, and labels sit 0.1 above each row.
        For Each grid In Design.Result.Internal
            If CSng(grid.GridH) >= H2 Then
                StartX = Xo
            End If
            GridX1 = Math.Tan(ARAD) * grid.GridH + StartX
            GridY1 = grid.GridH

            GridTx = Math.Tan(ARAD) * grid.GridH + grid.Length + StartX + Brikwid / 2
            GridTy = grid.GridH + 0.1

            GridX2 = GridX1 + grid.Length
            GridY2 = GridY1

            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            Using gridFont As New Font("굴림", 9, FontStyle.Regular)
                DrawString(Brushes.Black, gridFont, "G(" & grid.No & ") " & grid.GridName, GridTx, GridTy)
            End Using
        Next
        'line back

        If BRAD > 0 Then
            If Design.InputData.S1 > 0 Then
                GridX1 = GridMx + SlopeX
                GridY1 = GridMy
                GridX2 = GridX1 + (Design.InputData.S1) / System.Math.Tan(BRAD)
                GridY2 = GridY1 + Design.InputData.S1

                DrawLine(Pens.Black, GridMx, GridY1, GridX1, GridY1)
                DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)

                Sx = GridX2
                ' The crest line runs to DrawW + 1000, so it always leaves the image. Sx keeps the
                ' slope-top x for the load sections.
                If GridX2 < DrawW Then DrawLine(Pens.Black, GridX2, GridY2, DrawW + 1000, GridY2)
            End If
            GridX1 = GridMx
            GridY1 = SpY
            GridX2 = DrawW
            GridY2 = GridY1
            If Design.InputData.S1 <= 0 Then DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)

        Else

            GridX1 = GridMx
            GridY1 = SpY
            GridX2 = 100
            GridY2 = GridY1
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)

        End If


        gp.Dispose()
        ' End of regions

        If H2 > 0 Then
            GridX1 = -HH
            GridY1 = 0
            GridX2 = GridX1
            GridY2 = H2
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY1, GridX1 + 0.5 * HH, GridY1)
            DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY2, GridX1 + 0.5 * HH, GridY2)
            DrawLine(Pens.Black, GridX1, GridY1, GridX1 + HH * 0.2, GridY1 + HH * 0.25)
            DrawLine(Pens.Black, GridX1, GridY1, GridX1 - HH * 0.2, GridY1 + HH * 0.25)
            DrawLine(Pens.Black, GridX2, GridY2, GridX2 + HH * 0.2, GridY2 - HH * 0.25)
            DrawLine(Pens.Black, GridX2, GridY2, GridX2 - HH * 0.2, GridY2 - HH * 0.25)
            DrawString(Brushes.Black, New Font("굴림", 9), Format(H2, "0.00#"), -2 * HH, GridY1 + H2 / 2)

            If X0 > 0 Then
                GridX1 = -HH
                GridY1 = H2
                GridX2 = GridX1
                GridY2 = GridY1 + X0
                DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
                DrawString(Brushes.Black, New Font("굴림", 9), Format(X0, "0.00#"), -2 * HH, GridY1 + X0)
            End If
        End If

        GridX1 = -HH
        GridY1 = H2 + X0
        GridX2 = GridX1
        GridY2 = GridY1 + el - E2
        DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
        DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY1, GridX1 + 0.5 * HH, GridY1)
        DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY2, GridX1 + 0.5 * HH, GridY2)
        DrawLine(Pens.Black, GridX1, GridY1, GridX1 + HH * 0.25, GridY1 + HH * 0.25)
        DrawLine(Pens.Black, GridX1, GridY1, GridX1 - HH * 0.25, GridY1 + HH * 0.25)
        DrawLine(Pens.Black, GridX2, GridY2, GridX2 + HH * 0.25, GridY2 - HH * 0.25)
        DrawLine(Pens.Black, GridX2, GridY2, GridX2 - HH * 0.25, GridY2 - HH * 0.25)
        ' The printed height is el - E2 - DW2, placed at the middle of the drawn span el - E2.
        DrawString(Brushes.Black, New Font("굴림", 9), Format((el - E2 - DW2), "0.00#"), -2 * HH, GridY1 + (el - E2) / 2)
        If W1 > 0 And BRAD > 0 Then
            GridX1 = -HH
            GridY1 = SpY
            GridX2 = GridX1
            GridY2 = SpY + W1
            DrawLine(Pens.Black, GridX1, GridY1, GridX2, GridY2)
            DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY1, GridX1 + 0.5 * HH, GridY1)
            DrawLine(Pens.Black, GridX1 - 0.5 * HH, GridY2, GridX1 + 0.5 * HH, GridY2)
            DrawString(Brushes.Black, New Font("굴림", 9), Format(W1, "0.00#"), -2 * HH, SpY + W1 / 2)
        End If

        'Equal Load for Surcharge Option
        If Design.InputData.StripSpecify = True Then
            ' Load markers use SpY and Sx in the roles that D22 and IntX play in the other
            ' methods.
            SpX = Val(W1) + SpY
            GridY1 = SpY
            GridX2 = GridMx + Design.InputData.StripDist
            If SpX > SpY And SpX < GridY1 Then GridY1 = SpX

            If Design.InputData.StripDist + GridMx <= Sx Then
                GridY1 = GridMy + Design.InputData.StripDist * System.Math.Tan(BRAD)
            Else
                GridY1 = GridMy + Design.InputData.S1
            End If
            Dim aPen001 As Pen = New Pen(Brushes.Black, 3)
            DrawLine(aPen001, GridX2, GridY1, GridX2, GridY1 + 1)
            DrawLine(aPen001, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
            DrawLine(aPen001, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
            DrawLine(aPen001, GridX2 - Design.InputData.StripWidth / 2, GridY1, GridX2 + Design.InputData.StripWidth / 2, GridY1)
        End If

        If Design.InputData.FootingSpecify = True Then
            SpX = Val(W1) + SpY
            GridY1 = SpY
            GridX2 = GridMx + Design.InputData.FootingDist
            If SpX > SpY And SpX < GridY1 Then GridY1 = SpX

            If Design.InputData.FootingDist + GridMx <= Sx Then
                GridY1 = GridMy + Design.InputData.FootingDist * System.Math.Tan(BRAD)
            Else
                GridY1 = GridMy + Design.InputData.S1
            End If
            Dim mPen001 As Pen = New Pen(Brushes.Blue, 3)
            DrawLine(mPen001, GridX2, GridY1, GridX2, GridY1 + 1)
            DrawLine(mPen001, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
            DrawLine(mPen001, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
            DrawLine(mPen001, GridX2 - Design.InputData.FootingWidth / 2, GridY1, GridX2 + Design.InputData.FootingWidth / 2, GridY1)
        End If

        'Draw Deadload Load data A0
        If (Val(Design.InputData.DeadLoad) > 0 Or Val(Design.InputData.LiveLoad) > 0) Then
            ' A negative load start shows a message and returns before Geometry is updated or the
            ' file is written.
            If Val(Ao) < 0 Then
                MsgBox("등분포하중의 시작거리입력하세요")
                Exit Sub
            Else
                Ao = Val(Ao)
                SpX = Val(W1) + SpY
                GridY1 = SpY
                If GridMx + Ao <= Sx And Sx > 0 Then
                    GridY1 = GridY1 + Ao * System.Math.Tan(BRAD)
                    For GridX1 = GridMx + Ao To Sx Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                        GridY1 = GridY1 + 0.3 * System.Math.Tan(BRAD)
                    Next

                    GridY1 = Design.InputData.S1 + SpY
                    For GridX1 = Sx + 0.3 To GridMx + DrawW * 2 Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                    Next
                Else
                    GridY1 = Design.InputData.S1 + SpY
                    For GridX1 = GridMx + Ao To Ao + DrawW * 2 Step 0.3
                        GridX2 = GridX1
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2, GridY1 + 0.53)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 + 0.1, GridY1 + 0.21)
                        DrawLine(Pens.Black, GridX2, GridY1, GridX2 - 0.1, GridY1 + 0.21)
                    Next
                End If
            End If
        End If
        ' Hands the finished image to the field so callers can read it. It is left undisposed, as
        ' the field now refers to it.
        Me.Geometry = Geometry
        ' Written by the file API, which maps the backslashes of the path on Mono; GDI+ takes them
        ' literally. The data is PNG, as GDI+ writes a bitmap made in memory, so the background stays clear.
        If draw = 1 Then
            Dim bmp As New IO.MemoryStream
            Geometry.Save(bmp, Drawing.Imaging.ImageFormat.Png)
            IO.File.WriteAllBytes(My.Computer.FileSystem.SpecialDirectories.MyDocuments _
      & "\Brivevel\AutoWall\Forms\ee3.bmp", bmp.ToArray())
        End If

    End Sub
    ''' <summary>
    ''' Creates a new bitmap of Btwid by Bthgt, returned through bm, and a Graphics on it whose
    ''' transform maps x1..x2 across and y2..y1 from top to bottom. The gr argument is replaced, and
    ''' the class field gr is not touched. DoEvents first lets pending window messages run.
    ''' </summary>
    Public Function DrawTriangleScale(ByRef bm As Bitmap, ByVal gr As Graphics, ByVal Btwid As Integer, ByVal Bthgt As Integer, _
ByVal x1 As Single, ByVal y1 As Single, _
ByVal x2 As Single, ByVal y2 As Single) As Graphics
        System.Windows.Forms.Application.DoEvents()

        bm = New Bitmap(Btwid, Bthgt)
        gr = Graphics.FromImage(bm)
        SetScale(gr, Btwid, Bthgt, x1, x2, y2, y1)
        Return gr
    End Function

    ' Set the appropriate scaling.
    Private Sub SetScale(ByVal gr As Graphics, _
        ByVal gr_width As Integer, ByVal gr_height As Integer, _
        ByVal left_x As Single, ByVal right_x As Single, _
        ByVal top_y As Single, ByVal bottom_y As Single)
        ' Transforms are prepended by default, so points are translated first and then scaled.
        ' (left_x, top_y) lands on pixel (0, 0) and (right_x, bottom_y) on (gr_width, gr_height).
        ' For example, a width of 200 with left 0 and right 10 gives 20 pixels per unit. A
        ' bottom_y below top_y flips the y axis.
        gr.ResetTransform()
        gr.ScaleTransform( _
            gr_width / (right_x - left_x), _
            gr_height / (bottom_y - top_y))
        gr.TranslateTransform(-left_x, -top_y)
    End Sub

    ''' <summary>
    ''' Every helper multiplies both axes by ScaleX and negates y, so world heights draw upward from
    ''' the translated origin. For example, with ScaleX = 20, the point (1, 2) lands at pixel offset
    ''' (20, -40).
    ''' </summary>
    Private Sub DrawLine(ByVal pen As Pen, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        gr.DrawLine(pen, x1 * ScaleX, -y1 * ScaleX, x2 * ScaleX, -y2 * ScaleX)
    End Sub
    ''' <summary>
    ''' Text is placed by its top-left corner, so each label hangs just below the given height.
    ''' </summary>
    Private Sub DrawString(ByVal Brush As Brush, ByVal font As Font, ByVal txt As String, ByVal x1 As Single, ByVal y1 As Single)
        gr.DrawString(txt, font, Brush, x1 * ScaleX, -y1 * ScaleX)
    End Sub
    ''' <summary>
    ''' y is the top edge, so the rectangle spans world y - height to y. That is why callers pass
    ''' the bottom plus the height.
    ''' </summary>
    Private Sub DrawRectangle(ByVal pen As Pen, ByVal x1 As Single, ByVal y1 As Single, ByVal width As Single, ByVal height As Single)
        gr.DrawRectangle(pen, x1 * ScaleX, -y1 * ScaleX, width * ScaleX, height * ScaleX)
    End Sub
    Private Sub FillRectangle(ByVal Brush As Brush, ByVal x1 As Single, ByVal y1 As Single, ByVal width As Single, ByVal height As Single)
        gr.FillRectangle(Brush, x1 * ScaleX, -y1 * ScaleX, width * ScaleX, height * ScaleX)
    End Sub
    Private Sub AddGrapicPath(ByRef gp As GraphicsPath, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)

        ' Uses the same scaling and y flip as DrawLine, so path points line up with the drawn
        ' lines.
        gp.AddLine(x1 * ScaleX, -y1 * ScaleX, x2 * ScaleX, -y2 * ScaleX)

    End Sub

    Private Sub FillRegion(ByVal Brush As Brush, ByVal gp As GraphicsPath)
        ' The region is built from the path, filled, then disposed; the path itself is left for
        ' the caller to dispose.
        Dim rgn As New Region(gp)
        gr.FillRegion(Brush, rgn)
        rgn.Dispose()
    End Sub
    ''' <summary>
    ''' Unlike the other helpers, this does not negate y, so positive y draws downward from the
    ''' origin.
    ''' </summary>
    Private Sub DrawScale(ByVal pen As Pen, ByVal x1 As Single, ByVal y1 As Single, ByVal width As Single, ByVal height As Single)
        gr.DrawRectangle(pen, x1 * ScaleX, y1 * ScaleX, width * ScaleX, height * ScaleX)
    End Sub
End Class
