' Derives an internal spline's tooth geometry from the selected standard, tooth count, diametral
' pitch or module, pressure angle and fit. Pin diameter, form diameter and the dedendum and
' clearance coefficients come from standard-specific tables or formulas. Pitch diameter feeds base
' diameter, addendum, dedendum and the span measurement, so changing teeth, pitch or angle moves
' all of them. Several getters write their result back into the backing field, so reading a
' property can change stored state. Lengths worked in inches are multiplied by Inch, and
' millimetre results are divided by 25.4 before that scaling. Browsable(False) keeps every
' property here out of property grids.
Imports System.ComponentModel

Partial Public Class SplineInternal
    Inherits SplineInherit

    <Browsable(False)>
    Public Overloads ReadOnly Property dblPinDiameter As Double
        Get
            ' A stored pin diameter is used only when auto-pin is off and the stored value is
            ' non-zero, because Nothing compares as 0 for a Double.
            If blnUseAutoPin = True Or m_dblPinDiameter = Nothing Then
                ' For the inch standard the pin is 1.728 divided by diametral pitch; for example,
                ' pitch 10 gives 0.1728 inch before Inch scaling.
                If Standard = InternationalStandard.ANSI_B92_1M_R2014 Then
                    Return (1.728 / dblDiametralPitch) * Inch
                ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                    Dim pinDia As Double = 0.0
                    Dim PresAng As Double = dblPressureAngle
                    ' The small tolerances on 30, 37.5 and 45 keep exact standard angles in their
                    ' own band despite floating-point noise. An angle above 45.0001 leaves pinDia
                    ' at 0.
                    If PresAng <= 30.0001 Then
                        pinDia = GetDRI_30DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                    ElseIf PresAng <= 37.5001 Then
                        pinDia = GetDRI_375DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                    ElseIf PresAng <= 45.0001 Then
                        pinDia = GetDRI_45DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                    End If
                    Return pinDia
                ElseIf Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                    ' The DIN table is chosen first by module band and then, in some bands, by
                    ' tooth count or reference diameter. For example, module 0.8 with 6 teeth
                    ' gives 1.4, and module 1 with 23 teeth gives 1.5.
                    Select Case dblModule
                        Case Is <= 0.5
                            Return 1
                        Case Is <= 0.6
                            Return 1
                        Case Is <= 0.75
                            Select Case intNumberOfTeeth
                                Case 6, 10, 14, 22, 26
                                    Return 1.5
                                Case Else
                                    Return 1.25
                            End Select
                        Case Is <= 0.8
                            Select Case intNumberOfTeeth
                                Case 6, 10
                                    Return 1.4
                                Case Else
                                    Return 1.5
                            End Select
                        Case Is <= 1
                            Select Case intNumberOfTeeth
                                Case 11, 13
                                    Return 2
                                Case 23, 27
                                    Return 1.5
                                Case Else
                                    Return 1.75
                            End Select
                        Case Is <= 1.25
                            Return 2.25
                        Case Is <= 1.5
                            Return 2.75
                        Case Is <= 1.75
                            ' In this module band, teeth count matters only at reference diameters
                            ' 110 and 120, where 60 or 66 teeth respectively raise the pin from
                            ' 3.25 to 3.5.
                            Select Case dblDINReferenceDiameter
                                Case 13, 16, 18, 20, 23, 25, 30, 32, 37, 39, 58
                                    Return 3
                                Case 110
                                    If intNumberOfTeeth = 60 Then
                                        Return 3.5
                                    End If
                                    Return 3.25

                                Case 120
                                    If intNumberOfTeeth = 66 Then
                                        Return 3.5
                                    End If
                                    Return 3.25

                                Case Else

                                    Return 3.25

                            End Select
                        Case Is <= 2
                            Return 3.5
                        Case Is <= 2.5
                            If dblDINReferenceDiameter = 28 Then
                                Return 4.25
                            Else
                                Return 4.5
                            End If
                        Case Is <= 3
                            Select Case intNumberOfTeeth
                                Case 6, 7
                                    Return 5
                                Case Is >= 160
                                    Return 5.5
                                Case Else
                                    Return 5.25
                            End Select
                        Case Is <= 4
                            Return 7.0
                        Case Is <= 5
                            Return 9
                        Case Is <= 6
                            Select Case intNumberOfTeeth
                                Case 7
                                    If dblDINReferenceDiameter = 50 Then
                                        Return 10.0
                                    Else
                                        Return 10.5
                                    End If
                                Case 8
                                    If dblDINReferenceDiameter = 55 Then
                                        Return 10
                                    Else
                                        Return 10.5
                                    End If
                                Case Is >= 320
                                    Return 11
                                Case Else
                                    Return 10.5
                            End Select
                        Case Is <= 8
                            If dblDINReferenceDiameter = 65 Then
                                Return 13
                            Else
                                Return 14
                            End If

                        Case Is <= 10
                            Return 18

                        ' A module above 10 has no table entry and yields 0.
                        Case Else
                            Return 0
                    End Select
                ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                    ' JIS uses the same angle bands as the ANSI module branch. An angle above
                    ' 45.0001 matches no case, so the getter ends without a Return and yields the
                    ' Double default of 0.
                    Select Case dblPressureAngle
                        Case Is <= 30.0001
                            Return GetDRI_30DegreeJIS(dblModule, intNumberOfTeeth) * Inch / 25.4
                        Case Is <= 37.5001
                            Return GetDRI_375DegreeJIS(dblModule, intNumberOfTeeth) * Inch / 25.4
                        Case Is <= 45.0001
                            Return GetDRI_45DegreeJIS(dblModule, intNumberOfTeeth) * Inch / 25.4
                    End Select
                Else
                    Return 0
                End If
            Else
                Return m_dblPinDiameter
            End If

        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMinorDiameter As Double
        Get
            ' Exposes the minimum minor diameter as the single minor diameter value.
            Return dblMinorDiameterMin
        End Get
    End Property

    <Browsable(False)>
    Public Overloads ReadOnly Property dblAddendumCoef As Double
        Get
            ' The coefficient is stored in m_dblAddendumCoef on every read. For SAE no branch
            ' runs, so the previously stored value is returned.
            If Standard = InternationalStandard.ANSI_B92_1M_R2014 Then
                m_dblAddendumCoef = 1.0 / 2.0
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                Dim PresAng As Double = dblPressureAngle
                ' The ANSI module coefficient drops with angle: 0.5 up to 30 degrees, 0.45 up to
                ' 37.5, and 0.4 above.
                If PresAng <= 30.0 Then
                    m_dblAddendumCoef = 1.0 / 2.0
                ElseIf PresAng <= 37.5 Then
                    m_dblAddendumCoef = 0.45
                Else 'PresAng = 45.0
                    m_dblAddendumCoef = 0.4
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                m_dblAddendumCoef = 0.45
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                m_dblAddendumCoef = 0

            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                Select Case dblPressureAngle
                    Case Is <= 30.0
                        ' All three JIS fits at 30 degrees give 0.5. Any other fit value leaves
                        ' the previous field value in place.
                        Select Case intFit
                            Case FitType.Flat_Root_Side_Fit
                                m_dblAddendumCoef = 1 / 2
                            Case FitType.Major_Diameter_Fit
                                m_dblAddendumCoef = 1 / 2
                            Case FitType.Standard_Root_Side_Fit
                                m_dblAddendumCoef = 1 / 2
                        End Select
                    Case Is <= 37.5
                        m_dblAddendumCoef = 0.45
                    Case Else '4 / 10 m
                        m_dblAddendumCoef = 0.4
                End Select
            End If
            Return m_dblAddendumCoef
        End Get
    End Property

    <Browsable(False)>
    Public Overloads ReadOnly Property myDB() As Double()
        Get
            ' An existing array shorter than 10 entries forces a rebuild; a Nothing array skips
            ' this check and depends on the Recalculate flag alone.
            If (m_dblDB IsNot Nothing AndAlso m_dblDB.Length < 10) Then
                Recalculate = True
            End If
            ' Outside model creation the tooth array is rebuilt only when flagged. During model
            ' creation it is rebuilt on every read, and the last CreateToothArray argument is
            ' False instead of True.
            If Not frmDalnoNex.blnCreatingModel Then
                If Recalculate Then
                    If Standard = InternationalStandard.SAE Then
                        CreateToothArraySAE(Me, m_dblDB)
                    Else
                        CreateToothArray(Me, m_dblDB, False, 0.0F, 0.0, False, False, True)
                    End If
                End If
            Else
                If Standard = InternationalStandard.SAE Then
                    CreateToothArraySAE(Me, m_dblDB)
                Else
                    CreateToothArray(Me, m_dblDB, False, 0.0F, 0.0, False, False, False)
                End If

            End If
            ' The flag is cleared after each read, so the next read reuses the array unless
            ' something sets Recalculate again.
            Recalculate = False
            Return m_dblDB
        End Get
    End Property

    <Browsable(False)>
    Public Overloads Property intNumberOfTeeth() As Integer
        Get
            ' The getter coerces the stored count to the standard's allowed set and writes it
            ' back. Under SAE, any count other than 4, 6, 10 or 16 becomes 10; under DIN 5482, a
            ' count outside 8 to 44, or equal to 11, becomes 16. Switching standard can therefore
            ' change the tooth count on the next read.
            If Standard = InternationalStandard.SAE Then
                If m_intNumberOfTeeth <> 4 And _
                    m_intNumberOfTeeth <> 6 And _
                    m_intNumberOfTeeth <> 10 And _
                    m_intNumberOfTeeth <> 16 Then
                    m_intNumberOfTeeth = 10
                End If
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                If m_intNumberOfTeeth < 8 Or m_intNumberOfTeeth > 44 Or m_intNumberOfTeeth = 11 Then
                    m_intNumberOfTeeth = 16
                End If
            End If
            Return m_intNumberOfTeeth
        End Get
        Set(value As Integer)
            ' Out-of-range values are ignored silently, leaving the old count. DIN 5482 accepts 8
            ' to 44 except 11, and every other standard accepts 1 to 999.
            If Standard = InternationalStandard.DIN_5482 Then
                If value >= 8 And value <= 44 And value <> 11 Then
                    m_intNumberOfTeeth = value
                End If
            ElseIf value < 1000 And value > 0 Then
                m_intNumberOfTeeth = value
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property intNumberOfTeethGoNoGoSector As Integer
        Get
            ' Maps tooth count to a sector count in fixed bands. For example, 30 teeth gives 2, 31
            ' gives 3, and 87 or more gives 7.
            Select Case intNumberOfTeeth
                Case Is < 6
                    Return 1
                Case Is < 31
                    Return 2
                Case Is < 45
                    Return 3
                Case Is < 59
                    Return 4
                Case Is < 73
                    Return 5
                Case Is < 87
                    Return 6
                Case Else
                    Return 7
            End Select
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property intTeethToPattern As Integer

        Get
            ' First_10 caps the count at 10, so 24 teeth gives 10 and 7 teeth gives 7. An unlisted
            ' option returns Nothing, which is 0 for an Integer.
            Select Case Teeth_To_Pattern

                Case TeethToPattern.First_10

                    If intNumberOfTeeth < 10 Then
                        Return intNumberOfTeeth
                    Else
                        Return 10
                    End If
                Case TeethToPattern.All
                    Return intNumberOfTeeth
                Case TeethToPattern.None
                    Return 0
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    <Browsable(False)>
    Public Overloads Property dblPitchDiameter As Double
        Get
            ' Pitch diameter is teeth divided by diametral pitch, scaled by Inch; for example, 20
            ' teeth at pitch 10 gives 2 inches.
            Return (intNumberOfTeeth / dblDiametralPitch * Inch)
        End Get
        Set(value As Double)
            ' Setting pitch diameter keeps the tooth count and solves for diametral pitch instead.
            ' Every property derived from pitch or module follows that change.
            dblDiametralPitch = intNumberOfTeeth / value * Inch
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property dblPressureAngle() As Double
        Get
            ' DIN 5482 fixes the angle at 30 degrees and overwrites the stored value on each read.
            If Standard = InternationalStandard.DIN_5482 Then
                m_dblPressureAngle = 30
            End If
            Return m_dblPressureAngle
        End Get
        Set(value As Double)
            ' Only angles strictly between 12 and 50 degrees are stored; anything else is ignored
            ' without error.
            If value > 12 And value < 50 Then
                m_dblPressureAngle = value
            End If

        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property dblBaseDiameter As Double
        Get
            ' Base diameter is pitch diameter times the cosine of the pressure angle; for example,
            ' a 2-inch pitch diameter at 30 degrees gives about 1.732.
            Return dblPitchDiameter * Math.Cos(dblPressureAngle * (Math.PI / 180))
        End Get
        Set(value As Double)
            ' Setting base diameter divides by the cosine to get a pitch diameter. That pitch
            ' diameter then passes through its setter, so diametral pitch is what actually
            ' changes.
            dblPitchDiameter = (value / Math.Cos(dblPressureAngle * (Math.PI / 180)))
        End Set
    End Property

    ''' <summary>
    ''' Computes a tolerance unit from diameter d, used only for ANSI module and JIS. At or below
    ''' 500 it is 0.45 times the cube root of d plus 0.001 d; for example, d = 64 gives 1.8 + 0.064
    ''' = 1.864. Above 500 it is 0.004 d + 2.1, and every other standard gets 0.
    ''' </summary>
    Protected Function GetTolerancebyPDModule(ByVal d As Double) As Double
        If Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
            If d <= 500 Then
                Return ((0.45 * d ^ (1 / 3)) + (0.001 * d))
            End If
            Return ((0.004 * d) + 2.1)
        ElseIf Standard = InternationalStandard.JIS_B_1603 Then
            If d <= 500.0 Then
                Return ((0.45 * d ^ (1 / 3)) + (0.001 * d))
            Else
                Return ((0.004 * d) + 2.1)
            End If
        Else
            Return 0
        End If
    End Function

    <Browsable(False)>
    Public Overloads Property dblAddendum As Double
        Get
            ' The addendum is recomputed and cached only when a tolerance class or deviation is
            ' set. With No_Class the getter returns the last computed or assigned value.
            If Standard = InternationalStandard.ANSI_B92_1M_R2014 Then
                If Not Tolerance_Class = enumTolerance_Class.No_Class Then
                    ' The inch addendum is (a / P)(1 + x) scaled by Inch, where x is the addendum
                    ' modification coefficient. For example, a = 0.5, P = 10 and x = 0 give 0.05
                    ' inch.
                    m_dblAddendum = (((dblAddendumCoef / dblDiametralPitch) + ((dblAddendumCoef * dblAddModCoef) / dblDiametralPitch)) * Inch)
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Not Tolerance_Class = enumTolerance_Class.No_Class Then
                    m_dblAddendum = ((dblModule * dblAddendumCoef) + (1.0 * dblAddModCoef * dblModule))
                    m_dblAddendum = m_dblAddendum * Inch / 25.4
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                If Not Deviation = enmTolerance_Position.No_Class Then
                    ' DIN 5480 adds the addendum modification as a length directly instead of
                    ' multiplying a coefficient by the module.
                    m_dblAddendum = ((dblModule * dblAddendumCoef) + dblAddendumModification)
                End If
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' DIN 5482 always derives the addendum from half the gap between pitch diameter
                ' and minimum minor diameter, whatever the tolerance setting.
                m_dblAddendum = (dblPitchDiameter - dblMinorDiameterMin) / 2
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Not Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    m_dblAddendum = ((dblModule * dblAddendumCoef) + (1.0 * dblAddModCoef * dblModule)) * (Inch / 25.4)
                End If
            ElseIf Standard = InternationalStandard.SAE Then
                ' SAE with a class returns 0 without touching the cached field.
                If Not Tolerance_Class = enumTolerance_Class.No_Class Then
                    Return 0
                End If
            End If
            Return m_dblAddendum
        End Get
        Set(value As Double)
            m_dblAddendum = value
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property dblChordalMeasurement As Double
        Get
            ' The span measurement is always recomputed from the current geometry and gauge tooth
            ' count, so the value passed to the setter is not what this getter returns.
            Return GetSpanMeasurements(dblPitchDiameter, dblMajorDiameterMax, dblAddendum, dblBaseDiameter, dblPressureAngle, dblNormalPitch, intNumberOfTeeth, 0.0, dblToothThickness, dblFaceWidth, intNumberOfTeethtoGageOver, False)
        End Get
        Set(value As Double)
            m_dblChordalMeasurement = value
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property intNumberOfTeethtoGageOver() As Integer
        Get
            ' The automatic span tooth count applies when auto mode is on or no count is stored,
            ' because a zero count equals Nothing.
            If blnUseAutoChordal = True Or m_intNumberOfTeethtoGageOver = Nothing Then
                If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                    ' The DIN lookup receives the reference diameter through CInt, which rounds to
                    ' the nearest integer, with halves going to the even number.
                    Return GetSpanNumberOfTeethDIN5480(dblModule, CInt(dblDINReferenceDiameter), intNumberOfTeeth)
                Else
                    Return GetSpanNumberOfTeeth(dblPressureAngle, intNumberOfTeeth)
                End If
            Else
                Return m_intNumberOfTeethtoGageOver
            End If

        End Get
        Set(value As Integer)
            m_intNumberOfTeethtoGageOver = value
            ' Assigning a count switches off automatic selection, so the assigned count is
            ' returned from then on.
            blnUseAutoChordal = False
        End Set
    End Property


    <Browsable(False)>
    Public Overloads Property dblDedendum As Double
        Get
            ' The dedendum uses the same caching as dblAddendum: it is recomputed only when a
            ' class or deviation is set, otherwise the stored value is returned.
            If Standard = InternationalStandard.ANSI_B92_1M_R2014 Then
                If Not Tolerance_Class = enumTolerance_Class.No_Class Then
                    ' The inch dedendum subtracts the same a times x over P that dblAddendum adds,
                    ' so the total tooth depth stays at (b + a) / P whatever the modification.
                    m_dblDedendum = ((dblDedendumCoef / dblDiametralPitch) - ((dblAddendumCoef * dblAddModCoef) / dblDiametralPitch)) * Inch
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                If Not Tolerance_Class = enumTolerance_Class.No_Class Then
                    m_dblDedendum = ((dblDedendumCoef * dblModule) - (1.0 * dblAddModCoef * dblModule))
                    m_dblDedendum = m_dblDedendum * Inch / 25.4
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                If Not Deviation = enmTolerance_Position.No_Class Then
                    m_dblDedendum = ((dblDedendumCoef * dblModule) - (dblAddModCoef * dblModule))
                End If
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' DIN 5482 takes half the gap between minimum major diameter and pitch diameter,
                ' mirroring its addendum rule.
                m_dblDedendum = (dblMajorDiameterMin - dblPitchDiameter) / 2
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                If Not Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                    m_dblDedendum = ((dblDedendumCoef * dblModule) - (1.0 * dblAddModCoef * dblModule)) * (Inch / 25.4)
                End If
            ElseIf Standard = InternationalStandard.SAE Then
                If Not Tolerance_Class = enumTolerance_Class.No_Class Then
                    Return 0
                End If
            End If
            Return m_dblDedendum
        End Get
        Set(value As Double)
            m_dblDedendum = value
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property dblDedendumCoef As Double
        Get
            ' The coefficient is chosen by pressure-angle band and, at 30 degrees, by fit. A fit
            ' not listed in a band reaches no Return, so the getter yields 0.
            If Standard = InternationalStandard.ANSI_B92_1M_R2014 Then
                Select Case dblPressureAngle
                    Case Is <= 30.01
                        Select Case intFit
                            Case FitType.Flat_Root_Side_Fit
                                Return 0.9
                            Case FitType.Major_Diameter_Fit
                                Return 0.5
                            Case FitType.Standard_Root_Side_Fit
                                Return 0.675
                        End Select
                    Case Is <= 37.51
                        Return 0.8
                    Case Else
                        Return 0.7
                End Select
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                Dim dbl As Double = dblPressureAngle
                Select Case dbl
                    Case Is <= 30.01
                        Select Case intFit
                            Case FitType.Flat_Root_Side_Fit
                                Return 0.9
                            Case FitType.Major_Diameter_Fit, FitType.Standard_Root_Side_Fit
                                Return 0.75
                        End Select
                    Case Is <= 37.51
                        Return 0.7
                    Case Else
                        Return 0.6
                End Select
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                'Clearance is not specified in DIN 5480 and it is based on
                'manufacturing processes.
                Select Case m_strManufacturingMethod
                    ' DIN 5480 picks the coefficient from the manufacturing method instead of the
                    ' angle. An unlisted method yields 0.
                    Case ManufacturingMethod.Broaching
                        Return 0.55
                    Case ManufacturingMethod.Hobbing
                        Return 0.6
                    Case ManufacturingMethod.Shaping
                        Return 0.65
                End Select
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                Return 0
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                Dim dbl As Double = dblPressureAngle
                Select Case dbl
                    ' JIS compares against exactly 30.00, unlike the 30.01 threshold the ANSI
                    ' branches use.
                    Case Is <= 30.00
                        Select Case intFit
                            Case FitType.Flat_Root_Side_Fit
                                Return 0.9
                            Case FitType.Major_Diameter_Fit
                                Return 0.75
                            Case FitType.Standard_Root_Side_Fit
                                Return 0.75
                        End Select
                    Case Is <= 37.501
                        Return 0.7
                    Case Else
                        Return 0.6
                End Select
            End If
        End Get
        Set(value As Double)
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblClearanceCoef As Double
        Get
            ' Clearance is the dedendum coefficient minus the addendum coefficient; for example,
            ' ANSI module at 30 degrees with a flat root gives 0.9 - 0.5 = 0.4.
            Return (dblDedendumCoef - dblAddendumCoef)
        End Get
    End Property

    <Browsable(False)>
    Public Overloads Overrides ReadOnly Property dblFormDiameter As Double
        Get
            Dim dblFormDia As Double
            If Standard = InternationalStandard.ANSI_B92_1M_R2014 Then
                Select Case dblPressureAngle
                    Case Is <= 30.01
                        Select Case intFit
                            Case FitType.Flat_Root_Side_Fit
                                ' This value is in inches. Rounding below applies only when
                                ' the angle is exactly 30, 37.5 or 45. For
                                ' example, 20 teeth at pitch 10 with no clearance gives 21 / 10 =
                                ' 2.1.
                                dblFormDia = ((intNumberOfTeeth + 1) / dblDiametralPitch + ((dblFormClearance / Inch) * 2))
                            Case FitType.Major_Diameter_Fit
                                ' The major-diameter fit uses N + 0.8 over the pitch, minus 0.004
                                ' inch, instead of the N + 1 used by the other inch cases.
                                dblFormDia = (((intNumberOfTeeth + 0.8) / dblDiametralPitch) - 0.004 + ((dblFormClearance / Inch) * 2))
                            Case FitType.Standard_Root_Side_Fit
                                dblFormDia = ((intNumberOfTeeth + 1) / dblDiametralPitch + ((dblFormClearance / Inch) * 2))
                        End Select
                    Case Is <= 37.51
                        dblFormDia = ((intNumberOfTeeth + 1) / dblDiametralPitch + ((dblFormClearance / Inch) * 2))
                    Case Else
                        dblFormDia = ((intNumberOfTeeth + 1) / dblDiametralPitch + ((dblFormClearance / Inch) * 2))
                End Select
                ' At the three standard angles, 0.000499 is added before rounding to four
                ' decimals, or 0.0000499 for pitches finer than 48. For example, 2.1 becomes
                ' 2.100499, which rounds to 2.1005.
                If dblPressureAngle = 30 Or dblPressureAngle = 37.5 Or dblPressureAngle = 45 Then
                    If dblDiametralPitch > 48 Then
                        dblFormDia += 0.0000499
                        dblFormDia = Math.Round(dblFormDia, 4)
                    Else
                        dblFormDia += 0.000499
                        dblFormDia = Math.Round(dblFormDia, 4)
                    End If
                    ' In metric units the scaled value gets 0.00499 added before rounding to two
                    ' decimals, which pushes most values up to the next hundredth.
                    If Units = ciUnits.Metric Then
                        dblFormDia = dblFormDia * Inch + 0.00499
                        dblFormDia = Math.Round(dblFormDia, 2)
                    Else
                        dblFormDia *= Inch
                    End If
                Else
                    dblFormDia *= Inch
                End If
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                Dim dbl As Double = dblPressureAngle
                ' The ANSI module form diameter is m(N + k) plus twice the form clearance, with k
                ' = 1, 0.9 or 0.8 by angle band. For example, m = 2, N = 20 and zero clearance
                ' give 42 mm before unit conversion.
                Select Case dbl
                    Case Is <= 30
                        dblFormDia = (dblModule * (intNumberOfTeeth + 1)) + 2 * dblFormClearance
                    Case Is <= 37.5
                        dblFormDia = (dblModule * (intNumberOfTeeth + 0.9)) + 2 * dblFormClearance
                    Case Else
                        dblFormDia = (dblModule * (intNumberOfTeeth + 0.8)) + 2 * dblFormClearance
                End Select
                dblFormDia = dblFormDia * Inch / 25.4
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' The DIN 5480 form diameter is built from module, tooth count, addendum
                ' modification and the cFmin table, and it is returned without the 25.4
                ' conversion. For SAE no branch runs, so the result is 0.
                dblFormDia = (dblModule * intNumberOfTeeth) - (2 * dblAddendumModification) + (0.9 * dblModule) + 2 * dblDIN_cFmin
            ElseIf Standard = InternationalStandard.JIS_B_1603 Or Standard = InternationalStandard.DIN_5482 Then
                Dim dbl As Double = dblPressureAngle
                Select Case dbl
                    Case Is <= 30.01
                        dblFormDia = (dblModule * (intNumberOfTeeth + 1)) + 2 * dblFormClearance
                    Case Is <= 37.51
                        dblFormDia = (dblModule * (intNumberOfTeeth + 0.9)) + 2 * dblFormClearance
                    Case Else
                        dblFormDia = (dblModule * (intNumberOfTeeth + 0.8)) + 2 * dblFormClearance
                End Select
                dblFormDia = dblFormDia * Inch / 25.4
            End If
            Return dblFormDia
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblANSIB92_1TolDiametersGoNoGo As Double
        Get
            ' The go/no-go tolerance applies only to ANSI inch. A flat-root major-diameter fit
            ' scales it by maximum major diameter in inches: up to 1.5 gives 0.0001, up to 6 gives
            ' 0.0002, and above that 0.0003. All other fits get 0.0005.
            If Standard = InternationalStandard.ANSI_B92_1M_R2014 Then
                If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                    Select Case dblMajorDiameterMax / Inch
                        Case Is <= 1.5
                            Return 0.0001
                        Case Is <= 6
                            Return 0.0002
                        Case Else
                            Return 0.0003
                    End Select
                Else
                    Return 0.0005
                End If
            Else
                Return 0.0
            End If
        End Get
    End Property

    <Browsable(False)>
    Protected ReadOnly Property dblDIN_cFmin As Double
        Get
            ' Minimum form clearance is looked up by module band (up to 1.5, up to 4, above 4) and
            ' then by reference diameter. Combinations without a listed value return 0; for
            ' example, module 3 with reference diameter 10 gives 0, and module 2 with reference
            ' diameter 40 gives 0.035.
            Select Case dblModule
                Case Is <= 1.5
                    Select Case dblDINReferenceDiameter
                        Case Is <= 12
                            Return 0.025
                        Case Is <= 25
                            Return 0.028
                        Case Is <= 50
                            Return 0.03
                        Case Is <= 100
                            Return 0.035
                        Case Is <= 200
                            Return 0.04
                        Case Else
                            Return 0
                    End Select
                Case Is <= 4
                    Select Case dblDINReferenceDiameter
                        Case Is <= 12
                            Return 0
                        Case Is <= 25
                            Return 0.03
                        Case Is <= 50
                            Return 0.035
                        Case Is <= 100
                            Return 0.04
                        Case Is <= 200
                            Return 0.045
                        Case Is <= 400
                            Return 0.05
                        Case Else
                            Return 0
                    End Select
                ' Only modules above 4 have a value beyond a reference diameter of 400, namely
                ' 0.065.
                Case Else
                    Select Case dblDINReferenceDiameter
                        Case Is <= 12
                            Return 0
                        Case Is <= 25
                            Return 0
                        Case Is <= 50
                            Return 0.04
                        Case Is <= 100
                            Return 0.045
                        Case Is <= 200
                            Return 0.05
                        Case Is <= 400
                            Return 0.055
                        Case Else
                            Return 0.065
                    End Select
            End Select
        End Get
    End Property

End Class
