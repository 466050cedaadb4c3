' Computes the minor and major diameter limits of an internal spline for whichever standard the
' Standard property selects, plus the gage diameters, go/no-go tolerances and unit labels derived
' from them. Most getters branch first on the standard, then on pressure angle, fit or tooth
' count, write the result into a backing field and return that field, so when the relevant
' tolerance class is No_Class the last stored or assigned value comes back unchanged. For most
' standards a maximum diameter is built as the matching minimum plus a tolerance, so reading a
' maximum also runs the minimum getter; the SAE branches instead derive every limit from the major
' diameter maximum. Inch-based formulas are multiplied by Inch and millimetre-based ones by Inch /
' 25.4 so all results share one length unit. The setters on the two maximum diameters also rewrite
' the addendum or dedendum to keep them consistent with the pitch diameter.
Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid
Imports DalleRia.Supports


Partial Public Class SplineInternal
    Inherits SplineInherit

#Region " Diameters "
    ''' <summary>
    ''' Minimum minor diameter.
    ''' </summary>
    <Browsable(False)>
    Public Overloads Property dblMinorDiameterMin() As Double
        Get
            ' The result is recomputed on every read and overwrites m_dblMinorDiameterMin, except
            ' in the DIN 5482 and SAE branches, which return directly without storing anything.
            Select Case Standard
                Case InternationalStandard.ANSI_B92_1_1996
                    ' With No_Class nothing is recalculated, and the previously stored or assigned
                    ' value is returned at the end.
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        Dim MinorDia As Double
                        Select Case dblPressureAngle
                            ' Pressure angle bands are open-ended upward with 0.01 degree of
                            ' slack, so 30 falls in the first band, 37.5 in the second and
                            ' anything above 37.51 in the last.
                            Case Is <= 30.01
                                ' When CheckForModifiedDiDFE returns True for this pressure angle,
                                ' pitch and tooth count, the minimum comes from a square-root
                                ' geometric formula plus form clearance instead of the simple
                                ' tooth-count offset.
                                If CheckForModifiedDiDFE(dblPressureAngle, dblDiametralPitch, intNumberOfTeeth) Then
                                    If intFit = 1 Or intFit = 2 Then
                                        ' Fits 1 and 2 subtract a pitch-dependent term (0.016 ×
                                        ' pitch + 4.5) inside the square root, while fit 0 and any
                                        ' other value use a fixed 5.359.
                                        MinorDia = Sqrt(3 * intNumberOfTeeth ^ 2 + (intNumberOfTeeth - 0.016 * dblDiametralPitch - 4.5) ^ 2) / (2 * dblDiametralPitch)
                                    Else
                                        MinorDia = Sqrt(3 * intNumberOfTeeth ^ 2 + (intNumberOfTeeth - 5.359) ^ 2) / (2 * dblDiametralPitch)
                                    End If
                                    ' dblFormClearance is divided by Inch so it can be added twice
                                    ' to the inch-valued MinorDia, and 0.000499 inch is added
                                    ' before the sum is scaled back by Inch; twice the addendum
                                    ' modification comes off the diameter.
                                    m_dblMinorDiameterMin = (MinorDia + dblFormClearance / Inch * 2 + 0.000499) * Inch - dblAddendumModification * 2
                                Else
                                    ' Example: 20 teeth at diametral pitch 10 gives (20 − 1) / 10
                                    ' = 1.9 inch, scaled by Inch, minus twice the addendum
                                    ' modification.
                                    m_dblMinorDiameterMin = (intNumberOfTeeth - 1.0) / dblDiametralPitch * Inch - dblAddendumModification * 2
                                End If
                            Case Is <= 37.51
                                If CheckForModifiedDiDFE(dblPressureAngle, dblDiametralPitch, intNumberOfTeeth) Then
                                    MinorDia = Sqrt(3 * intNumberOfTeeth ^ 2 + (intNumberOfTeeth - 0.016 * dblDiametralPitch - 4.5) ^ 2) / (2 * dblDiametralPitch)
                                    ' Same construction as the 30 degree band but without the
                                    ' extra 0.000499 inch allowance.
                                    m_dblMinorDiameterMin = (MinorDia + dblFormClearance / Inch * 2) * Inch - dblAddendumModification * 2
                                Else
                                    m_dblMinorDiameterMin = (intNumberOfTeeth - 0.8) / dblDiametralPitch * Inch - dblAddendumModification * 2
                                End If
                            ' Above 37.51 degrees the offset shrinks to 0.6, e.g. (20 − 0.6) / 10
                            ' = 1.94 inch for 20 teeth at pitch 10.
                            Case Else
                                m_dblMinorDiameterMin = (intNumberOfTeeth - 0.6) / dblDiametralPitch * Inch - dblAddendumModification * 2
                        End Select
                    End If

                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' Squared radius found from the base radius and a radial offset built from
                        ' the pitch radius, dblHs and the pressure angle converted to radians; the
                        ' square root is doubled on the next line to give a diameter.
                        Dim Diameter As Double = (0.5 * dblBaseDiameter) ^ 2 +
                            (0.5 * dblPitchDiameter * Sin(dblPressureAngle * (Pi / 180)) - (dblHs + 0 / Tan(dblPressureAngle * (Pi / 180))) / Sin(dblPressureAngle * (Pi / 180))) ^ 2
                        Diameter = 2 * Sqrt(Diameter)
                        ' dblFormClearance is scaled by Inch / 25.4 here, so it is taken as
                        ' millimetres, while the addendum modification is subtracted unscaled.
                        m_dblMinorDiameterMin = Diameter + 2 * (dblFormClearance * Inch / 25.4) - 2 * dblAddendumModification
                    End If

                Case InternationalStandard.DIN_5480
                    If Deviation <> enmTolerance_Position.No_Class Then
                        ' Example: module 2, 20 teeth, addendum coefficient 0 gives 40 − 0 − 1.8 =
                        ' 38.2.
                        m_dblMinorDiameterMin = dblModule * intNumberOfTeeth - 2 * dblAddModCoef * dblModule - 0.9 * dblModule
                    End If

                Case InternationalStandard.DIN_5482
                    ' Fixed table by tooth count with no tolerance class check; 11 teeth and any
                    ' count outside 8 to 44 return 0.
                    Select Case intNumberOfTeeth

                        Case 8 : Return 12
                        Case 9 : Return 14
                        Case 10 : Return 15
                        Case 12 : Return 17
                        Case 13 : Return 19
                        Case 14 : Return 22
                        Case 15 : Return 25
                        Case 16 : Return 27
                        Case 17 : Return 28
                        Case 18 : Return 31
                        Case 19 : Return 34
                        Case 20 : Return 36
                        Case 21 : Return 38
                        Case 22 : Return 41
                        Case 23 : Return 44
                        Case 24 : Return 45
                        Case 25 : Return 47
                        Case 26 : Return 50
                        Case 27 : Return 53
                        Case 28 : Return 55
                        Case 29 : Return 57
                        Case 30 : Return 60
                        Case 31 : Return 62
                        Case 32 : Return 64
                        Case 33 : Return 66
                        Case 34 : Return 69
                        Case 35 : Return 72
                        Case 36 : Return 74
                        Case 37 : Return 76
                        Case 38 : Return 79
                        Case 39 : Return 82
                        Case 40 : Return 84
                        Case 41 : Return 86
                        Case 42 : Return 89
                        Case 43 : Return 92
                        Case 44 : Return 94

                        Case Else : Return 0
                    End Select

                Case InternationalStandard.JIS_B_1603
                    If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                        Dim Diameter As Double = (0.5 * dblBaseDiameter) ^ 2 +
                            (0.5 * dblPitchDiameter * Sin(dblPressureAngle * (Pi / 180)) - (dblHs + 0 / Tan(dblPressureAngle * (Pi / 180))) / Sin(dblPressureAngle * (Pi / 180))) ^ 2
                        Diameter = 2 * Sqrt(Diameter)
                        ' Unlike the module branch above, the Inch / 25.4 factor is applied to
                        ' both the doubled form clearance and the doubled addendum modification.
                        m_dblMinorDiameterMin = Diameter + (2 * dblFormClearance - dblAddendumModification * 2) * (Inch / 25.4)
                    End If

                Case InternationalStandard.SAE
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then

                        ' The minimum sits a fixed step below dblMinorDiameterMax; these steps are
                        ' subtracted without the Inch factor, and 16 teeth always take the 0.003
                        ' step.
                        Select Case intNumberOfTeeth
                            Case Is = 16
                                Return dblMinorDiameterMax - 0.003

                            Case Else
                                Select Case dblMajorDiameterMax

                                    ' Example: a major diameter maximum of 2.5 falls in the second
                                    ' band, so the minimum is the minor maximum less 0.002.
                                    Case Is < 2
                                        Return dblMinorDiameterMax - 0.001

                                    Case Is <= 3
                                        Return dblMinorDiameterMax - 0.002

                                    Case Else
                                        Return dblMinorDiameterMax - 0.003

                                End Select

                        End Select
                    End If

            End Select

            ' Reached by the ANSI, module, DIN 5480 and JIS branches, and by any case where no
            ' recalculation took place.
            Return m_dblMinorDiameterMin
        End Get

        Set(value As Double)
            ' Only stores the value; the next read overwrites it whenever the current standard and
            ' tolerance class recalculate.
            m_dblMinorDiameterMin = value
        End Set

    End Property

    ''' <summary>
    ''' ISO A internal spline tolerance
    ''' ISO 5.2.3 Minor diameter of female spline
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINAdf2() As Double
        Get
            ' Example: module 2 and dblDINAee 0.05 give 0.4 + 0.0865 = 0.4865.
            Return 0.2 * dblModule + 1.73 * dblDINAee
        End Get
    End Property

#End Region

    <Browsable(False)>
    Public ReadOnly Property LengthUnitsMicron() As String
        Get
            ' Units other than Metric all report mil.
            If Units = ciUnits.Metric Then
                Return "um"
            Else
                Return "mil"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMinorDiameterAvg() As Double
        Get
            ' Each read runs both getters in full, and for standards whose maximum is built from
            ' the minimum, the minimum is computed twice.
            Return (dblMinorDiameterMax() + dblMinorDiameterMin()) / 2
        End Get
    End Property

    ''' <summary>
    ''' Maximum minor diameter.
    ''' </summary>
    <Browsable(False)>
    Public Overloads Property dblMinorDiameterMax() As Double

        Get
            Select Case Standard
                Case InternationalStandard.ANSI_B92_1_1996
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' The tolerance comes from the pressure-angle and fit bands of
                        ' GetInternalMinorDiaTolerance and is added to a freshly computed minimum.
                        Dim Tol = GetInternalMinorDiaTolerance(dblDiametralPitch, dblPitchDiameter)
                        m_dblMinorDiameterMax = dblMinorDiameterMin + Tol
                    End If

                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' Module tolerance in millimetres, 0.2·m^0.667 − 0.01·m^−0.5, converted by
                        ' Inch / 25.4; for module 1 this is 0.2 − 0.01 = 0.19 mm.
                        Dim Tol = (0.2 * dblModule ^ 0.667 - 0.01 * dblModule ^ -0.5) * Inch / 25.4
                        m_dblMinorDiameterMax = dblMinorDiameterMin + Tol
                    End If

                Case InternationalStandard.DIN_5480
                    If Deviation <> enmTolerance_Position.No_Class Then
                        ' A flat root with major diameter fit takes the H7 bore tolerance at the
                        ' minor minimum, every other root and fit takes H11; the returned
                        ' tolerance is scaled by 0.001 before it is added.
                        If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                            Dim Tol = Formulas.ISOBoreTolerance(dblMinorDiameterMin, "H7")
                            m_dblMinorDiameterMax = dblMinorDiameterMin + Tol * 0.001
                        Else
                            Dim Tol = Formulas.ISOBoreTolerance(dblMinorDiameterMin, "H11")
                            m_dblMinorDiameterMax = dblMinorDiameterMin + Tol * 0.001
                        End If
                    End If

                Case InternationalStandard.DIN_5482
                    ' No tolerance class check here, and the H11 tolerance is looked up from
                    ' dblMajorDiameterMin.
                    m_dblMinorDiameterMax = dblMinorDiameterMin + Tolerance.dblDIN5482Tol_H11(dblMajorDiameterMin)

                Case InternationalStandard.JIS_B_1603
                    If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                        ' Same module tolerance formula as the module branch, added to the JIS
                        ' minimum.
                        m_dblMinorDiameterMax = dblMinorDiameterMin + (0.2 * dblModule ^ 0.667 - 0.01 * dblModule ^ -0.5) * (Inch / 25.4)
                    End If

                Case InternationalStandard.SAE
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then

                        ' The maximum is a fraction of the major diameter maximum chosen by tooth
                        ' count and Root_and_Fit, returned without storing; tooth counts other
                        ' than 4, 6, 10 and 16 fall through to the stored field.
                        Select Case intNumberOfTeeth
                            Case 4
                                Select Case Root_and_Fit
                                    Case RootAndFit.SAE_Permanent
                                        ' Example: 4 teeth with a 2.0 major maximum and a
                                        ' permanent fit gives 1.7. Four teeth have no under-load
                                        ' case, so that fit takes the full major maximum.
                                        Return dblMajorDiameterMax * 0.85
                                    Case RootAndFit.SAE_To_Slide_No_Load
                                        Return dblMajorDiameterMax * 0.75
                                    Case Else
                                        Return dblMajorDiameterMax
                                End Select
                            Case 6
                                Select Case Root_and_Fit
                                    Case RootAndFit.SAE_Permanent
                                        Return dblMajorDiameterMax * 0.9
                                    Case RootAndFit.SAE_To_Slide_No_Load
                                        Return dblMajorDiameterMax * 0.85
                                    Case RootAndFit.SAE_To_Slide_Under_Load
                                        Return dblMajorDiameterMax * 0.8
                                    Case Else
                                        Return dblMajorDiameterMax
                                End Select

                            Case 10
                                Select Case Root_and_Fit
                                    Case RootAndFit.SAE_Permanent
                                        Return dblMajorDiameterMax * 0.91
                                    Case RootAndFit.SAE_To_Slide_No_Load
                                        Return dblMajorDiameterMax * 0.86
                                    Case RootAndFit.SAE_To_Slide_Under_Load
                                        Return dblMajorDiameterMax * 0.81
                                    Case Else
                                        Return dblMajorDiameterMax
                                End Select
                            Case 16
                                Select Case Root_and_Fit
                                    Case RootAndFit.SAE_Permanent
                                        Return dblMajorDiameterMax * 0.91
                                    Case RootAndFit.SAE_To_Slide_No_Load
                                        Return dblMajorDiameterMax * 0.86
                                    Case RootAndFit.SAE_To_Slide_Under_Load
                                        Return dblMajorDiameterMax * 0.81
                                    Case Else
                                        Return dblMajorDiameterMax
                                End Select

                        End Select
                    End If

            End Select
            ' Returned for every branch that stored a value and for every case that skipped
            ' recalculation.
            Return m_dblMinorDiameterMax

        End Get

        Set(value As Double)
            m_dblMinorDiameterMax = value
            ' Keeps the addendum consistent with the new limit: pitch diameter 40 and minor
            ' maximum 37 give an addendum of 1.5.
            dblAddendum = (dblPitchDiameter - m_dblMinorDiameterMax) / 2


        End Set

    End Property

    ''' <summary>
    ''' The bands break at 30.01 and 37.51 degrees. In the first band, an intFit outside 0 to 2
    ''' leaves the tolerance at 0.
    ''' </summary>
    Protected Function GetInternalMinorDiaTolerance(Pitch As Double, PitchDia As Double) As Double

        Dim dblTol As Double
        Select Case dblPressureAngle
            Case <= 30.01
                ' Fit 0 uses the fillet root helper, fit 1 the flat root helper and fit 2 the
                ' major diameter fit helper, each driven only by the diametral pitch.
                Select Case intFit
                    Case 0
                        dblTol = GetFilletRSFitTol(Pitch)
                    Case 1
                        dblTol = GetInternalFlatRSFitMinorDiaTol(Pitch)
                    Case 2
                        dblTol = GetInternalMajorDiaFitMinorDiaTol(Pitch)
                End Select

            Case <= 37.51
                dblTol = GetFilletRSFitTol(Pitch)
            Case Else
                dblTol = GetFilletRSFitTol45Degree(Pitch)
        End Select

        ' dblTol starts at 0, which is what any unmatched fit returns.
        GetInternalMinorDiaTolerance = dblTol

    End Function


    ''' <summary>
    ''' Minimum major diameter.
    ''' </summary>
    <Browsable(False)>
    Property dblMajorDiameterMin() As Double

        Get
            ' As with the minor diameter, the DIN 5482 and SAE branches return directly, while the
            ' others store into m_dblMajorDiameterMin.
            Select Case Standard
                Case InternationalStandard.ANSI_B92_1_1996
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then

                        ' Example for fit 0: 20 teeth at pitch 10 gives (20 + 1.8) / 10 = 2.18
                        ' inch, scaled by Inch.
                        Select Case dblPressureAngle
                            Case <= 30.01
                                Select Case intFit
                                    Case 0
                                        m_dblMajorDiameterMin = (intNumberOfTeeth + 1.8) / dblDiametralPitch * Inch
                                    Case 1
                                        m_dblMajorDiameterMin = (intNumberOfTeeth + 1.35) / dblDiametralPitch * Inch
                                    Case 2
                                        m_dblMajorDiameterMin = (intNumberOfTeeth + 1.0) / dblDiametralPitch * Inch
                                End Select
                            Case <= 37.51
                                m_dblMajorDiameterMin = (intNumberOfTeeth + 1.6) / dblDiametralPitch * Inch
                            Case Else
                                m_dblMajorDiameterMin = (intNumberOfTeeth + 1.4) / dblDiametralPitch * Inch
                        End Select
                    End If

                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then

                        'use SAE flat root criteria for all standards
                        Select Case dblPressureAngle
                            ' This branch also divides by dblDiametralPitch rather than using the
                            ' module, and fits 1 and 2 share the same 1.5 adder.
                            Case <= 30.01
                                Select Case intFit
                                    Case 0
                                        m_dblMajorDiameterMin = (intNumberOfTeeth + 1.8) / dblDiametralPitch * Inch
                                    Case 1
                                        m_dblMajorDiameterMin = (intNumberOfTeeth + 1.5) / dblDiametralPitch * Inch
                                    Case 2
                                        m_dblMajorDiameterMin = (intNumberOfTeeth + 1.5) / dblDiametralPitch * Inch
                                End Select
                            Case <= 37.51
                                m_dblMajorDiameterMin = (intNumberOfTeeth + 1.4) / dblDiametralPitch * Inch
                            Case <= 45.01
                                m_dblMajorDiameterMin = (intNumberOfTeeth + 1.2) / dblDiametralPitch * Inch
                            Case Else
                                ' Above 45.01 degrees the adder is extrapolated linearly from 30
                                ' degrees; at 52.5 degrees fit 0 gives 1.8 − 1.5 × 0.4 = 1.2 and
                                ' fit 1 gives 1.35 − 1.5 × 0.175 = 1.0875. An unmatched fit leaves
                                ' Adder at 0, so the result is teeth / pitch.
                                Dim Adder As Double
                                Select Case intFit
                                    Case 0
                                        Adder = 1.8 - ((dblPressureAngle - 30) / 15) * 0.4
                                    Case 1
                                        Adder = 1.35 - ((dblPressureAngle - 30) / 15) * 0.175
                                    Case 2
                                        Adder = 1
                                End Select
                                m_dblMajorDiameterMin = (intNumberOfTeeth + Adder) / dblDiametralPitch * Inch
                        End Select
                    End If

                Case InternationalStandard.DIN_5480
                    If Deviation <> enmTolerance_Position.No_Class Then
                        ' Pitch diameter plus twice the dedendum, which is also the base that the
                        ' DIN 5480 maximum adds its tolerance sum to.
                        m_dblMajorDiameterMin = dblPitchDiameter + 2 * dblDedendum
                    End If

                Case InternationalStandard.DIN_5482
                    ' Fixed table by tooth count, checked before any tolerance class; 11 teeth and
                    ' counts outside 8 to 44 return 0.
                    Select Case intNumberOfTeeth

                        Case 8 : Return 15
                        Case 9 : Return 17
                        Case 10 : Return 18
                        Case 12 : Return 20
                        Case 13 : Return 22
                        Case 14 : Return 25
                        Case 15 : Return 28
                        Case 16 : Return 30
                        Case 17 : Return 32
                        Case 18 : Return 35
                        Case 19 : Return 38
                        Case 20 : Return 40
                        Case 21 : Return 42
                        Case 22 : Return 45
                        Case 23 : Return 48
                        Case 24 : Return 50
                        Case 25 : Return 52
                        Case 26 : Return 55
                        Case 27 : Return 58
                        Case 28 : Return 60
                        Case 29 : Return 62
                        Case 30 : Return 65
                        Case 31 : Return 68
                        Case 32 : Return 70
                        Case 33 : Return 72
                        Case 34 : Return 75
                        Case 35 : Return 78
                        Case 36 : Return 80
                        Case 37 : Return 82
                        Case 38 : Return 85
                        Case 39 : Return 88
                        Case 40 : Return 90
                        Case 41 : Return 92
                        Case 42 : Return 95
                        Case 43 : Return 98
                        Case 44 : Return 100

                        Case Else : Return 0
                    End Select

                Case InternationalStandard.JIS_B_1603
                    If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then

                        ' Same bands and adders as the module branch, with twice the addendum
                        ' modification subtracted from each result.
                        Select Case dblPressureAngle
                            Case <= 30.01
                                Select Case intFit
                                    Case 0
                                        m_dblMajorDiameterMin = (intNumberOfTeeth + 1.8) / dblDiametralPitch * Inch - dblAddendumModification * 2
                                    Case 1
                                        m_dblMajorDiameterMin = (intNumberOfTeeth + 1.5) / dblDiametralPitch * Inch - dblAddendumModification * 2
                                    Case 2
                                        m_dblMajorDiameterMin = (intNumberOfTeeth + 1.5) / dblDiametralPitch * Inch - dblAddendumModification * 2
                                End Select
                            Case <= 37.51
                                m_dblMajorDiameterMin = (intNumberOfTeeth + 1.4) / dblDiametralPitch * Inch - dblAddendumModification * 2
                            Case <= 45.01
                                m_dblMajorDiameterMin = (intNumberOfTeeth + 1.2) / dblDiametralPitch * Inch - dblAddendumModification * 2
                            Case Else
                                Dim Adder As Double
                                Select Case intFit
                                    Case 0
                                        Adder = 1.8 - ((dblPressureAngle - 30) / 15) * 0.4
                                    Case 1
                                        Adder = 1.35 - ((dblPressureAngle - 30) / 15) * 0.175
                                    Case 2
                                        Adder = 1
                                End Select
                                m_dblMajorDiameterMin = (intNumberOfTeeth + Adder) / dblDiametralPitch * Inch - dblAddendumModification * 2
                        End Select
                    End If


                ' Same fixed steps as the SAE minor minimum, here measured down from the major
                ' diameter maximum and returned without storing.
                Case InternationalStandard.SAE
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then

                        Select Case intNumberOfTeeth
                            Case Is = 16
                                Return dblMajorDiameterMax - 0.003

                            Case Else
                                Select Case dblMajorDiameterMax

                                    Case Is < 2
                                        Return dblMajorDiameterMax - 0.001

                                    Case Is <= 3
                                        Return dblMajorDiameterMax - 0.002

                                    Case Else
                                        Return dblMajorDiameterMax - 0.003

                                End Select

                        End Select
                    End If

            End Select


            ' Every path below returns m_dblMajorDiameterMin, so callers always receive the value
            ' computed above or the last stored one.
            If Standard = InternationalStandard.DIN_5480 Then
                Select Case Deviation
                    Case Else
                        Return m_dblMajorDiameterMin
                End Select
            ElseIf Standard = InternationalStandard.SAE Then
                Return m_dblMajorDiameterMin
            Else
                If Tolerance_Class = enumTolerance_Class.No_Class Then
                    Return m_dblMajorDiameterMin
                Else
                    Select Case Standard
                        Case InternationalStandard.ANSI_B92_1_1996, InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                        Case Else
                            Return m_dblMajorDiameterMin
                    End Select
                    Return m_dblMajorDiameterMin
                End If
            End If

        End Get

        Set(value As Double)
            ' Only stores the value; a later read overwrites it whenever the current standard
            ' recalculates.
            m_dblMajorDiameterMin = value

        End Set

    End Property


    ''' <summary>
    ''' ISO B internal spline tolerance
    ''' ISO 5.2.5 Major diameter of female spline
    ''' </summary>
    ''' <remarks>
    ''' Added in version 2020.24.1015
    ''' </remarks>
    <Browsable(False)>
    Public ReadOnly Property dblAdf2() As Double
        Get
            ' k is the dimensional tolerance looked up at the major diameter minimum and the
            ' module, with 9 passed as the third argument.
            Dim k As Double = Formulas.GetDimensionalTolerance_T_mm(dblMajorDiameterMin, dblModule, 9)
            Dim Sum As Double = 0.0 + k
            ' Example: module 2 and k = 0.05 give 0.4 + 0.0865 = 0.4865.
            Return 0.2 * dblModule + 1.73 * Sum
        End Get
    End Property

    ''' <summary>
    ''' Gage major diameter..
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGageMajorDiameter() As Double
        Get
            ' Only the go composite, no-go composite and no-go sector plug gages have a major
            ' diameter; any other gage selection reports 0.
            Select Case Spline_Gages_INT
                Case CADCreatingGoNoGo.Go_Composite_Plug_Gage '1

                    ' The go gage adds the go/no-go tolerance to the form diameter.
                    Return dblFormDiameter + dblToleranceMajorMinorDiaGoNoGo

                Case CADCreatingGoNoGo.NotGo_Composite_Plug_Gage
                    ' The no-go value lies a third of the way from the form diameter to the pitch
                    ' diameter, plus 0.001 inch; form 38 and pitch 40 give 38.667 before the
                    ' allowance.
                    Return (2 * dblFormDiameter + dblPitchDiameter) / 3 + 0.001 * Inch

                Case CADCreatingGoNoGo.NotGo_Sector_Plug_Gage
                    Return (2 * dblFormDiameter + dblPitchDiameter) / 3 + 0.001 * Inch

                Case Else
                    Return 0

            End Select
        End Get

    End Property

    ''' <summary>
    ''' Gage minor diameter maximum.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGageMinorDiameterMax() As Double
        Get
            ' Reads the spline's minor minimum, so it is recalculated in full on every access.
            Return dblMinorDiameterMin
        End Get

    End Property

    ''' <summary>
    ''' Gage root diameter.
    ''' </summary>
    <CategoryAttribute("h Inspection")>
    <PropertyOrder(461)>
    <Description(".")>
    Public ReadOnly Property Gage_Major_Diameter As String
        Get
            ' The format pattern is strDecimals followed by a required digit and the LengthUnits
            ' text, applied to the gage major diameter.
            Dim s As String = strDecimals & "0" & LengthUnits
            Return Format(dblGageMajorDiameter, s)

        End Get
    End Property

    ''' <summary>
    ''' Calculates the tolerance plus or minus for go no go plug gages
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToleranceMajorMinorDiaGoNoGo() As Double
        Get
            Dim TolInch As Double
            Dim TolMetric As Double

            ' The pitch diameter is divided by Inch to get inches for banding; a 2 inch pitch
            ' diameter falls in the middle band and gives 0.0002 inch.
            Select Case dblPitchDiameter / Inch
                Case Is <= 1.5
                    TolInch = 0.0001
                Case Is <= 6
                    TolInch = 0.0002
                Case Else
                    TolInch = 0.0003
            End Select

            ' Converted back to model length units so both return paths share the same scale.
            TolMetric = TolInch * Inch


            ' A flat root major diameter fit keeps the base tolerance, every other root and fit
            ' doubles it, e.g. 0.0004 inch in the middle band.
            Select Case Root_and_Fit
                Case RootAndFit.Flat_Root_Major_Diameter_Fit
                    Return TolMetric

                Case Else
                    Return TolMetric * 2

            End Select

        End Get
    End Property


    ''' <summary>
    ''' Average major diameter.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMajorDiameterAvg As Double
        Get
            ' Averages the two limits, running both getters in full on each read.
            Return (dblMajorDiameterMax + dblMajorDiameterMin) / 2
        End Get
    End Property


    <Browsable(False)>
    Public Overloads Property dblMajorDiameterMax As Double
        Get
            Select Case Standard
                Case InternationalStandard.ANSI_B92_1_1996
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' The pressure angle cases allow 0.01 degree of error. Angles other than 30, 37.5
                        ' and 45, and intFit values outside 0 to 2, keep the previously stored
                        ' value.
                        Dim MA = GetMachineAndVariationAllowance(5, dblDiametralPitch, intNumberOfTeeth, dblPressureAngle)
                        Select Case dblPressureAngle
                            Case 29.99 To 30.01
                                Select Case intFit
                                    Case 0
                                        ' Fit 0 adds the allowance returned by
                                        ' GetMachineAndVariationAllowance, which is also used by
                                        ' the 37.5 and 45 degree cases; fit 1 instead adds a fixed
                                        ' 0.004 inch.
                                        m_dblMajorDiameterMax = (intNumberOfTeeth + 1.9) / dblDiametralPitch * Inch + MA
                                    Case 1
                                        m_dblMajorDiameterMax = (intNumberOfTeeth + 1.35) / dblDiametralPitch * Inch + 0.004 * Inch
                                    Case 2
                                        Dim OP As Double
                                        ' Allowance in ten-thousandths of an inch grows with pitch
                                        ' diameter; a 2 inch pitch diameter gives 10 + 6 = 16,
                                        ' i.e. 0.0016 inch.
                                        OP = 10 + 3 * dblPitchDiameter / Inch
                                        OP = OP / 10000 * Inch
                                        m_dblMajorDiameterMax = (intNumberOfTeeth + 1) / dblDiametralPitch * Inch + OP
                                End Select

                            Case 37.49 To 37.51
                                m_dblMajorDiameterMax = (intNumberOfTeeth + 1.7) / dblDiametralPitch * Inch + MA
                            Case 44.99 To 45.01
                                m_dblMajorDiameterMax = (intNumberOfTeeth + 1.5) / dblDiametralPitch * Inch + MA
                        End Select
                    End If

                'From ANSI-B92.2M-1980-r1989
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989

                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' The total tolerance for argument 7 is scaled by 0.001 before use.
                        Dim dblSpecifiedTolerance = dblTotalToleranceModule(7) * 0.001

                        ' The tolerance is divided by the tangent of the pressure angle and
                        ' converted by Inch / 25.4; 0.05 mm at 30 degrees becomes about 0.0866 mm
                        ' of diameter.
                        m_dblMajorDiameterMax = dblMajorDiameterMin + dblSpecifiedTolerance / Tan(dblPressureAngle * (Pi / 180)) * Inch / 25.4
                    End If

                Case InternationalStandard.DIN_5480
                    If Deviation <> enmTolerance_Position.No_Class Then

                        Dim GOGaugeDeviations As Double
                        Dim DIN_Tolerance As Double
                        Dim Sum As Double

                        ' Both the GO gauge deviation (argument 7) and the dimensional tolerance
                        ' (argument 9) are looked up at the reference diameter, not at the major
                        ' diameter itself.
                        GOGaugeDeviations = Formulas.GetGOGaugeDeviations_mm(dblDINReferenceDiameter, dblModule, 7)
                        DIN_Tolerance = Formulas.GetDimensionalTolerance_T_mm(dblDINReferenceDiameter, dblModule, 9)
                        Sum = GOGaugeDeviations + DIN_Tolerance
                        ' The combined allowance is rounded to two decimals; with module 2 and a
                        ' sum of 0.06 it is 0.4 + 0.1038 = 0.5038, stored as 0.50.
                        Sum = Math.Round((0.2 * dblModule + 1.73 * Sum), 2)
                        ' Starts from the same pitch diameter plus twice the dedendum as the DIN
                        ' 5480 minimum, so the difference between the limits is just the rounded
                        ' allowance.
                        m_dblMajorDiameterMax = dblPitchDiameter + 2 * dblDedendum + Sum
                    End If

                Case InternationalStandard.DIN_5482
                    ' No tolerance class check; the H12 tolerance is sized from the table minimum.
                    m_dblMajorDiameterMax = dblMajorDiameterMin + Tolerance.dblDIN5482Tol_H12(dblMajorDiameterMin)

                Case InternationalStandard.JIS_B_1603

                    If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then

                        ' Unlike the module branch, the unit conversion is applied before dividing
                        ' by the tangent, which gives the same product.
                        Dim dblSpecifiedTolerance = dblTotalToleranceModule(7) * 0.001 * (Inch / 25.4)

                        m_dblMajorDiameterMax = dblMajorDiameterMin + dblSpecifiedTolerance / Tan(dblPressureAngle * (Pi / 180))
                    End If

                Case InternationalStandard.SAE
                    ' Returns the nominal SAE diameter directly; SAE major minimum and both SAE
                    ' minor limits are derived from this value.
                    Return dblDiameterNominalSAE


            End Select

            ' Returned for every branch that stored a value and whenever recalculation was
            ' skipped.
            Return m_dblMajorDiameterMax


        End Get
        Set(value As Double)
            m_dblMajorDiameterMax = value
            ' Writes the backing field directly so the dedendum follows the new limit; major
            ' maximum 43 and pitch diameter 40 give 1.5.
            m_dblDedendum = (m_dblMajorDiameterMax - dblPitchDiameter) / 2

        End Set
    End Property

    ''' <summary>
    ''' ISO Ea and Is to get Aei
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINReferenceDiameter As Double
        Get
            Select Case Standard
                Case InternationalStandard.DIN_5480
                    'ISO Lock the dimension pwd = involute
                    Dim ReferenceDiameter As Double
                    ' Example: module 2, 20 teeth and addendum coefficient 0.1 give 40 − 0.4 + 2.2
                    ' = 41.8.
                    ReferenceDiameter = dblModule * intNumberOfTeeth + 2 * -dblAddModCoef * dblModule + 1.1 * dblModule

                    ' When the tooth check passes for this module and tooth count, the diameter is
                    ' replaced by the value returned by dblDINReferenceIncrement.
                    If Formulas.blnDINTeethCheck(dblModule, CShort(intNumberOfTeeth)) = True Then
                        ReferenceDiameter = Formulas.dblDINReferenceIncrement(ReferenceDiameter, dblModule)
                    End If
                    Return ReferenceDiameter

                Case InternationalStandard.DIN_5482
                    ' DIN 5482 reuses its tabled major minimum, and every other standard returns
                    ' 0.
                    Return dblMajorDiameterMin

                Case Else

                    Return 0
            End Select

        End Get
    End Property


    <Browsable(False)>
    Public ReadOnly Property dblDinAei As Double
        Get
            'ISO Internal Major Diameter
            'From Table at 5.2.4 Major Diameter of Female Spline as tolerance
            Select Case Standard
                Case InternationalStandard.DIN_5480, InternationalStandard.DIN_5482
                    ' Both DIN standards look up the GO gauge deviation at the reference diameter,
                    ' using the selected tolerance position instead of the fixed argument used by
                    ' the major maximum.
                    Return Formulas.GetGOGaugeDeviations_mm(dblDINReferenceDiameter, dblModule, intDINTolerancePosition)
                Case Else
                    Return 0
            End Select

        End Get
    End Property

End Class
