Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' Elliptical (non-circular) gear with n lobes. Its pitch curve, measured from the axis of rotation,
''' is r(θ) = 2·A·B / (A + B − (A − B)·cos(n·θ)): from A (major pitch radius, at θ = 0) to B (minor
''' pitch radius). Two equal gears mesh at the centre distance A + B. The teeth are spaced evenly
''' along the pitch curve; each tooth is the involute tooth of the spur gear whose pitch radius is the
''' local radius of curvature (a rack tooth where the curve is flat or concave).
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Public Class Elliptical
    Inherits HubBore

    ''' <summary>
    ''' A and B are the largest and smallest pitch radii. With 1.5 and 1, r(θ) runs from 1.5 at θ =
    ''' 0 down to 1, and two equal gears mesh at a centre distance of 2.5.
    ''' </summary>
    Private m_dblA As Double = 1.5
    Private m_dblB As Double = 1
    ''' <summary>
    ''' The intLobes getter raises anything below 1 to 1, so dblRadius never multiplies θ by zero or
    ''' a negative lobe count.
    ''' </summary>
    Private m_intLobes As Integer = 1
    Private m_intNumberOfTeeth As Integer = 30
    Private m_dblPressureAngle As Double = 20
    Private m_dblAddendumCoef As Double = 1
    Private m_dblClearanceCoef As Double = 0.25
    ''' <summary>
    ''' Backlash starts at 0, so by default each tooth is exactly half a pitch thick on the pitch
    ''' curve.
    ''' </summary>
    Private m_dblBacklash As Double
    Private m_dblThickness As Double = 0.5
    ''' <summary>
    ''' Cached outline filled by myDB. It is not serialised, so after loading it is Nothing and myDB
    ''' rebuilds it on first use.
    ''' </summary>
    <NonSerialized>
    Private m_dblDB As Double()

    Public Annotation As New AnnotationElliptical

    Public Sub New(ByVal Name As String)
        MyBase.New(Name)
        ' The bore is kept through dblBore rather than a field of this class; PartCAD and
        ' DrawEllipticalSet read it back the same way.
        dblBore(Me) = 0.375
    End Sub

#Region "Units"

    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            ' Converting only when the unit really changes keeps lengths from being scaled twice.
            ' Teeth, lobes, pressure angle and the two coefficients carry no length and stay as
            ' they are.
            If blnLocked Or value = m_intUnits Then Exit Property
            Dim f As Double
            ' f = 25.4 going to metric and 1/25.4 going back, e.g. A = 1.5 in becomes 38.1 mm.
            If value = ciUnits.Metric Then f = 25.4 Else f = 1 / 25.4
            m_intUnits = value
            m_dblA *= f
            m_dblB *= f
            m_dblBacklash *= f
            m_dblThickness *= f
            ScaleHub(Me, f)
            ' Setting Recalculate makes myDB rebuild the outline from the scaled radii on its next
            ' read.
            Recalculate = True
        End Set
    End Property

#End Region

#Region "Grid"

    <Category("c Geometry"), PropertyOrder(10), Description("Number of teeth along the pitch curve.")>
    Public Property Number_of_Teeth() As Integer
        Get
            Return intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            ' The value passes through intNumberOfTeeth, which keeps only 6 up to
            ' objOptions.intMaxNumTeeth; other values leave the count unchanged.
            If Not blnLocked Then intNumberOfTeeth = value
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(11), Description("Number of lobes (1 = ellipse turning about a focus).")>
    Public Property Number_of_Lobes() As Integer
        Get
            Return intLobes
        End Get
        Set(ByVal value As Integer)
            ' intLobes accepts only 1 to 6; anything else is dropped without a message.
            If Not blnLocked Then intLobes = value
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(12), Description("Largest pitch radius, measured from the axis of rotation.")>
    Public Property Major_Radius() As String
        Get
            Return Format(dblA, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' A may not drop below B, so r(θ) keeps its largest value at θ = 0. With A = B the
            ' pitch curve is a circle of radius A.
            If ParseLength(value, dbl) AndAlso dbl >= dblB AndAlso dbl > 0 Then dblA = dbl
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(13), Description("Smallest pitch radius, measured from the axis of rotation.")>
    Public Property Minor_Radius() As String
        Get
            Return Format(dblB, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' B must stay positive and no larger than A, keeping the denominator of dblRadius
            ' positive for every θ.
            If ParseLength(value, dbl) AndAlso dbl > 0 AndAlso dbl <= dblA Then dblB = dbl
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(14), Description("Pressure angle of the teeth.")>
    Public Property Pressure_Angle() As String
        Get
            Return Format(m_dblPressureAngle, strDecimals & Default1.Angle_Units)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dbl As Double, blnOK As Boolean
            Default1.ExtractDegreeValue(value, dbl, 4, blnOK)
            ' Only angles strictly between 10° and 40° are taken; others are ignored.
            If blnOK AndAlso dbl > 10 AndAlso dbl < 40 Then
                m_dblPressureAngle = dbl
                Recalculate = True
            End If
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(15), Description("Addendum = coefficient × module.")>
    Public Property Coefficient_Addendum() As String
        Get
            Return Format(m_dblAddendumCoef, "0.0000")
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dbl As Double, blnOK As Boolean
            Default1.ExtractSimpleValue(value, dbl, 4, blnOK)
            ' A zero addendum would leave no tooth above the pitch curve, so the coefficient must
            ' be positive.
            If blnOK AndAlso dbl > 0 Then
                m_dblAddendumCoef = dbl
                Recalculate = True
            End If
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(16), Description("Root clearance = coefficient × module.")>
    Public Property Coefficient_Clearance() As String
        Get
            Return Format(m_dblClearanceCoef, "0.0000")
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dbl As Double, blnOK As Boolean
            Default1.ExtractSimpleValue(value, dbl, 4, blnOK)
            ' A clearance coefficient of 0 is allowed and puts the root exactly one addendum below
            ' the pitch curve.
            If blnOK AndAlso dbl >= 0 Then
                m_dblClearanceCoef = dbl
                Recalculate = True
            End If
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(17), Description("Circular backlash at the pitch curve (taken off the tooth thickness).")>
    Public Property Backlash() As String
        Get
            Return Format(m_dblBacklash, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            ' Backlash is limited to below half a pitch, so the tooth thickness p/2 − backlash/2
            ' used by Outline stays above a quarter pitch.
            If ParseLength(value, dbl) AndAlso dbl >= 0 AndAlso dbl < dblCirclePitch / 2 Then
                m_dblBacklash = dbl
                Recalculate = True
            End If
        End Set
    End Property

    <Category("c Geometry"), PropertyOrder(18), Description("Thickness (face width) of the gear.")>
    Public Property Thickness() As String
        Get
            Return Format(m_dblThickness, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            If ParseLength(value, dbl) AndAlso dbl > 0 Then m_dblThickness = dbl
        End Set
    End Property

    <Category("d Results"), PropertyOrder(20), Description("Module = pitch curve length / (π · teeth).")>
    Public ReadOnly Property Module_() As String
        Get
            ' dblModule is in part units; it is multiplied by 25.4 / Inch and always shown with
            ' "mm".
            Return Format(dblModule * 25.4 / Inch, "0.00000") & "mm"
        End Get
    End Property

    <Category("d Results"), PropertyOrder(21), Description("Diametral pitch = π · teeth / pitch curve length (1/in).")>
    Public ReadOnly Property Pitch_Diametral() As String
        Get
            Return Format(dblDiametralPitch, "0.0000")
        End Get
    End Property

    <Category("d Results"), PropertyOrder(22), Description("Tooth pitch measured along the pitch curve.")>
    Public ReadOnly Property Pitch_Circular() As String
        Get
            Return Format(dblCirclePitch, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Results"), PropertyOrder(23), Description("Length of the pitch curve.")>
    Public ReadOnly Property Pitch_Length_of_Curve() As String
        Get
            Return Format(dblPitchLength, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Results"), PropertyOrder(24), Description("Outside radius at the major pitch radius (A + addendum).")>
    Public ReadOnly Property Major_Outside_Radius() As String
        Get
            Return Format(dblA + dblAddendum, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Results"), PropertyOrder(25), Description("Outside radius at the minor pitch radius (B + addendum).")>
    Public ReadOnly Property Minor_Outside_Radius() As String
        Get
            Return Format(dblB + dblAddendum, strDecimals & LengthUnits)
        End Get
    End Property

#End Region

#Region "Values"

    <Browsable(False)>
    Public Property dblA() As Double
        Get
            Return m_dblA
        End Get
        Set(ByVal value As Double)
            If value > 0 Then
                m_dblA = value
                Recalculate = True
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property dblB() As Double
        Get
            Return m_dblB
        End Get
        Set(ByVal value As Double)
            If value > 0 Then
                m_dblB = value
                Recalculate = True
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property intLobes() As Integer
        Get
            If m_intLobes < 1 Then m_intLobes = 1
            Return m_intLobes
        End Get
        Set(ByVal value As Integer)
            If value >= 1 And value <= 6 Then
                m_intLobes = value
                Recalculate = True
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property intNumberOfTeeth() As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            If value >= 6 And value <= Default1.objOptions.intMaxNumTeeth Then
                m_intNumberOfTeeth = value
                Recalculate = True
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPressureAngle() As Double
        Get
            Return m_dblPressureAngle
        End Get
    End Property

    ''' <summary>Pitch radius r(θ) = 2AB / (A + B − (A − B)·cos(nθ)).</summary>
    Public Function dblRadius(ByVal dblTheta As Double) As Double
        ' At θ = 0 the cosine is 1, the denominator is 2B, and r = A. Where nθ = π the denominator
        ' is 2A and r = B. With A = 1.5 and B = 1 these give 1.5 and 1, repeating n times per
        ' turn.
        Return 2 * m_dblA * m_dblB / (m_dblA + m_dblB - (m_dblA - m_dblB) * Cos(intLobes * dblTheta))
    End Function

    ''' <summary>Length of the pitch curve ∫ √(r² + r'²) dθ over a full turn (Simpson's rule).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchLength() As Double
        Get
            ' The integral is recomputed on every read, with 2001 ArcSpeed samples of three
            ' dblRadius calls each. dblCirclePitch, dblModule, dblAddendum and the grid results
            ' all read it.
            Dim n As Integer = 2000
            Dim h As Double = 2 * PI / n
            Dim dblSum As Double = 0
            ' Simpson weights 1, 4, 2, 4, …, 4, 1 need an even interval count; 2000 meets that,
            ' and the sum is multiplied by h/3.
            For i As Integer = 0 To n
                Dim w As Double
                If i = 0 Or i = n Then
                    w = 1
                ElseIf i Mod 2 = 1 Then
                    w = 4
                Else
                    w = 2
                End If
                dblSum += w * ArcSpeed(i * h)
            Next
            Return dblSum * h / 3
        End Get
    End Property

    Private Function ArcSpeed(ByVal t As Double) As Double
        Dim r As Double = dblRadius(t)
        ' r′ comes from a central difference with a step of 1e-6 rad on each side.
        Dim dr As Double = (dblRadius(t + 0.000001) - dblRadius(t - 0.000001)) / 0.000002
        ' In polar form ds/dθ = √(r² + r′²); integrating it over θ gives the arc length.
        Return Sqrt(r * r + dr * dr)
    End Function

    ''' <summary>Tooth pitch along the pitch curve.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblCirclePitch() As Double
        Get
            ' For a circle A = B = 1 the length is 2π, so 30 teeth give a pitch of about 0.2094
            ' and a module of about 0.0667.
            Return dblPitchLength / intNumberOfTeeth
        End Get
    End Property

    ''' <summary>Module in part units (pitch / π).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblModule() As Double
        Get
            Return dblCirclePitch / PI
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDiametralPitch() As Double
        Get
            ' This is the inverse of dblModule, π / p, scaled by Inch.
            Return PI / dblCirclePitch * Inch
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblAddendum() As Double
        Get
            Return m_dblAddendumCoef * dblModule
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDedendum() As Double
        Get
            Return (m_dblAddendumCoef + m_dblClearanceCoef) * dblModule
        End Get
    End Property

    ''' <summary>Diameter of the circle with the mean pitch radius (A + B).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter() As Double
        Get
            ' A + B is both the centre distance of two equal gears and the diameter of a circle of
            ' radius (A + B)/2.
            Return m_dblA + m_dblB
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
            Return m_dblThickness / 2
        End Get
    End Property

#End Region

#Region "Outline"

    ''' <summary>Full gear outline as flat x, y pairs, counter-clockwise from the tooth at θ = 0.</summary>
    <Browsable(False)>
    Public ReadOnly Property myDB() As Double()
        Get
            ' The outline is rebuilt only when missing or after a setter set Recalculate, which is
            ' cleared again here.
            If m_dblDB Is Nothing Or Recalculate Then
                m_dblDB = Outline(0, 2 * PI)
                Recalculate = False
            End If
            Return m_dblDB
        End Get
    End Property

    ''' <summary>
    ''' Outline points whose pitch-curve angle lies in [θ1, θ2]: every tooth centred on the curve at
    ''' arc length k·p, with a root point half a pitch on.
    ''' </summary>
    Private Function Outline(ByVal dblTheta1 As Double, ByVal dblTheta2 As Double) As Double()
        ' This arc-length table maps θ to s so that teeth can be spaced evenly by length. Each of
        ' the 4000 steps adds a Simpson estimate (weights 1, 4, 1 times h/6) using the midpoint,
        ' and s(0) stays 0.
        Dim nTable As Integer = 4000
        Dim th(nTable) As Double, s(nTable) As Double
        Dim h As Double = 2 * PI / nTable
        For i As Integer = 1 To nTable
            th(i) = i * h
            s(i) = s(i - 1) + (ArcSpeed(th(i - 1)) + 4 * ArcSpeed(th(i - 1) + h / 2) + ArcSpeed(th(i))) * h / 6
        Next
        Dim L As Double = s(nTable)
        Dim z As Integer = intNumberOfTeeth
        ' The pitch, module and tooth heights come from the tabled length L, not from
        ' dblPitchLength, so the outline matches its own table.
        Dim p As Double = L / z
        Dim m As Double = p / PI
        Dim ha As Double = m_dblAddendumCoef * m
        Dim hf As Double = (m_dblAddendumCoef + m_dblClearanceCoef) * m
        ' Taking half the backlash off each tooth widens each space by the same amount. Two equal
        ' gears therefore leave the full backlash between them.
        Dim dblS As Double = p / 2 - m_dblBacklash / 2
        Dim alpha As Double = m_dblPressureAngle * PI / 180
        Dim lst As New List(Of Double)
        ' Each k places a tooth centred at arc length k·p and one root point half a pitch further
        ' on. The outline alternates tooth, root, tooth, and so on counter-clockwise.
        For k As Integer = 0 To z - 1
            Dim tk As Double = ThetaAt(k * p, th, s)
            ' The 1e-9 margin keeps a tooth lying exactly on θ1 or θ2 from being lost to
            ' interpolation rounding, for example the tooth at θ = 0.
            If tk >= dblTheta1 - 0.000000001 And tk <= dblTheta2 + 0.000000001 Then
                AddTooth(lst, tk, dblS, ha, hf, alpha, m)
            End If
            Dim tr As Double = ThetaAt((k + 0.5) * p, th, s)
            If tr >= dblTheta1 And tr <= dblTheta2 Then
                Dim P0 As PointD = CurvePoint(tr, 0)
                Dim nr As PointD = Normal(tr)
                ' The root point sits hf inward along the normal, midway between two teeth.
                lst.Add(P0.X - hf * nr.X) : lst.Add(P0.Y - hf * nr.Y)
            End If
        Next
        Return lst.ToArray
    End Function

    Private Structure PointD
        Public X As Double
        Public Y As Double
    End Structure

    ''' <summary>
    ''' A binary search finds the table interval holding the arc length; s must rise with the index
    ''' for this to work.
    ''' </summary>
    Private Function ThetaAt(ByVal dblArc As Double, ByVal th() As Double, ByVal s() As Double) As Double
        Dim n As Integer = s.Length - 1
        Dim lo As Integer = 0, hi As Integer = n
        While hi - lo > 1
            Dim mid As Integer = (lo + hi) \ 2
            If s(mid) <= dblArc Then lo = mid Else hi = mid
        End While
        ' Equal neighbouring entries would divide by zero, so the lower angle is returned instead.
        If s(hi) = s(lo) Then Return th(lo)
        ' Linear interpolation inside the interval, e.g. half way between s(lo) and s(hi) returns
        ' the mid angle.
        Return th(lo) + (th(hi) - th(lo)) * (dblArc - s(lo)) / (s(hi) - s(lo))
    End Function

    Private Function CurvePoint(ByVal t As Double, ByVal dblDummy As Double) As PointD
        Dim r As Double = dblRadius(t)
        Dim P As PointD
        P.X = r * Cos(t) : P.Y = r * Sin(t)
        Return P
    End Function

    Private Function Tangent(ByVal t As Double) As PointD
        ' The tangent is the chord between points 1e-6 rad either side, scaled to unit length.
        Dim P1 As PointD = CurvePoint(t - 0.000001, 0), P2 As PointD = CurvePoint(t + 0.000001, 0)
        Dim dx As Double = P2.X - P1.X, dy As Double = P2.Y - P1.Y
        Dim l As Double = Sqrt(dx * dx + dy * dy)
        Dim U As PointD
        U.X = dx / l : U.Y = dy / l
        Return U
    End Function

    ''' <summary>Outward unit normal (the tangent turned −90°; the curve runs counter-clockwise).</summary>
    Private Function Normal(ByVal t As Double) As PointD
        Dim T1 As PointD = Tangent(t)
        Dim N As PointD
        ' (x, y) → (y, −x) turns the tangent by −90°. On a circle at θ = 0 the tangent (0, 1)
        ' becomes the outward normal (1, 0).
        N.X = T1.Y : N.Y = -T1.X
        Return N
    End Function

    ''' <summary>Signed radius of curvature of the pitch curve (positive where convex).</summary>
    Private Function Curvature(ByVal t As Double) As Double
        ' The step is larger here than in ArcSpeed because the second difference divides by e²,
        ' which would magnify rounding with a tiny step.
        Dim e As Double = 0.0001
        Dim r As Double = dblRadius(t)
        Dim r1 As Double = (dblRadius(t + e) - dblRadius(t - e)) / (2 * e)
        Dim r2 As Double = (dblRadius(t + e) - 2 * r + dblRadius(t - e)) / (e * e)
        ' ρ = (r² + r′²)^1.5 / (r² + 2r′² − r·r″). On a circle r′ = r″ = 0 and ρ = r.
        Dim dblDen As Double = r * r + 2 * r1 * r1 - r * r2
        ' A zero denominator marks a flat spot, and MaxValue sends AddTooth to the rack flanks.
        If dblDen = 0 Then Return Double.MaxValue
        Return (r * r + r1 * r1) ^ 1.5 / dblDen
    End Function

    ''' <summary>
    ''' Adds one tooth at pitch-curve angle t: flank on the trailing side from root to tip, then the
    ''' leading flank from tip to root. Flanks are involutes of the base circle ρ·cos α of the local
    ''' equivalent gear (radius of curvature ρ), or straight rack flanks.
    ''' </summary>
    Private Sub AddTooth(ByVal lst As List(Of Double), ByVal t As Double, ByVal s As Double, ByVal ha As Double, ByVal hf As Double,
                         ByVal alpha As Double, ByVal m As Double)
        Dim P As PointD = CurvePoint(t, 0)
        Dim Tt As PointD = Tangent(t)
        Dim Nn As PointD = Normal(t)
        Dim rho As Double = Curvature(t)
        Dim nPts As Integer = 8
        Dim side(nPts) As Double, up(nPts) As Double
        ' The involute is used only where the curve is convex with ρ above three tooth depths and
        ' below 1000 modules. With m = 0.0667, ha + hf = 0.15, so ρ must exceed 0.45. Concave,
        ' flat or very sharp parts get rack teeth.
        If rho > 3 * (ha + hf) AndAlso rho < 1000 * m Then
            ' involute of the equivalent gear centred at P − ρ·n
            Dim rb As Double = rho * Cos(alpha)
            Dim invA As Double = Tan(alpha) - alpha
            Dim rRoot As Double = rho - hf
            For i As Integer = 0 To nPts
                ' Nine radii evenly from the root circle ρ − hf to the tip circle ρ + ha.
                Dim r As Double = rRoot + (ha + hf) * i / nPts
                Dim psi As Double
                If r <= rb Then
                    ' Below the base circle there is no involute, so the half-angle stays at its
                    ' base value and the flank runs radially.
                    psi = s / (2 * rho) + invA
                Else
                    Dim ar As Double = Acos(rb / r)
                    ' psi is the half tooth angle at radius r: s/(2ρ) + inv α at the pitch circle,
                    ' minus inv of the local pressure angle. The tooth therefore narrows toward
                    ' the tip.
                    psi = s / (2 * rho) + invA - (Tan(ar) - ar)
                End If
                side(i) = r * Sin(psi)
                ' side and up are taken in the frame at P, with up measured from the pitch curve
                ' along the normal. At r = ρ, up is nearly 0.
                up(i) = r * Cos(psi) - rho
            Next
        Else
            For i As Integer = 0 To nPts
                ' Rack flank: hh runs from −hf at the root to ha at the tip. The half thickness is
                ' s/2 on the pitch line and shrinks by tan α per unit of height.
                Dim hh As Double = -hf + (ha + hf) * i / nPts
                side(i) = s / 2 - hh * Tan(alpha)
                up(i) = hh
            Next
        End If
        For i As Integer = 0 To nPts
            ' The first flank lies behind P along the tangent and runs root to tip. The second
            ' flank is mirrored ahead of P and runs tip to root, so the points keep going
            ' counter-clockwise.
            lst.Add(P.X - side(i) * Tt.X + up(i) * Nn.X) : lst.Add(P.Y - side(i) * Tt.Y + up(i) * Nn.Y)
        Next
        For i As Integer = nPts To 0 Step -1
            lst.Add(P.X + side(i) * Tt.X + up(i) * Nn.X) : lst.Add(P.Y + side(i) * Tt.Y + up(i) * Nn.Y)
        Next
    End Sub

#End Region

#Region "CAD and drawing"

    ''' <summary>
    ''' Gear body: the outline with the bore, extruded over the thickness about the mid plane. For DXF
    ''' the tooth sketch holds the part of the outline that mirroring completes (half for one lobe,
    ''' a quarter otherwise).
    ''' </summary>
    Public ReadOnly Property PartCAD(Optional ByVal myAP As AssyPosition = Nothing, Optional ByVal blnForDXF As Boolean = False) As PartFeaturesALL
        Get
            Dim P As New PartFeaturesALL
            P.Units = Inch
            P.PartName = strName
            If blnForDXF Then
                Dim dblEnd As Double
                If intLobes = 1 Then dblEnd = PI Else dblEnd = PI / 2
                Dim F As New Collection
                Dim sp As New SplineCI
                sp.DB = Outline(0, dblEnd)
                sp.Is2d = True
                F.Add(sp)
                P.SketchExtrudeTooth.SketchCI.Entities = F
                P.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                P.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & strName
                Return P
            End If
            ' The spline is closed by repeating the first x, y pair at the end, which makes the
            ' array two entries longer than the outline.
            Dim db() As Double = myDB
            Dim n As Integer = db.Length
            Dim pts(n + 1) As Double
            Array.Copy(db, pts, n)
            pts(n) = db(0) : pts(n + 1) = db(1)
            Dim G As New Collection
            Dim sp2 As New SplineCI
            sp2.DB = pts
            sp2.Is2d = True
            G.Add(sp2)
            ' The bore circle is added only when a bore is set, and its diameter dimension is
            ' placed at (bore, bore/2).
            If dblBore(Me) > 0 Then
                Dim C1 As New CircleCI
                C1.Diameter = dblBore(Me)
                C1.DimOrient(0) = EntitiesCI.DimensionOrient.Diameter
                C1.DimensionName(0) = "Bore"
                C1.DimX(0) = dblBore(Me)
                C1.DimY(0) = dblBore(Me) / 2
                G.Add(C1)
            End If
            P.SketchExtrudeBase.SketchCI.Entities = G
            P.SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            P.SketchExtrudeBase.SketchCI.SketchName = "SketchGear" & strName
            P.SketchExtrudeBase.Name = "GearExtrude" & strName
            ' Equal depths on both sides extrude the body symmetrically about the sketch plane,
            ' matching dblMidPlane.
            P.SketchExtrudeBase.Depth1 = m_dblThickness / 2
            P.SketchExtrudeBase.Depth2 = m_dblThickness / 2
            P.SketchExtrudeBase.IsCut = False
            P.Keyway.SketchCI.Entities = colKeyway(Me, 0)
            P.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            P.Keyway.SketchCI.SketchName = "KeywaySketch"
            P.Keyway.Name = "Keyway"
            P.Keyway.IsCut = True
            Return P
        End Get
    End Property

    ''' <summary>Both faces of the gear outline and the bore, turned by the position's mate angle.</summary>
    Public Sub DrawEllipticalSet(ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
        Dim sngScale As Single = CSng(Scale / Inch)
        Dim db() As Double = myDB
        ' The outline holds x, y pairs, so the point count is half the array length.
        Dim n As Integer = db.Length \ 2
        Dim sngRot As Single = myAP.sngMateCompensateAngle
        ' The position's Y is negated before drawing.
        Dim X As Double = myAP.dblX, Y As Double = -myAP.dblY, Z As Double = myAP.dblZ
        Dim h As Double = m_dblThickness / 2
        ' The bore pen is a lighter (alpha 120) copy of myPen, one pixel wide at the device
        ' resolution. Using disposes it after both faces are drawn.
        Using penC As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)
            For Each zf As Double In New Double() {-h, h}
                For i As Integer = 0 To n - 1
                    ' j wraps to 0 on the last point, so the drawn outline closes on itself.
                    Dim j As Integer = (i + 1) Mod n
                    DrawRoutines.DrawLine3dRev1(G, myPen, db(2 * i), db(2 * i + 1), zf, db(2 * j), db(2 * j + 1), zf, X, Y, Z, sngEW, sngNS, sngRot, sngScale, 1)
                Next
                ' The bore is drawn on each face at Z + zf with 48 segments, turned by the same
                ' mate angle as the outline.
                If dblBore(Me) > 0 Then DrawRoutines.DrawCircle3d(G, penC, dblBore(Me), X, Y, Z + zf, sngRot, sngEW, sngNS, 48, sngScale, 0.25, False, 0)
            Next
        End Using
    End Sub

#End Region

End Class
