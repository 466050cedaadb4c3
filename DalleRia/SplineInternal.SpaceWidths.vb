' Computes the space widths, fillet values, tolerance figures and over-pin inspection measurements
' of an internal spline, with a separate formula for each value of Standard. Each width getter
' recomputes its m_ field from the current inputs when a tolerance class or deviation is set;
' otherwise it returns whatever the setter last stored, so a width can be either derived or
' entered by hand. The widths read one another: min actual reads max actual, max effective reads
' min effective or max actual, and the DIN values build on dblDinBasicSpaceWidth plus the Aei, T
' and TE terms. The gage and pin properties choose one of these widths through Spline_Gages_INT
' and pass it to Tolerance.GetOverPinMeasurement, and the string properties format the doubles for
' the property grid.
Option Strict Off
Option Explicit On
Imports DalleRia.SplineInherit
Imports DalleRia.LibDXFSharp
Imports DalleRia.LibDXFSharp.Types
Imports DalleRia.LibDXFSharp.Types.Primitives
Partial Public Class SplineInternal
	Inherits SplineInherit

    ''' <summary>
    ''' Machine Tolerance from table
    ''' </summary>
    ''' <param name="iClass">Class Index</param>
    ''' <value>Table Machine Tolerance</value>
    ''' <remarks></remarks>
    Public ReadOnly Property dblMachineTolerance(ByVal iClass As Integer) As Double
        Get
            ' CShort raises an OverflowException if the tooth count is above 32767.
            Dim intD As Short = CShort(intNumberOfTeeth)
            Dim dblReturn As Double
            Dim dblTemp As Double
            ' The Case bounds are tested in order and the first match wins, so each band covers
            ' pitches from the previous bound up to its own. For example, pitch 10 with 20 teeth
            ' falls in the < 12.1 band and gives 0.00001 * 20 + 0.0011 = 0.0013.
            Select Case dblDiametralPitch
                Case Is < 3.1

                    dblTemp = 0.000018 * intD + 0.0014

                Case Is < 5.1

                    dblTemp = 0.000015 * intD + 0.0013

                Case Is < 8.1

                    dblTemp = 0.000015 * intD + 0.0011

                Case Is < 12.1

                    dblTemp = 0.00001 * intD + 0.0011

                Case Is < 20.1

                    dblTemp = 0.000007 * intD + 0.0011

                ' This band uses the same line as the < 20.1 band, so every pitch from 12.1 up to
                ' 48.1 gets one formula.
                Case Is < 48.1

                    dblTemp = 0.000007 * intD + 0.0011

                Case Is < 80.16

                    dblTemp = 0.000006 * intD + 0.0009

                Case Is < 128.1

                    dblTemp = 0.000005 * intD + 0.0009

                Case Else

                    ' A pitch of 128.1 or more returns 0 here, before any class scaling or
                    ' rounding is applied.
                    Return 0#

            End Select
            ' The class index scales the base value: 4 by 0.71, 5 by 1, 6 by 1.4 and 7 by 2, each
            ' multiplied by Inch. Any other index gives 0. Continuing the example, class 6 gives
            ' 0.0013 * 1.4 = 0.00182 times Inch.
            Select Case iClass
                Case 4
                    dblReturn = dblTemp * 0.71 * Inch
                Case 5
                    dblReturn = dblTemp * Inch
                Case 6
                    dblReturn = dblTemp * 1.4 * Inch
                Case 7
                    dblReturn = dblTemp * 2 * Inch
                Case Else
                    dblReturn = 0
            End Select
            ' Rounding to five places happens after the Inch scaling, so it applies in the final
            ' units.
            Return System.Math.Round(dblReturn, 5)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Shadows ReadOnly Property intClass() As Short
        Get
            ' Shadows hides any base intClass, so a caller that holds this object as SplineInherit
            ' reaches the base member rather than this one. GetMachineAllowance and
            ' GetEffectiveVariation receive this value.
            Return m_intClass
        End Get
    End Property




    ''' <summary>
    ''' Spline Class JIS in DefaultGTX.xml
    ''' </summary>
    ''' <value>Spline Class JIS</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Shadows Property intClassJIS() As Short
        Get
            ' A slot equal to Nothing (the default value) is set to 5 and kept, so a stored 0
            ' always reads back as 5.
            If m_intStream(0) = Nothing Then m_intStream(0) = 5
            intClassJIS = CShort(m_intStream(0))
        End Get
        Set(ByVal Value As Short)
            m_intStream(0) = Value
        End Set
    End Property


    ''' <summary>
    ''' Fillet Radius Coefficient
    ''' </summary>
    ''' <value>Fillet Radius Coefficient</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Shadows Property dblFilletCoef() As Double
        Get

            ' When a class or deviation is set, the getter overwrites m_dblFilletCoef, so any
            ' value assigned earlier is replaced. With No_Class the stored value is returned, and
            ' the dblFilletRadius setter fills it. Pressure angles above 45.001 match no band and
            ' leave the previous stored value in place.
            Select Case Standard
                Case 0
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        Select Case dblPressureAngle
                            Case Is <= 30.001
                                ' At 30 degrees or below, fit 0 takes the larger coefficient
                                ' (0.34) and every other fit takes 0.133.
                                Select Case intFit
                                    Case 0
                                        m_dblFilletCoef = 0.34
                                    Case Else
                                        m_dblFilletCoef = 0.133
                                End Select
                            Case Is <= 37.501
                                m_dblFilletCoef = 0.34
                            Case Is <= 45.001
                                m_dblFilletCoef = 0.34
                        End Select
                    Else
                        Return m_dblFilletCoef
                    End If

                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        Select Case dblPressureAngle
                            Case Is <= 30.001
                                Select Case intFit
                                    Case 0
                                        m_dblFilletCoef = 0.4
                                    Case Else
                                        m_dblFilletCoef = 0.2
                                End Select

                            Case Is <= 37.501
                                m_dblFilletCoef = 0.3
                            Case Is <= 45.001
                                m_dblFilletCoef = 0.25
                        End Select
                    Else
                        Return m_dblFilletCoef
                    End If

                ' DIN_5480 is gated on Deviation instead of a tolerance class.
                Case InternationalStandard.DIN_5480
                    If Deviation <> enmTolerance_Position.No_Class Then

                        m_dblFilletCoef = 0.16
                    Else
                        Return m_dblFilletCoef
                    End If

                Case InternationalStandard.DIN_5482
                    ' DIN_5482 is forced to 0 on every read, whatever value was set.
                    m_dblFilletCoef = 0.0

                Case InternationalStandard.JIS_B_1603
                    If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                        Select Case dblPressureAngle
                            Case Is <= 30.001
                                Select Case intFit
                                    Case 0
                                        m_dblFilletCoef = 0.4
                                    Case Else
                                        m_dblFilletCoef = 0.2
                                End Select
                            Case Is <= 37.501
                                m_dblFilletCoef = 0.3
                            Case Is <= 45.001
                                m_dblFilletCoef = 0.25
                        End Select
                    Else
                        Return m_dblFilletCoef
                    End If

            End Select
            ' Standards without a case here, such as SAE, return the stored coefficient unchanged.
            Return m_dblFilletCoef

        End Get
        Set(ByVal Value As Double)
            m_dblFilletCoef = Value
        End Set
    End Property

    ''' <summary>
    ''' Fillet radius
    ''' </summary>
    ''' <value>Fillet radius</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Shadows Property dblFilletRadius() As Double
        Get
            ' Standard 0 divides the coefficient by the diametral pitch. The module-based ANSI and
            ' JIS standards multiply by the module and convert with Inch / 25.4; for example,
            ' coefficient 0.4 with module 2 and Inch 1 gives 0.8 / 25.4 ≈ 0.0315.
            Select Case Standard
                Case 0
                    Return (dblFilletCoef / dblDiametralPitch) * Inch
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    Return (dblFilletCoef * dblModule * Inch) / 25.4
                Case InternationalStandard.JIS_B_1603
                    Return (dblFilletCoef * dblModule * Inch) / 25.4
                Case InternationalStandard.DIN_5482
                    ' DIN_5482 ignores the coefficient and chooses by tooth count: up to 21 gives
                    ' 0.15, up to 29 gives 0.25, up to 44 gives 0.35, and more gives 0.001. None
                    ' of these values is scaled by Inch.
                    Select Case intNumberOfTeeth
                        Case Is <= 21
                            Return 0.15
                        Case Is <= 29
                            Return 0.25
                        Case Is <= 44
                            Return 0.35
                        Case Else
                            Return 0.001
                    End Select

                ' DIN_5480 and SAE return coefficient times module with no Inch conversion.
                Case Else
                    Return dblFilletCoef * dblModule
            End Select
        End Get
        Set(ByVal Value As Double)

            ' The setter converts a radius back into a coefficient only when the standard's class
            ' or deviation is No_Class. Otherwise the assignment is dropped, because the getter
            ' would recompute the coefficient anyway.
            Select Case Standard
                Case InternationalStandard.DIN_5480
                    If Deviation = enmTolerance_Position.No_Class Then
                        dblFilletCoef = (Value / dblModule)
                    End If
                Case InternationalStandard.JIS_B_1603
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        dblFilletCoef = (Value * (25.4 / Inch)) / dblModule
                    End If
                ' This branch covers Standard 0, ANSI module, DIN_5482 and SAE, all of which are
                ' gated on Tolerance_Class.
                Case Else

                    If Tolerance_Class = enumTolerance_Class.No_Class Then
                        Select Case Standard
                            Case 0
                                ' This is the inverse of coef / pitch * Inch. For example, pitch
                                ' 10 and radius 0.034 with Inch 1 give coefficient 0.34, which
                                ' reads back as 0.034.
                                dblFilletCoef = dblDiametralPitch * (Value / Inch)
                            Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                                ' This is the inverse of coef * module * Inch / 25.4.
                                dblFilletCoef = (Value * (25.4 / Inch)) / dblModule
                            Case Else
                                ' This is the inverse of coef * module, which the getter uses for
                                ' standards without an Inch conversion.
                                dblFilletCoef = Value / dblModule
                        End Select
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Only Standard 0 with a flat-root major-diameter fit gives a figure: 0.12 / pitch * Inch, to
    ''' four decimals, followed by the LengthUnits text. For example, pitch 12 with Inch 1 gives
    ''' "0.0100". Every other case gives "N/A".
    ''' </summary>
    Public Function strMaxSplineCornerClearance() As String
        If Standard = 0 Then
            If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                Return CStr(Format(0.12 / dblDiametralPitch * Inch, "0.0000")) & LengthUnits.ToString
            Else
                Return "N/A"
            End If
        Else
            Return "N/A"
        End If
    End Function
    ''' <summary>
    ''' The result begins with "/" so that appending it to strMaxSplineCornerClearance gives
    ''' "max/min". It uses 0.2 / pitch; for pitch 12 that is 0.01667, formatted "0.0167". The empty
    ''' string in the other cases leaves "N/A" standing alone.
    ''' </summary>
    Public Function strMinSplineCornerClearance() As String
        If Standard = 0 Then
            If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                Return "/" & CStr(Format(0.2 / dblDiametralPitch * Inch, "0.0000")) & LengthUnits.ToString
            Else
                Return ""
            End If
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Measured width between pins
    ''' </summary>
    ''' <value>Width between pins Actual Minimum</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblMeasurementBetweenPinsActMin() As Double
        Get
            ' The fifth argument is circular pitch minus the min actual space width, which is the
            ' matching tooth thickness. ActMax and EffMax make the same call and differ only in
            ' that width. These three use dblPinDiameter, while the gage measurements use
            ' dblPinDiameterGoNoGo.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblCirclePitch - dblMinActualSpaceWidth, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0)
        End Get
    End Property
    ''' <summary>
    ''' Measured width between pins
    ''' </summary>
    ''' <value>Width between pins Actual Maximum</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblMeasurementBetweenPinsActMax() As Double
        Get
            ' This passes circular pitch minus the max actual space width.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblCirclePitch - dblMaxActualSpaceWidth, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0)
        End Get
    End Property

    ''' <summary>
    ''' Measured width between pins
    ''' </summary>
    ''' <value>Width between pins effective maximum</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblMeasurementBetweenPinsEffMax() As Double
        Get
            ' Despite the Max in its name, this property subtracts dblMinEffectiveSpaceWidth from
            ' the circular pitch.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblCirclePitch - dblMinEffectiveSpaceWidth, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0)
        End Get
    End Property


    ''' <summary>
    ''' Go Composite Plug Measurement Over Pins
    ''' </summary>
    ''' <value>Go Composite Plug Measurement Over Pins (inch)</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblMeasurementOverPinsGoCompositePlug() As Double
        Get
            ' The go gage tooth is the minimum effective space width, whichever gage is selected.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblMinEffectiveSpaceWidth, dblNormalPitch, dblPressureAngle, 0, CDbl(dblCirclePitch), False, False, 0)
        End Get
    End Property

    ''' <summary>
    ''' Go Composite Plug Measurement Over Pins
    ''' </summary>
    ''' <value>Go Composite Plug Measurement Over Pins (inch)</value>
    ''' <remarks></remarks>
    <System.ComponentModel.CategoryAttribute("h Inspection"), OrderedPropertyGrid.PropertyOrder(461), System.ComponentModel.Description("Defines the Go Composite Plug Measurement Over Pins.")> _
    Public ReadOnly Property Measurement_Over_Pins_Go_Composite_Plug() As String
        Get
            ' The format pattern is strDecimals followed by "00", so this shows two more digits
            ' than strDecimals alone, with the LengthUnits text appended.
            Return CStr(Format(dblMeasurementOverPinsGoCompositePlug, strDecimals & "00" & LengthUnits))
        End Get
    End Property
    ''' <summary>
    ''' NotGo Composite Ring Measurement Over Pins
    ''' </summary>
    ''' <value>NotGo Composite Ring Measurement Over Pins (inch)</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblMeasurementOverPinsNotGoCompositePlug() As Double
        Get
            ' Like the Go plug, this passes the width itself rather than pitch minus width, here
            ' the max effective space width, with the first flag False.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblMaxEffectiveSpaceWidth, dblNormalPitch, dblPressureAngle, 0, CDbl(dblCirclePitch), False, False, 0)
        End Get
    End Property


    ''' <summary>
    ''' NotGo Composite Ring Measurement Over Pins
    ''' </summary>
    ''' <value>NotGo Composite Ring Measurement Over Pins (inch)</value>
    ''' <remarks></remarks>
    <System.ComponentModel.CategoryAttribute("h Inspection"), OrderedPropertyGrid.PropertyOrder(461), System.ComponentModel.Description("Defines the NotGo Composite Ring Measurement Over Pins.")> _
    Public ReadOnly Property Measurement_Over_Pins_NotGo_Composite_Plug() As String
        Get
            Return CStr(Format(dblMeasurementOverPinsNotGoCompositePlug, strDecimals & "00" & LengthUnits))
        End Get
    End Property

    ''' <summary>
    ''' Go Sector Ring Measurement Over Pins
    ''' </summary>
    ''' <value>Go Sector Ring Measurement Over Pins (inch)</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblMeasurementOverPinsNotGoSectorPlug() As Double
        Get
            ' The NotGo sector measurement uses the max actual space width, the same width
            ' dblGageToothThickness picks for this gage.
            Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameterGoNoGo, dblMaxActualSpaceWidth, dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, False, 0)
        End Get
    End Property

    ''' <summary>
    ''' Go Sector Ring Measurement Over Pins
    ''' </summary>
    ''' <value>Go Sector Ring Measurement Over Pins (inch)</value>
    ''' <remarks></remarks>
    <System.ComponentModel.CategoryAttribute("h Inspection"), OrderedPropertyGrid.PropertyOrder(461), System.ComponentModel.Description("Defines the Go Sector Ring Measurement Over Pins.")> _
    Public ReadOnly Property Measurement_Over_Pins_NotGo_Sector_Plug() As String
        Get
            Return CStr(Format(dblMeasurementOverPinsNotGoSectorPlug, strDecimals & "00" & LengthUnits))
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblGageToothThickness() As Double
        Get

            ' Each gage maps to the width it checks, the same mapping as the gage branch of
            ' dblSpaceWidth. With no gage selected the result is 0.
            Select Case Spline_Gages_INT
                Case CADCreatingGoNoGo.Go_Composite_Plug_Gage
                    Return dblMinEffectiveSpaceWidth
                Case CADCreatingGoNoGo.NotGo_Composite_Plug_Gage
                    Return dblMaxEffectiveSpaceWidth
                Case CADCreatingGoNoGo.NotGo_Sector_Plug_Gage
                    Return dblMaxActualSpaceWidth
                Case Else
                    Return 0
            End Select


        End Get
    End Property

    <System.ComponentModel.CategoryAttribute("h Inspection"), OrderedPropertyGrid.PropertyOrder(461), System.ComponentModel.Description(".")> _
        Public ReadOnly Property Gage_Tooth_Thickness() As String
        Get
            ' The pattern adds one digit to strDecimals, one fewer than the over-pin strings.
            Return CStr(Format(dblGageToothThickness, strDecimals & "0" & LengthUnits))
        End Get
    End Property


    ''' <summary>
    ''' Pin Diameter for measurement over pins
    ''' </summary>
    ''' <value>Pin Diameter for measurement over pins (inch)</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblPinDiameterGoNoGo() As Double
        Get
            ' Standard 0 gives 1.92 / pitch; pitch 12 gives 0.16. ANSI module uses the pin
            ' diameter of DefaultGTX.objSplineEXT, so it follows that object's current state.
            ' Every other standard gives 0, and that 0 then flows into the gage over-pin calls.
            Select Case Standard
                Case 0
                    Return 1.92 / dblDiametralPitch
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    Return DefaultGTX.objSplineEXT.dblPinDiameter
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    <System.ComponentModel.CategoryAttribute("h Inspection"), OrderedPropertyGrid.PropertyOrder(460), System.ComponentModel.Description("Defines the GoNoGo Pin Diameter for measurement over pins.")> _
    Public ReadOnly Property Pin_Diameter_GoNoGo() As String
        Get
            ' This always shows five decimals, whatever strDecimals holds.
            Return CStr(Format(dblPinDiameterGoNoGo, "0.00000" & LengthUnits))
        End Get
    End Property

    ''' <summary>
    ''' Actual or Effective Space Width
    ''' </summary>
    ''' <value>Actual or Effective Space Width (inches)</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblSpaceWidth() As Double
        Get
            ' With no gage selected, the application option picks the average, max or min actual
            ' width. For example, min 0.157 and max 0.160 average to 0.1585. An option value
            ' outside these three falls through to Return 0.
            If Spline_Gages_INT = 0 Then
                Select Case Default1.objOptions.Component_Creation_Internal_Space_Width
                    Case Options.MMCint.Use_Average_Actual_Space_Width
                        Return (dblMinActualSpaceWidth + dblMaxActualSpaceWidth) / 2
                    Case Options.MMCint.Use_Maximum_Actual_Space_Width
                        Return dblMaxActualSpaceWidth
                    Case Options.MMCint.Use_Minimum_Actual_Space_Width
                        Return dblMinActualSpaceWidth
                End Select
            Else
                ' A selected gage overrides the option and returns the width that gage checks.
                Select Case Spline_Gages_INT
                    Case CADCreatingGoNoGo.NotGo_Sector_Plug_Gage
                        Return dblMaxActualSpaceWidth
                    Case CADCreatingGoNoGo.NotGo_Composite_Plug_Gage
                        Return dblMaxEffectiveSpaceWidth
                    Case CADCreatingGoNoGo.Go_Composite_Plug_Gage
                        Return dblMinEffectiveSpaceWidth
                End Select
            End If
            ' This is reached when neither Select matches, so the caller receives 0 rather than a
            ' stale width.
            Return 0

        End Get
    End Property


    ''' <summary>
    ''' Tooth thickness
    ''' </summary>
    ''' <value>Tooth thickness (inches)</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblToothThicknessMaxActual() As Double
        Get
            ' Min space width pairs with max tooth thickness. For example, circular pitch 0.3142
            ' minus 0.157 gives 0.1572.
            Return dblCirclePitch - dblMinActualSpaceWidth
        End Get
    End Property
    ''' <summary>
    ''' Tooth thickness
    ''' </summary>
    ''' <value>Tooth thickness (inches)</value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblToothThickness() As Double
        Get
            ' This follows dblSpaceWidth, so it changes with the gage selection and the option. A
            ' width of 0 gives the full circular pitch.
            Return dblCirclePitch - dblSpaceWidth
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property dblMaxActualSpaceWidth() As Double
        Get
            ' Each standard recomputes the stored width only when its class or deviation is set;
            ' otherwise the value last assigned through the setter is returned.
            Select Case Standard
                Case 0
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' For Standard 0 the max actual width is the basic space width plus the
                        ' total spline tolerance.
                        m_dblMaxActualSpaceWidth = (dblSpaceWidthBasic + dblTotalSplineTolerance)
                    End If
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' Despite its name, this local holds only the addendum-modification term
                        ' -2·x·m·tan α, with α converted from degrees to radians. For example, x
                        ' 0.1, m 2 and α 30 give -0.4 * 0.57735 ≈ -0.2309. This term and the
                        ' tolerance are scaled by Inch / 25.4 before being added to
                        ' dblSpaceWidthBasic.
                        Dim dblBasicSpaceWidth As Double = (-2 * dblAddModCoef * dblModule * Math.Tan(dblPressureAngle * (Math.PI / 180)))
                        m_dblMaxActualSpaceWidth = dblSpaceWidthBasic + (dblTotalSplineTolerance * Inch) / 25.4 + (dblBasicSpaceWidth * Inch) / 25.4
                    End If
                Case InternationalStandard.DIN_5480
                    If Deviation <> enmTolerance_Position.No_Class Then

                        ' The DIN basic width is m·π/2 minus the same addendum term; m 2 with x 0
                        ' gives π ≈ 3.1416. Adding dblDINAee (Aei + T) gives the max actual width.
                        Dim dblBasicSpaceWidth As Double = dblModule * Math.PI / 2 - (2 * dblAddModCoef * dblModule * Math.Tan(dblPressureAngle * (Math.PI / 180)))
                        Dim dblTE As Double = Formulas.GetDimensionalTolerance_TE_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
                        Dim dblAee As Double = dblDINAee
                        m_dblMaxActualSpaceWidth = dblBasicSpaceWidth + dblAee
                    End If
                Case InternationalStandard.DIN_5482
                    ' DIN_5482 starts from the tabulated width in dblDinBasicSpaceWidth instead of
                    ' the formula.
                    If Deviation <> enmTolerance_Position.No_Class Then
                        Dim dblTE As Double = Formulas.GetDimensionalTolerance_TE_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
                        Dim dblAee As Double = dblDINAee
                        ' Uses the tabulated DIN_5482 basic width plus Aee.
                        m_dblMaxActualSpaceWidth = dblDinBasicSpaceWidth + dblAee
                    End If
                Case InternationalStandard.JIS_B_1603
                    If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                        Dim dblBasicSpaceWidth As Double = (-2 * dblAddModCoef * dblModule * Math.Tan(dblPressureAngle * (Math.PI / 180)))
                        ' JIS converts the tolerance and the addendum term together through Inch /
                        ' 25.4, which is equivalent to the ANSI module sum.
                        m_dblMaxActualSpaceWidth = dblSpaceWidthBasic + (dblTotalSplineTolerance + dblBasicSpaceWidth) * (Inch / 25.4)
                    End If
                Case InternationalStandard.SAE
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' SAE takes a fixed fraction of the nominal diameter by tooth count; for
                        ' example, 6 teeth on a nominal diameter of 1.5 gives 0.375. Tooth counts
                        ' other than 4, 6, 10 and 16 keep the stored value.
                        Select Case intNumberOfTeeth
                            Case 4
                                m_dblMaxActualSpaceWidth = dblDiameterNominalSAE * 0.241
                            Case 6
                                m_dblMaxActualSpaceWidth = dblDiameterNominalSAE * 0.25
                            Case 10
                                m_dblMaxActualSpaceWidth = dblDiameterNominalSAE * 0.156

                            Case 16
                                m_dblMaxActualSpaceWidth = dblDiameterNominalSAE * 0.098
                        End Select
                    End If
            End Select
            Return m_dblMaxActualSpaceWidth
        End Get
        Set(ByVal Value As Double)
            m_dblMaxActualSpaceWidth = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblDINAeiE() As Double
        Get
            ' AeiE is Aee less the tolerance TE, so the DIN min actual width is basic + Aei + T −
            ' TE.
            Return dblDINAee - dblDINTE
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblDINAee() As Double
        Get
            ' Aee is Aei plus the total tolerance T. dblMaxActualSpaceWidth and dblDINAeiE both
            ' build on it.
            Return dblDinAei + dblDINT
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property dblMinActualSpaceWidth() As Double
        Get
            Select Case Standard
                Case 0
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' Reading dblMaxActualSpaceWidth here also refreshes
                        ' m_dblMaxActualSpaceWidth as a side effect. The allowance comes from the
                        ' class, pitch, tooth count and pressure angle.
                        Dim dblAllowance As Double = GetMachineAllowance(intClass, dblDiametralPitch, intNumberOfTeeth, dblPressureAngle)
                        m_dblMinActualSpaceWidth = (dblMaxActualSpaceWidth - dblAllowance)
                    End If
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' ANSI module starts from dblBasicToothThickness and adds the effective
                        ' variation converted by Inch / 25.4.
                        m_dblMinActualSpaceWidth = dblBasicToothThickness + (GetEffectiveVariation(intClass) * Inch) / 25.4
                    End If
                Case InternationalStandard.DIN_5480, InternationalStandard.DIN_5482
                    If Deviation <> enmTolerance_Position.No_Class Then

                        ' For example, basic 3.1416, Aei 0.05, T 0.08 and TE 0.06 give 3.1416 +
                        ' 0.07 = 3.2116.
                        m_dblMinActualSpaceWidth = (dblDinBasicSpaceWidth + dblDINAeiE)

                    End If
                Case InternationalStandard.JIS_B_1603
                    If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                        ' JIS makes the same sum as ANSI module but adds the effective variation
                        ' without unit conversion.
                        m_dblMinActualSpaceWidth = dblBasicToothThickness + (GetEffectiveVariation(intClass))
                    End If
                Case InternationalStandard.SAE
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        If intNumberOfTeeth = 16 Then
                            ' Reads the dblMaxActualSpaceWidth property, so the result follows
                            ' the present inputs. SAE removes 0.003 for 16 teeth
                            ' or a nominal diameter of 2 or more, and 0.002 otherwise.
                            m_dblMinActualSpaceWidth = (dblMaxActualSpaceWidth - 0.003)
                        ElseIf dblDiameterNominalSAE >= 2 Then
                            m_dblMinActualSpaceWidth = (dblMaxActualSpaceWidth - 0.003)
                        Else
                            m_dblMinActualSpaceWidth = (dblMaxActualSpaceWidth - 0.002)
                        End If
                    End If
            End Select
            Return m_dblMinActualSpaceWidth
        End Get
        Set(ByVal Value As Double)
            m_dblMinActualSpaceWidth = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property dblMaxEffectiveSpaceWidth() As Double
        Get
            Select Case Standard
                Case 0
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' Tolerance_Class.GetHashCode is used as the class index for
                        ' dblMachineTolerance, whose table covers indices 4 to 7 and returns 0 for
                        ' any other index; in that case max equals min.
                        m_dblMaxEffectiveSpaceWidth = dblMinEffectiveSpaceWidth + dblMachineTolerance(Tolerance_Class.GetHashCode)
                    End If
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' ANSI module subtracts the converted effective variation from the max
                        ' actual width, which this read also refreshes.
                        m_dblMaxEffectiveSpaceWidth = dblMaxActualSpaceWidth - (GetEffectiveVariation(intClass) * Inch) / 25.4
                    End If
                Case InternationalStandard.DIN_5480, InternationalStandard.DIN_5482
                    If Deviation <> enmTolerance_Position.No_Class Then
                        ' Assigning Nothing to a Double stores 0, so DIN max effective reads as 0
                        ' whenever a deviation is set.
                        m_dblMaxEffectiveSpaceWidth = Nothing
                    End If
                Case InternationalStandard.JIS_B_1603
                    If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                        ' JIS subtracts the effective variation without unit conversion.
                        m_dblMaxEffectiveSpaceWidth = dblMaxActualSpaceWidth - (GetEffectiveVariation(intClass))
                    End If
                Case InternationalStandard.SAE
                    ' SAE with a class set changes nothing here, so the stored value is returned.
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then


                    End If
            End Select
            Return m_dblMaxEffectiveSpaceWidth
        End Get
        Set(ByVal Value As Double)
            m_dblMaxEffectiveSpaceWidth = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblDinBasicSpaceWidth() As Double
        Get
            Dim dblBasicSpaceWidth As Double

            ' DIN_5482 looks the width up by tooth count from 8 to 44; any other count, 11
            ' included, gives 0. Every other standard uses m·π/2 − 2·x·m·tan α; for example, m
            ' 1.25 with x 0 gives 1.9635.
            If Standard = InternationalStandard.DIN_5482 Then
                Select Case intNumberOfTeeth
                    Case 8
                        dblBasicSpaceWidth = 3.09
                    Case 9
                        dblBasicSpaceWidth = 3.321
                    Case 10
                        dblBasicSpaceWidth = 2.975
                    Case 12
                        dblBasicSpaceWidth = 2.282
                    Case 13
                        dblBasicSpaceWidth = 2.513
                    Case 14
                        dblBasicSpaceWidth = 3.148
                    Case 15
                        dblBasicSpaceWidth = 3.098
                    Case 16
                        dblBasicSpaceWidth = 3.127
                    Case 17
                        dblBasicSpaceWidth = 2.867
                    Case 18
                        dblBasicSpaceWidth = 3.53
                    Case 19
                        dblBasicSpaceWidth = 2.985
                    Case 20
                        dblBasicSpaceWidth = 3.042
                    Case 21
                        dblBasicSpaceWidth = 3.1
                    Case 22
                        dblBasicSpaceWidth = 2.933
                    Case 23
                        dblBasicSpaceWidth = 3.28
                    Case 24
                        dblBasicSpaceWidth = 2.933
                    Case 25
                        dblBasicSpaceWidth = 2.875
                    Case 26
                        dblBasicSpaceWidth = 3.164
                    Case 27
                        dblBasicSpaceWidth = 3.741
                    Case 28
                        dblBasicSpaceWidth = 4.03
                    Case 29
                        dblBasicSpaceWidth = 2.797
                    Case 30
                        dblBasicSpaceWidth = 3.317
                    Case 31
                        dblBasicSpaceWidth = 3.259
                    Case 32
                        dblBasicSpaceWidth = 3.201
                    Case 33
                        dblBasicSpaceWidth = 3.144
                    Case 34
                        dblBasicSpaceWidth = 3.663
                    Case 35
                        dblBasicSpaceWidth = 4.183
                    Case 36
                        dblBasicSpaceWidth = 4.125
                    Case 37
                        dblBasicSpaceWidth = 0.734
                    Case 38
                        dblBasicSpaceWidth = 1.167
                    Case 39
                        dblBasicSpaceWidth = 1.6
                    Case 40
                        dblBasicSpaceWidth = 1.456
                    Case 41
                        dblBasicSpaceWidth = 1.311
                    Case 42
                        dblBasicSpaceWidth = 1.744
                    Case 43
                        dblBasicSpaceWidth = 2.177
                    Case 44
                        dblBasicSpaceWidth = 2.033
                    Case Else
                        dblBasicSpaceWidth = 0
                End Select
            Else
                dblBasicSpaceWidth = dblModule * Math.PI / 2 - (2 * dblAddModCoef * dblModule * Math.Tan(dblPressureAngle * (Math.PI / 180)))
            End If
            Return dblBasicSpaceWidth
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblDINKe() As Double
        Get
            ' Ke, the basic width plus Aei, is what dblMinEffectiveSpaceWidth returns for both DIN
            ' standards.
            Return dblDinBasicSpaceWidth + dblDinAei
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblDINKeE() As Double
        Get
            ' KeE adds T − TE to Ke. For example, Ke 3.19, T 0.08 and TE 0.05 give 3.22, the same
            ' as the DIN min actual width.
            Return dblDINKe + (dblDINT - dblDINTE)
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property dblMinEffectiveSpaceWidth() As Double
        Get
            Select Case Standard
                Case 0
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        Select Case dblPressureAngle
                            ' These band limits are 30.01 and 37.51, not the 30.001 and 37.501
                            ' used for the fillet. The three bands give (π/2)/P, (π/2 + 0.1)/P and
                            ' (π/2 + 0.2)/P, times Inch; pitch 10 gives 0.15708, 0.16708 and
                            ' 0.17708 before scaling.
                            Case Is <= 30.01
                                ' Both fit branches give π / (2P), so intFit does not change this
                                ' result.
                                Select Case intFit
                                    Case 2
                                        m_dblMinEffectiveSpaceWidth = (Math.PI / (2 * dblDiametralPitch)) * Inch
                                    Case Else
                                        m_dblMinEffectiveSpaceWidth = (Math.PI / (2 * dblDiametralPitch)) * Inch
                                End Select
                            Case Is <= 37.51
                                m_dblMinEffectiveSpaceWidth = (1.6707963267948966 / dblDiametralPitch) * Inch
                            Case Else
                                m_dblMinEffectiveSpaceWidth = (1.7707963267948965 / dblDiametralPitch) * Inch
                        End Select
                    End If
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then
                        ' ANSI module and JIS both compute from dblDiametralPitch here, not from
                        ' the module.
                        m_dblMinEffectiveSpaceWidth = ((Math.PI) / (2 * dblDiametralPitch)) * Inch
                    End If
                Case InternationalStandard.DIN_5480, InternationalStandard.DIN_5482
                    If Deviation <> enmTolerance_Position.No_Class Then
                        m_dblMinEffectiveSpaceWidth = dblDINKe
                    End If
                Case InternationalStandard.JIS_B_1603
                    If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                        m_dblMinEffectiveSpaceWidth = ((Math.PI) / (2 * dblDiametralPitch)) * Inch
                    End If
                Case InternationalStandard.SAE
                    If Tolerance_Class <> enumTolerance_Class.No_Class Then

                        ' Nothing stores 0, so SAE min effective reads as 0 whenever a class is
                        ' set.
                        m_dblMinEffectiveSpaceWidth = Nothing

                    End If
            End Select
            Return m_dblMinEffectiveSpaceWidth
        End Get
        Set(ByVal Value As Double)
            m_dblMinEffectiveSpaceWidth = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property dblMidPlane() As Double
        Get
            ' This is half the face width; for example, a face width of 1.0 gives 0.5.
            Return dblFaceWidth / 2
        End Get
    End Property
    Public ReadOnly Property dblCenterDistance(ByVal Index As Short) As Double
        Get
            ' The index is not read, and every index gives 0.
            Return 0
        End Get
    End Property

End Class
