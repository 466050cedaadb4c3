Imports System.ComponentModel

''' <summary>
''' Holds one on/off flag per row of the bevel gear note; each row links to the custom property of the same name written on the part.
''' </summary>
<Serializable(),
TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationBevel

    ''' <summary>
    ''' All 26 flags start True, so an instance no setter has touched yields 27 lines from
    ''' CreateAnnotationString, because Number_of_Teeth alone writes two. Under Serializable,
    ''' field-based serializers record these private fields by name, so renaming one changes the
    ''' stored form.
    ''' </summary>
    Private m_blnNumber_of_Teeth As Boolean = True
    Private m_blnDiametral_Pitch As Boolean = True
    ''' <summary>
    ''' Module is a reserved word in Visual Basic, so this field and its property carry a trailing
    ''' underscore. The label and the linked name are plain "Module".
    ''' </summary>
    Private m_blnModule_ As Boolean = True
    Private m_blnBevel_Type As Boolean = True
    Private m_blnManufacturing_Method As Boolean = True
    Private m_blnPressure_Angle As Boolean = True
    Private m_blnSpiral_Angle As Boolean = True
    ''' <summary>
    ''' The row's label and linked name both include ", Pinion", and the comma is part of the
    ''' property name quoted in the note.
    ''' </summary>
    Private m_blnHand_of_Spiral As Boolean = True
    Private m_blnShaft_Angle As Boolean = True
    Private m_blnPitch_Angle As Boolean = True
    Private m_blnFace_Angle As Boolean = True
    Private m_blnRoot_Angle As Boolean = True
    Private m_blnPitch_Diameter As Boolean = True
    Private m_blnOuter_Cone_Distance As Boolean = True
    Private m_blnFace_Width As Boolean = True
    Private m_blnMounting_Distance As Boolean = True
    Private m_blnPitch_Apex_to_Crown As Boolean = True
    Private m_blnAddendum As Boolean = True
    Private m_blnDedendum As Boolean = True
    Private m_blnWhole_Depth As Boolean = True
    Private m_blnCircular_Pitch As Boolean = True
    Private m_blnTooth_Thickness As Boolean = True
    Private m_blnBacklash As Boolean = True
    ''' <summary>
    ''' This is the longest flag name. Its note label is shortened to "Addendum Modification Coef:",
    ''' while the linked name keeps the full "Addendum Modification Coefficient".
    ''' </summary>
    Private m_blnAddendum_Modification_Coefficient As Boolean = True
    Private m_blnAGMA_Quality_Class As Boolean = True
    ''' <summary>
    ''' Material is the last flag and the last row written.
    ''' </summary>
    Private m_blnMaterial As Boolean = True

    ''' <summary>
    ''' All 26 flags share the "Bevel" category and one description, so those attributes do not
    ''' distinguish them. PropertyOrder runs from 0 here to 25 on Material, in the same sequence as
    ''' the rows in CreateAnnotationString.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(0),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Teeth() As Boolean
        Get
            ' Getters return the stored field directly; nothing is computed on read.
            Return m_blnNumber_of_Teeth
        End Get
        Set(ByVal value As Boolean)
            ' The setter only stores the value, with no validation or change notification. The
            ' change takes effect when CreateAnnotationString next reads the property.
            m_blnNumber_of_Teeth = value
        End Set
    End Property

    ''' <summary>
    ''' Diametral_Pitch and Module_ are independent flags. When both are True both lines are
    ''' written, with Diametral Pitch first.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(1),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Diametral_Pitch() As Boolean
        Get
            Return m_blnDiametral_Pitch
        End Get
        Set(ByVal value As Boolean)
            m_blnDiametral_Pitch = value
        End Set
    End Property

    ''' <summary>
    ''' Writes "Module:", linked to "Module". Index 2 keeps it between Diametral_Pitch and
    ''' Bevel_Type.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(2),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Module_() As Boolean
        Get
            Return m_blnModule_
        End Get
        Set(ByVal value As Boolean)
            m_blnModule_ = value
        End Set
    End Property

    ''' <summary>
    ''' Writes one row, "Bevel Type:", linked to the property of the same name.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(3),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Bevel_Type() As Boolean
        Get
            Return m_blnBevel_Type
        End Get
        Set(ByVal value As Boolean)
            m_blnBevel_Type = value
        End Set
    End Property

    ''' <summary>
    ''' "Manufacturing Method:" is 21 characters, so it gets 9 spaces of padding.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(4),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Manufacturing_Method() As Boolean
        Get
            Return m_blnManufacturing_Method
        End Get
        Set(ByVal value As Boolean)
            m_blnManufacturing_Method = value
        End Set
    End Property

    <Category("Bevel"),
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
    ''' Spiral_Angle and Hand_of_Spiral are separate flags, so the angle can be noted without the
    ''' hand, or the hand without the angle.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(6),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Spiral_Angle() As Boolean
        Get
            Return m_blnSpiral_Angle
        End Get
        Set(ByVal value As Boolean)
            m_blnSpiral_Angle = value
        End Set
    End Property

    ''' <summary>
    ''' Its label "Hand of Spiral, Pinion:" is 23 characters and receives 7 spaces.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(7),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Hand_of_Spiral() As Boolean
        Get
            Return m_blnHand_of_Spiral
        End Get
        Set(ByVal value As Boolean)
            m_blnHand_of_Spiral = value
        End Set
    End Property

    ''' <summary>
    ''' Shaft_Angle through Root_Angle, order 8 to 11, give four consecutive angle rows.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(8),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Shaft_Angle() As Boolean
        Get
            Return m_blnShaft_Angle
        End Get
        Set(ByVal value As Boolean)
            m_blnShaft_Angle = value
        End Set
    End Property

    ''' <summary>
    ''' Writes "Pitch Angle:", linked to "Pitch Angle".
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(9),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Angle() As Boolean
        Get
            Return m_blnPitch_Angle
        End Get
        Set(ByVal value As Boolean)
            m_blnPitch_Angle = value
        End Set
    End Property

    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(10),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Face_Angle() As Boolean
        Get
            Return m_blnFace_Angle
        End Get
        Set(ByVal value As Boolean)
            m_blnFace_Angle = value
        End Set
    End Property

    ''' <summary>
    ''' "Root Angle:" is 11 characters, so 19 spaces follow it.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(11),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Root_Angle() As Boolean
        Get
            Return m_blnRoot_Angle
        End Get
        Set(ByVal value As Boolean)
            m_blnRoot_Angle = value
        End Set
    End Property

    ''' <summary>
    ''' Writes "Pitch Diameter:" right after the four angle rows.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(12),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diameter() As Boolean
        Get
            Return m_blnPitch_Diameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPitch_Diameter = value
        End Set
    End Property

    ''' <summary>
    ''' "Outer Cone Distance:" is 20 characters and gets 10 spaces of padding.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(13),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Outer_Cone_Distance() As Boolean
        Get
            Return m_blnOuter_Cone_Distance
        End Get
        Set(ByVal value As Boolean)
            m_blnOuter_Cone_Distance = value
        End Set
    End Property

    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(14),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Face_Width() As Boolean
        Get
            Return m_blnFace_Width
        End Get
        Set(ByVal value As Boolean)
            m_blnFace_Width = value
        End Set
    End Property

    ''' <summary>
    ''' Writes "Mounting Distance:", linked to the property of the same name.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(15),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Mounting_Distance() As Boolean
        Get
            Return m_blnMounting_Distance
        End Get
        Set(ByVal value As Boolean)
            m_blnMounting_Distance = value
        End Set
    End Property

    ''' <summary>
    ''' "Pitch Apex to Crown:" is 20 characters, padded with 10 spaces.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(16),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Apex_to_Crown() As Boolean
        Get
            Return m_blnPitch_Apex_to_Crown
        End Get
        Set(ByVal value As Boolean)
            m_blnPitch_Apex_to_Crown = value
        End Set
    End Property

    ''' <summary>
    ''' Addendum, Dedendum and Whole_Depth, order 17 to 19, are three separate flags, each writing
    ''' one row.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(17),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Addendum() As Boolean
        Get
            Return m_blnAddendum
        End Get
        Set(ByVal value As Boolean)
            m_blnAddendum = value
        End Set
    End Property

    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(18),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Dedendum() As Boolean
        Get
            Return m_blnDedendum
        End Get
        Set(ByVal value As Boolean)
            m_blnDedendum = value
        End Set
    End Property

    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(19),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Whole_Depth() As Boolean
        Get
            Return m_blnWhole_Depth
        End Get
        Set(ByVal value As Boolean)
            m_blnWhole_Depth = value
        End Set
    End Property

    ''' <summary>
    ''' Writes "Circular Pitch:", linked to "Circular Pitch".
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(20),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Circular_Pitch() As Boolean
        Get
            Return m_blnCircular_Pitch
        End Get
        Set(ByVal value As Boolean)
            m_blnCircular_Pitch = value
        End Set
    End Property

    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(21),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Tooth_Thickness() As Boolean
        Get
            Return m_blnTooth_Thickness
        End Get
        Set(ByVal value As Boolean)
            m_blnTooth_Thickness = value
        End Set
    End Property

    ''' <summary>
    ''' "Backlash:" is 9 characters, so 21 spaces follow it.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(22),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Backlash() As Boolean
        Get
            Return m_blnBacklash
        End Get
        Set(ByVal value As Boolean)
            m_blnBacklash = value
        End Set
    End Property

    ''' <summary>
    ''' The full name plus colon is 34 characters and would overrun the 30-column pad, since
    ''' PadRight does not truncate. The written label is therefore the 27-character "Addendum
    ''' Modification Coef:", while the quoted link keeps the full name.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(23),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Addendum_Modification_Coefficient() As Boolean
        Get
            Return m_blnAddendum_Modification_Coefficient
        End Get
        Set(ByVal value As Boolean)
            m_blnAddendum_Modification_Coefficient = value
        End Set
    End Property

    ''' <summary>
    ''' Writes "AGMA Quality Class:", linked to the property of the same name.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(24),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property AGMA_Quality_Class() As Boolean
        Get
            Return m_blnAGMA_Quality_Class
        End Get
        Set(ByVal value As Boolean)
            m_blnAGMA_Quality_Class = value
        End Set
    End Property

    ''' <summary>
    ''' Highest order index, 25, matching the last row CreateAnnotationString writes.
    ''' </summary>
    <Category("Bevel"),
    OrderedPropertyGrid.PropertyOrder(25),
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
        ' Rows are appended in a fixed order, one test per flag. If every flag is False, no branch
        ' runs and the empty string is returned.
        Dim myString As String = ""
        ' Labels are padded to 30 characters before being passed to CadCase. PadRight never
        ' truncates, and the longest label, "Addendum Modification Coef:", is 27 characters, so
        ' every label fits.
        Dim myLen As Short = 30
        ' Number_of_Teeth is the only flag in this class that writes two rows.
        If Number_of_Teeth Then
            ' Worked example: "Number of Teeth:" is 16 characters, so 14 spaces follow. Next come
            ' strHeader and "Number of Teeth" in literal quotes, then CR LF from vbNewLine. A
            ' Nothing strHeader adds nothing under &.
            myString = myString & Default1.CadCase("Number of Teeth:".PadRight(myLen)) & strHeader & """Number of Teeth""" & vbNewLine
            ' The label reads "Mating Number of Teeth:", but the linked property name is "mgNumber
            ' of Teeth", with no space after the prefix. The quoted literal, not the label, names
            ' the property.
            myString = myString & Default1.CadCase("Mating Number of Teeth:".PadRight(myLen)) & strHeader & """mgNumber of Teeth""" & vbNewLine
        End If
        If Diametral_Pitch Then myString = myString & Default1.CadCase("Diametral Pitch:".PadRight(myLen)) & strHeader & """Diametral Pitch""" & vbNewLine
        If Module_ Then myString = myString & Default1.CadCase("Module:".PadRight(myLen)) & strHeader & """Module""" & vbNewLine
        If Bevel_Type Then myString = myString & Default1.CadCase("Bevel Type:".PadRight(myLen)) & strHeader & """Bevel Type""" & vbNewLine
        If Manufacturing_Method Then myString = myString & Default1.CadCase("Manufacturing Method:".PadRight(myLen)) & strHeader & """Manufacturing Method""" & vbNewLine
        If Pressure_Angle Then myString = myString & Default1.CadCase("Pressure Angle:".PadRight(myLen)) & strHeader & """Pressure Angle""" & vbNewLine
        If Spiral_Angle Then myString = myString & Default1.CadCase("Spiral Angle:".PadRight(myLen)) & strHeader & """Spiral Angle""" & vbNewLine
        ' The label and the linked name both carry ", Pinion", so the comma must stay in the
        ' quoted literal.
        If Hand_of_Spiral Then myString = myString & Default1.CadCase("Hand of Spiral, Pinion:".PadRight(myLen)) & strHeader & """Hand of Spiral, Pinion""" & vbNewLine
        If Shaft_Angle Then myString = myString & Default1.CadCase("Shaft Angle:".PadRight(myLen)) & strHeader & """Shaft Angle""" & vbNewLine
        If Pitch_Angle Then myString = myString & Default1.CadCase("Pitch Angle:".PadRight(myLen)) & strHeader & """Pitch Angle""" & vbNewLine
        If Face_Angle Then myString = myString & Default1.CadCase("Face Angle:".PadRight(myLen)) & strHeader & """Face Angle""" & vbNewLine
        If Root_Angle Then myString = myString & Default1.CadCase("Root Angle:".PadRight(myLen)) & strHeader & """Root Angle""" & vbNewLine
        If Pitch_Diameter Then myString = myString & Default1.CadCase("Pitch Diameter:".PadRight(myLen)) & strHeader & """Pitch Diameter""" & vbNewLine
        If Outer_Cone_Distance Then myString = myString & Default1.CadCase("Outer Cone Distance:".PadRight(myLen)) & strHeader & """Outer Cone Distance""" & vbNewLine
        If Face_Width Then myString = myString & Default1.CadCase("Face Width:".PadRight(myLen)) & strHeader & """Face Width""" & vbNewLine
        If Mounting_Distance Then myString = myString & Default1.CadCase("Mounting Distance:".PadRight(myLen)) & strHeader & """Mounting Distance""" & vbNewLine
        If Pitch_Apex_to_Crown Then myString = myString & Default1.CadCase("Pitch Apex to Crown:".PadRight(myLen)) & strHeader & """Pitch Apex to Crown""" & vbNewLine
        If Addendum Then myString = myString & Default1.CadCase("Addendum:".PadRight(myLen)) & strHeader & """Addendum""" & vbNewLine
        If Dedendum Then myString = myString & Default1.CadCase("Dedendum:".PadRight(myLen)) & strHeader & """Dedendum""" & vbNewLine
        If Whole_Depth Then myString = myString & Default1.CadCase("Whole Depth:".PadRight(myLen)) & strHeader & """Whole Depth""" & vbNewLine
        If Circular_Pitch Then myString = myString & Default1.CadCase("Circular Pitch:".PadRight(myLen)) & strHeader & """Circular Pitch""" & vbNewLine
        If Tooth_Thickness Then myString = myString & Default1.CadCase("Tooth Thickness:".PadRight(myLen)) & strHeader & """Tooth Thickness""" & vbNewLine
        If Backlash Then myString = myString & Default1.CadCase("Backlash:".PadRight(myLen)) & strHeader & """Backlash""" & vbNewLine
        ' Label and linked name differ here, as on the mating tooth-count row. Only the quoted
        ' literal has to name the property.
        If Addendum_Modification_Coefficient Then myString = myString & Default1.CadCase("Addendum Modification Coef:".PadRight(myLen)) & strHeader & """Addendum Modification Coefficient""" & vbNewLine
        If AGMA_Quality_Class Then myString = myString & Default1.CadCase("AGMA Quality Class:".PadRight(myLen)) & strHeader & """AGMA Quality Class""" & vbNewLine
        ' This is the last row. With every flag True the result has 27 lines, each ending in CR
        ' LF.
        If Material Then myString = myString & Default1.CadCase("Material:".PadRight(myLen)) & strHeader & """Material""" & vbNewLine
        ' A non-empty result always ends with CR LF, so the caller receives a trailing line break
        ' after the last row.
        Return myString
    End Function

End Class
