Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' V-belt pulley (sheave) with one or more grooves. The groove is set by the belt section: its
''' width on the pitch (datum) line, its angle (which grows with the diameter), its depth and the
''' groove and edge spacing. Outside diameter = pitch diameter + 2a of the section; a deep groove
''' (for quarter-turn drives) raises the outside diameter and deepens the groove.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Partial Public Class BeltPulley
    Inherits HubBore

    ''' <summary>
    ''' Classical (A–D) and narrow (3V, 5V, 8V) inch sections, ISO narrow metric sections (SPZ–SPC).
    ''' </summary>
    Public Enum BeltSection
        A
        B
        C
        D
        ''' <summary>
        ''' Identifiers cannot start with a digit, so these members carry a leading underscore.
        ''' CheckDiameter trims it off for the message text.
        ''' </summary>
        _3V
        _5V
        _8V
        SPZ
        SPA
        SPB
        SPC
    End Enum

    Private m_enmBeltSection As BeltSection = BeltSection.A
    ''' <summary>
    ''' Stored in part units; the Units setter rescales it when the units change.
    ''' </summary>
    Private m_dblPitchDiameter As Double = 4
    Private m_intNumberOfGrooves As Integer = 1
    Private m_blnDeepGroove As Boolean = False
    ''' <summary>
    ''' Created by the constructor and not used elsewhere in this class.
    ''' </summary>
    Public Annotation As AnnotationBeltPulley

    Public Sub New(ByVal Name As String)
        MyBase.New(Name)
        Annotation = New AnnotationBeltPulley
        ' Sets message 61 for the default section and diameter, so a new pulley already shows its
        ' warning state.
        CheckDiameter()
    End Sub

#Region "Section Table"

    ''' <summary>
    ''' Section data: 2a (outside minus pitch diameter), groove depth from the outside diameter,
    ''' groove spacing, edge spacing (outer face to first groove centre), extra depth of a deep
    ''' groove, groove width on the pitch line, smallest recommended pitch diameter. Inch sections
    ''' in inches, SP sections in mm.
    ''' </summary>
    Private Shared Function SectionData(ByVal enmSection As BeltSection, ByRef blnMetric As Boolean) As Double()
        ' Set before the inch cases so that a return from the first Select leaves it False. The
        ' code after that Select runs only for SP sections.
        blnMetric = False
        Select Case enmSection
            ' The index order is 0 = 2a, 1 = depth, 2 = groove spacing, 3 = edge spacing, 4 =
            ' deep-groove extra, 5 = pitch-line width, 6 = minimum pitch diameter.
            Case BeltSection.A : Return New Double() {0.25, 0.49, 0.625, 0.375, 0.155, 0.418, 3.0}
            Case BeltSection.B : Return New Double() {0.35, 0.58, 0.75, 0.5, 0.18, 0.53, 5.4}
            Case BeltSection.C : Return New Double() {0.4, 0.78, 1.0, 0.6875, 0.305, 0.757, 9.0}
            Case BeltSection.D : Return New Double() {0.6, 1.05, 1.4375, 0.875, 0.415, 1.076, 13.0}
            Case BeltSection._3V : Return New Double() {0.05, 0.34, 0.406, 0.344, 0.15, 0.333, 2.65}
            Case BeltSection._5V : Return New Double() {0.1, 0.59, 0.688, 0.5, 0.225, 0.566, 7.1}
            Case BeltSection._8V : Return New Double() {0.2, 0.99, 1.0, 0.75, 0.35, 0.931, 12.5}
        End Select
        blnMetric = True
        Select Case enmSection
            Case BeltSection.SPZ : Return New Double() {4.0, 11.0, 12, 8, 2.0, 8.5, 63}
            Case BeltSection.SPA : Return New Double() {5.5, 13.75, 15, 10, 2.75, 11, 90}
            Case BeltSection.SPB : Return New Double() {7.0, 17.5, 19, 12.5, 3.5, 14, 140}
            ' Covers SPC and any other value.
            Case Else : Return New Double() {9.6, 23.8, 25.5, 17, 4.8, 19, 224}
        End Select
    End Function

    ''' <summary>Value k of the section table in part units.</summary>
    Private Function SectionValue(ByVal k As Integer) As Double
        Dim blnMetric As Boolean
        Dim d() As Double = SectionData(m_enmBeltSection, blnMetric)
        ' Millimetres are first turned into inches. Multiplying by Inch then gives part units, the
        ' same factor dblGrooveAngle divides by. For example, SPA 2a = 5.5 mm becomes 0.2165 in ×
        ' Inch.
        If blnMetric Then Return d(k) / 25.4 * Inch
        Return d(k) * Inch
    End Function

    ''' <summary>
    ''' Groove angle in degrees: small pulleys get a narrower angle because the belt section
    ''' widens as it bends.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGrooveAngle As Double
        Get
            Dim dIn As Double = m_dblPitchDiameter / Inch
            Dim dMm As Double = dIn * 25.4
            ' The outside diameter in inches, without any deep-groove extra. The narrow V sections
            ' choose their angle from this value; the others use the pitch diameter.
            Dim dOD As Double = dIn + SectionValue(0) / Inch
            Select Case m_enmBeltSection
                Case BeltSection.A : Return If(dIn <= 5.4, 34, 38)
                Case BeltSection.B : Return If(dIn <= 7.0, 34, 38)
                Case BeltSection.C : Return If(dIn <= 7.99, 34, If(dIn <= 12.0, 36, 38))
                Case BeltSection.D : Return If(dIn <= 12.99, 36, 38)
                Case BeltSection._3V : Return If(dOD < 3.5, 36, If(dOD < 6.0, 38, If(dOD < 12.0, 40, 42)))
                ' For example, a 5V pulley with a 9.8 in pitch diameter has a 9.9 in outside
                ' diameter, which is under 10, so the angle is 38°.
                Case BeltSection._5V : Return If(dOD < 10.0, 38, If(dOD < 16.0, 40, 42))
                Case BeltSection._8V : Return If(dOD < 16.0, 38, If(dOD < 22.4, 40, 42))
                ' The SP limits are in millimetres on the pitch diameter: 80 mm gives 34° and 81
                ' mm gives 38°.
                Case BeltSection.SPZ : Return If(dMm <= 80, 34, 38)
                Case BeltSection.SPA : Return If(dMm <= 118, 34, 38)
                Case BeltSection.SPB : Return If(dMm <= 190, 34, 38)
                Case Else : Return If(dMm <= 315, 34, 38)
            End Select
        End Get
    End Property

#End Region

#Region "Grid Properties"

    <Category("b Part Modeling"), PropertyOrder(300), Description("Belt section (cross section of the V-belt).")>
    Public Property Belt_Section As BeltSection
        Get
            Return m_enmBeltSection
        End Get
        Set(ByVal value As BeltSection)
            ' A locked part ignores edits. IsDirty is set only on a real change, but Recalculate
            ' is set on every accepted write.
            If blnLocked Then Exit Property
            If value <> m_enmBeltSection Then IsDirty = True
            m_enmBeltSection = value
            Recalculate = True
            ' The minimum diameter depends on the section, so the warning is checked again.
            CheckDiameter()
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(301), Description("Pitch (datum) diameter, where the belt runs in the groove.")>
    Public Property Diameter_Pitch As String
        Get
            Return Format(m_dblPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            ' Invalid, locked or non-positive input is dropped. Valid input goes through
            ' dblPitchDiameter, so the dirty flag, the recalculation and the diameter check all
            ' happen there.
            If blnValid And Not blnLocked And dblValue > 0 Then dblPitchDiameter = dblValue
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(302), Description("Number of grooves.")>
    Public Property Number_of_Grooves As Integer
        Get
            Return m_intNumberOfGrooves
        End Get
        Set(ByVal value As Integer)
            ' Fewer than one groove is refused, so dblFaceWidth always has at least two edge
            ' spacings.
            If blnLocked Or value < 1 Then Exit Property
            If value <> m_intNumberOfGrooves Then IsDirty = True
            m_intNumberOfGrooves = value
            Recalculate = True
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(303), Description("Deep grooves keep the belt seated in quarter-turn and other twisted drives.")>
    Public Property Deep_Groove As Boolean
        Get
            Return m_blnDeepGroove
        End Get
        Set(ByVal value As Boolean)
            If blnLocked Then Exit Property
            If value <> m_blnDeepGroove Then IsDirty = True
            m_blnDeepGroove = value
            Recalculate = True
        End Set
    End Property

    <Category("c Calculated"), PropertyOrder(310), Description("Outside diameter of the pulley.")>
    Public ReadOnly Property Pulley_OD As String
        Get
            Return Format(dblOutsideDiameter, strDecimals & LengthUnits)
        End Get
    End Property

#End Region

#Region "Geometry"

    <Browsable(False)>
    Public Property dblPitchDiameter As Double
        Get
            Return m_dblPitchDiameter
        End Get
        Set(ByVal value As Double)
            ' Zero and negative diameters are ignored, and the old value stays.
            If value <= 0 Then Exit Property
            If value <> m_dblPitchDiameter Then IsDirty = True
            m_dblPitchDiameter = value
            Recalculate = True
            CheckDiameter()
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property intNumberOfGrooves As Integer
        Get
            Return m_intNumberOfGrooves
        End Get
    End Property

    ''' <summary>Extra depth of a deep groove (0 for a standard groove).</summary>
    Private ReadOnly Property dblDeepExtra As Double
        Get
            If m_blnDeepGroove Then Return SectionValue(4)
            Return 0
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblOutsideDiameter As Double
        Get
            ' Pitch diameter + 2a, plus the deep-groove extra on each side. For example, a B
            ' section at a 6 in pitch gives 6.35 in, or 6.71 in with a deep groove (at Inch = 1).
            Return m_dblPitchDiameter + SectionValue(0) + 2 * dblDeepExtra
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblGrooveDepth As Double
        Get
            ' The deep-groove extra is added once: the outside diameter rises by that amount on
            ' the radius, and the groove floor stays where it was.
            Return SectionValue(1) + dblDeepExtra
        End Get
    End Property

    ''' <summary>Groove width at the outside diameter, from the pitch-line width and the angle.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblGrooveTopWidth As Double
        Get
            Dim dblHalfAngle As Double = dblGrooveAngle / 2 * PI / 180
            ' The pitch-line width plus, on each flank, the radial height from the pitch line to
            ' the top times tan(half angle). The expression reduces to width + (OD − PD)·tan. For
            ' B at 6 in (34°), this is 0.53 + 0.35·0.3057 ≈ 0.637 in.
            Return SectionValue(5) + 2 * (dblOutsideDiameter - m_dblPitchDiameter) / 2 * Tan(dblHalfAngle)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblGrooveBottomWidth As Double
        Get
            Dim dblHalfAngle As Double = dblGrooveAngle / 2 * PI / 180
            ' The flanks narrow by depth·tan on each side: for B at 6 in, 0.637 − 2·0.58·0.3057 ≈
            ' 0.282 in. The width is floored at a tenth of the pitch-line width so that the bottom
            ' never becomes zero or negative.
            Return Max(dblGrooveTopWidth - 2 * dblGrooveDepth * Tan(dblHalfAngle), 0.1 * SectionValue(5))
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblGrooveSpacing As Double
        Get
            Return SectionValue(2)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblEdgeSpacing As Double
        Get
            Return SectionValue(3)
        End Get
    End Property

    ''' <summary>Pulley width: (grooves − 1) · groove spacing + 2 · edge spacing.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblFaceWidth As Double
        Get
            ' For example, three B grooves give 2·0.75 + 2·0.5 = 2.5 in.
            Return (m_intNumberOfGrooves - 1) * dblGrooveSpacing + 2 * dblEdgeSpacing
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMidPlane As Double
        Get
            ' Passed to AddHubsBoreAndKeyway when the CAD features are built.
            Return dblFaceWidth / 2
        End Get
    End Property

    ''' <summary>Axial position of the centre of groove i (0-based) from the mid plane.</summary>
    Private Function dblGrooveCenter(ByVal i As Integer) As Double
        ' The centres lie symmetrically about zero. For three B grooves on a 2.5 in face, they are
        ' at −0.75, 0 and 0.75.
        Return -dblFaceWidth / 2 + dblEdgeSpacing + i * dblGrooveSpacing
    End Function

#End Region

#Region "Units and Messages"

    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            ' Returning when the unit is unchanged keeps a repeated assignment from scaling the
            ' stored lengths twice.
            If value = m_intUnits Then Exit Property
            Dim dblFactor As Double
            If value = ciUnits.Metric Then dblFactor = 25.4 Else dblFactor = 1 / 25.4
            m_intUnits = value
            ' Only the pitch diameter is stored as a length here. The section values are converted
            ' from the table on every use, so they need no scaling.
            m_dblPitchDiameter *= dblFactor
            ScaleHub(Me, dblFactor)
            Recalculate = True
        End Set
    End Property

    Private Sub CheckDiameter()
        Dim dblMin As Double = SectionValue(6)
        If m_dblPitchDiameter < dblMin Then
            ' The message slot 61 of the base holds the warning, for example when an SPZ pulley is
            ' under 63 mm.
            MyBase.Item(61) = "The pitch diameter is below the smallest recommended for section " & m_enmBeltSection.ToString.TrimStart("_"c) & " (" & Format(dblMin, strDecimals & LengthUnits) & ")."
        Else
            ' An empty string clears the warning.
            MyBase.Item(61) = ""
        End If
    End Sub

#End Region

#Region "CAD"

    ''' <summary>
    ''' Closed half profile of the pulley (X along the axis from the mid plane, Y the radius) with
    ''' the grooves, revolved about the X axis.
    ''' </summary>
    Private Function colRevolveEntities() As Collection
        Dim col As New Collection
        ' The bore radius from the base is the inner edge of the profile. Ro and Rr are the
        ' outside and groove-root radii.
        Dim rb As Double = dblBore(Me) / 2
        Dim Ro As Double = dblOutsideDiameter / 2
        Dim Rr As Double = Ro - dblGrooveDepth
        Dim W As Double = dblFaceWidth / 2
        Dim bt As Double = dblGrooveTopWidth / 2
        Dim bb As Double = dblGrooveBottomWidth / 2
        ' The profile runs up the first side from the bore to the outside radius, across the top
        ' through each groove, down the second side, and back along the bore. Each segment starts
        ' where the previous one ends, so the loop is closed.
        col.Add(NamedLineCI(NewLineCI(-W, rb, -W, Ro), 0, EntitiesCI.DimensionOrient.Horizontal, "BeltPulleySide1"))
        Dim x As Double = -W
        For i As Integer = 0 To m_intNumberOfGrooves - 1
            Dim xc As Double = dblGrooveCenter(i)
            ' A land segment is added only when it has length. If the groove top width reaches the
            ' spacing, neighbouring grooves meet with no flat between them.
            If xc - bt > x Then col.Add(NewLineCI(x, Ro, xc - bt, Ro))
            col.Add(NewLineCI(xc - bt, Ro, xc - bb, Rr))
            col.Add(NewLineCI(xc - bb, Rr, xc + bb, Rr))
            col.Add(NewLineCI(xc + bb, Rr, xc + bt, Ro))
            ' The next land starts at the right top corner of this groove.
            x = xc + bt
        Next
        If W > x Then col.Add(NewLineCI(x, Ro, W, Ro))
        ' The second side carries two named dimensions: the horizontal side position and the
        ' vertical outside radius.
        col.Add(NamedLineCI(NamedLineCI(NewLineCI(W, Ro, W, rb), 0, EntitiesCI.DimensionOrient.Horizontal, "BeltPulleySide2"), 1, EntitiesCI.DimensionOrient.Vertical, "BeltPulleyOutsideRadius"))
        col.Add(NewLineCI(W, rb, -W, rb))
        Return col
    End Function

    ''' <summary>
    ''' CAD recipe of the pulley: grooved body revolve, hubs, bore and keyway.
    ''' </summary>
    Public ReadOnly Property PartCAD(Optional ByVal myAP As AssyPosition = Nothing, Optional ByVal blnForDXF As Boolean = False) As PartFeaturesALL
        Get
            Dim sngDegrees As Single = 360
            Dim m_CADFeatures As New PartFeaturesALL
            m_CADFeatures.Units = Me.Units
            m_CADFeatures.PartName = Me.strName
            ' The same axis is used for the body revolve and for the hub and bore features added
            ' below.
            Dim lineAxis As LineCI = NewRevolveAxis()

            With m_CADFeatures.SketchRevolveBase
                .Axis = lineAxis
                .Name = "Revolve" & Me.strName
                .Degrees = sngDegrees
                .IsCut = False
                .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                .SketchCI.SketchName = "SketchRevolve" & Me.strName
                .SketchCI.Entities = colRevolveEntities()
            End With

            ' The hub, bore and keyway features are placed at dblMidPlane, half the face width.
            AddHubsBoreAndKeyway(m_CADFeatures, lineAxis, sngDegrees, dblMidPlane)

            Return m_CADFeatures
        End Get
    End Property

#End Region

#Region "Graphics Screen"

    ''' <summary>
    ''' Wireframe of the pulley on the graphics screen: side faces from the bore to the outside
    ''' diameter, the outside lands and the groove flanks and bottoms, and the centre line.
    ''' </summary>
    Public Shared Sub DrawPulley(ByVal objP As BeltPulley, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        ' Dividing by Inch makes lengths in part units draw at the same screen scale whatever the
        ' units.
        Dim sngScale As Single = Scale / CSng(objP.Inch)
        Dim X As Double = myAP.dblX
        Dim Y As Double = -myAP.dblY
        Dim Z As Double = myAP.dblZ
        Dim W As Double = objP.dblFaceWidth / 2
        Dim dOD As Double = objP.dblOutsideDiameter
        ' The root diameter, the same circle as Rr in colRevolveEntities.
        Dim dRoot As Double = dOD - 2 * objP.dblGrooveDepth
        Dim bt As Double = objP.dblGrooveTopWidth / 2
        Dim bb As Double = objP.dblGrooveBottomWidth / 2
        Dim intShade As Integer = objOptions.Shaded_Display_Near_Side.GetHashCode
        ' The edge pen has alpha 120 over the given colour and a width of 1/DpiX. The groove
        ' circles use the full pen.
        Using myPenC As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)
            DrawRoutines.DrawRingFace3dRev2(G, myPenC, objP.dblBore(objP), dOD, 0, 0, -W, -W, True, 0, 0, X, Y, Z, sngEW, sngNS, 60, sngScale, 0.25, False, intShade)
            DrawRoutines.DrawRingFace3dRev2(G, myPenC, objP.dblBore(objP), dOD, 0, 0, W, W, False, 0, 0, X, Y, Z, sngEW, sngNS, 60, sngScale, 0.25, False, intShade)
            Dim x0 As Double = -W
            ' Follows the same axial path as the revolve profile: the land to the groove top, the
            ' flank to the root, the root circles, the flank back out, and then on to the next
            ' groove. Axial offsets are added to Z.
            For i As Integer = 0 To objP.intNumberOfGrooves - 1
                Dim xc As Double = objP.dblGrooveCenter(i)
                DrawRoutines.DrawCylinderEdgesRev2(G, myPenC, "Z"c, dOD, 0, 0, x0, dOD, 0, 0, xc - bt, X, Y, Z, 0, 0, sngEW, sngNS, sngScale)
                DrawRoutines.DrawCircle3d(G, myPen, dOD, X, Y, Z + xc - bt, Rotation, sngEW, sngNS, 60, sngScale, 0.25, False, 0)
                DrawRoutines.DrawCylinderEdgesRev2(G, myPenC, "Z"c, dOD, 0, 0, xc - bt, dRoot, 0, 0, xc - bb, X, Y, Z, 0, 0, sngEW, sngNS, sngScale)
                DrawRoutines.DrawCircle3d(G, myPen, dRoot, X, Y, Z + xc - bb, Rotation, sngEW, sngNS, 60, sngScale, 0.25, False, 0)
                DrawRoutines.DrawCircle3d(G, myPen, dRoot, X, Y, Z + xc + bb, Rotation, sngEW, sngNS, 60, sngScale, 0.25, False, 0)
                DrawRoutines.DrawCylinderEdgesRev2(G, myPenC, "Z"c, dRoot, 0, 0, xc + bb, dOD, 0, 0, xc + bt, X, Y, Z, 0, 0, sngEW, sngNS, sngScale)
                DrawRoutines.DrawCircle3d(G, myPen, dOD, X, Y, Z + xc + bt, Rotation, sngEW, sngNS, 60, sngScale, 0.25, False, 0)
                x0 = xc + bt
            Next
            ' Closes the top from the last groove to the second face.
            DrawRoutines.DrawCylinderEdgesRev2(G, myPenC, "Z"c, dOD, 0, 0, x0, dOD, 0, 0, W, X, Y, Z, 0, 0, sngEW, sngNS, sngScale)
        End Using
        DrawCenterLine(G, myPen, W, X, Y, Z, sngEW, sngNS, sngScale)
    End Sub

#End Region

End Class
