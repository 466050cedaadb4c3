Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math

Partial Public Class Spur

#Region " DIN 3967 allowances and tolerances "

    ' DIN 3967 upper tooth-thickness allowance A_sne (µm, normal section) by reference diameter
    ' (up to 10, 50, 125, 280, 560, 1000 mm) and series a … h.
    Private Shared ReadOnly DIN3967Asne(,) As Integer = {
        {-100, -85, -70, -58, -48, -40, -33, -22, -10, -5, 0},
        {-135, -110, -95, -75, -65, -54, -44, -30, -14, -7, 0},
        {-180, -150, -125, -105, -85, -70, -60, -40, -19, -9, 0},
        {-250, -200, -170, -140, -115, -95, -80, -56, -26, -12, 0},
        {-330, -280, -230, -190, -155, -130, -110, -75, -35, -17, 0},
        {-450, -370, -310, -260, -210, -175, -145, -100, -48, -22, 0}}
    ' DIN 3967 tooth-thickness tolerance T_sn (µm) by reference diameter and series 21 … 30.
    Private Shared ReadOnly DIN3967Tsn(,) As Integer = {
        {3, 5, 8, 12, 20, 30, 50, 80, 130, 200},
        {5, 8, 12, 20, 30, 50, 80, 130, 200, 300},
        {6, 10, 16, 25, 40, 60, 100, 160, 250, 400},
        {8, 12, 20, 30, 50, 80, 130, 200, 300, 500},
        {10, 16, 25, 40, 60, 100, 160, 250, 400, 600},
        {12, 20, 30, 50, 80, 130, 200, 300, 500, 800}}

    ''' <summary>Reference diameter in mm.</summary>
    Private ReadOnly Property d_mm() As Double
        Get
            ' Converts part units to millimetres: dividing by Inch (part units per inch) gives
            ' inches, then ×25.4. A 2-unit diameter on an inch part (Inch = 1) is 50.8 mm. On a
            ' metric part (Inch = 25.4), 50 units stay 50 mm.
            Return dblPitchDiameter / Inch * 25.4
        End Get
    End Property

    ''' <summary>
    ''' Face width in millimetres, converted from part units the same way as d_mm.
    ''' </summary>
    Private ReadOnly Property b_mm() As Double
        Get
            Return dblFaceWidth / Inch * 25.4
        End Get
    End Property

    ''' <summary>
    ''' Picks the row of both DIN 3967 tables from the reference diameter. Each limit is inclusive,
    ''' so 50 mm is row 1 and 50.8 mm is row 2. Any diameter above 560 mm, even one past the 1000 mm
    ''' column heading, lands on the last row.
    ''' </summary>
    Private Function DINDiameterRow() As Integer
        Dim d As Double = d_mm
        If d <= 10 Then Return 0
        If d <= 50 Then Return 1
        If d <= 125 Then Return 2
        If d <= 280 Then Return 3
        If d <= 560 Then Return 4
        Return 5
    End Function

    ''' <summary>µm → part units.</summary>
    Private Function um(ByVal v As Double) As Double
        ' Converts µm to mm (÷1000), then to inches (÷25.4), then to part units (×Inch). For
        ' example, 25 µm on an inch part gives about 0.000984.
        Return v / 1000.0# / 25.4 * Inch
    End Function

    <Browsable(False)>
    Public Property intDINAllowanceSeries() As DINAllowanceSeries
        Get
            Return m_intDINAllowanceSeries
        End Get
        Set(ByVal value As DINAllowanceSeries)
            ' A locked part ignores the write. Otherwise Changed() flags the geometry and the MTT
            ' data for recalculation, marks the part dirty and refreshes the undercut and top-land
            ' alerts.
            If blnLocked Then Exit Property
            m_intDINAllowanceSeries = value
            Changed()
        End Set
    End Property

    ''' <summary>DIN 3967 tolerance series "21" … "30", or "none".</summary>
    <Browsable(False)>
    Public Property strDINToleranceSeries() As String
        Get
            Return m_strDINToleranceSeries
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim n As Integer
            ' The input is trimmed and parsed, so " 025" is stored as "25". Any text that is not
            ' an integer from 21 to 30 is stored as "none", which DINToleranceSeries_um later
            ' reads as a zero tolerance.
            If Integer.TryParse(Trim(value), n) AndAlso n >= 21 AndAlso n <= 30 Then
                m_strDINToleranceSeries = n.ToString
            Else
                m_strDINToleranceSeries = "none"
            End If
            Changed()
        End Set
    End Property

    <Browsable(False)>
    Public Property intDINGearToothQuality() As Integer
        Get
            Return m_intDINQuality
        End Get
        Set(ByVal value As Integer)
            ' A quality outside 1 … 12 is dropped without notice. This setter only stores the
            ' value and does not call Changed().
            If blnLocked Or value < 1 Or value > 12 Then Exit Property
            m_intDINQuality = value
        End Set
    End Property

    ''' <summary>DIN 3967 upper tooth-thickness allowance A_sne in µm (negative or 0).</summary>
    <Browsable(False)>
    Public ReadOnly Property intDINUpperToothThicknessAllowance() As Integer
        Get
            ' None is 200, far past the last series h = 10, so this test catches None and any
            ' larger value before it can index the 11-column table.
            If m_intDINAllowanceSeries >= DINAllowanceSeries.None Then Return 0
            ' The enum value is the column index. For example, series e (7) at d = 50 mm is row 1,
            ' column 7, which gives −30 µm.
            Return DIN3967Asne(DINDiameterRow(), CInt(m_intDINAllowanceSeries))
        End Get
    End Property

    Private Function DINToleranceSeries_um() As Integer
        Dim n As Integer
        ' Returns 0 for "none" or any unparsable text, so the minimum thickness then equals the
        ' maximum.
        If Not Integer.TryParse(m_strDINToleranceSeries, n) OrElse n < 21 OrElse n > 30 Then Return 0
        ' Series 21 … 30 maps to columns 0 … 9. For example, series "25" at d = 100 mm is row 2,
        ' column 4, which gives 40 µm.
        Return DIN3967Tsn(DINDiameterRow(), n - 21)
    End Function

#End Region

#Region " Accuracy (AGMA, DIN 3962, ISO 1328) "

    ''' <summary>AGMA 2000 quality number Q (3 … 15).</summary>
    <Browsable(False)>
    Public Property AGMA_Class() As Short
        Get
            Return m_intAGMAClass
        End Get
        Set(ByVal value As Short)
            ' Quality numbers outside 3 … 15 are ignored, and no Changed() is raised.
            If blnLocked Or value < 3 Or value > 15 Then Exit Property
            m_intAGMAClass = value
        End Set
    End Property

    ''' <summary>The ISO 1328 grade an AGMA quality number corresponds to (AGMA 2015: grade = 17 − Q).</summary>
    Private ReadOnly Property AGMAGrade() As Integer
        Get
            ' Clamped to the enum range 0 … 12. Q = 10 gives grade 7, Q = 15 gives 2, and Q = 3
            ' would give 14 but is clamped to 12.
            Return Max(0, Min(12, 17 - m_intAGMAClass))
        End Get
    End Property

    <Browsable(False)>
    Public Property Accuracy_Grade_ISO() As ISO1328
        Get
            Return m_intISOGrade
        End Get
        Set(ByVal value As ISO1328)
            If blnLocked Then Exit Property
            ' The enum is stored without a range check or Changed(); the F_p tolerance below uses
            ' the AGMA-derived grade rather than this one.
            m_intISOGrade = value
        End Set
    End Property

    ''' <summary>Number of successive pitches k for F_pk (ISO 1328: about z/8, at least 2).</summary>
    Private ReadOnly Property SuccessivePitches() As Integer
        Get
            ' A stored count is used only when it is at least 2 and no more than the tooth count.
            ' Otherwise it falls back to the default.
            If m_intSuccessivePitches >= 2 And m_intSuccessivePitches <= intNumberOfTeeth Then Return m_intSuccessivePitches
            ' Math.Round rounds halves to even, so z = 20 gives 20/8 = 2.5, which rounds to 2, and
            ' z = 40 gives 5. Small gears are raised to 2.
            Return Max(2, CInt(Round(intNumberOfTeeth / 8.0#)))
        End Get
    End Property

    ''' <summary>Total index (cumulative pitch) tolerance F_p at the AGMA quality, part units.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblTotalIndexTolerance() As Double
        Get
            ' The diameter and normal module go in as mm and the grade comes from the AGMA number.
            ' The µm result is converted to part units.
            Return um(ISO1328_Fp_um(d_mm, dblNormalModule, AGMAGrade))
        End Get
    End Property

    Private Function FmtTol(ByVal v As Double) As String
        Return Format(v, strDecimals & "0" & LengthUnits)
    End Function

    Private Function FmtUm(ByVal v As Double) As String
        ' One decimal plus the unit, so 12.345 is shown as "12.3 µm".
        Return Format(v, "0.0") & " µm"
    End Function

#End Region

#Region " Measurements "

    ''' <summary>Measuring pin/ball diameter: typed value, else 1.728/P_n (external) or 1.44/P_n (internal).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPinDiameter() As Double
        Get
            ' A typed positive diameter wins. Otherwise the factor times mn (Inch / P_n) gives
            ' 1.728/P_n inches. With P_n = 10 on an inch part, that is 0.1728.
            If m_dblPinDiameter > 0 Then Return m_dblPinDiameter
            If m_intKind = ExternalInternalRack.Internal Then Return 1.44 * mn
            Return 1.728 * mn
        End Get
    End Property

    Private Function OverPins(ByVal s As Double) As Double
        ' Passes the full transverse and normal geometry with the thickness s under test, plus the
        ' internal flag and the rack's pitch depth. For any kind except Rack, dblPitchDepthRack is
        ' 0.
        Return Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, s,
                                                dblNormalPitch, dblNormalPressureAngle, dblHelicalAngle, dblCirclePitch,
                                                m_intKind = ExternalInternalRack.Internal, True, dblPitchDepthRack)
    End Function

    ''' <summary>Number of teeth k spanned (DIN 3960: contact near the pitch circle, shift included).</summary>
    Private ReadOnly Property SpanTeeth() As Integer
        Get
            Dim z As Integer = intNumberOfTeeth
            Dim an As Double = AlphaN
            Dim invT As Double = Tan(AlphaT) - AlphaT
            Dim invN As Double = Tan(an) - an
            ' Virtual tooth count for the span. For spur teeth α_t = α_n, so zv = z.
            Dim zv As Double = z * invT / invN
            Dim x As Double = m_dblAddModCoef
            ' Cosine of the pressure angle at the circle where the caliper touches. A positive
            ' shift x moves this circle outwards.
            Dim cx As Double = zv * Cos(an) / (zv + 2 * x)
            Dim k As Integer
            ' Acos and the span formula need 0 < cx < 1; other values take the simple estimate.
            If cx > 0 And cx < 1 Then
                Dim ax As Double = Acos(cx)
                ' Worked case: z = 20, x = 0, α_n = 20° gives zv = 20 and ax = 20°. Then
                ' 20/π·(0.3640 − 0.0149) + 0.5 = 2.72, which rounds to 3 teeth.
                k = CInt(Round(zv / PI * (Tan(ax) - 2 * x * Tan(an) / zv - invN) + 0.5))
            Else
                ' The angle is in degrees here. For example, 20·20/180 + 0.5 = 2.72, which rounds
                ' to 3.
                k = CInt(Round(zv * m_dblNormalPressureAngle / 180 + 0.5))
            End If
            ' k is kept between 2 and z − 1 so the span always covers at least one gap and never
            ' wraps the whole gear.
            Return Max(2, Min(k, z - 1))
        End Get
    End Property

    ''' <summary>Base tangent length over k teeth (normal plane) for the transverse thickness s.</summary>
    Private Function SpanLength(ByVal s As Double) As Double
        Dim an As Double = AlphaN
        Dim invT As Double = Tan(AlphaT) - AlphaT
        Dim sn As Double = s * CosBeta
        ' W = m_n·cos α_n·((k − 1)·π + z·inv α_t) + s_n·cos α_n. For z = 20, m_n = 0.1, k = 3 and
        ' s = 0.15708, this gives 0.0940·6.5813 + 0.1476 = 0.7660. SpanTeeth is evaluated on each
        ' call.
        Return mn * Cos(an) * ((SpanTeeth - 1) * PI + intNumberOfTeeth * invT) + sn * Cos(an)
    End Function

    ''' <summary>Chordal thickness and height over the chord for thickness s (virtual spur gear for helicals).</summary>
    Private Sub Chordal(ByVal s As Double, ByRef sc As Double, ByRef hc As Double)
        Dim sn As Double = s * CosBeta
        ' Rack and face teeth are straight in section, so the chord equals the normal thickness
        ' and sits at the addendum.
        If m_intKind = ExternalInternalRack.Rack Or m_intKind = ExternalInternalRack.Face Then
            sc = sn
            hc = dblAddendum
            Exit Sub
        End If
        ' Virtual spur diameter z·m_n/cos³β, which makes the chord of a helical tooth behave like
        ' that of a spur tooth.
        Dim dv As Double = intNumberOfTeeth * mn / CosBeta ^ 3
        ' Half the angle the arc s_n subtends on radius dv/2, so the chord is 2·(dv/2)·sin(ang).
        Dim ang As Double = sn / dv
        sc = dv * Sin(ang)
        If m_intKind = ExternalInternalRack.Internal Then
            hc = dblAddendum - dv / 2 * (1 - Cos(ang))
        Else
            ' The arc's sagitta is added for external teeth and taken away for internal ones. For
            ' z = 20, m_n = 0.1 and s = 0.15708: dv = 2, sc = 0.15692 and hc = 0.1 + 0.00308 =
            ' 0.10308.
            hc = dblAddendum + dv / 2 * (1 - Cos(ang))
        End If
    End Sub

    ''' <summary>Teeth of the master gear for double-flank testing: pitch diameter nearest 3 in, at least 20.</summary>
    Private ReadOnly Property MasterTeeth() As Integer
        Get
            ' Round(3·P) at least 20, so P = 10 gives 30 teeth and P = 4 gives 12, which is raised
            ' to 20.
            Return Max(20, CInt(Round(3.0# * dblDiametralPitch)))
        End Get
    End Property

    ''' <summary>
    ''' Test radius in tight mesh with a standard master gear (zero shift, no backlash): the working
    ''' pressure angle from inv α_w = inv α_t + (P·(s + s_m) − π)/(z + z_m) (internal: tooth
    ''' difference), the centre distance a_w = a·cos α_t/cos α_w, less (internal: plus) the master's
    ''' pitch radius.
    ''' </summary>
    Private Function TestRadius(ByVal s As Double) As Double
        ' No master-gear mesh is computed for rack or face teeth, so 0 is returned.
        If m_intKind = ExternalInternalRack.Rack Or m_intKind = ExternalInternalRack.Face Then Return 0
        Dim zm As Integer = MasterTeeth
        Dim z As Integer = intNumberOfTeeth
        ' Pitch per part unit, so that z/P and P·s are in part units and pure numbers
        ' respectively.
        Dim P As Double = dblDiametralPitch / Inch
        ' Master thickness: zero shift, no backlash, transverse section.
        Dim sm As Double = PI / 2 * mn / CosBeta
        Dim aT As Double = AlphaT
        Dim inv0 As Double = Tan(aT) - aT
        Dim d As Double = dblPitchDiameter
        Dim dm As Double = zm / P
        Dim invW As Double
        Dim a As Double
        If m_intKind = ExternalInternalRack.Internal Then
            ' The master must have fewer teeth than the internal gear to mesh inside it. Otherwise
            ' 0 is returned.
            If z <= zm Then Return 0
            invW = inv0 + (PI - P * (s + sm)) / (z - zm)
            a = (d - dm) / 2
        Else
            ' Check: for s = sm, P·(s + sm) = π, so inv α_w = inv α_t, aw = a, and the result is
            ' d/2, the pitch radius.
            invW = inv0 + (P * (s + sm) - PI) / (z + zm)
            a = (d + dm) / 2
        End If
        Dim aw As Double = a * Cos(aT) / Cos(Formulas.Involute(invW))
        ' The master sits inside the ring, so its pitch radius is added rather than taken away.
        If m_intKind = ExternalInternalRack.Internal Then Return aw + dm / 2
        Return aw - dm / 2
    End Function

#End Region

#Region " Crowning "

    <Browsable(False)>
    Public Property Crowning_Type() As Crowning
        Get
            Return m_intCrowningType
        End Get
        Set(ByVal value As Crowning)
            If blnLocked Then Exit Property
            m_intCrowningType = value
            ' Changed() matters here because intNumOfSketches, and with it the sketch layout,
            ' depends on the crowning type.
            Changed()
        End Set
    End Property

    ''' <summary>Number of section sketches cut along the face: 1 without crowning or for theoretical crowning.</summary>
    <Browsable(False)>
    Public ReadOnly Property intNumOfSketches() As Short
        Get
            ' Circular sections with a positive drop get at least 3 sketches; the field defaults
            ' to 5. Any other case gives 1.
            If m_intCrowningType = Crowning.Circular_Sections And m_dblCrowningDrop > 0 Then Return Max(CShort(3), m_intNumOfSketches)
            Return 1
        End Get
    End Property

    ''' <summary>Crowning radius from the drop over half the face width: R = (b/2)²/(2c) + c/2.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblCrowningRadius() As Double
        Get
            If m_dblCrowningDrop <= 0 Then Return 0
            ' For example, b = 1 and c = 0.001 give 0.25/0.002 + 0.0005 = 125.0005. A drop of zero
            ' or less returns 0 before the division.
            Return (dblFaceWidth / 2) ^ 2 / (2 * m_dblCrowningDrop) + m_dblCrowningDrop / 2
        End Get
    End Property

    ''' <summary>Flank thinning (per flank) of crowning section sketch i (1 … intNumOfSketches) across the face.</summary>
    Public Function CrowningOffset(ByVal intSketch As Integer) As Double
        Dim n As Integer = intNumOfSketches
        If n <= 1 Or m_dblCrowningDrop <= 0 Then Return 0
        ' "/" is floating-point division in VB, so with n = 5 the sketches 1 … 5 map to −1, −0.5,
        ' 0, 0.5, 1.
        Dim u As Double = (intSketch - 1) / (n - 1) * 2 - 1 ' −1 … 1 across the face
        Dim R As Double = dblCrowningRadius
        Dim y As Double = u * dblFaceWidth / 2
        ' Drop less the sag R − √(R² − y²). Since R is built from that drop over b/2, the sag is c
        ' at y = ±b/2 and 0 on the mid plane. Max keeps the root real for sketch indices outside 1
        ' … n.
        Return m_dblCrowningDrop - (R - Sqrt(Max(0, R * R - y * y)))
    End Function

    ''' <summary>Axial position of crowning section sketch i (from the mid plane).</summary>
    Public Function CrowningSectionZ(ByVal intSketch As Integer) As Double
        Dim n As Integer = intNumOfSketches
        If n <= 1 Then Return 0
        ' Same mapping as CrowningOffset. For n = 5 and b = 1, this gives −0.5, −0.25, 0, 0.25,
        ' 0.5.
        Return ((intSketch - 1) / (n - 1) * 2 - 1) * dblFaceWidth / 2
    End Function

#End Region

#Region " AGMA sizing factors and load "

    ''' <summary>
    ''' Each factor defaults to 1, so it has no effect until set.
    ''' </summary>
    Private m_dblYN As Double = 1
    Private m_dblSF As Double = 1
    Private m_dblKT As Double = 1
    Private m_dblKR As Double = 1
    Private m_dblZN As Double = 1
    Private m_dblSH As Double = 1
    Private m_dblCH As Double = 1
    Private m_dblCf As Double = 1
    Private m_dblSac As Double = 93500

    ''' <summary>Bending stress cycle factor Y_N.</summary>
    <Browsable(False)>
    Public Property dblYN() As Double
        Get
            Return m_dblYN
        End Get
        Set(ByVal value As Double)
            ' Like the other factor setters here, zero or negative input is ignored without
            ' notice. Neither blnLocked nor Changed() is involved.
            If value > 0 Then m_dblYN = value
        End Set
    End Property

    ''' <summary>Bending safety factor S_F.</summary>
    <Browsable(False)>
    Public Property dblSF() As Double
        Get
            Return m_dblSF
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblSF = value
        End Set
    End Property

    ''' <summary>Temperature factor K_T.</summary>
    <Browsable(False)>
    Public Property dblKT() As Double
        Get
            Return m_dblKT
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblKT = value
        End Set
    End Property

    ''' <summary>Reliability factor K_R (1 = 99 %).</summary>
    <Browsable(False)>
    Public Property dblKR() As Double
        Get
            Return m_dblKR
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblKR = value
        End Set
    End Property

    ''' <summary>Pitting stress cycle factor Z_N.</summary>
    <Browsable(False)>
    Public Property dblZN() As Double
        Get
            Return m_dblZN
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblZN = value
        End Set
    End Property

    ''' <summary>Pitting safety factor S_H.</summary>
    <Browsable(False)>
    Public Property dblSH() As Double
        Get
            Return m_dblSH
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblSH = value
        End Set
    End Property

    ''' <summary>Hardness ratio factor C_H.</summary>
    <Browsable(False)>
    Public Property dblCH() As Double
        Get
            Return m_dblCH
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblCH = value
        End Set
    End Property

    ''' <summary>Surface condition factor C_f.</summary>
    <Browsable(False)>
    Public Property dblCf() As Double
        Get
            Return m_dblCf
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblCf = value
        End Set
    End Property

    ''' <summary>Allowable contact stress s_ac, psi (through-hardened steel, 200 HB: 322·HB + 29100).</summary>
    <Browsable(False)>
    Public Property dblSac() As Double
        Get
            Return m_dblSac
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblSac = value
        End Set
    End Property

    ''' <summary>Modulus of elasticity in psi (same value as Modulus_of_Elasticity_PSI).</summary>
    <Browsable(False)>
    Public Property sngModulusOfElasticityPSI() As Single
        Get
            Return CSng(m_dblModulusPSI)
        End Get
        Set(ByVal value As Single)
            ' Stored in the Double field; the getter narrows it to Single.
            If value > 0 Then m_dblModulusPSI = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblKo() As Double
        Get
            Return m_dblKo
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblKo = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblKv() As Double
        Get
            Return m_dblKv
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblKv = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblKs() As Double
        Get
            Return m_dblKs
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblKs = value
        End Set
    End Property

    ''' <summary>
    ''' m_dblKm defaults to 1.3, while the other K factors default to 1.
    ''' </summary>
    <Browsable(False)>
    Public Property dblKm() As Double
        Get
            Return m_dblKm
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblKm = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblKB() As Double
        Get
            Return m_dblKB
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblKB = value
        End Set
    End Property

    ''' <summary>AGMA load point: 0 = tip, 1 = highest point of single tooth contact.</summary>
    <Browsable(False)>
    Public Property intLoadingType() As Integer
        Get
            Return m_intLoadingType
        End Get
        Set(ByVal value As Integer)
            ' Only 0 and 1 are accepted; any other value leaves the load point as it was.
            If value = 0 Or value = 1 Then m_intLoadingType = value
        End Set
    End Property

    ''' <summary>Transmitted torque, in-lb.</summary>
    <Browsable(False)>
    Public Property dblTorque() As Double
        Get
            Return m_dblTorque
        End Get
        Set(ByVal value As Double)
            ' Torque takes any value, including zero or negative, unlike the factors above.
            m_dblTorque = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property sngSafeBendingStressPSI() As Single
        Get
            ' Read-only here; the field defaults to 28000.
            Return m_sngSafeBendingPSI
        End Get
    End Property

    <Browsable(False)>
    Public Property sngShrinkageRate() As Single
        Get
            Return m_sngShrinkageRate
        End Get
        Set(ByVal value As Single)
            ' Only rates from 0 up to, but not including, 0.2 are stored.
            If value >= 0 And value < 0.2 Then m_sngShrinkageRate = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblHobProtuberance() As Double
        Get
            Return m_dblHobProtuberance
        End Get
        Set(ByVal value As Double)
            If value >= 0 Then
                m_dblHobProtuberance = value
                ' Negative values are ignored. A change flags only the geometry for recalculation,
                ' without marking the part dirty or refreshing the alerts.
                Recalculate = True
            End If
        End Set
    End Property

#End Region

End Class
