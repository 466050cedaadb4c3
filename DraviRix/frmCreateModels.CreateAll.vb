Imports DraviRix.Formulas
Namespace Global.DraviRix

Partial Public Class frmCreateModels
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds CAD models from the current DraviRix assembly in one of three modes picked by the
    ''' form's option buttons: the active component only, every part file with no assembly, or every
    ''' part plus a new CAD assembly. The full mode runs in a fixed order: lock-file and unsaved
    ''' checks, part builds tracked in objPartsCreated, opening the part files, the optional carrier
    ''' plate, starting the assembly and saving it once under strSaveAsName, adding parts and planet
    ''' copies, adding mates, then rebuilding and saving again. Later steps address parts as
    ''' name-N@strSaveAsName, so that name must be settled before any part is added.
    ''' </summary>
    Private Sub CreateAll()
        ' The four gear variables below are filled only in the mate stage, from apSun, apRing,
        ' apPlanet_1 and apPlanet_2. The planet-set mate cases read tooth counts and names from
        ' them rather than from the position being mated, so a case can use a gear other than the
        ' one its position holds.
        Dim objSun As Spur
        Dim objRing As Spur
        Dim objPlanetOne_1 As Spur
        Dim objPlanetTwo_2 As Spur
        ' Both flags start False, the default for Boolean locals, and are read only by the two
        ' planet-to-carrier mate cases. Each is passed to every planet-to-carrier gear mate its
        ' case adds.
        Dim blnParentInternal As Boolean
        Dim blnParentPlanetInternal As Boolean
        ' Receives the warning code from every OpenDoc6 call in the part-opening loop; each call
        ' overwrites the value left by the previous one.
        Dim lngWarnings As Long
        ' Planet instance counter shared by the planet-set mate cases. It is 0 when the first
        ' planet-set position builds its name. After any of the instance loops it is left at
        ' intPlanets, because a VB For variable ends one step past its last value, so each case
        ' sets it again before it uses it.
        Dim intCountStartPlanetCarrier As Integer

        ' Reset to 0 at the start of every run, before any branch, so no branch sees a value left
        ' by an earlier run of this form.
        myBevelAngleSE = 0
        ' Holds, in turn, the list of unsaved component names and then the folder of the current
        ' component ending in a backslash. The last folder computed before the assembly stage
        ' decides where the assembly file is searched for and saved.
        Dim strNewAssemblyPath As String = ""
        ' Passed to CreateActiveComponent and to the first builds of the part-only mode; in the
        ' full mode it holds the path of the part file being opened.
        Dim strPartPath As String = ""
        ' Folder for the assembly, recomputed with each component; only the value left by the last
        ' component reaches the directory test before the assembly stage.
        Dim strAssyPath As String = ""
        Dim strSimpleAssyName As String = ""
        ' In the part-opening loop it records whether a plain part's file exists, and the part is
        ' opened only when it does.
        Dim blnExists As Boolean
        ' Worm start angle in radians for the none-mated worm case. Single locals start at 0, so
        ' before any worm has been handled in this run the angle it keeps for an unlisted thread
        ' count is 0.
        Dim sngPosition As Single
        Dim strNoShaft As String = ""
        ' Starts at 1 and is replaced by GetCadScaling just before parts are added. The lock-file,
        ' build and part-opening steps run before that and never read it.
        Dim dblScale As Double = 1
        ' Shared late-bound variable for the current component across every loop in the method.
        ' Several steps read the value an earlier loop left in it, most of all the call that
        ' starts the assembly and the scale lookup, so the order of the loops matters.
        Dim objComponent As Object = Nothing
        ' ssApp is fetched once here, and fetched again later only if it is Nothing.
        Dim ssApp As SldWorks.SldWorks = GetCAD()
        Dim strRealNameAll(100) As String
        Dim intInstanceCount As Integer
        ' The assembly's own name without folder or extension. Joined to strNewAssemblyPath it
        ' gives the saved file, and after every -N@ it completes a component reference such as
        ' Gear1-1@ followed by this name.
        Dim strSaveAsName As String
        ' Full path of the part file being built or added. It is formed again each time from
        ' strNewAssemblyPath, the component name, an optional suffix and strPartExtension, and no
        ' step relies on the value a previous component left.
        Dim strRebuiltFileName As String
        ' In the build-if-missing pass this records whether the component's first file exists: the
        ' plain file, _wheel, _screw or Lobes. Pass 1 of the build loop keeps the file when it is
        ' True.
        Dim blnFileExists As Boolean
        ' The matching flag for the second file of a two-file set: _worm, _nut or Pins. Pass 2 of
        ' the build loop keeps that file when it is True.
        Dim blnWormWheelFileExists As Boolean
        Dim blnMustBuildAssembly As Boolean
        ' Reused: first for the planet carrier position when the plate is added, then for the
        ' planet 1 and planet 2 positions in the copy loop.
        Dim objCarrier As AssyPosition
        ' Component of the carrier position; the plate is added to the assembly only when this is
        ' not Nothing.
        Dim objPlanetCarrier As PlanetCarrier

        'Start model creation.
        Startup.objDraviRix.blnCreatingModel = True
        ' Only the single-part path sets blnDoNotRecalculate back to True before leaving.
        blnDoNotRecalculate = False

        'Create one part.
        If optCreateActiveModel.Checked Then
            ' Single-part mode builds only the active component and skips every check the assembly
            ' path runs.
            CreateActiveComponent(objActiveComponent, objActivePosition, strPartPath)
            ' Close does not leave the method, so the two flag resets after it still run before
            ' Exit Sub.
            Me.Close()
            Startup.objDraviRix.blnCreatingModel = False
            blnDoNotRecalculate = True
            Exit Sub
        End If

        ' Refresh paints the status strip at once. The CAD calls that follow keep the UI thread
        ' busy, so without it the new text would not appear until the run ends; every status
        ' change below is followed by the same call for that reason.
        txtMessage.Text = "Creating components and/or assembly"
        StatusStrip1.Refresh()

        blnMustBuildAssembly = False

        ' Names of parts already built in this run, so a component used at several positions is
        ' built once.
        Dim objPartsCreated As New Collection
        ' Set for each position by a linear scan of objPartsCreated, so the scan costs one
        ' comparison per name stored so far.
        Dim blnPartAlreadyCreated As Boolean

        If optCreateAllModels.Checked Then
            ' This mode builds part files only. It skips the lock-file and unsaved checks, and no
            ' assembly is started.
            For Each objAssemblyPosition As AssyPosition In objAssemblyDraviRix.colAssyPositions
                ' objComponent is declared As Object, so strName, IsDirty and the other members
                ' are bound at run time. VB late binding ignores case, which is why strname and
                ' strName reach the same member throughout the method.
                objComponent = objAssemblyPosition.objComponent
                blnPartAlreadyCreated = False
                ' Only plain component names are stored on this path, so a component reached from
                ' several positions is built at its first position and passed over at the rest.
                For Each strPartName As String In objPartsCreated
                    If strPartName = objComponent.strname Then
                        blnPartAlreadyCreated = True
                        Exit For
                    End If
                Next
                If blnPartAlreadyCreated = False Then
                    ' The name is stored before the build, so even a failed build is not tried
                    ' again at a later position that uses the same component.
                    objPartsCreated.Add(objComponent.strname)
                    txtMessage.Text = "Creating " & objComponent.strName
                    StatusStrip1.Refresh()

                    Dim blnLoadResult As Boolean = False
                    ' For a worm set the wheel is built first, either as a cavity cut through
                    ' CreateAdvanceWormGearRev1 or in mode 1. The worm is then always built in
                    ' mode 2. When the check below runs, blnLoadResult holds only the mode 2
                    ' result.
                    If TypeOf (objComponent) Is WormGearSet Then
                        ' Narrowing from Object to WormGearSet; it cannot fail here because the
                        ' TypeOf test above has already matched.
                        Dim WormSet As WormGearSet = objComponent
                        If WormSet.Wheel_Cut_Method = WormGearSet.CutMethod.Cavity Then
                            ' Here the cavity-cut wheel is given an empty name and the
                            ' application's startup folder as its target, while the full-assembly
                            ' path passes name_wheel and the part folder.
                            CreateAdvanceWormGearRev1(objComponent, objAssemblyPosition, "",
                                Application.StartupPath)
                        Else
                            ' The wheel is built with strPartPath as its file argument, while the
                            ' worm call below gets a literal empty string.
                            blnLoadResult = CreatePartInCAD(objComponent, objAssemblyPosition, strPartPath, 1)
                        End If
                        blnLoadResult = CreatePartInCAD(objComponent, objAssemblyPosition, "", 2)
                    ElseIf TypeOf (objComponent) Is ACMEScrewThreadSet Then
                        ' An ACME set needs two files, built in modes 10 and 11. The assembly path
                        ' names them _nut and _screw.
                        blnLoadResult = CreatePartInCAD(objComponent, objAssemblyPosition, "", 10)
                        ' The mode 11 result replaces the mode 10 result, so on this path only a
                        ' failed screw build reaches the message below.
                        blnLoadResult = CreatePartInCAD(objComponent, objAssemblyPosition, "", 11)
                    Else
                        ' Joined part sides get no file of their own and are also left out of the
                        ' failure message below.
                        If objAssemblyPosition.Mate_Type = MateType.Joined_Part_Side_1 Or
                        objAssemblyPosition.Mate_Type = MateType.Joined_Part_Side_2 Then
                        Else
                            ' Every type not matched above is built in mode 0. Cycloidal sets also
                            ' land here in this mode and get mode 0, not modes 12 and 13 as on the
                            ' full-assembly path.
                            blnLoadResult = CreatePartInCAD(objComponent, objAssemblyPosition, strPartPath, 0)
                        End If
                    End If
                    ' A failure is reported for its component and the loop carries on with the
                    ' next position; this mode never stops early and reports every failed part.
                    If blnLoadResult = False Then
                        If objAssemblyPosition.Mate_Type = MateType.Joined_Part_Side_1 Or
                        objAssemblyPosition.Mate_Type = MateType.Joined_Part_Side_2 Then
                        Else
                            MessageBox.Show(objComponent.strName & " was not created in CAD.", "DraviRix", MessageBoxButtons.OK)
                        End If
                    End If
                End If
            Next
            ' The form closes here without building an assembly.
            Startup.objDraviRix.blnCreatingModel = False
            ' The flag is cleared before Close, and Exit Sub then skips the Ready status and the
            ' second Close at the end of the method.
            Me.Close()
            Exit Sub
        End If

        If optCreateAll.Checked = True And cboModelCreate.SelectedIndex < 1 Then
        End If

        'Save all CAD parts.
        If optCreateAll.Checked = True And cboModelCreate.SelectedIndex > 0 Then
            ' Three local accumulators for the lock-file check: the result of the latest test, the
            ' folder of the current component, and the text listing every open file, one per line.
            Dim blnCADfilesOpen As Boolean = False
            Dim strCADPath As String = ""
            Dim strCADfilesOpen As String = ""
            ' colGears is walked here rather than the positions, and the method-level objComponent
            ' serves as the loop variable, so after the loop it still holds the last entry of
            ' colGears.
            For Each objComponent In colGears
                ' Same folder rule as the build step, so the lock check looks where the files will
                ' be written.
                If m_strCadFileLocation = "" Then
                    ' Right returns the last character. A folder such as Parts becomes Parts\, and
                    ' one already ending in a backslash is used as it is, so the file name can be
                    ' appended directly.
                    If Microsoft.VisualBasic.Right(objComponent.strPath, 1) <> "\" Then
                        strCADPath = objComponent.strPath & "\"
                    Else
                        strCADPath = objComponent.strPath
                    End If
                    strAssyPath = objAssemblyDraviRix.strAssyPath
                Else
                    If Microsoft.VisualBasic.Right(m_strCadFileLocation, 1) <> "\" Then
                        strCADPath = m_strCadFileLocation & "\"
                    Else
                        strCADPath = m_strCadFileLocation
                    End If
                    strCADPath = m_strCadFileLocation & "\"
                    strAssyPath = m_strCadFileLocation
                End If
                ' A file named ~$ plus the part name, next to the part, is taken as the sign that
                ' the part is open in CAD. While any such file exists nothing is overwritten. All
                ' open files are listed in one message before leaving.
                Dim strSuffixes() As String = {""}
                ' The default single empty suffix makes a plain component test exactly one lock
                ' file, while each two-file set tests one lock file per suffix.
                If TypeOf (objComponent) Is WormGearSet Then
                    strSuffixes = New String() {"_wheel", "_worm"}
                ElseIf TypeOf (objComponent) Is ACMEScrewThreadSet Then
                    strSuffixes = New String() {"_nut", "_screw"}
                ElseIf TypeOf (objComponent) Is CycloidalSet Then
                    ' Cycloidal suffixes are joined with no underscore: a set named Cyc tests
                    ' ~$CycLobes and ~$CycPins, each followed by strPartExtension, where a worm
                    ' set would test ~$Set_wheel.
                    strSuffixes = New String() {"Lobes", "Pins"}
                End If
                For Each strSuffix As String In strSuffixes
                    ' Example: folder Parts\, name Gear1 and an empty suffix test Parts\~$Gear1
                    ' followed by strPartExtension. When that file exists, the reported line is
                    ' Parts\Gear1 plus the extension, without the ~$.
                    blnCADfilesOpen = DetermineIfFileExists(strCADPath & "~$" + objComponent.strName & strSuffix & strPartExtension)
                    If blnCADfilesOpen Then
                        strCADfilesOpen = strCADfilesOpen & strCADPath & objComponent.strName & strSuffix & strPartExtension & vbCrLf
                    End If
                Next
            Next
            ' Each open file sits on its own line of the message because every entry was ended
            ' with vbCrLf as it was added.
            If strCADfilesOpen <> "" Then
                MessageBox.Show("The following CAD files are open:" & vbCrLf & strCADfilesOpen & vbCrLf & "Close the files and try again.",
                    "DraviRix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1,
                    MessageBoxOptions.DefaultDesktopOnly)
                Startup.objDraviRix.blnCreatingModel = False
                Exit Sub
            End If
        End If

        'Assembly will be created and modifications made to first spur found between the parts.
        'If first spur found modified then assumption is all other spurs modified.
        If optCreateAll.Checked Then
            'Check for modified components.
            If objAssemblyDraviRix.colAssyPositions.Count = 0 Then
                Startup.objDraviRix.blnCreatingModel = False
                Exit Sub
            End If
            ' Item is 1-based. The first two positions are placed without a compensation angle;
            ' all others keep the angle already stored on them.
            Dim aplFirst As AssyPosition = objAssemblyDraviRix.colAssyPositions.Item(1)
            ' When there are two or more positions, aplFirst ends up pointing at position 2, and
            ' that is the position handed to ModifyCarrierPlate later in this stage.
            aplFirst.sngMateCompensateAngle = 0
            If objAssemblyDraviRix.colAssyPositions.Count > 1 Then
                aplFirst = objAssemblyDraviRix.colAssyPositions.Item(2)
                aplFirst.sngMateCompensateAngle = 0
            End If
            ' strNewAssemblyPath is borrowed here as a text buffer for the names of unsaved
            ' components; it is cleared again before it is used as a folder.
            strNewAssemblyPath = ""
            ' The run stops while any component other than a planet carrier is unsaved. All such
            ' names are listed in one message.
            For Each objComponent In colGears
                If TypeOf (objComponent) Is PlanetCarrier Then
                Else
                    ' IsDirty is read late bound from each component except the planet carrier,
                    ' which is never reported as unsaved.
                    If objComponent.IsDirty Then
                        strNewAssemblyPath = strNewAssemblyPath + objComponent.strName + vbCrLf
                    End If
                End If
            Next
            If strNewAssemblyPath <> "" Then
                strNewAssemblyPath = "The follower DraviRix components need to be saved to file:" + vbCrLf + strNewAssemblyPath +
                    vbCrLf + "Please save before creating in CAD."
                MessageBox.Show(strNewAssemblyPath, "DraviRix", MessageBoxButtons.OK)
                Startup.objDraviRix.blnCreatingModel = False
                Exit Sub
            End If
            ' A full name with no folder separator means the DraviRix assembly has not been saved
            ' to a folder. Without that folder there is no assembly path to build into.
            If InStr(objAssemblyDraviRix.strFullAssyName, IO.Path.DirectorySeparatorChar) < 1 Then
                ' After this message nothing is built; control falls through to the end of the
                ' method, which sets Ready again and closes the form.
                MessageBox.Show("Please save the DraviRix assembly before modeling in CAD.", "DraviRix", MessageBoxButtons.OK)
                txtMessage.Text = "Ready"
            Else
                ' Base name for the CAD assembly; a counter may be appended to it later when a
                ' file of that name already exists in the target folder.
                strSimpleAssyName = objAssemblyDraviRix.strSimpleAssyName
                'Check if overwriting assembly.
                blnExists = False
                ' Cleared after its use as a message buffer; from here on it holds a folder ending
                ' in a backslash.
                strNewAssemblyPath = ""
                ' Parts whose ~$ file exists are entered in objPartsCreated before building. Worm
                ' and cycloidal entries carry their file suffix; ACME sets are entered under the
                ' plain set name.
                For Each apl As AssyPosition In objAssemblyDraviRix.colAssyPositions
                    objComponent = apl.objComponent
                    If m_strCadFileLocation = "" Then
                        ' A position with no component leaves the folder from the previous
                        ' position in place and is then passed over by the type tests below.
                        If objComponent IsNot Nothing Then
                            If Microsoft.VisualBasic.Right(objComponent.strPath, 1) <> "\" Then
                                strNewAssemblyPath = objComponent.strPath & "\"
                            Else
                                strNewAssemblyPath = objComponent.strPath
                            End If
                        End If
                        strAssyPath = objAssemblyDraviRix.strAssyPath
                    Else
                        If Microsoft.VisualBasic.Right(m_strCadFileLocation, 1) <> "\" Then
                            strNewAssemblyPath = m_strCadFileLocation & "\"
                        Else
                            strNewAssemblyPath = m_strCadFileLocation
                        End If
                        strNewAssemblyPath = m_strCadFileLocation & "\"
                        strAssyPath = m_strCadFileLocation
                    End If
                    If objComponent Is Nothing Then
                    ElseIf TypeOf (objComponent) Is ACMEScrewThreadSet Then
                        ' For ACME sets only the _nut lock file is checked.
                        If DetermineIfFileExists(strNewAssemblyPath & "~$" & objComponent.strName & "_nut" & strPartExtension) Then
                            objPartsCreated.Add(objComponent.strname)
                        End If
                    Else
                        If TypeOf (objComponent) Is WormGearSet Then
                            If DetermineIfFileExists(strNewAssemblyPath & "~$" & objComponent.strName & "_worm" & strPartExtension) Then
                                objPartsCreated.Add(objComponent.strname & "_worm")
                            End If
                            If DetermineIfFileExists(strNewAssemblyPath & "~$" & objComponent.strName & "_wheel" & strPartExtension) Then
                                objPartsCreated.Add(objComponent.strname & "_wheel")
                            End If
                        Else
                            If TypeOf (objComponent) Is CycloidalSet Then
                                If DetermineIfFileExists(strNewAssemblyPath & "~$" & objComponent.strName & "Pins" & strPartExtension) Then
                                    objPartsCreated.Add(objComponent.strname & "Pins")
                                End If
                                If DetermineIfFileExists(strNewAssemblyPath & "~$" & objComponent.strName & "Lobes" & strPartExtension) Then
                                    objPartsCreated.Add(objComponent.strname & "Lobes")
                                End If
                            Else
                                ' Example: folder Parts\ and name Gear1 test Parts\~$Gear1 plus
                                ' the part extension. If that lock file is there, Gear1 is stored,
                                ' so the build loop treats the part as already built and does not
                                ' write over the open file.
                                If DetermineIfFileExists(strNewAssemblyPath & "~$" & objComponent.strName & strPartExtension) Then
                                    objPartsCreated.Add(objComponent.strname)
                                End If
                            End If
                        End If
                    End If
                Next
                ' Second pass over the same positions: each component not yet in objPartsCreated
                ' is built into its folder, and cboModelCreate decides whether an existing file is
                ' kept or replaced.
                For Each objAssemblyPosition As AssyPosition In objAssemblyDraviRix.colAssyPositions
                    objComponent = objAssemblyPosition.objComponent
                    blnPartAlreadyCreated = False
                    ' The build loop skips a position whose plain component name is already in
                    ' objPartsCreated.
                    For Each strPartName As String In objPartsCreated
                        ' The first equal name ends the scan; one match is enough to skip the
                        ' whole position.
                        If strPartName = objComponent.strname Then
                            blnPartAlreadyCreated = True
                            Exit For
                        End If
                    Next
                    If blnPartAlreadyCreated = False Then
                        '==================
                        'Create part in CAD.
                        '==========================================================================
                        objPartsCreated.Add(objComponent.strname)
                        ' The planet carrier has no file of its own here. Its plate comes later
                        ' from ModifyCarrierPlate.
                        If TypeOf (objComponent) Is PlanetCarrier Then
                        Else
                            ' With no common CAD folder set, each part goes into its component's
                            ' own folder and the assembly into the DraviRix assembly folder.
                            ' Otherwise everything goes into m_strCadFileLocation.
                            If m_strCadFileLocation = "" Then
                                ' The same backslash rule as the lock check, so part files are
                                ' written exactly where the lock files were looked for.
                                If Microsoft.VisualBasic.Right(objComponent.strPath, 1) <> "\" Then
                                    strNewAssemblyPath = objComponent.strPath & "\"
                                Else
                                    strNewAssemblyPath = objComponent.strPath
                                End If
                                strAssyPath = objAssemblyDraviRix.strAssyPath
                            Else
                                If Microsoft.VisualBasic.Right(m_strCadFileLocation, 1) <> "\" Then
                                    strNewAssemblyPath = m_strCadFileLocation & "\"
                                Else
                                    strNewAssemblyPath = m_strCadFileLocation
                                End If
                                strNewAssemblyPath = m_strCadFileLocation & "\"
                                strAssyPath = m_strCadFileLocation
                            End If
                            'Replace cad file on hard drive if part file already in CAD.
                            If cboModelCreate.SelectedIndex < 1 Then ''Replacement of files if file already in CAD.
                                ' With index 0 a part is built only when its file is missing. sht
                                ' is the number of files the component owns: 2 for worm, ACME and
                                ' cycloidal sets, 1 otherwise.
                                Dim sht As Short = 1
                                ' For a worm set the wheel file is checked only when the wheel is
                                ' requested, and the worm file only when the worm is requested;
                                ' sht is 2 either way.
                                If TypeOf (objComponent) Is WormGearSet Then
                                    Dim gsCheck As WormGearSet = objComponent
                                    Dim strCheckName As String = gsCheck.strName
                                    If gsCheck.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or
                                    gsCheck.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_Only Then
                                        strCheckName &= "_wheel"
                                        blnFileExists = DetermineIfFileExists(strNewAssemblyPath & strCheckName & strPartExtension)
                                    End If
                                    If gsCheck.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or
                                    gsCheck.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_Only Then
                                        strCheckName = gsCheck.strName
                                        strCheckName &= "_worm"
                                        blnWormWheelFileExists = DetermineIfFileExists(strNewAssemblyPath & strCheckName & strPartExtension)
                                    End If
                                    sht = 2
                                ElseIf TypeOf (objComponent) Is ACMEScrewThreadSet Then
                                    ' ACME sets store the screw test in the first flag and the nut
                                    ' test in the second, while the build below makes the nut
                                    ' first and then the screw.
                                    Dim strCheckName As String = objComponent.strName
                                    strCheckName &= "_screw"
                                    blnFileExists = DetermineIfFileExists(strNewAssemblyPath & strCheckName & strPartExtension)
                                    strCheckName = objComponent.strName
                                    strCheckName &= "_nut"
                                    blnWormWheelFileExists = DetermineIfFileExists(strNewAssemblyPath & strCheckName & strPartExtension)
                                    sht = 2
                                ElseIf TypeOf (objComponent) Is CycloidalSet Then
                                    ' Cycloidal sets store the Lobes test in the first flag and
                                    ' the Pins test in the second, matching the lobes-then-pins
                                    ' build order below.
                                    Dim strCheckName As String = objComponent.strName
                                    strCheckName &= "Lobes"
                                    blnFileExists = DetermineIfFileExists(strNewAssemblyPath & strCheckName & strPartExtension)
                                    strCheckName = objComponent.strName
                                    strCheckName &= "Pins"
                                    blnWormWheelFileExists = DetermineIfFileExists(strNewAssemblyPath & strCheckName & strPartExtension)
                                    sht = 2
                                Else
                                    ' Plain components need one file, whose path is the folder,
                                    ' the name and the extension with no suffix.
                                    blnFileExists = DetermineIfFileExists(strNewAssemblyPath & objComponent.strName & strPartExtension)
                                    sht = 1
                                End If
                                ' Pass 1 tests blnFileExists and pass 2 tests
                                ' blnWormWheelFileExists. For a worm set, pass 1 builds the wheel
                                ' and pass 2 the worm, each only if its file was missing. ACME and
                                ' cycloidal sets build both of their files in whichever pass runs.
                                For shti As Short = 1 To sht
                                    ' And binds tighter than Or in VB, so this reads (pass 1 and
                                    ' the first file exists) or (pass 2 and the second file
                                    ' exists). When it is True the file on disk is kept as it is.
                                    If shti = 1 And blnFileExists Or
                                    shti = 2 And blnWormWheelFileExists Then
                                        'Do nothing
                                    Else
                                        ' Only these mate types produce a file; joined part sides
                                        ' get none.
                                        Select Case objAssemblyPosition.Mate_Type()
                                            Case MateType.None, MateType.Gear, MateType.Shaft, MateType.Belt_or_Chain
                                                txtMessage.Text = "Creating " & objComponent.strName
                                                StatusStrip1.Refresh()
                                                ' Raised for each build and cleared after it; every
                                                ' early exit in between clears it as well before
                                                ' leaving.
                                                Startup.objDraviRix.blnCreatingModel = True
                                                If TypeOf (objComponent) Is WormGearSet Then
                                                    Dim gst As WormGearSet = objComponent
                                                    ' The wheel path is set before the pass test, but
                                                    ' only pass 1 uses it; pass 2 replaces it with the
                                                    ' worm path before building.
                                                    strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_wheel" & strPartExtension
                                                    If shti = 1 Then
                                                        If gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or
                                                        gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_Only Then
                                                            ' Mode 1 builds the wheel file and mode 2 the worm
                                                            ' file. Any failed build shows a message and stops
                                                            ' the whole run.
                                                            If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 1) = False Then
                                                                ' Exit Sub here skips every remaining part and the
                                                                ' whole assembly stage, and leaves the form open.
                                                                MessageBox.Show(objComponent.strName & "_wheel" & strPartExtension &
                                                                    " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                                Startup.objDraviRix.blnCreatingModel = False
                                                                Exit Sub
                                                            End If
                                                        End If
                                                    End If
                                                    If shti = 2 Then
                                                        If gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or
                                                        gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_Only Then
                                                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_worm" & strPartExtension
                                                            If CreatePartInCAD(objComponent, objAssemblyPosition,
                                                            strRebuiltFileName, 2) = False Then
                                                                MessageBox.Show(objComponent.strName & "_worm" & strPartExtension &
                                                                    " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                                Startup.objDraviRix.blnCreatingModel = False
                                                                Exit Sub
                                                            End If
                                                        End If
                                                    End If
                                                ElseIf TypeOf (objComponent) Is ACMEScrewThreadSet Then
                                                    strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_nut" & strPartExtension
                                                    ' Modes 10 and 11 build the nut and then the screw;
                                                    ' modes 12 and 13 build the lobes and then the pins.
                                                    If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 10) = False Then
                                                        MessageBox.Show(objComponent.strName & "_nut" & strPartExtension &
                                                            " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                        Startup.objDraviRix.blnCreatingModel = False
                                                        Exit Sub
                                                    End If
                                                    strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_screw" & strPartExtension
                                                    If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 11) = False Then
                                                        MessageBox.Show(objComponent.strName & "_screw" & strPartExtension &
                                                            " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                        Startup.objDraviRix.blnCreatingModel = False
                                                        Exit Sub
                                                    End If
                                                ElseIf TypeOf (objComponent) Is CycloidalSet Then
                                                    ' Lobes are built before pins here, while the
                                                    ' assembly stage adds the pins before the lobes.
                                                    strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "Lobes" & strPartExtension
                                                    If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 12) = False Then
                                                        MessageBox.Show(objComponent.strName & "Lobes" & strPartExtension &
                                                            " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                        Startup.objDraviRix.blnCreatingModel = False
                                                        Exit Sub
                                                    End If
                                                    strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "Pins" & strPartExtension
                                                    If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 13) = False Then
                                                        MessageBox.Show(objComponent.strName & "Pins" & strPartExtension &
                                                            " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                        Startup.objDraviRix.blnCreatingModel = False
                                                        Exit Sub
                                                    End If
                                                Else
                                                    If TypeOf (objComponent) Is PlanetCarrier Then
                                                    Else
                                                        strRebuiltFileName = strNewAssemblyPath & objComponent.strName & strPartExtension
                                                        If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 0) = False Then
                                                            MessageBox.Show(objComponent.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                            Startup.objDraviRix.blnCreatingModel = False
                                                            Exit Sub
                                                        End If
                                                    End If
                                                End If
                                                ' The flag is True only while a component is being
                                                ' built and is cleared after each one.
                                                Startup.objDraviRix.blnCreatingModel = False
                                            ' Joined part sides fall through with no build and no
                                            ' message, in both build passes.
                                            Case MateType.Joined_Part_Side_1, MateType.Joined_Part_Side_2
                                        End Select
                                    End If
                                Next
                            Else 'Add instance to existing file.
                                ' With any index above 0, every part is rebuilt whether or not its
                                ' file exists. That is why the open-file check ran earlier.
                                Select Case objAssemblyPosition.Mate_Type()
                                    ' The same mate-type filter as the build-if-missing pass;
                                    ' joined sides reach the empty case below and are not built.
                                    Case MateType.None, MateType.Gear, MateType.Shaft, MateType.Belt_or_Chain
                                        txtMessage.Text = "Creating " & objComponent.strName
                                        StatusStrip1.Refresh()
                                        Startup.objDraviRix.blnCreatingModel = True
                                        If TypeOf (objComponent) Is WormGearSet Then
                                            Dim gst As WormGearSet = objComponent
                                            If gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or
                                            gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_Only Then
                                                strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_wheel" & strPartExtension
                                                If gst.Wheel_Cut_Method = WormGearSet.CutMethod.Cavity Then
                                                    ' In this branch the cavity-cut wheel is named
                                                    ' name_wheel in the same folder as the other part
                                                    ' files.
                                                    CreateAdvanceWormGearRev1(objComponent, objAssemblyPosition, objComponent.strName & "_wheel", strNewAssemblyPath)
                                                Else
                                                    If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 1) = False Then
                                                        MessageBox.Show(objComponent.strName & "_wheel" & strPartExtension &
                                                            " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                        Startup.objDraviRix.blnCreatingModel = False
                                                        Exit Sub
                                                    End If
                                                End If
                                            End If
                                            ' The worm is built in mode 2 whether the wheel came
                                            ' from the cavity cut or from mode 1, and only when
                                            ' the set asks for the worm.
                                            If gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or
                                            gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_Only Then
                                                strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_worm" & strPartExtension
                                                If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 2) = False Then
                                                    MessageBox.Show(objComponent.strName & "_worm" & strPartExtension &
                                                        " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                    Startup.objDraviRix.blnCreatingModel = False
                                                    Exit Sub
                                                End If
                                            End If
                                        ElseIf TypeOf (objComponent) Is ACMEScrewThreadSet Then
                                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_nut" & strPartExtension
                                            If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 10) = False Then
                                                MessageBox.Show(objComponent.strName & "_nut" & strPartExtension &
                                                    " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                Startup.objDraviRix.blnCreatingModel = False
                                                Exit Sub
                                            End If
                                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_screw" & strPartExtension
                                            If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 11) = False Then
                                                MessageBox.Show(objComponent.strName & "_screw" & strPartExtension &
                                                    " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                Startup.objDraviRix.blnCreatingModel = False
                                                Exit Sub
                                            End If
                                        ElseIf TypeOf (objComponent) Is CycloidalSet Then
                                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "Lobes" & strPartExtension
                                            If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 12) = False Then
                                                MessageBox.Show(objComponent.strName & "Lobes" & strPartExtension &
                                                    " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                Startup.objDraviRix.blnCreatingModel = False
                                                Exit Sub
                                            End If
                                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "Pins" & strPartExtension
                                            If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 13) = False Then
                                                MessageBox.Show(objComponent.strName & "Pins" & strPartExtension &
                                                    " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                Startup.objDraviRix.blnCreatingModel = False
                                                Exit Sub
                                            End If
                                        Else
                                            ' Plain components build their one file in mode 0 at
                                            ' folder, name and extension.
                                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & strPartExtension
                                            If CreatePartInCAD(objComponent, objAssemblyPosition, strRebuiltFileName, 0) = False Then
                                                MessageBox.Show(objComponent.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                                                Startup.objDraviRix.blnCreatingModel = False
                                                Exit Sub
                                            End If
                                        End If
                                        Startup.objDraviRix.blnCreatingModel = False
                                    Case MateType.Joined_Part_Side_1, MateType.Joined_Part_Side_2
                                End Select
                            End If
                        End If
                    End If
                Next
                'Start assembly.
                Dim objModelDoc As Object = Nothing
                ' The assembly folder checked is the one from the last path computed above.
                If DetermineIfDirectoryExists(strAssyPath) Then
                    ' Third pass, this time over colGears: each folder is worked out again and
                    ' every part file that now exists is opened in CAD before the assembly starts.
                    For Each objComponent In colGears
                        If TypeOf (objComponent) Is PlanetCarrier Then
                        Else
                            If m_strCadFileLocation = "" Then
                                If Microsoft.VisualBasic.Right(objComponent.strPath, 1) <> "\" Then
                                    strNewAssemblyPath = objComponent.strPath & "\"
                                Else
                                    strNewAssemblyPath = objComponent.strPath
                                End If
                                strAssyPath = objAssemblyDraviRix.strAssyPath
                            Else
                                If Microsoft.VisualBasic.Right(m_strCadFileLocation, 1) <> "\" Then
                                    strNewAssemblyPath = m_strCadFileLocation & "\"
                                Else
                                    strNewAssemblyPath = m_strCadFileLocation
                                End If
                                strNewAssemblyPath = m_strCadFileLocation & "\"
                                strAssyPath = m_strCadFileLocation
                            End If
                            ' ErrorCode and lngWarnings are filled by OpenDoc6; the loop carries
                            ' on whatever values they hold.
                            Dim ErrorCode As Long = 0
                            If ssApp Is Nothing Then
                                ssApp = GetCAD()
                            End If
                            ' Every existing part file is opened in CAD before the assembly is
                            ' started; type 1 opens it as a part document. A missing file is
                            ' skipped without a message here.
                            If TypeOf (objComponent) Is WormGearSet Then
                                ' Both worm files are opened with the set's plain name as the
                                ' fourth OpenDoc6 argument, whichever of them was built; a file
                                ' that is missing is simply not opened.
                                strPartPath = strNewAssemblyPath & objComponent.strName & "_wheel" & strPartExtension
                                If DetermineIfFileExists(strPartPath) Then
                                    txtMessage.Text = "Opening " & strPartPath
                                    StatusStrip1.Refresh()
                                    ssApp.OpenDoc6(strPartPath, 1, 0, objComponent.strName, ErrorCode, lngWarnings)
                                End If
                                strPartPath = strNewAssemblyPath & objComponent.strName & "_worm" & strPartExtension
                                If DetermineIfFileExists(strPartPath) Then
                                    txtMessage.Text = "Opening " & strPartPath
                                    StatusStrip1.Refresh()
                                    ssApp.OpenDoc6(strPartPath, 1, 0, objComponent.strName, ErrorCode, lngWarnings)
                                End If
                            ElseIf TypeOf (objComponent) Is ACMEScrewThreadSet Then
                                strPartPath = strNewAssemblyPath & objComponent.strName & "_nut" & strPartExtension
                                If DetermineIfFileExists(strPartPath) Then
                                    txtMessage.Text = "Opening " & strPartPath
                                    StatusStrip1.Refresh()
                                    ssApp.OpenDoc6(strPartPath, 1, 0, objComponent.strName, ErrorCode, lngWarnings)
                                End If
                                strPartPath = strNewAssemblyPath & objComponent.strName & "_screw" & strPartExtension
                                If DetermineIfFileExists(strPartPath) Then
                                    txtMessage.Text = "Opening " & strPartPath
                                    StatusStrip1.Refresh()
                                    ssApp.OpenDoc6(strPartPath, 1, 0, objComponent.strName, ErrorCode, lngWarnings)
                                End If
                            ElseIf TypeOf (objComponent) Is CycloidalSet Then
                                strPartPath = strNewAssemblyPath & objComponent.strName & "Lobes" & strPartExtension
                                If DetermineIfFileExists(strPartPath) Then
                                    txtMessage.Text = "Opening " & strPartPath
                                    StatusStrip1.Refresh()
                                    ssApp.OpenDoc6(strPartPath, 1, 0, objComponent.strName, ErrorCode, lngWarnings)
                                End If
                                strPartPath = strNewAssemblyPath & objComponent.strName & "Pins" & strPartExtension
                                If DetermineIfFileExists(strPartPath) Then
                                    txtMessage.Text = "Opening " & strPartPath
                                    StatusStrip1.Refresh()
                                    ssApp.OpenDoc6(strPartPath, 1, 0, objComponent.strName, ErrorCode, lngWarnings)
                                End If
                            Else
                                strPartPath = strNewAssemblyPath & objComponent.strName & strPartExtension
                                blnExists = DetermineIfFileExists(strPartPath)
                                If blnExists Then
                                    txtMessage.Text = "Opening " & strPartPath
                                    StatusStrip1.Refresh()
                                    ' Only plain parts keep the returned document, in objModelDoc,
                                    ' which therefore ends up holding the last plain part opened.
                                    objModelDoc = ssApp.OpenDoc6(strNewAssemblyPath & objComponent.strName & strPartExtension,
                                        1, 0, objComponent.strName, ErrorCode, lngWarnings)
                                End If
                            End If
                        End If
                    Next
                    Dim objCarrierPlate As Object = Nothing
                    ' Starts at 0, is not assigned anywhere in this method, and is passed as the
                    ' carrier thickness to every planet-to-carrier gear mate.
                    Dim sngCarrierThickness As Single = 0
                    ' Result of the latest add; each add below tests it for Nothing and shows an
                    ' add is nothing message naming the file.
                    Dim objReturnAssy As Object = Nothing
                    Dim objpc As PlanetCarrier
                    Dim dblSunMateAngle As Double
                    ' Starts empty and is handed to ModifyCarrierPlate; the name it holds
                    ' afterwards is used as the plate file name and as the plate part in the
                    ' carrier mates.
                    Dim strTemp As String = ""
                    ' The carrier plate is changed only in planet mode, and only when the second
                    ' gear is a spur. Figure_30 bases the plate on the third gear instead of the
                    ' sun. If ModifyCarrierPlate returns Nothing, the run ends without starting an
                    ' assembly.
                    If colGears.Count > 1 Then
                        ' Item is 1-based, so this is the second gear in colGears; only a Spur in
                        ' that slot lets the carrier plate be changed.
                        objComponent = colGears.Item(2)
                        If TypeOf (objComponent) Is Spur Then
                            If objAssemblyDraviRix.PlanetMode <> Options.PlanetMode.None Then
                                objpc = objAssemblyDraviRix.apPlanet_Carrier.objComponent
                                If objAssemblyDraviRix.PlanetMode = Options.PlanetMode.Figure_30 Then
                                    If colGears.Count > 2 Then
                                        objComponent = colGears.Item(3) 'Carrier modification based on other spur than the sun.
                                    End If
                                End If
                                objCarrierPlate = ModifyCarrierPlate(ssApp,
                                    objCadAssy, strNewAssemblyPath, objComponent, objpc, aplFirst, 0.0254, strTemp)
                                If objCarrierPlate Is Nothing Then
                                    Startup.objDraviRix.blnCreatingModel = False
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    txtMessage.Text = "Creating new assembly."
                    StatusStrip1.Refresh()
                    ' objComponent here is whatever the carrier-plate block or the part-opening
                    ' loop last left in it: the second or third gear in planet mode, otherwise the
                    ' last entry of colGears. Its length units start the assembly, and the same
                    ' object sets dblScale further down. Moving either block changes which gear
                    ' decides both units and scale.
                    objCadAssy = StartNewAssembly(ssApp, objComponent.LengthUnits.ToString)
                    If objCadAssy Is Nothing Then
                        ' The status text is set to User selection before leaving, unlike the
                        ' other early exits, which leave the status text as it was.
                        MsgBox("DraviRix was not able to start the assembly.", vbInformation)
                        txtMessage.Text = "User selection."
                        StatusStrip1.Refresh()
                        Startup.objDraviRix.blnCreatingModel = False
                        Exit Sub
                    End If

                    'Save as new assembly for Planet and Concentric models.
                    intInstanceCount = 1
                    strSaveAsName = strSimpleAssyName
                    ' Index 2 of cboModelCreate overwrites an existing assembly of the same name.
                    ' Any other index keeps the old file and picks a new name.
                    If cboModelCreate.SelectedIndex <> 2 Then
                        ' Without overwrite, a free name is found by appending a counter that
                        ' starts at 2. Example: if Reducer and Reducer2 already exist, the
                        ' assembly is saved as Reducer3. Only strNewAssemblyPath is searched, so
                        ' the last path computed above decides which folder is checked.
                        Do While DetermineIfFileExists(strNewAssemblyPath & strSaveAsName & strAssemblyExtension)
                            intInstanceCount += 1
                            strSaveAsName = strSimpleAssyName & CStr(intInstanceCount)
                        Loop
                    Else 'Overwrite assembly.
                        ' Overwrite keeps the plain name, so the save below replaces any existing
                        ' assembly file of that name in the folder.
                        strSaveAsName = strSimpleAssyName
                    End If
                    ' Saving first gives the assembly the name strSaveAsName. Every later
                    ' component reference of the form name-N@strSaveAsName relies on that name. A
                    ' failed save is ignored and the run goes on.
                    Try
                        SaveCadAssembly(objCadAssy, strNewAssemblyPath & strSaveAsName)
                    Catch ex As Exception
                    End Try

                    '==================================
                    'Add modified carrier plate.
                    '======================================================================
                    Dim intFollowerQuantity As Long = 0
                    Dim objFacetFX As Object = Nothing
                    Dim sngDegreesPerFollower As Single
                    ' Every coordinate and distance passed to the CAD calls below is multiplied by
                    ' this scale.
                    dblScale = GetCadScaling(objComponent)
                    ' strTemp names the plate part here and also in the origin mate for the
                    ' Planet_Carrier cases, so both uses must agree.
                    If objCarrierPlate IsNot Nothing Then
                        ' The carrier position is read again here; the plate is added only when
                        ' that position and its component both exist.
                        objCarrier = objAssemblyDraviRix.apPlanet_Carrier

                        objPlanetCarrier = Nothing
                        If objCarrier IsNot Nothing Then
                            objPlanetCarrier = objCarrier.objComponent
                        End If
                        If objPlanetCarrier IsNot Nothing Then
                            ' AddCarrierPlate's return replaces objCarrierPlate, and that object
                            ' is what the carrier origin mate receives later. The plate file is
                            ' the folder, strTemp and the part extension, so strTemp must name the
                            ' plate ModifyCarrierPlate produced.
                            objCarrierPlate = AddCarrierPlate(ssApp, objCadAssy, objCarrier, objPlanetCarrier, 0,
                                dblScale, strNewAssemblyPath & strTemp & strPartExtension)
                        End If
                    End If

                    'Create reducer assembly components.
                    For Each apl As AssyPosition In objAssemblyDraviRix.colAssyPositions
                        ' Fourth pass, over the positions again: each built part file is inserted
                        ' at its scaled X, Y and Z with its compensation angle, then unfixed so
                        ' that the mates added later can place it.
                        objComponent = apl.objComponent
                        If m_strCadFileLocation = "" Then
                            ' The same folder rule as before, written with the test the other way
                            ' round; the resulting folder is identical.
                            If Microsoft.VisualBasic.Right(objComponent.strPath, 1) = "\" Then
                                strNewAssemblyPath = objComponent.strPath
                            Else
                                strNewAssemblyPath = objComponent.strPath & "\"
                            End If
                            strAssyPath = objAssemblyDraviRix.strAssyPath
                        Else
                            If Microsoft.VisualBasic.Right(m_strCadFileLocation, 1) = "\" Then
                                strNewAssemblyPath = m_strCadFileLocation
                            Else
                                strNewAssemblyPath = m_strCadFileLocation & "\"
                            End If
                            strAssyPath = m_strCadFileLocation
                        End If
                        ' Worm, ACME and cycloidal parts are placed with Y and Z negated. Spur,
                        ' bevel and other parts use the stored coordinates as they are, and planet
                        ' copies negate only Z. Positions and mates must follow these same signs.
                        If TypeOf (objComponent) Is WormGearSet Then
                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_wheel" & strPartExtension
                            txtMessage.Text = "Adding " & strRebuiltFileName & " to assembly. "
                            StatusStrip1.Refresh()
                            Dim gst As WormGearSet = objComponent
                            If gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or
                            gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_Only Then
                                ' The wheel is placed at the position's compensation angle; the
                                ' worm below is always placed at angle 0.
                                objReturnAssy = AddComponentToAssembly(ssApp, objCadAssy,
                                    strRebuiltFileName, "Default",
                                    apl.dblX * dblScale, -apl.dblY * dblScale, -apl.dblZ * dblScale,
                                    apl.sngMateCompensateAngle, "Z"c)
                                If objReturnAssy Is Nothing Then
                                    MessageBox.Show(strRebuiltFileName & "  add is nothing")
                                End If
                                ' Unfixing by name relies on the first save: the wheel is found as
                                ' name_wheel-1@ followed by strSaveAsName.
                                UnfixPartCad(objCadAssy, objComponent.strName & "_wheel" & "-1@" & strSaveAsName)
                            End If
                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_worm" & strPartExtension
                            txtMessage.Text = "Adding " & strRebuiltFileName & " to assembly. "
                            StatusStrip1.Refresh()
                            If gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or
                            gst.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_Only Then
                                objReturnAssy = AddComponentToAssembly(ssApp, objCadAssy,
                                    strRebuiltFileName, "Default",
                                    apl.dblX * dblScale, -apl.dblY * dblScale, -apl.dblZ * dblScale, 0, "Z"c)
                                If objReturnAssy Is Nothing Then
                                    MessageBox.Show(strRebuiltFileName & "  add is nothing")
                                End If
                                UnfixPartCad(objCadAssy, objComponent.strName & "_worm" & "-1@" & strSaveAsName)
                            End If
                        ElseIf TypeOf (objComponent) Is ACMEScrewThreadSet Then
                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_nut" & strPartExtension
                            txtMessage.Text = "Adding " & strRebuiltFileName & " to assembly. "
                            StatusStrip1.Refresh()
                            objReturnAssy = AddComponentToAssembly(ssApp, objCadAssy,
                                strRebuiltFileName, "Default",
                                apl.dblX * dblScale, -apl.dblY * dblScale, -apl.dblZ * dblScale,
                                apl.sngMateCompensateAngle, "Z"c)
                            If objReturnAssy Is Nothing Then
                                MessageBox.Show(strRebuiltFileName & "  add is nothing")
                            End If
                            UnfixPartCad(objCadAssy, objComponent.strName & "_nut" & "-1@" & strSaveAsName)

                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "_screw" & strPartExtension
                            txtMessage.Text = "Adding " & strRebuiltFileName & " to assembly. "
                            StatusStrip1.Refresh()
                            ' The screw is turned a quarter turn (pi/2 rad) from the stored angle.
                            ' Example: a stored angle of 0.3 rad places the screw at about 1.871
                            ' rad.
                            objReturnAssy = AddComponentToAssembly(ssApp, objCadAssy,
                                strRebuiltFileName, "Default",
                                apl.dblX * dblScale, -apl.dblY * dblScale, -apl.dblZ * dblScale,
                                apl.sngMateCompensateAngle + (Math.PI / 2), "Z"c)
                            If objReturnAssy Is Nothing Then
                                MessageBox.Show(strRebuiltFileName & "  add is nothing")
                            End If
                            UnfixPartCad(objCadAssy, objComponent.strName & "_screw" & "-1@" & strSaveAsName)
                        ElseIf TypeOf (objComponent) Is CycloidalSet Then
                            ' Pins are added before the lobes, the reverse of the build order,
                            ' where lobes came first.
                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "Pins" & strPartExtension
                            txtMessage.Text = "Adding " & strRebuiltFileName & " to assembly. "
                            StatusStrip1.Refresh()
                            objReturnAssy = AddComponentToAssembly(ssApp, objCadAssy,
                                strRebuiltFileName, "Default",
                                apl.dblX * dblScale, -apl.dblY * dblScale, -apl.dblZ * dblScale,
                                apl.sngMateCompensateAngle, "Z"c)
                            If objReturnAssy Is Nothing Then
                                MessageBox.Show(strRebuiltFileName & "  add is nothing")
                            End If
                            ' The pins are fixed in the assembly; every other part added in this
                            ' loop is unfixed.
                            FixPartCad(objCadAssy, objComponent.strName & "Pins" & "-1@" & strSaveAsName)
                            strRebuiltFileName = strNewAssemblyPath & objComponent.strName & "Lobes" & strPartExtension
                            txtMessage.Text = "Adding " & strRebuiltFileName & " to assembly. "
                            StatusStrip1.Refresh()
                            ' The lobes get the same quarter-turn offset as the ACME screw.
                            objReturnAssy = AddComponentToAssembly(ssApp, objCadAssy,
                                strRebuiltFileName, "Default",
                                apl.dblX * dblScale, -apl.dblY * dblScale, -apl.dblZ * dblScale,
                                apl.sngMateCompensateAngle + (Math.PI / 2), "Z"c)
                            If objReturnAssy Is Nothing Then
                                MessageBox.Show(strRebuiltFileName & "  add is nothing")
                            End If
                            UnfixPartCad(objCadAssy, objComponent.strName & "Lobes" & "-1@" & strSaveAsName)
                        Else
                            If TypeOf (objComponent) Is PlanetCarrier Then
                            Else
                                txtMessage.Text = "Adding " & strNewAssemblyPath & objComponent.strName & "" & strPartExtension & " to assembly. "
                                StatusStrip1.Refresh()
                                ' Held at 0 and added to the compensation angle, so the generic
                                ' add places the part at its stored angle alone.
                                dblSunMateAngle = 0
                                If TypeOf (objComponent) Is Spur Then
                                    Dim spSun As Spur = objComponent
                                End If
                                ' Bevels, like the generic add below, pass the component name
                                ' where the worm, ACME, cycloidal and copy adds pass Default.
                                If TypeOf (objComponent) Is Bevel Then
                                    ' Bevel shaft angles are stored in degrees and converted here.
                                    ' Example: 90 degrees becomes 1.5708 rad.
                                    objReturnAssy = AddBevelToAssembly(ssApp, objCadAssy, strNewAssemblyPath & objComponent.strName & strPartExtension, objComponent.strName, apl.dblX * dblScale, apl.dblY * dblScale, apl.dblZ * dblScale,
                                        apl.sngMateCompensateAngle, apl.dblBevelShaftAngle * (Math.PI / 180), "Z"c)
                                ElseIf TypeOf (objComponent) Is SplineInternal Then
                                    Dim sp As SplineInternal = objComponent
                                    ' An internal spline mated as a bore is not added in this
                                    ' step.
                                    If apl.Mate_Type = MateType.Bore Then
                                    Else
                                        ' Internal splines not mated as a bore go through the
                                        ' bevel routine, with their shaft angle converted from
                                        ' degrees like a bevel's.
                                        objReturnAssy = AddBevelToAssembly(ssApp, objCadAssy, strNewAssemblyPath & objComponent.strName & strPartExtension, objComponent.strName, apl.dblX * dblScale, apl.dblY * dblScale, apl.dblZ * dblScale,
                                        apl.sngMateCompensateAngle, apl.dblBevelShaftAngle * (Math.PI / 180), "Z"c)
                                    End If
                                Else
                                    Try
                                        ' A part is added only if the DraviRix assembly holds an
                                        ' item of that name. Any error from the lookup or the add
                                        ' is ignored.
                                        If objAssemblyDraviRix.Item(objComponent.strName) Is Nothing = False Then
                                            objReturnAssy = AddComponentToAssembly(ssApp, objCadAssy,
                                                strNewAssemblyPath & objComponent.strName & strPartExtension, objComponent.strName,
                                                apl.dblX * dblScale, apl.dblY * dblScale, apl.dblZ * dblScale,
                                                apl.sngMateCompensateAngle + dblSunMateAngle, "Z"c)
                                        End If
                                    Catch
                                    End Try
                                End If
                                ' The second Item lookup sits outside the Try; a message appears
                                ' only for a name the DraviRix assembly holds, so positions the
                                ' Try passed over stay silent.
                                If objReturnAssy Is Nothing Then
                                    If objAssemblyDraviRix.Item(objComponent.strName) Is Nothing = False Then
                                        MessageBox.Show(strNewAssemblyPath & objComponent.strName & strPartExtension & "  add is nothing")
                                    End If
                                End If
                                ' Each part added in this loop is addressed as instance 1,
                                ' name-1@strSaveAsName.
                                UnfixPartCad(objCadAssy, objComponent.strName & "-1@" & strSaveAsName)
                            End If
                        End If
                    Next
                    ' Enum values compare as numbers, so any planet mode above None gets planet
                    ' copies here.
                    If objAssemblyDraviRix.PlanetMode > Options.PlanetMode.None Then
                        Dim sht As Short
                        ' Pass 1 handles planet 1 and pass 2 planet 2. A missing planet 1 ends
                        ' both passes, because that Exit For leaves this outer loop.
                        For sht = 1 To 2
                            If sht = 1 Then
                                objCarrier = objAssemblyDraviRix.apPlanet_1
                                If objCarrier Is Nothing Then Exit For
                            Else
                                objCarrier = objAssemblyDraviRix.apPlanet_2
                                If objCarrier Is Nothing Then Exit For
                            End If
                            ' objPlanet is late bound; its name gives the file for every copy of
                            ' this planet.
                            Dim objPlanet As Object = objCarrier.objComponent
                            Dim objParent As Object = Nothing
                            Dim objParentAssyPosition As AssyPosition = objCarrier.objParentAssyPosition
                            If objParentAssyPosition IsNot Nothing Then
                                If objParentAssyPosition.objComponent Is Nothing = False Then
                                    objParent = objParentAssyPosition.objComponent
                                End If
                            End If
                            ' Instance 1 of each planet was added in the loop above, so only
                            ' instances 2 to intPlanets are added here. Example: with 3 planets,
                            ' sh1 runs 1 and 2 and adds -2@ and -3@.
                            For sh1 As Short = 1 To objAssemblyDraviRix.intPlanets - 1
                                ' Copy number sh1 + 1 becomes a suffix such as -2@, completed with
                                ' strSaveAsName at the unfix call below.
                                Dim strStartingName As String = (sh1 + 1).ToString
                                strStartingName.Replace(" ", "")
                                strStartingName = "-" & strStartingName & "@"
                                ' The radius always comes from planet 1's center distance, in the
                                ' pass for planet 2 too, so the copies of both planets lie on one
                                ' circle.
                                Dim dblPlanet1X As Double = objAssemblyDraviRix.apPlanet_1.dblCenterDistanceActual * dblScale
                                ' Each copy sits on a circle whose radius is planet 1's actual
                                ' center distance, at the angle dblPlanetPosition(sh1), given in
                                ' degrees. Example: radius 30, scale 1 and an angle of 120 give X
                                ' = -15 and Y = 25.98.
                                Dim dblPlanetX As Double = dblPlanet1X * Math.Cos(objAssemblyDraviRix.dblPlanetPosition(sh1) * (Math.PI / 180))
                                Dim dblPlanetY As Double = dblPlanet1X * Math.Sin(objAssemblyDraviRix.dblPlanetPosition(sh1) * (Math.PI / 180))
                                ' Only revolving planet types get copies. The first other type
                                ' ends the copies for this planet.
                                If objCarrier.Gear_Type = Spur.GearType.Planet_Revolving_Follower Or
                                objCarrier.Gear_Type = Spur.GearType.Revolving_Driver Or
                                objCarrier.Gear_Type = Spur.GearType.Revolving_Follower Then
                                    txtMessage.Text = "Adding " & strNewAssemblyPath & objPlanet.strName & strPartExtension & " to assembly. "
                                    StatusStrip1.Refresh()
                                    Dim dblPlanetMateAngle As Double = 0
                                    ' Each copy takes its own rotation radPlanetRotation(sh1),
                                    ' with the planet position's Z negated.
                                    objReturnAssy = AddComponentToAssembly(ssApp, objCadAssy,
                                        strNewAssemblyPath & objPlanet.strName & strPartExtension, "Default",
                                        dblPlanetX, dblPlanetY, -objCarrier.dblZ * dblScale,
                                        objCarrier.radPlanetRotation(sh1), "Z"c)
                                    If objReturnAssy Is Nothing Then
                                        MessageBox.Show(strNewAssemblyPath & objPlanet.strName & strPartExtension & "  add is nothing")
                                    End If
                                    ' The instance number sh1 + 1 assumes the copies are numbered
                                    ' in the order they are added.
                                    UnfixPartCad(objCadAssy, objPlanet.strName & strStartingName & strSaveAsName)
                                Else
                                    ' This Exit For leaves only the copy loop; the outer loop
                                    ' still goes on to planet 2.
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    '============================================================================================================
                    'Add mates.
                    Dim apSun As AssyPosition = objAssemblyDraviRix.apSun
                    ' objSun is declared without a value and stays Nothing when there is no sun
                    ' position. It is also passed to the sun and ring origin mates below.
                    If apSun IsNot Nothing Then
                        objSun = apSun.objComponent
                    End If
                    Dim apRing As AssyPosition = objAssemblyDraviRix.apRing
                    objRing = Nothing
                    If apRing IsNot Nothing Then
                        objRing = apRing.objComponent
                    End If
                    Dim apPlanet_1 As AssyPosition = objAssemblyDraviRix.apPlanet_1
                    If apPlanet_1 IsNot Nothing Then
                        objPlanetOne_1 = apPlanet_1.objComponent
                    End If
                    Dim apPlanet_2 As AssyPosition = objAssemblyDraviRix.apPlanet_2
                    If apPlanet_2 IsNot Nothing Then
                        objPlanetTwo_2 = apPlanet_2.objComponent
                    End If
                    Dim apPlanet_Carrier As AssyPosition = objAssemblyDraviRix.apPlanet_Carrier

                    ' Planet set positions get mates by gear type; every other position gets mates
                    ' by its mate type.
                    For Each apl As AssyPosition In objAssemblyDraviRix.colAssyPositions
                        If apl.blnBelongsToPlanetSet Then
                            'Add planet set mates.
                            Dim strStartingName As String = (intCountStartPlanetCarrier + 1).ToString
                            strStartingName.Replace(" ", "")
                            strStartingName = "-" & strStartingName & "@"
                            Dim dblPlanet2X As Double = 0
                            Select Case apl.GearType
                                ' A fixed sun is fixed in place and then gear-mated to its parent
                                ' once per planet instance, instance N to instance N. Figure_8
                                ' uses the plain gear mate; every other planet mode uses the Z
                                ' gear mate.
                                Case Spur.GearType.Sun_Fixed
                                    'Add fixed condition to sun.
                                    AddCadGearFixedMates(objCadAssy, apl.objComponent.strname, "-1@" & strSaveAsName)
                                    ' The parent gear mates are added only when the parent
                                    ' position exists, holds a component and that component is a
                                    ' Spur; otherwise the sun keeps just its fixed mate.
                                    Dim apParentSun As AssyPosition = apl.objParentAssyPosition
                                    If apParentSun IsNot Nothing Then
                                        If apParentSun.objComponent IsNot Nothing Then
                                            If TypeOf apParentSun.objComponent Is Spur Then
                                                Dim spParentSun As Spur = apParentSun.objComponent
                                                ' Example with 3 planets: instances -1@, -2@ and
                                                ' -3@, each followed by strSaveAsName, are mated sun
                                                ' to parent, one mate per instance.
                                                For intCountStartPlanetCarrier = 0 To objAssemblyDraviRix.intPlanets - 1
                                                    strStartingName = (intCountStartPlanetCarrier + 1).ToString
                                                    strStartingName.Replace(" ", "")
                                                    strStartingName = "-" & strStartingName & "@" & strSaveAsName
                                                    If objAssemblyDraviRix.PlanetMode = Options.PlanetMode.Figure_8 Then
                                                        ' objSun, taken from apSun, supplies the tooth count
                                                        ' and name rather than apl.objComponent; the sun
                                                        ' position's own scaled Z sets the mate depth.
                                                        AddCadSimpleGearMate(objCadAssy,
                                                            objSun.intNumberOfTeeth, spParentSun.intNumberOfTeeth,
                                                            apl.dblZ * dblScale, objSun.strName, strStartingName, spParentSun.strName,
                                                            strStartingName, False)
                                                    Else
                                                        AddCadSimpleGearZMate(objCadAssy,
                                                            objSun.intNumberOfTeeth, spParentSun.intNumberOfTeeth,
                                                            apl.dblZ * dblScale, objSun.strName, strStartingName, spParentSun.strName,
                                                            strStartingName, False)
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                ' A sun follower is tied to the origin at the carrier Z, then
                                ' gear-mated to its parent instance by instance. apPlanet_Carrier
                                ' must be set for this case.
                                Case Spur.GearType.Sun_Follower
                                    'Add follower mates to origin, parent sun and idlers.
                                    AddCadMateToOrigin(objCadAssy, objSun,
                                        apl.objComponent.strName, "-1@" & strSaveAsName, apPlanet_Carrier.dblZ * dblScale)
                                    Dim apParentSun As AssyPosition = apl.objParentAssyPosition
                                    If apParentSun IsNot Nothing Then
                                        If apParentSun.objComponent IsNot Nothing Then
                                            If TypeOf apParentSun.objComponent Is Spur Then
                                                Dim spParentSun As Spur = apParentSun.objComponent
                                                For intCountStartPlanetCarrier = 0 To objAssemblyDraviRix.intPlanets - 1
                                                    strStartingName = (intCountStartPlanetCarrier + 1).ToString
                                                    strStartingName.Replace(" ", "")
                                                    strStartingName = "-" & strStartingName & "@"
                                                    ' Here the @ and strSaveAsName are joined at the
                                                    ' call, giving the same -N@ name as the fixed-sun
                                                    ' case builds in one string.
                                                    AddCadSimpleGearZMate(objCadAssy,
                                                        objSun.intNumberOfTeeth, spParentSun.intNumberOfTeeth,
                                                        apl.dblZ * dblScale, objSun.strName, strStartingName & strSaveAsName, spParentSun.strName,
                                                        strStartingName & strSaveAsName, False)
                                                Next
                                            End If
                                        End If
                                    End If
                                ' Same as the follower: an origin mate at the carrier Z, then one
                                ' gear mate per planet instance. apPlanet_Carrier must be set.
                                Case Spur.GearType.Sun_Driver
                                    'Add driver mates to origin, parent sun and idlers.
                                    AddCadMateToOrigin(objCadAssy, objSun,
                                        apl.objComponent.strName, "-1@" & strSaveAsName, apPlanet_Carrier.dblZ * dblScale)
                                    Dim apParentSun As AssyPosition = apl.objParentAssyPosition
                                    If apParentSun IsNot Nothing Then
                                        If apParentSun.objComponent IsNot Nothing Then
                                            If TypeOf apParentSun.objComponent Is Spur Then
                                                Dim spParentSun As Spur = apParentSun.objComponent
                                                For intCountStartPlanetCarrier = 0 To objAssemblyDraviRix.intPlanets - 1
                                                    strStartingName = (intCountStartPlanetCarrier + 1).ToString
                                                    strStartingName.Replace(" ", "")
                                                    strStartingName = "-" & strStartingName & "@"
                                                    AddCadSimpleGearZMate(objCadAssy,
                                                    objSun.intNumberOfTeeth, spParentSun.intNumberOfTeeth,
                                                    apl.dblZ * dblScale, objSun.strName, strStartingName & strSaveAsName, spParentSun.strName,
                                                    strStartingName & strSaveAsName, False)
                                                Next
                                            End If
                                        End If
                                    End If
                                ' Each planet instance N is mated to instance N of its parent.
                                ' Once any internal parent has been seen in this run,
                                ' blnParentInternal stays True.
                                Case Spur.GearType.Revolving_Driver
                                    ' Planet 1 is tied to the carrier at instance 1 of the
                                    ' assembly first, before the per-instance gear mates that
                                    ' follow.
                                    AddCadPlanet1ToCarrierMate(objCadAssy, 0, apPlanet_1, strSaveAsName, apPlanet_Carrier, "-1@" & strSaveAsName)
                                    Dim objPlanetParent As AssyPosition = apl.objParentAssyPosition
                                    ' This case reads the parent position and its Spur component
                                    ' directly, so it expects a parent position whose component is
                                    ' a Spur.
                                    Dim spPlanetParent As Spur = objPlanetParent.objComponent
                                    Dim shNumberTeethParent As Short = spPlanetParent.intNumberOfTeeth
                                    ' Passed as 0 to every planet-to-carrier mate this case adds.
                                    Dim sngSpurShaftAngle As Single = 0
                                    If spPlanetParent.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                        blnParentInternal = True
                                    End If
                                    ' The zero-based counter is passed as the instance index
                                    ' together with the planet count, while strStartingName uses
                                    ' counter + 1. Example: counter 2 with 3 planets names
                                    ' instance -3@.
                                    For intCountStartPlanetCarrier = 0 To objAssemblyDraviRix.intPlanets - 1
                                        strStartingName = (intCountStartPlanetCarrier + 1).ToString
                                        strStartingName.Replace(" ", "")
                                        strStartingName = "-" & strStartingName & "@" & strSaveAsName
                                        ' One strStartingName serves the planet, the parent and
                                        ' the plate part strTemp, so instance N of each is mated
                                        ' together; the tooth count comes from planet 1.
                                        AddCadPlanetToCarrierGearMate(objCadAssy, objPlanetOne_1.intNumberOfTeeth,
                                            shNumberTeethParent, intCountStartPlanetCarrier, objAssemblyDraviRix.intPlanets, sngSpurShaftAngle,
                                            apl.dblX * dblScale, apl.dblY * dblScale,
                                            apl.dblZ * dblScale, objPlanetOne_1.strName, strStartingName, spPlanetParent.strName,
                                            strStartingName, strTemp, strStartingName, sngCarrierThickness,
                                            blnParentInternal)
                                    Next
                                ' Unlike the driver case, every planet instance is mated to
                                ' instance 1 of the parent. Once an internal parent is seen,
                                ' blnParentPlanetInternal stays True.
                                Case Spur.GearType.Planet_Revolving_Follower
                                    AddCadPlanet1ToCarrierMate(objCadAssy, 0,
                                        apPlanet_1, strSaveAsName, apPlanet_Carrier, "-1@" & strSaveAsName)
                                    Dim objPlanetParent As AssyPosition = apl.objParentAssyPosition
                                    Dim objPlanetParentSpur As Spur = objPlanetParent.objComponent
                                    Dim shNumberTeethParent As Short = objPlanetParentSpur.intNumberOfTeeth
                                    Dim sngSpurShaftAngle As Single = 0
                                    If objPlanetParentSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                        blnParentPlanetInternal = True
                                    End If
                                    For intCountStartPlanetCarrier = 0 To objAssemblyDraviRix.intPlanets - 1
                                        strStartingName = (intCountStartPlanetCarrier + 1).ToString
                                        strStartingName.Replace(" ", "")
                                        strStartingName = "-" & strStartingName & "@" & strSaveAsName
                                        Dim strParentInstance As String = "-1@" & strSaveAsName
                                        AddCadPlanetToCarrierGearMate(objCadAssy, objPlanetOne_1.intNumberOfTeeth,
                                            shNumberTeethParent, intCountStartPlanetCarrier, objAssemblyDraviRix.intPlanets, sngSpurShaftAngle,
                                            apl.dblX * dblScale, apl.dblY * dblScale,
                                            apl.dblZ * dblScale, objPlanetOne_1.strName, strStartingName, objPlanetParentSpur.strName,
                                            strParentInstance, strTemp, strStartingName, sngCarrierThickness,
                                            blnParentPlanetInternal)
                                    Next
                                ' Planet 2 instance i is shaft-mated to planet 1 instance i for i
                                ' = 1 to intPlanets. It uses the same 1, 1 arguments as the plain
                                ' shaft mates elsewhere.
                                Case Spur.GearType.Revolving_Follower
                                    Dim i As Short
                                    ' Instances run 1 to intPlanets directly here rather than from
                                    ' 0 with a +1, and give the same names as the other cases.
                                    ' Example: 4 planets give -1@ to -4@.
                                    For i = 1 To objAssemblyDraviRix.intPlanets
                                        'Shaft mate for revolving follower.
                                        AddCadShaftMate(objCadAssy, 1, 1, 0, apl.dblZ * dblScale,
                                            objPlanetTwo_2.strName, "-" & i.ToString & "@" & strSaveAsName,
                                            objPlanetOne_1.strName, "-" & i.ToString & "@" & strSaveAsName, False)
                                    Next
                                ' The ring cases mate only instance 1 of the ring to instance 1 of
                                ' its parent. They pass True where the sun cases pass False.
                                Case Spur.GearType.Ring_Gear_Fixed
                                    AddCadGearFixedMates(objCadAssy, apl.objComponent.strname, "-1@" & strSaveAsName)
                                    'Add ring gear fixed mates.
                                    Dim apRingParent As AssyPosition = apl.objParentAssyPosition
                                    If apRingParent IsNot Nothing Then
                                        If apRingParent.objComponent IsNot Nothing Then
                                            If TypeOf apRingParent.objComponent Is Spur Then
                                                Dim spRingParent As Spur = apRingParent.objComponent
                                                ' Fixed at 0 so the name is -1@; the ring is not
                                                ' among the planet copies, so only its first
                                                ' instance exists.
                                                intCountStartPlanetCarrier = 0
                                                strStartingName = (intCountStartPlanetCarrier + 1).ToString
                                                strStartingName.Replace(" ", "")
                                                strStartingName = "-" & strStartingName & "@"
                                                AddCadSimpleGearMate(objCadAssy, objRing.intNumberOfTeeth,
                                                    spRingParent.intNumberOfTeeth, apl.dblZ * dblScale,
                                                    objRing.strName, strStartingName & strSaveAsName, spRingParent.strName, strStartingName & strSaveAsName, True)
                                            End If
                                        End If
                                    End If
                                ' A ring follower takes its origin mate at its own Z, while the
                                ' ring driver uses the carrier Z.
                                Case Spur.GearType.Ring_Gear_Follower
                                    'Add follower mates to origin, parent ring and idlers.
                                    AddCadMateToOrigin(objCadAssy, objSun, apl.objComponent.strName,
                                    "-1@" & strSaveAsName, apl.dblZ * dblScale)
                                    Dim objRingParent As AssyPosition = apl.objParentAssyPosition
                                    If objRingParent IsNot Nothing Then
                                        If objRingParent.objComponent IsNot Nothing Then
                                            If TypeOf objRingParent.objComponent Is Spur Then
                                                Dim spRingParent As Spur = objRingParent.objComponent
                                                intCountStartPlanetCarrier = 0
                                                strStartingName = (intCountStartPlanetCarrier + 1).ToString
                                                strStartingName.Replace(" ", "")
                                                strStartingName = "-" & strStartingName & "@"
                                                AddCadSimpleGearMate(objCadAssy, objRing.intNumberOfTeeth,
                                                    spRingParent.intNumberOfTeeth, apl.dblZ * dblScale,
                                                    objRing.strName, strStartingName & strSaveAsName, spRingParent.strName, strStartingName & strSaveAsName, True)
                                            End If
                                        End If
                                    End If
                                ' The driver mate is built from the ring's tooth count and name
                                ' against the ring's parent.
                                Case Spur.GearType.Ring_Gear_Driver
                                    'Add driver mates to origin, parent ring and idlers.
                                    AddCadMateToOrigin(objCadAssy, objSun, apl.objComponent.strName,
                                    "-1@" & strSaveAsName, apPlanet_Carrier.dblZ * dblScale)
                                    Dim objRingParent As AssyPosition = apl.objParentAssyPosition
                                    If objRingParent IsNot Nothing Then
                                        If objRingParent.objComponent IsNot Nothing Then
                                            If TypeOf objRingParent.objComponent Is Spur Then
                                                Dim spRingParent As Spur = objRingParent.objComponent
                                                intCountStartPlanetCarrier = 0
                                                strStartingName = (intCountStartPlanetCarrier + 1).ToString
                                                strStartingName.Replace(" ", "")
                                                strStartingName = "-" & strStartingName & "@"
                                                AddCadSimpleGearMate(objCadAssy, objRing.intNumberOfTeeth,
                                                    spRingParent.intNumberOfTeeth, apl.dblZ * dblScale,
                                                    objRing.strName, strStartingName & strSaveAsName, spRingParent.strName, strStartingName & strSaveAsName, True)
                                            End If
                                        End If
                                    End If
                                ' The carrier is tied to the origin through the plate part named
                                ' by strTemp, at the carrier Z.
                                Case Spur.GearType.Planet_Carrier_Driver, Spur.GearType.Planet_Carrier_Follower
                                    ' objCarrierPlate is the object returned by AddCarrierPlate,
                                    ' or by ModifyCarrierPlate when no plate was added, or Nothing
                                    ' when the plate block did not run.
                                    AddCadMateToOrigin(objCadAssy, objCarrierPlate, strTemp,
                                        "-1@" & strSaveAsName, apPlanet_Carrier.dblZ * dblScale)
                            End Select
                        Else
                            If apl.blnBelongsToPlanetSet = False Then
                                objComponent = apl.objComponent
                                Dim objParent As Object = Nothing
                                Dim objParentAssyPosition As AssyPosition = apl.objParentAssyPosition
                                If objParentAssyPosition IsNot Nothing Then
                                    If objParentAssyPosition.objComponent IsNot Nothing Then
                                        objParent = objParentAssyPosition.objComponent
                                    End If
                                End If
                                ' The same folder rule as the build step, kept here so the status
                                ' text names the right file.
                                If m_strCadFileLocation = "" Then
                                    If Microsoft.VisualBasic.Right(objComponent.strPath, 1) <> "\" Then
                                        strNewAssemblyPath = objComponent.strPath & "\"
                                    Else
                                        strNewAssemblyPath = objComponent.strPath
                                    End If
                                    strAssyPath = objAssemblyDraviRix.strAssyPath
                                Else
                                    If Microsoft.VisualBasic.Right(m_strCadFileLocation, 1) <> "\" Then
                                        strNewAssemblyPath = m_strCadFileLocation & "\"
                                    Else
                                        strNewAssemblyPath = m_strCadFileLocation
                                    End If
                                    strNewAssemblyPath = m_strCadFileLocation & "\"
                                    strAssyPath = m_strCadFileLocation
                                End If

                                txtMessage.Text = "Adding mates to " & strNewAssemblyPath & objComponent.strName & strPartExtension & " to assembly. "
                                StatusStrip1.Refresh()

                                'Add mate to single part that does not belong to planet set.
                                Select Case apl.intMateType
                                    Case MateType.Belt_or_Chain
                                        ' Belt or chain mates use both tooth counts and this
                                        ' position's X, Y and Z. objParent must not be Nothing for
                                        ' this mate type.
                                        AddCadBeltOrChainMates(objCadAssy,
                                            objComponent.intNumberOfTeeth, objParent.intNumberOfTeeth,
                                            apl.dblX * dblScale, apl.dblY * dblScale,
                                            apl.dblZ * dblScale, objComponent.strName, "-1@" & strSaveAsName,
                                            objParent.strName, "-1@" & strSaveAsName)

                                    Case MateType.Gear 'Add gear mates.
                                        If TypeOf (objComponent) Is Bevel Then
                                            Dim bvSun As Bevel = objComponent
                                            Dim bvIdler As Bevel = Nothing
                                            If TypeOf (objParent) Is Bevel Then
                                                bvIdler = objParent
                                            End If
                                            ' Bevel mates need both gears to be bevels; a bevel
                                            ' with a non-bevel parent gets no gear mate. The
                                            ' instance numbers come from each position.
                                            If bvSun IsNot Nothing And bvIdler IsNot Nothing Then
                                                ' apl.dblSumofPitchAngles is passed unscaled, and
                                                ' each gear's instance number comes from its own
                                                ' position.
                                                AddCadBevelGearMates(objCadAssy,
                                                    bvSun.intNumberOfTeeth, bvIdler.intNumberOfTeeth, apl.dblSumofPitchAngles,
                                                    bvSun.strName & "-" & apl.intInstance.ToString & "@" & strSaveAsName,
                                                    bvIdler.strName & "-" & objParentAssyPosition.intInstance.ToString & "@" & strSaveAsName,
                                                    "", "")
                                            End If
                                        ElseIf TypeOf (objComponent) Is Spur Then
                                            Dim spError As Spur = objComponent
                                            ' Racks are mated to their parent gear here; external
                                            ' and internal spurs take the branch further down.
                                            If spError.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                                Dim strSketchSketch As String
                                                Dim dblRadius As Double
                                                If objParent IsNot Nothing Then
                                                    If apl.intMateType = MateType.Gear Then
                                                        If spError.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                                            ' Example: a parent named Pinion gives the sketch
                                                            ' reference Arc1@AuxiliarySketchPinion.
                                                            strSketchSketch = "Arc1@AuxiliarySketch" + objParent.strName
                                                            dblRadius = objParent.dblPitchDiameterMeters
                                                        Else
                                                            dblRadius = spError.dblPitchDiameterMeters
                                                            strSketchSketch = "Arc1@AuxiliarySketch" & spError.strName
                                                        End If
                                                        ' For a rack, the radius and the sketch both come
                                                        ' from the parent gear. Half the rack's circular
                                                        ' pitch is passed, scaled. Example: module 2 gives a
                                                        ' circular pitch of about 6.283, so 3.142 is passed
                                                        ' at scale 1.
                                                        AddCadRackToGearMates(objCadAssy, dblRadius,
                                                            apl.dblCenterDistanceActual * dblScale, apl.dblZ * dblScale,
                                                            spError.dblCirclePitch / 2 * dblScale, spError.strName & "-1@" & strSaveAsName,
                                                            objParent.strName & "-1@" & strSaveAsName, strSketchSketch)
                                                    End If
                                                End If
                                            Else
                                                If objParent IsNot Nothing Then
                                                    Dim strParentPart As String = ""
                                                    Dim strParentAssyPath As String = ""
                                                    ' When the parent is one side of a joined part, the
                                                    ' mate is made against the parent's component parent
                                                    ' as the assembly name and the parent's own part
                                                    ' name. This happens only when a grandparent
                                                    ' position exists.
                                                    If objParentAssyPosition.Mate_Type = MateType.Joined_Part_Side_1 Or
                                                    objParentAssyPosition.Mate_Type = MateType.Joined_Part_Side_2 Then
                                                        ' The grandparent only gates this step; the names
                                                        ' come from the joined-side parent's
                                                        ' objComponentParent and objComponent.
                                                        Dim objGrandParentAssyPosition As AssyPosition = objParentAssyPosition.objParentAssyPosition
                                                        If objGrandParentAssyPosition IsNot Nothing Then
                                                            strParentAssyPath = objParentAssyPosition.objComponentParent.strname
                                                            strParentPart = objParentAssyPosition.objComponent.strname
                                                        End If
                                                    End If
                                                    ' A worm set parent gives a helical-to-worm mate
                                                    ' against its worm file, name_worm, with each side's
                                                    ' own instance number.
                                                    If TypeOf (objParent) Is WormGearSet Then
                                                        Dim wheel As WormGearSet = objParent
                                                        Dim dblLeadcompensatedAngle As Double
                                                        If spError.Crowning_Type = Spur.Crowning.None Then
                                                            ' Without crowning, the angle is the turn over half
                                                            ' the face width along the worm helix. Example:
                                                            ' helix 5 degrees, face width 20 and pitch diameter
                                                            ' 60 give tan(5°) × 10 = 0.875, then atan(0.875 /
                                                            ' 30) ≈ 0.0292 rad. With crowning it is pi / teeth,
                                                            ' so 30 teeth give 0.1047 rad.
                                                            dblLeadcompensatedAngle = Math.Tan(wheel.dblWormHelixAngle * (Math.PI / 180)) * wheel.dblGearFaceWidth / 2
                                                            dblLeadcompensatedAngle = Math.Atan(dblLeadcompensatedAngle / (wheel.dblPitchDiameter / 2))
                                                        Else
                                                            dblLeadcompensatedAngle = Math.PI / wheel.intNumberOfTeeth
                                                        End If
                                                        Dim blnRightHand As Boolean = False
                                                        If wheel.Direction_Gear = WormGearSet.Direction.Right_Hand Then
                                                            blnRightHand = True
                                                        End If
                                                        ' The position's scaled Y is passed as the distance
                                                        ' and strSaveAsName as the assembly; right-hand is
                                                        ' True only for a right-hand worm.
                                                        AddCadHelicalToWormMates(objCadAssy, spError.intNumberOfTeeth,
                                                            wheel.intThreads, apl.dblY * dblScale, dblLeadcompensatedAngle,
                                                            spError.strName, apl.intInstance, objParent.strName + "_worm",
                                                            objParentAssyPosition.intInstance, "", strSaveAsName, blnRightHand)
                                                    Else
                                                        ' A shaft angle of 0 gives ordinary gear mates; any
                                                        ' other angle gives face gear mates. The Z offset is
                                                        ' the parent's Z minus this position's Z. Example:
                                                        ' parent Z 10 and this Z 4 give 6 before scaling.
                                                        If apl.dblSpurShaftAngle = 0 Then
                                                            ' strParentPart is filled only for a joined-side
                                                            ' parent that has a grandparent; then the parent's
                                                            ' component parent and part name stand in for the
                                                            ' plain parent name.
                                                            If strParentPart = "" Then
                                                                AddCadGearMates(objCadAssy,
                                                                    spError.intNumberOfTeeth, objParent.intNumberOfTeeth,
                                                                    apl.dblX * dblScale, apl.dblY * dblScale, (objParentAssyPosition.dblZ - apl.dblZ) * dblScale,
                                                                    apl.sngMateCompensateAngle, spError.strName, apl.intInstance,
                                                                    objParent.strName, objParentAssyPosition.intInstance, "", strSaveAsName)
                                                            Else
                                                                AddCadGearMates(objCadAssy,
                                                                    spError.intNumberOfTeeth, objParent.intNumberOfTeeth,
                                                                    apl.dblX * dblScale, apl.dblY * dblScale, (objParentAssyPosition.dblZ - apl.dblZ) * dblScale,
                                                                    apl.sngMateCompensateAngle, spError.strName, apl.intInstance,
                                                                    strParentAssyPath, objParentAssyPosition.intInstance, strParentPart, strSaveAsName)
                                                            End If
                                                        Else
                                                            ' Face gear mates take X and Z rather than Y, and
                                                            ' the position's own Z rather than the difference
                                                            ' from the parent.
                                                            AddCadFaceGearMates(objCadAssy,
                                                                spError.intNumberOfTeeth, objParent.intNumberOfTeeth,
                                                                apl.dblX * dblScale, apl.dblZ * dblScale, 0, apl.sngMateCompensateAngle,
                                                                spError.strName, apl.intInstance,
                                                                objParent.strName, objParentAssyPosition.intInstance, strSaveAsName)
                                                        End If
                                                    End If
                                                End If
                                            End If

                                        ElseIf TypeOf (objComponent) Is WormGearSet Then
                                            ' The worm is addressed as name_worm-1@ by passing
                                            ' _worm as the start of the instance suffix.
                                            AddCadNoneMate(objCadAssy, apl.dblZ * dblScale,
                                                objComponent.strName, "_worm" & "-1@" & strSaveAsName)
                                            Dim wsParent1 As WormGearSet = objComponent
                                            Dim dblShaftAngleForTh1WhlNumberThreads As Single
                                            ' Example: worm length 40, gear lead 10 and 30 teeth
                                            ' give (40 / 2 / 10) / 30 × 2π ≈ 0.419 rad.
                                            dblShaftAngleForTh1WhlNumberThreads =
                                                ((wsParent1.dblWormLength / 2 / wsParent1.dblGearLead + 0) / wsParent1.intNumberOfTeeth) * Math.PI * 2
                                            ' The center distance is scaled, and both the wheel
                                            ' and the worm are addressed as instance 1.
                                            AddCadWormsMates(objCadAssy, wsParent1.intNumberOfTeeth, wsParent1.intThreads,
                                            wsParent1.Direction_Gear, wsParent1.dblCenterDistance * dblScale,
                                            dblShaftAngleForTh1WhlNumberThreads,
                                            objComponent.strName & "_wheel" & "-1@" & strSaveAsName,
                                            objComponent.strName & "_worm" & "-1@" & strSaveAsName)
                                        ElseIf TypeOf (objComponent) Is ACMEScrewThreadSet Then
                                            Dim aSet As ACMEScrewThreadSet = objComponent
                                            AddCadAcmeNutMates(objCadAssy, aSet,
                                                aSet.strName & "_screw" & "-1@" & strSaveAsName,
                                                aSet.strName & "_nut" & "-1@" & strSaveAsName)
                                        ElseIf TypeOf (objComponent) Is CycloidalSet Then
                                            Dim cySet As CycloidalSet = objComponent
                                            ' The counts passed are lobes plus one and lobes;
                                            ' example: 10 lobes pass 11 and 10. The eccentric
                                            ' radius is divided by the set's Inch value before it
                                            ' is passed.
                                            AddCadCycloidalMates(objCadAssy, cySet,
                                                cySet.strName & "Lobes" & "-1@" & strSaveAsName,
                                                cySet.strName & "Pins" & "-1@" & strSaveAsName,
                                                cySet.intLobes + 1, cySet.intLobes, cySet.dblEccentricRadius / cySet.Inch)
                                        Else
                                            If objParent IsNot Nothing Then
                                                ' Other components take a fixed instance 1 on both
                                                ' sides and the position's own Z, not its difference
                                                ' from the parent's Z.
                                                AddCadGearMates(objCadAssy, objComponent.intNumberOfTeeth,
                                                objParent.intNumberOfTeeth, apl.dblX * dblScale, apl.dblY * dblScale,
                                                apl.dblZ * dblScale, apl.sngMateCompensateAngle,
                                                objComponent.strName, 1, objParent.strName, 1, "", strSaveAsName)
                                            End If
                                        End If
                                    ' Joined part sides get no mate of their own here.
                                    Case MateType.Joined_Part_Side_1

                                    Case MateType.Joined_Part_Side_2

                                    Case MateType.None 'Add none mate for non-gear components.
                                        ' Spurs are none-mated at their scaled Z using their own
                                        ' instance number from the position.
                                        If TypeOf (objComponent) Is Spur Then
                                            Dim spCol As Spur = objComponent
                                            AddCadNoneMate(objCadAssy, apl.dblZ * dblScale,
                                                objComponent.strName, "-" & apl.intInstance.ToString & "@" & strSaveAsName)
                                        ElseIf TypeOf objComponent Is WormGearSet Then
                                            AddCadNoneMate(objCadAssy, apl.dblZ * dblScale,
                                                objComponent.strName, "_worm" & "-1@" & strSaveAsName)
                                            Dim wsNone As WormGearSet = objComponent
                                            Dim shNumSectionsForWorm As Short = (wsNone.dblWormLength / 2 / wsNone.dblWormLead) + 1
                                            ' Worm start angle by thread count, in radians.
                                            ' Example: 5 threads give 202.5 degrees, about 3.534
                                            ' rad. A thread count outside 1 to 10 keeps the value
                                            ' sngPosition already had.
                                            Select Case wsNone.intThreads
                                                Case 1
                                                    sngPosition = (270 / 180) * Math.PI '180 + 90
                                                Case 2
                                                    sngPosition = (360 / 180) * Math.PI '180 + 180
                                                Case 3
                                                    sngPosition = (270 / 180) * Math.PI '180 + 90
                                                Case 4
                                                    sngPosition = (45 / 180) * Math.PI '' + 45
                                                Case 5
                                                    sngPosition = (202.5 / 180) * Math.PI '180 + 22.5
                                                Case 6
                                                    sngPosition = (0 / 180) * Math.PI   '0
                                                Case 7
                                                    sngPosition = (11.25 / 180) * Math.PI  '0 + 11.25
                                                Case 8
                                                    sngPosition = (22.5 / 180) * Math.PI '0 + 22.5
                                                Case 9
                                                    sngPosition = (30 / 180) * Math.PI '0 + 30
                                                Case 10
                                                    sngPosition = (0 / 180) * Math.PI  '0
                                            End Select
                                            ' The worm-to-wheel mate needs both files in the
                                            ' assembly, so it is added only when both are created.
                                            If wsNone.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Then
                                                AddCadWormsMates(objCadAssy, wsNone.intNumberOfTeeth,
                                                wsNone.intThreads, wsNone.Direction_Gear, wsNone.dblCenterDistance * dblScale,
                                                sngPosition,
                                                objComponent.strName & "_wheel" & "-1@" & strSaveAsName,
                                                objComponent.strName & "_worm" & "-1@" & strSaveAsName)
                                            End If
                                        ElseIf TypeOf (objComponent) Is ACMEScrewThreadSet Then
                                            Dim aSet As ACMEScrewThreadSet = objComponent

                                            ' The screw gets the none mate, then the nut is mated
                                            ' to it. Both are addressed as instance 1.
                                            AddCadNoneMate(objCadAssy, apl.dblZ * dblScale,
                                                aSet.strName, "_screw" & "-1@" & strSaveAsName)

                                            AddCadAcmeNutMates(objCadAssy, aSet,
                                                aSet.strName & "_screw" & "-1@" & strSaveAsName,
                                                aSet.strName & "_nut" & "-1@" & strSaveAsName)

                                        Else
                                            If TypeOf (objComponent) Is PlanetCarrier Then
                                            Else
                                                AddCadNoneMate(objCadAssy, apl.dblZ * dblScale,
                                                    objComponent.strName, "-" & apl.intInstance.ToString & "@" & strSaveAsName)
                                            End If
                                        End If
                                    Case MateType.Shaft 'Add shaft mates.
                                        If TypeOf (objComponent) Is Spur Then
                                            Dim spCol As Spur = objComponent
                                            ' In planet mode a shaft follower is repeated at every
                                            ' planet position. Instance 1 is already in place, so
                                            ' copies start at intPlanet = 1. Example: apl.dblX 25,
                                            ' scale 1 and a position of 90 degrees put the copy at
                                            ' about (0, 25).
                                            If apl.Gear_Type = Spur.GearType.Follower And
                                            objAssemblyDraviRix.Mode_Planet <> 0 Then
                                                Dim intPlanet As Integer
                                                Dim strInstance As String = ""
                                                Dim dblPositionXX As Double
                                                Dim dblPositionYY As Double
                                                For intPlanet = 0 To objAssemblyDraviRix.intPlanets - 1
                                                    strInstance = (intPlanet + 1).ToString
                                                    strInstance.Replace(" ", "")
                                                    strInstance = "-" & strInstance & "@"
                                                    If intPlanet > 0 Then
                                                        ' The copy radius is the position's X, not a center
                                                        ' distance, and dblPlanetPosition is read at the
                                                        ' same index as the counter.
                                                        dblPositionXX = apl.dblX * dblScale * Math.Cos(objAssemblyDraviRix.dblPlanetPosition(intPlanet) * (Math.PI / 180))
                                                        dblPositionYY = apl.dblX * dblScale * Math.Sin(objAssemblyDraviRix.dblPlanetPosition(intPlanet) * (Math.PI / 180))
                                                        txtMessage.Text = "Adding " & strNewAssemblyPath & objComponent.strName & strPartExtension & " to assembly. "
                                                        StatusStrip1.Refresh()
                                                        ' Copies are added at angle 0 with Z negated, the
                                                        ' same sign rule as the planet copies.
                                                        objReturnAssy = AddComponentToAssembly(ssApp, objCadAssy,
                                                            strNewAssemblyPath & objComponent.strName & strPartExtension, "Default",
                                                            dblPositionXX, dblPositionYY, -apl.dblZ * dblScale,
                                                            0, "Z"c)
                                                        If objReturnAssy Is Nothing Then
                                                            MessageBox.Show(strNewAssemblyPath & objComponent.strName & strPartExtension & "  add is nothing")
                                                        End If
                                                        ' Each copy is unfixed by its instance number,
                                                        ' intPlanet + 1.
                                                        UnfixPartCad(objCadAssy, objComponent.strName & strInstance & strSaveAsName)
                                                    End If
                                                Next
                                            Else
                                                ' A shaft with no parent only gets a none mate at
                                                ' its Z.
                                                If objParent IsNot Nothing Then
                                                    ' A 1 : 1 ratio on this shaft mate; the child uses
                                                    ' its own instance, the parent fixed instance 1, and
                                                    ' the final argument is False.
                                                    AddCadShaftMate(objCadAssy, 1, 1,
                                                        apl.dblCenterDistanceActual * dblScale, apl.dblZ * dblScale,
                                                        objComponent.strName, "-" & apl.intInstance.ToString & "@" & strSaveAsName,
                                                        objParent.strName, "-1@" & strSaveAsName, False)
                                                Else
                                                    'Add none mate for driver shaft in gear box design tool (i.e. not cycloidal speed reducer).
                                                    AddCadNoneMate(objCadAssy, apl.dblZ * dblScale,
                                                        objComponent.strName, "-" & apl.intInstance.ToString & "@" & strSaveAsName)
                                                End If
                                            End If
                                        ElseIf TypeOf (objComponent) Is SplineInternal Or TypeOf (objComponent) Is SplineExternal Then
                                            ' A spline passes its own tooth count twice, a 1 : 1
                                            ' ratio. objParent must be set for this mate type.
                                            AddCadShaftMate(objCadAssy, objComponent.intNumberOfTeeth, objComponent.intNumberOfTeeth,
                                                apl.dblCenterDistanceActual * dblScale, apl.dblZ * dblScale,
                                                objComponent.strName, "-" & apl.intInstance.ToString & "@" & strSaveAsName,
                                                objParent.strName, "-1@" & strSaveAsName, True)
                                        Else
                                            If objParent IsNot Nothing Then
                                                ' Unlike the spur shaft mate, the parent's own
                                                ' instance number is used here and the final
                                                ' argument is True.
                                                AddCadShaftMate(objCadAssy, 1, 1,
                                                    apl.dblCenterDistanceActual * dblScale, apl.dblZ * dblScale,
                                                    objComponent.strName, "-" & apl.intInstance.ToString & "@" & strSaveAsName,
                                                    objParent.strName, "-" & objParentAssyPosition.intInstance.ToString & "@" & strSaveAsName, True)
                                            End If
                                        End If
                                End Select
                            End If
                        End If
                    Next
                    'Rebuild assembly.
                    Try
                        ' The assembly is rebuilt before the final save so the saved file holds
                        ' the rebuilt mates. Errors from either step are ignored.
                        objCadAssy.ClearSelection2(True)
                        objCadAssy.EditRebuild()
                    Catch ex As Exception
                    End Try

                    'Save assembly.
                    Try
                        ' A False return is turned into an IOException whose message is the full
                        ' assembly path, so the Catch shows the same kind of text for both
                        ' failures. Example: folder Parts\ and name Reducer2 show Parts\Reducer2
                        ' followed by strAssemblyExtension.
                        If Not SaveCadAssembly(objCadAssy, strNewAssemblyPath & strSaveAsName) Then Throw New IO.IOException(strNewAssemblyPath & strSaveAsName & strAssemblyExtension)
                    Catch ex As Exception
                        MessageBox.Show("The assembly was not saved in CAD." & vbCrLf & ex.Message, "DraviRix", MessageBoxButtons.OK)
                        Startup.objDraviRix.blnCreatingModel = False
                        Exit Sub

                    End Try
                Else
                    ' Nothing is built when the assembly folder is gone.
                    MessageBox.Show("The folder no longer exists.  Save the DraviRix assembly in a new folder.",
                        "DraviRix", MessageBoxButtons.OK)
                End If
            End If
        End If

        ' Reached after a finished build, after the unsaved-assembly message, and after the
        ' missing-folder message.
        txtMessage.Text = "Ready"
        StatusStrip1.Refresh()

        ' The form closes on this path whether or not the assembly was built. The early exits
        ' above leave it open.
        Me.Close()

    End Sub

End Class
End Namespace
