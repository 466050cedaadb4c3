' Builds a worm wheel in SOLIDWORKS by creating the wheel part and a cutter part, placing them in
' a temporary assembly, cutting a cavity into the wheel with the cutter, closing the temporary
' documents and then patterning that cavity inside the wheel part. The create routines store the
' new assembly in the module-level objCadAssy and work through the shared objCAD application
' object. Because the temporary assembly is later found by its title, it must be saved before it
' is activated or closed. Helper routines place components with a 16-value transform array, save
' parts and assemblies with SaveAs2, loft a bevel tooth cut from sketch profiles and a guide
' curve, and write tooth outlines to a DXF text file.
Imports DraviRix.DrawRoutines

Imports SldWorks
Imports SwConst
Namespace Global.DraviRix


Partial Module CadRoutines

    ''' <summary>
    ''' This makes the wheel and cutter parts, cuts the wheel with the cutter in a temporary
    ''' assembly, closes that assembly, and then patterns the cavity around the part. It returns
    ''' False only when the cutter or the assembly cannot be created or saved.
    ''' </summary>
    Public Function CreateAdvanceWormGearRev1(objC As WormGearSet, myAP As AssyPosition, strName As String, strPath As String) As Boolean
        ' The function result starts as False so every early Exit Function reports failure; only
        ' the final Return True reports success.
        CreateAdvanceWormGearRev1 = False
        If strName = "" Then strName = "WormWheel"
        Dim strPartPath As String
        Dim strInterimAssy As String = "InterimAssy"
        ' Avoids a doubled separator: "C:\Work\" gives "C:\Work\WormWheel" plus the extension, and
        ' "C:\Work" gets a backslash added; the cutter and assembly paths below always insert one.
        If Right(strPath, 1) = "\" Then
            strPartPath = strPath & strName & strPartExtension
        Else
            strPartPath = strPath & "\" & strName & strPartExtension
        End If
        Dim strPartCutter As String = strPath & "\" & "Cutter" & strPartExtension
        ' No extension here because SaveCadAssembly appends ".SLDASM" itself.
        Dim strPartInterimAssy As String = strPath & "\" & strInterimAssy

        ' Get the part and save it as a part
        CreatePartInCad(objC, myAP, strPartPath, 1)

        Dim dblScaleFactor As Double
        Dim strError As String
        Dim longstatus As Long = 0
        Dim longwarnings As Long = 0
        Dim objCadGearAdd As Object
        Dim lngErrors As Long = 0
        ' A cutter failure clears blnCreatingModel and leaves with False before any assembly is
        ' started.
        If CreatePartInCad(objC, myAP, strPartCutter, 3) = False Then
            MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
            objDraviRix.blnCreatingModel = False
            Exit Function
        End If

        strError = ""

        ' The new assembly is kept in module-level objCadAssy and uses the length units named by
        ' objC.LengthUnits.
        objCadAssy = StartNewAssembly(objCAD, objC.LengthUnits.ToString)

        Pause(1000)
        WAIT(1000)
        If objCadAssy Is Nothing Then
            MsgBox("DraviRix was not able to start the assembly.", MsgBoxStyle.Information)
            Exit Function
        End If
        ' A failed save stops the run. The assembly is later activated and closed by the title
        ' strInterimAssy & ".SLDASM", so the saved name must match strInterimAssy.
        Dim blnAssySaved As Boolean = False
        ' An exception from SaveAs2 is swallowed, which leaves blnAssySaved False so it is handled
        ' the same as a save that returned an error code.
        Try
            blnAssySaved = SaveCadAssembly(objCadAssy, strPartInterimAssy)
        Catch ex As Exception

        End Try
        If blnAssySaved = False Then
            MsgBox("DraviRix was not able to save the assembly.", MsgBoxStyle.Information)
            ' The unsaved assembly is closed by its current title so no stray document stays open
            ' after the failure.
            CloseCadDoc(objCAD, objCadAssy.GetTitle)
            Exit Function
        End If

        ' Opens the wheel part only when its file exists, so it is loaded before
        ' AddComponentToAssembly inserts it.
        If DetermineIfFileExists(strPartPath) = True Then
            objCAD.OpenDoc6(strPartPath, swDocumentTypes_e.swDocPART, 0, "Default", longstatus, longwarnings)
        End If

        ' ADD THE PART TO THE ASSEMBLY
        dblScaleFactor = GetCadScaling(objC)
        ' Zero offsets and zero rotation give an identity rotation in AddComponentToAssembly; a
        ' Nothing result only shows a message and the run continues.
        objCadGearAdd = AddComponentToAssembly(objCAD, objCadAssy, strPartPath, "Default", 0#, 0#, 0#, 0#, "Z")
        If objCadGearAdd Is Nothing Then
            MessageBox.Show(strName & "  add is nothing")
        End If

        ' Opening the part makes it the active document, so the interim assembly is activated
        ' again by title before the cut.
        objCAD.ActivateDoc2(strInterimAssy & ".SLDASM", False, lngErrors)
        Dim dblHobSideDistance As Double
        ' The hob side distance is the scaled gear lead times a factor set by tooth count: under
        ' 15 teeth 1.25, 15 to 36 gives 1.35, 37 to 119 gives 1.5, 120 and above 2. Example: lead
        ' 10, scale 0.001, 40 teeth gives 0.01 × 1.5 = 0.015.
        With objC
            If .intNumberOfTeeth < 15 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.25
            ElseIf .intNumberOfTeeth < 20 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.35
            ElseIf .intNumberOfTeeth < 30 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.35
            ElseIf .intNumberOfTeeth < 37 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.35
            ElseIf .intNumberOfTeeth < 45 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.5
            ElseIf .intNumberOfTeeth < 50 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.5
            ElseIf .intNumberOfTeeth < 60 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.5
            ElseIf .intNumberOfTeeth < 70 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.5
            ElseIf .intNumberOfTeeth < 80 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.5
            ElseIf .intNumberOfTeeth < 90 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.5
            ElseIf .intNumberOfTeeth < 120 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 1.5
            ElseIf .intNumberOfTeeth < 180 Then
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 2
            Else
                dblHobSideDistance = (.dblGearLead * dblScaleFactor) * 2
            End If
        End With
        ' A pressure angle under 18 doubles the distance, so the 0.015 example becomes 0.03 at
        ' 14.5 degrees.
        If objC.dblPressureAngle < 18 Then dblHobSideDistance *= 2

        ' Passed to the cavity cut as its step count; 15 stays in effect if the precision option
        ' matches none of the four cases.
        Dim intCount As Short = 15

        Select Case objOptions.Involute_Precision
            Case Options.InvolutePrecision.Very_High
                intCount = 25
            Case Options.InvolutePrecision.High
                intCount = 20
            Case Options.InvolutePrecision.Medium
                intCount = 15
            Case Options.InvolutePrecision.Low
                intCount = 10
        End Select

        With objC
            ' Center distance and pitch diameter are scaled by the same factor as the hob
            ' distance, and the cutter is passed by its full path.
            CavityCutTheWheelRev1(objCadAssy, .dblCenterDistance * dblScaleFactor, .dblPitchDiameter * dblScaleFactor, intCount, dblHobSideDistance, strName, strPartCutter, .intNumberOfTeeth, .intThreads, .dblAdvancedTweek, .Direction_Gear)
        End With

        ' Both documents are closed by title, so these names must match the names used when
        ' saving.
        CloseCadDoc(objCAD, strInterimAssy & ".SLDASM")
        CloseCadDoc(objCAD, "Cutter" & strPartExtension)
        ' ReOpen actual part file
        objCAD.ActivateDoc2(strPartPath, False, lngErrors)
        ' Relies on ActivateDoc2 having made the wheel part the active document; the result is
        ' used as a PartDoc.
        Dim objpartCad As PartDoc = CadRoutines.objCAD.ActiveDoc

        ' Two planes are selected together so InsertAxis2 can build an axis where they meet;
        ' FeatureByPositionReverse(0) then returns that newest feature.
        objpartCad.SelectByID(strPlane(objpartCad, 3), "PLANE", 0, 0, 0)
        objpartCad.AndSelectByID(strPlane(objpartCad, 1), "PLANE", 0, 0, 0)
        objpartCad.InsertAxis2(True)
        Dim objHobAxis As Object = objpartCad.FeatureByPositionReverse(0)

        ' The renamed cavity becomes the seed feature for both patterns below.
        Dim objBevelCavity = RenameCavityRev1(objpartCad)

        Dim colKeep As New Collection
        colKeep.Add(objBevelCavity)
        ' Two instances spaced π apart put a copy of the renamed cavity on the opposite side of
        ' the wheel, about the axis just made.
        Dim objPCS = PatternCircularCI(objCAD, objpartCad, "HobSide1", colKeep, "Axis3", objHobAxis, 2, Math.PI, "HobSide2", False, 0#)
        ' The collection is reused so that the tooth pattern copies the two-instance pattern, that
        ' is, both cavities at once.
        colKeep.Clear()
        colKeep.Add(objPCS)

        ' Scale to meters, applied to the pattern radius stored in the gear's feature data.
        Dim dblScale As Double = CadScale(objC, CadUnits.ciM)
        Dim myGearCI As PartFeaturesALL = objC.PartCADGear(myAP)
        If colKeep.Count > 0 Then
            ' Only circular patterns are repeated per tooth; any other pattern type leaves only
            ' the two opposite cavities.
            If myGearCI.Pattern.PatternType = EntitiesCI.PatternType.Circular Then

                ' pattern the circular tooth by the number of teeth.
                Try
                    ' The seed name comes from colKeep(1) because Collection indexes start at 1;
                    ' the axis object is omitted so the axis is identified as "Axis1".
                    objPCS = PatternCircularCI(objCAD, objpartCad, colKeep(1).Name, colKeep, "Axis1",, myGearCI.Pattern.TeethToPattern, myGearCI.Pattern.RepeatIncrement, myGearCI.Pattern.Name, True, myGearCI.Pattern.dblPatternRadius * dblScale)

                Catch ex As Exception

                End Try
            End If


        End If

        ' Reached even when the tooth pattern threw, because that exception is swallowed above.
        Return True
    End Function

    ''' <summary>
    ''' Runs the same cut with files kept in the application startup folder, always joining the
    ''' wheel path with a backslash; unlike CreateAdvanceWormGearRev1 it does not build the wheel
    ''' part and only opens it if the file already exists.
    ''' </summary>
    Public Function CreateAdvanceWormGear(objC As WormGearSet, myAP As AssyPosition, strName As String, strPath As String) As Boolean
        CreateAdvanceWormGear = False
        If strName = "" Then strName = "WormWheel"
        Dim strPartPath As String = strPath & "\" & strName & strPartExtension
        Dim strInterimAssy As String = "InterimAssy"
        Dim strPartCutter As String = Application.StartupPath & "\" & "Cutter" & strPartExtension
        Dim strPartInterimAssy As String = Application.StartupPath & "\" & strInterimAssy

        ' A cutter failure clears blnCreatingModel and leaves with False.
        If CreatePartInCad(objC, myAP, strPartCutter, 3) = False Then
            MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
            objDraviRix.blnCreatingModel = False
            Exit Function
        End If

        Dim dblScaleFactor As Double
        Dim strError As String = ""
        Dim longstatus As Long = 0
        Dim longwarnings As Long = 0
        Dim objCadGearAdd As Object

        objCadAssy = StartNewAssembly(objCAD, objC.LengthUnits.ToString)

        If objCadAssy Is Nothing Then
            MsgBox("DraviRix was not able to start the assembly.", MsgBoxStyle.Information)
            Exit Function
        End If

        ' The save result is ignored and exceptions are swallowed, so the run continues even if
        ' the assembly was not saved.
        Try
            SaveCadAssembly(objCadAssy, strPartInterimAssy)
        Catch ex As Exception

        End Try

        ' Now add the part and the cutter to a brand new assembly

        If DetermineIfFileExists(strPartPath) = True Then
            objCAD.OpenDoc6(strPartPath, swDocumentTypes_e.swDocPART, 0, "Default", longstatus, longwarnings)
        End If

        ' ADD THE PART TO THE ASSEMBLY
        dblScaleFactor = GetCadScaling(objC)
        objCadGearAdd = AddComponentToAssembly(objCAD, objCadAssy, strPartPath, "Default", 0, 0, 0, 0, "Z")
        If objCadGearAdd Is Nothing Then
            MessageBox.Show(strName & "  add is nothing")
        End If

        ' Components are addressed as "name@assembly"; the wheel is unfixed and mated before the
        ' cutter is added as the second component.
        UnfixPartCad(objCadAssy, strName & "@" & strInterimAssy)
        AddCadNoneMate(objCadAssy, 0, strName, "-1@" & strInterimAssy)
        objCadGearAdd = AddComponentToAssembly(objCAD, objCadAssy, strPartCutter, "Default", 0, 0, 0, 0, "Z")
        If objCadGearAdd Is Nothing Then
            MessageBox.Show(strName & "  add is nothing")
        End If

        With objC
            ' Compared with the Rev1 call this passes the base diameter, a fixed count of 20, the
            ' scaled lead as hob distance and the cutter by name rather than path.
            CavityCutTheWheelRev1(objCadAssy, .dblCenterDistance * dblScaleFactor, .dblBaseDiameter * dblScaleFactor, 20, .dblGearLead * dblScaleFactor, strName, "Cutter", .intNumberOfTeeth, .intThreads, .dblAdvancedTweek, .Direction_Gear)
        End With

        CloseCadDoc(objCAD, strInterimAssy & ".SLDASM")
        CloseCadDoc(objCAD, "Cutter" & strPartExtension)
        ' No explicit activation here; the wheel part is taken to be the active document once the
        ' two temporary documents are closed.
        Dim objpartCad As PartDoc = CadRoutines.objCAD.ActiveDoc

        Dim objBevelCavity = RenameCavityRev1(objpartCad)

        CreateAdvanceWormGear = True
    End Function

    ''' <summary>
    ''' Appends ".SLDASM" to the given path; a nonzero code from SaveAs2 gives False, and exceptions
    ''' reach the caller.
    ''' </summary>
    Public Function SaveCadAssembly(objCadAssy As Object, strName As String) As Boolean
        Dim errors As Integer = objCadAssy.SaveAs2(strName & ".SLDASM", 0, False, False)
        If errors = 0 Then
            SaveCadAssembly = True
        Else
            SaveCadAssembly = False
        End If
    End Function

    ''' <summary>
    ''' Builds one plane through three points per sweep sketch, draws that sketch's profile on it,
    ''' records the sketch's first plane point as a guide curve vertex, and then lofts all profiles
    ''' into a single feature.
    ''' </summary>
    Public Sub CreateCompleteBevelToothCut(objPartCI As PartFeaturesALL, _
                                           objCadPart As PartDoc,
                                           mUnits As Double,
                                           ByRef colObjectsToPattern As Collection)
        Dim skfCad As Feature = Nothing
        If objCadPart Is Nothing Then
            MessageBox.Show("There is not a part document open in SOLIDWORKS to add the tooth cut.", "DraviRix", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' An empty sweep name means no tooth cut is defined, so nothing is drawn.
        If objPartCI.Sweep.Name = "" Then Exit Sub

        ' Draw a sketch to cut the gear

        Dim skCad As New SketchCI
        Dim colLoftProfiles As New Collection

        ' View and zoom failures are ignored because they do not affect the geometry.
        Try
            ' zoom to fit
            objCadPart.ShowNamedView2("*Isometric", -1)
            objCadPart.ViewZoomtofit2()

        Catch ex As Exception

        End Try

        ' Create the profiles and the guide curve

        Dim dblGuideCurveCoordinates(objPartCI.Sweep.intSketches - 1, 2) As Double
        Dim i As Short
        Dim varFirstSketchPlane
        Dim varSketch As Object

        ' For three sketches this makes planes bPlane1 to bPlane3, three loft profiles and three
        ' guide curve rows.
        For i = 0 To objPartCI.Sweep.intSketches - 1
            skCad = objPartCI.Sweep.SketchesCI(i)
            ' Create one plane to draw the profiles
            varFirstSketchPlane = CreatePlaneBy3Points(objCadPart, skCad.dblPlanePoints, "bPlane" & (i + 1).ToString, mUnits)
            skfCad = DrawSketch(objCadPart, skCad.Entities,, varFirstSketchPlane,,
                                     skCad.SketchName, , mUnits)
            colLoftProfiles.Add(skfCad)
            ' Each sketch is closed before the next plane is made, so the next sketch is not drawn
            ' into it.
            DeactivateSketch(objCadPart)
            ' now fill the coordinates to later draw the guide curve
            dblGuideCurveCoordinates(i, 0) = skCad.dblPlanePoints(0, 0)
            dblGuideCurveCoordinates(i, 1) = skCad.dblPlanePoints(0, 1)
            dblGuideCurveCoordinates(i, 2) = skCad.dblPlanePoints(0, 2)
        Next i

        ' Create the guide curve
        Dim blnGuideCurve As Boolean
        blnGuideCurve = CreateGuideCurve(objCadPart, dblGuideCurveCoordinates, mUnits, "GuideCurve")

        ' CREATE THE LOFT BOSS DEPENDING ON THE NUMBER OF PROFILES
        Dim strGuideCurve As String = ""
        ' If the guide curve was not created, an empty name is passed to InsertLoft instead of
        ' "GuideCurve".
        If blnGuideCurve = True Then strGuideCurve = "GuideCurve"

        varSketch = InsertLoft(objCadPart, colLoftProfiles, objPartCI.Sweep.Name, True, strGuideCurve)

        ' The caller's collection is passed ByRef and ends up holding only the loft feature.
        colObjectsToPattern.Clear()
        colObjectsToPattern.Add(varSketch)
    End Sub

    Private Sub SetToIsometricView()

    End Sub

    Private Sub SetToHiddenEdgeRendering()

    End Sub

    ''' <summary>
    ''' Places a component with a 16-value transform: indices 0 to 8 are the rotation, 9 to 11 the
    ''' translation, 12 the scale. The rotation depends only on the shaft angle; at angle 0 the rows
    ''' are (0,1,0), (-1,0,0), (0,0,1).
    ''' </summary>
    Public Function AddBevelToAssembly(ByVal myCad As Object, myAssy As Object, strName As String, strText As String, X As Double, Y As Double, Z As Double, sngRotationRAD As Single, sngShaftAngleRAD As Single, chrAxis As Char) As Object

        Dim varResults As Object
        Dim varIn As Object = myAssy
        Dim names(0) As String
        Dim transforms(15) As Double

        names(0) = strName
        transforms(0) = 0 : transforms(1) = 1 : transforms(2) = 0
        transforms(3) = -Math.Cos(sngShaftAngleRAD) : transforms(4) = 0 : transforms(5) = -Math.Sin(sngShaftAngleRAD)
        transforms(6) = -Math.Sin(sngShaftAngleRAD) : transforms(7) = 0 : transforms(8) = Math.Cos(sngShaftAngleRAD)
        transforms(9) = X
        transforms(10) = Y
        transforms(11) = Z
        transforms(12) = 1


        Dim comps As Object = names
        Dim trans As Object = transforms
        Try
            ' The late-bound call returns an array whose first element is the new component; any
            ' exception shows a message and returns Nothing.
            varResults = varIn.AddComponents(comps, trans)
            AddBevelToAssembly = varResults(0)
        Catch ex As Exception
            MessageBox.Show("Could not open " & comps(0).ToString, "DraviRix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            GoTo out
        End Try
        Exit Function
Out:
        AddBevelToAssembly = Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing without adding anything when the entry for strText in objAssemblyDraviRix is
    ''' an AssemblyGTX; otherwise it places the part rotated about Z.
    ''' </summary>
    Public Function AddComponentToAssembly(ByVal myCad As Object, ByVal myAssembly As SldWorks.AssemblyDoc, strName As String, strText As String, X As Double, Y As Double, Z As Double, sngRotationRAD As Single, chrAxis As Char) As Object

        ' Create a double array of transform 
        ' values; the array represents only one transformation 

        If TypeOf objAssemblyDraviRix(strText) Is AssemblyGTX Then
            Return Nothing
        End If


        Dim varResults As Object
        Dim names(0) As String
        Dim transforms(15) As Double

        names(0) = strName
        ' With rotation 0 this is the identity; with pi/2 the entries are cos 0, transforms(1) = 1
        ' and transforms(3) = -1.
        transforms(0) = Math.Cos(-sngRotationRAD) : transforms(1) = -Math.Sin(-sngRotationRAD) : transforms(2) = 0
        transforms(3) = Math.Sin(-sngRotationRAD) : transforms(4) = Math.Cos(-sngRotationRAD) : transforms(5) = 0
        transforms(6) = 0 : transforms(7) = 0 : transforms(8) = 1
        Select Case chrAxis
            Case "X"

            Case "Y"

            Case "Z"
        End Select
        transforms(9) = X
        transforms(10) = Y
        transforms(11) = Z
        transforms(12) = 1

        Dim comps As Object = names
        Dim trans As Object = transforms
        Try
            ' An exception shows a message and jumps to Out, which returns Nothing.
            varResults = myAssembly.AddComponents(comps, trans)
            AddComponentToAssembly = varResults(0)
        Catch ex As Exception
            MessageBox.Show("Could not open " & comps(0).ToString, "DraviRix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            GoTo out
        End Try
        Exit Function
Out:
        AddComponentToAssembly = Nothing
    End Function

    Private Function SaveCadPart(objCadPart As Object, strName As String) As Boolean

        Dim myError As Integer
        Try
            ' Any exception becomes False, just like a nonzero error code.
            myError = objCadPart.SaveAs2(strName, 0, False, True)
        Catch ex As Exception
            Return False
        End Try
        If myError = 0 Then
            SaveCadPart = True
        Else
            SaveCadPart = False
        End If
    End Function

    ''' <summary>
    ''' Writes a minimal DXF with a header units flag, an empty BLOCKS section and an ENTITIES
    ''' section, drawing each sketch line and arc once per tooth rotated about the origin.
    ''' </summary>
    Public Sub DrawDXFTeeth(mySketch As SketchCI, intNumberOfTeeth As Short, myUnits As ciUnits)
        Dim strFilePath As String = ""
        Dim objEntity As Object
        Dim sngXs As Double
        Dim sngYs As Double
        Dim sngXe As Double
        Dim sngYe As Double
        Dim sngXc As Double
        Dim sngYc As Double

        objDraviRix.SaveFileDialog1.FileName = strFilePath
        objDraviRix.SaveFileDialog1.CheckFileExists = False
        objDraviRix.SaveFileDialog1.Filter = "DraviRix DXF Files *.DXF|*.DXF"
        objDraviRix.SaveFileDialog1.FilterIndex = 2
        If objDraviRix.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            strFilePath = objDraviRix.SaveFileDialog1.FileName
            Dim strmOut As IO.TextWriter = Nothing
            Try
                ' If the file cannot be created, a message is shown and nothing is written.
                strmOut = IO.File.CreateText(strFilePath)
            Catch ex As Exception
                MessageBox.Show("The DXF file is not available for writing.", "DraviRix", MessageBoxButtons.OK)
                Exit Sub
            End Try
            strmOut.NewLine = vbCrLf
            strmOut.WriteLine("999")
            strmOut.WriteLine(" DXF created by DraviRix")
            strmOut.WriteLine(" 0") ' END PREVIOUS SECTION IF ANY, BEGIN THIS SECTION
            strmOut.WriteLine("SECTION")
            strmOut.WriteLine(" 2") ' "Name" GROUP CODE
            strmOut.WriteLine("HEADER") ' THE DXF SECTION NAME
            strmOut.WriteLine(" 9") ' DXF PARAMETER NAME
            strmOut.WriteLine("$MEASUREMENT")
            strmOut.WriteLine(" 70")
            ' The $MEASUREMENT value under group code 70 is 0 for inch units and 1 for metric.
            If myUnits = ciUnits.Inches Then
                strmOut.WriteLine(" 0") ' inches or english
            Else
                strmOut.WriteLine(" 1") 'metric
            End If

            strmOut.WriteLine(" 0") ' END HEADER LIST OF PARAMETER NAME/VALUE DATA PAIRS
            strmOut.WriteLine("ENDSEC") ' END PREVIOUS SECTION, BEGIN ENTITIES SECTION
            strmOut.WriteLine(" 0")
            strmOut.WriteLine("SECTION")
            strmOut.WriteLine(" 2")
            strmOut.WriteLine("BLOCKS")
            strmOut.WriteLine(" 0")
            strmOut.WriteLine("ENDSEC")
            strmOut.WriteLine(" 0")
            strmOut.WriteLine("SECTION")
            strmOut.WriteLine(" 2")
            strmOut.WriteLine("ENTITIES")
            ' DRAW ACTUAL SKETCH ITEMS
            Dim colEntities As Collection = mySketch.Entities

            ' NOW CREATE REPEATED ITEMS DEPENDING ON THE NUMBER OF TEETH
            Dim sngRotation, sngRotationIncrement As Single

            ' The end angle is made slightly larger than 360 - 360/n so that float step
            ' accumulation does not drop the last copy; for 4 teeth it is 270.0001 with step 90,
            ' giving 0, 90, 180 and 270.
            sngRotation = 360.0001 - (360 / intNumberOfTeeth)
            sngRotationIncrement = 360 / intNumberOfTeeth

            ' VB evaluates the For limit once at the start, so reusing sngRotation as both counter
            ' and limit still runs the full range.
            For sngRotation = 0 To sngRotation Step sngRotationIncrement
                For Each objEntity In colEntities
                    If TypeOf objEntity Is LineCI Then
                        With CType(objEntity, LineCI)
                            sngXs = .Xs
                            sngYs = .Ys
                            sngXe = .Xe
                            sngYe = .Ye
                            ' Rotates both endpoints about the origin by the current copy's angle.
                            RotatePointDBL(sngXs, sngYs, 0.0#, 0.0#, sngRotation)
                            RotatePointDBL(sngXe, sngYe, 0.0#, 0.0#, sngRotation)
                            ' Line coordinates are rounded to 6 decimals; arc coordinates below
                            ' are written unrounded.
                            DrawDxfLine(System.Math.Round(sngXs, 6), System.Math.Round(sngYs, 6), System.Math.Round(sngXe, 6), System.Math.Round(sngYe, 6),
                                        .Layer, 0, strmOut)
                        End With
                    ElseIf TypeOf objEntity Is ArcByCSECI Then
                        With CType(objEntity, ArcByCSECI)
                            sngXs = .Xs
                            sngYs = .Ys
                            sngXe = .Xe
                            sngYe = .Ye
                            sngXc = .Xc
                            sngYc = .Yc
                            RotatePointDBL(sngXs, sngYs, 0.0#, 0.0#, sngRotation)
                            RotatePointDBL(sngXe, sngYe, 0.0#, 0.0#, sngRotation)
                            RotatePointDBL(sngXc, sngYc, 0.0#, 0.0#, sngRotation)

                            ' When Direction is 1, start and end are passed in order; otherwise
                            ' they are swapped so the arc spans the same two points in the other
                            ' sense.
                            If .Direction = 1 Then
                                DrawDxfArcByCSE(sngXc, sngYc, sngXs, sngYs, sngXe, sngYe, .Layer, 0, strmOut)
                            Else
                                DrawDxfArcByCSE(sngXc, sngYc, sngXe, sngYe, sngXs, sngYs, .Layer, 0, strmOut)
                            End If

                        End With
                    ElseIf TypeOf objEntity Is CircleCI Then
                    End If
                Next
            Next


            ' END DRAWING ALL LINES AND ARCS
            strmOut.WriteLine(" 0")
            ' Closes the ENTITIES section and writes the EOF marker that ends the DXF file.
            strmOut.WriteLine("ENDSEC")
            strmOut.WriteLine(" 0")
            strmOut.WriteLine("EOF")
            strmOut.WriteLine("")
            strmOut.Flush()
            ' The writer is closed before the user is asked, so the file is complete when another
            ' program opens it.
            strmOut.Close()
            Dim answer As DialogResult = MessageBox.Show(strFilePath & " was created.  Would you like to open the file in the default DXF program?", "DraviRix", MessageBoxButtons.YesNo)
            If answer = Windows.Forms.DialogResult.Yes Then
                Try
                    ' Opening the path through the shell uses the DXF file association; failures
                    ' are ignored.
                    Process.Start(strFilePath)

                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

End Module
End Namespace
