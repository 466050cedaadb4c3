Imports System.ComponentModel

''' <summary>
''' Row selector for the drawing note of a spur/helical gear: one flag per group of rows. Each row
''' links to the part property of that name (written by ProcessCustomProperty).
''' </summary>
<Serializable(),
TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationSpur
    ''' <summary>
    ''' Each flag sits beside its property. With &lt;Serializable()&gt; a formatter stores these
    ''' private fields by name, so renaming one changes the stored form. Most flags start True, but
    ''' Form_Diameter, Span_Measurement, Chordal_Thickness, Test_Radius, DIN_Quality, ISO_Grade and
    ''' Material start False, so a new instance leaves those rows out.
    ''' </summary>
    Private m_blnGearStandard As Boolean = True
    ''' <summary>
    ''' The letter before each category name fixes the category order, since the grid sorts category
    ''' names alphabetically. PropertyOrder runs from 400 to 421 in declaration order, which is also
    ''' the row order of CreateAnnotationString. The properties themselves are plain pass-throughs
    ''' with no validation.
    ''' </summary>
    <Category("a Standard"),
    OrderedPropertyGrid.PropertyOrder(400),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Gear_Standard() As Boolean
        Get
            Return m_blnGearStandard
        End Get
        Set(ByVal value As Boolean)
            m_blnGearStandard = value
        End Set
    End Property

    Private m_blnNumberofTeeth As Boolean = True
    <Category("c Gear Data"),
    OrderedPropertyGrid.PropertyOrder(401),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumberofTeeth
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberofTeeth = value
        End Set
    End Property

    Private m_blnPitchDiametral As Boolean = True
    <Category("c Gear Data"),
    OrderedPropertyGrid.PropertyOrder(402),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diametral() As Boolean
        Get
            Return m_blnPitchDiametral
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiametral = value
        End Set
    End Property

    Private m_blnModule As Boolean = True
    <Category("c Gear Data"),
    OrderedPropertyGrid.PropertyOrder(403),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Module_() As Boolean
        Get
            Return m_blnModule
        End Get
        Set(ByVal value As Boolean)
            m_blnModule = value
        End Set
    End Property

    Private m_blnPressureAngle As Boolean = True
    <Category("c Gear Data"),
    OrderedPropertyGrid.PropertyOrder(404),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pressure_Angle() As Boolean
        Get
            Return m_blnPressureAngle
        End Get
        Set(ByVal value As Boolean)
            m_blnPressureAngle = value
        End Set
    End Property

    ''' <summary>
    ''' This flag has an effect only when CreateAnnotationString gets blnHelical True; for a
    ''' straight gear it adds nothing even when set.
    ''' </summary>
    Private m_blnHelix As Boolean = True
    <Category("c Gear Data"),
    OrderedPropertyGrid.PropertyOrder(405),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Helix() As Boolean
        Get
            Return m_blnHelix
        End Get
        Set(ByVal value As Boolean)
            m_blnHelix = value
        End Set
    End Property

    Private m_blnAddendumModification As Boolean = True
    <Category("c Gear Data"),
    OrderedPropertyGrid.PropertyOrder(406),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Addendum_Modification() As Boolean
        Get
            Return m_blnAddendumModification
        End Get
        Set(ByVal value As Boolean)
            m_blnAddendumModification = value
        End Set
    End Property

    Private m_blnPitchDiameter As Boolean = True
    <Category("d Tooth Geometry"),
    OrderedPropertyGrid.PropertyOrder(407),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diameter() As Boolean
        Get
            Return m_blnPitchDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiameter = value
        End Set
    End Property

    Private m_blnBaseDiameter As Boolean = True
    <Category("d Tooth Geometry"),
    OrderedPropertyGrid.PropertyOrder(408),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Base_Diameter() As Boolean
        Get
            Return m_blnBaseDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnBaseDiameter = value
        End Set
    End Property

    Private m_blnMajorDiameter As Boolean = True
    <Category("d Tooth Geometry"),
    OrderedPropertyGrid.PropertyOrder(409),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Major_Diameter() As Boolean
        Get
            Return m_blnMajorDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnMajorDiameter = value
        End Set
    End Property

    Private m_blnMinorDiameter As Boolean = True
    <Category("d Tooth Geometry"),
    OrderedPropertyGrid.PropertyOrder(410),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Minor_Diameter() As Boolean
        Get
            Return m_blnMinorDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnMinorDiameter = value
        End Set
    End Property

    ''' <summary>
    ''' Off by default. Like Base_Diameter, its row is also suppressed for a rack whatever this flag
    ''' says.
    ''' </summary>
    Private m_blnFormDiameter As Boolean = False
    <Category("d Tooth Geometry"),
    OrderedPropertyGrid.PropertyOrder(411),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Form_Diameter() As Boolean
        Get
            Return m_blnFormDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnFormDiameter = value
        End Set
    End Property

    Private m_blnToothThickness As Boolean = True
    <Category("e Tooth Thickness"),
    OrderedPropertyGrid.PropertyOrder(412),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Tooth_Thickness() As Boolean
        Get
            Return m_blnToothThickness
        End Get
        Set(ByVal value As Boolean)
            m_blnToothThickness = value
        End Set
    End Property

    Private m_blnBacklash As Boolean = True
    <Category("e Tooth Thickness"),
    OrderedPropertyGrid.PropertyOrder(413),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Backlash() As Boolean
        Get
            Return m_blnBacklash
        End Get
        Set(ByVal value As Boolean)
            m_blnBacklash = value
        End Set
    End Property

    Private m_blnMeasurementOverPins As Boolean = True
    <Category("f Measurement"),
    OrderedPropertyGrid.PropertyOrder(414),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Measurement_Over_Pins() As Boolean
        Get
            Return m_blnMeasurementOverPins
        End Get
        Set(ByVal value As Boolean)
            m_blnMeasurementOverPins = value
        End Set
    End Property

    ''' <summary>
    ''' Off by default. When set it adds three rows, but only for an external gear outside the
    ''' legacy layout.
    ''' </summary>
    Private m_blnSpanMeasurement As Boolean = False
    <Category("f Measurement"),
    OrderedPropertyGrid.PropertyOrder(415),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Span_Measurement() As Boolean
        Get
            Return m_blnSpanMeasurement
        End Get
        Set(ByVal value As Boolean)
            m_blnSpanMeasurement = value
        End Set
    End Property

    ''' <summary>
    ''' Off by default. When set it adds two rows, chordal thickness and chordal height, and only
    ''' outside the legacy layout.
    ''' </summary>
    Private m_blnChordalThickness As Boolean = False
    <Category("f Measurement"),
    OrderedPropertyGrid.PropertyOrder(416),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Chordal_Thickness() As Boolean
        Get
            Return m_blnChordalThickness
        End Get
        Set(ByVal value As Boolean)
            m_blnChordalThickness = value
        End Set
    End Property

    ''' <summary>
    ''' Off by default. When set it adds three rows, only for external or internal gears and only
    ''' outside the legacy layout.
    ''' </summary>
    Private m_blnTestRadius As Boolean = False
    <Category("f Measurement"),
    OrderedPropertyGrid.PropertyOrder(417),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Test_Radius() As Boolean
        Get
            Return m_blnTestRadius
        End Get
        Set(ByVal value As Boolean)
            m_blnTestRadius = value
        End Set
    End Property

    Private m_blnAGMAQuality As Boolean = True
    <Category("g Tolerances"),
    OrderedPropertyGrid.PropertyOrder(418),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property AGMA_Quality() As Boolean
        Get
            Return m_blnAGMAQuality
        End Get
        Set(ByVal value As Boolean)
            m_blnAGMAQuality = value
        End Set
    End Property

    ''' <summary>
    ''' Off by default. When set it adds three rows (quality, allowance series and tolerance
    ''' series), and none in the legacy layout.
    ''' </summary>
    Private m_blnDINQuality As Boolean = False
    <Category("g Tolerances"),
    OrderedPropertyGrid.PropertyOrder(419),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property DIN_Quality() As Boolean
        Get
            Return m_blnDINQuality
        End Get
        Set(ByVal value As Boolean)
            m_blnDINQuality = value
        End Set
    End Property

    Private m_blnISOGrade As Boolean = False
    <Category("g Tolerances"),
    OrderedPropertyGrid.PropertyOrder(420),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property ISO_Grade() As Boolean
        Get
            Return m_blnISOGrade
        End Get
        Set(ByVal value As Boolean)
            m_blnISOGrade = value
        End Set
    End Property

    ''' <summary>
    ''' Off by default, and ignored in the legacy layout.
    ''' </summary>
    Private m_blnMaterial As Boolean = False
    <Category("j Material"),
    OrderedPropertyGrid.PropertyOrder(421),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Material() As Boolean
        Get
            Return m_blnMaterial
        End Get
        Set(ByVal value As Boolean)
            m_blnMaterial = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one note line. The label is padded with spaces to 37 characters before CadCase,
    ''' followed by strHeader verbatim, strProperty wrapped in double quotes, and vbNewLine. The
    ''' longest label passed in, "Addendum Modification Coefficient:" at 34 characters, still gets
    ''' three spaces. It is Shared because it reads no instance state.
    ''' </summary>
    Private Shared Function Row(ByVal strLabel As String, ByVal strHeader As String, ByVal strProperty As String) As String
        Return Default1.CadCase(strLabel.PadRight(37)) & strHeader & """" & strProperty & """" & vbNewLine
    End Function

    ''' <summary>
    ''' The note text: one line per selected row, label padded to 37 characters and passed through
    ''' Default1.CadCase, then strHeader and the quoted property name. Helical rows appear only for
    ''' helical gears; the measurement rows follow the gear kind (pins or balls, over or between). The
    ''' legacy layout uses the property names of the older part files.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String, ByVal blnHelical As Boolean,
                                           ByVal intKind As Spur.ExternalInternalRack, Optional ByVal myLegacy As Boolean = False) As String
        ' Rows are appended in the PropertyOrder sequence, so the flags choose which rows appear
        ' but never their order. With the defaults, an External straight gear and myLegacy False,
        ' the note has 16 lines. Making the same gear helical adds the three normal-plane rows,
        ' the three helix rows and the normal tooth thickness row, for 23 lines.
        Dim s As String = ""
        ' The legacy layout has no Gear Standard row, even when the flag is set.
        If Gear_Standard And Not myLegacy Then s &= Row("Gear Standard:", strHeader, "Gear Standard")
        If Number_of_Teeth Then s &= Row("Number of Teeth:", strHeader, "Number of Teeth")
        ' For a helical gear, each of these three flags adds a second row for the normal-plane
        ' value right after the transverse one, in both layouts.
        If Pitch_Diametral Then
            s &= Row("Diametral Pitch:", strHeader, "Diametral Pitch")
            If blnHelical Then s &= Row("Normal Diametral Pitch:", strHeader, "Normal Diametral Pitch")
        End If
        If Module_ Then
            ' Only the linked names change in the legacy layout ("Modular Pitch", "Normal Modular
            ' Pitch"); the labels stay "Module:" and "Normal Module:".
            s &= Row("Module:", strHeader, If(myLegacy, "Modular Pitch", "Module"))
            If blnHelical Then s &= Row("Normal Module:", strHeader, If(myLegacy, "Normal Modular Pitch", "Normal Module"))
        End If
        If Pressure_Angle Then
            s &= Row("Pressure Angle:", strHeader, "Pressure Angle")
            If blnHelical Then s &= Row("Normal Pressure Angle:", strHeader, "Normal Pressure Angle")
        End If
        ' This block needs both the flag and blnHelical. The legacy layout gives two rows linked
        ' to "Helical Angle - Ref" and "Hand of Helix". The current layout links "Helix Angle" and
        ' "Helix Direction" and adds Lead, three rows in all.
        If Helix And blnHelical Then
            s &= Row("Helix Angle:", strHeader, If(myLegacy, "Helical Angle - Ref", "Helix Angle"))
            s &= Row("Hand of Helix:", strHeader, If(myLegacy, "Hand of Helix", "Helix Direction"))
            If Not myLegacy Then s &= Row("Lead:", strHeader, "Lead")
        End If
        If Addendum_Modification Then
            s &= Row("Addendum Modification Coefficient:", strHeader, "Addendum Modification Coefficient")
        End If
        If Pitch_Diameter Then s &= Row("Pitch Diameter:", strHeader, "Pitch Diameter")
        ' A rack drops the base and form diameter rows in both layouts; the pitch, major and minor
        ' diameter rows are written for every kind.
        If Base_Diameter And intKind <> Spur.ExternalInternalRack.Rack Then s &= Row("Base Diameter:", strHeader, "Base Diameter")
        If Major_Diameter Then s &= Row("Major Diameter:", strHeader, "Major Diameter")
        If Minor_Diameter Then s &= Row("Minor Diameter:", strHeader, "Minor Diameter")
        If Form_Diameter And intKind <> Spur.ExternalInternalRack.Rack Then s &= Row("Form Diameter:", strHeader, "Form Diameter")
        If Tooth_Thickness Then
            ' The label says "Circular Tooth Thickness" while the linked name is "Tooth
            ' Thickness". The normal-plane row follows only for a helical gear outside the legacy
            ' layout.
            s &= Row("Circular Tooth Thickness:", strHeader, "Tooth Thickness")
            If blnHelical And Not myLegacy Then s &= Row("Normal Circular Tooth Thickness:", strHeader, "Tooth Thickness Normal")
        End If
        ' In the legacy layout this row links "Back Lash" instead of "Backlash".
        If Backlash Then s &= Row("Backlash:", strHeader, If(myLegacy, "Back Lash", "Backlash"))
        ' The legacy layout always writes the two pin rows, whatever the kind or helix. Otherwise
        ' only External and Internal produce rows, so a rack gets none. An External helical gear
        ' yields "Measurement Over Balls - Max", "- Min" and "Ball Diameter"; an Internal straight
        ' gear yields "Measurement Between Pins - Max", "- Min" and "Pin Diameter".
        If Measurement_Over_Pins Then
            If myLegacy Then
                s &= Row("Measurement Over Pins:", strHeader, "Measurement Over Pins")
                s &= Row("Pin Diameter:", strHeader, "Pin Diameter")
            ElseIf intKind = Spur.ExternalInternalRack.External Or intKind = Spur.ExternalInternalRack.Internal Then
                ' The label and the linked name are built from the same pieces, so they match
                ' except for the label's trailing colon.
                Dim strWhere As String = If(intKind = Spur.ExternalInternalRack.External, "Over", "Between")
                Dim strPin As String = If(blnHelical, "Balls", "Pins")
                s &= Row("Measurement " & strWhere & " " & strPin & " - Max:", strHeader, "Measurement " & strWhere & " " & strPin & " - Max")
                s &= Row("Measurement " & strWhere & " " & strPin & " - Min:", strHeader, "Measurement " & strWhere & " " & strPin & " - Min")
                s &= Row(If(blnHelical, "Ball Diameter:", "Pin Diameter:"), strHeader, If(blnHelical, "Ball Diameter", "Pin Diameter"))
            End If
        End If
        ' The Max row links the plain name "Span Measurement", while the Min and teeth-spanned
        ' rows link their own names.
        If Span_Measurement And intKind = Spur.ExternalInternalRack.External And Not myLegacy Then
            s &= Row("Span Measurement - Max:", strHeader, "Span Measurement")
            s &= Row("Span Measurement - Min:", strHeader, "Span Measurement Minimum")
            s &= Row("Teeth Spanned:", strHeader, "Span Measurement Teeth to Gage Over")
        End If
        If Chordal_Thickness And Not myLegacy Then
            s &= Row("Chordal Tooth Thickness:", strHeader, "Chordal Tooth Thickness")
            s &= Row("Chordal Tooth Height:", strHeader, "Chordal Tooth Height")
        End If
        ' A rack gets no test radius rows, even with the flag set.
        If Test_Radius And Not myLegacy And (intKind = Spur.ExternalInternalRack.External Or intKind = Spur.ExternalInternalRack.Internal) Then
            s &= Row("Test Master Pitch Diameter:", strHeader, "Test Master Gear Pitch Diameter")
            s &= Row("Test Radius - Max:", strHeader, "Test Radius Max Tooth Thickness")
            s &= Row("Test Radius - Min:", strHeader, "Test Radius Min Tooth Thickness")
        End If
        ' AGMA is the only tolerance row also written in the legacy layout.
        If AGMA_Quality Then s &= Row("AGMA Quality Class:", strHeader, "AGMA Quality Class")
        ' The labels and linked names differ in word order here; for example, "Allowance Series:"
        ' links "Series Allowance".
        If DIN_Quality And Not myLegacy Then
            s &= Row("Gear Tooth Quality:", strHeader, "Gear Tooth Quality")
            s &= Row("Allowance Series:", strHeader, "Series Allowance")
            s &= Row("Tolerance Series:", strHeader, "Series Tolerance")
        End If
        If ISO_Grade And Not myLegacy Then s &= Row("Accuracy Grade ISO:", strHeader, "Accuracy Grade ISO")
        If Material And Not myLegacy Then s &= Row("Material:", strHeader, "Material")
        ' Every line ends with vbNewLine. The result is empty when no selected row applies, for
        ' instance a straight gear with only Helix set.
        Return s
    End Function

End Class
