Imports System.ComponentModel
Namespace Global.DraviRixSE

Partial Public Class AssyPosition

    ''' <summary>
    ''' Working pressure angle in degrees of a pair of mating spur gears.
    ''' Equals the pressure angle when the gears sit on their pitch diameters,
    ''' otherwise it is derived from the base diameters and the actual center distance.
    ''' </summary>
    ''' <param name="myAP1">First assembly position of the mate</param>
    ''' <param name="myAP2">Second assembly position of the mate</param>
    ''' <returns>Working pressure angle in degrees, 0.0 if it can't be calculated.</returns>
    Public ReadOnly Property dblWorkingPressureAngle(myAP1 As AssyPosition, myAP2 As AssyPosition) As Double
        Get
            If myAP1 Is Nothing Or myAP2 Is Nothing Then Return 0.0
            ' A missing component or any component that is not a Spur fails TypeOf and gives 0.0.
            If TypeOf myAP1.objComponent Is Spur And TypeOf myAP2.objComponent Is Spur Then
            Else
                Return 0.0
            End If

            ' Decides whose mate data drives the result: this branch checks myAP1's mate type, the
            ' other branch myAP2's.
            If isParent(myAP1, myAP2) Then
                Dim objSpur1 As Spur = DirectCast(myAP1.objComponent, Spur)
                Dim objSpur2 As Spur = DirectCast(myAP2.objComponent, Spur)
                If myAP1.intMateType = MateType.Gear Then
                    ' This is an exact Double comparison, so any difference at all sends the
                    ' calculation down the base-diameter path. Each value is divided by its own
                    ' gear's Inch factor so gears in different units compare on one scale.
                    If myAP1.dblCenterDistanceActual / objSpur1.Inch = (objSpur1.dblPitchDiameter / objSpur1.Inch + objSpur2.dblPitchDiameter / objSpur2.Inch) / 2 Then
                        Return objSpur1.dblPressureAngle
                    Else
                        ' From here any runtime error moves on to the next statement, so a failing
                        ' step leaves dblWorkingPressureAngle at the value it already had.
                        On Error Resume Next
                        If objSpur1.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            ' The nested expression reduces to (base radius of the internal gear
                            ' minus base radius of the mate) / center distance, all in inches.
                            ' That is the cosine of the working pressure angle; the external case
                            ' below adds the two radii instead.
                            dblWorkingPressureAngle = objSpur1.dblBaseDiameter / 2 / objSpur1.Inch / (myAP1.dblCenterDistanceActual / objSpur1.Inch * (objSpur1.dblBaseDiameter / 2 / objSpur1.Inch / ((objSpur1.dblBaseDiameter / objSpur1.Inch - objSpur2.dblBaseDiameter / objSpur2.Inch) / 2)))
                        ElseIf objSpur2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            dblWorkingPressureAngle = objSpur2.dblBaseDiameter / 2 / objSpur2.Inch / (myAP1.dblCenterDistanceActual / objSpur1.Inch * (objSpur2.dblBaseDiameter / 2 / objSpur2.Inch / ((objSpur2.dblBaseDiameter / objSpur2.Inch - objSpur1.dblBaseDiameter / objSpur1.Inch) / 2)))
                        ElseIf objSpur1.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                            ' A rack keeps its nominal pressure angle whatever the center
                            ' distance; both rack cases return objSpur1's angle.
                            Return objSpur1.dblPressureAngle
                        ElseIf objSpur2.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                            Return objSpur1.dblPressureAngle
                        Else
                            ' Example: 20 degree gears with pitch diameters 2 and 4 have base
                            ' diameters 1.8794 and 3.7588. At a center distance of 3.05 the cosine
                            ' is (0.9397 + 1.8794) / 3.05 = 0.9243, about 22.4 degrees; at 3.0 it
                            ' is exactly 20 degrees.
                            dblWorkingPressureAngle = objSpur1.dblBaseDiameter / 2 / objSpur1.Inch / (myAP1.dblCenterDistanceActual / objSpur1.Inch * (objSpur1.dblBaseDiameter / 2 / objSpur1.Inch / ((objSpur1.dblBaseDiameter / objSpur1.Inch + objSpur2.dblBaseDiameter / objSpur2.Inch) / 2)))
                        End If
                        ' A cosine of 1 or more cannot come from a real angle, so 0.0 is returned,
                        ' which every caller treats as "cannot calculate". Dividing by pi/180
                        ' turns the ArcCos result from radians into degrees.
                        If dblWorkingPressureAngle < 1 Then
                            dblWorkingPressureAngle = Formulas.ArcCos(dblWorkingPressureAngle) / 0.017453292519943295
                        Else
                            dblWorkingPressureAngle = 0.0
                        End If
                        Return dblWorkingPressureAngle
                        On Error GoTo 0
                    End If
                End If
            Else
                ' Mirrors the branch above with myAP2 as the position whose mate type decides.
                Dim objSpur2 As Spur = DirectCast(myAP2.objComponent, Spur)
                Dim objSpur1 As Spur = DirectCast(myAP1.objComponent, Spur)
                If myAP2.intMateType = MateType.Gear Then
                    If myAP2.dblCenterDistanceActual / objSpur2.Inch = (objSpur2.dblPitchDiameter / objSpur2.Inch + objSpur1.dblPitchDiameter / objSpur1.Inch) / 2 Then
                        Return objSpur2.dblPressureAngle
                    Else
                        On Error Resume Next
                        If objSpur2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            dblWorkingPressureAngle = objSpur2.dblBaseDiameter / 2 / objSpur2.Inch / (myAP2.dblCenterDistanceActual / objSpur2.Inch * (objSpur2.dblBaseDiameter / 2 / objSpur2.Inch / ((objSpur2.dblBaseDiameter / objSpur2.Inch - objSpur1.dblBaseDiameter / objSpur1.Inch) / 2)))
                        ElseIf objSpur1.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            dblWorkingPressureAngle = objSpur1.dblBaseDiameter / 2 / objSpur1.Inch / (myAP2.dblCenterDistanceActual / objSpur2.Inch * (objSpur1.dblBaseDiameter / 2 / objSpur1.Inch / ((objSpur1.dblBaseDiameter / objSpur1.Inch - objSpur2.dblBaseDiameter / objSpur2.Inch) / 2)))
                        ElseIf objSpur2.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                            Return objSpur2.dblPressureAngle
                        ElseIf objSpur1.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                            Return objSpur2.dblPressureAngle
                        Else
                            dblWorkingPressureAngle = objSpur2.dblBaseDiameter / 2 / objSpur2.Inch / (myAP2.dblCenterDistanceActual / objSpur2.Inch * (objSpur2.dblBaseDiameter / 2 / objSpur2.Inch / ((objSpur2.dblBaseDiameter / objSpur2.Inch + objSpur1.dblBaseDiameter / objSpur1.Inch) / 2)))
                        End If
                        If dblWorkingPressureAngle < 1 Then
                            dblWorkingPressureAngle = Formulas.ArcCos(dblWorkingPressureAngle) / 0.017453292519943295
                        Else
                            dblWorkingPressureAngle = 0.0
                        End If
                        Return dblWorkingPressureAngle
                        On Error GoTo 0
                    End If
                End If
            End If

            ' Reached when the governing position is not a Gear mate.
            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Rotation in radians of a planet gear at planet position X.
    ''' </summary>
    ''' <param name="X">Index of the planet position</param>
    Public ReadOnly Property radPlanetRotation(X As Short) As Double
        Get
            Dim dblRotation As Double
            ' objMe and objMyParent are typed Object, so intNumberOfTeeth below is resolved at run
            ' time; a component without that member throws when the rotation is computed.
            Dim objMe As Object = objComponent
            Dim objMyParent As Object = Nothing
            Dim objParent As AssyPosition = objParentAssyPosition

            If objParent IsNot Nothing Then
                If objParent.objComponent IsNot Nothing Then objMyParent = objParent.objComponent
            End If

            If objMyParent Is Nothing Then
                dblRotation = 0.0
            Else
                If intMateType = MateType.Shaft Then
                    ' A shaft mate turns with its parent, so the rotation is taken from the
                    ' parent; the recursion stops at the first position that is not a Shaft mate
                    ' or has no parent component.
                    dblRotation = objParent.radPlanetRotation(X)
                Else
                    Select Case Default1.objAssemblyDraviRix.Mode_Planet
                        Case Options.PlanetMode.Figure_2, Options.PlanetMode.Figure_9, Options.PlanetMode.Figure_11
                            ' Planet position in degrees times pi/180, scaled by (1 minus parent
                            ' teeth / my teeth). Example: parent 20 teeth, me 40, position 90
                            ' degrees gives 1.5708 x 0.5 = 0.7854 rad, plus
                            ' sngMateCompensateAngle.
                            dblRotation = sngMateCompensateAngle + Default1.objAssemblyDraviRix.dblPlanetPosition(X) * 0.017453292519943295 * (1 - objMyParent.intNumberOfTeeth / objMe.intNumberOfTeeth)
                        Case Options.PlanetMode.Figure_8
                            Dim objSun As Spur = DirectCast(Default1.objAssemblyDraviRix.apSun.objComponent, Spur)
                            Dim objPlanet As Spur = DirectCast(Default1.objAssemblyDraviRix.apPlanet_2.objComponent, Spur)
                            ' This mode takes tooth counts from the assembly's sun and apPlanet_2
                            ' instead of the parent, and reads dblPlanetPositions instead of
                            ' dblPlanetPosition.
                            dblRotation = sngMateCompensateAngle + Default1.objAssemblyDraviRix.dblPlanetPositions(X) * 0.017453292519943295 * (1 + objSun.intNumberOfTeeth / objPlanet.intNumberOfTeeth)
                        Case Else
                            ' Same as the first case but with (1 + ratio): 20 and 40 teeth at 90
                            ' degrees give 1.5708 x 1.5 = 2.3562 rad.
                            dblRotation = sngMateCompensateAngle + Default1.objAssemblyDraviRix.dblPlanetPosition(X) * 0.017453292519943295 * (1 + objMyParent.intNumberOfTeeth / objMe.intNumberOfTeeth)
                    End Select
                End If
            End If

            Return dblRotation
        End Get
    End Property

    <CategoryAttribute("Spur"), _
    OrderedPropertyGrid.PropertyOrder(211), _
    DescriptionAttribute("Pressure Angle, Working is the angle of the tooth at the pitch diameter.  Normally the same as pressure angle unless either gear in the set has been modified or the center distance has been changed.")> _
    Public ReadOnly Property Pressure_Angle_Working() As String
        Get
            ' Shows zero when the working angle cannot be calculated, since the property returns
            ' 0.0 then.
            Return Format(dblWorkingPressureAngle(Me, objParentAssyPosition), String.Concat("0.000", Default1.Angle_Units))
        End Get
    End Property

    <Browsable(False)> Public Property dblCoefficientOfFriction() As Double
        Get
            Return m_dblCoefficientOfFriction
        End Get
        Set(value As Double)
            m_dblCoefficientOfFriction = value
        End Set
    End Property


    ''' <summary>
    ''' Get/Set Coefficient of Friction. Gear efficiency
    ''' is a function of coefficient of friction (and the
    ''' great unknown, lubricity).
    ''' </summary>
    <CategoryAttribute("Spur"), OrderedPropertyGrid.PropertyOrder(208)> _
    <DescriptionAttribute("Coefficient of Friction")> _
    Public Property Friction_Coefficient() As String
        Get
            Return Format$(dblCoefficientOfFriction, "0.0000")
        End Get
        Set(ByVal myCoefficient As String)
            Dim Dummy As Double
            Dim DummyOK As Boolean

            Call ExtractSimpleValue(myCoefficient, Dummy, 4, DummyOK)
            If DummyOK = True Then
                ' Values above 1.0 and input that fails to parse are ignored and the previous
                ' coefficient stays; zero and negative values are accepted.
                If Dummy <= 1.0# Then
                    dblCoefficientOfFriction = Dummy
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Single stage quick calculation of efficiency.
    ''' <para>Based on formulas from Machinery's Handbook 25th Edition page 1692.
    ''' <br>Assumed to be a single stage spur gear set, either one of these, one
    ''' is the parent the other the child.</br></para>
    ''' <br> An efficiency of 90% means that 90% of the power goes out the shaft
    ''' and 10% of the power out the shaft is turned into heat.</br>
    ''' </summary>
    ''' <value>
    ''' Efficiency may not be precisely 100% minus losses.
    ''' </value>
    ''' <returns></returns>
    ''' <remarks>
    ''' Do not use formula (33-45) it is incorrect and will result in a lower
    ''' efficiency value.
    ''' </remarks>
    <Browsable(False)> Public ReadOnly Property dblEfficiency() As Single
        Get
            Dim dblA As Double
            Dim dblEta As Double
            Dim objParent As AssyPosition
            Dim objMe As Spur, objMyParent As Spur
            Dim sngWPA As Single
            Dim dblCosWPA As Double
            Dim dblRadAddendumMe As Double      'Radius of the addendum of me
            Dim dblRadAddendumParent As Double      'Radius of the addendum of the parentof me

            dblA = 0.0#

            objParent = objParentAssyPosition
            If objParent Is Nothing Then Return 0.0        'Must have a parent
            If objComponent Is Nothing Then Return 0.0    'Must have something to parent
            If TypeOf objComponent Is Spur = False Then Return 0.0        'Me must be a spur gear
            If TypeOf objParent.objComponent Is Spur = False Then Return 0.0    'My Parent must be a spur gear
            objMe = DirectCast(objComponent, Spur)
            objMyParent = DirectCast(objParent.objComponent, Spur)


            ' Only a Gear mate is driven off the parent; other mates return 0.0.
            If Me.intMateType = MateType.Gear Then
                'I must be a gear and I will be driven off of my parent.
                If objMe.dblMajorDiameter = 0.0 Or objMe.dblPitchDiameter = 0.0 Then Return 0.0    'Div/0 check

                ' Stored as Single radians, so later trig runs on about seven significant digits.
                sngWPA = CSng(dblWorkingPressureAngle(Me, objParent) * 0.017453292519943295)    'Angle in rad
                dblCosWPA = Math.Cos(sngWPA)
                If objMe.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or objMyParent.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    dblCosWPA = Math.Cos(sngWPA)
                End If

                ' Helix angles of 0.001 degree or less are treated as spur.
                If objMe.dblHelicalAngle > 0.001 Then    'helical formula
                    dblA = Math.Atan(Math.Tan(sngWPA) * Math.Cos(objMe.dblHelicalAngle * 0.017453292519943295))
                    dblCosWPA = Math.Cos(dblA) / (Math.Cos(objMe.dblHelicalAngle * 0.017453292519943295) ^ 2)
                End If

                dblRadAddendumMe = 0.0
                dblRadAddendumParent = 0.0
                If objMe.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    ' sngGearRatio - 1 is used for an internal gear, + 1 for an external one. The
                    ' root needs outside/pitch diameter of at least cos(angle), otherwise
                    ' Math.Sqrt returns NaN. Example: 1.1 at 20 degrees gives sqrt(1.21 - 0.8830)
                    ' - 0.3420 = 0.2298 before scaling.
                    dblRadAddendumMe = (sngGearRatio - 1.0F) * (Math.Sqrt(((objMe.dblMajorDiameter / objMe.dblPitchDiameter) ^ 2) - Math.Cos(sngWPA) ^ 2) - Math.Sin(sngWPA))
                Else
                    dblRadAddendumMe = (sngGearRatio + 1.0F) * (Math.Sqrt(((objMe.dblMajorDiameter / objMe.dblPitchDiameter) ^ 2) - Math.Cos(sngWPA) ^ 2) - Math.Sin(sngWPA))
                End If
                If objMyParent.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    dblRadAddendumParent = (sngGearRatio - 1.0F) * (Math.Sqrt(((objMyParent.dblMajorDiameter / objMyParent.dblPitchDiameter) ^ 2) - Math.Cos(sngWPA) ^ 2) - Math.Sin(sngWPA))
                Else
                    dblRadAddendumParent = (sngGearRatio + 1.0F) * (Math.Sqrt(((objMyParent.dblMajorDiameter / objMyParent.dblPitchDiameter) ^ 2) - Math.Cos(sngWPA) ^ 2) - Math.Sin(sngWPA))
                End If

                'Formula 33-48
                dblEta = 50 * Me.dblCoefficientOfFriction / dblCosWPA * ((dblRadAddendumMe ^ 2 + dblRadAddendumParent ^ 2) / (dblRadAddendumMe + dblRadAddendumParent))


                ' Loss in percent = 50 x friction / cos x (H1^2 + H2^2) / (H1 + H2). Example:
                ' friction 0.05, cos 0.9397, H values 0.23 and 0.46 give 2.6604 x 0.3833 = 1.02,
                ' so 98.98 percent. Zero friction gives 100; H1 + H2 = 0 gives NaN.
                dblEfficiency = 100.0# - dblEta
                Return dblEfficiency
            End If

            Return 0.0
        End Get
    End Property


    ''' <summary>
    ''' Start of active profile helper.  Returns value, assumes Index is legit value.
    ''' Assumes that Diameter of Start of active profile(SAP) is ALWAYS constrained by the 
    ''' circle that is formed starting at a radius of the Internal Circle of Nonundercutting 
    ''' (ICon) Pressure Angle(Me.dblPressureAngle) is the pressure angle in use.  
    ''' See page 377 in Gear Analysis, Design, Manufacture Theory
    ''' Figure 8-4 for reference.
    ''' </summary>
    ''' <param name="Index">0= Me, 1= my parent</param>
    ''' <returns>Diameter at SAP.</returns>
    Public ReadOnly Property dblSAPDiameter(Index As Short) As Double
        Get
            Dim objParent As AssyPosition
            Dim objMe As Spur, objMyParent As Spur
            Dim aSide, bSide, cSide As Double    'Three sides of a triangle, a, b & c, A = 90 degrees

            'Me is a gear and my parent is a gear.
            objParent = objParentAssyPosition
            If objParent Is Nothing = True Then Return 0.0
            If objComponent Is Nothing = True Then Return 0.0
            If TypeOf objComponent Is Spur = False Then Return 0.0
            If TypeOf objParent.objComponent Is Spur = False Then Return 0.0
            objMe = DirectCast(objComponent, Spur)
            objMyParent = DirectCast(objParent.objComponent, Spur)
            ' Only a Gear mate gives a value; other mates return 0.0.
            If intMateType = MateType.Gear Then
                ' Any Index other than 0 takes the parent branch.
                If Index = 0 Then
                    ' 2 x C x sin(working angle) is the line of action between the base circle
                    ' tangency points, in diameter terms.
                    aSide = 2 * Me.dblCenterDistanceActual * (Math.Sin(dblWorkingPressureAngle(Me, objParent) * 0.017453292519943295)) 'Formula 15-02
                    bSide = Math.Sqrt((objMyParent.dblMajorDiameter / objMyParent.Inch * objMe.Inch) ^ 2 - (objMyParent.dblBaseDiameter / objMyParent.Inch * objMe.Inch) ^ 2) 'Formula 15-03
                    cSide = objMe.dblBaseDiameter ^ 2 'Formula 15-04
                    ' Example: C 3.0 at 20 degrees gives aSide 2.0521; parent outside 4.5 and base
                    ' 3.7588 give bSide 2.4741; with my base diameter 1.8794 the SAP diameter is
                    ' sqrt(0.1781 + 3.5321) = 1.926. Squaring hides the sign of aSide - bSide.
                    Return Math.Sqrt((aSide - bSide) ^ 2 + cSide) 'Formula 15-05
                Else
                    aSide = 2 * Me.dblCenterDistanceActual * (Math.Sin(dblWorkingPressureAngle(Me, objParent) * 0.017453292519943295)) 'Formula 15-02
                    bSide = Math.Sqrt(objMe.dblMajorDiameter ^ 2 - objMe.dblBaseDiameter ^ 2) 'Formula 15-03
                    ' Parent base diameter converted from parent units into mine.
                    cSide = (objMyParent.dblBaseDiameter / objMyParent.Inch * objMe.Inch) ^ 2 'Formula 15-04
                    Return Math.Sqrt((aSide - bSide) ^ 2 + cSide) 'Formula 15-05
                End If

            End If

            Return 0.0

        End Get
    End Property

    <CategoryAttribute("Spur"), _
    OrderedPropertyGrid.PropertyOrder(212), _
    DescriptionAttribute("Pitch Diameter, Operating is a theoretical diameter at which a set of gears meshes. It normally equals the pitch diameter except when either of the gears is modified or the center distance has been modified.")> _
    Public ReadOnly Property Diameter_Pitch_Operating() As String
        Get
            Dim dblPT1 As Double    'Me
            Dim dblPT2 As Double    'my parent

            dblPT1 = Me(True)
            dblPT2 = Me(False)
            ' Both sides must exceed 0.01, so one failed side shows "No Parent" even when a parent
            ' exists.
            If dblPT1 > 0.01 And dblPT2 > 0.01 Then
                Return "Me: " & Format(dblPT1, "0.000") & "; My parent: " & Format(dblPT2, "0.000")
            Else
                Return "No Parent"
            End If

        End Get
    End Property

    <CategoryAttribute("Spur"), _
    OrderedPropertyGrid.PropertyOrder(213), _
    DescriptionAttribute("Start of Active Profile Diameter.")> _
    Public ReadOnly Property Diameter_Start_of_Active_Profile() As String
        Get

            Dim dblPT1 As Double    'Me
            Dim dblPT2 As Double    'my parent

            dblPT1 = Me.dblSAPDiameter(0)
            dblPT2 = Me.dblSAPDiameter(1)
            ' Both sides must exceed 0.01, so one failed side shows "No Parent" even when a parent
            ' exists.
            If dblPT1 > 0.01 And dblPT2 > 0.01 Then
                Return "Me: " & Format(dblPT1, "0.000") & "; My parent: " & Format(dblPT2, "0.000")
            Else
                Return "No Parent"
            End If


        End Get
    End Property

    ''' <summary>
    ''' Length of the recess portion of the line of action.
    ''' </summary>
    ''' <returns>Recess length. 
    '''  </returns>
    ''' <remarks>Finds points where involute teeth meet addendum circle of each gear.
    ''' For a spur gear set: sum of approach length and recess length equal total contact length.</remarks>
    <Browsable(False)> Public ReadOnly Property dblRecessLength() As Double
        Get
            ' Only returns the value stored by dblContactRatio; nothing is calculated here.
            Return m_dblRecessLength
        End Get
    End Property

    ''' <summary>
    ''' Find contact ratio. Contact ratio is the angle of rotation
    ''' taken by each tooth from the time it engages the mating gear
    ''' until it disengages, measured as a ratio to the circular
    ''' pitch.
    ''' </summary>
    ''' <value>Use appropriate mathmatical functions to
    ''' figure out the number of teeth in mesh at any one time for a set of
    ''' gear mates. </value>
    ''' <returns>Contact Ratio Spur = (L_AP +L_R) / Circular Pitch.</returns>
    ''' <remarks>Though Contact Ratio is purely a ratio, we refered to as
    ''' Linear ratio because we are using distance along the line of action
    ''' and not angle or arc distance.</remarks>
    <Browsable(False)> Public ReadOnly Property dblContactRatio() As Double
        Get
            ' This getter is the only place that fills the stored approach length, recess length
            ' and face ratio. dblApproachLength, dblRecessLength and the Contact_Length_*
            ' properties only read those fields, so they show zero or earlier values until this
            ' has run for the current mate.
            Dim objParent As AssyPosition
            Dim objMe As Spur
            Dim objMyParent As Spur
            Dim dblMeTooth_Length As Double 'One tooth length
            Dim dblC As Double
            Dim dblD As Double
            Dim dblEta As Double
            Dim dblGamma As Double

            Dim dblMe_DP_SAP As Double
            Dim dblMy_Parent_DP_SAP As Double
            Dim dblLRecess As Double

            objParent = objParentAssyPosition
            ' With no parent, or when this component is not a Spur, all stored results are cleared
            ' to zero before returning.
            If objParent Is Nothing Or Not TypeOf objComponent Is Spur Then
                'Can't calculate with no parent or nothing to mate
                m_dblSpurContactRatio = 0.0
                m_dblApproachLength = 0.0
                m_dblRecessLength = 0.0
                m_dblContactRatioFace = 0.0
                Return m_dblSpurContactRatio
            End If
            ' Returns the ratio from the last calculation and leaves the stored lengths as they
            ' were.
            If TypeOf objParent.objComponent Is Spur = False Then Return m_dblSpurContactRatio    'drat... Another type of component!

            objMe = DirectCast(objComponent, Spur)    'Let's make life easier on ourselves
            objMyParent = DirectCast(objParent.objComponent, Spur)

            'Contact ratio is the number of teeth in contact
            'at any one time.  Trigonometric equasions are used to determine how many teeth are
            'in engagement at any time.  The Contact ratio has nothing to do with ratio of pitch
            'diameters. Section 2.6, Wear of working surfaces page 1756 in Handbook.
            If objMe.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or objMyParent.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                If objMe.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    ' The internal gear's positions are passed first here and in the other branch.
                    ' The ratio below uses dblGamma, dblC and dblMe_DP_SAP as they stand after
                    ' this call.
                    dblLPSTC_2(Me, objMe, objParent, objMyParent, False, dblMe_DP_SAP, dblMy_Parent_DP_SAP, dblMeTooth_Length,
                                dblC, dblD, dblEta, dblGamma)
                    ' Doubles do not throw here: if dblC equals dblMe_DP_SAP the ratio becomes
                    ' infinity or NaN.
                    m_dblSpurContactRatio = dblGamma / (dblC - dblMe_DP_SAP)
                    dblLRecess = (Math.Tan(dblWorkingPressureAngle(Me, objParent) * 0.017453292519943295) * objMyParent.dblBaseDiameter / 2)
                Else
                    dblLPSTC_2(objParent, objMyParent, Me, objMe, False, dblMe_DP_SAP, dblMy_Parent_DP_SAP, dblMeTooth_Length,
                                dblC, dblD, dblEta, dblGamma)
                    m_dblSpurContactRatio = dblGamma / (dblC - dblMe_DP_SAP)
                    dblLRecess = (Math.Tan(objParent.dblWorkingPressureAngle(objParent, Me) * 0.017453292519943295) * objMe.dblBaseDiameter / 2)
                End If

                ' Approach runs from the start of active profile up to tan(working angle) x base
                ' radius; recess is the rest of dblD beyond that point.
                m_dblApproachLength = dblLRecess - dblMe_DP_SAP
                m_dblRecessLength = dblD - dblLRecess
            Else
                'Spur Contact Ratio Purely a function of gear pressure angle and diameters
                Dim dblPA As Double
                Dim r0 As Double        'Outside diameter of me.
                Dim ro As Double        'Outside diameter of my parent.
                Dim alpha As Double 'output angle
                Dim beta As Double  'output angle
                Dim cD As Double    'Computed Center Distance.
                Dim rA As Double    'Radius to calculate working length
                Dim gamma As Double

                dblPA = dblWorkingPressureAngle(Me, objParent)

                ' A zero working angle (non-Gear mate or cosine out of range) returns before
                ' anything is stored, so approach, recess and face ratio keep their earlier
                ' values.
                If dblPA = 0.0 Then Return 0.0
                dblPA = dblPA * 0.017453292519943295
                ' Parent outside diameter converted from the parent's units into mine.
                ro = objMyParent.dblMajorDiameter / objMyParent.Inch * objMe.Inch

                ' Any exception in this block sets the approach length to 0 instead of stopping
                ' the whole calculation.
                Try
                    rA = ro / 2
                    gamma = dblWorkingPressureAngle(Me, objParent) + 90.0#
                    cD = Me.dblCenterDistanceActual - ((objMe.dblBaseDiameter / 2) / Math.Cos(dblPA))
                    'azimuthal angle, AKA alpha, between reference line of parent and the beginning of useable
                    'profile.
                    alpha = Formulas.ArcSin((Math.Sin(gamma * 0.017453292519943295) / rA) * cD) / 0.017453292519943295
                    beta = 180.0# - (gamma + alpha)
                    ' Law of sines: with gamma and alpha known, beta = 180 - gamma - alpha, and
                    ' the side opposite beta is rA / sin(gamma) x sin(beta).
                    m_dblApproachLength = rA / Math.Sin(gamma * 0.017453292519943295) * Math.Sin(beta * 0.017453292519943295)
                Catch ex As Exception
                    m_dblApproachLength = 0.0#
                End Try

                'Add Length for Parent to get up to the face contact area.
                r0 = objMe.dblMajorDiameter
                Try
                    'This is the length that the working area of the parent makes to get to the start of line of action.
                    rA = r0 / 2
                    ' Parent base diameter converted into my units before halving.
                    cD = Me.dblCenterDistanceActual - (objMyParent.dblBaseDiameter / objMyParent.Inch * objMe.Inch / 2 / Math.Cos(dblPA))
                    alpha = Formulas.ArcSin((Math.Sin(gamma * 0.017453292519943295) / rA) * cD) / 0.017453292519943295
                    beta = 180.0# - (gamma + alpha)
                    m_dblRecessLength = rA / Math.Sin(gamma * 0.017453292519943295) * Math.Sin(beta * 0.017453292519943295)

                Catch ex As Exception
                    m_dblRecessLength = 0.0#
                End Try


                'For Helical, face contact ratio = (Face width * Tan(Helical Angle)) / Circular Pitch
                Dim dblTempFW As Double
                dblTempFW = objMe.dblFaceWidth
                If dblTempFW > objMyParent.dblFaceWidth / objMyParent.Inch * objMe.Inch Then dblTempFW = objMyParent.dblFaceWidth / objMyParent.Inch * objMe.Inch
                ' Face ratio = narrower face width x tan(helix angle) / circular pitch. Example:
                ' face 1.0, helix 15 degrees, circular pitch 0.3927 gives 0.2679 / 0.3927 = 0.682;
                ' a helix angle of 0 gives 0.
                m_dblContactRatioFace = dblTempFW * Math.Tan(objMe.dblHelicalAngle * 0.017453292519943295) / objMe.dblCirclePitch


                'Contact Ratio should be a function of Gear's pressure angle
                'and teeth. The number of teeth of the parent should NOT come into play.
                Dim dblTHoldVariable As Double
                ' Must come after both lengths are stored above, because these properties only
                ' read the fields just written.
                dblTHoldVariable = dblApproachLength + dblRecessLength
                ' Divides by the base pitch: parent circular pitch in my units x cos(my pressure
                ' angle). Example: 0.3927 x 0.9397 = 0.3690, so a contact length of 0.60 gives a
                ' ratio of 1.626.
                m_dblSpurContactRatio = dblTHoldVariable / (objMyParent.dblCirclePitch / objMyParent.Inch * objMe.Inch * Math.Cos(objMe.dblPressureAngle * 0.017453292519943295))
            End If
            Return m_dblSpurContactRatio
        End Get
    End Property


    ''' <summary>
    '''  Find length of approach. Approach is the portion of the line of
    ''' action between the starting point of Single Tooth Contact, the first
    ''' point at which contact occurs, and the pitch point.
    ''' </summary>
    ''' <returns>Length of approach action in units specified by user.</returns>
    ''' <remarks>Length of the approach and the recess should add up to the
    ''' total contact length for a pair of gear teeth.</remarks>
    <CategoryAttribute("Spur"), _
    OrderedPropertyGrid.PropertyOrder(215), _
    DescriptionAttribute("The sum of the approach length and the recess length equal the total contact length for a pair of gear teeth.")> _
    Public ReadOnly Property Contact_Length_Approach() As String
        Get
            If TypeOf objComponent Is Spur = True Then
                ' The format string joins the decimal pattern with the length unit text.
                Return Format(dblApproachLength, strDecimals & LengthUnits)
            End If
            Return "n/a"
        End Get
    End Property

    <CategoryAttribute("Spur"), OrderedPropertyGrid.PropertyOrder(209)> _
    <DescriptionAttribute("Gear Efficiency for a simple pair of spur or helical gears.")> _
    Public ReadOnly Property Efficiency() As String
        Get
            ' A failed calculation shows 0.00%, not "n/a".
            If TypeOf objComponent Is Spur = True Then Return Format(dblEfficiency, "0.00") & "%"
            Return "n/a"
        End Get
    End Property

    ''' <summary>Helps Contact_Length_Approach and Contact_Ratio</summary>
    ''' <returns>Approach length.
    ''' </returns>
    ''' <remarks>Length of the approach and the recess should add up to the
    ''' total contact length for a pair of gear teeth.</remarks>
    <Browsable(False)> Public ReadOnly Property dblApproachLength() As Double
        Get
            ' Only returns the value stored by dblContactRatio; nothing is calculated here.
            Return m_dblApproachLength
        End Get
    End Property

    <CategoryAttribute("Spur"), _
    OrderedPropertyGrid.PropertyOrder(216), _
    DescriptionAttribute("The sum of the recess length and the approach length equal the total contact length for a pair of gear teeth.")> _
    Public ReadOnly Property Contact_Length_Recess() As String
        Get
            If TypeOf objComponent Is Spur = True Then Return Format(dblRecessLength, strDecimals & LengthUnits)
            Return "n/a"
        End Get
    End Property

    ''' <summary>
    ''' Find contact ratio. Contact ratio is the angle of rotation
    ''' taken by each tooth from the time it engages the mating gear
    ''' until it disengages, measured as a ratio to the circular
    ''' pitch.
    ''' </summary>
    ''' <value>Difference between Total Contact Length and Minimum Contact Length
    ''' divided by the circular pitch.
    ''' <br>
    ''' This value should be well over 1.0 to assure a smooth transfer of load
    ''' from one pair of teeth to the next pair of teeth.
    ''' </br></value>
    ''' <returns>Contact Ratio Spur = (L_AP +L_R) / Circular Pitch.</returns>
    ''' <remarks>Though Contact Ratio is purely a ratio, we refered to as
    ''' Linear ratio because we are using distance along the line of action
    ''' and not angle or arc distance.</remarks>
    <CategoryAttribute("Spur"), _
    OrderedPropertyGrid.PropertyOrder(214), _
    DescriptionAttribute("Contact Ratio is the ratio of the arc of action to the circular pitch..  " & _
                         "This value should be well over 1.0 to assure a smooth transfer of load from one pair of teeth to the next pair of teeth.")> _
    Public ReadOnly Property Contact_Ratio() As String
        Get
            If TypeOf objComponent Is Spur = True Then Return Format(dblContactRatio, "0.0000")
            Return "n/a"
        End Get
    End Property

    <CategoryAttribute("Spur"), _
    OrderedPropertyGrid.PropertyOrder(218), _
    DescriptionAttribute("Contact Ratio Face is the face contact ratio for a helical gear set.")> _
    Public ReadOnly Property Contact_Ratio_Face() As String
        Get
            If TypeOf objComponent Is Spur = True Then Return Format(dblContactRatioFace, "0.0000")
            Return "n/a"
        End Get
    End Property

    ''' <summary>
    ''' Find face contact ratio.
    ''' </summary>
    ''' <value>Contact Ratio Face = (Face width*tangent of helical angle) /
    ''' circular pitch.
    ''' <br>Face contact ratio is generally 0 for a spur gear set</br></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> Public ReadOnly Property dblContactRatioFace() As Double
        Get
            Dim dblFW As Double
            Dim objParent As AssyPosition
            Dim objMe As Spur, objMyParent As Spur

            ' Assigning to the property name only sets a default return value; every path below
            ' returns explicitly.
            dblContactRatioFace = 0.0

            objParent = objParentAssyPosition
            ' These guards return the face ratio last stored by dblContactRatio rather than zero.
            If objParent Is Nothing = True Then Return m_dblContactRatioFace            'Can't calculate with no parent
            If objComponent Is Nothing = True Then Return m_dblContactRatioFace         'Can't calculate with nothing to mate
            If TypeOf objComponent Is Spur = False Then Return m_dblContactRatioFace    'To calculate you need two involute spurs
            If TypeOf objParent.objComponent Is Spur = False Then Return m_dblContactRatioFace    'drat... Another type of component!
            objMe = DirectCast(objComponent, Spur)    'Let's make life easier on ourselves
            objMyParent = DirectCast(objParent.objComponent, Spur)
            If intMateType = MateType.Gear Then
                dblFW = objMe.dblFaceWidth
                If dblFW > objMyParent.dblFaceWidth / objMyParent.Inch * objMe.Inch Then dblFW = objMyParent.dblFaceWidth / objMyParent.Inch * objMe.Inch
                Return dblFW * Math.Tan(objMe.dblHelicalAngle * 0.017453292519943295) / objMe.dblCirclePitch
            End If

            Return m_dblContactRatioFace

        End Get
    End Property


    <CategoryAttribute("Spur"), _
    OrderedPropertyGrid.PropertyOrder(217), _
    DescriptionAttribute("Contact Ratio Total is the total contact ratio for a helical gear set.")> _
    Public ReadOnly Property Contact_Ratio_Total() As String
        Get
            ' dblContactRatio is evaluated first and refreshes the stored lengths before the face
            ' ratio is added.
            If TypeOf objComponent Is Spur = True Then Return Format(dblContactRatio + dblContactRatioFace, "0.0000")
            Return "n/a"
        End Get
    End Property

    <CategoryAttribute("Spur"), _
    OrderedPropertyGrid.PropertyOrder(219), _
    DescriptionAttribute("Highest point of single tooth contact")> _
    Public ReadOnly Property HPSTC() As String
        Get
            If TypeOf objComponent Is Spur = True Then Return "Me: " & Format(dblHPSTC(0), "0.0000") & "  My Parent: " & Format(dblHPSTC(1), "0.0000")
            Return "n/a"
        End Get
    End Property

    ''' <summary>
    ''' Returns, in radians, atan(tan(tip pressure angle) - 2 pi / N) for me (Index 0) or the mate
    ''' (Index 1); any other Index gives 0. The ArcCos argument N x cos(pressure angle) / (outside
    ''' diameter in inches x diametral pitch) is base radius over outside radius. Example: 20 teeth,
    ''' 20 degrees, P 10, outside diameter 2.2 gives 18.794 / 22 = 0.8543, a tip angle near 31.3
    ''' degrees, tan 0.608 - 0.3142 = 0.294, about 16.4 degrees.
    ''' </summary>
    Public ReadOnly Property dblTanC(objMe As Spur, objP As Spur, Index As Integer) As Double
        Get
            Dim dblTC As Double = 0.0
            Dim dblArg As Double = 0.0

            If Index = 0 Then
                'Me - Formula 110
                dblArg = Formulas.ArcCos((objMe.intNumberOfTeeth * Math.Cos(objMe.dblPressureAngle * 0.017453292519943295)) /
                              ((objMe.dblMajorDiameter / objMe.Inch) * objMe.dblDiametralPitch))
                dblTC = Math.Atan(Math.Tan(dblArg) - ((2 * Math.PI) / objMe.intNumberOfTeeth))

            ElseIf Index = 1 Then
                'My Parent
                dblArg = Formulas.ArcCos((objP.intNumberOfTeeth * Math.Cos(objP.dblPressureAngle * 0.017453292519943295)) /
                              ((objP.dblMajorDiameter / objP.Inch) * objP.dblDiametralPitch))
                dblTC = Math.Atan(Math.Tan(dblArg) - ((2 * Math.PI) / objP.intNumberOfTeeth))
            End If

            Return dblTC
        End Get
    End Property


    ''' <summary>Calculate Angle D in radians.
    ''' Only calculated when pressure angles or diametral pitches of both gears are the same.
    ''' </summary>
    ''' <param name="objMe">Spur Gear Component</param>
    ''' <param name="objParent">Mating Spur Gear Component</param>
    ''' <param name="Index">0= Me, 1= my parent</param>
    ''' <returns></returns>
    Public ReadOnly Property dblTanD(objMe As Spur, objParent As Spur, Index As Integer) As Double
        Get
            Dim objMyParent As Spur
            Dim dblDummy1 As Double = 0.0     'in Radians
            Dim dblTD As Double = 0.0     'in Radians
            Dim dblArg As Double = 0.0
            'Angle D equals the angle of the tooth to your mate at the beginning of SAP.
            objMyParent = objParent

            ' Returns 0.0 only when both the pressure angles and the diametral pitches differ
            ' after rounding to three decimals; one match is enough to go on.
            If Math.Round(objMe.dblPressureAngle, 3) <> Math.Round(objParent.dblPressureAngle, 3) Then
                'Medium Zeroes and Internals only work of off pitch radii are equal, not sure if that is the case or not.
                If Math.Round(objMe.dblDiametralPitch, 3) <> Math.Round(objParent.dblDiametralPitch, 3) Then
                    Return 0.0 'Get out unless pitches or pressure angles are equal.
                End If

            End If


            If Index = 0 Then   'This Tan d applies to the angle above the pitch point of mating gear.
                ' Uses the mate's tooth count and outside diameter with my pressure angle and
                ' pitch, giving the cosine of the mate's tip pressure angle.
                dblArg = (objMyParent.intNumberOfTeeth * Math.Cos(objMe.dblPressureAngle * 0.017453292519943295)) /
                                  ((objMyParent.dblMajorDiameter / objMyParent.Inch) * objMe.dblDiametralPitch)
                dblArg = Formulas.ArcCos(dblArg)

                dblDummy1 = Math.Tan(objMe.dblPressureAngle * 0.017453292519943295) - ((objMyParent.intNumberOfTeeth / objMe.intNumberOfTeeth) *
                                  (Math.Tan(dblArg) - (Math.Tan(objMe.dblPressureAngle * 0.017453292519943295))))
                dblDummy1 = Math.Atan(dblDummy1)
                'Tan d - Tan C = 2*pi()/ # of teeth in formula
                dblTD = Math.Tan(dblDummy1) + ((2 * Math.PI) / objMe.intNumberOfTeeth)
                Return dblTD

            ElseIf Index = 1 Then
                dblArg = (objMe.intNumberOfTeeth * Math.Cos(objMyParent.dblPressureAngle * 0.017453292519943295)) /
                                  ((objMe.dblMajorDiameter / objMe.Inch) * objMyParent.dblDiametralPitch)
                dblArg = Formulas.ArcCos(dblArg)

                dblDummy1 = Math.Tan(objMyParent.dblPressureAngle * 0.017453292519943295) - ((objMe.intNumberOfTeeth / objMyParent.intNumberOfTeeth) *
                                  (Math.Tan(dblArg) - (Math.Tan(objMyParent.dblPressureAngle * 0.017453292519943295))))
                dblDummy1 = Math.Atan(dblDummy1)
                'Tan d - Tan C = 2*pi()/ # of teeth in formula
                dblTD = Math.Tan(dblDummy1) + ((2 * Math.PI) / objMyParent.intNumberOfTeeth)

                Return dblTD
            End If
            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Find highest point of single-tooth contact. Highest
    ''' point of single-tooth contact occurs when the mating
    ''' gear's tooth tip is at the addendum circle defined by
    ''' the diameter of action of the gear.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Diameter at HPSTC. Assembly units form
    ''' size modifier of output.</returns>
    ''' <remarks>Page 1640 of the printed version of the 25th edition of the
    ''' Machinery's Handbook.  Rack is not implemented, be sure and take this
    ''' into accout.</remarks>
    Public ReadOnly Property dblHPSTC(Index As Integer) As Double
        Get

            Dim dblPressureAngle As Double

            Dim MeNT As Short
            Dim MyParentNT As Short

            Dim dblRatio As Double              'Ratio of number of teeth
            Dim dblRadiusPitchParent As Double
            Dim dblRadiusBasePitchParent As Double
            Dim dblPressureAngleMe As Double
            Dim dblB_Parent As Double           'Page 376 Gear Analysis
            Dim dblRadiusBase As Double         'Radius of My base circle
            Dim dblRadiusRootParent As Double   'Radius of the root of my parent.
            Dim dblC_Parent_Me_BaseAngle As Double     'Angle ZetaMe in handbook

            Dim dblRadiusPitch As Double
            Dim dblMeToothThicknessPitch As Double
            Dim dblToothAngle As Double
            Dim dblCenterDistance As Double

            Dim dblRadiusOutsideMe As Double
            Dim dblRadiusOutsideParent As Double
            Dim dblLengthParent As Double
            Dim dblLengthParentAP As Double
            Dim dblDistance As Double           'Distance between two known points.
            Dim dblLengthMe As Double
            Dim dblLengthMeAP As Double
            Dim dblResult As Double
            Dim objParent As AssyPosition
            Dim objMe As Spur, objMyParent As Spur


            objParent = objParentAssyPosition
            If objParent Is Nothing = True Then Return 0.0            'Can't calculate with no parent
            If objComponent Is Nothing = True Then Return 0.0         'Can't calculate with nothing to mate
            If TypeOf objComponent Is Spur = False Then Return 0.0    'To calculate you need two involute spurs
            If TypeOf objParent.objComponent Is Spur = False Then Return 0.0    'drat... Another type of component!
            objMe = DirectCast(objComponent, Spur)    'Let's make life easier on ourselves
            objMyParent = DirectCast(objParent.objComponent, Spur)
            If intMateType = MateType.Gear Then
                dblPressureAngle = dblWorkingPressureAngle(Me, objParent)    'degrees
                ' MeNT holds the parent's tooth count and MyParentNT this gear's, so dblRatio is
                ' my teeth over the parent's.
                MeNT = objMyParent.intNumberOfTeeth
                MyParentNT = objMe.intNumberOfTeeth

                ' The / operator on two Short values divides in floating point, so 40 and 20 teeth
                ' give 2.0, not a truncated integer. A parent with zero teeth gives infinity.
                dblRatio = CDbl(MyParentNT / MeNT)

                dblRadiusPitchParent = objMyParent.dblPitchDiameter / 2
                dblRadiusBasePitchParent = dblRadiusPitchParent * dblRatio

                dblPressureAngleMe = (objMe.dblPressureAngle * 0.017453292519943295)    'degrees -> rad

                'Get the base Angle.
                dblB_Parent = Math.Atan(Math.Tan(dblPressureAngleMe) / 1)

                ' Atan(Tan(x)) returns x for angles between -90 and 90 degrees, so this is parent
                ' pitch radius x cos(my nominal pressure angle).
                dblRadiusBase = dblRadiusPitchParent * Math.Cos(dblB_Parent)

                'Base Radius * Ratio.
                dblRadiusRootParent = dblRadiusBase * dblRatio
                ' Center distance(R_d in the HANDBOOK) 
                dblCenterDistance = Me.dblCenterDistanceActual

                ' External gears add the two radii; anything else, internal or rack, subtracts
                ' them before ArcCos against the center distance.
                If objMe.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                    dblC_Parent_Me_BaseAngle = Formulas.ArcCos((dblRadiusRootParent + dblRadiusBase) / dblCenterDistance)
                Else    'internal Gears
                    dblC_Parent_Me_BaseAngle = Formulas.ArcCos((dblRadiusRootParent - dblRadiusBase) / dblCenterDistance)
                End If

                ' 2 pi x radius / teeth is the tooth spacing along that circle. Example: radius
                ' 0.9397 with 20 teeth gives 0.2952.
                dblRadiusPitch = 2 * Math.PI * dblRadiusBase / MeNT
                dblMeToothThicknessPitch = Math.PI * Math.Cos(dblPressureAngleMe) / objMe.dblDiametralPitch
                dblToothAngle = Formulas.ArcCos(dblMeToothThicknessPitch / dblRadiusPitch)

                If objMe.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                    ' Internal teeth point inward, so their tip circle is the minor diameter.
                    dblRadiusOutsideMe = objMe.dblMajorDiameter / 2
                Else
                    dblRadiusOutsideMe = objMe.dblMinorDiameter / 2
                End If
                dblRadiusOutsideParent = objMyParent.dblMajorDiameter / 2

                ' Tangent length from the base circle to the parent's tip circle: sqrt(ro^2 -
                ' rb^2).
                dblLengthParent = (dblRadiusOutsideParent ^ 2 - dblRadiusBase ^ 2) ^ 0.5
                dblLengthParentAP = dblLengthParent - dblRadiusPitch
                ' Length of the line of action between the two tangency points.
                dblDistance = dblCenterDistance * Math.Sin(dblC_Parent_Me_BaseAngle)

                If objMe.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                    dblLengthMe = dblDistance - (dblRadiusOutsideMe ^ 2 - dblRadiusRootParent ^ 2) ^ 0.5
                Else
                    ' Negated for gears that are not external, so the length is measured in the
                    ' opposite direction.
                    dblLengthMe = -(dblDistance - (dblRadiusOutsideMe ^ 2 - dblRadiusRootParent ^ 2) ^ 0.5)
                End If
                dblLengthMeAP = dblLengthMe + dblRadiusPitch

                dblResult = 0.0
                ' Index 1 or -1 selects the parent's point; every other value, including 0,
                ' selects mine.
                If Index = 1 Or Index = -1 Then
                    dblResult = Math.Sqrt(dblRadiusBase ^ 2 + dblLengthMeAP ^ 2)
                Else
                    dblResult = Math.Sqrt(dblRadiusRootParent ^ 2 + (dblDistance - dblLengthParentAP) ^ 2)
                End If
                ' Radius doubled to a diameter.
                Return dblResult * 2
            End If

            Return 0.0

        End Get
    End Property


    ''' <summary>Find lowest point of single-Tooth contact.  The Lowest
    ''' point of single-tooth contact (LPSTC) is the innermost point at 
    ''' which contact occurs and normally occurs at the root of the tooth
    ''' (point X or point Y)</summary>
    <CategoryAttribute("Spur"), _
    OrderedPropertyGrid.PropertyOrder(220), _
    DescriptionAttribute("Lowest point of single tooth contact")> _
    Public ReadOnly Property LPSTC() As String
        Get
            Dim objMe As Spur
            Dim objParent As AssyPosition
            Dim objMyParent As Spur
            Dim dblMe_DP_Start_Active_Profile As Double
            Dim dblMy_Parent_DP_Start_Active_Profile As Double
            Dim dblMeTooth As Double        'LPSTC
            Dim dblC As Double
            Dim dblD As Double
            Dim dblEta As Double
            Dim dblGamma As Double

            If TypeOf objComponent Is Spur = True Then

                objParent = objParentAssyPosition
                objMe = DirectCast(objComponent, Spur)
                If Not objParent Is Nothing Then

                    If TypeOf objParent.objComponent Is Spur = True Then
                        objMyParent = DirectCast(objParent.objComponent, Spur)
                        ' With an internal gear present, the Boolean argument is False only when
                        ' this gear is the internal one; the parent-internal case and the
                        ' all-external case pass True.
                        If objMe.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or objMyParent.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            If objMe.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                'Figure out the Lowest point of single tooth contact.  
                                'Trickier than first glance. Only useful at the moment
                                'for spur gears that are caught on their Pitch 
                                'Diameters and are not caught on protuberances and 
                                'are not otherwise displaced.
                                'Total Contact Length for a pair of meshing gear teeth. (Me)
                                Dim sDummyM, sDummyP As String
                                ' The same result variables go to both calls. The label "Me" comes
                                ' from the call that passes this position first here, but from the
                                ' call that passes the parent first in the other two cases.
                                sDummyM = Format(dblLPSTC_2(Me, objMe, objParent, objMyParent, False, dblMe_DP_Start_Active_Profile, dblMy_Parent_DP_Start_Active_Profile, dblMeTooth,
                                           dblC, dblD, dblEta, dblGamma), "0.0000")
                                'Total Contact Length for a pair of meshing gear teeth. (My Parent)
                                sDummyP = Format(dblLPSTC_2(objParent, objMyParent, Me, objMe, False, dblMe_DP_Start_Active_Profile, dblMy_Parent_DP_Start_Active_Profile, dblMeTooth,
                                          dblC, dblD, dblEta, dblGamma), "0.0000")

                                Return "Me: " & sDummyM & "  My Parent: " & sDummyP

                            Else

                                Dim sDummyM, sDummyP As String
                                sDummyM = Format(dblLPSTC_2(objParent, objMyParent, Me, objMe, True, dblMe_DP_Start_Active_Profile, dblMy_Parent_DP_Start_Active_Profile, dblMeTooth,
                                         dblC, dblD, dblEta, dblGamma), "0.0000")
                                'Total Contact Length for a pair of meshing gear teeth. (My Parent)
                                sDummyP = Format(dblLPSTC_2(Me, objMe, objParent, objMyParent, True, dblMe_DP_Start_Active_Profile, dblMy_Parent_DP_Start_Active_Profile, dblMeTooth,
                                           dblC, dblD, dblEta, dblGamma), "0.0000")

                                Return "Me: " & sDummyM & "  My Parent: " & sDummyP


                            End If


                        Else
                            Return "Me: " & Format(dblLPSTC_2(objParent, objMyParent, Me, objMe, True, dblMe_DP_Start_Active_Profile, dblMy_Parent_DP_Start_Active_Profile, dblMeTooth,
                                       dblC, dblD, dblEta, dblGamma), "0.0000") & "  My Parent: " & Format(dblLPSTC_2(Me, objMe, objParent, objMyParent, True, dblMe_DP_Start_Active_Profile, dblMy_Parent_DP_Start_Active_Profile, dblMeTooth,
                                       dblC, dblD, dblEta, dblGamma), "0.0000")
                        End If

                    Else
                        ' "N/A" in capitals means no parent or a non-Spur parent; lowercase "n/a"
                        ' below means this component is not a Spur.
                        Return "N/A"
                    End If

                Else
                    Return "N/A"
                End If

            End If
            Return "n/a"

        End Get
    End Property


End Class
End Namespace
