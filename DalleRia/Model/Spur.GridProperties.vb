Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

' Grid texts of the spur: lengths as Format(value, strDecimals & LengthUnits), typed text parsed with
' Default1.Extract…Value and stored unless the part is locked.
Partial Public Class Spur

    ''' <summary>
    ''' Used by most getters below. The pattern is rebuilt from strDecimals and LengthUnits on every
    ''' call, so a change to either shows on the next grid refresh without touching any stored
    ''' value.
    ''' </summary>
    Private Function FmtL(ByVal v As Double) As String
        Return Format(v, strDecimals & LengthUnits)
    End Function

    ''' <summary>
    ''' Angle counterpart of FmtL. It takes its unit suffix from the shared Default1.Angle_Units
    ''' rather than the part's LengthUnits, so every angle row follows that one setting.
    ''' </summary>
    Private Function FmtA(ByVal v As Double) As String
        Return Format(v, strDecimals & Default1.Angle_Units)
    End Function

    ''' <summary>
    ''' Returns False without calling the extractor while the part is locked, which is what turns
    ''' every setter built on it into a no-op under lock. In that case v keeps the caller's value, 0
    ''' from its Dim. Otherwise the result is the ok flag set by the extractor.
    ''' </summary>
    Private Function ParseL(ByVal value As String, ByRef v As Double) As Boolean
        If blnLocked Then Return False
        Dim ok As Boolean
        Default1.ExtractLinearValue(value, v, 4, LengthUnits, ok)
        Return ok
    End Function

    ''' <summary>
    ''' Parser for unit-less numbers: tooth counts, pitches, coefficients and material values. It
    ''' has the same lock gate as ParseL. Each caller adds its own range test after it with AndAlso,
    ''' so the range test runs only when parsing succeeded.
    ''' </summary>
    Private Function ParseN(ByVal value As String, ByRef v As Double) As Boolean
        If blnLocked Then Return False
        Dim ok As Boolean
        Default1.ExtractSimpleValue(value, v, 4, ok)
        Return ok
    End Function

    ''' <summary>
    ''' Angle parser with the same lock gate. The callers differ: Pressure_Angle and Helix_Angle
    ''' store any parsed angle, while Pressure_Angle_Normal also requires 0 &lt; v &lt; 60.
    ''' </summary>
    Private Function ParseA(ByVal value As String, ByRef v As Double) As Boolean
        If blnLocked Then Return False
        Dim ok As Boolean
        Default1.ExtractDegreeValue(value, v, 4, ok)
        Return ok
    End Function

    ''' <summary>
    ''' True only for the External and Internal kinds. Every other kind gets "n/a" from the form
    ''' diameter, master gear and test radius rows.
    ''' </summary>
    Private ReadOnly Property IsToothed() As Boolean
        Get
            Return m_intKind = ExternalInternalRack.External Or m_intKind = ExternalInternalRack.Internal
        End Get
    End Property

#Region " a Standard "

    ''' <summary>
    ''' Order in the setter matters. The guard runs first, then the snapshot or the coefficient
    ''' load, then the new standard is stored, and Changed runs once, so recalculation sees the new
    ''' standard and the copied values together.
    ''' </summary>
    <Category("a Standard"), PropertyOrder(100), Description("Basic rack of the teeth. Free_Form unlocks the diameters, Custom_Coefficients the coefficients.")>
    Public Property Gear_Standard() As Standards
        Get
            Return m_intStandard
        End Get
        Set(ByVal value As Standards)
            ' Reselecting the current standard exits here, so an earlier Free_Form snapshot is not
            ' retaken and hand-typed free-form values survive. A locked part also rejects the
            ' change.
            If blnLocked Or value = m_intStandard Then Exit Property
            If value = Standards.Free_Form Then
                ' Free form starts from the geometry of the standard it replaces.
                m_dblFFMajorDiameter = dblMajorDiameter
                m_dblFFMinorDiameter = dblMinorDiameter
                m_dblFFAddendum = dblAddendum
                m_dblFFDedendum = dblDedendum
                m_dblFFFilletRadius = dblFilletRadius
                m_dblFFToothThickness = dblToothThickness
            ElseIf value = Standards.Custom_Coefficients And m_intStandard <> Standards.Free_Form Then
                Dim ha, c, rho, ca As Double
                ' StandardCoefficients fills ha, c, rho and ca while m_intStandard still holds the
                ' standard being left, since the assignment comes afterwards. Going from Free_Form
                ' to Custom_Coefficients skips this load, so the coefficients keep whatever they
                ' already held.
                StandardCoefficients(ha, c, rho, ca)
                ' The four values go straight into the m_ fields, bypassing the Coefficient_*
                ' setters, and the single Changed call below covers them.
                m_dblAddendumCoef = ha : m_dblClearanceCoef = c : m_dblFilletCoef = rho : m_dblClearanceAdditional = ca
            End If
            m_intStandard = value
            Changed()
        End Set
    End Property

    ''' <summary>
    ''' This property does no lock check and makes no Changed call. Both are left to
    ''' External_Internal_Rack, which receives the value unchanged.
    ''' </summary>
    <Category("a Standard"), PropertyOrder(101), Description("External, internal, rack or face gear.")>
    Public Property Gear_Kind() As ExternalInternalRack
        Get
            Return External_Internal_Rack
        End Get
        Set(ByVal value As ExternalInternalRack)
            External_Internal_Rack = value
        End Set
    End Property

    ''' <summary>
    ''' Lock-gated like the standard. Any accepted assignment calls Changed, even when it repeats
    ''' the current method.
    ''' </summary>
    <Category("a Standard"), PropertyOrder(102), Description("How the root is made; full fillet radius uses the largest root fillet the space allows.")>
    Public Property Manufacturing_Method() As ManufacturingMethod
        Get
            Return m_intManufacturingMethod
        End Get
        Set(ByVal value As ManufacturingMethod)
            If blnLocked Then Exit Property
            m_intManufacturingMethod = value
            Changed()
        End Set
    End Property

    ''' <summary>
    ''' Always shown, but accepted only while the standard is Custom_Coefficients. That test comes
    ''' first, so under other standards the text is never parsed. The value goes through
    ''' dblAddendumCoef, not an m_ field, so any recalculation is up to that property, while the
    ''' setters here that write m_ fields call Changed themselves.
    ''' </summary>
    <Category("a Standard"), PropertyOrder(103), Description("Addendum coefficient (× normal module).")>
    Public Property Coefficient_Addendum() As String
        Get
            Return Format(dblAddendumCoef, "0.0000")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Custom_Coefficients AndAlso ParseN(value, v) Then dblAddendumCoef = v
        End Set
    End Property

    ''' <summary>
    ''' Same gate as the addendum coefficient. There is no range test, so zero and negative
    ''' clearance coefficients are stored as typed.
    ''' </summary>
    <Category("a Standard"), PropertyOrder(104), Description("Tip clearance coefficient (× normal module).")>
    Public Property Coefficient_Clearance() As String
        Get
            Return Format(dblClearanceCoef, "0.0000")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Custom_Coefficients AndAlso ParseN(value, v) Then dblClearanceCoef = v
        End Set
    End Property

    ''' <summary>
    ''' Same gate. A zero or negative fillet coefficient is accepted as typed.
    ''' </summary>
    <Category("a Standard"), PropertyOrder(105), Description("Root fillet radius coefficient (× normal module).")>
    Public Property Coefficient_Fillet() As String
        Get
            Return Format(dblFilletCoef, "0.0000")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Custom_Coefficients AndAlso ParseN(value, v) Then dblFilletCoef = v
        End Set
    End Property

#End Region

#Region " c Gear Data "

    ''' <summary>
    ''' The text is parsed as a general number and rounded with Math.Round, which rounds halves to
    ''' even: "23.6" stores 24 and "22.5" stores 22. The v &gt;= 1 test runs before rounding, so
    ''' "0.6" is rejected even though it would round to 1.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(200), Description("Number of teeth.")>
    Public Property Number_of_teeth() As String
        Get
            Return intNumberOfTeeth.ToString
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v >= 1 Then intNumberOfTeeth = CInt(Round(v))
        End Set
    End Property

    ''' <summary>
    ''' The pattern is strDecimals with two zeros appended. With a strDecimals of "0.000" it becomes
    ''' "0.00000", two places finer than the lengths. The setter rejects zero and negatives and
    ''' assigns through dblDiametralPitch.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(201), Description("Transverse diametral pitch (1/in).")>
    Public Property Pitch_Diametral() As String
        Get
            Return Format(dblDiametralPitch, strDecimals & "00")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v > 0 Then dblDiametralPitch = v
        End Set
    End Property

    ''' <summary>
    ''' The getter reads dblNormalPitch, but the setter writes m_dblNormalDiametralPitch and calls
    ''' Changed. The row therefore shows whatever the model derives from that field after
    ''' recalculation.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(202), Description("Normal diametral pitch (1/in).")>
    Public Property Pitch_Diametral_Normal() As String
        Get
            Return Format(dblNormalPitch, strDecimals & "00")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v > 0 Then
                m_dblNormalDiametralPitch = v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Transverse module shown to five decimals. Only positive values are accepted, and they are
    ''' stored through dblModule.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(203), Description("Transverse module (mm).")>
    Public Property Modular() As String
        Get
            Return Format(dblModule, "0.00000")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v > 0 Then dblModule = v
        End Set
    End Property

    ''' <summary>
    ''' The normal module is stored in the same field as the normal diametral pitch, as 25.4 / v.
    ''' Typing 2 stores 12.7, which the Pitch_Diametral_Normal row then shows. The getter reads
    ''' dblNormalModule, which is derived elsewhere from that field.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(204), Description("Normal module (mm).")>
    Public Property Normal_Module() As String
        Get
            Return Format(dblNormalModule, "0.00000")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v > 0 Then
                m_dblNormalDiametralPitch = 25.4 / v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the normal pressure angle, any parsed angle is passed to dblPressureAngle here,
    ''' including zero and negatives.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(205), Description("Transverse pressure angle.")>
    Public Property Pressure_Angle() As String
        Get
            Return FmtA(dblPressureAngle)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseA(value, v) Then dblPressureAngle = v
        End Set
    End Property

    ''' <summary>
    ''' The range is open at both ends: 20 is stored, while 0 and 60 are rejected. The setter writes
    ''' the field directly and calls Changed.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(206), Description("Normal pressure angle.")>
    Public Property Pressure_Angle_Normal() As String
        Get
            Return FmtA(dblNormalPressureAngle)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseA(value, v) AndAlso v > 0 AndAlso v < 60 Then
                m_dblNormalPressureAngle = v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any parsed angle reaches dblHelicalAngle, zero and negatives included. No range test is
    ''' applied in this setter.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(207), Description("Helix angle at the pitch circle (0 = spur gear).")>
    Public Property Helix_Angle() As String
        Get
            Return FmtA(dblHelicalAngle)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseA(value, v) Then
                ' The normal pitch and pressure angle stay; the transverse values follow.
                dblHelicalAngle = v
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shows "n/a" whenever isHelical is False, so a lead is formatted only for helical parts.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(208), Description("Lead of the helix.")>
    Public ReadOnly Property Lead() As String
        Get
            If Not isHelical Then Return "n/a"
            Return FmtL(dblLead)
        End Get
    End Property

    <Category("c Gear Data"), PropertyOrder(209), Description("Transverse circular pitch.")>
    Public ReadOnly Property Circular_Pitch() As String
        Get
            Return FmtL(dblCirclePitch)
        End Get
    End Property

    ''' <summary>
    ''' The profile shift coefficient is limited to |x| ≤ 1.5: -1.5 and 1.5 are stored, while 1.6 is
    ''' ignored.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(210), Description("Profile shift coefficient x.")>
    Public Property Addendum_Modification_Coefficient() As String
        Get
            Return Format(dblAddModCoef, "0.0000")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso Abs(v) <= 1.5 Then dblAddModCoef = v
        End Set
    End Property

    ''' <summary>
    ''' Typed as a length and turned into a coefficient by dividing by mn, with the 1.5 bound
    ''' applied to the quotient. With mn = 2, typing 1 stores x = 0.5, while typing 4 gives 2 and is
    ''' ignored. If mn is 0, the quotient is infinite or NaN, the comparison is False and nothing is
    ''' stored.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(211), Description("Profile shift x·m_n.")>
    Public Property Addendum_Modification() As String
        Get
            Return FmtL(dblAddendumModification)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso Abs(v / mn) <= 1.5 Then dblAddModCoef = v / mn
        End Set
    End Property

    ''' <summary>
    ''' Only positive widths are accepted; zero is rejected.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(212), Description("Face width.")>
    Public Property Face_Width() As String
        Get
            Return FmtL(dblFaceWidth)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v > 0 Then dblFaceWidth = v
        End Set
    End Property

    ''' <summary>
    ''' Zero is accepted and means no backlash allowance. Negative values are rejected.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(213), Description("Backlash allowance taken off the tooth thickness (transverse, at the pitch circle).")>
    Public Property Backlash() As String
        Get
            Return FmtL(dblBacklash)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v >= 0 Then dblBacklash = v
        End Set
    End Property

    ''' <summary>
    ''' The transverse backlash times CosBeta. With CosBeta = 1 both backlash rows show the same
    ''' length; with 0.9, a backlash of 0.1 shows as 0.09.
    ''' </summary>
    <Category("c Gear Data"), PropertyOrder(214), Description("Backlash allowance in the normal plane.")>
    Public ReadOnly Property Backlash_Normal() As String
        Get
            Return FmtL(dblBacklash * CosBeta)
        End Get
    End Property

#End Region

#Region " d Tooth Geometry "

    ''' <summary>
    ''' Free_Form only. The pitch diameter is not stored itself: the tooth count is kept and the
    ''' diametral pitch becomes teeth / d × Inch, so 20 teeth and a typed 4 give 5 × Inch. The v
    ''' &gt; 0 test keeps the division from hitting zero.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(300), Description("Reference (pitch) diameter. Typed only with Free_Form: the tooth count stays, the diametral pitch follows.")>
    Public Property Diameter_Pitch() As String
        Get
            Return FmtL(dblPitchDiameter)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) AndAlso v > 0 Then dblDiametralPitch = intNumberOfTeeth / v * Inch
        End Set
    End Property

    ''' <summary>
    ''' Divides by the square of CosBeta, as in d / cos²β: with CosBeta 0.9, a pitch diameter of 81
    ''' shows as 100.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(301), Description("Pitch diameter of the virtual spur gear in the normal plane, d / cos²β.")>
    Public ReadOnly Property Diameter_Pitch_Normal() As String
        Get
            Return FmtL(dblPitchDiameter / CosBeta ^ 2)
        End Get
    End Property

    <Category("d Tooth Geometry"), PropertyOrder(302), Description("Base circle diameter.")>
    Public ReadOnly Property Diameter_Base() As String
        Get
            Return FmtL(dblBaseDiameter)
        End Get
    End Property

    ''' <summary>
    ''' Free_Form only, stored through dblMajorDiameter. By contrast, the minor diameter, dedendum
    ''' and fillet setters below write m_dblFF fields directly and then call Changed.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(303), Description("Outside diameter (external), root diameter (internal). Typed only with Free_Form.")>
    Public Property Diameter_Major() As String
        Get
            Return FmtL(dblMajorDiameter)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) AndAlso v > 0 Then dblMajorDiameter = v
        End Set
    End Property

    ''' <summary>
    ''' A positive typed value goes into m_dblFFMinorDiameter. Gear_Standard also fills this field
    ''' when the standard switches to Free_Form.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(304), Description("Root diameter (external), tip diameter (internal). Typed only with Free_Form.")>
    Public Property Diameter_Minor() As String
        Get
            Return FmtL(dblMinorDiameter)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) AndAlso v > 0 Then
                m_dblFFMinorDiameter = v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the External and Internal kinds show a form diameter; every other kind shows "n/a".
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(305), Description("True involute form diameter.")>
    Public ReadOnly Property Diameter_True_Involute_Form() As String
        Get
            If Not IsToothed Then Return "n/a"
            Return FmtL(dblFormDiameter)
        End Get
    End Property

    ''' <summary>
    ''' Free_Form only, with no sign test, so zero or negative addendum values reach dblAddendum.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(306), Description("Addendum. Typed only with Free_Form.")>
    Public Property Addendum() As String
        Get
            Return FmtL(dblAddendum)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) Then dblAddendum = v
        End Set
    End Property

    ''' <summary>
    ''' Like the addendum, there is no range test: any parsed value becomes the free-form dedendum,
    ''' followed by Changed.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(307), Description("Dedendum. Typed only with Free_Form.")>
    Public Property Dedendum() As String
        Get
            Return FmtL(dblDedendum)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) Then
                m_dblFFDedendum = v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Derived as addendum plus dedendum, so it follows free-form edits to either one.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(308), Description("Whole depth of the teeth.")>
    Public ReadOnly Property Whole_Depth() As String
        Get
            Return FmtL(dblAddendum + dblDedendum)
        End Get
    End Property

    ''' <summary>
    ''' Zero is accepted, meaning a stored fillet radius of nothing; negatives are rejected.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(309), Description("Root fillet radius. Typed only with Free_Form.")>
    Public Property Fillet_Radius() As String
        Get
            Return FmtL(dblFilletRadius)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) AndAlso v >= 0 Then
                m_dblFFFilletRadius = v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Not tied to Free_Form: under any standard an unlocked part accepts a non-negative topping,
    ''' and Changed follows.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(310), Description("Reduction of the outside diameter (topping).")>
    Public Property Topping_Adjustment() As String
        Get
            Return FmtL(m_dblToppingAdjustment)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v >= 0 Then
                m_dblToppingAdjustment = v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Non-negative values are accepted under any standard, zero included, followed by Changed.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(311), Description("Tip edge round radius.")>
    Public Property Tooth_Tip_Radius() As String
        Get
            Return FmtL(m_dblToothTipRadius)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v >= 0 Then
                m_dblToothTipRadius = v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter reads m_dblHobProtuberance, while the setter assigns through dblHobProtuberance
    ''' and then calls Changed as well.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(312), Description("Protuberance of the hob.")>
    Public Property Hob_Protuberance() As String
        Get
            Return FmtL(m_dblHobProtuberance)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v >= 0 Then
                dblHobProtuberance = v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter shows "n/a" for every kind except Internal, yet the setter stores a positive
    ''' value for any kind. A value typed earlier is shown once the kind becomes Internal.
    ''' </summary>
    <Category("d Tooth Geometry"), PropertyOrder(313), Description("Outside diameter of the ring of an internal gear.")>
    Public Property Blank_OD_of_Internal_Gear() As String
        Get
            If m_intKind <> ExternalInternalRack.Internal Then Return "n/a"
            Return FmtL(dblBlankOD)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v > 0 Then
                m_dblBlankOD = v
                Changed()
            End If
        End Set
    End Property

#End Region

#Region " e Tooth Thickness "

    ''' <summary>
    ''' Free_Form only. The typed transverse thickness becomes m_dblFFToothThickness, and every
    ''' thickness and space-width setter below converts its input into that same field.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(400), Description("Transverse circular tooth thickness at the pitch circle (backlash taken off). Typed only with Free_Form.")>
    Public Property Tooth_Thickness() As String
        Get
            Return FmtL(dblToothThickness)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) AndAlso v > 0 Then
                m_dblFFToothThickness = v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored in transverse form by dividing by CosBeta and shown by multiplying back. With CosBeta
    ''' 0.8, typing 3 stores 3.75, and the row shows 3 again.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(401), Description("Normal circular tooth thickness at the pitch circle. Typed only with Free_Form.")>
    Public Property Tooth_Thickness_Normal() As String
        Get
            Return FmtL(dblToothThickness * CosBeta)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) AndAlso v > 0 Then
                m_dblFFToothThickness = v / CosBeta
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The minimum is derived, so the setter adds dblToothThicknessTolerance back. With a tolerance
    ''' of 0.05, typing 3.10 stores 3.15 as the free-form thickness.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(402), Description("Smallest transverse tooth thickness (allowance and tolerance taken off). Typed only with Free_Form.")>
    Public Property Tooth_Thickness_Minimum() As String
        Get
            Return FmtL(dblToothThicknessMinimum)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) AndAlso v > 0 Then
                m_dblFFToothThickness = v + dblToothThicknessTolerance
                Changed()
            End If
        End Set
    End Property

    <Category("e Tooth Thickness"), PropertyOrder(403), Description("Tooth thickness on the tip circle (top land).")>
    Public ReadOnly Property Tooth_Thickness_at_Major_Diameter() As String
        Get
            Return FmtL(dblToothThicknessAtMajorDiameter)
        End Get
    End Property

    ''' <summary>
    ''' Space width is the circular pitch minus the thickness. The input must lie strictly between 0
    ''' and the pitch so that the stored thickness stays positive: with a pitch of 6.28, typing 3.20
    ''' stores 3.08.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(404), Description("Transverse space width at the pitch circle. Typed only with Free_Form.")>
    Public Property Space_Width() As String
        Get
            Return FmtL(dblCirclePitch - dblToothThickness)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) AndAlso v > 0 AndAlso v < dblCirclePitch Then
                m_dblFFToothThickness = dblCirclePitch - v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both the bound and the conversion are in the normal plane. The limit is pitch × CosBeta, and
    ''' the stored thickness is pitch − v / CosBeta: with a pitch of 6.28, CosBeta 0.9 and a typed
    ''' 2.7, the stored thickness is 6.28 − 3.00 = 3.28.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(405), Description("Normal space width at the pitch circle. Typed only with Free_Form.")>
    Public Property Space_Width_Normal() As String
        Get
            Return FmtL((dblCirclePitch - dblToothThickness) * CosBeta)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) AndAlso v > 0 AndAlso v < dblCirclePitch * CosBeta Then
                m_dblFFToothThickness = dblCirclePitch - v / CosBeta
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The largest space goes with the smallest thickness, so the tolerance is added back. With a
    ''' pitch of 6.28, a tolerance of 0.05 and a typed 3.20, the stored thickness is 6.28 − 3.20 +
    ''' 0.05 = 3.13.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(406), Description("Largest transverse space width (minimum tooth thickness). Typed only with Free_Form.")>
    Public Property Space_Width_Maximum() As String
        Get
            Return FmtL(dblCirclePitch - dblToothThicknessMinimum)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If Gear_Standard = Standards.Free_Form AndAlso ParseL(value, v) AndAlso v > 0 AndAlso v < dblCirclePitch Then
                m_dblFFToothThickness = dblCirclePitch - v + dblToothThicknessTolerance
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The largest minus the smallest thickness, formatted by FmtTol rather than FmtL.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(407), Description("Range between the largest and smallest tooth thickness.")>
    Public ReadOnly Property Tolerance_Tooth_Thickness() As String
        Get
            Return FmtTol(dblToothThicknessMaximum - dblToothThicknessMinimum)
        End Get
    End Property

    ''' <summary>
    ''' The allowance part is blank for None and for any enum value after it, and the tolerance part
    ''' is blank for the text "none". The three parts are always joined by single spaces, so quality
    ''' 8 with both parts blank gives "8" followed by two spaces.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(408), Description("Tooth thickness designation: DIN quality, allowance series, tolerance series.")>
    Public ReadOnly Property Code_Tooth_Thickness() As String
        Get
            Dim a As String = If(m_intDINAllowanceSeries >= DINAllowanceSeries.None, "", m_intDINAllowanceSeries.ToString)
            Dim t As String = If(m_strDINToleranceSeries = "none", "", m_strDINToleranceSeries)
            Return intDINGearToothQuality.ToString & " " & a & " " & t
        End Get
    End Property

    ''' <summary>
    ''' Shows the raw enum name, None included, unlike the blanked form in Code_Tooth_Thickness.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(409), Description("DIN 3967 allowance series.")>
    Public ReadOnly Property Series_Allowance() As String
        Get
            Return m_intDINAllowanceSeries.ToString
        End Get
    End Property

    ''' <summary>
    ''' Shows the raw series text, "none" included.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(410), Description("DIN 3967 tolerance series.")>
    Public ReadOnly Property Series_Tolerance() As String
        Get
            Return m_strDINToleranceSeries
        End Get
    End Property

    ''' <summary>
    ''' An integer with " µm" appended. No length-unit formatting is applied.
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(411), Description("DIN 3967 upper tooth thickness allowance A_sne.")>
    Public ReadOnly Property Upper_Tooth_Thickness_Allowance() As String
        Get
            Return intDINUpperToothThicknessAllowance.ToString & " µm"
        End Get
    End Property

    ''' <summary>
    ''' Calls DINToleranceSeries_um on each refresh and appends " µm".
    ''' </summary>
    <Category("e Tooth Thickness"), PropertyOrder(412), Description("DIN 3967 tooth thickness tolerance T_sn.")>
    Public ReadOnly Property Tooth_Thickness_Tolerance() As String
        Get
            Return DINToleranceSeries_um().ToString & " µm"
        End Get
    End Property

#End Region

#Region " f Measurement "

    ''' <summary>
    ''' Face gears show "n/a", but the setter stores a value for any kind, and zero is accepted.
    ''' Instead of calling Changed, the setter only raises m_blnRecalculateMTT.
    ''' </summary>
    <Category("f Measurement"), PropertyOrder(500), Description("Pin (ball for helical gears) diameter.")>
    Public Property Pin_Diameter() As String
        Get
            If m_intKind = ExternalInternalRack.Face Then Return "n/a"
            Return FmtL(dblPinDiameter)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v >= 0 Then
                m_dblPinDiameter = v
                m_blnRecalculateMTT = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the largest thickness. The minimum row below repeats the call with the smallest
    ''' thickness, so the two rows bound the measurement.
    ''' </summary>
    <Category("f Measurement"), PropertyOrder(501), Description("Measurement over (external) or between (internal) pins at the largest tooth thickness.")>
    Public ReadOnly Property Measurement_Over_Under_Pin() As String
        Get
            If m_intKind = ExternalInternalRack.Face Then Return "n/a"
            Return FmtL(OverPins(dblToothThicknessMaximum))
        End Get
    End Property

    <Category("f Measurement"), PropertyOrder(502), Description("Measurement over/between pins at the smallest tooth thickness.")>
    Public ReadOnly Property Measurement_Over_Under_Pin_Minimum() As String
        Get
            If m_intKind = ExternalInternalRack.Face Then Return "n/a"
            Return FmtL(OverPins(dblToothThicknessMinimum))
        End Get
    End Property

    ''' <summary>
    ''' The span is given only for External gears; every other kind shows "n/a". This row uses the
    ''' largest thickness and the next row the smallest.
    ''' </summary>
    <Category("f Measurement"), PropertyOrder(503), Description("Span (base tangent length) over the teeth below, largest tooth thickness.")>
    Public ReadOnly Property Span_Measurement() As String
        Get
            If m_intKind <> ExternalInternalRack.External Then Return "n/a"
            Return FmtL(SpanLength(dblToothThicknessMaximum))
        End Get
    End Property

    <Category("f Measurement"), PropertyOrder(504), Description("Span at the smallest tooth thickness.")>
    Public ReadOnly Property Span_Measurement_Minimum() As String
        Get
            If m_intKind <> ExternalInternalRack.External Then Return "n/a"
            Return FmtL(SpanLength(dblToothThicknessMinimum))
        End Get
    End Property

    ''' <summary>
    ''' SpanTeeth as integer text, with "n/a" unless the kind is External.
    ''' </summary>
    <Category("f Measurement"), PropertyOrder(505), Description("Number of teeth spanned.")>
    Public ReadOnly Property Span_Measurement_Teeth_to_Gage_Over() As String
        Get
            If m_intKind <> ExternalInternalRack.External Then Return "n/a"
            Return SpanTeeth.ToString
        End Get
    End Property

    ''' <summary>
    ''' Chordal is called with the largest thickness for both outputs, and only hc is shown.
    ''' Chordal_Tooth_Thickness repeats the same call and shows sc, so both rows describe the same
    ''' tooth.
    ''' </summary>
    <Category("f Measurement"), PropertyOrder(506), Description("Height over the chord at the reference circle.")>
    Public ReadOnly Property Chordal_Tooth_Height() As String
        Get
            Dim sc, hc As Double
            Chordal(dblToothThicknessMaximum, sc, hc)
            Return FmtL(hc)
        End Get
    End Property

    ''' <summary>
    ''' The same value as Diameter_Pitch, listed here as the circle the chordal rows refer to.
    ''' </summary>
    <Category("f Measurement"), PropertyOrder(507), Description("Circle the chordal thickness is measured on (reference circle).")>
    Public ReadOnly Property Chordal_Tooth_Reference_Circle() As String
        Get
            Return FmtL(dblPitchDiameter)
        End Get
    End Property

    <Category("f Measurement"), PropertyOrder(508), Description("Normal chordal tooth thickness at the reference circle.")>
    Public ReadOnly Property Chordal_Tooth_Thickness() As String
        Get
            Dim sc, hc As Double
            Chordal(dblToothThicknessMaximum, sc, hc)
            Return FmtL(sc)
        End Get
    End Property

    ''' <summary>
    ''' The same relation as in Diameter_Pitch, with MasterTeeth in place of the part's tooth count.
    ''' At a diametral pitch of 10, 40 master teeth give 4 × Inch.
    ''' </summary>
    <Category("f Measurement"), PropertyOrder(509), Description("Pitch diameter of the master gear for the double flank test.")>
    Public ReadOnly Property Test_Master_Gear_Pitch_Diameter() As String
        Get
            If Not IsToothed Then Return "n/a"
            Return FmtL(MasterTeeth / dblDiametralPitch * Inch)
        End Get
    End Property

    ''' <summary>
    ''' TestRadius at the largest thickness, with "n/a" for any kind but External or Internal.
    ''' Test_Radius_Min repeats the call at the smallest thickness.
    ''' </summary>
    <Category("f Measurement"), PropertyOrder(510), Description("Test radius against the master gear, largest tooth thickness.")>
    Public ReadOnly Property Test_Radius_Max() As String
        Get
            If Not IsToothed Then Return "n/a"
            Return FmtL(TestRadius(dblToothThicknessMaximum))
        End Get
    End Property

    <Category("f Measurement"), PropertyOrder(511), Description("Test radius against the master gear, smallest tooth thickness.")>
    Public ReadOnly Property Test_Radius_Min() As String
        Get
            If Not IsToothed Then Return "n/a"
            Return FmtL(TestRadius(dblToothThicknessMinimum))
        End Get
    End Property

#End Region

#Region " g Tolerances AGMA "

    ''' <summary>
    ''' Each AGMA row calls an ISO1328 helper with AGMAGrade as the grade and passes the result
    ''' through um and FmtTol. Most rows take d_mm and dblNormalModule.
    ''' </summary>
    <Category("g Tolerances AGMA"), PropertyOrder(600), Description("Runout tolerance at the AGMA quality.")>
    Public ReadOnly Property Radial_Runout() As String
        Get
            Return FmtTol(um(ISO1328_Fr_um(d_mm, dblNormalModule, AGMAGrade)))
        End Get
    End Property

    <Category("g Tolerances AGMA"), PropertyOrder(601), Description("Pitch variation tolerance.")>
    Public ReadOnly Property Pitch_Variation() As String
        Get
            Return FmtTol(um(ISO1328_fpt_um(d_mm, dblNormalModule, AGMAGrade)))
        End Get
    End Property

    <Category("g Tolerances AGMA"), PropertyOrder(602), Description("Profile tolerance.")>
    Public ReadOnly Property Profile() As String
        Get
            Return FmtTol(um(ISO1328_Fa_um(d_mm, dblNormalModule, AGMAGrade)))
        End Get
    End Property

    ''' <summary>
    ''' Takes d_mm and b_mm instead of the module, like the helix rows in the DIN and ISO regions.
    ''' </summary>
    <Category("g Tolerances AGMA"), PropertyOrder(603), Description("Tooth alignment (lead) tolerance.")>
    Public ReadOnly Property Tooth_Alignment() As String
        Get
            Return FmtTol(um(ISO1328_Fb_um(d_mm, b_mm, AGMAGrade)))
        End Get
    End Property

    <Category("g Tolerances AGMA"), PropertyOrder(604), Description("Total composite tolerance.")>
    Public ReadOnly Property Total_Composite() As String
        Get
            Return FmtTol(um(ISO1328_Fi2_um(d_mm, dblNormalModule, AGMAGrade)))
        End Get
    End Property

    <Category("g Tolerances AGMA"), PropertyOrder(605), Description("Tooth-to-tooth composite tolerance.")>
    Public ReadOnly Property Tooth_to_Tooth_Composite() As String
        Get
            Return FmtTol(um(ISO1328_fi2_t2t_um(d_mm, dblNormalModule, AGMAGrade)))
        End Get
    End Property

#End Region

#Region " h Tolerances DIN "

    ''' <summary>
    ''' The integer quality shown here is passed as the grade by every DIN row in this region, to
    ''' the same ISO1328 helpers the AGMA region uses.
    ''' </summary>
    <Category("h Tolerances DIN"), PropertyOrder(700), Description("DIN 3961 gear tooth quality.")>
    Public ReadOnly Property Gear_Tooth_Quality() As String
        Get
            Return intDINGearToothQuality.ToString
        End Get
    End Property

    <Category("h Tolerances DIN"), PropertyOrder(701), Description("Single pitch deviation tolerance f_p.")>
    Public ReadOnly Property Single_Pitch_Deviation_Tolerance() As String
        Get
            Return FmtTol(um(ISO1328_fpt_um(d_mm, dblNormalModule, intDINGearToothQuality)))
        End Get
    End Property

    <Category("h Tolerances DIN"), PropertyOrder(702), Description("Cumulative pitch deviation tolerance F_p.")>
    Public ReadOnly Property Cumulative_Pitch_Deviation_Tolerance() As String
        Get
            Return FmtTol(um(ISO1328_Fp_um(d_mm, dblNormalModule, intDINGearToothQuality)))
        End Get
    End Property

    ''' <summary>
    ''' Unlike its neighbours, this row does not use an ISO1328 helper. The tip diameter is scaled
    ''' by 25.4 / Inch before ITGrade_um with grade 11, and the result is rounded to a whole number,
    ''' halves to even, before um and FmtTol.
    ''' </summary>
    <Category("h Tolerances DIN"), PropertyOrder(703), Description("Tip diameter tolerance (h11).")>
    Public ReadOnly Property Diameter_Tolerance() As String
        Get
            Return FmtTol(um(Round(ITGrade_um(TipDiameter / Inch * 25.4, 11), 0)))
        End Get
    End Property

    <Category("h Tolerances DIN"), PropertyOrder(704), Description("Profile form tolerance f_f.")>
    Public ReadOnly Property Profile_Form_Tolerance() As String
        Get
            Return FmtTol(um(ISO1328_ffa_um(d_mm, dblNormalModule, intDINGearToothQuality)))
        End Get
    End Property

    <Category("h Tolerances DIN"), PropertyOrder(705), Description("Profile slope tolerance f_Hα.")>
    Public ReadOnly Property Profile_Slope_Tolerance() As String
        Get
            Return FmtTol(um(ISO1328_fHa_um(d_mm, dblNormalModule, intDINGearToothQuality)))
        End Get
    End Property

    <Category("h Tolerances DIN"), PropertyOrder(706), Description("Total profile tolerance F_f.")>
    Public ReadOnly Property Profile_Tolerance_Total() As String
        Get
            Return FmtTol(um(ISO1328_Fa_um(d_mm, dblNormalModule, intDINGearToothQuality)))
        End Get
    End Property

    <Category("h Tolerances DIN"), PropertyOrder(707), Description("Helix form tolerance f_fβ.")>
    Public ReadOnly Property Helix_Form_Tolerance() As String
        Get
            Return FmtTol(um(ISO1328_ffb_um(d_mm, b_mm, intDINGearToothQuality)))
        End Get
    End Property

    <Category("h Tolerances DIN"), PropertyOrder(708), Description("Helix slope tolerance f_Hβ.")>
    Public ReadOnly Property Helix_Slope_Tolerance() As String
        Get
            Return FmtTol(um(ISO1328_ffb_um(d_mm, b_mm, intDINGearToothQuality)))
        End Get
    End Property

    <Category("h Tolerances DIN"), PropertyOrder(709), Description("Total helix tolerance F_β.")>
    Public ReadOnly Property Helix_Tolerance_Total() As String
        Get
            Return FmtTol(um(ISO1328_Fb_um(d_mm, b_mm, intDINGearToothQuality)))
        End Get
    End Property

    <Category("h Tolerances DIN"), PropertyOrder(710), Description("Single flank tooth-to-tooth composite tolerance f_i'.")>
    Public ReadOnly Property Single_Flank_Composite_Tolerance_T2T() As String
        Get
            Return FmtTol(um(ISO1328_fi1_um(d_mm, dblNormalModule, intDINGearToothQuality)))
        End Get
    End Property

    ''' <summary>
    ''' The sum of two helpers called with the same diameter, module and quality, matching F_i' =
    ''' F_p + f_i'.
    ''' </summary>
    <Category("h Tolerances DIN"), PropertyOrder(711), Description("Single flank total composite tolerance F_i' = F_p + f_i'.")>
    Public ReadOnly Property Single_Flank_Composite_Tolerance_Total() As String
        Get
            Return FmtTol(um(ISO1328_Fp_um(d_mm, dblNormalModule, intDINGearToothQuality) + ISO1328_fi1_um(d_mm, dblNormalModule, intDINGearToothQuality)))
        End Get
    End Property

#End Region

#Region " i Tolerances ISO 1328 "

    ''' <summary>
    ''' Shows d_mm to two decimals with "mm" appended directly, with no space. The same d_mm feeds
    ''' every ISO row below.
    ''' </summary>
    <Category("i Tolerances ISO 1328"), PropertyOrder(800), Description("Reference diameter the ISO values are taken for.")>
    Public ReadOnly Property Reference_Diameter_ISO() As String
        Get
            Return Format(d_mm, "0.00") & "mm"
        End Get
    End Property

    ''' <summary>
    ''' The count is rounded, halves to even, and stored with no range test and no Changed call, so
    ''' zero or negative counts reach m_intSuccessivePitches. The getter reads SuccessivePitches.
    ''' </summary>
    <Category("i Tolerances ISO 1328"), PropertyOrder(801), Description("Number of successive pitches k for F_pk.")>
    Public Property Number_of_Successive_Pitches() As String
        Get
            Return SuccessivePitches.ToString
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) Then m_intSuccessivePitches = CInt(Round(v))
        End Set
    End Property

    ''' <summary>
    ''' The ISO rows pass CInt(m_intISOGrade) as the grade and format through FmtUm, where the AGMA
    ''' and DIN rows use FmtTol(um(...)).
    ''' </summary>
    <Category("i Tolerances ISO 1328"), PropertyOrder(802), Description("Single pitch deviation f_pt.")>
    Public ReadOnly Property Single_Pitch_Deviation_ISO() As String
        Get
            Return FmtUm(ISO1328_fpt_um(d_mm, dblNormalModule, CInt(m_intISOGrade)))
        End Get
    End Property

    ''' <summary>
    ''' The only ISO row that uses the successive pitch count k from the row above.
    ''' </summary>
    <Category("i Tolerances ISO 1328"), PropertyOrder(803), Description("Cumulative pitch deviation F_pk over k pitches.")>
    Public ReadOnly Property Cumulative_Pitch_Deviation_ISO() As String
        Get
            Return FmtUm(ISO1328_Fpk_um(d_mm, dblNormalModule, SuccessivePitches, CInt(m_intISOGrade)))
        End Get
    End Property

    <Category("i Tolerances ISO 1328"), PropertyOrder(804), Description("Total profile deviation F_α.")>
    Public ReadOnly Property Total_Profile_Deviation_ISO() As String
        Get
            Return FmtUm(ISO1328_Fa_um(d_mm, dblNormalModule, CInt(m_intISOGrade)))
        End Get
    End Property

    <Category("i Tolerances ISO 1328"), PropertyOrder(805), Description("Total helix deviation F_β.")>
    Public ReadOnly Property Total_Helix_Deviation_ISO() As String
        Get
            Return FmtUm(ISO1328_Fb_um(d_mm, b_mm, CInt(m_intISOGrade)))
        End Get
    End Property

    <Category("i Tolerances ISO 1328"), PropertyOrder(806), Description("Total radial composite deviation F_i''.")>
    Public ReadOnly Property Total_Radial_Composite_Deviation_ISO() As String
        Get
            Return FmtUm(ISO1328_Fi2_um(d_mm, dblNormalModule, CInt(m_intISOGrade)))
        End Get
    End Property

    <Category("i Tolerances ISO 1328"), PropertyOrder(807), Description("Tooth-to-tooth radial composite deviation f_i''.")>
    Public ReadOnly Property Tooth_to_Tooth_Radial_Composite_Deviation_ISO() As String
        Get
            Return FmtUm(ISO1328_fi2_t2t_um(d_mm, dblNormalModule, CInt(m_intISOGrade)))
        End Get
    End Property

    <Category("i Tolerances ISO 1328"), PropertyOrder(808), Description("Runout tolerance F_r.")>
    Public ReadOnly Property Runout_Tolerance_ISO() As String
        Get
            Return FmtUm(ISO1328_Fr_um(d_mm, dblNormalModule, CInt(m_intISOGrade)))
        End Get
    End Property

#End Region

#Region " j Material "

    ''' <summary>
    ''' Plain text with no parsing. Only the lock is checked, so empty text is stored as typed.
    ''' </summary>
    <Category("j Material"), PropertyOrder(900), Description("Material name.")>
    Public Property Material() As String
        Get
            Return m_strMaterial
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then m_strMaterial = value
        End Set
    End Property

    ''' <summary>
    ''' Only positive values are accepted, and they are shown as whole numbers.
    ''' </summary>
    <Category("j Material"), PropertyOrder(901), Description("Compressive yield strength, psi.")>
    Public Property Compressive_Yield_Strength_PSI() As String
        Get
            Return Format(m_dblCompressiveYieldPSI, "0")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v > 0 Then m_dblCompressiveYieldPSI = v
        End Set
    End Property

    <Category("j Material"), PropertyOrder(902), Description("Modulus of elasticity, psi.")>
    Public Property Modulus_of_Elasticity_PSI() As String
        Get
            Return Format(m_dblModulusPSI, "0")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v > 0 Then m_dblModulusPSI = v
        End Set
    End Property

    ''' <summary>
    ''' Derived from the psi modulus: 29000000 psi shows as "29000".
    ''' </summary>
    <Category("j Material"), PropertyOrder(903), Description("Modulus of elasticity, ksi.")>
    Public ReadOnly Property Modulus_of_Elasticity_KSI() As String
        Get
            Return Format(m_dblModulusPSI / 1000, "0")
        End Get
    End Property

    ''' <summary>
    ''' The range is open at both ends: 0.3 is stored, while 0 and 0.5 are ignored.
    ''' </summary>
    <Category("j Material"), PropertyOrder(904), Description("Poisson's ratio.")>
    Public Property Poissons_Ratio() As String
        Get
            Return Format(m_dblPoissonsRatio, "0.000")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v > 0 AndAlso v < 0.5 Then m_dblPoissonsRatio = v
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Single through CSng, so the value keeps only Single precision.
    ''' </summary>
    <Category("j Material"), PropertyOrder(905), Description("Allowable bending stress, psi.")>
    Public Property Safe_Bending_Strength_PSI() As String
        Get
            Return Format(m_sngSafeBendingPSI, "0")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v > 0 Then m_sngSafeBendingPSI = CSng(v)
        End Set
    End Property

    <Category("j Material"), PropertyOrder(906), Description("Ultimate tensile strength, psi.")>
    Public Property Tensile_Strength_Ultimate_PSI() As String
        Get
            Return Format(m_dblTensileUltimatePSI, "0")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v > 0 Then m_dblTensileUltimatePSI = v
        End Set
    End Property

    ''' <summary>
    ''' There is no range test, so zero and negatives are accepted. The value is converted to Single
    ''' and assigned through sngShrinkageRate.
    ''' </summary>
    <Category("j Material"), PropertyOrder(907), Description("Mould shrinkage rate (0 = none), e.g. 0.01.")>
    Public Property Shrinkage_Rate() As String
        Get
            Return Format(m_sngShrinkageRate, "0.0000")
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) Then sngShrinkageRate = CSng(v)
        End Set
    End Property

#End Region

#Region " k Profile Modification "

    ''' <summary>
    ''' The distance along the line of action from the base circle to radius r is sqrt(r² − rb²).
    ''' The function shifts that distance by dblLength and converts it back to a diameter. Tip: with
    ''' rb 40 and a tip radius of 50 the distance is 30, a length of 10 leaves 20, and the diameter
    ''' is 2·sqrt(1600 + 400) ≈ 89.44. Root: a form radius of 41 gives 9, adding 6 gives 15, and the
    ''' diameter is 2·sqrt(1600 + 225) ≈ 85.44.
    ''' </summary>
    Private Function ModDiameter(ByVal dblLength As Double, ByVal blnTip As Boolean) As Double
        ' The modification starts dblLength (along the line of action) inside the tip or the form circle.
        Dim rb As Double = dblBaseDiameter / 2
        Dim r As Double
        If blnTip Then
            r = TipDiameter / 2
            ' Max(0, …) keeps the square root real when the tip circle lies inside the base
            ' circle.
            Dim u As Double = Sqrt(Max(0, r * r - rb * rb)) - dblLength
            ' A length longer than the tip's distance clamps u to 0, so the result never drops
            ' below the base diameter.
            Return 2 * Sqrt(rb * rb + Max(0, u) ^ 2)
        End If
        r = dblFormDiameter / 2
        ' Root relief is measured outward from the form circle, so the length is added and no
        ' clamp is needed.
        Dim u2 As Double = Sqrt(Max(0, r * r - rb * rb)) + dblLength
        Return 2 * Sqrt(rb * rb + u2 * u2)
    End Function

    ''' <summary>
    ''' Lock-gated, with no Changed call. Here the type decides whether the start diameter row shows
    ''' "n/a".
    ''' </summary>
    <Category("k Profile Modification"), PropertyOrder(1000), Description("Tip relief (addendum) type.")>
    Public Property Modification_Profile_APL_Type() As ProfileModification
        Get
            Return m_intAPLType
        End Get
        Set(ByVal value As ProfileModification)
            If Not blnLocked Then m_intAPLType = value
        End Set
    End Property

    ''' <summary>
    ''' Non-negative values are accepted under any standard, with no Changed call.
    ''' </summary>
    <Category("k Profile Modification"), PropertyOrder(1001), Description("Tip relief amount.")>
    Public Property Modification_Profile_APL_Amount() As String
        Get
            Return FmtL(m_dblAPLAmount)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v >= 0 Then m_dblAPLAmount = v
        End Set
    End Property

    ''' <summary>
    ''' ModDiameter turns this length into the start diameter. A length of zero puts the start on
    ''' the tip circle whenever the tip is outside the base circle.
    ''' </summary>
    <Category("k Profile Modification"), PropertyOrder(1002), Description("Tip relief length along the line of action.")>
    Public Property Modification_Profile_APL_Length() As String
        Get
            Return FmtL(m_dblAPLLength)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v >= 0 Then m_dblAPLLength = v
        End Set
    End Property

    ''' <summary>
    ''' Shows "n/a" when the type is None; otherwise the diameter is computed from the tip circle
    ''' inward.
    ''' </summary>
    <Category("k Profile Modification"), PropertyOrder(1003), Description("Diameter where the tip relief starts.")>
    Public ReadOnly Property Modification_Profile_APL_Diameter() As String
        Get
            If m_intAPLType = ProfileModification.None Then Return "n/a"
            Return FmtL(ModDiameter(m_dblAPLLength, True))
        End Get
    End Property

    ''' <summary>
    ''' Same rules as the tip relief type: lock-gated, no Changed call.
    ''' </summary>
    <Category("k Profile Modification"), PropertyOrder(1004), Description("Root relief (dedendum) type.")>
    Public Property Modification_Profile_BPL_Type() As ProfileModification
        Get
            Return m_intBPLType
        End Get
        Set(ByVal value As ProfileModification)
            If Not blnLocked Then m_intBPLType = value
        End Set
    End Property

    ''' <summary>
    ''' Non-negative values are accepted, with no Changed call.
    ''' </summary>
    <Category("k Profile Modification"), PropertyOrder(1005), Description("Root relief amount.")>
    Public Property Modification_Profile_BPL_Amount() As String
        Get
            Return FmtL(m_dblBPLAmount)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v >= 0 Then m_dblBPLAmount = v
        End Set
    End Property

    ''' <summary>
    ''' A length of zero makes the end diameter equal the form diameter, as long as the form circle
    ''' is outside the base circle.
    ''' </summary>
    <Category("k Profile Modification"), PropertyOrder(1006), Description("Root relief length along the line of action.")>
    Public Property Modification_Profile_BPL_Length() As String
        Get
            Return FmtL(m_dblBPLLength)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v >= 0 Then m_dblBPLLength = v
        End Set
    End Property

    ''' <summary>
    ''' Computed outward from the form circle, with "n/a" when the type is None.
    ''' </summary>
    <Category("k Profile Modification"), PropertyOrder(1007), Description("Diameter where the root relief ends.")>
    Public ReadOnly Property Modification_Profile_BPL_Diameter() As String
        Get
            If m_intBPLType = ProfileModification.None Then Return "n/a"
            Return FmtL(ModDiameter(m_dblBPLLength, False))
        End Get
    End Property

#End Region

#Region " l Crowning "

    ''' <summary>
    ''' Zero is accepted; a positive drop makes Crowning_Radius show a value. Changed follows every
    ''' accepted edit.
    ''' </summary>
    <Category("l Crowning"), PropertyOrder(1100), Description("Material removed at each end of the face by the lead crowning.")>
    Public Property Crowning_Drop() As String
        Get
            Return FmtL(m_dblCrowningDrop)
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseL(value, v) AndAlso v >= 0 Then
                m_dblCrowningDrop = v
                Changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shows no radius while the drop is zero.
    ''' </summary>
    <Category("l Crowning"), PropertyOrder(1101), Description("Radius of the crowned lead.")>
    Public ReadOnly Property Crowning_Radius() As String
        Get
            If m_dblCrowningDrop <= 0 Then Return "n/a"
            Return FmtL(dblCrowningRadius)
        End Get
    End Property

    ''' <summary>
    ''' The inclusive range 3 to 50 is checked before CShort, which rounds halves to even. So "3.4"
    ''' stores 3, "2.6" is rejected although it would round to 3, and "50.4" is rejected. The getter
    ''' reads intNumOfSketches.
    ''' </summary>
    <Category("l Crowning"), PropertyOrder(1102), Description("Number of section sketches for sectional crowning.")>
    Public Property Crowning_Sketches() As String
        Get
            Return intNumOfSketches.ToString
        End Get
        Set(ByVal value As String)
            Dim v As Double
            If ParseN(value, v) AndAlso v >= 3 AndAlso v <= 50 Then m_intNumOfSketches = CShort(v)
        End Set
    End Property

#End Region

End Class
