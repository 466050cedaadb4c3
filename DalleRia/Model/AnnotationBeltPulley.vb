Imports System.ComponentModel

''' <summary>
''' Note rows of a V-belt pulley (BeltPulley.Annotation). Every flag starts True, so a new
''' selector gives a note with all of its rows. Serializable: the private fields are the stored form
''' of the saved default (GTXai_AnnotationBeltPulley.dat).
''' </summary>
<Serializable(),
TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationBeltPulley

    Private m_blnUnits As Boolean = True
    Private m_blnPitchDiameter As Boolean = True
    Private m_blnPulleyOD As Boolean = True
    Private m_blnNumberOfGrooves As Boolean = True
    Private m_blnBeltSection As Boolean = True
    Private m_blnDeepGroove As Boolean = True

    <Category("Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(0),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Units() As Boolean
        Get
            Return m_blnUnits
        End Get
        Set(ByVal value As Boolean)
            m_blnUnits = value
        End Set
    End Property

    <Category("Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(1),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Diameter() As Boolean
        Get
            Return m_blnPitchDiameter
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchDiameter = value
        End Set
    End Property

    <Category("Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(2),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pulley_OD() As Boolean
        Get
            Return m_blnPulleyOD
        End Get
        Set(ByVal value As Boolean)
            m_blnPulleyOD = value
        End Set
    End Property

    <Category("Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(3),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Number_of_Grooves() As Boolean
        Get
            Return m_blnNumberOfGrooves
        End Get
        Set(ByVal value As Boolean)
            m_blnNumberOfGrooves = value
        End Set
    End Property

    <Category("Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(4),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Belt_Section() As Boolean
        Get
            Return m_blnBeltSection
        End Get
        Set(ByVal value As Boolean)
            m_blnBeltSection = value
        End Set
    End Property

    <Category("Belt Pulley"),
    OrderedPropertyGrid.PropertyOrder(5),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Deep_Groove() As Boolean
        Get
            Return m_blnDeepGroove
        End Get
        Set(ByVal value As Boolean)
            m_blnDeepGroove = value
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
        If Pitch_Diameter Then
            strText = strText & Default1.CadCase("Pitch Diameter:".PadRight(intWidth)) & strHeader & """Pitch Diameter""" & vbCrLf
        End If
        If Pulley_OD Then
            strText = strText & Default1.CadCase("Pulley OD:".PadRight(intWidth)) & strHeader & """Pulley OD""" & vbCrLf
        End If
        If Number_of_Grooves Then
            strText = strText & Default1.CadCase("Number of Grooves:".PadRight(intWidth)) & strHeader & """Number of Grooves""" & vbCrLf
        End If
        If Belt_Section Then
            strText = strText & Default1.CadCase("Belt Section:".PadRight(intWidth)) & strHeader & """Belt Section""" & vbCrLf
        End If
        If Deep_Groove Then
            strText = strText & Default1.CadCase("Deep Groove:".PadRight(intWidth)) & strHeader & """Deep Groove""" & vbCrLf
        End If
        Return strText
    End Function

End Class
