' Builds planetary, cycloid and plain gear assemblies by adding components and mates through the
' CAD API. Each routine binds to the currently active document, builds entity names such as
' "Axis1@Part-1@Assy" by joining parts and suffixes, selects two entities, adds one mate, and
' clears the selection before the next pair. The selection is shared state, so each
' select-then-mate pair must run in order with nothing else selecting in between. Shaft axes are
' tied together with coincident mates, planes with coincident or distance mates, and meshing parts
' with gear mates whose ratio comes from the tooth counts.
Namespace Global.DraviRix
Partial Module CadRoutines

    ''' <summary>
    ''' Positions part 1 against two assembly planes by its X and Y offsets, sets the plane spacing
    ''' to part 2, then gear-meshes the two parts' axes. The steps run in that order inside one
    ''' selection sequence.
    ''' </summary>
    Public Sub AddCadGearMates(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double,
                               XDistanceMeters As Double, YDistanceMeters As Double, PlaneDistanceMeters As Double, sngRotationRAD As Single,
                               strPart1 As String, intInstance1 As Short, strPart2 As String, intInstance2 As Short, strJoinedPart As String, strAssyName As String)
        ' Builds the instance suffix, e.g. instance 1 in assembly "Box" gives "-1@Box", so part
        ' "Sun" becomes "Sun-1@Box".
        Dim strComponentName1 As String = "-" + intInstance1.ToString + "@" + strAssyName
        Dim strComponentName2 As String = "-" + intInstance2.ToString + "@" + strAssyName
        Dim blnstatus As Boolean
        Dim objmate2 As Object
        Dim intErrorStatus As Long
        Dim myAssemblyDoc As SldWorks.AssemblyDoc
        Dim myModelDoc As SldWorks.ModelDoc2
        Dim mySelection As Object

        strPart1 = strPart1 + strComponentName1
        strPart2 = strPart2 + strComponentName2

        myAssemblyDoc = objAssy
        Dim objCad As SldWorks.SldWorks = DraviRix.GetCAD
        myModelDoc = objCad.IActiveDoc2
        ' Only this routine checks for a missing active document; without one it adds nothing.
        If myModelDoc Is Nothing Then Exit Sub
        mySelection = myModelDoc.SelectionManager
        objCad.ActiveDoc.ActiveView.FrameState = 1
        myAssemblyDoc.ClearSelection2(True)

        Dim dist As Double = Math.Sqrt((XDistanceMeters ^ 2) + (YDistanceMeters ^ 2))

        blnstatus = myModelDoc.Extension.SelectByID2("Axis1@" + strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' Pairs part 1's axis with the assembly plane that strPlane returns for index 2, for the Y
        ' offset mate.
        blnstatus = myModelDoc.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' The distance is always the magnitude and the sign picks the flip, e.g. Y = -0.05 gives
        ' 0.05 m flipped, and +0.05 gives 0.05 m unflipped.
        If YDistanceMeters < 0 Then
            objmate2 = myAssemblyDoc.AddMate2(5, 0, True, Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        Else
            objmate2 = myAssemblyDoc.AddMate2(5, 0, False, Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        End If
        myAssemblyDoc.ClearSelection2(True)
        blnstatus = myModelDoc.Extension.SelectByID2("Axis1@" + strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' Same pattern for X against the plane for index 3, but here the flip is set unless X is
        ' positive, so X = 0 is flipped while Y = 0 is not.
        blnstatus = myModelDoc.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        If XDistanceMeters > 0 Then
            objmate2 = myAssemblyDoc.AddMate2(5, 0, False, Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        Else
            objmate2 = myAssemblyDoc.AddMate2(5, 0, True, Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), Math.Abs(XDistanceMeters), 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        End If
        myAssemblyDoc.ClearSelection2(True)

        ' With no joined part, part 1's front plane pairs with part 2's front plane; otherwise it
        ' pairs with part 2's plane named "OffsetPlane" plus the joined part name.
        If strJoinedPart = "" Then
            ' Append is False here, so this select starts a fresh selection that the next select
            ' adds to.
            blnstatus = myModelDoc.Extension.SelectByID2(strFrontPlanePart + "@" + strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
            blnstatus = myModelDoc.Extension.SelectByID2(strFrontPlanePart + "@" + strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        Else
            Dim offsetPlaneName As String = "OffsetPlane" + strJoinedPart
            blnstatus = myModelDoc.Extension.SelectByID2(strFrontPlanePart + "@" + strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
            blnstatus = myModelDoc.Extension.SelectByID2(offsetPlaneName + "@" + strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        End If
        ' Zero spacing makes a coincident mate (type 0); any other value makes a distance mate
        ' (type 5) whose flip follows the sign.
        If PlaneDistanceMeters = 0 Then
            objmate2 = myAssemblyDoc.AddMate2(0, 0, False, 0, 0, 0, 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        ElseIf PlaneDistanceMeters > 0 Then
            myAssemblyDoc.AddMate2(5, 0, True, PlaneDistanceMeters, 0, 0, 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        Else
            myAssemblyDoc.AddMate2(5, 0, False, PlaneDistanceMeters, 0, 0, 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        End If
        myAssemblyDoc.ClearSelection2(True)
        myAssemblyDoc.ClearSelection2(True)
        ' Both axes are selected last because the gear mate needs exactly these two entities.
        blnstatus = myModelDoc.Extension.SelectByID2("Axis1@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        blnstatus = myModelDoc.Extension.SelectByID2("Axis1@" + strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' Type 10 is a gear mate. Dividing both tooth counts by 1000 keeps their ratio, e.g. 20
        ' and 40 teeth give 0.02 : 0.04, which is 1 : 2.
        objmate2 = myAssemblyDoc.AddMate2(10, -1, False, 0.001, 0.0, 0.0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 30.0 * (Math.PI / 180), 30.0 * (Math.PI / 180), intErrorStatus)
    End Sub

    ''' <summary>
    ''' Ties part 1 to the carrier by plane spacing and a coincident axis, then gear-meshes part 1
    ''' with part 2.
    ''' </summary>
    Public Sub AddCadCycloidMates(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double,
                               CenterDistanceMeters As Double, PlaneDistanceMeters As Double,
                               strPart1 As String, strTrailer1 As String, strPart2 As String, strCarrier As String, strTrailer2 As String)
        Dim blnstatus As Boolean
        Dim objmate2 As Object
        Dim intErrorStatus As Long
        Dim myAssemblyDoc As SldWorks.AssemblyDoc
        Dim myModelDoc As SldWorks.ModelDoc2
        Dim mySelection As Object

        strPart1 = strPart1 + strTrailer1
        strPart2 = strPart2 + strTrailer2
        ' The carrier takes part 2's suffix, so both must be in the same assembly context.
        strCarrier = strCarrier + strTrailer2
        myAssemblyDoc = objAssy
        Dim objCad As SldWorks.SldWorks = DraviRix.GetCAD
        myModelDoc = objCad.IActiveDoc2
        mySelection = myModelDoc.SelectionManager
        objCad.ActiveDoc.ActiveView.FrameState = 1
        myAssemblyDoc.ClearSelection2(True)
        ' Plane spacing follows the same rule as in the gear routine: coincident at zero,
        ' otherwise a distance mate flipped for positive values.
        blnstatus = myModelDoc.Extension.SelectByID2(strFrontPlanePart + "@" + strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        blnstatus = myModelDoc.Extension.SelectByID2(strFrontPlanePart + "@" + strCarrier, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        If PlaneDistanceMeters = 0 Then
            objmate2 = myAssemblyDoc.AddMate2(0, 0, False, 0, 0, 0, 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        ElseIf PlaneDistanceMeters > 0 Then
            myAssemblyDoc.AddMate2(5, 0, True, PlaneDistanceMeters, 0, 0, 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        Else
            myAssemblyDoc.AddMate2(5, 0, False, PlaneDistanceMeters, 0, 0, 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        End If
        myAssemblyDoc.ClearSelection2(True)
        blnstatus = myModelDoc.Extension.SelectByID2("Axis1@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        ' The carrier's Axis2 is its mounting axis here, matched by a coincident mate with closest
        ' alignment.
        blnstatus = myModelDoc.Extension.SelectByID2("Axis2@" + strCarrier, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        objmate2 = myAssemblyDoc.AddMate3(0, 2, False, 0.0, 0.0, 0.0, 1.0, 1.0, 0.0, 0.0, 0.0, 0, intErrorStatus)
        myAssemblyDoc.ClearSelection2(True)
        myAssemblyDoc.ClearSelection2(True)
        blnstatus = myModelDoc.Extension.SelectByID2("Axis1@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        blnstatus = myModelDoc.Extension.SelectByID2("Axis1@" + strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' Same tooth-count ratio as in AddCadGearMates, now between part 1 and part 2.
        objmate2 = myAssemblyDoc.AddMate2(10, -1, False, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 30.0 * (Math.PI / 180), 30.0 * (Math.PI / 180), intErrorStatus)
    End Sub

    ''' <summary>
    ''' Inserts the carrier plate file at the scaled assembly position and returns whatever
    ''' AddComponentToAssembly gives back.
    ''' </summary>
    Public Function AddCarrierPlate(objCad As Object, objCadAssy As Object,
                                    myAP As AssyPosition, objPC As PlanetCarrier, myInstance As Integer, dblCadScaling As Double,
                                    ByRef strPathNameExt As String) As Object
        Dim objReturn As Object = Nothing
        Dim mycad As SldWorks.SldWorks

        mycad = objCad
        ' Y and Z are negated and every coordinate is multiplied by dblCadScaling, e.g. position
        ' (1, 2, 3) at scale 0.001 goes in at (0.001, -0.002, -0.003). The angle is 0 and the axis
        ' is Z.
        objReturn = AddComponentToAssembly(mycad, objCadAssy, strPathNameExt, "Default", myAP.dblX * dblCadScaling, -myAP.dblY * dblCadScaling, -myAP.dblZ * dblCadScaling, 0, "Z"c)

        Return objReturn
    End Function

    ''' <summary>
    ''' Puts each planet instance on its own carrier axis with a coincident axis mate. The count
    ''' comes from the global planet count, not from a parameter.
    ''' </summary>
    Public Sub AddCadPlanet1ToCarrierMate(objAssy As Object,
                               PlaneDistanceMeters As Double, apPlanet1 As AssyPosition, strTrailer1 As String, apCarrier As AssyPosition, strTrailer3 As String)
        Dim blnstatus As Boolean
        Dim objmate2 As Object
        Dim intErrorStatus As Long
        Dim i As Short
        Dim myAssemblyDoc As SldWorks.AssemblyDoc
        Dim myModelDoc As SldWorks.ModelDoc2
        Dim mySelection As Object

        myAssemblyDoc = objAssy
        Dim objCad As SldWorks.SldWorks = DraviRix.GetCAD
        myModelDoc = objCad.IActiveDoc2
        mySelection = myModelDoc.SelectionManager
        objCad.ActiveDoc.ActiveView.FrameState = 1
        myAssemblyDoc.ClearSelection2(True)

        ' Planet i pairs with carrier axis i+1, e.g. planet 1 with Axis2 and planet 3 with Axis4.
        ' A count of zero adds no mates.
        For i = 1 To Default1.objAssemblyDraviRix.intPlanets
            ' The planet name gets "-i@" before strTrailer1, but the carrier name gets strTrailer3
            ' with no separator, so strTrailer3 must already start with the needed delimiter.
            Dim myAxis1String As String = "Axis1@" + apPlanet1.objComponent.strname + "-" + i.ToString + "@" + strTrailer1
            Dim myAxis2String As String = "Axis" + (i + 1).ToString + "@" + apCarrier.objComponent.strname + strTrailer3
            ' Clearing before and after each pair stops a leftover selection from joining the next
            ' mate.
            myAssemblyDoc.ClearSelection2(True)
            blnstatus = myModelDoc.Extension.SelectByID2(myAxis1String, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
            blnstatus = myModelDoc.Extension.SelectByID2(myAxis2String, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
            objmate2 = myAssemblyDoc.AddMate3(0, 2, False, 0.0, 0.0, 0.0, 1.0, 1.0, 0.0, 0.0, 0.0, 0, intErrorStatus)
            myAssemblyDoc.ClearSelection2(True)
        Next
    End Sub

    ''' <summary>
    ''' Sets the spacing between part 1's and strSun's front planes, then gear-meshes their axes.
    ''' The planet index, planet count, offsets, carrier and return angle are not used here.
    ''' </summary>
    Public Sub AddCadPlanetToCarrierGearMate(objAssy As Object, dblTeeth1 As Double, dblTeeth2 As Double, intPlanet As Integer, intNumOfPlanets As Integer, sngPreRotate As Single,
                                            XDistanceMeters As Double, YDistanceMeters As Double, PlaneDistanceMeters As Double,
                                            strPart1 As String, strTrailer1 As String, strSun As String, strTrailer2 As String, strCarrier As String, strTrailer3 As String, ByRef sngReturnAngle As Single, isRing As Boolean)
        Dim blnstatus As Boolean
        Dim objmate2 As Object
        Dim intErrorStatus As Long
        Dim myAssemblyDoc As SldWorks.AssemblyDoc
        Dim myModelDoc As SldWorks.ModelDoc2
        Dim mySelection As Object

        strPart1 = strPart1 + strTrailer1
        strSun = strSun + strTrailer2
        myAssemblyDoc = objAssy
        Dim objCad As SldWorks.SldWorks = DraviRix.GetCAD
        myModelDoc = objCad.IActiveDoc2
        mySelection = myModelDoc.SelectionManager
        objCad.ActiveDoc.ActiveView.FrameState = 1
        myAssemblyDoc.ClearSelection2(True)
        myAssemblyDoc.ClearSelection2(True)
        blnstatus = myModelDoc.Extension.SelectByID2(strFrontPlanePart + "@" + strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        blnstatus = myModelDoc.Extension.SelectByID2(strFrontPlanePart + "@" + strSun, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        If PlaneDistanceMeters = 0 Then
            ' The zero case uses AddMate3 with the positioning-only flag False, while the nonzero
            ' cases use AddMate2 distance mates flipped by sign.
            objmate2 = myAssemblyDoc.AddMate3(0, 2, False, 0, 0, 0, 1.0, 1.0, 0.0, 0.0, 0.0, False, intErrorStatus)
        ElseIf PlaneDistanceMeters > 0 Then
            myAssemblyDoc.AddMate2(5, 0, True, PlaneDistanceMeters, 0, 0, 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        Else
            myAssemblyDoc.AddMate2(5, 0, False, PlaneDistanceMeters, 0, 0, 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        End If
        myAssemblyDoc.ClearSelection2(True)
        blnstatus = myModelDoc.Extension.SelectByID2("Axis1@" + strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        blnstatus = myModelDoc.Extension.SelectByID2("Axis1@" + strSun, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' The only difference for a ring is the alignment argument: 1 instead of -1. The ratio is
        ' built as in the other gear mates.
        If Not isRing Then
            objmate2 = myAssemblyDoc.AddMate2(10, -1, False, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 30.0 * (Math.PI / 180), 30.0 * (Math.PI / 180), intErrorStatus)
        Else
            objmate2 = myAssemblyDoc.AddMate2(10, 1, False, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 30.0 * (Math.PI / 180), 30.0 * (Math.PI / 180), intErrorStatus)
        End If
        myAssemblyDoc.ClearSelection2(True)
    End Sub

    ''' <summary>
    ''' Mounts a new planet part on the carrier: coincident axis, then front-plane spacing to the
    ''' existing planet part, then coincident top planes.
    ''' </summary>
    Public Sub AddCadPlanetToCarrierPlanetShaftMate(objAssy As Object, intPlanet As Integer, PlaneDistanceMeters As Double, strPlanetNew As String, strTrailer1 As String,
                                     strPlanet As String, strTrailer2 As String, strCarrier As String)
        Dim blnstatus As Boolean
        Dim objmate2 As Object
        Dim intErrorStatus As Long
        Dim myAssemblyDoc As SldWorks.AssemblyDoc
        Dim myModelDoc As SldWorks.ModelDoc2
        Dim mySelection As Object

        ' The carrier name is used as given, with no suffix appended.
        strPlanetNew = strPlanetNew + strTrailer1
        strPlanet = strPlanet + strTrailer2
        myAssemblyDoc = objAssy
        Dim objCad As SldWorks.SldWorks = DraviRix.GetCAD
        myModelDoc = objCad.IActiveDoc2
        mySelection = myModelDoc.SelectionManager
        objCad.ActiveDoc.ActiveView.FrameState = 1
        myAssemblyDoc.ClearSelection2(True)
        myAssemblyDoc.ClearSelection2(True)
        blnstatus = myModelDoc.Extension.SelectByID2("Axis1@" + strPlanetNew, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        ' Carrier axis number is 2 + intPlanet, e.g. planet 1 uses Axis3.
        ' AddCadPlanet1ToCarrierMate maps planet 1 to Axis2.
        blnstatus = myModelDoc.Extension.SelectByID2("Axis" + (2 + intPlanet).ToString + "@" + strCarrier, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        objmate2 = myAssemblyDoc.AddMate3(0, 2, False, 0.0, 0.0, 0.0, 1.0, 1.0, 0.0, 0.0, 0.0, 0, intErrorStatus)
        myAssemblyDoc.ClearSelection2(True)

        blnstatus = myModelDoc.Extension.SelectByID2(strFrontPlanePart + "@" + strPlanetNew, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        blnstatus = myModelDoc.Extension.SelectByID2(strFrontPlanePart + "@" + strPlanet, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        If PlaneDistanceMeters = 0 Then
            objmate2 = myAssemblyDoc.AddMate3(0, 2, False, 0.0, 0.0, 0.0, 1.0, 1.0, 0.0, 0.0, 0.0, False, intErrorStatus)
        ElseIf PlaneDistanceMeters > 0 Then
            ' Unlike the other routines, the distance is also passed as both limits.
            myAssemblyDoc.AddMate2(5, 0, True, PlaneDistanceMeters, PlaneDistanceMeters, PlaneDistanceMeters, 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        Else
            myAssemblyDoc.AddMate2(5, 0, False, PlaneDistanceMeters, PlaneDistanceMeters, PlaneDistanceMeters, 1.0, 1.0, 0.0, 0.0, 0.0, intErrorStatus)
        End If
        myAssemblyDoc.ClearSelection2(True)

        blnstatus = myModelDoc.Extension.SelectByID2(strTopPlanePart + "@" + strPlanetNew, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        blnstatus = myModelDoc.Extension.SelectByID2(strTopPlanePart + "@" + strPlanet, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Aligning the top planes fixes the part's rotation about the shared axis.
        objmate2 = myAssemblyDoc.AddMate3(0, 0, False, 0.0, 0.0, 0.0, 1.0, 1.0, 0.0, 0.0, 0.0, False, intErrorStatus)
    End Sub

    ''' <summary>
    ''' Fixes one component in place so the other mates have a grounded reference.
    ''' </summary>
    Public Sub AddCadGearFixedMates(objAssy As Object, strPart1 As String, strTrailer1 As String)
        Dim myAssemblyDoc As SldWorks.AssemblyDoc
        Dim myModelDoc As SldWorks.ModelDoc2
        Dim mySelection As Object

        myAssemblyDoc = objAssy
        strPart1 = strPart1 + strTrailer1
        Dim objCad As SldWorks.SldWorks = DraviRix.GetCAD
        myModelDoc = objCad.IActiveDoc2
        mySelection = myModelDoc.SelectionManager
        objCad.ActiveDoc.ActiveView.FrameState = 1
        myAssemblyDoc.ClearSelection2(True)

        ' The name is the part plus trailer only, with no entity prefix, because the whole
        ' component is selected and FixComponent acts on the current selection.
        Dim blnstatus As Boolean = myModelDoc.Extension.SelectByID2(strPart1, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        myModelDoc.FixComponent()
        myAssemblyDoc.ClearSelection2(True)
    End Sub
End Module
End Namespace
