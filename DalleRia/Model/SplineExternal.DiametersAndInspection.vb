Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

Partial Public Class SplineExternal
    Inherits SplineInherit

#Region "Diameters"

    ''' <summary>Form clearance c_F (radial, part units): 0.001·D within 0.002–0.010 in (inch), else 0.1·m (0.2·m DIN).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblFormClearance() As Double
        Get
            ' The ANSI inch value is 0.001 of the pitch diameter in inches, clamped to 0.002–0.010
            ' in, then returned in part units. D = 4 in gives 0.004 in, and D = 1 in gives 0.001,
            ' which is raised to 0.002. DIN 5480 reads the tabulated mm value and every other
            ' standard uses 0.1·m mm. Both mm results are scaled by Inch/25.4, so inch parts get
            ' inches and metric parts get mm.
            Select Case Standard
                Case InternationalStandard.ANSI_Diametral_B92_1_1996
                    Dim dblValue As Double = 0.001 * dblPitchDiameter / Inch
                    Return Max(0.002, Min(0.01, dblValue)) * Inch
                Case InternationalStandard.DIN_5480
                    Return dblDINcF() * Inch / 25.4
                Case Else
                    Return 0.1 * dblModule * Inch / 25.4
            End Select
        End Get
    End Property

    ''' <summary>DIN 5480 minimum form clearance c_F (mm) by module and reference diameter.</summary>
    Private Function dblDINcF() As Double
        ' The module picks the band (m ≤ 1.5, m ≤ 4, above 4) and the reference diameter in mm
        ' picks the row within it. Upper edges are inclusive: m = 2 with d = 50 gives 0.035 mm,
        ' and m = 2 with d = 60 gives 0.04 mm.
        Dim d As Double = dblDINReferenceDiameter
        If dblModule <= 1.5 Then
            If d <= 12 Then Return 0.025
            If d <= 25 Then Return 0.028
            If d <= 50 Then Return 0.03
            If d <= 100 Then Return 0.035
            Return 0.04
        ElseIf dblModule <= 4 Then
            If d <= 25 Then Return 0.03
            If d <= 50 Then Return 0.035
            If d <= 100 Then Return 0.04
            If d <= 200 Then Return 0.045
            Return 0.05
        Else
            If d <= 50 Then Return 0.04
            If d <= 100 Then Return 0.045
            If d <= 200 Then Return 0.05
            If d <= 400 Then Return 0.055
            Return 0.065
        End If
    End Function

    ''' <summary>
    ''' Read-only display of dblFormClearance in the current length units.
    ''' </summary>
    <Category("j Tolerances ANSI"), PropertyOrder(472), Description("Defines the Form Clearance.  This is a read only value per the selected standard/class.")>
    Public ReadOnly Property Form_Clearance() As String
        Get
            Return Format(dblFormClearance, strDecimals & LengthUnits)
        End Get
    End Property

    ''' <summary>
    ''' True involute form diameter of the shaft: the lowest point of the involute the mating internal
    ''' needs, D_FE = 2·√((D_b/2)² + (D/2·sin α − (h_s − |es|/(2·tan α))/sin α)²), h_s = 0.6 / 0.55 / 0.5
    ''' (× 1/P) at 30° / 37.5° / 45°; DIN 5480: hub tip diameter m·z + 2·x·m − 0.9·m less 2·c_F.
    ''' </summary>
    <Browsable(False)>
    Public Overloads Overrides ReadOnly Property dblFormDiameter() As Double
        Get
            ' SAE takes the largest minor diameter as the form diameter. The DIN branches work in
            ' mm and convert with Inch/25.4 at the end.
            Select Case Standard
                Case InternationalStandard.SAE
                    Return dblMinorDiameterMax
                Case InternationalStandard.DIN_5480
                    ' DIN 5480 uses the hub tip diameter m·z + 2·x·m − 0.9·m less twice the
                    ' tabulated form clearance. With m = 2, z = 20 and x = 0 this is 40 − 1.8 =
                    ' 38.2 mm minus 2·c_F.
                    Return (dblModule * intNumberOfTeeth + 2 * dblAddModCoef * dblModule - 0.9 * dblModule - 2 * dblDINcF()) * Inch / 25.4
                Case InternationalStandard.DIN_5482
                    ' DIN 5482 takes the hub minor diameter less 2·0.1·m.
                    Return (DIN5482HubMinor() - 2 * 0.1 * dblModule) * Inch / 25.4
                Case Else
                    Dim dblAlpha As Double = dblPressureAngle * PI / 180
                    Dim hs As Double
                    ' The small margins (30.01, 37.51) keep angles stored as 30.000001 or
                    ' 37.500001 in their intended band.
                    If dblPressureAngle <= 30.01 Then
                        hs = 0.6
                    ElseIf dblPressureAngle <= 37.51 Then
                        hs = 0.55
                    Else
                        hs = 0.5
                    End If
                    ' The coefficient becomes a depth through 1/P and is converted to part units
                    ' through Inch.
                    hs = hs / dblDiametralPitch * Inch
                    Dim es As Double = Abs(dblBasicToothThickness - dblMaxEffectiveToothThickness)
                    ' With no class the thickness allowance is dropped, so the form diameter
                    ' follows the basic tooth.
                    If IsNoClass() Then es = 0
                    ' Worked example with 30°, P = 8, D = 4 in, a base diameter of 3.4641 in and
                    ' es = 0. hs = 0.6/8 = 0.075, and dblY = 2·0.5 − 0.075/0.5 = 0.85. The result
                    ' is 2·√(1.7321² + 0.85²) = 2·√3.7225 ≈ 3.859 in.
                    Dim dblY As Double = dblPitchDiameter / 2 * Sin(dblAlpha) - (hs - es / (2 * Tan(dblAlpha))) / Sin(dblAlpha)
                    Return 2 * Sqrt((dblBaseDiameter / 2) ^ 2 + dblY ^ 2)
            End Select
        End Get
    End Property

    <Browsable(False)>
    Public Property dblMajorDiameterMax() As Double
        Get
            ' When a class is set, each read recomputes the value from the standard and stores it
            ' in the field. Under No Class the value last set is returned unchanged.
            If Not IsNoClass() Then
                Dim dblM As Double = dblModule
                Select Case Standard
                    Case InternationalStandard.ANSI_Diametral_B92_1_1996
                        ' ANSI: (z + 2·addendum coefficient)/P. With z = 32, coefficient 0.5 and P
                        ' = 8 this is 33/8 = 4.125 in, or 4.1245 in for a flat root major diameter
                        ' fit.
                        m_dblMajorDiameterMax = (intNumberOfTeeth + 2 * dblAddendumCoef) / dblDiametralPitch * Inch
                        ' major diameter fit: the shaft is held just under the hub's major diameter
                        If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then m_dblMajorDiameterMax -= 0.0005 * Inch
                    Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989, InternationalStandard.JIS_B_1603
                        m_dblMajorDiameterMax = dblM * (intNumberOfTeeth + 2 * dblAddendumCoef) * Inch / 25.4
                    Case InternationalStandard.DIN_5480
                        ' DIN 5480 uses the reference diameter less 0.2·m mm, and DIN 5482 uses
                        ' the hub major diameter less 0.4·m mm.
                        m_dblMajorDiameterMax = (dblDINReferenceDiameter - 0.2 * dblM) * Inch / 25.4
                    Case InternationalStandard.DIN_5482
                        m_dblMajorDiameterMax = (DIN5482HubMajor() - 0.4 * dblM) * Inch / 25.4
                    Case InternationalStandard.SAE
                        ' A permanent SAE fit keeps the nominal diameter, and the other SAE fits
                        ' take 0.001 off it.
                        If Root_and_Fit = RootAndFit.SAE_Permanent Then
                            m_dblMajorDiameterMax = dblDiameterNominalSAE
                        Else
                            m_dblMajorDiameterMax = dblDiameterNominalSAE - 0.001
                        End If
                End Select
            End If
            Return m_dblMajorDiameterMax
        End Get
        Set(ByVal value As Double)
            ' Setting the maximum also rederives the stored addendum from the pitch diameter and
            ' flags a recalculation. When a class is set, the next read replaces the value again.
            m_dblMajorDiameterMax = value
            m_dblAddendum = (value - dblPitchDiameter) / 2
            Recalculate = True
        End Set
    End Property

    <Browsable(False)>
    Public Property dblMajorDiameterMin() As Double
        Get
            If Not IsNoClass() Then
                ' The minimum is built on the maximum read first, so reading it also refreshes
                ' m_dblMajorDiameterMax.
                Dim dblMax As Double = dblMajorDiameterMax
                Select Case Standard
                    Case InternationalStandard.ANSI_Diametral_B92_1_1996
                        ' A major diameter fit uses the pitch-banded fit tolerance. Other ANSI
                        ' fits take 0.025/P clamped to 0.002–0.010 in, so P = 8 gives 0.003125 in.
                        If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
                            m_dblMajorDiameterMin = dblMax - MajorFitTolerance()
                        Else
                            m_dblMajorDiameterMin = dblMax - Max(0.002, Min(0.01, 0.025 / dblDiametralPitch)) * Inch
                        End If
                    Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989, InternationalStandard.JIS_B_1603, InternationalStandard.DIN_5480
                        ' The metric standards use an ISO H11 width of the diameter in mm, or H7
                        ' for a major diameter fit. The result is scaled by 0.001 and Inch/25.4
                        ' into part units.
                        Dim strClass As String = "H11"
                        If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then strClass = "H7"
                        m_dblMajorDiameterMin = dblMax - Formulas.ISOBoreTolerance(dblMax * 25.4 / Inch, strClass) * 0.001 * Inch / 25.4
                    Case InternationalStandard.DIN_5482
                        ' DIN 5482 takes its H11 width from the maximum diameter in mm and
                        ' converts it to part units.
                        m_dblMajorDiameterMin = dblMax - Tolerance.dblDIN5482Tol_H11(dblMax * 25.4 / Inch) * Inch / 25.4
                    Case InternationalStandard.SAE
                        ' SAE band on the maximum major diameter: below 2, 2 to 3 inclusive, above
                        ' 3. A value of 2.5 loses 0.002.
                        If dblMax < 2 Then
                            m_dblMajorDiameterMin = dblMax - 0.001
                        ElseIf dblMax <= 3 Then
                            m_dblMajorDiameterMin = dblMax - 0.002
                        Else
                            m_dblMajorDiameterMin = dblMax - 0.003
                        End If
                End Select
            End If
            Return m_dblMajorDiameterMin
        End Get
        Set(ByVal value As Double)
            m_dblMajorDiameterMin = value
            Recalculate = True
        End Set
    End Property

    ''' <summary>Major diameter fit tolerance (in): 0.0005 to 1.5 in, 0.001 to 6 in, 0.0015 above (× Inch).</summary>
    Private Function MajorFitTolerance() As Double
        ' Bands on the pitch diameter in inches with inclusive upper edges. D = 4 in gives
        ' 0.001·Inch, which is 0.0254 mm for a metric part.
        Dim dblD As Double = dblPitchDiameter / Inch
        If dblD <= 1.5 Then Return 0.0005 * Inch
        If dblD <= 6 Then Return 0.001 * Inch
        Return 0.0015 * Inch
    End Function

    ''' <summary>Root (minor) diameter of the shaft, largest value.</summary>
    <Browsable(False)>
    Public Property dblMinorDiameterMax() As Double
        Get
            ' Same read-and-store pattern as the major diameter: recomputed while a class is set,
            ' kept as set under No Class.
            If Not IsNoClass() Then
                Dim dblM As Double = dblModule
                Select Case Standard
                    Case InternationalStandard.ANSI_Diametral_B92_1_1996
                        ' ANSI inch: (z − 2·dedendum coefficient)/P, in part units.
                        m_dblMinorDiameterMax = (intNumberOfTeeth - 2 * dblDedendumCoef) / dblDiametralPitch * Inch
                    Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989, InternationalStandard.JIS_B_1603
                        m_dblMinorDiameterMax = dblM * (intNumberOfTeeth - 2 * dblDedendumCoef) * Inch / 25.4
                    Case InternationalStandard.DIN_5480
                        ' DIN 5480 in mm: m·z + 2·x·m − 2·dedendum coefficient·m, converted by
                        ' Inch/25.4.
                        m_dblMinorDiameterMax = (dblM * intNumberOfTeeth + 2 * dblAddModCoef * dblM - 2 * dblDedendumCoef * dblM) * Inch / 25.4
                    Case InternationalStandard.DIN_5482
                        m_dblMinorDiameterMax = (DIN5482HubMinor() - 0.4 * dblM) * Inch / 25.4
                    Case InternationalStandard.SAE
                        ' SAE multiplies the nominal diameter by the ratio from SAEMinorRatio.
                        m_dblMinorDiameterMax = dblDiameterNominalSAE * SAEMinorRatio()
                End Select
            End If
            Return m_dblMinorDiameterMax
        End Get
        Set(ByVal value As Double)
            m_dblMinorDiameterMax = value
            ' The setter stores the dedendum measured from this maximum and flags a recalculation.
            m_dblDedendum = (dblPitchDiameter - value) / 2
            Recalculate = True
        End Set
    End Property

    <Browsable(False)>
    Public Property dblMinorDiameterMin() As Double
        Get
            If Not IsNoClass() Then
                Dim dblMax As Double = dblMinorDiameterMax
                Select Case Standard
                    Case InternationalStandard.ANSI_Diametral_B92_1_1996
                        ' ANSI subtracts a pitch-dependent tolerance, GetFilletRSFitTol, scaled by
                        ' Inch.
                        m_dblMinorDiameterMin = dblMax - GetFilletRSFitTol(dblDiametralPitch) * Inch
                    Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989, InternationalStandard.JIS_B_1603
                        ' Metric module tolerance is 0.2·m^0.667 − 0.01·m^−0.5 mm. For m = 1 this
                        ' is 0.2 − 0.01 = 0.19 mm.
                        m_dblMinorDiameterMin = dblMax - (0.2 * dblModule ^ 0.667 - 0.01 * dblModule ^ -0.5) * Inch / 25.4
                    Case InternationalStandard.DIN_5480
                        ' DIN 5480 uses the ISO H11 width of the maximum minor diameter, and DIN
                        ' 5482 uses its own H12 table.
                        m_dblMinorDiameterMin = dblMax - Formulas.ISOBoreTolerance(dblMax * 25.4 / Inch, "H11") * 0.001 * Inch / 25.4
                    Case InternationalStandard.DIN_5482
                        m_dblMinorDiameterMin = dblMax - Tolerance.dblDIN5482Tol_H12(dblMax * 25.4 / Inch) * Inch / 25.4
                    Case InternationalStandard.SAE
                        m_dblMinorDiameterMin = dblMax - 0.002
                End Select
            End If
            Return m_dblMinorDiameterMin
        End Get
        Set(ByVal value As Double)
            m_dblMinorDiameterMin = value
            Recalculate = True
        End Set
    End Property

    ''' <summary>SAE J499 root diameter d / D by number of splines and fit.</summary>
    Private Function SAEMinorRatio() As Double
        ' Separate rows for 4 and 6 splines, and every other count uses the Case Else row. For
        ' example, 10 splines made to slide under load give 0.81, so a 2.0 nominal gives a 1.62
        ' minor diameter.
        Dim fit As RootAndFit = Root_and_Fit
        Select Case intNumberOfTeeth
            Case 4
                If fit = RootAndFit.SAE_Permanent Then Return 0.85
                Return 0.75
            Case 6
                If fit = RootAndFit.SAE_Permanent Then Return 0.9
                If fit = RootAndFit.SAE_To_Slide_Under_Load Then Return 0.8
                Return 0.85
            Case Else
                If fit = RootAndFit.SAE_Permanent Then Return 0.91
                If fit = RootAndFit.SAE_To_Slide_Under_Load Then Return 0.81
                Return 0.86
        End Select
    End Function

    ''' <summary>Minor (root) diameter of the shaft used for the bore of a joined hub and the CAD sketch.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblMinorDiameter() As Double
        Get
            ' The smallest root value is the one reported as the minor diameter.
            Return dblMinorDiameterMin
        End Get
    End Property

    <Browsable(False)>
    Public Overloads Property dblAddendum() As Double
        Get
            ' Recomputed from the major diameter whenever a class is set. Under No Class it keeps
            ' the value set directly or through Addendum.
            If Not IsNoClass() Then m_dblAddendum = (dblMajorDiameterMax - dblPitchDiameter) / 2
            Return m_dblAddendum
        End Get
        Set(ByVal value As Double)
            m_dblAddendum = value
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property dblDedendum() As Double
        Get
            ' Measured to the minimum minor diameter, so it is the deepest dedendum the limits
            ' allow.
            If Not IsNoClass() Then m_dblDedendum = (dblPitchDiameter - dblMinorDiameterMin) / 2
            Return m_dblDedendum
        End Get
        Set(ByVal value As Double)
            m_dblDedendum = value
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(525), Description("Defines the Maximum Major Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Major_Maximum() As String
        Get
            Return Format(dblMajorDiameterMax, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' Text that TypedValue accepts is stored even when a class is set, but it lasts only
            ' under No Class, because the getter otherwise recomputes the value on the next read.
            If TypedValue(value, dbl) Then dblMajorDiameterMax = dbl
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(526), Description("Defines the Minimum Major Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Major_Minimum() As String
        Get
            Return Format(dblMajorDiameterMin, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            If TypedValue(value, dbl) Then dblMajorDiameterMin = dbl
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(527), Description("Defines the Maximum Minor Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Minor_Maximum() As String
        Get
            Return Format(dblMinorDiameterMax, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            If TypedValue(value, dbl) Then dblMinorDiameterMax = dbl
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(528), Description("Defines the Minimum Minor Diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Diameter_Minor_Minimum() As String
        Get
            If Standard = InternationalStandard.DIN_5482 Then
                ' Reading this property also sets or clears message slot 45 according to the
                ' standard, so simply displaying the grid updates that entry.
                Me.Item(45) = "The k chamfer will need to be manually added to the CAD part file."
            Else
                Me.Item(45) = ""
            End If
            Return Format(dblMinorDiameterMin, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            If TypedValue(value, dbl) Then dblMinorDiameterMin = dbl
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(529), Description("Defines the SAE Nominal Diameter.")>
    Public Property Diameter_Nominal_SAE() As String
        Get
            Return Format(dblDiameterNominalSAE, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            ' Edits are ignored while locked or for any standard other than SAE. Values that
            ' cannot be parsed, or are not positive, are dropped.
            If blnLocked Or Standard <> InternationalStandard.SAE Then Exit Property
            Dim dblValue As Double, blnOK As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnOK)
            If blnOK AndAlso dblValue > 0 Then dblDiameterNominalSAE = dblValue
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(440), Description("Addendum is the length of the tooth from the pitch diameter to the major diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Addendum() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblAddendum, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' The major diameter field is written together with the addendum, so both stay
            ' consistent. An addendum of 0.0625 with D = 4 gives a major diameter of 4.125.
            If TypedValue(value, dbl) Then
                dblAddendum = dbl
                m_dblMajorDiameterMax = dblPitchDiameter + 2 * dbl
                Recalculate = True
            End If
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(441), Description("Dedendum is the depth of the tooth from the pitch diameter to the minor diameter.  This is normally read only unless 'No Class' is specified.")>
    Public Property Dedendum() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblDedendum, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' Editing the dedendum moves the minimum minor diameter to D − 2·dedendum.
            If TypedValue(value, dbl) Then
                dblDedendum = dbl
                m_dblMinorDiameterMin = dblPitchDiameter - 2 * dbl
                Recalculate = True
            End If
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(444), Description("Fillet Radius defines the radius at the root of the shaft tooth.  This is normally read only unless 'No Class' is specified.")>
    Public Property Fillet_Radius() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblFilletRadius, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            If TypedValue(value, dbl) Then dblFilletRadius = dbl
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(423), Description("Diameter of the cylinder the shaft spline is cut from; not less than the major diameter.")>
    Public Property Blank_Diameter() As String
        Get
            Return Format(dblBlankDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            ' Blocked while locked. The text is read with four decimals in the current length
            ' units.
            If blnLocked Then Exit Property
            Dim dblValue As Double, blnOK As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnOK)
            If blnOK Then dblBlankDiameter = dblValue
        End Set
    End Property

    ''' <summary>Blank of the shaft; 0 (unset) or less than the major diameter means the major diameter.</summary>
    <Browsable(False)>
    Public Overrides Property dblBlankDiameter() As Double
        Get
            ' Reading sets warning slot 32 only when a positive blank is below the major diameter.
            ' Any smaller blank, including 0, is reported as the major diameter: a blank of 3.9
            ' with a major diameter of 4.125 returns 4.125.
            If m_dblBlankDiameter > 0 AndAlso m_dblBlankDiameter < dblMajorDiameterMax Then
                Me.Item(32) = "The blank diameter is less than the major diameter."
            Else
                Me.Item(32) = ""
            End If
            If m_dblBlankDiameter < dblMajorDiameterMax Then Return dblMajorDiameterMax
            Return m_dblBlankDiameter
        End Get
        Set(ByVal value As Double)
            m_dblBlankDiameter = value
        End Set
    End Property

    ''' <summary>Corner clearance (chamfer height) of a major diameter fit, 0.12/P to 0.2/P (ANSI inch).</summary>
    Public Function strMaxSplineChamfer() As String
        ' Only ANSI inch with a major diameter fit has a value here. P = 8 gives 0.0150, and
        ' strMinSplineChamfer gives "/0.0250" to append after it.
        If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 AndAlso Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
            Return Format(0.12 / dblDiametralPitch * Inch, "0.0000") & LengthUnits
        End If
        Return "N/A"
    End Function

    Public Function strMinSplineChamfer() As String
        If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 AndAlso Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
            Return "/" & Format(0.2 / dblDiametralPitch * Inch, "0.0000") & LengthUnits
        End If
        Return ""
    End Function

#End Region

#Region "Inspection"

    <Browsable(False)>
    Property blnUseAutoChordal() As Boolean
        Get
            Return m_blnUseAutoChordal
        End Get
        Set(ByVal value As Boolean)
            m_blnUseAutoChordal = value
        End Set
    End Property

    ''' <summary>Slot 5 holding 0 means the pin size is chosen automatically.</summary>
    <Browsable(False)>
    Property blnUseAutoPin() As Boolean
        Get
            ' The pin mode lives in slot 5 of the shared integer stream rather than in its own
            ' field.
            Return m_intStream(5) = 0
        End Get
        Set(ByVal value As Boolean)
            If value Then m_intStream(5) = 0 Else m_intStream(5) = 1
        End Set
    End Property

    ''' <summary>
    ''' Measuring pin for the shaft: ANSI B92.1 1.92/P at 30°, otherwise the pin that touches the
    ''' basic tooth at the pitch circle (DIN 5480 rounded up to 0.25 mm).
    ''' </summary>
    <Browsable(False)>
    Public Overloads ReadOnly Property dblPinDiameter() As Double
        Get
            ' A manual size wins only when auto selection is off and the stored size is positive.
            If Not blnUseAutoPin AndAlso m_dblPinDiameter > 0 Then Return m_dblPinDiameter
            Select Case Standard
                Case InternationalStandard.SAE
                    Return 0
                Case InternationalStandard.ANSI_Diametral_B92_1_1996
                    ' ANSI at 30° uses 1.92/P, so P = 8 gives 0.24 in. Other angles use the
                    ' module-based pin converted from mm.
                    If dblPressureAngle <= 30.0001 Then Return 1.92 / dblDiametralPitch * Inch
                    Return GetDRE_Module(dblModule, intNumberOfTeeth, dblPressureAngle) * Inch / 25.4
                Case InternationalStandard.DIN_5480, InternationalStandard.DIN_5482
                    ' DIN rounds the pin up to the next 0.25 mm, so 3.1 mm becomes 3.25 mm.
                    Return Ceiling(GetDRE_Module(dblModule, intNumberOfTeeth, dblPressureAngle) / 0.25) * 0.25 * Inch / 25.4
                Case Else
                    Return GetDRE_Module(dblModule, intNumberOfTeeth, dblPressureAngle) * Inch / 25.4
            End Select
        End Get
    End Property

    <Category("h Inspection"), PropertyOrder(460), Description("Pin Diameter defines the diameter of the pins or wires used with Measurement over Pins.")>
    Public Property Pin_Diameter() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblPinDiameter, "0.00000" & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnOK As Boolean
            Default1.ExtractLinearValue(value, dblValue, 5, LengthUnits, blnOK)
            ' A typed positive size, read with five decimals, switches auto selection off so the
            ' size is kept.
            If blnOK AndAlso dblValue > 0 Then
                m_dblPinDiameter = dblValue
                blnUseAutoPin = False
            End If
        End Set
    End Property

    Private Function OverPins(ByVal dblThickness As Double) As Double
        If Standard = InternationalStandard.SAE Then Return 0
        ' The three over-pin values differ only in the tooth thickness passed in.
        Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblThickness,
                                               dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, False, True, 0)
    End Function

    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsActMax() As Double
        Get
            Return OverPins(dblMaxActualToothThickness)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsActMin() As Double
        Get
            Return OverPins(dblMinActualToothThickness)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMeasurementOverPinsEffMax() As Double
        Get
            Return OverPins(dblMaxEffectiveToothThickness)
        End Get
    End Property

    <Category("h Inspection"), PropertyOrder(461), Description("Maximum measurement over two pins diametrically opposed (maximum actual tooth thickness).")>
    Public Property Measurement_Over_Pins_Act_Max() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblMeasurementOverPinsActMax, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnOK As Boolean
            Default1.ExtractLinearValue(value, dblValue, 5, LengthUnits, blnOK)
            ' Typed measurements are not stored here. They are passed to MsgOverPinMeasurement
            ' together with which limit they change.
            If blnOK Then MsgOverPinMeasurement(Me, dblValue, ChangeValue.MaxPin, False)
        End Set
    End Property

    <Category("h Inspection"), PropertyOrder(462), Description("Minimum measurement over two pins diametrically opposed (minimum actual tooth thickness).")>
    Public Property Measurement_Over_Pins_Act_Min() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblMeasurementOverPinsActMin, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnOK As Boolean
            Default1.ExtractLinearValue(value, dblValue, 5, LengthUnits, blnOK)
            If blnOK Then MsgOverPinMeasurement(Me, dblValue, ChangeValue.MinPin, True)
        End Set
    End Property

    <Category("h Inspection"), PropertyOrder(463), Description("Measurement over two pins for the maximum effective tooth thickness.")>
    Public Property Measurement_Over_Pins_Eff_Max() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblMeasurementOverPinsEffMax, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnOK As Boolean
            Default1.ExtractLinearValue(value, dblValue, 5, LengthUnits, blnOK)
            If blnOK Then MsgOverPinMeasurement(Me, dblValue, ChangeValue.EffMinPin, False)
        End Set
    End Property

    <Browsable(False)>
    Public Property intNumberOfTeethtoGageOver() As Integer
        Get
            ' In auto mode, or when no count is stored, the span count comes from the standard.
            ' DIN uses module, reference diameter rounded to an integer, and tooth count; other
            ' standards use pressure angle and tooth count.
            If blnUseAutoChordal Or m_intNumberOfTeethtoGageOver <= 0 Then
                If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                    Return GetSpanNumberOfTeethDIN5480(dblModule, CInt(dblDINReferenceDiameter), intNumberOfTeeth)
                End If
                Return GetSpanNumberOfTeeth(dblPressureAngle, intNumberOfTeeth)
            End If
            Return m_intNumberOfTeethtoGageOver
        End Get
        Set(ByVal value As Integer)
            m_intNumberOfTeethtoGageOver = value
            blnUseAutoChordal = False
        End Set
    End Property

    <Category("h Inspection"), PropertyOrder(464), Description("Number of Teeth to Gage Over defines the number of teeth spanned by the Chordal Measurement.")>
    Public Property Chordal_Measurement_Teeth_to_Gage_Over() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Str(intNumberOfTeethtoGageOver)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            ' Accepts only counts above 0 and below the tooth count. CInt rounds halves to even,
            ' so "3.5" becomes 4 and "2.5" becomes 2.
            If IsNumeric(value) AndAlso CDbl(value) > 0 AndAlso CDbl(value) < intNumberOfTeeth Then
                intNumberOfTeethtoGageOver = CInt(value)
            End If
        End Set
    End Property

    Private Function Span(ByVal dblThickness As Double) As Double
        Return GetSpanMeasurements(dblPitchDiameter, dblMajorDiameterMax, dblAddendum, dblBaseDiameter, dblPressureAngle, dblNormalPitch,
                                   intNumberOfTeeth, 0, dblThickness, dblFaceWidth, intNumberOfTeethtoGageOver, True)
    End Function

    <Category("h Inspection"), PropertyOrder(465), Description("Chordal (span) measurement over the teeth to gage over, maximum/minimum.")>
    Public ReadOnly Property Chordal_Measurement() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Dim dblMax As Double = Span(dblMaxActualToothThickness)
            Dim dblMin As Double = Span(dblMinActualToothThickness)
            ' A zero at either limit shows "n/a" instead of a half-empty pair.
            If dblMax = 0 Or dblMin = 0 Then Return "n/a"
            Return Format(dblMax, strDecimals & LengthUnits) & "/" & Format(dblMin, strDecimals & LengthUnits)
        End Get
    End Property

    ''' <summary>Minimum effective clearance with the internal spline of the set (its minimum effective space width less this maximum effective tooth thickness).</summary>
    <Category("j Tolerances ANSI"), PropertyOrder(473), Description("Minimum effective clearance between the internal spline and this shaft.")>
    Public ReadOnly Property Clearance_Effective_Minimum() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Dim objInt As SplineInternal = DefaultGTX.objSplineINT
            If objInt Is Nothing Then Return "n/a"
            ' The internal's width is converted to this part's units by dividing by its Inch and
            ' multiplying by this one's. An internal width of 2.0 mm against an inch shaft becomes
            ' 2.0/25.4 = 0.0787 in.
            Dim dblClear As Double = objInt.dblMinEffectiveSpaceWidth / objInt.Inch * Inch - dblMaxEffectiveToothThickness
            Return Format(dblClear, strDecimals & LengthUnits)
        End Get
    End Property

#End Region

#Region "Ring gages"

    <Browsable(False)>
    Public Property Spline_Gages_EXT() As CADCreatingGoNoGo
        Get
            ' The gage choice is kept in slot 1 of the integer stream, and setting it flags a
            ' recalculation.
            Return CType(m_intStream(1), CADCreatingGoNoGo)
        End Get
        Set(ByVal value As CADCreatingGoNoGo)
            m_intStream(1) = value
            Recalculate = True
        End Set
    End Property

    ''' <summary>
    ''' Space width of the ring gage: go composite = maximum effective tooth thickness, not-go
    ''' composite = minimum effective, not-go sector = minimum actual.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGageSpaceWidth() As Double
        Get
            ' The gage's space width equals the shaft thickness it checks. Any other choice gives
            ' 0, which makes GageBetweenPins return 0.
            Select Case Spline_Gages_EXT
                Case CADCreatingGoNoGo.Go_Composite_Ring_Gage : Return dblMaxEffectiveToothThickness
                Case CADCreatingGoNoGo.NotGo_Composite_Ring_Gage : Return dblMinEffectiveToothThickness
                Case CADCreatingGoNoGo.NotGo_Sector_Ring_Gage : Return dblMinActualToothThickness
                Case Else : Return 0
            End Select
        End Get
    End Property

    ''' <summary>Pin for measuring between the pins of a ring gage (internal pin size).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPinDiameterGoNoGo() As Double
        Get
            Select Case Standard
                Case InternationalStandard.ANSI_Diametral_B92_1_1996
                    ' ANSI uses 1.728/P, so P = 8 gives 0.216 in. The module standards choose by
                    ' angle band, and the remaining standards get 0.
                    Return 1.728 / dblDiametralPitch * Inch
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989, InternationalStandard.JIS_B_1603
                    If dblPressureAngle <= 30.0001 Then Return GetDRI_30DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                    If dblPressureAngle <= 37.5001 Then Return GetDRI_375DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                    Return GetDRI_45DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    <Category("h Inspection"), PropertyOrder(466), Description("Defines the GoNoGo Pin Diameter for measurement between pins of the ring gage.")>
    Public ReadOnly Property Pin_Diameter_GoNoGo() As String
        Get
            Return Format(dblPinDiameterGoNoGo, "0.00000" & LengthUnits)
        End Get
    End Property

    Private Function GageBetweenPins(ByVal dblSpaceWidth As Double) As Double
        Dim dblPin As Double = dblPinDiameterGoNoGo
        ' A zero pin or space width yields 0 instead of a measurement.
        If dblPin <= 0 Or dblSpaceWidth <= 0 Then Return 0
        ' The ring gage is an internal part, so its tooth thickness is the circular pitch less the
        ' space width.
        Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPin, dblCirclePitch - dblSpaceWidth,
                                               dblNormalPitch, dblPressureAngle, 0, dblCirclePitch, True, False, 0)
    End Function

    <Category("h Inspection"), PropertyOrder(467), Description("Measurement between pins of the go composite ring gage.")>
    Public ReadOnly Property Measurement_Over_Pins_Go_Composite_Ring() As String
        Get
            ' Formatted with two more decimals than the usual lengths.
            Return Format(GageBetweenPins(dblMaxEffectiveToothThickness), strDecimals & "00" & LengthUnits)
        End Get
    End Property

    <Category("h Inspection"), PropertyOrder(468), Description("Measurement between pins of the not-go composite ring gage.")>
    Public ReadOnly Property Measurement_Over_Pins_NotGo_Composite_Ring() As String
        Get
            Return Format(GageBetweenPins(dblMinEffectiveToothThickness), strDecimals & "00" & LengthUnits)
        End Get
    End Property

    <Category("h Inspection"), PropertyOrder(469), Description("Measurement between pins of the not-go sector ring gage.")>
    Public ReadOnly Property Measurement_Over_Pins_NotGo_Sector_Ring() As String
        Get
            Return Format(GageBetweenPins(dblMinActualToothThickness), strDecimals & "00" & LengthUnits)
        End Get
    End Property

    ''' <summary>Number of teeth of a not-go sector ring gage (two opposed sectors).</summary>
    <Browsable(False)>
    Public ReadOnly Property intNumberOfTeethGoNoGoSector() As Integer
        Get
            ' Bands on the tooth count: fewer than 6 teeth gives 1, 40 teeth gives 3, and 87 or
            ' more gives 7.
            Select Case intNumberOfTeeth
                Case Is < 6 : Return 1
                Case Is < 31 : Return 2
                Case Is < 45 : Return 3
                Case Is < 59 : Return 4
                Case Is < 73 : Return 5
                Case Is < 87 : Return 6
                Case Else : Return 7
            End Select
        End Get
    End Property

#End Region

End Class
