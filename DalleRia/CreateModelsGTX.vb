''' <summary>
''' Drives Inventor to create gear part files, tooth sketches and mated assemblies from the
''' DalleRia components.
''' </summary>
Module CreateModelsGTX
    ''' <summary>
    ''' Not read or written anywhere in this module; its meaning is set by the code that uses it.
    ''' </summary>
    Public blnCreateModelsAndAssembly As Boolean
    Public blnCreateActiveModel As Boolean
    ''' <summary>
    ''' When True, CreateAll runs its open-file check over colGears before it builds any part.
    ''' </summary>
    Public blnCreateAll As Boolean
    Public blnCreateAllModels As Boolean = False
    ''' <summary>
    ''' Output folder for the carrier plate in ModifyCarrierPlate. When it is empty, the plate goes
    ''' to the spur's strPath folder instead. A trailing backslash is added in either case before
    ''' the file name is joined on.
    ''' </summary>
    Public m_strCadFileLocation As String = "C:\TEMP"
    ''' <summary>
    ''' Set to 0 at the start of every CreateAll call, before the registration check.
    ''' </summary>
    Private myBevelAngleSE As Double
    ''' <summary>
    ''' Copies the carrier plate template for the planet count into the CAD folder, opens it in
    ''' Inventor and drives the PlanetRadius, BlankDiameter and AngleK dimensions of Sketch1.
    ''' Returns the PartDocument, Nothing when the template file is missing, or a message String
    ''' when Sketch1 cannot be found; CreateAll tests only for Nothing. myPath returns the plate's
    ''' folder, mUnits is overwritten inside, and strSimpleName returns the file name without folder
    ''' or extension.
    ''' </summary>
    Public Function ModifyCarrierPlate(ByVal objCad As Object, ByVal objCadAssy As Object, ByRef myPath As String, _
    ByVal objC As Spur, ByVal objPC As PlanetCarrier, ByVal myAP As AssyPosition, ByVal mUnits As Double, _
    ByRef strSimpleName As String) As Object
        ' intCtr is reset to 0 again before use and later serves as the planet index in the angle
        ' loop, starting at 1.
        Dim intCtr As Integer
        intCtr = 0
        Dim intPlanets As Integer
        ' The planet count and radius come from the global objAssemblyDraviRix, not from objPC; the
        ' radius is the actual centre distance of planet 1.
        intPlanets = objAssemblyDraviRix.intPlanets

        Dim strTemplateFile As String
        strTemplateFile = ""

        Dim sngPosition As Short
        Dim sngRadius As Double
        sngRadius = objAssemblyDraviRix.apPlanet_1.dblCenterDistanceActual

        ' Caps the planet count at 10 before it is joined into the template file name. A set with
        ' 12 planets therefore picks the same template as one with 10.
        If intPlanets > 10 Then intPlanets = 10
        ' An empty m_strCadFileLocation makes the plate folder follow the spur's own strPath. Both
        ' branches leave myPath ending in a backslash, so myPath & name forms a valid file path.
        If m_strCadFileLocation = "" Then
            If Right(objC.strPath, 1) <> "\" Then
                myPath = objC.strPath & "\"
            Else
                myPath = objC.strPath
            End If

            Dim strCarrier As String
            strCarrier = objAssemblyDraviRix.strAssyPath

        Else
            If Right(m_strCadFileLocation, 1) <> "\" Then
                myPath = m_strCadFileLocation & "\"
            Else
                myPath = m_strCadFileLocation
            End If

            Dim strCarrier As String
            strCarrier = m_strCadFileLocation
        End If

        ' Whatever the caller passed, the scale is 2.54. Each sketch length below becomes value /
        ' objPC.Inch × 2.54. With Inch = 1, a radius of 3 becomes 7.62, matching Inventor's
        ' centimetre database units.
        mUnits = 2.54

        Dim objPartDoc As Inventor.PartDocument
        Dim strSketchName As String = "Sketch1"
        Dim strTemplateFileName As String
        ' The template sits under the application's startup folder. Its name ends in "-0" plus the
        ' planet count, so 3 planets select the template ending "-03.ipt".
        strTemplateFileName = System.Windows.Forms.Application.StartupPath & "\Documents\Inventor files\CarrierPlate2013-0" & intPlanets.ToString & ".ipt"
        Dim strComposedFileName As String = ""
        intCtr = 0
        ' strSimpleName is ByRef, so CreateAll gets back this bare name. CreateAll later uses it
        ' both for the carrier file path and for the plate's mate reference.
        strSimpleName = objPC.strNameFromFullPathName
        strComposedFileName = myPath & strSimpleName & ".ipt"
        If System.IO.File.Exists(strTemplateFileName) = True Then
            ' File.Copy without the overwrite flag throws when the target exists. Deleting any
            ' earlier output first lets each run start from a fresh template copy.
            If System.IO.File.Exists(strComposedFileName) Then
                System.IO.File.Delete(strComposedFileName)
                System.IO.File.Copy(strTemplateFileName, strComposedFileName)
            Else
                System.IO.File.Copy(strTemplateFileName, strComposedFileName)
            End If
        Else
            ' Returning Nothing is the only outcome CreateAll treats as failure; it then stops the
            ' whole build.
            MessageBox.Show("DalnoNex could not locate the carrier plate template file. " & strTemplateFileName, "DalleRia", MessageBoxButtons.OK)
            Return Nothing
        End If

        ' Waits between the file copy and asking Inventor to open the new file.
        Call Pause(500)
        ' The second argument opens the document visibly. The document stays open and is returned
        ' to the caller, who inserts the file into the assembly.
        objPartDoc = objCad.Documents.Open(strComposedFileName, True)
        Dim objSketch As Inventor.Sketch = Nothing
        Try
            ' Indexing Sketches by a missing name throws rather than returning Nothing. The Catch
            ' therefore gives the same message as the Nothing test below.
            objSketch = objPartDoc.ComponentDefinition.Sketches(strSketchName)
        Catch ex As Exception
            Return "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
        End Try

        If objSketch Is Nothing Then
            Return "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
        End If

        Dim intSketchLineNum As Short
        intSketchLineNum = objSketch.SketchLines.Count
        Dim objDimCont As Inventor.DimensionConstraint
        Dim dblDistance As Double
        Dim intPosition As Short

        dblDistance = 0
        objDimCont = Nothing
        ' Every dimension constraint of the sketch is visited and matched by parameter name.
        ' Constraints with other names are left unchanged.
        For intPosition = 1 To objSketch.DimensionConstraints.Count
            objDimCont = objSketch.DimensionConstraints.Item(intPosition)
            Select Case objDimCont.Parameter.Name
                Case "PlanetRadius"
                    ' Math.Abs keeps the driven radius positive whatever sign
                    ' dblCenterDistanceActual has.
                    objDimCont.Parameter.Value = Math.Abs(sngRadius / objPC.Inch * mUnits)
                Case "BlankDiameter"
                    objDimCont.Parameter.Value = Math.Abs(objPC.dblCarrierOD / objPC.Inch * mUnits)
            End Select

            ' Sets each constraint named Angle1 … Angle(n−1) to the gap between consecutive planet
            ' positions, in radians. With 4 planets at 0°, 90°, 180° and 270°, Angle1 to Angle3
            ' each get 90° × π/180 ≈ 1.5708. With one planet this loop does not run.
            For intCtr = 1 To intPlanets - 1
                dblDistance = objAssemblyDraviRix.dblPlanetPosition(intCtr) - objAssemblyDraviRix.dblPlanetPosition(intCtr - 1)
                If objDimCont.Parameter.Name = "Angle" & intCtr.ToString Then
                    objDimCont.Parameter.Value = dblDistance * Math.PI / 180
                    ' A constraint can match only one AngleN name, so the search stops at the
                    ' first match.
                    Exit For
                End If
            Next
        Next


        Return objPartDoc

    End Function
    ''' <summary>
    ''' Creates only the tooth-cut sketch entities for one assembly position's component and reports
    ''' the outcome by message box. Spurs with crowning other than Theoretical get one call per
    ''' sketch, numbered from 1. Every other case makes a single call with sketch number 0. Only the
    ''' code of the last call is reported, so an earlier sketch's failure code is overwritten.
    ''' </summary>
    Public Sub CreateToothOnly(ByVal objAP As AssyPosition)
        ' Without a valid registration the main form is disabled and no CAD work is attempted.
        If frmRegistration.OK_to_Run() = False Then
            frmDalnoNex.EnableDalnoNex(False)
            Exit Sub
        End If
        Dim objC As Object
        objC = objAP.objComponent
        Dim i As Short
        If TypeOf objC Is Spur Then
            Dim oSpur As Spur = objC
            ' With a positive shrinkage rate and a Yes answer, the gear is temporarily made a
            ' Free_Form gear with scaled geometry and the sketch is cut. Then the saved standard,
            ' pitch, pressure angle, major diameter, addendum and name are put back. Example with rate 0.01: pressure angle
            ' 20° becomes acos(cos 20° × 1.01) ≈ 18.36°, diametral pitch 10 becomes 9.9, major
            ' diameter 2.2 becomes 2.222, and the addendum grows by the same 1 %.
            If oSpur.sngShrinkageRate > 0 Then
                If MessageBox.Show("The shrinkage rate is greater than 0." & vbCrLf & _
                "Should the tooth cut be created with consideration of the shrinkage rate?", _
                "DalleRia", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    MessageBox.Show("DalleRia does not adjust the major diameter of the CAD model.  You will need to be adjusted manually.", _
                    "DalleRia", MessageBoxButtons.OK)
                    ' Saves every value the shrinkage adjustment changes, so they can be put back
                    ' after the cut.
                    Dim sngDP As Double = oSpur.dblDiametralPitch
                    Dim sngPA As Double = oSpur.dblPressureAngle
                    Dim sngMD As Double = oSpur.dblMajorDiameter
                    Dim dblAddendum As Double = oSpur.dblAddendum
                    Dim enumStandard As Spur.Standards = oSpur.Gear_Standard
                    Dim myName As String = oSpur.strName
                    'change the gear to account for shrinkage
                    oSpur.strName = myName & "-" & Format$(oSpur.sngShrinkageRate, "0.0000")
                    objAP.strComponentName = oSpur.strName
                    ' Switching to Free_Form comes before the geometry edits, so the edited pitch,
                    ' angle and addendum are kept as set.
                    oSpur.Gear_Standard = Spur.Standards.Free_Form
                    oSpur.dblPressureAngle = ArcCos(Math.Cos(oSpur.dblPressureAngle * (Math.PI / 180)) * (1 + oSpur.sngShrinkageRate)) / (Math.PI / 180)
                    oSpur.dblDiametralPitch = sngDP * (1 - oSpur.sngShrinkageRate)
                    oSpur.dblMajorDiameter = sngMD * (1 + oSpur.sngShrinkageRate)
                    oSpur.dblAddendum = oSpur.dblAddendum * (1 + oSpur.sngShrinkageRate)
                    ' Same call as the non-shrinkage path, made while the gear holds its scaled
                    ' values.
                    i = CreateToothEntitiesOnly(objAP, 0, "", False, True)
                    'change it back
                    oSpur.Gear_Standard = enumStandard
                    oSpur.dblDiametralPitch = sngDP
                    oSpur.dblPressureAngle = sngPA
                    oSpur.dblMajorDiameter = sngMD
                    oSpur.dblAddendum = dblAddendum
                    oSpur.strName = myName
                    objAP.strComponentName = oSpur.strName
                Else
                    i = CreateToothEntitiesOnly(objAP, 0, "", False, True)
                End If
            ElseIf oSpur.Crowning_Type = Spur.CrowningType.Theoretical Then
                i = CreateToothEntitiesOnly(objAP, 0, "", False, True)
            Else
                ' One sketch is cut per entry in intNumOfSketches, with sketch numbers 1, 2, … and
                ' the fourth argument True.
                For intSk As Short = 1 To oSpur.intNumOfSketches
                    i = CreateToothEntitiesOnly(objAP, intSk, "", True, True)
                Next
            End If
        Else
            i = CreateToothEntitiesOnly(objAP, 0, "", False, True)
        End If
        ' Codes 0 to 5 come from CreateToothEntitiesOnly and each has its own message. Code 91
        ' shows nothing. Any other value is reported as an unknown error.
        Select Case i
            Case 0
                MessageBox.Show("The tooth cut entities were created.", "DalleRia", MessageBoxButtons.OK)
            Case 1
                MessageBox.Show("The CAD document must have an active sketch to create the tooth cut entities.", "DalleRia", MessageBoxButtons.OK)
            Case 2
                MessageBox.Show("The active CAD document is not a part document.", "DalleRia", MessageBoxButtons.OK)
            Case 3
                MessageBox.Show("The active DalleRia component is not a spur gear.", "DalleRia", MessageBoxButtons.OK)
            Case 4
                MessageBox.Show("The CAD document has a configuration with the DraviRix component name.  " & _
                "Delete the configuration or rename the component.", _
                                        "DalleRia", MessageBoxButtons.OK)
            Case 5
                MessageBox.Show("The CAD program is not running.", "DalleRia", MessageBoxButtons.OK)
            Case 91
            Case Else
                MessageBox.Show("An unknown error occured creating the tooth sketch.", "DalleRia", MessageBoxButtons.OK)
        End Select
    End Sub
    ''' <summary>
    ''' Builds the CAD part or parts for a single component through CreatePartInCad. The part index
    ''' depends on the type: 1 and 2 for worm sets, 10 and 11 for ACME sets, 12 to 15 for cycloidal
    ''' sets, and 0 with the given name for anything else. Returns True only when every requested
    ''' part succeeds. blnCreatingModel is set True for the duration and cleared on every return
    ''' after it was set.
    ''' </summary>
    Public Function CreateActiveComponent(ByVal objC As Object, ByVal myAP As AssyPosition, ByVal strName As String) As Boolean
        If frmRegistration.OK_to_Run() = False Then
            frmDalnoNex.EnableDalnoNex(False)
            Return False
        End If
        frmDalnoNex.blnCreatingModel = True

        If TypeOf objC Is WormGearSet Then
            Dim objW As WormGearSet
            objW = objC
            ' The wheel is built whenever the option includes it: Both_models_only,
            ' Both_models_and_assembly or Wheel_only. A Cavity cut goes through
            ' CreateAdvanceWormGearRev1, whose outcome is not checked. Any other cut method builds
            ' part 1 through CreatePartInCad.
            If objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or _
                objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or _
                objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_only Then
                If objW.Wheel_Cut_Method = WormGearSet.CutMethod.Cavity Then
                    CreateAdvanceWormGearRev1(objC, myAP, "", Path_Options)
                Else
                    If CreatePartInCad(objC, myAP, "", 1) = False Then
                        frmDalnoNex.blnCreatingModel = False
                        Return False
                    End If
                End If
            End If
            ' The worm is built only after the wheel step, for Both_models_* or Worm_only. A
            ' failure returns False without a message of its own.
            If objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or _
                objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or _
                objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_only Then
                If CreatePartInCad(objC, myAP, "", 2) = False Then
                    frmDalnoNex.blnCreatingModel = False
                    Return False
                End If
            End If
        ElseIf TypeOf objC Is ACMEScrewThreadSet Then
            ' An ACME set always yields two parts, 10 and then 11. Each failure names the
            ' component in a message and stops before any later part.
            If CreatePartInCad(objC, myAP, "", 10) = False Then
                MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DalleRia", MessageBoxButtons.OK)
                frmDalnoNex.blnCreatingModel = False
                Return False
            End If
            If CreatePartInCad(objC, myAP, "", 11) = False Then
                MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DalleRia", MessageBoxButtons.OK)
                frmDalnoNex.blnCreatingModel = False
                Return False
            End If
        ElseIf TypeOf objC Is CycloidalSet Then
            Dim objGS As CycloidalSet = objC

            ' Create_Lobes_and_or_Pins holds one value, so at most one of these blocks runs.
            ' All_Models builds parts 12 and 13. Each single option builds only its own part: 12,
            ' 13, 14 or 15.
            If objGS.Create_Lobes_and_or_Pins = CycloidalCreation.All_Models Then
                If CreatePartInCad(objC, myAP, "", 12) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DalleRia", MessageBoxButtons.OK)
                    frmDalnoNex.blnCreatingModel = False
                    Return False
                End If
                If CreatePartInCad(objC, myAP, "", 13) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DalleRia", MessageBoxButtons.OK)
                    frmDalnoNex.blnCreatingModel = False
                    Return False
                End If
            End If
            If objGS.Create_Lobes_and_or_Pins = CycloidalCreation.Lobe_Model Then
                If CreatePartInCad(objC, myAP, "", 12) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DalleRia", MessageBoxButtons.OK)
                    frmDalnoNex.blnCreatingModel = False
                    Return False
                End If
            End If
            If objGS.Create_Lobes_and_or_Pins = CycloidalCreation.Pin_Model Then
                If CreatePartInCad(objC, myAP, "", 13) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DalleRia", MessageBoxButtons.OK)
                    frmDalnoNex.blnCreatingModel = False
                    Return False
                End If
            End If
            If objGS.Create_Lobes_and_or_Pins = CycloidalCreation.Lobe_Model_Internal Then
                If CreatePartInCad(objC, myAP, "", 14) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DalleRia", MessageBoxButtons.OK)
                    frmDalnoNex.blnCreatingModel = False
                    Return False
                End If
            End If
            If objGS.Create_Lobes_and_or_Pins = CycloidalCreation.Lobe_Model_External Then
                If CreatePartInCad(objC, myAP, "", 15) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DalleRia", MessageBoxButtons.OK)
                    frmDalnoNex.blnCreatingModel = False
                    Return False
                End If
            End If

        Else
            ' Every type not tested above is built as part 0, and only this branch passes the
            ' caller's strName.
            If CreatePartInCad(objC, myAP, strName, 0) = False Then
                frmDalnoNex.blnCreatingModel = False
                Return False
            End If
        End If

        frmDalnoNex.blnCreatingModel = False
        Return True
    End Function
    ''' <summary>
    ''' Builds every part, a new assembly and its mates for objAssemblyDraviRix in three passes over
    ''' colAssyPositions. The first pass writes part files into strPath, with each component name
    ''' built once. The second pass inserts each position's parts at its scaled X, Y, Z and
    ''' compensate angle. The third pass adds mates, chosen for planet-set positions by GearType and
    ''' for other positions by intMateType. The assembly is saved once before mating and once at the
    ''' end. A part failure or a carrier-plate template failure stops the run.
    ''' </summary>
    Public Sub CreateAll(ByVal strPath As String, ByVal strAssyName As String)
        myBevelAngleSE = 0
        If frmRegistration.OK_to_Run() = False Then
            frmDalnoNex.EnableDalnoNex(False)
            Exit Sub
        End If

        ' An empty or missing folder falls back to the user's Documents folder instead of failing.
        If strPath = "" Then
            strPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ElseIf Not DetermineIfDirectoryExists(strPath) Then
            strPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If

        Dim strMyPath As String
        ' Every file name below is strMyPath & name, so the folder must end in a backslash.
        If Right(strPath, 1) = "\" Then
            strMyPath = strPath
        Else
            strMyPath = strPath & "\"
        End If

        Dim intCtr As Integer
        intCtr = 0
        Dim strName As String
        strName = ""
        Dim intPlanets As Integer
        Dim dblPercent As Double
        dblPercent = 1
        Dim dblScaling As Double
        ' Set True when a revolving planet's parent is an internal gear, then passed to the planet
        ' mates. Neither flag is reset during the run, so once set it stays True for later
        ' positions.
        Dim bln_Null As Boolean
        Dim blnInt As Boolean

        Dim objC As Object
        objC = Nothing
        Dim objApp As Object
        objApp = Nothing

        ' With no assembly template configured, nothing is built and no part files are written.
        If objOptions.strTemplateFileAssembly = "" Then
            MessageBox.Show("Template for the assembly is empty. Specify a template in the DraviRix menu item CAD>Assembly template file...", _
                "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim strComponentName As Object
        Dim strComponentNames(100) As String
        strComponentName = Nothing

        frmDalnoNex.blnCreatingModel = True

        ' Gear data and positions are recomputed before any file name, size or coordinate is read.
        Call RecalculateALL()
        Dim blnFirstTime As Boolean = False
        Dim colComponentsCreated As New Collection
        Dim strTestKey As String
        'first check to see if the file is already open in CAD.
        Dim blnOpenFiles As Boolean
        Dim strOpen As String
        If blnCreateAll = True Then
            blnOpenFiles = False
            strOpen = ""
            For Each objC In colGears
                If blnOpenFiles = True Then
                    strOpen += strMyPath & objC.strName & strPartExtension & vbCrLf
                End If

            Next
            If strOpen <> "" Then
                MessageBox.Show("The following CAD files are open:" & vbCrLf & strOpen & _
                                vbCrLf & "Close the files and try again.", _
                                "DalleRia", MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, _
                    MessageBoxOptions.DefaultDesktopOnly)

                frmDalnoNex.blnCreatingModel = False
                Exit Sub
            End If
        End If
        ' With no positions there is nothing to build. The creating flag is cleared before
        ' leaving.
        If objAssemblyDraviRix.colAssyPositions.Count = 0 Then
            frmDalnoNex.blnCreatingModel = False
            Exit Sub
        End If

        'Check to see if the first two spur gears have an AssyPosition.
        'They should because they both need to be aligned to the origin
        Dim objMateToOrigin As AssyPosition
        ' With a single position, only that one is zeroed.
        objMateToOrigin = objAssemblyDraviRix.colAssyPositions.Item(1)
        objMateToOrigin.sngMateCompensateAngle = 0
        If objAssemblyDraviRix.colAssyPositions.Count > 1 Then
            objMateToOrigin = objAssemblyDraviRix.colAssyPositions.Item(2)
            objMateToOrigin.sngMateCompensateAngle = 0
        End If

        Dim myAP As AssyPosition
        ' First pass: write the part files. colComponentsCreated holds names already seen.
        ' blnFirstTime becomes True when the name is already there, and such positions are
        ' skipped. A component at three positions is therefore built once.
        For Each myAP In objAssemblyDraviRix.colAssyPositions
            objC = myAP.objComponent
            blnFirstTime = False
            For Each strTestKey In colComponentsCreated
                If strTestKey = objC.strname Then
                    blnFirstTime = True
                    Exit For
                End If
            Next
            If blnFirstTime = False Then
                ' The name is recorded before the carrier and mate-type filter. A name first seen
                ' at a filtered position therefore blocks creation at its later positions too.
                colComponentsCreated.Add(objC.strname)
                If TypeOf objC Is PlanetCarrier Then
                    Continue For
                Else
                    ' Only Belt_or_Chain, Gear, None and Shaft positions produce files.
                    ' Joined-part positions and other mate types are skipped in this pass.
                    Select Case myAP.Mate_Type
                        Case MateType.Belt_or_Chain, MateType.Gear, MateType.None, MateType.Shaft
                        Case Else
                            Continue For
                    End Select
                End If
                ' Set around each component's creation and cleared again after it succeeds.
                frmDalnoNex.blnCreatingModel = True
                If TypeOf objC Is WormGearSet Then
                    Dim objW As WormGearSet
                    objW = objC
                    If objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or _
                        objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or _
                        objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_only Then
                        ' Part names are folder + component name + a role suffix +
                        ' strPartExtension. The later passes rebuild the same names, so the
                        ' suffixes here must match the ones used when inserting and mating.
                        strComponentName = strMyPath & objC.strName & "_wheel" & strPartExtension
                        If objW.Wheel_Cut_Method = WormGearSet.CutMethod.Cavity Then
                            ' The cavity method receives the folder and the suffixed name without
                            ' extension, and its outcome is not checked.
                            CreateAdvanceWormGearRev1(objC, myAP, objC.strName & "_wheel", strMyPath)
                        Else
                            ' Any single failure shows a message, clears the flag and ends
                            ' CreateAll. Parts already written stay on disk and no assembly is
                            ' started.
                            If CreatePartInCad(objC, myAP, CStr(strComponentName), WormGearSet.WormComponent.Wheel) = False Then
                                MessageBox.Show(objC.strName & "_wheel" & strPartExtension & " was not created and/or saved in CAD.", _
                                                                "DalleRia", MessageBoxButtons.OK)
                                frmDalnoNex.blnCreatingModel = False
                                Exit Sub
                            End If
                        End If

                    End If
                    If objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or _
                        objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or _
                        objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_only Then
                        strComponentName = strMyPath & objC.strName & "_worm" & strPartExtension
                        If CreatePartInCad(objC, myAP, CStr(strComponentName), WormGearSet.WormComponent.Worm) = False Then
                            MessageBox.Show(objC.strName & "_worm" & strPartExtension & " was not created and/or saved in CAD.", _
                                                            "DalleRia", MessageBoxButtons.OK)
                            frmDalnoNex.blnCreatingModel = False
                            Exit Sub
                        End If
                    End If

                ElseIf TypeOf objC Is ACMEScrewThreadSet Then
                    strComponentName = strMyPath & objC.strName & "_nut" & strPartExtension
                    If CreatePartInCad(objC, myAP, CStr(strComponentName), 10) = False Then
                        MessageBox.Show(objC.strName & "_nut" & strPartExtension & " was not created and/or saved in CAD.", _
                         "DalleRia", MessageBoxButtons.OK)
                        frmDalnoNex.blnCreatingModel = False
                        Exit Sub
                    End If
                    strComponentName = strMyPath & objC.strName & "_screw" & strPartExtension
                    If CreatePartInCad(objC, myAP, CStr(strComponentName), 11) = False Then
                        MessageBox.Show(objC.strName & "_screw" & strPartExtension & " was not created and/or saved in CAD.", _
                                                            "DalleRia", MessageBoxButtons.OK)
                        frmDalnoNex.blnCreatingModel = False
                        Exit Sub
                    End If
                ElseIf TypeOf objC Is CycloidalSet Then
                    ' The Regular or Dual_Cycloidal choice is read from the global
                    ' objCycloidalSet, not from objC. Regular writes Lobes (12) and Pins (13).
                    ' Dual writes INT (14) and EXT (15).
                    If objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Regular Then
                        strComponentName = strMyPath & objC.strName & "Lobes" & strPartExtension
                        If CreatePartInCad(objC, myAP, CStr(strComponentName), 12) = False Then
                            MessageBox.Show(objC.strName & " was not created or saved in CAD.", _
                             "DalleRia", MessageBoxButtons.OK)
                            frmDalnoNex.blnCreatingModel = False
                            Exit Sub
                        End If
                        strComponentName = strMyPath & objC.strName & "Pins" & strPartExtension
                        If CreatePartInCad(objC, myAP, CStr(strComponentName), 13) = False Then
                            MessageBox.Show(objC.strName & " was not created or saved in CAD.", _
                             "DalleRia", MessageBoxButtons.OK)
                            frmDalnoNex.blnCreatingModel = False
                            Exit Sub
                        End If
                    ElseIf objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Dual_Cycloidal Then
                        strComponentName = strMyPath & objC.strName & "INT" & strPartExtension
                        If CreatePartInCad(objC, myAP, CStr(strComponentName), 14) = False Then
                            MessageBox.Show(objC.strName & " was not created or saved in CAD.", _
                             "DalleRia", MessageBoxButtons.OK)
                            frmDalnoNex.blnCreatingModel = False
                            Exit Sub
                        End If
                        strComponentName = strMyPath & objC.strName & "EXT" & strPartExtension
                        If CreatePartInCad(objC, myAP, CStr(strComponentName), 15) = False Then
                            MessageBox.Show(objC.strName & " was not created or saved in CAD.", _
                             "DalleRia", MessageBoxButtons.OK)
                            frmDalnoNex.blnCreatingModel = False
                            Exit Sub
                        End If
                    End If
                Else
                    ' Every other accepted component writes one part named exactly after the
                    ' component, with index 0.
                    strComponentName = strMyPath & objC.strName & strPartExtension
                    If CreatePartInCad(objC, myAP, CStr(strComponentName), 0) = False Then
                        MessageBox.Show(objC.strname & " was not created and/or saved in CAD.", _
                        "DalleRia", MessageBoxButtons.OK)
                        frmDalnoNex.blnCreatingModel = False
                        Exit Sub
                    End If
                End If
                frmDalnoNex.blnCreatingModel = False
            End If
        Next

        ' The folder is checked again after the parts are written, before Inventor is attached.
        If Not DetermineIfDirectoryExists(strMyPath) Then
            MessageBox.Show("The folder no longer exists.  Save the DraviRix assembly in a new folder.", _
                    "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' GetCAD attaches to a running Inventor session or starts one, and says so when it can't.
        ' objApp then stays Nothing: the carrier plate is skipped and StartNewAssembly reports it.
        ' The loop attaches only when at least one non-carrier component exists.
        For Each objC In objAssemblyDraviRix.colAssyComponents
            If Not TypeOf objC Is PlanetCarrier Then
                If objApp Is Nothing Then
                    Try
                        objApp = GetCAD()
                        objApp.Visible = True
                    Catch

                    End Try
                End If
            End If
        Next

        Dim myObject As Object
        myObject = Nothing

        Dim mangle As Single
        mangle = 0

        Dim myPCP As Object
        myPCP = Nothing
        Dim strPCPName As String
        strPCPName = ""
        Dim strPCPPath As String = strMyPath
        Dim myAPPC As AssyPosition

        'Modify the carrier plate if it is a planet carrier
        'Get the carrier plate size.
        'we only care about the largest planet carrier.
        If colGears.Count > 1 Then
            ' objC keeps this value past the block and sets the assembly's length units and
            ' dblFactor below. When colGears has one item or fewer, objC is instead the last
            ' component from the attach loop.
            objC = colGears.Item(2)

            ' A carrier plate is made only when there is a second gear, it is a Spur, a planet
            ' mode is set and Inventor was reached.
            If TypeOf objC Is Spur AndAlso objAssemblyDraviRix.PlanetMode <> Options.PlanetMode.None AndAlso objApp IsNot Nothing Then
                Dim objPC As PlanetCarrier
                objPC = objAssemblyDraviRix.apPlanet_Carrier.objComponent
                ' In Figure_30 mode the third gear, when present, is the spur passed to
                ' ModifyCarrierPlate.
                If objAssemblyDraviRix.PlanetMode = Options.PlanetMode.Figure_30 Then
                    If colGears.Count > 2 Then
                        objC = colGears.Item(3)
                    End If
                End If

                ' strPCPPath and strPCPName come back ByRef with the plate's folder and bare name.
                ' The 0.0254 scale is replaced inside by 2.54.
                myPCP = ModifyCarrierPlate(objApp, objCadAssy, strPCPPath, objC, objPC, objMateToOrigin, 0.0254, strPCPName)
                ' Only a missing template gives Nothing here. A missing Sketch1 returns a message
                ' string, which is not Nothing, so the run goes on.
                If myPCP Is Nothing Then
                    DefaultGTX.objDraviRix.blnCreatingModel = False
                    Exit Sub
                End If
            End If
        End If
        ' The assembly takes the length units of whichever component objC holds at this point.
        objCadAssy = StartNewAssembly(objApp, objC.LengthUnits.ToString)

        If objCadAssy Is Nothing Then

            MsgBox("DalleRia was not able to start the assembly.", MsgBoxStyle.Information)
            frmDalnoNex.blnCreatingModel = False
            Exit Sub
        End If

        Try
            ' Component and mate references below end in "@" & strAssyName, the name given by this
            ' first save. Exceptions from the save are ignored.
            SaveCadAssembly(objCadAssy, strMyPath & strAssyName)
        Catch exe As Exception

        End Try
        Dim dblFactor As Double
        ' One scale factor, taken from objC, converts every position coordinate and distance in
        ' both later passes.
        dblFactor = GetCadScaling(objC)
        Dim obj As AssyPosition

        strComponentName = ""

        ' A plate is inserted only when ModifyCarrierPlate returned something other than Nothing
        ' and the carrier position holds a PlanetCarrier.
        If myPCP Is Nothing = False Then
            Dim objPC As PlanetCarrier
            obj = objAssemblyDraviRix.apPlanet_Carrier
            objPC = Nothing
            If obj Is Nothing = False Then objPC = obj.objComponent
            If objPC Is Nothing = False Then
                ' The carrier plate is inserted before the gears, from the folder ModifyCarrierPlate
                ' wrote it to. It writes an ".ipt" extension, so strPartExtension must agree.
                myPCP = AddCarrierPlate(objApp, objCadAssy, obj, objPC, 0, dblFactor, strPCPPath & strPCPName & strPartExtension)
            End If
        End If

        ' Second pass: insert the parts. There is no name check here, so every position adds its
        ' own instance, and instances share the component's file. Each insert is followed by
        ' UnfixPartCad on instance "-1@" of the assembly. Carrier positions insert nothing in this
        ' pass.
        For Each myAP In objAssemblyDraviRix.colAssyPositions
            objC = myAP.objComponent
            If TypeOf objC Is WormGearSet Then
                strComponentName = strMyPath & objC.strName & "_wheel" & strPartExtension
                Dim objW As WormGearSet
                objW = objC
                If objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or _
                objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or _
                objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_only Then
                    ' The wheel goes in at the position's compensate angle about Z. The worm goes
                    ' in at the same point turned a further π/2, that is 90°.
                    myObject = AddComponentToAssembly(objApp, objCadAssy, CStr(strComponentName), _
                    "Default", myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                    myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle, "Z")
                    If myObject Is Nothing Then
                        MessageBox.Show(strComponentName & "  add is nothing")
                    End If
                    ' The reference is built as name_wheel-1@assembly. With a set named W1 in
                    ' assembly Box this is W1_wheel-1@Box.
                    UnfixPartCad(objCadAssy, objC.strName & "_wheel-1@" & strAssyName)
                End If
                strComponentName = strMyPath & objC.strName & "_worm" & strPartExtension
                If objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or _
                    objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or _
                    objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_only Then
                    myObject = AddComponentToAssembly(objApp, objCadAssy, CStr(strComponentName), "Default", _
                        myAP.dblX * dblFactor, myAP.dblY * dblFactor, myAP.dblZ * dblFactor, _
                        myAP.sngMateCompensateAngle + Math.PI / 2, "Z")
                    If myObject Is Nothing Then
                        MessageBox.Show(strComponentName & "  add is nothing")
                    End If
                    UnfixPartCad(objCadAssy, objC.strName & "_worm-1@" & strAssyName)
                End If
            ElseIf TypeOf objC Is ACMEScrewThreadSet Then
                ' The nut keeps the compensate angle and the screw gets an extra π/2, as with the
                ' worm pair.
                strComponentName = strMyPath & objC.strName & "_nut" & strPartExtension
                myObject = AddComponentToAssembly(objApp, objCadAssy, CStr(strComponentName), "Default", _
                        myAP.dblX * dblFactor, myAP.dblY * dblFactor, myAP.dblZ * dblFactor, _
                        myAP.sngMateCompensateAngle, "Z")
                If myObject Is Nothing Then
                    MessageBox.Show(strComponentName & "  add is nothing")
                End If
                UnfixPartCad(objCadAssy, objC.strName & "_nut-1@" & strAssyName)
                strComponentName = strMyPath & objC.strName & "_screw" & strPartExtension

                myObject = AddComponentToAssembly(objApp, objCadAssy, CStr(strComponentName), "Default", _
                    myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                    myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle + Math.PI / 2, "Z")
                If myObject Is Nothing Then
                    MessageBox.Show(strComponentName & "  add is nothing")
                End If
                UnfixPartCad(objCadAssy, objC.strName & "_screw-1@" & strAssyName)
            ElseIf TypeOf objC Is CycloidalSet Then
                ' Pins (Regular) or INT (Dual) is inserted first and then fixed. Lobes or EXT, at
                ' +π/2, is unfixed, so only that part is left free to move.
                If objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Regular Then
                    strComponentName = strMyPath & objC.strName & "Pins" & strPartExtension
                    myObject = AddComponentToAssembly(objApp, objCadAssy, CStr(strComponentName), "Default", _
                         myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                         myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle, "Z")
                    If myObject Is Nothing Then
                        MessageBox.Show(strComponentName & "  add is nothing")
                    End If
                    strComponentName = strMyPath & objC.strName & "Lobes" & strPartExtension
                    myObject = AddComponentToAssembly(objApp, objCadAssy, CStr(strComponentName), "Default", _
                         myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                         myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle + Math.PI / 2, "Z")
                    If myObject Is Nothing Then
                        MessageBox.Show(strComponentName & "  add is nothing")
                    End If
                    FixPartCad(objCadAssy, objC.strName & "Pins-1@" & strAssyName)
                    UnfixPartCad(objCadAssy, objC.strName & "Lobes-1@" & strAssyName)

                ElseIf objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Dual_Cycloidal Then
                    strComponentName = strMyPath & objC.strName & "INT" & strPartExtension
                    myObject = AddComponentToAssembly(objApp, objCadAssy, CStr(strComponentName), "Default", _
                         myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                         myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle, "Z")
                    If myObject Is Nothing Then
                        MessageBox.Show(strComponentName & "  add is nothing")
                    End If
                    strComponentName = strMyPath & objC.strName & "EXT" & strPartExtension
                    myObject = AddComponentToAssembly(objApp, objCadAssy, CStr(strComponentName), "Default", _
                         myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                         myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle + Math.PI / 2, "Z")
                    If myObject Is Nothing Then
                        MessageBox.Show(strComponentName & "  add is nothing")
                    End If
                    FixPartCad(objCadAssy, objC.strName & "INT-1@" & strAssyName)
                    UnfixPartCad(objCadAssy, objC.strName & "EXT-1@" & strAssyName)
                End If
            ElseIf TypeOf objC Is Elliptical Then
                ' An elliptical gear is a single part named after the component and inserted at
                ' its compensate angle.
                strComponentName = strMyPath & objC.strName & strPartExtension
                myObject = AddComponentToAssembly(objApp, objCadAssy, CStr(strComponentName), "Default", _
                    myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                    myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle, "Z")
                If myObject Is Nothing Then
                    MessageBox.Show(strComponentName & "  add is nothing")
                End If
                UnfixPartCad(objCadAssy, objC.strName & "-1@" & strAssyName)
            ElseIf Not TypeOf objC Is PlanetCarrier Then
                Dim dblAngle As Double
                dblAngle = 0
                If TypeOf objC Is Spur Then
                    Dim objS As Spur
                    objS = objC
                End If
                If TypeOf objC Is Bevel Then
                    ' Bevels with a nonzero shaft angle get an extra π/N/2, a quarter of the
                    ' angular tooth pitch. For 20 teeth that is π/40 ≈ 0.0785 rad, about 4.5°. The
                    ' shaft angle itself goes in as radians.
                    If myAP.dblBevelShaftAngle = 0 Then
                        myObject = AddBevelToAssembly(objApp, objCadAssy, strMyPath & objC.strName & strPartExtension, _
                         CStr(objC.strName), myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                             myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle, myAP.dblBevelShaftAngle * Math.PI / 180, _
                             "Z")
                    Else
                        myObject = AddBevelToAssembly(objApp, objCadAssy, strMyPath & objC.strName & strPartExtension, _
                        CStr(objC.strName), myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                            myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle + Math.PI / objC.intNumberOfTeeth / 2, _
                            myAP.dblBevelShaftAngle * Math.PI / 180, "Z")
                    End If
                Else
                    ' dblAngle stays 0, so other gears use only the compensate angle. The
                    ' component name is the fourth argument here, where the paired sets pass
                    ' "Default".
                    myObject = AddComponentToAssembly(objApp, objCadAssy, strMyPath & objC.strName & strPartExtension, _
                         CStr(objC.strName), myAP.dblX * dblFactor, myAP.dblY * dblFactor, myAP.dblZ * dblFactor, _
                         myAP.sngMateCompensateAngle + dblAngle, "Z")
                End If

                If myObject Is Nothing Then
                    MessageBox.Show(strMyPath & objC.strName & strPartExtension & "  add is nothing")
                End If
                UnfixPartCad(objCadAssy, objC.strName & "-1@" & strAssyName)
            End If
        Next

        ' Option part
        Dim myGDS As Spur
        ' myGDS, myGDP1 and myGDP2 stay Nothing when their positions are missing. The planet cases
        ' below read them without a check, so each case needs its gear to be present.
        myAP = objAssemblyDraviRix.apSun
        If myAP Is Nothing = False Then myGDS = myAP.objComponent
        myAP = objAssemblyDraviRix.apRing
        Dim myGDR As Spur = Nothing
        If myAP Is Nothing = False Then myGDR = myAP.objComponent

        Dim myGDP1 As Spur
        myAP = objAssemblyDraviRix.apPlanet_1
        If myAP Is Nothing = False Then myGDP1 = myAP.objComponent

        Dim myGDP2 As Spur
        myAP = objAssemblyDraviRix.apPlanet_2
        If myAP Is Nothing = False Then myGDP2 = myAP.objComponent

        ' The carrier position supplies the Z height for the sun, ring-driver and carrier mates to
        ' the origin.
        myAPPC = objAssemblyDraviRix.apPlanet_Carrier
        ' Third pass: add mates. Planet-set positions branch on GearType. All other positions
        ' branch on intMateType and mate against the parent position's component, when one exists.
        For Each myAP In objAssemblyDraviRix.colAssyPositions
            If myAP.blnBelongsToPlanetSet = True Then
                intPlanets = intCtr + 1
                strName = intPlanets.ToString
                strName.Replace(" ", "")
                strName = "-" & strName & "@"
                Select Case myAP.GearType
                    ' The sun is fixed, then meshed with each planet instance of its parent spur.
                    ' Instances are passed as bare numbers "1", "2", …, while the follower and
                    ' driver cases pass "-n@" plus the assembly name.
                    Case Spur.GearType.Sun_Fixed
                        AddCadGearFixedMates(objCadAssy, myGDS.strname, myGDS.strName & "-1@" & strAssyName)
                        Dim my4 As AssyPosition
                        my4 = myAP.objParentAssyPosition
                        ' A parent that is missing or not a Spur gets no planet mates. Continue
                        ' For moves straight to the next position.
                        If my4 Is Nothing Then Continue For
                        If my4.objComponent Is Nothing Then Continue For
                        If Not TypeOf my4.objComponent Is Spur Then Continue For
                        Dim objP1 As Spur
                        objP1 = my4.objComponent
                        intPlanets = objAssemblyDraviRix.intPlanets - 1
                        ' intPlanets is reused as the last index. With 3 planets, intCtr runs 0,
                        ' 1, 2 and produces instances 1, 2, 3. Figure_8 mode uses the plain gear
                        ' mate and the other modes use the Z variant.
                        For intCtr = 0 To intPlanets
                            Dim strN1 As String = (intCtr + 1).ToString
                            If objAssemblyDraviRix.PlanetMode = Options.PlanetMode.Figure_8 Then
                                AddCadSimpleGearMate(objCadAssy, myGDS.intNumberOfTeeth, objP1.intNumberOfTeeth, _
                                     myAP.dblZ * dblFactor, myGDS.strName, _
                                 strN1, objP1.strName, strN1)
                            Else
                                AddCadSimpleGearZMate(objCadAssy, myGDS.intNumberOfTeeth, objP1.intNumberOfTeeth, _
                                     myAP.dblZ * dblFactor, myGDS.strName, _
                                 strN1, objP1.strName, strN1)
                            End If
                        Next
                    Case Spur.GearType.Sun_Follower

                        ' Unlike Sun_Fixed, a following sun is mated to the origin at the
                        ' carrier's scaled Z instead of being fixed.
                        AddCadMateToOrigin(objCadAssy, myGDS, myGDS.strName, myGDS.strName & "-1@" & strAssyName, _
                                          myAPPC.dblZ * dblFactor)
                        Dim my4 As AssyPosition
                        my4 = myAP.objParentAssyPosition
                        If my4 Is Nothing Then Continue For
                        If my4.objComponent Is Nothing Then Continue For
                        If Not TypeOf my4.objComponent Is Spur Then Continue For
                        Dim objP1 As Spur
                        objP1 = my4.objComponent
                        intPlanets = objAssemblyDraviRix.intPlanets - 1
                        For intCtr = 0 To intPlanets
                            Dim strN1 As String = (intCtr + 1).ToString
                            strN1.Replace(" ", "")
                            ' For planet 2 in an assembly named Box the reference suffix is
                            ' "-2@Box". The same suffix is passed for the sun and the planet.
                            strN1 = "-" & strN1 & "@"
                            AddCadSimpleGearZMate(objCadAssy, myGDS.intNumberOfTeeth, objP1.intNumberOfTeeth, _
                                     myAP.dblZ * dblFactor, myGDS.strName, _
                                 strN1 & strAssyName, objP1.strName, strN1 & strAssyName)
                        Next
                    Case Spur.GearType.Sun_Driver
                        AddCadMateToOrigin(objCadAssy, myGDS, myGDS.strName, myGDS.strName & "-1@" & strAssyName, myAPPC.dblZ * dblFactor)

                        Dim my4 As AssyPosition
                        my4 = myAP.objParentAssyPosition
                        If my4 Is Nothing Then Continue For
                        If my4.objComponent Is Nothing Then Continue For
                        If Not TypeOf my4.objComponent Is Spur Then Continue For
                        Dim objP1 As Spur
                        objP1 = my4.objComponent
                        intPlanets = objAssemblyDraviRix.intPlanets - 1
                        For intCtr = 0 To intPlanets
                            Dim strN1 As String = (intCtr + 1).ToString
                            strN1.Replace(" ", "")
                            strN1 = "-" & strN1 & "@"
                            AddCadSimpleGearZMate(objCadAssy, myGDS.intNumberOfTeeth, objP1.intNumberOfTeeth, _
                                     myAP.dblZ * dblFactor, myGDS.strName, _
                                 strN1 & strAssyName, objP1.strName, strN1 & strAssyName)
                        Next

                    Case Spur.GearType.Revolving_Driver
                        ' Planet 1 is first tied to the carrier plate, then each planet instance
                        ' is mated to the carrier and the parent gear. The parent position is read
                        ' without a Nothing check.
                        AddCadPlanet1ToCarrierMate(objCadAssy, 0, objAssemblyDraviRix.apPlanet_1, strAssyName, myAPPC, myAPPC.strName & "-1@" & strAssyName)

                        Dim objGDR As Spur
                        objGDR = myAP.objParentAssyPosition.objComponent

                        Dim intTeethF As Short
                        Dim sngSpace As Single
                        intTeethF = objGDR.intNumberOfTeeth
                        sngSpace = 0

                        ' An internal parent sets bln_Null, which then goes to every planet mate
                        ' of this case.
                        If objGDR.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            bln_Null = True
                        End If
                        ' Each call gets the planet's zero-based index, the total planet count,
                        ' spacing 0 and the bare instance number used for both gears and the
                        ' plate.
                        For intCtr = 0 To objAssemblyDraviRix.intPlanets - 1
                            Dim strN1 As String = (intCtr + 1).ToString
                            AddCadPlanetToCarrierGearMate(objCadAssy, myGDP1.intNumberOfTeeth, intTeethF, _
                                 intCtr, objAssemblyDraviRix.intPlanets, sngSpace, _
                                 myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                                 myAP.dblZ * dblFactor, myGDP1.strName, _
                                 strN1, _
                                 objGDR.strName, strN1, strPCPName, _
                                 strN1, mangle, bln_Null)
                        Next
                    Case Spur.GearType.Planet_Revolving_Follower


                        AddCadPlanet1ToCarrierMate(objCadAssy, 0, objAssemblyDraviRix.apPlanet_1, strAssyName, myAPPC, myAPPC.strName & "-1@" & strAssyName)

                        Dim objGDR As Spur
                        objGDR = myAP.objParentAssyPosition.objComponent

                        Dim intTeethF As Short
                        Dim sngSpace As Single
                        intTeethF = objGDR.intNumberOfTeeth
                        sngSpace = 0
                        If objGDR.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            blnInt = True
                        End If

                        For intCtr = 0 To objAssemblyDraviRix.intPlanets - 1
                            ' The parent-gear instance is passed empty here, while
                            ' Revolving_Driver passes the planet number.
                            Dim strN2 As String = ""

                            Dim strN1 As String = (intCtr + 1).ToString
                            AddCadPlanetToCarrierGearMate(objCadAssy, myGDP1.intNumberOfTeeth, intTeethF, _
                                 intCtr, objAssemblyDraviRix.intPlanets, sngSpace, _
                                 myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                                 myAP.dblZ * dblFactor, myGDP1.strName, _
                                 strN1, _
                                 objGDR.strName, strN2, strPCPName, strN1, mangle, blnInt)
                        Next
                    Case Spur.GearType.Revolving_Follower
                        ' Each instance of planet 2 is shaft-mated 1:1 with the same instance of
                        ' planet 1, at zero offset and at this position's Z.
                        For intCtr = 1 To objAssemblyDraviRix.intPlanets
                            AddCadShaftMate(objCadAssy, 1, 1, 0.0, myAP.dblZ * dblFactor, myGDP2.strName, intCtr.ToString, myGDP1.strName, intCtr.ToString)
                        Next
                    Case Spur.GearType.Ring_Gear_Fixed
                        ' The ring is fixed and meshed as an internal gear with instance 1 of its
                        ' parent planet only. intCtr is forced to 0 so the suffix is "-1@".
                        AddCadGearFixedMates(objCadAssy, myGDR.strName, myGDR.strName & "-1@" & strAssyName)
                        Dim my4 As AssyPosition
                        my4 = myAP.objParentAssyPosition
                        If my4 Is Nothing Then Continue For
                        If my4.objComponent Is Nothing Then Continue For
                        If Not TypeOf my4.objComponent Is Spur Then Continue For
                        Dim objP7 As Spur
                        objP7 = my4.objComponent
                        intCtr = 0
                        Dim strN6 As String = (intCtr + 1).ToString
                        strN6.Replace(" ", "")
                        strN6 = "-" & strN6 & "@"
                        AddCadSimpleGearMate(objCadAssy, myGDR.intNumberOfTeeth, objP7.intNumberOfTeeth, _
                                         myAP.dblZ * dblFactor, _
                                         myGDR.strName, strN6 & strAssyName, objP7.strName, strN6 & strAssyName, blnInternal:=True)

                    Case Spur.GearType.Ring_Gear_Follower
                        ' The origin mate gets myGDS as its object but the ring's name, and uses
                        ' this position's own Z. The Ring_Gear_Driver case uses the carrier's Z
                        ' instead.
                        AddCadMateToOrigin(objCadAssy, myGDS, myGDR.strName, myGDR.strName & "-1@" & strAssyName, _
                    myAP.dblZ * dblFactor)
                        Dim my4 As AssyPosition
                        my4 = myAP.objParentAssyPosition
                        If my4 Is Nothing Then Continue For
                        If my4.objComponent Is Nothing Then Continue For
                        If Not TypeOf my4.objComponent Is Spur Then Continue For
                        Dim objP7 As Spur
                        objP7 = my4.objComponent
                        intCtr = 0

                        Dim strN6 As String = (intCtr + 1).ToString
                        strN6.Replace(" ", "")
                        strN6 = "-" & strN6 & "@"
                        AddCadSimpleGearMate(objCadAssy, myGDR.intNumberOfTeeth, objP7.intNumberOfTeeth, _
                                         myAP.dblZ * dblFactor, _
                                         myGDR.strName, strN6 & strAssyName, objP7.strName, strN6 & strAssyName, blnInternal:=True)

                    Case Spur.GearType.Ring_Gear_Driver
                        AddCadMateToOrigin(objCadAssy, myGDS, myGDR.strName, myGDR.strName & "-1@" & strAssyName, _
                    myAPPC.dblZ * dblFactor)
                        Dim my4 As AssyPosition
                        my4 = myAP.objParentAssyPosition
                        If my4 Is Nothing Then Continue For
                        If my4.objComponent Is Nothing Then Continue For
                        If Not TypeOf my4.objComponent Is Spur Then Continue For
                        Dim objP7 As Spur
                        objP7 = my4.objComponent
                        intCtr = 0

                        Dim strN6 As String = (intCtr + 1).ToString
                        strN6.Replace(" ", "")
                        strN6 = "-" & strN6 & "@"
                        AddCadSimpleGearMate(objCadAssy, myGDR.intNumberOfTeeth, objP7.intNumberOfTeeth, _
                                         myAP.dblZ * dblFactor, _
                                         myGDR.strName, strN6 & strAssyName, objP7.strName, strN6 & strAssyName, blnInternal:=True)

                    Case Spur.GearType.Planet_Carrier_Driver, Spur.GearType.Planet_Carrier_Follower

                        ' Mates the plate to the origin by the bare name ModifyCarrierPlate
                        ' returned. myPCP is Nothing when no plate was made.
                        AddCadMateToOrigin(objCadAssy, myPCP, strPCPName, strPCPName & "-1@" & strAssyName, _
                                           myAPPC.dblZ * dblFactor)

                End Select

            ElseIf myAP.blnBelongsToPlanetSet = False Then
                ' objMate is the parent position's component. It stays Nothing for root positions,
                ' and several cases below skip or fall back on that.
                objC = myAP.objComponent
                Dim objMate As Object
                objMate = Nothing
                Dim myAP3 As AssyPosition
                myAP3 = myAP.objParentAssyPosition
                If Not myAP3 Is Nothing Then
                    If Not myAP3.objComponent Is Nothing Then
                        objMate = myAP3.objComponent
                    End If
                End If

                Select Case myAP.intMateType
                    ' Joined-part positions get no mates of their own, but gear mates below can
                    ' route through them.
                    Case MateType.Joined_Part_Side_1
                    Case MateType.Joined_Part_Side_2
                    Case MateType.Belt_or_Chain
                        ' Belt or chain mates reference instance 1 of both components and pass
                        ' this position's scaled coordinates.
                        AddCadBeltOrChainMates(objCadAssy, objC.intNumberOfTeeth, objMate.intNumberOfTeeth, _
                       myAP.dblX * dblFactor, myAP.dblY * dblFactor, myAP.dblZ * dblFactor, _
                       objC.strName, objC.strName & "-1@" & strAssyName, _
                       objMate.strName, objMate.strName & "-1@" & strAssyName)
                    Case MateType.Gear
                        If TypeOf objC Is Bevel Then
                            Dim bevelGear As Bevel
                            bevelGear = objC
                            Dim BevelGear2 As Bevel = Nothing
                            If TypeOf objMate Is Bevel Then BevelGear2 = objMate
                            ' A bevel mate is added only when the parent is also a Bevel. It uses
                            ' the stored sum of pitch angles and the two positions' instance
                            ' numbers.
                            If bevelGear IsNot Nothing And BevelGear2 IsNot Nothing Then
                                AddCadBevelGearMates(objCadAssy, bevelGear.intNumberOfTeeth, _
                                                              BevelGear2.intNumberOfTeeth, _
                                                              myAP.dblSumofPitchAngles, _
                                                              bevelGear.strName, BevelGear2.strName, myAP.intInstance.ToString, myAP3.intInstance.ToString)
                            End If
                        ElseIf TypeOf objC Is Spur Then
                            Dim objS As Spur = objC
                            Dim strPitchDiameterName As String
                            Dim dblPitchDiameter As Double
                            If objS.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                If objMate Is Nothing = True Then Continue For

                                If myAP.intMateType <> MateType.Gear Then Continue For

                                ' This test is always True inside the rack branch, so the pitch
                                ' diameter and the auxiliary arc "Arc1@AuxiliarySketch" come from
                                ' the mating gear. The rack offset is half the circular pitch,
                                ' scaled.
                                If objS.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                    strPitchDiameterName = "Arc1@AuxiliarySketch" & objMate.strName
                                    dblPitchDiameter = objMate.dblPitchDiameter
                                Else
                                    dblPitchDiameter = objS.dblPitchDiameter
                                    strPitchDiameterName = "Arc1@AuxiliarySketch" & objS.strName

                                End If
                                AddCadRackToGearMates(objCadAssy, _
                                                      dblPitchDiameter, myAP.dblCenterDistanceActual * dblFactor, myAP.dblZ * dblFactor, _
                                                      objS.dblCirclePitch / 2 * dblFactor, objS.strName & "-1@" & strAssyName, _
                                                       objMate.strName & "-1@" & strAssyName, strPitchDiameterName)
                            Else
                                If objMate Is Nothing Then Continue For
                                Dim mtePosition As String = ""
                                Dim mtPosPart As String = ""
                                ' When the parent position is one side of a joined part with its
                                ' own parent, the mate goes to the parent's joined component.
                                ' mtePosition gets that component's name and mtPosPart gets the
                                ' joined part's name.
                                If myAP3.Mate_Type = MateType.Joined_Part_Side_1 Or myAP3.Mate_Type = MateType.Joined_Part_Side_2 Then
                                    If myAP3.objParentAssyPosition IsNot Nothing Then
                                        mtePosition = myAP3.objComponentParent.strname
                                        mtPosPart = myAP3.objComponent.strname
                                    End If
                                End If
                                If TypeOf objMate Is WormGearSet Then

                                    Dim objWorm As WormGearSet = objMate
                                    Dim dblPhaseAngle As Double
                                    ' For theoretical crowning the phase is atan(tan(helix) ×
                                    ' face/2 ÷ (pitch diameter/2)). With a helix of 5°, face width
                                    ' 1 and pitch diameter 2, this gives atan(0.0437) ≈ 0.0437
                                    ' rad. Otherwise the phase is π/N, which is 0.0785 for 40
                                    ' teeth.
                                    If objS.Crowning_Type = Spur.CrowningType.Theoretical Then
                                        dblPhaseAngle = Math.Tan(objWorm.dblWormHelixAngle * Math.PI / 180) * objWorm.dblGearFaceWidth / 2
                                        dblPhaseAngle = Math.Atan(dblPhaseAngle / (objWorm.dblPitchDiameter / 2))
                                    Else
                                        dblPhaseAngle = Math.PI / objWorm.intNumberOfTeeth
                                    End If
                                    'modification on 2/11/2011 to fix the position of the gear
                                    Dim blnOppositeHand As Boolean = False
                                    ' A right-hand wheel sets the opposite-hand flag passed to the
                                    ' helical-to-worm mate.
                                    If objWorm.Direction_Gear = WormGearSet.WheelHands.Right Then blnOppositeHand = True
                                    AddCadHelicalToWormMates(objCadAssy, objS.intNumberOfTeeth, objWorm.intThreads, _
                                        myAP.dblY * dblFactor, _
                                        dblPhaseAngle, objS.strName, myAP.intInstance, objWorm.strName & "_worm", myAP3.intInstance, mtePosition, strAssyName, blnOppositeHand)

                                Else
                                    ' A zero shaft angle makes a parallel mesh offset by the Z
                                    ' difference, parent minus self. Parent Z 0.5, own Z 0.2 and
                                    ' factor 2.54 give 0.762. A nonzero angle makes a face-gear
                                    ' mate at X and Z instead.
                                    If myAP.dblSpurShaftAngle = 0 Then
                                        ' An empty mtPosPart means a direct mesh with objMate.
                                        ' Otherwise the mesh is made against the joined component
                                        ' and part found above.
                                        If mtPosPart = "" Then

                                            AddCadGearMates(objCadAssy, objS.intNumberOfTeeth, objMate.intNumberOfTeeth, _
                                           myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                                           (myAP3.dblZ - myAP.dblZ) * dblFactor, myAP.sngMateCompensateAngle, objS.strName, myAP.intInstance, _
                                           objMate.strName, myAP3.intInstance, "", strAssyName)
                                        Else
                                            'Modification on 12/19/2010
                                            AddCadGearMates(objCadAssy, objS.intNumberOfTeeth, objMate.intNumberOfTeeth, _
                                    myAP.dblX * dblFactor, myAP.dblY * dblFactor, _
                                    (myAP3.dblZ - myAP.dblZ) * dblFactor, myAP.sngMateCompensateAngle, objS.strName, myAP.intInstance, _
                                    mtePosition, myAP3.intInstance, mtPosPart, strAssyName)
                                        End If
                                    Else
                                        AddCadFaceGearMates(objCadAssy, objS.intNumberOfTeeth, objMate.intNumberOfTeeth, _
                                              myAP.dblX * dblFactor, myAP.dblZ * dblFactor, _
                                              0, myAP.sngMateCompensateAngle, objS.strName, myAP.intInstance, _
                                              objMate.strName, myAP3.intInstance, strAssyName)

                                    End If
                                End If
                            End If

                        ElseIf TypeOf objC Is WormGearSet Then
                            ' The worm instance is placed by a none mate at Z, then meshed with
                            ' the wheel. The starting rotation is (worm length/2 ÷ gear lead)/N ×
                            ' 2π. With length 2, lead 0.5 and 40 teeth: 2 ÷ 40 × 2π ≈ 0.314 rad.
                            AddCadNoneMate(objCadAssy, myAP.dblZ * dblFactor, objC.strName, "_worm-1@" & strAssyName)
                            Dim objw As WormGearSet
                            objw = objC
                            Dim sngRotation As Single = CSng((objw.dblWormLength / 2 / objw.dblGearLead + 0) / objw.intNumberOfTeeth * Math.PI * 2)
                            AddCadWormsMates(objCadAssy, objw.intNumberOfTeeth, objw.intThreads, objw.Direction_Gear, _
                                        objw.dblCenterDistance * dblFactor, sngRotation, objC.strName & "_wheel-1@" & strAssyName, objC.strName & "_worm-1@" & strAssyName)
                        ElseIf TypeOf objC Is ACMEScrewThreadSet Then
                            Dim objA As ACMEScrewThreadSet
                            objA = objC
                            AddCadAcmeNutMates(objCadAssy, objA, objA.strName & "_screw-1@" & strAssyName, objA.strName & "_nut-1@" & strAssyName)
                        ElseIf TypeOf objC Is CycloidalSet Then
                            Dim objGS As CycloidalSet = objC
                            If objGS.Type_of_Set = CycloidalSet.TypeOfSet.Regular Then
                                ' Regular sets mate Lobes with Pins and dual sets mate EXT with
                                ' INT. The pin count passed is one more than the lobe count, so 9
                                ' lobes give 10.
                                AddCadCycloidalMates(objCadAssy, objGS, objGS.strName & "Lobes-1@" & strAssyName, _
                                        objGS.strName & "Pins-1@" & strAssyName, objGS.intLobes + 1, objGS.intLobes, _
                                        objGS.dblEccentricRadius)
                            Else
                                AddCadCycloidalMates(objCadAssy, objGS, objGS.strName & "EXT-1@" & strAssyName, _
                                      objGS.strName & "INT-1@" & strAssyName, objGS.intLobes + 1, objGS.intLobes, _
                                      objGS.dblEccentricRadius)
                            End If
                        ElseIf TypeOf objC Is Elliptical Then

                            If objMate Is Nothing Then Continue For
                            ' When an elliptical meshes with a copy of itself, its own instance is
                            ' 2 and the parent's is 1, so the two inserted copies are told apart.
                            Dim intE As Short = 1
                            If objC.strname = objMate.strName Then intE = 2
                            AddCadGearMates(objCadAssy, objC.intNumberOfTeeth, objMate.intNumberOfTeeth, _
                           myAP.dblX * dblFactor, myAP.dblY * dblFactor, myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle, objC.strName, intE, objMate.strName, 1, "", strAssyName)
                        Else
                            If objMate Is Nothing Then Continue For
                            ' Any other gear type meshes instance 1 of itself with instance 1 of
                            ' its parent.
                            AddCadGearMates(objCadAssy, objC.intNumberOfTeeth, objMate.intNumberOfTeeth, _
                           myAP.dblX * dblFactor, myAP.dblY * dblFactor, myAP.dblZ * dblFactor, myAP.sngMateCompensateAngle, objC.strName, 1, objMate.strName, 1, "", strAssyName)
                        End If
                    Case MateType.None
                        If TypeOf objC Is Spur Then
                            Dim objS As Spur
                            objS = objC
                            ' A root spur is placed at its scaled Z by instance number alone.
                            AddCadNoneMate(objCadAssy, myAP.dblZ * dblFactor, objC.strName, myAP.intInstance.ToString)
                        ElseIf TypeOf objC Is WormGearSet Then

                            AddCadNoneMate(objCadAssy, myAP.dblZ * dblFactor, objC.strName & "_worm", myAP.intInstance.ToString)
                            Dim objw As WormGearSet
                            objw = objC
                            Dim i3 As Short = CShort(objw.dblWormLength / 2 / objw.dblWormLead + 1)

                            Dim sngRotation As Single
                            ' The wheel's starting rotation is picked from this thread-count
                            ' table. Counts outside 1 to 10 leave sngRotation at 0.
                            Select Case objw.intThreads
                                Case 1
                                    sngRotation = Math.PI / 2
                                Case 2
                                    sngRotation = 2 * Math.PI
                                Case 3
                                    sngRotation = Math.PI / 2
                                Case 4
                                    sngRotation = Math.PI / 4
                                Case 5
                                    sngRotation = Math.PI / 2
                                Case 6
                                    sngRotation = 0
                                Case 7
                                    sngRotation = Math.PI / 2
                                Case 8
                                    sngRotation = Math.PI / 8
                                Case 9

                                    sngRotation = Math.PI / 2
                                Case 10
                                    sngRotation = 0
                            End Select

                            ' Worm and wheel are meshed only when both models were built. Their
                            ' references use the ":1" form rather than "-1@" plus the assembly
                            ' name.
                            If objw.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or _
                                  objw.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Then
                                AddCadWormsMates(objCadAssy, objw.intNumberOfTeeth, objw.intThreads, objw.Direction_Gear, _
                                            objw.dblCenterDistance * dblFactor, sngRotation, objC.strName & "_wheel:1", objC.strName & "_worm:1")
                            End If
                        ElseIf TypeOf objC Is ACMEScrewThreadSet Then
                            Dim objA As ACMEScrewThreadSet
                            objA = objC
                            ' The screw is placed at Z and the nut mated to it with the same
                            ' references as in the Gear case.
                            AddCadNoneMate(objCadAssy, myAP.dblZ * dblFactor, objA.strName, "_screw-1@" & strAssyName)
                            AddCadAcmeNutMates(objCadAssy, objA, objA.strName & "_screw-1@" & strAssyName, objA.strName & "_nut-1@" & strAssyName)
                        ElseIf TypeOf objC Is CycloidalSet Then
                            Dim objGS As CycloidalSet = objC
                            If objGS.Type_of_Set = CycloidalSet.TypeOfSet.Regular Then

                                ' Under None, the eccentric radius is divided by objGS.Inch and
                                ' the references use ":1". The Gear case passes the raw radius
                                ' with "-1@" references.
                                AddCadCycloidalMates(objCadAssy, objGS, objGS.strName & "Lobes:1", _
                                        objGS.strName & "Pins:1", objGS.intLobes + 1, objGS.intLobes, _
                                        objGS.dblEccentricRadius / objGS.Inch)
                            Else
                                AddCadCycloidalMates(objCadAssy, objGS, objGS.strName & "EXT:1", _
                                      objGS.strName & "INT:1", objGS.intLobes + 1, objGS.intLobes, _
                                      objGS.dblEccentricRadius / objGS.Inch)
                            End If
                        ElseIf Not TypeOf objC Is PlanetCarrier Then
                            ' Any other root component, except a carrier, is mated to the origin
                            ' at its scaled Z with no object argument.
                            AddCadMateToOrigin(objCadAssy, Nothing, objC.strName, myAP.intInstance.ToString, myAP.dblZ * dblFactor)
                        End If
                    Case MateType.Shaft
                        If TypeOf objC Is Spur Then
                            Dim objS As Spur
                            objS = objC

                            ' A following spur in a planet mode other than Figure_8 gets an extra
                            ' copy for each further planet. Instance 1 was already inserted in the
                            ' second pass, so index 0 is skipped.
                            If myAP.Gear_Type = Spur.GearType.Follower And objAssemblyDraviRix.Mode_Planet _
                            <> Options.PlanetMode.Figure_8 Then
                                Dim strPN As String = ""

                                Dim dblX As Double
                                Dim dblY As Double

                                For intCtr = 0 To objAssemblyDraviRix.intPlanets - 1
                                    strPN = (intCtr + 1).ToString
                                    strPN.Replace(" ", "")
                                    strPN = "-" & strPN & "@"
                                    If intCtr = 0 Then Continue For
                                    ' Copies go on a circle of radius dblX × factor, at each
                                    ' planet's angle. With radius 2 and 120°, X = −1 and Y ≈
                                    ' 1.732.
                                    dblX = myAP.dblX * dblFactor * _
                                                            Math.Cos(objAssemblyDraviRix.dblPlanetPosition(intCtr) * Math.PI / 180)
                                    dblY = myAP.dblX * dblFactor * _
                                                            Math.Sin(objAssemblyDraviRix.dblPlanetPosition(intCtr) * Math.PI / 180)
                                    myObject = AddComponentToAssembly(objApp, objCadAssy, strMyPath & objC.strName & strPartExtension, _
                                               "Default", dblX, dblY, myAP.dblZ * dblFactor, 0, "Z")
                                    If myObject Is Nothing Then
                                        MessageBox.Show(strMyPath & objC.strName & strPartExtension & "  add is nothing")
                                    End If
                                    UnfixPartCad(objCadAssy, objC.strName & strPN & strAssyName)
                                Next
                            Else
                                ' Otherwise the spur is shaft-mated 1:1 to instance 1 of its
                                ' parent. A spur with no parent is only placed at Z.
                                If objMate Is Nothing = False Then
                                    AddCadShaftMate(objCadAssy, 1, 1, myAP.dblCenterDistanceActual * dblFactor, _
                                    myAP.dblZ * dblFactor, objS.strName, "-" & myAP.intInstance.ToString & "@" & strAssyName, _
                                    objMate.strName, "-1@" & strAssyName)
                                Else
                                    AddCadNoneMate(objCadAssy, myAP.dblZ * dblFactor, objC.strName, "-" & myAP.intInstance.ToString & "@" & strAssyName)
                                End If
                            End If
                        Else
                            If TypeOf objC Is SplineInternal Or TypeOf objC Is SplineExternal Then
                                ' Spline mates pass the spline's own tooth count twice. Any
                                ' exception, including one from a missing parent, is ignored and
                                ' the loop goes on.
                                Try
                                    AddCadSplineMate(objCadAssy, objC.intNumberOfTeeth, objC.intNumberOfTeeth, myAP.dblCenterDistanceActual * dblFactor, myAP.dblZ * dblFactor, objC.strName, "-" & myAP.intInstance.ToString & "@" & strAssyName, objMate.strName, "-1@" & strAssyName)
                                Catch ex As Exception

                                End Try
                            Else
                                If objMate Is Nothing Then Continue For
                                ' Other shaft-mated parts use the parent position's own instance
                                ' number, not 1, and pass True as the final argument.
                                AddCadShaftMate(objCadAssy, 1, 1, myAP.dblCenterDistanceActual * dblFactor, _
                                    myAP.dblZ * dblFactor, objC.strName, "-" & myAP.intInstance.ToString & "@" & strAssyName, _
                                    objMate.strName, "-" & myAP3.intInstance.ToString & "@" & strAssyName, True)
                            End If
                        End If
                End Select
            End If
        Next
        ' A failed final save is reported.
        Try
            ' Exceptions thrown by this save are ignored without a message. Only a False return is
            ' reported.
            If Not SaveCadAssembly(objCadAssy, strMyPath & strAssyName) Then MessageBox.Show("The assembly was not saved in CAD.", "DalleRia", MessageBoxButtons.OK)
        Catch ex As Exception
        End Try

    End Sub

End Module
