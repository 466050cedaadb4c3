' Builds a SOLIDWORKS part from the feature description returned by a component's PartCAD routine,
' then optionally saves it. CreatePartInCad picks which PartCAD variant to call from intWorm and
' starts a part with S's length units. It adds a configuration, records the CAD states, and
' creates the base body from extrude and revolve sketches. It then runs the tooth steps that F
' describes and patterns the resulting tooth feature, followed by hubs, bore, keyway, joined
' components, an extra spline bore and a bushing. The module-level objCAD, swConfigMgr, swConfig
' and objCustPropMgr are shared with the helpers. colDeleteSketches carries the last tooth feature
' into the pattern step, and RestoreStates must follow SaveStates before the part is saved.
Imports System.Windows.Forms
Imports System.Drawing
Imports SldWorks
Imports SwConst
Namespace Global.DraviRix

Partial Module CadRoutines

#Region "Cad Routines"

    ''' <summary>
    ''' Returns False when no CAD instance, no new part or no saved CAD state is available;
    ''' otherwise it returns SaveCadPart's result, or True when strSaveName is empty. S is
    ''' late-bound, so any PartCAD member it lacks fails at run time.
    ''' </summary>
    Public Function CreatePartInCad(ByVal S As Object, ByVal myAP As AssyPosition, ByVal strSaveName As String, ByVal intWorm As Short) As Boolean
        ' strPartname becomes the label passed to ProcessCustomProperty for the main part; it
        ' stays empty for intWorm 0 and 3.
        Dim strPartname As String = ""
        ' Despite its name, this collection holds the tooth feature(s) to be patterned. Each tooth
        ' step clears or replaces it, so only the features of the last tooth step that ran reach
        ' the pattern step.
        Dim colDeleteSketches As New Collection

        Dim swPart As PartDoc
        Dim swFeat As Feature
        Dim swSketchFeat As Feature = Nothing
        Dim objFeat As Object
        Dim objHelix As Object
        Dim objRevolve As Object
        ' Set only inside the joined-objects loop and read under ModifyPart; it stays 0 when no
        ' joined object has a side mate type.
        Dim dblMate As Double

        ' GetCAD fills the module-level objCAD that every later CAD helper receives.
        objCAD = GetCAD()
        'Exit if no CAD
        If objCAD Is Nothing Then
            ' The message names the SOLIDWORKS version currently chosen in objOptions.
            MessageBox.Show(objOptions.CAD_Version.ToString & " was not started. See the options to select a different SOLIDWORKS version.", "DraviRix", MessageBoxButtons.OK)
            Return False
        End If
        'PartCAD routines for each component
        Dim F As PartFeaturesALL = Nothing
        ' intWorm selects the PartCAD variant: 0 generic, 1 gear, 2 worm, 3 hob, 10 nut, 11 screw,
        ' 12 lobes, 13 pins. Any other value leaves F as Nothing.
        Select Case intWorm
            Case 0
                F = S.PartCAD(myAP, False)
                strPartname = ""
            Case 1
                F = S.PartCADGear(myAP)
                strPartname = "Gear"
            Case 3
                ' The hob case sets no part label, so strPartname stays empty.
                F = S.PartCADhobb
            Case 2
                F = S.PartCADworm
                strPartname = "Worm"
            Case 10
                ' The DirectCast calls in cases 10 to 13 need S to really be the named type, or
                ' they throw InvalidCastException.
                F = DirectCast(S, ACMEScrewThreadSet).PartCADNut
                strPartname = "Nut"
            Case 11
                F = DirectCast(S, ACMEScrewThreadSet).PartCADScrew
                strPartname = "Screw"
            Case 12
                F = DirectCast(S, CycloidalSet).PartCADLobes
                strPartname = "Lobes"
            Case 13
                F = DirectCast(S, CycloidalSet).PartCADPins(False)
                strPartname = "Pins"
        End Select

        'Get the cad scale
        Dim dblCADScale As Double = CadScale(S, CadUnits.ciM)

        'Set the units to English or Metric
        Dim intGearPartUnits As Short = 1
        ' Only Units values 1 and 0 change the part units below; any other value keeps the units
        ' of the new part.
        Dim intUnits As Integer = S.Units
        ' Starts as Nothing and is passed to each revolve-related DrawSketch call. Hub, bore,
        ' bushing and joined revolves run only once it is no longer Nothing.
        Dim objRevolveAxis As Object = Nothing
        'Start the solidworks part
        objCAD = GetCAD()
        Select Case intWorm
            Case 0
                swPart = StartNewPart(objCAD, S.LengthUnits.ToString)
            Case Else
                swPart = StartNewPart(objCAD, S.LengthUnits.ToString)
        End Select

        ' This exit comes before SaveStates, so there are no CAD states to restore yet.
        If swPart Is Nothing Then
            MessageBox.Show("Cannot start a new part document in CAD. Reducing the number of open CAD documents and try again.", "DraviRix", MessageBoxButtons.OK)
            Return False
        End If
        'Set the CAD to default to isometric view and hidden edge (not wireframe) to see the new model better
        SetToIsometricView()
        SetToHiddenEdgeRendering()

        'Add the connection between the parent and component part
        swConfigMgr = swPart.ConfigurationManager
        ' The new configuration is named after S.strName, with "S.strName.a" as its second name
        ' and "Default" as its parent. swConfig is then re-read from ActiveConfiguration, so the
        ' property manager is taken from whichever configuration is active.
        swConfig = swConfigMgr.AddConfiguration(S.strName, "Created by DraviRix", S.strName & ".a", 0, "Default", "This configuration is used for annotating the individual component.")
        swConfig = swConfigMgr.ActiveConfiguration
        ' A failure only shows a message and continues, leaving objCustPropMgr with whatever value
        ' it held before.
        Try
            objCustPropMgr = swConfig.CustomPropertyManager
        Catch ex As Exception
            MessageBox.Show("Error starting the CustomPropertyManager.", "DraviRix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        End Try

        'Set or remember the current settings of the cad hardware
        Dim blnSuccess As Boolean
        ' SaveStates reports through blnSuccess and must run before any feature is built, so that
        ' RestoreStates at SkipBushing can put the CAD settings back.
        SaveStates(objCAD, swPart, blnSuccess)
        If blnSuccess = False Then
            MessageBox.Show("CAD could not be started.")
            Return False
        End If

        'ReSet the units
        Select Case intUnits
            Case 1
                ' The numeric unit codes are passed to SetUnits exactly as written. intUnits 1 and
                ' intUnits 0 differ in the first and fourth arguments.
                swPart.SetUnits(0, intGearPartUnits, 4, 2, False)
            Case 0
                swPart.SetUnits(3, intGearPartUnits, 4, 4, False)
        End Select

        'create the standard axis and planes
        Dim objAxis As Object = CreateCadAxisAt00(swPart, F.Pattern.Plane)

        'revolve from sketches
        If Not F.SketchExtrudeBase.SketchCI.Entities Is Nothing Then
            ' The base body is built before any tooth cut so that the cuts have material to
            ' remove. The extrude and the revolve run independently, so both may run, each only
            ' when its sketch has entities.
            swSketchFeat = DrawSketch(swPart, F.SketchExtrudeBase.SketchCI.Entities, F.SketchExtrudeBase.SketchCI.Plane, Nothing, objRevolveAxis, F.SketchRevolveBase.SketchCI.SketchName, F.SketchRevolveBase.Axis, dblCADScale, 0.0, False)
            frmCreateModels.txtMessage.Text = "Creating Extrude Sketch " & F.PartName
            frmCreateModels.Refresh()
            ' A non-cut extrude whose two depths are scaled by dblCADScale inside ExtrudeSketchCI.
            swFeat = ExtrudeSketchCI(swPart, swSketchFeat, False, False, F.SketchExtrudeBase.Depth1, F.SketchExtrudeBase.Depth2, dblCADScale, F.SketchExtrudeBase.Name, F.SketchExtrudeBase.intSideSE)
        End If
        ' Runs after the base extrude, so a revolve cut here also acts on the extruded body.
        If Not F.SketchRevolveBase.SketchCI.Entities Is Nothing Then
            swSketchFeat = DrawSketch(swPart, F.SketchRevolveBase.SketchCI.Entities, F.SketchRevolveBase.SketchCI.Plane, Nothing, objRevolveAxis, F.SketchRevolveBase.SketchCI.SketchName, F.SketchRevolveBase.Axis, dblCADScale, 0.0, False)
            frmCreateModels.txtMessage.Text = "Creating Revolve Sketch " & F.PartName
            frmCreateModels.Refresh()
            ' The revolve uses objRevolveAxis as it stands after the DrawSketch calls above.
            objRevolve = RevolveSketchCI(swPart, swSketchFeat, objRevolveAxis, F.SketchRevolveBase.Degrees, F.SketchRevolveBase.Name, F.SketchRevolveBase.IsCut)
        End If

        'Create the straight tooth sketch
        '-------------------------------------------------------------------------------------
        If Not F.SketchExtrudeTooth Is Nothing Then
            ' blnTaper goes to DrawSketch as its last argument and is True only for SplineInternal
            ' parts and internal Spur gears.
            Dim blnTaper As Boolean = False
            If (TypeOf S Is SplineInternal) Then blnTaper = True
            If (TypeOf S Is Spur) Then
                Dim spurGear = DirectCast(S, Spur)
                If spurGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then blnTaper = True
            End If
            frmCreateModels.txtMessage.Text = "Creating Tooth Sketch " & F.PartName
            frmCreateModels.Refresh()
            swSketchFeat = DrawSketch(swPart, F.SketchExtrudeTooth.SketchCI.Entities, F.SketchExtrudeTooth.SketchCI.Plane, Nothing, objRevolveAxis, F.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblCADScale, 0.0, blnTaper)
            ' Each stage is guarded: no sketch means no extrude, and a failed extrude leaves
            ' colDeleteSketches as it was.
            If Not swSketchFeat Is Nothing Then
                frmCreateModels.txtMessage.Text = "Creating Tooth Extrude " & F.PartName
                frmCreateModels.Refresh()
                objFeat = ExtrudeSketchCI(swPart, swSketchFeat, F.SketchExtrudeTooth.IsCut, False, F.SketchExtrudeTooth.Depth1, F.SketchExtrudeTooth.Depth2, dblCADScale, F.SketchExtrudeTooth.Name, F.SketchExtrudeTooth.intSideSE)
                If Not objFeat Is Nothing Then
                    frmCreateModels.txtMessage.Text = "Creating Tooth Pattern " & F.PartName
                    frmCreateModels.Refresh()
                    ' Clearing first makes this extrude the only seed for the tooth pattern.
                    colDeleteSketches.Clear()
                    colDeleteSketches.Add(objFeat)

                End If
            End If
        End If

        '------------------------------------------------------------------
        '1st part of helical rack
        If F.HelicalRackTooth.CutName <> "" Then
            ' A helper axis on the Right plane carries a plane tilted from Top by the helix angle.
            ' The tooth profile is sketched on that plane and extruded by dblHelixDepth in both
            ' directions.
            With F.HelicalRackTooth
                Dim objAx2 = CreateCadAxisAt00(swPart, PartFeaturesALL.PlanesCI.Right)
                Dim objFeat2 = CreatePlaneAtAngle(swPart, objAx2, PartFeaturesALL.PlanesCI.Top, .dblHelixAngle, HelixDirection.Right_Hand)

                ' Plane code 0 is passed together with the explicit plane feature objFeat2, which
                ' the sketch is placed on.
                Dim objFeat1 = DrawSketch(swPart, .SketchCI.Entities, 0, objFeat2, Nothing, .SketchName, Nothing, dblCADScale, 0.0, False)
                ' The sketch is closed before the extrude so that ExtrudeSketchCI works on a
                ' finished sketch.
                DeactivateSketch(swPart)
                objFeat = ExtrudeSketchCI(swPart, objFeat1, .IsCut, False, .dblHelixDepth, .dblHelixDepth, dblCADScale, .CutName, 1)
                If Not objFeat Is Nothing Then
                    frmCreateModels.txtMessage.Text = "Creating Tooth Pattern " & F.PartName
                    frmCreateModels.Refresh()
                    colDeleteSketches.Clear()
                    colDeleteSketches.Add(objFeat)
                End If
            End With
        End If

        '------------------------------------------------------------------
        'helical tooth - do not use lofts
        If F.HelicalGearTooth.CutName <> "" Then
            ' The helical gear tooth is swept along a helix and cut, instead of being lofted.
            With F.HelicalGearTooth
                Dim Plane As Object = Nothing
                ' Uses a thread count of 1.0 and offset dblYc. Plane enters as Nothing and is then
                ' used as the profile sketch's plane.
                Dim colRtn1 As Collection = CreateHelix(swPart, swSketchFeat, .dblHelixDiameter, .dblYc, 1.0, .StartPlane, .dblPlaneOffset, .HelixPlane, .HelixPlaneName, .dblWormLead, .Reversed, .Clockwise, .FlipPlaneDirection, .SketchName, .HelixName, Plane, dblCADScale)
                ' VB Collection indexing starts at 1, so this is the first object that CreateHelix
                ' returns.
                objHelix = colRtn1(1)

                swSketchFeat = DrawSketch(swPart, .SketchCI.Entities, .SketchCI.Plane, Plane, Nothing, .SketchCI.SketchName, Nothing, dblCADScale, 0.0, False)
                DeactivateSketch(swPart)
                ' InsertHelixCut's result replaces colDeleteSketches entirely, and it becomes the
                ' pattern seed.
                colDeleteSketches = InsertHelixCut(swPart, swSketchFeat, objHelix, .CutName, True)
            End With
        End If

        '------------------------------------------------------------------
        '------------------------------------------------------------------
        'Loft from sketches -- Used in creating a loft through 3d sketches and curves through a loft guide curve
        Dim dblLoftGuideCurve(,) As Double = New Double(F.SketchLoftTooth.intSketches - 1, 2) {}
        ' The loft is skipped when the first loft sketch is missing. dblLoftGuideCurve already has
        ' one row of three values per sketch, which is empty when intSketches is 0.
        If F.SketchLoftTooth.Sketch(0) Is Nothing Then GoTo SkipMe
        ' A gear (intWorm 1) whose worm-wheel cut method is Cavity also skips the loft.
        If intWorm = 1 And F.WormWheelCutMethod = PartFeaturesALL.WormWheelCutType.Cavity Then GoTo SkipMe
        Dim colSketches As New Collection
        Dim objPlaneWorm As Object = Nothing
        Dim SketchEntity As Collection
        ' Each loft sketch goes to one of three places: a plane turned about the worm axis, the
        ' Front plane when the offset is zero, or a new plane offset from Offsetplane.
        For i As Short = 0 To F.SketchLoftTooth.intSketches - 1
            If F.SketchLoftTooth.Sketch(i).Plane = PartFeaturesALL.PlanesCI.WormGearToothByWormAxis Then
                ' The worm axis is created once, on the first sketch that needs it, and is shared
                ' by the later sketches.
                If objPlaneWorm Is Nothing Then objPlaneWorm = CreateCadAxisAtWorm(swPart, F.SketchLoftTooth.dblWormAxisDist, dblCADScale)
                Dim objPlaneWormTooth = CreatePlaneAtAngle(swPart, objPlaneWorm, PartFeaturesALL.PlanesCI.Top, F.SketchLoftTooth.Sketch(i).dblPlaneAngle, HelixDirection.Right_Hand)
                Dim objSk = DrawSketch(swPart, F.SketchLoftTooth.Sketch(i).Entities, PartFeaturesALL.PlanesCI.Origin, objPlaneWormTooth, objRevolveAxis, F.SketchLoftTooth.Sketch(i).SketchName, Nothing, dblCADScale, 0.0, False)
                'get the sketch coordinates
                Dim entity As Collection = F.SketchLoftTooth.Sketch(i).Entities
                Try
                    ' The guide point is taken from the first entity when it is a SplineCI. If the
                    ' cast or index fails, the exception is swallowed and that row stays 0, 0, 0.
                    With DirectCast(entity(1), SplineCI)
                        dblLoftGuideCurve(i, 0) = .DB(0)
                        dblLoftGuideCurve(i, 1) = .DB(1)
                        dblLoftGuideCurve(i, 2) = .DB(2)
                    End With
                Catch ex As Exception

                End Try
                colSketches.Add(objSk)
                DeactivateSketch(swPart)
            Else
                ' Rounding to 4 decimals treats tiny offsets as zero. For example, 0.00004 rounds
                ' to 0 and uses the Front plane, while 0.0001 gets an offset plane.
                If Math.Round(F.SketchLoftTooth.Offset(i), 4) = 0 Then
                    Dim objSk = DrawSketch(swPart, F.SketchLoftTooth.Sketch(i).Entities, PartFeaturesALL.PlanesCI.Front, Nothing, objRevolveAxis, F.SketchLoftTooth.Sketch(i).SketchName, Nothing, dblCADScale, 0.0, False)

                    'get the sketch coordinates
                    Dim entity As Collection = F.SketchLoftTooth.Sketch(i).Entities
                    Try
                        With DirectCast(entity(1), SplineCI)
                            dblLoftGuideCurve(i, 0) = .DB(0)
                            dblLoftGuideCurve(i, 1) = .DB(1)
                            ' Front-plane sketches lie at depth zero, so the guide point's third
                            ' coordinate is 0.
                            dblLoftGuideCurve(i, 2) = 0.0
                        End With
                    Catch ex As Exception

                    End Try
                    colSketches.Add(objSk)
                Else
                    Dim strOffsetPlane As String = strPlane(swPart, F.SketchLoftTooth.Offsetplane.GetHashCode)
                    Dim PlaneA = GetPlaneObjectByName(swPart, strOffsetPlane)
                    ' The offset is scaled by dblCADScale, its direction comes from
                    ' blnPlaneDirection(i), and the plane is named from the index, for example
                    ' "ToothPlane2" for i = 2.
                    Dim objOffPlane = CreatePlaneAtOffset(swPart, PlaneA, PartFeaturesALL.PlanesCI.Origin, F.SketchLoftTooth.Offset(i) * dblCADScale, F.SketchLoftTooth.blnPlaneDirection(i), "ToothPlane" & i.ToString)
                    Dim objSk = DrawSketch(swPart, F.SketchLoftTooth.Sketch(i).Entities, PartFeaturesALL.PlanesCI.Origin, objOffPlane, objRevolveAxis, F.SketchLoftTooth.Sketch(i).SketchName, Nothing, dblCADScale, 0.0, False)

                    'get the sketch coordinates
                    SketchEntity = F.SketchLoftTooth.Sketch(i).Entities
                    Try
                        With DirectCast(SketchEntity(1), SplineCI)
                            dblLoftGuideCurve(i, 0) = .DB(0)
                            dblLoftGuideCurve(i, 1) = .DB(1)
                            ' The unscaled offset is stored here; CreateGuideCurve receives
                            ' dblCADScale separately.
                            dblLoftGuideCurve(i, 2) = F.SketchLoftTooth.Offset(i)
                        End With
                    Catch ex As Exception

                    End Try
                    colSketches.Add(objSk)
                End If
                DeactivateSketch(swPart)
            End If
        Next
        ' Ensures no sketch is still open before the guide curve and the loft are created.
        DeactivateSketch(swPart)

        ' The loft will be the only pattern seed, so any earlier tooth feature is dropped here.
        colDeleteSketches.Clear()
        ' The name "GuideCurve" is passed to InsertLoft only when the curve was created; otherwise
        ' an empty string is passed.
        Dim blnGuideCurve As Boolean = CreateGuideCurve(swPart, dblLoftGuideCurve, dblCADScale, "GuideCurve")
        Dim strGuideCurves As String = ""
        If blnGuideCurve Then strGuideCurves = "GuideCurve"
        colDeleteSketches.Add(InsertLoft(swPart, colSketches, F.SketchLoftTooth.Name, F.SketchLoftTooth.IsCut, strGuideCurves))

' Both GoTo statements land here, so the bevel, worm and worm-gear steps run whether or not the
' loft was built.
SkipMe:
        'make tooth cut
        If F.Sweep.Name <> "" Then
            ' Receives the same colDeleteSketches collection object, so any feature it adds to
            ' that collection reaches the pattern step.
            CreateCompleteBevelToothCut(F, swPart, dblCADScale, colDeleteSketches)
        End If
        '-----------------------------------------------
        If F.WormHelix.HelixName <> "" Then

            ' The worm helix and the double-enveloping cut exclude each other; the latter runs
            ' only when no worm helix is named.
            frmCreateModels.txtMessage.Text = "Creating worm helix " & F.PartName
            frmCreateModels.Refresh()
            With F.WormHelix
                Dim Plane As Object = Nothing
                ' Unlike the helical gear, this call uses offset 0.0, the worm's own thread count
                ' and the fixed WormHelixPlane.
                Dim colRtn1 As Collection = CreateHelix(swPart, swSketchFeat, .dblHelixDiameter, 0.0, .intWormThreads, .StartPlane, .dblPlaneOffset, PartFeaturesALL.PlanesCI.WormHelixPlane, .HelixPlaneName, .dblWormLead, .Reversed, .Clockwise, .FlipPlaneDirection, .SketchName, .HelixName, Plane, dblCADScale)
                objHelix = colRtn1(1)

                ' No explicit plane object is given, so the profile goes on the plane code in
                ' .SketchCI.Plane.
                swSketchFeat = DrawSketch(swPart, .SketchCI.Entities, .SketchCI.Plane, Nothing, Nothing, .SketchCI.SketchName, Nothing, dblCADScale, 0.0, False)
                DeactivateSketch(swPart)
                ' The cut flag comes from .IsCut here, where the helical gear passes True.
                colDeleteSketches = InsertHelixCut(swPart, swSketchFeat, objHelix, .CutName, .IsCut)
            End With
        Else
            If F.GuideCurveSet.Name <> "" Then
                ' The returned collection replaces colDeleteSketches as the pattern seed.
                colDeleteSketches = CreateDoubleEnvelopingToothCut(objCAD, swPart, F.GuideCurveSet, dblCADScale, 0.0)
            End If
        End If

        'Create the worm gear helix
        If F.WormGearHelix.HelixName <> "" Then
            frmCreateModels.txtMessage.Text = "Creating worm gear helix" & F.PartName
            frmCreateModels.Refresh()
            With F.WormGearHelix
                ' Plane starts as a new Object here rather than Nothing before it goes to
                ' CreateHelix.
                Dim Plane As New Object
                Dim colRtn1 As Collection = CreateHelix(swPart, swSketchFeat, .dblHelixDiameter, .dblYc, .intWormThreads, .StartPlane, .dblPlaneOffset, PartFeaturesALL.PlanesCI.WormHelixPlane, .HelixPlaneName, .dblWormLead, .Reversed, .Clockwise, .FlipPlaneDirection, .SketchName, .HelixName, Plane, dblCADScale)
                objHelix = colRtn1(1)
                ' The tooth start plane is found by name, then offset by dblYc scaled to CAD
                ' units, and named ToothPlaneName. The tooth profile is sketched on the offset
                ' plane.
                Dim strPlaneTooth As String = strPlane(swPart, .ToothStartPlane.GetHashCode)

                Dim PlaneTooth As Object = GetPlaneObjectByName(swPart, strPlaneTooth)

                PlaneTooth = CreatePlaneAtOffset(swPart, PlaneTooth, PartFeaturesALL.PlanesCI.Origin, .dblYc * dblCADScale, False, .ToothPlaneName)

                swSketchFeat = DrawSketch(swPart, .SketchCI.Entities, .SketchCI.Plane, PlaneTooth, Nothing, .SketchCI.SketchName, Nothing, dblCADScale, 0.0, False)
                DeactivateSketch(swPart)
                ' Like the other tooth steps, the helix cut's result replaces the pattern seed.
                colDeleteSketches = InsertHelixCut(swPart, swSketchFeat, objHelix, .CutName, True)
            End With
        End If

        'pattern teeth
        If Not colDeleteSketches Is Nothing Then
            ' Patterning needs at least one seed feature, and the first seed's Name identifies it
            ' to the pattern helpers.
            If colDeleteSketches.Count > 0 Then
                frmCreateModels.txtMessage.Text = "Creating Tooth Pattern " & F.PartName
                frmCreateModels.Refresh()

                Dim objFeatPat = New Object
                ' Pattern types other than Circular and Linear create no pattern.
                If F.Pattern.PatternType = EntitiesCI.PatternType.Circular Then
                    Try
                        ' Pattern failures only show a message, and the build goes on to the hubs
                        ' and bore.
                        objFeatPat = PatternCircularCI(objCAD, swPart, colDeleteSketches(1).Name, colDeleteSketches, objAxis.Name, objAxis, F.Pattern.TeethToPattern, F.Pattern.RepeatIncrement, F.Pattern.Name, F.Pattern.blnGeoPattern, 0.1)
                    Catch
                        MessageBox.Show("The circular pattern could not be created.", "DraviRix", MessageBoxButtons.OK)
                    End Try
                ElseIf F.Pattern.PatternType = EntitiesCI.PatternType.Linear Then
                    Try
                        ' The repeat increment is multiplied by 0.0254, the number of metres in an
                        ' inch, instead of by dblCADScale.
                        objFeatPat = PatternLinearCI(objCAD, swPart, colDeleteSketches(1).Name, colDeleteSketches, objAxis.Name, objAxis, F.Pattern.TeethToPattern, F.Pattern.RepeatIncrement * 0.0254, F.Pattern.Name)
                    Catch
                        MessageBox.Show("The linear pattern could not be created.", "DraviRix", MessageBoxButtons.OK)
                    End Try
                End If
            End If

            'pass two more planes to mirror this feature
            If F.MirrorDouble.blnCreate Then
                'create the left tooth
                MirrorCI(objCAD, swPart, "TeethCutExtrude", F.MirrorDouble.Plane1, "Mirror1")
                ' The second mirror works on the feature named "Mirror1", so it depends on the
                ' first mirror succeeding. Mirroring runs even when there was no seed to pattern.
                MirrorCI(objCAD, swPart, "Mirror1", F.MirrorDouble.Plane2, "Mirror2")
            End If
        End If
        'end the pattern
        '-------------------------------------------------------------------------------------

        '-------------------------------------------------------------------------------------
        'revolve from my sketches
        swSketchFeat = DrawSketch(swPart, F.HubRevolve1.SketchCI.Entities, F.HubRevolve1.SketchCI.Plane, Nothing, objRevolveAxis, F.HubRevolve1.SketchCI.SketchName, F.SketchRevolveBase.Axis, dblCADScale, 0.0, False)

        ' The hub revolves only when its sketch was drawn and a revolve axis exists; otherwise the
        ' sketch is left without a feature.
        If Not swSketchFeat Is Nothing Then
            frmCreateModels.txtMessage.Text = "Revolving the Hub1" & F.PartName
            frmCreateModels.Refresh()

            If objRevolveAxis IsNot Nothing Then objRevolve = RevolveSketchCI(swPart, swSketchFeat, objRevolveAxis, F.HubRevolve1.Degrees, F.HubRevolve1.Name, F.HubRevolve1.IsCut)
        End If

        ' Hub 2 follows the same rules as hub 1 and reuses the base revolve's axis setting.
        swSketchFeat = DrawSketch(swPart, F.HubRevolve2.SketchCI.Entities, F.HubRevolve2.SketchCI.Plane, Nothing, objRevolveAxis, F.HubRevolve2.SketchCI.SketchName, F.SketchRevolveBase.Axis, dblCADScale, 0.0, False)
        If Not swSketchFeat Is Nothing Then
            frmCreateModels.txtMessage.Text = "Revolving the Hub2" & F.PartName
            frmCreateModels.Refresh()

            If objRevolveAxis IsNot Nothing Then objRevolve = RevolveSketchCI(swPart, swSketchFeat, objRevolveAxis, F.HubRevolve2.Degrees, F.HubRevolve2.Name, F.HubRevolve2.IsCut)
        End If
        ' The bore needs both a non-Nothing entity collection and at least one entity.
        If Not F.TaperBoreRevolve.SketchCI.Entities Is Nothing Then
            frmCreateModels.txtMessage.Text = "Creating the bore" & F.PartName
            frmCreateModels.Refresh()
            If F.TaperBoreRevolve.SketchCI.Entities.Count > 0 Then

                swSketchFeat = DrawSketch(swPart, F.TaperBoreRevolve.SketchCI.Entities, F.TaperBoreRevolve.SketchCI.Plane, Nothing, objRevolveAxis, F.TaperBoreRevolve.SketchCI.SketchName, F.SketchRevolveBase.Axis, dblCADScale, 0.0, False)
                If Not swSketchFeat Is Nothing Then
                    If objRevolveAxis IsNot Nothing Then objRevolve = RevolveSketchCI(swPart, swSketchFeat, objRevolveAxis, F.TaperBoreRevolve.Degrees, F.TaperBoreRevolve.Name, F.TaperBoreRevolve.IsCut)
                End If
            End If
        End If

        'keyway
        If Not F.Keyway.SketchCI.Entities Is Nothing Then
            frmCreateModels.txtMessage.Text = "Creating the keyway" & F.PartName
            frmCreateModels.Refresh()
            If F.Keyway.SketchCI.Entities.Count > 0 Then
                swSketchFeat = DrawSketch(swPart, F.Keyway.SketchCI.Entities, F.Keyway.SketchCI.Plane, Nothing, Nothing, F.Keyway.SketchCI.SketchName, Nothing, dblCADScale, 0.0, False)
                ' Passes True as the fourth argument with both depths 0, where the base extrude
                ' passes False and explicit depths.
                objFeat = ExtrudeSketchCI(swPart, swSketchFeat, F.Keyway.IsCut, True, 0, 0, dblCADScale, F.Keyway.Name, 1) 'OK so we extruded the keyway slot

            End If
        End If
        'custom routine for auxiliary sketch
        If Not F.AuxiliarySketch.SketchCI.Entities Is Nothing Then
            frmCreateModels.txtMessage.Text = "Creating the auxiliary sketch" & F.PartName
            frmCreateModels.Refresh()
            ' The auxiliary sketch only adds reference geometry; no feature is built from it.
            swSketchFeat = DrawSketch(swPart, F.AuxiliarySketch.SketchCI.Entities, F.AuxiliarySketch.SketchCI.Plane, Nothing, Nothing, F.AuxiliarySketch.SketchCI.SketchName, Nothing, dblCADScale, 0.0, False)
            DeactivateSketch(swPart)
        End If

        ' Properties for the main component are written while its own configuration is still
        ' active, before the joined loop switches configurations.
        ProcessCustomProperty(S, swPart, "", strPartname, "NEW")
        Dim myAPCaller As AssyPosition = myAP

        'Add or edit parts that are joined to this part
        If Not F.colJoinedObjects Is Nothing Then
            frmCreateModels.txtMessage.Text = "Creating the joined component" & F.PartName
            frmCreateModels.Refresh()
            ' The loop variable reuses the parameter myAP, so after the loop myAP holds the last
            ' joined object, which the mate-side test under ModifyPart reads; the bore PartCAD
            ' call takes myAPCaller, saved before the loop.
            For Each myAP In F.colJoinedObjects
                ' Each joined component is late-bound and builds its own feature set from its own
                ' position entry.
                Dim Comp As Object = myAP.objComponent
                ' Without a revolve axis, the joined body is extruded half its depth each way. For
                ' example, a depth of 20 gives 10 on each side before scaling.
                Dim FComp As PartFeaturesALL = Comp.PartCAD(myAP, False)
                swSketchFeat = DrawSketch(swPart, FComp.SketchRevolveBase.SketchCI.Entities, FComp.SketchRevolveBase.SketchCI.Plane, Nothing, objRevolveAxis, FComp.SketchRevolveBase.SketchCI.SketchName, FComp.SketchRevolveBase.Axis, dblCADScale, 0.0, False)
                'Revolve this joined part
                If objRevolveAxis Is Nothing Then
                    'extrude named parts that were not previously created
                    swFeat = ExtrudeSketchCI(swPart, swSketchFeat, False, False, FComp.SketchRevolveBase.Depth / 2, FComp.SketchRevolveBase.Depth / 2, dblCADScale, FComp.SketchRevolveBase.Name, 1)
                Else
                    'Revolve unnamed parts either previously created or newly created
                    objRevolve = RevolveSketchCI(swPart, swSketchFeat, objRevolveAxis, FComp.SketchRevolveBase.Degrees, FComp.SketchRevolveBase.Name, FComp.SketchRevolveBase.IsCut)
                End If

                'create a sketch for the mating plane in the center
                Dim PlaneC As Object = Nothing
                '-------------------------------------------------------------------------------------
                'create the straight tooth sketch
                If Not FComp.SketchExtrudeTooth Is Nothing Then
                    ' A zero offset sketches the tooth on its own plane. Otherwise a plane is
                    ' offset from the named plane, and its direction flag is True for positive
                    ' offsets.
                    If FComp.SketchExtrudeTooth.Offset = 0.0 Then
                        swSketchFeat = DrawSketch(swPart, FComp.SketchExtrudeTooth.SketchCI.Entities, FComp.SketchExtrudeTooth.SketchCI.Plane, Nothing, objRevolveAxis, FComp.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblCADScale, 0.0, False)
                    Else
                        Dim strOffsetPlane As String = strPlane(swPart, FComp.SketchExtrudeTooth.SketchCI.Plane.GetHashCode)
                        Dim PlaneA = GetPlaneObjectByName(swPart, strOffsetPlane)
                        ' PlaneC is named from the component's PartName and is reused for the
                        ' component's auxiliary sketch; it stays Nothing when the offset is zero.
                        PlaneC = CreatePlaneAtOffset(swPart, PlaneA, PartFeaturesALL.PlanesCI.Origin, FComp.SketchExtrudeTooth.Offset * dblCADScale, FComp.SketchExtrudeTooth.Offset > 0.0, "OffsetPlane" & FComp.PartName)
                        swSketchFeat = DrawSketch(swPart, FComp.SketchExtrudeTooth.SketchCI.Entities, PartFeaturesALL.PlanesCI.Origin, PlaneC, objRevolveAxis, FComp.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblCADScale, 0.0, False)
                    End If
                    ' The component's tooth is always extruded as a cut and becomes the only
                    ' pattern seed.
                    colDeleteSketches.Clear()
                    colDeleteSketches.Add(ExtrudeSketchCI(swPart, swSketchFeat, True, False, FComp.SketchExtrudeTooth.Depth1, FComp.SketchExtrudeTooth.Depth2, dblCADScale, FComp.SketchExtrudeTooth.Name, 1))
                End If

                ' Patterns whatever colDeleteSketches holds at this point, using the component's
                ' pattern settings.
                If colDeleteSketches.Count > 0 Then
                    'pattern teeth
                    Dim objFeatPat As Object
                    If FComp.Pattern.PatternType = EntitiesCI.PatternType.Circular Then
                        Try
                            ' The pattern radius is scaled to CAD units, and any failure is
                            ' silently ignored.
                            objFeatPat = PatternCircularCI(objCAD, swPart, colDeleteSketches(1).Name, colDeleteSketches, objAxis.Name, objAxis, FComp.Pattern.TeethToPattern, FComp.Pattern.RepeatIncrement, FComp.Pattern.Name, True, FComp.Pattern.dblPatternRadius * dblCADScale)
                        Catch
                        End Try
                    ElseIf FComp.Pattern.PatternType = EntitiesCI.PatternType.Linear Then
                        ' This linear pattern has no Try block, so an exception here leaves
                        ' CreatePartInCad.
                        objFeatPat = PatternLinearCI(objCAD, swPart, colDeleteSketches(1).Name, colDeleteSketches, objAxis.Name, objAxis, FComp.Pattern.TeethToPattern, FComp.Pattern.RepeatIncrement * 0.0254, FComp.Pattern.Name)
                    End If
                End If

                'place the section modulus tooth on the part
                If myAP.intMateType = MateType.Joined_Part_Side_1 Then
                    ' dblMate is the absolute offset plus half the face width. For example, an
                    ' offset of -5 and a face width of 20 give 15. Both sides use the same
                    ' formula; the side only decides which dimension is set under ModifyPart.
                    dblMate = Math.Abs(FComp.SketchExtrudeTooth.Offset) + Comp.dblFaceWidth / 2
                ElseIf myAP.intMateType = MateType.Joined_Part_Side_2 Then
                    dblMate = Math.Abs(FComp.SketchExtrudeTooth.Offset) + Comp.dblFaceWidth / 2
                End If

                '-------------------------------------------------------------------------------------
                'custom routine for auxiliary sketch
                If Not FComp.AuxiliarySketch.SketchCI.Entities Is Nothing Then
                    ' Plane code 0 with PlaneC places this sketch on the offset plane when one was
                    ' created.
                    swSketchFeat = DrawSketch(swPart, FComp.AuxiliarySketch.SketchCI.Entities, 0, PlaneC, Nothing, FComp.AuxiliarySketch.SketchCI.SketchName, Nothing, dblCADScale, 0.0, False)
                    DeactivateSketch(swPart)
                End If


                'Add the configuration
                swConfig = swPart.AddConfiguration3(FComp.PartName, "Created by DraviRix", FComp.PartName & ".a", swConfigurationOptions2_e.swConfigOption_LinkToParent)
                'Select the active configuration
                swConfig = swConfigMgr.ActiveConfiguration
                ' The component's configuration is linked to its parent. Re-reading the active
                ' configuration and its property manager makes ProcessCustomProperty write to the
                ' component.
                objCustPropMgr = swConfig.CustomPropertyManager
                'Add custom properties
                ProcessCustomProperty(Comp, swPart, "", "", "NEW")
            Next
        End If


Additional:
        'create the additional bore part and name it as the bore 
        If F.objBore Is Nothing Then
            ' Without a bore object, the build jumps straight to the joined-part adjustment. A
            ' bore that is not a SplineInternal also reaches it, because no branch is taken.
            GoTo ModifyPart
        ElseIf TypeOf F.objBore Is SplineInternal Then
            ' The spline bore is built from the caller's original position entry, with its own CAD
            ' scale.
            Dim splBore As SplineInternal = F.objBore
            Dim bore = splBore.PartCAD(myAPCaller, False)

            Dim dblCadScale1 As Double = CadScale(splBore, CadUnits.ciM)

            'Add the configuration
            swConfig = swPart.AddConfiguration3(bore.PartName, "Created by DraviRix", bore.PartName & ".a", 0)

            'Select the active configuration
            swConfig = swConfigMgr.ActiveConfiguration
            objCustPropMgr = swConfig.CustomPropertyManager

            ' The bore tooth is extruded as a cut with the fourth flag True and side code 2, and
            ' it becomes the only pattern seed.
            If bore.SketchExtrudeTooth IsNot Nothing Then
                swSketchFeat = DrawSketch(swPart, bore.SketchExtrudeTooth.SketchCI.Entities, bore.SketchExtrudeTooth.SketchCI.Plane, Nothing, objRevolveAxis, bore.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblCadScale1, 0.0, False)
                If swSketchFeat IsNot Nothing Then
                    colDeleteSketches.Clear()
                    colDeleteSketches.Add(ExtrudeSketchCI(swPart, swSketchFeat, True, True, bore.SketchExtrudeTooth.Depth1, bore.SketchExtrudeTooth.Depth2, dblCadScale1, bore.SketchExtrudeTooth.Name, 2))
                End If
            End If
            ' The bore pattern uses the shared axis and the fixed value 0.1, and runs only when a
            ' first seed and the axis both exist.
            If colDeleteSketches.Count > 0 Then
                If colDeleteSketches(1) IsNot Nothing AndAlso objAxis IsNot Nothing Then
                    Dim objFeatPat = PatternCircularCI(objCAD, swPart, colDeleteSketches(1).Name, colDeleteSketches, objAxis.Name, objAxis, bore.Pattern.TeethToPattern, bore.Pattern.RepeatIncrement, bore.Pattern.Name, True, 0.1)
                End If
            End If

            'custom routine for auxiliary sketch
            If Not bore.AuxiliarySketch.SketchCI.Entities Is Nothing Then

                ' The auxiliary sketch is drawn with the main part's dblCADScale.
                swSketchFeat = DrawSketch(swPart, bore.AuxiliarySketch.SketchCI.Entities, bore.AuxiliarySketch.SketchCI.Plane, Nothing, Nothing, bore.AuxiliarySketch.SketchCI.SketchName, Nothing, dblCADScale, 0.0, False)
                DeactivateSketch(swPart)
            End If

            'Add the configuration
            swConfig = swConfigMgr.AddConfiguration(bore.PartName, "Created by DraviRix", bore.PartName & ".a", 0, "Default", "This configuration is used for annotating the individual component.")

            'Select the active configuration
            swConfig = swConfigMgr.ActiveConfiguration
            ' A second configuration for the bore is made through the configuration manager. Its
            ' property manager receives the bore's custom properties on the next line.
            objCustPropMgr = swConfig.CustomPropertyManager

            ProcessCustomProperty(splBore, swPart, "", "", "NEW")
        End If


' The empty first branch only guards Count against a Nothing collection.
ModifyPart:
        'modify sketch parameter in bore if the part is joined
        If F.colJoinedObjects Is Nothing Then
        ElseIf F.colJoinedObjects.Count > 0 Then
            ' Side 1 sets the BoreSide2 dimension and side 2 sets BoreSide1, both in
            ' BoreRevolveSketch. SystemValue takes CAD units, so dblMate is scaled. A missing
            ' dimension is silently ignored.
            Try
                If myAP.intMateType = MateType.Joined_Part_Side_1 Then
                    swPart.Parameter("BoreSide2@BoreRevolveSketch").SystemValue = dblMate * dblCADScale
                ElseIf myAP.intMateType = MateType.Joined_Part_Side_2 Then
                    swPart.Parameter("BoreSide1@BoreRevolveSketch").SystemValue = dblMate * dblCADScale
                End If
            Catch
            End Try
            'reorder revolve feature
            Try
                'find the last feature
                Dim strLastFeat As String = GetLastSWFeature(swPart)
                ' BoreRevolveCut is moved after the current last feature, so it is evaluated after
                ' the features added by the joined-objects loop.
                swPart.ReorderFeature("BoreRevolveCut", strLastFeat)
            Catch ex As Exception

            End Try
            ' The rebuild applies the changed dimension and feature order before the bushing step.
            swPart.EditRebuild3()
        End If

        ' Spline parts and planet carriers get no bushing. Or evaluates all three TypeOf tests,
        ' which has no side effects here.
        If TypeOf S Is SplineExternal Or TypeOf S Is SplineInternal Or TypeOf S Is PlanetCarrier Then
            GoTo SkipBushing
        End If

        '-------------------------------------------------------------------------------------
        'bushing for gear
        If Not F.BushingRevolve.SketchCI.Entities Is Nothing Then
            ' The bushing revolves around the same axis as the hubs, and only when that axis
            ' exists.
            If F.BushingRevolve.SketchCI.Entities.Count > 0 Then

                swSketchFeat = DrawSketch(swPart, F.BushingRevolve.SketchCI.Entities, F.BushingRevolve.SketchCI.Plane, Nothing, objRevolveAxis, F.BushingRevolve.SketchCI.SketchName, F.SketchRevolveBase.Axis, dblCADScale, 0.0, False)
                If objRevolveAxis IsNot Nothing Then objRevolve = RevolveSketchCI(swPart, swSketchFeat, objRevolveAxis, F.BushingRevolve.Degrees, F.BushingRevolve.Name, F.BushingRevolve.IsCut)
            End If
        End If
' Every path that gets past the SaveStates check without an exception reaches this label, so the
' CAD states are restored before the optional save.
SkipBushing:

        'Restore the original states
        RestoreStates(objCAD, swPart)

        '-----------------------------------------------
        If strSaveName <> "" Then
            ' An empty strSaveName leaves the new part open and unsaved and returns True.
            Return SaveCadPart(swPart, strSaveName)
        Else
            Return True
        End If
    End Function

#End Region

End Module
End Namespace
