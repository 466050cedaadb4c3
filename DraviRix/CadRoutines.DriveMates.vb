' Builds SolidWorks assembly mates for drive sets (belt or chain, worm, cycloidal, ACME screw and
' nut) by selecting component axes and planes with name strings of the form "entity@component" and
' then calling AddMate, AddMate2 or AddMate3 on the selected pair. Each Add* routine gets the
' application through GetCAD and selects through the active document (IActiveDoc2), but adds mates
' through the objAssy argument, so objAssy must be the active assembly. Assembly plane names come
' from strPlane and from module-level strings such as strFrontPlanePart and strTopPlaneAssy.
' Inch-based sizes are converted to meters before they reach a mate, and selection is cleared
' between mates so each mate sees only its own two entities. GetOrigin separately returns a part's
' origin sketch point.
Imports SldWorks
Imports SwConst
Namespace Global.DraviRix

Partial Module CadRoutines

    ''' <summary>
    ''' Returns Nothing if ClearSelection throws, for example when objPart does not support it, or
    ''' if the origin point cannot be selected. On success it returns the first selected object and
    ''' clears the selection again, so no selection is left on the part.
    ''' </summary>
    Public Function GetOrigin(ByVal objPart As Object) As Object
        Try
            objPart.ClearSelection()
        Catch ex As Exception
            Return Nothing
        End Try


        Dim Selected As Boolean = objPart.SelectByID("Point1@Origin", "EXTSKETCHPOINT", 0, 0, 0)
        If Selected = True Then
            Dim SelMgr As Object = objPart.SelectionManager
            If SelMgr.GetSelectedObjectCount <> 0 Then
                Dim selObj As Object = SelMgr.GetSelectedObject2(1)
                objPart.ClearSelection()
                Return selObj
            End If
        End If
        Return Nothing
    End Function

    Private Sub ChangePartColor(ByVal objPart As Object, ByVal mColor As Color)


    End Sub

    ''' <summary>
    ''' Locates part 1's axis at dblYm from assembly plane 2 and at dblXm from plane 3, ties the
    ''' front planes of both parts together, and then couples the two axes with a gear mate whose
    ''' ratio follows the tooth counts.
    ''' </summary>
    Public Sub AddCadBeltOrChainMates(ByVal objAssy As Object, _
            ByVal dblTeeth1 As Double, _
            ByVal dblTeeth2 As Double, _
            ByVal dblXm As Double, _
            ByVal dblYm As Double, _
            ByVal PlaneDistanceMeters As Double, _
            ByVal strPart1 As String, _
            ByVal strTrailer1 As String, _
            ByVal strPart2 As String, _
            ByVal strTrailer2 As String)

        Dim swApp As SldWorks.SldWorks = GetCAD()


        ' The trailers are appended before any selection string is built, so every "Axis1@" and
        ' "Plane@" name below refers to the full component name.
        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2

        Dim swAssy As SldWorks.AssemblyDoc = objAssy
        Dim longstatus As Long


        Dim swModel As ModelDoc2 = swApp.IActiveDoc2
        Dim swSelectionMgr As Object = swModel.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1

        ' The first SelectByID2 passes Append False, which replaces any selection, and the second
        ' passes True, which adds to it, so AddMate2 receives exactly the axis and the plane.
        Dim boolstatus As Boolean = swModel.Extension.SelectByID2("Axis1@" & strPart1, _
                        "AXIS", 0, 0, 0, False, 0, Nothing, 0)

        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' The distance and both of its limits are the absolute value, and the sign picks the flip
        ' instead: dblYm = -0.05 gives a 0.05 m distance with flip True.
        Dim myMate2 As Object = swAssy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, _
                    dblYm < 0, Math.Abs(dblYm), _
                    Math.Abs(dblYm), Math.Abs(dblYm), 1, 1, 0, 0, 0, longstatus)

        swAssy.ClearSelection2(True)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' The sign test is reversed from the Y mate: here a positive dblXm sets the flip.
        myMate2 = swAssy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, _
            dblXm > 0, Math.Abs(dblXm), _
            Math.Abs(dblXm), Math.Abs(dblXm), 1, 1, 0, 0, 0, longstatus)


        swAssy.ClearSelection2(True)


        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' A zero plane distance gives a coincident mate; any other value gives a distance mate
        ' through the older AddMate call, with no limits.
        If PlaneDistanceMeters = 0 Then
            myMate2 = swAssy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED, _
                                   False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
        Else
            swAssy.AddMate(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, _
           False, PlaneDistanceMeters, 0)
        End If

        swAssy.ClearSelection2(True)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        ' Only the ratio of the two numbers matters, so dividing both by 1000 keeps it: 20 and 40
        ' teeth become 0.02 and 0.04, a 1:2 ratio. The Feature result is converted to a Mate2 so
        ' that Flipped can be set afterwards.
        Dim swModAssTest As Feature = swAssy.AddMate2(swMateType_e.swMateGEAR, swMateAlign_e.swMateAlignANTI_ALIGNED, _
             False, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 30 * Math.PI / 180, 30 * Math.PI / 180, longstatus)
        Dim swMa2210 As Mate2 = swModAssTest.GetSpecificFeature2
        swMa2210.Flipped = False

    End Sub

    ''' <summary>
    ''' Mates the worm axis to assembly plane 1 and its front plane to plane 3, sets the center
    ''' distance CDMeters from plane 2, squares the worm's top plane to plane 1, rotates the wheel
    ''' by RotateWormRads through an angle mate, and finally adds a gear mate in teeth-to-threads
    ''' ratio whose flip follows the hand.
    ''' </summary>
    Public Sub AddCadWormsMates(ByVal objAssy As Object, _
        ByVal intTeeth As Integer, _
        ByVal intThreads As Integer, _
        ByVal enumDirection As WormGearSet.Direction, _
        ByVal CDMeters As Double, _
        ByVal RotateWormRads As Single, _
        ByVal strPart1 As String, _
        ByVal strPart2 As String)


        Dim swAssy As SldWorks.AssemblyDoc = objAssy
        Dim longstatus As Long

        Dim swApp As SldWorks.SldWorks = GetCAD()
        Dim swModel As ModelDoc2 = swApp.IActiveDoc2
        Dim swSelectionMgr As Object = swModel.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        ' Both selections append, which still yields exactly two entities because the selection
        ' was cleared just before.
        Dim boolstatus As Boolean = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 1), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        Dim myMate2 As Object = swAssy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED, _
                False, 0, _
                0, 0, 1, 1, 0, 0, 0, longstatus)
        swAssy.ClearSelection2(True)

        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        myMate2 = swAssy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED, _
             False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)

        swAssy.ClearSelection2(True)

        swAssy.ClearSelection2(True)

        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' In AddMate3 the argument before longstatus is the ForPositioningOnly flag; this distance
        ' mate passes False, while the perpendicular and angle mates below pass True.
        myMate2 = swAssy.AddMate3(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignANTI_ALIGNED, _
                    True, CDMeters, CDMeters, CDMeters, 1, 1, 0, 0, 0, False, longstatus)


        swAssy.ClearSelection2(True)

        boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 1), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        myMate2 = swAssy.AddMate3(swMateType_e.swMatePERPENDICULAR, swMateAlign_e.swMateAlignANTI_ALIGNED, _
            True, 0, 0, 0, 0.001, 0.001, 0, 0, 0, True, longstatus)

        swAssy.ClearSelection2(True)

        boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        ' RotateWormRads is passed in the angle position, in radians, with zero angle limits.
        myMate2 = swAssy.AddMate3(swMateType_e.swMateANGLE, swMateAlign_e.swMateAlignANTI_ALIGNED, _
                    False, 0, 0, 0, 0.001, 0.001, RotateWormRads, 0, 0, True, longstatus)

        swAssy.ClearSelection2(True)

        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)


        ' For a right-hand worm the gear mate is added with flip False and left as is. Any other
        ' direction adds it with flip True and also sets Mate2.Flipped True. The value -1 is
        ' passed directly as the alignment.
        If enumDirection = WormGearSet.Direction.Right_Hand Then

            myMate2 = swAssy.AddMate3(swMateType_e.swMateGEAR, -1, _
           False, 0.001, 0, 0, intTeeth / 1000, intThreads / 1000, 0.001, 30 * Math.PI / 180, 30 * Math.PI / 180, False, longstatus)
        Else
            Dim swModAssTest As Feature = swAssy.AddMate3(swMateType_e.swMateGEAR, -1, _
           True, 0.001, 0, 0, intTeeth / 1000, intThreads / 1000, 0.001, 30 * Math.PI / 180, 30 * Math.PI / 180, False, longstatus)
            Dim swMa2210 As Mate2 = swModAssTest.GetSpecificFeature2
            swMa2210.Flipped = True
        End If

    End Sub

    ''' <summary>
    ''' Places the lobe disc at an offset from the assembly front plane, offsets its axis by the
    ''' eccentricity dblE from the right plane and from the pin axis, and adds a gear mate in
    ''' lobes-to-pins ratio.
    ''' </summary>
    Public Sub AddCadCycloidalMates(ByVal objAssy As Object, _
        ByVal myCycloid As CycloidalSet, _
        ByVal strLobes As String, _
        ByVal strPins As String, _
        ByVal intPins As Short, _
        ByVal intLobes As Short, _
        ByVal dblE As Double)
        Dim myMate2 As Object
        Dim swAssy As SldWorks.AssemblyDoc = objAssy
        Dim longstatus As Long

        Dim swApp As SldWorks.SldWorks = GetCAD()
        Dim swModel As ModelDoc2 = swApp.IActiveDoc2
        Dim swSelectionMgr As Object = swModel.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1

        swAssy.ClearSelection2(True)
        swAssy.ClearSelection2(True)

        ' Offset is 1.1 times half the thickness, divided by myCycloid.Inch and converted from
        ' inches to meters: thickness 0.5 with Inch 1 gives 0.5 * 1.1 / 1 / 2 * 0.0254 = 0.006985
        ' m.
        Dim dblOffset As Double = myCycloid.dblThickness * 1.1 / myCycloid.Inch / 2 * 0.0254
        Dim boolstatus As Boolean = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strLobes, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        myMate2 = swAssy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, _
                    True, dblOffset, _
                    dblOffset, dblOffset, 1, 1, 0, 0, 0, longstatus)

        ' dblE is passed ByVal, so this inches-to-meters conversion stays local; for example, 0.1
        ' becomes 0.00254 m. It must come before the three mates that use dblE.
        dblE = dblE * 0.0254
        swAssy.ClearSelection2(True)
        boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strLobes, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' The flip is the negation of Formulas.IsEven(intLobes), so the lobe count decides the
        ' orientation of this coincident mate.
        myMate2 = swAssy.AddMate3(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED, _
                    Not Formulas.IsEven(intLobes), dblE, dblE, dblE, 0, 0, 0, 0, 0, True, longstatus)

        swAssy.ClearSelection2(True)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strLobes, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strRightPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        myMate2 = swAssy.AddMate3(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, _
        True, dblE, dblE, dblE, 0, 0, 0, 0, 0, True, longstatus)

        swAssy.ClearSelection2(True)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strLobes, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPins, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        ' The second eccentricity mate sets the distance between the lobe axis and the pin axis,
        ' in addition to the distance from the right plane.
        myMate2 = swAssy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, _
          True, dblE, dblE, dblE, 1, 1, 0, 0, 0, longstatus)
        swAssy.ClearSelection2(True)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strLobes, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPins, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        ' Unlike the other gear mates, the counts are passed unscaled; the ratio intLobes:intPins
        ' is the same either way.
        myMate2 = swAssy.AddMate2(swMateType_e.swMateGEAR, -1, _
           False, 0.001, 0, 0, intLobes, intPins, 0.001, 30 * Math.PI / 180, 30 * Math.PI / 180, longstatus)
        swAssy.ClearSelection2(True)
    End Sub ' AddCadCycloidalMates

    ''' <summary>
    ''' Adds a screw mate between the screw and nut axes with the thread pitch as the distance, then
    ''' makes the nut's top plane coincident with the assembly top plane.
    ''' </summary>
    Public Sub AddCadAcmeNutMates(ByVal objAssy As Object, _
         ByVal ACME As ACMEScrewThreadSet, _
         ByVal strScrew As String, _
          ByVal strNut As String)
        Dim swAssy As SldWorks.AssemblyDoc = objAssy

        Dim longstatus As Long

        Dim swApp As SldWorks.SldWorks = GetCAD()
        Dim swModel As ModelDoc2 = swApp.IActiveDoc2
        Dim swSelectionMgr As Object = swModel.SelectionManager

        swApp.ActiveDoc.ActiveView.FrameState = 1
        swAssy.ClearSelection2(True)

        ' Pitch is scaled by 25.4 / ACME.Inch to millimeters and divided by 1000 to get meters:
        ' pitch 0.2 with Inch 1 gives 0.2 * 25.4 / 1000 = 0.00508 m.
        Dim dblDist As Double = ACME.dblPitch * (25.4 / ACME.Inch) / 1000
        Dim boolstatus As Boolean = swModel.Extension.SelectByID2("Axis1@" & strScrew, _
                        "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strNut, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        Dim myMate2 As Object
        myMate2 = swAssy.AddMate3(swMateType_e.swMateSCREW, swMateAlign_e.swMateAlignALIGNED, False, dblDist, 0, 0, 0, 0, 0, 0, 0, False, longstatus)
        swAssy.ClearSelection2(True)

        ' Append False replaces the selection, so this coincident mate gets only the nut plane and
        ' the assembly top plane.
        boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strNut, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        myMate2 = swAssy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED, _
               False, 0, _
               0, 0, 1, 1, 0, 0, 0, longstatus)
        swAssy.ClearSelection2(True)
    End Sub


End Module
End Namespace
