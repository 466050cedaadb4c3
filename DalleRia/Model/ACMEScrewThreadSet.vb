Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' ACME screw and nut (29° thread). Major diameter, pitch and lengths are kept in part units
''' (Inch = 1 or 25.4 per inch); the allowances and tolerances follow the inch formulas of the
''' general-purpose classes 2G, 3G and 4G and are converted to part units.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Partial Public Class ACMEScrewThreadSet
    Inherits ComponentBase

    ''' <summary>
    ''' Stub selects the 0.3 p height in dblThreadHeight. Any other value gives 0.5 p.
    ''' </summary>
    Public Enum ACMEStandard
        General_Purpose
        Stub
    End Enum

    ''' <summary>
    ''' Class_2G and Class_3G select their own factors. Every other value falls to the 4G factors in
    ''' the Select Case blocks.
    ''' </summary>
    Public Enum ACMEClass
        Class_2G
        Class_3G
        Class_4G
    End Enum

    Public Enum HandDirection
        Right_Hand
        Left_Hand
    End Enum

    ''' <summary>
    ''' Degrees to radians, π/180.
    ''' </summary>
    Private Const Rad As Double = 0.017453292519943295
    ''' <summary>
    ''' Half of the 29° included angle. It sets the flank slope in the CAD sketches.
    ''' </summary>
    Private Const dblHalfAngle As Double = 14.5

    Private m_blnRecalculate As Boolean = True
    Private m_intStandard As ACMEStandard = ACMEStandard.General_Purpose
    Private m_intClass As ACMEClass = ACMEClass.Class_2G
    Private m_intHand As HandDirection = HandDirection.Right_Hand
    ''' <summary>
    ''' The lengths are stored in part units and rescaled when the units change. With the defaults
    ''' read as inches, this is a 1 in screw of 0.2 pitch, 6 long, with a 1.5 long nut.
    ''' </summary>
    Private m_dblMajorDiameter As Double = 1
    Private m_dblPitch As Double = 0.2
    Private m_intStarts As Integer = 1
    Private m_dblScrewLength As Double = 6
    Private m_dblNutLength As Double = 1.5
    ''' <summary>
    ''' A stored 0 means the blank follows 1.6 × the major diameter. See dblNutBlank.
    ''' </summary>
    Private m_dblNutBlankDiameter As Double = 0
    Private m_Annotation As AnnotationACME

    Public Sub New(ByVal Name As String)
        ' The base receives DarkGreen as the part colour.
        MyBase.New(Color.DarkGreen)
        m_strName = Name
        m_Annotation = New AnnotationACME
    End Sub

#Region "Common component members"

    <Browsable(False)>
    Public Property Recalculate() As Boolean
        Get
            Return m_blnRecalculate
        End Get
        Set(ByVal value As Boolean)
            m_blnRecalculate = value
        End Set
    End Property

    <Browsable(False)>
    Public Property Annotation() As AnnotationACME
        Get
            ' The annotation is created on first read if it is still Nothing, so callers never get
            ' Nothing back.
            If m_Annotation Is Nothing Then m_Annotation = New AnnotationACME
            Return m_Annotation
        End Get
        Set(ByVal value As AnnotationACME)
            m_Annotation = value
        End Set
    End Property

    ''' <summary>Switching units rescales every stored length.</summary>
    <Category("b Part Modeling"), PropertyOrder(319)>
    <Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            ' The body runs only on a real change. By the time Inch is read, m_intUnits already
            ' holds the new unit, so a switch to inches divides by 25.4 and a switch to mm
            ' multiplies: a 1 in major becomes 25.4 mm. Only the five stored lengths are scaled,
            ' and every derived size follows from them.
            If value <> m_intUnits Then
                m_intUnits = value
                Dim f As Double
                If Inch = 1 Then f = 1 / 25.4 Else f = 25.4
                m_dblMajorDiameter *= f
                m_dblPitch *= f
                m_dblScrewLength *= f
                m_dblNutLength *= f
                m_dblNutBlankDiameter *= f
                m_blnIsDirty = True
            End If
        End Set
    End Property

    Private Sub SetAlert(ByVal i As Short, ByVal strText As String)
        ' The alert array is created on first use with 110 slots (0–109). This class writes slots
        ' 80–82.
        If m_strAlert Is Nothing Then ReDim m_strAlert(109)
        m_strAlert(i) = strText
    End Sub

#End Region

#Region "Geometry"

    ''' <summary>Number of starts (the tooth count used for ratios).</summary>
    <Browsable(False)>
    Public Property intNumberOfTeeth() As Integer
        Get
            Return m_intStarts
        End Get
        Set(ByVal value As Integer)
            ' A value of zero or less, or any value while locked, is ignored. This setter does not
            ' set m_blnIsDirty.
            If Not m_blnLocked AndAlso value > 0 Then m_intStarts = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPitch() As Double
        Get
            Return m_dblPitch
        End Get
    End Property

    Private ReadOnly Property dblLead() As Double
        Get
            ' The lead is starts × pitch: 2 starts at 0.2 give 0.4. The CAD sweep, the pattern and
            ' the helix angle all use it.
            Return m_intStarts * m_dblPitch
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblScrewLength() As Double
        Get
            Return m_dblScrewLength
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblFaceWidth() As Double
        Get
            Return m_dblNutLength
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMidPlane() As Double
        Get
            Return m_dblScrewLength / 2
        End Get
    End Property

    ''' <summary>Basic thread height: 0.5 p (general purpose), 0.3 p (stub).</summary>
    Private ReadOnly Property dblThreadHeight() As Double
        Get
            If m_intStandard = ACMEStandard.Stub Then Return 0.3 * m_dblPitch
            Return 0.5 * m_dblPitch
        End Get
    End Property

    ''' <summary>Radial clearance at the minor and major diameters: 0.010 in for 10 threads per inch and coarser, 0.005 in finer.</summary>
    Private ReadOnly Property dblClearance() As Double
        Get
            ' The pitch is compared in inches. The 1e-7 margin makes a 2.54 mm pitch, which is 0.1
            ' in with rounding error, count as coarse.
            If m_dblPitch / Inch >= 0.1 - 0.0000001 Then Return 0.01 * Inch
            Return 0.005 * Inch
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter() As Double
        Get
            Return m_dblMajorDiameter - dblThreadHeight
        End Get
    End Property

    ''' <summary>Allowance on the pitch diameter of the screw: 0.008, 0.006, 0.004 √D (in) for 2G, 3G, 4G.</summary>
    Private ReadOnly Property dblAllowancePD() As Double
        Get
            Dim k As Double
            Select Case m_intClass
                Case ACMEClass.Class_2G : k = 0.008
                Case ACMEClass.Class_3G : k = 0.006
                Case Else : k = 0.004
            End Select
            ' The square root is taken of the diameter in inches, then the result goes back to
            ' part units. For a 25.4 mm major in 2G, this gives 0.008 × 1 × 25.4 = 0.2032 mm.
            Return k * Sqrt(m_dblMajorDiameter / Inch) * Inch
        End Get
    End Property

    ''' <summary>Pitch diameter tolerance: 0.030 √p + 0.006 √D (2G), 0.014 √p + 0.0028 √D (3G), 0.010 √p + 0.002 √D (4G), inches.</summary>
    Private ReadOnly Property dblTolerancePD() As Double
        Get
            ' Both roots use inch values. With the defaults in 2G, sp ≈ 0.4472 and sd = 1, giving
            ' 0.0134 + 0.006 ≈ 0.0194 in.
            Dim sp As Double = Sqrt(m_dblPitch / Inch), sd As Double = Sqrt(m_dblMajorDiameter / Inch)
            Select Case m_intClass
                Case ACMEClass.Class_2G : Return (0.03 * sp + 0.006 * sd) * Inch
                Case ACMEClass.Class_3G : Return (0.014 * sp + 0.0028 * sd) * Inch
                Case Else : Return (0.01 * sp + 0.002 * sd) * Inch
            End Select
        End Get
    End Property

    Private ReadOnly Property dblMajorMaxExt() As Double
        Get
            Return m_dblMajorDiameter
        End Get
    End Property

    Private ReadOnly Property dblMajorMinExt() As Double
        Get
            ' The screw crest band is 0.05 p wide: 0.01 with the defaults.
            Return m_dblMajorDiameter - 0.05 * m_dblPitch
        End Get
    End Property

    Private ReadOnly Property dblPDMaxExt() As Double
        Get
            Return dblPitchDiameter - dblAllowancePD
        End Get
    End Property

    Private ReadOnly Property dblPDMinExt() As Double
        Get
            Return dblPDMaxExt - dblTolerancePD
        End Get
    End Property

    Private ReadOnly Property dblMinorMaxExt() As Double
        Get
            Return m_dblMajorDiameter - 2 * dblThreadHeight - 2 * dblClearance
        End Get
    End Property

    Private ReadOnly Property dblMinorMinExt() As Double
        Get
            ' The screw minor tolerance is 1.5 × the pitch diameter tolerance.
            Return dblMinorMaxExt - 1.5 * dblTolerancePD
        End Get
    End Property

    Private ReadOnly Property dblMajorMinInt() As Double
        Get
            Return m_dblMajorDiameter + 2 * dblClearance
        End Get
    End Property

    Private ReadOnly Property dblMajorMaxInt() As Double
        Get
            ' The nut major band adds another two clearances above its minimum.
            Return dblMajorMinInt + 2 * dblClearance
        End Get
    End Property

    Private ReadOnly Property dblPDMinInt() As Double
        Get
            Return dblPitchDiameter
        End Get
    End Property

    Private ReadOnly Property dblPDMaxInt() As Double
        Get
            Return dblPDMinInt + dblTolerancePD
        End Get
    End Property

    Private ReadOnly Property dblMinorMinInt() As Double
        Get
            ' The nut minor is the basic minor diameter: 1 - 0.2 = 0.8 with the defaults.
            Return m_dblMajorDiameter - 2 * dblThreadHeight
        End Get
    End Property

    Private ReadOnly Property dblMinorMaxInt() As Double
        Get
            Return dblMinorMinInt + 0.05 * m_dblPitch
        End Get
    End Property

    ''' <summary>Nut blank diameter; stored 0 means 1.6 × the major diameter.</summary>
    Private ReadOnly Property dblNutBlank() As Double
        Get
            If m_dblNutBlankDiameter > 0 Then Return m_dblNutBlankDiameter
            Return 1.6 * m_dblMajorDiameter
        End Get
    End Property

    ''' <summary>Helix (lead) angle at the pitch diameter, degrees.</summary>
    Private ReadOnly Property dblHelixAngle() As Double
        Get
            ' With the defaults, this is atan(0.2 / (π × 0.9)) = atan(0.0707) ≈ 4.05°.
            Return Atan(dblLead / (PI * dblPitchDiameter)) / Rad
        End Get
    End Property

    Private Sub UpdateAlerts()
        ' Alert 80 is raised when the smallest screw minor diameter reaches zero or below, for
        ' example with a large pitch on a small major diameter.
        If dblMinorMinExt <= 0 Then
            SetAlert(80, "The pitch is too coarse for the major diameter: the screw minor diameter is not positive.")
        Else
            SetAlert(80, "")
        End If
        ' Alert 81 compares the effective blank, including the automatic 1.6 × D, with the largest
        ' nut major diameter.
        If dblNutBlank <= dblMajorMaxInt Then
            SetAlert(81, "The nut blank diameter is not larger than the nut major diameter.")
        Else
            SetAlert(81, "")
        End If
        ' A single-start ACME screw is self-locking with steel on bronze (μ ≈ 0.1) while tan λ < μ.
        If Tan(dblHelixAngle * Rad) >= 0.1 Then
            SetAlert(82, "The lead angle is large enough that the screw can back-drive.")
        Else
            SetAlert(82, "")
        End If
    End Sub

#End Region

End Class
