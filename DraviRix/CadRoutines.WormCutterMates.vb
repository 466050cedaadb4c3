' Builds SOLIDWORKS assembly mates for gear models, and uses them to cut a worm wheel by cavity.
' Each routine gets the running application from GetCAD, selects entities by name strings that
' combine module-level plane and point names with component paths, and then adds a mate from the
' current selection, so the selection state carries over from one call to the next. For that
' reason the selections are cleared between mates. CavityCutTheWheelRev1 adds numbered cutter
' instances and places each one with AddCadWormCutterMatesRev1. It then puts the wheel in edit
' mode and subtracts all the cutters from it with a cavity. The other routines mate a worm cutter,
' a rack and pinion, or a bevel gear pair.
Imports DalleRia.WormGearSet
Imports SldWorks
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Math
Namespace Global.DraviRix

Partial Module CadRoutines

    ''' <summary>
    ''' Cuts the wheel by placing intNumberOfCuts cutter copies at stepped positions and subtracting
    ''' them all at once. The component names it builds ("Cutter-i@InterimAssy", WheelName &amp;
    ''' "-1@InterimAssy") assume the instances are numbered 1 to n in the order they were inserted.
    ''' With zero cuts, no cutter is added or selected before InsertCavity4 runs.
    ''' </summary>
    Public Sub CavityCutTheWheelRev1(objAssy As Object, dblCDMeters As Double, dblPitchDiameterMeters As Double, intNumberOfCuts As Short, dblWheelLeadMeters As Double, WheelName As String, CutterName As String, intTeeth As Short, intThreads As Short, myTweek As Double, Direction As Direction)
        Dim swApp As Object
        Dim Part As SldWorks.PartDoc
        Dim myModelDoc As Object
        Dim ret As Object
        Dim assemblyDoc As SldWorks.AssemblyDoc
        Dim mySelMgr As SldWorks.SelectionMgr
        Dim retAssy As Object
        Dim retval As Boolean
        Dim i As Int16
        Dim dblWheelStartAngle As Double
        Dim strSketchName As String
        Dim myTweekTemp As Double

        swApp = GetCAD()

        'Make Cavity
        Pause(2000)
        ' The active document is read after a 2 s pause. If it is not yet an assembly, the code
        ' waits another 2 s and retries once; a second failure shows a message and ends the
        ' routine.
        myModelDoc = swApp.ActiveDoc
        If TypeOf myModelDoc Is SldWorks.AssemblyDoc Then
            myModelDoc.EditAssembly()
        Else
            Pause(2000)
            myModelDoc = swApp.ActiveDoc
            Try
                myModelDoc.EditAssembly()
            Catch ex As Exception
                MessageBox.Show("There is a problem editing the assembly. Please restart DraviRix and SOLIDWORKS.  Also check the task manager for an extra running process of SOLIDWORKS.", "DraviRix", MessageBoxButtons.OK)
                Exit Sub
            End Try
        End If
        assemblyDoc = swApp.ActiveDoc

        mySelMgr = myModelDoc.SelectionManager

        strSketchName = CutterName

        ' A copy of the tweak factor is used inside the loop, so every cut is scaled by the same
        ' value.
        myTweekTemp = myTweek
        For i = 1 To intNumberOfCuts
            ret = AddComponentToAssembly(objCAD, objCadAssy, strSketchName, "Default", 0, 0, 0, 0, "Z"c)
            If ret Is Nothing Then MessageBox.Show(strSketchName & "  add is nothing")
            ' The lead is split evenly across the cuts. For example, with a lead of 0.01 m, 4 cuts
            ' and a tweak of 1, i=1 gives 0.0025 and i=4 gives 0.01. This value becomes the offset
            ' along the axis in the cutter's mates.
            dblWheelStartAngle = ((dblWheelLeadMeters * i) / intNumberOfCuts) * myTweekTemp
            ' The literal "Cutter" must match the instance names selected later for the cavity,
            ' because the mate routine builds "CutterPlane@Cutter-i@InterimAssy" from it.
            AddCadWormCutterMatesRev1(objCadAssy, dblPitchDiameterMeters, dblCDMeters, dblWheelStartAngle, "Cutter", i, Direction)
        Next i

        'cavity
        retval = myModelDoc.SelectByID(WheelName & "-1" & "@" & "InterimAssy", "COMPONENT", 0, 0, 0)
        ' The wheel component was selected just before this line, so EditPart opens the wheel for
        ' in-context editing. The cavity is then applied to the wheel rather than to the assembly.
        myModelDoc.EditPart()
        myModelDoc.ClearSelection2(True)
        ' The first cutter is picked with SelectByID, which starts a new selection. Each later
        ' cutter is added with AndSelectByID, so all n cutters are selected together for one
        ' cavity.
        For i = 1 To intNumberOfCuts
            If i = 1 Then
                retval = myModelDoc.SelectByID("Cutter-" & i.ToString & "@InterimAssy", "COMPONENT", 0, 0, 0)
            Else
                retval = myModelDoc.AndSelectByID("Cutter-" & i.ToString & "@InterimAssy", "COMPONENT", 0, 0, 0)
            End If
        Next
        myModelDoc.InsertCavity4(0, 0, 0, True, 1, -1)
        myModelDoc.ClearSelection2(True)
        retval = myModelDoc.SelectByID(WheelName & "-1" & "@" & "InterimAssy", "COMPONENT", 0, 0, 0)
        ' The wheel is selected again after the cavity, and its external references are broken.
        ' This removes the wheel geometry's link to the cutter positions.
        myModelDoc.BreakAllExternalReferences()

        ' Returns from wheel editing to the assembly.
        objCadAssy.EditAssembly()

    End Sub

    ''' <summary>Changes the name of the cavity based on the new convention used in solidworks 2015</summary>
    Public Function RenameCavityRev1(objPart As PartDoc)
        Dim objFeature As SldWorks.Feature

        ' Walks the feature list from FirstFeature through GetNextFeature. Only the first feature
        ' whose name starts with "Cavity" is renamed and returned. If no feature matches, the
        ' result is Nothing.
        objFeature = objPart.FirstFeature
        Do Until objFeature Is Nothing
            If Left(objFeature.Name, 6) = "Cavity" Then
                'revert to older convention
                objFeature.Name = "HobSide1"
                Return objFeature
            End If
            objFeature = objFeature.GetNextFeature
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Places one cutter instance with four mates. Its right plane is coincident with the assembly
    ''' front plane. Its top plane is set at centre distance from the origin point. Its CutterPlane
    ''' is set at dblBaseLineDistMeters from that point. Finally, CutterPlane is set at an angle to
    ''' the assembly right plane that grows with that same distance.
    ''' </summary>
    Public Sub AddCadWormCutterMatesRev1(objAssy As Object, dblPitchDiaMeters As Double, dblCDMeters As Double, dblBaseLineDistMeters As Double, strCutter As String, intInstance As Short, Direction As Direction)

        Dim swApp As SldWorks.SldWorks
        Dim myModelDoc As SldWorks.ModelDoc2
        Dim controllingValue As Object
        Dim retval As Boolean
        Dim myMate As Object
        Dim alignment As Integer
        Dim retError As Integer
        Dim assemblyDoc As AssemblyDoc
        Dim retAssy As Object
        Dim ret As Object

        assemblyDoc = objAssy

        swApp = GetCAD()
        myModelDoc = swApp.IActiveDoc2
        controllingValue = myModelDoc.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1
        assemblyDoc.ClearSelection2(True)

        assemblyDoc.ClearSelection2(True)

        retval = myModelDoc.Extension.SelectByID2(strRightPlanePart & "@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = assemblyDoc.AddMate2(0, 2, False, 0, 0, 0, 1, 1, 0, 0, 0, retError)

        retval = myModelDoc.Extension.SelectByID2(strPoint1atOriginAssy, "EXTSKETCHPOINT", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2(strTopPlanePart & "@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' Only instance 1 gets its centre distance reduced by 0.00001 m. Every other instance uses
        ' the value as passed.
        If intInstance = 1 Then dblCDMeters = dblCDMeters - 0.00001

        ' Distance mate (type 5). The same value is passed as the distance and as both limits, so
        ' the distance is fixed rather than given a range.
        assemblyDoc.AddMate3(5, 0, True, dblCDMeters, dblCDMeters, dblCDMeters, 1, 1, 0, 0, 0, False, retError)

        assemblyDoc.ClearSelection2(True)

        retval = myModelDoc.Extension.SelectByID2(strPoint1atOriginAssy, "EXTSKETCHPOINT", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2("CutterPlane@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        assemblyDoc.AddMate3(5, 0, True, dblBaseLineDistMeters, dblBaseLineDistMeters, dblBaseLineDistMeters, 1, 1, 0, 0, 0, False, retError)

        assemblyDoc.ClearSelection2(True)

        retval = myModelDoc.Extension.SelectByID2("CutterPlane@" & strCutter & "-" & intInstance.ToString & "@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2(strRightPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        Dim WormCutterRotate As Double
        ' Simplifies to 2·dist/pitchDia radians, which is the axial offset divided by the pitch
        ' radius. For example, 0.0025 m on a 0.05 m pitch diameter gives 0.1 rad. The further a
        ' cutter is shifted, the more it is turned.
        WormCutterRotate = ((dblBaseLineDistMeters / (dblPitchDiaMeters * PI)) * PI * 2)
        ' Angle mate (type 6). The rotation above is used as the angle and as both angle limits.
        assemblyDoc.AddMate3(6, 2, True, 0, 0, 0, 1, 1, WormCutterRotate, WormCutterRotate, WormCutterRotate, False, retError)


        assemblyDoc.ClearSelection2(True)

    End Sub

    ''' <summary>
    ''' Places a single cutter (instance -1) against a wheel. It then stops so that the user can
    ''' finish the last mate by hand. Several parameters are not read by this routine.
    ''' </summary>
    Public Sub AddCadWormCutterMates(objAssy As Object, dblPitchDia As Double, dblCDMeters As Double, dblStartHob As Double, strWheel As String, strCutter As String, Direction As Direction)

        Dim swApp As SldWorks.SldWorks
        Dim myModelDoc As SldWorks.ModelDoc2
        Dim controllingValue As Object
        Dim retval As Boolean
        Dim myMate As Object
        Dim alignment As Integer
        Dim retError As Long
        Dim assemblyDoc As AssemblyDoc
        Dim retAssy As Object
        Dim ret As Object

        assemblyDoc = objAssy

        swApp = GetCAD()
        myModelDoc = swApp.IActiveDoc2
        controllingValue = myModelDoc.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1
        assemblyDoc.ClearSelection2(True)

        retval = myModelDoc.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2(strTopPlanePart & "@" & strCutter & "-1@InterimAssy", "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' A zero centre distance gives a coincident mate between the top planes. Any other value
        ' gives a distance mate through the older AddMate call.
        If dblCDMeters = 0 Then
            myMate = assemblyDoc.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, retError)
        Else
            assemblyDoc.AddMate(5, 0, False, dblCDMeters, 0)
        End If


        retval = myModelDoc.Extension.SelectByID2("CutterPlane@" & strCutter & "-1@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2("CutterStartPlane", "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' For example, dblStartHob = 2 gives a spacing of 0.2.
        assemblyDoc.AddMate(5, 0, True, dblStartHob * 0.1, 0)   'space module from hob between two facing surfaces
        assemblyDoc.ClearSelection2(True)


        retval = myModelDoc.Extension.SelectByID2(strRightPlanePart & "@" & strCutter & "-1@InterimAssy", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2(strFrontPlanePart, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = assemblyDoc.AddMate2(0, 2, False, 0, 0, 0, 1, 1, 0, 0, 0, retError)
        ' The cutter axis and a wheel sketch arc are preselected with different selection marks
        ' (64 and 128). This leaves the two entities ready for the manual rack mate prompted next.
        retval = myModelDoc.Extension.SelectByID2("Axis1@" & strCutter & "-1@InterimAssy", "AXIS", 0, 0, 0, False, 64, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2("Arc1@AuxiliarySketchWormGearSet01@WormWheel-1@InterimAssy", "EXTSKETCHSEGMENT", 0, 0, 0, True, 128, Nothing, 0)

        ' Execution blocks here until the user closes the message box. Only then is the selection
        ' cleared, so the mate must be made while the preselection is still active.
        MessageBox.Show("Manually add the rack mate now, then click OK to continue.", "DraviRix", MessageBoxButtons.OK)
        assemblyDoc.ClearSelection2(True)
    End Sub

    ''' <summary>
    ''' Positions a rack against a pinion with plane mates, then adds a rack-and-pinion mate using
    ''' dblPitchDia. Both components are fixed while that mate is created and unfixed afterwards, so
    ''' only the mates hold them in place.
    ''' </summary>
    Public Sub AddCadRackToGearMates(objAssy As Object, dblPitchDia As Double, dblCD As Double, PlaneDistanceMeters As Double, dblHalfPitch As Double, strRack As String, strPinion As String, strArcName As String)
        Dim swApp As SldWorks.SldWorks
        Dim myModelDoc As SldWorks.ModelDoc2
        Dim controllingValue As Object
        Dim retval As Boolean
        Dim myMate As Object
        Dim alignment As Integer
        Dim retError As Long
        Dim assemblyDoc As SldWorks.AssemblyDoc
        Dim retAssy As Object
        Dim ret As Object


        assemblyDoc = objAssy

        swApp = GetCAD()
        myModelDoc = swApp.IActiveDoc2
        ' If no document is active, the routine ends before any selection or mate is made.
        If myModelDoc Is Nothing Then
            Exit Sub
        End If
        controllingValue = myModelDoc.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1
        assemblyDoc.ClearSelection2(True)

        retval = myModelDoc.Extension.SelectByID2(strFrontPlanePart & "@" & strRack, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2(strFrontPlanePart & "@" & strPinion, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' A zero plane distance gives a coincident mate between the two front planes. Otherwise a
        ' distance mate with alignment 1 is added.
        If PlaneDistanceMeters = 0 Then
            myMate = assemblyDoc.AddMate2(0, 0, True, 0, 0, 0, 1, 1, 0, 0, 0, retError)
        Else
            assemblyDoc.AddMate(5, 1, False, PlaneDistanceMeters, 0)
        End If

        assemblyDoc.ClearSelection2(True)
        assemblyDoc.ClearSelection2(True)
        retval = myModelDoc.Extension.SelectByID2(strRightPlanePart & "@" & strRack, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = assemblyDoc.AddMate2(5, 0, True, dblCD, dblCD, dblCD, 1, 1, 0, 0, 0, retError)

        assemblyDoc.ClearSelection2(True)
        assemblyDoc.ClearSelection2(True)
        retval = myModelDoc.Extension.SelectByID2(strTopPlanePart & "@" & strRack, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Half-pitch distance mate with the positioning-only flag set. It moves the rack into
        ' place but is not kept as a lasting constraint.
        myMate = assemblyDoc.AddMate3(5, 0, True, dblHalfPitch, dblHalfPitch, dblHalfPitch, 1, 1, 0, 0, 0, True, retError)

        assemblyDoc.ClearSelection2(True)

        ' Fixing both parts keeps them from moving while the rack-and-pinion mate is solved from
        ' the preselected axis and arc.
        retval = myModelDoc.Extension.SelectByID2(strRack, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        myModelDoc.FixComponent()
        assemblyDoc.ClearSelection2(True)
        retval = myModelDoc.Extension.SelectByID2(strPinion, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        myModelDoc.FixComponent()
        assemblyDoc.ClearSelection2(True)

        retval = myModelDoc.Extension.SelectByID2("Axis1@" & strRack, "AXIS", 0, 0, 0, True, 64, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2(strArcName & "@" & strPinion, "EXTSKETCHSEGMENT", -0.01005700731183, 0.02332416352047, 0, True, 128, Nothing, 0)
        Dim VersionNumber As String
        VersionNumber = swApp.RevisionNumber
        ' Reads the first two characters of RevisionNumber, for example "27.1" gives 27. Revisions
        ' above 26 build the mate through CreateMateData and CreateMate. Earlier ones use AddMate3
        ' with type 13 and the pitch diameter in the ratio argument.
        If Val(Left(VersionNumber, 2)) > 26 Then
            Dim mateData As SldWorks.RackPinionMateFeatureData
            mateData = myModelDoc.CreateMateData(13) '(swMateType_e.swMateRACKPINION)
            mateData.DiameterType = 0 ' (swRackPinionSpecifyBy_e.swRackPinionSpecifyBy_PitchDiameter)
            mateData.DiameterVal = dblPitchDia
            mateData.Reverse = False
            Dim myMateFeature As SldWorks.Feature
            myMateFeature = myModelDoc.CreateMate(mateData)
            myModelDoc.ClearSelection2(True)
            myModelDoc.EditRebuild3()
        Else
            myMate = assemblyDoc.AddMate3(13, 1, False, 0, 0, 0, dblPitchDia, 1, 0, 0, 0, False, retError)
            assemblyDoc.ClearSelection2(True)

        End If

        ' Unfixing both parts afterwards leaves them free to move under the new mates.
        retval = myModelDoc.Extension.SelectByID2(strRack, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        myModelDoc.UnfixComponent()
        assemblyDoc.ClearSelection2(True)
        retval = myModelDoc.Extension.SelectByID2(strPinion, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        myModelDoc.UnfixComponent()
        assemblyDoc.ClearSelection2(True)


    End Sub


    ''' <summary>
    ''' Mates a bevel pair. Both origins coincide, part 1's axis lies on the assembly top plane, and
    ''' the two axes are set at the pitch angle. Part 1 is turned by half a tooth when part 2 has an
    ''' even tooth count, and a gear mate links the two axes.
    ''' </summary>
    Public Sub AddCadBevelGearMates(objAssy As Object, intTeeth1 As Integer, intTeeth2 As Integer, dblPitchAngle As Double, strPart1 As String, strPart2 As String, strTrailer1 As String, strTrailer2 As String)
        Dim swApp As SldWorks.SldWorks
        Dim myModelDoc As SldWorks.ModelDoc2
        Dim controllingValue As Object
        Dim retval As Boolean
        Dim myMate As Object
        Dim alignment As Integer
        Dim retError As Long
        Dim assemblyDoc As AssemblyDoc
        Dim retAssy As Object
        Dim ret As Object
        Dim mateAlign As Integer
        Dim swMateAlignAllUnknown As Integer
        Dim angleInRad As Double

        ' If objAssy cannot be cast to AssemblyDoc, the routine ends without making any mate.
        Try
            assemblyDoc = objAssy
        Catch ex As Exception
            Exit Sub
        End Try

        swApp = GetCAD()
        myModelDoc = swApp.IActiveDoc2
        controllingValue = myModelDoc.SelectionManager

        ' Errors from setting the view frame state are ignored, so mating goes ahead without a
        ' usable view.
        Try
            swApp.ActiveDoc.ActiveView.FrameState = 1
        Catch ex As Exception
        End Try

        retval = myModelDoc.Extension.SelectByID2("Point1@Origin", "EXTSKETCHPOINT", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2("Point1@Origin@" & strPart1, "EXTSKETCHPOINT", 0, 0, 0, True, 0, Nothing, 0)
        myMate = assemblyDoc.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, retError)

        assemblyDoc.ClearSelection2(True)

        retval = myModelDoc.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate = assemblyDoc.AddMate2(0, 0, False, 0, 0, 0, 1, 1, 0, 0, 0, retError)

        assemblyDoc.ClearSelection2(True)

        retval = myModelDoc.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        ' Converts degrees to radians. For example, a pitch angle of 45 becomes 0.7854 rad.
        angleInRad = dblPitchAngle * (PI / 180)
        myMate = assemblyDoc.AddMate3(6, -1, False, 0, 0, 0, 0.001, 0.001, angleInRad, angleInRad, angleInRad, False, retError)

        'Phase the bevel gear pair so they mesh
        If IsEven(intTeeth2) = True Then
            retval = myModelDoc.Extension.SelectByID2(strRightPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
            retval = myModelDoc.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            ' PI / teeth1 is half of gear 1's tooth pitch. For example, 20 teeth gives 0.157 rad.
            ' This is added as a positioning-only angle mate, which shifts tooth and gap into
            ' step.
            angleInRad = PI / intTeeth1
            myMate = assemblyDoc.AddMate3(6, 0, False, 0, 0, 0, 0.001, 0.001, angleInRad, angleInRad, angleInRad, True, retError)
        End If

        assemblyDoc.ClearSelection2(True)

        retval = myModelDoc.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        retval = myModelDoc.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' Gear mate (type 10). The ratio numerator and denominator are teeth1/1000 and
        ' teeth2/1000, so the ratio equals the tooth counts. For example, 20 and 40 teeth give
        ' 0.02:0.04, which is 1:2.
        myMate = assemblyDoc.AddMate2(10, -1, False, 0.001, 0, 0, intTeeth1 / 1000, intTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, retError)

        assemblyDoc.ClearSelection2(True)

    End Sub


End Module
End Namespace
