' Exposes an internal spline's inspection and tolerance values as property-grid entries, each
' tagged with a category and a sort order. Many getters check the active Standard first and return
' "n/a" or 0 when it does not apply; otherwise they format a stored or computed value with
' strDecimals and LengthUnits. Most setters parse the typed text or range-check it, and several of
' them do nothing while blnLocked is set. Some getters also change state: the two class getters
' write warning text into slot 31 of the base Item list, the blank-diameter getter writes slot 32
' and may replace the stored blank, and Tolerance_Grade fills in a default. The ANSI and module
' tolerance figures come from the shared helpers lower down, such as dblTotalToleranceModule,
' GetEffectiveVariation and the variation lookups.
Option Explicit On

Imports System.ComponentModel
Imports DalleRia.OrderedPropertyGrid

Partial Public Class SplineInternal
    Inherits SplineInherit

#Region "Private Variables and properties"

#End Region

#Region "Measurement Subs Over Pins"
    ''' <summary>
    ''' Under SAE the pin diameter reads "n/a". Otherwise it is shown with five fixed decimals, not
    ''' strDecimals. A typed value is parsed by ExtractLinearValue to five places in LengthUnits and
    ''' is stored only when that call reports a change through blnChanged. Storing it also switches
    ''' blnUseAutoPin off.
    ''' </summary>
    <Category("h Inspection"), PropertyOrder(460),
Description("Pin Diameter defines the diameter of the pins or wires used with Measurement over Pins.")>
    Public Property Pin_Diameter() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            End If
            Return Format(dblPinDiameter, "0.00000" & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnChanged As Boolean
            ' Text that yields no change leaves blnChanged False, so m_dblPinDiameter and
            ' blnUseAutoPin keep their previous values.
            ExtractLinearValue(value, dblValue, 5, LengthUnits, blnChanged)
            If blnChanged Then
                m_dblPinDiameter = dblValue
                blnUseAutoPin = False
                Exit Property
            End If
        End Set
    End Property
    ''' <summary>
    ''' The minimum over-pin measurement reads "n/a" under SAE. The setter does not write any field
    ''' itself.
    ''' </summary>
    <Category("h Inspection"), PropertyOrder(462),
Description("Measurement Over Pins Minimum is the minimum measurement over two pins diametrically apposed in a spline and is normally used for inspection.")>
    Public Property Measurement_Between_Pins_Act_Min() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            End If
            Return Format(dblMeasurementBetweenPinsActMin, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnChanged As Boolean
            ExtractLinearValue(value, dblValue, 5, LengthUnits, blnChanged)
            If blnChanged Then
                ' The parsed value goes to MsgOverPinMeasurement with ChangeValue.MinPin and True.
                ' Whatever is recalculated from it happens inside that routine.
                MsgOverPinMeasurement(Me, dblValue, ChangeValue.MinPin, True)
                Exit Property
            End If
        End Set
    End Property
    ''' <summary>
    ''' This follows the same pattern as the minimum. An edit is forwarded as ChangeValue.MaxPin,
    ''' and the last argument is False instead of True.
    ''' </summary>
    <Category("h Inspection"), PropertyOrder(461),
Description("Measurement Over Pins Maximum is the maximum measurement over two pins diametrically apposed in a spline and is normally used for inspection.")>
    Public Property Measurement_Between_Pins_Act_Max() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            End If
            Return Format(dblMeasurementBetweenPinsActMax, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnChanged As Boolean
            ExtractLinearValue(value, dblValue, 5, LengthUnits, blnChanged)
            If blnChanged Then
                MsgOverPinMeasurement(Me, dblValue, ChangeValue.MaxPin, False)
                Exit Property
            End If
        End Set
    End Property
    ''' <summary>
    ''' Edits are forwarded to MsgOverPinMeasurement as ChangeValue.EffMinPin with True, the same
    ''' flag the minimum entry passes.
    ''' </summary>
    <Category("h Inspection"), PropertyOrder(463),
Description("Measurement Over Pins Maximum is the effective measurement over two pins diametrically apposed in a spline and is normally used for inspection.")>
    Public Property Measurement_Between_Pins_Eff_Min() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            End If
            Return Format(dblMeasurementBetweenPinsEffMax, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnChanged As Boolean
            ExtractLinearValue(value, dblValue, 5, LengthUnits, blnChanged)
            If blnChanged Then
                MsgOverPinMeasurement(Me, dblValue, ChangeValue.EffMinPin, True)
                Exit Property
            End If
        End Set
    End Property

#End Region

#Region "Chordal Measurement"

    ''' <summary>
    ''' The tooth count for the chordal span is returned through Str. Str puts a leading space
    ''' before a positive number, so 4 reads " 4".
    ''' </summary>
    <Category("h Inspection"), PropertyOrder(464),
    Description("Number of Teeth to Gage Over defines the number of teeth that are used in conjunction with Chordal Measurement.")>
    Public Property Chordal_Measurement_Teeth_to_Gage_Over() As String
        Get
            If Standard = InternationalStandard.SAE Then
                Return "n/a"
            End If
            Return Str(intNumberOfTeethtoGageOver)
        End Get
        Set(ByVal value As String)
            If blnLocked = True Then Exit Property
            If IsNumeric(value) Then
                ' A value is accepted only when it is strictly between 0 and a third of the tooth
                ' count. With 30 teeth, 1 through 9 are kept, but 10 is refused because it is not
                ' below 30/3. Non-numeric or out-of-range text is dropped without a message. The
                ' string is converted implicitly for the comparison and the assignment.
                If value > 0 And value < (intNumberOfTeeth / 3) Then
                    intNumberOfTeethtoGageOver = value
                    Exit Property
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Shows two span measurements over intNumberOfTeethtoGageOver teeth as "A/B". Each half uses
    ''' one limit of the actual space width.
    ''' </summary>
    <Category("h Inspection"), PropertyOrder(465),
    Description("Chordal Measurement is a straight-line measurement across a specified number of teeth.  Normally used for inspection.")>
    Public ReadOnly Property Chordal_Measurement() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Dim dblMDminargi As Double
            Dim dblMDargi As Double
            Dim dblTempOffset As Double

            ' The offset handed to GetSpanMeasurements is the circular pitch minus a space width.
            ' For example, a circular pitch of 0.31416 and a minimum space width of 0.157 give
            ' 0.15716. The wider maximum space width gives the smaller offset.
            dblTempOffset = (dblCirclePitch - dblMinActualSpaceWidth)
            dblMDminargi = GetSpanMeasurements(dblPitchDiameter, dblMajorDiameterMax, dblAddendum, dblBaseDiameter, dblPressureAngle, dblNormalPitch, intNumberOfTeeth, 0, dblTempOffset, dblFaceWidth, intNumberOfTeethtoGageOver, False)
            dblTempOffset = (dblCirclePitch - dblMaxActualSpaceWidth)
            dblMDargi = GetSpanMeasurements(dblPitchDiameter, dblMajorDiameterMax, dblAddendum, dblBaseDiameter, dblPressureAngle, dblNormalPitch, intNumberOfTeeth, 0, dblTempOffset, dblFaceWidth, intNumberOfTeethtoGageOver, False)
            ' If either call returns 0, no span is available, so the whole display becomes "n/a"
            ' instead of showing only one half.
            If dblMDminargi = 0 Or dblMDargi = 0 Then
                Return "n/a"
            End If
            ' The result for the maximum space width comes first and the one for the minimum space
            ' width follows the slash. These match Chordal_Measurement_Min and
            ' Chordal_Measurement_Max respectively.
            Return Format(dblMDargi, strDecimals & LengthUnits) & "/" & Format(dblMDminargi, strDecimals & LengthUnits)
        End Get
    End Property
    ''' <summary>
    ''' This is hidden from the grid and returns the span for the minimum actual space width alone.
    ''' It has no SAE check and no zero check, so a failed span is formatted as 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Chordal_Measurement_Max() As String
        Get
            Dim dblTempOffset As Double
            dblTempOffset = (dblCirclePitch - dblMinActualSpaceWidth)
            Return Format(GetSpanMeasurements(dblPitchDiameter, dblMajorDiameterMax, dblAddendum, dblBaseDiameter, dblPressureAngle, dblNormalPitch, intNumberOfTeeth, 0, dblTempOffset, dblFaceWidth, intNumberOfTeethtoGageOver, False), strDecimals & LengthUnits)
        End Get
    End Property
    ''' <summary>
    ''' This is the hidden counterpart built from the maximum actual space width. It also skips the
    ''' SAE and zero checks that the combined display applies.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Chordal_Measurement_Min() As String
        Get
            Dim dblTempOffset As Double
            dblTempOffset = (dblCirclePitch - dblMaxActualSpaceWidth)
            Return Format(GetSpanMeasurements(dblPitchDiameter, dblMajorDiameterMax, dblAddendum, dblBaseDiameter, dblPressureAngle, dblNormalPitch, intNumberOfTeeth, 0, dblTempOffset, dblFaceWidth, intNumberOfTeethtoGageOver, False), strDecimals & LengthUnits)
        End Get
    End Property
#End Region

#Region "Tolerance Setups"
    <Category("j Tolerances JIS"), PropertyOrder(490),
    Description("Defines the Tolerance class for the component.")>
    Public Property Tolerance_Class_JIS() As enumTolerance_ClassJIS
        Get
            ' Slot 31 of the base Item list holds a class warning. Under DIN_5480 the slot is left
            ' untouched. Under the two ANSI standards the message is set when m_intClass is above
            ' 7 and cleared otherwise. Under every other standard it is cleared. The test reads
            ' m_intClass, which is the ANSI class field, not intClassJIS.
            Dim intMyTempError As Short = 31
            If Not Standard = InternationalStandard.DIN_5480 Then
                If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Or Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                    If m_intClass > 7 Then
                        MyBase.Item(intMyTempError) = "A non-ANSI class is specified for an ANSI Spline."
                    Else
                        MyBase.Item(intMyTempError) = ""
                    End If
                Else
                    MyBase.Item(intMyTempError) = ""
                End If
            End If
            Return intClassJIS
        End Get
        Set(ByVal value As enumTolerance_ClassJIS)
            If blnLocked = True Then Exit Property
            intClassJIS = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the constant "H" under every standard.
    ''' </summary>
    <Category("j Tolerances JIS"), PropertyOrder(491),
  Description("Defines the Spline Fit Class for the component.  Always H for internal splines.")>
    Public ReadOnly Property Spline_Fit_Class_JIS() As String
        Get
            Return "H"
        End Get
    End Property
    <Category("j Tolerances ANSI"), PropertyOrder(470),
    Description("Defines the Tolerance class for the component.")>
    Public Property Tolerance_Class() As enumTolerance_Class
        Get
            ' This is the same slot-31 warning logic as Tolerance_Class_JIS. Reading either
            ' property rewrites the slot from m_intClass.
            Dim intMyTempError As Short = 31
            If Not Standard = InternationalStandard.DIN_5480 Then
                If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Or Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                    If m_intClass > 7 Then
                        MyBase.Item(intMyTempError) = "A non-ANSI class is specified for an ANSI Spline."
                    Else
                        MyBase.Item(intMyTempError) = ""
                    End If
                Else
                    MyBase.Item(intMyTempError) = ""
                End If
            End If
            ' The getter converts the stored string back to a number. m_strClass therefore has to
            ' hold numeric text for CInt to succeed.
            Return CInt(m_strClass)
        End Get
        Set(ByVal value As enumTolerance_Class)
            If blnLocked = True Then Exit Property
            ' The setter writes both the string copy and the integer copy. This keeps the getter
            ' and the m_intClass warning test working from the same class.
            m_strClass = value
            m_intClass = value
        End Set
    End Property
    <Category("j Tolerances ANSI"), PropertyOrder(471),
    Description("Defines the Spline Fit Class for the component.  Always H for internal splines.")>
    Public ReadOnly Property Spline_Fit_Class() As String
        Get
            Return "H"
        End Get
    End Property

    ''' <summary>
    ''' The gauge object is kept in index 1 of m_intStream. The getter casts it back with CType, so
    ''' anything other than a CADCreatingGoNoGo in that slot makes the cast throw.
    ''' </summary>
    <Browsable(False)>
    Public Property Spline_Gages_INT() As CADCreatingGoNoGo
        Get
            Return CType(m_intStream(1), CADCreatingGoNoGo)
        End Get
        Set(ByVal value As CADCreatingGoNoGo)
            m_intStream(1) = value
        End Set
    End Property

    <Category("j Tolerances ANSI"), PropertyOrder(472),
    Description("Defines the Form Clearance.  This is a read only value per the selected standard/class.")>
    Public ReadOnly Property Form_Clearance() As String
        Get
            ' This is the grid view of dblFormClearance, formatted with strDecimals and
            ' LengthUnits.
            Return Format(dblFormClearance, strDecimals & LengthUnits)
        End Get
    End Property

#End Region

#Region "DIN 5480 Stuff"
    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(480),
Description("Defines the DIN Tolerance Position for the component (4 through 12).")>
    Public Property Tolerance_Grade() As Short
        Get
            ' A grade of 0 counts as unset. The first read stores 8, so later reads and the DIN
            ' tolerance calls below all see 8.
            If intDINToleranceGrade = 0 Then
                intDINToleranceGrade = 8
            End If
            Return intDINToleranceGrade
        End Get
        Set(ByVal value As Short)
            If blnLocked = True Then Exit Property
            ' Only grades 4 through 12 are accepted. Any other number is ignored without a
            ' message.
            If value > 3 And value < 13 Then
                intDINToleranceGrade = value
            End If
        End Set
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(481),
Description("Defines the DIN Tolerance Position for the component.")>
    Public Property Deviation() As enmTolerance_Position
        Get
            ' The enum is stored through the private Short wrapper, so it is held as a number in
            ' m_intDINTolerancePosition.
            Return intDINTolerancePosition
        End Get
        Set(ByVal value As enmTolerance_Position)
            intDINTolerancePosition = value
        End Set
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(482),
    Description("Lower space width deviation")>
    Public ReadOnly Property Ae() As String
        Get
            ' Under DIN_5480 or DIN_5482 the raw double is turned into text with ToString and "mm"
            ' is appended. No strDecimals or LengthUnits formatting is applied.
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return dblDinAei.ToString & "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property Ae_um() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' The value is scaled by 1000 and cut with Int. Int rounds toward minus infinity,
                ' so 0.0456 gives 45 and -0.0456 gives -46.
                Return Int(dblDinAei * 1000).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(483),
    Description("Actual space width tolerance")>
    Public ReadOnly Property Tact() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' Reading Tolerance_Grade here means an unset grade becomes 8 before
                ' GetDimensionalTolerance_TE_mm receives the pitch diameter and module.
                Return GetDimensionalTolerance_TE_mm(dblPitchDiameter, dblModule, Tolerance_Grade).ToString & "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property Tact_um() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' This is the same tolerance as Tact, scaled by 1000 and truncated with Int to a
                ' whole number.
                Return Int(GetDimensionalTolerance_TE_mm(dblPitchDiameter, dblModule, Tolerance_Grade) * 1000).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(484),
    Description("Effective space width tolerance")>
    Public ReadOnly Property Teff() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' The effective tolerance is read straight from dblDINAeiE rather than computed
                ' here.
                Return dblDINAeiE.ToString & "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property Teff_um() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' dblDINAeiE is scaled by 1000 and truncated with Int, following the same rounding
                ' rule as Ae_um.
                Return Int(dblDINAeiE * 1000).ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Fit() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' The text is the enum name of Deviation, a space, then the grade. With an unset
                ' grade this ends in " 8".
                Return Deviation.ToString & " " & Tolerance_Grade.ToString
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Category("j Tolerances DIN 5480-2006"), PropertyOrder(485),
    Description("Total space width tolerance")>
    Public ReadOnly Property TG() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                ' The total tolerance uses the pitch diameter, while dblDINT below passes
                ' dblDINReferenceDiameter to the same helper.
                Return GetDimensionalTolerance_T_mm(dblPitchDiameter, dblModule, Tolerance_Grade).ToString & "mm"
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDINT() As Double
        Get
            ' This returns an unformatted number for calculations. It is based on
            ' dblDINReferenceDiameter instead of dblPitchDiameter and has no standard check.
            Return GetDimensionalTolerance_T_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblDINTE() As Double
        Get
            Return GetDimensionalTolerance_TE_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
        End Get
    End Property

    <Browsable(False)>
    Public Overridable Property colAuxiliarySketch() As Collection
        Get
            ' A new collection is built on every read, holding two construction circles centred at
            ' the origin. Under SAE the getter returns Nothing instead.
            If Standard = InternationalStandard.SAE Then Return Nothing
            Dim collAuxiliary As New Collection
            Dim lngCircles As New CircleCI

            collAuxiliary.Add(New CircleCI)
            ' A VB Collection is indexed from 1, so indexing by Count fetches the circle that was
            ' just added. That circle is then filled in through lngCircles.
            lngCircles = collAuxiliary(collAuxiliary.Count)
            lngCircles.Xc = 0
            lngCircles.Yc = 0
            lngCircles.Zc = 0
            lngCircles.Diameter = dblPitchDiameter
            lngCircles.DimensionName(0) = "PitchDiameter"
            lngCircles.DimOrient(0) = EntitiesCI.DimensionOrient.Diameter
            ' DimX and DimY set where the diameter dimension is placed. Here they are set at the
            ' pitch diameter in both directions.
            lngCircles.DimX(0) = dblPitchDiameter
            lngCircles.DimY(0) = dblPitchDiameter
            lngCircles.Construction = True

            ' The second dimension slot makes the circle concentric with dimension partner 0.
            lngCircles.DimOrient(1) = EntitiesCI.DimensionOrient.Concentric
            lngCircles.DimensionPartner(1) = 0
            collAuxiliary.Add(New CircleCI)
            lngCircles = collAuxiliary(collAuxiliary.Count)
            lngCircles.Xc = 0
            lngCircles.Yc = 0
            lngCircles.Zc = 0
            ' The form-diameter circle gets its label at half the pitch-diameter height in Y. The
            ' pitch circle's label sits at the full pitch diameter.
            lngCircles.Diameter = dblFormDiameter
            lngCircles.DimensionName(0) = "FormDiameter"
            lngCircles.DimOrient(0) = EntitiesCI.DimensionOrient.Diameter
            lngCircles.DimX(0) = dblPitchDiameter
            lngCircles.DimY(0) = dblPitchDiameter * 0.5
            lngCircles.Construction = True

            lngCircles.DimOrient(1) = EntitiesCI.DimensionOrient.Concentric
            lngCircles.DimensionPartner(1) = 0

            Return collAuxiliary
        End Get
        Set(ByVal value As Collection)
            m_colAuxiliarySketch = value
        End Set
    End Property

    ''' <summary>
    ''' The allowance comes from two lookups. A diametral-pitch band picks a line that grows with
    ''' the tooth count, then the class scales it by 0.71, 1, 1.4 or 2, and the result is multiplied
    ''' by Inch and rounded to five places. For example, pitch 10 with 20 teeth gives
    ''' 0.000017×20+0.0014 = 0.00174, and class 6 turns that into 0.002436×Inch.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblVariationAllowance() As Double
        Get
            Dim dblMA As Double
            Dim dblValue As Double
            Select Case dblDiametralPitch
                ' The first band whose bound exceeds the pitch is used. A pitch of exactly 3.1 is
                ' not below 3.1, so it falls into the second band. Pitches of 128.1 and above give
                ' 0.
                Case Is < 3.1
                    dblMA = (0.000035 * intNumberOfTeeth + 0.002)
                Case Is < 5.1
                    dblMA = (0.000023 * intNumberOfTeeth + 0.0018)
                Case Is < 8.1
                    dblMA = (0.00002 * intNumberOfTeeth + 0.0015)
                Case Is < 12.1
                    dblMA = (0.000017 * intNumberOfTeeth + 0.0014)
                Case Is < 20.1
                    dblMA = (0.000012 * intNumberOfTeeth + 0.0013)
                Case Is < 48.1
                    dblMA = (0.000012 * intNumberOfTeeth + 0.0011)
                Case Is < 80.1
                    dblMA = (0.00001 * intNumberOfTeeth + 0.001)
                Case Is < 128.1
                    dblMA = (0.000008 * intNumberOfTeeth + 0.0009)
                Case Else
                    dblMA = 0
            End Select
            ' The class comes from intClass. Any class outside 4 to 7 returns 0 before rounding.
            Select Case intClass
                Case 4 : dblValue = dblMA * 0.71 * Inch
                Case 5 : dblValue = dblMA * Inch
                Case 6 : dblValue = dblMA * 1.4 * Inch
                Case 7 : dblValue = dblMA * 2 * Inch
                Case Else : Return 0
            End Select
            dblValue = Math.Round(dblValue, 5)
            Return dblValue
        End Get
    End Property

#End Region

#Region "DIN Properties"

    <Browsable(False)>
    Private Property intDINTolerancePosition() As Short
        Get
            ' This private wrapper converts the stored position to Short on read.
            Return CType(m_intDINTolerancePosition, Short)
        End Get
        Set(ByVal value As Short)
            m_intDINTolerancePosition = value
        End Set
    End Property

    <Browsable(False)>
    Public Property intDINToleranceGrade() As Short
        Get
            ' This public wrapper exposes the grade field as Short. It has no range check, unlike
            ' Tolerance_Grade.
            Return CType(m_intDINToleranceGrade, Short)
        End Get
        Set(ByVal value As Short)
            m_intDINToleranceGrade = value
        End Set
    End Property

#End Region

#Region "Tolerances and Fits"

    <Browsable(False)>
    Public ReadOnly Property dblTotalSplineTolerance() As Double
        Get
            Dim dblTemp As Double
            If Standard = InternationalStandard.ANSI_American Then
                ' Under ANSI_American the total is dblMachineTolerance for intClass plus
                ' dblVariationAllowance, which picks its own class factor from intClass as well.
                dblTemp = dblMachineTolerance(intClass) + dblVariationAllowance
                Return dblTemp
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' ANSI module and JIS_B_1603 both scale dblTotalToleranceModule by 0.001. DIN_5480
                ' and every other standard give 0.
                Return dblTotalToleranceModule(intClass) * 0.001
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                Return 0
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                Return dblTotalToleranceModule(intClass) * 0.001
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' As the class's default property, indexing an instance with a class number calls this. It
    ''' combines index, profile and lead variation as a root sum of squares, multiplies by 0.6 and
    ''' then by 0.001. For example, 20, 15 and 0 give 0.6×25 = 15, returned as 0.015.
    ''' </summary>
    <Browsable(False)>
    Default Public ReadOnly Property dblEffectiveVariationIntModule(ByVal my_Class As Integer) As Double
        Get
            Dim dblIndexVariation As Double
            Dim dblProfileVariation As Double
            Dim dblLeadVariation As Double
            Dim Z As Double
            dblIndexVariation = GetTotalIndexVariationModule(my_Class)
            dblProfileVariation = GetTotalProfileVariationModule(my_Class)
            dblLeadVariation = GetLeadVariationModule(my_Class)
            Z = 0.6 * Math.Sqrt(dblIndexVariation ^ 2 + dblProfileVariation ^ 2 + dblLeadVariation ^ 2)
            Z = Z * 0.001
            Return Z
        End Get

    End Property

    ''' <summary>
    ''' This gives the effective variation for any class. Under ANSI_American it repeats the
    ''' dblVariationAllowance table with my_intClass. Under ANSI module it uses the same
    ''' root-sum-of-squares formula as the default property. The result is rounded to five places.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property GetEffectiveVariation(ByVal my_intClass As Integer) As Double
        Get
            Dim dblValue As Double
            If Standard = InternationalStandard.ANSI_American Then
                Dim Z As Short
                Dim dblPitch As Double
                Dim dblMA As Double
                ' The tooth count is held in a Short here, and that Short is what scales the pitch
                ' bands.
                Z = intNumberOfTeeth
                dblPitch = dblDiametralPitch
                Select Case dblPitch
                    Case Is < 3.1
                        dblMA = (0.000035 * Z + 0.002)
                    Case Is < 5.1
                        dblMA = (0.000023 * Z + 0.0018)
                    Case Is < 8.1
                        dblMA = (0.00002 * Z + 0.0015)
                    Case Is < 12.1
                        dblMA = (0.000017 * Z + 0.0014)
                    Case Is < 20.1
                        dblMA = (0.000012 * Z + 0.0013)
                    Case Is < 48.1
                        dblMA = (0.000012 * Z + 0.0011)
                    Case Is < 80.1
                        dblMA = (0.00001 * Z + 0.001)
                    Case Is < 128.1
                        dblMA = (0.000008 * Z + 0.0009)
                    Case Else
                        dblMA = 0
                End Select
                Select Case my_intClass
                    Case 4 : dblValue = dblMA * 0.71 * Inch
                    Case 5 : dblValue = dblMA * Inch
                    Case 6 : dblValue = dblMA * 1.4 * Inch
                    Case 7 : dblValue = dblMA * 2 * Inch
                    ' Classes outside 4 to 7 return 0 directly, without reaching the rounding
                    ' step.
                    Case Else : Return 0
                End Select
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                Dim dblIndexVariation As Double
                Dim dblProfileVariation As Double
                Dim dblLeadVariation As Double
                dblIndexVariation = GetTotalIndexVariationModule(my_intClass)
                dblProfileVariation = GetTotalProfileVariationModule(my_intClass)
                dblLeadVariation = GetLeadVariationModule(my_intClass)
                dblValue = 0.6 * Math.Sqrt(dblIndexVariation ^ 2 + dblProfileVariation ^ 2 + dblLeadVariation ^ 2)
                dblValue = dblValue * 0.001
            End If
            ' Under standards other than the two handled branches, dblValue was never assigned, so
            ' the result is 0.
            Return Math.Round(dblValue, 5)
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblTotalToleranceModule(ByVal iClass As Short) As Double
        Get
            Dim dblPitchTolerance As Double
            Dim dblSpaceWidthTolerance As Double
            ' The pitch diameter and the basic tooth thickness are both multiplied by 25.4 and
            ' divided by Inch before the lookups.
            dblPitchTolerance = GetTolerancebyPDModule(dblPitchDiameter * 25.4 / Inch)            'Module
            dblSpaceWidthTolerance = GetTolerancebyToothThicknessModule(dblBasicToothThickness * 25.4 / Inch)  'Module
            Select Case iClass
                ' Each class uses a fixed pair of weights on the two looked-up tolerances. Classes
                ' 5, 6 and 7 are 1.6, 2.5 and 4 times class 4. For example, lookups of 1 and 0.5
                ' give 16+32 = 48 for class 5. Any other class gives 0.
                Case 4 : Return 10 * dblPitchTolerance + 40 * dblSpaceWidthTolerance
                Case 5 : Return 16 * dblPitchTolerance + 64 * dblSpaceWidthTolerance
                Case 6 : Return 25 * dblPitchTolerance + 100 * dblSpaceWidthTolerance
                Case 7 : Return 40 * dblPitchTolerance + 160 * dblSpaceWidthTolerance
                Case Else : Return 0
            End Select
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property TotalTolerance_um() As String
        Get
            ' This uses the current Tolerance_Class, which also refreshes slot 31. The raw module
            ' total is cut with Int, without the 0.001 scaling that dblTotalSplineTolerance
            ' applies.
            Return Int(dblTotalToleranceModule(Tolerance_Class)).ToString
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property H() As String
        Get
            ' Always returns the text "0", under every standard.
            Return "0"
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property MinEffectiveClearance_um() As String
        Get
            ' Always returns the text "0", under every standard.
            Return "0"
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' Procedure : dblFormClearance
    ' Date      : 12/30/2010
    '---------------------------------------------------------------------------------------
    '
    <Browsable(False)>
    Public ReadOnly Property dblFormClearance() As Double
        Get
            Dim value As Double

            If Standard = InternationalStandard.ANSI_American Then
                If dblPitchDiameter = 0 Then
                    Return 0
                Else
                    ' Under ANSI_American the clearance is 0.001 times the pitch diameter divided
                    ' by Inch, clamped between 0.002 and 0.01, then multiplied by Inch. A ratio of
                    ' 1 gives 0.001, raised to 0.002. A ratio of 4 gives 0.004, which is kept. A
                    ' ratio of 15 gives 0.015, cut to 0.01. A pitch diameter of 0 returns 0 before
                    ' any of this.
                    value = (0.001 * dblPitchDiameter / Inch)
                    If value < 0.002 Then value = 0.002
                    If value > 0.01 Then value = 0.01
                    value *= Inch
                End If
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                ' The module standards use the module directly with no Inch factor. DIN_5480 takes
                ' 0.2 of it and every other standard 0.1, so module 2 gives 0.4 or 0.2.
                value = dblModule * 0.2
            Else
                value = dblModule * 0.1
            End If
            dblFormClearance = value
            Return dblFormClearance
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblBasicToothThickness() As Double
        Get
            If Standard = InternationalStandard.ANSI_American Then
                ' Under ANSI_American this is half the circular pitch. Every other standard uses
                ' π/2 times the module scaled by Inch/25.4. dblTotalToleranceModule reverses that
                ' scaling, so for module 2 its lookup receives 3.1416.
                Return dblCirclePitch / 2
            Else
                Return Math.PI / 2 * dblModule * Inch / 25.4        'To inches
            End If
        End Get
    End Property

    <Browsable(False)>
    Public Overrides Property dblBlankDiameter() As Double
        Get
            Dim intMyTempError As Short = 32
            ' Slot 32 gets a warning when the stored blank is below dblMajorDiameterMax. This
            ' check runs before the DIN_5482 correction below, so the message reflects the value
            ' as it was stored.
            If Me.m_dblBlankDiameter < dblMajorDiameterMax Then
                MyBase.Item(intMyTempError) = "The blank diameter is less than the minor diameter."
            Else
                MyBase.Item(intMyTempError) = ""
            End If
            ' Force a valid diameter if the DIN minimum standard blank diameter is not met
            If Standard = InternationalStandard.DIN_5482 Then
                ' Under DIN_5482, a stored blank below 15 is overwritten with dblMajorDiameterMin
                ' plus 10. The getter writes this back into the field, so every later read keeps
                ' the replaced value.
                If Me.m_dblBlankDiameter < 15 Then Me.m_dblBlankDiameter = Me.dblMajorDiameterMin + 10
            End If


            Return Me.m_dblBlankDiameter
        End Get
        Set(ByVal value As Double)
            Me.m_dblBlankDiameter = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblSpaceWidthBasic() As Double
        Get
            Dim dblAngleHere As Double
            If Standard = InternationalStandard.ANSI_American Then
                dblAngleHere = dblPressureAngle
                Select Case dblAngleHere
                    ' Under ANSI_American the basic space width depends on the pressure angle
                    ' band. At diametral pitch 10, an angle up to 30 gives 0.15708×Inch, up to
                    ' 37.5 gives 0.16708×Inch, and anything larger gives 0.17708×Inch.
                    Case Is <= 30
                        Return Math.PI / (dblDiametralPitch * 2) * Inch
                    Case Is <= 37.5
                        Return (Math.PI * 0.5 + 0.1) / dblDiametralPitch * Inch
                    Case Else
                        Return (Math.PI * 0.5 + 0.2) / dblDiametralPitch * Inch
                End Select
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                Return (Math.PI * 0.5) * dblModule * Inch / 25.4
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                Return (Math.PI * 0.5) * dblModule * Inch / 25.4
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' Under DIN_5482 the value is read from a fixed table keyed by tooth count and
                ' returned exactly as listed. A count of 11, or any count outside 8 to 44, returns
                ' 0.
                Select Case intNumberOfTeeth
                    Case 8 : Return 3.09
                    Case 9 : Return 3.321
                    Case 10 : Return 2.975
                    Case 12 : Return 2.282
                    Case 13 : Return 2.513
                    Case 14 : Return 3.148
                    Case 15 : Return 3.098
                    Case 16 : Return 3.127
                    Case 17 : Return 2.867
                    Case 18 : Return 3.53
                    Case 19 : Return 2.985
                    Case 20 : Return 3.042
                    Case 21 : Return 3.1
                    Case 22 : Return 2.933
                    Case 23 : Return 3.28
                    Case 24 : Return 2.933
                    Case 25 : Return 2.875
                    Case 26 : Return 3.164
                    Case 27 : Return 3.741
                    Case 28 : Return 4.03
                    Case 29 : Return 2.797
                    Case 30 : Return 3.317
                    Case 31 : Return 3.259
                    Case 32 : Return 3.201
                    Case 33 : Return 3.144
                    Case 34 : Return 3.663
                    Case 35 : Return 4.183
                    Case 36 : Return 4.125
                    Case 37 : Return 0.734
                    Case 38 : Return 1.167
                    Case 39 : Return 1.6
                    Case 40 : Return 1.456
                    Case 41 : Return 1.311
                    Case 42 : Return 1.744
                    Case 43 : Return 2.177
                    Case 44 : Return 2.033
                    Case Else : Return 0
                End Select
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                Return (Math.PI * 0.5) * dblModule * Inch / 25.4
            Else
                Return 0
            End If
        End Get
    End Property

    <Browsable(False)>
    Public Property dblStubPitch() As Double
        Get
            ' The getter always returns twice the diametral pitch, so pitch 12 reads 24.
            Return dblDiametralPitch * 2
        End Get
        Set(ByVal value As Double)
            m_dblStubPitch = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property GetTotalIndexVariationModule(ByVal my_Class As Integer) As Double
        Get
            Dim dblPitch As Double
            ' The formula uses half of module × teeth × π. For module 2 and 20 teeth that is
            ' 62.83, whose square root is 7.93, so class 5 gives 3.55×7.93+9 ≈ 37.14. Any class
            ' outside 4 to 7 gives 0.
            dblPitch = dblModule * intNumberOfTeeth * Math.PI / 2
            Select Case my_Class
                Case 4 : Return 2.5 * Math.Sqrt(dblPitch) + 6.3
                Case 5 : Return 3.55 * Math.Sqrt(dblPitch) + 9
                Case 6 : Return 5 * Math.Sqrt(dblPitch) + 12.5
                Case 7 : Return 7.1 * Math.Sqrt(dblPitch) + 18
                Case Else : Return 0
            End Select
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property GetTotalProfileVariationModule(ByVal my_Class As Integer) As Double
        Get
            Dim dblPitch As Double
            ' The base term is the module plus 1.25% of module × teeth. For module 2 and 20 teeth
            ' that is 2.5, so class 5 gives 2.5×2.5+16 = 22.25.
            dblPitch = dblModule + 0.0125 * dblModule * intNumberOfTeeth
            Select Case my_Class
                Case 4 : Return 1.6 * dblPitch + 10
                Case 5 : Return 2.5 * dblPitch + 16
                Case 6 : Return 4 * dblPitch + 25
                Case 7 : Return 6.3 * dblPitch + 40
                Case Else : Return 0
            End Select
        End Get
    End Property

    <Browsable(False)>
    Protected ReadOnly Property dblHs() As Double
        Get
            Dim value As Double = 0
            ' Up to 30° the value is 0.6 × module, but only when intFit is 0, 1 or 2; any other
            ' fit leaves 0. Up to 37.5° it is 0.55 × module, and above that 0.5 × module. The
            ' result is finally scaled by Inch/25.4. For example, module 2 at 30° with fit 0 gives
            ' 1.2 before scaling.
            Select Case dblPressureAngle
                Case Is <= 30
                    Select Case intFit
                        Case 0
                            value = 0.6 * dblModule
                        Case 1
                            value = 0.6 * dblModule
                        Case 2
                            value = 0.6 * dblModule
                    End Select
                Case Is <= 37.5
                    value = 0.55 * dblModule
                Case Else
                    value = 0.5 * dblModule
            End Select
            Return value * Inch / 25.4
        End Get
    End Property

    Protected Function GetMachineAndVariationAllowance(ByVal iClass As Integer, ByVal Pitch As Double, ByVal N As Integer, ByVal PA As Double) As Double
        Dim dblTemp As Double
        ' The machine tolerance and the effective variation for iClass are added, doubled, and
        ' divided by the tangent of PA, which is converted from degrees. A sum of 0.002 at 30°
        ' gives 0.004/0.57735 ≈ 0.00693. With PA = 0 the tangent is 0, so the Double division
        ' gives infinity.
        dblTemp = (dblMachineTolerance(iClass) + GetEffectiveVariation(iClass)) * 2
        dblTemp = dblTemp / Math.Tan(PA * Math.PI / 180)
        Return dblTemp
    End Function
#End Region

End Class
