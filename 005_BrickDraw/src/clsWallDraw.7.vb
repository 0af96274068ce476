' Draws a wall's facing panels into the AutoCAD drawing from a list of stations, each with a
' chainage, a top height (FH) and ground or base heights, and also computes levels and embedment
' depths. DrawPanel gets the stations from WallBrick_Dan, draws the ground line, and fixes a row
' offset. PanelDrawLeft then lays the first column at x = 0 and returns that column's right edge,
' which PanelDrawCenter uses as the column pitch for the rest. The Cal_Elevation overloads supply
' the levels at a chainage, and ClosePoint picks how much of the top row to keep. BrickSize,
' PanelSize and emBadeDeep store the dimensions these routines read, and fgBH picks BH over GH and
' turns embedment off.
Imports System.Math
Imports Acad_Draw.CreateEntities
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry


Partial Public Class clsWallDraw


    ''' <summary>
    ''' Scale factors applied to every chainage (Hscl) and every height (Vscl) before drawing.
    ''' </summary>
    Private Hscl As Integer = 1
    Private Vscl As Integer = 1

    Public FACIA_TYPE As Integer = FACIA.BRICK
    Public FaciaLayer As String = "블럭" '디폴트

#Region "SubRoutine"

    ''' <summary>
    ''' Gets FH and EL (BH when fgBH, else GH) at chainage ms by passing the two stations around it
    ''' to Get_y. FH2 and EL2 are written only when those two stations share a chainage, and are
    ''' otherwise left as passed in.
    ''' </summary>
    Private Sub Cal_Elevation(ByVal s As Integer, ByVal sta() As STATION, ByVal ms As Double, ByRef FH1 As Double, ByRef EL1 As Double, ByRef FH2 As Double, ByRef EL2 As Double)

        'LEVEL 을 가져온다..      AutoBound 프로그램 참고...
        Dim Ls As Double, le As Double, FHs As Double, FHe As Double

        ' Walks s back and then forward so that sta(s).LENGTH <= ms <= sta(s+1).LENGTH where the
        ' data allows. If ms is at or beyond the last chainage, s stops on the last station.
        Do While s > 0 AndAlso sta(s).LENGTH > ms
            s = s - 1
            If s = 0 Then Exit Do
        Loop
        Do While s < sta.Length - 1 AndAlso sta(s + 1).LENGTH < ms
            s = s + 1
            If s = sta.Length - 1 Then Exit Do
        Loop

        ' With no following station there is nothing to pass to Get_y, so the last station's
        ' values are used as they are.
        If s = sta.Length - 1 Then
            FH1 = sta(s).FH
            FH2 = sta(s).FH
            If fgBH Then
                EL1 = sta(s).BH
                EL2 = sta(s).BH
            Else
                EL1 = sta(s).GH
                EL2 = sta(s).GH
            End If
        Else
            Ls = sta(s).LENGTH
            le = sta(s + 1).LENGTH
            FHs = sta(s).FH
            FHe = sta(s + 1).FH
            FH1 = Get_y(Ls, FHs, le, FHe, ms)
            If fgBH Then
                FHs = sta(s).BH
                FHe = sta(s + 1).BH
            Else
                FHs = sta(s).GH
                FHe = sta(s + 1).GH
            End If
            EL1 = Get_y(Ls, FHs, le, FHe, ms)
            ' If both stations have the same chainage, the Get_y results are replaced by the
            ' stations' own values, and each station's values go to its own output.
            If Ls = le Then FH1 = sta(s).FH : FH2 = sta(s + 1).FH
            If fgBH Then
                If Ls = le Then EL1 = sta(s).BH : EL2 = sta(s + 1).BH
            Else
                If Ls = le Then EL1 = sta(s).GH : EL2 = sta(s + 1).GH
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same search as the overload above, but it always reads the EL field whatever fgBH is, and
    ''' returns a single FH and EL pair.
    ''' </summary>
    Private Sub Cal_Elevation(ByVal s As Integer, ByVal sta() As STATION, ByVal ms As Double, ByRef FH1 As Double, ByRef EL1 As Double)

        'LEVEL 을 가져온다..      AutoBound 프로그램 참고...
        Dim Ls As Double, le As Double, FHs As Double, FHe As Double

        Do While s > 0 AndAlso sta(s).LENGTH > ms
            s = s - 1
            If s = 0 Then Exit Do
        Loop
        Do While s < sta.Length - 1 AndAlso sta(s + 1).LENGTH < ms
            s = s + 1
            If s = sta.Length - 1 Then Exit Do
        Loop

        If s = sta.Length - 1 Then
            FH1 = sta(s).FH
            EL1 = sta(s).EL
        Else
            Ls = sta(s).LENGTH
            le = sta(s + 1).LENGTH
            FHs = sta(s).FH
            FHe = sta(s + 1).FH
            FH1 = Get_y(Ls, FHs, le, FHe, ms)
            FHs = sta(s).EL
            FHe = sta(s + 1).EL
            EL1 = Get_y(Ls, FHs, le, FHe, ms)
            If Ls = le Then FH1 = sta(s).FH : EL1 = sta(s).EL
        End If
    End Sub
    ''' <summary>
    ''' Reads stations s and s+1 of the class-level sta with no search, so s + 1 must be a valid
    ''' index.
    ''' </summary>
    Private Sub Cal_Elevation(ByVal s As Integer, ByRef FH1 As Double, ByRef EL1 As Double, ByRef FH2 As Double, ByRef EL2 As Double)

        FH1 = sta(s).FH
        FH2 = sta(s + 1).FH
        If fgBH Then
            EL1 = sta(s).BH
            EL2 = sta(s + 1).BH
        Else
            EL1 = sta(s).GH
            EL2 = sta(s + 1).GH
        End If
    End Sub

    ''' <summary>
    ''' Puts into el the highest y1 among the TLine segments whose x range contains ss, within
    ''' 0.001.
    ''' </summary>
    Private Sub CalHie2(ByVal s As Integer, ByVal ss As Single, ByRef el As Single)
        Dim hel As Single = -1000000000.0F
        Dim bk As Integer

        For bk = 0 To TLine.Length - 1
            If ss >= TLine(bk).x1 - 0.001 And ss <= TLine(bk).x2 + 0.001 And TLine(bk).y1 > hel Then hel = TLine(bk).y1
            ' Stops at the first segment that starts beyond ss, so segments later in the array are
            ' never checked.
            If hel <> -10000 And ss < TLine(bk).x1 Then Exit For
        Next bk
        ' If no segment covers ss, el keeps the -1000000000 starting value.
        el = hel

    End Sub
    ''' <summary>
    ''' For bricks, creates the facing layer plus "블럭2" and "마감"; for other facings, creates only
    ''' the facing layer.
    ''' </summary>
    Private Sub AddLayer(ByVal FACIA As FACIA)
        If FACIA = FACIA.BRICK Then
            MakeEntities.CreateNewLayer(FaciaLayer, 2)
            MakeEntities.CreateNewLayer("블럭2", 2)
            MakeEntities.CreateNewLayer("마감", 2)
        Else
            MakeEntities.CreateNewLayer(FaciaLayer, 2)
        End If
        ' The "Error" layer is created whatever the facing type, and it gets 1 where the other
        ' layers get 2.
        MakeEntities.CreateNewLayer("Error", 1)
    End Sub

    ''' <summary>
    ''' Returns the embedment depth for height dh under EmbedType. For example, dh = 8000 and
    ''' emPercent = 10 gives 800 by percent.
    ''' </summary>
    Private Function Cal_Embed(ByVal s As Integer, ByVal dh As Double) As Double
        Dim em As Double


        ' fgBH turns embedment off completely.
        If fgBH = True Then Return 0

        If EmbedType = Embed.BY_PERCENT Then
            em = dh * emPercent / 100
        ElseIf EmbedType = Embed.BY_SEPARATE Then
            em = iEmDeep
        ElseIf EmbedType = Embed.PERCENT_OR_SEPARATE Then
            em = dh * emPercent / 100
            ' Keeps the larger of the two depths: a percent depth of 200 with iEmDeep 500 gives
            ' 500.
            If em <= iEmDeep Then em = iEmDeep Else em = dh * emPercent / 100
        ElseIf EmbedType = Embed.BY_LAYER Then
            ' The per-station value is returned as stored, without the rounding below. The Library
            ' case also returns early with fixed steps.
            Return sta(s).EMBED
        ElseIf EmbedType = Embed.Library Then

            ' Library table (dh and the result in mm): up to 5 m gives 0.3 m, up to 10 m gives 0.5 m,
            ' up to 15 m gives 0.7 m, anything above gives 0.9 m.
            If dh <= 5000 Then
                Return 300
            ElseIf dh <= 10000 Then
                Return 500
            ElseIf dh <= 15000 Then
                Return 700
            ElseIf dh <= 20000 Then
                Return 900
            Else
                Return 900
            End If

        End If
        ' Any EmbedType not matched above leaves em at 0, so the function returns 0.
        Cal_Embed = Math.Round(em, 2)
    End Function

#End Region


    Public Sub BrickSize(ByVal oBRH As Double, ByVal oBRW As Double, ByVal oBRL As Double, _
                    ByVal oCBRH As Double, ByVal oCBRW As Double, ByVal oCBRL As Double)

        BRH = oBRH : BRW = oBRW : BRL = oBRL
        CBRH = oCBRH : CBRW = oCBRW : CBRL = oCBRL

    End Sub

    Public Sub PanelSize(ByVal oA As Double, ByVal oB As Double, ByVal oC As Double, _
                        ByVal oD As Double, ByVal oE As Double, ByVal oL As Double, ByVal oPanelType As Integer)
        PanelA = oA : PanelB = oB : PanelC = oC : PanelD = oD : PanelE = oE : PanelL = oL : PanelType = oPanelType
    End Sub

    Public Property emBadeDeep(ByVal emDeep As Double)
        Get
        End Get
        Set(ByVal value)
            ' The setter ignores the assigned value and stores the index argument times 1000. For
            ' example, emBadeDeep(0.5) = x stores 500 in iEmDeep.
            iEmDeep = emDeep * 1000
        End Set
    End Property

    Private Function DrawPanel(ByVal DRAW As Integer) As Integer
        Dim L As STATION()
        Dim bs As Double
        Dim mY As Double

        ' Slope is the brick height over half the brick width.
        BrickTangen = BRH / (BRW / 2) '경사도
        bs = PanelB
        ' When PanelC is set, the panel width becomes the average of PanelB and PanelD.
        If PanelC > 0 Then bs = (PanelB + PanelD) / 2
        mY = PanelA
        L = WallBrick_Dan()
        STA_Count = L.Length - 1

        For s = 1 To L.Length - 2

            ' Draws the ground line on "cen" from station 1 onward, with heights taken relative to
            ' minEL.
            MakeEntities.DrawLine(L(s).LENGTH * Hscl, (L(s).EL - minEL) * Vscl, L(s + 1).LENGTH * Hscl, (L(s + 1).EL - minEL) * Vscl, 0, "cen")
        Next

        Dim p1 As P3, P2 As P3, mo As Double
        p1 = New P3 : P2 = New P3
        p1.X = L(1).LENGTH * Hscl : p1.Y = (L(1).EL - minEL) * Vscl
        P2.X = L(1).LENGTH * Hscl : P2.Y = (L(1).FH - minEL) * Vscl
        ' Row boundaries are offset so that they pass through station 1's ground height. For
        ' example, p1.Y = 2500 with PanelA = 1000 gives H_s = 3 and mo = -500. For p1.Y >= 0, mo
        ' lies in [-PanelA, 0).
        Dim d = p1.Y / PanelA
        Dim H_s As Integer = Math.Floor(d) + 1
        mo = p1.Y - H_s * PanelA
        Try
            ' Any exception while laying panels is shown in a message box, and the function still
            ' returns 1.
            Dim xmY As Double = PanelDrawLeft(L, bs, mo)
            PanelDrawCenter(L, xmY, mo)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return 1
    End Function
    ''' <summary>
    ''' Lays the first column at x = 0 with levels taken at the wall's start. It returns dx, which
    ''' is the column's right edge because the column starts at 0.
    ''' </summary>
    Private Function PanelDrawLeft(ByVal CutSta() As STATION, ByVal dx As Double, ByVal mY As Double) As Double

        Dim bs As Double = 0
        Dim hb As Double = PanelA / 4
        Dim hw As Double = PanelA / 2
        Dim ys As Double

        Dim EL1 As Double, FH1 As Double
        Call Cal_Elevation(1, CutSta, bs, FH1, EL1)

        ' The row range goes two rows below the ground and one row above the top, so every row
        ' touching the wall falls inside it.
        Dim So As Integer = Math.Floor(((EL1 - minEL) / PanelA) - 2)
        Dim Eo As Integer = Math.Floor(((FH1 - minEL) / PanelA) + 1)
        ys = FH1
        For k As Integer = So To Eo
            Dim yy1 = k * PanelA + mY
            Dim yy2 = yy1 + PanelA
            ' The top row is tested before the below-ground case. It is cut at the left edge and
            ' then cut upward by ClosePoint's height, and the loop ends there.
            If yy1 + PanelA > FH1 - minEL Then
                Dim ppl As Polyline = PanelLines(bs, yy1, emCutSlope.LEVEL, 0)
                Dim px As Polyline = PanelDivid(ppl, bs, yy1, bs, emCut.LEFT)
                ppl.Dispose()
                Dim dt As Double = ClosePoint(yy1, ys)
                ' A cut height of 0 means the row start is already closest to the top, so nothing
                ' is drawn for this row.
                If dt = 0 Then px.Dispose() : Exit For
                Dim px1 = PanelDivid(px, bs, yy1, yy1 + dt, emCut.UP)
                px1.Layer = FaciaLayer
                MakeEntities.AddEntity(px1)
                px.Dispose()
                Exit For
            ElseIf yy2 <= EL1 - minEL Then
            Else
                ' Rows whose top is at or below ground are skipped; the rest are drawn whole by
                ' PanelMake.
                Call PanelMake(bs, yy1, 0)
            End If
        Next


        Return bs + dx
    End Function
    ''' <summary>
    ''' Draws every panel column after the first, xmY apart (xmY is where the first column ends),
    ''' up to the wall's end. Each column is laid as in PanelDrawLeft, with its levels taken at the
    ''' column's middle; odd columns are raised half a panel, and the last column is cut at the end.
    ''' </summary>
    Private Sub PanelDrawCenter(ByVal CutSta() As STATION, ByVal xmY As Double, ByVal mY As Double)
        Dim hw As Double = PanelA / 2
        Dim xe As Double = CutSta(CutSta.Length - 1).LENGTH * Hscl
        Dim bs As Double = xmY
        Dim c As Integer = 1
        Dim EL1 As Double, FH1 As Double
        ' A pitch of 0 or less would never move bs forward, so the loop would not end.
        If xmY <= 0 Then Exit Sub

        Do While bs < xe - 0.001
            ' The middle of the column is clamped to xe, so a short final column takes its levels
            ' at its own centre.
            Call Cal_Elevation(1, CutSta, (bs + Math.Min(bs + xmY, xe)) / 2, FH1, EL1)
            Dim m As Double = mY + (c Mod 2) * hw
            Dim So As Integer = Math.Floor(((EL1 - minEL) / PanelA) - 2)
            Dim Eo As Integer = Math.Floor(((FH1 - minEL) / PanelA) + 1)
            For k As Integer = So To Eo
                Dim yy1 = k * PanelA + m
                Dim yy2 = yy1 + PanelA
                Dim px As Polyline = Nothing
                Dim bTop As Boolean = yy1 + PanelA > FH1 - minEL
                If bTop Then
                    ' As in the first column: the top row is cut to the nearest allowed quarter.
                    Dim dt As Double = ClosePoint(yy1, FH1)
                    If dt = 0 Then Exit For
                    px = PanelDivid(PanelLines(bs, yy1, emCutSlope.LEVEL, 0), bs, yy1, yy1 + dt, emCut.UP)
                ElseIf yy2 > EL1 - minEL Then
                    px = PanelLines(bs, yy1, emCutSlope.LEVEL, 0)
                End If
                ' The width check uses PanelB, not the pitch xmY, to decide whether the final
                ' column must be cut at xe.
                If px IsNot Nothing AndAlso bs + PanelB > xe Then px = PanelDivid(px, bs, yy1, xe, emCut.TOP1)
                If px IsNot Nothing Then
                    px.Layer = FaciaLayer
                    MakeEntities.AddEntity(px)
                End If
                ' Rows below ground leave px as Nothing, so nothing is drawn for them, and the
                ' loop stops after the top row.
                If bTop Then Exit For
            Next
            bs = bs + xmY
            c = c + 1
        Loop
    End Sub
    ''' <summary>
    ''' Returns the top-row height t from 0, PanelA/4 and 3PanelA/4 (when b34TopPanel is set),
    ''' PanelA/2 (when b12TopPanel is set), and PanelA. It picks the one that brings y1 + t closest
    ''' to FH - minEL.
    ''' </summary>
    Private Function ClosePoint(ByVal y1 As Double, ByVal FH As Double)
        Dim ds As Double, ds1 As Double, t As Double
        t = 0
        ds1 = Math.Abs(y1 - (FH - minEL))
        If b34TopPanel Then
            ds = Math.Abs(y1 + PanelA * (1 / 4) - (FH - minEL))
            ' The strict > keeps the smaller height on a tie. For example, PanelA = 1000, y1 =
            ' 2000 and FH - minEL = 2600 give distances 600, 350, 100, 150 and 400, so t = 500.
            If ds1 > ds Then t = PanelA * (1 / 4) : ds1 = ds
        End If
        If b12TopPanel Then
            ds = Math.Abs(y1 + PanelA * (2 / 4) - (FH - minEL))
            If ds1 > ds Then t = PanelA * (2 / 4) : ds1 = ds
        End If
        If b34TopPanel Then
            ds = Math.Abs(y1 + PanelA * (3 / 4) - (FH - minEL))
            If ds1 > ds Then t = PanelA * (3 / 4) : ds1 = ds
        End If
        ds = Math.Abs(y1 + PanelA - (FH - minEL))
        If ds1 > ds Then t = PanelA : ds1 = ds
        Return t
    End Function

End Class
