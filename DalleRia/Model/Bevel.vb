Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' Straight or spiral bevel gear. Lengths are kept in part units (Inch = 1 or 25.4 per inch), the
''' diametral pitch in 1/in and angles in degrees. The pair values (pitch angle, face angle,
''' addendum, tooth thickness) are set by AssyPosition.SetBevelPairProperties; a gear without a
''' mate keeps its own.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Partial Public Class Bevel
    Inherits HubBore

    Public Enum BevelType
        Straight
        Spiral
    End Enum

    Public Enum ManuFacturingMethod
        Gleason
        DIN_3971
        Non_standard
        Free_Form
    End Enum

    Public Enum SpiralDirection
        Right_Hand
        Left_hand
    End Enum

    Public Enum AGMA
        Q3 = 3
        Q4
        Q5
        Q6
        Q7
        Q8
        Q9
        Q10
        Q11
        Q12
        Q13
        Q14
        Q15
    End Enum

    Public Enum LeadCrowning
        None
        Circular
    End Enum

    Private Const Rad As Double = 0.017453292519943295

    Private m_intNumberOfTeeth As Integer = 20
    Private m_dblDiametralPitch As Double = 10
    Private m_dblPressureAngle As Double = 20
    Private m_dblSpiralAngle As Double = 0
    Private m_intBevelType As BevelType = BevelType.Straight
    Private m_intManufacturingMethod As ManuFacturingMethod = ManuFacturingMethod.Gleason
    Private m_intSpiralDirection As SpiralDirection = SpiralDirection.Right_Hand
    Private m_intAGMA As AGMA = AGMA.Q8
    Private m_dblPitchAngle As Double = 45
    Private m_dblFaceAngle As Double = 0
    Private m_dblSumofPitchAngles As Double = 90
    Private m_dblAddendum As Double = 0.1
    Private m_dblAddendumCoef As Double = 1
    Private m_dblAddModCoef As Double = 0
    Private m_dblKFactor As Double = 0
    Private m_dblBacklash As Double = 0
    Private m_dblToothThickness As Double = PI / 20
    Private m_dblFaceWidth As Double = 0
    Private m_dblWeb As Double = 0
    Private m_dblCrownToBack As Double = 0
    Private m_dblFilletCoef As Double = 0.3
    Private m_dblDedendumFree As Double = 0
    Private m_intLeadCrowning As LeadCrowning = LeadCrowning.None
    Private m_dblLeadCrowningDrop As Double = 0
    Private m_strMaterial As String = "Steel"
    Private m_dblCompressiveYieldPSI As Double = 60000
    Private m_dblModulusKSI As Double = 30000
    Private m_dblPoissonsRatio As Double = 0.3
    Private m_dblSafeBendingPSI As Double = 20000
    Private m_dblShrinkageRate As Double = 0
    Private m_dblTensileUltimatePSI As Double = 85000
    Private m_blnVisible As Boolean = True
    Private m_blnBevelRecalculate As Boolean = True
    Private m_Annotation As AnnotationBevel

    Public Sub New(ByVal Name As String)
        m_strName = Name
        m_dblAddendum = m_dblAddendumCoef / m_dblDiametralPitch * Inch
        m_dblToothThickness = dblCirclePitch / 2
        m_Annotation = New AnnotationBevel
    End Sub

#Region "Common component members"

    <Browsable(False)>
    Public Property Annotation() As AnnotationBevel
        Get
            If m_Annotation Is Nothing Then m_Annotation = New AnnotationBevel
            Return m_Annotation
        End Get
        Set(ByVal value As AnnotationBevel)
            m_Annotation = value
        End Set
    End Property

    <Browsable(False)>
    Public Property blnBevelRecalculate() As Boolean
        Get
            Return m_blnBevelRecalculate
        End Get
        Set(ByVal value As Boolean)
            m_blnBevelRecalculate = value
        End Set
    End Property

    <Browsable(False)>
    Public Property blnVisible() As Boolean
        Get
            Return m_blnVisible
        End Get
        Set(ByVal value As Boolean)
            m_blnVisible = value
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(319)>
    <Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal Value As ciUnits)
            If Value <> m_intUnits Then
                m_intUnits = Value
                SwitchUnits(m_intUnits)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rescales every stored length after Units has changed (Inch already has the new value).
    ''' </summary>
    Private Sub SwitchUnits(ByVal Value As ciUnits)
        Dim f As Double
        If Inch = 1 Then f = 1 / 25.4 Else f = 25.4
        m_dblAddendum *= f
        m_dblBacklash *= f
        m_dblToothThickness *= f
        m_dblFaceWidth *= f
        m_dblWeb *= f
        m_dblCrownToBack *= f
        m_dblLeadCrowningDrop *= f
        dblBore(Me) = dblBore(Me) * f
        dblBoreChamfer = dblBoreChamfer * f
        dblHubDiameterSide(1) = dblHubDiameterSide(1) * f
        dblHubFilletSide(1) = dblHubFilletSide(1) * f
        dblHubDiameterSide(2) = dblHubDiameterSide(2) * f
        dblHubFilletSide(2) = dblHubFilletSide(2) * f
        IsDirty = True
    End Sub

#End Region

#Region "Numeric geometry"

    <Browsable(False)>
    Public Property intNumberOfTeeth() As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            If Not blnLocked AndAlso value > 0 Then
                If value <> m_intNumberOfTeeth Then IsDirty = True
                m_intNumberOfTeeth = value
                m_blnBevelRecalculate = True
            End If
        End Set
    End Property

    ''' <summary>Diametral pitch P in teeth per inch of pitch diameter (at the outer cone).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblDiametralPitch() As Double
        Get
            Return m_dblDiametralPitch
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblModule() As Double
        Get
            Return 25.4 / m_dblDiametralPitch
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPressureAngle() As Double
        Get
            Return m_dblPressureAngle
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblSpiralAngle() As Double
        Get
            If m_intBevelType = BevelType.Straight Then Return 0
            Return m_dblSpiralAngle
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter() As Double
        Get
            Return m_intNumberOfTeeth / m_dblDiametralPitch * Inch
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblCirclePitch() As Double
        Get
            Return PI / m_dblDiametralPitch * Inch
        End Get
    End Property

    <Browsable(False)>
    Public Property dblPitchAngle() As Double
        Get
            Return m_dblPitchAngle
        End Get
        Set(ByVal value As Double)
            m_dblPitchAngle = value
        End Set
    End Property

    <Browsable(False)>
    Public WriteOnly Property dblSumofPitchAngleComponent() As Double
        Set(ByVal value As Double)
            m_dblSumofPitchAngles = value
        End Set
    End Property

    ''' <summary>Outer cone distance A0 = d / (2 sin γ).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblConeDistance() As Double
        Get
            Dim s As Double = Sin(m_dblPitchAngle * Rad)
            If s <= 0 Then Return 0
            Return dblPitchDiameter / 2 / s
        End Get
    End Property

    ''' <summary>
    ''' Face width; 0 stored means the usual limit: the smaller of a third of the cone distance and
    ''' 10 / P.
    ''' </summary>
    <Browsable(False)>
    Public Property dblFaceWidth() As Double
        Get
            If m_dblFaceWidth > 0 Then Return m_dblFaceWidth
            Return Min(dblConeDistance / 3, 10 / m_dblDiametralPitch * Inch)
        End Get
        Set(ByVal value As Double)
            If Not blnLocked AndAlso value >= 0 Then m_dblFaceWidth = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblAddendum() As Double
        Get
            Return m_dblAddendum
        End Get
        Set(ByVal value As Double)
            m_dblAddendum = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblAddendumCoef() As Double
        Get
            Return m_dblAddendumCoef
        End Get
    End Property

    <Browsable(False)>
    Public Property dblAddModCoef() As Double
        Get
            Return m_dblAddModCoef
        End Get
        Set(ByVal value As Double)
            m_dblAddModCoef = value
        End Set
    End Property

    ''' <summary>Addendum modification x · ha* / P in part units.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblAddendumModification() As Double
        Get
            Return m_dblAddModCoef * m_dblAddendumCoef / m_dblDiametralPitch * Inch
        End Get
    End Property

    ''' <summary>Working depth: 2.000 / P for straight bevels, 1.700 / P for spiral bevels.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblWorkingDepth() As Double
        Get
            If m_intBevelType = BevelType.Straight Then
                Return 2 * m_dblAddendumCoef / m_dblDiametralPitch * Inch
            Else
                Return 1.7 * m_dblAddendumCoef / m_dblDiametralPitch * Inch
            End If
        End Get
    End Property

    ''' <summary>Clearance: 0.188 / P + 0.002 in for straight bevels, 0.188 / P for spiral bevels.</summary>
    Private ReadOnly Property dblClearance() As Double
        Get
            If m_intBevelType = BevelType.Straight Then
                Return (0.188 / m_dblDiametralPitch + 0.002) * Inch
            Else
                Return 0.188 / m_dblDiametralPitch * Inch
            End If
        End Get
    End Property

    Private ReadOnly Property dblWholeDepth() As Double
        Get
            If m_intManufacturingMethod = ManuFacturingMethod.Free_Form AndAlso m_dblDedendumFree > 0 Then Return m_dblAddendum + m_dblDedendumFree
            Return dblWorkingDepth + dblClearance
        End Get
    End Property

    Private ReadOnly Property dblDedendum() As Double
        Get
            Return dblWholeDepth - m_dblAddendum
        End Get
    End Property

    Private ReadOnly Property dblAddendumAngle() As Double
        Get
            If dblConeDistance <= 0 Then Return 0
            Return Atan(m_dblAddendum / dblConeDistance) / Rad
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDedendumAngle() As Double
        Get
            If dblConeDistance <= 0 Then Return 0
            Return Atan(dblDedendum / dblConeDistance) / Rad
        End Get
    End Property

    ''' <summary>
    ''' Face (tip) cone angle; until the pair sets it, the pitch angle plus the own addendum angle.
    ''' </summary>
    <Browsable(False)>
    Public Property dblFaceAngle() As Double
        Get
            If m_dblFaceAngle <= 0 Then Return m_dblPitchAngle + dblAddendumAngle
            Return m_dblFaceAngle
        End Get
        Set(ByVal value As Double)
            m_dblFaceAngle = value
        End Set
    End Property

    Private ReadOnly Property dblRootAngle() As Double
        Get
            Return m_dblPitchAngle - dblDedendumAngle
        End Get
    End Property

    ''' <summary>Outside diameter at the crown: d + 2 a cos γ.</summary>
    Private ReadOnly Property dblOutsideDiameter() As Double
        Get
            Return dblPitchDiameter + 2 * m_dblAddendum * Cos(m_dblPitchAngle * Rad)
        End Get
    End Property

    ''' <summary>Axial distance from the pitch apex to the crown: A0 cos γ − a sin γ.</summary>
    Private ReadOnly Property dblCrownToApex() As Double
        Get
            Return dblConeDistance * Cos(m_dblPitchAngle * Rad) - m_dblAddendum * Sin(m_dblPitchAngle * Rad)
        End Get
    End Property

    ''' <summary>
    ''' Axial distance from the crown to the back (locating) face. Stored 0 means 1.5 whole depths,
    ''' shortened so that the back cone, which is normal to the pitch cone, ends above the bore.
    ''' </summary>
    Private ReadOnly Property dblCrownToBack() As Double
        Get
            Dim dblCtB As Double = m_dblCrownToBack
            If dblCtB <= 0 Then dblCtB = 1.5 * dblWholeDepth
            Dim dblTan As Double = Tan(m_dblPitchAngle * Rad)
            If dblTan > 0 Then
                Dim dblLowest As Double = dblBore(Me) / 2 + dblWholeDepth
                Dim dblMax As Double = (dblOutsideDiameter / 2 - dblLowest) * dblTan
                If dblMax > 0 AndAlso dblCtB > dblMax Then dblCtB = dblMax
            End If
            Return dblCtB
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMountingDistance() As Double
        Get
            Return dblCrownToApex + dblCrownToBack
        End Get
    End Property

    ''' <summary>Slant length of the face along the face cone.</summary>
    Private ReadOnly Property dblFaceSlant() As Double
        Get
            Return dblFaceWidth / Cos((dblFaceAngle - m_dblPitchAngle) * Rad)
        End Get
    End Property

    ''' <summary>Radius of the tip at the inner (toe) end of the face.</summary>
    Private ReadOnly Property dblInnerTipRadius() As Double
        Get
            Return dblOutsideDiameter / 2 - dblFaceSlant * Sin(dblFaceAngle * Rad)
        End Get
    End Property

    ''' <summary>Axial distance from the pitch apex to the front (toe) face.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblApexToFace() As Double
        Get
            Return dblCrownToApex - dblFaceSlant * Cos(dblFaceAngle * Rad)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMidPlane() As Double
        Get
            Return (dblMountingDistance - dblApexToFace) / 2
        End Get
    End Property

    ''' <summary>Back cone angle: the back cone is normal to the pitch cone.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblBackAngle() As Double
        Get
            Return m_dblPitchAngle
        End Get
    End Property

    ''' <summary>Virtual (back-cone) number of teeth z / cos γ (Tredgold).</summary>
    Private ReadOnly Property dblVirtualTeeth() As Double
        Get
            Dim c As Double = Cos(m_dblPitchAngle * Rad)
            If c <= 0.0001 Then Return m_intNumberOfTeeth * 10000
            Return m_intNumberOfTeeth / c
        End Get
    End Property

    <Browsable(False)>
    Public Property dblToothThickness() As Double
        Get
            Return m_dblToothThickness
        End Get
        Set(ByVal value As Double)
            m_dblToothThickness = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblKFactor() As Double
        Get
            Return m_dblKFactor
        End Get
        Set(ByVal value As Double)
            m_dblKFactor = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblBacklash() As Double
        Get
            Return m_dblBacklash
        End Get
    End Property

    <Browsable(False)>
    Public Property dblWeb() As Double
        Get
            Return m_dblWeb
        End Get
        Set(ByVal value As Double)
            If value >= 0 Then m_dblWeb = value
        End Set
    End Property

    Private ReadOnly Property dblFilletRadius() As Double
        Get
            Return m_dblFilletCoef / m_dblDiametralPitch * Inch
        End Get
    End Property

    ''' <summary>
    ''' Circular tooth thickness of a straight Gleason pair at the outer pitch circle:
    ''' gear t2 = p/2 − (a1 − a2) tan φ, pinion t1 = p − t2, each less its own backlash.
    ''' </summary>
    Public Sub SetToothThicknessStraightGleasonGTX(ByVal objPinion As Bevel, ByVal objGear As Bevel)
        Dim dblP As Double = objPinion.dblDiametralPitch
        Dim dblCircularPitch As Double = PI / dblP
        Dim dblT2 As Double = dblCircularPitch / 2 -
            (objPinion.dblAddendum / objPinion.Inch - objGear.dblAddendum / objGear.Inch) * Tan(objPinion.dblPressureAngle * Rad) -
            objGear.dblKFactor / dblP
        objGear.dblToothThickness = dblT2 * objGear.Inch - objGear.dblBacklash
        objPinion.dblToothThickness = (dblCircularPitch - dblT2) * objPinion.Inch - objPinion.dblBacklash
    End Sub

    ''' <summary>
    ''' View angle (deg, about the vertical) at which the pitch-cone element, the path of the
    ''' cutter, lies across the screen.
    ''' </summary>
    Public Function sngNormalToCutter(ByVal b As Bevel) As Single
        Return CSng(90 - b.dblPitchAngle)
    End Function

    Private Sub UpdateAlerts()
        If dblFaceWidth > dblConeDistance / 3 + 0.000001 Then
            Me.Item(60) = "The face width exceeds one third of the cone distance."
        Else
            Me.Item(60) = ""
        End If
        ' Undercut of the virtual spur gear on the back cone: zv < 2 ha* / sin²φ.
        Dim dblSin As Double = Sin(m_dblPressureAngle * Rad)
        Dim dblLimit As Double = 2 * m_dblAddendumCoef * (1 - m_dblAddModCoef) / (dblSin * dblSin)
        If dblVirtualTeeth < dblLimit Then
            Me.Item(61) = "The back-cone equivalent tooth count " & Format(dblVirtualTeeth, "0.0") & " is below the undercut limit " & Format(dblLimit, "0.0") & "."
        Else
            Me.Item(61) = ""
        End If
        If dblToothThickness <= 0 Then
            Me.Item(62) = "The tooth thickness is not positive."
        Else
            Me.Item(62) = ""
        End If
    End Sub

#End Region

End Class
