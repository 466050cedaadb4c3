Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' Carrier plate of a planetary set: a disc that holds the planet pins on the circle of the
''' planet centre distance, at the planet positions of the assembly. Its CAD part is made from the
''' carrier-plate template of the planet count.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Public Class PlanetCarrier

    Private m_strName As String = ""
    Private m_strPath As String = "File Not Saved"
    Private m_intUnits As ciUnits = ciUnits.Inches
    Private m_dblCarrierOD As Double = 0
    Private m_dblCarrierThickness As Double = 0.25
    Private m_Color As Color = Color.DarkGreen
    <NonSerialized> Private m_IsDirty As Boolean = True

    Public Sub New(ByVal Name As String)
        m_strName = Name
    End Sub

#Region "Common members"

    <Category("a Component"), PropertyOrder(0), Description("Name of the carrier part.")>
    Public Property strName As String
        Get
            Return m_strName
        End Get
        Set(value As String)
            If value Is Nothing Then value = ""
            m_strName = value
        End Set
    End Property

    <Browsable(False)>
    Public Property strPath As String
        Get
            Return m_strPath
        End Get
        Set(value As String)
            If value Is Nothing Then value = ""
            m_strPath = value
        End Set
    End Property

    ''' <summary>Name of the carrier part without folder and extension.</summary>
    <Browsable(False)>
    Public ReadOnly Property strNameFromFullPathName As String
        Get
            Dim strFile As String = m_strName.Replace("/"c, "\"c)
            strFile = strFile.Substring(strFile.LastIndexOf("\"c) + 1)
            Return System.IO.Path.GetFileNameWithoutExtension(strFile)
        End Get
    End Property

    <Category("a Component"), PropertyOrder(1), Description("Sets the units for the component, select inches or mm.")>
    Public Property Units As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(value As ciUnits)
            If value = m_intUnits Then Exit Property
            Dim dblFactor As Double
            If value = ciUnits.Metric Then dblFactor = 25.4 Else dblFactor = 1 / 25.4
            m_intUnits = value
            m_dblCarrierOD *= dblFactor
            m_dblCarrierThickness *= dblFactor
            m_IsDirty = True
        End Set
    End Property

    ''' <summary>Part units per inch: 1 for inch parts, 25.4 for metric parts.</summary>
    <Browsable(False)>
    Public ReadOnly Property Inch As Double
        Get
            If m_intUnits = ciUnits.Metric Then Return 25.4
            Return 1
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property LengthUnits As String
        Get
            If Inch = 1 Then Return "in"
            Return "mm"
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property strDecimals As String
        Get
            Return HubBore.FormatDecimals(Inch)
        End Get
    End Property

    <Browsable(False)>
    Public Property Part_Color As Color
        Get
            Return m_Color
        End Get
        Set(value As Color)
            m_Color = value
        End Set
    End Property

    <Browsable(False)>
    Public Property IsDirty As Boolean
        Get
            Return m_IsDirty
        End Get
        Set(value As Boolean)
            m_IsDirty = value
        End Set
    End Property

#End Region

#Region "Carrier"

    ''' <summary>
    ''' Planet centre distance (radius of the pin circle) from the first planet of the current
    ''' assembly, in this part's units; 0 without planets.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPlanetRadius As Double
        Get
            Dim ap As AssyPosition = Default1.objAssemblyDraviRix.apPlanet_1
            If ap Is Nothing OrElse ap.objComponent Is Nothing Then Return 0
            Return ap.dblCenterDistanceActual / ap.objComponent.Inch * Inch
        End Get
    End Property

    ''' <summary>
    ''' Outside diameter of the plate. Until it is set it follows the planets: pin circle plus one
    ''' planet pitch diameter, so the plate covers the planets; 4 in without planets.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCarrierOD As Double
        Get
            If m_dblCarrierOD > 0 Then Return m_dblCarrierOD
            Dim ap As AssyPosition = Default1.objAssemblyDraviRix.apPlanet_1
            If ap IsNot Nothing AndAlso ap.objComponent IsNot Nothing Then
                Dim dblPlanet As Double = ap.objComponent.dblPitchDiameter / ap.objComponent.Inch * Inch
                If dblPlanetRadius > 0 Then Return 2 * dblPlanetRadius + dblPlanet
            End If
            Return 4 * Inch
        End Get
        Set(value As Double)
            If value < 0 Then Exit Property
            m_dblCarrierOD = value
            m_IsDirty = True
        End Set
    End Property

    ''' <summary>The diameter zoom to fit reads from every component: here the plate's outside diameter.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter As Double
        Get
            Return dblCarrierOD
        End Get
    End Property

    <Browsable(False)>
    Public Property dblCarrierThickness As Double
        Get
            Return m_dblCarrierThickness
        End Get
        Set(value As Double)
            If value <= 0 Then Exit Property
            m_dblCarrierThickness = value
            m_IsDirty = True
        End Set
    End Property

    <Category("b Carrier"), PropertyOrder(10), Description("Outside diameter of the carrier plate.")>
    Public Property Carrier_OD As String
        Get
            Return Format(dblCarrierOD, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then dblCarrierOD = dblValue
        End Set
    End Property

    <Category("b Carrier"), PropertyOrder(11), Description("Thickness of the carrier plate.")>
    Public Property Carrier_Thickness As String
        Get
            Return Format(dblCarrierThickness, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then dblCarrierThickness = dblValue
        End Set
    End Property

#End Region

#Region "Graphics Screen"

    ''' <summary>
    ''' Draws the carrier plate at its position: both faces and the rim, and one pin hole per
    ''' planet on the pin circle at the planet positions of the assembly (planet 1 at its mate
    ''' angle). Pin holes take the bore of the planet.
    ''' </summary>
    Public Shared Sub RevolveCarrier(ByVal objAssy As AssemblyGTX, ByVal myAP As AssyPosition, ByVal pc As PlanetCarrier, ByVal myInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Integer, ByVal Scale As Single)
        Dim sngScale As Single = Scale / CSng(pc.Inch)
        Dim X As Double = myAP.dblX
        Dim Y As Double = -myAP.dblY
        Dim Z As Double = myAP.dblZ
        Dim t As Double = pc.dblCarrierThickness / 2
        Dim dOD As Double = pc.dblCarrierOD
        Dim intShade As Integer = objOptions.Shaded_Display_Near_Side.GetHashCode
        Using myPenC As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)
            DrawRoutines.DrawRingFace3dRev2(G, myPenC, 0, dOD, 0, 0, -t, -t, True, 0, 0, X, Y, Z, sngEW, sngNS, 60, sngScale, 0.25, False, intShade)
            DrawRoutines.DrawRingFace3dRev2(G, myPenC, 0, dOD, 0, 0, t, t, False, 0, 0, X, Y, Z, sngEW, sngNS, 60, sngScale, 0.25, False, intShade)
            DrawRoutines.DrawCylinderEdgesRev2(G, myPenC, "Z"c, dOD, 0, 0, -t, dOD, 0, 0, t, X, Y, Z, 0, 0, sngEW, sngNS, sngScale)

            Dim apPlanet As AssyPosition = objAssy.apPlanet_1
            Dim dblRadius As Double = pc.dblPlanetRadius
            If apPlanet IsNot Nothing AndAlso dblRadius > 0 Then
                Dim objPlanet As Object = apPlanet.objComponent
                Dim dblPin As Double = objPlanet.dblBore(objPlanet) / objPlanet.Inch * pc.Inch
                If dblPin <= 0 Then dblPin = 0.25 * objPlanet.dblPitchDiameter / objPlanet.Inch * pc.Inch
                Dim dblStart As Double = apPlanet.sngMateAngle * PI / 180 + Rotation
                For Each dblPosition As Double In objAssy.dblPlanetPositions
                    Dim a As Double = dblStart + dblPosition * PI / 180
                    Dim xp As Double = dblRadius * Cos(a)
                    Dim yp As Double = -dblRadius * Sin(a)
                    DrawRoutines.DrawCircle3d(G, myPen, dblPin, X + xp, Y + yp, Z - t, 0, sngEW, sngNS, 30, sngScale, 0.25, False, 0)
                    DrawRoutines.DrawCircle3d(G, myPen, dblPin, X + xp, Y + yp, Z + t, 0, sngEW, sngNS, 30, sngScale, 0.25, False, 0)
                Next
            End If
        End Using
        PulleyProfile.DrawCenterLine(G, myPen, t, X, Y, Z, sngEW, sngNS, sngScale)
    End Sub

#End Region

End Class
