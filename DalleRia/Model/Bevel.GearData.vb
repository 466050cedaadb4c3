Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

Partial Public Class Bevel

    ''' <summary>
    ''' The Bevel_Type setter ignores writes while blnLocked is set. It marks the gear dirty only
    ''' when the type actually changes, but it raises m_blnBevelRecalculate on every unlocked write.
    ''' </summary>
    <Category("a Bevel Gear Data"), PropertyOrder(100)>
    <Description("Straight or spiral bevel teeth.")>
    Public Property Bevel_Type() As BevelType
        Get
            Return m_intBevelType
        End Get
        Set(ByVal value As BevelType)
            If Not blnLocked Then
                If value <> m_intBevelType Then IsDirty = True
                m_intBevelType = value
                ' Choosing Spiral while the stored spiral angle is still 0 seeds it with 35
                ' degrees, so a spiral gear never starts with a zero angle. Going back to Straight
                ' leaves whatever angle is stored untouched.
                If value = BevelType.Spiral AndAlso m_dblSpiralAngle = 0 Then m_dblSpiralAngle = 35
                m_blnBevelRecalculate = True
            End If
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(101)>
    <Description("System whose rules set the addenda and tooth thicknesses of the pair.")>
    Public Property Manufacturing_Method() As ManuFacturingMethod
        Get
            Return m_intManufacturingMethod
        End Get
        Set(ByVal value As ManuFacturingMethod)
            ' The stored addendum, face angle and tooth thickness are overwritten only on the
            ' transition out of Free_Form. Switching between two non-free-form methods, or into
            ' Free_Form, keeps the current values.
            If Not blnLocked Then
                ' leaving Free_Form drops the typed addendum, face angle and tooth thickness: the
                ' method's own come back (the pair sets them again for a mated gear)
                If m_intManufacturingMethod = ManuFacturingMethod.Free_Form AndAlso value <> ManuFacturingMethod.Free_Form Then
                    ' The addendum is rebuilt from the coefficient and the current pitch. For
                    ' example, a coefficient of 1 at P = 8 with Inch = 1 gives 1 / 8 = 0.125.
                    m_dblAddendum = m_dblAddendumCoef / m_dblDiametralPitch * Inch
                    m_dblFaceAngle = 0
                    ' Half the circular pitch makes tooth and space equal at the heel. The space
                    ' profile then gets a width of (dblCirclePitch - m_dblToothThickness) times
                    ' the section scale.
                    m_dblToothThickness = dblCirclePitch / 2
                End If
                ' The new method is stored only after the Free_Form test above, because that test
                ' reads the old value.
                m_intManufacturingMethod = value
                m_blnBevelRecalculate = True
            End If
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(102)>
    <Description("Hand of spiral; the mating gear has the opposite hand.")>
    Public Property Spiral_Direction() As SpiralDirection
        Get
            Return m_intSpiralDirection
        End Get
        Set(ByVal value As SpiralDirection)
            If Not blnLocked Then m_intSpiralDirection = value
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(103)>
    <Description("AGMA quality class of the gear.")>
    Public Property AGMA_Class() As AGMA
        Get
            Return m_intAGMA
        End Get
        Set(ByVal value As AGMA)
            If Not blnLocked Then m_intAGMA = value
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(103)>
    <Description("Number of teeth.")>
    Public Property Number_of_Teeth() As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            ' Counts above the configured maximum in Default1.objOptions are dropped silently. An
            ' accepted count is written through intNumberOfTeeth, not straight to
            ' m_intNumberOfTeeth.
            If value <= Default1.objOptions.intMaxNumTeeth Then intNumberOfTeeth = value
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(104)>
    <Description("Diametral pitch at the outer (heel) end, teeth per inch of pitch diameter.")>
    Public Property Diametral_Pitch() As String
        Get
            ' Reading the pitch refreshes the alerts first, so showing this row in the grid also
            ' brings the alert state up to date.
            UpdateAlerts()
            Return Format(m_dblDiametralPitch, strDecimals)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                ' ExtractSimpleValue parses the typed text into dblTemp and reports success
                ' through blnOK. A failed parse leaves the pitch unchanged.
                Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
                ' Rejecting zero and negative values keeps the old/new ratio in SetDiametralPitch
                ' finite and positive.
                If blnOK AndAlso dblTemp > 0 Then SetDiametralPitch(dblTemp)
            End If
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(105)>
    <Description("Module at the outer end, 25.4 / diametral pitch.")>
    Public Property Modular() As String
        Get
            ' The module is shown in millimetres whatever the length units, using dblModule.
            Return Format(dblModule, strDecimals & "mm")
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, "mm", blnOK)
                ' The module in mm is turned into a diametral pitch by 25.4 / m. For example,
                ' 3.175 mm gives P = 8. The dblTemp > 0 test keeps this division defined, and the
                ' change then follows the same rescaling path as a pitch typed directly.
                If blnOK AndAlso dblTemp > 0 Then SetDiametralPitch(25.4 / dblTemp)
            End If
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(106)>
    <Description("Normal pressure angle.")>
    Public Property Pressure_Angle() As String
        Get
            Return Format(m_dblPressureAngle, strDecimals & "deg")
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractDegreeValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    ' Only the open range 0 to 45 degrees is taken. Anything else is dropped
                    ' without a message and the old angle stays. colSpaceProfile uses this angle
                    ' for the base radius rv · cos φ.
                    If dblTemp > 0 And dblTemp < 45 Then
                        m_dblPressureAngle = dblTemp
                        m_blnBevelRecalculate = True
                    End If
                End If
            End If
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(107)>
    <Description("Mean spiral angle; 0 for straight bevels.")>
    Public Property Spiral_Angle() As String
        Get
            Return Format(dblSpiralAngle, strDecimals & "deg")
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractDegreeValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    ' Zero is allowed, which gives straight teeth, and the upper bound of 60
                    ' degrees is exclusive.
                    If dblTemp >= 0 And dblTemp < 60 Then
                        ' Both sides are rounded to 4 decimals before comparing. Re-entering the
                        ' displayed value, such as 35.00001 against 35, then does not mark the
                        ' gear dirty.
                        If Math.Round(dblTemp, 4) <> Math.Round(m_dblSpiralAngle, 4) Then IsDirty = True
                        m_dblSpiralAngle = dblTemp
                        m_blnBevelRecalculate = True
                    End If
                End If
            End If
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(108)>
    <Description("Shaft angle, the sum of the pitch angles of the pair.")>
    Public Property Angles_Sum_of_Pitch() As String
        Get
            Return Format(m_dblSumofPitchAngles, strDecimals & "deg")
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractDegreeValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    ' The shaft angle must lie strictly between 10 and 180 degrees. A right-angle
                    ' pair is 90. DrawBevel turns a mated gear by the shaft angle it reads from
                    ' the assembly position.
                    If dblTemp > 10 And dblTemp < 180 Then
                        ' Here the dirty test rounds to 3 decimals, one fewer than the spiral
                        ' angle uses.
                        If Math.Round(dblTemp, 3) <> Math.Round(m_dblSumofPitchAngles, 3) Then IsDirty = True
                        m_dblSumofPitchAngles = dblTemp
                        m_blnBevelRecalculate = True
                    End If
                End If
            End If
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(109)>
    <Description("Pitch cone angle; entered only for the free-form method.")>
    Public Property Angle_Pitch() As String
        Get
            Return Format(m_dblPitchAngle, strDecimals & "deg")
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractDegreeValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    ' The pitch angle is taken only under Free_Form and only inside the open range
                    ' 0 to 180 degrees. With any other method, a typed value is discarded.
                    If m_intManufacturingMethod = ManuFacturingMethod.Free_Form AndAlso dblTemp > 0 AndAlso dblTemp < 180 Then m_dblPitchAngle = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(110)>
    <Description("Face (tip) cone angle; entered only for the free-form method.")>
    Public Property Angle_Face() As String
        Get
            Return Format(dblFaceAngle, strDecimals & "deg")
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractDegreeValue(value, dblTemp, 4, blnOK)
                If blnOK Then
                    ' As with the pitch angle, a face angle is kept only for Free_Form and only
                    ' inside 0 to 180 degrees exclusive.
                    If m_intManufacturingMethod = ManuFacturingMethod.Free_Form AndAlso dblTemp > 0 AndAlso dblTemp < 180 Then m_dblFaceAngle = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("a Bevel Gear Data"), PropertyOrder(111)>
    <Description("Root cone angle.")>
    Public ReadOnly Property Angle_Root() As String
        Get
            Return Format(dblRootAngle, strDecimals & "deg")
        End Get
    End Property

    <Category("c Blank Dimensions"), PropertyOrder(200)>
    <Description("Pitch diameter at the outer end.")>
    Public ReadOnly Property Diameter_Pitch() As String
        Get
            ' The heel pitch diameter also sets the radius of the circular tooth pattern in
            ' PartCAD, which is half this value.
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Blank Dimensions"), PropertyOrder(202)>
    <Description("Outer cone distance from the pitch apex.")>
    Public ReadOnly Property Outer_Cone_Distance() As String
        Get
            ' This cone distance is A0 in the CAD and wireframe code. Tooth sections run from A0
            ' plus 10% of the face width down past the toe, and wireframe tooth lines run from A0
            ' to A0 minus the face width.
            Return Format(dblConeDistance, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Blank Dimensions"), PropertyOrder(203)>
    <Description("Face width along the pitch cone.")>
    Public Property Face_Width() As String
        Get
            ' Like the pitch getter, reading the face width refreshes the alerts first.
            UpdateAlerts()
            Return Format(dblFaceWidth, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                ' A zero face width is accepted. Every accepted value marks the gear dirty without
                ' comparing it with the old one, and it does not raise the recalculation flag.
                If blnOK AndAlso dblTemp >= 0 Then
                    m_dblFaceWidth = dblTemp
                    IsDirty = True
                End If
            End If
        End Set
    End Property

    <Category("c Blank Dimensions"), PropertyOrder(204)>
    <Description("Axial distance from the pitch apex to the crown.")>
    Public ReadOnly Property Crown_To_Apex() As String
        Get
            Return Format(dblCrownToApex, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Blank Dimensions"), PropertyOrder(205)>
    <Description("Axial distance from the crown to the back face; 0 gives 1.5 whole depths.")>
    Public Property Crown_To_Back() As String
        Get
            ' The blank sketch and the wireframe both set the back-cone foot radius from
            ' dblCrownToBack, as the tip radius minus this distance over tan of the pitch angle,
            ' floored at 0. A large value therefore pulls the back face down towards the axis.
            Return Format(dblCrownToBack, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' Negative distances are ignored. The setter writes m_dblCrownToBack, while
                    ' the getter and the geometry read dblCrownToBack.
                    If dblTemp >= 0 Then m_dblCrownToBack = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("c Blank Dimensions"), PropertyOrder(206)>
    <Description("Axial distance from the pitch apex to the back (locating) face.")>
    Public ReadOnly Property Mounting_Distance() As String
        Get
            Return Format(dblMountingDistance, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Blank Dimensions"), PropertyOrder(207)>
    <Description("Thickness of the web at the back face; 0 gives a solid blank.")>
    Public Property Web_Thickness() As String
        Get
            ' The blank sketch draws the web recess only if this thickness is positive, the web
            ' wall still lies beyond the front face, and the recess floor stays more than one
            ' whole depth above the bore radius. Otherwise it draws a solid blank.
            Return Format(m_dblWeb, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' Zero is allowed and gives the solid blank. Negative values are ignored.
                    If dblTemp >= 0 Then m_dblWeb = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("d Tooth Data"), PropertyOrder(300)>
    <Description("Addendum at the outer end.")>
    Public Property Addendum() As String
        Get
            Return Format(m_dblAddendum, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' The addendum can be typed only under Free_Form and must be positive. In the
                    ' tooth-space profile, the top of the space sits at rv + (addendum +
                    ' clearance) · k.
                    If m_intManufacturingMethod = ManuFacturingMethod.Free_Form AndAlso dblTemp > 0 Then m_dblAddendum = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("d Tooth Data"), PropertyOrder(301)>
    <Description("Dedendum at the outer end; entered only for the free-form method.")>
    Public Property Dedendum() As String
        Get
            Return Format(dblDedendum, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' A typed dedendum goes into m_dblDedendumFree, but the getter shows
                    ' dblDedendum. The value displayed is the one dblDedendum yields, not
                    ' necessarily the stored entry.
                    If m_intManufacturingMethod = ManuFacturingMethod.Free_Form AndAlso dblTemp > 0 Then m_dblDedendumFree = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("d Tooth Data"), PropertyOrder(302)>
    <Description("Whole depth at the outer end: working depth plus clearance.")>
    Public ReadOnly Property Whole_Depth() As String
        Get
            Return Format(dblWholeDepth, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Tooth Data"), PropertyOrder(303)>
    <Description("Addendum modification at the outer end.")>
    Public ReadOnly Property Addendum_Modification() As String
        Get
            Return Format(dblAddendumModification, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Tooth Data"), PropertyOrder(304)>
    <Description("Addendum modification coefficient.")>
    Public ReadOnly Property Coefficient_Addendum_Modification() As String
        Get
            ' The coefficient is unitless, so no length units are appended.
            Return Format(m_dblAddModCoef, strDecimals)
        End Get
    End Property

    <Category("d Tooth Data"), PropertyOrder(305)>
    <Description("Circular pitch at the outer end.")>
    Public ReadOnly Property Circular_Pitch() As String
        Get
            Return Format(dblCirclePitch, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Tooth Data"), PropertyOrder(306)>
    <Description("Circular tooth thickness at the outer pitch circle, backlash included.")>
    Public Property Tooth_Thickness() As String
        Get
            Return Format(m_dblToothThickness, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' The thickness is accepted only for Free_Form and must be positive. At P = 8,
                    ' with a circular pitch of 0.3927, a thickness of 0.19 leaves a heel space of
                    ' 0.2027, which colSpaceProfile scales by A / A0 for each section.
                    If m_intManufacturingMethod = ManuFacturingMethod.Free_Form AndAlso dblTemp > 0 Then m_dblToothThickness = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("d Tooth Data"), PropertyOrder(307)>
    <Description("Backlash taken from this gear's tooth thickness.")>
    Public Property Backlash() As String
        Get
            Return Format(m_dblBacklash, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' Zero backlash is allowed. Any accepted value raises the recalculation flag,
                    ' even when it is unchanged.
                    If dblTemp >= 0 Then
                        m_dblBacklash = dblTemp
                        m_blnBevelRecalculate = True
                    End If
                End If
            End If
        End Set
    End Property

    <Category("d Tooth Data"), PropertyOrder(308)>
    <Description("Circular thickness factor K.")>
    Public Property K_Factor() As String
        Get
            Return Format(m_dblKFactor, strDecimals)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
                ' Any number that parses is kept, with no range test. It also raises the
                ' recalculation flag.
                If blnOK Then
                    m_dblKFactor = dblTemp
                    m_blnBevelRecalculate = True
                End If
            End If
        End Set
    End Property

    <Category("d Tooth Data"), PropertyOrder(309)>
    <Description("Root fillet (cutter edge) radius.")>
    Public Property Fillet_Radius() As String
        Get
            Return Format(dblFilletRadius, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' The radius is stored as a unitless coefficient: the length divided by Inch,
                    ' times the current pitch. With Inch = 1 and P = 8, a radius of 0.03 is kept
                    ' as 0.24, so a later pitch change scales the radius.
                    If dblTemp >= 0 Then m_dblFilletCoef = dblTemp / Inch * m_dblDiametralPitch
                End If
            End If
        End Set
    End Property

    <Category("f Crowning"), PropertyOrder(500)>
    <Description("Lengthwise crowning of the teeth.")>
    Public Property Lead_Crowning_Type() As LeadCrowning
        Get
            Return m_intLeadCrowning
        End Get
        Set(ByVal value As LeadCrowning)
            If Not blnLocked Then m_intLeadCrowning = value
        End Set
    End Property

    <Category("f Crowning"), PropertyOrder(501)>
    <Description("Crowning drop at each end of the face.")>
    Public Property Lead_Crowning_Drop() As String
        Get
            Return Format(m_dblLeadCrowningDrop, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    If dblTemp >= 0 Then m_dblLeadCrowningDrop = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("f Crowning"), PropertyOrder(502)>
    <Description("Crowning radius that gives the drop over half the face width.")>
    Public ReadOnly Property Lead_Crowning_Radius() As String
        Get
            ' With no crowning or no positive drop there is no radius to show, so the cell reads
            ' n/a.
            If m_intLeadCrowning = LeadCrowning.None OrElse m_dblLeadCrowningDrop <= 0 Then Return "n/a"
            Dim dblHalf As Double = dblFaceWidth / 2
            ' This is the chord and sagitta relation R = h² / (2s) + s / 2, with h half the face
            ' width and s the drop. For a face of 1 and a drop of 0.002, that is 0.25 / 0.004 +
            ' 0.001 = 62.501.
            Return Format(dblHalf * dblHalf / (2 * m_dblLeadCrowningDrop) + m_dblLeadCrowningDrop / 2, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("e Material"), PropertyOrder(600)>
    <Description("Material name.")>
    Public Property Material() As String
        Get
            Return m_strMaterial
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then m_strMaterial = value
        End Set
    End Property

    <Category("e Material"), PropertyOrder(601)>
    <Description("Compressive yield strength, psi.")>
    Public Property Compressive_Yield_Strength_PSI() As String
        Get
            Return Format(m_dblCompressiveYieldPSI, "0")
        End Get
        Set(ByVal value As String)
            ' The material setters parse with Double.TryParse, which follows the current culture,
            ' rather than the Default1 extractors. They do not consult blnLocked.
            Dim dblTemp As Double
            If Double.TryParse(value, dblTemp) AndAlso dblTemp > 0 Then m_dblCompressiveYieldPSI = dblTemp
        End Set
    End Property

    <Category("e Material"), PropertyOrder(602)>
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

    <Category("e Material"), PropertyOrder(603)>
    <Description("Modulus of elasticity, psi.")>
    Public ReadOnly Property Modulus_of_Elasticity_PSI() As String
        Get
            ' The psi value is derived from the ksi field and never stored. For example, 30000 ksi
            ' reads as 30000000.
            Return Format(m_dblModulusKSI * 1000, "0")
        End Get
    End Property

    <Category("e Material"), PropertyOrder(604)>
    <Description("Poisson's ratio.")>
    Public Property Poissons_Ratio() As String
        Get
            Return Format(m_dblPoissonsRatio, "0.000")
        End Get
        Set(ByVal value As String)
            Dim dblTemp As Double
            ' Only the open range 0 to 0.5 is accepted. Values outside it leave the old ratio in
            ' place.
            If Double.TryParse(value, dblTemp) AndAlso dblTemp > 0 AndAlso dblTemp < 0.5 Then m_dblPoissonsRatio = dblTemp
        End Set
    End Property

    <Category("e Material"), PropertyOrder(605)>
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

    <Category("e Material"), PropertyOrder(606)>
    <Description("Mould shrinkage rate (0 = none).")>
    Public Property Shrinkage_Rate() As String
        Get
            Return Format(m_dblShrinkageRate, "0.0000")
        End Get
        Set(ByVal value As String)
            Dim dblTemp As Double
            ' The shrinkage rate may be 0, meaning none, up to but not including 0.1.
            If Double.TryParse(value, dblTemp) AndAlso dblTemp >= 0 AndAlso dblTemp < 0.1 Then m_dblShrinkageRate = dblTemp
        End Set
    End Property

    <Category("e Material"), PropertyOrder(607)>
    <Description("Ultimate tensile strength, psi.")>
    Public Property Tensile_Strength_Ultimate_PSI() As String
        Get
            Return Format(m_dblTensileUltimatePSI, "0")
        End Get
        Set(ByVal value As String)
            Dim dblTemp As Double
            If Double.TryParse(value, dblTemp) AndAlso dblTemp > 0 Then m_dblTensileUltimatePSI = dblTemp
        End Set
    End Property

    ''' <summary>
    ''' Sets P and rescales the addendum and tooth thickness held for the old pitch; the pair
    ''' recomputes them on its next pass.
    ''' </summary>
    Private Sub SetDiametralPitch(ByVal dblP As Double)
        ' The ratio must be taken before the field is overwritten, since it uses the old pitch.
        ' Moving from P = 8 to P = 10 gives f = 0.8, so an addendum of 0.125 becomes 0.1.
        Dim f As Double = m_dblDiametralPitch / dblP
        ' Rounding both pitches to 6 decimals keeps a re-entry of the same value from marking the
        ' gear dirty.
        If Math.Round(dblP, 6) <> Math.Round(m_dblDiametralPitch, 6) Then IsDirty = True
        m_dblDiametralPitch = dblP
        m_dblAddendum *= f
        ' Tooth thickness scales by the same factor as the addendum, so the thickness-to-pitch
        ' proportion carries over to the new pitch. The recalculation flag below then asks for
        ' fresh values.
        m_dblToothThickness *= f
        m_blnBevelRecalculate = True
    End Sub

End Class
