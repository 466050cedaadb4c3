' Builds a solid part in the CAD application from a gear, spline, thread or cycloidal set object.
' CreatePartInCad asks the set for a PartFeaturesALL description, with intWorm choosing which
' generator to call, and opens a new part document. It then turns each described sketch into
' features in a fixed order: base body, tooth cut (extrude, helix, loft, sweep or guide curve),
' pattern and mirror, hubs, taper bore, keyway, joined parts, spline bore and bushing. colFeatures
' is the hand-off between steps: each tooth-producing step replaces its contents, and the pattern
' and mirror calls replicate whatever it holds at that point. objCPosition, the axis made at the
' origin, is the pattern centre for every pattern call.
Partial Module CadRoutines


    ''' <summary>
    ''' Returns False if no part document can be started; otherwise returns True, or the result of
    ''' SaveCadPart when strSaveName is not empty. S is late-bound for cases 0 to 3 and cast to
    ''' ACMEScrewThreadSet or CycloidalSet for cases 10 to 15.
    ''' </summary>
    Public Function CreatePartInCad(ByVal S As Object, ByVal myAP As AssyPosition, ByVal strSaveName As String, ByVal intWorm As Short) As Boolean
        Dim strType As String = ""
        ' Holds the features that the pattern and mirror steps replicate. Later steps either clear
        ' and refill it or replace it with the collection CreateHelix or
        ' CreateDoubleEnvelopingToothCut returns.
        Dim colFeatures As New Collection
        objCAD = GetCAD()
        Dim objCPlane As Inventor.WorkPlane
        Dim objCAxis As Inventor.WorkAxis
        Dim objCSketch(1) As Inventor.PlanarSketch
        Dim colSketches As Inventor.Sketches
        Dim i As Short, j As Short
        Dim dblScale As Double
        Dim intUnits As Integer
        Dim objDoc As Inventor.Document
        ' objCDegrees starts as Nothing and is passed to every DrawSketch call; the revolve steps
        ' below run only when it is no longer Nothing at that point.
        Dim objCPosition, objCDegrees As Object
        Dim oCurrentSketch As Inventor.PlanarSketch = Nothing
        Dim objCPartFeatures As PartFeaturesALL = Nothing
        Dim colSpline2DCI As Collection

        ' intWorm picks the feature generator: 0 plain part, 1 gear, 2 worm, 3 hob, 10 and 11 ACME
        ' nut and screw, 12 to 15 cycloidal lobes, pins, internal and external. strType is passed
        ' to ProcessCustomProperty at the end, so it labels the finished part.
        Select Case intWorm
            Case 0
                With S
                    objCPartFeatures = .PartCAD(myAP, False)
                    strType = ""
                End With

            Case 1
                With S
                    objCPartFeatures = .PartCADGear(myAP)
                    strType = "Gear"
                End With
            Case 3
                With S
                    objCPartFeatures = .PartCADhobb
                End With
            Case 2
                With S
                    objCPartFeatures = .PartCADworm
                    strType = "Worm"
                End With


            Case 10
                objCPartFeatures = CType(S, ACMEScrewThreadSet).PartCADNut
                strType = "Nut"

            Case 11
                objCPartFeatures = CType(S, ACMEScrewThreadSet).PartCADScrew
                strType = "Screw"

            Case 12
                objCPartFeatures = CType(S, CycloidalSet).PartCADLobes
                strType = "Lobes"

            Case 13
                objCPartFeatures = CType(S, CycloidalSet).PartCADPins(False)
                strType = "Pins"

            Case 14
                objCPartFeatures = CType(S, CycloidalSet).PartCADLobesINT(myAP, False)
                strType = "Internal"

            Case 15
                objCPartFeatures = CType(S, CycloidalSet).PartCAD(myAP, False)
                strType = "External"
        End Select
        ' dblScale is derived in the inch mode of CadScale and is used by almost every sketch
        ' below; only the spline bore block computes its own metre-based scale.
        dblScale = CadScale(S, CadUnits.ciIN)

        intUnits = S.Units

        objCDegrees = Nothing
        objCAD = GetCAD()
        If intWorm = 0 Then
            objDoc = CType(StartNewPart(objCAD, CStr(S.LengthUnits.ToString)), Inventor.Document)
        Else
            objDoc = CType(StartNewPart(objCAD, CStr(S.LengthUnits.ToString)), Inventor.Document)
        End If
        ' Nothing has been drawn yet at this point, so returning early leaves no partial features
        ' behind.
        If IsNothing(objDoc) Then
            MessageBox.Show("Cannot start a new part document in CAD. Reducing the number of open CAD documents and try again.", _
                                         "DalleRia", MessageBoxButtons.OK)
            Return False
        End If
        ' The view and rendering are set before any feature is built.
        Call SetToIsometricView()
        Call SetToHiddenEdgeRendering()


        ' The axis is made at the origin on the pattern plane; both the object and its Name are
        ' handed to every later pattern call as the rotation centre.
        objCPosition = CreateCadAxisAt00(objDoc, objCPartFeatures.Pattern.Plane)

        'Create the base extrusion sketch
        If objCPartFeatures.SketchExtrudeBase.SketchCI.Entities IsNot Nothing Then
            ' The base extrusion sketch receives the revolve base's axis. DrawSketch gets a scale
            ' of dblScale, 0 for the next argument, and False for the last flag, which only the
            ' tooth sketch ever sets.
            oCurrentSketch = DrawSketch(objDoc, objCPartFeatures.SketchExtrudeBase.SketchCI.Entities, objCPartFeatures.SketchExtrudeBase.SketchCI.Plane, Nothing, objCDegrees, objCPartFeatures.SketchExtrudeBase.SketchCI.SketchName, objCPartFeatures.SketchRevolveBase.Axis, dblScale, 0, False)
            ExtrudeSketchCI(objDoc, oCurrentSketch, False, False, objCPartFeatures.SketchExtrudeBase.Depth1, objCPartFeatures.SketchExtrudeBase.Depth2, dblScale, objCPartFeatures.SketchExtrudeBase.Name, objCPartFeatures.SketchExtrudeBase.intSideSE)

        End If
        'Create the base revolve sketch
        If Not objCPartFeatures.SketchRevolveBase.SketchCI.Entities Is Nothing Then

            ' Runs independently of the extrusion above, so a description may carry both a base
            ' extrusion and a base revolve.
            oCurrentSketch = DrawSketch(objDoc, objCPartFeatures.SketchRevolveBase.SketchCI.Entities, objCPartFeatures.SketchRevolveBase.SketchCI.Plane, Nothing, objCDegrees, objCPartFeatures.SketchRevolveBase.SketchCI.SketchName, objCPartFeatures.SketchRevolveBase.Axis, dblScale, 0, False)
            RevolveSketchCI(objDoc, oCurrentSketch, objCDegrees, objCPartFeatures.SketchRevolveBase.Degrees, objCPartFeatures.SketchRevolveBase.Name, objCPartFeatures.SketchRevolveBase.IsCut)
        End If


        'Create Tooth Cut sketch
        Dim oTPlane As Object, oCPlane As Object
        Dim blnSetMinorDiam As Boolean

        ' blnSetMinorDiam becomes True only for an internal spline or an internal spur; it is the
        ' final argument to DrawSketch for the tooth sketch.
        If objCPartFeatures.SketchExtrudeTooth IsNot Nothing Then
            blnSetMinorDiam = False
            If TypeOf S Is SplineInternal Then
                blnSetMinorDiam = True
            End If
            ' AndAlso keeps the CType to Spur from running when S is some other type.
            If TypeOf S Is Spur AndAlso CType(S, Spur).External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                blnSetMinorDiam = True
            End If

            oCurrentSketch = DrawSketch(objDoc, objCPartFeatures.SketchExtrudeTooth.SketchCI.Entities, objCPartFeatures.SketchExtrudeTooth.SketchCI.Plane, Nothing, objCDegrees, objCPartFeatures.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblScale, 0, blnSetMinorDiam)
            If Not oCurrentSketch Is Nothing Then
                ' The return value is kept as the seed feature. When it is not Nothing,
                ' colFeatures is reduced to this single feature so the pattern step copies only
                ' the tooth cut.
                oCPlane = ExtrudeSketchCI(objDoc, oCurrentSketch, objCPartFeatures.SketchExtrudeTooth.IsCut, False, objCPartFeatures.SketchExtrudeTooth.Depth1, objCPartFeatures.SketchExtrudeTooth.Depth2, dblScale, objCPartFeatures.SketchExtrudeTooth.Name, objCPartFeatures.SketchExtrudeTooth.intSideSE)
                If Not IsNothing(oCPlane) Then
                    colFeatures.Clear()
                    colFeatures.Add(oCPlane)
                End If

            End If
        End If

        If objCPartFeatures.HelicalRackTooth.CutName <> "" Then
            With objCPartFeatures.HelicalRackTooth

            End With
        End If

        'Create a helically swept cut and use the previous extruded cut as the base for the sweep
        If objCPartFeatures.HelicalGearTooth.CutName <> "" Then
            With objCPartFeatures.HelicalGearTooth
                oTPlane = Nothing
                ' The plane offset is scaled by 2.54 rather than by dblScale, so an offset of 1.5
                ' gives 3.81. The same plane is then used both for the tooth sketch and as the
                ' helix reference.
                oTPlane = CreatePlaneAtOffset(objDoc, Nothing, .StartPlane, .dblPlaneOffset * 2.54, True, .SketchName)
                oCurrentSketch = DrawSketch(objDoc, .SketchCI.Entities, .SketchCI.Plane, oTPlane, Nothing, .SketchCI.SketchName, Nothing, dblScale, 0, False)
                ' The collection CreateHelix returns replaces colFeatures, discarding the extruded
                ' tooth cut collected above. The helix is built with one thread and twice
                ' dblPlaneOffset.
                colFeatures = CreateHelix(objDoc, oCurrentSketch, .dblHelixDiameter, .dblYc,
                            1, .StartPlane, .dblPlaneOffset * 2.0, .HelixPlane, .HelixPlaneName,
                            .dblWormLead, .Reversed, .Clockwise, .FlipPlaneDirection, .SketchName,
                            .HelixName, oTPlane, dblScale)
            End With
        End If

        'Create a loft cut possibly with pattern
        Dim dblT(objCPartFeatures.SketchLoftTooth.intSketches - 1, 2) As Double
        If objCPartFeatures.SketchLoftTooth.Sketch(0) IsNot Nothing Then

            ' The loft is skipped only for a worm wheel (intWorm = 1) whose cut method is Cavity.
            If Not (intWorm = 1 And objCPartFeatures.WormWheelCutMethod = PartFeaturesALL.WormWheelCutType.Cavity) Then
                Dim colSketchLoft As New Collection
                Dim objWormAxis = Nothing
                For i = 0 To objCPartFeatures.SketchLoftTooth.intSketches - 1
                    If objCPartFeatures.SketchLoftTooth.Sketch(i).Plane = PartFeaturesALL.PlanesCI.WormGearToothByWormAxis Then
                        ' The worm axis is created the first time it is needed and reused for
                        ' every later sketch on a worm-axis plane. Each sketch still gets its own
                        ' plane, rotated about that axis by its dblPlaneAngle.
                        If objWormAxis Is Nothing Then objWormAxis = CreateCadAxisAtWorm(objDoc, objCPartFeatures.SketchLoftTooth.dblWormAxisDist, dblScale)
                        Dim objWormPlane = CreatePlaneAtAngle(objDoc, objWormAxis, PartFeaturesALL.PlanesCI.Front, objCPartFeatures.SketchLoftTooth.Sketch(i).dblPlaneAngle, HelixDirection.Right_Hand)
                        Dim barl As Object = DrawSketch(objDoc, objCPartFeatures.SketchLoftTooth.Sketch(i).Entities, PartFeaturesALL.PlanesCI.Origin, objWormPlane, objCDegrees, objCPartFeatures.SketchLoftTooth.Sketch(i).SketchName, Nothing, dblScale, 0, False)
                        colSpline2DCI = objCPartFeatures.SketchLoftTooth.Sketch(i).Entities
                        ' If the first entity is missing or is not a SplineCI, the exception is
                        ' swallowed and that row of dblT stays at zero; the sketch is still added
                        ' to the loft.
                        Try
                            Dim oSpline2D As SplineCI = CType(colSpline2DCI(1), SplineCI)
                            dblT(i, 0) = oSpline2D.DB(0)
                            dblT(i, 1) = oSpline2D.DB(1)
                            dblT(i, 2) = oSpline2D.DB(2)
                        Catch ex As Exception
                        End Try
                        colSketchLoft.Add(barl)
                        DeactivateSketch(objDoc)
                        ' Skips the DeactivateSketch at the bottom of the loop, because this
                        ' branch has already deactivated its sketch.
                        Continue For
                    End If
                    ' The default indexer gives sketch i's offset, rounded to 4 places. For
                    ' example, 0.00004 rounds to 0 and goes straight onto the Front plane, while
                    ' 0.25 gets a new offset plane of 0.635.
                    If Math.Round(objCPartFeatures.SketchLoftTooth(i), 4) = 0 Then

                        Dim barl As Object = DrawSketch(objDoc, objCPartFeatures.SketchLoftTooth.Sketch(i).Entities, PartFeaturesALL.PlanesCI.Front, Nothing, objCDegrees, objCPartFeatures.SketchLoftTooth.Sketch(i).SketchName, Nothing, dblScale, 0, False)
                        colSketchLoft.Add(barl)
                    Else


                        ' The base plane is looked up by name from Offsetplane, and that one name
                        ' is shared by every offset sketch. Each offset plane is named ToothPlane
                        ' plus the index, for example ToothPlane2.
                        Dim strNewPlane As String = strPlane(objDoc, objCPartFeatures.SketchLoftTooth.Offsetplane)

                        Dim objPlane1 As Object = GetPlaneObjectByName(objDoc, strNewPlane)

                        oCPlane = CreatePlaneAtOffset(objDoc, objPlane1, PartFeaturesALL.PlanesCI.Origin, objCPartFeatures.SketchLoftTooth(i) * 2.54, objCPartFeatures.SketchLoftTooth.blnPlaneDirection(i), "ToothPlane" & i.ToString)
                        Dim barl As Object = DrawSketch(objDoc, objCPartFeatures.SketchLoftTooth.Sketch(i).Entities, PartFeaturesALL.PlanesCI.Origin, oCPlane, objCDegrees, objCPartFeatures.SketchLoftTooth.Sketch(i).SketchName, Nothing, dblScale, 0, False)
                        colSpline2DCI = objCPartFeatures.SketchLoftTooth.Sketch(i).Entities

                        Try
                            Dim oSpline2D As SplineCI = CType(colSpline2DCI(1), SplineCI)
                            dblT(i, 0) = oSpline2D.DB(0)
                            dblT(i, 1) = oSpline2D.DB(1)
                            dblT(i, 2) = objCPartFeatures.SketchLoftTooth(i)
                        Catch ex As Exception
                        End Try


                        colSketchLoft.Add(barl)
                    End If
                    DeactivateSketch(objDoc)
                Next
                ' A final deactivation before the loft, so no sketch is left in edit mode when
                ' InsertLoft runs.
                DeactivateSketch(objDoc)
                colFeatures.Clear()
                ' The loft alone becomes the feature set to pattern; the loop adds the sketches in
                ' index order.
                colFeatures.Add(InsertLoft(objDoc, colSketchLoft, objCPartFeatures.SketchLoftTooth.Name, objCPartFeatures.SketchLoftTooth.IsCut))
            End If

        End If
        'Add a sweep (shaper cutter)
        If objCPartFeatures.Sweep.Name <> "" Then
            ' Receives colFeatures, the same collection the pattern step below reads.
            CreateCompleteBevelToothCut(objCPartFeatures, objDoc, dblScale, colFeatures)
        End If

        'Create a helical cut
        If objCPartFeatures.WormHelix.HelixName <> "" Then

            With objCPartFeatures.WormHelix
                'Create the sketch that defines the cutting tooth

                oCurrentSketch = DrawSketch(objDoc, .SketchCI.Entities, .SketchCI.Plane, Nothing, Nothing, .SketchCI.SketchName, Nothing, dblScale, 0, False)
                ' This call passes 0.0 for the dblYc argument and 7 for the helix plane argument,
                ' where the worm gear call below passes dblYc and PlanesCI.WormHelixPlane.
                colFeatures = CreateHelix(objDoc, oCurrentSketch, .dblHelixDiameter, 0.0,
                            .intWormThreads, .StartPlane, .dblPlaneOffset * 2.0, 7, .HelixPlaneName,
                            .dblWormLead, .Reversed, .Clockwise, .FlipPlaneDirection, .SketchName,
                            .HelixName, Nothing, dblScale)
            End With
        ElseIf objCPartFeatures.GuideCurveSet.Name <> "" Then
            colFeatures = CreateDoubleEnvelopingToothCut(objCAD, objDoc, objCPartFeatures.GuideCurveSet, dblScale, 0)
        End If

        'Create a helical cut for a WormGear
        If objCPartFeatures.WormGearHelix.HelixName <> "" Then
            With objCPartFeatures.WormGearHelix
                'Create the sketch that defines the cutting tooth

                Dim objPlaneReference As Object = Nothing
                Dim objPlaneOO00 As New Object, objHelixPlane As New Object

                'Create a helix that will define the path for the sweep
                objHelixPlane = CreatePlaneAtOffset(objDoc, Nothing, .StartPlane, .dblYc * dblScale, False, .ToothPlaneName)
                oCurrentSketch = DrawSketch(objDoc, .SketchCI.Entities, .SketchCI.Plane, objHelixPlane, Nothing, .SketchCI.SketchName, Nothing, dblScale, 0, False)

                colFeatures = CreateHelix(objDoc, oCurrentSketch, .dblHelixDiameter, .dblYc,
                            .intWormThreads, .StartPlane, .dblPlaneOffset * 2.0, PartFeaturesALL.PlanesCI.WormHelixPlane, .HelixPlaneName,
                            .dblWormLead, .Reversed, .Clockwise, .FlipPlaneDirection, .SketchName,
                            .HelixName, objHelixPlane, dblScale)
            End With
        End If

        ' Patterning and mirroring work on whatever colFeatures holds after the tooth steps above.
        ' colFeatures(1).Name is passed as the name of the feature to copy.
        If Not colFeatures Is Nothing Then


            If colFeatures.Count > 0 Then
                Dim objCreateTeeth = New Object
                If objCPartFeatures.Pattern.PatternType = EntitiesCI.PatternType.Circular Then
                    ' A failed circular pattern only shows a message, and the remaining steps
                    ' still run. The last argument, 0.1, is a fixed value here, whereas joined
                    ' parts pass their own pattern radius times dblScale.
                    Try
                        PatternCircularCI(objCAD, objDoc, colFeatures(1).Name, colFeatures,
                                                  objCPosition.Name, objCPosition,
                                                  objCPartFeatures.Pattern.TeethToPattern,
                                                  objCPartFeatures.Pattern.TeethToPatternGoNoGoSector,
                                                  objCPartFeatures.Pattern.RepeatIncrement, objCPartFeatures.Pattern.Name, objCPartFeatures.Pattern.blnGeoPattern, 0.1)

                    Catch ex As Exception
                        MessageBox.Show("The circular pattern could not be created.", "DalleRia", MessageBoxButtons.OK)
                    End Try
                ElseIf objCPartFeatures.Pattern.PatternType = EntitiesCI.PatternType.Linear Then
                    Try
                        ' RepeatIncrement is multiplied by 0.0254 for the linear pattern, so an
                        ' increment of 2 becomes 0.0508.
                        PatternLinearCI(objCAD, objDoc, colFeatures(1).Name, colFeatures,
                                                  objCPosition.Name, objCPosition,
                                                  objCPartFeatures.Pattern.TeethToPattern,
                                                  objCPartFeatures.Pattern.RepeatIncrement * 0.0254, objCPartFeatures.Pattern.Name)

                    Catch ex As Exception
                        MessageBox.Show("The linear pattern could not be created.", "DalleRia", MessageBoxButtons.OK)

                    End Try
                End If

            End If
            If objCPartFeatures.MirrorDouble.blnCreate Then
                ' The order matters: the second mirror is given the name Mirror1, which is the
                ' name the first call assigns to its result.
                MirrorCI(objCAD, objDoc, "TeethCutExtrude", colFeatures, objCPartFeatures.MirrorDouble.Plane1, "Mirror1")
                MirrorCI(objCAD, objDoc, "Mirror1", colFeatures, objCPartFeatures.MirrorDouble.Plane2, "Mirror2")
            End If
        End If


        ' Both hub revolves use the base revolve's axis. A revolve runs only when a sketch came
        ' back and objCDegrees is set; otherwise the sketch is drawn and left without a feature.
        oCurrentSketch = DrawSketch(objDoc, objCPartFeatures.HubRevolve1.SketchCI.Entities, objCPartFeatures.HubRevolve1.SketchCI.Plane, Nothing, objCDegrees, objCPartFeatures.HubRevolve1.SketchCI.SketchName, objCPartFeatures.SketchRevolveBase.Axis, dblScale, 0, False)
        If Not oCurrentSketch Is Nothing Then
            If Not objCDegrees Is Nothing Then

                RevolveSketchCI(objDoc, oCurrentSketch, objCDegrees, objCPartFeatures.HubRevolve1.Degrees, objCPartFeatures.HubRevolve1.Name, objCPartFeatures.HubRevolve1.IsCut)

            End If
        End If

        oCurrentSketch = DrawSketch(objDoc, objCPartFeatures.HubRevolve2.SketchCI.Entities, objCPartFeatures.HubRevolve2.SketchCI.Plane, Nothing, objCDegrees, objCPartFeatures.HubRevolve2.SketchCI.SketchName, objCPartFeatures.SketchRevolveBase.Axis, dblScale, 0, False)
        If Not oCurrentSketch Is Nothing Then
            If Not objCDegrees Is Nothing Then
                RevolveSketchCI(objDoc, oCurrentSketch, objCDegrees, objCPartFeatures.HubRevolve2.Degrees, objCPartFeatures.HubRevolve2.Name, objCPartFeatures.HubRevolve2.IsCut)
            End If
        End If

        'Create the Taper Bore Revolve Sketch

        If objCPartFeatures.TaperBoreRevolve.SketchCI.Entities IsNot Nothing Then
            ' The entity collection must exist and be non-empty before anything is drawn; unlike
            ' the hubs, the taper bore uses its own Axis.
            If objCPartFeatures.TaperBoreRevolve.SketchCI.Entities.Count > 0 Then

                oCurrentSketch = DrawSketch(objDoc, objCPartFeatures.TaperBoreRevolve.SketchCI.Entities, objCPartFeatures.TaperBoreRevolve.SketchCI.Plane, Nothing, objCDegrees, objCPartFeatures.TaperBoreRevolve.SketchCI.SketchName, objCPartFeatures.TaperBoreRevolve.Axis, dblScale, 0, False)
                If Not oCurrentSketch Is Nothing Then
                    If Not objCDegrees Is Nothing Then
                        RevolveSketchCI(objDoc, oCurrentSketch, objCDegrees, objCPartFeatures.TaperBoreRevolve.Degrees, objCPartFeatures.TaperBoreRevolve.Name, objCPartFeatures.TaperBoreRevolve.IsCut)
                    End If
                End If
            End If
        End If

        'Create Keyway sketch or sketches
        If objCPartFeatures.Keyway.SketchCI.Entities IsNot Nothing Then
            If objCPartFeatures.Keyway.SketchCI.Entities.Count > 0 Then
                oCurrentSketch = DrawSketch(objDoc, objCPartFeatures.Keyway.SketchCI.Entities, objCPartFeatures.Keyway.SketchCI.Plane, Nothing, Nothing, objCPartFeatures.Keyway.SketchCI.SketchName, Nothing, dblScale, 0, False)
                ' When both depths are zero, the fourth argument is True and the depths passed are
                ' 0; otherwise the stored depths are used with the fourth argument False. Both
                ' calls use side value 1.
                If objCPartFeatures.Keyway.Depth1 = 0 And objCPartFeatures.Keyway.Depth2 = 0 Then
                    oCPlane = ExtrudeSketchCI(objDoc, oCurrentSketch, objCPartFeatures.Keyway.IsCut, True, 0, 0, dblScale, objCPartFeatures.Keyway.Name, 1)
                Else
                    oCPlane = ExtrudeSketchCI(objDoc, oCurrentSketch, objCPartFeatures.Keyway.IsCut, False, objCPartFeatures.Keyway.Depth1, objCPartFeatures.Keyway.Depth2, dblScale, objCPartFeatures.Keyway.Name, 1)
                End If
            End If
        End If

        ' The auxiliary sketch builds no feature. It is drawn, hidden and deactivated so it stays
        ' in the part as reference geometry only.
        If objCPartFeatures.AuxiliarySketch.SketchCI.Entities IsNot Nothing Then

            oCurrentSketch = DrawSketch(objDoc, objCPartFeatures.AuxiliarySketch.SketchCI.Entities, objCPartFeatures.AuxiliarySketch.SketchCI.Plane, Nothing, Nothing, objCPartFeatures.AuxiliarySketch.SketchCI.SketchName, Nothing, dblScale, 0, False)
            oCurrentSketch.Visible = False
            DeactivateSketch(objDoc)
        End If

        ' The properties are written for the main part before any joined part adds its own.
        ProcessCustomProperty(S, objDoc, "", strType, "New")
        Dim myAPCaller As AssyPosition = myAP

        If objCPartFeatures.colJoinedObjects IsNot Nothing Then
            Dim j1 As Short

            ' myAP is reused as the loop variable, so after this loop it holds the last joined
            ' object's position instead of the caller's argument; the spline bore below passes
            ' myAPCaller, saved before the loop, to PartCAD.
            For Each myAP In objCPartFeatures.colJoinedObjects
                ' Each joined object carries its own component, which describes itself through
                ' PartCAD; its features are built into the same document.
                Dim objTestGear = myAP.objComponent
                Dim objJOCPartFeatures As PartFeaturesALL = objTestGear.PartCAD(myAP, False)

                oCurrentSketch = DrawSketch(objDoc, objJOCPartFeatures.SketchRevolveBase.SketchCI.Entities, objJOCPartFeatures.SketchRevolveBase.SketchCI.Plane, Nothing, objCDegrees, objJOCPartFeatures.SketchRevolveBase.SketchCI.SketchName, objJOCPartFeatures.SketchRevolveBase.Axis, dblScale, 0, False)
                ' Without a revolve axis, the joined part's base is extruded symmetrically; a
                ' Depth of 1.0 gives 0.5 on each side.
                If objCDegrees Is Nothing Then

                    ExtrudeSketchCI(objDoc, oCurrentSketch, False, False, objJOCPartFeatures.SketchRevolveBase.Depth / 2, objJOCPartFeatures.SketchRevolveBase.Depth / 2, dblScale, objJOCPartFeatures.SketchRevolveBase.Name, 1)
                Else

                    RevolveSketchCI(objDoc, oCurrentSketch, objCDegrees, objJOCPartFeatures.SketchRevolveBase.Degrees, objJOCPartFeatures.SketchRevolveBase.Name, objJOCPartFeatures.SketchRevolveBase.IsCut)
                End If


                Dim objPlane As Object = Nothing
                'Create the Extrude Named Sketch
                If Not objJOCPartFeatures.SketchExtrudeTooth Is Nothing Then
                    ' A zero Offset draws on the sketch's own plane. Otherwise a plane named
                    ' OffsetPlane plus the part name is made at Offset times dblScale, and
                    ' objPlane keeps it for the auxiliary sketch below.
                    If objJOCPartFeatures.SketchExtrudeTooth.Offset = 0 Then
                        oCurrentSketch = DrawSketch(objDoc, objJOCPartFeatures.SketchExtrudeTooth.SketchCI.Entities, objJOCPartFeatures.SketchExtrudeTooth.SketchCI.Plane, Nothing, objCDegrees, objJOCPartFeatures.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblScale, 0, False)
                    Else

                        Dim strNewPlane As String = strPlane(objDoc, objJOCPartFeatures.SketchExtrudeTooth.SketchCI.Plane)

                        Dim objPlane1 As Object = GetPlaneObjectByName(objDoc, strNewPlane)
                        objPlane = CreatePlaneAtOffset(objDoc, objPlane1, PartFeaturesALL.PlanesCI.Origin, objJOCPartFeatures.SketchExtrudeTooth.Offset * dblScale, False, "OffsetPlane" & objJOCPartFeatures.PartName)
                        oCurrentSketch = DrawSketch(objDoc, objJOCPartFeatures.SketchExtrudeTooth.SketchCI.Entities, PartFeaturesALL.PlanesCI.Origin, objPlane, objCDegrees, objJOCPartFeatures.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblScale, 0, False)
                    End If
                    colFeatures.Clear()
                    ' A joined part's tooth is always extruded as a cut, whatever its IsCut says,
                    ' and it becomes the only feature in colFeatures.
                    colFeatures.Add(ExtrudeSketchCI(objDoc, oCurrentSketch, True, False, objJOCPartFeatures.SketchExtrudeTooth.Depth1, objJOCPartFeatures.SketchExtrudeTooth.Depth2, dblScale, objJOCPartFeatures.SketchExtrudeTooth.Name, 1))

                End If
                If colFeatures.Count > 0 Then
                    If objJOCPartFeatures.Pattern.PatternType = EntitiesCI.PatternType.Circular Then
                        Try
                            ' Joined parts always pass True for the geometry-pattern flag and use
                            ' their own pattern radius times dblScale. A failure here is silently
                            ' ignored and shows no message.
                            PatternCircularCI(objCAD, objDoc, colFeatures(1).Name, colFeatures,
                                                          objCPosition.Name, objCPosition,
                                                          objJOCPartFeatures.Pattern.TeethToPattern,
                                                          objJOCPartFeatures.Pattern.TeethToPatternGoNoGoSector,
                                                          objJOCPartFeatures.Pattern.RepeatIncrement, objJOCPartFeatures.Pattern.Name, True, objJOCPartFeatures.Pattern.dblPatternRadius * dblScale)
                        Catch ex As Exception
                        End Try
                    ElseIf objJOCPartFeatures.Pattern.PatternType = EntitiesCI.PatternType.Linear Then
                        ' This linear pattern is not inside a Try, so an exception here is not
                        ' caught by this method.
                        PatternLinearCI(objCAD, objDoc, colFeatures(1).Name, colFeatures,
                                                  objCPosition.Name, objCPosition,
                                                  objJOCPartFeatures.Pattern.TeethToPattern,
                                                  objJOCPartFeatures.Pattern.RepeatIncrement * 0.0254, objJOCPartFeatures.Pattern.Name)

                    End If

                End If
                Dim dblSideOffset As Double
                If myAP.intMateType = MateType.Joined_Part_Side_1 Then
                    dblSideOffset = Math.Abs(objJOCPartFeatures.SketchExtrudeTooth.Offset) + objTestGear.dblFaceWidth / 2
                ElseIf myAP.intMateType = MateType.Joined_Part_Side_2 Then
                    dblSideOffset = Math.Abs(objJOCPartFeatures.SketchExtrudeTooth.Offset) + objTestGear.dblFaceWidth / 2
                End If
                ''Add Auxiliary Sketch
                If objJOCPartFeatures.AuxiliarySketch.SketchCI.Entities IsNot Nothing Then

                    ' Plane 0 is passed together with objPlane, which is still Nothing when the
                    ' joined tooth had zero Offset.
                    oCurrentSketch = DrawSketch(objDoc, objJOCPartFeatures.AuxiliarySketch.SketchCI.Entities, 0, objPlane, Nothing, objJOCPartFeatures.AuxiliarySketch.SketchCI.SketchName, Nothing, dblScale, 0, False)
                    oCurrentSketch.Visible = False
                    DeactivateSketch(objDoc)
                End If
                ' Each joined component writes its own properties into the shared document, with
                ' empty type text.
                ProcessCustomProperty(objTestGear, objDoc, "", "", "New")
            Next
        End If

        If Not objCPartFeatures.objBore Is Nothing Then
            If TypeOf objCPartFeatures.objBore Is SplineInternal Then

                Dim oSplineInternal As SplineInternal = objCPartFeatures.objBore
                ' myAPCaller is used instead of myAP because the joined loop above reassigns myAP.
                ' The bore uses a metre-based scale from CadScale, dblSp, for its tooth sketch and
                ' extrusion.
                Dim objPartBore As PartFeaturesALL = oSplineInternal.PartCAD(myAPCaller, False)
                Dim dblSp = CadScale(oSplineInternal, CadUnits.ciM)

                'Add Tooth to base plane
                If objPartBore.SketchExtrudeTooth IsNot Nothing Then
                    oCurrentSketch = DrawSketch(objDoc, objPartBore.SketchExtrudeTooth.SketchCI.Entities, objPartBore.SketchExtrudeTooth.SketchCI.Plane, Nothing, objCDegrees, objPartBore.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblSp, 0, False)

                    If Not oCurrentSketch Is Nothing Then
                        colFeatures.Clear()
                        ' Both flags are True and side value 2 is used here, unlike the main tooth
                        ' extrusion. The resulting cut becomes the only feature for the bore
                        ' pattern.
                        colFeatures.Add(ExtrudeSketchCI(objDoc, oCurrentSketch, True, True,
                                                                 objPartBore.SketchExtrudeTooth.Depth1,
                                                                 objPartBore.SketchExtrudeTooth.Depth2,
                                                                 dblSp, objPartBore.SketchExtrudeTooth.Name, 2))
                    End If

                End If


                If colFeatures.Count > 0 Then
                    If colFeatures.Item(1) IsNot Nothing Then
                        ' The bore pattern is not wrapped in a Try, and it always uses the
                        ' geometry flag True and 0.1.
                        PatternCircularCI(objCAD, objDoc, colFeatures(1).Name, colFeatures,
                                                      objCPosition.Name, objCPosition,
                                                      objPartBore.Pattern.TeethToPattern,
                                                      objPartBore.Pattern.TeethToPatternGoNoGoSector,
                                                      objPartBore.Pattern.RepeatIncrement,
                                                      objPartBore.Pattern.Name, True, 0.1)
                    End If
                End If
                'Add Auxiliary Sketch
                If objPartBore.AuxiliarySketch.SketchCI.Entities IsNot Nothing Then
                    ' This auxiliary sketch is drawn with dblScale, not dblSp.
                    oCurrentSketch = DrawSketch(objDoc, objPartBore.AuxiliarySketch.SketchCI.Entities, objPartBore.AuxiliarySketch.SketchCI.Plane, Nothing, Nothing, objPartBore.AuxiliarySketch.SketchCI.SketchName, Nothing, dblScale, 0, False)
                    oCurrentSketch.Visible = False
                    DeactivateSketch(objDoc)


                End If

            End If
        End If

        If Not objCPartFeatures.colJoinedObjects Is Nothing Then
            Dim K As Short = objCPartFeatures.colJoinedObjects.Count
        End If
        'Create plates or busings
        If Not (TypeOf S Is SplineExternal Or TypeOf S Is SplineInternal Or TypeOf S Is PlanetCarrier) Then
            If Not objCPartFeatures.BushingRevolve.SketchCI.Entities Is Nothing Then
                If objCPartFeatures.BushingRevolve.SketchCI.Entities.Count > 0 Then
                    oCurrentSketch = DrawSketch(objDoc, objCPartFeatures.BushingRevolve.SketchCI.Entities, objCPartFeatures.BushingRevolve.SketchCI.Plane, Nothing, objCDegrees, objCPartFeatures.BushingRevolve.SketchCI.SketchName, objCPartFeatures.SketchRevolveBase.Axis, dblScale, 0, False)
                    If Not objCDegrees Is Nothing Then
                        RevolveSketchCI(objDoc, oCurrentSketch, objCDegrees, objCPartFeatures.BushingRevolve.Degrees, objCPartFeatures.BushingRevolve.Name, objCPartFeatures.BushingRevolve.IsCut)
                    End If
                End If
            End If
        End If
        ' Runs after all features exist, just before states are restored.
        AddCommentToCADPart(objDoc, S, False)


        ' Restores states before the optional save.
        RestoreStates(objCAD, objDoc)
        ' With an empty save name, the document is left open unsaved and the method reports
        ' success.
        If strSaveName <> "" Then
            Return SaveCadPart(objDoc, strSaveName)
        Else
            Return True
        End If


    End Function

End Module
