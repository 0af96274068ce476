Imports AppDocX.AutoWallLib
Imports System.Math

''' <summary>
''' The structural design of one wall section (reinforced earth with geogrid or strip
''' reinforcement) by the FHWA simplified method: external stability (sliding, overturning and
''' eccentricity, bearing by Meyerhof), internal stability per layer (Tmax, rupture, pullout,
''' connection) and seismic checks by the pseudo-static method with the acceleration A.
''' Units: m, kN, kPa, degrees.
''' </summary>
Public Class clsCalc
    ''' <summary>1 = lay out the layers (NumCalculate.AUTO), 0 = check the layers in Result.Internal (MENUAL).</summary>
    Public gDesignType As Integer
    Public Design As AutoWallLib.Design

    Private d As InputData
    Private H As Double            ' design height (both tiers of a super wall)
    Private KaExt, KaInt As Double
    Private Am As Double
    Private heights As New List(Of Double)
    Private deltaExt As Double      ' inclination of the external thrust (degrees)
    Private lengthOk As Boolean     ' pullout and Le pass (a longer layer mends them)

    Public Sub Do_DesignMode(ByVal bSuperWall As Boolean)
        d = Design.InputData
        If d.GridData.Count = 0 Then Exit Sub
        H = d.H1 + If(bSuperWall, d.H2, 0D)
        Am = If(d.seismic > 0, (1.45 - d.A) * d.A, 0)
        Dim beta As Double = If(d.S1 > 0, d.oBta1, 0)
        If d.Method = 1 Then
            ' NCMA: Coulomb with the wall friction 2/3·φ and the face batter, Kr/Ka = 1.
            KaInt = Ka(d.oPir, beta, d.oTha, 2 / 3 * d.oPir)
            deltaExt = 2 / 3 * d.oPif
            KaExt = Ka(d.oPif, beta, d.oTha, deltaExt)
        Else
            ' FHWA: Rankine, or Coulomb with the face batter inside and the backslope outside.
            KaInt = Ka(d.oPir, 0, If(d.Coulomb, d.oTha, 0), 0)
            deltaExt = beta
            KaExt = Ka(d.oPif, beta, 0, If(d.Coulomb, beta, 0))
        End If

        Dim layers As List(Of Internal)
        If gDesignType = NumCalculate.AUTO Then
            layers = AutoLayout()
        Else
            layers = New List(Of Internal)(Design.Result.Internal)
            Check(layers)
        End If
        Design.Result.Internal = layers
        d.GridLength = CDec(If(layers.Count > 0, layers(0).Length, 0))
    End Sub

#Region "Earth pressure"
    ''' <summary>
    ''' Coulomb's active coefficient; the wall back leans by omega from the vertical, the backfill
    ''' rises at beta and the wall friction is delta. With omega = delta = 0 this is Rankine's.
    ''' </summary>
    Private Shared Function Ka(ByVal phi As Double, ByVal beta As Double, ByVal omega As Double, ByVal delta As Double) As Double
        Dim p As Double = Rad(phi), b As Double = Rad(beta), th As Double = Rad(90 + omega), dl As Double = Rad(delta)
        If beta >= phi Then b = p
        Dim root As Double = Sqrt(Max(0, Sin(p + dl) * Sin(p - b) / (Sin(th - dl) * Sin(th + b))))
        Return Sin(th + p) ^ 2 / (Sin(th) ^ 2 * Sin(th - dl) * (1 + root) ^ 2)
    End Function
#End Region

#Region "Layout"
    ''' <summary>
    ''' Lays out the layers: the first on course GridFirst, then every VerticalSpace (at most
    ''' MaxSV courses), the top one GridLast courses below the crest when given; length StartGridLenth·H
    ''' (at least 2.4 m) grown by 0.1 m until every check passes; per layer the weakest grid that passes.
    ''' </summary>
    Private Function AutoLayout() As List(Of Internal)
        Dim hu As Double = If(d.Brick.standard.Height > 0, d.Brick.standard.Height, 0.2)
        Dim sv As Double = If(d.VerticalSpace > 0, d.VerticalSpace, 0.6)
        If d.MaxSVSpecify AndAlso d.MaxSV > 0 Then sv = Min(sv, d.MaxSV * hu)
        Dim heights As New List(Of Double)
        Dim y As Double = Max(d.GridFirst, 1) * hu
        While y < H - 0.001
            heights.Add(Round(y, 3))
            y += sv
        End While
        If d.GridLastSpecify AndAlso d.GridLast > 0 Then
            Dim top As Double = Round(H - d.GridLast * hu, 3)
            For i As Integer = heights.Count - 1 To 0 Step -1
                If heights(i) > top - hu / 2 Then heights.RemoveAt(i)
            Next
            heights.Add(top)
        End If
        Dim L As Double = Ceiling(Max(d.StartGridLenth * H, 2.4) * 10 - 0.000001) / 10
        Dim layers As New List(Of Internal)
        For n As Integer = 0 To 60
            layers.Clear()
            For i As Integer = 0 To heights.Count - 1
                Dim a As New Internal
                a.No = i + 1
                a.GridH = CDec(heights(i))
                a.Length = CDec(L)
                a.GridNo = 1
                layers.Add(a)
            Next
            If Check(layers) Then Exit For
            L = Round(L + 0.1, 1)
        Next
        Return layers
    End Function
#End Region

#Region "Checks"
    ''' <summary>
    ''' Calculates every result of the given layers and returns whether the checks that a longer
    ''' reinforcement mends pass (external, pullout, Le). In the automatic design each layer takes
    ''' the weakest grid that passes (GridNo is set).
    ''' </summary>
    Private Function Check(ByVal layers As List(Of Internal)) As Boolean
        Dim ok As Boolean = True
        If layers.Count = 0 Then Return False
        Dim L As Double = layers(0).Length
        For Each a As Internal In layers
            L = Min(L, a.Length)
        Next
        Design.Result.External = New DesignResultExternal
        Dim extOk As Boolean = External(Design.Result.External, L, False)
        Design.Result.SeismicExternal = New External
        If d.seismic > 0 Then extOk = External(Design.Result.SeismicExternal, L, True) And extOk

        ' The layers from the bottom up (layers of the same height keep their order).
        Dim sorted As New List(Of Internal)
        For Each a As Internal In layers
            Dim k As Integer = sorted.Count
            While k > 0 AndAlso sorted(k - 1).GridH > a.GridH
                k -= 1
            End While
            sorted.Insert(k, a)
        Next
        heights = New List(Of Double)
        For Each a As Internal In sorted
            heights.Add(a.GridH)
        Next
        lengthOk = True
        Design.Result.SeismicInternal = New List(Of Internal)
        Dim area As Double = If(d.ExtensibleType = TYPE_Extend, 0.5 * H * H * Tan(Rad(45 - d.oPir / 2)), 0.225 * H * H)
        Dim pInertia As Double = Am * d.Gmr * area
        Dim sumLe As Double = 0
        For i As Integer = 0 To sorted.Count - 1
            Dim a As Internal = sorted(i)
            Dim below As Double = If(i = 0, 0, CDbl(sorted(i - 1).GridH))
            Dim above As Double = If(i = sorted.Count - 1, H, CDbl(sorted(i + 1).GridH))
            Dim svi As Double = If(i = 0, a.GridH, (a.GridH - below) / 2) + If(i = sorted.Count - 1, above - a.GridH, (above - a.GridH) / 2)
            If gDesignType = NumCalculate.AUTO Then
                ' The weakest grid (by design strength) that passes; else the strongest.
                Dim order As New List(Of Integer)
                For k As Integer = 1 To d.GridData.Count
                    Dim j As Integer = order.Count
                    While j > 0 AndAlso Td(d.GridData(order(j - 1) - 1)) > Td(d.GridData(k - 1))
                        j -= 1
                    End While
                    order.Insert(j, k)
                Next
                For Each k As Integer In order
                    a.GridNo = k
                    If Layer(a, svi, False) Then Exit For
                Next
            End If
            ok = Layer(a, svi, False) And ok
            sumLe += a.Le
        Next
        If d.seismic > 0 Then
            ' In the order of the given layers.
            For Each a As Internal In layers
                Dim i As Integer = sorted.IndexOf(a)
                Dim s As New Internal
                s.No = a.No
                s.GridH = a.GridH
                s.Length = a.Length
                s.GridNo = a.GridNo
                Dim below As Double = If(i = 0, 0, CDbl(sorted(i - 1).GridH))
                Dim above As Double = If(i = sorted.Count - 1, H, CDbl(sorted(i + 1).GridH))
                Dim svi As Double = If(i = 0, a.GridH, (a.GridH - below) / 2) + If(i = sorted.Count - 1, above - a.GridH, (above - a.GridH) / 2)
                s.Tmd = CDec(If(sumLe > 0, pInertia * a.Le / sumLe, 0))
                ok = Layer(s, svi, True) And ok
                Design.Result.SeismicInternal.Add(s)
            Next
        End If
        Return extOk AndAlso lengthOk
    End Function

    ''' <summary>Long-term design strength per metre: Tult / (RFid·RFcr·RFd), strips by their spacing.</summary>
    Private Function Td(ByVal g As GridData, Optional ByVal creep As Boolean = True) As Double
        Dim rf As Double = Max(g.RFid, 1) * If(creep, Max(g.RFcr, 1), 1) * Max(g.RFd, 1)
        Return g.T / rf / PerMetre()
    End Function

    ''' <summary>Strips are given per strip: per metre of wall divide by the horizontal spacing.</summary>
    Private Function PerMetre() As Double
        Return If(d.ReinforcementType = TYPE_STRIP AndAlso d.HorizentalSpace > 0, d.HorizentalSpace, 1)
    End Function

    ''' <summary>Linear interpolation of the two points (s0,c0) and (s1,c1) at s, not below 0; past either point its value holds.</summary>
    Private Shared Function Interpolate(ByVal s As Double, ByVal s0 As Double, ByVal c0 As Double, ByVal s1 As Double, ByVal c1 As Double) As Double
        If s1 = s0 Then Return c0
        s = Min(Max(s, Min(s0, s1)), Max(s0, s1))
        Return Max(0, c0 + (c1 - c0) * (s - s0) / (s1 - s0))
    End Function

    ''' <summary>
    ''' One layer: Tmax from Kr·σv·Sv, rupture, pullout beyond the failure surface, connection and
    ''' sliding/eccentricity along the layer. Seismic adds Tmd (set by the caller) and the inertia
    ''' of the mass above. Returns whether all checks pass.
    ''' </summary>
    Private Function Layer(ByVal a As Internal, ByVal svi As Double, ByVal seismic As Boolean) As Boolean
        If a.GridNo < 1 OrElse a.GridNo > d.GridData.Count Then a.GridNo = 1
        Dim g As GridData = d.GridData(a.GridNo - 1)
        a.GridName = g.GridName
        Dim y As Double = a.GridH, z As Double = Max(0, H - y), L As Double = a.Length
        Dim strip As Boolean = d.ReinforcementType = TYPE_STRIP
        Dim kr As Double = KaInt * (d.KrKa0 + (d.KrKa6 - d.KrKa0) * Min(z, 6) / 6)
        If kr <= 0 OrElse d.Method = 1 Then kr = KaInt
        Dim extra As Double = ExtraStress(z)
        Dim sDead As Double = d.Gmr * z + d.DeadLoad + extra
        Dim sLive As Double = d.LiveLoad
        Dim tDead As Double = kr * sDead * svi
        Dim tLive As Double = kr * sLive * svi
        a.TmaxStrength = CDec(tDead + If(d.LiveLoadMethod = 1, 0, tLive))
        a.TmaxPullout = CDec(tDead + If(d.LiveLoadMethod = 0, tLive, 0))
        a.TmaxLive = CDec(tDead + tLive)
        a.Tmax = a.TmaxPullout + a.Tmd
        a.Td = CDec(Td(g))
        a.Z = CDec(z)
        Dim tStrength As Double = a.TmaxStrength + a.Tmd
        a.Strength = CDec(If(tStrength > 0, a.Td / tStrength, 99))
        Dim fsBr As Double = If(seismic, d.FSbrsm, d.FSbr), fsPo As Double = If(seismic, d.FSposm, d.FSpo)
        a.StrengthFS = If(a.Strength >= fsBr, 1, 0)

        ' Pullout: F*·α·σv·Le·C·Rc with σv of the overburden and the dead load.
        a.La = CDec(If(d.ExtensibleType = TYPE_Extend, y * Tan(Rad(45 - d.oPir / 2)), If(y >= H / 2, 0.3 * H, 0.6 * y)))
        a.Le = CDec(Max(0, L - a.La))
        a.GridCoverage = CDec(If(strip, If(d.HorizentalSpace > 0, g.b / d.HorizentalSpace, 1), If(g.b > 0, g.b, 1)))
        Dim fstar As Double, alpha As Double
        If g.Ci > 0 Then
            fstar = g.Ci * Tan(Rad(d.oPir)) : alpha = If(g.a > 0, g.a, 1)
        ElseIf strip Then
            fstar = 1.5 + (Tan(Rad(d.oPir)) - 1.5) * Min(z, 6) / 6 : alpha = 1
        Else
            fstar = 0.67 * Tan(Rad(d.oPir)) : alpha = 0.8
        End If
        If seismic Then fstar *= 0.8
        a.Pullout = CDec(fstar * alpha * (d.Gmr * z + d.DeadLoad) * a.Le * 2 * a.GridCoverage)
        a.PulloutFs = If(a.Tmax > 0 AndAlso a.Pullout / a.Tmax >= fsPo, 1, 0)
        Dim ok As Boolean = a.StrengthFS = 1
        If Not ((a.Tmax = 0 OrElse a.PulloutFs = 1) AndAlso a.Le >= d.Le) Then lengthOk = False

        ' Connection: CRu and CRs at the normal stress of the facing above the layer.
        Dim sigmaN As Double = d.Brick.standard.Weight * z
        a.CRu = CDec(Interpolate(sigmaN, g.SigmaCRu0, g.CRu0, g.SigmaCRu1, g.CRu1))
        a.CRs = CDec(Interpolate(sigmaN, g.SigmaCRs0, g.CRs0, g.SigmaCRs1, g.CRs1))
        a.T0 = CDec(tStrength)
        Dim tult As Double = g.T / PerMetre()
        a.TcBreak = CDec(tult * a.CRu / (Max(g.FACIARFd, 1) * Max(g.FACIARFcr, 1)))
        a.Tcpullout = CDec(tult * a.CRs / Max(g.FACIARFd, 1))
        a.cnnBreak = CDec(If(a.T0 > 0, a.TcBreak / a.T0, 99))
        a.cnnPullout = CDec(If(a.T0 > 0, a.Tcpullout / a.T0, 99))
        a.cnnStrength = CDec(If(a.T0 > 0, a.Td / a.T0, 99))
        Dim f As Double = If(seismic, 0.75, 1)
        a.cnnBreakFS = If(a.cnnBreak >= g.FACIABreak * f, 1, 0)
        a.cnnPulloutFs = If(a.cnnPullout >= g.FACIAPullout * f, 1, 0)
        a.cnnStrengthFs = If(a.cnnStrength >= fsBr, 1, 0)
        a.Tultconn = CDec(tult * a.CRu)
        Dim ta As Double = Min(a.Tultconn / If(d.FScs > 0, d.FScs, 1.5), a.Td)
        a.ConnTa = Format(ta, "0.00")
        a.ConnFg = If(ta >= a.Tmax, "O.K", "N.G")
        If d.Method = 1 Then
            ok = ok AndAlso ta >= a.Tmax
        ElseIf bConnectDesign Then
            ok = ok AndAlso a.cnnBreakFS = 1 AndAlso a.cnnPulloutFs = 1 AndAlso a.cnnStrengthFs = 1
        End If

        ' Traffic impact on the two top layers (the caller's list order does not matter).
        If d.TrafficFlag AndAlso Not seismic Then
            Dim rank As Integer = TopRank(y)
            If rank < 2 Then
                Dim dt As Double = If(rank = 0, d.TrafficUpperSurchargeBreak, d.TrafficlowerSurchargeBreak)
                Dim dp As Double = If(rank = 0, d.TrafficUpperSurchargePullout, d.TrafficlowerSurchargePullout)
                If dp = 0 Then dp = dt
                ' A barrier's impact is short: no creep reduction.
                Dim tdT As Double = Td(g, d.TrafficSurchargeType <> 1)
                a.TmaxTrafficStrength = CDec(a.TmaxStrength + dt)
                a.StrengthTraffic = CDec(tdT / a.TmaxTrafficStrength)
                a.TmaxTrafficPullout = CDec(a.TmaxPullout + dp)
                a.PulloutTraffic = CDec(a.Pullout / a.TmaxTrafficPullout)
                a.T0Traffic = CDec(a.T0 + dt)
                a.cnnBreakTraffic = CDec(a.TcBreak / a.T0Traffic)
                a.cnnPulloutTraffic = CDec(a.Tcpullout / a.T0Traffic)
                a.StrengthTrafficFS = If(a.StrengthTraffic >= d.FSbr, 1, 0)
                a.PulloutTrafficFs = If(a.PulloutTraffic >= d.FSpo, 1, 0)
            End If
        End If

        ' Sliding and eccentricity of the mass above the layer.
        Dim mu As Double = If(g.FrictionAngle > 0, Tan(Rad(g.FrictionAngle)), If(strip, Tan(Rad(d.oPir)), 0.8 * Tan(Rad(d.oPir))))
        Dim r As Double() = Stability(z, L, seismic)
        a.sliding = CDec(If(r(1) > 0, mu * r(0) / r(1), 99))
        a.Eccntricity = CDec(r(2) / L)
        a.slidingFs = If(a.sliding >= If(seismic, d.FSslsm, d.FSsl), 1, 0)
        Dim ne As Double = If(seismic, d.NEsm, d.NE)
        a.EccntricityFS = If(ne <= 0 OrElse a.Eccntricity <= 1 / ne, 1, 0)
        Return ok
    End Function

    ''' <summary>How many layers lie above the height y (0 = the top layer).</summary>
    Private Function TopRank(ByVal y As Double) As Integer
        Dim n As Integer = 0
        For Each v As Double In heights
            If v > y + 0.0001 Then n += 1
        Next
        Return n
    End Function

    ''' <summary>Vertical stress from a strip or footing load at depth z, spread 2:1.</summary>
    Private Function ExtraStress(ByVal z As Double) As Double
        Dim s As Double = 0
        If d.StripSpecify AndAlso d.StripWidth > 0 Then
            s += (d.StripDeadLoad + If(d.LiveLoadMethod = 1, 0, d.StripLiveLoad)) / (d.StripWidth + z)
        End If
        If d.FootingSpecify AndAlso d.FootingWidth > 0 AndAlso d.FootingLength > 0 Then
            s += (d.FootingDeadLoad + If(d.LiveLoadMethod = 1, 0, d.FootingLiveLoad)) * d.FootingLength / ((d.FootingWidth + z) * (d.FootingLength + z))
        End If
        Return s
    End Function

    ''' <summary>
    ''' The mass of height h and length L with the backslope and surcharge: {vertical load without
    ''' live load, horizontal thrust, eccentricity, vertical load with live load, eccentricity with
    ''' live load, resisting moment, overturning moment}.
    ''' </summary>
    Private Function Stability(ByVal h As Double, ByVal L As Double, ByVal seismic As Boolean) As Double()
        Dim beta As Double = If(d.S1 > 0, d.oBta1, 0)
        Dim slope As Double = Min(L * Tan(Rad(beta)), CDbl(d.S1))
        Dim ht As Double = h + slope
        Dim w1 As Double = d.Gmr * h * L, w2 As Double = 0.5 * L * slope * d.GMf
        Dim qd As Double = d.DeadLoad, ql As Double = d.LiveLoad
        ' The uniform load starts DeadLoadX1 behind the face: it pushes over the whole height but
        ' weighs only on the part of the mass behind its start.
        Dim x1 As Double = Min(Max(d.DeadLoadX1, 0), L), lq As Double = L - x1, arm As Double = (L + x1) / 2
        Dim f1 As Double = 0.5 * KaExt * d.GMf * ht * ht
        Dim f2 As Double = KaExt * (qd + ql) * ht
        Dim dl As Double = Rad(deltaExt)
        Dim fh As Double = (f1 + f2) * Cos(dl), fv As Double = (f1 + f2) * Sin(dl)
        Dim mo As Double = f1 * Cos(dl) * ht / 3 + f2 * Cos(dl) * ht / 2
        If seismic Then
            Dim pir As Double = 0.5 * Am * d.Gmr * h * h
            Dim pae As Double = 0.375 * Am * d.GMf * ht * ht
            fh += 0.5 * pae + pir
            mo += 0.5 * pae * 0.6 * ht + pir * h / 2
        End If
        Dim v As Double = w1 + w2 + qd * lq + fv
        Dim mr As Double = w1 * L / 2 + w2 * 2 * L / 3 + qd * lq * arm + fv * L
        Dim e As Double = L / 2 - (mr - mo) / v
        Dim vl As Double = v + ql * lq
        Dim el As Double = L / 2 - (mr + ql * lq * arm - mo) / vl
        Return New Double() {v, fh, e, vl, el, mr, mo}
    End Function

    ''' <summary>External stability of the whole reinforced mass; returns whether it passes.</summary>
    Private Function External(ByVal x As External, ByVal L As Double, ByVal seismic As Boolean) As Boolean
        Dim r As Double() = Stability(H, L, seismic)
        Dim mu As Double = Tan(Rad(Min(If(d.oBBa > 0, d.oBBa, d.oPir), If(d.oBBo > 0, d.oBBo, d.oPib))))
        x.Ka_external = KaExt
        x.Ka_internal = KaInt
        x.GridLength = CDec(L)
        x.Am = CDec(Am)
        x.Kh = CDec(Am)
        x.Kae = CDec(KaExt + If(seismic OrElse d.seismic > 0, 0.75 * Am, 0))
        x.SlidingFS = CDec(If(r(1) > 0, mu * r(0) / r(1), 99))
        x.OverturningFS = CDec(If(r(6) > 0, r(5) / r(6), 99))
        x.EccentricityFoundation = CDec(r(2) / L)
        x.Eccentricity = CDec(r(4))
        x.EccentricityeL = CDec(r(4) / L)
        ' Bearing: Meyerhof's uniform stress on L - 2e against Vesic's factors.
        Dim p As Double = Rad(d.oPib)
        Dim nq As Double = Exp(Math.PI * Tan(p)) * Tan(Rad(45 + d.oPib / 2)) ^ 2
        Dim nc As Double = If(d.oPib > 0, (nq - 1) / Tan(p), 5.14)
        Dim ng As Double = 2 * (nq + 1) * Tan(p)
        Dim b As Double = Max(L - 2 * Max(r(4), 0), 0.01)
        x.Nc = CDec(nc)
        x.Nr = CDec(ng)
        x.meyerhof = CDec(r(3) / b)
        x.qult = CDec(d.Cb * nc + 0.5 * d.GMb * b * ng)
        x.BearingFS = CDec(x.qult / x.meyerhof)
        Dim ne As Double = If(seismic, d.NEsm, d.NE)
        Return x.SlidingFS >= If(seismic, d.FSslsm, d.FSsl) AndAlso x.OverturningFS >= If(seismic, d.FSotsm, d.FSot) _
            AndAlso (ne <= 0 OrElse x.EccentricityFoundation <= 1 / ne) AndAlso x.BearingFS >= If(seismic, d.FSbcsm, d.FSbc)
    End Function
#End Region
End Class
