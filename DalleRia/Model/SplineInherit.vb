Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' Storage and rules shared by the internal and the external involute spline. Diametral pitch is
''' kept in 1/in for metric splines too (module = 25.4 / P); lengths are in part units (Inch).
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Public MustInherit Class SplineInherit
    Inherits ComponentBase

    ''' <summary>
    ''' The inch standard ANSI B92.1 is value 0 under every name the code uses for it, so that the
    ''' tolerance rules written against any of these names apply to it.
    ''' </summary>
    Public Enum InternationalStandard
        ANSI_Diametral_B92_1_1996 = 0
        ANSI_American = 0
        ANSI_B92_1_1996 = 0
        ANSI_B92_1M_R2014 = 0
        ANSI_Fine_Pitch_B92_1_1996 = 0
        ANSI_Module_B92_2M_1980_R1989 = 1
        DIN_5480 = 2
        DIN_5482 = 3
        JIS_B_1603 = 4
        SAE = 5
        X_None = 6
    End Enum

    ''' <summary>
    ''' Root form and fit. The first three equal the FitType values, the rows of the tables read by
    ''' number: 0 fillet root, 1 flat root side fit, 2 major-diameter fit.
    ''' </summary>
    Public Enum RootAndFit
        Flat_Root_Side_Fit = 1
        Flat_Root_Major_Diameter_Fit = 2
        Fillet_Root_Side_Fit = 0
        SAE_To_Slide_No_Load = 3
        SAE_To_Slide_With_Load = 4
        SAE_To_Slide_Under_Load = 5
        SAE_To_Drive_To_Slide = 6
        SAE_Permanent = 7
    End Enum

    ''' <summary>The rows as the internal spline's tables name them: Flat_Root_Side_Fit is row 0, the
    ''' fillet root (0.9, N + 1.8), Standard_Root_Side_Fit row 1, the flat root side fit (0.675, N + 1.35).</summary>
    Public Enum FitType
        Flat_Root_Side_Fit = 0
        Major_Diameter_Fit = 2
        Standard_Root_Side_Fit = 1
    End Enum

    Public Enum TeethToPattern
        All = 0
        First_10 = 1
        None = 2
    End Enum

    ''' <summary>Which over/between pin value the user typed.</summary>
    Public Enum ChangeValue
        MinPin = 0
        MaxPin = 1
        EffMinPin = 2
    End Enum

    Protected m_intFit As Integer = RootAndFit.Flat_Root_Side_Fit
    Protected m_strFit As String = CStr(CInt(RootAndFit.Flat_Root_Side_Fit))
    Protected m_strStandard As InternationalStandard = InternationalStandard.ANSI_Diametral_B92_1_1996
    Protected m_dblDiametralPitch As Double = 16
    Protected m_dblStubPitch As Double = 32
    Protected m_dblAddendumCoef As Double = 0.5
    Protected m_dblAddModCoef As Double
    Protected m_dblFilletCoef As Double = 0.34
    Protected m_dblPressureAngle As Double = 30
    Protected m_dblPinDiameter As Double
    Protected m_intNumberOfTeeth As Integer = 20
    Protected m_dblDB As Double()
    <NonSerialized>
    Protected m_colAuxiliarySketch As Collection
    Protected m_shtClass As Short = 5
    Protected m_shtClassJIS As Short = 5
    Protected m_dblFaceWidth As Double = 1
    Private m_intTeethToPattern As TeethToPattern = TeethToPattern.All

    Protected Sub New()
        MyBase.New(Color.DarkGreen)
    End Sub

#Region "Common members"

    <Browsable(False)>
    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            m_intUnits = value
        End Set
    End Property

    ''' <summary>Writes message slot i; "" clears it.</summary>
    <Browsable(False)>
    Public Property Item(ByVal i As Short) As String
        Get
            Return strAlert(i)
        End Get
        Set(ByVal value As String)
            If m_strAlert Is Nothing Then ReDim m_strAlert(109)
            If i >= 0 And i <= m_strAlert.GetUpperBound(0) Then m_strAlert(i) = value
        End Set
    End Property

#End Region

#Region "Standard, fit and class"

    <Browsable(False)>
    Public Property Standard() As InternationalStandard
        Get
            Return m_strStandard
        End Get
        Set(ByVal value As InternationalStandard)
            If Not blnLocked Then m_strStandard = value
        End Set
    End Property

    ''' <summary>
    ''' DIN 5480 knows side fit and major diameter fit only, DIN 5482 side fit only; SAE splines take
    ''' SAE fits and the involute standards the fillet and flat root fits.
    ''' </summary>
    <Category("a Standard"), PropertyOrder(501), Description("Defines the root and fit for the component.")>
    Public Property Root_and_Fit() As RootAndFit
        Get
            Select Case m_strStandard
                Case InternationalStandard.DIN_5480
                    If m_intFit = RootAndFit.Flat_Root_Major_Diameter_Fit Then Return RootAndFit.Flat_Root_Major_Diameter_Fit
                    Return RootAndFit.Flat_Root_Side_Fit
                Case InternationalStandard.DIN_5482
                    Return RootAndFit.Flat_Root_Side_Fit
                Case InternationalStandard.SAE
                    If m_intFit <= RootAndFit.Flat_Root_Major_Diameter_Fit Then m_intFit = RootAndFit.SAE_To_Slide_No_Load
                Case Else
                    If m_intFit > RootAndFit.Flat_Root_Major_Diameter_Fit Then m_intFit = RootAndFit.Fillet_Root_Side_Fit
            End Select
            Return CType(m_intFit, RootAndFit)
        End Get
        Set(ByVal value As RootAndFit)
            If Not blnLocked Then
                m_strFit = CStr(CInt(value))
                m_intFit = value
            End If
        End Set
    End Property

    ''' <summary>The fit as a number, equal to the FitType value for the involute fits.</summary>
    <Browsable(False)>
    Public ReadOnly Property intFit() As Integer
        Get
            Dim objMe As Object = Me
            Return CInt(objMe.Root_and_Fit)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property intClass() As Short
        Get
            Return m_shtClass
        End Get
    End Property

    <Browsable(False)>
    Public Property intClassJIS() As Short
        Get
            Return m_shtClassJIS
        End Get
        Set(ByVal value As Short)
            m_shtClassJIS = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblFilletCoef() As Double
        Get
            Return m_dblFilletCoef
        End Get
        Set(ByVal value As Double)
            m_dblFilletCoef = value
        End Set
    End Property

    ''' <summary>Root fillet radius = fillet coefficient / P (in part units).</summary>
    <Browsable(False)>
    Public Property dblFilletRadius() As Double
        Get
            If m_dblDiametralPitch <= 0 Then Return 0
            Return dblFilletCoef / m_dblDiametralPitch * Inch
        End Get
        Set(ByVal value As Double)
            dblFilletCoef = value / Inch * m_dblDiametralPitch
        End Set
    End Property

    <Browsable(False)>
    Public Property Teeth_To_Pattern() As TeethToPattern
        Get
            Return m_intTeethToPattern
        End Get
        Set(ByVal value As TeethToPattern)
            m_intTeethToPattern = value
        End Set
    End Property

    ''' <summary>Normal diametral pitch; equal to the diametral pitch, splines have no helix.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblNormalPitch() As Double
        Get
            Dim objMe As Object = Me
            Return CDbl(objMe.dblDiametralPitch)
        End Get
    End Property

    Public MustOverride Property dblBlankDiameter() As Double

    Public MustOverride ReadOnly Property dblFormDiameter() As Double

#End Region

#Region "Face width"

    <Category("b Part Modeling"), PropertyOrder(320), Description("Defines the face width (length) of the spline.")>
    Public Property Face_Width() As String
        Get
            Return Format(dblFaceWidth, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim dblValue As Double, blnOK As Boolean
                Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnOK)
                If blnOK AndAlso dblValue > 0 Then dblFaceWidth = dblValue
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property dblFaceWidth() As Double
        Get
            Return m_dblFaceWidth
        End Get
        Set(ByVal value As Double)
            m_dblFaceWidth = value
        End Set
    End Property

#End Region

#Region "Mates"

    ''' <summary>
    ''' Copies this spline's diametral and stub pitch to the splines it is mated with (its parent
    ''' position and the positions whose parent it is).
    ''' </summary>
    Public Sub SetAllMateDPs()
        If Default1.objAssemblyDraviRix Is Nothing Then Exit Sub
        Dim objMe As Object = Me
        Dim dblP As Double = CDbl(objMe.dblDiametralPitch)
        Dim dblPs As Double = CDbl(objMe.dblStubPitch)
        For Each ap As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
            If ap.objComponent Is Me Then
                Dim apParent As AssyPosition = ap.objParentAssyPosition
                If apParent IsNot Nothing Then CopyPitch(apParent.objComponent, dblP, dblPs)
                For Each apChild As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
                    If apChild IsNot ap AndAlso apChild.objParentAssyPosition Is ap Then CopyPitch(apChild.objComponent, dblP, dblPs)
                Next
            End If
        Next
    End Sub

    Private Sub CopyPitch(ByVal objMate As Object, ByVal dblP As Double, ByVal dblPs As Double)
        If objMate Is Nothing OrElse objMate Is Me OrElse Not TypeOf objMate Is SplineInherit Then Exit Sub
        Dim spl As SplineInherit = CType(objMate, SplineInherit)
        If spl.blnLocked Then Exit Sub
        objMate.dblDiametralPitch = dblP
        objMate.dblStubPitch = dblPs
        objMate.Recalculate = True
    End Sub

#End Region

End Class
