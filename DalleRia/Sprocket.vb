' Holds the parameters of one chain sprocket for a property grid, building on the hub and bore
' data it inherits. Most setters do nothing while blnLocked is set. Length properties are shown as
' text made with Format from strDecimals and LengthUnits, and they parse typed text with
' ExtractLinearValue. Some getters also write warning text into numbered slots of the base
' indexer, so reading them refreshes those messages. The chain number selects the roller diameter
' table entry and the value of dblPA, which feeds the side angle. Option Strict Off allows the
' implicit enum, string and object conversions the properties depend on.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports DalleRia.OrderedPropertyGrid
Imports GTIO
Imports SolidEdgeFrameworkSupportCI
Imports System.Math

<Serializable>
<TypeConverter(GetType(PropertySorter))>
Partial Public Class Sprocket
    Inherits HubBore

    Dim m_blnFlipBeltSide As Boolean
    Dim m_blnDriving As Boolean
    Dim m_blnUseBeltThickness As Boolean
    Dim m_blnEngageBelt As Boolean
    Dim m_dblBeltLength As Double

    ''' <summary>
    ''' Backing field for Chain_Number. A new sprocket starts on ANSI 25, so the first read of
    ''' dblRollerDiameter finds a table entry.
    ''' </summary>
    Private m_intChainNumber As ChainNumber = ChainNumber.ANSI_25__ISO_04C_Chain

    Dim m_blnPointedTooth As Boolean

    Dim m_blnDoublePitchSingleDuty As Boolean
    ''' <summary>
    ''' The series is kept twice: as text, which Chain_Series converts back on read, and as an
    ''' integer index that Number_of_Strands passes to the default indexer.
    ''' </summary>
    Dim m_strSeries As String
    Dim m_intSeries As Integer
    ''' <summary>
    ''' These defaults of one strand and twenty teeth meet the lower bounds the setters enforce: at
    ''' least one strand and at least six teeth.
    ''' </summary>
    Dim m_intNumberOfStrands As Integer = 1
    Dim m_intNumberOfTeeth As Integer = 20
    Dim m_dblChainPitch As Double
    ''' <summary>
    ''' Four width slots with indices 0 to 3. Sprocket_Width writes the slot picked by
    ''' intMultiStrandFactor.
    ''' </summary>
    Dim m_dblSprocketWidth(3) As Double
    Dim m_dblSprocketThickness As Double
    Dim m_dblCutDepth As Double
    Dim m_OD As Double
    Dim m_K(1) As Double
    Dim m_dblCenterDistance As Double
    Dim m_sOverSizedHubClearance As Double
    Dim m_strTeethToPattern As String
    ''' <summary>
    ''' These are created with each instance, so every sprocket has its own Bushing and Annotation
    ''' objects.
    ''' </summary>
    Public Bushing As New Bushing
    ''' <summary>
    ''' The point arrays start with one element and are replaced as whole arrays through sngX, sngY
    ''' and sngZ.
    ''' </summary>
    Dim m_sngX(0) As Single
    Dim m_sngY(0) As Single
    Dim m_sngZ(0) As Single
    Dim m_dblRollerDiameter As Double
    Public Annotation As New AnnotationSprocket
    Dim m_dblRPM(0) As Double
    Dim m_colAuxiliarySketch As Collection
    Dim m_KeywayPosition As KeywayPos = KeywayPos.On_Space_Center

    ''' <summary>
    ''' This field is excluded from serialization, so its value is not restored with the rest of the
    ''' object.
    ''' </summary>
    <NonSerialized>
    Dim Planet_Mode As Options.PlanetMode = Options.PlanetMode.None


    Dim m_bSprocketDoublePitch As Boolean

    ''' <summary>
    ''' In the integer stream, slot 0 holds the keyway choice and slot 1 holds the cycloidal
    ''' tangential flag as 1 or 0.
    ''' </summary>
    Dim m_intStream(9) As Integer

    'Make this backwards compatible
    Dim m_dblStream(9) As Double

    ''' <summary>
    ''' Of the string slots, slot 1 receives the registration serial number on each Chain_Number
    ''' set, and slot 2 holds the notes text.
    ''' </summary>
    Dim m_strStream0 As String
    Dim m_strStream1 As String
    Dim m_strStream2 As String
    Dim m_strStream3 As String
    Dim m_strStream4 As String
    Dim m_strStream5 As String
    Dim m_strStream6 As String
    Dim m_strStream7 As String
    Dim m_strStream8 As String
    Dim m_strStream9 As String

    'dont add any variables below this line here.

    <Category("a Standard")>
    <PropertyOrder(0)>
    <Description("Defines the ANSI or DIN chain number for this component and all chain mated components.")>
    Public Property Chain_Number() As ChainNumber
        Get
            Chain_Number = m_intChainNumber
        End Get
        Set(ByVal Value As ChainNumber)
            ' A locked component ignores the change. Otherwise the new chain number is stored
            ' first and then passed to mated components through SetAllMateChainNumbers.
            If blnLocked = False Then
                m_intChainNumber = Value
                SetAllMateChainNumbers(Me)
            End If
            ' This assignment is outside the lock check, so it runs on every set, locked or not.
            m_strStream1 = Default1.objRegistration.Serial_Number
        End Set
    End Property

    <Category("b Tooth Creation")>
    <PropertyOrder(10)>
    <Description("Defines if the chain is single or double duty.")>
    Public Property Chain_Series() As Series
        Get
            ' The string field converts back to the Series enum here, and the setter converts the
            ' enum to text; Option Strict Off allows both conversions.
            Chain_Series = m_strSeries
        End Get
        Set(ByVal Value As Series)
            If blnLocked = False Then
                m_strSeries = Value
                ' The enum's hash code is stored as the integer index that the strand check in
                ' Number_of_Strands uses.
                m_intSeries = Value.GetHashCode
            End If
        End Set
    End Property
    <Category("b Tooth Creation")>
    <PropertyOrder(11)>
    <Description("Defines if the component is double pitch, single duty.")>
    Public Property Double_Pitch_Single_Duty() As Boolean
        Get
            Double_Pitch_Single_Duty = m_blnDoublePitchSingleDuty
        End Get
        Set(ByVal Value As Boolean)
            If blnLocked = False Then
                m_blnDoublePitchSingleDuty = Value
            End If
        End Set
    End Property
    <Category("b Tooth Creation")>
    <PropertyOrder(12)>
    <Description("Defines if the component should be created with a pointed tooth.")>
    Public Property Pointed_Tooth() As Boolean
        Get
            Pointed_Tooth = m_blnPointedTooth
        End Get
        Set(ByVal value As Boolean)
            If blnLocked = False Then
                m_blnPointedTooth = value
            End If
        End Set
    End Property

    <Category("b Tooth Creation")>
    <PropertyOrder(12)>
    <Description("Defines if the component should be created with a pointed tooth.")>
    Public Property Cycloidal_Tangential() As Boolean
        Get
            ' Slot 1 of the integer stream holds this flag: zero reads as False and any other
            ' value reads as True.
            If m_intStream(1) = 0 Then Cycloidal_Tangential = False Else Cycloidal_Tangential = True
        End Get
        Set(ByVal Value As Boolean)
            If blnLocked = False Then
                If Value = True Then
                    m_intStream(1) = 1
                Else
                    m_intStream(1) = 0
                End If
            End If
        End Set
    End Property

    <Category("b Part Modeling")>
    <PropertyOrder(13)>
    <Description("Sets the number of teeth to pattern when creating the model in CAD.  The default is the number of teeth.  Set this to a lower number to speed up the model creation if the number of teeth in the component is large.")>
    Public Property Teeth_To_Pattern() As TeethToPattern
        Get
            Teeth_To_Pattern = m_strTeethToPattern
        End Get
        Set(ByVal Value As TeethToPattern)
            ' Unlike the tooth and chain settings, this setter does not check blnLocked, so it
            ' also changes on a locked component.
            m_strTeethToPattern = Value
        End Set
    End Property


    <Category("c Chain/Sprocket Data")>
    <PropertyOrder(20)>
    <Description("This is a read only value unless the Special ASA standard is selected.")>
    Public Property Chain_Pitch() As String
        Get
            ' Slot 47 of the base indexer holds this property's warning. Each read sets it or
            ' clears it to an empty string.
            Dim shtMessageIndex As Short = 47
            If Chain_Number = ChainNumber.Special_Geometry_ASA Then
                ' Rounding to five places counts a tiny residue such as 0.000004 as zero, so the
                ' warning still appears.
                If Math.Round(dblChainPitch, 5) = 0 Then
                    MyBase.Item(shtMessageIndex) = "Special geometry ASA is specified but the chain pitch is set to 0.0000."
                Else
                    MyBase.Item(shtMessageIndex) = ""
                End If
            Else
                MyBase.Item(shtMessageIndex) = ""
            End If
            ' The format pattern is the decimal mask followed by the unit suffix, so the displayed
            ' text carries its units.
            Return Format(dblChainPitch, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked = False Then
                Dim dblValue As Double
                Dim blnIsNumeric As Boolean
                ' ExtractLinearValue parses the text into a value in LengthUnits. If the text is
                ' not numeric, blnIsNumeric stays False and the pitch is left unchanged.
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumeric)
                If blnIsNumeric = True Then
                    dblChainPitch = dblValue
                End If
            End If
        End Set
    End Property

    <Category("c Chain/Sprocket Data")>
    <PropertyOrder(21)>
    <Description("Defines the number of teeth for this component.")>
    Public Property Number_of_Teeth() As Integer
        Get
            Number_of_Teeth = m_intNumberOfTeeth
        End Get
        Set(ByVal Value As Integer)
            If blnLocked = False Then
                ' Values below 6 are raised to 6. Values above objOptions.intMaxNumTeeth are
                ' dropped and the old count stays. For example, entering 3 stores 6, while the
                ' maximum plus one keeps the previous count.
                If Value < 6 Then Value = 6
                If Value <= objOptions.intMaxNumTeeth Then
                    m_intNumberOfTeeth = Value
                End If
            End If
        End Set
    End Property

    <Category("c Chain/Sprocket Data")>
    <PropertyOrder(23)>
    <Description("This is a read only value unless the Special ASA standard is selected.")>
    Public Property Roller_Diameter() As String
        Get
            ' Slot 48 of the base indexer holds the roller diameter warning. It is filled only for
            ' Special_Geometry_ASA when the diameter rounds to zero.
            Dim shtMessageIndex As Short = 48
            If Chain_Number = ChainNumber.Special_Geometry_ASA Then
                If Math.Round(dblRollerDiameter, 5) = 0 Then
                    MyBase.Item(shtMessageIndex) = "Special geometry ASA is specified but the roller diameter is set to 0.0000."
                Else
                    MyBase.Item(shtMessageIndex) = ""
                End If
            Else
                MyBase.Item(shtMessageIndex) = ""
            End If
            Return Format(dblRollerDiameter, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked = False Then
                Dim dblValue As Double
                Dim blnIsNumeric As Boolean
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumeric)
                If blnIsNumeric = True Then
                    ' The value goes through dblRollerDiameter, whose getter replaces it from the
                    ' chain table on every read. The entry therefore lasts only when
                    ' Special_Geometry_ASA is selected.
                    dblRollerDiameter = dblValue
                End If
            End If
        End Set
    End Property

    <Category("c Chain/Sprocket Data")>
    <PropertyOrder(22)>
    <Description("Defines the number of strands for this component.  Some standards do not allow multiple strands.")>
    Public Property Number_of_Strands() As Integer
        Get
            Dim shtMessageIndex As Short = 49
            ' When more than one strand is set and the default indexer at the series index returns
            ' 0, slot 49 gets the multi-strand warning. In every other case the slot is cleared.
            If intNumberOfStrands > 1 Then
                If Me(m_intSeries) = 0 Then
                    MyBase.Item(shtMessageIndex) = "Heavy duty series with multi-strand is not available with this chain number."
                Else
                    MyBase.Item(shtMessageIndex) = ""
                End If
            Else
                MyBase.Item(shtMessageIndex) = ""
            End If
            Return m_intNumberOfStrands
        End Get
        Set(ByVal value As Integer)
            If blnLocked = False Then
                ' Only 1 to 10 strands are accepted. Out-of-range values are ignored rather than
                ' clamped, unlike Number_of_Teeth.
                If value >= 1 And value <= 10 Then
                    m_intNumberOfStrands = value
                End If
            End If
        End Set
    End Property

    <Category("c Chain/Sprocket Data")>
    <PropertyOrder(24)>
    <Description("This is a read only value unless the Special ASA or a Silent Chain standard is selected.")>
    Public Property Sprocket_Width() As String
        Get
            ' The display reads dblSprocketWidth, while the setter writes the element of
            ' m_dblSprocketWidth that intMultiStrandFactor selects.
            Return Format(dblSprocketWidth, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked = False Then
                Dim dblValue As Double
                Dim blnIsNumeric As Boolean
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumeric)
                If blnIsNumeric = True Then
                    ' intMultiStrandFactor must stay within 0 to 3, the bounds of the width array.
                    m_dblSprocketWidth(intMultiStrandFactor) = dblValue
                End If
            End If
        End Set
    End Property

    <Category("c Chain/Sprocket Data")>
    <PropertyOrder(27)>
    <Description("Displays the pitch diameter of the current component.  This is a read only value.")>
    Public ReadOnly Property Diameter_Pitch() As String
        Get
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Chain/Sprocket Data")>
    <PropertyOrder(26)>
    <Description("This is a read only value unless the Special ASA standard is selected.")>
    Public Property Sprocket_Chamfer_Depth() As String
        Get
            Return Format(h1, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked = False Then
                Dim dblValue As Double
                Dim blnIsNumeric As Boolean
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumeric)
                If blnIsNumeric = True Then
                    ' The parsed value is written straight into h1. Non-numeric text leaves it as
                    ' it was.
                    h1 = dblValue
                End If
            End If
        End Set
    End Property

    <Category("c Chain/Sprocket Data")>
    <PropertyOrder(25)>
    <Description("This is a read only value unless the Special ASA standard is selected.")>
    Public Property Sprocket_Chamfer_Width() As String
        Get
            Return Format(g, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If blnLocked = False Then
                Dim dblValue As Double
                Dim blnIsNumeric As Boolean
                ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumeric)
                If blnIsNumeric = True Then
                    ' The parsed value is written straight into g. Non-numeric text leaves it as
                    ' it was.
                    g = dblValue
                End If
            End If
        End Set
    End Property

    <Category("c Chain/Sprocket Data")>
    <PropertyOrder(28)>
    <Description("This is a read only value unless the Special ASA standard is selected.")>
    Public ReadOnly Property Sprocket_Outside_Diameter() As String
        Get
            Return Format(OD, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("z Hub Data")>
    <Description("Specifies the type of keyway, if any.")>
    Public Overrides Property Keyway() As HubBore.BoreKeyway
        Get
            ' A zero slot is treated as never set. It is replaced with 1 and stored, so the first
            ' read also writes the stream.
            If m_intStream(0) = 0 Then m_intStream(0) = 1
            Keyway = m_intStream(0)
        End Get
        Set(ByVal Value As HubBore.BoreKeyway)
            If blnLocked = False Then
                m_intStream(0) = Value
                ' Only Non_Standard makes the keyseat depth and width text boxes in Module1
                ' editable. Every other keyway makes them read-only.
                If Value <> HubBore.BoreKeyway.Non_Standard Then
                    Module1.txtSprocketKeyseatDepth.IsReadOnly = True
                    Module1.txtSprocketKeyseatWidth.IsReadOnly = True
                Else
                    Module1.txtSprocketKeyseatDepth.IsReadOnly = False
                    Module1.txtSprocketKeyseatWidth.IsReadOnly = False
                End If
            End If
        End Set
    End Property

    <Category("z Hub Data")>
    <Description("Sets the angular position of the keyway relative to the Tooth Center or the Space Center.")>
    Public Property Keyway_Position() As KeywayPos
        Get
            Keyway_Position = m_KeywayPosition
        End Get
        Set(ByVal Value As KeywayPos)
            If blnLocked = False Then
                m_KeywayPosition = Value
            End If
        End Set
    End Property

    <Category("b Part Modeling")>
    <PropertyOrder(319)>
    <Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units() As ciUnits
        Get
            Units = m_intUnits
        End Get
        Set(ByVal Value As ciUnits)
            ' This setter does not check blnLocked. The new units are stored before SwitchUnits
            ' runs, so SwitchUnits sees them as the current units.
            m_intUnits = Value
            SwitchUnits(m_intUnits)
        End Set
    End Property

    Public Sub SwitchUnits(ByVal Value As ciUnits)
        ' Scaling runs only when Value equals Units. When called from the Units setter this always
        ' holds, because m_intUnits was just assigned.
        If Value = Units Then
            Dim dblFactor As Double
            ' Inch decides the direction: when Inch is 1, values are divided by 25.4, and
            ' otherwise they are multiplied by 25.4. For example, a bore of 25.4 with Inch equal
            ' to 1 becomes 1.0.
            If Inch = 1 Then
                dblFactor = 1.0 / 25.4
            Else
                dblFactor = 25.4
            End If
            dblBore(Me) = dblBore(Me) * dblFactor
            dblBoreChamfer = dblBoreChamfer * dblFactor
            dblHubDiameterSide(1) = dblHubDiameterSide(1) * dblFactor
            dblHubFilletSide(1) = dblHubFilletSide(1) * dblFactor
            ' Base items 1 and 2 are scaled together with each hub side, so they must hold numbers
            ' when this runs.
            MyBase.Item(1) = MyBase.Item(1) * dblFactor
            dblHubDiameterSide(2) = dblHubDiameterSide(2) * dblFactor
            dblHubFilletSide(2) = dblHubFilletSide(2) * dblFactor
            MyBase.Item(2) = MyBase.Item(2) * dblFactor
        End If
    End Sub

    <Browsable(False)>
    Public Property strNotes() As String
        Get
            ' For strings, comparing with Nothing is also true for an empty string, so cleared
            ' notes show the hint text again.
            If m_strStream2 = Nothing Then m_strStream2 = "Shift-Enter for next line"
            strNotes = m_strStream2
        End Get
        Set(ByVal Value As String)
            m_strStream2 = Value
        End Set
    End Property


    <Browsable(False)>
    Public Property colAuxiliarySketch() As Collection
        Get
            ' Each read builds a new collection. Edits to a returned collection are not kept, and
            ' the value given to the setter is not what the getter returns.
            Dim colSketch As New Collection
            Dim objCircle As New CircleCI

            Dim blnFractional As Boolean
            If Inch = 1 Then blnFractional = True Else blnFractional = False

            colSketch.Add(New CircleCI)
            ' A VB Collection is 1-based, so the item at Count is the circle just added.
            Dim objCircleDiam As CircleCI = colSketch(colSketch.Count)

            objCircleDiam.Xc = 0
            objCircleDiam.Yc = 0
            objCircleDiam.Zc = 0

            ' The circle is a construction circle at the origin, sized to the pitch diameter.
            ' Dimension 0 is a diameter named PitchDiameter, with its label placed at that
            ' diameter in X and Y.
            objCircleDiam.Diameter = dblPitchDiameter
            objCircleDiam.DimensionName(0) = "PitchDiameter"
            objCircleDiam.DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
            objCircleDiam.DimX(0) = dblPitchDiameter
            objCircleDiam.DimY(0) = dblPitchDiameter
            objCircleDiam.Construction = True

            ' Dimension 1 makes the circle concentric with partner 0.
            objCircleDiam.DimensionOrient(1) = EntitiesCI.DimensionOrient.Concentric
            objCircleDiam.DimensionPartner(1) = 0


            colAuxiliarySketch = colSketch
        End Get
        Set(ByVal value As Collection)
            m_colAuxiliarySketch = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblPA() As Double
        Get
            ' The two silent chain numbers return 35. dblSC_SideAngle_Rad treats every result of
            ' this property as degrees.
            If (Chain_Number = ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Or Chain_Number = ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch) Then
                Return 35
            ElseIf Chain_Number >= ChainNumber.ASME_B29_10M_1997_No_2010 And Chain_Number <= ChainNumber.ASME_B29_15M_1997_No_2915_90 Then
                Dim lastNumberOfTeeth As Integer = intNumberofTeeth
                ' The result depends on the tooth count. Below 6 or above 36 it is 0. At 6 it is 0
                ' for No_2010 and 9 for the others. From 7 to 17 it is the tooth count plus 3, and
                ' after that it rises more slowly; for example, 20 teeth give 21 and 30 teeth give
                ' 24.
                If lastNumberOfTeeth < 6 Then
                    Return 0
                ElseIf lastNumberOfTeeth = 6 Then
                    If Chain_Number = ChainNumber.ASME_B29_10M_1997_No_2010 Then Return 0 Else Return 9
                ElseIf lastNumberOfTeeth = 7 Then
                    Return 10
                ElseIf lastNumberOfTeeth = 8 Then
                    Return 11
                ElseIf lastNumberOfTeeth = 9 Then
                    Return 12
                ElseIf lastNumberOfTeeth = 10 Then
                    Return 13
                ElseIf lastNumberOfTeeth = 11 Then
                    Return 14
                ElseIf lastNumberOfTeeth = 12 Then
                    Return 15
                ElseIf lastNumberOfTeeth = 13 Then
                    Return 16
                ElseIf lastNumberOfTeeth = 14 Then
                    Return 17
                ElseIf lastNumberOfTeeth = 15 Then
                    Return 18
                ElseIf lastNumberOfTeeth = 16 Then
                    Return 19
                ElseIf lastNumberOfTeeth = 17 Then
                    Return 20
                ElseIf lastNumberOfTeeth = 18 Then
                    Return 20
                ElseIf lastNumberOfTeeth = 19 Then
                    Return 21
                ElseIf lastNumberOfTeeth = 20 Then
                    Return 21
                ElseIf lastNumberOfTeeth = 21 Then
                    Return 22
                ElseIf lastNumberOfTeeth = 22 Then
                    Return 22
                ElseIf lastNumberOfTeeth = 23 Then
                    Return 22
                ElseIf lastNumberOfTeeth = 24 Then
                    Return 23
                ElseIf lastNumberOfTeeth = 25 Then
                    Return 23
                ElseIf lastNumberOfTeeth = 26 Then
                    Return 23
                ElseIf lastNumberOfTeeth = 27 Then
                    Return 23
                ElseIf lastNumberOfTeeth = 28 Then
                    Return 24
                ElseIf lastNumberOfTeeth = 29 Then
                    Return 24
                ElseIf lastNumberOfTeeth = 30 Then
                    Return 24
                ElseIf lastNumberOfTeeth = 31 Then
                    Return 24
                ElseIf lastNumberOfTeeth = 32 Then
                    Return 24
                ElseIf lastNumberOfTeeth = 33 Then
                    Return 25
                ElseIf lastNumberOfTeeth = 34 Then
                    Return 25
                ElseIf lastNumberOfTeeth = 35 Then
                    Return 25
                ElseIf lastNumberOfTeeth = 36 Then
                    Return 25
                Else
                    Return 0
                End If
            Else
                ' Every other chain number uses 30.
                Return 30
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblSC_SideAngle_Rad() As Double
        Get
            ' This converts dblPA from degrees to radians and subtracts half the pitch angle,
            ' giving PA times pi over 180 minus pi over N. For example, 30 degrees with 20 teeth
            ' gives 0.5236 minus 0.1571, which is 0.3665 rad, or 21 degrees.
            dblSC_SideAngle_Rad = ((dblPA * (PI / 180) * 2) - ((2 * PI) / intNumberofTeeth)) / 2
        End Get
    End Property


    <Browsable(False)>
    Public ReadOnly Property dblFaceWidth() As Double
        Get
            ' The face width is twice dblMidPlane; a mid plane of 0.25 gives 0.5.
            dblFaceWidth = dblMidPlane * 2
        End Get
    End Property

    <Browsable(False)>
    Public Property sngX() As Single()
        Get
            ' Arrays are reference types, so the getter returns the stored array itself, and
            ' writes to its elements change this component.
            sngX = m_sngX
        End Get
        Set(ByVal value As Single())
            m_sngX = value
        End Set
    End Property

    <Browsable(False)>
    Public Property sngY() As Single()
        Get
            sngY = m_sngY
        End Get
        Set(ByVal value As Single())
            m_sngY = value
        End Set
    End Property

    <Browsable(False)>
    Public Property sngZ() As Single()
        Get
            sngZ = m_sngZ
        End Get
        Set(ByVal value As Single())
            m_sngZ = value
        End Set
    End Property


    <Browsable(False)>
    Public Property dblRollerDiameter() As Double
        Get
            ' Each read recomputes the diameter from the chain number and overwrites the backing
            ' field. Table values are multiplied by Inch, so they follow the current unit scale.
            Select Case Chain_Number
                ' For special geometry, whatever the setter stored is kept.
                Case ChainNumber.Special_Geometry_ASA
                    'Do nothing

                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    m_dblRollerDiameter = 0.13 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    m_dblRollerDiameter = 0.2 * Inch
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    m_dblRollerDiameter = 0.306 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    m_dblRollerDiameter = 0.312 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    m_dblRollerDiameter = 0.312 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    m_dblRollerDiameter = 0.312 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    m_dblRollerDiameter = 0.469 * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    m_dblRollerDiameter = 0.625 * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    m_dblRollerDiameter = 0.75 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    m_dblRollerDiameter = 0.875 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    m_dblRollerDiameter = 1.0 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    m_dblRollerDiameter = 1.125 * Inch
                Case ChainNumber.ANSI_180_Chain
                    m_dblRollerDiameter = 1.406 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    m_dblRollerDiameter = 1.5625 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    m_dblRollerDiameter = 1.875 * Inch
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    m_dblRollerDiameter = 0.312 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    m_dblRollerDiameter = 0.625 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    m_dblRollerDiameter = 0.75 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    m_dblRollerDiameter = 0.469 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    m_dblRollerDiameter = 0.875 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    m_dblRollerDiameter = 0.625 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    m_dblRollerDiameter = 1.125 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    m_dblRollerDiameter = 0.75 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    m_dblRollerDiameter = 1.562 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    m_dblRollerDiameter = 0.875 * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    m_dblRollerDiameter = 1.75 * Inch
                ' Select Case tests its cases in order, so this case catches only chain numbers
                ' ordered before DIN_03_8187_1 that no earlier case listed. Those chain numbers
                ' get 0.
                Case Is < ChainNumber.DIN_03_8187_1
                    m_dblRollerDiameter = 0
                Case ChainNumber.DIN_03_8187_1
                    m_dblRollerDiameter = 0.12598425196850396 * Inch
                Case ChainNumber.DIN_04_8187_1
                    m_dblRollerDiameter = 0.15748031496062992 * Inch
                Case ChainNumber.DIN_05B_1_8187_1
                    m_dblRollerDiameter = 0.1968503937007874 * Inch
                Case ChainNumber.DIN_06B_1_8187_1
                    m_dblRollerDiameter = 0.25 * Inch
                Case ChainNumber.DIN_081_8187_1
                    m_dblRollerDiameter = 0.3051181102362205 * Inch
                Case ChainNumber.DIN_082_8187_1
                    m_dblRollerDiameter = 0.3051181102362205 * Inch
                Case ChainNumber.DIN_083_8187_1
                    m_dblRollerDiameter = 0.3051181102362205 * Inch
                Case ChainNumber.DIN_084_8187_1
                    m_dblRollerDiameter = 0.3051181102362205 * Inch
                Case ChainNumber.DIN_085_8187_1
                    m_dblRollerDiameter = 0.3059055118110236 * Inch
                Case ChainNumber.DIN_08B_1_8187_1
                    m_dblRollerDiameter = 0.3350393700787402 * Inch
                Case ChainNumber.DIN_10B_1_8187_1
                    m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.DIN_12B_1_8187_1
                    m_dblRollerDiameter = 0.4751968503937008 * Inch
                Case ChainNumber.DIN_16B_1_8187_1
                    m_dblRollerDiameter = 0.6251968503937009 * Inch
                Case ChainNumber.DIN_20B_1_8187_1
                    m_dblRollerDiameter = 0.7500000000000001 * Inch
                Case ChainNumber.DIN_24B_1_8187_1
                    m_dblRollerDiameter = 1.0 * Inch
                Case ChainNumber.DIN_28B_1_8187_1
                    m_dblRollerDiameter = 1.1 * Inch
                Case ChainNumber.DIN_32B_1_8187_1
                    m_dblRollerDiameter = 1.1500000000000001 * Inch
                Case ChainNumber.DIN_40B_1_8187_1
                    m_dblRollerDiameter = 1.55 * Inch
                Case ChainNumber.DIN_48B_1_8187_1
                    m_dblRollerDiameter = 1.9000000000000001 * Inch
                Case ChainNumber.DIN_56B_1_8187_1
                    m_dblRollerDiameter = 2.1251968503937007 * Inch
                Case ChainNumber.DIN_64B_1_8187_1
                    m_dblRollerDiameter = 2.5 * Inch
                Case ChainNumber.DIN_72B_1_8187_1
                    m_dblRollerDiameter = 2.85 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    m_dblRollerDiameter = 1.25 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    m_dblRollerDiameter = 1.62 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    m_dblRollerDiameter = 1.75 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    m_dblRollerDiameter = 1.78 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    m_dblRollerDiameter = 2.25 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    m_dblRollerDiameter = 2.5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    m_dblRollerDiameter = 3.0 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    m_dblRollerDiameter = 3.5 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    m_dblRollerDiameter = 1.5 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    m_dblRollerDiameter = 1.5 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    m_dblRollerDiameter = 2.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    m_dblRollerDiameter = 1.5 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    m_dblRollerDiameter = 2.25 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    m_dblRollerDiameter = 2.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    m_dblRollerDiameter = 2.5 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    m_dblRollerDiameter = 2.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    m_dblRollerDiameter = 3.0 * Inch
                Case ChainNumber.Non_standard_Bicycle_without_Deraileur
                    m_dblRollerDiameter = 0.3125 * Inch
                Case ChainNumber.Non_standard_Bicycle_with_Deraileur
                    m_dblRollerDiameter = 0.3125 * Inch
                Case ChainNumber.Non_standard_219
                    m_dblRollerDiameter = 0.181 * Inch
                Case ChainNumber.Non_standard_420
                    m_dblRollerDiameter = 0.3125 * Inch
                Case ChainNumber.Non_standard_425
                    m_dblRollerDiameter = 0.3125 * Inch
                Case ChainNumber.Non_standard_428
                    m_dblRollerDiameter = 0.335 * Inch
                Case ChainNumber.Non_standard_520
                    m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.Non_standard_525
                    m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.Non_standard_530
                    m_dblRollerDiameter = 0.4 * Inch
                Case ChainNumber.Non_standard_630
                    m_dblRollerDiameter = 0.46875 * Inch

                Case Else
                    ' An unmatched chain number shows a critical message box and returns the last
                    ' stored diameter unchanged.
                    MsgBox("Chain type not found. " & Chain_Number.ToString, MsgBoxStyle.Critical)
            End Select
            Return m_dblRollerDiameter
        End Get
        Set(value As Double)
            ' A value set here lasts only for Special_Geometry_ASA; for any other chain, the next
            ' read replaces it with the table value.
            m_dblRollerDiameter = value
        End Set
    End Property

    Public Sub New(Name As String)
        ' Only the name is assigned here. All other fields take their declared initial values,
        ' such as 20 teeth, one strand, ANSI 25 and the space-center keyway position.
        m_strName = Name
    End Sub
End Class
