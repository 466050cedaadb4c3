Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' Cylindrical worm and its wheel in one object. P is the axial diametral pitch of the worm (the
''' transverse pitch of the wheel) in 1/in; lengths are in part units (Inch = 1 or 25.4 per inch).
''' The wheel is the part with the hub and bore.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Partial Public Class WormGearSet
    Inherits HubBore

    ''' <summary>Both is the name the SolidWorks part uses for Both_models_and_assembly.</summary>
    Public Enum CreateWormWheel
        ''' <summary>
        ''' Both has the same value 0 as Both_models_and_assembly, so the two names compare equal
        ''' and store identically.
        ''' </summary>
        Both_models_and_assembly = 0
        Both_models_only = 1
        Wheel_Only = 2
        Worm_Only = 3
        Both = 0
    End Enum

    Public Enum CutMethod
        Cavity
        Loft
    End Enum

    ''' <summary>Hand of the worm thread and wheel teeth (WheelHands is the same set of values).</summary>
    Public Enum Direction
        Right_Hand = 0
        Left_Hand = 1
    End Enum

    Public Enum WheelHands
        Right = 0
        Left = 1
    End Enum

    Public Enum Standards
        ANSI_AGMA_6022_C93
        DIN_867
        Coarse_Pitch_ASA_B6_9_1956
        Fine_Pitch_ASA_B6_9_1956
        Custom_Coefficients
    End Enum

    ''' <summary>Values are the part numbers CreatePartInCad takes (1 wheel, 2 worm).</summary>
    Public Enum WormComponent
        Wheel = 1
        Worm = 2
    End Enum

    Public Enum EnvelopingSystem
        Single_Enveloping
        Double_Enveloping
    End Enum

    ''' <summary>Flank form of the worm thread (DIN 3972).</summary>
    Public Enum DIN3972Profile
        ZA
        ZN
        ZI
        ZK
    End Enum

    Public Enum GearSystem
        Diametral_Pitch
        Module_
    End Enum

    ''' <summary>
    ''' This is the degrees-to-radians factor, π / 180. Angles are kept in degrees, multiplied by
    ''' Rad before Sin, Cos or Tan, and divided by it after Atan.
    ''' </summary>
    Private Const Rad As Double = 0.017453292519943295

    ''' <summary>
    ''' The defaults describe a 30-tooth wheel and a single-thread worm at P = 8 with a 20° pressure
    ''' angle; the worked numbers in the other comments follow this set.
    ''' </summary>
    Private m_intNumberOfTeeth As Integer = 30
    Private m_intThreads As Integer = 1
    Private m_dblDiametralPitch As Double = 8
    ''' <summary>
    ''' For a ZA profile this holds the axial pressure angle; for ZN, ZI and ZK it holds the normal
    ''' angle. dblPressureAngle and dblPressureAngleNormal convert between the two with cos λ.
    ''' </summary>
    Private m_dblPressureAngle As Double = 20
    Private m_intStandard As Standards = Standards.ANSI_AGMA_6022_C93
    Private m_intProfile As DIN3972Profile = DIN3972Profile.ZN
    Private m_intEnveloping As EnvelopingSystem = EnvelopingSystem.Single_Enveloping
    Private m_intGearSystem As GearSystem = GearSystem.Diametral_Pitch
    Private m_intDirection As Direction = Direction.Right_Hand
    Private m_intCreate As CreateWormWheel = CreateWormWheel.Both_models_and_assembly
    Private m_intCutMethod As CutMethod = CutMethod.Loft
    Private m_dblAdvancedTweek As Double = 1.4
    ''' <summary>
    ''' A stored 0 here, in the face width and in the worm length means the derived default is used;
    ''' the matching read-only properties test for a value above 0.
    ''' </summary>
    Private m_dblWormPitchDiameter As Double = 0
    Private m_dblGearFaceWidth As Double = 0
    Private m_dblWormLength As Double = 0
    ''' <summary>
    ''' The coefficients start at the same values that Gear_Standard reapplies when DIN 867 is
    ''' chosen.
    ''' </summary>
    Private m_dblCoefAddendum As Double = 1
    Private m_dblCoefClearance As Double = 0.25
    Private m_dblCoefFillet As Double = 0.38
    Private m_dblAddModCoefWheel As Double = 0
    Private m_dblAddModCoefWorm As Double = 0
    Private m_dblBacklashGear As Double = 0
    Private m_dblBacklashWorm As Double = 0
    Private m_dblCrowningDrop As Double = 0
    Private m_strMaterial As String = "Bronze"
    Private m_dblCompressiveYieldPSI As Double = 30000
    Private m_dblModulusKSI As Double = 16000
    Private m_dblPoissonsRatio As Double = 0.34
    Private m_dblSafeBendingPSI As Double = 7000
    Private m_dblShrinkageRate As Double = 0
    Private m_dblTensileUltimatePSI As Double = 45000
    ''' <summary>
    ''' This is created in New, and created again on demand by the Annotation getter.
    ''' </summary>
    Private m_Annotation As AnnotationWorm

    Public Sub New(ByVal Name As String)
        m_strName = Name
        m_Annotation = New AnnotationWorm
    End Sub

#Region "Common component members"

    <Browsable(False)>
    Public Property Annotation() As AnnotationWorm
        Get
            ' The annotation is created when the field is Nothing, so a field that was never set,
            ' or was set to Nothing, still yields an object.
            If m_Annotation Is Nothing Then m_Annotation = New AnnotationWorm
            Return m_Annotation
        End Get
        Set(ByVal value As AnnotationWorm)
            m_Annotation = value
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(319)>
    <Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal Value As ciUnits)
            ' SwitchUnits runs only on an actual change, so assigning the same units twice does
            ' not scale the stored lengths twice.
            If Value <> m_intUnits Then
                m_intUnits = Value
                SwitchUnits(m_intUnits)
            End If
        End Set
    End Property

    Private Sub SwitchUnits(ByVal Value As ciUnits)
        Dim f As Double
        ' f is 1 / 25.4 when Inch is 1 and 25.4 otherwise; Inch is read after the Units setter has
        ' already stored the new m_intUnits.
        If Inch = 1 Then f = 1 / 25.4 Else f = 25.4
        ' Only explicitly stored lengths are scaled. Derived values come from P and Inch and
        ' follow on their own, and a stored 0 stays 0, so derived defaults remain defaults. The
        ' pitch (per inch), the angles and the coefficients are not scaled.
        m_dblWormPitchDiameter *= f
        m_dblGearFaceWidth *= f
        m_dblWormLength *= f
        m_dblBacklashGear *= f
        m_dblBacklashWorm *= f
        m_dblCrowningDrop *= f
        ' The bore, chamfer and hub dimensions kept by HubBore are scaled by the same factor, for
        ' both index 1 and index 2.
        dblBore(Me) = dblBore(Me) * f
        dblBoreChamfer = dblBoreChamfer * f
        dblHubDiameterSide(1) = dblHubDiameterSide(1) * f
        dblHubFilletSide(1) = dblHubFilletSide(1) * f
        dblHubDiameterSide(2) = dblHubDiameterSide(2) * f
        dblHubFilletSide(2) = dblHubFilletSide(2) * f
        IsDirty = True
    End Sub

#End Region

#Region "Set-up"

    <Browsable(False)>
    Public Property intNumberOfTeeth() As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            ' Locked objects and non-positive counts are ignored. IsDirty is raised only when the
            ' count actually changes, but the value is written either way.
            If Not blnLocked AndAlso value > 0 Then
                If value <> m_intNumberOfTeeth Then IsDirty = True
                m_intNumberOfTeeth = value
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property intThreads() As Integer
        Get
            Return m_intThreads
        End Get
        Set(ByVal value As Integer)
            If Not blnLocked AndAlso value > 0 Then
                If value <> m_intThreads Then IsDirty = True
                m_intThreads = value
            End If
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(105)>
    <Description("Number of teeth of the wheel.")>
    Public Property Number_of_Teeth() As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            ' Counts above Default1.objOptions.intMaxNumTeeth are dropped here; every other count
            ' goes through intNumberOfTeeth, which applies the lock and positivity checks.
            If value <= Default1.objOptions.intMaxNumTeeth Then intNumberOfTeeth = value
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(106)>
    <Description("Number of threads (starts) of the worm.")>
    Public Property Number_of_Threads() As Integer
        Get
            Return m_intThreads
        End Get
        Set(ByVal value As Integer)
            ' This delegates so that the thread count gets the same lock, positivity and dirty
            ' handling as intThreads.
            intThreads = value
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(100)>
    <Description("Tooth proportions standard of the set.")>
    Public Property Gear_Standard() As Standards
        Get
            Return m_intStandard
        End Get
        Set(ByVal value As Standards)
            If Not blnLocked Then
                ' Choosing DIN 867 resets the addendum to 1, the clearance to 0.25 and the fillet
                ' to 0.38, so earlier custom values do not carry over; choosing
                ' Custom_Coefficients keeps the current coefficients.
                m_intStandard = value
                If value = Standards.DIN_867 Then
                    m_dblCoefAddendum = 1
                    m_dblCoefClearance = 0.25
                    m_dblCoefFillet = 0.38
                End If
                IsDirty = True
            End If
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(101)>
    <Description("Single-enveloping (cylindrical worm) or double-enveloping set.")>
    Public Property Enveloping_System() As EnvelopingSystem
        Get
            Return m_intEnveloping
        End Get
        Set(ByVal value As EnvelopingSystem)
            If Not blnLocked Then m_intEnveloping = value
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(102)>
    <Description("Flank form of the worm thread: ZA straight in the axial section, ZN straight in the normal section, ZI involute, ZK cone-generated.")>
    Public Property DIN_3972_Profile() As DIN3972Profile
        Get
            Return m_intProfile
        End Get
        Set(ByVal value As DIN3972Profile)
            If Not blnLocked Then m_intProfile = value
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(103)>
    <Description("Whether the pitch is given as a diametral pitch or a module.")>
    Public Property Gear_System() As GearSystem
        Get
            Return m_intGearSystem
        End Get
        Set(ByVal value As GearSystem)
            If Not blnLocked Then m_intGearSystem = value
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(104)>
    <Description("Hand of the worm thread and the wheel teeth.")>
    Public Property Direction_Gear() As Direction
        Get
            Return m_intDirection
        End Get
        Set(ByVal value As Direction)
            If Not blnLocked Then m_intDirection = value
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(320)>
    <Description("Which CAD models (and assembly) are created.")>
    Public Property Create_Worm_and_or_Wheel() As CreateWormWheel
        Get
            Return m_intCreate
        End Get
        Set(ByVal value As CreateWormWheel)
            m_intCreate = value
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(321)>
    <Description("Cavity: the wheel is cut by a hob in an interim assembly. Loft: the tooth space is lofted along the worm thread.")>
    Public Property Wheel_Cut_Method() As CutMethod
        Get
            Return m_intCutMethod
        End Get
        Set(ByVal value As CutMethod)
            m_intCutMethod = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblAdvancedTweek() As Double
        Get
            Return m_dblAdvancedTweek
        End Get
        Set(ByVal value As Double)
            ' Zero and negative values are ignored, leaving the previous value (1.4 by default).
            If value > 0 Then m_dblAdvancedTweek = value
        End Set
    End Property

#End Region

#Region "Geometry"

    Private ReadOnly Property dblDiametralPitch() As Double
        Get
            Return m_dblDiametralPitch
        End Get
    End Property

    ''' <summary>Axial module in mm (25.4 / P).</summary>
    Private ReadOnly Property dblModule() As Double
        Get
            ' This uses a fixed 25.4 regardless of Inch, so the result is always in millimetres;
            ' dblM is the part-unit counterpart.
            Return 25.4 / m_dblDiametralPitch
        End Get
    End Property

    ''' <summary>Axial module in part units.</summary>
    Private ReadOnly Property dblM() As Double
        Get
            ' This is Inch / P: 0.125 in for P = 8 in an inch part, or 3.175 mm when Inch is 25.4.
            ' The modifications, the coefficient-based depths and the fillet all use it.
            Return Inch / m_dblDiametralPitch
        End Get
    End Property

    ''' <summary>Axial pitch of the worm = circular pitch of the wheel, π / P.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblCirclePitch() As Double
        Get
            ' This is π / P scaled to part units: P = 8 gives 0.3927 in.
            Return PI / m_dblDiametralPitch * Inch
        End Get
    End Property

    ''' <summary>Lead of the wheel teeth along the worm: one axial pitch per tooth.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblGearLead() As Double
        Get
            Return dblCirclePitch
        End Get
    End Property

    ''' <summary>Worm lead = threads × axial pitch.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblWormLead() As Double
        Get
            ' Two threads at P = 8 give a lead of 2 × 0.3927 = 0.7854 in.
            Return m_intThreads * dblCirclePitch
        End Get
    End Property

    ''' <summary>Wheel pitch diameter N / P.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter() As Double
        Get
            Return m_intNumberOfTeeth / m_dblDiametralPitch * Inch
        End Get
    End Property

    ''' <summary>
    ''' Worm pitch diameter; stored 0 means the AGMA proportion d = C^0.875 / 2.2 (inches), solved
    ''' together with C = (d + D) / 2.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblWormPitchDiameter() As Double
        Get
            If m_dblWormPitchDiameter > 0 Then Return m_dblWormPitchDiameter
            ' The AGMA proportion is in inches, so the wheel diameter is taken out of part units
            ' first and the result is scaled back at the end.
            Dim D As Double = dblPitchDiameter / Inch
            Dim dw As Double = D / 3
            ' This is a fixed-point iteration from D / 3 with a fixed 30 passes and no tolerance
            ' test. For D = 3.75 it runs 1.25, 1.013, 0.971, 0.964, 0.962 and settles near 0.962
            ' in.
            For i As Integer = 1 To 30
                dw = Pow((dw + D) / 2, 0.875) / 2.2
            Next
            ' At least three axial pitches across so that the thread root stays above the axis.
            dw = Max(dw, 3 * PI / m_dblDiametralPitch)
            ' For the default set the floor wins: 3π / 8 ≈ 1.178 in replaces the iterated 0.962
            ' in, and that diameter then drives the lead angle, the face width and the centre
            ' distance.
            Return dw * Inch
        End Get
    End Property

    ''' <summary>Lead angle λ = atan(L / (π d)) in degrees.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblWormHelixAngle() As Double
        Get
            ' This is recomputed on every call: L = 0.3927 and π d = 3.701 give a ratio of 0.1061,
            ' so λ ≈ 6.06°.
            Return Atan(dblWormLead / (PI * dblWormPitchDiameter)) / Rad
        End Get
    End Property

    Private ReadOnly Property dblCosLead() As Double
        Get
            Return Cos(dblWormHelixAngle * Rad)
        End Get
    End Property

    Private ReadOnly Property dblNormalPitch() As Double
        Get
            ' For the default set, 0.3927 × 0.9944 ≈ 0.3905 in.
            Return dblCirclePitch * dblCosLead
        End Get
    End Property

    ''' <summary>Normal pressure angle; for a ZA worm the entered angle is the axial one.</summary>
    Private ReadOnly Property dblPressureAngleNormal() As Double
        Get
            ' For example, a ZA axial angle of 20° with cos λ = 0.9944 gives a normal angle of
            ' about 19.90°.
            If m_intProfile = DIN3972Profile.ZA Then Return Atan(Tan(m_dblPressureAngle * Rad) * dblCosLead) / Rad
            Return m_dblPressureAngle
        End Get
    End Property

    ''' <summary>Axial pressure angle of the worm (transverse angle of the wheel).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPressureAngle() As Double
        Get
            If m_intProfile = DIN3972Profile.ZA Then Return m_dblPressureAngle
            ' tan φx = tan φn / cos λ, so the default ZN 20° becomes about 20.10°; since cos λ is
            ' at most 1, the axial angle is never smaller than the normal one.
            Return Atan(Tan(m_dblPressureAngle * Rad) / dblCosLead) / Rad
        End Get
    End Property

    ''' <summary>Addendum (before modification) by the tooth standard.</summary>
    Private ReadOnly Property dblAddendum() As Double
        Get
            Select Case m_intStandard
                ' 0.3183 is close to 1 / π, so this addendum is about one normal module: 0.3183 ×
                ' 0.3905 ≈ 0.1243 in for the default set. Coarse pitch uses the axial pitch
                ' without cos λ, and the Else branch covers DIN 867 and custom proportions.
                Case Standards.ANSI_AGMA_6022_C93, Standards.Fine_Pitch_ASA_B6_9_1956
                    Return 0.3183 * dblNormalPitch
                Case Standards.Coarse_Pitch_ASA_B6_9_1956
                    Return 0.3183 * dblCirclePitch
                Case Else
                    Return m_dblCoefAddendum * dblM * dblCosLead
            End Select
        End Get
    End Property

    ''' <summary>Whole depth by the tooth standard.</summary>
    Private ReadOnly Property dblWholeDepth() As Double
        Get
            Select Case m_intStandard
                ' AGMA gives 0.7 × 0.3905 ≈ 0.2734 in. Fine pitch adds a fixed 0.002 in, scaled by
                ' Inch, so it stays 0.002 in in millimetre parts (0.0508 mm).
                Case Standards.ANSI_AGMA_6022_C93
                    Return 0.7 * dblNormalPitch
                Case Standards.Fine_Pitch_ASA_B6_9_1956
                    Return 0.7 * dblNormalPitch + 0.002 * Inch
                Case Standards.Coarse_Pitch_ASA_B6_9_1956
                    Return 0.6866 * dblCirclePitch
                Case Else
                    ' With the default coefficients this gives (2 × 1 + 0.25) × 0.125 × 0.9944 ≈
                    ' 0.2797 in.
                    Return (2 * m_dblCoefAddendum + m_dblCoefClearance) * dblM * dblCosLead
            End Select
        End Get
    End Property

    Private ReadOnly Property dblDedendum() As Double
        Get
            ' For the default AGMA set, 0.2734 − 0.1243 ≈ 0.1491 in.
            Return dblWholeDepth - dblAddendum
        End Get
    End Property

    Private ReadOnly Property dblClearance() As Double
        Get
            ' This is the whole depth less both addenda; for the default set, about 0.0248 in.
            Return dblWholeDepth - 2 * dblAddendum
        End Get
    End Property

    Private ReadOnly Property dblAddModWheel() As Double
        Get
            ' This is x2 times the axial module in part units, with no cos λ factor, unlike the
            ' coefficient-based addendum.
            Return m_dblAddModCoefWheel * dblM
        End Get
    End Property

    Private ReadOnly Property dblAddModWorm() As Double
        Get
            Return m_dblAddModCoefWorm * dblM
        End Get
    End Property

    ''' <summary>Centre distance (d + D) / 2 plus both addendum modifications.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblCenterDistance() As Double
        Get
            ' Both modifications are added, so positive worm and wheel coefficients move the axes
            ' apart.
            Return (dblWormPitchDiameter + dblPitchDiameter) / 2 + dblAddModWheel + dblAddModWorm
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblWormOD() As Double
        Get
            ' For the default set, 1.178 + 2 × 0.1243 ≈ 1.427 in.
            Return dblWormPitchDiameter + 2 * (dblAddendum + dblAddModWorm)
        End Get
    End Property

    Private ReadOnly Property dblWormRootDiameter() As Double
        Get
            ' For the default set, 1.178 − 2 × 0.1491 ≈ 0.880 in; a strongly negative worm
            ' coefficient lowers this, and UpdateAlerts warns once it reaches 0.
            Return dblWormPitchDiameter - 2 * (dblDedendum - dblAddModWorm)
        End Get
    End Property

    ''' <summary>Wheel throat diameter D + 2 (a + x2 m).</summary>
    Private ReadOnly Property dblThroatDiameter() As Double
        Get
            ' For the default set, 3.75 + 2 × 0.1243 ≈ 3.999 in.
            Return dblPitchDiameter + 2 * (dblAddendum + dblAddModWheel)
        End Get
    End Property

    ''' <summary>
    ''' Wheel outside diameter: throat plus 0.4775 px for one or two threads, 0.3183 px for three
    ''' or four, 0.1592 px for more.
    ''' </summary>
    Private ReadOnly Property dblGearOD() As Double
        Get
            Dim k As Double
            Select Case m_intThreads
                ' Cases are tested in order, so one or two threads take 0.4775 and three or four
                ' take 0.3183; intThreads keeps the count positive.
                Case Is <= 2
                    k = 0.4775
                Case Is <= 4
                    k = 0.3183
                Case Else
                    k = 0.1592
            End Select
            Return dblThroatDiameter + k * dblCirclePitch
        End Get
    End Property

    ''' <summary>Wheel base diameter D cos φx.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblBaseDiameter() As Double
        Get
            ' This uses the axial (transverse) angle: 3.75 × cos 20.10° ≈ 3.522 in.
            Return dblPitchDiameter * Cos(dblPressureAngle * Rad)
        End Get
    End Property

    ''' <summary>Wheel face width; stored 0 means 0.67 × the worm pitch diameter.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblGearFaceWidth() As Double
        Get
            If m_dblGearFaceWidth > 0 Then Return m_dblGearFaceWidth
            ' The fallback follows the worm diameter, so it changes whenever the pitch, the teeth
            ' or a stored worm diameter changes.
            Return 0.67 * dblWormPitchDiameter
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblFaceWidth() As Double
        Get
            Return dblGearFaceWidth
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMidPlane() As Double
        Get
            ' This is half the face width, about 0.394 in for the default set.
            Return dblGearFaceWidth / 2
        End Get
    End Property

    ''' <summary>Threaded length of the worm; stored 0 means (4.5 + N / 50) axial pitches.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblWormLength() As Double
        Get
            If m_dblWormLength > 0 Then Return m_dblWormLength
            ' More wheel teeth give a slightly longer worm: 30 teeth add 0.6 axial pitch to the
            ' base 4.5.
            Return (4.5 + m_intNumberOfTeeth / 50) * dblCirclePitch
        End Get
    End Property

    ''' <summary>Axial thread thickness of the worm at its pitch diameter, backlash taken off.</summary>
    Private ReadOnly Property dblToothThicknessWorm() As Double
        Get
            ' The modification term widens the thread by x1 m tan φx on each flank, hence the
            ' factor 2.
            Return dblCirclePitch / 2 + 2 * dblAddModWorm * Tan(dblPressureAngle * Rad) - m_dblBacklashWorm
        End Get
    End Property

    ''' <summary>Transverse tooth thickness of the wheel at its pitch diameter, backlash taken off.</summary>
    Private ReadOnly Property dblToothThicknessGear() As Double
        Get
            Return dblCirclePitch / 2 + 2 * dblAddModWheel * Tan(dblPressureAngle * Rad) - m_dblBacklashGear
        End Get
    End Property

    ''' <summary>
    ''' Contact ratio in the mid plane of the wheel, the worm acting as a rack:
    ''' (√(ra² − rb²) − r sin φ + (a − x2 m) / sin φ) / (px cos φ).
    ''' </summary>
    Private ReadOnly Property dblContactRatio() As Double
        Get
            Dim phi As Double = dblPressureAngle * Rad
            ' These are the radii of the throat, base and pitch circles of the wheel.
            Dim ra As Double = dblThroatDiameter / 2, rb As Double = dblBaseDiameter / 2, r As Double = dblPitchDiameter / 2
            ' This is the rack part of the path: the wheel addendum less the wheel modification,
            ' over sin φ; the default set gives 0.1243 / 0.3436 ≈ 0.362 in.
            Dim dblRack As Double = (dblAddendum - dblAddModWheel) / Sin(phi)
            ' Max(0, …) keeps the root real if the throat radius drops below the base radius.
            ' Default: √(1.9993² − 1.7608²) ≈ 0.947, minus 0.644, plus 0.362, divided by 0.3927 ×
            ' 0.9391 ≈ 0.369, gives about 1.80.
            Return (Sqrt(Max(0, ra * ra - rb * rb)) - r * Sin(phi) + dblRack) / (dblCirclePitch * Cos(phi))
        End Get
    End Property

    ''' <summary>Best wire for the worm thread, px / (2 cos φx).</summary>
    Private ReadOnly Property dblPinDiameter() As Double
        Get
            Return dblCirclePitch / (2 * Cos(dblPressureAngle * Rad))
        End Get
    End Property

    ''' <summary>Measurement over three wires: d − s cot φx + w (1 + 1 / sin φx), s the axial space width.</summary>
    Private ReadOnly Property dblOver3Pins() As Double
        Get
            Dim phi As Double = dblPressureAngle * Rad
            ' The axial space width is the pitch less the thread thickness, so worm backlash
            ' widens the space and lowers the measurement.
            Dim s As Double = dblCirclePitch - dblToothThicknessWorm
            Return dblWormPitchDiameter - s / Tan(phi) + dblPinDiameter * (1 + 1 / Sin(phi))
        End Get
    End Property

    Private ReadOnly Property dblFilletRadius() As Double
        Get
            ' This is the same normal-module scaling that the coefficient-based addendum and whole
            ' depth use.
            Return m_dblCoefFillet * dblM * dblCosLead
        End Get
    End Property

    ''' <summary>
    ''' This writes alert slots 70 to 72 through Me.Item and sets each to an empty string when its
    ''' check passes, so a warning from an earlier state disappears.
    ''' </summary>
    Private Sub UpdateAlerts()
        Dim phi As Double = dblPressureAngle * Rad
        ' Undercut of the wheel by the worm rack: N < 2 (a − x2 m) / (m sin²φ).
        Dim dblLimit As Double = 2 * (dblAddendum - dblAddModWheel) / dblM / (Sin(phi) * Sin(phi))
        ' For the default set the limit is 2 × 0.1243 / 0.125 / 0.1181 ≈ 16.85, so fewer than 17
        ' teeth raise the alert, and Ceiling reports 17 in the message.
        If m_intNumberOfTeeth < dblLimit Then
            Me.Item(70) = "The wheel teeth are undercut below " & Format(Ceiling(dblLimit), "0") & " teeth at this pressure angle."
        Else
            Me.Item(70) = ""
        End If
        ' A root diameter of exactly 0 also triggers the warning.
        If dblWormRootDiameter <= 0 Then
            Me.Item(71) = "The worm root diameter is not positive; enlarge the worm pitch diameter."
        Else
            Me.Item(71) = ""
        End If
        ' A lead angle of exactly 45° raises no alert; only a larger angle does.
        If dblWormHelixAngle > 45 Then
            Me.Item(72) = "The lead angle exceeds 45 degrees."
        Else
            Me.Item(72) = ""
        End If
    End Sub

#End Region

End Class
