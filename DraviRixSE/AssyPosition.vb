' Represents one placement of a gear-train component in an assembly and exposes its settings to an
' ordered property grid, grouped by Category and sorted by PropertyOrder. Each position refers to
' its component and to its mating position by name only, so getters resolve those names through
' GetComponentByName and GetAPbyName on every read. Speeds and gear ratios come from the
' position's parent, reached through objParentAssyPosition, and dblRPM recurses parent by parent
' until a position with no parent supplies its stored speed. Setters that change meaningful data
' raise IsDirty, and several ask objDraviRix to refresh its part lists so that other views pick up
' the change.
Imports System.ComponentModel
Imports SolidEdgeAssembly
Imports SolidEdgeFramework
Imports DalleRia.OrderedPropertyGrid
Namespace Global.DraviRixSE

<Serializable>
<TypeConverter(GetType(PropertySorter))>
Partial Public Class AssyPosition

    ''' <summary>
    ''' Name of the component placed here; objComponent looks it up by this name on every read, so
    ''' the link to the component lives only in this string.
    ''' </summary>
    Private m_strComponentName As String
    Private m_strComponentPath As String
    Private m_strPositionName As String
    Private m_intMateType As MateType = MateType.None
    Private m_CBColor As Color = Color.Black
    ''' <summary>
    ''' Stored speed, 60 by default; dblRPM returns it only for positions whose speed is not derived
    ''' from a parent.
    ''' </summary>
    Private m_dblRPM As Double = 60
    Private m_blnBackLashNormalDirection As Boolean = True
    Private m_blnFlipLineOfAction As Boolean = False
    Private m_blnCenterDistanceLocked As Boolean = False
    Private m_blnBelongsToPlanetSet As Boolean = False
    Private m_dblCenterDistanceSpur As Double
    Private m_dblCenterDistanceChain As Double
    Private m_dblCenterDistanceGearBelt As Double
    Private m_dblCenterDistanceVeeBelt As Double
    Private m_dblCenterDistanceLocked As Double
    Private m_dblCenterDistanceExtension As Double
    Private m_dblCoefficientOfFriction As Double
    Private m_dblSpurContactRatio As Double
    Private m_dblApproachLength As Double
    Private m_dblRecessLength As Double
    Private m_dblContactRatioFace As Double
    Private m_blnXYLocked As Boolean = False
    Private m_dblX As Double
    Private m_dblY As Double
    Private m_dblZ As Double
    Private m_dblSumofPitchAngles As Double = 90
    ''' <summary>
    ''' Name of the mating position; an empty string means no mate, which the grid shows as None and
    ''' objComponentParent treats as having no parent component.
    ''' </summary>
    Private m_strMate As String = ""
    Private m_sngMateAngle As Single
    Private m_sngMateCompensateAngle As Single
    Private m_intGearType As Spur.GearType
    ''' <summary>
    ''' Generic integer slots: index 0 holds the rack teeth offset, 1 the spur sizing method and 2
    ''' the hob-tip flag, reached through the Short properties below, each of which narrows with
    ''' CShort on read.
    ''' </summary>
    Private m_intStream(9) As Integer
    Private m_dblStream(9) As Double
    Private m_blnStream(9) As Boolean
    Private m_strStream0 As String
    Private m_strStream1 As String
    Private m_strStream2 As String
    Private m_strStream3 As String
    Private m_strStream4 As String
    Private m_strStream5 As String
    Private m_strStream6 As String
    Private m_strStream7 As String
    Private m_strStream8 As String
    Private m_strStream9 As String
    ''' <summary>
    ''' Excluded from serialization; it starts True for a newly constructed position, so a new
    ''' position counts as changed.
    ''' </summary>
    <NonSerialized>
    Protected m_IsDirty As Boolean = True
    <NonSerialized>
    Private m_blnUpdatingCenterDistance As Boolean

#Region "Ini"

    ''' <summary>
    ''' Picks a unique position name from the given prefix. With an empty collection the name is the
    ''' prefix plus 1. Otherwise numbering starts at the collection count plus one and climbs until
    ''' no existing position has that name. Example: prefix Gear with three positions tries Gear4,
    ''' then Gear5 if Gear4 is already used.
    ''' </summary>
    Sub New(ByVal Name As String)
        MyBase.New()

        Dim NewName As String = Name & "1"
        Dim NameIsTaken As Boolean
        Dim i As Short = Default1.objAssemblyDraviRix.colAssyPositions.Count

        If Default1.objAssemblyDraviRix.colAssyPositions.Count > 0 Then
            ' NameIsTaken turns True once a full scan finds no clash, which ends the loop; a clash
            ' sets it back to False, and the next pass tries the next number.
            Do Until NameIsTaken = True
                i += 1
                NewName = Name & i.ToString
                NameIsTaken = True

                For Each AssyPosition As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
                    If NewName = AssyPosition.strName Then
                        NameIsTaken = False
                        Exit For
                    End If
                Next
            Loop
        End If

        ' The constructor only names the position and does not add it to colAssyPositions, so two
        ' positions built before either is added would receive the same name.
        strName = NewName

    End Sub

#End Region

#Region "Property Grid Properties"

#Region "a Mating Component Properties"

    ''' <summary>
    ''' Raised by the setters in this class when the mate, component or speed is written.
    ''' </summary>
    <Browsable(False)>
    Public Property IsDirty As Boolean
        Get
            Return m_IsDirty
        End Get
        Set(ByVal value As Boolean)
            m_IsDirty = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid; these values are kept in the m_intStream slots rather than in fields
    ''' of their own.
    ''' </summary>
    <Browsable(False)>
    Public Property intSpurSizingMethod As Short
        Get
            Return CShort(m_intStream(1))
        End Get
        Set(ByVal value As Short)
            m_intStream(1) = value
        End Set
    End Property
    <Browsable(False)>
    Public Property intUseHobTipAsMinRadius As Short
        Get
            Return CShort(m_intStream(2))
        End Get
        Set(ByVal value As Short)
            m_intStream(2) = value
        End Set
    End Property

    <Browsable(False)>
    Property intRackTeethOffset As Short
        Get
            Return CShort(m_intStream(0))
        End Get
        Set(ByVal value As Short)
            m_intStream(0) = value
        End Set
    End Property

    ''' <summary>
    ''' Grid-visible alias for intRackTeethOffset, listed under Spur at order 210.
    ''' </summary>
    <Category("Spur")>
    <PropertyOrder(210)>
    <Description("Allows the repositioning of the rack.")>
    Property Rack_Teeth_Offset As Short
        Get
            Return intRackTeethOffset
        End Get
        Set(ByVal Value As Short)
            intRackTeethOffset = Value
        End Set
    End Property

    <TypeConverter(GetType(PositionList))>
    <Category("a Mating Component")>
    <PropertyOrder(100)>
    <Description("Sets the mate assembly position for this component.")>
    Public Property Mating_Assembly_Position As String
        Get
            ' An empty mate is shown as the word None so that the grid's drop-down always has text
            ' to display.
            If m_strMate = "" Then
                Return "None"
            Else
                Return m_strMate
            End If
        End Get
        Set(ByVal value As String)
            ' Accepts the new mate only when doing so would not close a loop. Starting at the
            ' chosen position, the setter checks whether that position already names this one as
            ' its mate, then follows objParentAssyPosition and repeats the check, covering the
            ' chosen position and up to seven ancestors. A chain ending in Nothing allows the
            ' save, and a chain still going after eight parent steps is refused. Example: if A
            ' already mates to B, choosing A for B is refused at the first check.
            Dim strMyName As String = Me.strName
            Dim SaveIt As Boolean = False
            Dim ap As AssyPosition = GetAPbyName(value)

            If Not ap Is Nothing Then

                If ap.strMate <> strName Then
                    ap = ap.objParentAssyPosition
                    If Not ap Is Nothing Then

                        If ap.strMate <> strName Then
                            ap = ap.objParentAssyPosition
                            If Not ap Is Nothing Then

                                If ap.strMate <> strName Then
                                    ap = ap.objParentAssyPosition
                                    If Not ap Is Nothing Then

                                        If ap.strMate <> strName Then
                                            ap = ap.objParentAssyPosition
                                            If Not ap Is Nothing Then

                                                If ap.strMate <> strName Then
                                                    ap = ap.objParentAssyPosition
                                                    If Not ap Is Nothing Then

                                                        If ap.strMate <> strName Then
                                                            ap = ap.objParentAssyPosition
                                                            If Not ap Is Nothing Then

                                                                If ap.strMate <> strName Then
                                                                    ap = ap.objParentAssyPosition
                                                                    If Not ap Is Nothing Then

                                                                        If ap.strMate <> strName Then
                                                                            ap = ap.objParentAssyPosition
                                                                            If Not ap Is Nothing Then
                                                                                SaveIt = False
                                                                            Else
                                                                                SaveIt = True
                                                                            End If

                                                                        End If

                                                                    Else
                                                                        SaveIt = True
                                                                    End If

                                                                End If

                                                            Else
                                                                SaveIt = True
                                                            End If

                                                        End If

                                                    Else
                                                        SaveIt = True
                                                    End If

                                                End If

                                            Else
                                                SaveIt = True
                                            End If

                                        End If

                                    Else
                                        SaveIt = True
                                    End If

                                End If

                            Else
                                SaveIt = True
                            End If

                        End If

                    Else
                        SaveIt = True
                    End If

                End If

            Else
                ' A value that names no existing position skips the loop check and is accepted.
                SaveIt = True
            End If

            If SaveIt = True Then
                ' Even when the loop check passes, choosing this position as its own mate is
                ' ignored; IsDirty is raised on every write, including one that repeats the
                ' current mate.
                If value <> strName Then
                    m_strMate = value
                    IsDirty = True
                End If
            End If

        End Set
    End Property

#End Region

#Region "a General - ASSEMBLY POSITION"

    <TypeConverter(GetType(ComponentList))>
    <Category("a General - ASSEMBLY POSITION")>
    <Description("Specifies the component for this assembly position.")>
    Public Property Component_at_this_location As String
        Get
            Return strComponentName
        End Get
        Set(ByVal value As String)
            ' The sentinel entry is matched case-insensitively. After the dialog closed with OK, the
            ' last gear in colGears is the new one; cancelled, the component name is left unchanged.
            If UCase(value) = UCase("<add new component>") Then
                If frmAddNewComponent.ShowDialog() = DialogResult.OK Then
                    Dim objGear = colGears.Item(colGears.Count)
                    If Not objGear Is Nothing Then
                        strComponentName = objGear.strname
                    End If
                End If

                ' The part lists are refreshed after the dialog whether it was accepted or
                ' cancelled.
                objDraviRix.UpdateActivePartLists("CURRENT")

            Else
                ' Choosing an existing name only takes effect on a real change, which marks the
                ' position dirty and refreshes the lists.
                If strComponentName <> value Then
                    strComponentName = value
                    IsDirty = True
                    objDraviRix.UpdateActivePartLists("CURRENT")
                End If
            End If
        End Set
    End Property

#End Region

#End Region

#Region "Properties"

    <Browsable(False)>
    Public Property blnUpdatingCenterDistance As Boolean 'Is CenterDistance property trying to resolve recursively to itself
        Get
            Return m_blnUpdatingCenterDistance
        End Get
        Set(ByVal value As Boolean)
            m_blnUpdatingCenterDistance = value
        End Set
    End Property

#End Region
#Region "Component Properties"

    ''' <summary>
    ''' Units come from the component; when no component resolves, inches are assumed so that the
    ''' formatted values still carry a unit suffix.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property LengthUnits As String
        Get
            If Not objComponent Is Nothing Then
                Return objComponent.LengthUnits
            Else
                Return "in"
            End If
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property strDecimals As String
        Get
            If Not objComponent Is Nothing Then
                Return objComponent.strDecimals
            Else
                Return "in"
            End If
        End Get
    End Property
    <Browsable(False)>
    Public Property strComponentName As String
        Get
            Return m_strComponentName
        End Get
        Set(ByVal value As String)
            m_strComponentName = value
        End Set
    End Property
    ''' <summary>
    ''' Resolved by name on every read, so it is Nothing whenever no component carries
    ''' strComponentName; being typed Object, its members are reached late-bound by the callers in
    ''' this class.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property objComponent As Object
        Get
            Return GetComponentByName(strComponentName)
        End Get
    End Property
    ''' <summary>
    ''' Goes from the mate name to its position and then to that position's component; it returns
    ''' Nothing when there is no mate, when no position has that name, or when the component lookup
    ''' finds nothing.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property objComponentParent As Object
        Get
            If Not strMate = "" Then
                Dim ap As AssyPosition = GetAPbyName(strMate)
                If ap Is Nothing Then Return Nothing
                Return GetComponentByName(ap.strComponentName)
            Else
                Return Nothing
            End If
        End Get
    End Property
    <Browsable(False)>
    Public Property strComponentPath As String
        Get
            Return m_strComponentPath
        End Get
        Set(ByVal value As String)
            m_strComponentPath = value
        End Set
    End Property
    ''' <summary>
    ''' Returns an empty string when no component resolves, so callers can compare names without a
    ''' null check.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property strComponentShortName As String
        Get
            Dim gear = objComponent
            If Not gear Is Nothing Then
                Return gear.strName
            Else
                Return ""
            End If
        End Get
    End Property

    <Category("a General - ASSEMBLY POSITION")>
    <Description("Sets the name of this assembly position.")>
    Public Property Name_Position As String
        Get
            Return strName
        End Get
        Set(ByVal value As String)
            ' A name already held by any position, including this position's current name, is
            ' rejected silently and nothing changes.
            For Each ap As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
                If ap.strName = value Then Return
            Next

            ' Mates pointing at this position are renamed before strName changes, because the
            ' match uses the old name; if strName changed first, those mates would keep pointing
            ' at a name that no longer exists.
            For Each ap As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
                If ap.strMate = strName Then ap.strMate = value
            Next

            strName = value
            ' The active lists are refreshed so that drop-downs showing position names show the
            ' new one.
            objDraviRix.UpdateActivePartLists("ACTIVEASSEMBLYPOSITION")
        End Set
    End Property

    <Browsable(False)>
    Public Property strName As String
        Get
            Return m_strPositionName
        End Get
        Set(ByVal value As String)
            m_strPositionName = value
        End Set
    End Property

    ''' <summary>
    ''' Finds the spline that pairs with this one. A position with a parent simply returns that
    ''' parent. Otherwise an external spline looks for an internal spline whose parent holds a
    ''' component named like this one, and an internal spline looks for the matching external one;
    ''' the first match in collection order is returned. Other component types, or no match, give
    ''' Nothing.
    ''' </summary>
    Public Function GetMySplineMateAP() As AssyPosition
        Dim ap As AssyPosition = objParentAssyPosition

        If Not ap Is Nothing Then
            Return ap
        End If


        If TypeOf objComponent Is SplineExternal Then
            'Look for MySplineMate internal
            For Each ap1 As AssyPosition In objAssemblyDraviRix.colAssyPositions
                If TypeOf ap1.objComponent Is SplineInternal AndAlso Not ap1.objParentAssyPosition Is Nothing Then
                    If ap1.objParentAssyPosition.objComponent.strName = objComponent.strName Then
                        Return ap1  'Exit loop
                    End If
                End If
            Next
        ElseIf TypeOf objComponent Is SplineInternal Then
            'Look for MySplineMate external
            For Each ap1 As AssyPosition In objAssemblyDraviRix.colAssyPositions
                If TypeOf ap1.objComponent Is SplineExternal AndAlso Not ap1.objParentAssyPosition Is Nothing Then
                    If ap1.objParentAssyPosition.objComponent.strName = objComponent.strName Then
                        Return ap1  'Exit loop
                    End If
                End If
            Next
        End If

        Return Nothing

    End Function

#End Region
#Region "a Mating Component Propertiesb"

    <Category("a Mating Component")>
    <Description("")>
    <PropertyOrder(110)>
    Public ReadOnly Property Gear_Ratio As String
        Get
            ' The ratio is shown after a literal 1: prefix in the component's decimal format; with
            ' a 40-tooth follower on a 20-tooth master the number shown is 2.
            Return Format(Me.sngGearRatio, "1:" & strDecimals)
        End Get
    End Property

    ''' <summary>
    ''' Follower size divided by master size. It gives 0 while any planet mode is active or when no
    ''' component resolves, and 1 when there is no parent or the parent has no component.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property sngGearRatio As Single
        Get
            If objAssemblyDraviRix.PlanetMode > 0 Then Return 0
            Dim gear = objComponent
            If gear Is Nothing Then Return 0
            Dim ap As AssyPosition = Me.objParentAssyPosition
            If ap Is Nothing Then Return 1
            Dim masterGear = ap.objComponent
            If masterGear Is Nothing Then Return 1

            ' Two pulleys compare pitch diameters, a pulley paired with any other type gives 1,
            ' and all other pairs divide tooth counts; example: 40 teeth over 20 teeth gives 2.
            If TypeOf gear Is BeltPulley And TypeOf masterGear Is BeltPulley Then
                Return gear.dblPitchDiameter / masterGear.dblPitchDiameter
            ElseIf TypeOf gear Is BeltPulley Or TypeOf masterGear Is BeltPulley Then
                Return 1
            Else
                Return gear.intNumberOfTeeth / masterGear.intNumberOfTeeth
            End If
        End Get
    End Property

    <Category("a Mating Component")>
    <PropertyOrder(104)>
    <Description("X Distance is the distance between the current component and it’s parent component on the X axis.")>
    Public Property X_Delta As String
        Get
            Return Format(Me.dblXdelta, Me.strDecimals & Me.LengthUnits)
        End Get
        Set(ByVal value As String)
            ' The text is parsed in the current length units, and the coordinate is stored only
            ' when the parser sets blnSave to True; otherwise the stored value is left as it was.
            Dim dbl As Double
            Dim blnSave As Boolean
            ExtractLinearValue(value, dbl, 4, Me.LengthUnits, blnSave)
            If blnSave = True Then Me.dblX = dbl
        End Set
    End Property

    <Category("a Mating Component")>
    <PropertyOrder(105)>
    <Description("Y Distance is the distance between the current component and it’s parent component on the Y axis.")>
    Public Property Y_Delta As String
        Get
            Return Format(Me.dblYdelta, Me.strDecimals & Me.LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            Dim blnSave As Boolean
            ExtractLinearValue(value, dbl, 4, Me.LengthUnits, blnSave)
            If blnSave = True Then dblYdelta = dbl
        End Set
    End Property

    <Category("a Mating Component")>
    <PropertyOrder(106)>
    <Description("Z Distance is the distance between the current component and it’s parent component on the Z axis.")>
    Public Property Z_Delta As String
        Get
            Return Format(Me.dblZdelta, Me.strDecimals & Me.LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dbl As Double
            Dim blnSave As Boolean
            ExtractLinearValue(value, dbl, 4, Me.LengthUnits, blnSave)
            If blnSave = True Then dblZdelta = dbl
        End Set
    End Property

    <Category("a Mating Component")>
    <PropertyOrder(107)>
    <Description("X Absolute is the X distance from the assembly origin.")>
    Public ReadOnly Property X_Absolute As String
        Get
            ' The absolute rows read the stored coordinates directly, while the delta rows above
            ' go through dblXdelta, dblYdelta and dblZdelta.
            Return Format(Me.dblX, Me.strDecimals & Me.LengthUnits)
        End Get
    End Property

    <Category("a Mating Component")>
    <PropertyOrder(108)>
    <Description("Y Absolute is the Y distance from the assembly origin.")>
    Public ReadOnly Property Y_Absolute As String
        Get
            Return Format(Me.dblY, Me.strDecimals & Me.LengthUnits)
        End Get
    End Property

    <Category("a Mating Component")>
    <PropertyOrder(109)>
    <Description("Z Absolute is the Z distance from the assembly origin.")>
    Public ReadOnly Property Z_Absolute As String
        Get
            Return Format(Me.dblZ, Me.strDecimals & Me.LengthUnits)
        End Get
    End Property

    <Category("a Mating Component")>
    <PropertyOrder(103)>
    <Description("RPM is the revolutions per minute of the current component.")>
    Public Property RPM As String
        Get
            ' Formatted with one decimal from dblRPM, so a driven position shows its derived speed
            ' rather than its stored one.
            Return Format(Me.dblRPM, "0.0")
        End Get
        Set(ByVal value As String)

            Dim dbl As Double
            Dim blnSave As Boolean
            ' The speed changes only when the parser sets blnSave; text that cannot be used as a
            ' number leaves the speed untouched.
            ExtractSimpleValue(value, dbl, 5, blnSave)

            If blnSave = True Then
                ' The comparison uses the possibly derived dblRPM, while the write goes to the
                ' stored value, so for a driven gear the stored value changes but the speed shown
                ' may stay the same.
                If Me.dblRPM <> dbl Then
                    Me.IsDirty = True
                End If
                Me.dblRPM = dbl

            End If
        End Set
    End Property

    <Browsable(False)>
    ReadOnly Property dblBevelKFactor As Double
        Get
            ' For a gear mate between two bevels, k is 3 over the master's teeth minus the sum of
            ' 2.7 over this gear's teeth and 0.1. Example: a 20-tooth master and a 40-tooth
            ' follower give 0.15 minus 0.1675, or -0.0175. Other mate types, or a parent that is
            ' not a bevel, give 0. A component that is not a bevel reaches the empty Else, and the
            ' getter returns the Double default of 0.
            If TypeOf objComponent Is Bevel Then
                Dim bevelslave As Bevel = objComponent
                Dim ap As AssyPosition = objParentAssyPosition
                If Not ap Is Nothing AndAlso TypeOf ap.objComponent Is Bevel Then
                    Dim bevelmaster As Bevel = ap.objComponent
                    If Me.Mate_Type = MateType.Gear Then
                        Dim k As Double = (3.0 / bevelmaster.intNumberOfTeeth - (2.7 / bevelslave.intNumberOfTeeth + 0.1))
                        Return k
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            Else

            End If
        End Get
    End Property

    <Browsable(False)>
    Public Property dblRPM As Double
        Get
            ' With no component the speed is 0. With no parent, or a parent without a component,
            ' the stored speed is returned. Otherwise the result depends on this component's type,
            ' the parent's type and Mate_Type. Each ap.dblRPM call recurses to the parent in the
            ' same way, so a whole train is evaluated up to its root on every read.
            Dim gear = objComponent
            If gear Is Nothing Then Return 0
            Dim ap As AssyPosition = objParentAssyPosition
            If ap Is Nothing Then Return m_dblRPM
            Dim masterGear = ap.objComponent
            If masterGear Is Nothing Then Return m_dblRPM
            If TypeOf Me.objComponent Is Spur Or TypeOf Me.objComponent Is PlanetCarrier Then
                ' In planet-carrier-driver mode the planet figure decides the speed. Figures 3 and
                ' 4 have empty cases and leave the Select, so they reach the final return of the
                ' stored speed.
                If Me.GearType = Spur.GearType.Planet_Carrier_Driver Then
                    Select Case objAssemblyDraviRix.PlanetMode
                        Case Options.PlanetMode.Figure_1
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_2
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_3
                        Case Options.PlanetMode.Figure_4
                        Case Options.PlanetMode.Figure_5
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_6
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_7
                            Dim gT As Spur
                            gT = objAssemblyDraviRix.apSun.objComponent
                            Dim dRpm As Double
                            ' The stored speed is divided by the assembly's planet ratio; example:
                            ' 300 rpm with a ratio of 4 gives 75.
                            dRpm = Me.m_dblRPM / objAssemblyDraviRix.dblPlanetRatio
                            Return dRpm
                        Case Options.PlanetMode.Figure_8
                            Dim dRpm As Double
                            dRpm = Me.m_dblRPM / objAssemblyDraviRix.dblPlanetRatio
                            Return dRpm
                        Case Options.PlanetMode.Figure_9
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_10
                            Dim dRpm As Double
                            ' Any failure while reading the sun position's speed is swallowed,
                            ' leaving dRpm at its default of 0.
                            Try
                                dRpm = objAssemblyDraviRix.apSun.dblRPM / objAssemblyDraviRix.dblPlanetRatio
                            Catch
                            End Try
                            Return dRpm
                        Case Options.PlanetMode.Figure_11
                            Dim dRpm As Double
                            dRpm = Me.m_dblRPM / objAssemblyDraviRix.dblPlanetRatio
                            Return dRpm
                        Case Options.PlanetMode.Figure_12
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_30
                            Return m_dblRPM
                        Case Options.PlanetMode.None
                            ' With no planet figure selected, this case behaves like the ordinary
                            ' spur rule below.
                            If TypeOf masterGear Is Spur Then
                                If Me.Mate_Type = MateType.Gear Then
                                    ' A gear mate scales the parent's speed by master teeth over
                                    ' follower teeth; example: a 20-tooth master at 100 rpm
                                    ' driving a 40-tooth gear gives 50. Any other mate type copies
                                    ' the parent's speed unchanged.
                                    Return (masterGear.intNumberOfTeeth / gear.intNumberOfTeeth) * ap.dblRPM
                                Else
                                    Return ap.dblRPM
                                End If
                            Else
                                Return m_dblRPM
                            End If
                    End Select
                Else
                    ' Outside planet-carrier-driver mode the same teeth-ratio rule applies, and a
                    ' parent that is not a spur leaves the stored speed.
                    If TypeOf masterGear Is Spur Then
                        If Me.Mate_Type = MateType.Gear Then
                            Return (masterGear.intNumberOfTeeth / gear.intNumberOfTeeth) * ap.dblRPM
                        Else
                            Return ap.dblRPM
                        End If
                    Else
                        Return m_dblRPM
                    End If
                End If
            ElseIf TypeOf Me.objComponent Is Bevel Then
                ' Bevels follow the spur rule, but only when the parent is also a bevel; a parent
                ' of another type leaves the stored speed.
                If TypeOf masterGear Is Bevel Then
                    If Me.Mate_Type = MateType.Gear Then
                        Return (masterGear.intNumberOfTeeth / gear.intNumberOfTeeth) * ap.dblRPM
                    Else
                        Return ap.dblRPM
                    End If
                Else
                    Return m_dblRPM
                End If
            ElseIf TypeOf Me.objComponent Is Sprocket Then
                If TypeOf masterGear Is Sprocket Then
                    ' Sprockets joined by a belt or chain scale by teeth, as gears do. Unlike
                    ' spurs, a parent of another type passes its own speed through rather than
                    ' leaving the stored one.
                    If Me.Mate_Type = MateType.Belt_or_Chain Then
                        Return (ap.dblRPM * masterGear.intNumberOfTeeth) / gear.intNumberOfTeeth
                    Else
                        Return ap.dblRPM
                    End If
                Else
                    Return ap.dblRPM
                End If
            ElseIf TypeOf Me.objComponent Is GearBelt Then
                If TypeOf masterGear Is GearBelt Then
                    ' Toothed belts use the same teeth rule as sprockets, and a parent of any
                    ' other type passes its speed through.
                    If Me.Mate_Type = MateType.Belt_or_Chain Then
                        Return (ap.dblRPM * masterGear.intNumberOfTeeth) / gear.intNumberOfTeeth
                    Else
                        Return ap.dblRPM
                    End If
                Else
                    Return ap.dblRPM
                End If
            ElseIf TypeOf Me.objComponent Is BeltPulley Then
                If TypeOf masterGear Is BeltPulley Then
                    If Me.Mate_Type = MateType.Belt_or_Chain Then
                        ' Pulleys scale by pitch diameter instead of teeth; example: a 50 mm
                        ' master at 1000 rpm driving a 100 mm pulley gives 500.
                        Return (ap.dblRPM * masterGear.dblPitchDiameter) / gear.dblPitchDiameter
                    Else
                        Return ap.dblRPM
                    End If
                Else
                    Return ap.dblRPM
                End If
            ElseIf TypeOf Me.objComponent Is SplineInternal Then
                ' Splines of either kind turn at their parent's speed, whatever the mate type.
                Return ap.dblRPM
            ElseIf TypeOf Me.objComponent Is SplineExternal Then
                Return ap.dblRPM
            ElseIf TypeOf Me.objComponent Is WormGearSet Then
                ' A worm gear set keeps its stored speed, as does any component type not matched
                ' above.
                Return m_dblRPM
            End If
            Return m_dblRPM
        End Get
        Set(ByVal Value As Double)
            ' Only the stored value is written; positions whose getter derives their speed from a
            ' parent do not return it.
            m_dblRPM = Value
        End Set
    End Property


    ''' <summary>
    ''' Hidden from the grid; it holds a plain flag that the getter and setter pass through
    ''' unchanged.
    ''' </summary>
    <Browsable(False)>
    Public Property blnXYLocked As Boolean
        Get
            Return m_blnXYLocked
        End Get
        Set(ByVal value As Boolean)
            m_blnXYLocked = value
        End Set
    End Property

#End Region


End Class
End Namespace
