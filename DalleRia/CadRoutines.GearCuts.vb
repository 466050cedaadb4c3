' Collects CAD routines that read custom property values, build a worm wheel, place components in
' an Inventor assembly, create a lofted bevel tooth-space cut in a SOLIDWORKS part, set view modes
' and write a DXF file of gear teeth. The worm wheel build creates the wheel and cutter parts,
' then an interim assembly that it saves, then places the wheel, cavity-cuts it with the cutter
' and closes the interim documents. The bevel cut takes the active SOLIDWORKS document and passes
' it to CreateCompleteBevelToothCut. Option Compare Text makes string comparisons in this module
' case-insensitive, including the trailing backslash test and the sweep name check.
Option Compare Text

Imports Inventor
Imports SldWorks
Imports System.Runtime.InteropServices.Marshal
Imports DalleRia.DefaultGTX

Partial Module CadRoutines
#Region " Custom Properties"

    Sub DrawSpurToothLegacySW(Part As SldWorks.PartDoc)

    End Sub

    ''' <summary>
    ''' When blnFromFile is False, reads the named entry from the module-level objCustomPropertySet.
    ''' A missing name or failing lookup is swallowed, so the value assigned before the lookup is
    ''' returned.
    ''' </summary>
    Public Function RetStrCustomInfo(blnFromFile As Boolean, InfoName As String, objCadPart As Object) As String
        RetStrCustomInfo = 0
        If blnFromFile Then

        Else
            ' The error handler covers only the single lookup and is reset straight after it, so
            ' errors elsewhere in the function are not hidden.
            On Error Resume Next
            RetStrCustomInfo = objCustomPropertySet.Item(InfoName).Value
            On Error GoTo 0
        End If
    End Function

    ''' <summary>
    ''' Integer counterpart of RetStrCustomInfo: the property value is converted to Integer on
    ''' assignment, and a lookup or conversion failure leaves 0.
    ''' </summary>
    Public Function RetIntCustomInfo(blnFromFile As Boolean, InfoName As String, objCadPart As Object) As Integer
        RetIntCustomInfo = 0
        If blnFromFile Then

        Else
            On Error Resume Next
            RetIntCustomInfo = objCustomPropertySet.Item(InfoName).Value
            On Error GoTo 0
        End If
    End Function

    Public Function GetLinearValueCustomInfo(blnFromFile As Boolean, InfoName As String, objCadPart As Object) As Double

    End Function

    Public Function GetDegreeValueCustomInfo(blnFromFile As Boolean, InfoName As String, objCadPart As Object) As Double

    End Function

    Public Function GetYesNoCustomInfo(blnFromFile As Boolean, InfoName As String, objCadPart As Object) As Boolean

    End Function


    Public Function GetSimpleValueCustomInfo(blnFromFile As Boolean, InfoName As String, objCadPart As Object) As Double

    End Function


    Public Function LinkGTX() As String

    End Function

    Public Function LinkLegacyGTX(blnFromFile As Boolean) As String

    End Function
#End Region

#Region "Create Advanced Worm Gear"
    '.....................................
    'Advanced Worm Gear

    Public Function CreateAdvanceWormGearRev1(ByVal objC As WormGearSet, myAP As AssyPosition,
                                               ByVal strName As String, ByVal strPath As String)
        '-------------------------------------------
        frmDalnoNex.DrawStatusText("Creating worm wheel")
        '-------------------------------------------
        Dim strInterimAssyPath As String = "InterimAssy"
        '--------name the file--------------
        If strName = "" Then strName = "Worm01_wheel"
        '--------create paths for the two files to be made--------------
        Dim WormCAD As String
        ' Adds a separator only when strPath has no trailing backslash, so "C:\Parts" and
        ' "C:\Parts\" both give "C:\Parts\Worm01_wheel" plus the part extension.
        If Microsoft.VisualBasic.Right(strPath, 1) = "\" Then
            WormCAD = strPath & strName & strPartExtension
        Else
            WormCAD = strPath & "\" & strName & strPartExtension
        End If
        ' The cutter and the interim assembly use fixed temp paths. The assembly name has no
        ' extension here because SaveCadAssembly appends ".iam", and the same name plus ".iam" is
        ' used later to close it.
        Dim strCutter2CAD As String = "C:\temp\Cutter" & strPartExtension 'change here for cutter 2
        Dim strAssyCAD As String = "C:\temp\" & strInterimAssyPath
        '--------Create wheel part-------------
        CreatePartInCad(objC, myAP, WormCAD, 1)
        '--------create Cutter1 part-------------
        If CreatePartInCad(objC, myAP, strCutter2CAD, 3) = False Then
            ' Only a failed cutter part stops the build here. It shows a message and clears the
            ' form's blnCreatingModel flag before leaving.
            MessageBox.Show(objC.strName & " was Not created Or saved in CAD.", "DalleRia", MessageBoxButtons.OK)
            frmDalnoNex.blnCreatingModel = False
            Exit Function
        End If
        '--------start CAD assembly stack--------------
        objCadAssy = CType(StartNewAssembly(objCAD, objC.LengthUnits.ToString), Inventor.AssemblyDocument)
        Pause(1000)
        WAIT(1000)
        ' Without an assembly there is nowhere to place or cut the wheel, so the function ends
        ' here.
        If objCadAssy Is Nothing Then
            MsgBox("DalleRia was Not able to start the assembly.", vbInformation)
            Exit Function
        End If
        ' SaveCadAssembly catches its own errors and returns False, and the result is not tested,
        ' so the build goes on even if the assembly was not saved.
        Try
            SaveCadAssembly(objCadAssy, strAssyCAD) 'THIS IS INVENTOR
        Catch ex As Exception
        End Try
        Dim dblCadScaling = GetCadScaling(objC)
        ' The wheel is placed at the origin with zero rotation, but AddComponentToAssembly still
        ' applies its -90 degree turn about X.
        Dim DrivenComp = AddComponentToAssembly(objCAD, objCadAssy, WormCAD, "Default", 0, 0, 0, 0, "Z"c) 'Default = object name
        ' A Nothing result only shows a message; the cutting below still runs.
        If DrivenComp Is Nothing Then
            MessageBox.Show(strName & "  add Is nothing")
        End If
        '--------cut the wheel-------------
        '------Parameters for Involute Cutters-------------
        Dim D As WormGearSet = objC
        Dim dblCutterLength As Double
        ' Cutter length is the gear lead in CAD units times a factor chosen by tooth count: 1.25
        ' below 15 teeth, 1.35 for 15 to 36, 1.5 for 37 to 119, and 2 from 120 up. Example: lead
        ' 10, scaling 1 and 40 teeth give 15.
        Select Case D.intNumberOfTeeth
            Case Is < 15
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.25
            Case Is < 20
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.35
            Case Is < 30
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.35
            Case Is < 37
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.35
            Case Is < 45
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.5
            Case Is < 50
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.5
            Case Is < 60
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.5
            Case Is < 70
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.5
            Case Is < 80
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.5
            Case Is < 90
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.5
            Case Is < 120
                dblCutterLength = D.dblGearLead * dblCadScaling * 1.5
            Case Is < 180
                dblCutterLength = D.dblGearLead * dblCadScaling * 2
            Case Else
                dblCutterLength = D.dblGearLead * dblCadScaling * 2.0#
        End Select
        ' A pressure angle under 18 degrees doubles the length again, so the 40-tooth example
        ' becomes 30.
        If D.dblPressureAngle < 18 Then dblCutterLength = dblCutterLength * 2

        ' The number of cutter positions follows the precision option: 25, 20, 15 or 10 from very
        ' high to low. Any other option value keeps the starting 15.
        Dim shtCutterSet As Int16 = 15
        Select Case objOptions.Involute_Precision
            Case Options.InvolutePrecision.Very_High
                shtCutterSet = 25
            Case Options.InvolutePrecision.High
                shtCutterSet = 20
            Case Options.InvolutePrecision.Medium
                shtCutterSet = 15
            Case Options.InvolutePrecision.Low
                shtCutterSet = 10
        End Select
        '-----------------------------
        CavityCutTheWheelRev1(objCadAssy, D.dblCenterDistance * dblCadScaling, D.dblPitchDiameter * dblCadScaling, shtCutterSet, dblCutterLength, strName, strCutter2CAD,
                           D.intNumberOfTeeth, D.intThreads, D.dblAdvancedTweek, D.Direction_Gear)
        '------------------------------------
        CloseCadDoc(objCAD, strInterimAssyPath & ".iam")
        CloseCadDoc(objCAD, "Cutter" & strPartExtension)
    End Function

    ''' <summary>
    ''' Saves under strName plus ".iam". Passing False for Inventor's copy flag makes the open
    ''' document take the new name, and any exception is caught and reported as False.
    ''' </summary>
    Function SaveCadAssembly(objCadAssy As Object, strName As String) As Boolean
        Try
            objCadAssy.SaveAs(strName & ".iam", False)
            SaveCadAssembly = True
        Catch ex As Exception
            Dim test = ex
            SaveCadAssembly = False
        End Try
    End Function
#End Region

    Sub AddCommentToCADPart(ByVal objCadPart As Object, ByVal objCompCI As Object, blnRevise As Boolean)

    End Sub

#Region "Set Views"
    ''' <summary>
    ''' Sets the active Inventor camera to the top-right isometric orientation, applies it, then
    ''' fits and refreshes the view. Any error is ignored.
    ''' </summary>
    Private Sub SetToIsometricView()
        Dim myCAD As Inventor.Application = GetCAD()
        Try
            Dim myCamera As Inventor.Camera = myCAD.ActiveView.Camera
            myCamera.ViewOrientationType = Inventor.ViewOrientationTypeEnum.kIsoTopRightViewOrientation
            myCamera.Apply()
            myCAD.ActiveView.Fit(True)
            myCAD.ActiveView.Update()
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "Create Bevel Tooth Cut"
    ''' <summary>
    ''' Create a part for a bevel gear in cad with the information for this part
    ''' </summary>
    ''' <param name="myAPBevel"></param>
    ''' <remarks></remarks>
    Sub CreateBevelToothCut(ByVal myBevel As Bevel, myAPBevel As AssyPosition)
        ' PartCAD builds the part description for this bevel at its assembly position. The cut
        ' goes ahead only if the active SOLIDWORKS document is a part.
        Dim objPartCI = myBevel.PartCAD(myAPBevel, False)
        Dim objCadPart = CType(GetCAD(), SldWorks.SldWorks).ActiveDoc
        If TypeOf objCadPart Is SldWorks.PartDoc Then
            ' The scale from CadScale for ciM is passed to every point-based routine that draws
            ' the cut.
            Dim mUnits = CadScale(myBevel, CadUnits.ciM)
            Dim colSketches As New Collection
            CreateCompleteBevelToothCut(objPartCI, objCadPart, mUnits, colSketches)
        Else
            MessageBox.Show("The active file in SOLIDWORKS Is Not a part document.", "DalleRia", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Builds the tooth-space cut as a loft through eight sketches, each drawn on its own plane
    ''' through three stored points. On success, colObjectsToPattern ends up holding only that loft.
    ''' </summary>
    Sub CreateCompleteBevelToothCut(ByVal objPartCI As PartFeaturesALL, ByVal objCadPart As Object, ByVal mUnits As Double,
                               ByRef colObjectsToPattern As Collection)
        If objCadPart Is Nothing Then
            MessageBox.Show("There Is Not a part document open in SOLIDWORKS to add the tooth cut.", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' An empty sweep name means no tooth-space cut is defined, so nothing is drawn and the
        ' caller's collection is left untouched.
        If objPartCI.Sweep.Name <> "" Then 'Check for Tooth space cut
            'Create the cutting sketches
            '1. draw the bevel plane sketch
            '2. draw the tooth sketch which selects the bevel as the plane.
            Dim objSketchCI As New SketchCI

            Dim n As Int16
            ' The loop runs n = 0 to 7 inclusive, so SketchesCI must supply at least eight
            ' entries. The planes are named bPlane1 to bPlane8.
            Const intMaxSketches = 7 'Base=0 sketches
            Dim colSketches As New Collection
            '-----------------create each coordinate system--------------------
            For n = 0 To intMaxSketches
                objSketchCI = objPartCI.Sweep.SketchesCI(n)
                '--------------add planes and points
                Dim objReferenceObject = CreatePlaneBy3Points(objCadPart, objSketchCI.dblPlanePoints, "bPlane" & (n + 1).ToString, mUnits)
                Dim objSketchCadLoft As Inventor.Sketch = DrawSketch(objCadPart, objSketchCI.Entities, PartFeaturesALL.PlanesCI.ciCoordinateSystem,
                                                  objReferenceObject, Nothing, objSketchCI.SketchName, Nothing, mUnits, 0, False)
                colSketches.Add(objSketchCadLoft)
                ' Leaves sketch editing before the next plane is created.
                DeactivateSketch(objCadPart)
            Next
            ' The sketches are handed over in creation order, bPlane1 through bPlane8.
            Dim objCadLoft = InsertLoft(objCadPart, colSketches, objPartCI.Sweep.Name, True)
            ' Clear followed by Add leaves exactly one item in the caller's collection.
            colObjectsToPattern.Clear()
            colObjectsToPattern.Add(objCadLoft)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Switches the active Inventor view to hidden-edge rendering, ignoring any error.
    ''' </summary>
    Private Sub SetToHiddenEdgeRendering()
        Dim myCAD As Inventor.Application = GetCAD()
        Try
            myCAD.ActiveView.DisplayMode = Inventor.DisplayModeEnum.kHiddenEdgeRendering
        Catch ex As Exception
        End Try
    End Sub

#Region "Add Component to Assembly"
    ''' <summary>
    ''' Places a part file in an Inventor assembly. It first rotates by sngRotationRAD about X, then
    ''' turns the X axis toward the shaft direction, then sets the translation. It returns the
    ''' ungrounded occurrence, or Nothing when either object is Nothing or the document is not an
    ''' assembly.
    ''' </summary>
    Public Function AddBevelToAssembly(ByVal myCad As Object, ByVal myAssy As Object, ByVal strName As String, ByVal strText As String,
                                        ByVal X As Double, ByVal Y As Double, ByVal Z As Double,
                                        ByVal sngRotationRAD As Single, ByVal sngShaftAngleRAD As Single, chrAxis As Char) As Object
        '------------------------------------
        If myCad Is Nothing Or myAssy Is Nothing Then Return Nothing
        If myAssy Is Nothing Then Return Nothing
        If myAssy.DocumentType <> Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then Return Nothing
        Dim compDef As Inventor.AssemblyComponentDefinition = myAssy.ComponentDefinition
        Dim oTG As Inventor.TransientGeometry = myCad.TransientGeometry
        Dim oMatrix As Inventor.Matrix


        oMatrix = oTG.CreateMatrix()
        oMatrix.SetToRotation(sngRotationRAD, oTG.CreateVector(1, 0, 0), oTG.CreatePoint(0, 0, 0))
        Dim oShaftMatrix As Inventor.Matrix = oTG.CreateMatrix()
        ' For a shaft angle a, the target is (cos a, 0, -sin a). A shaft angle of 90 degrees
        ' swings the part's X axis onto -Z, and 0 gives an identity shaft matrix.
        oShaftMatrix.SetToRotateTo(oTG.CreateVector(1, 0, 0), oTG.CreateVector(Math.Cos(sngShaftAngleRAD), 0, -Math.Sin(sngShaftAngleRAD)))
        ' Combines the shaft turn with the roll about X already in oMatrix.
        oMatrix.TransformBy(oShaftMatrix)
        ''//Add the component to the assembly
        oMatrix.SetTranslation(oTG.CreateVector(Z, Y, X), False)
        ' The translation set just above uses (Z, Y, X), so the X argument lands on the assembly Z
        ' axis. Its False keeps the rotation already in the matrix.
        Dim oOccurrence As Inventor.ComponentOccurrence = compDef.Occurrences.Add(strName, oMatrix)
        ' Leaves the occurrence free to move rather than fixed in place.
        oOccurrence.Grounded = False
        oTG = Nothing : oMatrix = Nothing
        Return oOccurrence
    End Function

    ''' <summary>
    ''' Same placement as AddBevelToAssembly without the shaft turn. It rotates about X by
    ''' sngRotationRAD minus 90 degrees, then translates by (Z, Y, -X).
    ''' </summary>
    Public Function AddComponentToAssembly(ByVal myCad As Object, ByVal myAssy As Object, ByVal strName As String, ByVal strText As String,
                                        ByVal X As Double, ByVal Y As Double, ByVal Z As Double,
                                       ByVal sngRotationRAD As Single, chrAxis As Char) As Object
        '------------------------------------
        If myCad Is Nothing Or myAssy Is Nothing Then Return Nothing
        If myAssy Is Nothing Then Return Nothing
        If myAssy.DocumentType <> Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then Return Nothing
        Dim compDef As Inventor.AssemblyComponentDefinition = myAssy.ComponentDefinition
        Dim oTG As Inventor.TransientGeometry = myCad.TransientGeometry
        Dim oMatrix As Inventor.Matrix
        oMatrix = oTG.CreateMatrix()

        ' With zero rotation this is -90 degrees about X: the part's Y axis maps to assembly -Z
        ' and its Z axis to assembly Y. An X argument of 5 sets assembly Z to -5.
        oMatrix.SetToRotation(sngRotationRAD - Math.PI / 2, oTG.CreateVector(1, 0, 0), oTG.CreatePoint(0, 0, 0))
        ''//Add the component to the assembly


        oMatrix.SetTranslation(oTG.CreateVector(Z, Y, -X), False)
        Dim oOccurrence As Inventor.ComponentOccurrence = compDef.Occurrences.Add(strName, oMatrix)
        oOccurrence.Grounded = False

        oTG = Nothing : oMatrix = Nothing
        Return oOccurrence
    End Function

#End Region

    ''' <summary>
    ''' Same as SaveCadAssembly, except strName is used exactly as given with no extension added.
    ''' </summary>
    Private Function SaveCadPart(objCadPart As Object, strName As String) As Boolean
        Try
            objCadPart.SaveAs(strName, False)
            SaveCadPart = True
        Catch ex As Exception
            Dim test = ex
            SaveCadPart = False
        End Try
    End Function
    ''' <summary>
    ''' Writes a minimal DXF file with a units header, an empty BLOCKS section, and an ENTITIES
    ''' section that repeats every line and arc of the sketch once per tooth around the origin. It
    ''' then offers to open the file.
    ''' </summary>
    Public Sub DrawDXFTeeth(ByVal mySketch As SketchCI, intNumberOfTeeth As Short, strFileName As String, myUnits As ciUnits)
        Dim strDXFFileName As String = ""
        objDraviRix.SaveFileDialog1.FileName = strDXFFileName
        objDraviRix.SaveFileDialog1.CheckFileExists = False 'Do not check for an existing file. We know it does not exist.
        objDraviRix.SaveFileDialog1.Filter = "DalleRia DXF Files *.DXF|*.DXF"
        objDraviRix.SaveFileDialog1.FilterIndex = 2
        objDraviRix.SaveFileDialog1.FileName = strFileName
        ' Cancelling the dialog ends the routine without writing anything.
        If objDraviRix.SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strDXFFileName = objDraviRix.SaveFileDialog1.FileName
            Dim objSW As System.IO.TextWriter = Nothing
            Try
                ' If the file cannot be created, a message is shown and nothing is written.
                objSW = System.IO.File.CreateText(strDXFFileName)
            Catch ex As Exception
                MessageBox.Show("The DXF file Is Not available for writing.", "DalleRia", MessageBoxButtons.OK)
                Exit Sub
            End Try
            objSW.NewLine = vbCrLf
            '----------------create the header information--------------------------
            objSW.WriteLine("999") 'start the header part
            ' Next comment is optional
            objSW.WriteLine(" DXF created by DalleRia")
            ' DXF is written as group-code/value line pairs. Code 0 starts a section or entity, 2
            ' names a section, 9 names a header variable and 70 carries an integer.
            objSW.WriteLine(" 0") '							<--0 indicates entering the tags
            objSW.WriteLine("SECTION")
            objSW.WriteLine(" 2")
            objSW.WriteLine("HEADER") 'start the header part

            objSW.WriteLine(" 9")
            objSW.WriteLine("$MEASUREMENT") '  <--Set/get whether drawing uses imperial (0) or SI (1) measurements
            objSW.WriteLine(" 70")
            ' Inch units write 0 (imperial); every other unit writes 1 (metric).
            If myUnits = ciUnits.ciInchUnits Then
                objSW.WriteLine(" 0")
            Else
                objSW.WriteLine(" 1")
            End If
            objSW.WriteLine(" 0")
            objSW.WriteLine("ENDSEC")

            '----------------insert a blank reading of the blocks--------------------------
            objSW.WriteLine(" 0")
            objSW.WriteLine("SECTION")
            objSW.WriteLine(" 2")
            objSW.WriteLine("BLOCKS")
            objSW.WriteLine(" 0")
            objSW.WriteLine("ENDSEC")
            ' This group code 0 pairs with the SECTION written next, which opens ENTITIES.
            objSW.WriteLine(" 0")

            '----------------insert the entities-----------------------
            objSW.WriteLine("SECTION")
            objSW.WriteLine(" 2")
            objSW.WriteLine("ENTITIES")
            '----------------choose a tooth curve to revolve--------------------
            Dim colEntities = mySketch.Entities
            ' The step is 360/n degrees. The limit adds 0.0001 so that rounding in the accumulated
            ' Single angle still reaches the last tooth. Example: 24 teeth give step 15 and limit
            ' 345.0001, which produces angles 0, 15, ..., 345, or 24 copies.
            Dim sngMaxAngle As Single = CSng(360.0001 - 360 / intNumberOfTeeth)
            Dim sngToothAngle As Single = CSng(360 / intNumberOfTeeth)

            Dim LO As LineCI
            Dim AO As ArcByCSECI
            Dim X1, Y1, X2, Y2 As Double
            Dim Xc, Yc As Double


            For dblAngle As Single = 0 To sngMaxAngle Step sngToothAngle
                ' Only LineCI and ArcByCSECI entities are written; other entity types in the
                ' sketch are skipped.
                For Each obj In colEntities
                    If TypeOf (obj) Is LineCI Then
                        LO = obj
                        X1 = LO.Xs : Y1 = LO.Ys : X2 = LO.Xe : Y2 = LO.Ye
                        ' Both end points go to RotatePointDBL with centre (0, 0) and the current
                        ' angle. The results are rounded to six places and written as a line on
                        ' the entity's layer.
                        RotatePointDBL(X1, Y1, 0, 0, dblAngle)
                        RotatePointDBL(X2, Y2, 0, 0, dblAngle)
                        DrawDxfLine(Math.Round(X1, 6), Math.Round(Y1, 6), Math.Round(X2, 6), Math.Round(Y2, 6), LO.Layer, 0, objSW)
                    ElseIf TypeOf (obj) Is ArcByCSECI Then
                        AO = obj
                        X1 = AO.Xs : Y1 = AO.Ys : X2 = AO.Xe : Y2 = AO.Ye : Xc = AO.Xc : Yc = AO.Yc
                        RotatePointDBL(X1, Y1, 0, 0, dblAngle)
                        RotatePointDBL(X2, Y2, 0, 0, dblAngle)
                        ' The arc centre is turned by the same angle as its end points, so the arc
                        ' keeps its shape in each copy.
                        RotatePointDBL(Xc, Yc, 0, 0, dblAngle)

                        ' Direction 1 writes start then end. Any other value swaps them, so the
                        ' arc is written the other way round between the same two points.
                        If AO.Direction = 1 Then
                            DrawDxfArcByCSE(Xc, Yc, X1, Y1, X2, Y2, AO.Layer, 0, objSW)
                        Else
                            DrawDxfArcByCSE(Xc, Yc, X2, Y2, X1, Y1, AO.Layer, 0, objSW)
                        End If
                    Else ' Any objects not specified above
                    End If
                Next
            Next
            ' Closes ENTITIES; the EOF marker after it ends the file.
            objSW.WriteLine(" 0")
            objSW.WriteLine("ENDSEC")
            '----------------end the file with a EOF command--------------------------
            objSW.WriteLine(" 0")
            objSW.WriteLine("EOF")
            objSW.WriteLine("")
            ' The file is flushed and closed before the offer to open it, so the opened file is
            ' complete.
            objSW.Flush() ' Update the underlying file.
            objSW.Close() ' Close the file.

            ' Process.Start with a file name opens it in the program associated with .DXF files.
            ' Any failure to launch is ignored.
            If MessageBox.Show(strDXFFileName & " was created.  Would you Like to open the file in the default DXF program?", "DalleRia", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Try
                    Process.Start(strDXFFileName)
                Catch ex As Exception
                End Try
            End If

        End If


    End Sub

End Module
