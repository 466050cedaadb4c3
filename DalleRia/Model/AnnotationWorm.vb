Imports System.ComponentModel

''' <summary>
''' Holds one on/off flag per row of the worm gear set note; each row links to the custom property of the same name written on the part.
''' </summary>
<Serializable(),
TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationWorm

    ''' <summary>
    ''' One flag per row group, all True by default, so a new instance asks for the full 32-line
    ''' note. Declaration order, PropertyOrder 0 to 22 and the row order in CreateAnnotationString
    ''' all agree. With &lt;Serializable()&gt; a formatter stores these private fields by name, so
    ''' renaming one changes the stored form.
    ''' </summary>
    Private m_blnGear_Standard As Boolean = True
    Private m_blnNumber_of_Teeth As Boolean = True
    Private m_blnNumber_of_Threads As Boolean = True
    Private m_blnDiametral_Pitch As Boolean = True
    Private m_blnModule_ As Boolean = True
    Private m_blnPressure_Angle As Boolean = True
    Private m_blnDirection As Boolean = True
    Private m_blnPitch_Diameter_Gear As Boolean = True
    Private m_blnPitch_Diameter_Worm As Boolean = True
    Private m_blnCenter_Distance As Boolean = True
    Private m_blnLead_Worm As Boolean = True
    Private m_blnLead_Worm_Angle As Boolean = True
    Private m_blnAddendum As Boolean = True
    Private m_blnDedendum As Boolean = True
    Private m_blnWhole_Depth As Boolean = True
    Private m_blnOutside_Diameter As Boolean = True
    Private m_blnFace_Width As Boolean = True
    Private m_blnLength_Worm As Boolean = True
    Private m_blnTooth_Thickness As Boolean = True
    Private m_blnBacklash As Boolean = True
    Private m_blnMeasurement_Over_3_Pins As Boolean = True
    Private m_blnContact_Ratio As Boolean = True
    Private m_blnMaterial As Boolean = True

    ''' <summary>
    ''' All 23 properties are plain pass-throughs with no validation. They share the Worm Gear Set
    ''' category and one description text, so within the grid only their PropertyOrder numbers tell
    ''' them apart.
    ''' </summary>
    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(0),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Gear_Standard() As Boolean
        Get
            Return m_blnGear_Standard
        End Get
        Set(ByVal value As Boolean)
            m_blnGear_Standard = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(1),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumber_of_Teeth
        End Get
        Set(ByVal value As Boolean)
            m_blnNumber_of_Teeth = value
        End Set
    End Property

    ''' <summary>
    ''' Adds a single row. The worm's thread count has no gear/worm pair, unlike most size rows.
    ''' </summary>
    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(2),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Threads() As Boolean
        Get
            Return m_blnNumber_of_Threads
        End Get
        Set(ByVal value As Boolean)
            m_blnNumber_of_Threads = value
        End Set
    End Property

    ''' <summary>
    ''' Adds two rows, "Diametral Pitch" and then "Diametral Pitch Normal". There is no helical
    ''' switch here, so both always appear together.
    ''' </summary>
    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(3),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Diametral_Pitch() As Boolean
        Get
            Return m_blnDiametral_Pitch
        End Get
        Set(ByVal value As Boolean)
            m_blnDiametral_Pitch = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(4),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Module_() As Boolean
        Get
            Return m_blnModule_
        End Get
        Set(ByVal value As Boolean)
            m_blnModule_ = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(5),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pressure_Angle() As Boolean
        Get
            Return m_blnPressure_Angle
        End Get
        Set(ByVal value As Boolean)
            m_blnPressure_Angle = value
        End Set
    End Property

    ''' <summary>
    ''' Its row is labelled "Hand:" but links the property "Direction Gear"; the label and the name
    ''' are separate literals.
    ''' </summary>
    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(6),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Direction() As Boolean
        Get
            Return m_blnDirection
        End Get
        Set(ByVal value As Boolean)
            m_blnDirection = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(7),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diameter_Gear() As Boolean
        Get
            Return m_blnPitch_Diameter_Gear
        End Get
        Set(ByVal value As Boolean)
            m_blnPitch_Diameter_Gear = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(8),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diameter_Worm() As Boolean
        Get
            Return m_blnPitch_Diameter_Worm
        End Get
        Set(ByVal value As Boolean)
            m_blnPitch_Diameter_Worm = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(9),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Center_Distance() As Boolean
        Get
            Return m_blnCenter_Distance
        End Get
        Set(ByVal value As Boolean)
            m_blnCenter_Distance = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(10),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Lead_Worm() As Boolean
        Get
            Return m_blnLead_Worm
        End Get
        Set(ByVal value As Boolean)
            m_blnLead_Worm = value
        End Set
    End Property

    ''' <summary>
    ''' The row it controls is labelled and linked as "Worm Lead Angle", in a different word order
    ''' from this property's name.
    ''' </summary>
    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(11),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Lead_Worm_Angle() As Boolean
        Get
            Return m_blnLead_Worm_Angle
        End Get
        Set(ByVal value As Boolean)
            m_blnLead_Worm_Angle = value
        End Set
    End Property

    ''' <summary>
    ''' Adds a gear row and then a worm row. Dedendum, Tooth_Thickness and Backlash use the same
    ''' "Gear" then "Worm" suffix pattern.
    ''' </summary>
    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(12),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Addendum() As Boolean
        Get
            Return m_blnAddendum
        End Get
        Set(ByVal value As Boolean)
            m_blnAddendum = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(13),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Dedendum() As Boolean
        Get
            Return m_blnDedendum
        End Get
        Set(ByVal value As Boolean)
            m_blnDedendum = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(14),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Whole_Depth() As Boolean
        Get
            Return m_blnWhole_Depth
        End Get
        Set(ByVal value As Boolean)
            m_blnWhole_Depth = value
        End Set
    End Property

    ''' <summary>
    ''' Adds "Gear Outside Diameter" and then "Worm Outside Diameter". Here the part name comes
    ''' first, unlike the suffix pattern of the Addendum rows.
    ''' </summary>
    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(15),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Outside_Diameter() As Boolean
        Get
            Return m_blnOutside_Diameter
        End Get
        Set(ByVal value As Boolean)
            m_blnOutside_Diameter = value
        End Set
    End Property

    ''' <summary>
    ''' Adds a single gear row. The worm's length has its own flag, Length_Worm.
    ''' </summary>
    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(16),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Face_Width() As Boolean
        Get
            Return m_blnFace_Width
        End Get
        Set(ByVal value As Boolean)
            m_blnFace_Width = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(17),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Length_Worm() As Boolean
        Get
            Return m_blnLength_Worm
        End Get
        Set(ByVal value As Boolean)
            m_blnLength_Worm = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(18),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Tooth_Thickness() As Boolean
        Get
            Return m_blnTooth_Thickness
        End Get
        Set(ByVal value As Boolean)
            m_blnTooth_Thickness = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(19),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Backlash() As Boolean
        Get
            Return m_blnBacklash
        End Get
        Set(ByVal value As Boolean)
            m_blnBacklash = value
        End Set
    End Property

    ''' <summary>
    ''' Adds two rows, "Pin Diameter" first and then "Over 3 Pins".
    ''' </summary>
    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(20),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Measurement_Over_3_Pins() As Boolean
        Get
            Return m_blnMeasurement_Over_3_Pins
        End Get
        Set(ByVal value As Boolean)
            m_blnMeasurement_Over_3_Pins = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(21),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Contact_Ratio() As Boolean
        Get
            Return m_blnContact_Ratio
        End Get
        Set(ByVal value As Boolean)
            m_blnContact_Ratio = value
        End Set
    End Property

    <Category("Worm Gear Set"),
    OrderedPropertyGrid.PropertyOrder(22),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Material() As Boolean
        Get
            Return m_blnMaterial
        End Get
        Set(ByVal value As Boolean)
            m_blnMaterial = value
        End Set
    End Property

    ''' <summary>
    ''' One line per selected row: the label padded to the column width and passed through
    ''' Default1.CadCase, then strHeader and the quoted custom property name. Empty when no row is
    ''' selected; otherwise every line ends with a line break.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        ' Rows are appended in a fixed order, so the flags pick rows but never reorder them. With
        ' every flag at its default the note has 32 lines: 14 flags add one row each and 9 add a
        ' pair.
        Dim myString As String = ""
        ' Label column width. The longest label, "Diametral Pitch Normal:", is 23 characters, so
        ' every label gets at least 7 spaces; for example, "Hand:" gets 25.
        Dim myLen As Short = 30
        ' Each line is the padded label through CadCase, then strHeader verbatim, then the quoted
        ' property name, then vbNewLine. A Nothing strHeader concatenates as an empty string.
        If Gear_Standard Then myString = myString & Default1.CadCase("Gear Standard:".PadRight(myLen)) & strHeader & """Gear Standard""" & vbNewLine
        If Number_of_Teeth Then myString = myString & Default1.CadCase("Number of Teeth:".PadRight(myLen)) & strHeader & """Number of Teeth""" & vbNewLine
        If Number_of_Threads Then myString = myString & Default1.CadCase("Number of Threads:".PadRight(myLen)) & strHeader & """Number of Threads""" & vbNewLine
        ' Both rows go in as a pair: the plain value first, then the "Normal" one, both linked by
        ' the same label text.
        If Diametral_Pitch Then
            myString = myString & Default1.CadCase("Diametral Pitch:".PadRight(myLen)) & strHeader & """Diametral Pitch""" & vbNewLine
            myString = myString & Default1.CadCase("Diametral Pitch Normal:".PadRight(myLen)) & strHeader & """Diametral Pitch Normal""" & vbNewLine
        End If
        If Module_ Then
            myString = myString & Default1.CadCase("Module:".PadRight(myLen)) & strHeader & """Module""" & vbNewLine
            myString = myString & Default1.CadCase("Module Normal:".PadRight(myLen)) & strHeader & """Module Normal""" & vbNewLine
        End If
        If Pressure_Angle Then
            myString = myString & Default1.CadCase("Pressure Angle:".PadRight(myLen)) & strHeader & """Pressure Angle""" & vbNewLine
            myString = myString & Default1.CadCase("Pressure Angle Normal:".PadRight(myLen)) & strHeader & """Pressure Angle Normal""" & vbNewLine
        End If
        ' The single direction row links "Direction Gear"; there is no matching worm row.
        If Direction Then myString = myString & Default1.CadCase("Hand:".PadRight(myLen)) & strHeader & """Direction Gear""" & vbNewLine
        If Pitch_Diameter_Gear Then myString = myString & Default1.CadCase("Pitch Diameter Gear:".PadRight(myLen)) & strHeader & """Pitch Diameter Gear""" & vbNewLine
        If Pitch_Diameter_Worm Then myString = myString & Default1.CadCase("Pitch Diameter Worm:".PadRight(myLen)) & strHeader & """Pitch Diameter Worm""" & vbNewLine
        If Center_Distance Then myString = myString & Default1.CadCase("Center Distance:".PadRight(myLen)) & strHeader & """Center Distance""" & vbNewLine
        If Lead_Worm Then myString = myString & Default1.CadCase("Lead Worm:".PadRight(myLen)) & strHeader & """Lead Worm""" & vbNewLine
        If Lead_Worm_Angle Then myString = myString & Default1.CadCase("Worm Lead Angle:".PadRight(myLen)) & strHeader & """Worm Lead Angle""" & vbNewLine
        If Addendum Then
            myString = myString & Default1.CadCase("Addendum Gear:".PadRight(myLen)) & strHeader & """Addendum Gear""" & vbNewLine
            myString = myString & Default1.CadCase("Addendum Worm:".PadRight(myLen)) & strHeader & """Addendum Worm""" & vbNewLine
        End If
        If Dedendum Then
            myString = myString & Default1.CadCase("Dedendum Gear:".PadRight(myLen)) & strHeader & """Dedendum Gear""" & vbNewLine
            myString = myString & Default1.CadCase("Dedendum Worm:".PadRight(myLen)) & strHeader & """Dedendum Worm""" & vbNewLine
        End If
        If Whole_Depth Then myString = myString & Default1.CadCase("Whole Depth:".PadRight(myLen)) & strHeader & """Whole Depth""" & vbNewLine
        ' The gear row goes before the worm row, matching the Addendum and Dedendum pairs.
        If Outside_Diameter Then
            myString = myString & Default1.CadCase("Gear Outside Diameter:".PadRight(myLen)) & strHeader & """Gear Outside Diameter""" & vbNewLine
            myString = myString & Default1.CadCase("Worm Outside Diameter:".PadRight(myLen)) & strHeader & """Worm Outside Diameter""" & vbNewLine
        End If
        If Face_Width Then myString = myString & Default1.CadCase("Face Width Gear:".PadRight(myLen)) & strHeader & """Face Width Gear""" & vbNewLine
        If Length_Worm Then myString = myString & Default1.CadCase("Length Worm:".PadRight(myLen)) & strHeader & """Length Worm""" & vbNewLine
        If Tooth_Thickness Then
            myString = myString & Default1.CadCase("Tooth Thickness Gear:".PadRight(myLen)) & strHeader & """Tooth Thickness Gear""" & vbNewLine
            myString = myString & Default1.CadCase("Tooth Thickness Worm:".PadRight(myLen)) & strHeader & """Tooth Thickness Worm""" & vbNewLine
        End If
        If Backlash Then
            myString = myString & Default1.CadCase("Backlash Gear:".PadRight(myLen)) & strHeader & """Backlash Gear""" & vbNewLine
            myString = myString & Default1.CadCase("Backlash Worm:".PadRight(myLen)) & strHeader & """Backlash Worm""" & vbNewLine
        End If
        ' The pin diameter row precedes the over-pins measurement row.
        If Measurement_Over_3_Pins Then
            myString = myString & Default1.CadCase("Pin Diameter:".PadRight(myLen)) & strHeader & """Pin Diameter""" & vbNewLine
            myString = myString & Default1.CadCase("Over 3 Pins:".PadRight(myLen)) & strHeader & """Over 3 Pins""" & vbNewLine
        End If
        If Contact_Ratio Then myString = myString & Default1.CadCase("Contact Ratio:".PadRight(myLen)) & strHeader & """Contact Ratio""" & vbNewLine
        If Material Then myString = myString & Default1.CadCase("Material:".PadRight(myLen)) & strHeader & """Material""" & vbNewLine
        ' The result is empty when every flag is off; otherwise every line, the last included,
        ' ends with vbNewLine.
        Return myString
    End Function

End Class
