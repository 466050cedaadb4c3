Imports System.ComponentModel

''' <summary>
''' Note rows of a sprocket (Sprocket.Annotation). Every flag starts True, so a new
''' selector gives a note with all of its rows. Serializable: the private fields are the stored form
''' of the saved default (GTXai_AnnotationSprocket.dat).
''' </summary>
<Serializable(),
TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationSprocket

    ''' <summary>
    ''' The eleven flags map one-to-one to the eleven rows of CreateAnnotationString, in the same
    ''' order as their PropertyOrder values 0 to 10. Because the class is &lt;Serializable()&gt;, a
    ''' formatter stores these private fields by name, so renaming or retyping one changes the
    ''' stored form that saved data must match.
    ''' </summary>
    Private m_blnUnits As Boolean = True
    Private m_blnNumberOfTeeth As Boolean = True
    Private m_blnChainPitch As Boolean = True
    Private m_blnPitchDiameter As Boolean = True
    Private m_blnChainNumber As Boolean = True
    Private m_blnRollerDiameter As Boolean = True
    Private m_blnSprocketWidth As Boolean = True
    Private m_blnPointedTooth As Boolean = True
    Private m_blnDoublePitchSingleDuty As Boolean = True
    Private m_blnNumberOfStrands As Boolean = True
    Private m_blnSeries As Boolean = True

    ''' <summary>
    ''' Each property is a plain pass-through to its field with no validation. The Category,
    ''' PropertyOrder and Description attributes only shape how the grid shows it, and all eleven
    ''' share the Sprocket category and the same description text.
    ''' </summary>
    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(0),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Units() As Boolean
        Get
            Return m_blnUnits
        End Get
        Set(ByVal value As Boolean)
            m_blnUnits = value
        End Set
    End Property

    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(1),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumberOfTeeth
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberOfTeeth = value
        End Set
    End Property

    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(2),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Chain_Pitch() As Boolean
        Get
            Return m_blnChainPitch
        End Get
        Set(ByVal value As Boolean)
            m_blnChainPitch = value
        End Set
    End Property

    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(3),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diameter() As Boolean
        Get
            Return m_blnPitchDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiameter = value
        End Set
    End Property

    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(4),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Chain_Number() As Boolean
        Get
            Return m_blnChainNumber
        End Get
        Set(ByVal value As Boolean)
            m_blnChainNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this emits a row labelled "Roller Diameter:" whose quoted property name is "Diameter
    ''' Roller"; the label and the linked name are separate literals, so changing one leaves the
    ''' other as it is.
    ''' </summary>
    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(5),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Roller_Diameter() As Boolean
        Get
            Return m_blnRollerDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnRollerDiameter = value
        End Set
    End Property

    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(6),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Sprocket_Width() As Boolean
        Get
            Return m_blnSprocketWidth
        End Get
        Set(ByVal value As Boolean)
            m_blnSprocketWidth = value
        End Set
    End Property

    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(7),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pointed_Tooth() As Boolean
        Get
            Return m_blnPointedTooth
        End Get
        Set(ByVal value As Boolean)
            m_blnPointedTooth = value
        End Set
    End Property

    ''' <summary>
    ''' Its label, "Double Pitch Single Duty:", is 25 characters, the longest in this class, so it
    ''' still gets two spaces of padding in the 27-character label column.
    ''' </summary>
    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(8),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Double_Pitch_Single_Duty() As Boolean
        Get
            Return m_blnDoublePitchSingleDuty
        End Get
        Set(ByVal value As Boolean)
            m_blnDoublePitchSingleDuty = value
        End Set
    End Property

    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(9),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Strands() As Boolean
        Get
            Return m_blnNumberOfStrands
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberOfStrands = value
        End Set
    End Property

    <Category("Sprocket"),
    OrderedPropertyGrid.PropertyOrder(10),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Series() As Boolean
        Get
            Return m_blnSeries
        End Get
        Set(ByVal value As Boolean)
            m_blnSeries = value
        End Set
    End Property

    ''' <summary>
    ''' One line per selected row: the label padded to the label column and passed through
    ''' Default1.CadCase, then strHeader and the quoted name of the part's custom property, so the
    ''' CAD note links each line to that property. Empty when every flag is off.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        ' Rows are appended in a fixed order, so the flags decide which rows appear but never
        ' their order; with every flag off the function returns this empty string.
        Dim strText As String = ""
        ' Label column width. PadRight only adds spaces and never truncates, so a label of 27
        ' characters or more would pass through unpadded. For example, "Units:" (6 characters)
        ' gets 21 trailing spaces.
        Dim intWidth As Short = 27

        ' Each row is the label, then strHeader verbatim, then the property name in double quotes,
        ' then CR LF. A Nothing strHeader concatenates as an empty string, which leaves only the
        ' quoted name after the label.
        If Units Then
            strText = strText & Default1.CadCase("Units:".PadRight(intWidth)) & strHeader & """Units""" & vbCrLf
        End If
        ' Padding happens before the CadCase call, so CadCase receives the label already widened
        ' to 27 characters.
        If Number_of_Teeth Then
            strText = strText & Default1.CadCase("Number of Teeth:".PadRight(intWidth)) & strHeader & """Number of Teeth""" & vbCrLf
        End If
        If Chain_Pitch Then
            strText = strText & Default1.CadCase("Chain Pitch:".PadRight(intWidth)) & strHeader & """Chain Pitch""" & vbCrLf
        End If
        If Pitch_Diameter Then
            strText = strText & Default1.CadCase("Pitch Diameter:".PadRight(intWidth)) & strHeader & """Pitch Diameter""" & vbCrLf
        End If
        If Chain_Number Then
            strText = strText & Default1.CadCase("Chain Number:".PadRight(intWidth)) & strHeader & """Chain Number""" & vbCrLf
        End If
        If Roller_Diameter Then
            strText = strText & Default1.CadCase("Roller Diameter:".PadRight(intWidth)) & strHeader & """Diameter Roller""" & vbCrLf
        End If
        If Sprocket_Width Then
            strText = strText & Default1.CadCase("Sprocket Width:".PadRight(intWidth)) & strHeader & """Sprocket Width""" & vbCrLf
        End If
        If Pointed_Tooth Then
            strText = strText & Default1.CadCase("Pointed Tooth:".PadRight(intWidth)) & strHeader & """Pointed Tooth""" & vbCrLf
        End If
        If Double_Pitch_Single_Duty Then
            strText = strText & Default1.CadCase("Double Pitch Single Duty:".PadRight(intWidth)) & strHeader & """Double Pitch Single Duty""" & vbCrLf
        End If
        If Number_of_Strands Then
            strText = strText & Default1.CadCase("Number of Strands:".PadRight(intWidth)) & strHeader & """Number of Strands""" & vbCrLf
        End If
        ' Series is the last row; nothing follows it, no separator or footer.
        If Series Then
            strText = strText & Default1.CadCase("Series:".PadRight(intWidth)) & strHeader & """Series""" & vbCrLf
        End If
        ' Every emitted line, the last included, ends with vbCrLf, so the result carries a
        ' trailing line break. With every flag at its default True the result has eleven lines.
        Return strText
    End Function

End Class
