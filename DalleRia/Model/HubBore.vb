Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' Bore, keyway and the two hubs of a component. Side 1 lies on +X of the part's mid plane and side 2
''' on -X; revolve sketches use X along the axis and Y as the radius.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Public Class HubBore
    Inherits ComponentBase

    ''' <summary>
    ''' Standard sizes the keyway from the bore (ANSI B17.1 square keys in inches, DIN 6885 in mm).
    ''' Values start at 1 so that a zeroed stream reads as unset.
    ''' </summary>
    Public Enum BoreKeyway
        ''' <summary>
        ''' Standard takes the size from the bore through StandardKey. Non_Standard uses the stored
        ''' m_dblKeyWidth and m_dblKeyDepth. None gives zero width and depth, so colKeyway returns
        ''' an empty profile.
        ''' </summary>
        Standard = 1
        Non_Standard = 2
        None = 3
    End Enum

    Public Enum BushingSide
        None = 0
        Side_1 = 1
        Side_2 = 2
    End Enum

    ''' <summary>
    ''' Starts True so that a new part is rebuilt on first use. The part's setters set it again
    ''' after each accepted change.
    ''' </summary>
    Private m_blnRecalculate As Boolean = True
    Private m_intKeyway As BoreKeyway = BoreKeyway.Standard
    Private m_BushingSide As BushingSide = BushingSide.None
    Private m_dblBore As Double
    Private m_dblBoreChamfer As Double
    ''' <summary>
    ''' These arrays are indexed by side number, 1 or 2. Element 0 is not read or written by the
    ''' code here.
    ''' </summary>
    Private m_dblHubDiameter(2) As Double
    Private m_dblHubProjection(2) As Double
    Private m_dblHubFillet(2) As Double
    ''' <summary>
    ''' Used only for Non_Standard keyways. Standard sizes are computed again from the bore on each
    ''' read, so nothing is stored for them.
    ''' </summary>
    Private m_dblKeyWidth As Double
    Private m_dblKeyDepth As Double

    Public Sub New()
        MyBase.New(Color.SteelBlue)
    End Sub

    Public Sub New(ByVal Name As String)
        ' Both constructors pass the same colour to ComponentBase; this one also stores the name.
        MyBase.New(Color.SteelBlue)
        m_strName = Name
    End Sub

#Region "Common members"

    <Browsable(False)>
    Public Property Recalculate() As Boolean
        Get
            Return m_blnRecalculate
        End Get
        Set(ByVal value As Boolean)
            m_blnRecalculate = value
        End Set
    End Property

    <Category("b Part Modeling"), PropertyOrder(319), Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal value As ciUnits)
            ' The base version only stores the unit. GearBelt overrides it to rescale its lengths,
            ' so a subclass that stores lengths has to rescale them in its own override.
            m_intUnits = value
        End Set
    End Property

    ''' <summary>Rescales the bore and hub values of a hub-carrying part by dblFactor.</summary>
    Friend Shared Sub ScaleHub(ByVal obj As HubBore, ByVal dblFactor As Double)
        ' obj is passed as the argument of dblBore, so the property reads and writes the part's
        ' own m_dblBore and not an internal spline's diameter. Scaling the projections also
        ' rescales Item slots 1 and 2, because they share the same array.
        obj.dblBore(obj) = obj.dblBore(obj) * dblFactor
        obj.dblBoreChamfer = obj.dblBoreChamfer * dblFactor
        For i As Integer = 1 To 2
            obj.dblHubDiameterSide(i) = obj.dblHubDiameterSide(i) * dblFactor
            obj.dblHubFilletSide(i) = obj.dblHubFilletSide(i) * dblFactor
            obj.dblHubProjectionSide(i) = obj.dblHubProjectionSide(i) * dblFactor
        Next
    End Sub

    ''' <summary>
    ''' Slots 1 and 2 are the hub projections of side 1 and side 2 (they scale with the units);
    ''' every other slot is a message slot.
    ''' </summary>
    <Browsable(False)>
    Default Public Property Item(ByVal i As Short) As Object
        Get
            ' Slots 1 and 2 read the projection array directly, so Item(1) and
            ' dblHubProjectionSide(1) are the same value.
            If i = 1 Or i = 2 Then Return m_dblHubProjection(i)
            Return strAlert(i)
        End Get
        Set(ByVal value As Object)
            If i = 1 Or i = 2 Then
                m_dblHubProjection(i) = CDbl(value)
            ElseIf i >= 0 And i <= 109 Then
                ' The message array is created on the first write with 110 entries (0 to 109). A
                ' write outside that range is silently ignored.
                If m_strAlert Is Nothing Then ReDim m_strAlert(109)
                ' Nothing is stored as an empty string, so a message slot always holds a string
                ' once it has been written.
                If value Is Nothing Then m_strAlert(i) = "" Else m_strAlert(i) = value.ToString
            End If
        End Set
    End Property

#End Region

#Region "Hub data (grid)"

    <Category("z Hub Data"), PropertyOrder(600), Description("Defines the bore diameter.")>
    Public Property Bore() As String
        Get
            Return Format(dblBore(Me), strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim dblValue As Double, blnOK As Boolean
                Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnOK)
                ' Zero is accepted and means no bore. colBoreCutRevolveEntities and colKeyway then
                ' both return empty collections.
                If blnOK AndAlso dblValue >= 0 Then dblBore(Me) = dblValue
            End If
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(601), Description("Defines the 45 degree chamfer at both ends of the bore.")>
    Public Property Bore_Chamfer() As String
        Get
            Return Format(dblBoreChamfer, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked Then
                Dim dblValue As Double, blnOK As Boolean
                Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnOK)
                If blnOK AndAlso dblValue >= 0 Then dblBoreChamfer = dblValue
            End If
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(602), Description("Defines the hub diameter on side 1.  Zero means no hub.")>
    Public Property Hub_Diameter_Side_1() As String
        Get
            Return Format(dblHubDiameterSide(1), strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            ' The field array itself is passed; arrays are reference types, so SetHubValue writes
            ' straight into m_dblHubDiameter.
            SetHubValue(value, m_dblHubDiameter, 1)
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(603), Description("Defines how far the hub projects beyond the face on side 1.  A negative value recesses the face.")>
    Public Property Hub_Projection_Side_1() As String
        Get
            Return Format(dblHubProjectionSide(1), strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            SetHubValue(value, m_dblHubProjection, 1)
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(604), Description("Defines the fillet radius between the hub and the face on side 1.")>
    Public Property Hub_Fillet_Side_1() As String
        Get
            Return Format(dblHubFilletSide(1), strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            SetHubValue(value, m_dblHubFillet, 1)
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(605), Description("Defines the hub diameter on side 2.  Zero means no hub.")>
    Public Property Hub_Diameter_Side_2() As String
        Get
            Return Format(dblHubDiameterSide(2), strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            SetHubValue(value, m_dblHubDiameter, 2)
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(606), Description("Defines how far the hub projects beyond the face on side 2.  A negative value recesses the face.")>
    Public Property Hub_Projection_Side_2() As String
        Get
            Return Format(dblHubProjectionSide(2), strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            SetHubValue(value, m_dblHubProjection, 2)
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(607), Description("Defines the fillet radius between the hub and the face on side 2.")>
    Public Property Hub_Fillet_Side_2() As String
        Get
            Return Format(dblHubFilletSide(2), strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            SetHubValue(value, m_dblHubFillet, 2)
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(608), Description("Specifies the type of keyway, if any.")>
    Public Overridable Property Keyway() As BoreKeyway
        Get
            ' Values start at 1, so a zero read back from a stream is not a member and is turned
            ' into Standard on the first read.
            If m_intKeyway = 0 Then m_intKeyway = BoreKeyway.Standard
            Return m_intKeyway
        End Get
        Set(ByVal value As BoreKeyway)
            If Not blnLocked Then m_intKeyway = value
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(609), Description("Keyseat width.  Editable only for a non-standard keyway.")>
    Public Property Keyseat_Width() As String
        Get
            ' Shows whatever dblKeyWidth gives for the current keyway: the table size for
            ' Standard, the stored value for Non_Standard, and zero for None.
            Return Format(dblKeyWidth(Keyway, dblBore(Me), Inch), strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            ' Edits are taken only for Non_Standard. In the other modes the value shown is
            ' computed, and typing over it has no effect.
            If Not blnLocked AndAlso Keyway = BoreKeyway.Non_Standard Then
                Dim dblValue As Double, blnOK As Boolean
                Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnOK)
                If blnOK AndAlso dblValue >= 0 Then m_dblKeyWidth = dblValue
            End If
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(610), Description("Keyseat depth in the hub, measured from the bore.  Editable only for a non-standard keyway.")>
    Public Property Keyseat_Depth() As String
        Get
            Return Format(dblKeyDepth(Keyway, dblBore(Me), Inch), strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not blnLocked AndAlso Keyway = BoreKeyway.Non_Standard Then
                Dim dblValue As Double, blnOK As Boolean
                Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnOK)
                If blnOK AndAlso dblValue >= 0 Then m_dblKeyDepth = dblValue
            End If
        End Set
    End Property

    <Category("z Hub Data"), PropertyOrder(611), Description("Side of the part that takes the mounting bushing.")>
    Public Property Mounting_Bushing_Side() As BushingSide
        Get
            Return m_BushingSide
        End Get
        Set(ByVal value As BushingSide)
            If Not blnLocked Then m_BushingSide = value
        End Set
    End Property

    Private Sub SetHubValue(ByVal value As String, ByVal arr() As Double, ByVal i As Integer)
        If blnLocked Then Exit Sub
        Dim dblValue As Double, blnOK As Boolean
        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnOK)
        If blnOK Then
            ' The reference comparison picks out the projection array, the only one that may take
            ' a negative value (a recessed face). Diameters and fillets must be zero or more.
            ' Unparsable input leaves the value unchanged.
            If arr Is m_dblHubProjection Or dblValue >= 0 Then arr(i) = dblValue
        End If
    End Sub

#End Region

#Region "Hub data (values)"

    ''' <summary>
    ''' Bore diameter in part units. When obj is a bore component joined into this part (an internal
    ''' spline), its minor diameter in this part's units is the bore.
    ''' </summary>
    <Browsable(False)>
    Public Property dblBore(Optional ByVal obj As Object = Nothing) As Double
        Get
            ' Only a SplineInternal other than this part switches to the spline's diameter. Me or
            ' Nothing reads the stored bore.
            If obj IsNot Nothing AndAlso obj IsNot Me AndAlso TypeOf obj Is SplineInternal Then
                Dim spl As SplineInternal = CType(obj, SplineInternal)
                ' Dividing by the spline's Inch and multiplying by this part's Inch gives the
                ' diameter in this part's units even when the spline uses other units. The setter
                ' ignores obj and always writes m_dblBore.
                Return spl.dblMinorDiameter / spl.Inch * Inch
            End If
            Return m_dblBore
        End Get
        Set(ByVal value As Double)
            m_dblBore = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblBoreChamfer() As Double
        Get
            Return m_dblBoreChamfer
        End Get
        Set(ByVal value As Double)
            m_dblBoreChamfer = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblHubDiameterSide(ByVal i As Integer) As Double
        Get
            Return m_dblHubDiameter(i)
        End Get
        Set(ByVal value As Double)
            m_dblHubDiameter(i) = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblHubFilletSide(ByVal i As Integer) As Double
        Get
            Return m_dblHubFillet(i)
        End Get
        Set(ByVal value As Double)
            m_dblHubFillet(i) = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblHubProjectionSide(ByVal i As Integer) As Double
        Get
            Return m_dblHubProjection(i)
        End Get
        Set(ByVal value As Double)
            m_dblHubProjection(i) = value
        End Set
    End Property

    ''' <summary>Hub length beyond the face on side i; zero or less means no hub boss on that side.</summary>
    <Browsable(False)>
    Public ReadOnly Property Length(ByVal i As Integer) As Double
        Get
            ' Uses the same storage as dblHubProjectionSide. The hub-feature builders use its sign
            ' to choose between adding a boss and cutting a recess.
            Return m_dblHubProjection(i)
        End Get
    End Property

    ''' <summary>
    ''' Keyseat width for the keyway type and bore (bore in part units, dblInch = part units per
    ''' inch). Inch bores use ANSI B17.1 square keys, metric bores DIN 6885-1.
    ''' </summary>
    Public Function dblKeyWidth(ByVal intKeyway As BoreKeyway, ByVal dblBoreDiameter As Double, ByVal dblInch As Double) As Double
        ' Standard, and any value outside the three members such as an unset zero, falls into Case
        ' Else and gets the table size. dblKeyDepth makes the same choice.
        Select Case intKeyway
            Case BoreKeyway.None
                Return 0
            Case BoreKeyway.Non_Standard
                Return m_dblKeyWidth
            Case Else
                Dim dblW As Double, dblT2 As Double
                StandardKey(dblBoreDiameter, dblInch, dblW, dblT2)
                Return dblW
        End Select
    End Function

    ''' <summary>Keyseat depth into the hub, measured from the bore at the key's centre line.</summary>
    Public Function dblKeyDepth(ByVal intKeyway As BoreKeyway, ByVal dblBoreDiameter As Double, ByVal dblInch As Double) As Double
        Select Case intKeyway
            Case BoreKeyway.None
                Return 0
            Case BoreKeyway.Non_Standard
                Return m_dblKeyDepth
            Case Else
                Dim dblW As Double, dblT2 As Double
                StandardKey(dblBoreDiameter, dblInch, dblW, dblT2)
                Return dblT2
        End Select
    End Function

    ''' <summary>Distance from the axis to the inner edge of the keyway cut (inside the bore).</summary>
    <Browsable(False)>
    Public ReadOnly Property dblKeyInside() As Double
        Get
            Dim dblR As Double = dblBore(Me) / 2
            Dim dblHalf As Double = dblKeyWidth(Keyway, dblBore(Me), Inch) / 2
            ' A key at least as wide as the bore has no inner edge inside the bore, so the result
            ' is 0.
            If dblHalf >= dblR Then Return 0
            Return Sqrt(dblR ^ 2 - dblHalf ^ 2) / 2
        End Get
    End Property

    ''' <summary>Distance from the axis to the bottom of the keyseat in the hub.</summary>
    <Browsable(False)>
    Public ReadOnly Property dblKeyOutside() As Double
        Get
            ' Example: a 1.0 in bore with a standard key gives 0.5 + 1/8 = 0.625. colKeyway draws
            ' nothing unless this exceeds the bore radius.
            Return dblBore(Me) / 2 + dblKeyDepth(Keyway, dblBore(Me), Inch)
        End Get
    End Property

    Private Shared Sub StandardKey(ByVal dblBoreDiameter As Double, ByVal dblInch As Double, ByRef dblWidth As Double, ByRef dblHubDepth As Double)
        ' dblInch = 1 selects the inch table. Any other value takes the metric table, whose bore
        ' ranges are compared in mm.
        If dblInch = 1 Then
            ' ANSI B17.1 square key: hub depth is half the key height.
            Dim d As Double = dblBoreDiameter
            Dim w As Double
            Select Case d
                ' Bores under 5/16 in get width 0, so colKeyway draws nothing. Example: a 1.0 in
                ' bore falls in the ≤ 1.25 row and gets a 1/4 in key.
                Case Is < 0.3125 : w = 0
                Case Is <= 0.4375 : w = 3 / 32
                Case Is <= 0.5625 : w = 1 / 8
                Case Is <= 0.875 : w = 3 / 16
                Case Is <= 1.25 : w = 1 / 4
                Case Is <= 1.375 : w = 5 / 16
                Case Is <= 1.75 : w = 3 / 8
                Case Is <= 2.25 : w = 1 / 2
                Case Is <= 2.75 : w = 5 / 8
                Case Is <= 3.25 : w = 3 / 4
                Case Is <= 3.75 : w = 7 / 8
                Case Is <= 4.5 : w = 1
                Case Is <= 5.5 : w = 1.25
                Case Is <= 6.5 : w = 1.5
                Case Is <= 7.5 : w = 1.75
                Case Is <= 9 : w = 2
                Case Else : w = 2.5
            End Select
            dblWidth = w
            ' The key is square, so the hub depth is half the width: 1/8 in for the 1/4 in key.
            dblHubDepth = w / 2
        Else
            ' DIN 6885-1: key width b and hub keyseat depth t2 by bore range (mm).
            Dim d As Double = dblBoreDiameter
            Dim b As Double, t2 As Double
            Select Case d
                ' Bores under 6 mm get no key. Example: a 25 mm bore falls in the ≤ 30 row, giving
                ' b = 8 and t2 = 3.3.
                Case Is < 6 : b = 0 : t2 = 0
                Case Is <= 8 : b = 2 : t2 = 1.0
                Case Is <= 10 : b = 3 : t2 = 1.4
                Case Is <= 12 : b = 4 : t2 = 1.8
                Case Is <= 17 : b = 5 : t2 = 2.3
                Case Is <= 22 : b = 6 : t2 = 2.8
                Case Is <= 30 : b = 8 : t2 = 3.3
                Case Is <= 38 : b = 10 : t2 = 3.3
                Case Is <= 44 : b = 12 : t2 = 3.3
                Case Is <= 50 : b = 14 : t2 = 3.8
                Case Is <= 58 : b = 16 : t2 = 4.3
                Case Is <= 65 : b = 18 : t2 = 4.4
                Case Is <= 75 : b = 20 : t2 = 4.9
                Case Is <= 85 : b = 22 : t2 = 5.4
                Case Is <= 95 : b = 25 : t2 = 5.4
                Case Is <= 110 : b = 28 : t2 = 6.4
                Case Is <= 130 : b = 32 : t2 = 7.4
                Case Is <= 150 : b = 36 : t2 = 8.4
                Case Is <= 170 : b = 40 : t2 = 9.4
                Case Is <= 200 : b = 45 : t2 = 10.4
                Case Is <= 230 : b = 50 : t2 = 11.4
                Case Else : b = 56 : t2 = 12.4
            End Select
            ' The table is in mm. Dividing by 25.4 and multiplying by dblInch converts to part
            ' units, so with dblInch = 25.4 the values pass through unchanged.
            dblWidth = b * dblInch / 25.4
            dblHubDepth = t2 * dblInch / 25.4
        End If
    End Sub

#End Region

#Region "CAD profiles"

    ''' <summary>Hub revolves of both sides about lineAxis, the bore cut, the bore object and the keyway.</summary>
    Protected Sub AddHubsBoreAndKeyway(ByVal F As PartFeaturesALL, ByVal lineAxis As LineCI, ByVal sngDegrees As Single, ByVal dblMidPlane As Double)
        ' F's hub, bore and keyway features are filled in place and nothing is returned. Both hub
        ' sketches take the face position dblMidPlane from the caller.
        With F.HubRevolve1
            .SketchCI.Entities = Me.colHubRevolveEntities(1, dblMidPlane)
            .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            .SketchCI.SketchName = "HubSketchSide1"
            .Name = "HubRevolve1"
            .Degrees = sngDegrees
            .Axis = lineAxis
            ' A projection of zero or less turns the hub revolve into a cut, so a negative
            ' projection recesses the face. At exactly zero colHubRevolveEntities returns Nothing
            ' and there is no profile.
            .IsCut = Me.Length(1) <= 0
        End With
        With F.HubRevolve2
            .SketchCI.Entities = Me.colHubRevolveEntities(2, dblMidPlane)
            .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            .SketchCI.SketchName = "HubSketchSide2"
            .Name = "HubRevolve2"
            .Degrees = sngDegrees
            .Axis = lineAxis
            .IsCut = Me.Length(2) <= 0
        End With

        With F.TaperBoreRevolve
            .SketchCI.Entities = colBoreCutRevolveEntities(Me, 0)
            .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            .SketchCI.SketchName = "BoreRevolveSketch"
            .Axis = lineAxis
            .Degrees = sngDegrees
            .IsCut = True
            .Name = "BoreRevolveCut"
        End With
        ' Holds the component mated into this part's bore, or Nothing when there is none.
        F.objBore = GetChildBoreObject(Me)

        With F.Keyway
            .SketchCI.Entities = colKeyway(Me, 0)
            .SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            .SketchCI.SketchName = "KeywaySketch"
            .Name = "Keyway"
            .IsCut = True
        End With
    End Sub

    ''' <summary>Hub revolves of both sides, the bore cut and bore object, and the keyway cut through both hubs (gear parts).</summary>
    Protected Sub AddGearHubsBoreAndKeyway(ByVal F As PartFeaturesALL, ByVal lineAxis As LineCI, ByVal sngDegrees As Single, ByVal dblMidPlane As Double)
        ' Fills the same features as AddHubsBoreAndKeyway, written out without With blocks. It
        ' also sets the keyway extrusion depths.
        F.HubRevolve1.SketchCI.Entities = Me.colHubRevolveEntities(1, dblMidPlane)
        F.HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
        F.HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
        F.HubRevolve1.Name = "HubRevolve1"
        F.HubRevolve1.Degrees = sngDegrees
        ' The hub revolve becomes a cut unless the side projects outward.
        F.HubRevolve1.IsCut = Not (Me.Length(1) > 0)

        F.HubRevolve2.SketchCI.Entities = Me.colHubRevolveEntities(2, dblMidPlane)
        F.HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
        F.HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
        F.HubRevolve2.Name = "HubRevolve2"
        F.HubRevolve2.Degrees = sngDegrees
        F.HubRevolve2.IsCut = Not (Me.Length(2) > 0)

        F.TaperBoreRevolve.SketchCI.Entities = colBoreCutRevolveEntities(Me, 0)
        F.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
        F.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
        F.TaperBoreRevolve.Axis = lineAxis
        F.TaperBoreRevolve.Degrees = sngDegrees
        F.TaperBoreRevolve.IsCut = True
        F.TaperBoreRevolve.Name = "BoreRevolveCut"
        F.objBore = GetChildBoreObject(Me)

        F.Keyway.SketchCI.Entities = colKeyway(Me, 0)
        F.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
        F.Keyway.SketchCI.SketchName = "KeywaySketch"
        F.Keyway.Name = "Keyway"
        F.Keyway.IsCut = True
        ' Each depth runs from the mid plane to its face plus any positive hub projection, so the
        ' keyseat passes through a boss. A recess does not shorten it. Example: mid plane 0.226
        ' and projection 0.5 give 0.726.
        F.Keyway.Depth1 = dblMidPlane + Max(0, Me.dblHubProjectionSide(1))
        F.Keyway.Depth2 = dblMidPlane + Max(0, Me.dblHubProjectionSide(2))
        F.Keyway.intSideSE = 2
    End Sub

    ''' <summary>
    ''' Closed half profile (X along the axis, Y the radius) of the hub on side 1 (+X) or side 2
    ''' (-X), starting at the face dblMidPlane from the origin. A positive projection gives a boss with
    ''' the face fillet; a negative projection gives the recess that the hub revolve cuts. Nothing when
    ''' the side has no hub, so the players skip the hub revolve.
    ''' </summary>
    Public Function colHubRevolveEntities(ByVal intSide As Integer, ByVal dblMidPlane As Double) As Collection
        Dim F As New Collection
        Dim dblL As Double = m_dblHubProjection(intSide)
        Dim dblR As Double = m_dblHubDiameter(intSide) / 2
        Dim dblRb As Double = dblBore(Me) / 2
        ' Returns Nothing, not an empty collection, when the side has no projection or the hub is
        ' no larger than the bore. This differs from the bore and keyway builders, which return
        ' empty collections.
        If dblL = 0 Or dblR <= dblRb Then Return Nothing

        Dim s As Double = 1
        ' The sign s mirrors every X coordinate, so side 2 is drawn at −X by the same code.
        If intSide = 2 Then s = -1
        Dim xFace As Double = s * dblMidPlane
        ' For a recess dblL is negative, so xEnd lies inside the face toward the mid plane.
        ' Example: mid plane 0.226 and dblL = −0.1 give xEnd = 0.126 on side 1.
        Dim xEnd As Double = s * (dblMidPlane + dblL)
        Dim dblFillet As Double = m_dblHubFillet(intSide)
        ' A fillet is drawn only on a boss, and only when its radius does not exceed the
        ' projection length. Otherwise it is dropped.
        If dblL < 0 Or dblFillet > Abs(dblL) Then dblFillet = 0

        ' Profile order: along the bore to the hub end, up the end face, back along the hub
        ' radius, round the fillet, and down the face to the start point, which closes the loop.
        F.Add(NewLine(xFace, dblRb, xEnd, dblRb, EntitiesCI.Restraints.Horizontal))
        Dim L1 As LineCI = NewLine(xEnd, dblRb, xEnd, dblR, EntitiesCI.Restraints.Vertical)
        L1.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
        L1.DimensionPartner(0) = 0
        L1.DimensionName(0) = "HubProjection" & intSide.ToString
        L1.DimX(0) = xEnd
        ' DimX and DimY only place the dimension text. The 1.2 factor puts it just beyond the hub
        ' radius.
        L1.DimY(0) = dblR * 1.2
        F.Add(L1)
        Dim L2 As LineCI = NewLine(xEnd, dblR, xFace + s * dblFillet, dblR, EntitiesCI.Restraints.Horizontal)
        L2.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
        L2.DimensionPartner(0) = 0
        L2.DimensionName(0) = "HubRadius" & intSide.ToString
        L2.DimX(0) = xEnd * 1.2
        L2.DimY(0) = dblR / 2
        F.Add(L2)
        If dblFillet > 0 Then
            Dim A1 As New ArcByCSECI
            A1.Xc = xFace + s * dblFillet
            ' The centre sits one fillet radius out from both the hub surface and the face. The
            ' arc therefore starts tangent to the hub line and ends on the face line at R +
            ' fillet.
            A1.Yc = dblR + dblFillet
            A1.Xs = xFace + s * dblFillet
            A1.Ys = dblR
            A1.Xe = xFace
            A1.Ye = dblR + dblFillet
            ' side 1 turns clockwise from below the centre to its left, side 2 the mirror
            If intSide = 2 Then A1.Direction = 1 Else A1.Direction = -1
            F.Add(A1)
        End If
        ' Without a fillet this line starts at the hub radius; with one it starts where the arc
        ' ends.
        F.Add(NewLine(xFace, dblR + dblFillet, xFace, dblRb, EntitiesCI.Restraints.Vertical))
        Return F
    End Function

    ''' <summary>
    ''' Closed half profile of the bore through the part and both hubs, with the 45 degree chamfers
    ''' at both ends; revolved as a cut about the X axis. intIndex &gt; 0 suffixes the dimension names.
    ''' </summary>
    Public Function colBoreCutRevolveEntities(ByVal obj As HubBore, ByVal intIndex As Integer) As Collection
        Dim F As New Collection
        ' objPart is declared Object so that dblMidPlane binds late under Option Strict Off. obj's
        ' runtime type must provide dblMidPlane, as GearBelt does.
        Dim objPart As Object = obj
        Dim dblRb As Double = obj.dblBore(obj) / 2
        If dblRb <= 0 Then Return F
        Dim dblMid As Double = objPart.dblMidPlane
        ' Negative projections are clamped to 0, so the bore always spans at least the full face
        ' from −mid to +mid.
        Dim x1 As Double = dblMid + Max(0, obj.dblHubProjectionSide(1))
        Dim x2 As Double = -(dblMid + Max(0, obj.dblHubProjectionSide(2)))
        Dim c As Double = obj.dblBoreChamfer
        ' The chamfer is dropped when negative or when the two chamfers would meet. Example: x1 =
        ' 0.726 and x2 = −0.226 give a length of 0.952, so chamfers below 0.476 are kept.
        If c < 0 Or c * 2 >= x1 - x2 Then c = 0
        Dim strSuffix As String = ""
        ' A suffix such as "_2" keeps dimension names unique when one sketch holds several bores.
        ' An index of 0 adds nothing.
        If intIndex > 0 Then strSuffix = "_" & intIndex.ToString

        ' Profile order: along the bore between the chamfers, out through chamfer 1, down to the
        ' axis, along the axis, up the side 2 end, and back through chamfer 2 to the start. With c
        ' = 0 the chamfer lines are left out and the ends meet the bore line.
        Dim L1 As LineCI = NewLine(x2 + c, dblRb, x1 - c, dblRb, EntitiesCI.Restraints.Horizontal)
        L1.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
        L1.DimensionPartner(0) = 0
        L1.DimensionName(0) = "BoreRadius" & strSuffix
        L1.DimX(0) = 0
        L1.DimY(0) = dblRb / 2
        F.Add(L1)
        If c > 0 Then
            ' The chamfer carries two dimensions, horizontal and vertical, both of length c, which
            ' together give the 45 degree form.
            Dim LC As LineCI = NewLine(x1 - c, dblRb, x1, dblRb + c, EntitiesCI.Restraints.None)
            LC.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            LC.DimensionName(0) = "Chamfer1X" & strSuffix
            LC.DimX(0) = x1
            LC.DimY(0) = dblRb + 2 * c
            LC.DimOrient(1) = EntitiesCI.DimensionOrient.Vertical
            LC.DimensionName(1) = "Chamfer1Y" & strSuffix
            LC.DimX(1) = x1 + c
            LC.DimY(1) = dblRb
            F.Add(LC)
        End If
        Dim L2 As LineCI = NewLine(x1, dblRb + c, x1, 0, EntitiesCI.Restraints.Vertical)
        L2.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
        L2.DimensionPartner(0) = 0
        L2.DimensionName(0) = "BoreSide1" & strSuffix
        L2.DimX(0) = x1 / 2
        L2.DimY(0) = dblRb / 2
        F.Add(L2)
        F.Add(NewLine(x1, 0, x2, 0, EntitiesCI.Restraints.Horizontal))
        Dim L3 As LineCI = NewLine(x2, 0, x2, dblRb + c, EntitiesCI.Restraints.Vertical)
        L3.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
        L3.DimensionPartner(0) = 0
        L3.DimensionName(0) = "BoreSide2" & strSuffix
        L3.DimX(0) = x2 / 2
        L3.DimY(0) = dblRb / 2
        F.Add(L3)
        If c > 0 Then F.Add(NewLine(x2, dblRb + c, x2 + c, dblRb, EntitiesCI.Restraints.None))
        Return F
    End Function

    ''' <summary>
    ''' Closed keyway cut on the front plane, centred on +Y: from KeyInside to KeyOutside radially
    ''' and half the key width either side of the Y axis. Empty when there is no keyway or bore.
    ''' </summary>
    Public Function colKeyway(ByVal obj As HubBore, ByVal intIndex As Integer) As Collection
        Dim F As New Collection
        Dim dblBoreDia As Double = obj.dblBore(obj)
        Dim dblHalf As Double = obj.dblKeyWidth(obj.Keyway, dblBoreDia, obj.Inch) / 2
        Dim dblIn As Double = obj.dblKeyInside
        Dim dblOut As Double = obj.dblKeyOutside
        ' Returns an empty collection when there is no bore, when the key width is zero (None, or
        ' a bore below the table's first row), or when the keyseat does not reach beyond the bore.
        If dblBoreDia <= 0 Or dblHalf <= 0 Or dblOut <= dblBoreDia / 2 Then Return F
        Dim strSuffix As String = ""
        If intIndex > 0 Then strSuffix = "_" & intIndex.ToString

        ' The rectangle is drawn up the left side, across the top at dblOut, down the right side
        ' and back along the bottom at dblIn to the start. The bottom edge lies inside the bore,
        ' so the cut opens into it.
        Dim L1 As LineCI = NewLine(-dblHalf, dblIn, -dblHalf, dblOut, EntitiesCI.Restraints.Vertical)
        L1.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
        L1.DimensionPartner(0) = 0
        L1.DimensionName(0) = "KeyWidth1" & strSuffix
        L1.DimX(0) = -dblHalf / 2
        L1.DimY(0) = dblOut * 1.2
        F.Add(L1)
        Dim L2 As LineCI = NewLine(-dblHalf, dblOut, dblHalf, dblOut, EntitiesCI.Restraints.Horizontal)
        L2.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
        L2.DimensionPartner(0) = 0
        L2.DimensionName(0) = "KeyOutside" & strSuffix
        L2.DimX(0) = dblHalf * 2
        L2.DimY(0) = dblOut / 2
        F.Add(L2)
        Dim L3 As LineCI = NewLine(dblHalf, dblOut, dblHalf, dblIn, EntitiesCI.Restraints.Vertical)
        L3.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
        L3.DimensionPartner(0) = 0
        L3.DimensionName(0) = "KeyWidth2" & strSuffix
        L3.DimX(0) = dblHalf / 2
        L3.DimY(0) = dblOut * 1.2
        F.Add(L3)
        Dim L4 As LineCI = NewLine(dblHalf, dblIn, -dblHalf, dblIn, EntitiesCI.Restraints.Horizontal)
        L4.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
        L4.DimensionPartner(0) = 0
        L4.DimensionName(0) = "KeyInside" & strSuffix
        L4.DimX(0) = -dblHalf * 2
        L4.DimY(0) = dblIn / 2
        F.Add(L4)
        Return F
    End Function

    ''' <summary>
    ''' The component joined into obj's bore (mate type Bore with obj's position as parent), or
    ''' Nothing.
    ''' </summary>
    Public Function GetChildBoreObject(ByVal obj As HubBore) As Object
        ' With no assembly loaded there is no child, so the result is Nothing.
        If Default1.objAssemblyDraviRix Is Nothing Then Return Nothing
        For Each ap As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
            ' The first Bore mate whose parent position holds obj is returned, and any later match
            ' is ignored.
            If ap.intMateType = MateType.Bore Then
                Dim apParent As AssyPosition = ap.objParentAssyPosition
                If apParent IsNot Nothing AndAlso apParent.objComponent Is obj Then
                    Return ap.objComponent
                End If
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function NewLine(ByVal xs As Double, ByVal ys As Double, ByVal xe As Double, ByVal ye As Double, ByVal restraint As EntitiesCI.Restraints) As LineCI
        Dim L As New LineCI
        L.Xs = xs
        L.Ys = ys
        L.Xe = xe
        L.Ye = ye
        ' Only restraint 0 is set here; the callers add the dimension fields afterwards.
        L.Restraint(0) = restraint
        Return L
    End Function

#End Region

End Class
