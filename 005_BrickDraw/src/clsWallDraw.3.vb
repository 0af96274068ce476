' Lays out a brick wall face on a grid of half-brick columns and brick-height rows, between a
' lower FH profile and an upper EL profile taken from station data. DrawBrick first draws the EL
' profile. It then passes the closed outline to Line_Grid_Cross_1 and Line_Grid_Cross_2 in order:
' left end, bottom, right end, then top back to the start. Positive cells of the shared BDraw grid
' then become full bricks in running bond, and any leftovers become half bricks.
Imports Acad_Draw.CreateEntities.MakeEntities
Imports Autodesk.AutoCAD.Geometry
Imports BrickDraw.BrickSTA
Imports doc2 = Autodesk.AutoCAD.ApplicationServices.Application

Partial Public Class clsWallDraw

    '=====================================================================
    Private Function DrawBrick(DRAW As Integer) As Integer
        ' Brick height over half-brick width; for example BRH 60 and BRW 200 give 0.6.
        BrickTangen = BRH / (BRW / 2)

        Dim NCOL, NROW As Integer
        Dim X1, X2, Y1, Y2 As Double
        ' No loop here reads index 0, and STA_Count is the last index.
        Dim STA_INFO As STATION() = WallBrick_Dan()

        STA_Count = STA_INFO.Length - 1
        '-----------------------------------------------------
        For NPT = 1 To STA_INFO.Length - 2
            X1 = STA_INFO(NPT).LENGTH * Hscl
            X2 = STA_INFO(NPT + 1).LENGTH * Hscl
            Y1 = (STA_INFO(NPT).EL - minEL) * Vscl
            Y2 = (STA_INFO(NPT + 1).EL - minEL) * Vscl
            DrawLine(X1, Y1, X2, Y2, 0, "cen")
        Next
        '-----------------------------------------------------
        Dim TopLink As New str_TopLink
        ' dx is half a brick, so alternate rows can shift by one column; the Extend values bound
        ' the wall from the origin to the last station and across the full elevation range.
        With TopLink
            .dx = BRW / 2
            .dy = BRH
            .ExtendX1 = 0
            .ExtendX2 = STA_INFO(STA_Count).LENGTH * Hscl
            .ExtendY1 = 0
            .ExtendY2 = (maxEL - minEL) * Vscl
        End With
        ' Example: a last station at 1000 units with dx 100 gives NCOL 10, and a scaled height of
        ' 250 with dy 60 gives NROW 5, because Ceiling counts a partial row.
        NCOL = Math.Ceiling(STA_INFO(STA_Count).LENGTH * Hscl / TopLink.dx)
        NROW = Math.Ceiling((maxEL - minEL) * Vscl / TopLink.dy)

        ' The two spare rows and columns leave room for the j + 1 lookups at column NCOL.
        ReDim BB(NROW + 2, NCOL + 2)
        ReDim BDraw(NROW + 2, NCOL + 2)
        Dim PtCol As New Point3dCollection
        Dim i, j, ii As Integer

        ' Left end: a vertical edge at the first station, from FH up to EL.
        For i = 1 To 1
            Dim PM2 As New P3
            Dim PP1 As New P3
            PP1.X = STA_INFO(i).LENGTH * Hscl
            PP1.Y = (STA_INFO(i).FH - minEL) * Vscl

            PM2.X = STA_INFO(i).LENGTH * Hscl
            PM2.Y = (STA_INFO(i).EL - minEL) * Vscl

            Line_Grid_Cross_2(STA_INFO, TopLink, PM2, PP1, 2, i)

        Next
        Try

            ' Bottom edge along FH, passing 2 as the fifth argument. Sloped spans go to
            ' Line_Grid_Cross_1, and vertical steps, where two stations share an X, go to
            ' Line_Grid_Cross_2.
            For i = 1 To STA_Count - 1
                Dim PP2 As New P3 'Point3d
                Dim PM2 As New P3 'Point3d
                PP2.X = STA_INFO(i).LENGTH * Hscl
                PP2.Y = (STA_INFO(i).FH - minEL) * Vscl

                PM2.X = STA_INFO(i + 1).LENGTH * Hscl
                PM2.Y = (STA_INFO(i + 1).FH - minEL) * Vscl

                If PP2.X <> PM2.X Then Line_Grid_Cross_1(STA_INFO, TopLink, PP2, PM2, 2, i)
                If PP2.X = PM2.X Then Line_Grid_Cross_2(STA_INFO, TopLink, PP2, PM2, 2, i)
            Next
        Catch ex As Exception
            ' If tracing fails, a message is shown and the remaining edges are still traced.
            MsgBox(ex.Message)
        End Try
        For i = STA_Count To STA_Count
            Dim PP2 As New P3
            Dim PM2 As New P3
            PM2.X = STA_INFO(i).LENGTH * Hscl
            PM2.Y = (STA_INFO(i).FH - minEL) * Vscl

            PP2.X = STA_INFO(i).LENGTH * Hscl
            PP2.Y = (STA_INFO(i).EL - minEL) * Vscl

            Line_Grid_Cross_2(STA_INFO, TopLink, PM2, PP2, 2, i)
        Next
        ' Top edge along EL, passing 1 as the fifth argument, walked from the last station back to
        ' the first so the outline closes.
        For Ii = STA_Count - 1 To 1 Step -1
            Dim PP2 As New P3
            Dim PM2 As New P3
            PP2.X = STA_INFO(Ii + 1).LENGTH * Hscl
            PP2.Y = (STA_INFO(Ii + 1).EL - minEL) * Vscl

            PM2.X = STA_INFO(Ii).LENGTH * Hscl
            PM2.Y = (STA_INFO(Ii).EL - minEL) * Vscl

            If PP2.X <> PM2.X Then Line_Grid_Cross_1(STA_INFO, TopLink, PP2, PM2, 1, Ii)
            If PP2.X = PM2.X Then Line_Grid_Cross_2(STA_INFO, TopLink, PP2, PM2, 1, Ii)
        Next
        '=============================================================
        For i = 0 To NROW
            For j = 0 To NCOL
                'TOP
                If (j + i Mod 2) Mod 2 = 1 Then Continue For
                ' A full brick needs both half-cells; both are then set to -1 so later passes skip
                ' them.
                If BDraw(i, j) > 0 AndAlso BDraw(i, j + 1) > 0 Then
                    X1 = j * BRW / 2
                    Y1 = i * BRH
                    X2 = j * BRW / 2 + BRW
                    Y2 = i * BRH + BRH

                    If BDraw(i, j) > 0 Then
                        X2 = j * BRW / 2 + BRW
                        Y2 = i * BRH + BRH
                    End If
                    If BDraw(i, j + 1) > 0 Then
                        X1 = j * BRW / 2
                        Y1 = i * BRH
                    End If
                    ' Bricks are clipped at ExtendX2, and a brick starting at or past it is not
                    ' drawn.
                    If TopLink.ExtendX2 < X2 Then X2 = TopLink.ExtendX2
                    If X1 < TopLink.ExtendX2 Then
                        Brick(X1, Y1, X2, Y2, 256, FaciaLayer, 1)
                    End If

                    BDraw(i, j) = -1
                    BDraw(i, j + 1) = -1
                End If
            Next
        Next
        For i = 0 To NROW
            For j = 0 To NCOL

                '# MIDDLE #
                If BDraw(i, j) > 0 Then
                    X1 = J * BRW / 2
                    Y1 = i * BRH
                    X2 = J * BRW / 2 + BRW / 2
                    Y2 = (i * BRH + BRH)
                    If TopLink.ExtendX2 < X2 Then X2 = TopLink.ExtendX2
                    If X1 < TopLink.ExtendX2 Then Brick(X1, Y1, X2, Y2, 256, FaciaLayer, 1)
                    BDraw(i, j) = -1
                End If
            Next
        Next
        '=============================================================
        If fgDrawBrick Then
            ' IM and IP find the lowest and highest nonzero rows in this column; if there are
            ' none, IM stays above IP and the next loop does not run.
            For J = 0 To NCOL
                Dim IM As Integer = Int32.MaxValue
                Dim IP As Integer = Int32.MinValue
                For i = 0 To NROW
                    If BDraw(i, J) = 0 Then Continue For
                    If IM > i Then IM = i
                    If IP < i Then IP = i
                Next
                For i = IM To IP
                    If (J + i Mod 2) Mod 2 = 1 Then Continue For
                    ' Unmarked pairs inside that span get full bricks on a separate layer; a brick
                    ' reaching past ExtendX2 ends this column.
                    If BDraw(i, J) = 0 AndAlso BDraw(i, J + 1) = 0 Then

                        X1 = J * BRW / 2
                        Y1 = i * BRH
                        X2 = J * BRW / 2 + BRW
                        Y2 = i * BRH + BRH

                        If BDraw(i, J) > 0 Then
                            X2 = J * BRW / 2 + BRW
                            Y2 = i * BRH + BRH
                        End If
                        If BDraw(i, J + 1) > 0 Then
                            X1 = J * BRW / 2
                            Y1 = i * BRH
                        End If
                        If TopLink.ExtendX2 < X2 Then Exit For
                        If TopLink.ExtendX2 < X2 Then X2 = TopLink.ExtendX2
                        Brick(X1, Y1, X2, Y2, 256, "블럭2", 1)
                    End If
                Next
            Next
        End If

        Return 1
    End Function
End Class
