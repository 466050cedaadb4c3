Option Strict Off
Option Explicit On

Imports Inventor
Imports System.Math

Partial Module CadRoutines

    ' Origin planes and axes by the program's plane numbers (PartFeaturesALL.PlanesCI): the gear
    ' axis is work axis 1 and its face plane work plane 1, in parts and in the assembly alike.
    Private Const intFrontCI As Integer = 1
    Private Const intTopCI As Integer = 2
    Private Const intRightCI As Integer = 3

#Region "Occurrences and their geometry"

    ''' <summary>
    ''' Inventor occurrence name ("Gear:2") of a part and its trailer as the assembly code writes
    ''' them: "-2@Assy", "2", ":2", or a name already holding the instance ("Gear-2@Assy"), as the
    ''' part or as the whole trailer. No instance means instance 1.
    ''' </summary>
    Private Function OccurrenceNameCI(ByVal strPart As String, ByVal strTrailer As String) As String
        If strTrailer <> "" AndAlso strTrailer.All(AddressOf Char.IsDigit) Then Return strPart & ":" & strTrailer
        Dim strName As String = If(strTrailer.StartsWith(strPart), strTrailer, strPart & strTrailer)
        Dim intAt As Integer = strName.IndexOf("@"c)
        If intAt >= 0 Then strName = strName.Substring(0, intAt)
        If strName.Contains(":") Then Return strName
        Dim intDash As Integer = strName.LastIndexOf("-"c)
        If intDash > 0 AndAlso intDash < strName.Length - 1 AndAlso strName.Substring(intDash + 1).All(AddressOf Char.IsDigit) Then
            Return strName.Substring(0, intDash) & ":" & strName.Substring(intDash + 1)
        End If
        Return strName & ":1"
    End Function

    Private Function OccurrenceCI(ByVal objAssy As Object, ByVal strPart As String, ByVal strTrailer As String) As ComponentOccurrence
        If objAssy Is Nothing Then Return Nothing
        Try
            Return objAssy.ComponentDefinition.Occurrences.ItemByName(OccurrenceNameCI(strPart, strTrailer))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The assembly-level proxy of a work plane, axis or point of the occurrence's part.
    ''' </summary>
    Private Function ProxyCI(ByVal objOcc As ComponentOccurrence, ByVal objGeometry As Object) As Object
        If objOcc Is Nothing Or objGeometry Is Nothing Then Return Nothing
        Dim objProxy As Object = Nothing
        objOcc.CreateGeometryProxy(objGeometry, objProxy)
        Return objProxy
    End Function

    Private Function OccAxisCI(ByVal objOcc As ComponentOccurrence, ByVal Index As Object) As Object
        If objOcc Is Nothing Then Return Nothing
        Try
            Return ProxyCI(objOcc, objOcc.Definition.WorkAxes.Item(Index))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function OccPlaneCI(ByVal objOcc As ComponentOccurrence, ByVal Index As Object) As Object
        If objOcc Is Nothing Then Return Nothing
        Try
            Return ProxyCI(objOcc, objOcc.Definition.WorkPlanes.Item(Index))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function OccOriginCI(ByVal objOcc As ComponentOccurrence) As Object
        If objOcc Is Nothing Then Return Nothing
        Return ProxyCI(objOcc, objOcc.Definition.WorkPoints.Item(1))
    End Function

    Private Function AssyPlaneCI(ByVal objAssy As Object, ByVal intPlane As Integer) As Object
        Return objAssy.ComponentDefinition.WorkPlanes.Item(intPlane)
    End Function

    Private Function AssyOriginCI(ByVal objAssy As Object) As Object
        Return objAssy.ComponentDefinition.WorkPoints.Item(1)
    End Function

#End Region

#Region "Constraints"

    ''' <summary>
    ''' Mate: planes face to face, an axis in a plane or on another axis, a point on an axis; at
    ''' dblOffset (CAD length units).
    ''' </summary>
    Private Function MateCI(ByVal objAssy As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object, ByVal dblOffset As Double) As Object
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Return Nothing
        Try
            Return objAssy.ComponentDefinition.Constraints.AddMateConstraint(objEntity1, objEntity2, dblOffset)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Flush: planes facing the same way, dblOffset apart.
    ''' </summary>
    Private Function FlushCI(ByVal objAssy As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object, ByVal dblOffset As Double) As Object
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Return Nothing
        Try
            Return objAssy.ComponentDefinition.Constraints.AddFlushConstraint(objEntity1, objEntity2, dblOffset)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function AngleCI(ByVal objAssy As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object, ByVal dblAngleRad As Double) As Object
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Return Nothing
        Try
            Return objAssy.ComponentDefinition.Constraints.AddAngleConstraint(objEntity1, objEntity2, dblAngleRad)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Gear coupling of two axes: the second turns dblTeeth1 / dblTeeth2 turns per turn of the
    ''' first; the same way round when blnForward (internal mesh, belt, shaft), otherwise opposite.
    ''' </summary>
    Private Function GearRatioCI(ByVal objAssy As Object, ByVal objAxis1 As Object, ByVal objAxis2 As Object,
                                 ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal blnForward As Boolean) As Object
        If objAxis1 Is Nothing Or objAxis2 Is Nothing Or dblTeeth2 = 0 Then Return Nothing
        Try
            Return objAssy.ComponentDefinition.Constraints.AddRotateRotateConstraint(objAxis1, objAxis2, dblTeeth1 / dblTeeth2, blnForward)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A constraint used only to move a part into place: once solved it is removed and the part
    ''' keeps the position.
    ''' </summary>
    Private Sub PositionOnlyCI(ByVal objConstraint As Object)
        If objConstraint Is Nothing Then Exit Sub
        Try
            objConstraint.Delete()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Fix, unfix and placing"

    Public Sub FixPartCad(ByVal objCadAssy As Object, ByVal strPart As String)
        Dim objOcc As ComponentOccurrence = OccurrenceCI(objCadAssy, strPart, "")
        If objOcc Is Nothing Then Exit Sub
        objOcc.Grounded = True
    End Sub

    Public Sub UnfixPartCad(ByVal objCadAssy As Object, ByVal strPart As String)
        Dim objOcc As ComponentOccurrence = OccurrenceCI(objCadAssy, strPart, "")
        If objOcc Is Nothing Then Exit Sub
        objOcc.Grounded = False
    End Sub

    ''' <summary>
    ''' Places the carrier plate file at the carrier position, scaled to CAD units, the way CreateAll
    ''' places the gears.
    ''' </summary>
    Public Function AddCarrierPlate(ByVal objCad As Object, ByVal objCadAssy As Object, ByVal myAP As AssyPosition, ByVal objPC As PlanetCarrier,
                                    ByVal myInstance As Integer, ByVal dblCadScaling As Double, ByRef strPathNameExt As String) As Object
        Return AddComponentToAssembly(objCad, objCadAssy, strPathNameExt, "Default", myAP.dblX * dblCadScaling, myAP.dblY * dblCadScaling, myAP.dblZ * dblCadScaling, 0, "Z"c)
    End Function

#End Region

#Region "Mates"

    ''' <summary>
    ''' Fixes the named component in place.
    ''' </summary>
    Public Sub AddCadGearFixedMates(ByVal objAssy As Object, ByVal strPart1 As String, ByVal strTrailer1 As String)
        Dim objOcc As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, strTrailer1)
        If objOcc Is Nothing Then Exit Sub
        objOcc.Grounded = True
    End Sub

    ''' <summary>
    ''' Puts the gear axis through the assembly origin and its face plane PlaneDistanceMeters (CAD
    ''' units) from the assembly front plane.
    ''' </summary>
    Public Sub AddCadMateToOrigin(ByVal objAssy As Object, ByVal objPart As Object, ByVal strGearName As String, ByVal strTrailer1 As String, ByVal PlaneDistanceMeters As Double)
        Dim objOcc As ComponentOccurrence = OccurrenceCI(objAssy, strGearName, strTrailer1)
        If objOcc Is Nothing Then Exit Sub
        MateCI(objAssy, OccAxisCI(objOcc, 1), AssyOriginCI(objAssy), 0)
        FlushCI(objAssy, AssyPlaneCI(objAssy, intFrontCI), OccPlaneCI(objOcc, intFrontCI), PlaneDistanceMeters)
    End Sub

    ''' <summary>
    ''' A part with no partner: face plane PlaneDistanceMeters from the assembly front plane, axis
    ''' on the line where the assembly top and right planes meet; free to turn.
    ''' </summary>
    Public Sub AddCadNoneMate(ByVal objAssy As Object, ByVal PlaneDistanceMeters As Double, ByVal strPart As String, ByVal strTrailer As String)
        Dim objOcc As ComponentOccurrence = OccurrenceCI(objAssy, strPart, strTrailer)
        If objOcc Is Nothing Then Exit Sub
        FlushCI(objAssy, AssyPlaneCI(objAssy, intFrontCI), OccPlaneCI(objOcc, intFrontCI), PlaneDistanceMeters)
        MateCI(objAssy, OccAxisCI(objOcc, 1), AssyPlaneCI(objAssy, intTopCI), 0)
        MateCI(objAssy, OccAxisCI(objOcc, 1), AssyPlaneCI(objAssy, intRightCI), 0)
    End Sub

    ''' <summary>
    ''' Places gear 1's axis at X, Y (CAD units; the assembly's Z axis is the program's -X, as
    ''' AddComponentToAssembly places parts), its face plane PlaneDistanceMeters from gear 2's face
    ''' plane (or from OffsetPlane + strJoinedPart of gear 2), and couples the axes by the tooth
    ''' ratio.
    ''' </summary>
    Public Sub AddCadGearMates(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double,
                               ByVal XDistanceMeters As Double, ByVal YDistanceMeters As Double, ByVal PlaneDistanceMeters As Double, ByVal sngRotationRAD As Single,
                               ByVal strPart1 As String, ByVal intInstance1 As Short, ByVal strPart2 As String, ByVal intInstance2 As Short,
                               ByVal strJoinedPart As String, ByVal strAssyName As String)
        Dim objOcc1 As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, intInstance1.ToString)
        Dim objOcc2 As ComponentOccurrence = OccurrenceCI(objAssy, strPart2, intInstance2.ToString)
        If objOcc1 Is Nothing Or objOcc2 Is Nothing Then Exit Sub
        Dim objAxis1 As Object = OccAxisCI(objOcc1, 1)

        MateCI(objAssy, objAxis1, AssyPlaneCI(objAssy, intTopCI), YDistanceMeters)
        MateCI(objAssy, objAxis1, AssyPlaneCI(objAssy, intRightCI), -XDistanceMeters)
        If strJoinedPart = "" Then
            FlushCI(objAssy, OccPlaneCI(objOcc1, intFrontCI), OccPlaneCI(objOcc2, intFrontCI), PlaneDistanceMeters)
        Else
            FlushCI(objAssy, OccPlaneCI(objOcc1, intFrontCI), OccPlaneCI(objOcc2, "OffsetPlane" & strJoinedPart), PlaneDistanceMeters)
        End If
        GearRatioCI(objAssy, objAxis1, OccAxisCI(objOcc2, 1), dblTeeth1, dblTeeth2, False)
    End Sub

    ''' <summary>
    ''' Couples two gear axes by the tooth ratio; an internal mesh turns both the same way.
    ''' </summary>
    Public Sub AddCadSimpleGearMate(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal PlaneDistanceMeters As Double,
                                    ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strPart2 As String, ByVal strTrailer2 As String,
                                    Optional ByVal blnInternal As Boolean = False)
        Dim objOcc1 As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, strTrailer1)
        Dim objOcc2 As ComponentOccurrence = OccurrenceCI(objAssy, strPart2, strTrailer2)
        GearRatioCI(objAssy, OccAxisCI(objOcc1, 1), OccAxisCI(objOcc2, 1), dblTeeth1, dblTeeth2, blnInternal)
    End Sub

    ''' <summary>
    ''' Face planes PlaneDistanceMeters apart, then the tooth-ratio coupling of the axes.
    ''' </summary>
    Public Sub AddCadSimpleGearZMate(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal PlaneDistanceMeters As Double,
                                     ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strPart2 As String, ByVal strTrailer2 As String,
                                     Optional ByVal blnFlipGearDir As Boolean = False)
        Dim objOcc1 As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, strTrailer1)
        Dim objOcc2 As ComponentOccurrence = OccurrenceCI(objAssy, strPart2, strTrailer2)
        If objOcc1 Is Nothing Or objOcc2 Is Nothing Then Exit Sub
        FlushCI(objAssy, OccPlaneCI(objOcc1, intFrontCI), OccPlaneCI(objOcc2, intFrontCI), PlaneDistanceMeters)
        GearRatioCI(objAssy, OccAxisCI(objOcc1, 1), OccAxisCI(objOcc2, 1), dblTeeth1, dblTeeth2, blnFlipGearDir)
    End Sub

    ''' <summary>
    ''' Face gear: gear 1's axis in the assembly top plane, YDistanceMeters from the front plane,
    ''' its face plane XDistanceMeters from the right plane; gear 2 turned square to it; axes
    ''' coupled by the tooth ratio.
    ''' </summary>
    Public Sub AddCadFaceGearMates(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal XDistanceMeters As Double,
                                   ByVal YDistanceMeters As Double, ByVal PlaneDistanceMeters As Double, ByVal sngRotationRAD As Single,
                                   ByVal strPart1 As String, ByVal intInstance1 As Short, ByVal strPart2 As String, ByVal intInstance2 As Short, ByVal strAssyName As String)
        Dim objOcc1 As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, intInstance1.ToString)
        Dim objOcc2 As ComponentOccurrence = OccurrenceCI(objAssy, strPart2, intInstance2.ToString)
        If objOcc1 Is Nothing Or objOcc2 Is Nothing Then Exit Sub
        Dim objAxis1 As Object = OccAxisCI(objOcc1, 1)

        MateCI(objAssy, objAxis1, AssyPlaneCI(objAssy, intTopCI), 0)
        MateCI(objAssy, objAxis1, AssyPlaneCI(objAssy, intFrontCI), Abs(YDistanceMeters))
        FlushCI(objAssy, AssyPlaneCI(objAssy, intRightCI), OccPlaneCI(objOcc1, intFrontCI), XDistanceMeters)
        PositionOnlyCI(MateCI(objAssy, OccPlaneCI(objOcc2, intRightCI), AssyPlaneCI(objAssy, intTopCI), 0))
        GearRatioCI(objAssy, objAxis1, OccAxisCI(objOcc2, 1), dblTeeth1, dblTeeth2, True)
    End Sub

    ''' <summary>
    ''' Helical gear on a worm: gear face plane on the assembly right plane, axis in the front plane
    ''' CenterDistanceMeters from the top plane, turned by sngRotationRAD, coupled teeth : threads.
    ''' blnFlipGearMate reverses the sense of the coupling.
    ''' </summary>
    Public Sub AddCadHelicalToWormMates(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal CenterDistanceMeters As Double,
                                        ByVal sngRotationRAD As Single, ByVal strPart1 As String, ByVal intInstance1 As Short, ByVal strPart2 As String, ByVal intInstance2 As Short,
                                        ByVal strJoinedPart As String, ByVal strAssyName As String, ByVal blnFlipGearMate As Boolean)
        Dim objOcc1 As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, intInstance1.ToString)
        Dim objOcc2 As ComponentOccurrence = OccurrenceCI(objAssy, strPart2, intInstance2.ToString)
        If objOcc1 Is Nothing Or objOcc2 Is Nothing Then Exit Sub
        Dim objAxis1 As Object = OccAxisCI(objOcc1, 1)

        FlushCI(objAssy, OccPlaneCI(objOcc1, intFrontCI), AssyPlaneCI(objAssy, intRightCI), 0)
        MateCI(objAssy, objAxis1, AssyPlaneCI(objAssy, intFrontCI), 0)
        MateCI(objAssy, objAxis1, AssyPlaneCI(objAssy, intTopCI), Abs(CenterDistanceMeters))
        PositionOnlyCI(AngleCI(objAssy, OccPlaneCI(objOcc1, intRightCI), AssyPlaneCI(objAssy, intFrontCI), Abs(sngRotationRAD)))
        GearRatioCI(objAssy, objAxis1, OccAxisCI(objOcc2, 1), dblTeeth1, dblTeeth2, blnFlipGearMate)
    End Sub

    ''' <summary>
    ''' Bevel pair: gear 1 at the origin with its axis in the top plane, the axes dblPitchAngle
    ''' (degrees, the shaft angle) apart, gear 1 turned half a pitch when gear 2 has an even tooth
    ''' count, and the axes coupled by the tooth ratio.
    ''' </summary>
    Public Sub AddCadBevelGearMates(ByVal objAssy As Object, ByVal intTeeth1 As Integer, ByVal intTeeth2 As Integer, ByVal dblPitchAngle As Double,
                                    ByVal strPart1 As String, ByVal strPart2 As String, ByVal strTrailer1 As String, ByVal strTrailer2 As String)
        Dim objOcc1 As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, strTrailer1)
        Dim objOcc2 As ComponentOccurrence = OccurrenceCI(objAssy, strPart2, strTrailer2)
        If objOcc1 Is Nothing Or objOcc2 Is Nothing Then Exit Sub
        Dim objAxis1 As Object = OccAxisCI(objOcc1, 1)
        Dim objAxis2 As Object = OccAxisCI(objOcc2, 1)

        MateCI(objAssy, OccOriginCI(objOcc1), AssyOriginCI(objAssy), 0)
        MateCI(objAssy, objAxis1, AssyPlaneCI(objAssy, intTopCI), 0)
        AngleCI(objAssy, objAxis1, objAxis2, dblPitchAngle * PI / 180)
        If intTeeth2 Mod 2 = 0 And intTeeth1 > 0 Then
            PositionOnlyCI(AngleCI(objAssy, OccPlaneCI(objOcc1, intRightCI), AssyPlaneCI(objAssy, intTopCI), PI / intTeeth1))
        End If
        GearRatioCI(objAssy, objAxis1, objAxis2, intTeeth1, intTeeth2, False)
    End Sub

    ''' <summary>
    ''' Rack and pinion: face planes PlaneDistanceMeters apart, the rack dblCD from the assembly
    ''' right plane and shifted half a pitch along the top plane, then the pinion's turn drives the
    ''' rack by one pitch circumference (π × dblPitchDia, CAD units) per turn.
    ''' </summary>
    Public Sub AddCadRackToGearMates(ByVal objAssy As Object, ByVal dblPitchDia As Double, ByVal dblCD As Double, ByVal PlaneDistanceMeters As Double,
                                     ByVal dblHalfPitch As Double, ByVal strRack As String, ByVal strPinion As String, ByVal strArcName As String)
        Dim objRack As ComponentOccurrence = OccurrenceCI(objAssy, strRack, "")
        Dim objPinion As ComponentOccurrence = OccurrenceCI(objAssy, strPinion, "")
        If objRack Is Nothing Or objPinion Is Nothing Then Exit Sub

        FlushCI(objAssy, OccPlaneCI(objRack, intFrontCI), OccPlaneCI(objPinion, intFrontCI), PlaneDistanceMeters)
        FlushCI(objAssy, AssyPlaneCI(objAssy, intRightCI), OccPlaneCI(objRack, intRightCI), dblCD)
        PositionOnlyCI(FlushCI(objAssy, OccPlaneCI(objRack, intTopCI), AssyPlaneCI(objAssy, intTopCI), dblHalfPitch))
        Try
            objAssy.ComponentDefinition.Constraints.AddRotateTranslateConstraint(OccAxisCI(objPinion, 1), OccAxisCI(objRack, 1), PI * dblPitchDia, False)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Belt or chain drive: pulley 1's axis at X, Y (CAD units), the face planes
    ''' PlaneDistanceMeters apart, both turning the same way by the tooth ratio.
    ''' </summary>
    Public Sub AddCadBeltOrChainMates(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal dblXm As Double, ByVal dblYm As Double,
                                      ByVal PlaneDistanceMeters As Double, ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strPart2 As String, ByVal strTrailer2 As String)
        Dim objOcc1 As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, strTrailer1)
        Dim objOcc2 As ComponentOccurrence = OccurrenceCI(objAssy, strPart2, strTrailer2)
        If objOcc1 Is Nothing Or objOcc2 Is Nothing Then Exit Sub
        Dim objAxis1 As Object = OccAxisCI(objOcc1, 1)

        MateCI(objAssy, objAxis1, AssyPlaneCI(objAssy, intTopCI), dblYm)
        MateCI(objAssy, objAxis1, AssyPlaneCI(objAssy, intRightCI), -dblXm)
        FlushCI(objAssy, OccPlaneCI(objOcc1, intFrontCI), OccPlaneCI(objOcc2, intFrontCI), PlaneDistanceMeters)
        GearRatioCI(objAssy, objAxis1, OccAxisCI(objOcc2, 1), dblTeeth1, dblTeeth2, True)
    End Sub

    ''' <summary>
    ''' Worm wheel (part 1) against the worm (part 2, placed by AddCadNoneMate): wheel axis in the
    ''' assembly front plane CDMeters from the top plane, wheel face on the right plane, worm
    ''' turned by RotateWormRads, and wheel : worm coupled teeth : threads; the hand sets the sense.
    ''' </summary>
    Public Sub AddCadWormsMates(ByVal objAssy As Object, ByVal intTeeth As Integer, ByVal intThreads As Integer, ByVal enumDirection As WormGearSet.Direction,
                                ByVal CDMeters As Double, ByVal RotateWormRads As Single, ByVal strPart1 As String, ByVal strPart2 As String)
        Dim objWheel As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, "")
        Dim objWorm As ComponentOccurrence = OccurrenceCI(objAssy, strPart2, "")
        If objWheel Is Nothing Or objWorm Is Nothing Then Exit Sub
        Dim objWheelAxis As Object = OccAxisCI(objWheel, 1)

        MateCI(objAssy, objWheelAxis, AssyPlaneCI(objAssy, intFrontCI), 0)
        FlushCI(objAssy, OccPlaneCI(objWheel, intFrontCI), AssyPlaneCI(objAssy, intRightCI), 0)
        MateCI(objAssy, objWheelAxis, AssyPlaneCI(objAssy, intTopCI), CDMeters)
        PositionOnlyCI(AngleCI(objAssy, OccPlaneCI(objWorm, intTopCI), AssyPlaneCI(objAssy, intTopCI), RotateWormRads))
        GearRatioCI(objAssy, objWheelAxis, OccAxisCI(objWorm, 1), intTeeth, intThreads, enumDirection <> WormGearSet.Direction.Right_Hand)
    End Sub

    ''' <summary>
    ''' Screw and nut on one axis; one turn of the screw moves the nut one thread pitch; the nut's
    ''' top plane stays flush with the assembly top plane so it cannot turn.
    ''' </summary>
    Public Sub AddCadAcmeNutMates(ByVal objAssy As Object, ByVal ACME As ACMEScrewThreadSet, ByVal strScrew As String, ByVal strNut As String)
        Dim objScrew As ComponentOccurrence = OccurrenceCI(objAssy, strScrew, "")
        Dim objNut As ComponentOccurrence = OccurrenceCI(objAssy, strNut, "")
        If objScrew Is Nothing Or objNut Is Nothing Then Exit Sub
        Dim objScrewAxis As Object = OccAxisCI(objScrew, 1)
        Dim objNutAxis As Object = OccAxisCI(objNut, 1)
        ' Pitch in inches (or mm with Inch = 25.4) to centimetres.
        Dim dblDist As Double = ACME.dblPitch * (2.54 / ACME.Inch)

        MateCI(objAssy, objScrewAxis, objNutAxis, 0)
        Try
            objAssy.ComponentDefinition.Constraints.AddRotateTranslateConstraint(objScrewAxis, objNutAxis, dblDist, True)
        Catch ex As Exception
        End Try
        FlushCI(objAssy, OccPlaneCI(objNut, intTopCI), AssyPlaneCI(objAssy, intTopCI), 0)
    End Sub

    ''' <summary>
    ''' Cycloidal drive: the lobe disc's face half of 110 % of its thickness off the front plane, its
    ''' axis the eccentricity dblE (inches) off the pin axis, and lobes : pins coupled intLobes :
    ''' intPins.
    ''' </summary>
    Public Sub AddCadCycloidalMates(ByVal objAssy As Object, ByVal myCycloid As CycloidalSet, ByVal strLobes As String, ByVal strPins As String,
                                    ByVal intPins As Short, ByVal intLobes As Short, ByVal dblE As Double)
        Dim objLobes As ComponentOccurrence = OccurrenceCI(objAssy, strLobes, "")
        Dim objPins As ComponentOccurrence = OccurrenceCI(objAssy, strPins, "")
        If objLobes Is Nothing Or objPins Is Nothing Then Exit Sub
        Dim objLobeAxis As Object = OccAxisCI(objLobes, 1)
        Dim dblOffset As Double = myCycloid.dblThickness * 1.1 / myCycloid.Inch / 2 * 2.54
        Dim dblECad As Double = dblE * 2.54

        FlushCI(objAssy, AssyPlaneCI(objAssy, intFrontCI), OccPlaneCI(objLobes, intFrontCI), dblOffset)
        ' An odd lobe count starts the disc half a lobe round.
        If intLobes Mod 2 = 0 Then
            PositionOnlyCI(FlushCI(objAssy, OccPlaneCI(objLobes, intTopCI), AssyPlaneCI(objAssy, intTopCI), dblECad))
        Else
            PositionOnlyCI(MateCI(objAssy, OccPlaneCI(objLobes, intTopCI), AssyPlaneCI(objAssy, intTopCI), dblECad))
        End If
        MateCI(objAssy, objLobeAxis, AssyPlaneCI(objAssy, intTopCI), 0)
        MateCI(objAssy, objLobeAxis, AssyPlaneCI(objAssy, intRightCI), dblECad)
        GearRatioCI(objAssy, objLobeAxis, OccAxisCI(objPins, 1), intLobes, intPins, False)
    End Sub

    ''' <summary>
    ''' Two parts on one shaft: axes in line, face planes PlaneDistanceMeters apart; with
    ''' blnRotateHalfTooth part 2 is turned half a tooth pitch and the two turn together, otherwise
    ''' their right planes are held flush.
    ''' </summary>
    Public Sub AddCadShaftMate(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal CenterDistanceMeters As Double,
                               ByVal PlaneDistanceMeters As Double, ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strPart2 As String, ByVal strTrailer2 As String,
                               Optional ByVal blnRotateHalfTooth As Boolean = False)
        Dim objOcc1 As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, strTrailer1)
        Dim objOcc2 As ComponentOccurrence = OccurrenceCI(objAssy, strPart2, strTrailer2)
        If objOcc1 Is Nothing Or objOcc2 Is Nothing Then Exit Sub
        Dim objAxis1 As Object = OccAxisCI(objOcc1, 1)
        Dim objAxis2 As Object = OccAxisCI(objOcc2, 1)

        MateCI(objAssy, objAxis1, objAxis2, 0)
        FlushCI(objAssy, OccPlaneCI(objOcc1, intFrontCI), OccPlaneCI(objOcc2, intFrontCI), PlaneDistanceMeters)
        If blnRotateHalfTooth And dblTeeth1 <> 0 Then
            PositionOnlyCI(AngleCI(objAssy, AssyPlaneCI(objAssy, intRightCI), OccPlaneCI(objOcc2, intRightCI), PI / dblTeeth1))
            GearRatioCI(objAssy, objAxis1, objAxis2, dblTeeth1, dblTeeth2, True)
        Else
            FlushCI(objAssy, OccPlaneCI(objOcc1, intRightCI), OccPlaneCI(objOcc2, intRightCI), 0)
        End If
    End Sub

    ''' <summary>
    ''' A spline shaft in its hub: axes in line, face planes planeDistM apart, and the parts held
    ''' half a tooth pitch apart in rotation so the teeth of one sit in the spaces of the other.
    ''' </summary>
    Public Sub AddCadSplineMate(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal CenterDistanceMeters As Double,
                                ByVal PlaneDistanceMeters As Double, ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strPart2 As String, ByVal strTrailer2 As String)
        Dim objOcc1 As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, strTrailer1)
        Dim objOcc2 As ComponentOccurrence = OccurrenceCI(objAssy, strPart2, strTrailer2)
        If objOcc1 Is Nothing Or objOcc2 Is Nothing Then Exit Sub

        MateCI(objAssy, OccAxisCI(objOcc1, 1), OccAxisCI(objOcc2, 1), 0)
        FlushCI(objAssy, OccPlaneCI(objOcc1, intFrontCI), OccPlaneCI(objOcc2, intFrontCI), PlaneDistanceMeters)
        If dblTeeth1 <> 0 Then
            AngleCI(objAssy, OccPlaneCI(objOcc1, intRightCI), OccPlaneCI(objOcc2, intRightCI), PI / dblTeeth1)
        End If
    End Sub

    ''' <summary>
    ''' Puts planet copy i (1 … intPlanets) on carrier plate axis i + 1, counting the plate's own
    ''' work axes (its centre axis first, then one per planet) after the three origin axes.
    ''' </summary>
    Public Sub AddCadPlanet1ToCarrierMate(ByVal objAssy As Object, ByVal PlaneDistanceMeters As Double, ByVal apPlanet1 As AssyPosition, ByVal strTrailer1 As String,
                                          ByVal apCarrier As AssyPosition, ByVal strTrailer3 As String)
        Dim objCarrier As ComponentOccurrence = OccurrenceCI(objAssy, apCarrier.objComponent.strname, strTrailer3)
        If objCarrier Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 1 To Default1.objAssemblyDraviRix.intPlanets
            Dim objPlanet As ComponentOccurrence = OccurrenceCI(objAssy, apPlanet1.objComponent.strname, "-" & i.ToString & "@" & strTrailer1)
            MateCI(objAssy, OccAxisCI(objPlanet, 1), OccAxisCI(objCarrier, 3 + i + 1), 0)
        Next
    End Sub

    ''' <summary>
    ''' Planet against sun (or ring): face planes PlaneDistanceMeters apart and the axes coupled by
    ''' the tooth ratio; a ring turns the same way as the planet.
    ''' </summary>
    Public Sub AddCadPlanetToCarrierGearMate(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal intPlanet As Integer, ByVal intNumOfPlanets As Integer,
                                             ByVal sngPreRotate As Single, ByVal XDistanceMeters As Double, ByVal YDistanceMeters As Double, ByVal PlaneDistanceMeters As Double,
                                             ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strSun As String, ByVal strTrailer2 As String,
                                             ByVal strCarrier As String, ByVal strTrailer3 As String, ByRef sngReturnAngle As Single, ByVal isRing As Boolean)
        Dim objPlanet As ComponentOccurrence = OccurrenceCI(objAssy, strPart1, strTrailer1)
        Dim objSun As ComponentOccurrence = OccurrenceCI(objAssy, strSun, strTrailer2)
        If objPlanet Is Nothing Or objSun Is Nothing Then Exit Sub
        FlushCI(objAssy, OccPlaneCI(objPlanet, intFrontCI), OccPlaneCI(objSun, intFrontCI), PlaneDistanceMeters)
        GearRatioCI(objAssy, OccAxisCI(objPlanet, 1), OccAxisCI(objSun, 1), dblTeeth1, dblTeeth2, isRing)
    End Sub

#End Region

#Region "Worm wheel cavity"

    ''' <summary>
    ''' Cuts the worm wheel (occurrence WheelName of the interim assembly) with intNumberOfCuts
    ''' copies of the hob part CutterName. Copy i is rolled as a rack along the wheel's pitch
    ''' circle: shifted dblWheelLeadMeters × i / n × myTweek along its own axis and turned by that
    ''' arc over the pitch radius about the wheel axis. The copies come into the wheel part as
    ''' derived bodies with their link broken and are cut away in one combine feature. Lengths are
    ''' CAD units; the hob's thread carries the hand.
    ''' </summary>
    Public Sub CavityCutTheWheelRev1(ByVal objAssy As Object, ByVal dblCDMeters As Double, ByVal dblPitchDiameterMeters As Double, ByVal intNumberOfCuts As Short,
                                     ByVal dblWheelLeadMeters As Double, ByVal WheelName As String, ByVal CutterName As String, ByVal intTeeth As Short,
                                     ByVal intThreads As Short, ByVal myTweek As Double, ByVal Direction As WormGearSet.Direction)
        frmDalnoNex.DrawStatusText("Cutting the worm wheel")
        If intNumberOfCuts < 1 Or dblPitchDiameterMeters = 0 Then Exit Sub
        Dim objWheelOcc As ComponentOccurrence = OccurrenceCI(objAssy, WheelName, "")
        If objWheelOcc Is Nothing Then
            MessageBox.Show("The wheel " & WheelName & " is not in the assembly.", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim objApp As Inventor.Application = GetCAD()
        Dim objWheel As PartDocument = objWheelOcc.Definition.Document
        Dim tCompDef As PartComponentDefinition = objWheel.ComponentDefinition
        Dim objWheelBody As Object = tCompDef.SurfaceBodies.Item(1)
        Dim objTools As ObjectCollection = objApp.TransientObjects.CreateObjectCollection
        Dim objDerivedParts As Object = tCompDef.ReferenceComponents.DerivedPartComponents

        Dim i As Integer
        For i = 1 To intNumberOfCuts
            Dim objDerived As Object = objDerivedParts.Add(objDerivedParts.CreateDefinition(CutterName))
            Dim objBody As Object = tCompDef.SurfaceBodies.Item(tCompDef.SurfaceBodies.Count)
            Dim dblShift As Double = dblWheelLeadMeters * i / intNumberOfCuts * myTweek
            Dim objBodies As ObjectCollection = objApp.TransientObjects.CreateObjectCollection
            objBodies.Add(objBody)
            Dim objMove As Object = tCompDef.Features.MoveFeatures.CreateMoveDefinition(objBodies)
            ' The hob axis (its X) is turned onto Z, square to the wheel axis, set the centre
            ' distance out along Y and shifted along its own axis; rolling then turns it back
            ' about the wheel axis by the shift over the pitch radius.
            objMove.AddRotateAboutLine(tCompDef.WorkAxes.Item(2), True, PI / 2)
            objMove.AddFreeDrag(0, dblCDMeters, dblShift)
            objMove.AddRotateAboutLine(tCompDef.WorkAxes.Item(1), True, -dblShift / (dblPitchDiameterMeters / 2))
            tCompDef.Features.MoveFeatures.Add(objMove)
            objTools.Add(objBody)
            objDerived.BreakLinkToFile()
        Next

        Dim objCut As Object = tCompDef.Features.CombineFeatures.Add(objWheelBody, objTools, PartFeatureOperationEnum.kCutOperation, False)
        NameFeatureCI(objCut, "HobSide1")
        objWheel.Save()
    End Sub

#End Region

End Module
