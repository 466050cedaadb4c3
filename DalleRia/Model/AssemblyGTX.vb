Imports System.ComponentModel
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' An assembly of positioned components (Default1.objAssemblyDraviRix). Saved with the design by
''' SOAP, so every field is serializable; the planetary role positions are looked up again from
''' colAssyPositions and are not stored.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Public Class AssemblyGTX

    ''' <summary>
    ''' Position entries that SetPlanetaryAPs scans for planetary roles; a VB Collection, so it is
    ''' 1-based. It is saved with the assembly, unlike the role fields below.
    ''' </summary>
    Private m_colAssyPositions As New Collection
    ''' <summary>
    ''' Components searched by the default Item property. Entries are handled late-bound, so each
    ''' one must expose strName.
    ''' </summary>
    Private m_colAssyComponents As New Collection
    Private m_strFullAssyName As String = ""
    Private m_strAssyPath As String = ""
    Private m_enmPlanetMode As Options.PlanetMode = Options.PlanetMode.None
    Private m_intPlanets As Integer = 3

    ''' <summary>
    ''' Not saved, so after a load these are Nothing until SetPlanetaryAPs runs. Every ap* getter
    ''' calls it first, so reading them through the getters is enough.
    ''' </summary>
    <NonSerialized> Private m_apSun As AssyPosition
    <NonSerialized> Private m_apRing As AssyPosition
    <NonSerialized> Private m_apPlanet_1 As AssyPosition
    <NonSerialized> Private m_apPlanet_2 As AssyPosition
    <NonSerialized> Private m_apPlanet_Carrier As AssyPosition

#Region "Assembly"

    <Browsable(False)>
    Public ReadOnly Property colAssyPositions As Collection
        Get
            Return m_colAssyPositions
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property colAssyComponents As Collection
        Get
            Return m_colAssyComponents
        End Get
    End Property

    <Category("Assembly"), PropertyOrder(0), Description("Name of the assembly file.")>
    Public Property strFullAssyName As String
        Get
            Return m_strFullAssyName
        End Get
        Set(value As String)
            ' Nothing is stored as "", which lets strSimpleAssyName compare the name to "" without
            ' a null check.
            If value Is Nothing Then value = ""
            m_strFullAssyName = value
        End Set
    End Property

    <Category("Assembly"), PropertyOrder(1), Description("Folder of the assembly file.")>
    Public Property strAssyPath As String
        Get
            Return m_strAssyPath
        End Get
        Set(value As String)
            If value Is Nothing Then value = ""
            m_strAssyPath = value
        End Set
    End Property

    ''' <summary>
    ''' Assembly name without folder and extension.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property strSimpleAssyName As String
        Get
            If m_strFullAssyName = "" Then Return ""
            ' Forward slashes become backslashes, the text after the last backslash is kept, and
            ' the extension is dropped. For example, "C:/parts/gear.asm" gives "gear.asm" and then
            ' "gear". With no separator, LastIndexOf is -1, so the whole name is used.
            Return System.IO.Path.GetFileNameWithoutExtension(m_strFullAssyName.Replace("/"c, "\"c).Substring(m_strFullAssyName.Replace("/"c, "\"c).LastIndexOf("\"c) + 1))
        End Get
    End Property

    ''' <summary>
    ''' The component of the assembly with that name, or Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal strName As String) As Object
        Get
            For Each objComponent As Object In m_colAssyComponents
                ' Matches names without regard to case. The first match in collection order wins,
                ' and Nothing entries are skipped.
                If objComponent IsNot Nothing AndAlso String.Equals(CStr(objComponent.strName), strName, StringComparison.OrdinalIgnoreCase) Then
                    Return objComponent
                End If
            Next
            Return Nothing
        End Get
    End Property

#End Region

#Region "Planetary"

    <Category("Planetary"), PropertyOrder(10), Description("Planetary arrangement (figure number); None for an ordinary gear train.")>
    Public Property Mode_Planet As Options.PlanetMode
        Get
            Return m_enmPlanetMode
        End Get
        Set(value As Options.PlanetMode)
            m_enmPlanetMode = value
        End Set
    End Property

    ''' <summary>
    ''' A hidden alias of Mode_Planet; both properties read and write m_enmPlanetMode.
    ''' </summary>
    <Browsable(False)>
    Public Property PlanetMode As Options.PlanetMode
        Get
            Return Mode_Planet
        End Get
        Set(value As Options.PlanetMode)
            Mode_Planet = value
        End Set
    End Property

    <Category("Planetary"), PropertyOrder(11), Description("Number of planets spaced around the sun.")>
    Public Property intPlanets As Integer
        Get
            Return m_intPlanets
        End Get
        Set(value As Integer)
            ' A count below 1 is ignored, and the previous count stays.
            If value < 1 Then Exit Property
            m_intPlanets = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property apSun As AssyPosition
        Get
            ' The roles are looked up again on every read, so edits to colAssyPositions show up
            ' without any other call.
            SetPlanetaryAPs()
            Return m_apSun
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property apRing As AssyPosition
        Get
            SetPlanetaryAPs()
            Return m_apRing
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property apPlanet_1 As AssyPosition
        Get
            SetPlanetaryAPs()
            Return m_apPlanet_1
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property apPlanet_2 As AssyPosition
        Get
            SetPlanetaryAPs()
            Return m_apPlanet_2
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property apPlanet_Carrier As AssyPosition
        Get
            SetPlanetaryAPs()
            Return m_apPlanet_Carrier
        End Get
    End Property

    ''' <summary>
    ''' Finds the sun, ring, planets and carrier among the positions by their planetary role.
    ''' Planet 1 meshes the sun or ring directly; planet 2 is the second planet of the compound
    ''' figures.
    ''' </summary>
    Public Sub SetPlanetaryAPs()
        ' Clears every role first, so a role that no longer has a position reads as Nothing rather
        ' than keeping a stale entry.
        m_apSun = Nothing
        m_apRing = Nothing
        m_apPlanet_1 = Nothing
        m_apPlanet_2 = Nothing
        m_apPlanet_Carrier = Nothing
        If m_colAssyPositions Is Nothing Then Exit Sub
        For Each ap As AssyPosition In m_colAssyPositions
            ' A PlanetCarrier component takes the carrier role by its type, whatever its gear
            ' type, and later positions of that type replace it.
            If TypeOf ap.objComponent Is PlanetCarrier Then
                m_apPlanet_Carrier = ap
                Continue For
            End If
            ' When no planet mode is set, only positions flagged as part of the planet set are
            ' considered. Once a mode is set, every position is classified by its gear type.
            If Not ap.blnBelongsToPlanetSet AndAlso m_enmPlanetMode = Options.PlanetMode.None Then Continue For
            Select Case ap.GearType
                ' For the sun, ring and planet roles, the last matching position in the collection
                ' wins.
                Case Spur.GearType.Sun_Driver, Spur.GearType.Sun_Fixed, Spur.GearType.Sun_Follower
                    m_apSun = ap
                Case Spur.GearType.Ring_Gear_Driver, Spur.GearType.Ring_Gear_Fixed, Spur.GearType.Ring_Gear_Follower
                    m_apRing = ap
                Case Spur.GearType.Revolving_Driver, Spur.GearType.Planet_Revolving_Follower
                    m_apPlanet_1 = ap
                Case Spur.GearType.Revolving_Follower
                    m_apPlanet_2 = ap
                Case Spur.GearType.Planet_Carrier_Driver, Spur.GearType.Planet_Carrier_Follower
                    ' A carrier gear type fills the role only if no PlanetCarrier component has
                    ' claimed it so far.
                    If m_apPlanet_Carrier Is Nothing Then m_apPlanet_Carrier = ap
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Angular positions of the planets in degrees, planet 1 at 0. With a sun and a ring the
    ''' planets can only sit where (z_sun + z_ring)·θ/360 is a whole number, so each equal-spacing
    ''' angle is moved to the nearest such angle.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPlanetPositions As Double()
        Get
            ' Guards the array size, so the result always has at least one angle.
            Dim n As Integer = Math.Max(1, m_intPlanets)
            Dim dblPositions(n - 1) As Double
            Dim intSum As Integer = 0
            Dim objSun As Object = Nothing
            Dim objRing As Object = Nothing
            ' The apSun getter refreshes every role field, so the direct read of m_apRing on the
            ' next line depends on this call coming first.
            If apSun IsNot Nothing Then objSun = m_apSun.objComponent
            If m_apRing IsNot Nothing Then objRing = m_apRing.objComponent
            If objSun IsNot Nothing AndAlso objRing IsNot Nothing Then
                ' The tooth counts are read late-bound from the components.
                intSum = CInt(objSun.intNumberOfTeeth) + CInt(objRing.intNumberOfTeeth)
            End If
            For i As Integer = 0 To n - 1
                Dim dblEqual As Double = 360.0 * i / n
                If intSum > 0 Then
                    ' The spacing of the allowed angles, 360/(z_sun + z_ring). For example, a sun
                    ' with 20 teeth and a ring with 70 give a step of 4°.
                    Dim dblStep As Double = 360.0 / intSum
                    ' With a 4° step and 4 planets, the even angles 0, 90, 180 and 270 become 0,
                    ' 88, 180 and 272. Math.Round rounds the halves 22.5 and 67.5 to the even
                    ' numbers 22 and 68. With 3 planets, 120 and 240 are already multiples of 4°.
                    dblPositions(i) = Math.Round(dblEqual / dblStep) * dblStep
                Else
                    dblPositions(i) = dblEqual
                End If
            Next
            Return dblPositions
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPlanetPosition(ByVal i As Integer) As Double
        Get
            Dim dblPositions As Double() = dblPlanetPositions
            ' An out-of-range index returns 0° instead of raising an error.
            If i < 0 OrElse i > dblPositions.Length - 1 Then Return 0
            Return dblPositions(i)
        End Get
    End Property

    ''' <summary>
    ''' Speed ratio input/output of the planetary set (driver speed over follower speed), from
    ''' the Willis relation with the fixed member at rest. Planet 1 meshes the sun, planet 2 (on
    ''' the same shaft, or planet 1 itself) meshes the ring. Without the members needed it is 1.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPlanetRatio As Double
        Get
            SetPlanetaryAPs()
            If m_apPlanet_1 Is Nothing Then Return 1
            Dim objP1 As Object = m_apPlanet_1.objComponent
            If objP1 Is Nothing Then Return 1
            ' With no second planet, planet 1 meshes both the sun and the ring.
            Dim objP2 As Object = objP1
            If m_apPlanet_2 IsNot Nothing AndAlso m_apPlanet_2.objComponent IsNot Nothing Then objP2 = m_apPlanet_2.objComponent
            Dim zP1 As Double = objP1.intNumberOfTeeth
            Dim zP2 As Double = objP2.intNumberOfTeeth
            Dim zS As Double = 0
            Dim zR As Double = 0
            If m_apSun IsNot Nothing AndAlso m_apSun.objComponent IsNot Nothing Then zS = m_apSun.objComponent.intNumberOfTeeth
            If m_apRing IsNot Nothing AndAlso m_apRing.objComponent IsNot Nothing Then zR = m_apRing.objComponent.intNumberOfTeeth

            ' Every member speed is w = wc + u·k, u = planet speed relative to the carrier.
            Dim kSun As Double = If(zS > 0, -zP1 / zS, Double.NaN)
            ' A missing sun or ring leaves its coefficient as NaN. If that member is used as
            ' fixed, driver or follower, the method returns 1.
            Dim kRing As Double = If(zR > 0, zP2 / zR, Double.NaN)
            Const kCarrier As Double = 0
            Const kPlanet As Double = 1

            Dim kFixed As Double = Double.NaN
            Dim kDriver As Double = Double.NaN
            Dim kFollower As Double = Double.NaN
            ' Planet 2 is left out because it only supplies its tooth count. Where several
            ' positions name the same duty, the last one in this order wins.
            For Each ap As AssyPosition In New AssyPosition() {m_apSun, m_apRing, m_apPlanet_1, m_apPlanet_Carrier}
                If ap Is Nothing Then Continue For
                Select Case ap.GearType
                    Case Spur.GearType.Sun_Fixed : kFixed = kSun
                    Case Spur.GearType.Sun_Driver : kDriver = kSun
                    Case Spur.GearType.Sun_Follower : kFollower = kSun
                    Case Spur.GearType.Ring_Gear_Fixed : kFixed = kRing
                    Case Spur.GearType.Ring_Gear_Driver : kDriver = kRing
                    Case Spur.GearType.Ring_Gear_Follower : kFollower = kRing
                    Case Spur.GearType.Planet_Carrier_Driver : kDriver = kCarrier
                    Case Spur.GearType.Planet_Carrier_Follower : kFollower = kCarrier
                    Case Spur.GearType.Revolving_Driver : kDriver = kPlanet
                End Select
            Next
            ' The carrier is the output when no other follower is named.
            If Double.IsNaN(kFollower) AndAlso kFixed <> kCarrier AndAlso kDriver <> kCarrier Then kFollower = kCarrier
            If Double.IsNaN(kFixed) OrElse Double.IsNaN(kDriver) OrElse Double.IsNaN(kFollower) Then Return 1
            ' Guards against division by zero when the driver and the fixed member have the same
            ' coefficient.
            If kDriver = kFixed Then Return 1

            ' Fixed member: wc + u·kFixed = 0; driver: wc + u·kDriver = 1.
            Dim u As Double = 1 / (kDriver - kFixed)
            Dim wc As Double = -u * kFixed
            ' Example with the sun driving (20 teeth), the ring fixed (70) and a 25-tooth planet:
            ' kSun = -1.25 and kRing = 5/14, so u = -28/45 and wc = 2/9. The carrier is the
            ' follower, so the ratio is 1/(2/9) = 4.5.
            Dim wFollower As Double = wc + u * kFollower
            ' A follower at rest would give an infinite ratio, so 1 is returned instead.
            If Math.Abs(wFollower) < 0.000000001 Then Return 1
            Return 1 / wFollower
        End Get
    End Property

    <Category("Planetary"), PropertyOrder(13), Description("Speed ratio of the planetary set, input to output.")>
    Public ReadOnly Property Gear_Ratio As String
        Get
            ' For example, a ratio of 4.5 is shown as "4.5000:1".
            Return Format(dblPlanetRatio, "0.0000") & ":1"
        End Get
    End Property

#End Region

End Class
