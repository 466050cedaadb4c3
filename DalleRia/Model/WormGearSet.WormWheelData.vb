Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

Partial Public Class WormGearSet

    <Category("a Worm Gear Set"), PropertyOrder(110)>
    <Description("Axial diametral pitch of the worm (transverse pitch of the wheel).")>
    Public Property Diametral_Pitch() As String
        Get
            ' UpdateAlerts runs on every read, so the undercut, root-diameter and lead-angle
            ' warnings are rebuilt from the current pitch, teeth, threads and profile whenever the
            ' grid shows this value.
            UpdateAlerts()
            Return Format(m_dblDiametralPitch, strDecimals)
        End Get
        Set(ByVal value As String)
            ' While blnLocked is set, the input is ignored. Otherwise P is replaced only when the
            ' parse succeeds with a positive result, because P is a divisor in every pitch, module
            ' and diameter property.
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
                If blnOK AndAlso dblTemp > 0 Then
                    m_dblDiametralPitch = dblTemp
                    IsDirty = True
                End If
            End If
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(111)>
    <Description("Normal diametral pitch P / cos λ.")>
    Public ReadOnly Property Diametral_Pitch_Normal() As String
        Get
            ' The normal diametral pitch grows with the lead angle. For the default set (P = 8,
            ' one thread, worm pitch diameter 1.178 in, λ ≈ 6.06°), cos λ ≈ 0.9944 and the result
            ' is about 8.045.
            Return Format(m_dblDiametralPitch / dblCosLead, strDecimals)
        End Get
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(112)>
    <Description("Axial module, 25.4 / P.")>
    Public Property Modular() As String
        Get
            ' The module is shown in millimetres whatever the part units, because dblModule is
            ' 25.4 / P with no Inch factor; P = 8 gives 3.175 mm.
            Return Format(dblModule, strDecimals & "mm")
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                ' The text is read as a length in millimetres, matching the getter, and turned
                ' back into a diametral pitch, so entering 2 mm stores P = 12.7 per inch.
                Default1.ExtractLinearValue(value, dblTemp, 4, "mm", blnOK)
                If blnOK AndAlso dblTemp > 0 Then
                    m_dblDiametralPitch = 25.4 / dblTemp
                    IsDirty = True
                End If
            End If
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(113)>
    <Description("Normal module, axial module × cos λ.")>
    Public ReadOnly Property Module_Normal() As String
        Get
            ' The normal module is the axial module scaled by cos λ, so the default 3.175 mm axial
            ' module shows as about 3.157 mm.
            Return Format(dblModule * dblCosLead, strDecimals & "mm")
        End Get
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(114)>
    <Description("Axial pressure angle of the worm (transverse of the wheel).")>
    Public ReadOnly Property Pressure_Angle() As String
        Get
            ' dblPressureAngle converts the stored angle to the axial section unless the profile
            ' is ZA, where the stored angle already is axial; the default ZN 20° shows as about
            ' 20.10°.
            Return Format(dblPressureAngle, strDecimals & "deg")
        End Get
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(115)>
    <Description("Normal pressure angle (the axial one for a ZA worm is entered here too).")>
    Public Property Pressure_Angle_Normal() As String
        Get
            ' For ZA, the stored axial angle is turned into a normal one with tan φn = tan φx ·
            ' cos λ; for the other profiles the stored angle is returned unchanged.
            Return Format(dblPressureAngleNormal, strDecimals & "deg")
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractDegreeValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    ' Only angles strictly between 0 and 45 degrees are kept. For a ZA worm, the
                    ' entered normal angle is converted to the axial angle that m_dblPressureAngle
                    ' holds for that profile, using tan φx = tan φn / cos λ; for ZN, ZI and ZK the
                    ' value is stored as entered.
                    If dblTemp > 0 And dblTemp < 45 Then
                        If m_intProfile = DIN3972Profile.ZA Then
                            ' cos λ here comes from the current pitch, threads and worm diameter,
                            ' so changing those afterwards shifts the normal angle the getter
                            ' reports for a ZA worm.
                            m_dblPressureAngle = Atan(Tan(dblTemp * Rad) / dblCosLead) / Rad
                        Else
                            m_dblPressureAngle = dblTemp
                        End If
                        IsDirty = True
                    End If
                End If
            End If
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(116)>
    <Description("Centre distance of worm and wheel.")>
    Public ReadOnly Property Center_Distance() As String
        Get
            ' The centre distance includes both addendum modifications; the default set gives
            ' (1.178 + 3.75) / 2 ≈ 2.464 in.
            Return Format(dblCenterDistance, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(117)>
    <Description("Contact ratio in the mid plane of the wheel.")>
    Public ReadOnly Property Contact_Ratio() As String
        Get
            ' This is the mid-plane contact ratio of the wheel against the worm acting as a rack;
            ' the default set gives about 1.80.
            Return Format(dblContactRatio, strDecimals)
        End Get
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(118)>
    <Description("Whole depth of worm thread and wheel tooth.")>
    Public ReadOnly Property Whole_Depth() As String
        Get
            ' The whole depth depends on the standard; for ANSI/AGMA it is 0.7 normal pitch, about
            ' 0.2734 in for the default set.
            Return Format(dblWholeDepth, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(119)>
    <Description("Root fillet radius.")>
    Public ReadOnly Property Fillet_Radius() As String
        Get
            ' The fillet coefficient is scaled by the normal module, so 0.38 at P = 8 in an inch
            ' part gives 0.38 × 0.125 × 0.9944 ≈ 0.0472 in.
            Return Format(dblFilletRadius, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(120)>
    <Description("Addendum coefficient (DIN 867 and custom proportions), times the normal module.")>
    Public Property Coefficient_Addendum() As String
        Get
            Return Format(m_dblCoefAddendum, strDecimals)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    ' The coefficient is kept only for DIN 867 or custom proportions, the two
                    ' standards whose addendum and whole depth are computed from the coefficients.
                    ' The other standards use fixed pitch factors, so a value typed for them is
                    ' dropped; the value must also be positive.
                    If dblTemp > 0 AndAlso (m_intStandard = Standards.DIN_867 Or m_intStandard = Standards.Custom_Coefficients) Then m_dblCoefAddendum = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(121)>
    <Description("Clearance coefficient (DIN 867 and custom proportions), times the normal module.")>
    Public Property Coefficient_Clearance() As String
        Get
            Return Format(m_dblCoefClearance, strDecimals)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    ' Zero clearance is allowed, unlike the addendum coefficient. The same
                    ' standard gate applies, since the whole depth is (2 ha + c) times the normal
                    ' module only under DIN 867 and custom proportions.
                    If dblTemp >= 0 AndAlso (m_intStandard = Standards.DIN_867 Or m_intStandard = Standards.Custom_Coefficients) Then m_dblCoefClearance = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("a Worm Gear Set"), PropertyOrder(122)>
    <Description("Root fillet coefficient, times the normal module.")>
    Public Property Coefficient_Fillet() As String
        Get
            Return Format(m_dblCoefFillet, strDecimals)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    ' Any non-negative fillet coefficient is accepted for every standard;
                    ' dblFilletRadius multiplies it by the normal module.
                    If dblTemp >= 0 Then m_dblCoefFillet = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("c Worm"), PropertyOrder(200)>
    <Description("Pitch diameter of the worm.")>
    Public Property Diameter_Pitch_Worm() As String
        Get
            ' While the stored value is 0, this shows the derived AGMA diameter; once a diameter
            ' has been entered, it shows that value.
            Return Format(dblWormPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' Only positive diameters are stored, so once a diameter has been entered the
                    ' grid cannot set it back to 0, and the derived AGMA proportion no longer
                    ' applies.
                    If dblTemp > 0 Then
                        m_dblWormPitchDiameter = dblTemp
                        IsDirty = True
                    End If
                End If
            End If
        End Set
    End Property

    <Category("c Worm"), PropertyOrder(201)>
    <Description("Lead of the worm, threads × axial pitch.")>
    Public ReadOnly Property Lead_Worm() As String
        Get
            ' The lead is threads × axial pitch: one thread at P = 8 in an inch part gives 0.3927
            ' in, and two threads give 0.7854 in.
            Return Format(dblWormLead, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Worm"), PropertyOrder(202)>
    <Description("Lead angle of the worm at its pitch diameter.")>
    Public ReadOnly Property Lead_Worm_Angle() As String
        Get
            ' The lead angle is atan(L / (π d)); the default set gives about 6.06°, and
            ' UpdateAlerts warns above 45°.
            Return Format(dblWormHelixAngle, strDecimals & "deg")
        End Get
    End Property

    <Category("c Worm"), PropertyOrder(203)>
    <Description("Addendum of the worm thread.")>
    Public ReadOnly Property Addendum_Worm() As String
        Get
            ' The worm modification moves depth from the dedendum to the addendum, so
            ' Addendum_Worm plus Dedendum_Worm always equals the whole depth.
            Return Format(dblAddendum + dblAddModWorm, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Worm"), PropertyOrder(204)>
    <Description("Dedendum of the worm thread.")>
    Public ReadOnly Property Dedendum_Worm() As String
        Get
            Return Format(dblDedendum - dblAddModWorm, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Worm"), PropertyOrder(205)>
    <Description("Addendum modification of the worm.")>
    Public ReadOnly Property Addendum_Modification_Worm() As String
        Get
            ' This is x1 times the axial module in part units; a coefficient of 0.5 at P = 8 in an
            ' inch part gives 0.0625 in, which is also added to the centre distance.
            Return Format(dblAddModWorm, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Worm"), PropertyOrder(206)>
    <Description("Addendum modification coefficient of the worm, times the axial module.")>
    Public Property Addendum_Modification_Coefficient_Worm() As String
        Get
            Return Format(m_dblAddModCoefWorm, strDecimals)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                ' There is no range check, so negative coefficients are accepted; they shrink the
                ' worm outside diameter and the centre distance.
                Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    m_dblAddModCoefWorm = dblTemp
                    IsDirty = True
                End If
            End If
        End Set
    End Property

    <Category("c Worm"), PropertyOrder(207)>
    <Description("Threaded length of the worm; 0 gives (4.5 + N / 50) axial pitches.")>
    Public Property Length_Worm() As String
        Get
            ' While the stored value is 0, this shows the derived length; the default 30-tooth set
            ' gives (4.5 + 0.6) × 0.3927 ≈ 2.003 in.
            Return Format(dblWormLength, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' Zero is accepted and brings back the derived length; negative values are
                    ' ignored.
                    If dblTemp >= 0 Then m_dblWormLength = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("c Worm"), PropertyOrder(208)>
    <Description("Axial thread thickness at the worm pitch diameter.")>
    Public ReadOnly Property Tooth_Thickness_Worm() As String
        Get
            ' This is half the axial pitch, widened by 2 x1 m tan φx and reduced by the worm
            ' backlash; the default set gives 0.19635 in.
            Return Format(dblToothThicknessWorm, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Worm"), PropertyOrder(209)>
    <Description("Backlash taken from the worm thread thickness.")>
    Public Property Backlash_Worm() As String
        Get
            Return Format(m_dblBacklashWorm, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' Backlash must be non-negative. It is subtracted directly from the worm
                    ' thread thickness, which in turn widens the space width used by the
                    ' three-wire measurement.
                    If dblTemp >= 0 Then m_dblBacklashWorm = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("c Worm"), PropertyOrder(210)>
    <Description("Best wire diameter for measuring the worm over three wires.")>
    Public ReadOnly Property Pin_Diameter() As String
        Get
            ' The best wire is px / (2 cos φx); the default set gives 0.3927 / (2 × 0.9391) ≈
            ' 0.2091 in.
            Return Format(dblPinDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Worm"), PropertyOrder(211)>
    <Description("Worm measurement over three wires of the best-wire diameter.")>
    Public ReadOnly Property Worm_Measurement_Over_3_Pins() As String
        Get
            ' For the default set: d = 1.178, minus s / tan φ = 0.19635 / 0.3660 ≈ 0.5364, plus w
            ' (1 + 1 / sin φ) ≈ 0.2091 × 3.910 ≈ 0.8177, giving about 1.459 in.
            Return Format(dblOver3Pins, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Wheel"), PropertyOrder(300)>
    <Description("Pitch diameter of the wheel.")>
    Public ReadOnly Property Diameter_Pitch_Gear() As String
        Get
            ' The wheel pitch diameter is N / P in part units: 30 teeth at P = 8 give 3.75 in, or
            ' 95.25 mm when Inch is 25.4.
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Wheel"), PropertyOrder(301)>
    <Description("Outside diameter of the wheel.")>
    Public ReadOnly Property Gear_Outside_Diameter() As String
        Get
            ' This is the throat diameter plus an allowance that depends on the thread count; with
            ' one thread the default set gives 3.9986 + 0.4775 × 0.3927 ≈ 4.186 in.
            Return Format(dblGearOD, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Wheel"), PropertyOrder(302)>
    <Description("Lead of the wheel teeth along the worm, one axial pitch.")>
    Public ReadOnly Property Lead_Gear() As String
        Get
            ' This equals the axial pitch, whatever the number of threads, since each wheel tooth
            ' advances one axial pitch along the worm.
            Return Format(dblGearLead, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Wheel"), PropertyOrder(303)>
    <Description("Addendum of the wheel at the throat.")>
    Public ReadOnly Property Addendum_Gear() As String
        Get
            ' The wheel modification is added here and subtracted in Dedendum_Gear, so the wheel
            ' whole depth stays the same.
            Return Format(dblAddendum + dblAddModWheel, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Wheel"), PropertyOrder(304)>
    <Description("Dedendum of the wheel.")>
    Public ReadOnly Property Dedendum_Gear() As String
        Get
            Return Format(dblDedendum - dblAddModWheel, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Wheel"), PropertyOrder(305)>
    <Description("Addendum modification of the wheel.")>
    Public ReadOnly Property Addendum_Modification_Wheel() As String
        Get
            Return Format(dblAddModWheel, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Wheel"), PropertyOrder(306)>
    <Description("Addendum modification coefficient of the wheel, times the axial module.")>
    Public Property Addendum_Modification_Coefficient_Wheel() As String
        Get
            Return Format(m_dblAddModCoefWheel, strDecimals)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    ' Any parsed value is stored, including negative ones; it shifts the throat
                    ' diameter, the outside diameter and the centre distance by x2 m.
                    m_dblAddModCoefWheel = dblTemp
                    IsDirty = True
                End If
            End If
        End Set
    End Property

    <Category("d Wheel"), PropertyOrder(307)>
    <Description("Face width of the wheel; 0 gives 0.67 × the worm pitch diameter.")>
    Public Property Face_Width() As String
        Get
            ' While the stored value is 0, this shows the derived width; the default set gives
            ' 0.67 × 1.178 ≈ 0.789 in.
            Return Format(dblGearFaceWidth, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' Zero brings back the derived width; negative values are ignored.
                    If dblTemp >= 0 Then
                        m_dblGearFaceWidth = dblTemp
                        IsDirty = True
                    End If
                End If
            End If
        End Set
    End Property

    <Category("d Wheel"), PropertyOrder(308)>
    <Description("Transverse tooth thickness at the wheel pitch diameter.")>
    Public ReadOnly Property Tooth_Thickness_Gear() As String
        Get
            ' This has the same form as the worm thread thickness, but uses the wheel modification
            ' and the wheel backlash.
            Return Format(dblToothThicknessGear, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Wheel"), PropertyOrder(309)>
    <Description("Backlash taken from the wheel tooth thickness.")>
    Public Property Backlash_Gear() As String
        Get
            Return Format(m_dblBacklashGear, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' Only non-negative values are kept; the value is subtracted from the wheel
                    ' tooth thickness.
                    If dblTemp >= 0 Then m_dblBacklashGear = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("d Wheel"), PropertyOrder(310)>
    <Description("Crowning drop at each end of the wheel face.")>
    Public Property Crowning_Drop() As String
        Get
            Return Format(m_dblCrowningDrop, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' Only non-negative values are kept; the value is stored in part units, and
                    ' SwitchUnits rescales it when the units change.
                    If dblTemp >= 0 Then m_dblCrowningDrop = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("f Material"), PropertyOrder(600)>
    <Description("Material name of the wheel.")>
    Public Property Material() As String
        Get
            Return m_strMaterial
        End Get
        Set(ByVal value As String)
            ' The name is stored as given, with no parsing; only blnLocked can stop the change.
            If Not blnLocked Then m_strMaterial = value
        End Set
    End Property

    <Category("f Material"), PropertyOrder(601)>
    <Description("Compressive yield strength, psi.")>
    Public Property Compressive_Yield_Strength_PSI() As String
        Get
            Return Format(m_dblCompressiveYieldPSI, "0")
        End Get
        Set(ByVal value As String)
            Dim dblTemp As Double
            ' The material values are parsed with Double.TryParse under the current culture rather
            ' than the unit-aware extractors, and must be positive; a failed parse keeps the old
            ' value.
            If Double.TryParse(value, dblTemp) AndAlso dblTemp > 0 Then m_dblCompressiveYieldPSI = dblTemp
        End Set
    End Property

    <Category("f Material"), PropertyOrder(602)>
    <Description("Modulus of elasticity, ksi.")>
    Public Property Modulus_of_Elasticity_KSI() As String
        Get
            Return Format(m_dblModulusKSI, "0")
        End Get
        Set(ByVal value As String)
            Dim dblTemp As Double
            If Double.TryParse(value, dblTemp) AndAlso dblTemp > 0 Then m_dblModulusKSI = dblTemp
        End Set
    End Property

    <Category("f Material"), PropertyOrder(603)>
    <Description("Modulus of elasticity, psi.")>
    Public ReadOnly Property Modulus_of_Elasticity_PSI() As String
        Get
            ' This is derived from the ksi value, so the default 16000 ksi shows as 16000000 psi;
            ' it has no setter of its own.
            Return Format(m_dblModulusKSI * 1000, "0")
        End Get
    End Property

    <Category("f Material"), PropertyOrder(604)>
    <Description("Poisson's ratio.")>
    Public Property Poissons_Ratio() As String
        Get
            Return Format(m_dblPoissonsRatio, "0.000")
        End Get
        Set(ByVal value As String)
            Dim dblTemp As Double
            ' Poisson's ratio is kept only when it is strictly between 0 and 0.5.
            If Double.TryParse(value, dblTemp) AndAlso dblTemp > 0 AndAlso dblTemp < 0.5 Then m_dblPoissonsRatio = dblTemp
        End Set
    End Property

    <Category("f Material"), PropertyOrder(605)>
    <Description("Allowable bending stress, psi.")>
    Public Property Safe_Bending_Strength_PSI() As String
        Get
            Return Format(m_dblSafeBendingPSI, "0")
        End Get
        Set(ByVal value As String)
            Dim dblTemp As Double
            If Double.TryParse(value, dblTemp) AndAlso dblTemp > 0 Then m_dblSafeBendingPSI = dblTemp
        End Set
    End Property

    <Category("f Material"), PropertyOrder(606)>
    <Description("Mould shrinkage rate (0 = none).")>
    Public Property Shrinkage_Rate() As String
        Get
            Return Format(m_dblShrinkageRate, "0.0000")
        End Get
        Set(ByVal value As String)
            Dim dblTemp As Double
            ' The shrinkage rate must be at least 0 and below 0.1; 0 means no shrinkage.
            If Double.TryParse(value, dblTemp) AndAlso dblTemp >= 0 AndAlso dblTemp < 0.1 Then m_dblShrinkageRate = dblTemp
        End Set
    End Property

    <Category("f Material"), PropertyOrder(607)>
    <Description("Ultimate tensile strength, psi.")>
    Public Property Tensile_Strength_Ultimate_PSI() As String
        Get
            Return Format(m_dblTensileUltimatePSI, "0")
        End Get
        Set(ByVal value As String)
            Dim dblTemp As Double
            ' The value must be positive, like the other strength values.
            If Double.TryParse(value, dblTemp) AndAlso dblTemp > 0 Then m_dblTensileUltimatePSI = dblTemp
        End Set
    End Property

End Class
