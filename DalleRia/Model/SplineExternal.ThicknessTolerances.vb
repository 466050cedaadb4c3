Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

Partial Public Class SplineExternal
    Inherits SplineInherit

#Region "Coefficients"

    ''' <summary>Addendum coefficient (× 1/P): 0.5 at 30°, 0.45 at 37.5°, 0.4 at 45°; DIN 5480 0.45.</summary>
    <Browsable(False)>
    Public Overloads ReadOnly Property dblAddendumCoef() As Double
        Get
            ' DIN 5480 fixes the coefficient at 0.45 and stores it in the field. DIN 5482 and SAE
            ' return whatever the field already holds. Every other standard picks the coefficient
            ' from the pressure angle and writes it back, so reading this property also changes
            ' m_dblAddendumCoef.
            Select Case Standard
                Case InternationalStandard.DIN_5480
                    m_dblAddendumCoef = 0.45
                Case InternationalStandard.DIN_5482, InternationalStandard.SAE
                    Return m_dblAddendumCoef
                Case Else
                    ' The 0.01° slack lets a 30° or 37.5° angle that is stored with a small
                    ' rounding error stay in the lower band. For example, 37.5 passes ≤ 37.51 and
                    ' gives 0.45, while 40 falls through to 0.4.
                    If dblPressureAngle <= 30.01 Then
                        m_dblAddendumCoef = 0.5
                    ElseIf dblPressureAngle <= 37.51 Then
                        m_dblAddendumCoef = 0.45
                    Else
                        m_dblAddendumCoef = 0.4
                    End If
            End Select
            Return m_dblAddendumCoef
        End Get
    End Property

    ''' <summary>
    ''' Root coefficient of the shaft (× 1/P): flat root side fit and major diameter fit 0.675 (inch) /
    ''' 0.75 (module), fillet root side fit 0.9, 37.5° 0.8 / 0.7, 45° 0.7 / 0.6; DIN 5480 by manufacture.
    ''' </summary>
    <Browsable(False)>
    Public Overloads ReadOnly Property dblDedendumCoef() As Double
        Get
            ' Only DIN 5480 and the two module standards (ANSI module and JIS) share the
            ' 30°/37.5°/45° banding with the addendum. DIN 5480 ignores the pressure angle and
            ' keys on the manufacturing method alone.
            Select Case Standard
                Case InternationalStandard.DIN_5480
                    Select Case m_strManufacturingMethod
                        ' Cold rolling gives 0.55 and shaping 0.65. Any other method, including
                        ' one that is unset, falls to 0.6.
                        Case ManufacturingMethod.Cold_Rolling : Return 0.55
                        Case ManufacturingMethod.Shaping : Return 0.65
                        Case Else : Return 0.6
                    End Select
                ' At 30° a fillet root side fit takes the deeper 0.9 root. Flat root side fit and
                ' major diameter fit both take 0.675. For 37.5° and 45° the fit is not consulted.
                Case InternationalStandard.ANSI_Diametral_B92_1_1996
                    If dblPressureAngle <= 30.01 Then
                        If intFit = RootAndFit.Fillet_Root_Side_Fit Then Return 0.9
                        Return 0.675
                    ElseIf dblPressureAngle <= 37.51 Then
                        Return 0.8
                    Else
                        Return 0.7
                    End If
                ' JIS B 1603 shares the ANSI module values: 0.75 at 30° (0.9 for fillet root side
                ' fit), 0.7 up to 37.5° and 0.6 above.
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989, InternationalStandard.JIS_B_1603
                    If dblPressureAngle <= 30.01 Then
                        If intFit = RootAndFit.Fillet_Root_Side_Fit Then Return 0.9
                        Return 0.75
                    ElseIf dblPressureAngle <= 37.51 Then
                        Return 0.7
                    Else
                        Return 0.6
                    End If
                ' DIN 5482, SAE and any other standard return 0, so dblClearanceCoef for them is
                ' the negative of the addendum coefficient.
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblClearanceCoef() As Double
        Get
            ' The coefficient is derived on every read from the two properties above. ANSI at 30°
            ' with a flat root gives 0.675 − 0.5 = 0.175. A module spline at 30° with a fillet
            ' root gives 0.9 − 0.5 = 0.4.
            Return dblDedendumCoef - dblAddendumCoef
        End Get
    End Property

    ''' <summary>Root fillet coefficient (× 1/P, or × m for the metric standards).</summary>
    <Browsable(False)>
    Public Shadows Property dblFilletCoef() As Double
        Get
            ' When a class or tolerance position is chosen, the getter overwrites the field with
            ' the tabulated value. With No_Class it returns the value stored by the setter, which
            ' dblFilletRadius writes when a radius is typed in. DIN 5482 is always forced to 0,
            ' and SAE keeps whatever is stored.
            Select Case Standard
                Case InternationalStandard.ANSI_Diametral_B92_1_1996
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' This test uses a 30.001° limit rather than the 30.01° used by the
                        ' addendum and dedendum. Only a 30° spline that is not a fillet root side
                        ' fit gets 0.133; every other case gets 0.34.
                        If dblPressureAngle <= 30.001 AndAlso intFit <> RootAndFit.Fillet_Root_Side_Fit Then
                            m_dblFilletCoef = 0.133
                        Else
                            m_dblFilletCoef = 0.34
                        End If
                    End If
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    ' ANSI module and JIS share one table, but each is gated by its own class
                    ' property.
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then m_dblFilletCoef = ModuleFilletCoef()
                Case InternationalStandard.JIS_B_1603
                    If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then m_dblFilletCoef = ModuleFilletCoef()
                Case InternationalStandard.DIN_5480
                    ' Any DIN 5480 tolerance position other than No_Class gives the fixed 0.16.
                    If Deviation <> enmTolerance_Position.No_Class Then m_dblFilletCoef = 0.16
                Case InternationalStandard.DIN_5482
                    m_dblFilletCoef = 0
            End Select
            Return m_dblFilletCoef
        End Get
        Set(ByVal value As Double)
            m_dblFilletCoef = value
        End Set
    End Property

    ''' <summary>
    ''' At 30° a fillet root side fit gives 0.4 and any other fit gives 0.2. Up to 37.501° the value
    ''' is 0.3, and above that it is 0.25.
    ''' </summary>
    Private Function ModuleFilletCoef() As Double
        If dblPressureAngle <= 30.001 Then
            If intFit = RootAndFit.Fillet_Root_Side_Fit Then Return 0.4
            Return 0.2
        ElseIf dblPressureAngle <= 37.501 Then
            Return 0.3
        End If
        Return 0.25
    End Function

    ''' <summary>Root fillet radius of the shaft in part units.</summary>
    <Browsable(False)>
    Public Shadows Property dblFilletRadius() As Double
        Get
            ' ANSI divides the coefficient by the diametral pitch to get inches, then scales by
            ' Inch. The module standards multiply by the module to get mm and convert with
            ' Inch/25.4; for example, coefficient 0.2 with m = 2 gives 0.4 mm. DIN 5482 ignores
            ' the coefficient and returns 0.15, 0.25 or 0.35 by tooth count, as they stand.
            Select Case Standard
                Case InternationalStandard.ANSI_Diametral_B92_1_1996
                    Return dblFilletCoef / dblDiametralPitch * Inch
                Case InternationalStandard.DIN_5482
                    Select Case intNumberOfTeeth
                        Case Is <= 21 : Return 0.15
                        Case Is <= 29 : Return 0.25
                        Case Else : Return 0.35
                    End Select
                Case InternationalStandard.SAE
                    Return 0
                Case Else
                    Return dblFilletCoef * dblModule * Inch / 25.4
            End Select
        End Get
        Set(ByVal value As Double)
            ' A typed radius is accepted only when the spline is unlocked and the class is
            ' No_Class; otherwise the setter exits without a message. It inverts the getter's
            ' conversion to store a coefficient. When the module is 0 the division is skipped, but
            ' Recalculate is still raised.
            If blnLocked Or Not IsNoClass() Then Exit Property
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                dblFilletCoef = value / Inch * dblDiametralPitch
            ElseIf dblModule <> 0 Then
                dblFilletCoef = value * 25.4 / Inch / dblModule
            End If
            Recalculate = True
        End Set
    End Property

    ''' <summary>True when the class / tolerance position of the current standard is No_Class (values are typed in).</summary>
    Private Function IsNoClass() As Boolean
        ' DIN 5480 and DIN 5482 use the tolerance position, JIS uses its own class, and ANSI, SAE
        ' and every other standard use Tolerance_Class.
        Select Case Standard
            Case InternationalStandard.DIN_5480, InternationalStandard.DIN_5482
                Return Deviation = enmTolerance_Position.No_Class
            Case InternationalStandard.JIS_B_1603
                Return Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class
            Case Else
                Return Tolerance_Class = enumTolerance_Class.No_Class
        End Select
    End Function

#End Region

#Region "Classes and fits"

    <Category("j Tolerances ANSI"), PropertyOrder(470), Description("Defines the Tolerance class for the component.")>
    Public Property Tolerance_Class() As enumTolerance_Class
        Get
            ' Reading the class has a side effect. For either ANSI standard, a stored class above
            ' 7 writes a warning into Item(31), and any other case clears Item(31). The variation
            ' tables below only know classes 4 through 7.
            If (Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Or Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989) AndAlso m_shtClass > 7 Then
                Me.Item(31) = "A non-ANSI class is specified for an ANSI Spline."
            Else
                Me.Item(31) = ""
            End If
            Return CType(m_shtClass, enumTolerance_Class)
        End Get
        Set(ByVal value As enumTolerance_Class)
            ' A locked spline drops the change without any message. Otherwise the new class is
            ' stored and Recalculate is flagged so dependent values are rebuilt.
            If blnLocked Then Exit Property
            m_shtClass = CShort(value)
            Recalculate = True
        End Set
    End Property

    <Category("j Tolerances ANSI"), PropertyOrder(471), Description("Defines the Spline Fit Class (fundamental deviation of the tooth thickness) for the component.")>
    Public Property Spline_Fit_Class() As enmSplineFitClass
        Get
            ' The fit class is stored as an integer. Its enum name is later passed as the ISO
            ' letter to FundamentalDeviation_um.
            Return CType(m_intClassFit, enmSplineFitClass)
        End Get
        Set(ByVal value As enmSplineFitClass)
            If blnLocked Then Exit Property
            m_intClassFit = value
            Recalculate = True
        End Set
    End Property

    <Category("j Tolerances JIS"), PropertyOrder(490), Description("Defines the Tolerance class for the component.")>
    Public Property Tolerance_Class_JIS() As enumTolerance_ClassJIS
        Get
            Return CType(intClassJIS, enumTolerance_ClassJIS)
        End Get
        Set(ByVal value As enumTolerance_ClassJIS)
            If blnLocked Then Exit Property
            intClassJIS = CShort(value)
            Recalculate = True
        End Set
    End Property

    <Category("j Tolerances JIS"), PropertyOrder(491), Description("Defines the Spline Fit Class for the component.")>
    Public Property Spline_Fit_Class_JIS() As enmSplineFitClassJIS
        Get
            Return CType(m_intClassFitJIS, enmSplineFitClassJIS)
        End Get
        Set(ByVal value As enmSplineFitClassJIS)
            If blnLocked Then Exit Property
            m_intClassFitJIS = value
            Recalculate = True
        End Set
    End Property

    ''' <summary>
    ''' Exposes the raw stored class as an integer. GetToleranceSet passes it to the class-indexed
    ''' variation and tolerance tables.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property intClassANSI() As Integer
        Get
            Return m_shtClass
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property intClassFitANSI() As Integer
        Get
            Return m_intClassFit
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property intClassFitJIS() As Integer
        Get
            Return m_intClassFitJIS
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property intClassToleranceJIS() As Integer
        Get
            Return intClassJIS
        End Get
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(480), Description("Defines the DIN Tolerance Grade for the component (4 through 12).")>
    Public Property Tolerance_Grade() As Short
        Get
            ' A grade of 0 (unset) is replaced with 8 on read, through intDINToleranceGrade. That
            ' property's setter raises Recalculate, so the first read on a fresh spline flags a
            ' recalculation.
            If intDINToleranceGrade = 0 Then intDINToleranceGrade = 8
            Return intDINToleranceGrade
        End Get
        Set(ByVal value As Short)
            If blnLocked Then Exit Property
            ' Only grades 4 through 12 are stored. Out-of-range input is ignored without a
            ' message, and the previous grade stays.
            If value > 3 And value < 13 Then intDINToleranceGrade = value
        End Set
    End Property

    <Browsable(False)>
    Public Property intDINToleranceGrade() As Integer
        Get
            Return m_intDINToleranceGrade
        End Get
        Set(ByVal value As Integer)
            ' The raw setter performs no range check. Only Tolerance_Grade limits the value.
            m_intDINToleranceGrade = value
            Recalculate = True
        End Set
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(481), Description("Defines the DIN Tolerance Position (tooth thickness deviation) of the shaft.")>
    Public Property Deviation() As enmTolerance_Position
        Get
            Return CType(m_intDINTolerancePosition, enmTolerance_Position)
        End Get
        Set(ByVal value As enmTolerance_Position)
            If blnLocked Then Exit Property
            m_intDINTolerancePosition = value
            Recalculate = True
        End Set
    End Property

    ''' <summary>
    ''' Fundamental deviation of the shaft tooth thickness per ISO 286 (µm) for nominal size D (mm):
    ''' d −16·D^0.44, e −11·D^0.41, f −5.5·D^0.41, g −2.5·D^0.34, h 0; k is a lower deviation +0.6·∛D.
    ''' </summary>
    Private Shared Function FundamentalDeviation_um(ByVal strLetter As String, ByVal dblD As Double) As Double
        ' The letter comes from an enum's ToString, so only members named exactly "d", "e", "f",
        ' "g" or "k" get a nonzero value. "h", No_Class and any other name return 0. For D = 50
        ' mm, g gives −2.5·50^0.34 ≈ −9.46 µm, and k gives 0.6·∛50 ≈ +2.21 µm.
        If dblD <= 0 Then Return 0
        Select Case strLetter
            Case "d" : Return -16 * dblD ^ 0.44
            Case "e" : Return -11 * dblD ^ 0.41
            Case "f" : Return -5.5 * dblD ^ 0.41
            Case "g" : Return -2.5 * dblD ^ 0.34
            Case "k" : Return 0.6 * dblD ^ (1 / 3)
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>DIN 5480: upper deviation A_s of the effective tooth thickness (mm).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINAs() As Double
        Get
            ' No_Class yields 0, so the DIN display strings show 0 while values are typed in.
            If Deviation = enmTolerance_Position.No_Class Then Return 0
            ' The result converts µm to mm with the 0.001 factor.
            Dim dblDev As Double = FundamentalDeviation_um(Deviation.ToString, dblDINReferenceDiameter) * 0.001
            ' k is a lower deviation: the upper one lies a total tolerance above it
            If Deviation = enmTolerance_Position.k Then dblDev += dblDINT
            ' Rounding to 4 decimals in mm keeps the value to 0.1 µm.
            Return Round(dblDev, 4)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDINT() As Double
        Get
            ' Uses Tolerance_Grade rather than the raw field, so an unset grade is taken as 8.
            Return Formulas.GetDimensionalTolerance_T_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDINTE() As Double
        Get
            Return Formulas.GetDimensionalTolerance_TE_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
        End Get
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(482), Description("Upper tooth thickness deviation")>
    Public ReadOnly Property As_() As String
        Get
            ' The DIN display fields are filled for both DIN 5480 and DIN 5482. Every other
            ' standard shows "n/a".
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then Return dblDINAs.ToString & "mm"
            Return "n/a"
        End Get
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(483), Description("Actual tooth thickness tolerance")>
    Public ReadOnly Property Tact() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then Return dblDINTE.ToString & "mm"
            Return "n/a"
        End Get
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(484), Description("Effective tooth thickness tolerance")>
    Public ReadOnly Property Teff() As String
        Get
            ' The effective tolerance is the total minus the actual tolerance, rounded to 4
            ' decimals. GetToleranceSet uses this same difference as λ.
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then Return Round(dblDINT - dblDINTE, 4).ToString & "mm"
            Return "n/a"
        End Get
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(485), Description("Total tooth thickness tolerance")>
    Public ReadOnly Property TG() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then Return dblDINT.ToString & "mm"
            Return "n/a"
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Fit() As String
        Get
            ' Joins the grade and the position name, so grade 8 with position f reads "8f".
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then Return Tolerance_Grade.ToString & Deviation.ToString
            Return "n/a"
        End Get
    End Property

#End Region

#Region "Variations (ISO 4156 / B92.2M)"

    ''' <summary>Total index variation F_p (µm) by class, arc length L = π·m·z/2 (mm).</summary>
    <Browsable(False)>
    Public ReadOnly Property GetTotalIndexVariationModule(ByVal my_Class As Integer) As Double
        Get
            ' Uses m = 2 and z = 20 as an example. L = 2·20·π/2 ≈ 62.83 mm and √L ≈ 7.93, so class
            ' 5 gives 3.55·7.93 + 9 ≈ 37.1 µm. Classes outside 4 to 7 return 0.
            Dim L As Double = dblModule * intNumberOfTeeth * PI / 2
            Select Case my_Class
                Case 4 : Return 2.5 * Sqrt(L) + 6.3
                Case 5 : Return 3.55 * Sqrt(L) + 9
                Case 6 : Return 5 * Sqrt(L) + 12.5
                Case 7 : Return 7.1 * Sqrt(L) + 18
                Case Else : Return 0
            End Select
        End Get
    End Property

    ''' <summary>Total profile variation f_f (µm) by class, φ_f = m + 0.0125·m·z.</summary>
    <Browsable(False)>
    Public ReadOnly Property GetTotalProfileVariationModule(ByVal my_Class As Integer) As Double
        Get
            ' With m = 2 and z = 20, φ = 2 + 0.0125·40 = 2.5, so class 5 gives 2.5·2.5 + 16 =
            ' 22.25 µm.
            Dim phi As Double = dblModule + 0.0125 * dblModule * intNumberOfTeeth
            Select Case my_Class
                Case 4 : Return 1.6 * phi + 10
                Case 5 : Return 2.5 * phi + 16
                Case 6 : Return 4 * phi + 25
                Case 7 : Return 6.3 * phi + 40
                Case Else : Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Effective variation λ for class intClass, as SplineInternal.GetEffectiveVariation: inch ANSI
    ''' in part units, the module standards in mm (0.6·√(F_p² + f_f² + F_β²)).
    ''' </summary>
    <Browsable(False)>
    Default Public ReadOnly Property dblEffectiveVariation(ByVal intClass As Integer) As Double
        Get
            ' This is the class's default property, so Me(n) in GetToleranceSet calls it. The
            ' module branch combines the three variations as a root sum of squares, takes 0.6 of
            ' it and converts µm to mm. If F_p = 37.1 and f_f = 22.25, and F_β were 10 µm, the
            ' result would be 0.6·√1971.5 ≈ 26.6 µm, or 0.02664 mm.
            Select Case Standard
                Case InternationalStandard.ANSI_Diametral_B92_1_1996
                    Return GetEffectiveVariationANSI(intClass, dblDiametralPitch, intNumberOfTeeth)
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989, InternationalStandard.JIS_B_1603
                    Dim dblValue As Double = 0.6 * Sqrt(GetTotalIndexVariationModule(intClass) ^ 2 + GetTotalProfileVariationModule(intClass) ^ 2 +
                                                        GetLeadVariationModule(intClass) ^ 2) * 0.001
                    Return Round(dblValue, 5)
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>Tolerance unit i* (µm) for the pitch diameter D (mm): 0.45·∛D + 0.001·D, above 500 mm 0.004·D + 2.1.</summary>
    Private Shared Function ToleranceUnitByPD(ByVal dblD As Double) As Double
        ' For D = 40 mm the unit is 0.45·3.42 + 0.04 ≈ 1.58 µm. At 500 mm the two formulas give
        ' about 4.07 and 4.1, so the switch is nearly continuous.
        If dblD <= 0 Then Return 0
        If dblD <= 500 Then Return 0.45 * dblD ^ (1 / 3) + 0.001 * dblD
        Return 0.004 * dblD + 2.1
    End Function

    ''' <summary>Total tolerance T + λ (µm): class 4: 10i* + 40i**, 5: 16i* + 64i**, 6: 25i* + 100i**, 7: 40i* + 160i**.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblTotalToleranceModule(ByVal iClass As Integer) As Double
        Get
            ' The pitch diameter and basic tooth thickness are converted from part units to mm
            ' before the tooth-unit lookups. The total is returned in µm, and GetToleranceSet
            ' scales it by 0.001.
            Dim i1 As Double = ToleranceUnitByPD(dblPitchDiameter * 25.4 / Inch)
            Dim i2 As Double = GetTolerancebyToothThicknessModule(dblBasicToothThickness * 25.4 / Inch)
            Select Case iClass
                Case 4 : Return 10 * i1 + 40 * i2
                Case 5 : Return 16 * i1 + 64 * i2
                Case 6 : Return 25 * i1 + 100 * i2
                Case 7 : Return 40 * i1 + 160 * i2
                Case Else : Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Basic (zero-deviation) circular tooth thickness at the pitch diameter, part units.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblBasicToothThickness() As Double
        Get
            ' ANSI diametral splines thin the basic tooth from π/(2P) by 0.1/P at 37.5° and by
            ' 0.2/P at 45°. For P = 16 at 30°, the tooth is π/32 ≈ 0.0982 in before the Inch
            ' scaling.
            Dim dblAlpha As Double = dblPressureAngle * PI / 180
            Select Case Standard
                Case InternationalStandard.ANSI_Diametral_B92_1_1996
                    If dblPressureAngle <= 30.01 Then
                        Return PI / (2 * dblDiametralPitch) * Inch
                    ElseIf dblPressureAngle <= 37.51 Then
                        Return (PI / 2 - 0.1) / dblDiametralPitch * Inch
                    Else
                        Return (PI / 2 - 0.2) / dblDiametralPitch * Inch
                    End If
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989, InternationalStandard.JIS_B_1603
                    Return PI / 2 * dblModule * Inch / 25.4
                Case InternationalStandard.DIN_5480
                    ' DIN 5480 adds the profile shift on both flanks. With m = 2, x = 0.1 and 30°,
                    ' the thickness is π + 2·0.1·2·tan 30° ≈ 3.1416 + 0.2309 = 3.3725 mm, and then
                    ' it is converted.
                    Return (PI / 2 * dblModule + 2 * dblAddModCoef * dblModule * Tan(dblAlpha)) * Inch / 25.4
                Case InternationalStandard.DIN_5482
                    ' DIN 5482 derives the tooth as the circular pitch π·m minus the mating hub's
                    ' space width.
                    Return (PI * dblModule - DIN5482HubSpaceWidth()) * Inch / 25.4
                Case InternationalStandard.SAE
                    ' SAE returns the key width straight from dblSAEWidth, without the Inch or mm
                    ' conversion the other branches apply.
                    Return dblSAEWidth()
                Case Else
                    Return PI / (2 * dblDiametralPitch) * Inch
            End Select
        End Get
    End Property

    ''' <summary>SAE J499 straight-sided key width W as a fraction of the nominal diameter.</summary>
    Private Function dblSAEWidth() As Double
        ' Only 4, 6, 10 and 16 splines are tabulated, and any other count gives a width of 0. For
        ' example, a 6-spline shaft with nominal 2 has width 2·0.25 = 0.5.
        Select Case intNumberOfTeeth
            Case 4 : Return dblDiameterNominalSAE * 0.241
            Case 6 : Return dblDiameterNominalSAE * 0.25
            Case 10 : Return dblDiameterNominalSAE * 0.156
            Case 16 : Return dblDiameterNominalSAE * 0.098
            Case Else : Return 0
        End Select
    End Function

    <Browsable(False)>
    Public Property dblDiameterNominalSAE() As Double
        Get
            ' The nominal diameter lives in slot 0 of m_dblStream. A value of zero or less is
            ' replaced with 1 on read and written back. This keeps the SAE widths and the ≥ 2
            ' tolerance test working on a positive diameter.
            If m_dblStream(0) <= 0 Then m_dblStream(0) = 1
            Return m_dblStream(0)
        End Get
        Set(ByVal value As Double)
            m_dblStream(0) = value
            Recalculate = True
        End Set
    End Property

    ''' <summary>
    ''' Fundamental deviation es (≤ 0, part units), total tolerance T and effective variation λ of
    ''' the tooth thickness for the current standard and class; False when they are typed in.
    ''' </summary>
    Private Function GetToleranceSet(ByRef es As Double, ByRef T As Double, ByRef lambda As Double) As Boolean
        ' Returns False for No_Class or an unknown standard. The callers' es, T and λ then stay 0,
        ' and the four limit getters keep their stored, typed-in values. For the module standards,
        ' es, T and λ are brought from µm or mm to part units with Inch/25.4. The ANSI diametral T
        ' and λ are taken from the helpers without that factor.
        Dim dblToPart As Double = Inch / 25.4
        Select Case Standard
            Case InternationalStandard.ANSI_Diametral_B92_1_1996
                If Tolerance_Class = enumTolerance_Class.No_Class Then Return False
                lambda = GetEffectiveVariationANSI(intClassANSI, dblDiametralPitch, intNumberOfTeeth)
                T = GetMachineAllowance(CShort(intClassANSI), dblDiametralPitch, intNumberOfTeeth, dblPressureAngle) + lambda
                ' The fit-class enum name is the ISO letter. The pitch diameter is converted to mm
                ' for the deviation formula, and the µm result is converted back to part units.
                es = FundamentalDeviation_um(Spline_Fit_Class.ToString, dblPitchDiameter * 25.4 / Inch) * 0.001 * dblToPart
            Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                If Tolerance_Class = enumTolerance_Class.No_Class Then Return False
                ' Me(intClassANSI) is the default dblEffectiveVariation, which already returns mm.
                lambda = Me(intClassANSI) * dblToPart
                T = dblTotalToleranceModule(intClassANSI) * 0.001 * dblToPart
                es = FundamentalDeviation_um(Spline_Fit_Class.ToString, dblPitchDiameter * 25.4 / Inch) * 0.001 * dblToPart
            Case InternationalStandard.JIS_B_1603
                If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then Return False
                lambda = Me(intClassJIS) * dblToPart
                T = dblTotalToleranceModule(intClassJIS) * 0.001 * dblToPart
                es = FundamentalDeviation_um(Spline_Fit_Class_JIS.ToString, dblPitchDiameter * 25.4 / Inch) * 0.001 * dblToPart
            Case InternationalStandard.DIN_5480, InternationalStandard.DIN_5482
                If Deviation = enmTolerance_Position.No_Class Then Return False
                T = dblDINT * dblToPart
                ' For DIN, T is the total tolerance and λ is the effective share T − TE, with the
                ' upper deviation A_s as es.
                lambda = (dblDINT - dblDINTE) * dblToPart
                es = dblDINAs * dblToPart
            Case InternationalStandard.SAE
                If Tolerance_Class = enumTolerance_Class.No_Class Then Return False
                ' SAE J499: width tolerance 0.002 in, 0.003 in for 16 splines and from 2 in nominal
                If intNumberOfTeeth = 16 Or dblDiameterNominalSAE >= 2 Then T = 0.003 Else T = 0.002
                lambda = 0
                es = 0
            Case Else
                Return False
        End Select
        Return True
    End Function

#End Region

#Region "Tooth thickness"

    <Browsable(False)>
    Public Property dblMaxEffectiveToothThickness() As Double
        Get
            Dim es As Double, T As Double, lambda As Double
            ' The upper effective limit is the basic thickness plus es; es is ≤ 0 for d to h,
            ' while DIN's k adds T to its lower deviation. SAE has no effective limits, so the
            ' value is set to 0 and the display shows "n/a".
            If GetToleranceSet(es, T, lambda) Then
                If Standard = InternationalStandard.SAE Then
                    m_dblMaxEffectiveToothThickness = 0
                Else
                    m_dblMaxEffectiveToothThickness = dblBasicToothThickness + es
                End If
            End If
            Return m_dblMaxEffectiveToothThickness
        End Get
        Set(ByVal value As Double)
            ' This setter has no lock or class check of its own. The string properties gate input
            ' through TypedValue. A value stored while a class is set is overwritten on the next
            ' read.
            m_dblMaxEffectiveToothThickness = value
            Recalculate = True
        End Set
    End Property

    <Browsable(False)>
    Public Property dblMaxActualToothThickness() As Double
        Get
            Dim es As Double, T As Double, lambda As Double
            If GetToleranceSet(es, T, lambda) Then
                If Standard = InternationalStandard.SAE Then
                    m_dblMaxActualToothThickness = dblBasicToothThickness
                Else
                    ' The largest actual tooth is the effective maximum minus λ, which leaves room
                    ' for the index, profile and lead variations. With basic 3.3725, es −0.0095
                    ' and λ 0.015, the result is 3.3480.
                    m_dblMaxActualToothThickness = dblBasicToothThickness + es - lambda
                End If
            End If
            Return m_dblMaxActualToothThickness
        End Get
        Set(ByVal value As Double)
            m_dblMaxActualToothThickness = value
            Recalculate = True
        End Set
    End Property

    <Browsable(False)>
    Public Property dblMinActualToothThickness() As Double
        Get
            Dim es As Double, T As Double, lambda As Double
            If GetToleranceSet(es, T, lambda) Then
                If Standard = InternationalStandard.SAE Then
                    m_dblMinActualToothThickness = dblBasicToothThickness - T
                Else
                    ' The smallest actual tooth lies the full tolerance T below basic + es. With T
                    ' = 0.040 in the same example, it is 3.3230.
                    m_dblMinActualToothThickness = dblBasicToothThickness + es - T
                End If
            End If
            Return m_dblMinActualToothThickness
        End Get
        Set(ByVal value As Double)
            m_dblMinActualToothThickness = value
            Recalculate = True
        End Set
    End Property

    <Browsable(False)>
    Public Property dblMinEffectiveToothThickness() As Double
        Get
            Dim es As Double, T As Double, lambda As Double
            If GetToleranceSet(es, T, lambda) Then
                If Standard = InternationalStandard.SAE Then
                    m_dblMinEffectiveToothThickness = 0
                Else
                    ' The effective minimum is the actual minimum plus λ: 3.3230 + 0.015 = 3.3380
                    ' in the example. The four limits then order as min actual < min effective and
                    ' max actual < max effective.
                    m_dblMinEffectiveToothThickness = dblBasicToothThickness + es - T + lambda
                End If
            End If
            Return m_dblMinEffectiveToothThickness
        End Get
        Set(ByVal value As Double)
            m_dblMinEffectiveToothThickness = value
            Recalculate = True
        End Set
    End Property

    ''' <summary>
    ''' Tooth thickness the model is built with: for the spline the option's choice between the actual
    ''' limits, for a ring gage the gage's space width.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThickness() As Double
        Get
            ' Any gage mode other than DalnoNex builds from the gage space width. The option names
            ' refer to the internal space width, so they map inversely here. Maximum space gives
            ' the minimum tooth, minimum space gives the maximum tooth, and anything else gives
            ' the midpoint; for example, (3.3230 + 3.3480)/2 = 3.3355.
            If Spline_Gages_EXT <> CADCreatingGoNoGo.DalnoNex Then Return dblGageSpaceWidth
            Select Case CInt(Default1.objOptions.Component_Creation_Internal_Space_Width)
                Case CInt(Options.MMCint.Use_Maximum_Actual_Space_Width)
                    Return dblMinActualToothThickness
                Case CInt(Options.MMCint.Use_Minimum_Actual_Space_Width)
                    Return dblMaxActualToothThickness
                Case Else
                    Return (dblMinActualToothThickness + dblMaxActualToothThickness) / 2
            End Select
        End Get
    End Property

    <Category("g Tooth Form"), PropertyOrder(445), Description("Defines the Maximum Actual Tooth Thickness.  This is normally read only unless 'No Class' is specified.")>
    Public Property Tooth_Thickness_Actual_Maximum() As String
        Get
            Return Format(dblMaxActualToothThickness, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' The limit is assigned only when TypedValue accepts and parses the text. Otherwise
            ' the stored limit stays unchanged.
            If TypedValue(value, dbl) Then dblMaxActualToothThickness = dbl
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(446), Description("Defines the Minimum Actual Tooth Thickness.  This is normally read only unless 'No Class' is specified.")>
    Public Property Tooth_Thickness_Actual_Minimum() As String
        Get
            Return Format(dblMinActualToothThickness, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            If TypedValue(value, dbl) Then dblMinActualToothThickness = dbl
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(447), Description("Defines the Maximum Effective Tooth Thickness.  This is normally read only unless 'No Class' is specified.")>
    Public Property Tooth_Thickness_Effective_Maximum() As String
        Get
            ' SAE effective limits are forced to 0 by their getters, so "n/a" is shown instead of
            ' a zero length.
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblMaxEffectiveToothThickness, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            If TypedValue(value, dbl) Then dblMaxEffectiveToothThickness = dbl
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(448), Description("Defines the Minimum Effective Tooth Thickness.  This is normally read only unless 'No Class' is specified.")>
    Public Property Tooth_Thickness_Effective_Minimum() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblMinEffectiveToothThickness, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            If TypedValue(value, dbl) Then dblMinEffectiveToothThickness = dbl
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(449), Description("Defines the Basic Tooth Thickness.  This value is read only.")>
    Public ReadOnly Property Tooth_Thickness_Basic() As String
        Get
            Return Format(dblBasicToothThickness, strDecimals & LengthUnits)
        End Get
    End Property

    ''' <summary>
    ''' Parses a typed length for a value that is read only unless the class (tolerance position for
    ''' DIN) is No_Class; otherwise tells the user so.
    ''' </summary>
    Private Function TypedValue(ByVal value As String, ByRef dblValue As Double) As Boolean
        ' A locked spline rejects input without any message. An unlocked spline with a class or
        ' position set shows a message; the DIN standards name the tolerance position and the
        ' others name the tolerance class.
        If blnLocked Then Return False
        If Not IsNoClass() Then
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
            Else
                MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
            End If
            Return False
        End If
        Dim blnOK As Boolean
        ' dblValue may be written by the parser even when blnOK is False, but the callers assign
        ' it only on a True return.
        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnOK)
        Return blnOK
    End Function

#End Region

End Class
