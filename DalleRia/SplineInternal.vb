' Holds the editable design data of an internal spline and exposes it to a property grid. Most
' inputs arrive as text, are parsed by Default1 helpers, and are shown back formatted in the
' current length or angle units. The selected standard drives much of the rest. Its setter resets
' fit or addendum modification and forces metric or inch units, after which SwitchUnits rescales
' stored lengths. Getters for units, fit, diametral pitch and addendum modification override
' stored values according to the standard, and several getters write or clear warning text in
' numbered Item slots as a side effect of being read. Edits through the grid properties are
' ignored while blnLocked is set.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Partial Public Class SplineInternal
  Inherits SplineInherit

  ''' <summary>
  ''' Default manufacturing method for a new spline; the DIN manufacturing property only changes it
  ''' while the component is unlocked.
  ''' </summary>
  Private m_strManufacturingMethod As SplineInternal.ManufacturingMethod = SplineInternal.ManufacturingMethod.Broaching
  Private m_dblFilletRadius As Double = 0.03
  Private m_strClass As String = CStr(5)
  Private m_intClass As Short = 5
  ''' <summary>
  ''' Starts at three times the global Inch length, so the default follows whatever length scale
  ''' Inch holds; SwitchUnits later rescales this field directly.
  ''' </summary>
  Private m_dblBlankDiameter As Double = 3 * Inch
  ''' <summary>
  ''' Not serialized, so a deserialized spline carries no collection here until code assigns one.
  ''' </summary>
  <NonSerialized>
  Private m_colRevolveEntities As Collection
  ''' <summary>
  ''' These limits are held in current length units; SwitchUnits rescales the like-named properties
  ''' only for standards other than DIN 5480, JIS B 1603, ANSI B92.2M and SAE.
  ''' </summary>
  Private m_dblMinActualSpaceWidth As Double
  Private m_dblMaxActualSpaceWidth As Double
  Private m_dblMaxEffectiveSpaceWidth As Double
  Private m_dblMinEffectiveSpaceWidth As Double
  Private m_dblMinorDiameterMin As Double
  Private m_dblMinorDiameterMax As Double
  Private m_dblMajorDiameterMax As Double
  Private m_dblMajorDiameterMin As Double
  ''' <summary>
  ''' Default addendum and dedendum lengths; the stub pitch setter recomputes them when no tolerance
  ''' class is chosen, and SwitchUnits rescales them under the same standard rule as the space
  ''' widths.
  ''' </summary>
  Private m_dblAddendum As Double = 0.06
  Private m_dblDedendum As Double = 0.1
  Private m_intNumberOfTeethtoGageOver As Short
  Private m_intDINTolerancePosition As Integer = 7
  Private m_intDINToleranceGrade As Integer = 8
  ''' <summary>
  ''' Not serialized, so a deserialized object does not restore this mode.
  ''' </summary>
  <NonSerialized>
  Private Planet_Mode As Options.PlanetMode = Options.PlanetMode.None

  ''' <summary>
  ''' Marks slot 0 of the shared double stream with 1 on construction; the stream arrays are
  ''' declared at the end of the class.
  ''' </summary>
  Public Sub New(Name As String)
    strName = Name
    m_dblStream(0) = 1
  End Sub

  ''' <summary>
  ''' Notes live in the shared string slot m_strStream2. VB treats an empty string as equal to
  ''' Nothing, so both an unset and an empty note read back as the hint text, and the getter stores
  ''' that hint so it persists.
  ''' </summary>
  <Browsable(False)>
  Public Property strNotes() As String
    Get
      If m_strStream2 = Nothing Then
        m_strStream2 = "Shift-Enter for next line"
      End If
      Return m_strStream2
    End Get
    Set(ByVal value As String)
      m_strStream2 = value
    End Set
  End Property

  ''' <summary>
  ''' Recalculate is kept as an integer flag in slot 2 of m_intStream: zero reads False, any other
  ''' value reads True, and the setter writes only 0 or 1.
  ''' </summary>
  <Browsable(False)>
  Public Property Recalculate() As Boolean
    Get
      If Me.m_intStream(2) = 0 Then Return False
      Return True
    End Get
    Set(ByVal value As Boolean)
      If Not value Then
        Me.m_intStream(2) = 0
      Else
        Me.m_intStream(2) = 1
      End If
    End Set
  End Property

  ''' <summary>
  ''' Rescales stored lengths after the unit field has already been changed. It runs only when Value
  ''' equals the current Units, so callers must assign m_intUnits first and then pass it in, as the
  ''' Units and Standard setters do. Face width and blank diameter are always rescaled; the rest
  ''' only for some standards.
  ''' </summary>
  Public Sub SwitchUnits(Value As ciUnits)
    'for switching the units of an object after translating any Input strings using length units
    If Not Value = Me.Units Then Exit Sub
    Dim dblInch As Double
    ' When Inch is 1, lengths are divided by 25.4, so 25.4 becomes 1.0. Otherwise
    ' they are multiplied by 25.4.
    If Inch = 1 Then 'SwitchtoMetric
      dblInch = 1 / 25.4
    Else 'SwitchtoImperial
      dblInch = 25.4
    End If

    With Me
      .dblFaceWidth *= dblInch

      ' For these four standards the space widths, diameter limits, addendum and dedendum are left
      ' as they are when the units switch.
      If Not (.Standard = InternationalStandard.DIN_5480 _
        OrElse .Standard = InternationalStandard.JIS_B_1603 _
        OrElse .Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 _
        OrElse .Standard = InternationalStandard.SAE) Then
        .dblMaxActualSpaceWidth *= dblInch
        .dblMaxEffectiveSpaceWidth *= dblInch
        .dblMinActualSpaceWidth *= dblInch
        .dblMinEffectiveSpaceWidth *= dblInch
        .dblMinorDiameterMax *= dblInch
        .dblMinorDiameterMin *= dblInch
        .dblMajorDiameterMax *= dblInch
        .dblMajorDiameterMin *= dblInch
        .dblAddendum *= dblInch
        .dblDedendum *= dblInch
      End If

      ' The blank diameter is scaled through its field rather than a property, so no lock or
      ' parsing check applies.
      m_dblBlankDiameter *= dblInch
    End With
  End Sub

#Region " User Input"

#Region " Standard "

  ''' <summary>
  ''' Reading the standard has a side effect: message slot 60 receives the DIN 5482 replacement-only
  ''' notice, or is cleared for any other standard, so the grid shows it beside the current value.
  ''' </summary>
  <Category("a Standard"), PropertyOrder(500), Browsable(True)>
  <DescriptionAttribute("Defines the international standard for the component.")>
  Overloads Property Standard() As InternationalStandard
    Get
      Dim intIndex As Short
      intIndex = 60
      If m_strStandard = InternationalStandard.DIN_5482 Then
        Me.Item(intIndex) = "Internal and external spline profiles according to DIN 5482 apply only to orders for replacements. " &
                  "For new designs, spline systems DIN 5480 should be used."
      Else
        Me.Item(intIndex) = ""
      End If

      Return m_strStandard
    End Get

    Set(value As InternationalStandard)
      ' Entering DIN 5480 from another standard first checks the current module and tooth count.
      ' If blnDINTeethCheck rejects them, diametral pitch 12.7 (module 25.4 / 12.7 = 2) and 16
      ' teeth are loaded, and the internal branch below leaves the addendum modification
      ' coefficient at -0.45.
      If Not m_strStandard = InternationalStandard.DIN_5480 And _
        value = InternationalStandard.DIN_5480 Then
        If blnDINTeethCheck(dblModule, CShort(intNumberOfTeeth)) = False Then
          dblDiametralPitch = 12.7
          intNumberOfTeeth = 16
          m_dblAddModCoef = -0.2
        End If
        If TypeOf Me Is SplineInternal Then
          m_dblAddModCoef = -0.45
        Else
          m_dblAddModCoef = 0.45
        End If
      ElseIf Not m_strStandard = InternationalStandard.SAE And _
        value = InternationalStandard.SAE Then
        ' Entering SAE from another standard sets the fit to SAE no-load slide, storing the enum
        ' name as the fit text.
        m_intFit = CShort(RootAndFit.SAE_To_Slide_No_Load)
        m_strFit = RootAndFit.SAE_To_Slide_No_Load.ToString()
      Else
        ' Any other change, including selecting the standard that is already set, clears the
        ' stored addendum modification coefficient.
        m_dblAddModCoef = 0
      End If

      ' The new standard is stored before units are switched, because SwitchUnits and the Units
      ' getter both read it.
      m_strStandard = value

      If value = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Or _
        value = InternationalStandard.DIN_5480 Or _
        value = InternationalStandard.DIN_5482 Or _
        value = InternationalStandard.JIS_B_1603 Then
        ' The stored units change here and the lengths are rescaled, since the Units setter
        ' refuses DIN 5480 and 5482 and the getter forces their units.
        If m_intUnits = ciUnits.Inches Then
          ' Only an inch setting is changed. The unit field is written before SwitchUnits so that
          ' its guard, which compares against Units, lets the rescale run.
          m_intUnits = ciUnits.Metric
          SwitchUnits(m_intUnits)
        End If
      Else
        If value = InternationalStandard.SAE Then
          ' SAE is treated as an inch standard, so a metric spline is switched to inches the same
          ' way.
          If m_intUnits = ciUnits.Metric Then
            m_intUnits = ciUnits.Inches
            SwitchUnits(m_intUnits)
          End If
        End If
      End If
    End Set
  End Property

  <Category("a Standard"), PropertyOrder(501)>
  <DescriptionAttribute("Defines the root and fit for the component.")>
  Public Shadows Property Root_and_Fit() As RootAndFit
    Get
      ' DIN 5480 keeps only a stored flat root major diameter fit and reports any other stored fit
      ' as flat root side fit without changing it; DIN 5482 always reports flat root side fit.
      If Me.Standard = InternationalStandard.DIN_5480 Then
        If Me.m_intFit = CInt(RootAndFit.Flat_Root_Major_Diameter_Fit) Then
          Return CType(Me.m_intFit, RootAndFit)
        Else
          Return RootAndFit.Flat_Root_Side_Fit
        End If
      ElseIf Me.Standard = InternationalStandard.DIN_5482 Then
        Return RootAndFit.Flat_Root_Side_Fit
      Else
        ' This getter rewrites m_intFit when the stored fit does not belong to the current
        ' standard. SAE fits map to fillet root side fit, and the involute fits map to SAE no-load.
        If Me.Standard = InternationalStandard.SAE Then
          If Me.m_intFit = CInt(RootAndFit.Flat_Root_Side_Fit) Or Me.m_intFit = CInt(RootAndFit.Flat_Root_Major_Diameter_Fit) Or Me.m_intFit = CInt(RootAndFit.Fillet_Root_Side_Fit) Then
            Me.m_intFit = CInt(RootAndFit.SAE_To_Slide_No_Load)
          End If
        Else
          If Me.m_intFit = CInt(RootAndFit.SAE_To_Slide_No_Load) Or Me.m_intFit = CInt(RootAndFit.SAE_To_Slide_With_Load) Or Me.m_intFit = CInt(RootAndFit.SAE_To_Drive_To_Slide) Then
            Me.m_intFit = CInt(RootAndFit.Fillet_Root_Side_Fit)
          End If
        End If

        Return CType(Me.m_intFit, RootAndFit)
      End If
    End Get

    Set(value As RootAndFit)
      ' CStr of an enum value gives its underlying number as text, so the fit text receives digits
      ' here.
      m_strFit = CStr(value)
      m_intFit = CShort(value)
    End Set
  End Property

  <Category("a Standard"), PropertyOrder(502)>
  <DescriptionAttribute("Sets the manufacturing method for the component.")>
  Public Property Manufacturing_Method_DIN() As SplineInternal.ManufacturingMethod
    Get
      Return Me.m_strManufacturingMethod
    End Get
    Set(ByVal Value As SplineInternal.ManufacturingMethod)
      ' Ignored silently while the component is locked.
      If Not Me.blnLocked Then
        Me.m_strManufacturingMethod = Value
      End If
    End Set
  End Property

  <Category("a Standard"), PropertyOrder(503)>
  <Description("")>
  Public Overloads ReadOnly Property Designation() As String
    Get
      ' Builds a DIN 5480 designation: DIN 5480-N, an A for major diameter fit, then reference
      ' diameter, module, pressure angle, tooth count and tolerance grade joined by x, followed by
      ' the deviation. The #.### format drops trailing zeros, so a module of 2 prints without
      ' decimals.
      If Me.Standard = InternationalStandard.DIN_5480 Then
        Dim strDINDesignation As String = "DIN 5480-N"
        If Root_and_Fit = RootAndFit.Flat_Root_Major_Diameter_Fit Then
          strDINDesignation += "A"
        End If
        Return strDINDesignation & _
        Format(dblDINReferenceDiameter, "#.###") & _
        "x" & Format(dblModule, "#.###") & _
        "x" & Format(dblPressureAngle, "#.###") & _
        "x" & intNumberOfTeeth.ToString & _
        "x" & Tolerance_Grade.ToString & _
        Deviation.ToString
      ElseIf Me.Standard = InternationalStandard.DIN_5482 Then
        ' DIN 5482 uses the minimum major and minor diameters in their default ToString form.
        Return "A " & dblMajorDiameterMin.ToString & "x" & dblMinorDiameterMin.ToString & " DIN 5482"
      Else
        ' Both ANSI designations take the last character of the tolerance class name and append H.
        ' R marks flat root side fit and P marks any other fit. Standards not handled here, such
        ' as SAE and JIS, return N/A.
        If Me.Standard = InternationalStandard.ANSI_Fine_Pitch_B92_1_1996 Then
          Dim strDesignationString As String
          strDesignationString = "INT " & intNumberOfTeeth.ToString & "Z x " & _
          Format(dblNormalPitch, "##.###") & "/" & Format(dblStubPitch, "##.###") & " x " & _
          Format(dblPressureAngle, "##.###")
          If Root_and_Fit = RootAndFit.Flat_Root_Side_Fit Then
            strDesignationString += "R x "
          Else
            strDesignationString += "P x "
          End If

          strDesignationString += Right(Me.Tolerance_Class.ToString, 1) & "H ANSI B92.1-1996"
          Return strDesignationString
        Else
          If Me.Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
            Dim strDesignationString As String
            strDesignationString = "INT " & intNumberOfTeeth.ToString & "Z x " & _
            Format(dblModule, "##.###") & "m x " & _
            Format(dblPressureAngle, "##.###")
            If Root_and_Fit = RootAndFit.Flat_Root_Side_Fit Then
              strDesignationString += "R x "
            Else
              strDesignationString += "P x "
            End If

            strDesignationString += Right(Me.Tolerance_Class.ToString, 1) & "H ANSI B92.2M-1980"
            Return strDesignationString
          Else
            Return "N/A"
          End If

        End If
      End If

    End Get
  End Property

  <Category("a Standard"), PropertyOrder(504)>
  <DescriptionAttribute("Addendum Coefficient is a constant that is divided by the diametral pitch to determine the length of the " &
                        "addendum before any modification.")>
  Public ReadOnly Property Coefficient_Addendum() As String
    Get
      ' The three coefficient readouts show n/a for DIN 5482 and SAE and otherwise format the
      ' stored coefficient. The dedendum uses four decimals, while the addendum and fillet use
      ' five.
      If Me.Standard = InternationalStandard.DIN_5482 Then
        Return "n/a"
      Else
        If Me.Standard = InternationalStandard.SAE Then
          Return "n/a"
        Else
          Return Format(Me.dblAddendumCoef, "0.00000")
        End If
      End If
    End Get
  End Property


  <Category("a Standard"), PropertyOrder(505)>
  <DescriptionAttribute("Dedendum Coefficient is a constant that is divided by the diametral pitch to determine the length of the " &
                        "dedendum before any modification.")>
  Public ReadOnly Property Coefficient_Dedendum() As String
    Get
      If Me.Standard = InternationalStandard.DIN_5482 Then
        Return "n/a"
      Else
        If Me.Standard = InternationalStandard.SAE Then
          Return "n/a"
        Else
          Return Format(Me.dblDedendumCoef, "0.0000")
        End If
      End If
    End Get
  End Property

  <Category("a Standard"), PropertyOrder(506)>
  <DescriptionAttribute("Fillet Coefficient is a constant that is divided by the diametral pitch to determine the radius of the hob tip " &
                        "that creates gear tooth root.")>
  Public Overloads ReadOnly Property Coefficient_Fillet() As String
    Get
      If Me.Standard = InternationalStandard.DIN_5482 Then
        Return "n/a"
      Else
        If Me.Standard = InternationalStandard.SAE Then
          Return "n/a"
        Else
          Return Format(Me.dblFilletCoef, "0.00000")
        End If
      End If
    End Get
  End Property

#End Region ' Standard

#Region " Part Modeling"
  <Category("b Part Modeling"), Description("Sets the units for the component, select inches or mm.")>
  Overrides Property Units() As ciUnits
    Get
      ' Reading units corrects the stored field for SAE, DIN 5480 and DIN 5482 without rescaling
      ' any lengths; the Standard setter does the rescaling when those standards are chosen.
      If Standard = InternationalStandard.SAE Then
        m_intUnits = ciUnits.Inches
      ElseIf Standard = InternationalStandard.DIN_5480 Then
        m_intUnits = ciUnits.Metric
      ElseIf Standard = InternationalStandard.DIN_5482 Then
        m_intUnits = ciUnits.Metric
      End If
      Return m_intUnits
    End Get
    Set(Value As ciUnits)
      ' Changes are refused while locked and for DIN 5480 or 5482, whose units are fixed; ANSI
      ' B92.2M and JIS can still be changed here. SwitchUnits runs only when the value differs,
      ' and only after the field is updated so its guard passes.
      If Not blnLocked AndAlso (Not Standard = InternationalStandard.DIN_5480 And Not Standard = InternationalStandard.DIN_5482) Then
        If Not Value = m_intUnits Then
          m_intUnits = Value
          SwitchUnits(m_intUnits)
        End If
      Else
        Exit Property

      End If
    End Set
  End Property

#End Region ' Part Modeling

#Region " a Pitch"

  <Category("c Pitch"), PropertyOrder(510)>
  <DescriptionAttribute("Diametral Pitch is used in imperial system gears.")>
  Public Overloads Property Pitch_Diametral() As String
    Get
      If Standard = InternationalStandard.SAE Then
        Return "n/a"
      Else
        Return Format(Me.dblDiametralPitch, strDecimals & "00")
      End If
    End Get
    Set(ByVal Value As String)
      If Not blnLocked Then
        Dim dblTemp As Double, blnOK As Boolean
        ' Parses to four decimals, then overrides the stub pitch that the dblDiametralPitch setter
        ' derived with a fixed two-to-one ratio: diametral pitch 12 gives stub pitch 24.
        ' SetAllMateDPs then runs with the new pitch. Exceptions are shown in a message box
        ' instead of propagating.
        Try
          Default1.ExtractSimpleValue(Value, dblTemp, 4, blnOK)
          If blnOK Then 'check for normal value
            Me.dblDiametralPitch = dblTemp
            Me.dblStubPitch = Me.dblDiametralPitch * 2
            SetAllMateDPs()
          End If
        Catch ex As Exception
          MessageBox.Show(ex.Message)
        End Try
      End If
    End Set
  End Property

  <Category("c Pitch"), PropertyOrder(511)>
  <DescriptionAttribute("Stub Diametral Pitch is used with Old American Standard.")>
  Public Overloads Property Pitch_Diametral_Stub() As String
    Get
      If Standard = InternationalStandard.SAE Then
        Return "n/a"
      Else
        Return Format(dblStubPitch, "0.0000")
      End If
    End Get
    Set(ByVal Value As String)
      If blnLocked Then Exit Property
      Dim dblTemp As Double, blnOK As Boolean
      Try
        Default1.ExtractSimpleValue(Value, dblTemp, 4, blnOK)
        If blnOK Then 'check for normal value
          ' The addendum coefficient is the ratio of diametral pitch to stub pitch, so 12 over 24
          ' gives 0.5. The stub pitch is then written to its field directly, bypassing the
          ' property setter.
          Me.m_dblAddendumCoef = (Me.dblDiametralPitch / dblTemp)
          Me.m_dblStubPitch = dblTemp
          ' With no tolerance class, addendum = (a + a·x) / P · Inch and dedendum = (d − a·x) / P
          ' · Inch. Here a and d are the addendum and dedendum coefficients, x the modification
          ' coefficient and P the diametral pitch. With a = 0.5, x = 0 and P = 12, the addendum is
          ' about 0.04167 times Inch.
          If Me.Tolerance_Class = enumTolerance_Class.No_Class Then
            Me.dblAddendum = (Me.dblAddendumCoef / Me.dblDiametralPitch + Me.dblAddendumCoef * Me.dblAddModCoef / Me.dblDiametralPitch) * Inch
            Me.dblDedendum = (Me.dblDedendumCoef / Me.dblDiametralPitch - Me.dblAddendumCoef * Me.dblAddModCoef / Me.dblDiametralPitch) * Inch
          End If
        End If

      Catch ex As Exception
        MessageBox.Show(ex.Message)
      End Try

    End Set
  End Property

  <Category("c Pitch"), PropertyOrder(512)>
  <DescriptionAttribute("Module is used in metric system gears.  Module = 25.4 / diametral pitch.")>
  Public Overloads Property Modular() As String
    Get
      If Me.Standard = InternationalStandard.SAE Then
        Return "n/a"
      Else
        Return Format(Me.dblModule, "0.00000")
      End If
    End Get
    Set(value As String)
      If Not blnLocked Then
        Dim blnOK As Boolean
        Dim dblTemp As Double, dblModuleTemp As Double
        ' Module is parsed to five decimals. For DIN 5480 it is rounded to four places and checked
        ' against the preferred series; a value outside the series only raises a warning and is
        ' still applied.
        Default1.ExtractSimpleValue(value, dblModuleTemp, 5, blnOK)
        If blnOK Then 'check for normal value
          If Me.Standard = InternationalStandard.DIN_5480 Then
            dblTemp = Round(dblModuleTemp, 4)
            If dblTemp <> 0.5 AndAlso _
              dblTemp <> 0.6 AndAlso _
              dblTemp <> 0.75 AndAlso _
              dblTemp <> 0.8 AndAlso _
              dblTemp <> 1.0 AndAlso _
              dblTemp <> 1.25 AndAlso _
              dblTemp <> 1.5 AndAlso _
              dblTemp <> 1.75 AndAlso _
              dblTemp <> 2.0 AndAlso _
              dblTemp <> 2.5 AndAlso _
              dblTemp <> 3.0 AndAlso _
              dblTemp <> 4.0 AndAlso _
              dblTemp <> 5.0 AndAlso _
              dblTemp <> 6.0 AndAlso _
              dblTemp <> 8.0 AndAlso _
              dblTemp <> 10.0 Then
              MessageBox.Show("The value is not in the preferred series for DIN splines.", "DalleRia")
            End If


          End If

          ' Diametral pitch is 25.4 divided by module, and stub pitch is twice that: module 2
          ' gives 12.7 and 25.4.
          Me.dblDiametralPitch = 25.4 / dblModuleTemp
          Me.dblStubPitch = Me.dblDiametralPitch * 2
        End If

      End If
    End Set
  End Property

  <Category("c Pitch"), PropertyOrder(513)>
  <DescriptionAttribute("Circular Pitch is the arc length of a single pitch at the pitch diameter.")>
  Public Overloads Property Pitch_Circular() As String
    Get
      If Me.Standard = InternationalStandard.SAE Then
        Return "n/a"
      Else
        Return Format(Me.dblCirclePitch, Me.strDecimals & Me.LengthUnits)
      End If
    End Get

    Set(value As String)
      If Not Me.blnLocked Then
        Dim blnOK As Boolean
        Dim dblTemp As Double
        ' Input is parsed as a length in the current units, then converted to diametral pitch by
        ' the dblCirclePitch setter.
        Default1.ExtractLinearValue(value, dblTemp, 4, Me.LengthUnits, blnOK)

        If blnOK Then 'check for normal value
          Me.dblCirclePitch = dblTemp
        End If
      End If
    End Set
  End Property

#End Region

  Private m_blnFlipBackLash(0) As Boolean

  Private m_dblChordalMeasurement As Double

  ''' <summary>
  ''' Backed by a field that is not serialized, so this choice is not persisted with the spline.
  ''' </summary>
  <Browsable(False)>
  Property blnUseAutoChordal() As Boolean
    Get
      Return Me.m_blnUseAutoChordal
    End Get
    Set(ByVal value As Boolean)
      Me.m_blnUseAutoChordal = value
    End Set
  End Property

  ''' <summary>
  ''' Auto pin is stored inverted in slot 5 of m_intStream: zero reads True, so a fresh stream array
  ''' means auto pin is on.
  ''' </summary>
  <Browsable(False)>
  Property blnUseAutoPin() As Boolean
    Get
      If Me.m_intStream(5) = 0 Then Return True
      Return False
    End Get
    Set(ByVal value As Boolean)
      If value Then
        Me.m_intStream(5) = 0
      Else
        Me.m_intStream(5) = 1
      End If

    End Set
  End Property

  ''' <summary>
  ''' Returns the addendum modification as a length. The ANSI standards, JIS and unlisted standards
  ''' give zero. DIN 5480 gives coefficient times module unless no deviation is set, and DIN 5482
  ''' looks up a fixed value by tooth count.
  ''' </summary>
  <Browsable(False)>
  Public Property dblAddendumModification() As Double
    Get
      If Me.Standard = InternationalStandard.ANSI_Fine_Pitch_B92_1_1996 Then Return 0
      If Me.Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then Return 0

      If Me.Standard = InternationalStandard.DIN_5480 Then
        If Me.Deviation = enmTolerance_Position.No_Class Then Return 0
        Return Me.dblAddModCoef * Me.dblModule
      End If

      If Me.Standard = InternationalStandard.DIN_5482 Then
        ' Tooth counts missing from the table, such as 11 or anything above 44, give zero.
        Select Case Me.intNumberOfTeeth
          Case 8
            Return 0.5
          Case 9
            Return 0.7
          Case 10
            Return 0.4
          Case 12
            Return -0.2
          Case 13
            Return 0.0
          Case 14
            Return 0.55
          Case 15
            Return 0.302
          Case 16
            Return 0.327
          Case 17
            Return 0.102
          Case 18
            Return 0.675
          Case 19
            Return 0.0
          Case 20
            Return 0.049
          Case 21
            Return 0.099
          Case 22
            Return -0.181
          Case 23
            Return 0.119
          Case 24
            Return -0.181
          Case 25
            Return -0.231
          Case 26
            Return 0.019
          Case 27
            Return 0.518
          Case 28
            Return 0.768
          Case 29
            Return -0.434
          Case 30
            Return 0.015
          Case 31
            Return -0.034
          Case 32
            Return -0.184
          Case 33
            Return -0.134
          Case 34
            Return 0.315
          Case 35
            Return 0.765
          Case 36
            Return 0.715
          Case 37
            Return -2.425
          Case 38
            Return -2.05
          Case 39
            Return -1.673
          Case 40
            Return -1.799
          Case 41
            Return -1.923
          Case 42
            Return -1.549
          Case 43
            Return -1.175
          Case 44
            Return -1.299
          Case Else
            Return 0
        End Select
      End If

      If Me.Standard = InternationalStandard.JIS_B_1603 Then
        Return 0
      End If

      Return 0
    End Get
    Set(ByVal Value As Double)
      ' Only DIN 5480 stores a new value, by converting it back to a coefficient: 0.9 with module
      ' 2 gives 0.45. A zero module is skipped so there is no division by zero.
      If Me.Standard = InternationalStandard.DIN_5480 Then
        If Not Me.dblModule = 0 Then
          Me.dblAddModCoef = Value / Me.dblModule
        End If
      End If
    End Set
  End Property

  <Browsable(False)>
  Public Property dblAddModCoef() As Double
    Get
      ' For DIN 5482 the coefficient is derived rather than stored. For example, 16 teeth give
      ' diametral pitch 14.514..., module 25.4 / 14.514... = 1.75, and 0.327 / 1.75 ≈ 0.187. The
      ' setter still stores a value, but DIN 5482 reads ignore it.
      If Me.Standard = InternationalStandard.DIN_5482 Then
        Return Me.dblAddendumModification / Me.dblModule
      Else
        Return Me.m_dblAddModCoef
      End If
    End Get
    Set(ByVal Value As Double)
      Me.m_dblAddModCoef = Value
    End Set
  End Property


  <Browsable(False)>
  Public Overloads Property dblDiametralPitch() As Double
    Get
      ' Under DIN 5482 the pitch is chosen from the tooth count and written back into the field on
      ' every read, overwriting any value set earlier; counts above 44 give 99.
      If Me.Standard = InternationalStandard.DIN_5482 Then
        Select Case Me.intNumberOfTeeth
          Case Is <= 14
            Me.m_dblDiametralPitch = 15.874999999999998
          Case Is <= 18
            Me.m_dblDiametralPitch = 14.514285714285714
          Case Is <= 21
            Me.m_dblDiametralPitch = 13.368421052631579
          Case Is <= 28
            Me.m_dblDiametralPitch = 12.7
          Case Is <= 36
            Me.m_dblDiametralPitch = 12.095238095238095
          Case Is <= 44
            Me.m_dblDiametralPitch = 11.288888888888888
          Case Else
            Me.m_dblDiametralPitch = 99
        End Select
      End If

      Return Me.m_dblDiametralPitch
    End Get
    Set(ByVal Value As Double)
      ' Non-positive values are ignored. Stub pitch is recomputed as diametral pitch over the
      ' stored addendum coefficient, for example 12 / 0.5 = 24.
      If Value > 0 Then
        Me.m_dblDiametralPitch = Value
        Me.m_dblStubPitch = Me.m_dblDiametralPitch / Me.m_dblAddendumCoef
      End If
    End Set
  End Property

  <Browsable(False)>
  Public Property dblCirclePitch() As Double
    Get
      ' Circular pitch is π divided by diametral pitch, scaled by Inch into current length units;
      ' 12.7 gives about 0.2474 times Inch. The setter inverts the same relation.
      Return (PI / Me.dblDiametralPitch) * Inch
    End Get
    Set(ByVal Value As Double)
      Me.dblDiametralPitch = (PI / Value) * Inch
    End Set
  End Property

  <Browsable(False)>
  ReadOnly Property dblModule() As Double
    Get
      ' Module is always 25.4 divided by diametral pitch. Under DIN 5480, reading it also writes a
      ' warning into message slot 30 when the module is not in the preferred series; other
      ' standards clear the slot. The module is rounded to four places first so floating-point
      ' error, as in 25.4 / 12.7, does not defeat the comparison.
      Dim dblCheck As Double, intIndex As Short
      intIndex = 30
      If Me.Standard = InternationalStandard.DIN_5480 Then

        dblCheck = Round(25.4 / dblDiametralPitch, 4)

        If dblCheck = 0.5 OrElse _
           dblCheck = 0.6 OrElse _
           dblCheck = 0.75 OrElse _
           dblCheck = 0.8 OrElse _
           dblCheck = 1.0 OrElse _
           dblCheck = 1.25 OrElse _
           dblCheck = 1.5 OrElse _
           dblCheck = 1.75 OrElse _
           dblCheck = 2.0 OrElse _
           dblCheck = 2.5 OrElse _
           dblCheck = 3.0 OrElse _
           dblCheck = 4.0 OrElse _
           dblCheck = 5.0 OrElse _
           dblCheck = 6.0 OrElse _
           dblCheck = 8.0 OrElse _
           dblCheck = 10.0 Then
          Me.Item(intIndex) = ""
        Else
          Me.Item(intIndex) = "The Module is not a standard increment."
        End If
      Else
        Me.Item(intIndex) = ""
      End If

      Return 25.4 / Me.dblDiametralPitch
    End Get
  End Property

  <Category("e Spline Geometry Data"), PropertyOrder(420)>
  <DescriptionAttribute("Defines the number of teeth for this component.")>
  Public Overloads Property Number_of_teeth() As Double
    Get
      Return CDbl(intNumberOfTeeth)
    End Get
    Set(ByVal Value As Double)
      ' SAE accepts only 4, 6, 10 or 16 teeth and warns otherwise. DIN 5480 ignores direct entry,
      ' since its tooth count is set through the reference diameter. Other standards accept values
      ' above zero up to the configured maximum. CInt rounds fractional input to the nearest whole
      ' number, with halves going to the even neighbour.
      If Not Me.blnLocked Then
        If Me.Standard = InternationalStandard.SAE Then
          If Value = 4 Or Value = 6 Or Value = 10 Or Value = 16 Then
            Me.m_intNumberofTeeth = CInt(Value)

          Else
            MessageBox.Show("The number of teeth for a SAE is limited to 4, 6, 10 or 16", "DalleRia", MessageBoxButtons.OK)
          End If
        Else
          If Me.Standard <> InternationalStandard.DIN_5480 AndAlso _
              (Value <= Default1.objOptions.intMaxNumTeeth And _
              Value > 0) Then
            Me.m_intNumberofTeeth = CInt(Value)
          End If
        End If
      End If
    End Set
  End Property

  <Category("e Spline Geometry Data"), PropertyOrder(421)>
  <DescriptionAttribute("Pressure Angle is the angle of the tooth at the pitch diameter.")>
  Public Overloads Property Pressure_Angle() As String
    Get
      If Standard = InternationalStandard.SAE Then
        Return "n/a"
      Else
        Return Format(Me.dblPressureAngle, Me.strDecimals & Default1.Angle_Units)
      End If
    End Get
    Set(ByVal Value As String)
      If Not blnLocked Then
        Dim dblTemp As Double, blnOK As Boolean
        ' Angle text is parsed in degrees to four decimals and stored in the field directly, with
        ' no standard check.
        Default1.ExtractDegreeValue(Value, dblTemp, 4, blnOK)
        If blnOK Then 'check for normal value
          Me.m_dblPressureAngle = dblTemp
        End If
      End If
    End Set
  End Property

  <Category("e Spline Geometry Data"), PropertyOrder(423)>
  <DescriptionAttribute("Defines the diameter of the blank for creating an internal spline as a separate component.")>
  Public Overloads Property Blank_Diameter() As String
    Get
      Return Format(Me.dblBlankDiameter, Me.strDecimals & Me.LengthUnits)
    End Get
    Set(value As String)
      If Not Me.blnLocked Then
        Dim blnOK As Boolean
        Dim dblTemp As Double
        ' Parsed as a length in the current units; unparsable text leaves the diameter unchanged.
        Default1.ExtractLinearValue(value, dblTemp, 4, Me.LengthUnits, blnOK)

        If blnOK Then 'check for normal value
          Me.dblBlankDiameter = dblTemp
        End If
      End If
    End Set
  End Property

  <Category("e Spline Geometry Data"), PropertyOrder(523)>
  <DescriptionAttribute("Pitch Diameter is a theoretical diameter of the spline.")>
  Public Overloads Property Diameter_Pitch() As String
    Get
      If Me.Standard = InternationalStandard.SAE Then
        Return "n/a"
      Else
        Return Format(Me.dblPitchDiameter, Me.strDecimals & Me.LengthUnits)
      End If
    End Get
    Set(value As String)
      If Not Me.blnLocked Then
        Dim blnOK As Boolean
        Dim dblTemp As Double
        ' Parsed as a length in the current units; unparsable text leaves the pitch diameter
        ' unchanged.
        Default1.ExtractLinearValue(value, dblTemp, 4, Me.LengthUnits, blnOK)

        If blnOK Then 'check for normal value
          Me.dblPitchDiameter = dblTemp
        End If
      End If
    End Set
  End Property

  <Category("e Spline Geometry Data"), PropertyOrder(524)>
  <DescriptionAttribute("Defines the Reference Diameter for the DIN standard.")>
  Public Overloads Property Diameter_Reference_DIN() As String
    Get
      Dim intIndex As Short
      ' Reading writes a DIN 5480 notice into message slot 6 while the addendum modification
      ' coefficient is zero, treating zero as no reference diameter chosen. The value itself is
      ' shown rounded to a whole number for DIN 5480 and 5482.
      intIndex = 6
      If Me.Standard = InternationalStandard.DIN_5480 Then
        If Me.dblAddModCoef = 0 Then
          Me.Item(intIndex) = "A DIN 5480 Reference diameter has not been specified."
        Else
          Me.Item(intIndex) = ""
        End If
      Else
        Me.Item(intIndex) = ""
      End If

      If Me.Standard = InternationalStandard.DIN_5480 Or Me.Standard = InternationalStandard.DIN_5482 Then
        Return Format(Me.dblDINReferenceDiameter, "0" & Me.LengthUnits)
      Else
        Return "n/a"
      End If
    End Get
    Set(ByVal Value As String)
      If Not Me.blnLocked Then
        If Me.Standard = InternationalStandard.DIN_5480 Then
          Dim dblTemp As Double, blnOK As Boolean
          Dim intTeeth As Single
          ' Only DIN 5480 accepts input. CShort rounds the reference diameter to a whole number
          ' for the tooth lookup. A result ending in .5 means two tooth counts fit, and the user
          ' picks the lower with Yes or the higher with No.
          Default1.ExtractSimpleValue(Value, dblTemp, 4, blnOK)
          If blnOK Then 'check for normal value
            intTeeth = dblDINTeethByRefDia(dblModule, CShort(dblTemp))
            'if the intTeeth has a partial tooth value then ask the user which the want
            If Not intTeeth = Round(intTeeth, 0) Then
              If MessageBox.Show("This reference diameter has two options for the number of teeth.  Select YES for " & (intTeeth - 0.5).ToString & " or NO for " & (intTeeth + 0.5).ToString, _
                               "DalleRia", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                intTeeth = CSng(intTeeth - 0.5)
              Else
                intTeeth = CSng(intTeeth + 0.5)
              End If
            End If

            ' A new, nonzero tooth count takes the shaft coefficient from the DIN lookup and
            ' negates it for the internal spline; a zero coefficient means the combination is
            ' invalid, and nothing changes.
            If Not intTeeth = 0 And Not intTeeth = Me.intNumberOfTeeth Then
              Dim dblAddModCoef As Double
              dblAddModCoef = dblDINShaftAddModCoef(dblModule, CShort(dblTemp), CShort(intTeeth))

              If Not dblAddModCoef = 0 Then
                Me.intNumberOfTeeth = CInt(intTeeth)
                Me.dblAddModCoef = -dblAddModCoef

              Else 'No valid addendum modification coefficient could be found.  Do nothing
                MessageBox.Show("Invalid reference diameter for module " & dblModule.ToString & " and " & intTeeth.ToString & " number of teeth.", "DalleRia")

              End If

            Else 'Determine the addendum modification coefficient
              Dim dblAddModCoef As Double
              ' For the same tooth count, or when no count is found, the coefficient is solved
              ' from d = m·z + 1.1·m − 2·x·m. With m = 2, z = 16 and d = 35: 32 + 2.2 = 34.2, and
              ' (35 − 34.2) / 4 = 0.2, negated to −0.2. Values of magnitude 2 or more are rejected
              ' with a message.
              dblAddModCoef = -(dblTemp - (dblModule * intNumberOfTeeth + 1.1 * dblModule)) / (2 * dblModule)

              'don't want tooth heights to be completely negative
              If Math.Abs(dblAddModCoef) < 2 Then
                Me.dblAddModCoef = dblAddModCoef

              Else 'No valid addendum modification coefficient could be found.  Do nothing
                MessageBox.Show("Invalid reference diameter of " & Value & "mm for module " & dblModule.ToString, "DalleRia")

              End If
            End If

          End If
        Else
          MessageBox.Show("This is for DIN Standard only.", "DalleRia")

        End If
      End If
    End Set
  End Property

#End Region

#Region " Annotation"

  ''' <summary>
  ''' Each spline owns its own annotation settings object, created along with the spline.
  ''' </summary>
  Public Annotation As New AnnotationSplineInternal

#End Region

  Private m_dblRPM(0) As Double

  ''' <summary>
  ''' Not serialized, so it is not persisted; the True default is applied when the object is
  ''' constructed.
  ''' </summary>
  <NonSerialized>
  Private m_blnUseAutoChordal As Boolean = True

#Region " Solder Using System"

  'variables for the Define Spline Geometry based on typical values 
  Private m_intStream(9) As Integer
  ''' <summary>
  ''' m_intStream, declared just above, holds the Recalculate flag in slot 2 and the inverted auto
  ''' pin flag in slot 5. Slot 0 of this double stream is set to 1 by the constructor. Each array
  ''' has ten slots, indices 0 to 9.
  ''' </summary>
  Private m_dblStream(9) As Double
  ''' <summary>
  ''' m_strStream2 holds the notes text behind strNotes.
  ''' </summary>
  Private m_strStream0, m_strStream1, m_strStream2, m_strStream3, m_strStream4, m_strStream5, m_strStream6, m_strStream7, m_strStream8, m_strStream9 As String

#End Region
End Class
