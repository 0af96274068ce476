Imports AppDocX.AutoWallLib

''' <summary>
''' The design dialog of one wall section: the eight input and result controls on tabs. Load fills
''' them from InDesign; ReadDesignData reads them back; Result shows a calculated design.
''' </summary>
Public Class frmInPut
    ''' <summary>1 when started from the main program (one section or all sections).</summary>
    Public runType As Integer
    ''' <summary>
    ''' The design this dialog edits. The buttons replace its InputData with what the controls hold,
    ''' and btnOpen replaces the whole object with the one loaded from file.
    ''' </summary>
    Public InDesign As AutoWallLib.Design

    ''' <summary>
    ''' Fills the input tabs first. It then shows stored results only when the design already has
    ''' layers. Otherwise it only hands the design to the result control, so its rerun button starts
    ''' from these inputs.
    ''' </summary>
    Private Sub frmInPut_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetDesignData(InDesign.InputData)
        If InDesign.Result.Internal.Count > 0 Then
            Result(InDesign)
        Else
            cntrl_Result.ReDesign = InDesign
        End If
        cntrl_Result.btnReRun.Enabled = True
        ' Started from the main program, the recalculated result can be applied to the section.
        cntrl_Result.btnApply.Visible = (runType = 1)
    End Sub

    ''' <summary>
    ''' Val reads the leading number of the text and yields 0 for empty or non-numeric text, so a
    ''' bad field becomes 0 rather than an error; "12.5m" gives 12.5.
    ''' </summary>
    Private Shared Function Dec(ByVal text As String) As Decimal
        Return CDec(Val(text))
    End Function

    ''' <summary>
    ''' Fills every control from the input data.
    ''' </summary>
    Public Sub SetDesignData(ByVal d As InputData)
        ' Each control takes one InputData field, and ReadDesignData reads the same controls back
        ' in the same order.
        With cntrl_Geometry
            .txtH1.Text = d.H1.ToString : .txtH2.Text = d.H2.ToString
            .txtE1.Text = d.E1.ToString : .txtE2.Text = d.E2.ToString
            .txtTha.Text = d.oTha.ToString
            .txtBta1.Text = d.oBta1.ToString : .txtBta2.Text = d.oBta2.ToString
            .txtTopH1.Text = d.S1.ToString : .txtTopH2.Text = d.S2.ToString
            .txtOffsetSlope.Text = d.OffsetSlope.ToString : .txtOffsetWall.Text = d.OffSetWall.ToString
            .chkSuperWall.Checked = d.bSuperWall
        End With
        With cntrl_Soil
            .txtGMr.Text = d.Gmr.ToString : .txtPir.Text = d.oPir.ToString
            .txtGmf.Text = d.GMf.ToString : .txtPif.Text = d.oPif.ToString
            .txtGmb.Text = d.GMb.ToString : .txtPib.Text = d.oPib.ToString : .txtCb.Text = d.Cb.ToString
            .txtBBa.Text = d.oBBa.ToString : .txtBBo.Text = d.oBBo.ToString
            .txtdbb1.Text = d.ODBB1.ToString : .txtdbb2.Text = d.ODBB2.ToString
            .chkAnchor.Checked = d.Anchor
            .txtAnchorBa.Text = d.AnchorBa.ToString : .txtAnchorHa.Text = d.AnchorHa.ToString : .txtAnchorBear.Text = d.AnchorBear.ToString
        End With
        With cntrl_Load
            .txtLiveLoad.Text = d.LiveLoad.ToString : .txtDeadLoad.Text = d.DeadLoad.ToString : .txtqL.Text = d.DeadLoadX1.ToString
            .chkFooting.Checked = d.FootingSpecify
            .txtdF.Text = d.FootingDist.ToString : .txtbfF.Text = d.FootingWidth.ToString : .txtLLF.Text = d.FootingLength.ToString
            .txtDeadFooting.Text = d.FootingDeadLoad.ToString : .txtLiveFooting.Text = d.FootingLiveLoad.ToString
            .chkStrip.Checked = d.StripSpecify
            .txtdS.Text = d.StripDist.ToString : .txtbfS.Text = d.StripWidth.ToString
            .txtDeadStrip.Text = d.StripDeadLoad.ToString : .txtLiveStrip.Text = d.StripLiveLoad.ToString
            ' Exactly one radio is checked for the values 0, 1 and 2. ReadDesignData maps
            ' Liveload0 to 0, Liveload2 to 2 and anything else to 1.
            .Liveload0.Checked = (d.LiveLoadMethod = 0) : .Liveload1.Checked = (d.LiveLoadMethod = 1) : .Liveload2.Checked = (d.LiveLoadMethod = 2)
            .chkTraffic.Checked = d.TrafficFlag
            ' The traffic impact inputs are editable only while the traffic flag is on.
            .GroupBox3.Enabled = d.TrafficFlag
            ' Type 1 checks the impact slab option and any other value checks the post option;
            ' reading back stores 1 or 0.
            .rbImpactSlab.Checked = (d.TrafficSurchargeType = 1) : .rbPost.Checked = (d.TrafficSurchargeType <> 1)
            .txtTopImpact.Text = d.TrafficUpperSurchargeBreak.ToString : .txtLowImpact.Text = d.TrafficlowerSurchargeBreak.ToString
        End With
        With cntrl_Grid
            ' Any reinforcement type but TYPE_GRID shows as strip and is read back as TYPE_STRIP;
            ' the extensible type works the same way.
            .optGeogrid.Checked = (d.ReinforcementType = TYPE_GRID) : .optStrip.Checked = (d.ReinforcementType <> TYPE_GRID)
            .OptExtensible.Checked = (d.ExtensibleType = TYPE_Extend) : .OptInExtensible.Checked = (d.ExtensibleType <> TYPE_Extend)
            .txtKrKa0.Text = d.KrKa0.ToString : .txtKrKa6.Text = d.KrKa6.ToString
            .txtGx.Text = d.StartGridLenth.ToString : .txtLe.Text = d.Le.ToString : .txtHSpace.Text = d.HorizentalSpace.ToString
            ' The stored course number is clamped into the control's Minimum..Maximum before
            ' assignment. Reading back stores the clamped number, so an out-of-range value changes
            ' on the next read.
            .NumericBottomLayer.Value = Math.Max(.NumericBottomLayer.Minimum, Math.Min(.NumericBottomLayer.Maximum, d.GridFirst))
            .chkLastGrid.Checked = d.GridLastSpecify
            .NumericUpLayer.Value = Math.Max(.NumericUpLayer.Minimum, Math.Min(.NumericUpLayer.Maximum, d.GridLast))
            .chkMaxSV.Checked = d.MaxSVSpecify
            .NumericMaxSV.Value = Math.Max(.NumericMaxSV.Minimum, Math.Min(.NumericMaxSV.Maximum, d.MaxSV))
            ' Only the first grid decides whether the custom interaction values show, and its
            ' friction angle, Ci and a fill the fields. ReadDesignData writes these three values
            ' into every grid.
            If d.GridData.Count > 0 AndAlso d.GridData(0).Ci > 0 Then
                .optCiCustom.Checked = True
                .txtPis.Text = d.GridData(0).FrictionAngle.ToString : .txtCi.Text = d.GridData(0).Ci.ToString : .txtScaleA.Text = d.GridData(0).a.ToString
            Else
                .optCiDefult.Checked = True
            End If
            ' Both sheets are cleared over 500 rows and 8 columns first, so rows left from a
            ' design with more grids do not remain beside the new ones.
            .spGrid_Sheet1.ClearRange(0, 0, 500, 8, True)
            cntrl_Facia.spGrid_Sheet1.ClearRange(0, 0, 500, 8, True)
            .SetInputData(d)
        End With
        With cntrl_Facia
            .txtBLw.Text = d.Brick.standard.Weight.ToString : .txtBLh.Text = d.Brick.standard.Height.ToString
            .txtBLL.Text = d.Brick.standard.Length.ToString : .txtBLP.Text = d.Brick.standard.Width.ToString
            .optConnectionRUB.Checked = (d.BlockConnectType = TYPE_ConnetRUB) : .optConnectPIN.Checked = (d.BlockConnectType <> TYPE_ConnetRUB)
            ' FaciaType 0 is a block facing and every other value a panel; ReadDesignData stores 0
            ' or 1.
            .rbBlock.Checked = (d.Brick.FaciaType = 0) : .rbPanel.Checked = (d.Brick.FaciaType <> 0)
            .txtVerticalSpace.Text = d.VerticalSpace.ToString
        End With
        With cntrl_FSvalues
            .txtFSsl.Text = d.FSsl.ToString : .txtFSpo.Text = d.FSpo.ToString : .txtFSbc.Text = d.FSbc.ToString : .txtFSbr.Text = d.FSbr.ToString
            .txtFSot.Text = d.FSot.ToString : .txtFSos.Text = d.FSos.ToString : .txtFSuc.Text = d.FSuc.ToString : .txtNe.Text = d.NE.ToString
            ' Any seismic value above 0 checks the box, and reading back stores 1 or 0.
            .chkSeismic.Checked = (d.seismic > 0) : .txtA.Text = d.A.ToString
            .txtFSslsm.Text = d.FSslsm.ToString : .txtFSposm.Text = d.FSposm.ToString : .txtFSbcsm.Text = d.FSbcsm.ToString : .txtFSbrsm.Text = d.FSbrsm.ToString
            .txtFSotsm.Text = d.FSotsm.ToString : .txtFSossm.Text = d.FSossm.ToString : .txtNesm.Text = d.NEsm.ToString
            ' Method 0 is FHWA and 1 is NCMA. Another value checks neither option and is read back
            ' as 0.
            .optFHWA.Checked = (d.Method = 0) : .optNCMA.Checked = (d.Method = 1)
            .OptCoulomb.Checked = d.Coulomb : .OptRankine.Checked = Not d.Coulomb
            .txtProjectName.Text = d.ProjectName : .txtConstruction.Text = d.construction : .txtClientName.Text = d.client
            .txtDesigner.Text = d.desiner : .txtCommnet.Text = d.commnet
        End With
        With cntrl_Control7
            .txtAlpa.Text = d.Alpa.ToString : .txtLamdaU.Text = d.Lamdau.ToString : .txtAu.Text = d.Au.ToString
            .txtDmin.Text = d.Dmin.ToString : .txtXsh.Text = d.Xsh.ToString : .chcKookBu.Checked = d.KookBuFg
        End With
    End Sub

    ''' <summary>
    ''' The input data the controls hold. Values no control shows are kept from InDesign.
    ''' </summary>
    Public Function ReadDesignData() As AutoWallLib.InputData
        ' Works on a copy made by serializing and deserializing InDesign's input, so fields no
        ' control shows keep their values and InDesign is untouched until the caller assigns the
        ' result. Without a design it starts from a new InputData.
        Dim d As InputData = If(InDesign Is Nothing, New InputData, InputData.Deserialize(InDesign.InputData.Serialize()))
        With cntrl_Geometry
            d.H1 = Dec(.txtH1.Text) : d.H2 = Dec(.txtH2.Text) : d.E1 = Dec(.txtE1.Text) : d.E2 = Dec(.txtE2.Text)
            d.oTha = Dec(.txtTha.Text) : d.oBta1 = Dec(.txtBta1.Text) : d.oBta2 = Dec(.txtBta2.Text)
            d.S1 = Dec(.txtTopH1.Text) : d.S2 = Dec(.txtTopH2.Text)
            d.OffsetSlope = Dec(.txtOffsetSlope.Text) : d.OffSetWall = Dec(.txtOffsetWall.Text)
            d.bSuperWall = .chkSuperWall.Checked
        End With
        With cntrl_Soil
            d.Gmr = Dec(.txtGMr.Text) : d.oPir = Dec(.txtPir.Text)
            d.GMf = Dec(.txtGmf.Text) : d.oPif = Dec(.txtPif.Text)
            d.GMb = Dec(.txtGmb.Text) : d.oPib = Dec(.txtPib.Text) : d.Cb = Dec(.txtCb.Text)
            d.oBBa = Dec(.txtBBa.Text) : d.oBBo = Dec(.txtBBo.Text)
            d.ODBB1 = Dec(.txtdbb1.Text) : d.ODBB2 = Dec(.txtdbb2.Text)
            d.Anchor = .chkAnchor.Checked
            d.AnchorBa = Dec(.txtAnchorBa.Text) : d.AnchorHa = Dec(.txtAnchorHa.Text) : d.AnchorBear = Dec(.txtAnchorBear.Text)
        End With
        With cntrl_Load
            d.LiveLoad = Dec(.txtLiveLoad.Text) : d.DeadLoad = Dec(.txtDeadLoad.Text)
            ' One field gives the start of the uniform load for both its dead and live parts.
            d.DeadLoadX1 = Dec(.txtqL.Text) : d.LiveLoadX1 = d.DeadLoadX1
            d.FootingSpecify = .chkFooting.Checked
            d.FootingDist = Dec(.txtdF.Text) : d.FootingWidth = Dec(.txtbfF.Text) : d.FootingLength = Dec(.txtLLF.Text)
            d.FootingDeadLoad = Dec(.txtDeadFooting.Text) : d.FootingLiveLoad = Dec(.txtLiveFooting.Text)
            d.StripSpecify = .chkStrip.Checked
            d.StripDist = Dec(.txtdS.Text) : d.StripWidth = Dec(.txtbfS.Text)
            d.StripDeadLoad = Dec(.txtDeadStrip.Text) : d.StripLiveLoad = Dec(.txtLiveStrip.Text)
            ' If neither Liveload0 nor Liveload2 is checked, the method is 1.
            d.LiveLoadMethod = If(.Liveload0.Checked, 0, If(.Liveload2.Checked, 2, 1))
            d.TrafficFlag = .chkTraffic.Checked
            d.TrafficSurchargeType = If(.rbImpactSlab.Checked, 1, 0)
            d.TrafficUpperSurchargeBreak = Dec(.txtTopImpact.Text) : d.TrafficlowerSurchargeBreak = Dec(.txtLowImpact.Text)
            d.TrafficSurcharge = Dec(.txtTotalImpact.Text)
        End With
        With cntrl_Grid
            d.ReinforcementType = If(.optGeogrid.Checked, TYPE_GRID, TYPE_STRIP)
            d.ExtensibleType = If(.OptExtensible.Checked, TYPE_Extend, TYPE_Inextend)
            d.KrKa0 = Dec(.txtKrKa0.Text) : d.KrKa6 = Dec(.txtKrKa6.Text)
            d.StartGridLenth = Dec(.txtGx.Text) : d.Le = Dec(.txtLe.Text) : d.HorizentalSpace = Dec(.txtHSpace.Text)
            d.GridFirst = CInt(.NumericBottomLayer.Value)
            d.GridLastSpecify = .chkLastGrid.Checked : d.GridLast = CInt(.NumericUpLayer.Value)
            d.MaxSVSpecify = .chkMaxSV.Checked : d.MaxSV = CInt(.NumericMaxSV.Value)
            ' The previous grids are kept so that fields no sheet shows survive. Row n of the
            ' sheets updates old grid n, matched by position only.
            Dim old As List(Of GridData) = d.GridData
            d.GridData = New List(Of GridData)
            ' At most six grids, one per row 0 to 5. The first row with an empty name ends the
            ' list, so with names in rows 0, 1 and 3 only two grids are read.
            For n As Integer = 0 To 5
                If .spGrid_Sheet1.GetText(n, 0) = "" Then Exit For
                Dim g As GridData = If(n < old.Count, old(n), New GridData)
                g.GridName = .spGrid_Sheet1.GetText(n, 0)
                g.T = Dec(.spGrid_Sheet1.GetText(n, 1)) : g.RFd = Dec(.spGrid_Sheet1.GetText(n, 2))
                g.RFid = Dec(.spGrid_Sheet1.GetText(n, 3)) : g.RFcr = Dec(.spGrid_Sheet1.GetText(n, 4))
                g.b = Dec(.spGrid_Sheet1.GetText(n, 5))
                ' Row n of the facing sheet holds the connection reduction factors and required
                ' ratios of grid n.
                With cntrl_Facia.spGrid_Sheet1
                    g.FACIARFd = Dec(.GetText(n, 1)) : g.FACIARFcr = Dec(.GetText(n, 2))
                    g.FACIABreak = Dec(.GetText(n, 3)) : g.FACIAPullout = Dec(.GetText(n, 4))
                End With
                ' Connection control n holds grid n's two points for each connection curve: row 0
                ' and row 1, normal stress in column 0 and ratio in column 1. clsCalc.Layer
                ' interpolates CRs and CRu between these points at the facing stress.
                With cntrl_Facia.cntrlConnect(n)
                    g.SigmaCRs0 = Dec(.spCRs_Sheet1.GetText(0, 0)) : g.SigmaCRs1 = Dec(.spCRs_Sheet1.GetText(1, 0))
                    g.CRs0 = Dec(.spCRs_Sheet1.GetText(0, 1)) : g.CRs1 = Dec(.spCRs_Sheet1.GetText(1, 1))
                    g.SigmaCRu0 = Dec(.spCRu_Sheet1.GetText(0, 0)) : g.SigmaCRu1 = Dec(.spCRu_Sheet1.GetText(1, 0))
                    g.CRu0 = Dec(.spCRu_Sheet1.GetText(0, 1)) : g.CRu1 = Dec(.spCRu_Sheet1.GetText(1, 1))
                End With
                ' With the default option the three values are 0. clsCalc.Layer then uses its own
                ' F*, α and friction by reinforcement type.
                If .optCiCustom.Checked Then
                    g.FrictionAngle = Dec(.txtPis.Text) : g.Ci = Dec(.txtCi.Text) : g.a = Dec(.txtScaleA.Text)
                Else
                    g.FrictionAngle = 0 : g.Ci = 0 : g.a = 0
                End If
                d.GridData.Add(g)
            Next
        End With
        With cntrl_Facia
            ' A course height of 0 here makes clsCalc.AutoLayout take 0.2 m per course.
            d.Brick.standard.Weight = Val(.txtBLw.Text) : d.Brick.standard.Height = Val(.txtBLh.Text)
            d.Brick.standard.Length = Val(.txtBLL.Text) : d.Brick.standard.Width = Val(.txtBLP.Text)
            d.BlockConnectType = If(.optConnectionRUB.Checked, TYPE_ConnetRUB, TYPE_ConnetPIN)
            d.Brick.FaciaType = If(.rbBlock.Checked, 0, 1)
            ' CheckDesignData requires this spacing to be above 0. AutoLayout uses it as the step
            ' between layers, capped by MaxSV courses when that is specified.
            d.VerticalSpace = Dec(.txtVerticalSpace.Text)
        End With
        With cntrl_FSvalues
            d.FSsl = Dec(.txtFSsl.Text) : d.FSpo = Dec(.txtFSpo.Text) : d.FSbc = Dec(.txtFSbc.Text) : d.FSbr = Dec(.txtFSbr.Text)
            d.FSot = Dec(.txtFSot.Text) : d.FSos = Dec(.txtFSos.Text) : d.FSuc = Dec(.txtFSuc.Text) : d.NE = Dec(.txtNe.Text)
            ' clsCalc derives Am = (1.45 − A)·A from A; A = 0.154 gives 1.296 × 0.154 ≈ 0.1996.
            d.seismic = If(.chkSeismic.Checked, 1, 0) : d.A = Dec(.txtA.Text)
            d.FSslsm = Dec(.txtFSslsm.Text) : d.FSposm = Dec(.txtFSposm.Text) : d.FSbcsm = Dec(.txtFSbcsm.Text) : d.FSbrsm = Dec(.txtFSbrsm.Text)
            d.FSotsm = Dec(.txtFSotsm.Text) : d.FSossm = Dec(.txtFSossm.Text) : d.NEsm = Dec(.txtNesm.Text)
            d.Method = If(.optNCMA.Checked, 1, 0)
            d.Coulomb = .OptCoulomb.Checked
            d.ProjectName = .txtProjectName.Text : d.construction = .txtConstruction.Text : d.client = .txtClientName.Text
            d.desiner = .txtDesigner.Text : d.commnet = .txtCommnet.Text
        End With
        With cntrl_Control7
            d.Alpa = Dec(.txtAlpa.Text) : d.Lamdau = Dec(.txtLamdaU.Text) : d.Au = Dec(.txtAu.Text)
            d.Dmin = Dec(.txtDmin.Text) : d.Xsh = Dec(.txtXsh.Text) : d.KookBuFg = .chcKookBu.Checked
        End With
        Return d
    End Function

    ''' <summary>
    ''' -1 when the inputs cannot be designed (the message says why), else 0.
    ''' </summary>
    Public Function CheckDesignData() As Integer
        ' The checks run in order and each failing one overwrites the message. When several fail,
        ' only the last one's message shows: vertical spacing, then reinforcement, then height.
        Dim msg As String = ""
        If Val(cntrl_Geometry.txtH1.Text) <= 0 Then msg = "옹벽높이를 입력하십시오."
        ' The first grid row needs a name and an ultimate strength above 0.
        If cntrl_Grid.spGrid_Sheet1.GetText(0, 0) = "" OrElse Val(cntrl_Grid.spGrid_Sheet1.GetText(0, 1)) <= 0 Then msg = "보강재를 입력하십시오."
        If Val(cntrl_Facia.txtVerticalSpace.Text) <= 0 Then msg = "수직포설간격을 입력하십시오."
        If msg <> "" Then
            MsgBox(msg, MsgBoxStyle.OkOnly, "AutoWall")
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The value is converted with CDbl and formatted, three decimals by default; 1.23456 gives
    ''' "1.235".
    ''' </summary>
    Private Shared Function F(ByVal v As Object, Optional ByVal fmt As String = "0.000") As String
        Return Format(CDbl(v), fmt)
    End Function

    ''' <summary>
    ''' A factor equal to the requirement passes; 1.5 against 1.5 gives "1.500 O.K".
    ''' </summary>
    Private Shared Function OK(ByVal fs As Decimal, ByVal need As Decimal) As String
        Return F(fs) & IIf(fs >= need, " O.K", " N.G")
    End Function

    ''' <summary>
    ''' Shows a calculated design in the result tab.
    ''' </summary>
    Public Sub Result(ByVal design As AutoWallLib.Design)
        Dim d As InputData = design.InputData
        Dim ex As External = design.Result.External
        Dim sx As External = design.Result.SeismicExternal
        ' Seismic layer columns fill only when seismic is on and there is one seismic row per
        ' layer. clsCalc.Check adds them in the order of Internal, so index i pairs the two lists.
        Dim sm As Boolean = d.seismic > 0 AndAlso design.Result.SeismicInternal.Count = design.Result.Internal.Count
        With cntrl_Result
            .ReDesign = design
            .btnReRun.Enabled = True
            .btnApply.Enabled = True
            .btnReport.Enabled = True
            .l_outKa.Text = F(ex.Ka_external, "0.0000") : .l_inKa.Text = F(ex.Ka_internal, "0.0000")
            .l_qult.Text = F(ex.qult) : .l_ov.Text = F(ex.meyerhof) : .l_e.Text = F(ex.Eccentricity)
            .l_el.Text = F(ex.EccentricityeL, "0.0000") : .l_fs.Text = F(ex.BearingFS)
            .lblFSot.Text = F(ex.OverturningFS, "0.00") : .lblFSotR.Text = d.FSot.ToString
            ' The seismic external labels keep their previous text when seismic is off.
            If d.seismic > 0 AndAlso sx IsNot Nothing Then
                .l_outKa2.Text = F(sx.Kae, "0.0000") : .l_qult2.Text = F(sx.qult) : .l_ov2.Text = F(sx.meyerhof)
                .l_e2.Text = F(sx.Eccentricity) : .l_el2.Text = F(sx.EccentricityeL, "0.0000") : .l_fs2.Text = F(sx.BearingFS)
                .lblFSotsm.Text = F(sx.OverturningFS, "0.00") : .lblFSotsmR.Text = d.FSotsm.ToString
            End If
            ' This text holds only when there are no layers. With layers it is replaced below by
            ' the smaller of this factor and the layer minimum.
            .lbSlidingStatic.Text = OK(ex.SlidingFS, d.FSsl)
            .ex.Text = F(ex.EccentricityFoundation, "0.0000")
            .Label13.Text = If(d.TrafficSurchargeType = 1, "미적용", "적용")
            .Label24.Text = d.TrafficUpperSurchargeBreak.ToString : .Label14.Text = d.TrafficlowerSurchargeBreak.ToString
            .Label25.Text = If(d.TrafficSurchargeType = 1, "방호벽", "가드레일")
            ' Six sheets are cleared over 500 rows and 10 columns, so rows from an earlier design
            ' with more layers do not remain.
            For Each sheet As FarPoint.Win.Spread.SheetView In New FarPoint.Win.Spread.SheetView() {.spGrid_Sheet1, .spDirect_Sheet1, .spEccentry_Sheet1, .spStrenth_Sheet1, .spPullout_Sheet1, .spTraffic_Sheet1}
                sheet.ClearRange(0, 0, 500, 10, True)
            Next
            ' The minima start at Decimal.MaxValue so the first layer sets them. They are only
            ' shown when at least one layer exists.
            Dim minSl As Decimal = Decimal.MaxValue, minBr As Decimal = Decimal.MaxValue, minPo As Decimal = Decimal.MaxValue
            Dim minSlS As Decimal = Decimal.MaxValue, minBrS As Decimal = Decimal.MaxValue, minPoS As Decimal = Decimal.MaxValue
            Dim r As Integer = 0
            For i As Integer = 0 To design.Result.Internal.Count - 1
                Dim a As Internal = design.Result.Internal(i)
                Dim s As Internal = If(sm, design.Result.SeismicInternal(i), Nothing)
                .spGrid_Sheet1.SetValue(r, 0, F(a.GridH)) : .spGrid_Sheet1.SetValue(r, 1, F(a.Length, "0.00"))
                .spGrid_Sheet1.SetValue(r, 2, a.GridNo) : .spGrid_Sheet1.SetValue(r, 3, a.GridName)
                For Each sheet As FarPoint.Win.Spread.SheetView In New FarPoint.Win.Spread.SheetView() {.spDirect_Sheet1, .spEccentry_Sheet1, .spStrenth_Sheet1}
                    sheet.SetValue(r, 0, F(a.GridH)) : sheet.SetValue(r, 1, F(a.Length, "0.00"))
                    sheet.SetValue(r, 2, a.GridNo) : sheet.SetValue(r, 3, a.GridName)
                Next
                .spDirect_Sheet1.SetValue(r, 4, F(a.sliding))
                .spEccentry_Sheet1.SetValue(r, 4, F(a.Eccntricity, "0.0000"))
                .spStrenth_Sheet1.SetValue(r, 4, F(a.Td, "0.00")) : .spStrenth_Sheet1.SetValue(r, 5, F(a.TmaxStrength, "0.00"))
                .spStrenth_Sheet1.SetValue(r, 7, F(a.Strength))
                .spPullout_Sheet1.SetValue(r, 0, F(a.GridH)) : .spPullout_Sheet1.SetValue(r, 1, F(a.GridCoverage, "0.00"))
                .spPullout_Sheet1.SetValue(r, 2, F(a.Td, "0.00")) : .spPullout_Sheet1.SetValue(r, 3, F(a.TmaxPullout, "0.00"))
                .spPullout_Sheet1.SetValue(r, 5, F(a.Pullout, "0.00"))
                ' A layer with no Tmax gets a pullout ratio of 0, and that then becomes the
                ' minimum.
                Dim po As Decimal = If(a.Tmax > 0, a.Pullout / a.Tmax, 0D)
                .spPullout_Sheet1.SetValue(r, 6, F(po))
                minSl = Math.Min(minSl, a.sliding) : minBr = Math.Min(minBr, a.Strength) : minPo = Math.Min(minPo, po)
                If s IsNot Nothing Then
                    .spDirect_Sheet1.SetValue(r, 5, F(s.sliding))
                    .spEccentry_Sheet1.SetValue(r, 5, F(s.Eccntricity, "0.0000"))
                    .spStrenth_Sheet1.SetValue(r, 6, F(s.Tmd, "0.00")) : .spStrenth_Sheet1.SetValue(r, 8, F(s.Strength))
                    Dim pos As Decimal = If(s.Tmax > 0, s.Pullout / s.Tmax, 0D)
                    .spPullout_Sheet1.SetValue(r, 4, F(s.Tmd, "0.00")) : .spPullout_Sheet1.SetValue(r, 7, F(s.Pullout, "0.00"))
                    .spPullout_Sheet1.SetValue(r, 8, F(pos))
                    minSlS = Math.Min(minSlS, s.sliding) : minBrS = Math.Min(minBrS, s.Strength) : minPoS = Math.Min(minPoS, pos)
                End If
                r += 1
            Next
            If design.Result.Internal.Count > 0 Then
                ' The sliding result is the smaller of the external factor and the weakest layer;
                ' external 1.8 and a layer at 1.6 show "1.600" against FSsl.
                .lbSlidingStatic.Text = OK(Math.Min(minSl, ex.SlidingFS), d.FSsl)
                .lbStrengthStatic.Text = OK(minBr, d.FSbr) : .lbStaticPullout.Text = OK(minPo, d.FSpo)
                If sm Then
                    .lbSlidingSeismic.Text = OK(Math.Min(minSlS, sx.SlidingFS), d.FSslsm)
                    .lbStrengthSeismic.Text = OK(minBrS, d.FSbrsm) : .lbSeismicPullout.Text = OK(minPoS, d.FSposm)
                End If
            End If
            ' The last list entry fills row 0 and the one before it row 1. With one layer only row
            ' 0 fills; with none, Min(1, −1) = −1 and the loop does not run.
            If d.TrafficFlag Then
                ' The two top layers take the impact load.
                For k As Integer = 0 To Math.Min(1, design.Result.Internal.Count - 1)
                    Dim a As Internal = design.Result.Internal(design.Result.Internal.Count - 1 - k)
                    .spTraffic_Sheet1.SetValue(k, 0, a.No) : .spTraffic_Sheet1.SetValue(k, 1, F(a.GridH))
                    .spTraffic_Sheet1.SetValue(k, 2, F(a.TmaxTrafficStrength, "0.00")) : .spTraffic_Sheet1.SetValue(k, 3, F(a.StrengthTraffic))
                    .spTraffic_Sheet1.SetValue(k, 4, F(a.TmaxTrafficPullout, "0.00")) : .spTraffic_Sheet1.SetValue(k, 5, F(a.PulloutTraffic))
                    .spTraffic_Sheet1.SetValue(k, 6, F(a.T0Traffic, "0.00"))
                    .spTraffic_Sheet1.SetValue(k, 7, F(a.cnnBreakTraffic)) : .spTraffic_Sheet1.SetValue(k, 8, F(a.cnnPulloutTraffic))
                Next
            End If
            ' The picture is cleared before drawing. Any exception from the drawing is swallowed,
            ' so the tables still show and the picture stays empty.
            .PictureBox1.BackgroundImage = Nothing
            Dim drawing As New DrawWall
            drawing.Design = design
            Try
                drawing.PicResultGridDraw(0)
                .PictureBox1.BackgroundImageLayout = ImageLayout.Zoom
                .PictureBox1.BackgroundImage = drawing.Geometry
            Catch ex2 As Exception
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Automatic design: lays out the layers for the inputs and shows the result.
    ''' </summary>
    Private Sub btnAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuto.Click
        ' Order matters: validate, read the controls into the design, clear the old layers, then
        ' calculate and show. If Do_DesignMode exits early, the result shows no layers instead of
        ' the previous ones.
        If CheckDesignData() = -1 Then Exit Sub
        InDesign.InputData = ReadDesignData()
        InDesign.Result.Internal.Clear()
        InDesign.Result.SeismicInternal.Clear()
        Dim oCalc As New clsCalc
        ' 1 selects the automatic layout (NumCalculate.AUTO in clsCalc), so the layers are laid
        ' out rather than checked.
        oCalc.gDesignType = 1
        oCalc.Design = InDesign
        ' For a super wall the design height includes the second tier H2.
        oCalc.Do_DesignMode(InDesign.InputData.bSuperWall)
        Result(oCalc.Design)
        ' The result tab is the last tab.
        TabControl1.SelectedIndex = TabControl1.TabCount - 1
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim fileName As String = OpenFileName("설계 데이타(*.XML)|*.XML|모든 파일 (*.*)|*.*")
        If fileName = "" Then Exit Sub
        ' The loaded design replaces InDesign completely, and its stored layers are shown when it
        ' has any.
        InDesign = Design.LoadFromFile(fileName)
        SetDesignData(InDesign.InputData)
        If InDesign.Result.Internal.Count > 0 Then Result(InDesign) Else cntrl_Result.ReDesign = InDesign
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim fileName As String = SaveFileName("설계 데이타(*.XML)|*.XML|모든 파일 (*.*)|*.*")
        If fileName = "" Then Exit Sub
        ' The controls are read first so the file holds the current inputs together with the
        ' design's last stored results.
        InDesign.InputData = ReadDesignData()
        InDesign.SaveToFile(fileName)
    End Sub

    ''' <summary>
    ''' A failed check keeps the dialog open. Otherwise InDesign holds the read inputs, and the
    ''' caller sees DialogResult.OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If CheckDesignData() = -1 Then Exit Sub
        InDesign.InputData = ReadDesignData()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
