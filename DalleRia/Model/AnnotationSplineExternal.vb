Option Strict Off
Option Explicit On

Imports System.ComponentModel

''' <summary>
''' One on/off flag per group of note rows of an external spline; CreateAnnotationStringEXT writes
''' the rows that are on, each linked to the part's custom property of that name.
''' </summary>
<Serializable(),
TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationSplineExternal

    ''' <summary>
    ''' Eighteen Boolean flags choose which groups of rows CreateAnnotationStringEXT writes into a
    ''' CAD note for an external spline. Manufacturing_Method_DIN, DIN_Standard and JIS_Standard
    ''' start False, and the other fifteen start True. The grid categories carry leading letters a
    ''' to j, and the PropertyOrder values run from 400 to 472. The method, however, writes rows in
    ''' its own fixed order, with the pitch group ahead of the teeth and the fillet row after
    ''' inspection, so grid order and note order differ. One flag may yield several rows, and the
    ''' myLegacy argument swaps property names or drops rows. The shared Row helper formats every
    ''' line.
    ''' </summary>
    Private m_blnDesignation As Boolean = True
    <Category("a Standard"),
    OrderedPropertyGrid.PropertyOrder(400),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Designation() As Boolean
        Get
            Return m_blnDesignation
        End Get
        Set(ByVal value As Boolean)
            m_blnDesignation = value
        End Set
    End Property

    Private m_blnStandard As Boolean = True
    <Category("a Standard"),
    OrderedPropertyGrid.PropertyOrder(401),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Standard() As Boolean
        Get
            Return m_blnStandard
        End Get
        Set(ByVal value As Boolean)
            m_blnStandard = value
        End Set
    End Property

    ''' <summary>
    ''' This is one of the three flags that start False. It is also skipped under myLegacy, so it
    ''' yields a row only when set True and called with myLegacy False.
    ''' </summary>
    Private m_blnManufacturingMethodDIN As Boolean = False
    <Category("a Standard"),
    OrderedPropertyGrid.PropertyOrder(402),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Manufacturing_Method_DIN() As Boolean
        Get
            Return m_blnManufacturingMethodDIN
        End Get
        Set(ByVal value As Boolean)
            m_blnManufacturingMethodDIN = value
        End Set
    End Property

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

    Private m_blnDiameterBase As Boolean = True
    <Category("e Spline Geometry Data"),
    OrderedPropertyGrid.PropertyOrder(430),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Diameter_Base() As Boolean
        Get
            Return m_blnDiameterBase
        End Get
        Set(ByVal value As Boolean)
            m_blnDiameterBase = value
        End Set
    End Property

    Private m_blnMajorMinorDiameters As Boolean = True
    <Category("e Spline Geometry Data"),
    OrderedPropertyGrid.PropertyOrder(431),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Major_Minor_Diameters() As Boolean
        Get
            Return m_blnMajorMinorDiameters
        End Get
        Set(ByVal value As Boolean)
            m_blnMajorMinorDiameters = value
        End Set
    End Property

    Private m_blnDiameterPitch As Boolean = True
    <Category("e Spline Geometry Data"),
    OrderedPropertyGrid.PropertyOrder(432),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Diameter_Pitch() As Boolean
        Get
            Return m_blnDiameterPitch
        End Get
        Set(ByVal value As Boolean)
            m_blnDiameterPitch = value
        End Set
    End Property

    Private m_blnPitchDiametral As Boolean = True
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

    Private m_blnModule As Boolean = True
    <Category("c Pitch"),
    OrderedPropertyGrid.PropertyOrder(411),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Module_() As Boolean
        Get
            Return m_blnModule
        End Get
        Set(ByVal value As Boolean)
            m_blnModule = value
        End Set
    End Property

    Private m_blnPitchCircular As Boolean = True
    <Category("c Pitch"),
    OrderedPropertyGrid.PropertyOrder(412),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Pitch_Circular() As Boolean
        Get
            Return m_blnPitchCircular
        End Get
        Set(ByVal value As Boolean)
            m_blnPitchCircular = value
        End Set
    End Property

    Private m_blnFilletRadiusMinimum As Boolean = True
    <Category("g Tooth Form"),
    OrderedPropertyGrid.PropertyOrder(440),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Fillet_Radius_Minimum() As Boolean
        Get
            Return m_blnFilletRadiusMinimum
        End Get
        Set(ByVal value As Boolean)
            m_blnFilletRadiusMinimum = value
        End Set
    End Property

    Private m_blnToothThickness As Boolean = True
    <Category("g Tooth Form"),
    OrderedPropertyGrid.PropertyOrder(441),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Tooth_Thickness() As Boolean
        Get
            Return m_blnToothThickness
        End Get
        Set(ByVal value As Boolean)
            m_blnToothThickness = value
        End Set
    End Property

    Private m_blnMeasurementOverPins As Boolean = True
    <Category("h Inspection"),
    OrderedPropertyGrid.PropertyOrder(460),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Measurement_Over_Pins() As Boolean
        Get
            Return m_blnMeasurementOverPins
        End Get
        Set(ByVal value As Boolean)
            m_blnMeasurementOverPins = value
        End Set
    End Property

    Private m_blnChordalMeasurement As Boolean = True
    <Category("h Inspection"),
    OrderedPropertyGrid.PropertyOrder(461),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property Chordal_Measurement() As Boolean
        Get
            Return m_blnChordalMeasurement
        End Get
        Set(ByVal value As Boolean)
            m_blnChordalMeasurement = value
        End Set
    End Property

    Private m_blnAGMAStandard As Boolean = True
    <Category("j Tolerances"),
    OrderedPropertyGrid.PropertyOrder(470),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property AGMA_Standard() As Boolean
        Get
            Return m_blnAGMAStandard
        End Get
        Set(ByVal value As Boolean)
            m_blnAGMAStandard = value
        End Set
    End Property

    Private m_blnDINStandard As Boolean = False
    <Category("j Tolerances"),
    OrderedPropertyGrid.PropertyOrder(471),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property DIN_Standard() As Boolean
        Get
            Return m_blnDINStandard
        End Get
        Set(ByVal value As Boolean)
            m_blnDINStandard = value
        End Set
    End Property

    Private m_blnJISStandard As Boolean = False
    <Category("j Tolerances"),
    OrderedPropertyGrid.PropertyOrder(472),
    Description("Sets which items will be used during annotating a CAD document.")> Public Property JIS_Standard() As Boolean
        Get
            Return m_blnJISStandard
        End Get
        Set(ByVal value As Boolean)
            m_blnJISStandard = value
        End Set
    End Property

    ''' <summary>
    ''' One line per selected row: the label padded to the label column and passed through
    ''' Default1.CadCase, then strHeader, then the property name in double quotes. myLegacy writes the
    ''' older property names and leaves out the rows that had none.
    ''' </summary>
    Public Function CreateAnnotationStringEXT(ByVal strHeader As String, Optional ByVal myLegacy As Boolean = False) As String
        Dim myString As String = ""
        ' This is the label column width. "Tooth Thickness Effective Minimum:" at 34 characters
        ' still gets 3 spaces. "Chordal Measurement Teeth to Gage Over:" at 39 characters is
        ' longer, and PadRight never shortens, so that one line has strHeader directly after the
        ' colon, two characters further right than the rest.
        Dim myLen As Short = 37

        ' Designation is written only when myLegacy is False, so under myLegacy this flag has no
        ' effect. The same holds for Manufacturing_Method_DIN, Chordal_Measurement and the three
        ' tolerance-standard flags below.
        If Designation AndAlso Not myLegacy Then
            myString &= Row("Designation:", "Designation", strHeader, myLen)
        End If

        ' Standard controls two rows normally and one under myLegacy. The myLegacy row keeps the
        ' label "Root and Fit:" but links to the property "Type of Fit", so the printed text stays
        ' the same while the link target changes.
        If Standard Then
            If Not myLegacy Then
                myString &= Row("Standard:", "Standard", strHeader, myLen)
                myString &= Row("Root and Fit:", "Root and Fit", strHeader, myLen)
            Else
                myString &= Row("Root and Fit:", "Type of Fit", strHeader, myLen)
            End If
        End If

        If Manufacturing_Method_DIN AndAlso Not myLegacy Then
            myString &= Row("Manufacturing Method DIN:", "Manufacturing Method DIN", strHeader, myLen)
        End If

        ' Diametral Pitch is written in both modes. Only its companion stub row changes its
        ' property name, which becomes "Stub Pitch" under myLegacy.
        If Pitch_Diametral Then
            myString &= Row("Diametral Pitch:", "Diametral Pitch", strHeader, myLen)
            If Not myLegacy Then
                myString &= Row("Diametral Pitch Stub:", "Diametral Pitch Stub", strHeader, myLen)
            Else
                myString &= Row("Diametral Pitch Stub:", "Stub Pitch", strHeader, myLen)
            End If
        End If

        ' Pitch_Circular is written after both diametral rows and before Module, even though
        ' Module's PropertyOrder of 411 comes ahead of its own 412. Under myLegacy it links to
        ' "Circular Pitch", the word order AnnotationElliptical also uses.
        If Pitch_Circular Then
            If Not myLegacy Then
                myString &= Row("Pitch Circular:", "Pitch Circular", strHeader, myLen)
            Else
                myString &= Row("Pitch Circular:", "Circular Pitch", strHeader, myLen)
            End If
        End If

        If Module_ Then
            myString &= Row("Module:", "Module", strHeader, myLen)
        End If

        If Number_of_Teeth Then
            myString &= Row("Number of Teeth:", "Number of Teeth", strHeader, myLen)
        End If

        If Pressure_Angle Then
            myString &= Row("Pressure Angle:", "Pressure Angle", strHeader, myLen)
        End If

        ' Under myLegacy the pitch and base diameter properties gain a "(Ref)" suffix, while the
        ' label is the same in both modes.
        If Diameter_Pitch Then
            If Not myLegacy Then
                myString &= Row("Pitch Diameter:", "Pitch Diameter", strHeader, myLen)
            Else
                myString &= Row("Pitch Diameter:", "Pitch Diameter (Ref)", strHeader, myLen)
            End If
        End If

        ' The base diameter flag also brings the true-involute-form diameter row with it. Under
        ' myLegacy that second row links to "Form Diameter".
        If Diameter_Base Then
            If Not myLegacy Then
                myString &= Row("Base Diameter:", "Base Diameter", strHeader, myLen)
                myString &= Row("Diameter True Involute Form:", "Diameter True Involute Form", strHeader, myLen)
            Else
                myString &= Row("Base Diameter:", "Base Diameter (Ref)", strHeader, myLen)
                myString &= Row("Diameter True Involute Form:", "Form Diameter", strHeader, myLen)
            End If
        End If

        ' This is the only group whose labels also change. The four separate maximum and minimum
        ' rows collapse under myLegacy into two combined "Max/Min" rows, each linked to a single
        ' property.
        If Major_Minor_Diameters Then
            If Not myLegacy Then
                myString &= Row("Diameter Major Maximum:", "Diameter Major Maximum", strHeader, myLen)
                myString &= Row("Diameter Major Minimum:", "Diameter Major Minimum", strHeader, myLen)
                myString &= Row("Diameter Minor Maximum:", "Diameter Minor Maximum", strHeader, myLen)
                myString &= Row("Diameter Minor Minimum:", "Diameter Minor Minimum", strHeader, myLen)
            Else
                myString &= Row("Diameter Major Max/Min:", "Major Diameter", strHeader, myLen)
                myString &= Row("Diameter Minor Max/Min:", "Minor Diameter", strHeader, myLen)
            End If
        End If

        ' Under myLegacy this group writes four rows linked to the short hyphen-prefixed names and
        ' has no basic tooth-thickness row. The flag therefore gives five rows normally and four
        ' under myLegacy.
        If Tooth_Thickness Then
            If Not myLegacy Then
                myString &= Row("Tooth Thickness Actual Minimum:", "Tooth Thickness Actual Minimum", strHeader, myLen)
                myString &= Row("Tooth Thickness Actual Maximum:", "Tooth Thickness Actual Maximum", strHeader, myLen)
                myString &= Row("Tooth Thickness Effective Minimum:", "Tooth Thickness Effective Minimum", strHeader, myLen)
                myString &= Row("Tooth Thickness Effective Maximum:", "Tooth Thickness Effective Maximum", strHeader, myLen)
                myString &= Row("Tooth Thickness Basic:", "Tooth Thickness Basic", strHeader, myLen)
            Else
                myString &= Row("Tooth Thickness Actual Minimum:", "-Min Actual", strHeader, myLen)
                myString &= Row("Tooth Thickness Actual Maximum:", "-Max Actual", strHeader, myLen)
                myString &= Row("Tooth Thickness Effective Minimum:", "-Min Effective", strHeader, myLen)
                myString &= Row("Tooth Thickness Effective Maximum:", "-Max Effective", strHeader, myLen)
            End If
        End If

        ' Pin Diameter is written in both modes, ahead of the measurement rows. Under myLegacy the
        ' effective-maximum row is dropped and the act-min label links to "Measurement Over Pins
        ' (Ref)". That gives four rows normally and three under myLegacy.
        If Measurement_Over_Pins Then
            myString &= Row("Pin Diameter:", "Pin Diameter", strHeader, myLen)
            If Not myLegacy Then
                myString &= Row("Measurement Over Pins Act Max:", "Measurement Over Pins Act Max", strHeader, myLen)
                myString &= Row("Measurement Over Pins Act Min:", "Measurement Over Pins Act Min", strHeader, myLen)
                myString &= Row("Measurement Over Pins Eff Max:", "Measurement Over Pins Eff Max", strHeader, myLen)
            Else
                myString &= Row("Measurement Over Pins Act Max:", "Measurement Over Pins (Max)", strHeader, myLen)
                myString &= Row("Measurement Over Pins Act Min:", "Measurement Over Pins (Ref)", strHeader, myLen)
            End If
        End If

        ' Both chordal rows need the flag to be set and myLegacy to be False.
        If Chordal_Measurement AndAlso Not myLegacy Then
            myString &= Row("Chordal Measurement:", "Chordal Measurement", strHeader, myLen)
            myString &= Row("Chordal Measurement Teeth to Gage Over:", "Chordal Measurement Teeth to Gage Over", strHeader, myLen)
        End If

        ' The fillet row comes after the inspection rows here, though its PropertyOrder of 440
        ' precedes the inspection flags' 460 and 461.
        If Fillet_Radius_Minimum Then
            If Not myLegacy Then
                myString &= Row("Fillet Radius Minimum:", "Fillet Radius Minimum", strHeader, myLen)
            Else
                myString &= Row("Fillet Radius Minimum:", "Fillet Radius (Min)", strHeader, myLen)
            End If
        End If

        ' AGMA_Standard, DIN_Standard and JIS_Standard are tested independently, so any mix of
        ' them can be on at once, and each adds its whole block. With the defaults only the five
        ' AGMA rows appear.
        If AGMA_Standard AndAlso Not myLegacy Then
            myString &= Row("Tolerance Class:", "Tolerance Class", strHeader, myLen)
            myString &= Row("Spline Fit Class:", "Spline Fit Class", strHeader, myLen)
            myString &= Row("Form Clearance:", "Form Clearance", strHeader, myLen)
            myString &= Row("Clearance Effective Minimum:", "Clearance Effective Minimum", strHeader, myLen)
            myString &= Row("Chamfer Height:", "Chamfer Height", strHeader, myLen)
        End If

        ' These are the six DIN rows. The short names "As", "Tact", "Teff" and "TG" serve
        ' unchanged as both the label text and the property name.
        If DIN_Standard AndAlso Not myLegacy Then
            myString &= Row("Tolerance Grade:", "Tolerance Grade", strHeader, myLen)
            myString &= Row("Deviation:", "Deviation", strHeader, myLen)
            myString &= Row("As:", "As", strHeader, myLen)
            myString &= Row("Tact:", "Tact", strHeader, myLen)
            myString &= Row("Teff:", "Teff", strHeader, myLen)
            myString &= Row("TG:", "TG", strHeader, myLen)
        End If

        If JIS_Standard AndAlso Not myLegacy Then
            myString &= Row("Tolerance Class JIS:", "Tolerance Class JIS", strHeader, myLen)
            myString &= Row("Spline Fit Class JIS:", "Spline Fit Class JIS", strHeader, myLen)
        End If

        ' With the defaults, the result has 33 rows when myLegacy is False and 20 when it is True.
        ' With every flag on, the normal form gives 42 rows and myLegacy still gives 20, because
        ' all of the extra rows exist only in the normal form.
        Return myString
    End Function

    ''' <summary>
    ''' Shared and stateless. It uses the same layout as the Row in AnnotationElliptical, but the
    ''' width arrives as intLen and each line ends with vbNewLine, which in VB is the CR LF pair.
    ''' </summary>
    Private Shared Function Row(ByVal strLabel As String, ByVal strProperty As String, ByVal strHeader As String, ByVal intLen As Short) As String
        ' Padding is applied before Default1.CadCase, so only the padded label passes through it.
        ' strHeader and the quoted name are appended unchanged, and each """" literal gives one
        ' double-quote character.
        Return Default1.CadCase(strLabel.PadRight(intLen)) & strHeader & """" & strProperty & """" & vbNewLine
    End Function

End Class
