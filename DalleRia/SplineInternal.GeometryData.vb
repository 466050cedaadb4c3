' Shows the spline's diameters, tooth-form dimensions and space widths in a property grid, each
' formatted as a string with length units. The Category and PropertyOrder attributes decide where
' each value appears in the grid. Getters format a stored double. For the SAE standard, most
' getters show "n/a" instead. Setters parse the typed text into a double and store it only when
' blnLocked is false and the active tolerance setting for the current standard is No_Class. Some
' setters also recompute a paired value from dblPitchDiameter, so a diameter and its addendum or
' dedendum stay in step.
Imports System.ComponentModel
Imports DalleRia.OrderedPropertyGrid
Imports DalleRia.FindClass

Partial Class SplineInternal
    Inherits SplineInherit

    ''' <summary>
    ''' The getter only formats dblMajorDiameterMax. The setter applies the No_Class gate for the
    ''' current standard, stores the parsed value and recomputes dblDedendum from it.
    ''' </summary>
    <Category("e Spline Geometry Data"), PropertyOrder(525), Description("Defines the Minimum Major Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Major_Maximum() As String
        Get
            ' The format pattern is strDecimals followed by LengthUnits, joined as one string.
            ' Every length getter in this class uses the same pattern, so changing either field
            ' changes how all these values are shown.
            Return Format(dblMajorDiameterMax, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            ' When blnLocked is true, the setter does nothing and shows no message, so the grid
            ' edit is dropped without any feedback.
            If Not blnLocked Then
                ' DIN 5480 is gated on Deviation (the tolerance position) rather than on a
                ' tolerance class. That is why its message says "Tolerance Position" while the
                ' other branches say "Tolerance Class".
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        ' ExtractLinearValue fills dblValue and blnValid through its arguments.
                        ' When blnValid comes back false, neither field changes and no message is
                        ' shown.
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMajorDiameterMax = dblValue
                            ' Dedendum is half the gap between this diameter and the pitch
                            ' diameter. For example, a pitch diameter of 20 and a maximum major
                            ' diameter of 22 give (22 - 20) / 2 = 1.
                            dblDedendum = (dblMajorDiameterMax - dblPitchDiameter) / 2
                        End If
                    Else
                        ' The edit is refused here, and both dblMajorDiameterMax and dblDedendum
                        ' keep their previous values.
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                    ' JIS B 1603 has its own tolerance-class enumeration, so the general
                    ' Tolerance_Class is not consulted for it.
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMajorDiameterMax = dblValue
                            dblDedendum = (dblMajorDiameterMax - dblPitchDiameter) / 2
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblMajorDiameterMax = dblValue
                        dblDedendum = (dblMajorDiameterMax - dblPitchDiameter) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This setter also rewrites dblDedendum, just as the maximum-major setter does. Whichever of
    ''' the two major-diameter setters ran last therefore decides the dedendum.
    ''' </summary>
    <Category("e Spline Geometry Data"), PropertyOrder(526), Description("Defines the Minimum Major Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Major_Minimum() As String
        Get
            Return Format(dblMajorDiameterMin, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If Not blnLocked Then
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMajorDiameterMin = dblValue
                            ' For example, a pitch diameter of 20 and an entered value of 21.6
                            ' give (21.6 - 20) / 2 = 0.8. The Dedendum setter performs the reverse
                            ' of this calculation.
                            dblDedendum = (dblValue - dblPitchDiameter) / 2
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMajorDiameterMin = dblValue
                            dblDedendum = (dblValue - dblPitchDiameter) / 2
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblMajorDiameterMin = dblValue
                        dblDedendum = (dblValue - dblPitchDiameter) / 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property has no setter, so the grid shows it as fixed. It reports
    ''' dblGageMinorDiameterMax and shares PropertyOrder 527 with Diameter_Minor_Maximum.
    ''' </summary>
    <Category("e Spline Geometry Data"), PropertyOrder(527), Description("Defines the Maximum Minor Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public ReadOnly Property Diameter_Minor_Maximum_GoNoGo() As String
        Get
            Return Format(dblGageMinorDiameterMax, strDecimals & LengthUnits)
        End Get
    End Property

    ''' <summary>
    ''' The gate matches the other diameter setters. Only the DIN 5480 branch also recomputes
    ''' dblAddendum.
    ''' </summary>
    <Category("e Spline Geometry Data"), PropertyOrder(527), Description("Defines the Maximum Minor Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Minor_Maximum() As String
        Get
            Return Format(dblMinorDiameterMax, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If Not blnLocked Then
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMinorDiameterMax = dblValue
                            ' Addendum here is half of the pitch diameter minus the minor
                            ' diameter. For example, pitch 20 and minor maximum 19 give (20 - 19)
                            ' / 2 = 0.5.
                            dblAddendum = (dblPitchDiameter - dblMinorDiameterMax) / 2
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            ' This branch and the general branch below store only the diameter, so
                            ' dblAddendum keeps whatever value it had before.
                            dblMinorDiameterMax = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblMinorDiameterMax = dblValue
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                End If
            End If
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(528), Description("Defines the Minimum Minor Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Minor_Minimum() As String
        Get
            ' Before formatting, the getter rewrites slot 45 of the base class's Item. The slot is
            ' cleared on every read and filled with a note only for DIN 5482, so its contents
            ' follow the current standard each time the grid reads this property.
            Dim intIndex As Short = 45
            MyBase.Item(intIndex) = ""
            If Standard = InternationalStandard.DIN_5482 Then
                MyBase.Item(intIndex) = "The k chamfer will need to be manually added to the CAD part file."
            End If
            Return Format(dblMinorDiameterMin, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If Not blnLocked Then
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMinorDiameterMin = dblValue
                            ' In all three accepting branches, the addendum follows the minimum
                            ' minor diameter. For example, pitch 20 and minor minimum 19.2 give
                            ' (20 - 19.2) / 2 = 0.4. The Addendum setter reverses this.
                            dblAddendum = (dblPitchDiameter - dblValue) / 2
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMinorDiameterMin = dblValue
                            dblAddendum = (dblPitchDiameter - dblValue) / 2
                        End If
                    Else
                        MessageBox.Show("This is normally read only unless 'No Class' is specified.", "DalleRia")
                    End If
                ElseIf Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblMinorDiameterMin = dblValue
                        dblAddendum = (dblPitchDiameter - dblValue) / 2
                    End If
                Else
                    MessageBox.Show("This is normally read only unless 'No Class' is specified.", "DalleRia")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The SAE nominal diameter is accepted only from a fixed list that depends on
    ''' intNumberOfTeeth. A valid value that is not in the list is replaced by a default rather than
    ''' rejected.
    ''' </summary>
    <Category("e Spline Geometry Data"), PropertyOrder(529), Description("Defines the SAE Nominal Diameter.")>
    Public Property Diameter_Nominal_SAE() As String
        Get
            Return Format(dblDiameterNominalSAE, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            ' Under any standard other than SAE, or while locked, the input is ignored without a
            ' message. Because "And" does not short-circuit, Standard is read even when the class
            ' is locked.
            If Not blnLocked And Standard = InternationalStandard.SAE Then
                Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                ' Text that does not parse leaves dblDiameterNominalSAE unchanged, even for SAE.
                If Not blnValid Then Exit Property
                ' A tooth count other than 4, 6, 10 or 16 matches no Case, so nothing is stored.
                Select Case intNumberOfTeeth
                    Case 4, 6
                        ' The match uses the value rounded to four places, but the unrounded value
                        ' is what gets stored. For example, 1.00004 rounds to 1, matches the list,
                        ' and 1.00004 is kept.
                        Select Case Math.Round(dblValue, 4)
                            Case 0.75, 0.875, 1, 1.125, 1.25, 1.375, 1.5, 1.625, 1.75, 2, 2.25, 2.5, 3
                                dblDiameterNominalSAE = dblValue
                            Case Else
                                ' For 4 or 6 teeth, an unlisted size such as 3.5 falls back to
                                ' 0.75. With 10 teeth, 3.5 is accepted.
                                dblDiameterNominalSAE = 0.75
                        End Select
                    Case 10
                        Select Case Math.Round(dblValue, 4)
                            Case 0.75, 0.875, 1, 1.125, 1.25, 1.375, 1.5, 1.625, 1.75, 2, 2.25, 2.5, 3, 3.5, 4, 4.5, 5, 5.5, 6
                                dblDiameterNominalSAE = dblValue
                            Case Else
                                dblDiameterNominalSAE = 0.75
                        End Select
                    Case 16
                        Select Case Math.Round(dblValue, 4)
                            Case 2, 2.5, 3, 3.5, 4, 4.5, 5, 5.5, 6
                                dblDiameterNominalSAE = dblValue
                            Case Else
                                ' The 16-tooth list starts at 2, so its fallback is 2 instead of
                                ' 0.75. For example, an input of 1 stores 2.
                                dblDiameterNominalSAE = 2
                        End Select
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' For SAE this shows "n/a" instead of a number. Every other standard gets dblBaseDiameter.
    ''' </summary>
    <Category("e Spline Geometry Data"), PropertyOrder(530), Description("Base Diameter is tangent to the pressure angle.  The involute curve cannot be within this diameter.")>
    Public ReadOnly Property Diameter_Base() As String
        Get
            Dim strResult As String
            If Standard = InternationalStandard.SAE Then
                strResult = "n/a"
            Else
                strResult = Format(dblBaseDiameter, strDecimals & LengthUnits)
            End If
            Return strResult
        End Get
    End Property

    ''' <summary>
    ''' The same rule applies here: SAE shows "n/a", and all other standards show dblFormDiameter.
    ''' </summary>
    <Category("e Spline Geometry Data"), PropertyOrder(531), Description("Involute Form Diameter is the smallest diameter of the involute curve.")>
    Public ReadOnly Property Diameter_True_Involute_Form() As String
        Get
            Dim strResult As String
            If Standard = InternationalStandard.SAE Then
                strResult = "n/a"
            Else
                strResult = Format(dblFormDiameter, strDecimals & LengthUnits)
            End If
            Return strResult
        End Get
    End Property

    ''' <summary>
    ''' The value is kept in element 0 of m_dblStream, not in a separate field. Browsable(False)
    ''' keeps this raw double out of the grid, which shows only the formatted Diameter_Nominal_SAE.
    ''' </summary>
    <Browsable(False)>
    Public Property dblDiameterNominalSAE() As Double
        Get
            Return m_dblStream(0)
        End Get
        Set(value As Double)
            m_dblStream(0) = value
        End Set
    End Property

    ''' <summary>
    ''' The getter shows "n/a" for SAE. An accepted edit also moves dblMinorDiameterMin so that the
    ''' two stay consistent around the pitch diameter.
    ''' </summary>
    <Category("g Tooth Form"), PropertyOrder(440), Description("Addendum is the length of the tooth from the pitch diameter to the major diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Addendum() As String
        Get
            Dim strResult As String
            If Standard = InternationalStandard.SAE Then
                strResult = "n/a"
            Else
                strResult = Format(dblAddendum, strDecimals & LengthUnits)
            End If
            Return strResult
        End Get
        Set(value As String)
            ' JIS B 1603 is checked against Tolerance_Class_JIS, and every other standard
            ' except DIN 5480 against the general Tolerance_Class.
            If Not blnLocked Then
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblAddendum = dblValue
                            ' The minimum minor diameter is the pitch diameter minus twice the
                            ' addendum. For example, 20 - 0.5 * 2 = 19. This is the reverse of the
                            ' Diameter_Minor_Minimum setter.
                            dblMinorDiameterMin = dblPitchDiameter - dblValue * 2
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf If(Standard = InternationalStandard.JIS_B_1603, Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class, Tolerance_Class = enumTolerance_Class.No_Class) Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblAddendum = dblValue
                        dblMinorDiameterMin = dblPitchDiameter - dblValue * 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter shows "n/a" for SAE. An accepted edit also moves dblMajorDiameterMin.
    ''' dblMajorDiameterMax is left as it is.
    ''' </summary>
    <Category("g Tooth Form"), PropertyOrder(441), Description("Dedendum is the length of the tooth between the pitch diameter and the minor diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Dedendum() As String
        Get
            Dim strResult As String
            If Standard = InternationalStandard.SAE Then
                strResult = "n/a"
            Else
                strResult = Format(dblDedendum, strDecimals & LengthUnits)
            End If
            Return strResult
        End Get
        Set(value As String)
            ' JIS B 1603 is checked against Tolerance_Class_JIS, and every other standard
            ' except DIN 5480 against the general Tolerance_Class.
            If Not blnLocked Then
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblDedendum = dblValue
                            ' The minimum major diameter is the pitch diameter plus twice the
                            ' dedendum. For example, 20 + 0.8 * 2 = 21.6. This is the reverse of
                            ' the Diameter_Major_Minimum setter.
                            dblMajorDiameterMin = dblPitchDiameter + dblValue * 2
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf If(Standard = InternationalStandard.JIS_B_1603, Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class, Tolerance_Class = enumTolerance_Class.No_Class) Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblDedendum = dblValue
                        dblMajorDiameterMin = dblPitchDiameter + dblValue * 2
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The coefficient is dimensionless, so it is shown with a fixed five-decimal pattern and no
    ''' units. A value is shown only for the DIN standards when a tolerance position is selected.
    ''' </summary>
    <Category("g Tooth Form"), PropertyOrder(442), Description("Addendum Modification Coefficient is the ratio of change of a modified tooth.  This value can be positive or negative.")>
    Public Property Addendum_Modification_Coefficient() As String
        Get
            Dim strResult As String
            If Standard = InternationalStandard.SAE Then
                strResult = "n/a"
            ElseIf Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    strResult = "n/a"
                Else
                    strResult = Format(dblAddModCoef, "0.00000")
                End If
            Else
                strResult = "n/a"
            End If
            Return strResult
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            If Not blnLocked Then
                ' ExtractSimpleValue is used instead of ExtractLinearValue because no length unit
                ' applies to a ratio.
                Default1.ExtractSimpleValue(value, dblValue, 4, blnValid)
                If blnValid Then
                    If Standard = InternationalStandard.DIN_5480 Then
                        dblAddModCoef = dblValue
                    Else
                        ' Under any standard other than DIN 5480, a valid entry resets the
                        ' coefficient to 0 rather than keeping the typed value. The setter has no
                        ' No_Class gate, unlike the dimension setters.
                        dblAddModCoef = 0
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter shows dblAddendumModification for the DIN standards when a tolerance position is
    ''' set. The setter turns the typed length into a coefficient by dividing it by the module.
    ''' </summary>
    <Category("g Tooth Form"), PropertyOrder(443), Description("Addendum Modification is the amount of addendum change of a modified tooth.  This value can be positive or negative.")>
    Public Property Addendum_Modification() As String
        Get
            Dim strResult As String
            If Standard = InternationalStandard.SAE Then
                strResult = "n/a"
            ElseIf Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                If Deviation = enmTolerance_Position.No_Class Then
                    strResult = "n/a"
                Else
                    strResult = Format(dblAddendumModification, strDecimals & LengthUnits)
                End If
            Else
                strResult = "n/a"
            End If
            Return strResult
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            If Not blnLocked Then
                Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                If blnValid Then
                    If Standard = InternationalStandard.DIN_5480 Then
                        ' For example, 0.5 entered with a module of 1.25 stores 0.5 / 1.25 = 0.4.
                        ' Because this is Double division, a module of 0 gives infinity or NaN
                        ' rather than raising an exception.
                        m_dblAddModCoef = dblValue / dblModule
                    Else
                        dblAddModCoef = 0
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The fillet radius uses the same No_Class gate as the diameters, but it is stored on its own
    ''' and nothing else is recomputed.
    ''' </summary>
    <Category("g Tooth Form"), PropertyOrder(444), Description("Fillet Radius defines the radius on the tip of the cutter, which forms a trochoidal curve tangent to the tooth root.  This is normally read only unless 'No Class' is specified.")>
    Public Property Fillet_Radius() As String
        Get
            Dim strResult As String
            If Standard = InternationalStandard.SAE Then
                strResult = "n/a"
            Else
                strResult = Format(dblFilletRadius, strDecimals & LengthUnits)
            End If
            Return strResult
        End Get
        Set(value As String)
            If Not blnLocked Then
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblFilletRadius = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblFilletRadius = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblFilletRadius = dblValue
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The actual and effective space-width setters each store only their own field. No limit is
    ''' checked against its partner, so the maximum may be entered below the minimum.
    ''' </summary>
    <Category("g Tooth Form"), PropertyOrder(445), Description("Defines the Maximum Actual Space Width.  This is normally read only unless 'No Class' is specified.")>
    Public Property Space_Width_Actual_Maximum() As String
        Get
            Return Format(dblMaxActualSpaceWidth, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If Not blnLocked Then
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMaxActualSpaceWidth = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMaxActualSpaceWidth = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblMaxActualSpaceWidth = dblValue
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                End If
            End If
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(446), Description("Defines the Minimum Actual Space Width.  This is normally read only unless 'No Class' is specified.")>
    Public Property Space_Width_Actual_Minimum() As String
        Get
            Return Format(dblMinActualSpaceWidth, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If Not blnLocked Then
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMinActualSpaceWidth = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMinActualSpaceWidth = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblMinActualSpaceWidth = dblValue
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' For SAE and DIN 5482 this shows "n/a", but the setter still accepts input for those
    ''' standards when their tolerance class is No_Class.
    ''' </summary>
    <Category("g Tooth Form"), PropertyOrder(447), Description("Defines the Maximum Effective Space Width.  This is normally read only unless 'No Class' is specified. (DIN: Space Width Lower Limit Individual")>
    Public Property Space_Width_Effective_Maximum() As String
        Get
            Dim strResult As String
            If Standard = InternationalStandard.SAE Then
                strResult = "n/a"
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                strResult = "n/a"
            Else
                strResult = Format(dblMaxEffectiveSpaceWidth, strDecimals & LengthUnits)
            End If
            Return strResult
        End Get
        Set(value As String)
            If Not blnLocked Then
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMaxEffectiveSpaceWidth = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMaxEffectiveSpaceWidth = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblMaxEffectiveSpaceWidth = dblValue
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only SAE shows "n/a" here, so DIN 5482 shows this minimum even though its maximum is hidden.
    ''' </summary>
    <Category("g Tooth Form"), PropertyOrder(448), Description("Defines the Minimum Effective Space Width.  This is normally read only unless 'No Class' is specified.")>
    Public Property Space_Width_Effective_Minimum() As String
        Get
            Dim strResult As String
            If Standard = InternationalStandard.SAE Then
                strResult = "n/a"
            Else
                strResult = Format(dblMinEffectiveSpaceWidth, strDecimals & LengthUnits)
            End If
            Return strResult
        End Get
        Set(value As String)
            If Not blnLocked Then
                If Standard = InternationalStandard.DIN_5480 Then
                    If Deviation = enmTolerance_Position.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMinEffectiveSpaceWidth = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Position is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                    If Tolerance_Class_JIS = enumTolerance_ClassJIS.No_Class Then
                        Dim dblValue As Double
                        Dim blnValid As Boolean
                        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                        If blnValid Then
                            dblMinEffectiveSpaceWidth = dblValue
                        End If
                    Else
                        MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                    End If
                ElseIf Tolerance_Class = enumTolerance_Class.No_Class Then
                    Dim dblValue As Double
                    Dim blnValid As Boolean
                    Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
                    If blnValid Then
                        dblMinEffectiveSpaceWidth = dblValue
                    End If
                Else
                    MessageBox.Show("This is read only unless the Tolerance Class is set to 'No Class'.", "DalleRia")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is read only and has no gate. For DIN 5480 it shows dblDinBasicSpaceWidth rather than
    ''' dblSpaceWidthBasic.
    ''' </summary>
    <Category("g Tooth Form"), PropertyOrder(449), Description("Defines the Basic Tooth Thickness.  This value is read only.")>
    Public ReadOnly Property Space_Width_Basic() As String
        Get
            Dim strResult As String
            ' DIN 5480 is checked first, so only the remaining standards apart from SAE reach the
            ' general dblSpaceWidthBasic.
            If Standard = InternationalStandard.DIN_5480 Then
                strResult = Format(dblDinBasicSpaceWidth, strDecimals & LengthUnits)
            ElseIf Standard = InternationalStandard.SAE Then
                strResult = "n/a"
            Else
                strResult = Format(dblSpaceWidthBasic, strDecimals & LengthUnits)
            End If
            Return strResult
        End Get
    End Property

End Class
