Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' Timing-belt (synchronous belt) pulley. The pitch circle lies on the belt's pitch line, outside
''' the pulley: d = z·p/π, and the outside diameter is smaller by the pitch-line differential 2a
''' of the belt section: d_a = d − 2a. The grooves follow the belt tooth with a clearance.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Partial Public Class GearBelt
    Inherits HubBore

#Region "Enums"

    ''' <summary>
    ''' Flange choice drives two sizes. dblFaceWidth adds no flange thickness for No_Flange, one for
    ''' Single_Cast_Flange and two for Standard_Flange and Cast_Flange. dblToothWidth adds its extra
    ''' tenth of belt width only when there are no flanges.
    ''' </summary>
    Public Enum FlangeCreation
        No_Flange
        Standard_Flange
        Cast_Flange
        Single_Cast_Flange
    End Enum

    ''' <summary>
    ''' Belt sections: inch trapezoidal (MXL … XXH) and metric trapezoidal (T, AT).
    ''' </summary>
    Public Enum BeltPitch
        MXL
        XL
        L
        H
        XH
        XXH
        ''' <summary>
        ''' The underscore stands for the decimal point. Belt_Pitch and BeltPitchConverter show T2_5
        ''' as "T2.5", and the Belt_Pitch setter turns "." back into "_" before parsing.
        ''' </summary>
        T2_5
        T5
        T10
        T20
        AT5
        AT10
    End Enum

#End Region

#Region "Member Variables"

    ''' <summary>
    ''' The belt width is a plain number in part units, so the Units setter rescales it. The tooth
    ''' count has no unit, and the section is an enumeration, so neither changes with units.
    ''' </summary>
    Private m_intNumberOfTeeth As Integer = 20
    Private m_enmBeltPitch As BeltPitch = BeltPitch.XL
    Private m_dblBeltWidth As Double = 0.375
    Private m_enmFlangeCreation As FlangeCreation = FlangeCreation.No_Flange
    Public Annotation As AnnotationGearBelt

#End Region

#Region "Belt Section Table"

    ''' <summary>
    ''' Section data: pitch p, pitch-line differential 2a, belt tooth height h_t, belt tooth width
    ''' at its root s, tooth flank angle 2β (degrees) and belt thickness h_s. Inch sections in
    ''' inches, metric sections in mm.
    ''' </summary>
    Private Shared Function SectionData(ByVal enmPitch As BeltPitch, ByRef blnMetric As Boolean) As Double()
        ' blnMetric starts True, so only the inch cases have to clear it. Case Else returns the
        ' AT10 row for AT10 and for any value outside the enumeration.
        blnMetric = True
        Select Case enmPitch
            Case BeltPitch.MXL
                blnMetric = False
                ' Each row keeps a fixed column order: 0 pitch, 1 pitch-line differential, 2 tooth
                ' height, 3 tooth root width, 4 flank angle, 5 belt thickness. SectionValue and
                ' the geometry properties read the rows by these indexes.
                Return New Double() {0.08, 0.02, 0.02, 0.045, 40, 0.045}
            Case BeltPitch.XL
                blnMetric = False
                Return New Double() {0.2, 0.02, 0.05, 0.101, 50, 0.09}
            Case BeltPitch.L
                blnMetric = False
                Return New Double() {0.375, 0.03, 0.075, 0.183, 40, 0.14}
            Case BeltPitch.H
                blnMetric = False
                Return New Double() {0.5, 0.054, 0.09, 0.241, 40, 0.16}
            Case BeltPitch.XH
                blnMetric = False
                Return New Double() {0.875, 0.11, 0.25, 0.495, 40, 0.44}
            Case BeltPitch.XXH
                blnMetric = False
                Return New Double() {1.25, 0.12, 0.375, 0.75, 40, 0.62}
            Case BeltPitch.T2_5
                Return New Double() {2.5, 0.6, 0.7, 1.5, 40, 1.3}
            Case BeltPitch.T5
                Return New Double() {5, 1.0, 1.2, 2.65, 40, 2.2}
            Case BeltPitch.T10
                Return New Double() {10, 2.0, 2.5, 5.3, 40, 4.5}
            Case BeltPitch.T20
                Return New Double() {20, 3.0, 5.0, 10.15, 40, 8.0}
            Case BeltPitch.AT5
                Return New Double() {5, 1.5, 1.2, 2.5, 50, 2.7}
            Case Else 'AT10
                Return New Double() {10, 2.5, 2.5, 5.0, 50, 4.5}
        End Select
    End Function

    ''' <summary>
    ''' Value k of the section table in part units.
    ''' </summary>
    Private Function SectionValue(ByVal k As Integer) As Double
        Dim blnMetric As Boolean
        ' The table is looked up again on every call, so each geometry property follows the
        ' current section without a cached value to refresh.
        Dim d() As Double = SectionData(m_enmBeltPitch, blnMetric)
        ' Index 4 is an angle in degrees, so it is returned unscaled. Metric lengths are divided
        ' by 25.4 to get inches and then multiplied by Inch; inch lengths are only multiplied by
        ' Inch. Example: the T10 pitch of 10 mm in a part with Inch = 1 gives 10 / 25.4 = 0.3937.
        If k = 4 Then Return d(4)
        If blnMetric Then Return d(k) / 25.4 * Inch
        Return d(k) * Inch
    End Function

    ''' <summary>
    ''' Fewest teeth for which the belt still wraps the pulley without overstressing its cords.
    ''' </summary>
    Private ReadOnly Property intMinimumTeeth As Integer
        Get
            ' Case Else covers the two largest inch sections, XH and XXH, with 18 teeth.
            ' CheckTeeth compares the current tooth count against this value.
            Select Case m_enmBeltPitch
                Case BeltPitch.MXL, BeltPitch.XL, BeltPitch.T2_5, BeltPitch.T5
                    Return 10
                Case BeltPitch.L, BeltPitch.T10
                    Return 12
                Case BeltPitch.H, BeltPitch.AT5
                    Return 14
                Case BeltPitch.AT10, BeltPitch.T20
                    Return 15
                Case Else
                    Return 18
            End Select
        End Get
    End Property

#End Region

    Public Sub New(ByVal Name As String)
        MyBase.New(Name)
        Annotation = New AnnotationGearBelt
        ' CheckTeeth runs here so a new part starts with a current message slot. With the defaults
        ' (XL with 20 teeth against a minimum of 10) it stores an empty message.
        CheckTeeth()
    End Sub

#Region "Grid Properties"

    <Category("b Part Modeling"), PropertyOrder(300), Description("Belt section, which sets the pitch (tooth spacing) and the tooth form of the belt.")>
    <TypeConverter(GetType(BeltPitchConverter))>
    Public Property Belt_Pitch As String
        Get
            ' The section name is shown with "." for "_", followed by the pitch in parentheses.
            ' The setter discards everything from the first space, so this text can be entered
            ' back unchanged.
            Return m_enmBeltPitch.ToString.Replace("_", ".") & " (" & Format(dblPitch, strDecimals & LengthUnits) & ")"
        End Get
        Set(ByVal value As String)
            If blnLocked Or value Is Nothing Then Exit Property
            Dim strName As String = value.Trim
            ' Only the name before the first space is kept, so both a list entry such as "T2.5"
            ' and the getter's full text parse.
            If strName.Contains(" ") Then strName = strName.Substring(0, strName.IndexOf(" "c))
            strName = strName.Replace(".", "_")
            Dim enmNew As BeltPitch
            ' TryParse ignores case. IsDefined also rejects numeric text whose value lies outside
            ' the enumeration. Text that fails either test leaves the section unchanged and raises
            ' no message.
            If [Enum].TryParse(strName, True, enmNew) AndAlso [Enum].IsDefined(GetType(BeltPitch), enmNew) Then
                If enmNew <> m_enmBeltPitch Then IsDirty = True
                m_enmBeltPitch = enmNew
                ' Changing the section can change the minimum tooth count, so the teeth message is
                ' refreshed. Recalculate is set even when the same section is chosen again; only
                ' IsDirty depends on a real change.
                Recalculate = True
                CheckTeeth()
            End If
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(301), Description("Width of the belt.")>
    Public Property Belt_Width As String
        Get
            Return Format(m_dblBeltWidth, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            ' Zero, negative or unparsable widths are ignored, and so is any edit while the part
            ' is locked.
            If blnValid And Not blnLocked And dblValue > 0 Then
                If dblValue <> m_dblBeltWidth Then IsDirty = True
                m_dblBeltWidth = dblValue
                Recalculate = True
            End If
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(302), Description("Number of teeth (grooves) of the pulley.")>
    Public Property Number_of_Teeth As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            ' Any count from 3 up to the options limit is accepted, even below intMinimumTeeth. A
            ' shortfall is only reported through the CheckTeeth message.
            If blnLocked Or value < 3 Or value > Default1.objOptions.intMaxNumTeeth Then Exit Property
            If value <> m_intNumberOfTeeth Then IsDirty = True
            m_intNumberOfTeeth = value
            Recalculate = True
            CheckTeeth()
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(303), Description("Flanges that keep the belt on the pulley.")>
    Public Property Flange_Creation As FlangeCreation
        Get
            Return m_enmFlangeCreation
        End Get
        Set(ByVal value As FlangeCreation)
            If blnLocked Then Exit Property
            If value <> m_enmFlangeCreation Then IsDirty = True
            m_enmFlangeCreation = value
            Recalculate = True
        End Set
    End Property

    <Category("c Calculated"), PropertyOrder(310), Description("Pitch diameter = number of teeth × pitch / π; it lies on the pitch line of the belt, outside the pulley.")>
    Public ReadOnly Property Diameter_Pitch As String
        Get
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Calculated"), PropertyOrder(311), Description("Outside diameter = pitch diameter − pitch-line differential of the belt section.")>
    Public ReadOnly Property Diameter_Outside As String
        Get
            Return Format(dblOutsideDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property intNumberOfTeeth As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
    End Property

#End Region

#Region "Geometry"

    ''' <summary>Belt pitch (tooth spacing on the pitch line) in part units.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitch As Double
        Get
            Return SectionValue(0)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter As Double
        Get
            ' Example: 20 XL teeth with a 0.2 in pitch give 20 · 0.2 / π = 1.2732 in.
            Return m_intNumberOfTeeth * dblPitch / PI
        End Get
    End Property

    ''' <summary>Pitch-line differential 2a (pitch diameter minus outside diameter).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchLineDifferential As Double
        Get
            Return SectionValue(1)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblOutsideDiameter As Double
        Get
            ' Continuing the XL example: 1.2732 − 0.02 = 1.2532 in.
            Return dblPitchDiameter - dblPitchLineDifferential
        End Get
    End Property

    ''' <summary>Groove depth: belt tooth height plus a tenth for clearance.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblGrooveDepth As Double
        Get
            Return SectionValue(2) * 1.1
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblRootDiameter As Double
        Get
            ' Continuing the XL example: groove depth 0.05 · 1.1 = 0.055, so the root diameter is
            ' 1.2532 − 0.11 = 1.1432 in.
            Return dblOutsideDiameter - 2 * dblGrooveDepth
        End Get
    End Property

    ''' <summary>
    ''' Groove width at the outside diameter: belt tooth width plus 10 % clearance, and never more
    ''' than 80 % of the tooth spacing on the outside circle.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblGrooveTopWidth As Double
        Get
            Dim dblWidth As Double = SectionValue(3) * 1.1
            Dim dblSpacing As Double = PI * dblOutsideDiameter / m_intNumberOfTeeth
            ' XL with 20 teeth: 0.101 · 1.1 = 0.1111, against 0.8 · π · 1.2532 / 20 = 0.1575, so
            ' 0.1111 is kept. The cap takes over only when the outside-circle spacing is small, as
            ' on low tooth counts.
            If dblWidth > 0.8 * dblSpacing Then dblWidth = 0.8 * dblSpacing
            Return dblWidth
        End Get
    End Property

    ''' <summary>Groove width at its bottom, from the flank angle of the belt tooth.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblGrooveBottomWidth As Double
        Get
            ' Each flank leans by half the flank angle, so the width shrinks by 2 · depth ·
            ' tan(β). XL: 0.1111 − 2 · 0.055 · tan 25° = 0.0598. The 20 % floor (0.0222 here)
            ' keeps the bottom width positive for deep or steep grooves.
            Dim dblWidth As Double = dblGrooveTopWidth - 2 * dblGrooveDepth * Tan(SectionValue(4) / 2 * PI / 180)
            If dblWidth < 0.2 * dblGrooveTopWidth Then dblWidth = 0.2 * dblGrooveTopWidth
            Return dblWidth
        End Get
    End Property

    ''' <summary>
    ''' Width of the toothed face: the belt width plus running clearance, 1 mm with flanges and a
    ''' further tenth of the belt width without them.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothWidth As Double
        Get
            ' This is 1 mm in part units: divide by 25.4 for inches, then multiply by Inch.
            ' Example without flanges and a 0.375 in belt: 0.375 + 0.0394 + 0.0375 = 0.4519 in.
            Dim dblClearance As Double = 1 / 25.4 * Inch
            If m_enmFlangeCreation = FlangeCreation.No_Flange Then dblClearance += 0.1 * m_dblBeltWidth
            Return m_dblBeltWidth + dblClearance
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblFlangeThickness As Double
        Get
            ' The thickness is at least 0.5 mm, otherwise 30 % of the belt thickness. XL:
            ' max(0.0197, 0.3 · 0.09 = 0.027) = 0.027 in.
            Return Max(0.5 / 25.4 * Inch, 0.3 * SectionValue(5))
        End Get
    End Property

    ''' <summary>Flange diameter: outside diameter plus twice the belt thickness and flange thickness.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblFlangeDiameter As Double
        Get
            ' XL with 20 teeth: 1.2532 + 2 · (0.09 + 0.027) = 1.4872 in. This is computed whatever
            ' the flange choice; dblFaceWidth decides whether flanges count.
            Return dblOutsideDiameter + 2 * (SectionValue(5) + dblFlangeThickness)
        End Get
    End Property

    ''' <summary>Overall pulley width including the flanges.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblFaceWidth As Double
        Get
            Select Case m_enmFlangeCreation
                Case FlangeCreation.No_Flange
                    Return dblToothWidth
                Case FlangeCreation.Single_Cast_Flange
                    Return dblToothWidth + dblFlangeThickness
                Case Else
                    Return dblToothWidth + 2 * dblFlangeThickness
            End Select
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMidPlane As Double
        Get
            ' Halving puts the two faces at ±dblMidPlane. The inherited hub, bore and keyway
            ' builders take this value as the face position.
            Return dblFaceWidth / 2
        End Get
    End Property

#End Region

#Region "Units and Messages"

    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            ' The early exit keeps a repeated assignment from rescaling the values a second time.
            ' The factor is 25.4 when switching to metric and 1/25.4 otherwise.
            If value = m_intUnits Then Exit Property
            Dim dblFactor As Double
            If value = ciUnits.Metric Then dblFactor = 25.4 Else dblFactor = 1 / 25.4
            m_intUnits = value
            ' Only stored lengths are rescaled here. Section-derived sizes come from SectionValue,
            ' which multiplies by Inch on each read.
            m_dblBeltWidth *= dblFactor
            ScaleHub(Me, dblFactor)
            Recalculate = True
        End Set
    End Property

    Private Sub CheckTeeth()
        If m_intNumberOfTeeth < intMinimumTeeth Then
            ' The warning goes into message slot 60 of the inherited Item indexer, and an empty
            ' string clears that slot.
            MyBase.Item(60) = "The belt section " & m_enmBeltPitch.ToString.Replace("_", ".") & " needs at least " & intMinimumTeeth.ToString & " teeth."
        Else
            MyBase.Item(60) = ""
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Belt sections offered by the grid for Belt_Pitch.
    ''' </summary>
    Public Class BeltPitchConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Supported and exclusive standard values make the grid offer a drop-down limited to the
        ''' section names.
        ''' </summary>
        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
            Dim colNames As New List(Of String)
            For Each enmPitch As BeltPitch In [Enum].GetValues(GetType(BeltPitch))
                ' Each name uses "." for "_", matching the getter's text before its space, which
                ' the setter maps back.
                colNames.Add(enmPitch.ToString.Replace("_", "."))
            Next
            Return New StandardValuesCollection(colNames.ToArray)
        End Function

    End Class

End Class
