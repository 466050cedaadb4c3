' Holds a set of Boolean switches, each shown as a categorised, ordered entry in a property grid,
' and turns them into a block of annotation text for a spline. Each public property reads and
' writes one private flag, and CreateAnnotationStringINT reads those properties in its own fixed
' order. It appends label lines only for the switches that are on. A legacy flag changes the
' quoted item names and drops or merges some lines. Most flags start True, but the
' tolerance-standard flags and the flag behind Manufacturing_Method_DIN start False, so those
' switches are off on a new instance.
Imports System.ComponentModel

''' <summary>
''' Serializable marks the class for .NET runtime serialization, which includes its private flag
''' fields. The TypeConverter attribute attaches OrderedPropertyGrid.PropertySorter, which goes with
''' the PropertyOrder numbers set on each property below.
''' </summary>
<Serializable(),
TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationSplineInternal
    ''' <summary>
    ''' Backed by m_blnTheta, which is declared lower in the class with a default of True. The
    ''' letter prefix on each Category string (a, c, e, g, h, j) decides where that group falls in
    ''' the grid's alphabetical category order.
    ''' </summary>
    <Category("a Standard"),
    OrderedPropertyGrid.PropertyOrder(400),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Designation() As Boolean
        Get
            Return m_blnTheta
        End Get
        Set(ByVal value As Boolean)
            m_blnTheta = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True, so the Standard section is emitted unless it is switched off.
    ''' </summary>
    Private m_blnTypeofFit As Boolean = True
    <Category("a Standard"),
    OrderedPropertyGrid.PropertyOrder(401),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Standard() As Boolean
        Get
            Return m_blnTypeofFit
        End Get
        Set(ByVal value As Boolean)
            m_blnTypeofFit = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnDelta, which defaults to False, so this switch starts off on a new instance.
    ''' </summary>
    <Category("a Standard"),
    OrderedPropertyGrid.PropertyOrder(402),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Manufacturing_Method_DIN() As Boolean
        Get
            Return m_blnDelta
        End Get
        Set(ByVal value As Boolean)
            m_blnDelta = value
        End Set
    End Property


    ''' <summary>
    ''' Backing flag for Number_of_Teeth. It emits one line with the same text in both legacy and
    ''' current modes.
    ''' </summary>
    Private m_blnNumberofTeeth As Boolean = True
    <Category("e Spline Geometry Data"),
    OrderedPropertyGrid.PropertyOrder(420),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumberofTeeth
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberofTeeth = value
        End Set
    End Property

    Private m_blnPressureAngle As Boolean = True
    <Category("e Spline Geometry Data"),
    OrderedPropertyGrid.PropertyOrder(421),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pressure_Angle() As Boolean
        Get
            Return m_blnPressureAngle
        End Get
        Set(ByVal value As Boolean)
            m_blnPressureAngle = value
        End Set
    End Property


    ''' <summary>
    ''' Backing flag for Diameter_Base. That switch controls two output lines: the base diameter and
    ''' the true involute form diameter.
    ''' </summary>
    Private m_blnDiameterBaseRef As Boolean = True
    <Category("e Spline Geometry Data"),
    OrderedPropertyGrid.PropertyOrder(430),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Diameter_Base() As Boolean
        Get
            Return m_blnDiameterBaseRef
        End Get
        Set(ByVal value As Boolean)
            m_blnDiameterBaseRef = value
        End Set
    End Property



    Private m_blnDiameterMajorMaximum As Boolean = True
    ''' <summary>
    ''' Despite the field's name, this single flag drives all four major and minor diameter lines in
    ''' current mode, and both combined Max/Min lines in legacy mode.
    ''' </summary>
    <Category("e Spline Geometry Data"),
    OrderedPropertyGrid.PropertyOrder(425),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Major_Minor_Diameters() As Boolean
        Get
            Return m_blnDiameterMajorMaximum
        End Get
        Set(ByVal value As Boolean)
            m_blnDiameterMajorMaximum = value
        End Set
    End Property

    Private m_blnDiameterForm As Boolean = True
    Private m_blnDiameterMinor As Boolean = True


    Private m_blnSpaceWidthEffectiveMinimum As Boolean = True
    Private m_blnSpaceWidthEffectiveMaximum As Boolean = True
    Private m_blnMeasurementBetweenPinsMinimum As Boolean = True
    Private m_blnMeasurementBetweenPinsReference As Boolean = True
    Private m_blnSpaceWidthActualMinimum As Boolean = True
    Private m_blnSpaceWidthActualMaximum As Boolean = True

    Private m_blnDiameterPitchRef As Boolean = True
    ''' <summary>
    ''' Backed by m_blnDiameterPitchRef. In legacy mode the quoted name gets a "(Ref)" suffix.
    ''' </summary>
    <Category("e Spline Geometry Data"),
    OrderedPropertyGrid.PropertyOrder(423),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Diameter_Pitch() As Boolean
        Get
            Return m_blnDiameterPitchRef
        End Get
        Set(ByVal value As Boolean)
            m_blnDiameterPitchRef = value
        End Set
    End Property


    Private m_blnPitchDiametral As Boolean = True
    ''' <summary>
    ''' One switch emits two lines, the diametral pitch and the stub pitch, in both modes.
    ''' </summary>
    <Category("c Pitch"),
    OrderedPropertyGrid.PropertyOrder(410),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diametral() As Boolean
        Get
            Return m_blnPitchDiametral
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiametral = value
        End Set
    End Property

    ''' <summary>
    ''' The trailing underscore is needed because Module is a reserved word in Visual Basic. The
    ''' property is backed by m_blnGamma.
    ''' </summary>
    <Category("c Pitch"),
    OrderedPropertyGrid.PropertyOrder(412),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Module_() As Boolean
        Get
            Return m_blnGamma
        End Get
        Set(ByVal value As Boolean)
            m_blnGamma = value
        End Set
    End Property


    ''' <summary>
    ''' Backed by m_blnAlpha. In legacy mode it swaps the quoted name to "Circular Pitch".
    ''' </summary>
    <Category("c Pitch"),
    OrderedPropertyGrid.PropertyOrder(413),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Circular() As Boolean
        Get
            Return m_blnAlpha
        End Get
        Set(ByVal value As Boolean)
            m_blnAlpha = value
        End Set
    End Property


    Private m_blnFilletRadiusMinimum As Boolean = True
    <Category("g Tooth Form"),
    OrderedPropertyGrid.PropertyOrder(444),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Fillet_Radius_Minimum() As Boolean
        Get
            Return m_blnFilletRadiusMinimum
        End Get
        Set(ByVal value As Boolean)
            m_blnFilletRadiusMinimum = value
        End Set
    End Property

    Private m_blnQualityClass As Boolean = True


    ''' <summary>
    ''' These flags do not share names with the properties they back. Alpha backs Pitch_Circular,
    ''' Beta backs Tooth_Thickness, Gamma backs Module_, Delta backs Manufacturing_Method_DIN,
    ''' Epsilon backs AGMA_Standard, Zeta backs DIN_Standard, Eta backs JIS_Standard and Theta backs
    ''' Designation. Because the four False defaults, they keep those switches off until a user
    ''' enables them.
    ''' </summary>
    Private m_blnAlpha As Boolean = True
    Private m_blnBeta As Boolean = True
    Private m_blnGamma As Boolean = True
    Private m_blnDelta As Boolean = False
    Private m_blnEpsilon As Boolean = False
    Private m_blnZeta As Boolean = False
    Private m_blnEta As Boolean = False
    Private m_blnTheta As Boolean = True

    ''' <summary>
    ''' Backed by m_blnBeta, yet it controls the space width lines: five in current mode and four in
    ''' legacy mode.
    ''' </summary>
    <Category("g Tooth Form"),
    OrderedPropertyGrid.PropertyOrder(449),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Tooth_Thickness() As Boolean
        Get
            Return m_blnBeta
        End Get
        Set(ByVal value As Boolean)
            m_blnBeta = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnMeasurementBetweenPinsMinimum. It emits the pin diameter plus three
    ''' measurement lines in current mode, or two in legacy mode.
    ''' </summary>
    <Category("h Inspection"),
       OrderedPropertyGrid.PropertyOrder(461),
       Description("Sets which items will be used during annotating a CAD document.")> Public Property Measurement_Between_Pins() As Boolean
        Get
            Return m_blnMeasurementBetweenPinsMinimum
        End Get
        Set(ByVal value As Boolean)
            m_blnMeasurementBetweenPinsMinimum = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_blnMeasurementBetweenPinsReference. Its lines appear only when myLegacy is
    ''' False.
    ''' </summary>
    <Category("h Inspection"),
       OrderedPropertyGrid.PropertyOrder(465),
       Description("Sets which items will be used during annotating a CAD document.")> Public Property Chordal_Measurement() As Boolean
        Get
            Return m_blnMeasurementBetweenPinsReference
        End Get
        Set(ByVal value As Boolean)
            m_blnMeasurementBetweenPinsReference = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False. When on, and only outside legacy mode, it adds three lines for tolerance
    ''' class, fit class and form clearance.
    ''' </summary>
    <Category("j Tolerances"),
     OrderedPropertyGrid.PropertyOrder(470),
     Description("Sets which items will be used during annotating a CAD document.")> Public Property AGMA_Standard() As Boolean
        Get
            Return m_blnEpsilon
        End Get
        Set(ByVal value As Boolean)
            m_blnEpsilon = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False. When on, and only outside legacy mode, it adds six lines.
    ''' </summary>
    <Category("j Tolerances"),
        OrderedPropertyGrid.PropertyOrder(471),
        Description("Sets which items will be used during annotating a CAD document.")> Public Property DIN_Standard() As Boolean
        Get
            Return m_blnZeta
        End Get
        Set(ByVal value As Boolean)
            m_blnZeta = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False. When on, and only outside legacy mode, it adds two JIS lines. The three
    ''' standards are checked independently, so all enabled sections are appended together.
    ''' </summary>
    <Category("j Tolerances"),
       OrderedPropertyGrid.PropertyOrder(472),
       Description("Sets which items will be used during annotating a CAD document.")> Public Property JIS_Standard() As Boolean
        Get
            Return m_blnEta
        End Get
        Set(ByVal value As Boolean)
            m_blnEta = value
        End Set
    End Property


#Region "CreateAnnotationString Functions"

    ''' <summary>
    ''' For each enabled switch, this appends Default1.CadCase of a label padded to myLen
    ''' characters, then strHeader exactly as passed, then the item name in double quotes, then
    ''' vbNewLine. myLegacy keeps most labels but swaps in older quoted names. It also skips
    ''' Designation, Chordal_Measurement and the three tolerance standards. With every switch off
    ''' the result is an empty string; otherwise it always ends in a line break.
    ''' </summary>
    Public Function CreateAnnotationStringINT(ByVal strHeader As String, ByVal myLegacy As Boolean) As String
        Dim myString As String = ""
        ' This is the pad width for every label. PadRight never truncates, so "Module:" (7
        ' characters) gets 30 spaces, but "Chordal Measurement Teeth to Gage Over:" (39
        ' characters) stays as it is and pushes its strHeader two columns past the other lines.
        Dim myLen As Short = 37

        ' Designation is written only outside legacy mode; a legacy call omits it even when the
        ' switch is on.
        If Designation AndAlso Not myLegacy Then
            ' The tripled quotes put a literal double-quote pair around the item name, so the line
            ' ends with "Designation" in quotes before the line break.
            myString = myString & Default1.CadCase("Designation:".PadRight(myLen)) & strHeader & """Designation""" & vbNewLine
        End If

        If Standard Then
            ' Current mode emits two lines. Legacy mode emits one, keeping the "Root and Fit:"
            ' label but quoting "Type of Fit".
            If Not myLegacy Then
                myString = myString & Default1.CadCase("Standard:".PadRight(myLen)) & strHeader & """Standard""" & vbNewLine
                myString = myString & Default1.CadCase("Root and Fit:".PadRight(myLen)) & strHeader & """Root and Fit""" & vbNewLine 'Type of Fit'
            Else
                myString = myString & Default1.CadCase("Root and Fit:".PadRight(myLen)) & strHeader & """Type of Fit""" & vbNewLine
            End If
        End If

        If Pitch_Diametral Then
            ' Labels are the same in both branches; only the quoted name on the stub line changes,
            ' to "Stub Pitch" in legacy mode.
            If Not myLegacy Then
                myString = myString & Default1.CadCase("Diametral Pitch:".PadRight(myLen)) & strHeader & """Diametral Pitch""" & vbNewLine
                myString = myString & Default1.CadCase("Diametral Pitch Stub:".PadRight(myLen)) & strHeader & """Diametral Pitch Stub""" & vbNewLine
            Else
                myString = myString & Default1.CadCase("Diametral Pitch:".PadRight(myLen)) & strHeader & """Diametral Pitch""" & vbNewLine
                myString = myString & Default1.CadCase("Diametral Pitch Stub:".PadRight(myLen)) & strHeader & """Stub Pitch""" & vbNewLine
            End If
        End If

        If Pitch_Circular Then
            If Not myLegacy Then
                myString = myString & Default1.CadCase("Pitch Circular:".PadRight(myLen)) & strHeader & """Pitch Circular""" & vbNewLine
            Else
                myString = myString & Default1.CadCase("Pitch Circular:".PadRight(myLen)) & strHeader & """Circular Pitch""" & vbNewLine
            End If
        End If

        ' Lines come out in this method's order, not in PropertyOrder order, so Module (412) is
        ' written after Pitch Circular (413). Module, Number of Teeth and Pressure Angle produce
        ' the same text in both modes.
        If Module_ Then
            myString = myString & Default1.CadCase("Module:".PadRight(myLen)) & strHeader & """Module""" & vbNewLine
        End If

        If Number_of_Teeth Then
            myString = myString & Default1.CadCase("Number of Teeth:".PadRight(myLen)) & strHeader & """Number of Teeth""" & vbNewLine
        End If

        If Pressure_Angle Then
            myString = myString & Default1.CadCase("Pressure Angle:".PadRight(myLen)) & strHeader & """Pressure Angle""" & vbNewLine
        End If

        If Diameter_Pitch Then
            If Not myLegacy Then
                myString = myString & Default1.CadCase("Pitch Diameter:".PadRight(myLen)) & strHeader & """Pitch Diameter""" & vbNewLine
            Else
                myString = myString & Default1.CadCase("Pitch Diameter:".PadRight(myLen)) & strHeader & """Pitch Diameter (Ref)""" & vbNewLine
            End If
        End If

        If Diameter_Base Then
            ' Both modes emit two lines. Legacy mode renames the second to "Form Diameter" and
            ' adds "(Ref)" to the first.
            If Not myLegacy Then
                myString = myString & Default1.CadCase("Base Diameter:".PadRight(myLen)) & strHeader & """Base Diameter""" & vbNewLine
                myString = myString & Default1.CadCase("Diameter True Involute Form:".PadRight(myLen)) & strHeader & """Diameter True Involute Form""" & vbNewLine
            Else
                myString = myString & Default1.CadCase("Base Diameter:".PadRight(myLen)) & strHeader & """Base Diameter (Ref)""" & vbNewLine
                myString = myString & Default1.CadCase("Diameter True Involute Form:".PadRight(myLen)) & strHeader & """Form Diameter""" & vbNewLine
            End If
        End If

        If Major_Minor_Diameters Then
            ' Current mode gives separate maximum and minimum lines for major and minor diameters
            ' (four lines). Legacy mode merges them into two Max/Min lines.
            If Not myLegacy Then
                myString = myString & Default1.CadCase("Diameter Major Maximum:".PadRight(myLen)) & strHeader & """Diameter Major Maximum""" & vbNewLine
                myString = myString & Default1.CadCase("Diameter Major Minimum:".PadRight(myLen)) & strHeader & """Diameter Major Minimum""" & vbNewLine
                myString = myString & Default1.CadCase("Diameter Minor Maximum:".PadRight(myLen)) & strHeader & """Diameter Minor Maximum""" & vbNewLine
                myString = myString & Default1.CadCase("Diameter Minor Minimum:".PadRight(myLen)) & strHeader & """Diameter Minor Minimum""" & vbNewLine
            Else
                myString = myString & Default1.CadCase("Diameter Major Max/Min:".PadRight(myLen)) & strHeader & """Major Diameter""" & vbNewLine
                myString = myString & Default1.CadCase("Diameter Minor Max/Min:".PadRight(myLen)) & strHeader & """Minor Diameter""" & vbNewLine
            End If
        End If

        If Tooth_Thickness Then
            ' Legacy mode uses short quoted names beginning with a hyphen and drops the "Space
            ' Width Basic" line, so it emits four lines instead of five.
            If Not myLegacy Then
                myString = myString & Default1.CadCase("Space Width Actual Minimum:".PadRight(myLen)) & strHeader & """Space Width Actual Minimum""" & vbNewLine 'Space Width Actual Minimum'
                myString = myString & Default1.CadCase("Space Width Actual Maximum:".PadRight(myLen)) & strHeader & """Space Width Actual Maximum""" & vbNewLine  'Space Width Actual Maximum'
                myString = myString & Default1.CadCase("Space Width Effective Minimum:".PadRight(myLen)) & strHeader & """Space Width Effective Minimum""" & vbNewLine 'Space Width Effective Min'
                myString = myString & Default1.CadCase("Space Width Effective Maximum:".PadRight(myLen)) & strHeader & """Space Width Effective Maximum""" & vbNewLine 'Space Width Effective Max'
                myString = myString & Default1.CadCase("Space Width Basic:".PadRight(myLen)) & strHeader & """Space Width Basic""" & vbNewLine
            Else
                myString = myString & Default1.CadCase("Space Width Actual Minimum:".PadRight(myLen)) & strHeader & """-Min Actual""" & vbNewLine 'Space Width Actual Minimum'
                myString = myString & Default1.CadCase("Space Width Actual Maximum:".PadRight(myLen)) & strHeader & """-Max Actual""" & vbNewLine  'Space Width Actual Maximum'
                myString = myString & Default1.CadCase("Space Width Effective Minimum:".PadRight(myLen)) & strHeader & """-Min Effective""" & vbNewLine 'Space Width Effective Min'
                myString = myString & Default1.CadCase("Space Width Effective Maximum:".PadRight(myLen)) & strHeader & """-Max Effective""" & vbNewLine 'Space Width Effective Max'
            End If
        End If

        If Measurement_Between_Pins Then
            ' Legacy mode drops the effective maximum line and quotes the Act Min line as "(Ref)".
            If Not myLegacy Then
                myString = myString & Default1.CadCase("Pin Diameter:".PadRight(myLen)) & strHeader & """Pin Diameter""" & vbNewLine 'Pin Diameter'
                myString = myString & Default1.CadCase("Measurement Between Pins Act Max:".PadRight(myLen)) & strHeader & """Measurement Between Pins Act Max""" & vbNewLine 'measurement between pins maximum'
                myString = myString & Default1.CadCase("Measurement Between Pins Act Min:".PadRight(myLen)) & strHeader & """Measurement Between Pins Act Min""" & vbNewLine 'measurement between pins minimum'
                myString = myString & Default1.CadCase("Measurement Between Pins Eff Max:".PadRight(myLen)) & strHeader & """Measurement Between Pins Eff Max""" & vbNewLine 'measurement between pins effective'
            Else
                myString = myString & Default1.CadCase("Pin Diameter:".PadRight(myLen)) & strHeader & """Pin Diameter""" & vbNewLine 'Pin Diameter'
                myString = myString & Default1.CadCase("Measurement Between Pins Act Max:".PadRight(myLen)) & strHeader & """Measurement Between Pins (Max)""" & vbNewLine 'measurement between pins maximum'
                myString = myString & Default1.CadCase("Measurement Between Pins Act Min:".PadRight(myLen)) & strHeader & """Measurement Between Pins (Ref)""" & vbNewLine 'measurement between pins minimum'
            End If
        End If

        ' Both operands are Boolean, so And gives the same result as AndAlso here; chordal lines
        ' appear only when the switch is on and myLegacy is False.
        If Chordal_Measurement And Not myLegacy Then
            myString = myString & Default1.CadCase("Chordal Measurement:".PadRight(myLen)) & strHeader & """Chordal Measurement""" & vbNewLine 'chordal measurement/gage over pins'
            myString = myString & Default1.CadCase("Chordal Measurement Teeth to Gage Over:".PadRight(myLen)) & strHeader & """Chordal Measurement Teeth to Gage Over""" & vbNewLine 'teeth to gage over'
        End If

        ' Only the quoted name differs between modes, with "(Min)" in legacy.
        If Fillet_Radius_Minimum Then
            If Not myLegacy Then
                myString = myString & Default1.CadCase("Fillet Radius Minimum:".PadRight(myLen)) & strHeader & """Fillet Radius Minimum""" & vbNewLine
            Else
                myString = myString & Default1.CadCase("Fillet Radius Minimum:".PadRight(myLen)) & strHeader & """Fillet Radius (Min)""" & vbNewLine
            End If

        End If

        If AGMA_Standard And Not myLegacy Then
            myString = myString & Default1.CadCase("Tolerance Class:".PadRight(myLen)) & strHeader & """Tolerance Class""" & vbNewLine 'spline class'
            myString = myString & Default1.CadCase("Spline Fit Class:".PadRight(myLen)) & strHeader & """Spline Fit Class""" & vbNewLine 'spline fit'
            myString = myString & Default1.CadCase("Form Clearance:".PadRight(myLen)) & strHeader & """Form Clearance""" & vbNewLine 'form clearance'
        End If

        ' The "As", "Tact", "Teff" and "TG" labels are short, so each is padded with many spaces
        ' to reach the 37-character column.
        If DIN_Standard And Not myLegacy Then
            myString = myString & Default1.CadCase("Tolerance Grade:".PadRight(myLen)) & strHeader & """Tolerance Grade""" & vbNewLine 'spline class'
            myString = myString & Default1.CadCase("Deviation:".PadRight(myLen)) & strHeader & """Deviation""" & vbNewLine 'spline fit'
            myString = myString & Default1.CadCase("As:".PadRight(myLen)) & strHeader & """As""" & vbNewLine
            myString = myString & Default1.CadCase("Tact:".PadRight(myLen)) & strHeader & """Tact""" & vbNewLine
            myString = myString & Default1.CadCase("Teff:".PadRight(myLen)) & strHeader & """Teff""" & vbNewLine
            myString = myString & Default1.CadCase("TG:".PadRight(myLen)) & strHeader & """TG""" & vbNewLine
        End If

        If JIS_Standard And Not myLegacy Then
            myString = myString & Default1.CadCase("Tolerance Class JIS:".PadRight(myLen)) & strHeader & """Tolerance Class JIS""" & vbNewLine 'spline class'
            myString = myString & Default1.CadCase("Spline Fit Class JIS:".PadRight(myLen)) & strHeader & """Spline Fit Class JIS""" & vbNewLine 'spline fit'
        End If

        ' The caller receives the whole accumulated block. Nothing is trimmed, so a non-empty
        ' result keeps its final vbNewLine.
        Return myString
    End Function


#End Region

End Class
