Option Strict Off
Option Explicit On

Imports System.ComponentModel

''' <summary>
''' Note rows of an elliptical gear (Elliptical.Annotation); every flag starts True. Each row links
''' to the part's custom property of that name.
''' </summary>
<Serializable(),
TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationElliptical

    ''' <summary>
    ''' Seventeen Boolean flags, each a property over one private field, choose which lines
    ''' CreateAnnotationString writes into a CAD note. The attributes put every flag in the single
    ''' "Elliptical" grid category and number them 0 to 16. CreateAnnotationString tests the flags
    ''' in that same order, so the note's line order is fixed by the code and does not depend on
    ''' which flags were changed or when. Each set flag becomes one call to the shared Row helper,
    ''' which formats a single line; the flags are the only state. Under the Serializable attribute
    ''' the private fields, not the properties, make up the serialized form, so renaming a field
    ''' changes what is stored.
    ''' </summary>
    Private m_blnUnits As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(0),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Units() As Boolean
        Get
            Return m_blnUnits
        End Get
        Set(ByVal value As Boolean)
            m_blnUnits = value
        End Set
    End Property

    Private m_blnNumberofTeeth As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(1),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumberofTeeth
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberofTeeth = value
        End Set
    End Property

    Private m_blnNumberofLobes As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(2),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Lobes() As Boolean
        Get
            Return m_blnNumberofLobes
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberofLobes = value
        End Set
    End Property

    Private m_blnPitchDiametral As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(3),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diametral() As Boolean
        Get
            Return m_blnPitchDiametral
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiametral = value
        End Set
    End Property

    Private m_blnModule As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(4),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Module_() As Boolean
        Get
            Return m_blnModule
        End Get
        Set(ByVal value As Boolean)
            m_blnModule = value
        End Set
    End Property

    Private m_blnPitchCircular As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(5),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Circular() As Boolean
        Get
            Return m_blnPitchCircular
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchCircular = value
        End Set
    End Property

    Private m_blnPitchLengthofCurve As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(6),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Length_of_Curve() As Boolean
        Get
            Return m_blnPitchLengthofCurve
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchLengthofCurve = value
        End Set
    End Property

    Private m_blnMajorRadius As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(7),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Major_Radius() As Boolean
        Get
            Return m_blnMajorRadius
        End Get
        Set(ByVal value As Boolean)
            m_blnMajorRadius = value
        End Set
    End Property

    Private m_blnMinorRadius As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(8),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Minor_Radius() As Boolean
        Get
            Return m_blnMinorRadius
        End Get
        Set(ByVal value As Boolean)
            m_blnMinorRadius = value
        End Set
    End Property

    Private m_blnMajorOutsideRadius As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(9),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Major_Outside_Radius() As Boolean
        Get
            Return m_blnMajorOutsideRadius
        End Get
        Set(ByVal value As Boolean)
            m_blnMajorOutsideRadius = value
        End Set
    End Property

    Private m_blnMinorOutsideRadius As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(10),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Minor_Outside_Radius() As Boolean
        Get
            Return m_blnMinorOutsideRadius
        End Get
        Set(ByVal value As Boolean)
            m_blnMinorOutsideRadius = value
        End Set
    End Property

    Private m_blnPressureAngle As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(11),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pressure_Angle() As Boolean
        Get
            Return m_blnPressureAngle
        End Get
        Set(ByVal value As Boolean)
            m_blnPressureAngle = value
        End Set
    End Property

    Private m_blnCoefficientAddendum As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(12),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Coefficient_Addendum() As Boolean
        Get
            Return m_blnCoefficientAddendum
        End Get
        Set(ByVal value As Boolean)
            m_blnCoefficientAddendum = value
        End Set
    End Property

    Private m_blnCoefficientClearance As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(13),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Coefficient_Clearance() As Boolean
        Get
            Return m_blnCoefficientClearance
        End Get
        Set(ByVal value As Boolean)
            m_blnCoefficientClearance = value
        End Set
    End Property

    Private m_blnBacklash As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(14),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Backlash() As Boolean
        Get
            Return m_blnBacklash
        End Get
        Set(ByVal value As Boolean)
            m_blnBacklash = value
        End Set
    End Property

    Private m_blnThickness As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(15),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Thickness() As Boolean
        Get
            Return m_blnThickness
        End Get
        Set(ByVal value As Boolean)
            m_blnThickness = value
        End Set
    End Property

    Private m_blnBore As Boolean = True
    <Category("Elliptical"),
    OrderedPropertyGrid.PropertyOrder(16),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Bore() As Boolean
        Get
            Return m_blnBore
        End Get
        Set(ByVal value As Boolean)
            m_blnBore = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the note by appending one Row per True flag to an empty string. With all seventeen
    ''' flags True the result has seventeen lines, and with all of them False it is the empty
    ''' string. strHeader is copied unchanged into every line, and a Nothing header concatenates as
    ''' an empty string under the VB &amp; operator.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        Dim s As String = ""
        ' This is the label column width. The longest label here, "Clearance Coefficient:" at 22
        ' characters, still gets 3 trailing spaces, and "Units:" at 6 characters gets 19, so every
        ' strHeader starts at character 26. PadRight never shortens, so a new label longer than 25
        ' would be left unpadded and would push its header to the right.
        Dim intWidth As Short = 25
        ' Rows are appended in PropertyOrder sequence 0 to 16, and a False flag is skipped without
        ' leaving a blank line.
        If Units Then s &= Row("Units:", "Units", strHeader, intWidth)
        If Number_of_Teeth Then s &= Row("Number of Teeth:", "Number of Teeth", strHeader, intWidth)
        If Number_of_Lobes Then s &= Row("Number of Lobes:", "Number of Lobes", strHeader, intWidth)
        ' Flag names and written text differ: Pitch_Diametral writes the label "Diametral Pitch:"
        ' and links to the custom property "Diametral Pitch". The quoted second argument, not the
        ' flag name, must match the part's property. Renaming a flag therefore leaves the note
        ' unchanged, while editing the string changes the link.
        If Pitch_Diametral Then s &= Row("Diametral Pitch:", "Diametral Pitch", strHeader, intWidth)
        If Module_ Then s &= Row("Module:", "Module", strHeader, intWidth)
        If Pitch_Circular Then s &= Row("Circular Pitch:", "Circular Pitch", strHeader, intWidth)
        ' Pitch_Length_of_Curve links to "Pitch Curve Length", with the words reordered. The two
        ' pitch-radius rows below insert "Pitch" into their names, but the outside-radius rows do
        ' not.
        If Pitch_Length_of_Curve Then s &= Row("Pitch Curve Length:", "Pitch Curve Length", strHeader, intWidth)
        If Major_Radius Then s &= Row("Major Pitch Radius:", "Major Pitch Radius", strHeader, intWidth)
        If Minor_Radius Then s &= Row("Minor Pitch Radius:", "Minor Pitch Radius", strHeader, intWidth)
        If Major_Outside_Radius Then s &= Row("Major Outside Radius:", "Major Outside Radius", strHeader, intWidth)
        If Minor_Outside_Radius Then s &= Row("Minor Outside Radius:", "Minor Outside Radius", strHeader, intWidth)
        If Pressure_Angle Then s &= Row("Pressure Angle:", "Pressure Angle", strHeader, intWidth)
        ' Coefficient_Addendum and Coefficient_Clearance write their words in reverse order, as
        ' "Addendum Coefficient" and "Clearance Coefficient".
        If Coefficient_Addendum Then s &= Row("Addendum Coefficient:", "Addendum Coefficient", strHeader, intWidth)
        If Coefficient_Clearance Then s &= Row("Clearance Coefficient:", "Clearance Coefficient", strHeader, intWidth)
        If Backlash Then s &= Row("Backlash:", "Backlash", strHeader, intWidth)
        If Thickness Then s &= Row("Thickness:", "Thickness", strHeader, intWidth)
        If Bore Then s &= Row("Bore:", "Bore", strHeader, intWidth)
        ' Every line, the last included, ends in CR LF, so a non-empty result always ends with a
        ' line break.
        Return s
    End Function

    ''' <summary>
    ''' Shared and stateless: it reads only its arguments, so the flags decide which lines appear
    ''' but never how a single line is laid out.
    ''' </summary>
    Private Shared Function Row(ByVal strLabel As String, ByVal strProperty As String, ByVal strHeader As String, ByVal intWidth As Short) As String
        ' Padding happens before Default1.CadCase, so the trailing spaces pass through it together
        ' with the label, while strHeader and the quoted name are appended afterwards without
        ' going through it. Each """" literal is one double-quote character. For Units, the line
        ' is the padded "Units:", then strHeader, then Units in quotes, then CR LF.
        Return Default1.CadCase(strLabel.PadRight(intWidth)) & strHeader & """" & strProperty & """" & vbCrLf
    End Function

End Class
