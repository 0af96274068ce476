' Two XML-persisted data holders. InputData carries a large set of Decimal, Integer, Boolean and
' String values plus a Brick and a list of GridData, and External carries a smaller set of values.
' Each class keeps its data in private fields behind public read/write properties, because
' XmlSerializer reads and writes only public members, so the property names become the XML element
' names. Both classes share one persistence path: a lazily built shared XmlSerializer, Serialize
' to turn the instance into a string, and Deserialize to rebuild one from a string. SaveToFile
' calls Serialize before writing the text, and LoadFromFile reads the text before passing it to
' Deserialize. The Boolean-returning overloads wrap the throwing versions and report failure
' through their result and an optional exception output.
Imports System.IO
Imports System.Xml.Serialization

Namespace AutoWallLib
''' <summary>
''' Every value sits in a private field behind a public property, and the XML root element is
''' InputData with no namespace, since no XmlRoot attribute is applied. Any value missing from a
''' loaded document keeps its constructor default: 0 for Integer and Decimal, False for Boolean,
''' Nothing for String. For example, a file holding only &lt;FSsl&gt;1.5&lt;/FSsl&gt; inside the
''' root reloads with FSsl at 1.5 and every other number at 0.
''' </summary>
Public Class InputData
#Region "Property data member"
    ''' <summary>
    ''' The constructor sets this to an empty list, so a document without a GridData element still
    ''' loads with a usable empty list rather than Nothing.
    ''' </summary>
    Private gridDataField As List(Of GridData)
    ''' <summary>
    ''' The constructor sets this to a fresh Brick. XmlSerializer writes no element for a Nothing
    ''' reference, so assigning Nothing here does not survive a save and reload: the reloaded object
    ''' holds the constructor's new Brick instead.
    ''' </summary>
    Private brickField As Brick
    ''' <summary>
    ''' Integer codes such as this one are stored exactly as given. Nothing in this class checks
    ''' their range, so any Integer, negative ones included, is saved and restored unchanged.
    ''' </summary>
    Private stationField As Integer
    ''' <summary>
    ''' Method is held as Decimal rather than Integer, so a fractional value such as 1.5 is written
    ''' as the text 1.5 and read back exactly.
    ''' </summary>
    Private methodField As Decimal
    Private blockConnectTypeField As Integer
    Private reinforcementTypeField As Integer
    Private extensibleTypeField As Integer
    ''' <summary>
    ''' This FS group and the sm group below are Decimal, so the XML keeps their exact decimal
    ''' digits. XmlSerializer formats numbers culture-invariantly, so 1.5 is written as 1.5, never
    ''' 1,5, whatever the machine's regional settings.
    ''' </summary>
    Private fSslField As Decimal
    Private fSpoField As Decimal
    Private fSbcField As Decimal
    Private fSbrField As Decimal
    Private fSotField As Decimal
    Private fSosField As Decimal
    Private fSucField As Decimal
    Private fScsField As Decimal
    Private neField As Decimal
    Private neFieldSpecified As Boolean
    ''' <summary>
    ''' Each field in this group has the same name as one in the group above with sm added, as
    ''' FSslsm beside FSsl and NEsm beside NE. No code in this class links a value to its partner,
    ''' so setting one leaves the other unchanged.
    ''' </summary>
    Private fSslsmField As Decimal
    Private fSposmField As Decimal
    Private fSbcsmField As Decimal
    Private fSbrsmField As Decimal
    Private fSotsmField As Decimal
    Private fSossmField As Decimal
    Private fSucsmField As Decimal
    Private fScssmField As Decimal
    Private nEsmField As Decimal
    ''' <summary>
    ''' Boolean flags such as this one are written as the XML text true or false, and a missing
    ''' element reloads as False.
    ''' </summary>
    Private coulombField As Boolean
    Private krKa0Field As Decimal
    Private krKa6Field As Decimal
    Private z0Field As Decimal
    Private h1Field As Decimal
    Private oThaField As Decimal
    Private s1Field As Decimal
    Private e1Field As Decimal
    Private offsetSlopeField As Decimal
    Private oBta1Field As Decimal
    ''' <summary>
    ''' bSuperWall and iSuperWall are independent fields. This class does not keep them consistent,
    ''' so code that reads one cannot assume the other was set to match.
    ''' </summary>
    Private bSuperWallField As Boolean
    Private iSuperWallField As Integer
    ''' <summary>
    ''' H1, S1, E1 and oBta1 above, this set and the set ending in 3 are stored independently.
    ''' Nothing here ties the second or third set to bSuperWall or iSuperWall, so they are saved
    ''' even when those are False or 0.
    ''' </summary>
    Private h2Field As Decimal
    Private s2Field As Decimal
    Private e2Field As Decimal
    Private oBta2Field As Decimal
    Private offSetWallField As Decimal
    Private h3Field As Decimal
    Private s3Field As Decimal
    Private e3Field As Decimal
    Private oBta3Field As Decimal
    Private offSetWall2Field As Decimal
    ''' <summary>
    ''' Anchor and the AnchorType, AnchorBa, AnchorHa and AnchorBear values after it are saved
    ''' whatever the flag holds. Setting Anchor to False therefore keeps the earlier numbers in the
    ''' saved file.
    ''' </summary>
    Private anchorField As Boolean
    Private anchorTypeField As Integer
    Private anchorBaField As Decimal
    Private anchorHaField As Decimal
    Private anchorBearField As Decimal
    Private oDBB1Field As Decimal
    Private oDBB2Field As Decimal
    Private fSsinkField As Decimal
    Private sinkField As Decimal
    Private fSslopField As Decimal
    Private slopField As Decimal
    Private gmrField As Decimal
    Private crField As Decimal
    Private gMfField As Decimal
    Private cfField As Decimal
    Private gMbField As Decimal
    Private cbField As Decimal
    Private oPifField As Decimal
    Private oPibField As Decimal
    Private oPirField As Decimal
    Private oBBaField As Decimal
    Private oBBoField As Decimal
    Private oFdField As Decimal
    Private soilLayerField As Decimal
    Private mudField As Decimal
    Private kookBuFgField As Boolean
    Private deadLoadX1Field As Decimal
    Private liveLoadField As Decimal
    Private deadLoadField As Decimal
    Private startGridLenthField As Decimal
    Private connectLField As Boolean
    Private leField As Decimal
    Private xshField As Decimal
    Private auField As Decimal
    Private lamdauField As Decimal
    Private acsField As Decimal
    Private lamdacsField As Decimal
    Private dminField As Decimal
    Private alpaField As Decimal
    ''' <summary>
    ''' FootingSpecify and StripSpecify each come before a block of loads and dimensions. As with
    ''' Anchor, those numbers are stored and serialized even when the flag is False.
    ''' </summary>
    Private footingSpecifyField As Boolean
    Private footingDeadLoadField As Decimal
    Private footingLiveLoadField As Decimal
    Private footingDistField As Decimal
    Private footingWidthField As Decimal
    Private footingLengthField As Decimal
    Private stripSpecifyField As Boolean
    Private stripDeadLoadField As Decimal
    Private stripLiveLoadField As Decimal
    Private stripDistField As Decimal
    Private stripWidthField As Decimal
    Private gridFirstField As Integer
    ''' <summary>
    ''' GridLastSpecify and MaxSVSpecify are ordinary serialized Booleans, not XmlSerializer's
    ''' special Specified members. That convention only matches a member named after the value plus
    ''' Specified, such as GridLastSpecified, so these names do not control whether GridLast or
    ''' MaxSV is written.
    ''' </summary>
    Private gridLastSpecifyField As Boolean
    Private gridLastField As Integer
    Private maxSVSpecifyField As Boolean
    Private maxSVField As Integer
    Private liveLoadX1Field As Decimal
    Private iParameterField As Integer
    ' Line 9
    Private projectNameField As String
    ''' <summary>
    ''' Text fields start as Nothing. XmlSerializer writes no element for a Nothing string, so after
    ''' a round trip these are still Nothing. An empty string, by contrast, is written as an empty
    ''' element and comes back as an empty string.
    ''' </summary>
    Private clientField As String
    Private desinerField As String
    Private commnetField As String
    Private constructionField As String

    ' Line 10
    Private gridLengthField As Decimal

#Region "Seismic"
    'Zero or Lower than Zero is no seismic, higer one with seismic 
    Private seismicField As Integer
    ''' <summary>
    ''' The seismic values below are read and written whatever the seismic level holds, so setting
    ''' the level to zero or below does not clear them from the saved file.
    ''' </summary>
    Private aField As Decimal
    Private reductionFField As Decimal
    Private reductionFSotField As Decimal
    Private reductionFSpoField As Decimal
    Private reductionFSslField As Decimal
    Private reductionFSbrField As Decimal
    Private seismicFSslField As Decimal
    Private seismicFSbcField As Decimal
    Private seismicFSotField As Decimal
    Private seismicFSbrField As Decimal
    Private seismicFSpoField As Decimal
    Private seismicNeField As Decimal
#End Region ' Seismic

#Region "traffic"
    ' A0=0 A1=1 A2=2
    Private liveLoadMethodField As Integer
    ''' <summary>
    ''' TrafficFlag is serialized alongside the traffic numbers, but no code in this class makes
    ''' those numbers depend on it.
    ''' </summary>
    Private trafficFlagField As Boolean

    ' 1.0 1.5 2.0
    Private trafficSurchargeTypeField As Integer

    ' 1.0 -15
    Private trafficSurchargeField As Decimal
    ''' <summary>
    ''' The upper and lower break and pullout values are separate Decimal fields with no ordering
    ''' check, so an upper value smaller than the lower one is stored as given.
    ''' </summary>
    Private trafficUpperSurchargeBreakField As Decimal
    Private trafficlowerSurchargeBreakField As Decimal
    Private trafficUpperSurchargePulloutField As Decimal
    Private trafficlowerSurchargePulloutField As Decimal

#End Region ' traffic
    ' Line 12
    Private horizentalSpaceField As Decimal
    ''' <summary>
    ''' HorizentalSpace and VerticalSpace, like every property here, also give their exact names to
    ''' the XML elements. Changing a property name changes its element name, so files saved earlier
    ''' would then load that value as 0.
    ''' </summary>
    Private verticalSpaceField As Decimal
#End Region

    ''' <summary>
    ''' XmlSerializer requires this public parameterless constructor and calls it before assigning
    ''' the values read from a document, so the two allocations here are the starting state of every
    ''' loaded object.
    ''' </summary>
    Public Sub New()
        Me.brickField = New Brick()
        Me.gridDataField = New List(Of GridData)()
    End Sub

#Region "Serialized property"

    ''' <summary>
    ''' The getter returns the live list, not a copy, so adding or removing items through it changes
    ''' this object directly. XmlSerializer writes the list as one wrapper element holding one child
    ''' element per item.
    ''' </summary>
    Public Property GridData() As List(Of GridData)

        Get
            Return Me.gridDataField
        End Get

        Set(ByVal value As List(Of GridData))
            ' The setter accepts Nothing. A later Serialize then leaves the element out, and
            ' reloading brings back an empty list from the constructor.
            Me.gridDataField = value
        End Set

    End Property

    Public Property Brick() As Brick

        Get
            Return Me.brickField
        End Get

        Set(ByVal value As Brick)
            Me.brickField = value
        End Set

    End Property

    ''' <summary>
    ''' Lower-case names such as station, client, desiner, commnet and construction are also the
    ''' exact, case-sensitive element names. A document spelling this element Station would leave
    ''' the value at 0.
    ''' </summary>
    Public Property station() As Integer

        Get
            Return Me.stationField
        End Get

        Set(ByVal value As Integer)
            Me.stationField = value
        End Set

    End Property

    Public Property Method() As Decimal

        Get
            Return Me.methodField
        End Get

        Set(ByVal value As Decimal)
            Me.methodField = value
        End Set

    End Property

    Public Property BlockConnectType() As Integer

        Get
            Return Me.blockConnectTypeField
        End Get

        Set(ByVal value As Integer)
            Me.blockConnectTypeField = value
        End Set

    End Property

    Public Property ReinforcementType() As Integer

        Get
            Return Me.reinforcementTypeField
        End Get

        Set(ByVal value As Integer)
            Me.reinforcementTypeField = value
        End Set

    End Property

    Public Property ExtensibleType() As Integer

        Get
            Return Me.extensibleTypeField
        End Get

        Set(ByVal value As Integer)
            Me.extensibleTypeField = value
        End Set

    End Property

    ''' <summary>
    ''' Like every property in this class, the setter stores the value without validation and the
    ''' getter returns it unchanged, so no range check happens in this class.
    ''' </summary>
    Public Property FSsl() As Decimal

        Get
            Return Me.fSslField
        End Get

        Set(ByVal value As Decimal)
            Me.fSslField = value
        End Set

    End Property

    Public Property FSpo() As Decimal

        Get
            Return Me.fSpoField
        End Get

        Set(ByVal value As Decimal)
            Me.fSpoField = value
        End Set

    End Property

    Public Property FSbc() As Decimal

        Get
            Return Me.fSbcField
        End Get

        Set(ByVal value As Decimal)
            Me.fSbcField = value
        End Set

    End Property

    Public Property FSbr() As Decimal

        Get
            Return Me.fSbrField
        End Get

        Set(ByVal value As Decimal)
            Me.fSbrField = value
        End Set

    End Property

    Public Property FSot() As Decimal

        Get
            Return Me.fSotField
        End Get

        Set(ByVal value As Decimal)
            Me.fSotField = value
        End Set

    End Property

    Public Property FSos() As Decimal

        Get
            Return Me.fSosField
        End Get

        Set(ByVal value As Decimal)
            Me.fSosField = value
        End Set

    End Property

    Public Property FSuc() As Decimal

        Get
            Return Me.fSucField
        End Get

        Set(ByVal value As Decimal)
            Me.fSucField = value
        End Set

    End Property

    Public Property FScs() As Decimal

        Get
            Return Me.fScsField
        End Get

        Set(ByVal value As Decimal)
            Me.fScsField = value
        End Set

    End Property

    Public Property NE() As Decimal

        Get
            Return Me.neField
        End Get

        Set(ByVal value As Decimal)
            Me.neField = value
        End Set

    End Property


    Public Property FSslsm() As Decimal

        Get
            Return Me.fSslsmField
        End Get

        Set(ByVal value As Decimal)
            Me.fSslsmField = value
        End Set

    End Property

    Public Property FSposm() As Decimal

        Get
            Return Me.fSposmField
        End Get

        Set(ByVal value As Decimal)
            Me.fSposmField = value
        End Set

    End Property

    Public Property FSbcsm() As Decimal

        Get
            Return Me.fSbcsmField
        End Get

        Set(ByVal value As Decimal)
            Me.fSbcsmField = value
        End Set

    End Property

    Public Property FSbrsm() As Decimal

        Get
            Return Me.fSbrsmField
        End Get

        Set(ByVal value As Decimal)
            Me.fSbrsmField = value
        End Set

    End Property

    Public Property FSotsm() As Decimal

        Get
            Return Me.fSotsmField
        End Get

        Set(ByVal value As Decimal)
            Me.fSotsmField = value
        End Set

    End Property

    Public Property FSossm() As Decimal

        Get
            Return Me.fSossmField
        End Get

        Set(ByVal value As Decimal)
            Me.fSossmField = value
        End Set

    End Property

    Public Property FSucsm() As Decimal

        Get
            Return Me.fSucsmField
        End Get

        Set(ByVal value As Decimal)
            Me.fSucsmField = value
        End Set

    End Property

    Public Property FScssm() As Decimal

        Get
            Return Me.fScssmField
        End Get

        Set(ByVal value As Decimal)
            Me.fScssmField = value
        End Set

    End Property

    Public Property NEsm() As Decimal

        Get
            Return Me.nEsmField
        End Get

        Set(ByVal value As Decimal)
            Me.nEsmField = value
        End Set

    End Property

    Public Property Coulomb() As Boolean

        Get
            Return Me.coulombField
        End Get

        Set(ByVal value As Boolean)
            Me.coulombField = value
        End Set

    End Property

    ''' <summary>
    ''' KrKa0 and KrKa6 are two independent Decimal values, and no code in this class derives one
    ''' from the other.
    ''' </summary>
    Public Property KrKa0() As Decimal

        Get
            Return Me.krKa0Field
        End Get

        Set(ByVal value As Decimal)
            Me.krKa0Field = value
        End Set

    End Property

    Public Property KrKa6() As Decimal

        Get
            Return Me.krKa6Field
        End Get

        Set(ByVal value As Decimal)
            Me.krKa6Field = value
        End Set

    End Property

    Public Property Z0() As Decimal

        Get
            Return Me.z0Field
        End Get

        Set(ByVal value As Decimal)
            Me.z0Field = value
        End Set

    End Property

    Public Property H1() As Decimal

        Get
            Return Me.h1Field
        End Get

        Set(ByVal value As Decimal)
            Me.h1Field = value
        End Set

    End Property

    Public Property oTha() As Decimal

        Get
            Return Me.oThaField
        End Get

        Set(ByVal value As Decimal)
            Me.oThaField = value
        End Set

    End Property

    Public Property S1() As Decimal

        Get
            Return Me.s1Field
        End Get

        Set(ByVal value As Decimal)
            Me.s1Field = value
        End Set

    End Property

    Public Property E1() As Decimal

        Get
            Return Me.e1Field
        End Get

        Set(ByVal value As Decimal)
            Me.e1Field = value
        End Set

    End Property

    Public Property OffsetSlope() As Decimal

        Get
            Return Me.offsetSlopeField
        End Get

        Set(ByVal value As Decimal)
            Me.offsetSlopeField = value
        End Set

    End Property

    Public Property oBta1() As Decimal

        Get
            Return Me.oBta1Field
        End Get

        Set(ByVal value As Decimal)
            Me.oBta1Field = value
        End Set

    End Property

    Public Property bSuperWall() As Boolean

        Get
            Return Me.bSuperWallField
        End Get

        Set(ByVal value As Boolean)
            Me.bSuperWallField = value
        End Set

    End Property

    Public Property iSuperWall() As Integer

        Get
            Return Me.iSuperWallField
        End Get

        Set(ByVal value As Integer)
            Me.iSuperWallField = value
        End Set

    End Property

    Public Property H2() As Decimal

        Get
            Return Me.h2Field
        End Get

        Set(ByVal value As Decimal)
            Me.h2Field = value
        End Set

    End Property

    Public Property S2() As Decimal

        Get
            Return Me.s2Field
        End Get

        Set(ByVal value As Decimal)
            Me.s2Field = value
        End Set

    End Property

    Public Property E2() As Decimal

        Get
            Return Me.e2Field
        End Get

        Set(ByVal value As Decimal)
            Me.e2Field = value
        End Set

    End Property

    Public Property oBta2() As Decimal

        Get
            Return Me.oBta2Field
        End Get

        Set(ByVal value As Decimal)
            Me.oBta2Field = value
        End Set

    End Property

    Public Property OffSetWall() As Decimal

        Get
            Return Me.offSetWallField
        End Get

        Set(ByVal value As Decimal)
            Me.offSetWallField = value
        End Set

    End Property

    Public Property H3() As Decimal

        Get
            Return Me.h3Field
        End Get

        Set(ByVal value As Decimal)
            Me.h3Field = value
        End Set

    End Property

    Public Property S3() As Decimal

        Get
            Return Me.s3Field
        End Get

        Set(ByVal value As Decimal)
            Me.s3Field = value
        End Set

    End Property

    Public Property E3() As Decimal

        Get
            Return Me.e3Field
        End Get

        Set(ByVal value As Decimal)
            Me.e3Field = value
        End Set

    End Property

    Public Property oBta3() As Decimal

        Get
            Return Me.oBta3Field
        End Get

        Set(ByVal value As Decimal)
            Me.oBta3Field = value
        End Set

    End Property

    Public Property OffSetWall2() As Decimal

        Get
            Return Me.offSetWall2Field
        End Get

        Set(ByVal value As Decimal)
            Me.offSetWall2Field = value
        End Set

    End Property

    Public Property Anchor() As Boolean

        Get
            Return Me.anchorField
        End Get

        Set(ByVal value As Boolean)
            Me.anchorField = value
        End Set

    End Property

    Public Property AnchorType() As Integer

        Get
            Return Me.anchorTypeField
        End Get

        Set(ByVal value As Integer)
            Me.anchorTypeField = value
        End Set

    End Property

    Public Property AnchorBa() As Decimal

        Get
            Return Me.anchorBaField
        End Get

        Set(ByVal value As Decimal)
            Me.anchorBaField = value
        End Set

    End Property

    Public Property AnchorHa() As Decimal

        Get
            Return Me.anchorHaField
        End Get

        Set(ByVal value As Decimal)
            Me.anchorHaField = value
        End Set

    End Property

    Public Property AnchorBear() As Decimal

        Get
            Return Me.anchorBearField
        End Get

        Set(ByVal value As Decimal)
            Me.anchorBearField = value
        End Set

    End Property

    Public Property ODBB1() As Decimal

        Get
            Return Me.oDBB1Field
        End Get

        Set(ByVal value As Decimal)
            Me.oDBB1Field = value
        End Set

    End Property

    Public Property ODBB2() As Decimal

        Get
            Return Me.oDBB2Field
        End Get

        Set(ByVal value As Decimal)
            Me.oDBB2Field = value
        End Set

    End Property

    Public Property FSsink() As Decimal

        Get
            Return Me.fSsinkField
        End Get

        Set(ByVal value As Decimal)
            Me.fSsinkField = value
        End Set

    End Property

    Public Property Sink() As Decimal

        Get
            Return Me.sinkField
        End Get

        Set(ByVal value As Decimal)
            Me.sinkField = value
        End Set

    End Property

    Public Property FSslop() As Decimal

        Get
            Return Me.fSslopField
        End Get

        Set(ByVal value As Decimal)
            Me.fSslopField = value
        End Set

    End Property

    Public Property Slop() As Decimal

        Get
            Return Me.slopField
        End Get

        Set(ByVal value As Decimal)
            Me.slopField = value
        End Set

    End Property

    Public Property Gmr() As Decimal

        Get
            Return Me.gmrField
        End Get

        Set(ByVal value As Decimal)
            Me.gmrField = value
        End Set

    End Property

    Public Property Cr() As Decimal

        Get
            Return Me.crField
        End Get

        Set(ByVal value As Decimal)
            Me.crField = value
        End Set

    End Property

    Public Property GMf() As Decimal

        Get
            Return Me.gMfField
        End Get

        Set(ByVal value As Decimal)
            Me.gMfField = value
        End Set

    End Property

    Public Property cf() As Decimal

        Get
            Return Me.cfField
        End Get

        Set(ByVal value As Decimal)
            Me.cfField = value
        End Set

    End Property

    Public Property GMb() As Decimal

        Get
            Return Me.gMbField
        End Get

        Set(ByVal value As Decimal)
            Me.gMbField = value
        End Set

    End Property

    Public Property Cb() As Decimal

        Get
            Return Me.cbField
        End Get

        Set(ByVal value As Decimal)
            Me.cbField = value
        End Set

    End Property

    Public Property oPif() As Decimal

        Get
            Return Me.oPifField
        End Get

        Set(ByVal value As Decimal)
            Me.oPifField = value
        End Set

    End Property

    Public Property oPib() As Decimal

        Get
            Return Me.oPibField
        End Get

        Set(ByVal value As Decimal)
            Me.oPibField = value
        End Set

    End Property

    Public Property oPir() As Decimal

        Get
            Return Me.oPirField
        End Get

        Set(ByVal value As Decimal)
            Me.oPirField = value
        End Set

    End Property

    Public Property oBBa() As Decimal

        Get
            Return Me.oBBaField
        End Get

        Set(ByVal value As Decimal)
            Me.oBBaField = value
        End Set

    End Property

    Public Property oBBo() As Decimal

        Get
            Return Me.oBBoField
        End Get

        Set(ByVal value As Decimal)
            Me.oBBoField = value
        End Set

    End Property

    Public Property oFd() As Decimal

        Get
            Return Me.oFdField
        End Get

        Set(ByVal value As Decimal)
            Me.oFdField = value
        End Set

    End Property

    Public Property SoilLayer() As Decimal

        Get
            Return Me.soilLayerField
        End Get

        Set(ByVal value As Decimal)
            Me.soilLayerField = value
        End Set

    End Property

    Public Property Mud() As Decimal

        Get
            Return Me.mudField
        End Get

        Set(ByVal value As Decimal)
            Me.mudField = value
        End Set

    End Property

    Public Property KookBuFg() As Boolean

        Get
            Return Me.kookBuFgField
        End Get

        Set(ByVal value As Boolean)
            Me.kookBuFgField = value
        End Set

    End Property

    Public Property DeadLoadX1() As Decimal

        Get
            Return Me.deadLoadX1Field
        End Get

        Set(ByVal value As Decimal)
            Me.deadLoadX1Field = value
        End Set

    End Property

    Public Property LiveLoad() As Decimal

        Get
            Return Me.liveLoadField
        End Get

        Set(ByVal value As Decimal)
            Me.liveLoadField = value
        End Set

    End Property

    Public Property DeadLoad() As Decimal

        Get
            Return Me.deadLoadField
        End Get

        Set(ByVal value As Decimal)
            Me.deadLoadField = value
        End Set

    End Property

    ''' <summary>
    ''' The element written for this property carries the name StartGridLenth exactly as declared,
    ''' so a document using any other spelling leaves the value at 0.
    ''' </summary>
    Public Property StartGridLenth() As Decimal

        Get
            Return Me.startGridLenthField
        End Get

        Set(ByVal value As Decimal)
            Me.startGridLenthField = value
        End Set

    End Property

    Public Property ConnectL() As Boolean

        Get
            Return Me.connectLField
        End Get

        Set(ByVal value As Boolean)
            Me.connectLField = value
        End Set

    End Property

    Public Property Le() As Decimal

        Get
            Return Me.leField
        End Get

        Set(ByVal value As Decimal)
            Me.leField = value
        End Set

    End Property

    Public Property Xsh() As Decimal

        Get
            Return Me.xshField
        End Get

        Set(ByVal value As Decimal)
            Me.xshField = value
        End Set

    End Property

    Public Property Au() As Decimal

        Get
            Return Me.auField
        End Get

        Set(ByVal value As Decimal)
            Me.auField = value
        End Set

    End Property

    Public Property Lamdau() As Decimal

        Get
            Return Me.lamdauField
        End Get

        Set(ByVal value As Decimal)
            Me.lamdauField = value
        End Set

    End Property

    Public Property Acs() As Decimal

        Get
            Return Me.acsField
        End Get

        Set(ByVal value As Decimal)
            Me.acsField = value
        End Set

    End Property

    Public Property Lamdacs() As Decimal

        Get
            Return Me.lamdacsField
        End Get

        Set(ByVal value As Decimal)
            Me.lamdacsField = value
        End Set

    End Property

    Public Property Dmin() As Decimal

        Get
            Return Me.dminField
        End Get

        Set(ByVal value As Decimal)
            Me.dminField = value
        End Set

    End Property

    Public Property Alpa() As Decimal

        Get
            Return Me.alpaField
        End Get

        Set(ByVal value As Decimal)
            Me.alpaField = value
        End Set

    End Property

    Public Property FootingSpecify() As Boolean

        Get
            Return Me.footingSpecifyField
        End Get

        Set(ByVal value As Boolean)
            Me.footingSpecifyField = value
        End Set

    End Property

    Public Property FootingDeadLoad() As Decimal

        Get
            Return Me.footingDeadLoadField
        End Get

        Set(ByVal value As Decimal)
            Me.footingDeadLoadField = value
        End Set

    End Property

    Public Property FootingLiveLoad() As Decimal

        Get
            Return Me.footingLiveLoadField
        End Get

        Set(ByVal value As Decimal)
            Me.footingLiveLoadField = value
        End Set

    End Property

    Public Property FootingDist() As Decimal

        Get
            Return Me.footingDistField
        End Get

        Set(ByVal value As Decimal)
            Me.footingDistField = value
        End Set

    End Property

    Public Property FootingWidth() As Decimal

        Get
            Return Me.footingWidthField
        End Get

        Set(ByVal value As Decimal)
            Me.footingWidthField = value
        End Set

    End Property

    Public Property FootingLength() As Decimal

        Get
            Return Me.footingLengthField
        End Get

        Set(ByVal value As Decimal)
            Me.footingLengthField = value
        End Set

    End Property

    Public Property StripSpecify() As Boolean

        Get
            Return Me.stripSpecifyField
        End Get

        Set(ByVal value As Boolean)
            Me.stripSpecifyField = value
        End Set

    End Property

    Public Property StripDeadLoad() As Decimal

        Get
            Return Me.stripDeadLoadField
        End Get

        Set(ByVal value As Decimal)
            Me.stripDeadLoadField = value
        End Set

    End Property

    Public Property StripLiveLoad() As Decimal

        Get
            Return Me.stripLiveLoadField
        End Get

        Set(ByVal value As Decimal)
            Me.stripLiveLoadField = value
        End Set

    End Property

    Public Property StripDist() As Decimal

        Get
            Return Me.stripDistField
        End Get

        Set(ByVal value As Decimal)
            Me.stripDistField = value
        End Set

    End Property

    Public Property StripWidth() As Decimal

        Get
            Return Me.stripWidthField
        End Get

        Set(ByVal value As Decimal)
            Me.stripWidthField = value
        End Set

    End Property

    ''' <summary>
    ''' GridFirst has no relation enforced to GridLast or to the number of items in GridData, and 0
    ''' is simply its unset default.
    ''' </summary>
    Public Property GridFirst() As Integer

        Get
            Return Me.gridFirstField
        End Get

        Set(ByVal value As Integer)
            Me.gridFirstField = value
        End Set

    End Property

    ''' <summary>
    ''' GridLastSpecify is saved whether it is True or False, and GridLast is saved in either case
    ''' too.
    ''' </summary>
    Public Property GridLastSpecify() As Boolean

        Get
            Return Me.gridLastSpecifyField
        End Get

        Set(ByVal value As Boolean)
            Me.gridLastSpecifyField = value
        End Set

    End Property

    Public Property GridLast() As Integer

        Get
            Return Me.gridLastField
        End Get

        Set(ByVal value As Integer)
            Me.gridLastField = value
        End Set

    End Property

    Public Property MaxSVSpecify() As Boolean

        Get
            Return Me.maxSVSpecifyField
        End Get

        Set(ByVal value As Boolean)
            Me.maxSVSpecifyField = value
        End Set

    End Property

    Public Property MaxSV() As Integer

        Get
            Return Me.maxSVField
        End Get

        Set(ByVal value As Integer)
            Me.maxSVField = value
        End Set

    End Property

    Public Property LiveLoadX1() As Decimal

        Get
            Return Me.liveLoadX1Field
        End Get

        Set(ByVal value As Decimal)
            Me.liveLoadX1Field = value
        End Set

    End Property

    Public Property IParameter() As Integer

        Get
            Return Me.iParameterField
        End Get

        Set(ByVal value As Integer)
            Me.iParameterField = value
        End Set

    End Property

    ' Line 9
    Public Property ProjectName() As String

        Get
            Return Me.projectNameField
        End Get

        Set(ByVal value As String)
            Me.projectNameField = value
        End Set

    End Property

    Public Property client() As String

        Get
            Return Me.clientField
        End Get

        Set(ByVal value As String)
            Me.clientField = value
        End Set

    End Property

    Public Property desiner() As String

        Get
            Return Me.desinerField
        End Get

        Set(ByVal value As String)
            Me.desinerField = value
        End Set

    End Property

    Public Property commnet() As String

        Get
            Return Me.commnetField
        End Get

        Set(ByVal value As String)
            Me.commnetField = value
        End Set

    End Property

    Public Property construction() As String

        Get
            Return Me.constructionField
        End Get

        Set(ByVal value As String)
            Me.constructionField = value
        End Set

    End Property

    ' Line 10
    Public Property GridLength() As Decimal

        Get
            Return Me.gridLengthField
        End Get

        Set(ByVal value As Decimal)
            Me.gridLengthField = value
        End Set

    End Property

#Region "Seismic"
    ''' <summary>
    ''' seismic is an Integer level rather than a Boolean. Any value is saved as it is, and a file
    ''' without this element reloads it as 0.
    ''' </summary>
    Public Property seismic() As Integer

        Get
            Return Me.seismicField
        End Get

        Set(ByVal value As Integer)
            Me.seismicField = value
        End Set

    End Property

    Public Property A() As Decimal

        Get
            Return Me.aField
        End Get

        Set(ByVal value As Decimal)
            Me.aField = value
        End Set

    End Property

    Public Property ReductionF() As Decimal

        Get
            Return Me.reductionFField
        End Get

        Set(ByVal value As Decimal)
            Me.reductionFField = value
        End Set

    End Property

    Public Property ReductionFSot() As Decimal

        Get
            Return Me.reductionFSotField
        End Get

        Set(ByVal value As Decimal)
            Me.reductionFSotField = value
        End Set

    End Property
    Public Property ReductionFSpo() As Decimal

        Get
            Return Me.reductionFSpoField
        End Get

        Set(ByVal value As Decimal)
            Me.reductionFSpoField = value
        End Set

    End Property
    Public Property ReductionFSsl() As Decimal

        Get
            Return Me.reductionFSslField
        End Get

        Set(ByVal value As Decimal)
            Me.reductionFSslField = value
        End Set

    End Property
    Public Property ReductionFSbr() As Decimal

        Get
            Return Me.reductionFSbrField
        End Get

        Set(ByVal value As Decimal)
            Me.reductionFSbrField = value
        End Set

    End Property

    Public Property seismicFSsl() As Decimal

        Get
            Return Me.seismicFSslField
        End Get

        Set(ByVal value As Decimal)
            Me.seismicFSslField = value
        End Set

    End Property

    Public Property seismicFSbc() As Decimal

        Get
            Return Me.seismicFSbcField
        End Get

        Set(ByVal value As Decimal)
            Me.seismicFSbcField = value
        End Set

    End Property

    Public Property seismicFSot() As Decimal

        Get
            Return Me.seismicFSotField
        End Get

        Set(ByVal value As Decimal)
            Me.seismicFSotField = value
        End Set

    End Property

    Public Property seismicFSbr() As Decimal

        Get
            Return Me.seismicFSbrField
        End Get

        Set(ByVal value As Decimal)
            Me.seismicFSbrField = value
        End Set

    End Property
    Public Property seismicFSpo() As Decimal

        Get
            Return Me.seismicFSpoField
        End Get

        Set(ByVal value As Decimal)
            Me.seismicFSpoField = value
        End Set

    End Property

    Public Property seismicNe() As Decimal

        Get
            Return Me.seismicNeField
        End Get

        Set(ByVal value As Decimal)
            Me.seismicNeField = value
        End Set

    End Property

#End Region ' Seismic

#Region "traffic"
    ' A0=0 A1=1 A2=2
    Public Property LiveLoadMethod() As Integer

        Get
            Return Me.liveLoadMethodField
        End Get

        Set(ByVal value As Integer)
            Me.liveLoadMethodField = value
        End Set

    End Property
    Public Property TrafficFlag() As Boolean

        Get
            Return Me.trafficFlagField
        End Get

        Set(ByVal value As Boolean)
            Me.trafficFlagField = value
        End Set

    End Property

    ' 1.0 1.5 2.0
    Public Property TrafficSurchargeType() As Integer

        Get
            Return Me.trafficSurchargeTypeField
        End Get

        Set(ByVal value As Integer)
            Me.trafficSurchargeTypeField = value
        End Set

    End Property

    ' 1.0 -15
    Public Property TrafficSurcharge() As Decimal

        Get
            Return Me.trafficSurchargeField
        End Get

        Set(ByVal value As Decimal)
            Me.trafficSurchargeField = value
        End Set

    End Property


    Public Property TrafficUpperSurchargeBreak() As Decimal

        Get
            Return Me.trafficUpperSurchargeBreakField
        End Get

        Set(ByVal value As Decimal)
            Me.trafficUpperSurchargeBreakField = value
        End Set

    End Property
    Public Property TrafficlowerSurchargeBreak() As Decimal

        Get
            Return Me.trafficlowerSurchargeBreakField
        End Get

        Set(ByVal value As Decimal)
            Me.trafficlowerSurchargeBreakField = value
        End Set

    End Property

    Public Property TrafficUpperSurchargePullout() As Decimal

        Get
            Return Me.trafficUpperSurchargePulloutField
        End Get

        Set(ByVal value As Decimal)
            Me.trafficUpperSurchargePulloutField = value
        End Set

    End Property
    Public Property TrafficlowerSurchargePullout() As Decimal

        Get
            Return Me.trafficlowerSurchargePulloutField
        End Get

        Set(ByVal value As Decimal)
            Me.trafficlowerSurchargePulloutField = value
        End Set

    End Property
#End Region ' traffic
    ' Line 12
    Public Property HorizentalSpace() As Decimal

        Get
            Return Me.horizentalSpaceField
        End Get

        Set(ByVal value As Decimal)
            Me.horizentalSpaceField = value
        End Set

    End Property

    ' Line 13
    Public Property VerticalSpace() As Decimal

        Get
            Return Me.verticalSpaceField
        End Get

        Set(ByVal value As Decimal)
            Me.verticalSpaceField = value
        End Set

    End Property


#End Region

#Region "Serialization "

    ' Static field : 
    Private Shared sSerializer As XmlSerializer

    ' XML Serializer : 
    Private Shared ReadOnly Property Serializer() As XmlSerializer

        Get

            ' The serializer is built on the first access only and reused by every later call,
            ' since constructing an XmlSerializer for a type is costly. This shared field belongs
            ' to InputData alone, and External keeps its own.
            If sSerializer Is Nothing Then
                sSerializer = New XmlSerializer(GetType(InputData))
            End If

            Return sSerializer

        End Get

    End Property
    ' Serialize to XML the current InputData instance : 
    Public Overridable Function Serialize() As String

        ' Serializes into an in-memory stream and then reads that stream back as text.
        ' StreamReader decodes the bytes as UTF-8 by default, detecting a byte order mark if one
        ' is present, so the result is the whole XML document as a string.
        Dim mem As MemoryStream = Nothing
        Dim str As StreamReader = Nothing

        mem = Nothing

        Try

            mem = New MemoryStream()
            Serializer.Serialize(mem, Me)
            ' Serializing leaves the stream position at its end. Without rewinding to the start,
            ' ReadToEnd would return an empty string.
            mem.Seek(0, SeekOrigin.Begin)
            str = New StreamReader(mem)
            ' The return value is computed before the Finally block runs, so disposing the reader
            ' and the stream afterwards does not affect the string.
            Return str.ReadToEnd()

        Finally

            ' Disposing the StreamReader also disposes the MemoryStream beneath it, which makes
            ' the later mem.Dispose a harmless repeat. That second call still matters when the
            ' exception happened before str was created.
            If str IsNot Nothing Then
                str.Dispose()
            End If
            If mem IsNot Nothing Then
                mem.Dispose()
            End If

        End Try

    End Function

    ' Deserialize the given XML String to build a valid InputData object instance :
    Public Overloads Shared Function Deserialize(ByVal xml As String, ByRef obj As InputData, ByRef exception As Exception) As Boolean

        ' Both ByRef outputs are cleared first, so a failed call never leaves the caller's
        ' previous object or exception in place.
        exception = Nothing
        obj = Nothing

        Try

            ' Delegates to the throwing overload. Any failure there lands in the Catch below:
            ' InvalidOperationException for malformed XML or the wrong root element, or
            ' ArgumentNullException for a Nothing string.
            obj = InputData.Deserialize(xml)
            Return True

        Catch ex As Exception

            ' On failure obj stays Nothing, as set above, and the caught exception is handed back
            ' so the caller can report it.
            exception = ex
            Return False

        End Try

    End Function

    ' Deserialize the given XML String to build a valid InputData object instance :
    Public Overloads Shared Function Deserialize(ByVal xml As String, ByRef obj As InputData) As Boolean

        ' Placeholder for the exception output, so this overload reports failure only through its
        ' Boolean result and obj.
        Dim nullException As System.Exception = Nothing

        Return InputData.Deserialize(xml, obj, nullException)

    End Function

    ' Deserialize the given XML String to build a valid InputData object instance : 
    Public Overloads Shared Function Deserialize(ByVal xml As String) As InputData

        ' Declared outside the Try so the Finally block can see it; it is still Nothing if
        ' StringReader construction throws.
        Dim str As StringReader = Nothing

        Try

            ' StringReader throws ArgumentNullException when xml is Nothing, before any parsing
            ' starts.
            str = New StringReader(xml)
            ' Reads through an XmlReader over the string. XmlSerializer reports bad input as
            ' InvalidOperationException with the parse error as its inner exception. For example,
            ' a document whose root is External instead of InputData fails here instead of
            ' producing an empty object.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(str)), InputData)

        Finally

            ' Runs whether deserialization succeeded or threw, so the string reader is closed in
            ' both cases.
            If str IsNot Nothing Then
                str.Dispose()
            End If

        End Try

    End Function

    ' Save the current InputData object to XML to the specified file. 
    ' Returns true if successful, false otherwise :
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean

        ' Cleared first so that a successful save returns Nothing in the exception output.
        exception = Nothing

        Try

            ' Delegates to the Sub overload. Failures there, such as an invalid path, a missing
            ' directory or denied access, are caught and returned as False.
            Me.SaveToFile(fileName)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    ' Save the current InputData object to XML to the specified file.
    ' An exception will be thrown if the file cannot be created, 
    ' or if serialization fails :
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)

        ' Any exception from serializing or writing reaches the caller after the Finally block has
        ' disposed the writer.
        Dim text As String
        Dim info As FileInfo
        Dim str As StreamWriter = Nothing

        Try

            ' Serializing before the file is opened means a serialization failure throws without
            ' creating or truncating the target file. Putting CreateText first would leave an
            ' existing file emptied in that case.
            text = Me.Serialize()
            info = New FileInfo(fileName)
            ' FileInfo.CreateText creates the file, or overwrites an existing one, and writes
            ' UTF-8 text.
            str = info.CreateText()
            ' WriteLine adds a line break after the document. XML allows whitespace after the root
            ' element, and the loader reads the whole file, so the extra line break does not
            ' disturb reloading.
            str.WriteLine(text)
            ' Close flushes the text to the file. The Dispose in the Finally block then repeats
            ' harmlessly on success and does the cleanup when writing failed.
            str.Close()

        Finally

            If str IsNot Nothing Then
                str.Dispose()
            End If

        End Try

    End Sub

    ' Loads from the specified file the previously serialized InputData object. 
    ' Returns true if successful, false otherwise. 
    ' We expect an XML serialized representation of the InputData object
    ' stored into the provided file :
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As InputData, ByRef exception As Exception) As Boolean

        ' The outputs are reset up front, as in the Deserialize wrapper, so obj is Nothing
        ' whenever False is returned.
        exception = Nothing
        obj = Nothing

        Try

            ' Any exception from opening, reading or parsing, for example FileNotFoundException
            ' for a missing file, is caught below and becomes a False result.
            obj = InputData.LoadFromFile(fileName)
            Return True

        Catch exc As Exception

            exception = exc
            Return False

        End Try

    End Function

    ' Loads from the specified file the previously serialized InputData object. 
    ' Returns true if successful, false otherwise. 
    ' We expect an XML serialized representation of the InputData object
    ' stored into the provided file :
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As InputData) As Boolean

        ' The exception detail goes into this local and is dropped, so callers of this overload
        ' see only the Boolean and obj.
        Dim nullException As System.Exception = Nothing

        Return InputData.LoadFromFile(fileName, obj, nullException)

    End Function

    ' Loads from the specified file the previously serialized InputData object. 
    ' We expect an XML serialized representation of the InputData object
    ' stored into the provided file. An exception will be thrown if the obj 
    ' instance cannot be found, or if the deserialization fails :
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As InputData

        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try

            ' FileMode.Open requires the file to exist and FileAccess.Read opens it read-only, so
            ' loading never creates or changes a file.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            ' The whole file is read into memory first so both streams can be closed before
            ' parsing. The text then goes through the same Deserialize path used for strings.
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Parsing happens after both streams are closed, so a parse error is thrown with the
            ' file already released.
            Return InputData.Deserialize(xml)

        Finally

            ' These Dispose calls repeat the earlier Close with no effect on success, and they
            ' release the handles when reading failed before the Close lines ran.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

#End Region

End Class

''' <summary>
''' A separate value holder with the same persistence code as InputData, its own shared
''' XmlSerializer and the root element External. Its properties only store and return values and
''' perform no calculation.
''' </summary>
Public Class External
    ''' <summary>
    ''' Ka_internal and Ka_external are Double, while every other value here is Decimal, so code
    ''' mixing them must convert explicitly and accepts Double rounding. For example, 0.1 held as a
    ''' Double is not exactly 0.1, whereas as a Decimal it is.
    ''' </summary>
    Private ka_internalField As Double
    Private ka_externalField As Double
    Private qultField As Decimal
    Private meyerhofField As Decimal
    Private bearingFSField As Decimal
    Private slidingFSField As Decimal
    Private overturningFSField As Decimal
    Private eccentricityField As Decimal
    Private eccentricityeLField As Decimal
    Private gridLengthField As Decimal
    Private eccentricityFoundationField As Decimal
    Private ncField As Decimal
    Private nrField As Decimal
    Private iBeataField As Decimal
    Private kaeField As Decimal
    Private amField As Decimal
    Private khField As Decimal

    Public Property Ka_internal() As Double
        Get
            Return Me.ka_internalField
        End Get
        Set(ByVal value As Double)
            Me.ka_internalField = value
        End Set
    End Property

    Public Property Ka_external() As Double
        Get
            Return Me.ka_externalField
        End Get
        Set(ByVal value As Double)
            Me.ka_externalField = value
        End Set
    End Property

    Public Property qult() As Decimal
        Get
            Return Me.qultField
        End Get
        Set(ByVal value As Decimal)
            Me.qultField = value
        End Set
    End Property

    Public Property meyerhof() As Decimal
        Get
            Return Me.meyerhofField
        End Get
        Set(ByVal value As Decimal)
            Me.meyerhofField = value
        End Set
    End Property

    Public Property BearingFS() As Decimal
        Get
            Return Me.bearingFSField
        End Get
        Set(ByVal value As Decimal)
            Me.bearingFSField = value
        End Set
    End Property

    Public Property SlidingFS() As Decimal
        Get
            Return Me.slidingFSField
        End Get
        Set(ByVal value As Decimal)
            Me.slidingFSField = value
        End Set
    End Property

    Public Property OverturningFS() As Decimal
        Get
            Return Me.overturningFSField
        End Get
        Set(ByVal value As Decimal)
            Me.overturningFSField = value
        End Set
    End Property

    Public Property Eccentricity() As Decimal
        Get
            Return Me.eccentricityField
        End Get
        Set(ByVal value As Decimal)
            Me.eccentricityField = value
        End Set
    End Property

    Public Property EccentricityeL() As Decimal
        Get
            Return Me.eccentricityeLField
        End Get
        Set(ByVal value As Decimal)
            Me.eccentricityeLField = value
        End Set
    End Property

    ''' <summary>
    ''' Shares its name with InputData.GridLength but is an independent field, and nothing in either
    ''' class copies one into the other.
    ''' </summary>
    Public Property GridLength() As Decimal
        Get
            Return Me.gridLengthField
        End Get
        Set(ByVal value As Decimal)
            Me.gridLengthField = value
        End Set
    End Property

    Public Property EccentricityFoundation() As Decimal
        Get
            Return Me.eccentricityFoundationField
        End Get
        Set(ByVal value As Decimal)
            Me.eccentricityFoundationField = value
        End Set
    End Property

    Public Property Nc() As Decimal
        Get
            Return Me.ncField
        End Get
        Set(ByVal value As Decimal)
            Me.ncField = value
        End Set
    End Property

    Public Property Nr() As Decimal
        Get
            Return Me.nrField
        End Get
        Set(ByVal value As Decimal)
            Me.nrField = value
        End Set
    End Property

    Public Property iBeata() As Decimal
        Get
            Return Me.iBeataField
        End Get
        Set(ByVal value As Decimal)
            Me.iBeataField = value
        End Set
    End Property

    Public Property Kae() As Decimal
        Get
            Return Me.kaeField
        End Get
        Set(ByVal value As Decimal)
            Me.kaeField = value
        End Set
    End Property

    Public Property Am() As Decimal
        Get
            Return Me.amField
        End Get
        Set(ByVal value As Decimal)
            Me.amField = value
        End Set
    End Property

    Public Property Kh() As Decimal
        Get
            Return Me.khField
        End Get
        Set(ByVal value As Decimal)
            Me.khField = value
        End Set
    End Property

#Region "Serialization "

    ' Static field : 
    Private Shared sSerializer As XmlSerializer

    ' XML Serializer : 
    Private Shared ReadOnly Property Serializer() As XmlSerializer

        Get

            ' Cached apart from InputData's serializer because each XmlSerializer is bound to the
            ' one type it was built for.
            If sSerializer Is Nothing Then
                sSerializer = New XmlSerializer(GetType(External))
            End If

            Return sSerializer

        End Get

    End Property
    ' Serialize to XML the current External instance : 
    Public Overridable Function Serialize() As String

        ' The same stream round trip as InputData.Serialize: write into memory, rewind to the
        ' start, and read back as text.
        Dim mem As MemoryStream = Nothing
        Dim str As StreamReader = Nothing

        mem = Nothing

        Try

            mem = New MemoryStream()
            Serializer.Serialize(mem, Me)
            mem.Seek(0, SeekOrigin.Begin)
            str = New StreamReader(mem)
            Return str.ReadToEnd()

        Finally

            If str IsNot Nothing Then
                str.Dispose()
            End If
            If mem IsNot Nothing Then
                mem.Dispose()
            End If

        End Try

    End Function

    ' Deserialize the given XML String to build a valid External object instance :
    Public Overloads Shared Function Deserialize(ByVal xml As String, ByRef obj As External, ByRef exception As Exception) As Boolean

        ' The outputs are cleared before the attempt, as in the InputData wrapper, so a False
        ' result always comes with obj set to Nothing.
        exception = Nothing
        obj = Nothing

        Try

            obj = External.Deserialize(xml)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    ' Deserialize the given XML String to build a valid External object instance :
    Public Overloads Shared Function Deserialize(ByVal xml As String, ByRef obj As External) As Boolean

        ' The exception detail is kept in this local and dropped, so failure shows only through
        ' the Boolean and obj.
        Dim nullException As System.Exception = Nothing

        Return External.Deserialize(xml, obj, nullException)

    End Function

    ' Deserialize the given XML String to build a valid External object instance : 
    Public Overloads Shared Function Deserialize(ByVal xml As String) As External

        Dim str As StringReader = Nothing

        Try

            str = New StringReader(xml)
            ' A document whose root element is InputData is rejected here with
            ' InvalidOperationException, so a file of one class cannot be loaded as the other.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(str)), External)

        Finally

            If str IsNot Nothing Then
                str.Dispose()
            End If

        End Try

    End Function

    ' Save the current External object to XML to the specified file. 
    ' Returns true if successful, false otherwise :
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean

        ' Mirrors the InputData wrapper: the exception output is cleared first, then success or
        ' the caught exception is reported through the return value.
        exception = Nothing

        Try

            Me.SaveToFile(fileName)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    ' Save the current External object to XML to the specified file.
    ' An exception will be thrown if the file cannot be created, 
    ' or if serialization fails :
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)

        Dim text As String
        Dim info As FileInfo
        Dim str As StreamWriter = Nothing

        Try

            ' The text is produced before the file is touched, so a serialization failure leaves
            ' any existing file as it was.
            text = Me.Serialize()
            info = New FileInfo(fileName)
            str = info.CreateText()
            str.WriteLine(text)
            str.Close()

        Finally

            If str IsNot Nothing Then
                str.Dispose()
            End If

        End Try

    End Sub

    ' Loads from the specified file the previously serialized External object. 
    ' Returns true if successful, false otherwise. 
    ' We expect an XML serialized representation of the External object
    ' stored into the provided file :
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As External, ByRef exception As Exception) As Boolean

        ' Reset first so obj is Nothing and exception holds the cause whenever False is returned.
        exception = Nothing
        obj = Nothing

        Try

            obj = External.LoadFromFile(fileName)
            Return True

        Catch exc As Exception

            exception = exc
            Return False

        End Try

    End Function

    ' Loads from the specified file the previously serialized External object. 
    ' Returns true if successful, false otherwise. 
    ' We expect an XML serialized representation of the External object
    ' stored into the provided file :
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As External) As Boolean

        ' Only the Boolean and obj tell the caller the outcome, since the exception output is
        ' discarded.
        Dim nullException As System.Exception = Nothing

        Return External.LoadFromFile(fileName, obj, nullException)

    End Function

    ' Loads from the specified file the previously serialized External object. 
    ' We expect an XML serialized representation of the External object
    ' stored into the provided file. An exception will be thrown if the obj 
    ' instance cannot be found, or if the deserialization fails :
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As External

        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try

            ' Opens the file read-only and requires it to exist. The text is read in full, both
            ' streams are closed, and only then does External.Deserialize parse it.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return External.Deserialize(xml)

        Finally

            ' These repeat Dispose calls do nothing after a successful Close and release the
            ' handles when an earlier step threw.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

#End Region
End Class

End Namespace
