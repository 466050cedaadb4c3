Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' Cycloidal reducer: a lobe disc with N lobes on an eccentric e, meshing with N + 1 pins of radius
''' r_p on the pin circle of radius R (Regular), or with an internal lobe ring in which the pins are
''' part of the ring (Dual_Cycloidal). The disc outline is the equidistant (offset r_p) of the
''' epitrochoid; the disc centre sits e off the pin-circle centre.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Public Class CycloidalSet
    Inherits ComponentBase

    Public Enum TypeOfSet
        Regular = 0
        Dual_Cycloidal = 1
    End Enum

    ''' <summary>Tangent_To_Pins offsets the lobe by the pin radius; With_Clearance adds the running clearance.</summary>
    Public Enum LobeTangency
        Tangent_To_Pins = 0
        With_Clearance = 1
    End Enum

    ''' <summary>
    ''' Cache flag for both outlines: any setter that changes the outline geometry raises it, and
    ''' myDB lowers it after rebuilding. It starts True so the first read builds the outline.
    ''' </summary>
    Private m_blnRecalculate As Boolean = True
    Private m_intLobes As Integer = 10
    Private m_intPointsPerLobe As Integer = 40
    ''' <summary>
    ''' Lengths are stored in the part's current units. The defaults are inches because m_intUnits
    ''' starts as Inches, and the Units setter rescales these six length fields together.
    ''' </summary>
    Private m_dblPitchDiameter As Double = 4
    Private m_dblPinDiameter As Double = 0.375
    Private m_dblEccentricRadius As Double = 0.0625
    Private m_dblThickness As Double = 0.5
    Private m_dblBore As Double = 1
    Private m_dblClearance As Double = 0.001
    Private m_intTangency As LobeTangency = LobeTangency.Tangent_To_Pins
    Private m_intTypeOfSet As TypeOfSet = TypeOfSet.Regular
    Private m_intCreate As CycloidalCreation = CycloidalCreation.All_Models
    ''' <summary>
    ''' The cached outlines are not serialized, so after deserialization they are Nothing, which
    ''' makes myDB and myDB2 rebuild them on their first read.
    ''' </summary>
    <NonSerialized>
    Private m_dblDB As Double()
    <NonSerialized>
    Private m_dblDB2 As Double()

    Public Annotation As New AnnotationCycloidal

    ''' <summary>
    ''' The name is stored directly, and the part colour is fixed to dark blue through the base
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New(Color.DarkBlue)
        m_strName = Name
    End Sub

#Region "Common members"

    <Browsable(False)>
    Public Property Recalculate() As Boolean
        Get
            Return m_blnRecalculate
        End Get
        Set(ByVal value As Boolean)
            m_blnRecalculate = value
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(319), Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            ' A locked part keeps its units, and setting the current unit again returns before
            ' scaling, so values are never converted twice.
            If blnLocked Or value = m_intUnits Then Exit Property
            Dim dblFactor As Double
            ' Example: going to Metric, the default 4 in pitch diameter becomes 101.6 mm and the
            ' 0.001 in clearance becomes 0.0254 mm; going back divides by 25.4.
            If value = ciUnits.Metric Then dblFactor = 25.4 Else dblFactor = 1 / 25.4
            m_intUnits = value
            m_dblPitchDiameter *= dblFactor
            m_dblPinDiameter *= dblFactor
            m_dblEccentricRadius *= dblFactor
            m_dblThickness *= dblFactor
            m_dblBore *= dblFactor
            m_dblClearance *= dblFactor
            ' The slot-1 checks compare these lengths only with each other, so a uniform rescale
            ' leaves their verdict unchanged; only the cached outlines need rebuilding.
            Recalculate = True
        End Set
    End Property

#End Region

#Region "Grid"

    <Category("a Set"), PropertyOrder(1), Description("Regular: lobe disc and pins.  Dual Cycloidal: external and internal lobe gears.")>
    Public Property Type_of_Set() As TypeOfSet
        Get
            Return m_intTypeOfSet
        End Get
        Set(ByVal value As TypeOfSet)
            ' Only the set type changes; neither cached outline depends on it, so Recalculate is
            ' left alone.
            If Not blnLocked Then m_intTypeOfSet = value
        End Set
    End Property

    <Category("a Set"), PropertyOrder(2), Description("Selects which models are created in CAD.")>
    Public Property Create_Lobes_and_or_Pins() As CycloidalCreation
        Get
            Return m_intCreate
        End Get
        Set(ByVal value As CycloidalCreation)
            m_intCreate = value
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(10), Description("Number of lobes on the disc; the pin ring has one more pin.")>
    Public Property Number_of_Lobes() As String
        Get
            Return intLobes.ToString
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            ' The text must be numeric and convert to 2 through 200. CInt rounds fractional text,
            ' so "10.6" becomes 11 lobes, and any other text is ignored without a message.
            If IsNumeric(value) AndAlso CInt(value) >= 2 AndAlso CInt(value) <= 200 Then
                m_intLobes = CInt(value)
                Recalculate = True
            End If
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(11), Description("Reduction ratio of the set (lobes : 1).")>
    Public ReadOnly Property Ratio() As String
        Get
            ' With the default 10 lobes this shows "10:1".
            Return intLobes.ToString & ":1"
        End Get
    End Property

    <Category("c Geometry"), PropertyOrder(12), Description("Diameter of the circle through the pin centres.")>
    Public Property Pitch_Diameter() As String
        Get
            ' Precision comes from FormatDecimals for the part's units, and LengthUnits supplies
            ' the unit text appended to the pattern.
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' ParseLength fails on a locked part or unreadable text, and zero or negative
            ' diameters are rejected; in every such case the stored value stays as it was.
            If ParseLength(value, dbl) AndAlso dbl > 0 Then
                m_dblPitchDiameter = dbl
                ' CheckGeometry both raises Recalculate and refreshes the warning in alert slot 1
                ' for the new value.
                CheckGeometry()
            End If
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(13), Description("Diameter of the pins.")>
    Public Property Pin_Diameter() As String
        Get
            Return Format(dblPinDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            If ParseLength(value, dbl) AndAlso dbl > 0 Then
                m_dblPinDiameter = dbl
                CheckGeometry()
            End If
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(14), Description("Eccentricity of the lobe disc (offset of the eccentric).")>
    Public Property Eccentric_Radius() As String
        Get
            Return Format(dblEccentricRadius, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' The eccentricity drives both the trochoid shape and the undercut checks, so it goes
            ' through CheckGeometry like the two diameters.
            If ParseLength(value, dbl) AndAlso dbl > 0 Then
                m_dblEccentricRadius = dbl
                CheckGeometry()
            End If
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(15), Description("Radius of the disc's rolling (base) circle, R·N/(N + 1).")>
    Public ReadOnly Property r1() As String
        Get
            ' Derived from the pitch diameter and lobe count, so there is no setter.
            Return Format(dblR1, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Geometry"), PropertyOrder(16), Description("Radius of the generating rolling circle, R/(N + 1).")>
    Public ReadOnly Property r2() As String
        Get
            Return Format(dblR2, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Geometry"), PropertyOrder(17), Description("Thickness of the lobe disc.")>
    Public Property Thickness() As String
        Get
            Return Format(dblThickness, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' Thickness affects only the extrusion depths and the drawing, not the outline, so no
            ' recalculation is flagged.
            If ParseLength(value, dbl) AndAlso dbl > 0 Then m_dblThickness = dbl
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(18), Description("Bore of the lobe disc (eccentric bearing seat).")>
    Public Property Bore() As String
        Get
            Return Format(m_dblBore, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' Zero is allowed and means no bore: PartCADLobes and the drawing skip the bore circle
            ' unless m_dblBore is above zero.
            If ParseLength(value, dbl) AndAlso dbl >= 0 Then m_dblBore = dbl
        End Set
    End Property

    <Category("d Lobe Profile"), PropertyOrder(20), Description("Tangent to the pins, or offset by the running clearance.")>
    Public Property Tangency() As LobeTangency
        Get
            Return m_intTangency
        End Get
        Set(ByVal value As LobeTangency)
            If blnLocked Then Exit Property
            m_intTangency = value
            ' The lobe offset changes with the tangency mode, so the cached outlines are stale.
            Recalculate = True
        End Set
    End Property

    <Category("d Lobe Profile"), PropertyOrder(21), Description("Running clearance between lobes and pins (used With_Clearance).")>
    Public Property Clearance() As String
        Get
            Return Format(m_dblClearance, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' Zero clearance is accepted. The value changes the outline only under With_Clearance,
            ' but the cache is flagged either way.
            If ParseLength(value, dbl) AndAlso dbl >= 0 Then
                m_dblClearance = dbl
                Recalculate = True
            End If
        End Set
    End Property

    <Category("d Lobe Profile"), PropertyOrder(22), Description("Number of points per lobe of the outline.")>
    Public Property Points_per_Lobe() As Integer
        Get
            Return intPointsPerLobes
        End Get
        Set(ByVal value As Integer)
            ' Values below 8 are ignored; the intPointsPerLobes setter raises Recalculate.
            If value >= 8 Then intPointsPerLobes = value
        End Set
    End Property

#End Region

#Region "Values"

    <Browsable(False)>
    Public Property intLobes() As Integer
        Get
            ' A stored count below 2 is replaced by the default 10 on read, so intPins and the
            ' divisions by intLobes never see zero.
            If m_intLobes < 2 Then m_intLobes = 10
            Return m_intLobes
        End Get
        Set(ByVal value As Integer)
            ' This path has no upper limit of 200, unlike Number_of_Lobes.
            If value >= 2 Then
                m_intLobes = value
                Recalculate = True
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property intNumberOfTeeth() As Integer
        Get
            Return intLobes
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property intPins() As Integer
        Get
            ' The pin count is one more than the lobe count: 10 lobes give 11 pins. Every angle
            ' step and trochoid frequency below uses this N_p.
            Return intLobes + 1
        End Get
    End Property

    <Browsable(False)>
    Public Property intPointsPerLobes() As Integer
        Get
            ' A stored value below 8 is restored to 40 on read, so outlines always have at least 8
            ' points per lobe.
            If m_intPointsPerLobe < 8 Then m_intPointsPerLobe = 40
            Return m_intPointsPerLobe
        End Get
        Set(ByVal value As Integer)
            ' There is no lower bound here; the getter restores 40 if a smaller value was stored.
            m_intPointsPerLobe = value
            Recalculate = True
        End Set
    End Property

    ''' <summary>Diameter of the pin circle.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter() As Double
        Get
            Return m_dblPitchDiameter
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPinDiameter() As Double
        Get
            Return m_dblPinDiameter
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblEccentricRadius() As Double
        Get
            Return m_dblEccentricRadius
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblThickness() As Double
        Get
            Return m_dblThickness
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblFaceWidth() As Double
        Get
            Return m_dblThickness
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMidPlane() As Double
        Get
            ' The extrusions run this far each side of the sketch plane, and the drawing places
            ' the two disc faces at plus and minus this value.
            Return m_dblThickness / 2
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblR1() As Double
        Get
            ' R·N/N_p: with the defaults 2·10/11 ≈ 1.818. dblR1 + dblR2 equals the pitch radius R.
            Return m_dblPitchDiameter / 2 * intLobes / intPins
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblR2() As Double
        Get
            ' R/N_p: the defaults give 2/11 ≈ 0.182, which is also the bound the eccentricity must
            ' stay under in CheckGeometry.
            Return m_dblPitchDiameter / 2 / intPins
        End Get
    End Property

    ''' <summary>Offset of the lobe from the epitrochoid: the pin radius, plus the clearance With_Clearance.</summary>
    Private ReadOnly Property dblOffset() As Double
        Get
            ' Defaults: 0.375/2 = 0.1875 when tangent to the pins, and 0.1875 + 0.001 = 0.1885
            ' with clearance.
            If m_intTangency = LobeTangency.With_Clearance Then Return m_dblPinDiameter / 2 + m_dblClearance
            Return m_dblPinDiameter / 2
        End Get
    End Property

    ''' <summary>
    ''' Warns (message slot 1) when the eccentricity reaches the rolling circle radius R/(N + 1) or
    ''' the pin radius exceeds the smallest lobe curvature, which undercuts the lobes.
    ''' </summary>
    Private Sub CheckGeometry()
        ' Flagged first so the outline is rebuilt even when a warning follows; the caller has
        ' already stored the new value regardless of the outcome.
        Recalculate = True
        Dim R As Double = m_dblPitchDiameter / 2
        Dim e As Double = m_dblEccentricRadius
        Dim Np As Integer = intPins
        ' Defaults: R/N_p = 2/11 ≈ 0.182, so e = 0.0625 passes. The undercut test runs only when
        ' this test passes, so slot 1 holds at most one message.
        If e >= R / Np Then
            m_strAlert(1) = "The eccentric radius must be smaller than the pitch radius divided by the number of pins."
        ElseIf m_dblPinDiameter / 2 >= MinCurvatureRadius() Then
            m_strAlert(1) = "The pin diameter is too large for this eccentricity; the lobes are undercut."
        Else
            m_strAlert(1) = ""
        End If
    End Sub

    ''' <summary>Smallest radius of curvature of the pin-centre path (epitrochoid) over one lobe, found numerically.</summary>
    Private Function MinCurvatureRadius() As Double
        Dim dblMin As Double = Double.MaxValue
        ' The trochoid repeats every 2π/N, so sampling one lobe period at 400 steps covers the
        ' whole path. The step h is also the finite-difference spacing.
        Dim n As Integer = 400
        Dim h As Double = 2 * PI / intLobes / n
        For i As Integer = 0 To n
            Dim t As Double = i * h
            Dim x0 As Double, y0 As Double, x1 As Double, y1 As Double, x2 As Double, y2 As Double
            ' Three neighbouring points give central differences for the first and second
            ' derivatives at t.
            Trochoid(t - h, x0, y0) : Trochoid(t, x1, y1) : Trochoid(t + h, x2, y2)
            Dim dx As Double = (x2 - x0) / (2 * h), dy As Double = (y2 - y0) / (2 * h)
            Dim ddx As Double = (x2 - 2 * x1 + x0) / (h * h), ddy As Double = (y2 - 2 * y1 + y0) / (h * h)
            ' k is the cross product x′y″ − y′x″, and the curvature radius is (x′² + y′²)^1.5 /
            ' |k|. Points where k is exactly zero are skipped, so the result stays Double.MaxValue
            ' if every sample is.
            Dim k As Double = (dx * ddy - dy * ddx)
            If k <> 0 Then dblMin = Min(dblMin, Abs((dx * dx + dy * dy) ^ 1.5 / k))
        Next
        Return dblMin
    End Function

    ''' <summary>Path of the pin centre relative to the disc (epitrochoid): R·(cos t, −sin t) − e·(cos N_p·t, −sin N_p·t).</summary>
    Private Sub Trochoid(ByVal t As Double, ByRef x As Double, ByRef y As Double)
        Dim R As Double = m_dblPitchDiameter / 2
        Dim e As Double = m_dblEccentricRadius
        Dim Np As Integer = intPins
        ' At t = 0 with the defaults, the pin centre sits at (2 − 0.0625, 0) = (1.9375, 0), its
        ' closest approach to the disc centre.
        x = R * Cos(t) - e * Cos(Np * t)
        y = -R * Sin(t) + e * Sin(Np * t)
    End Sub

#End Region

#Region "Outlines"

    ''' <summary>
    ''' Lobe disc outline (flat x, y, counter-clockwise, N·points-per-lobe points) about the disc
    ''' centre: x = R·cos t − r·cos(t + ψ) − e·cos(N_p·t), y = −R·sin t + r·sin(t + ψ) + e·sin(N_p·t),
    ''' ψ = atan2(sin((1 − N_p)·t), R/(e·N_p) − cos((1 − N_p)·t)), r the lobe offset.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property myDB() As Double()
        Get
            ' Rebuilds when nothing is cached or a setter raised Recalculate; otherwise every
            ' caller gets the same cached array.
            If m_dblDB Is Nothing Or Recalculate Then
                Dim R As Double = m_dblPitchDiameter / 2
                Dim e As Double = m_dblEccentricRadius
                Dim rOff As Double = dblOffset
                Dim Np As Integer = intPins
                ' Defaults: 10 lobes × 40 points = 400 points, stored as 800 interleaved x, y
                ' doubles.
                Dim n As Integer = intLobes * intPointsPerLobes
                Dim db(2 * n - 1) As Double
                For i As Integer = 0 To n - 1
                    ' t runs backwards so that the outline turns counter-clockwise
                    Dim t As Double = -2 * PI * i / n
                    ' ψ points the offset along the trochoid's normal. At t = 0 the sine term is 0
                    ' and R/(e·N_p) − 1 = 2/0.6875 − 1 ≈ 1.91 > 0, so ψ = 0.
                    Dim psi As Double = Atan2(Sin((1 - Np) * t), R / (e * Np) - Cos((1 - Np) * t))
                    ' The default t = 0 point is x = 2 − 0.1875 − 0.0625 = 1.75, y = 0: the
                    ' trochoid's 1.9375 moved inward by the pin radius.
                    db(2 * i) = R * Cos(t) - rOff * Cos(t + psi) - e * Cos(Np * t)
                    db(2 * i + 1) = -R * Sin(t) + rOff * Sin(t + psi) + e * Sin(Np * t)
                Next
                m_dblDB = db
                ' Lowering Recalculate would hide the change from myDB2, so its cache is dropped
                ' here; it rebuilds on its next read because it is Nothing.
                m_dblDB2 = Nothing
                Recalculate = False
            End If
            Return m_dblDB
        End Get
    End Property

    ''' <summary>
    ''' Inner outline of the internal lobe ring of a dual cycloidal set: the pin circle with the N + 1
    ''' pins merged into the ring, i.e. arcs of radius R between the pins and the inner half of each
    ''' pin, counter-clockwise about the pin-circle centre.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property myDB2() As Double()
        Get
            ' This getter does not lower Recalculate, so while the flag stays raised (until myDB
            ' is read) each read rebuilds the ring.
            If m_dblDB2 Is Nothing Or Recalculate Then
                Dim lst As New List(Of Double)
                Dim R As Double = m_dblPitchDiameter / 2
                Dim rp As Double = dblOffset
                Dim Np As Integer = intPins
                ' A chord of length r_p on the circle of radius R spans 2·asin(r_p/2R) at the
                ' centre; the defaults give 2·asin(0.1875/4) ≈ 0.0938 rad. Min clamps the argument
                ' so Asin stays defined when r_p exceeds 2R.
                Dim dblDelta As Double = 2 * Asin(Min(1, rp / (2 * R)))
                Dim dblStep As Double = 2 * PI / Np
                ' Points per arc are half the per-lobe count, with a floor of 4; the defaults give
                ' 20.
                Dim m As Integer = Max(4, intPointsPerLobes \ 2)
                For k As Integer = 0 To Np - 1
                    Dim thPin As Double = k * dblStep
                    ' inner half of pin k, from its end on the ring to its start (through the side facing the centre)
                    Dim cx As Double = R * Cos(thPin), cy As Double = R * Sin(thPin)
                    Dim a1 As Double = Atan2(R * Sin(thPin - dblDelta) - cy, R * Cos(thPin - dblDelta) - cx)
                    Dim a2 As Double = Atan2(R * Sin(thPin + dblDelta) - cy, R * Cos(thPin + dblDelta) - cx)
                    ' Makes the sweep from a1 run with decreasing angle. For pin 0 it goes from
                    ' about −π/2 through −π, the side facing the centre, to about −3π/2.
                    If a2 > a1 Then a2 -= 2 * PI
                    ' j = 0 to m includes both ends, giving m + 1 = 21 points with the defaults.
                    For j As Integer = 0 To m
                        Dim a As Double = a1 + (a2 - a1) * j / m
                        lst.Add(cx + rp * Cos(a)) : lst.Add(cy + rp * Sin(a))
                    Next
                    ' ring arc to the next pin
                    Dim th1 As Double = thPin + dblDelta, th2 As Double = thPin + dblStep - dblDelta
                    ' Running from 1 to m − 1 leaves out the arc ends, which coincide with pin-arc
                    ' endpoints. Each pin adds 2·m points, so 11 pins give 440 points by default.
                    For j As Integer = 1 To m - 1
                        Dim th As Double = th1 + (th2 - th1) * j / m
                        lst.Add(R * Cos(th)) : lst.Add(R * Sin(th))
                    Next
                Next
                m_dblDB2 = lst.ToArray
            End If
            Return m_dblDB2
        End Get
    End Property

#End Region

#Region "CAD"

    ''' <summary>
    ''' Copies the interleaved x, y pairs with each x shifted by dblShiftX, then repeats the first
    ''' point so the spline closes; an 800-double outline becomes 802.
    ''' </summary>
    Private Function ClosedSpline(ByVal db() As Double, ByVal dblShiftX As Double) As SplineCI
        Dim n As Integer = db.Length
        Dim pts(n + 1) As Double
        For i As Integer = 0 To n - 1 Step 2
            pts(i) = db(i) + dblShiftX
            pts(i + 1) = db(i + 1)
        Next
        pts(n) = pts(0)
        pts(n + 1) = pts(1)
        Dim sp As New SplineCI
        sp.DB = pts
        sp.Is2d = True
        sp.Construction = False
        Return sp
    End Function

    ''' <summary>
    ''' The centre lies on the sketch plane (Zc = 0). The diameter dimension is named strName and
    ''' placed at (x + d, y + d/2), outside the circle.
    ''' </summary>
    Private Function NewCircle(ByVal dblDia As Double, ByVal x As Double, ByVal y As Double, ByVal strName As String) As CircleCI
        Dim C1 As New CircleCI
        C1.Xc = x : C1.Yc = y : C1.Zc = 0
        C1.Diameter = dblDia
        C1.DimOrient(0) = EntitiesCI.DimensionOrient.Diameter
        C1.DimensionName(0) = strName
        C1.DimX(0) = x + dblDia
        C1.DimY(0) = y + dblDia / 2
        Return C1
    End Function

    ''' <summary>Lobe disc: the outline with the bore, extruded over the thickness about the mid plane.</summary>
    <Browsable(False)>
    Public ReadOnly Property PartCADLobes() As PartFeaturesALL
        Get
            Dim P As New PartFeaturesALL
            ' Inch is 1 or 25.4 and tells the CAD part which units the lengths below use.
            P.Units = Inch
            P.PartName = strName
            Dim F As New Collection
            F.Add(ClosedSpline(myDB, 0))
            ' A bore of 0 leaves the disc solid. The bore is centred at the origin of myDB, the
            ' disc centre.
            If m_dblBore > 0 Then F.Add(NewCircle(m_dblBore, 0, 0, "Bore"))
            P.SketchExtrudeBase.SketchCI.Entities = F
            P.SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            P.SketchExtrudeBase.SketchCI.SketchName = "SketchLobes" & strName
            P.SketchExtrudeBase.Name = "LobesExtrude" & strName
            ' Equal depths each side of the Front plane centre the disc on its mid plane; the
            ' defaults extrude 0.25 each way.
            P.SketchExtrudeBase.Depth1 = m_dblThickness / 2
            P.SketchExtrudeBase.Depth2 = m_dblThickness / 2
            P.SketchExtrudeBase.IsCut = False
            Return P
        End Get
    End Property

    ''' <summary>External lobe gear of a dual cycloidal set (the same lobe outline as the disc).</summary>
    Public ReadOnly Property PartCAD(Optional ByVal myAP As AssyPosition = Nothing, Optional ByVal blnForDXF As Boolean = False) As PartFeaturesALL
        Get
            ' The external gear and the regular lobe disc are the same part, so both entry points
            ' build it through PartCADLobes.
            Return PartCADLobes
        End Get
    End Property

    ''' <summary>Internal lobe ring of a dual cycloidal set: the ring outline inside a rim of 2·R + 4·r_p.</summary>
    Public ReadOnly Property PartCADLobesINT(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get
            Dim P As New PartFeaturesALL
            P.Units = Inch
            P.PartName = strName
            Dim F As New Collection
            ' The rim diameter is the pitch diameter plus four pin diameters: 4 + 1.5 = 5.5 with
            ' the defaults.
            F.Add(NewCircle(m_dblPitchDiameter + 4 * m_dblPinDiameter, 0, 0, "RimDiameter"))
            ' The ring outline lies inside the rim circle, so the sketch is a closed rim with a
            ' lobed hole.
            F.Add(ClosedSpline(myDB2, 0))
            P.SketchExtrudeBase.SketchCI.Entities = F
            P.SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            P.SketchExtrudeBase.SketchCI.SketchName = "SketchRing" & strName
            P.SketchExtrudeBase.Name = "RingExtrude" & strName
            P.SketchExtrudeBase.Depth1 = m_dblThickness / 2
            P.SketchExtrudeBase.Depth2 = m_dblThickness / 2
            P.SketchExtrudeBase.IsCut = False
            Return P
        End Get
    End Property

    ''' <summary>
    ''' Pin ring: a carrier plate behind the disc and the pins standing out of it through the disc's
    ''' thickness; one pin patterned N + 1 times, or every pin for DXF.
    ''' </summary>
    Public ReadOnly Property PartCADPins(ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get
            Dim P As New PartFeaturesALL
            P.Units = Inch
            P.PartName = strName
            Dim R As Double = m_dblPitchDiameter / 2
            ' Defaults: the plate is 0.125 thick, its outer diameter is 4 + 1.125 = 5.125 and its
            ' inner diameter is max(4 − 1.125, 0.375) = 2.875. Max keeps the inner circle at least
            ' one pin diameter across.
            Dim dblPlate As Double = m_dblThickness / 4
            Dim B As New Collection
            B.Add(NewCircle(m_dblPitchDiameter + 3 * m_dblPinDiameter, 0, 0, "PlateOutside"))
            B.Add(NewCircle(Max(m_dblPitchDiameter - 3 * m_dblPinDiameter, m_dblPinDiameter), 0, 0, "PlateInside"))
            P.SketchExtrudeBase.SketchCI.Entities = B
            P.SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            P.SketchExtrudeBase.SketchCI.SketchName = "SketchPlate" & strName
            P.SketchExtrudeBase.Name = "PlateExtrude" & strName
            ' The plate centre sits at −(0.55·T + plate/2) = −0.3375 by default, so the plate
            ' spans −0.4 to −0.275 and clears the disc face at −0.25 by 0.05·T.
            P.SketchExtrudeBase.Offset = -(m_dblThickness * 0.55 + dblPlate / 2)
            P.SketchExtrudeBase.Depth1 = dblPlate / 2
            P.SketchExtrudeBase.Depth2 = dblPlate / 2
            P.SketchExtrudeBase.IsCut = False

            Dim T As New Collection
            ' For DXF every pin is sketched at its place on the pin circle. For CAD, one pin on
            ' the +x axis is sketched and the circular pattern adds the rest.
            If blnForDXF Then
                For k As Integer = 0 To intPins - 1
                    Dim th As Double = 2 * PI * k / intPins
                    T.Add(NewCircle(m_dblPinDiameter, R * Cos(th), R * Sin(th), "Pin" & k.ToString))
                Next
            Else
                T.Add(NewCircle(m_dblPinDiameter, R, 0, "PinDiameter"))
            End If
            P.SketchExtrudeTooth.SketchCI.Entities = T
            P.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            P.SketchExtrudeTooth.SketchCI.SketchName = "SketchPins" & strName
            P.SketchExtrudeTooth.Name = "PinExtrude" & strName
            P.SketchExtrudeTooth.Depth1 = m_dblThickness * 0.55
            ' The two depths, 0.275 and 0.4 by default, equal the plate's near and far face
            ' distances from the mid plane. The pins therefore span the plate and the disc
            ' thickness.
            P.SketchExtrudeTooth.Depth2 = m_dblThickness * 0.55 + dblPlate
            P.SketchExtrudeTooth.IsCut = False
            P.Pattern.Name = "Pattern" & strName
            P.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            P.Pattern.PatternType = EntitiesCI.PatternType.Circular
            P.Pattern.RepeatIncrement = 2 * PI / intPins
            P.Pattern.dblPatternRadius = R
            ' The DXF sketch already carries all N_p pins, so its pattern count is 0. CAD patterns
            ' the single pin N_p times in 2π/N_p steps at radius R.
            If blnForDXF Then P.Pattern.TeethToPattern = 0 Else P.Pattern.TeethToPattern = intPins
            Return P
        End Get
    End Property

#End Region

#Region "Drawing"

    ''' <summary>
    ''' Wireframe of the set on the graphics screen: both faces of the lobe disc (centre on the
    ''' eccentric, turned by rot), its bore, the pin circle and the pins (or the internal ring).
    ''' </summary>
    Public Shared Sub DrawCycloidalSet(ByVal objSet As Object, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen,
                                       ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim c As CycloidalSet = CType(objSet, CycloidalSet)
        ' The screen scale is per inch, so metric lengths are divided by 25.4 before drawing.
        Dim sngScale As Single = CSng(Scale / c.Inch)
        ' The assembly Y is negated for screen coordinates. X, Y and Z go to each draw call as the
        ' origin.
        Dim X As Double = myAP.dblX, Y As Double = -myAP.dblY, Z As Double = myAP.dblZ
        Dim h As Double = c.dblThickness / 2
        Dim db() As Double = c.myDB
        Dim n As Integer = db.Length \ 2
        ' disc turns by −rot/N about its own centre, which orbits e about the pin centre by rot
        Dim dblCrank As Double = Rotation
        ' Example: one crank turn (Rotation = 2π) with 10 lobes turns the disc by −36°.
        Dim dblDisc As Double = -Rotation / c.intLobes
        Dim ex As Double = c.dblEccentricRadius * Cos(dblCrank), ey As Double = c.dblEccentricRadius * Sin(dblCrank)
        ' A translucent (alpha 120) hairline pen for the construction circles: bore, pin circle
        ' and rim.
        Using penC As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)
            For Each zf As Double In New Double() {-h, h}
                For i As Integer = 0 To n - 1
                    ' Mod n joins the last point back to the first, closing each face outline.
                    Dim j As Integer = (i + 1) Mod n
                    ' Each outline point is rotated about the disc centre by dblDisc, then moved
                    ' by the eccentric offset (ex, ey).
                    Dim x1 As Double = db(2 * i) * Cos(dblDisc) - db(2 * i + 1) * Sin(dblDisc) + ex
                    Dim y1 As Double = db(2 * i) * Sin(dblDisc) + db(2 * i + 1) * Cos(dblDisc) + ey
                    Dim x2 As Double = db(2 * j) * Cos(dblDisc) - db(2 * j + 1) * Sin(dblDisc) + ex
                    Dim y2 As Double = db(2 * j) * Sin(dblDisc) + db(2 * j + 1) * Cos(dblDisc) + ey
                    DrawRoutines.DrawLine3dRev1(G, myPen, x1, y1, zf, x2, y2, zf, X, Y, Z, sngEW, sngNS, 0, sngScale, 1)
                Next
                ' The bore follows the disc centre; being a circle, it needs no rotation.
                If c.m_dblBore > 0 Then DrawRoutines.DrawCircle3d(G, penC, c.m_dblBore, X + ex, Y + ey, Z + zf, 0, sngEW, sngNS, 48, sngScale, 0.25, False, 0)
            Next
            DrawRoutines.DrawCircle3d(G, penC, c.dblPitchDiameter, X, Y, Z, 0, sngEW, sngNS, 90, sngScale, 0.25, False, 0)
            ' Regular sets draw fixed pins at both faces. Other sets draw the ring outline
            ' unrotated and unshifted, about the pin-circle centre.
            If c.Type_of_Set = TypeOfSet.Regular Then
                Dim R As Double = c.dblPitchDiameter / 2
                For k As Integer = 0 To c.intPins - 1
                    Dim th As Double = 2 * PI * k / c.intPins
                    For Each zf As Double In New Double() {-h, h}
                        DrawRoutines.DrawCircle3d(G, myPen, c.dblPinDiameter, X + R * Cos(th), Y + R * Sin(th), Z + zf, 0, sngEW, sngNS, 24, sngScale, 0.25, False, 0)
                    Next
                Next
            Else
                Dim db2() As Double = c.myDB2
                Dim n2 As Integer = db2.Length \ 2
                For Each zf As Double In New Double() {-h, h}
                    For i As Integer = 0 To n2 - 1
                        Dim j As Integer = (i + 1) Mod n2
                        DrawRoutines.DrawLine3dRev1(G, myPen, db2(2 * i), db2(2 * i + 1), zf, db2(2 * j), db2(2 * j + 1), zf, X, Y, Z, sngEW, sngNS, 0, sngScale, 1)
                    Next
                    ' The rim circle at each face uses the same pitch plus four pin diameters as
                    ' PartCADLobesINT.
                    DrawRoutines.DrawCircle3d(G, penC, c.dblPitchDiameter + 4 * c.dblPinDiameter, X, Y, Z + zf, 0, sngEW, sngNS, 90, sngScale, 0.25, False, 0)
                Next
            End If
        End Using
    End Sub

#End Region

End Class
