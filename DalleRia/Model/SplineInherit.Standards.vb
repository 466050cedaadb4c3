Option Strict Off
Option Explicit On

Imports System.Math

''' <summary>
''' Spline-standard tables and formulas (ANSI B92.1 / B92.2M, ISO 4156 = JIS B 1603, DIN 5480).
''' </summary>
Partial Public Class SplineInherit

    Private Shared Function Inv(ByVal dblAngleRad As Double) As Double
        Return Tan(dblAngleRad) - dblAngleRad
    End Function

#Region "Span (base tangent) measurement"

    ''' <summary>
    ''' Base tangent length over k teeth, W = d_b·((k−1)·π/z + s/d + inv α_t), for the transverse
    ''' tooth thickness s at the pitch diameter d (internal splines pass circular pitch − space
    ''' width). With a helix angle β (degrees) the normal value W·cos β_b is returned. 0 when the
    ''' measurement is not possible: the contact diameter lies above the major diameter of an
    ''' external spline, or a helical face is too narrow.
    ''' </summary>
    Protected Shared Function GetSpanMeasurements(ByVal dblPitchDia As Double, ByVal dblMajorDiaMax As Double, ByVal dblAddendum As Double,
                                                  ByVal dblBaseDia As Double, ByVal dblPA As Double, ByVal dblPn As Double,
                                                  ByVal intZ As Integer, ByVal dblHelix As Double, ByVal dblThickness As Double,
                                                  ByVal dblFace As Double, ByVal intK As Integer, ByVal blnExternal As Boolean) As Double
        If dblPitchDia <= 0 Or dblBaseDia <= 0 Or intZ < 2 Or intK < 1 Then Return 0
        Dim dblRatio As Double = dblBaseDia / dblPitchDia
        If dblRatio >= 1 Then Return 0
        Dim dblAlphaT As Double = Acos(dblRatio)
        Dim dblW As Double = dblBaseDia * ((intK - 1) * PI / intZ + dblThickness / dblPitchDia + Inv(dblAlphaT))
        If dblW <= 0 Then Return 0
        Dim dblContactDia As Double = Sqrt(dblBaseDia ^ 2 + dblW ^ 2)
        If blnExternal Then
            Dim dblTip As Double = dblMajorDiaMax
            If dblTip <= 0 Then dblTip = dblPitchDia + 2 * dblAddendum
            If dblContactDia > dblTip Then Return 0
        End If
        If dblHelix <> 0 Then
            Dim dblBetaB As Double = Atan(Tan(dblHelix * PI / 180) * dblRatio)
            dblW = dblW * Cos(dblBetaB)
            If dblFace > 0 AndAlso dblFace < dblW * Sin(dblBetaB) Then Return 0
        End If
        Return dblW
    End Function

    ''' <summary>Number of teeth to span so that the jaws touch near the pitch circle: k = z·α/180° + 0.5.</summary>
    Protected Shared Function GetSpanNumberOfTeeth(ByVal dblPA As Double, ByVal intZ As Integer) As Integer
        Dim intK As Integer = CInt(Round(intZ * dblPA / 180 + 0.5, 0, MidpointRounding.AwayFromZero))
        If intK < 2 Then intK = 2
        If intK > intZ - 1 Then intK = Max(1, intZ - 1)
        Return intK
    End Function

    ''' <summary>
    ''' DIN 5480 span: profile shift x = (d_B − m·z − 1.1·m)/(2·m) from the reference diameter, then
    ''' k = z/π·(tan α_x − 2·x·tan α/z − inv α) + 0.5 with cos α_x = z·cos α/(z + 2·x), α = 30°.
    ''' </summary>
    Protected Shared Function GetSpanNumberOfTeethDIN5480(ByVal dblModule As Double, ByVal intRefDia As Integer, ByVal intZ As Integer) As Integer
        If dblModule <= 0 Or intZ < 2 Then Return 2
        Dim dblAlpha As Double = 30 * PI / 180
        Dim dblX As Double = (intRefDia - dblModule * intZ - 1.1 * dblModule) / (2 * dblModule)
        Dim dblCosX As Double = intZ * Cos(dblAlpha) / (intZ + 2 * dblX)
        If dblCosX >= 1 Or dblCosX <= 0 Then Return GetSpanNumberOfTeeth(30, intZ)
        Dim dblAlphaX As Double = Acos(dblCosX)
        Dim dblK As Double = intZ / PI * (Tan(dblAlphaX) - 2 * dblX * Tan(dblAlpha) / intZ - Inv(dblAlpha)) + 0.5
        Dim intK As Integer = CInt(Round(dblK, 0, MidpointRounding.AwayFromZero))
        If intK < 2 Then intK = 2
        If intK > intZ - 1 Then intK = Max(1, intZ - 1)
        Return intK
    End Function

#End Region

#Region "Measuring pins"

    ''' <summary>
    ''' Internal measuring pin (D_Ri, mm) that touches the flanks of the basic space width π·m/2 at
    ''' the pitch circle: D = d_b·(tan α − tan(α − π/(2z))).
    ''' </summary>
    Protected Shared Function PinDiameterAtPitch(ByVal dblModule As Double, ByVal intZ As Integer, ByVal dblPA As Double, ByVal blnExternal As Boolean) As Double
        If dblModule <= 0 Or intZ < 1 Then Return 0
        Dim dblAlpha As Double = dblPA * PI / 180
        Dim dblDb As Double = dblModule * intZ * Cos(dblAlpha)
        Dim dblD As Double
        If blnExternal Then
            dblD = dblDb * (Tan(dblAlpha + PI / (2 * intZ)) - Tan(dblAlpha))
        Else
            dblD = dblDb * (Tan(dblAlpha) - Tan(dblAlpha - PI / (2 * intZ)))
        End If
        Return Round(dblD, 3)
    End Function

    Protected Shared Function GetDRI_30DegreeModule(ByVal dblModule As Double, ByVal intZ As Integer) As Double
        Return PinDiameterAtPitch(dblModule, intZ, 30, False)
    End Function

    Protected Shared Function GetDRI_375DegreeModule(ByVal dblModule As Double, ByVal intZ As Integer) As Double
        Return PinDiameterAtPitch(dblModule, intZ, 37.5, False)
    End Function

    Protected Shared Function GetDRI_45DegreeModule(ByVal dblModule As Double, ByVal intZ As Integer) As Double
        Return PinDiameterAtPitch(dblModule, intZ, 45, False)
    End Function

    ''' <summary>JIS B 1603 uses the ISO 4156 pin sizes, the same as ANSI B92.2M.</summary>
    Protected Shared Function GetDRI_30DegreeJIS(ByVal dblModule As Double, ByVal intZ As Integer) As Double
        Return GetDRI_30DegreeModule(dblModule, intZ)
    End Function

    Protected Shared Function GetDRI_375DegreeJIS(ByVal dblModule As Double, ByVal intZ As Integer) As Double
        Return GetDRI_375DegreeModule(dblModule, intZ)
    End Function

    Protected Shared Function GetDRI_45DegreeJIS(ByVal dblModule As Double, ByVal intZ As Integer) As Double
        Return GetDRI_45DegreeModule(dblModule, intZ)
    End Function

    ''' <summary>External measuring pin (D_Re, mm) touching the basic tooth at the pitch circle.</summary>
    Protected Shared Function GetDRE_Module(ByVal dblModule As Double, ByVal intZ As Integer, ByVal dblPA As Double) As Double
        Return PinDiameterAtPitch(dblModule, intZ, dblPA, True)
    End Function

    ''' <summary>
    ''' Reports what a typed over/between pins value means: the tooth thickness (external) or space
    ''' width (internal) that gives it, next to the specified limit it was typed for. The model is
    ''' not changed; the limits follow from the standard and class.
    ''' </summary>
    Protected Shared Sub MsgOverPinMeasurement(ByVal objSpline As Object, ByVal dblMeasurement As Double, ByVal intChange As ChangeValue, ByVal blnMinimum As Boolean)
        Dim blnInternal As Boolean = TypeOf objSpline Is SplineInternal
        Dim dblPA As Double = objSpline.dblPressureAngle
        Dim intZ As Integer = objSpline.intNumberOfTeeth
        Dim dblD As Double = objSpline.dblPitchDiameter
        Dim dblPin As Double = objSpline.dblPinDiameter
        Dim dblP As Double = objSpline.dblCirclePitch
        Dim dblPn As Double = objSpline.dblNormalPitch
        Dim strUnits As String = objSpline.LengthUnits
        Dim strFormat As String = objSpline.strDecimals & "0" & strUnits
        If dblD <= 0 Or dblPin <= 0 Or dblP <= 0 Then Exit Sub

        ' Bisection on the tooth thickness; the measurement grows with it for an external spline and
        ' shrinks with it (i.e. grows with the space width) for an internal one.
        Dim dblLo As Double = dblP * 0.05
        Dim dblHi As Double = dblP * 0.95
        Dim dblMLo As Double = Tolerance.GetOverPinMeasurement(dblPA, intZ, dblD, dblPin, dblLo, dblPn, dblPA, 0, dblP, blnInternal, Not blnInternal, 0)
        Dim dblMHi As Double = Tolerance.GetOverPinMeasurement(dblPA, intZ, dblD, dblPin, dblHi, dblPn, dblPA, 0, dblP, blnInternal, Not blnInternal, 0)
        If (dblMeasurement - dblMLo) * (dblMeasurement - dblMHi) > 0 Then
            MessageBox.Show("The measurement " & Format(dblMeasurement, strFormat) & " is outside the range possible with a pin of " &
                            Format(dblPin, strFormat) & ".", "DalleRia")
            Exit Sub
        End If
        For i As Integer = 1 To 60
            Dim dblMid As Double = (dblLo + dblHi) / 2
            Dim dblMMid As Double = Tolerance.GetOverPinMeasurement(dblPA, intZ, dblD, dblPin, dblMid, dblPn, dblPA, 0, dblP, blnInternal, Not blnInternal, 0)
            If (dblMeasurement - dblMLo) * (dblMeasurement - dblMMid) <= 0 Then
                dblHi = dblMid
            Else
                dblLo = dblMid
                dblMLo = dblMMid
            End If
        Next
        Dim dblThickness As Double = (dblLo + dblHi) / 2

        Dim strWhat As String
        Dim dblFound As Double
        Dim dblSpecified As Double
        If blnInternal Then
            dblFound = dblP - dblThickness
            Select Case intChange
                Case ChangeValue.MinPin
                    strWhat = "minimum actual space width" : dblSpecified = objSpline.dblMinActualSpaceWidth
                Case ChangeValue.MaxPin
                    strWhat = "maximum actual space width" : dblSpecified = objSpline.dblMaxActualSpaceWidth
                Case Else
                    strWhat = "minimum effective space width" : dblSpecified = objSpline.dblMinEffectiveSpaceWidth
            End Select
        Else
            dblFound = dblThickness
            Select Case intChange
                Case ChangeValue.MinPin
                    strWhat = "minimum actual tooth thickness" : dblSpecified = objSpline.dblMinActualToothThickness
                Case ChangeValue.MaxPin
                    strWhat = "maximum actual tooth thickness" : dblSpecified = objSpline.dblMaxActualToothThickness
                Case Else
                    strWhat = "maximum effective tooth thickness" : dblSpecified = objSpline.dblMaxEffectiveToothThickness
            End Select
        End If
        Dim strLimit As String
        If blnMinimum Then strLimit = "lower" Else strLimit = "upper"
        MessageBox.Show("A measurement of " & Format(dblMeasurement, strFormat) & " with " & Format(dblPin, strFormat) &
                        " pins corresponds to a " & strWhat & " of " & Format(dblFound, strFormat) & "." & vbCrLf &
                        "The " & strLimit & " limit specified by the standard and class is " & Format(dblSpecified, strFormat) &
                        " (difference " & Format(dblFound - dblSpecified, strFormat) & ")." & vbCrLf &
                        "Measurements are derived from the standard; change the class or the tolerance values to change them.", "DalleRia")
    End Sub

#End Region

#Region "Tolerances"

    ''' <summary>
    ''' ISO 4156 / B92.2M total lead variation F_β (µm) over the spline length g = face width (mm):
    ''' class 4: 0.8√g + 4, 5: 1.0√g + 5, 6: 1.25√g + 6.3, 7: 2√g + 10.
    ''' </summary>
    Protected Function GetLeadVariationModule(ByVal intClass As Integer) As Double
        Dim g As Double = dblFaceWidth * 25.4 / Inch
        If g < 0 Then g = 0
        Select Case intClass
            Case 4 : Return 0.8 * Sqrt(g) + 4
            Case 5 : Return 1.0 * Sqrt(g) + 5
            Case 6 : Return 1.25 * Sqrt(g) + 6.3
            Case 7 : Return 2 * Sqrt(g) + 10
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>Tolerance unit i** (µm) for the basic space width or tooth thickness E (mm): 0.45·∛E + 0.001·E.</summary>
    Protected Shared Function GetTolerancebyToothThicknessModule(ByVal dblE As Double) As Double
        If dblE <= 0 Then Return 0
        Return 0.45 * dblE ^ (1 / 3) + 0.001 * dblE
    End Function

    ''' <summary>
    ''' ANSI B92.1 machining tolerance m (space width or tooth thickness) for class 5 by diametral
    ''' pitch and tooth count; classes 4, 6 and 7 are 0.71, 1.4 and 2 times it. Result in part units.
    ''' </summary>
    Protected Function GetMachineAllowance(ByVal intClass As Short, ByVal dblP As Double, ByVal intZ As Integer, ByVal dblPA As Double) As Double
        Dim dblTemp As Double
        Select Case dblP
            Case Is < 3.1 : dblTemp = 0.000018 * intZ + 0.0014
            Case Is < 5.1 : dblTemp = 0.000015 * intZ + 0.0013
            Case Is < 8.1 : dblTemp = 0.000015 * intZ + 0.0011
            Case Is < 12.1 : dblTemp = 0.00001 * intZ + 0.0011
            Case Is < 48.1 : dblTemp = 0.000007 * intZ + 0.0011
            Case Is < 80.16 : dblTemp = 0.000006 * intZ + 0.0009
            Case Is < 128.1 : dblTemp = 0.000005 * intZ + 0.0009
            Case Else : Return 0
        End Select
        Select Case intClass
            Case 4 : Return Round(dblTemp * 0.71 * Inch, 5)
            Case 5 : Return Round(dblTemp * Inch, 5)
            Case 6 : Return Round(dblTemp * 1.4 * Inch, 5)
            Case 7 : Return Round(dblTemp * 2 * Inch, 5)
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>ANSI B92.1 effective variation λ for class 5 (inch); classes 4, 6, 7 scale as the machining tolerance.</summary>
    Protected Function GetEffectiveVariationANSI(ByVal intClass As Integer, ByVal dblP As Double, ByVal intZ As Integer) As Double
        Dim dblMA As Double
        Select Case dblP
            Case Is < 3.1 : dblMA = 0.000035 * intZ + 0.002
            Case Is < 5.1 : dblMA = 0.000023 * intZ + 0.0018
            Case Is < 8.1 : dblMA = 0.00002 * intZ + 0.0015
            Case Is < 12.1 : dblMA = 0.000017 * intZ + 0.0014
            Case Is < 20.1 : dblMA = 0.000012 * intZ + 0.0013
            Case Is < 48.1 : dblMA = 0.000012 * intZ + 0.0011
            Case Is < 80.1 : dblMA = 0.00001 * intZ + 0.001
            Case Is < 128.1 : dblMA = 0.000008 * intZ + 0.0009
            Case Else : Return 0
        End Select
        Select Case intClass
            Case 4 : Return Round(dblMA * 0.71 * Inch, 5)
            Case 5 : Return Round(dblMA * Inch, 5)
            Case 6 : Return Round(dblMA * 1.4 * Inch, 5)
            Case 7 : Return Round(dblMA * 2 * Inch, 5)
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>Rounds an inch tolerance up to the next 0.0005 in.</summary>
    Private Shared Function RoundUpHalfThou(ByVal dblValue As Double) As Double
        Return Ceiling(Round(dblValue / 0.0005, 6)) * 0.0005
    End Function

    ''' <summary>ANSI B92.1 internal minor diameter tolerance (in), fillet root side fit, 30° and 37.5°.</summary>
    Protected Shared Function GetFilletRSFitTol(ByVal dblP As Double) As Double
        If dblP <= 0 Then Return 0
        Return Min(0.012, RoundUpHalfThou(0.002 + 0.03 / dblP))
    End Function

    ''' <summary>ANSI B92.1 internal minor diameter tolerance (in), 45° fillet root side fit.</summary>
    Protected Shared Function GetFilletRSFitTol45Degree(ByVal dblP As Double) As Double
        If dblP <= 0 Then Return 0
        Return Min(0.01, RoundUpHalfThou(0.0015 + 0.025 / dblP))
    End Function

    ''' <summary>ANSI B92.1 internal minor diameter tolerance (in), 30° flat root side fit.</summary>
    Protected Shared Function GetInternalFlatRSFitMinorDiaTol(ByVal dblP As Double) As Double
        If dblP <= 0 Then Return 0
        Return Min(0.012, RoundUpHalfThou(0.002 + 0.03 / dblP))
    End Function

    ''' <summary>ANSI B92.1 internal minor diameter tolerance (in), 30° major diameter fit.</summary>
    Protected Shared Function GetInternalMajorDiaFitMinorDiaTol(ByVal dblP As Double) As Double
        If dblP <= 0 Then Return 0
        Return Min(0.008, RoundUpHalfThou(0.001 + 0.02 / dblP))
    End Function

    ''' <summary>
    ''' ANSI B92.1: True when the internal minor diameter must be raised above the standard value
    ''' (z − 1)/P (30°) or (z − 0.8)/P (37.5°) to clear the external spline's form diameter D_FE
    ''' plus twice the form clearance, which happens for small tooth counts.
    ''' </summary>
    Protected Shared Function CheckForModifiedDiDFE(ByVal dblPA As Double, ByVal dblP As Double, ByVal intZ As Integer) As Boolean
        If dblP <= 0 Or intZ < 1 Then Return False
        Dim dblDFE As Double
        Dim dblStandard As Double
        If dblPA <= 30.01 Then
            dblDFE = Sqrt(3 * intZ ^ 2 + (intZ - 5.359) ^ 2) / (2 * dblP)
            dblStandard = (intZ - 1.0) / dblP
        ElseIf dblPA <= 37.51 Then
            dblDFE = Sqrt(3 * intZ ^ 2 + (intZ - 0.016 * dblP - 4.5) ^ 2) / (2 * dblP)
            dblStandard = (intZ - 0.8) / dblP
        Else
            Return False
        End If
        Dim dblFormClearance As Double = Max(0.002, Min(0.01, 0.001 * intZ / dblP))
        Return dblDFE + 2 * dblFormClearance > dblStandard
    End Function

#End Region

End Class
