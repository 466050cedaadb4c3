' Holds nine on/off switches that choose which cycloidal-drive values go into a CAD annotation,
' and turns them into annotation text. Each switch is a Boolean property with a backing field that
' starts as True, shown under the "Cycloidal" category of a property grid. CreateAnnotationString
' reads the switches and builds the text. The order the grid shows the properties in is separate
' from the order the lines are written in.
Namespace Global.DraviRixSE
''' <summary>
''' Serializable lets an instance and its flags be persisted. The PropertySorter type converter
''' makes the grid sort properties by their PropertyOrder values, 0 through 8.
''' </summary>
<Serializable(), _
System.ComponentModel.TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationCycloidal

    ''' <summary>
    ''' Every flag defaults to True, so a new instance annotates all nine items until the user
    ''' clears some of them.
    ''' </summary>
    Private m_blnTangency As Boolean = True
    Private m_blnNumberOfLobes As Boolean = True
    Private m_blnRatio As Boolean = True
    Private m_blnEccentricRadius As Boolean = True
    Private m_blnPinDiameter As Boolean = True
    Private m_blnPitchDiameter As Boolean = True
    Private m_blnThickness As Boolean = True
    Private m_blnr1 As Boolean = True
    Private m_blnr2 As Boolean = True
    Private m_blnStream(10) As Boolean


    ''' <summary>
    ''' Tangency is listed first in the grid (order 0), yet CreateAnnotationString writes it last.
    ''' Reordering the attributes does not change the generated text.
    ''' </summary>
    <System.ComponentModel.Category("Cycloidal"), _
     DalleRia.OrderedPropertyGrid.PropertyOrder(0), _
      System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Tangency() As Boolean
        Get
            Return m_blnTangency
        End Get
        Set(value As Boolean)
            m_blnTangency = value
        End Set
    End Property
    <System.ComponentModel.Category("Cycloidal"), _
     DalleRia.OrderedPropertyGrid.PropertyOrder(1), _
      System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Number_of_Lobes() As Boolean
        Get
            Return m_blnNumberOfLobes
        End Get
        Set(value As Boolean)
            m_blnNumberOfLobes = value
        End Set
    End Property
    <System.ComponentModel.Category("Cycloidal"), _
     DalleRia.OrderedPropertyGrid.PropertyOrder(2), _
      System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Ratio() As Boolean
        Get
            Return m_blnRatio
        End Get
        Set(value As Boolean)
            m_blnRatio = value
        End Set
    End Property
    <System.ComponentModel.Category("Cycloidal"), _
     DalleRia.OrderedPropertyGrid.PropertyOrder(3), _
      System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Eccentric_Radius() As Boolean
        Get
            Return m_blnEccentricRadius
        End Get
        Set(value As Boolean)
            m_blnEccentricRadius = value
        End Set
    End Property
    <System.ComponentModel.Category("Cycloidal"), _
     DalleRia.OrderedPropertyGrid.PropertyOrder(4), _
      System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pin_Diameter() As Boolean
        Get
            Return m_blnPinDiameter
        End Get
        Set(value As Boolean)
            m_blnPinDiameter = value
        End Set
    End Property
    <System.ComponentModel.Category("Cycloidal"), _
     DalleRia.OrderedPropertyGrid.PropertyOrder(5), _
      System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Pitch_Diameter() As Boolean
        Get
            Return m_blnPitchDiameter
        End Get
        Set(value As Boolean)
            m_blnPitchDiameter = value
        End Set
    End Property
    <System.ComponentModel.Category("Cycloidal"), _
     DalleRia.OrderedPropertyGrid.PropertyOrder(6), _
      System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")>
    Public Property Thickness() As Boolean
        Get
            Return m_blnThickness
        End Get
        Set(value As Boolean)
            m_blnThickness = value
        End Set
    End Property
    <System.ComponentModel.Category("Cycloidal"), _
     DalleRia.OrderedPropertyGrid.PropertyOrder(7), _
      System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")>
    Public Property r1() As Boolean
        Get
            Return m_blnr1
        End Get
        Set(value As Boolean)
            m_blnr1 = value
        End Set
    End Property
    <System.ComponentModel.Category("Cycloidal"), _
     DalleRia.OrderedPropertyGrid.PropertyOrder(8), _
      System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")>
    Public Property r2() As Boolean
        Get
            Return m_blnr2
        End Get
        Set(value As Boolean)
            m_blnr2 = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one line per enabled flag, in a fixed order that starts with Eccentric Radius and
    ''' ends with Tangency. Each line is a label padded to intWidth characters, then strHeader, then
    ''' the item's name in double quotes, then CRLF. Most labels are passed through Default1.CadCase
    ''' after padding.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String
        Dim strtext As String = ""
        Dim strTemp As String = ""
        ' PadRight only adds spaces and never truncates, so 25 columns keeps the values aligned.
        ' The longest label, "Eccentric Radius:", is 17 characters and gets 8 trailing spaces.
        Dim intWidth As Short = 25
        If Me.Eccentric_Radius = True Then
            ' For example, with strHeader "H" this appends the padded label, then H"Eccentric
            ' Radius", then CRLF. The doubled quotes inside the literal produce a single quote
            ' character in the result.
            strtext = strtext & Default1.CadCase("Eccentric Radius:".PadRight(intWidth)) & strHeader & """Eccentric Radius""" & vbCrLf
        End If
        ' Because each check appends to strtext independently, any combination of flags works.
        ' Disabled items simply leave no line, not a blank one.
        If Me.Number_of_Lobes = True Then
            strtext = strtext & Default1.CadCase("Lobes:".PadRight(intWidth)) & strHeader & """Lobes""" & vbCrLf
        End If
        If Me.Pin_Diameter = True Then
            strtext = strtext & Default1.CadCase("Pin Diameter:".PadRight(intWidth)) & strHeader & """Pin Diameter""" & vbCrLf
        End If
        If Me.Pitch_Diameter = True Then
            strtext = strtext & "Pitch Diameter:".PadRight(intWidth) & strHeader & """Pitch Diameter""" & vbCrLf
        End If
        If Me.r1 = True Then
            strtext = strtext & Default1.CadCase("r1:".PadRight(intWidth)) & strHeader & """r1""" & vbCrLf
        End If
        If Me.r2 = True Then
            strtext = strtext & Default1.CadCase("r2:".PadRight(intWidth)) & strHeader & """r2""" & vbCrLf
        End If
        If Me.Thickness = True Then
            strtext = strtext & Default1.CadCase("Thickness:".PadRight(intWidth)) & strHeader & """Thickness""" & vbCrLf
        End If
        If Me.Tangency = True Then
            strtext = strtext & Default1.CadCase("Tangency:".PadRight(intWidth)) & strHeader & """Tangency""" & vbCrLf
        End If
        ' If every flag is False, no branch runs and the empty string from the initialization is
        ' returned. Otherwise the text ends with a trailing CRLF.
        Return strtext
    End Function

End Class
End Namespace
