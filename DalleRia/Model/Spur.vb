Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' Involute spur, helical, internal, rack and face gear. The normal diametral pitch (1/in, also for
''' metric parts: P = 25.4 / m), the normal pressure angle and the helix angle are stored; every
''' transverse value is derived from them. Lengths are in part units (Inch = part units per inch).
''' Internal gears follow the usual internal-gear convention: a positive profile shift moves the
''' teeth outwards (thinner teeth), dblMinorDiameter is their tip circle and dblMajorDiameter
''' their root circle.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Partial Public Class Spur
    Inherits HubBore

#Region " Enums "

    Public Enum Crowning
        None = 0
        Theoretical = 1
        Circular_Sections = 2
    End Enum

    ''' <summary>Other name of Crowning (same values).</summary>
    Public Enum CrowningType
        None = Crowning.None
        Theoretical = Crowning.Theoretical
        Circular_Sections = Crowning.Circular_Sections
    End Enum

    Public Enum ExternalInternalRack
        External = 0
        Internal = 1
        Rack = 2
        Face = 3
        None = 4
    End Enum

    ''' <summary>Planetary role of an assembly position.</summary>
    Public Enum GearType
        Follower = 0
        Revolving_Driver
        Revolving_Follower
        Sun_Driver
        Sun_Follower
        Sun_Fixed
        Planet_Revolving_Follower
        Planet_Carrier_Driver
        Planet_Carrier_Follower
        Ring_Gear_Driver
        Ring_Gear_Follower
        Ring_Gear_Fixed
    End Enum

    Public Enum ManufacturingMethod
        Hobbing = 0
        Shaping = 1
        Full_Fillet_Radius = 2
    End Enum

    ''' <summary>Basic rack / tooth proportions.</summary>
    Public Enum Standards
        AGMA_Full_Depth = 0
        AGMA_Stub = 1
        AGMA_Fine_Pitch = 2
        DIN_867 = 3
        ISO_53_Profile_A = 4
        ISO_53_Profile_B = 5
        ISO_53_Profile_C = 6
        ISO_53_Profile_D = 7
        JIS_B_1701 = 8
        Custom_Coefficients = 9
        Free_Form = 10
    End Enum

    ''' <summary>DIN 3967 upper tooth-thickness allowance series (values of 200 and up are not offered).</summary>
    Public Enum DINAllowanceSeries
        a = 0
        ab = 1
        b = 2
        bc = 3
        c = 4
        cd = 5
        d = 6
        e = 7
        f = 8
        g = 9
        h = 10
        None = 200
    End Enum

    ''' <summary>ISO 1328 accuracy grade.</summary>
    Public Enum ISO1328
        Grade_0 = 0
        Grade_1 = 1
        Grade_2 = 2
        Grade_3 = 3
        Grade_4 = 4
        Grade_5 = 5
        Grade_6 = 6
        Grade_7 = 7
        Grade_8 = 8
        Grade_9 = 9
        Grade_10 = 10
        Grade_11 = 11
        Grade_12 = 12
    End Enum

    Public Enum ProfileModification
        None = 0
        Linear = 1
        Parabolic = 2
    End Enum

#End Region

#Region " Fields "

    Private m_intNumberOfTeeth As Integer = 20
    Private m_dblNormalDiametralPitch As Double = 10
    Private m_dblNormalPressureAngle As Double = 20
    Private m_dblHelixAngle As Double
    Private m_intHelixDirection As HelixDirection = HelixDirection.Right_Hand
    Private m_dblAddModCoef As Double
    Private m_dblFaceWidth As Double = 1
    Private m_dblBacklash As Double
    Private m_intStandard As Standards = Standards.AGMA_Full_Depth
    Private m_intKind As ExternalInternalRack = ExternalInternalRack.External
    Private m_dblAddendumCoef As Double = 1
    Private m_dblClearanceCoef As Double = 0.25
    Private m_dblClearanceAdditional As Double
    Private m_dblFilletCoef As Double = 0.3
    Private m_intManufacturingMethod As ManufacturingMethod = ManufacturingMethod.Hobbing
    ' Free_Form values (part units), taken from the computed ones when Free_Form is selected.
    Private m_dblFFMajorDiameter As Double
    Private m_dblFFMinorDiameter As Double
    Private m_dblFFAddendum As Double
    Private m_dblFFDedendum As Double
    Private m_dblFFFilletRadius As Double
    Private m_dblFFToothThickness As Double
    Private m_dblBlankOD As Double
    Private m_dblToppingAdjustment As Double
    Private m_dblToothTipRadius As Double
    Private m_dblHobProtuberance As Double
    Private m_dblPinDiameter As Double
    Private m_intCrowningType As Crowning = Crowning.None
    Private m_dblCrowningDrop As Double
    Private m_intNumOfSketches As Short = 5
    Private m_intTeethToPattern As Integer
    Private m_intAGMAClass As Short = 10
    Private m_intDINQuality As Integer = 8
    Private m_intDINAllowanceSeries As DINAllowanceSeries = DINAllowanceSeries.e
    Private m_strDINToleranceSeries As String = "25"
    Private m_intISOGrade As ISO1328 = ISO1328.Grade_7
    Private m_intSuccessivePitches As Integer
    Private m_sngShrinkageRate As Single
    Private m_strMaterial As String = "Steel"
    Private m_dblCompressiveYieldPSI As Double = 60000
    Private m_dblModulusPSI As Double = 30000000.0
    Private m_dblPoissonsRatio As Double = 0.3
    Private m_sngSafeBendingPSI As Single = 28000
    Private m_dblTensileUltimatePSI As Double = 100000
    Private m_intAPLType As ProfileModification = ProfileModification.None
    Private m_dblAPLAmount As Double
    Private m_dblAPLLength As Double
    Private m_intBPLType As ProfileModification = ProfileModification.None
    Private m_dblBPLAmount As Double
    Private m_dblBPLLength As Double
    Private m_intFaceGearMateTeeth As Integer = 20
    Private m_dblKo As Double = 1
    Private m_dblKv As Double = 1
    Private m_dblKs As Double = 1
    Private m_dblKm As Double = 1.3
    Private m_dblKB As Double = 1
    Private m_intLoadingType As Integer = 1
    Private m_dblTorque As Double
    Private m_strNameComponent As String = ""
    Private m_objAnnotation As AnnotationSpur
    Private m_blnVisible As Boolean = True
    <NonSerialized>
    Private m_blnUpdatingCenterDistance As Boolean
    <NonSerialized>
    Private m_blnRecalculateMTT As Boolean = True
    <NonSerialized>
    Private m_dblDB() As Double

#End Region

    Public Sub New(ByVal Name As String)
        MyBase.New(Name)
        m_objAnnotation = New AnnotationSpur
    End Sub

#Region " Common members "

    <Browsable(False)>
    Public Property Annotation() As AnnotationSpur
        Get
            If m_objAnnotation Is Nothing Then m_objAnnotation = New AnnotationSpur
            Return m_objAnnotation
        End Get
        Set(ByVal value As AnnotationSpur)
            m_objAnnotation = value
        End Set
    End Property

    ''' <summary>Writes (and reads) message slot i; strAlert(i) reads it back.</summary>
    <Browsable(False)>
    Public Property Tag(ByVal i As Short) As String
        Get
            Return strAlert(i)
        End Get
        Set(ByVal value As String)
            MyBase.Item(i) = value
        End Set
    End Property

    ''' <summary>Units; setting them rescales every stored length (as Sprocket.Units does).</summary>
    <Category("b Part Modeling"), PropertyOrder(319), Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            If value = m_intUnits Then Exit Property
            m_intUnits = value
            SwitchUnits(value)
        End Set
    End Property

    ''' <summary>Rescales the stored lengths after Units changed to Value (no change of the pitch: P stays in 1/in).</summary>
    Public Sub SwitchUnits(ByVal Value As ciUnits)
        If Not Value = Units Then Exit Sub
        Dim f As Double
        If Inch = 1 Then f = 1 / 25.4 Else f = 25.4
        m_dblFaceWidth *= f
        m_dblBacklash *= f
        m_dblFFMajorDiameter *= f
        m_dblFFMinorDiameter *= f
        m_dblFFAddendum *= f
        m_dblFFDedendum *= f
        m_dblFFFilletRadius *= f
        m_dblFFToothThickness *= f
        m_dblBlankOD *= f
        m_dblToppingAdjustment *= f
        m_dblToothTipRadius *= f
        m_dblHobProtuberance *= f
        m_dblPinDiameter *= f
        m_dblCrowningDrop *= f
        m_dblAPLAmount *= f
        m_dblAPLLength *= f
        m_dblBPLAmount *= f
        m_dblBPLLength *= f
        ScaleHub(Me, f)
        Recalculate = True
        m_blnRecalculateMTT = True
    End Sub

    <Browsable(False)>
    Public Property RecalculateMTT() As Boolean
        Get
            Return m_blnRecalculateMTT
        End Get
        Set(ByVal value As Boolean)
            m_blnRecalculateMTT = value
        End Set
    End Property

    <Browsable(False)>
    Public Property blnVisible() As Boolean
        Get
            Return m_blnVisible
        End Get
        Set(ByVal value As Boolean)
            m_blnVisible = value
        End Set
    End Property

    ''' <summary>Set by AssyPosition.Center_Distance_Actual while it rewrites dblAddModCoef.</summary>
    <Browsable(False)>
    Public Property blnUpdatingCenterDistance() As Boolean
        Get
            Return m_blnUpdatingCenterDistance
        End Get
        Set(ByVal value As Boolean)
            m_blnUpdatingCenterDistance = value
        End Set
    End Property

    ''' <summary>True for the pinion of the default pair (gear 1), whose sizing parabola is objSpurSizingp.</summary>
    <Browsable(False)>
    Public ReadOnly Property blnIsMePinion() As Boolean
        Get
            Return Me Is DefaultGTX.objSpurGear1
        End Get
    End Property

    <Browsable(False)>
    Public WriteOnly Property Name_Component() As String
        Set(ByVal value As String)
            m_strNameComponent = value
            strName = value
        End Set
    End Property

    ''' <summary>Mid plane: the blank runs from −b/2 to +b/2 about the part origin.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblMidPlane() As Double
        Get
            Return dblFaceWidth / 2
        End Get
    End Property

    <Browsable(False)>
    Public Property intFaceGearMateTeeth() As Integer
        Get
            Return m_intFaceGearMateTeeth
        End Get
        Set(ByVal value As Integer)
            If value > 0 Then m_intFaceGearMateTeeth = value
        End Set
    End Property

    Private Sub Changed()
        Recalculate = True
        m_blnRecalculateMTT = True
        IsDirty = True
        UpdateAlerts()
    End Sub

    ''' <summary>Message slots 60 (undercut) and 61 (narrow or pointed top land).</summary>
    Private Sub UpdateAlerts()
        Const intUndercut As Short = 60
        Const intTopLand As Short = 61
        Tag(intUndercut) = ""
        Tag(intTopLand) = ""
        If intNumberOfTeeth < 1 Or m_dblNormalDiametralPitch <= 0 Then Exit Sub
        If m_intKind = ExternalInternalRack.External And Gear_Standard <> Standards.Free_Form Then
            ' The cutter's straight flank must reach the interference point: b ≤ r·sin²α_t.
            Dim a As Double = AlphaT
            Dim b As Double = dblDedendum - dblFilletRadius * (1 - Sin(a))
            Dim bMax As Double = dblPitchDiameter / 2 * Sin(a) ^ 2
            If b > bMax + 0.0000001 Then
                Tag(intUndercut) = "The teeth are undercut. A profile shift coefficient of at least " &
                    Format(m_dblAddModCoef + (b - bMax) / mn, "0.000") & " avoids it."
            End If
        End If
        If m_intKind = ExternalInternalRack.External Or m_intKind = ExternalInternalRack.Internal Then
            Dim sa As Double = dblToothThicknessAtMajorDiameter
            If sa <= 0 Then
                Tag(intTopLand) = "The teeth are pointed: reduce the profile shift or the tip diameter."
            ElseIf sa < 0.25 * mn Then
                Tag(intTopLand) = "The top land " & Format(sa, strDecimals & LengthUnits) & " is less than a quarter of the normal module."
            End If
        End If
    End Sub

#End Region

#Region " Basic data (numbers) "

    <Browsable(False)>
    Public Property External_Internal_Rack() As ExternalInternalRack
        Get
            Return m_intKind
        End Get
        Set(ByVal value As ExternalInternalRack)
            If blnLocked Then Exit Property
            m_intKind = value
            Changed()
        End Set
    End Property

    <Browsable(False)>
    Public Property intNumberOfTeeth() As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            If blnLocked Or value < 1 Or value > Default1.objOptions.intMaxNumTeeth Then Exit Property
            m_intNumberOfTeeth = value
            Changed()
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property intTeethToPattern() As Integer
        Get
            If m_intTeethToPattern <= 0 Or m_intTeethToPattern > intNumberOfTeeth Then Return intNumberOfTeeth
            Return m_intTeethToPattern
        End Get
    End Property

    ''' <summary>Helix angle β in degrees (0 = spur).</summary>
    <Browsable(False)>
    Public Property dblHelicalAngle() As Double
        Get
            If m_intKind = ExternalInternalRack.Face Then Return 0
            Return m_dblHelixAngle
        End Get
        Set(ByVal value As Double)
            If blnLocked Or Abs(value) >= 60 Then Exit Property
            m_dblHelixAngle = Abs(value)
            Changed()
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property isHelical() As Boolean
        Get
            Return Round(dblHelicalAngle, 6) <> 0
        End Get
    End Property

    Private ReadOnly Property CosBeta() As Double
        Get
            Return Cos(dblHelicalAngle * Formulas.Deg2Rad)
        End Get
    End Property

    <Browsable(False)>
    Public Property Helix_Direction() As HelixDirection
        Get
            Return m_intHelixDirection
        End Get
        Set(ByVal value As HelixDirection)
            If blnLocked Then Exit Property
            m_intHelixDirection = value
            Changed()
        End Set
    End Property

    ''' <summary>Normal diametral pitch P_n (1/in).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblNormalPitch() As Double
        Get
            Return m_dblNormalDiametralPitch
        End Get
    End Property

    ''' <summary>Transverse diametral pitch P = P_n·cos β (1/in).</summary>
    <Browsable(False)>
    Public Property dblDiametralPitch() As Double
        Get
            Return m_dblNormalDiametralPitch * CosBeta
        End Get
        Set(ByVal value As Double)
            If blnLocked Or value <= 0 Then Exit Property
            m_dblNormalDiametralPitch = value / CosBeta
            Changed()
        End Set
    End Property

    ''' <summary>Transverse module in mm.</summary>
    <Browsable(False)>
    Public Property dblModule() As Double
        Get
            Return 25.4 / dblDiametralPitch
        End Get
        Set(ByVal value As Double)
            If value > 0 Then dblDiametralPitch = 25.4 / value
        End Set
    End Property

    ''' <summary>Normal module in mm.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblNormalModule() As Double
        Get
            Return 25.4 / m_dblNormalDiametralPitch
        End Get
    End Property

    ''' <summary>Normal module in part units.</summary>
    Private ReadOnly Property mn() As Double
        Get
            Return Inch / m_dblNormalDiametralPitch
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblNormalPressureAngle() As Double
        Get
            Return m_dblNormalPressureAngle
        End Get
    End Property

    ''' <summary>Transverse pressure angle in degrees: tan α_t = tan α_n / cos β.</summary>
    <Browsable(False)>
    Public Property dblPressureAngle() As Double
        Get
            Return Atan(Tan(m_dblNormalPressureAngle * Formulas.Deg2Rad) / CosBeta) / Formulas.Deg2Rad
        End Get
        Set(ByVal value As Double)
            If value <= 0 Or value >= 60 Then Exit Property
            m_dblNormalPressureAngle = Atan(Tan(value * Formulas.Deg2Rad) * CosBeta) / Formulas.Deg2Rad
            Changed()
        End Set
    End Property

    Private ReadOnly Property AlphaT() As Double
        Get
            Return dblPressureAngle * Formulas.Deg2Rad
        End Get
    End Property

    Private ReadOnly Property AlphaN() As Double
        Get
            Return m_dblNormalPressureAngle * Formulas.Deg2Rad
        End Get
    End Property

    <Browsable(False)>
    Public Property dblAddModCoef() As Double
        Get
            Return m_dblAddModCoef
        End Get
        Set(ByVal value As Double)
            If blnLocked Then Exit Property
            m_dblAddModCoef = value
            Changed()
        End Set
    End Property

    ''' <summary>Profile shift x·m_n in part units.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblAddendumModification() As Double
        Get
            Return m_dblAddModCoef * mn
        End Get
    End Property

    <Browsable(False)>
    Public Property dblFaceWidth() As Double
        Get
            Return m_dblFaceWidth
        End Get
        Set(ByVal value As Double)
            If blnLocked Or value <= 0 Then Exit Property
            m_dblFaceWidth = value
            Changed()
        End Set
    End Property

    ''' <summary>Transverse circular backlash allowance taken off this gear's teeth (part units).</summary>
    <Browsable(False)>
    Public Property dblBacklash() As Double
        Get
            Return m_dblBacklash
        End Get
        Set(ByVal value As Double)
            If blnLocked Then Exit Property
            m_dblBacklash = value
            Changed()
        End Set
    End Property

    ''' <summary>Backlash as the angle it turns the gear, in arc minutes.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblBacklashArcMin() As Double
        Get
            If dblPitchDiameter <= 0 Then Return 0
            Return dblBacklash / (dblPitchDiameter / 2) / Formulas.Deg2Rad * 60
        End Get
    End Property

#End Region

#Region " Coefficients "

    Private Sub StandardCoefficients(ByRef ha As Double, ByRef c As Double, ByRef rho As Double, ByRef cAddInch As Double)
        cAddInch = 0
        Select Case Gear_Standard
            Case Standards.AGMA_Full_Depth : ha = 1 : c = 0.25 : rho = 0.3
            Case Standards.AGMA_Stub : ha = 0.8 : c = 0.2 : rho = 0.3
            Case Standards.AGMA_Fine_Pitch : ha = 1 : c = 0.2 : rho = 0.3 : cAddInch = 0.002
            Case Standards.DIN_867, Standards.ISO_53_Profile_A, Standards.JIS_B_1701 : ha = 1 : c = 0.25 : rho = 0.38
            Case Standards.ISO_53_Profile_B : ha = 1 : c = 0.25 : rho = 0.3
            Case Standards.ISO_53_Profile_C : ha = 1 : c = 0.25 : rho = 0.25
            Case Standards.ISO_53_Profile_D : ha = 1 : c = 0.4 : rho = 0.39
            Case Else
                ha = m_dblAddendumCoef : c = m_dblClearanceCoef : rho = m_dblFilletCoef : cAddInch = m_dblClearanceAdditional
        End Select
    End Sub

    ''' <summary>Addendum coefficient h_a* (× m_n) of the current standard; writes the custom value.</summary>
    <Browsable(False)>
    Public Property dblAddendumCoef() As Double
        Get
            Dim ha, c, rho, ca As Double
            StandardCoefficients(ha, c, rho, ca)
            Return ha
        End Get
        Set(ByVal value As Double)
            If blnLocked Or value < 0 Then Exit Property
            m_dblAddendumCoef = value
            Changed()
        End Set
    End Property

    <Browsable(False)>
    Public Property dblClearanceCoef() As Double
        Get
            Dim ha, c, rho, ca As Double
            StandardCoefficients(ha, c, rho, ca)
            Return c
        End Get
        Set(ByVal value As Double)
            If blnLocked Or value < 0 Then Exit Property
            m_dblClearanceCoef = value
            Changed()
        End Set
    End Property

    ''' <summary>Extra tip clearance in inches (AGMA fine pitch: 0.002 in).</summary>
    <Browsable(False)>
    Public Property dblClearanceAdditional() As Double
        Get
            Dim ha, c, rho, ca As Double
            StandardCoefficients(ha, c, rho, ca)
            Return ca
        End Get
        Set(ByVal value As Double)
            If blnLocked Then Exit Property
            m_dblClearanceAdditional = value
            Changed()
        End Set
    End Property

    <Browsable(False)>
    Public Property dblFilletCoef() As Double
        Get
            Dim ha, c, rho, ca As Double
            StandardCoefficients(ha, c, rho, ca)
            Return rho
        End Get
        Set(ByVal value As Double)
            If blnLocked Or value < 0 Then Exit Property
            m_dblFilletCoef = value
            Changed()
        End Set
    End Property

#End Region

#Region " Diameters and depths "

    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter() As Double
        Get
            Return intNumberOfTeeth / dblDiametralPitch * Inch
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameterMeters() As Double
        Get
            Return dblPitchDiameter / Inch * 0.0254
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblBaseDiameter() As Double
        Get
            Return dblPitchDiameter * Cos(AlphaT)
        End Get
    End Property

    ''' <summary>Transverse circular pitch π/P in part units.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblCirclePitch() As Double
        Get
            Return PI / dblDiametralPitch * Inch
        End Get
    End Property

    ''' <summary>Addendum (tip height over the pitch circle) in part units.</summary>
    <Browsable(False)>
    Public Property dblAddendum() As Double
        Get
            If Gear_Standard = Standards.Free_Form Then Return m_dblFFAddendum
            Dim x As Double = m_dblAddModCoef
            If m_intKind = ExternalInternalRack.Internal Then x = -x
            Dim ha As Double = (dblAddendumCoef + x) * mn
            If m_intKind <> ExternalInternalRack.Internal Then ha -= m_dblToppingAdjustment / 2
            Return ha
        End Get
        Set(ByVal value As Double)
            If blnLocked Then Exit Property
            m_dblFFAddendum = value
            Changed()
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDedendum() As Double
        Get
            If Gear_Standard = Standards.Free_Form Then Return m_dblFFDedendum
            Dim x As Double = m_dblAddModCoef
            If m_intKind = ExternalInternalRack.Internal Then x = -x
            Return (dblAddendumCoef + dblClearanceCoef - x) * mn + dblClearanceAdditional * Inch
        End Get
    End Property

    ''' <summary>
    ''' Larger diameter: outside (tip) diameter of external teeth, root diameter of internal teeth.
    ''' Free_Form keeps the typed value.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMajorDiameter() As Double
        Get
            If Gear_Standard = Standards.Free_Form Then Return m_dblFFMajorDiameter
            If m_intKind = ExternalInternalRack.Internal Then Return dblPitchDiameter + 2 * dblDedendum
            Return dblPitchDiameter + 2 * dblAddendum
        End Get
        Set(ByVal value As Double)
            If blnLocked Then Exit Property
            m_dblFFMajorDiameter = value
            Changed()
        End Set
    End Property

    ''' <summary>Smaller diameter: root diameter of external teeth, tip diameter of internal teeth.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblMinorDiameter() As Double
        Get
            If Gear_Standard = Standards.Free_Form Then Return m_dblFFMinorDiameter
            If m_intKind = ExternalInternalRack.Internal Then Return dblPitchDiameter - 2 * dblAddendum
            Return dblPitchDiameter - 2 * dblDedendum
        End Get
    End Property

    ''' <summary>Tip diameter of the teeth (major for external, minor for internal).</summary>
    Private ReadOnly Property TipDiameter() As Double
        Get
            If m_intKind = ExternalInternalRack.Internal Then Return dblMinorDiameter
            Return dblMajorDiameter
        End Get
    End Property

    ''' <summary>
    ''' Tip diameter that ends the line of action: the involute stops where the tip round starts,
    ''' d_a − 2·r_t·(1 − sin α_a) (internal: plus).
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMajorDiameterForLineOfAction() As Double
        Get
            Dim da As Double = TipDiameter
            If m_dblToothTipRadius <= 0 Or da <= dblBaseDiameter Then Return da
            Dim aa As Double = Acos(dblBaseDiameter / da)
            If m_intKind = ExternalInternalRack.Internal Then Return da + 2 * m_dblToothTipRadius * (1 - Sin(aa))
            Return da - 2 * m_dblToothTipRadius * (1 - Sin(aa))
        End Get
    End Property

    ''' <summary>Root fillet radius ρ = ρ*·m_n in part units (Free_Form: typed).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblFilletRadius() As Double
        Get
            If Gear_Standard = Standards.Free_Form Then Return m_dblFFFilletRadius
            Return dblFilletCoef * mn
        End Get
    End Property

    ''' <summary>
    ''' True involute form diameter: where the involute generated by the rack cutter's straight flank
    ''' meets the fillet, R² = r_b² + (r·sin α_t − b/sin α_t)² with b = h_f − ρ(1 − sin α_t) (base
    ''' circle when undercut).
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblFormDiameter() As Double
        Get
            Dim rb As Double = dblBaseDiameter / 2
            Dim r As Double = dblPitchDiameter / 2
            Dim a As Double = AlphaT
            If m_intKind = ExternalInternalRack.Internal Then
                ' Shaper-cut internal teeth: form circle where the fillet meets the flank near the root.
                Return dblMajorDiameter - 2 * dblFilletRadius * (1 - Sin(a))
            End If
            Dim b As Double = dblDedendum - dblFilletRadius * (1 - Sin(a))
            Dim u As Double = r * Sin(a) - b / Sin(a)
            If u <= 0 Then Return 2 * rb
            Return 2 * Sqrt(rb * rb + u * u)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblWholeDepth() As Double
        Get
            Return (dblMajorDiameter - dblMinorDiameter) / 2
        End Get
    End Property

    ''' <summary>Rack: pitch line to the back of the rack (its body is 1.5 whole depths under the root).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchDepthRack() As Double
        Get
            If m_intKind <> ExternalInternalRack.Rack Then Return 0
            Return dblDedendum + 1.5 * (dblAddendum + dblDedendum)
        End Get
    End Property

    ''' <summary>Outside diameter of an internal gear's ring (default: root diameter plus six normal modules).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblBlankOD() As Double
        Get
            If m_dblBlankOD > dblMajorDiameter Then Return m_dblBlankOD
            Return dblMajorDiameter + 6 * mn
        End Get
    End Property

    ''' <summary>Lead of the helix π·d / tan β in part units (0 for spur teeth).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblLead() As Double
        Get
            If Not isHelical Then Return 0
            Return PI * dblPitchDiameter / Tan(dblHelicalAngle * Formulas.Deg2Rad)
        End Get
    End Property

#End Region

#Region " Tooth thickness "

    ''' <summary>Nominal transverse tooth thickness at the pitch circle (no backlash): (π/2 ± 2x·tan α_n)·m_n / cos β.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessNominal() As Double
        Get
            If Gear_Standard = Standards.Free_Form Then Return m_dblFFToothThickness + m_dblBacklash
            Dim x As Double = m_dblAddModCoef
            If m_intKind = ExternalInternalRack.Internal Then x = -x
            Return (PI / 2 + 2 * x * Tan(AlphaN)) * mn / CosBeta
        End Get
    End Property

    ''' <summary>Transverse tooth thickness at the pitch circle less the backlash allowance (part units).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThickness() As Double
        Get
            Return dblToothThicknessNominal - m_dblBacklash
        End Get
    End Property

    ''' <summary>
    ''' Largest thickness the teeth are made to: dblToothThickness, for DIN 867 with the DIN 3967
    ''' upper allowance A_sne (normal, µm) applied.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessMaximum() As Double
        Get
            If Gear_Standard = Standards.DIN_867 Then
                Return dblToothThickness + intDINUpperToothThicknessAllowance / 1000.0# / 25.4 * Inch / CosBeta
            End If
            Return dblToothThickness
        End Get
    End Property

    ''' <summary>Smallest thickness: maximum less the DIN 3967 tolerance T_sn of the tolerance series.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessMinimum() As Double
        Get
            Return dblToothThicknessMaximum - dblToothThicknessTolerance
        End Get
    End Property

    ''' <summary>Transverse tooth thickness tolerance (part units) from the tolerance series.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessTolerance() As Double
        Get
            Return DINToleranceSeries_um() / 1000.0# / 25.4 * Inch / CosBeta
        End Get
    End Property

    ''' <summary>Transverse tooth thickness on diameter D (same side of the tooth as at the pitch circle).</summary>
    Public Function ToothThicknessAtDiameter(ByVal D As Double, ByVal s As Double) As Double
        Dim db As Double = dblBaseDiameter
        If D <= 0 Then Return 0
        Dim aD As Double = Acos(Min(1, db / Max(D, db)))
        Dim invD As Double = Tan(aD) - aD
        Dim invA As Double = Tan(AlphaT) - AlphaT
        If m_intKind = ExternalInternalRack.Internal Then
            Return D * (s / dblPitchDiameter - invA + invD)
        End If
        Return D * (s / dblPitchDiameter + invA - invD)
    End Function

    ''' <summary>Top land: transverse thickness on the tip diameter.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessAtMajorDiameter() As Double
        Get
            If m_intKind = ExternalInternalRack.Rack Or m_intKind = ExternalInternalRack.Face Then
                Return dblToothThickness - 2 * dblAddendum * Tan(AlphaT)
            End If
            Return ToothThicknessAtDiameter(TipDiameter, dblToothThicknessMaximum)
        End Get
    End Property

    ''' <summary>
    ''' Thickness at the highest point of single tooth contact of this gear with its mate: the HPSTC
    ''' diameter comes from the gear's assembly position (index −1 for the pinion, 0 for the gear).
    ''' </summary>
    Public Function dblToothThicknessAtHPSTC(ByVal objPinion As Spur, ByVal objAPGear As AssyPosition) As Double
        If objAPGear Is Nothing Then Return 0
        Dim D As Double
        If Me Is objPinion Then D = objAPGear.dblHPSTC(-1) Else D = objAPGear.dblHPSTC(0)
        If D <= 0 Then Return 0
        Return ToothThicknessAtDiameter(D, dblToothThicknessMaximum)
    End Function

#End Region

End Class
