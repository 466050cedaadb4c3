Imports System.ComponentModel

''' <summary>
''' Note rows of a timing-belt pulley (GearBelt.Annotation). Every flag starts True, so a new
''' selector gives a note with all of its rows. Serializable: the private fields are the stored form
''' of the saved default (GTXai_AnnotationGearBelt.dat).
''' </summary>
<Serializable(),
TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationGearBelt

    Private m_blnUnits As Boolean = True
    Private m_blnBeltPitch As Boolean = True
    Private m_blnBeltWidth As Boolean = True
    Private m_blnNumberOfTeeth As Boolean = True
    Private m_blnPitchDiameter As Boolean = True
    Private m_blnFlanged As Boolean = True

    <Category("Gear Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(0),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Units() As Boolean
        Get
            Return m_blnUnits
        End Get
        Set(ByVal value As Boolean)
            m_blnUnits = value
        End Set
    End Property

    <Category("Gear Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(1),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Belt_Pitch() As Boolean
        Get
            Return m_blnBeltPitch
        End Get
        Set(ByVal value As Boolean)
            m_blnBeltPitch = value
        End Set
    End Property

    <Category("Gear Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(2),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Belt_Width() As Boolean
        Get
            Return m_blnBeltWidth
        End Get
        Set(ByVal value As Boolean)
            m_blnBeltWidth = value
        End Set
    End Property

    <Category("Gear Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(3),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumberOfTeeth
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberOfTeeth = value
        End Set
    End Property

    <Category("Gear Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(4),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diameter() As Boolean
        Get
            Return m_blnPitchDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiameter = value
        End Set
    End Property

    <Category("Gear Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(5),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Flanged() As Boolean
        Get
            Return m_blnFlanged
        End Get
        Set(ByVal value As Boolean)
            m_blnFlanged = value
        End Set
    End Property

    ''' <summary>
    ''' One line per selected row: the label padded to the label column and passed through
    ''' Default1.CadCase, then strHeader and the quoted name of the part's custom property, so the
    ''' CAD note links each line to that property. Empty when every flag is off.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        Dim strText As String = ""
        Dim intWidth As Short = 25

        If Units Then
            strText = strText & Default1.CadCase("Units:".PadRight(intWidth)) & strHeader & """Units""" & vbCrLf
        End If
        If Belt_Pitch Then
            strText = strText & Default1.CadCase("Belt Pitch:".PadRight(intWidth)) & strHeader & """Belt Pitch""" & vbCrLf
        End If
        If Belt_Width Then
            strText = strText & Default1.CadCase("Belt Width:".PadRight(intWidth)) & strHeader & """Belt Width""" & vbCrLf
        End If
        If Number_of_Teeth Then
            strText = strText & Default1.CadCase("Number of Teeth:".PadRight(intWidth)) & strHeader & """Number of Teeth""" & vbCrLf
        End If
        If Pitch_Diameter Then
            strText = strText & Default1.CadCase("Pitch Diameter:".PadRight(intWidth)) & strHeader & """Pitch Diameter""" & vbCrLf
        End If
        If Flanged Then
            strText = strText & Default1.CadCase("Flanged:".PadRight(intWidth)) & strHeader & """Flanged""" & vbCrLf
        End If
        Return strText
    End Function

End Class
