Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' External involute spline (shaft) and its ring gages; the twin of SplineInternal. Tooth thickness
''' limits follow one rule for every standard: maximum effective = basic + fundamental deviation,
''' minimum actual = maximum effective − total tolerance, maximum actual = maximum effective − effective
''' variation, minimum effective = minimum actual + effective variation.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Partial Public Class SplineExternal
    Inherits SplineInherit

#Region "Enumerations"

    ''' <summary>DalnoNex (0) builds the spline itself; the other values build a ring gage.</summary>
    Public Enum CADCreatingGoNoGo
        ''' <summary>
        ''' Only 0 builds the spline itself; any other value builds a ring gage.
        ''' </summary>
        DalnoNex = 0
        NotGo_Sector_Ring_Gage = 1
        NotGo_Composite_Ring_Gage = 2
        Go_Composite_Ring_Gage = 3
    End Enum

    ''' <summary>DIN 5480 manufacture of the shaft; sets the root (dedendum) coefficient.</summary>
    Public Enum ManufacturingMethod
        Hobbing = 0
        Shaping = 1
        Cold_Rolling = 2
    End Enum

    ''' <summary>DIN 5480 tooth thickness positions of the shaft; values run 0, 1, 2 … in list order.</summary>
    Public Enum enmTolerance_Position
        d = 0
        e = 1
        f = 2
        g = 3
        h = 4
        k = 5
        No_Class = 6
    End Enum

    ''' <summary>
    ''' No_Class is 1, so every other member's value equals its class number (4 to 7).
    ''' </summary>
    Public Enum enumTolerance_Class
        No_Class = 1
        Class_4 = 4
        Class_5 = 5
        Class_6 = 6
        Class_7 = 7
    End Enum

    ''' <summary>
    ''' Mirrors enumTolerance_Class value for value, so both can be stored and compared as plain
    ''' integers.
    ''' </summary>
    Public Enum enumTolerance_ClassJIS
        No_Class = 1
        Class_4 = 4
        Class_5 = 5
        Class_6 = 6
        Class_7 = 7
    End Enum

    ''' <summary>ANSI / ISO 4156 fit classes of the external spline (fundamental deviation es).</summary>
    Public Enum enmSplineFitClass
        h = 0
        f = 1
        e = 2
        d = 3
    End Enum

    ''' <summary>
    ''' Same members and values as enmSplineFitClass, with h = 0 through d = 3.
    ''' </summary>
    Public Enum enmSplineFitClassJIS
        h = 0
        f = 1
        e = 2
        d = 3
    End Enum

#End Region

#Region "Fields"

    ''' <summary>
    ''' Defaults to Hobbing. Within this class, only the Manufacturing_Method_DIN setter changes it,
    ''' and only while unlocked.
    ''' </summary>
    Private m_strManufacturingMethod As ManufacturingMethod = ManufacturingMethod.Hobbing
    Private m_dblBlankDiameter As Double
    ''' <summary>
    ''' The tooth thickness and diameter limits from here to m_dblMajorDiameterMin are rescaled by
    ''' SwitchUnits only for standards outside its DIN/JIS/ANSI-metric/SAE list.
    ''' </summary>
    Private m_dblMinActualToothThickness As Double
    Private m_dblMaxActualToothThickness As Double
    Private m_dblMinEffectiveToothThickness As Double
    Private m_dblMaxEffectiveToothThickness As Double
    Private m_dblMinorDiameterMin As Double
    Private m_dblMinorDiameterMax As Double
    Private m_dblMajorDiameterMax As Double
    Private m_dblMajorDiameterMin As Double
    ''' <summary>
    ''' Addendum and dedendum start from fixed defaults and are rescaled together with the limits
    ''' above.
    ''' </summary>
    Private m_dblAddendum As Double = 0.03125
    Private m_dblDedendum As Double = 0.0421875
    Private m_intNumberOfTeethtoGageOver As Integer
    ''' <summary>
    ''' Held as an Integer rather than the enum. Positions count from 0, so the default f stores 2.
    ''' </summary>
    Private m_intDINTolerancePosition As Integer = enmTolerance_Position.f
    Private m_intDINToleranceGrade As Integer = 8
    ''' <summary>
    ''' Both fit classes default to h, stored as the integer 0.
    ''' </summary>
    Private m_intClassFit As Integer = enmSplineFitClass.h
    Private m_intClassFitJIS As Integer = enmSplineFitClassJIS.h
    ''' <summary>
    ''' Slot 2 of this ten-element array (indices 0–9) carries the Recalculate flag, so the dirty
    ''' state is serialized with the object.
    ''' </summary>
    Private m_intStream(9) As Integer
    Private m_dblStream(9) As Double
    Private m_strStream2 As String
    ''' <summary>
    ''' The NonSerialized fields are not written when the object is serialized.
    ''' </summary>
    <NonSerialized>
    Private m_blnUseAutoChordal As Boolean = True
    <NonSerialized>
    Private m_colRevolveEntities As Collection

    ''' <summary>
    ''' A new AnnotationSplineExternal is created for each instance, including those built by the
    ''' constructor below.
    ''' </summary>
    Public Annotation As New AnnotationSplineExternal

#End Region

    ''' <summary>
    ''' Sets the name, seeds slot 0 of the double stream with 1, and marks the outline for a first
    ''' rebuild.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        strName = Name
        m_dblStream(0) = 1
        Recalculate = True
    End Sub

    <Browsable(False)>
    Public Property strNotes() As String
        Get
            ' In VB an empty string compares equal to Nothing, so both an unset and an emptied
            ' note return the placeholder text. Reading the property also stores that placeholder.
            If m_strStream2 = Nothing Then m_strStream2 = "Shift-Enter for next line"
            Return m_strStream2
        End Get
        Set(ByVal value As String)
            m_strStream2 = value
        End Set
    End Property

    ''' <summary>Dirty flag of the tooth outline, kept in the serialized integer stream (slot 2).</summary>
    <Browsable(False)>
    Public Property Recalculate() As Boolean
        Get
            ' Any nonzero slot value reads as True. The setter writes only 1 or 0.
            Return m_intStream(2) <> 0
        End Get
        Set(ByVal value As Boolean)
            If value Then m_intStream(2) = 1 Else m_intStream(2) = 0
        End Set
    End Property

    ''' <summary>Rescales the stored lengths after the units changed to Value (a no-op for any other value).</summary>
    Public Sub SwitchUnits(ByVal Value As ciUnits)
        ' Scaling runs only when Value equals the current Units, so callers must store the new
        ' unit before calling, as the Units and Standard setters do. Any other Value leaves every
        ' length untouched and does not set Recalculate.
        If Not Value = Me.Units Then Exit Sub
        Dim dblFactor As Double
        ' When Inch is 1 the lengths are divided by 25.4; otherwise they are multiplied by 25.4.
        ' For example, a 1.0 face width becomes 25.4, or 25.4 becomes 1.0.
        If Inch = 1 Then dblFactor = 1 / 25.4 Else dblFactor = 25.4
        dblFaceWidth *= dblFactor
        ' Thickness limits, diameter limits, addendum and dedendum are rescaled only for standards
        ' outside this DIN, JIS, ANSI metric and SAE list. Face width, blank diameter and pin
        ' diameter are rescaled for every standard.
        If Not (Standard = InternationalStandard.DIN_5480 OrElse Standard = InternationalStandard.DIN_5482 OrElse
                Standard = InternationalStandard.JIS_B_1603 OrElse Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 OrElse
                Standard = InternationalStandard.SAE) Then
            m_dblMinActualToothThickness *= dblFactor
            m_dblMaxActualToothThickness *= dblFactor
            m_dblMinEffectiveToothThickness *= dblFactor
            m_dblMaxEffectiveToothThickness *= dblFactor
            m_dblMinorDiameterMax *= dblFactor
            m_dblMinorDiameterMin *= dblFactor
            m_dblMajorDiameterMax *= dblFactor
            m_dblMajorDiameterMin *= dblFactor
            m_dblAddendum *= dblFactor
            m_dblDedendum *= dblFactor
        End If
        m_dblBlankDiameter *= dblFactor
        m_dblPinDiameter *= dblFactor
        ' Any unit change marks the outline dirty, so it is rebuilt in the new units.
        Recalculate = True
    End Sub

#Region "Standard"

    <Category("a Standard"), PropertyOrder(500), Browsable(True), Description("Defines the international standard for the component.")>
    Public Overloads Property Standard() As InternationalStandard
        Get
            ' Every read of Standard rewrites message slot 60. It holds the replacement-only
            ' notice for DIN 5482 and is cleared for any other standard.
            If m_strStandard = InternationalStandard.DIN_5482 Then
                Me.Item(60) = "Internal and external spline profiles according to DIN 5482 apply only to orders for replacements. " &
                              "For new designs, spline systems DIN 5480 should be used."
            Else
                Me.Item(60) = ""
            End If
            Return m_strStandard
        End Get
        Set(ByVal value As InternationalStandard)
            ' A locked part ignores the new standard completely, including the unit and
            ' profile-shift changes below.
            If blnLocked Then Exit Property
            ' Branch order matters. Switching into DIN 5480 resets the profile-shift coefficient
            ' to 0.45. Switching into SAE only resets the fit and keeps the shift. Every other
            ' case, including staying in SAE, zeroes the shift. Staying in DIN 5480 changes
            ' nothing here.
            If m_strStandard <> InternationalStandard.DIN_5480 And value = InternationalStandard.DIN_5480 Then
                ' When the current module and tooth count fail the DIN teeth check, the part falls
                ' back to P = 12.7 (module 25.4 / 12.7 = 2) with 16 teeth.
                If Not Formulas.blnDINTeethCheck(dblModule, CShort(intNumberOfTeeth)) Then
                    dblDiametralPitch = 12.7
                    intNumberOfTeeth = 16
                End If
                m_dblAddModCoef = 0.45
            ElseIf m_strStandard <> InternationalStandard.SAE And value = InternationalStandard.SAE Then
                m_intFit = RootAndFit.SAE_To_Slide_No_Load
                m_strFit = RootAndFit.SAE_To_Slide_No_Load.ToString
            ElseIf value <> InternationalStandard.DIN_5480 Then
                m_dblAddModCoef = 0
            End If
            ' The new standard is stored before the unit switch. SwitchUnits reads Standard to
            ' decide which lengths to rescale, so it sees the new standard.
            m_strStandard = value
            ' These metric standards force metric units and SAE forces inches. Lengths are
            ' converted only when the stored unit actually changes.
            If value = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Or value = InternationalStandard.DIN_5480 Or
               value = InternationalStandard.DIN_5482 Or value = InternationalStandard.JIS_B_1603 Then
                If m_intUnits = ciUnits.Inches Then
                    m_intUnits = ciUnits.Metric
                    SwitchUnits(ciUnits.Metric)
                End If
            ElseIf value = InternationalStandard.SAE Then
                If m_intUnits = ciUnits.Metric Then
                    m_intUnits = ciUnits.Inches
                    SwitchUnits(ciUnits.Inches)
                End If
            End If
            Recalculate = True
        End Set
    End Property

    <Category("a Standard"), PropertyOrder(502), Description("Sets the manufacturing method of the shaft (DIN 5480).")>
    Public Property Manufacturing_Method_DIN() As ManufacturingMethod
        Get
            Return m_strManufacturingMethod
        End Get
        Set(ByVal value As ManufacturingMethod)
            If Not blnLocked Then
                m_strManufacturingMethod = value
                Recalculate = True
            End If
        End Set
    End Property

    <Category("a Standard"), PropertyOrder(503), Description("Designation of the spline per the selected standard.")>
    Public Overloads ReadOnly Property Designation() As String
        Get
            Select Case Standard
                Case InternationalStandard.DIN_5480
                    Dim strDIN As String = "DIN 5480-W"
                    ' Flat-root major-diameter fit adds "A" after "W" in the DIN 5480 designation.
                    If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then strDIN &= "A"
                    Return strDIN & Format(dblDINReferenceDiameter, "#.###") & "x" & Format(dblModule, "#.###") &
                           "x" & Format(dblPressureAngle, "#.###") & "x" & intNumberOfTeeth.ToString &
                           "x" & Tolerance_Grade.ToString & Deviation.ToString
                Case InternationalStandard.DIN_5482
                    ' DIN 5482 designations use only the major and minor diameter limits.
                    Return "B " & Format(dblMajorDiameterMax, "0.##") & "x" & Format(dblMinorDiameterMax, "0.##") & " DIN 5482"
                Case InternationalStandard.ANSI_Diametral_B92_1_1996
                    Dim strD As String = "EXT " & intNumberOfTeeth.ToString & "Z x " & Format(dblDiametralPitch, "##.###") & "/" &
                                         Format(dblStubPitch, "##.###") & " x " & Format(dblPressureAngle, "##.###")
                    ' The designation writes R for flat-root side fit and P for any other root and
                    ' fit choice.
                    If Root_and_Fit = RootAndFit.Flat_Root_Side_Fit Then strD &= "R x " Else strD &= "P x "
                    ' Right(…, 1) keeps only the last character of the tolerance class name, so
                    ' Class_5 contributes "5".
                    Return strD & Right(Tolerance_Class.ToString, 1) & Spline_Fit_Class.ToString & " ANSI B92.1-1996"
                Case InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                    Dim strD As String = "EXT " & intNumberOfTeeth.ToString & "Z x " & Format(dblModule, "##.###") & "m x " &
                                         Format(dblPressureAngle, "##.###")
                    If Root_and_Fit = RootAndFit.Flat_Root_Side_Fit Then strD &= "R x " Else strD &= "P x "
                    Return strD & Right(Tolerance_Class.ToString, 1) & Spline_Fit_Class.ToString & " ANSI B92.2M-1980"
                Case InternationalStandard.JIS_B_1603
                    Return "EXT " & intNumberOfTeeth.ToString & "Z x " & Format(dblModule, "##.###") & "m x " &
                           Format(dblPressureAngle, "##.###") & " x " & Right(Tolerance_Class_JIS.ToString, 1) &
                           Spline_Fit_Class_JIS.ToString & " JIS B 1603"
                Case Else
                    Return "N/A"
            End Select
        End Get
    End Property

    <Category("a Standard"), PropertyOrder(504), Description("Addendum Coefficient is divided by the diametral pitch to give the addendum before any modification.")>
    Public ReadOnly Property Coefficient_Addendum() As String
        Get
            ' The three coefficient displays show "n/a" for DIN 5482 and SAE.
            If Standard = InternationalStandard.DIN_5482 Or Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblAddendumCoef, "0.00000")
        End Get
    End Property

    <Category("a Standard"), PropertyOrder(505), Description("Dedendum Coefficient is divided by the diametral pitch to give the dedendum before any modification.")>
    Public ReadOnly Property Coefficient_Dedendum() As String
        Get
            If Standard = InternationalStandard.DIN_5482 Or Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblDedendumCoef, "0.0000")
        End Get
    End Property

    <Category("a Standard"), PropertyOrder(506), Description("Fillet Coefficient is divided by the diametral pitch to give the root fillet radius.")>
    Public ReadOnly Property Coefficient_Fillet() As String
        Get
            If Standard = InternationalStandard.DIN_5482 Or Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblFilletCoef, "0.00000")
        End Get
    End Property

#End Region

#Region "Units and pitch"

    <Category("b Part Modeling"), Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units() As ciUnits
        Get
            ' The getter overwrites the stored unit, so SAE always reports inches and DIN
            ' 5480/5482 always report metric, whatever was stored.
            If m_strStandard = InternationalStandard.SAE Then
                m_intUnits = ciUnits.Inches
            ElseIf m_strStandard = InternationalStandard.DIN_5480 Or m_strStandard = InternationalStandard.DIN_5482 Then
                m_intUnits = ciUnits.Metric
            End If
            Return m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            If blnLocked Then Exit Property
            ' Unit changes are refused for standards whose unit is fixed by the getter above.
            If m_strStandard = InternationalStandard.DIN_5480 Or m_strStandard = InternationalStandard.DIN_5482 Or
               m_strStandard = InternationalStandard.SAE Then Exit Property
            ' The unit is stored first so that SwitchUnits, which only acts when its argument
            ' equals Units, actually rescales the lengths.
            If value <> m_intUnits Then
                m_intUnits = value
                SwitchUnits(m_intUnits)
            End If
        End Set
    End Property

    <Category("c Pitch"), PropertyOrder(510), Description("Diametral Pitch is used in imperial system gears.")>
    Public Overloads Property Pitch_Diametral() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblDiametralPitch, strDecimals & "00")
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double, blnOK As Boolean
            Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
            ' Unparsable or non-positive input is ignored without a message.
            If blnOK AndAlso dblTemp > 0 Then
                ' Setting P first recomputes Ps from the addendum coefficient; the next line then
                ' overrides Ps with 2·P. For example, P = 12 gives Ps = 24.
                dblDiametralPitch = dblTemp
                dblStubPitch = dblDiametralPitch * 2
                SetAllMateDPs()
            End If
        End Set
    End Property

    <Category("c Pitch"), PropertyOrder(511), Description("Stub Diametral Pitch is the second number of the pitch fraction (P/Ps).")>
    Public Overloads Property Pitch_Diametral_Stub() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblStubPitch, "0.0000")
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double, blnOK As Boolean
            Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
            If blnOK AndAlso dblTemp > 0 Then
                ' The addendum coefficient becomes P/Ps, which is how dblDiametralPitch later
                ' rebuilds Ps. For example, P = 12 and Ps = 24 give 0.5, and a later P of 16 then
                ' gives Ps = 32.
                m_dblAddendumCoef = dblDiametralPitch / dblTemp
                m_dblStubPitch = dblTemp
                Recalculate = True
            End If
        End Set
    End Property

    <Category("c Pitch"), PropertyOrder(512), Description("Module is used in metric system gears.  Module = 25.4 / diametral pitch.")>
    Public Overloads Property Modular() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblModule, "0.00000")
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double, blnOK As Boolean
            Default1.ExtractSimpleValue(value, dblTemp, 5, blnOK)
            If blnOK AndAlso dblTemp > 0 Then
                ' A module outside the preferred DIN series only triggers a warning. The value is
                ' still applied.
                If Standard = InternationalStandard.DIN_5480 AndAlso Not IsDINModule(dblTemp) Then
                    MessageBox.Show("The value is not in the preferred series for DIN splines.", "DalleRia")
                End If
                ' Module m converts to P = 25.4 / m, and Ps is reset to 2·P. For example, m = 2.5
                ' gives P = 10.16 and Ps = 20.32.
                dblDiametralPitch = 25.4 / dblTemp
                dblStubPitch = dblDiametralPitch * 2
                SetAllMateDPs()
            End If
        End Set
    End Property

    <Category("c Pitch"), PropertyOrder(513), Description("Circular Pitch is the arc length of a single pitch at the pitch diameter.")>
    Public Overloads Property Pitch_Circular() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblCirclePitch, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double, blnOK As Boolean
            Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            ' Sets P through dblCirclePitch as P = π / p · Inch.
            If blnOK AndAlso dblTemp > 0 Then dblCirclePitch = dblTemp
        End Set
    End Property

    Private Shared Function IsDINModule(ByVal dblModule As Double) As Boolean
        ' Rounding to four decimals lets a module derived from P match the series despite
        ' floating-point noise. For example, 25.4 / 12.7 matches 2.0 exactly.
        Dim dblM As Double = Round(dblModule, 4)
        For Each dblStd As Double In New Double() {0.5, 0.6, 0.75, 0.8, 1.0, 1.25, 1.5, 1.75, 2.0, 2.5, 3.0, 4.0, 5.0, 6.0, 8.0, 10.0}
            If dblM = dblStd Then Return True
        Next
        Return False
    End Function

    ''' <summary>Diametral pitch P (1/in); DIN 5482 takes it from the tooth-count band.</summary>
    <Browsable(False)>
    Public Overloads Property dblDiametralPitch() As Double
        Get
            ' DIN 5482 ignores the stored P and picks it from the tooth-count band on every read.
            ' For example, 16 teeth fall in the ≤ 18 band.
            If m_strStandard = InternationalStandard.DIN_5482 Then
                Select Case m_intNumberOfTeeth
                    Case Is <= 14 : m_dblDiametralPitch = 15.875
                    Case Is <= 18 : m_dblDiametralPitch = 14.514285714285714
                    Case Is <= 21 : m_dblDiametralPitch = 13.368421052631579
                    Case Is <= 28 : m_dblDiametralPitch = 12.7
                    Case Is <= 36 : m_dblDiametralPitch = 12.095238095238095
                    Case Else : m_dblDiametralPitch = 11.288888888888888
                End Select
            End If
            Return m_dblDiametralPitch
        End Get
        Set(ByVal value As Double)
            ' Zero or negative values are ignored. A positive value rescales Ps by the stored
            ' addendum coefficient, when that coefficient is positive, so the P/Ps ratio is kept.
            If value > 0 Then
                m_dblDiametralPitch = value
                If m_dblAddendumCoef > 0 Then m_dblStubPitch = value / m_dblAddendumCoef
                Recalculate = True
            End If
        End Set
    End Property

    ''' <summary>Stub pitch of the ANSI pitch fraction P/Ps (twice P for the standard stub tooth).</summary>
    <Browsable(False)>
    Public Property dblStubPitch() As Double
        Get
            ' Lazily defaults an unset or non-positive Ps to twice the current P.
            If m_dblStubPitch <= 0 Then m_dblStubPitch = dblDiametralPitch * 2
            Return m_dblStubPitch
        End Get
        Set(ByVal value As Double)
            If value > 0 Then m_dblStubPitch = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblCirclePitch() As Double
        Get
            ' Circular pitch is π / P, scaled by Inch. For example, with Inch = 1 and P = 12 it is
            ' 0.2618.
            Return PI / dblDiametralPitch * Inch
        End Get
        Set(ByVal value As Double)
            If value > 0 Then dblDiametralPitch = PI / value * Inch
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblModule() As Double
        Get
            ' Each read refreshes message slot 30. The warning appears only for DIN 5480 when 25.4
            ' / P is outside the preferred series.
            If Standard = InternationalStandard.DIN_5480 AndAlso Not IsDINModule(25.4 / dblDiametralPitch) Then
                Me.Item(30) = "The Module is not a standard increment."
            Else
                Me.Item(30) = ""
            End If
            ' The module is always derived from P, never stored. For example, P = 12.7 gives 2.
            Return 25.4 / dblDiametralPitch
        End Get
    End Property

    <Browsable(False)>
    Public Overloads Property intNumberOfTeeth() As Integer
        Get
            ' The getter coerces the stored count. SAE accepts only 4, 6, 10 or 16 and otherwise
            ' falls back to 10. DIN 5482 accepts 8 to 44 except 11 and otherwise falls back to 16.
            If m_strStandard = InternationalStandard.SAE Then
                If m_intNumberOfTeeth <> 4 And m_intNumberOfTeeth <> 6 And m_intNumberOfTeeth <> 10 And m_intNumberOfTeeth <> 16 Then m_intNumberOfTeeth = 10
            ElseIf m_strStandard = InternationalStandard.DIN_5482 Then
                If m_intNumberOfTeeth < 8 Or m_intNumberOfTeeth > 44 Or m_intNumberOfTeeth = 11 Then m_intNumberOfTeeth = 16
            End If
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values are dropped silently, but Recalculate is set in every case.
            If m_strStandard = InternationalStandard.DIN_5482 Then
                If value >= 8 And value <= 44 And value <> 11 Then m_intNumberOfTeeth = value
            ElseIf value > 0 And value < 1000 Then
                m_intNumberOfTeeth = value
            End If
            Recalculate = True
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(420), Description("Defines the number of teeth for this component.")>
    Public Overloads Property Number_of_teeth() As Double
        Get
            Return CDbl(intNumberOfTeeth)
        End Get
        Set(ByVal value As Double)
            If blnLocked Then Exit Property
            ' An SAE count outside 4, 6, 10, 16 shows a message and keeps the old count.
            If Standard = InternationalStandard.SAE Then
                If value = 4 Or value = 6 Or value = 10 Or value = 16 Then
                    m_intNumberOfTeeth = CInt(value)
                Else
                    MessageBox.Show("The number of teeth for a SAE is limited to 4, 6, 10 or 16", "DalleRia", MessageBoxButtons.OK)
                End If
            ElseIf Standard <> InternationalStandard.DIN_5480 AndAlso value > 0 AndAlso value <= Default1.objOptions.intMaxNumTeeth Then
                m_intNumberOfTeeth = CInt(value)
            End If
            Recalculate = True
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(421), Description("Pressure Angle is the angle of the tooth at the pitch diameter.")>
    Public Overloads Property Pressure_Angle() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblPressureAngle, strDecimals & Default1.Angle_Units)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double, blnOK As Boolean
            Default1.ExtractDegreeValue(value, dblTemp, 4, blnOK)
            ' An unparsable entry is ignored. The range check happens in dblPressureAngle.
            If blnOK Then dblPressureAngle = dblTemp
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property dblPressureAngle() As Double
        Get
            ' Both DIN standards force 30°, overwriting the stored angle on every read.
            If m_strStandard = InternationalStandard.DIN_5482 Or m_strStandard = InternationalStandard.DIN_5480 Then m_dblPressureAngle = 30
            Return m_dblPressureAngle
        End Get
        Set(ByVal value As Double)
            ' Only angles strictly between 12° and 50° are stored. Others are ignored and do not
            ' set Recalculate.
            If value > 12 And value < 50 Then
                m_dblPressureAngle = value
                Recalculate = True
            End If
        End Set
    End Property

    ''' <summary>Pitch diameter d = z / P (in part units).</summary>
    <Browsable(False)>
    Public Overloads Property dblPitchDiameter() As Double
        Get
            ' For example, 16 teeth at P = 10 with Inch = 1 give d = 1.6.
            Return intNumberOfTeeth / dblDiametralPitch * Inch
        End Get
        Set(ByVal value As Double)
            ' Setting the pitch diameter keeps the tooth count and changes P to z / d · Inch.
            If value > 0 Then dblDiametralPitch = intNumberOfTeeth / value * Inch
        End Set
    End Property

    ''' <summary>Base diameter d·cos α.</summary>
    <Browsable(False)>
    Public Overloads Property dblBaseDiameter() As Double
        Get
            ' For example, d = 1.6 at 30° gives a base diameter of 1.6 · 0.8660 = 1.3856.
            Return dblPitchDiameter * Cos(dblPressureAngle * PI / 180)
        End Get
        Set(ByVal value As Double)
            ' The base diameter is stored by converting it back to a pitch diameter, which in turn
            ' sets P.
            dblPitchDiameter = value / Cos(dblPressureAngle * PI / 180)
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(523), Description("Pitch Diameter is a theoretical diameter of the spline.")>
    Public Overloads Property Diameter_Pitch() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double, blnOK As Boolean
            Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK AndAlso dblTemp > 0 Then dblPitchDiameter = dblTemp
        End Set
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(530), Description("Base Diameter is tangent to the pressure angle.  The involute curve cannot be within this diameter.")>
    Public ReadOnly Property Diameter_Base() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblBaseDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(531), Description("Involute Form Diameter is the smallest diameter of the involute curve that the mating internal spline needs.")>
    Public ReadOnly Property Diameter_True_Involute_Form() As String
        Get
            If Standard = InternationalStandard.SAE Then Return "n/a"
            Return Format(dblFormDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("e Spline Geometry Data"), PropertyOrder(524), Description("Defines the Reference Diameter for the DIN standard.")>
    Public Property Diameter_Reference_DIN() As String
        Get
            ' Warns through slot 6 while the DIN 5480 shift coefficient is still 0.
            If Standard = InternationalStandard.DIN_5480 AndAlso dblAddModCoef = 0 Then
                Me.Item(6) = "A DIN 5480 Reference diameter has not been specified."
            Else
                Me.Item(6) = ""
            End If
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then
                Return Format(dblDINReferenceDiameter, "0" & LengthUnits)
            End If
            Return "n/a"
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            ' Only DIN 5480 derives the shift from a reference diameter. DIN 5482 takes its shift
            ' from the tooth-count table instead.
            If Standard <> InternationalStandard.DIN_5480 Then
                MessageBox.Show("This is for DIN Standard only.", "DalleRia")
                Exit Property
            End If
            Dim dblTemp As Double, blnOK As Boolean
            Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
            If Not blnOK Then Exit Property
            ' x = (d_B − m·z − 1.1·m) / (2·m) for the shaft
            Dim dblX As Double = (dblTemp - (dblModule * intNumberOfTeeth + 1.1 * dblModule)) / (2 * dblModule)
            ' For example, m = 2, z = 16 and d_B = 35 give x = (35 − 32 − 2.2) / 4 = 0.2. Only |x|
            ' < 2 is accepted.
            If Abs(dblX) < 2 Then
                dblAddModCoef = dblX
                Recalculate = True
            Else
                MessageBox.Show("Invalid reference diameter of " & value & "mm for module " & dblModule.ToString, "DalleRia")
            End If
        End Set
    End Property

    ''' <summary>DIN 5480 reference diameter d_B = m·z + 2·x·m + 1.1·m (series value when the pair is tabulated).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINReferenceDiameter() As Double
        Get
            Select Case Standard
                Case InternationalStandard.DIN_5480
                    ' The result is snapped by dblDINReferenceIncrement only when the DIN teeth
                    ' check passes. Otherwise the raw formula value is returned.
                    Dim dblRef As Double = dblModule * intNumberOfTeeth + 2 * dblAddModCoef * dblModule + 1.1 * dblModule
                    If Formulas.blnDINTeethCheck(dblModule, CShort(intNumberOfTeeth)) Then
                        dblRef = Formulas.dblDINReferenceIncrement(dblRef, dblModule)
                    End If
                    Return dblRef
                Case InternationalStandard.DIN_5482
                    Return DIN5482HubMajor()
                Case Else
                    Return 0
            End Select
        End Get
    End Property

#End Region

#Region "Profile shift"

    <Browsable(False)>
    Public Property dblAddModCoef() As Double
        Get
            ' For DIN 5482 the coefficient is derived as shift / m from the table, so the stored
            ' m_dblAddModCoef is bypassed.
            If Standard = InternationalStandard.DIN_5482 AndAlso dblModule <> 0 Then Return dblAddendumModification / dblModule
            Return m_dblAddModCoef
        End Get
        Set(ByVal value As Double)
            m_dblAddModCoef = value
            Recalculate = True
        End Set
    End Property

    ''' <summary>Radial profile shift x·m of the shaft (DIN 5480 and 5482 only).</summary>
    <Browsable(False)>
    Public Property dblAddendumModification() As Double
        Get
            Select Case Standard
                Case InternationalStandard.DIN_5480
                    ' Under DIN 5480 the stored coefficient times the module gives the radial
                    ' shift. Other standards except DIN 5482 return 0.
                    Return m_dblAddModCoef * dblModule
                Case InternationalStandard.DIN_5482
                    ' the shaft takes the hub's table shift with the opposite sign
                    Return -DIN5482HubShift()
                Case Else
                    Return 0
            End Select
        End Get
        Set(ByVal value As Double)
            ' Only DIN 5480 stores a new shift, as coefficient = value / m. For DIN 5482 and other
            ' standards the value is ignored.
            If Standard = InternationalStandard.DIN_5480 AndAlso dblModule <> 0 Then dblAddModCoef = value / dblModule
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(442), Description("Addendum Modification Coefficient (profile shift x) of the DIN 5480 shaft.")>
    Public Property Addendum_Modification_Coefficient() As String
        Get
            If Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482 Then Return Format(dblAddModCoef, "0.00000")
            Return "n/a"
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double, blnOK As Boolean
            Default1.ExtractSimpleValue(value, dblTemp, 4, blnOK)
            If blnOK Then
                ' Outside DIN 5480 any input stores 0. For DIN 5482 the display is unchanged
                ' anyway, because the getter derives the coefficient from the table.
                If Standard = InternationalStandard.DIN_5480 Then dblAddModCoef = dblTemp Else dblAddModCoef = 0
            End If
        End Set
    End Property

    <Category("g Tooth Form"), PropertyOrder(443), Description("Addendum Modification is the radial profile shift x·m.  This value can be positive or negative.")>
    Public Property Addendum_Modification() As String
        Get
            ' Shows "n/a" when the deviation is No_Class, even for the DIN standards.
            If (Standard = InternationalStandard.DIN_5480 Or Standard = InternationalStandard.DIN_5482) AndAlso Deviation <> enmTolerance_Position.No_Class Then
                Return Format(dblAddendumModification, strDecimals & LengthUnits)
            End If
            Return "n/a"
        End Get
        Set(ByVal value As String)
            If blnLocked Then Exit Property
            Dim dblTemp As Double, blnOK As Boolean
            Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
            If blnOK Then dblAddendumModification = dblTemp
        End Set
    End Property

    ''' <summary>DIN 5482 hub table of the profile shift (mm) by tooth count.</summary>
    Private Function DIN5482HubShift() As Double
        ' Tooth counts without a case, such as 11, 13 and 19, and counts outside 8–44 return a
        ' shift of 0.
        Select Case intNumberOfTeeth
            Case 8 : Return 0.5
            Case 9 : Return 0.7
            Case 10 : Return 0.4
            Case 12 : Return -0.2
            Case 14 : Return 0.55
            Case 15 : Return 0.302
            Case 16 : Return 0.327
            Case 17 : Return 0.102
            Case 18 : Return 0.675
            Case 20 : Return 0.049
            Case 21 : Return 0.099
            Case 22 : Return -0.181
            Case 23 : Return 0.119
            Case 24 : Return -0.181
            Case 25 : Return -0.231
            Case 26 : Return 0.019
            Case 27 : Return 0.518
            Case 28 : Return 0.768
            Case 29 : Return -0.434
            Case 30 : Return 0.015
            Case 31 : Return -0.034
            Case 32 : Return -0.184
            Case 33 : Return -0.134
            Case 34 : Return 0.315
            Case 35 : Return 0.765
            Case 36 : Return 0.715
            Case 37 : Return -2.425
            Case 38 : Return -2.05
            Case 39 : Return -1.673
            Case 40 : Return -1.799
            Case 41 : Return -1.923
            Case 42 : Return -1.549
            Case 43 : Return -1.175
            Case 44 : Return -1.299
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>DIN 5482 hub major (nominal) diameter d1 (mm) by tooth count.</summary>
    Private Function DIN5482HubMajor() As Double
        Dim z As Integer = intNumberOfTeeth
        ' The tables are indexed by z − 8, so 37 entries cover 8 to 44 teeth. For example, z = 16
        ' reads index 8, which is 30 here.
        Dim dbl() As Double = {15, 17, 18, 0, 20, 22, 25, 28, 30, 32, 35, 38, 40, 42, 45, 48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, 78, 80, 82, 85, 88, 90, 92, 95, 98, 100}
        ' Counts outside 8–44 return 0 instead of indexing past the array.
        If z < 8 Or z > 44 Then Return 0
        Return dbl(z - 8)
    End Function

    ''' <summary>DIN 5482 hub minor diameter d2 (mm) by tooth count.</summary>
    Private Function DIN5482HubMinor() As Double
        Dim z As Integer = intNumberOfTeeth
        ' Same z − 8 indexing as the major table. For example, z = 16 reads 27, and index 3 (z =
        ' 11) holds 0.
        Dim dbl() As Double = {12, 14, 15, 0, 17, 19, 22, 25, 27, 28, 31, 34, 36, 38, 41, 44, 45, 47, 50, 53, 55, 57, 60, 62, 64, 66, 69, 72, 74, 76, 79, 82, 84, 86, 89, 92, 94}
        If z < 8 Or z > 44 Then Return 0
        Return dbl(z - 8)
    End Function

    ''' <summary>DIN 5482 hub basic space width (mm) by tooth count.</summary>
    Private Function DIN5482HubSpaceWidth() As Double
        Dim z As Integer = intNumberOfTeeth
        ' Same z − 8 indexing and 8–44 range as the other DIN 5482 tables. The entry at index 3 (z
        ' = 11) is 0.
        Dim dbl() As Double = {3.09, 3.321, 2.975, 0, 2.282, 2.513, 3.148, 3.098, 3.127, 2.867, 3.53, 2.985, 3.042, 3.1, 2.933, 3.28, 2.933, 2.875, 3.164, 3.741, 4.03, 2.797, 3.317, 3.259, 3.201, 3.144, 3.663, 4.183, 4.125, 0.734, 1.167, 1.6, 1.456, 1.311, 1.744, 2.177, 2.033}
        If z < 8 Or z > 44 Then Return 0
        Return dbl(z - 8)
    End Function

#End Region

End Class
