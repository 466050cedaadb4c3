Option Strict Off
Option Explicit On

Imports Inventor
Imports System.Math
Imports System.IO
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports Inventor.ApprenticeServerComponent
Imports System.Reflection


Partial Module CadRoutines
    ''' <summary>
    ''' Naming is best effort. A missing object or an empty name is skipped, and any error from the
    ''' assignment is swallowed.
    ''' </summary>
    Private Sub SetName(objSketch As Object, strName As String)
        Try
            If Not objSketch Is Nothing And strName <> "" Then
                objSketch.name = strName
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Work plane 2 is the XZ origin plane and work plane 1 is YZ, so the axis is the line where X
    ''' = 0 and Y equals the offset. A center distance of 2 with Scale 2.54 puts it 5.08 cm from the
    ''' origin.
    ''' </summary>
    Public Function CreateCadAxisAtWorm(objCadPart As Object, myCenterDist As Double, Scale As Double) As Object
        'Called from PartWorm.aiMakeWorm
        'This is designed to locate a work axis at the location of the worm axis at the center distance. It is used when the worm profile shifted.
        Dim objHelperPlane As WorkPlane
        ' The part is accessed late-bound, so objCadPart must expose ComponentDefinition at run
        ' time.
        Dim tCompDef As PartComponentDefinition = objCadPart.ComponentDefinition

        'Create a plane at the center distance perpendicular to the worm axis
        objHelperPlane = CreatePlaneAtOffset(objCadPart, tCompDef.WorkPlanes.Item(2), PartFeaturesALL.PlanesCI.WormGearToothByWormAxis, myCenterDist * Scale, False, "WormAxisPlane")

        'The axis created by these two planes is the location of the worm axis
        CreateCadAxisAtWorm = tCompDef.WorkAxes.AddByTwoPlanes(objHelperPlane, tCompDef.WorkPlanes.Item(1), False)

    End Function

    ''' <summary>
    ''' Front maps to work axis 1, Top to 2 and Right to 3. Any other value falls back to axis 1,
    ''' the same as Front.
    ''' </summary>
    Public Function CreateCadAxisAt00(objCadPart As Object, mPlane As PartFeaturesALL.PlanesCI) As Object
        'This is essentially a dummy function. It's used only for code aesthetics.
        Dim tCompDef As PartComponentDefinition

        tCompDef = objCadPart.ComponentDefinition
        If mPlane = PartFeaturesALL.PlanesCI.Front Then
            CreateCadAxisAt00 = tCompDef.WorkAxes.Item(1)
        ElseIf mPlane = PartFeaturesALL.PlanesCI.Top Then
            CreateCadAxisAt00 = tCompDef.WorkAxes.Item(2)
        ElseIf mPlane = PartFeaturesALL.PlanesCI.Right Then
            CreateCadAxisAt00 = tCompDef.WorkAxes.Item(3)
        Else
            CreateCadAxisAt00 = tCompDef.WorkAxes.Item(1)
        End If

        Exit Function

    End Function

    Public Function CreatePlaneAtAngle(objCadPart As Object, objAxis As Object, mPlane As PartFeaturesALL.PlanesCI,
                                       dblAngle As Double, DirSE As HelixDirection) As Object
        'This creates a plane rotated by an angle about the given axis.
        Dim tCompdef As PartComponentDefinition
        Dim intPlane As Short  '< plane that is used for the base :  see planeci

        'Get COM object for Inventor parts component definition
        tCompdef = objCadPart.ComponentDefinition
        ' GetHashCode on an enum yields its underlying value, so the PlanesCI value doubles as the
        ' index into WorkPlanes.
        intPlane = mPlane.GetHashCode
        ' WorkPlanes is indexed from 1, so a zero enum value is mapped to the first plane instead
        ' of failing.
        If intPlane = 0 Then intPlane = 1
        ' The angle arrives in degrees and the API expects radians. 0.017453292519943295 is
        ' pi/180, so 30 degrees becomes about 0.5236 rad.
        CreatePlaneAtAngle = tCompdef.WorkPlanes.AddByLinePlaneAndAngle(objAxis, tCompdef.WorkPlanes(intPlane), dblAngle * 0.017453292519943295, True)

    End Function

    Public Function CreatePlaneAtOffset(ByVal objCadPart As Object,
                                        objPlane As Object,
                                        PlaneCI As PartFeaturesALL.PlanesCI,
                                        dblDist As Double,
                                        blnFlipDir As Boolean,
                                        strName As String) As Object
        'Creates a plane at an offset to another plane.
        Dim vPlane As Object, tCompDef As PartComponentDefinition
        Dim intPlane As Short
        'objCadPart is an Inventor part object maintained by the Cad module to correspond to properties on the Properties page where they are the same.
        vPlane = New Object
        tCompDef = objCadPart.ComponentDefinition

        If blnFlipDir = True Then
            dblDist = -dblDist
        End If

        ' The enum value picks the origin plane, as in CreatePlaneAtAngle, and zero falls back to
        ' plane 1 because the collection starts at 1.
        intPlane = PlaneCI.GetHashCode
        If intPlane = 0 Then intPlane = 1
        'use objPlane if it exists.  Otherwise, use the plane given by PlaneCI
        If objPlane Is Nothing Then
            If blnFlipDir = True Then
                vPlane = tCompDef.WorkPlanes.AddByPlaneAndOffset(tCompDef.WorkPlanes(intPlane), dblDist, False)
            Else
                vPlane = tCompDef.WorkPlanes.AddByPlaneAndOffset(tCompDef.WorkPlanes(intPlane), dblDist, False)
            End If
        Else
            If blnFlipDir = True Then
                vPlane = tCompDef.WorkPlanes.AddByPlaneAndOffset(objPlane, dblDist, False)
            Else
                vPlane = tCompDef.WorkPlanes.AddByPlaneAndOffset(objPlane, dblDist, False)
            End If
        End If

        If Not vPlane Is Nothing Then
            If strName <> "" Then
                vPlane.name = strName
            End If
            ' New offset planes are always hidden. A name is applied only when strName is
            ' non-empty.
            vPlane.Visible = False
        End If

        CreatePlaneAtOffset = vPlane

    End Function

    Public Function CreatePlaneBy3Points(objCadPart As Object, dblPlanePoints As Array, strName As String, Scale As Double) As Object
        'Called ONLY from Sprocket.aiMakeTooth
        'objCadPart - Inventor part object to which the helix sketched is included.
        'dblPlanePoints - 3 X, 3 Y, 3 Z points that form the base for the plane.
        frmDalnoNex.DrawStatusText("Creating 3 point plane")
        Dim objCadApp As Inventor.Application, objCadDoc As Inventor.PartDocument
        Dim tg As TransientGeometry
        Dim wp1 As WorkPoint, wp2 As WorkPoint, wp3 As WorkPoint


        objCadApp = GetCAD()


        tg = objCadApp.TransientGeometry

        'Create the workpoints for the face

        wp1 = Nothing
        wp2 = Nothing
        wp3 = Nothing

        objCadDoc = objCadPart
        ' Each row of dblPlanePoints is one point and its columns are X, Y, Z. X is only scaled,
        ' while Y and Z are scaled and negated, so (1, 2, 3) with Scale 2.54 lands at (2.54,
        ' -5.08, -7.62).
        wp1 = objCadDoc.ComponentDefinition.WorkPoints.AddFixed(tg.CreatePoint(dblPlanePoints(0, 0) * Scale,
                                                                               -dblPlanePoints(0, 1) * Scale,
                                                                               -dblPlanePoints(0, 2) * Scale), False)
        ' Points are named from strName plus a suffix, so the three points of one plane sit beside
        ' the plane under related names.
        wp1.Name = strName & "wp1"
        wp2 = objCadDoc.ComponentDefinition.WorkPoints.AddFixed(tg.CreatePoint(dblPlanePoints(1, 0) * Scale,
                                                                               -dblPlanePoints(1, 1) * Scale,
                                                                               -dblPlanePoints(1, 2) * Scale), False)
        wp2.Name = strName & "wp2"

        wp3 = objCadDoc.ComponentDefinition.WorkPoints.AddFixed(tg.CreatePoint(dblPlanePoints(2, 0) * Scale,
                                                                               -dblPlanePoints(2, 1) * Scale,
                                                                               -dblPlanePoints(2, 2) * Scale), False)
        wp3.Name = strName & "wp3"


        If wp1 Is Nothing Or wp2 Is Nothing Or wp3 Is Nothing Then
            CreatePlaneBy3Points = Nothing
            Exit Function
        End If

        ' The helper points are hidden, like the plane below, so only the finished feature shows
        ' in the model.
        wp1.Visible = False
        wp2.Visible = False
        wp3.Visible = False

        'Define the 3 point plane.
        Dim tCompDef As PartComponentDefinition
        Dim vNewPlane As WorkPlane

        tCompDef = objCadPart.ComponentDefinition
        vNewPlane = Nothing
        vNewPlane = tCompDef.WorkPlanes.AddByThreePoints(wp1, wp2, wp3, False)
        If vNewPlane IsNot Nothing Then
            If strName <> "" Then
                vNewPlane.Name = strName
            End If
            vNewPlane.Visible = False
        End If

        'Clean up and return the localized COM object.
        wp1 = Nothing
        wp2 = Nothing
        wp3 = Nothing
        tg = Nothing
        objCadDoc = Nothing

        CreatePlaneBy3Points = vNewPlane

    End Function

    ''' <summary>
    ''' Inventor works internally in centimetres. With ciIN, a part in inches gives 2.54 and any
    ''' other unit gives 0.1, so 1.5 in becomes 3.81 cm and 20 mm becomes 2 cm.
    ''' </summary>
    Public Function CadScale(objComponent As Object, Units As CadUnits) As Double
        'Calculates the scale factor to convert to Cad's base units.  Divide by thes factor to convert from base to actual.
        Select Case Units
            Case CadUnits.ciIN
                If objComponent.Units = ciUnits.Inches Then
                    CadScale = 2.54 'in -> cm
                Else
                    CadScale = 0.1  'mm -> cm
                End If
            Case CadUnits.ciM
                If objComponent.Units = ciUnits.Inches Then
                    CadScale = 1
                Else
                    CadScale = 2.54
                End If
            ' Any unit other than ciIN or ciM leaves values unscaled.
            Case Else
                CadScale = 1
        End Select


    End Function

    Public Function CreateToothEntitiesOnly(myAPorComp As Object, intOption As Short,
                                            strSketchNameOptional As String, blnIsCrownedSpur As Boolean, blnCreateWithHelix As Boolean) As Short
        'CreateToothEntitiesOnly = 0 - Successfully created the sketch entities
        'CreateToothEntitiesOnly = 1 - Failed because no active sketch is open
        'CreateToothEntitiesOnly = 3 - Failed because the component type is not supported
        'CreateToothEntitiesOnly = 97, 98, 99 - Error during the sketch creation process
        frmDalnoNex.DrawStatusText("Creating tooth entities")

        Dim objComponent As Object
        Dim myCADTooth As PartFeaturesALL

        ' An AssyPosition is passed on to PartCAD, while a bare component passes Nothing.
        If TypeOf myAPorComp Is AssyPosition Then
            objComponent = myAPorComp.objComponent
            myCADTooth = objComponent.PartCAD(myAPorComp, False)
        Else
            objComponent = myAPorComp
            myCADTooth = objComponent.PartCAD(Nothing, False)
        End If

        Dim objCadApp As Inventor.Application    'Inventor.Application
        Dim objSketch As Object
        Dim objCadSketch As Object
        Dim dblScale As Double

        objCadApp = GetCAD()
        objSketch = Nothing
        objCadSketch = GetOpenSketch(objSketch)

        ' Code 1 is returned before any document state is saved, so nothing needs restoring on
        ' that path.
        If objCadSketch Is Nothing Then
            CreateToothEntitiesOnly = 1 'No open sketch was found.  Stop and send this code back.
            Exit Function
        End If

        ' Tooth coordinates are scaled to centimetres from the component's units: 2.54 for inches,
        ' 0.1 otherwise.
        dblScale = CadScale(objComponent, CadUnits.ciIN)


        Dim tActiveDocument As Object = objCadApp.ActiveDocument
        Dim blnSaveState As Boolean
        ' States are saved before drawing. The spur, spline, sprocket and bevel branches restore
        ' them on success and on failure alike.
        SaveStates(objCadApp, tActiveDocument, blnSaveState)

        If TypeOf objComponent Is Spur Or TypeOf objComponent Is SplineExternal Or TypeOf objComponent Is SplineInternal Then
            'Spur and splines
            Try
                objCadSketch = DrawSketch(tActiveDocument, myCADTooth.SketchExtrudeTooth.SketchCI.Entities, 9, objCadSketch, Nothing,
                                                myCADTooth.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblScale, 0, False)

                ' Custom properties are processed only after the sketch is drawn. If DrawSketch
                ' throws, they are left untouched.
                ProcessCustomProperty(objComponent, tActiveDocument, "", "", "NEW")
                RestoreStates(objCadApp, tActiveDocument)
            Catch ex As Exception
                RestoreStates(objCadApp, tActiveDocument)
                ' Each branch returns its own error code (99 for spur and splines, 98 for
                ' sprocket, 97 for bevel), so the caller can tell which kind of part failed.
                CreateToothEntitiesOnly = 99 ' for error during sketch creation process.
                Exit Function
            End Try

        ElseIf TypeOf objComponent Is Sprocket Then 'Sprocket and Ratchet
            Try
                objCadSketch = DrawSketch(objSketch, myCADTooth.SketchExtrudeTooth.SketchCI.Entities, 9, objCadSketch, Nothing,
                                          myCADTooth.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblScale, 0, False)



                RestoreStates(objCadApp, objSketch)


            Catch ex As Exception
                RestoreStates(objCadApp, objSketch)
                CreateToothEntitiesOnly = 98 ' for error during sketch creation process.
                Exit Function
            End Try
        ElseIf TypeOf objComponent Is Bevel Then
            Try
                ' intOption selects which of the sweep sketches is drawn, so it must be a valid
                ' index into SketchesCI.
                objCadSketch = DrawSketch(objSketch, myCADTooth.Sweep.SketchesCI(intOption).Entities, 5, objCadSketch, Nothing,
                                          "",
                                          Nothing, dblScale, 0, False)
                RestoreStates(objCadApp, objSketch)
            Catch ex As Exception
                RestoreStates(objCadApp, objSketch)
                CreateToothEntitiesOnly = 97 ' for error during sketch creation process.
                Exit Function
            End Try


        Else
            ' The type checks run in order, and a type that matches none returns 3 without drawing
            ' anything.
            RestoreStates(objCadApp, tActiveDocument)
            CreateToothEntitiesOnly = 3
            Exit Function
        End If

        CreateToothEntitiesOnly = 0
    End Function

    Public Function GetOpenSketch(ByRef objCadPartRET As Object) As Object

        Dim objCadApp As Inventor.Application
        Dim objCadDoc As Object
        Dim objActivated As Object

        objCadApp = GetCAD()
        objCadDoc = objCadApp.ActiveDocument
        ' Returns Nothing unless the active document is a part and a planar sketch is being
        ' edited. A sketch open in any other document type is not returned.
        If objCadDoc Is Nothing Then
            GetOpenSketch = Nothing
        Else
            'We need to get the currently active sketch in the active part document.
            If objCadDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                'We're in a part. Now, what is the currently active and open sketch
                objActivated = objCadDoc.ActivatedObject

                'The app's active edit object tells whether a sketch is being edited.
                If Not TypeOf objCadApp.ActiveEditObject Is PlanarSketch Then
                    GetOpenSketch = Nothing
                Else
                    GetOpenSketch = CType(objActivated, PlanarSketch)
                    objCadPartRET = objCadDoc
                End If

            Else
                GetOpenSketch = Nothing
            End If
        End If

    End Function

    Private Function InsertHelixCut(objPart As Object, Sketch As Object, Helix As Object,
                                    strName As String, isCut As Boolean) As Collection
        Dim oCol As Collection
        frmDalnoNex.DrawStatusText("Cutting: " + strName)
        oCol = New Collection

        Return oCol

    End Function

    Private Function CreateCycloidalHelix(objCadPart As Object, DiaWorm As Double, CenterDistance As Double, ZDistance As Double, Threads As Integer,
                                          Teeth As Integer, dblRevs As Double, sngStartAngle As Single, intDirection As Integer, blnCCW As Boolean,
                                          strHelixName As String, Scale As Double) As Object


        CreateCycloidalHelix = Nothing
    End Function

    Public Function CreateHelix(objCadPart As Object, objSketch As Object, dblDiameter As Double, Yc As Double, intThreads As Single, RefPlane As PartFeaturesALL.PlanesCI, dblOffset As Double, HelixPlane As PartFeaturesALL.PlanesCI, strHelixPlaneName As String, dblWormLead As Double, blnReversed As Boolean, blnClockwised As Boolean, blnFlipDir As Boolean, strSketchName As String, strHelixName As String, ByRef objHelixPlane As Object, mUnits As Double) As Collection
        'This routing creates helix for spur and worm gear based on planes that are given
        'in the InvCoord code module.
        '1) The sketch is created on the plane that is lists the field CreatePlaneAs in InvCoord.
        '2) The helix height is controlled by the work plane which is named to the string as shown in objHelixPlane
        '3) Use the property RefPlane to establish the plane on which this helix is built.
        ' The helix is created here using a coil feature.

        frmDalnoNex.DrawStatusText("Creating helix: " + strHelixName)
        Dim oCoilFeature As CoilFeature
        Dim objCol As Collection
        Dim blnClosed As Boolean

        objCol = New Collection
        Dim mBaseProfile As Profile
        Try
            mBaseProfile = objSketch.Profiles.AddForSolid
            'It appears that to get a valid solid, take the property called .Closed and determine that
            ' it is True. Otherwise, the profile doesn't form a closed loop for the solid.
            blnClosed = mBaseProfile(1).Closed

        Catch ex As Exception
        End Try

        ' blnClosed stays False when AddForSolid or the Closed check throws. A missing profile
        ' therefore takes the same exit as an open one, and no coil is attempted.
        If Not blnClosed Then
            MsgBox("The profile for the helical tooth cut is not closed.")
            Return Nothing
        End If

        Dim tCompDef As PartComponentDefinition
        Dim blnClockwise As Boolean

        tCompDef = objCadPart.ComponentDefinition

        blnClockwise = True
        If blnReversed = True Then
            blnClockwise = False
        End If

        Dim objHelixAxis As Object
        objHelixAxis = New Object
        ' HelicalPlane always uses work axis 1. With no helix plane, the origin axis is picked by
        ' the RefPlane value. With a given helix plane, the axis is where that plane crosses work
        ' plane 1.
        If HelixPlane = PartFeaturesALL.PlanesCI.HelicalPlane Then
            objHelixAxis = tCompDef.WorkAxes.Item(1)
        ElseIf objHelixPlane Is Nothing Then
            objHelixAxis = tCompDef.WorkAxes.Item(RefPlane.GetHashCode)
        Else
            objHelixAxis = tCompDef.WorkAxes.AddByTwoPlanes(tCompDef.WorkPlanes.Item(1), objHelixPlane, False)
        End If

        'Determine if metric or imperial for conversion to cm.
        If InStr(strHelixName, "Worm") Then
            ' Only helices whose name contains "Worm" (case-sensitive) use mUnits. An mUnits of
            ' 0.1 converts millimetres, so a lead of 5 becomes 0.5 cm. Any other value, and every
            ' non-worm helix, is treated as inches, so a lead of 0.25 becomes 0.635 cm.
            If mUnits = 0.1 Then
                oCoilFeature = tCompDef.Features.CoilFeatures.AddByPitchAndHeight(mBaseProfile, objHelixAxis,
                                                          dblWormLead * mUnits, dblOffset * mUnits,
                                                          PartFeatureOperationEnum.kCutOperation, False,
                                                          blnClockwise)
            Else
                oCoilFeature = tCompDef.Features.CoilFeatures.AddByPitchAndHeight(mBaseProfile, objHelixAxis,
                                                          dblWormLead * 2.54, dblOffset * 2.54,
                                                          PartFeatureOperationEnum.kCutOperation, False,
                                                          blnClockwise)


            End If
        Else
            ' Non-worm helices take their winding from blnClockwised, inverted, while worm helices
            ' take it from blnReversed.
            oCoilFeature = tCompDef.Features.CoilFeatures.AddByPitchAndHeight(mBaseProfile, objHelixAxis,
                                                      dblWormLead * 2.54, dblOffset * 2.54,
                                                      PartFeatureOperationEnum.kCutOperation, True, Not blnClockwised)

        End If

        ' The sketch is hidden once the coil has consumed its profile.
        objSketch.Visible = False
        mBaseProfile = Nothing

        ' Naming is guarded because the coil may be Nothing or the name may be rejected. Either
        ' case leaves the feature unnamed rather than aborting.
        Try
            oCoilFeature.Name = strHelixName
        Catch ex As Exception

        End Try

        ' An empty collection means the coil call returned no feature. Nothing is returned only
        ' for an open profile.
        If Not oCoilFeature Is Nothing Then
            objCol.Add(oCoilFeature, Nothing, Nothing, Nothing)
        End If

        Return objCol
    End Function

    Public Function GetPlaneObjectByName(ByVal objCadPart As Object,
                                          ByVal strName As String) As Object
        'Get work plane represented by the name.
        Dim tCompDef As PartComponentDefinition
        tCompDef = objCadPart.ComponentDefinition
        ' Matching ignores case, and any name other than TOP, RIGHT or FRONT returns Nothing.
        Select Case UCase(strName)
            Case "TOP"
                GetPlaneObjectByName = tCompDef.WorkPlanes.Item(2)
            Case "RIGHT"
                GetPlaneObjectByName = tCompDef.WorkPlanes.Item(3)
            Case "FRONT"
                GetPlaneObjectByName = tCompDef.WorkPlanes.Item(1)
            Case Else
                GetPlaneObjectByName = Nothing
        End Select

    End Function

    Private Function RevolveSketchCI(ByVal objPartCAD As Object, objSketch As Object, Axis As Object, Degrees As Double, strName As String, mIsCut As Boolean) As Object

        'This routine is used to create the following features: grooves, holes and revolved gears.
        'Grooves are created for splines or worm. The axis for grooves is always the active view axis 
        ' that is named by each view including Top, Left (Right) Bottom(Left?).
        'Holes are created on the Axis projected in the active Front.
        'Revolved Gears are always created on Axis.ViewXY

        'If objSketch is something like a spline or a worm, then the extrude will be a groove.
        'If objSketch is a base hole, then the extrude will be for a hole

        'The axis can be Front, Top, Right view axis or the Hole Axis.

        frmDalnoNex.DrawStatusText("Revolving sketch: " + strName)

        RevolveSketchCI = Nothing
        If objSketch Is Nothing Then
            RevolveSketchCI = Nothing
            Exit Function
        End If

        Dim Path As Profile
        Path = Nothing
        Dim vExtrude As RevolveFeature
        vExtrude = Nothing

        Try
            'Get first and only closed profile
            Path = objSketch.Profiles.AddForSolid
        Catch ex As Exception
        End Try


        ' blnLoop defaults to False, so a sketch without a profile or without a Closed property is
        ' rejected below like an open one.
        Dim blnLoop As Boolean
        Try 'This protects against a sketch that has no Loop or Closed property.
            blnLoop = Path(1).Closed
        Catch ex As Exception

        End Try

        'Get the part document of the active part
        Dim tPartCompDef As PartComponentDefinition
        tPartCompDef = objPartCAD.ComponentDefinition

        ' This exit returns Nothing because the result was preset at the top.
        If Not blnLoop Then
            MsgBox("Profile for the revolve " & strName & " is not closed.")
            Exit Function
        End If

        'Create the groove - full rotation revolve that cuts the area.

        'Axes are defined each time in a routine by calling WorkAxes.  If these
        'objects are carried betweeen modules they no longer carry
        'their reference information.  That is why here and otherwhere they are not
        'carried between routines and modules. 
        'The worm and worm gear axis is work axis 2.
        'Spline Axis is Work Axis 1

        Try
            'AddFull(Profile, Axis, FeatureOperation)
            If mIsCut Then
                ' Every revolve is a full turn about work axis 1. mIsCut only chooses between
                ' cutting and joining material.
                vExtrude = tPartCompDef.Features.RevolveFeatures.AddFull(Path, tPartCompDef.WorkAxes.Item(1), PartFeatureOperationEnum.kCutOperation)
                'work axis 1 is the y axis in the ViewXY
            Else
                vExtrude = tPartCompDef.Features.RevolveFeatures.AddFull(Path, tPartCompDef.WorkAxes.Item(1), PartFeatureOperationEnum.kJoinOperation)

            End If

        Catch ex As Exception

        End Try

        Try 'This protects if sketch has no name or invalid such as some generic sketch from a CAD file.
            ' The name is passed through aiStripIllegalCharacters first. A rename that still fails
            ' is ignored and the feature is returned unnamed.
            If Not vExtrude Is Nothing And strName <> "" Then
                vExtrude.Name = aiStripIllegalCharacters(strName)
            End If
        Catch ex As Exception

        End Try

        ' Returns Nothing when the sketch is missing, the profile is open or the revolve call
        ' throws, so callers must check before use.
        Return vExtrude

    End Function
End Module
