Imports System.ComponentModel

''' <summary>
''' Holds one on/off flag per row of the ACME thread note; each row links to the custom property of the same name written on the part.
''' </summary>
<Serializable(),
TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationACME

    ''' <summary>
    ''' Every flag starts True, so an instance on which no setter has run makes
    ''' CreateAnnotationString emit all 26 note lines. Under Serializable, field-based serializers
    ''' record these private fields by name, so renaming one changes the stored form.
    ''' </summary>
    Private m_blnACME_Standard As Boolean = True
    Private m_blnACME_Class As Boolean = True
    Private m_blnHand_Direction As Boolean = True
    Private m_blnPitch As Boolean = True
    Private m_blnNumber_of_Starts As Boolean = True
    Private m_blnPitch_Diameter As Boolean = True
    Private m_blnBasic_Thread_Height As Boolean = True
    Private m_blnBasic_Thread_Thickness As Boolean = True
    Private m_blnAngle_of_Thread As Boolean = True
    ''' <summary>
    ''' This flag and the two after it each switch a Max line and a Min line together rather than a
    ''' single line. The three _Int flags work the same way.
    ''' </summary>
    Private m_blnMajor_Diameter_Ext As Boolean = True
    Private m_blnPitch_Diameter_Ext As Boolean = True
    Private m_blnMinor_Diameter_Ext As Boolean = True
    Private m_blnMajor_Diameter_Int As Boolean = True
    Private m_blnPitch_Diameter_Int As Boolean = True
    Private m_blnMinor_Diameter_Int As Boolean = True
    ''' <summary>
    ''' Allowances is the only flag in this class that switches three lines at once.
    ''' </summary>
    Private m_blnAllowances As Boolean = True
    Private m_blnLength_Screw As Boolean = True
    Private m_blnLength_Nut As Boolean = True

    ''' <summary>
    ''' All 18 flags share the "ACME Thread" category and the same description text, so those
    ''' attributes do not tell them apart. The PropertyOrder values run from 0 here to 17 on
    ''' Length_Nut, in the same sequence as the rows CreateAnnotationString writes.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(0),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property ACME_Standard() As Boolean
        Get
            Return m_blnACME_Standard
        End Get
        Set(ByVal value As Boolean)
            ' The setter only stores the value, with no validation or change notification. The new
            ' setting shows up the next time CreateAnnotationString reads the property.
            m_blnACME_Standard = value
        End Set
    End Property

    ''' <summary>
    ''' Controls the "ACME Class:" line, which is linked to the custom property "ACME Class". Order
    ''' index 1 places it right after ACME_Standard.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(1),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property ACME_Class() As Boolean
        Get
            Return m_blnACME_Class
        End Get
        Set(ByVal value As Boolean)
            m_blnACME_Class = value
        End Set
    End Property

    ''' <summary>
    ''' The label this flag writes is the short "Hand:", but the linked property name stays "Hand
    ''' Direction". The label and the linked name are separate literals and need not match.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(2),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Hand_Direction() As Boolean
        Get
            Return m_blnHand_Direction
        End Get
        Set(ByVal value As Boolean)
            m_blnHand_Direction = value
        End Set
    End Property

    ''' <summary>
    ''' Its label "Pitch:" has 6 characters, so padding to 30 adds 24 spaces before the header.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(3),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch() As Boolean
        Get
            Return m_blnPitch
        End Get
        Set(ByVal value As Boolean)
            m_blnPitch = value
        End Set
    End Property

    ''' <summary>
    ''' Writes one line, "Number of Starts:", linked to the property of the same name.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(4),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Starts() As Boolean
        Get
            Return m_blnNumber_of_Starts
        End Get
        Set(ByVal value As Boolean)
            m_blnNumber_of_Starts = value
        End Set
    End Property

    ''' <summary>
    ''' This single pitch diameter line is separate from the screw and nut pitch diameter pairs
    ''' governed by Pitch_Diameter_Ext and Pitch_Diameter_Int. Turning this one off leaves those
    ''' pairs in place.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(5),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diameter() As Boolean
        Get
            Return m_blnPitch_Diameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPitch_Diameter = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the "Basic Thread Height:" line. The label is 20 characters, so it is padded with 10
    ''' spaces.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(6),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Basic_Thread_Height() As Boolean
        Get
            Return m_blnBasic_Thread_Height
        End Get
        Set(ByVal value As Boolean)
            m_blnBasic_Thread_Height = value
        End Set
    End Property

    ''' <summary>
    ''' "Basic Thread Thickness:" is 23 characters and gets 7 spaces of padding.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(7),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Basic_Thread_Thickness() As Boolean
        Get
            Return m_blnBasic_Thread_Thickness
        End Get
        Set(ByVal value As Boolean)
            m_blnBasic_Thread_Thickness = value
        End Set
    End Property

    ''' <summary>
    ''' Last of the nine single-line flags. Every flag from order 9 through 15 switches two or three
    ''' lines.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(8),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Angle_of_Thread() As Boolean
        Get
            Return m_blnAngle_of_Thread
        End Get
        Set(ByVal value As Boolean)
            m_blnAngle_of_Thread = value
        End Set
    End Property

    ''' <summary>
    ''' Switches two lines in this order: "Major Diameter Max (Screw):", then "Major Diameter Min
    ''' (Screw):". They link to "Major Diameter Max Ext" and "Major Diameter Min Ext", so the label
    ''' says Screw while the linked names say Ext.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(9),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Major_Diameter_Ext() As Boolean
        Get
            Return m_blnMajor_Diameter_Ext
        End Get
        Set(ByVal value As Boolean)
            m_blnMajor_Diameter_Ext = value
        End Set
    End Property

    ''' <summary>
    ''' Same pairing for pitch diameter on the screw: the Max line comes first, then the Min line.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(10),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diameter_Ext() As Boolean
        Get
            Return m_blnPitch_Diameter_Ext
        End Get
        Set(ByVal value As Boolean)
            m_blnPitch_Diameter_Ext = value
        End Set
    End Property

    ''' <summary>
    ''' Same pairing for minor diameter on the screw, linked to the "Minor Diameter Max Ext" and
    ''' "Minor Diameter Min Ext" properties.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(11),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Minor_Diameter_Ext() As Boolean
        Get
            Return m_blnMinor_Diameter_Ext
        End Get
        Set(ByVal value As Boolean)
            m_blnMinor_Diameter_Ext = value
        End Set
    End Property

    ''' <summary>
    ''' Nut-side pairs come out Min first and then Max, the reverse of the screw-side pairs. Their
    ''' labels say "(Nut)" and their linked names end in Int.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(12),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Major_Diameter_Int() As Boolean
        Get
            Return m_blnMajor_Diameter_Int
        End Get
        Set(ByVal value As Boolean)
            m_blnMajor_Diameter_Int = value
        End Set
    End Property

    ''' <summary>
    ''' Writes "Pitch Diameter Min (Nut):", then "Pitch Diameter Max (Nut):".
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(13),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diameter_Int() As Boolean
        Get
            Return m_blnPitch_Diameter_Int
        End Get
        Set(ByVal value As Boolean)
            m_blnPitch_Diameter_Int = value
        End Set
    End Property

    ''' <summary>
    ''' Writes "Minor Diameter Min (Nut):", then "Minor Diameter Max (Nut):". This is the last of
    ''' the six pair flags.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(14),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Minor_Diameter_Int() As Boolean
        Get
            Return m_blnMinor_Diameter_Int
        End Get
        Set(ByVal value As Boolean)
            m_blnMinor_Diameter_Int = value
        End Set
    End Property

    ''' <summary>
    ''' One flag for three lines: the allowances on pitch, minor and major diameter, written in that
    ''' order.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(15),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Allowances() As Boolean
        Get
            Return m_blnAllowances
        End Get
        Set(ByVal value As Boolean)
            m_blnAllowances = value
        End Set
    End Property

    ''' <summary>
    ''' Writes "Length Screw:", linked to "Length Screw". Together with Length_Nut it closes the
    ''' note.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(16),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Length_Screw() As Boolean
        Get
            Return m_blnLength_Screw
        End Get
        Set(ByVal value As Boolean)
            m_blnLength_Screw = value
        End Set
    End Property

    ''' <summary>
    ''' Highest order index, 17, and the last row written by CreateAnnotationString.
    ''' </summary>
    <Category("ACME Thread"),
    OrderedPropertyGrid.PropertyOrder(17),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Length_Nut() As Boolean
        Get
            Return m_blnLength_Nut
        End Get
        Set(ByVal value As Boolean)
            m_blnLength_Nut = value
        End Set
    End Property

    ''' <summary>
    ''' One line per selected row: the label padded to the column width and passed through
    ''' Default1.CadCase, then strHeader and the quoted custom property name. Empty when no row is
    ''' selected; otherwise every line ends with a line break.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        ' Each flag is tested in a fixed order and its lines are appended here, so the note's row
        ' order never depends on the order in which flags were set. If every flag is False, no
        ' branch runs and the empty string is returned.
        Dim myString As String = ""
        ' Labels are padded to 30 characters before being passed to CadCase. PadRight never
        ' truncates, so a longer label would shift everything after it. The longest label here,
        ' "Allowance on Pitch Diameter:", is 28 characters and fits.
        Dim myLen As Short = 30
        ' Worked example: "ACME Standard:" is 14 characters, so 16 spaces follow it. Next come
        ' strHeader and the name "ACME Standard" in literal double quotes (each tripled quote in
        ' the source yields one quote character), then CR LF from vbNewLine. A Nothing strHeader
        ' is treated as an empty string by the & operator.
        If ACME_Standard Then myString = myString & Default1.CadCase("ACME Standard:".PadRight(myLen)) & strHeader & """ACME Standard""" & vbNewLine
        If ACME_Class Then myString = myString & Default1.CadCase("ACME Class:".PadRight(myLen)) & strHeader & """ACME Class""" & vbNewLine
        If Hand_Direction Then myString = myString & Default1.CadCase("Hand:".PadRight(myLen)) & strHeader & """Hand Direction""" & vbNewLine
        If Pitch Then myString = myString & Default1.CadCase("Pitch:".PadRight(myLen)) & strHeader & """Pitch""" & vbNewLine
        If Number_of_Starts Then myString = myString & Default1.CadCase("Number of Starts:".PadRight(myLen)) & strHeader & """Number of Starts""" & vbNewLine
        If Pitch_Diameter Then myString = myString & Default1.CadCase("Pitch Diameter:".PadRight(myLen)) & strHeader & """Pitch Diameter""" & vbNewLine
        If Basic_Thread_Height Then myString = myString & Default1.CadCase("Basic Thread Height:".PadRight(myLen)) & strHeader & """Basic Thread Height""" & vbNewLine
        If Basic_Thread_Thickness Then myString = myString & Default1.CadCase("Basic Thread Thickness:".PadRight(myLen)) & strHeader & """Basic Thread Thickness""" & vbNewLine
        If Angle_of_Thread Then myString = myString & Default1.CadCase("Angle of Thread:".PadRight(myLen)) & strHeader & """Angle of Thread""" & vbNewLine
        ' The block form is needed because one flag adds two lines. For every screw-side pair the
        ' Max line comes before the Min line.
        If Major_Diameter_Ext Then
            myString = myString & Default1.CadCase("Major Diameter Max (Screw):".PadRight(myLen)) & strHeader & """Major Diameter Max Ext""" & vbNewLine
            myString = myString & Default1.CadCase("Major Diameter Min (Screw):".PadRight(myLen)) & strHeader & """Major Diameter Min Ext""" & vbNewLine
        End If
        If Pitch_Diameter_Ext Then
            myString = myString & Default1.CadCase("Pitch Diameter Max (Screw):".PadRight(myLen)) & strHeader & """Pitch Diameter Max Ext""" & vbNewLine
            myString = myString & Default1.CadCase("Pitch Diameter Min (Screw):".PadRight(myLen)) & strHeader & """Pitch Diameter Min Ext""" & vbNewLine
        End If
        If Minor_Diameter_Ext Then
            myString = myString & Default1.CadCase("Minor Diameter Max (Screw):".PadRight(myLen)) & strHeader & """Minor Diameter Max Ext""" & vbNewLine
            myString = myString & Default1.CadCase("Minor Diameter Min (Screw):".PadRight(myLen)) & strHeader & """Minor Diameter Min Ext""" & vbNewLine
        End If
        If Major_Diameter_Int Then
            myString = myString & Default1.CadCase("Major Diameter Min (Nut):".PadRight(myLen)) & strHeader & """Major Diameter Min Int""" & vbNewLine
            myString = myString & Default1.CadCase("Major Diameter Max (Nut):".PadRight(myLen)) & strHeader & """Major Diameter Max Int""" & vbNewLine
        End If
        If Pitch_Diameter_Int Then
            myString = myString & Default1.CadCase("Pitch Diameter Min (Nut):".PadRight(myLen)) & strHeader & """Pitch Diameter Min Int""" & vbNewLine
            myString = myString & Default1.CadCase("Pitch Diameter Max (Nut):".PadRight(myLen)) & strHeader & """Pitch Diameter Max Int""" & vbNewLine
        End If
        If Minor_Diameter_Int Then
            myString = myString & Default1.CadCase("Minor Diameter Min (Nut):".PadRight(myLen)) & strHeader & """Minor Diameter Min Int""" & vbNewLine
            myString = myString & Default1.CadCase("Minor Diameter Max (Nut):".PadRight(myLen)) & strHeader & """Minor Diameter Max Int""" & vbNewLine
        End If
        ' One flag adds three lines, so turning Allowances on grows the note by three rows.
        If Allowances Then
            myString = myString & Default1.CadCase("Allowance on Pitch Diameter:".PadRight(myLen)) & strHeader & """Allowance on Pitch Diameter""" & vbNewLine
            myString = myString & Default1.CadCase("Allowance on Minor Diameter:".PadRight(myLen)) & strHeader & """Allowance on Minor Diameter""" & vbNewLine
            myString = myString & Default1.CadCase("Allowance on Major Diameter:".PadRight(myLen)) & strHeader & """Allowance on Major Diameter""" & vbNewLine
        End If
        ' These are the last two single-line rows. With every flag True the result holds 26 lines:
        ' nine single rows, six pairs, three allowance rows and these two.
        If Length_Screw Then myString = myString & Default1.CadCase("Length Screw:".PadRight(myLen)) & strHeader & """Length Screw""" & vbNewLine
        If Length_Nut Then myString = myString & Default1.CadCase("Length Nut:".PadRight(myLen)) & strHeader & """Length Nut""" & vbNewLine
        ' A non-empty result always ends with CR LF, because every appended line carries one. A
        ' caller appending more text therefore starts on a fresh line.
        Return myString
    End Function

End Class
