' Pushes design values from the gear data objects into an existing Inventor part by editing its
' named sketches and features in place. Each Update entry point builds feature names from a suffix
' and reads the part object selected in grdEditModels. It then runs its steps in a fixed order:
' revolve base dimensions, tooth sketch spline, helix coil, and tooth extrusion depth. A step
' returns a non-empty message on failure and an empty string on success, and only results assigned
' back to the entry point's return value stop the later steps. Lengths from the data objects are
' in inches and are multiplied by 2.54 because the Inventor API works in centimetres.
Imports Inventor
Imports System.IO

Partial Public Class frmCadEditModels
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the extrude feature named by the part's SketchExtrudeTooth entry and gives it a
    ''' symmetric distance extent taken from the face width. Half the face width is scaled by 2.54
    ''' and doubled, so the total extent equals the full face width in cm. For example, dblFaceWidth
    ''' 1.0 gives 0.5 * 2.54 * 2 = 2.54.
    ''' </summary>
    Public Function UpdateSplineToothExtrusion(objCad, objCadPart, objPartCI) As String
        Dim myCad As Inventor.Application

        Dim mySketchEx As Inventor.ExtrudeFeature

        Dim strScName As String
        Dim dbScDistance As Double
        Dim dblCheck As Double

        Dim objLn As LineCI

        ' PartCAD is called without an assembly position here, so the feature name comes from the
        ' part's default CAD data.
        strScName = objPartCI.PartCAD(Nothing, False).SketchExtrudeTooth.Name
        dbScDistance = objPartCI.dblFaceWidth / 2
        dblCheck = 2.54

        objLn = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2)

        mySketchEx = Nothing
        Dim myPart As Inventor.PartDocument = objCadPart
        ' ExtrudeFeatures.Item throws when no feature has the name, so a failed lookup is turned
        ' into a message instead of an exception for the caller.
        Try
            mySketchEx = myPart.ComponentDefinition.Features.ExtrudeFeatures.Item(strScName)
        Catch oError As Exception
            UpdateSplineToothExtrusion = "Could not locate " & strScName
            Exit Function
        End Try
        If mySketchEx Is Nothing Then
            UpdateSplineToothExtrusion = "Could not locate " & strScName
            Exit Function
        End If

        ' An error from SetDistanceExtent is not reported, and the function still returns an empty
        ' string.
        Try
            mySketchEx.SetDistanceExtent(dbScDistance * dblCheck * 2, PartFeatureExtentDirectionEnum.kSymmetricExtentDirection)
        Catch oError As Exception

        End Try

        mySketchEx = Nothing
        myPart = Nothing

        UpdateSplineToothExtrusion = ""
    End Function

#Region "Update Spur Gear CAD Model"

    ''' <summary>
    ''' Builds every feature name by prefixing strName, so "G1" looks for SketchRevolveG1,
    ''' SketchToothG1, SketchHelixG1 and GearHelixG1. The helical sketch and helix results are not
    ''' assigned to UpdateSpur, so they never stop the extrusion step.
    ''' </summary>
    Public Function UpdateSpur(objCad As Object, strName As String, objCadPart As Object, myAP As AssyPosition) As String
        UpdateSpur = ""

        UpdateSpur = UpdateSpurBase(objCad, objCadPart, grdEditModels.SelectedObject, "SketchRevolve" & strName)
        If UpdateSpur = "" Then
            UpdateSpur = UpdateSpurToothSketch(objCad, objCadPart, grdEditModels.SelectedObject, myAP, "SketchTooth" & strName)
        End If
        If UpdateSpur = "" Then
            UpdateSpurHelicalSketch(objCad, objCadPart, grdEditModels.SelectedObject, "SketchHelix" & strName)
        End If
        If UpdateSpur = "" Then
            UpdateSpurHelix(objCad, objCadPart, myAP, grdEditModels.SelectedObject, "GearHelix" & strName)
        End If
        If UpdateSpur = "" Then
            UpdateSpur = UpdateSpurToothExtrusion(objCad, objCadPart, grdEditModels.SelectedObject, myAP)
        End If

    End Function

    ''' <summary>
    ''' Sets the revolve sketch's dimensions from the second entity of the SketchRevolveBase data.
    ''' The constraints are matched by parameter name rather than by position, so their order in the
    ''' sketch does not matter. Dimensions with other names are left unchanged.
    ''' </summary>
    Public Function UpdateSpurBase(objCad As Object, objCadPart As Object, objPartCI As Object, strSketchName As String) As String

        Dim myCad As Inventor.Application
        Dim objLine As LineCI
        Dim dblCheck As Double

        '  now rebuild the Base sketch
        dblCheck = CDbl(2.54)
        ' Entities is read as a 1-based collection, so item 2 is the second stored entity, and it
        ' must be a LineCI for the assignment to succeed.
        objLine = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2)

        Dim mySketchRevolve As Inventor.Sketch
        mySketchRevolve = Nothing
        Try
            mySketchRevolve = objCadPart.ComponentDefinition.Sketches.Item(strSketchName)
        Catch oError As Exception
            UpdateSpurBase = "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
            Exit Function
        End Try
        If mySketchRevolve Is Nothing Then
            UpdateSpurBase = "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
            Exit Function
        End If

        Dim dim1, prm As Inventor.Parameter
        Dim dimCon As Inventor.DimensionConstraint
        Dim lngDim As Short

        dimCon = Nothing
        ' Inventor collections are 1-based, so the loop runs from 1 to Count inclusive.
        For lngDim = 1 To mySketchRevolve.DimensionConstraints.Count
            dimCon = mySketchRevolve.DimensionConstraints.Item(lngDim)
            Select Case dimCon.Parameter.Name
                Case "Side1"
                    ' Dimension values are lengths, so the sign of the coordinate is dropped. For
                    ' example, Xs = -0.75 in gives Side1 = 1.905 cm.
                    dimCon.Parameter.Value = Math.Abs(objLine.Xs * dblCheck)
                Case "Side2"
                    dimCon.Parameter.Value = Math.Abs(objLine.Xe * dblCheck)
                Case "OutsideRadius"
                    dimCon.Parameter.Value = objLine.Ys * dblCheck
            End Select
        Next lngDim

        UpdateSpurBase = ""
    End Function

    ''' <summary>
    ''' A helical angle of 0.001 or less is treated as a straight spur, and the function returns an
    ''' empty string in every case.
    ''' </summary>
    Public Function UpdateSpurHelicalSketch(objCad As Object, objCadPart As Object, objPartCI As Object, strSketchName As String) As String
        Dim mySketchRevolve As Inventor.Sketch
        Dim dim1 As Inventor.DimensionConstraint
        Dim mySketchEx As Inventor.ExtrudeFeature
        Dim myConconst As Inventor.GeometricConstraint
        Dim myPoint As Inventor.SketchPoint2D

        Dim strNm As String
        Dim dblCheck As Double

        Dim objLn As LineCI

        If objPartCI.dblHelicalAngle > 0.001 Then
            dblCheck = CDbl(0.0254 / objPartCI.inch)

            myPoint = Nothing

        End If

        UpdateSpurHelicalSketch = ""
    End Function

    ''' <summary>
    ''' For helical gears, resizes the coil feature named strCutName. The pitch is the lead from the
    ''' pitch circumference and the helix angle, the height is twice the HelicalGearTooth plane
    ''' offset, and the handedness comes from the Reversed flag. Straight gears skip all of this and
    ''' return an empty string.
    ''' </summary>
    Public Function UpdateSpurHelix(objCad As Object, objCadPart As Object, myAP As AssyPosition, objPartCI As Object, strCutName As String) As String

        '  Now variables for the Cut feature
        Dim strCut As String
        Dim CutDepth As Double
        Dim dblCheck As Double
        Dim strIn As String     '  this will be populated by the current angle parameter name
        Dim strAng As String    '  this will be populated by the i-mate parameter that relates to the angle param
        Dim strNewIn As String  '  this will be populated by the new angle parameter name
        Dim strNewAng As String '  this will be populated by the new i-mate parameter name
        Dim blnDelete As Boolean

        Dim objLn As LineCI
        Dim myCoil As Inventor.CoilFeature
        Dim myPart As Inventor.PartDocument

        Dim lngP As Short

        If objPartCI.dblHelicalAngle > 0.001 Then
            dblCheck = CDbl(2.54)

            '   set some variables
            Dim spr As Spur = objPartCI
            CutDepth = spr.PartCAD.HelicalGearTooth.dblPlaneOffset
            Dim pitchCirlc = Math.PI * spr.dblPitchDiameter
            Dim pitchSet = pitchCirlc / Math.Tan(spr.dblHelicalAngle * (Math.PI / 180.0))
            objLn = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2)

            myCoil = Nothing
            myPart = objCadPart
            ' CoilFeatures.Item throws for an unknown name, so the catch returns a message before
            ' any coil is changed.
            Try
                myCoil = myPart.ComponentDefinition.Features.CoilFeatures.Item(strCutName)
            Catch oError As Exception
                UpdateSpurHelix = "Could not locate " & strCutName
                Exit Function
            End Try

            If myCoil Is Nothing Then
                UpdateSpurHelix = "Could not update " & strCutName
                Exit Function
            End If
            For lngP = 1 To myCoil.Parameters.Count
            Next lngP

            ' Both values are in inches until multiplied by 2.54. The height passed is twice the
            ' plane offset.
            myCoil.SetPitchAndHeightExtent(pitchSet * dblCheck, CutDepth * dblCheck * 2)
            If spr.PartCAD.HelicalGearTooth.Reversed Then
                ' this is a Right Hand Helix
                myCoil.ClockwiseRotation = False
            Else
                ' this is a Left Hand Helix
                myCoil.ClockwiseRotation = True
            End If

            myCoil = Nothing


            myPart = Nothing

        End If     '   If objPartCI.dblHelicalAngle > 0.001 Then 

        UpdateSpurHelix = ""
    End Function

    ''' <summary>
    ''' Works like UpdateSplineToothExtrusion but is typed to Spur. It resolves the feature name
    ''' with the caller's assembly position and returns one fixed message whatever the failure.
    ''' </summary>
    Public Function UpdateSpurToothExtrusion(objCad As Object, objCadPart As Object, objPartCI As Spur, myAP As AssyPosition) As String
        Dim myCad As Inventor.Application

        Dim mySketchEx As Inventor.ExtrudeFeature
        Dim mySketchRevolve As Inventor.Sketch

        Dim strScName As String
        Dim dbScDistance As Double
        Dim dblCheck As Double

        Dim objLn As LineCI

        strScName = objPartCI.PartCAD(myAP, False).SketchExtrudeTooth.Name
        dbScDistance = CDbl(objPartCI.dblFaceWidth / 2)
        dblCheck = CDbl(2.54)

        objLn = objPartCI.PartCAD.SketchRevolveBase.SketchCI.Entities(2)

        mySketchEx = Nothing
        Dim myPart As Inventor.PartDocument = objCadPart
        Try
            mySketchEx = myPart.ComponentDefinition.Features.ExtrudeFeatures.Item(strScName)
        Catch oError As Exception
            UpdateSpurToothExtrusion = "Could not update the tooth extrusion"
            Exit Function
        End Try
        If mySketchEx Is Nothing Then
            UpdateSpurToothExtrusion = "Could not update the tooth extrusion"
            Exit Function
        End If

        Try
            ' A failure here is not reported, and the function still returns an empty string.
            mySketchEx.SetDistanceExtent(dbScDistance * dblCheck * 2, PartFeatureExtentDirectionEnum.kSymmetricExtentDirection)
        Catch oError As Exception

        End Try

        mySketchEx = Nothing
        myPart = Nothing

        UpdateSpurToothExtrusion = ""
    End Function

    ''' <summary>
    ''' Delegates to UpdateSketchWithSpline, which expects the tooth sketch to hold no lines and
    ''' exactly one arc besides its spline.
    ''' </summary>
    Public Function UpdateSpurToothSketch(objCad As Object, objCadPart As Object, objPartCI As Spur, myAP As AssyPosition, strSketchName As String) As String
        UpdateSpurToothSketch = ""

        UpdateSpurToothSketch = UpdateSketchWithSpline(objCadPart, objPartCI, strSketchName, 0, 1)

    End Function

#End Region

#Region "Update Model with some Splines"

    ''' <summary>
    ''' Reshapes the single spline in the named tooth sketch so its fit points follow the coordinate
    ''' list of each SplineCI in the tooth data. It checks the sketch's entity counts first and
    ''' skips the rebuild when sampled fit points already match. Otherwise it re-grounds both end
    ''' points, removes or inserts interior points to match the data count, and moves the interior
    ''' points. Sketch visibility and deferred updates are restored at Done.
    ''' </summary>
    Private Function UpdateSketchWithSpline(objCadPart As Object, objPartCI As Object, strSketchName As String, intLineCheck As Short, intArcCheck As Short) As String
        Dim myCad As Inventor.Application
        Dim objAP As PartFeaturesALL
        Dim objLnsp As Collection

        Dim dblCheck As Double

        Dim objLine As LineCI
        Dim myTool As Object

        Dim mySketchTooth As Inventor.Sketch
        Dim blnV As Boolean
        Dim srtTS As Inventor.SketchSplines
        Dim mySpline As Inventor.SketchSpline
        Dim mySAr As Inventor.SketchArcs
        Dim mySL As Inventor.SketchLines
        Dim con As Inventor.GeometricConstraint
        Dim bl As Boolean
        Dim ls As Short
        Dim obj As Object
        Dim dX As Double
        Dim dY As Double
        Dim dXo As Double
        Dim dYo As Double
        Dim lngS As Short
        Dim lngT As Short
        Dim tg As Inventor.TransientGeometry
        Dim numSpts As Short

        ' The application object is needed later for TransientGeometry, which creates the target
        ' points.
        myCad = CadRoutines.GetCAD()

        objAP = objPartCI.PartCAD(Nothing, False)
        ' Takes the tooth coordinates from SketchExtrudeTooth and falls back to HelicalGearTooth
        ' when that collection is Nothing.
        objLnsp = objAP.SketchExtrudeTooth.SketchCI.Entities
        If objLnsp Is Nothing Then
            objLnsp = objAP.HelicalGearTooth.SketchCI.Entities
            If objLnsp Is Nothing Then
                UpdateSketchWithSpline = "Could not find any helical tooth entities."
                Exit Function
            End If
        End If
        
        dblCheck = CDbl(2.54)
        objLine = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2)

        mySketchTooth = Nothing
        bl = True
        numSpts = 0
        Dim myPart As Inventor.PartDocument = objCadPart
        Try
            mySketchTooth = myPart.ComponentDefinition.Sketches.Item(strSketchName)
        Catch oError As Exception
            UpdateSketchWithSpline = "Could not find " & strSketchName
            Exit Function
        End Try
        If mySketchTooth Is Nothing Then
            UpdateSketchWithSpline = "Could not find " & strSketchName
            Exit Function
        End If
        ' Visibility is saved and forced on while the sketch is edited, and is put back at Done.
        blnV = mySketchTooth.Visible
        mySketchTooth.Visible = True

        srtTS = mySketchTooth.SketchSplines
        mySAr = mySketchTooth.SketchArcs
        mySL = mySketchTooth.SketchLines

        ' first try to make sure that we at least have a spline and an arc
        If srtTS.Count = 1 And mySAr.Count = intArcCheck And mySL.Count = intLineCheck Then
        Else
            ' With the spur arguments (0 lines, 1 arc), the sketch must contain exactly one
            ' spline, one arc and no lines, or nothing is changed.
            UpdateSketchWithSpline = "The tooth sketch does not contains the original entities or they are invalid.  The tooth sketch will not be rebuilt."
            Exit Function
        End If
        mySpline = srtTS.Item(1)

        '  first we should defer the updates
        mySketchTooth.DeferUpdates = True

        obj = Nothing
        ' Only SplineCI entries are processed, and entities of any other type pass through the
        ' loop untouched.
        For Each obj In objLnsp
            If TypeOf (obj) Is SplineCI Then
                Dim objLs As SplineCI = obj
                Dim mySp(objLs.DB.Count) As Double

                Dim pCy As Integer
                Dim p As Object

                ' DB holds coordinates flattened as X1,Y1,X2,Y2,..., so data point k sits at
                ' indices 2(k-1) and 2(k-1)+1. That is why numSpts is half the array length; for
                ' example, 20 values give 10 points.
                mySp = objLs.DB

                ' first let's check to make sure that tooth has not already been rebuilt.
                ' get the original fit point count
                pCy = mySpline.FitPointCount
                ' get the actual fit point count
                numSpts = mySp.Length / 2
                ' if these two are the same this tooth has already been rebuilt
                '   since the fit point count gets rounded we will check to 
                '   see if we are within a thousandth
                If pCy = numSpts Then
                    ' if the fit point count is the same that is a good sign
                    ' now we might even want to check that the first and last points are the same.
                    Dim liPt As Short
                    Dim objSp As Inventor.SketchPoint
                    ' Two fit points are sampled. With pCy = 12, the first sample is fit point 3,
                    ' compared with mySp(4) and mySp(5), and the second is fit point 6, compared
                    ' with mySp(10) and mySp(11). The division result is rounded to even when
                    ' stored in a Short, so pCy = 10 samples point 2.
                    liPt = pCy / 4
                    objSp = mySpline.FitPoints.Item(liPt)
                    liPt = (liPt - 1) * 2

                    ' the values here are returned in MM but they are in the archived
                    '   file in inches so we have to convert to inches
                    If Math.Round(objSp.Geometry.X / dblCheck, 4) = Math.Round(mySp(liPt), 4) _
                    AndAlso Math.Round(objSp.Geometry.Y / dblCheck, 3) = Math.Round(mySp(liPt + 1), 3) Then
                        liPt = pCy / 2
                        objSp = mySpline.FitPoints.Item(liPt)
                        liPt = (liPt - 1) * 2
                        If Math.Round(objSp.Geometry.X / dblCheck, 4) = Math.Round(mySp(liPt), 4) _
                        AndAlso Math.Round(objSp.Geometry.Y / dblCheck, 4) = Math.Round(mySp(liPt + 1), 4) Then
                            ' Jumping to Done leaves the entity loop, so no later entity is
                            ' examined once the spline is found to match.
                            GoTo Done
                        End If
                    End If
                End If   '   If pCy = numSpts Then

                ' if we made it this far we are going to assume the tooth needs to be rebuilt.
                Dim obGeom As Inventor.Geometry
                Dim obPt As Inventor.Point2d     '  the original point
                Dim obSdPt As Inventor.SketchPoint2D   '  points that we use to draw our plane
                Dim dbAng As Double        '  the original angle this tooth face was built on
                Dim dbAngR As Double       '  used to round the angle for comparison 

                Dim x As Double
                Dim y As Double
                Dim xo As Double
                Dim yo As Double

                dbAng = 0
                con = Nothing
                tg = myCad.TransientGeometry

                mySpline.FitMethod = SplineFitMethodEnum.kSmoothSplineFit

                ' first we will delete any ground constraints
                For ls = mySpline.Constraints.Count To 1 Step -1
                    con = mySpline.Constraints.Item(ls)
                    If con.Type = ObjectTypeEnum.kGroundConstraintObject Then
                        con.Delete()
                    End If
                Next ls
                ' Exit For stops after the first ground is deleted, so the forward index is never
                ' used after the collection shrinks. At most one ground is removed from each end
                ' point.
                For ls = 1 To mySpline.FitPoints.Item(1).Constraints.Count
                    con = mySpline.FitPoints.Item(1).Constraints.Item(ls)
                    If con.Type = ObjectTypeEnum.kGroundConstraintObject Then
                        con.Delete()
                        Exit For
                    End If
                Next ls
                '   Get the last fit point and if there are any ground constraints on this point delete them
                For ls = 1 To mySpline.FitPoints.Item(pCy).Constraints.Count
                    con = mySpline.FitPoints.Item(pCy).Constraints.Item(ls)
                    If con.Type = ObjectTypeEnum.kGroundConstraintObject Then
                        con.Delete()
                        Exit For
                    End If
                Next ls

                ' dbAng stays 0, so the rotation leaves the stored coordinates unchanged.
                x = mySp(0) * Math.Cos(dbAng) + mySp(1) * Math.Sin(dbAng)
                y = -mySp(0) * Math.Sin(dbAng) + mySp(1) * Math.Cos(dbAng)

                Try
                    ' If the move fails, the point keeps its old position and is still grounded on
                    ' the next line.
                    mySpline.FitPoints.Item(1).MoveTo(tg.CreatePoint2d(x * dblCheck, y * dblCheck))
                Catch oError As Exception
                End Try

                ' The first point is grounded before the interior points move, so it stays fixed
                ' while they are dragged.
                mySketchTooth.GeometricConstraints.AddGround(mySpline.FitPoints.Item(1))

                ' These are the last data pair. With numSpts = 10 they are mySp(18) and mySp(19).
                x = mySp((numSpts * 2) - 2) * Math.Cos(dbAng) + mySp((numSpts * 2) - 1) * Math.Sin(dbAng)
                y = -mySp((numSpts * 2) - 2) * Math.Sin(dbAng) + mySp((numSpts * 2) - 1) * Math.Cos(dbAng)

                Try
                    mySpline.FitPoints.Item(pCy).MoveTo(tg.CreatePoint2d(x * dblCheck, y * dblCheck))
                Catch oError As Exception
                End Try

                mySketchTooth.GeometricConstraints.AddGround(mySpline.FitPoints.Item(pCy))

                ' Extra interior points are deleted from position 2 onward. For example, pCy = 12
                ' and numSpts = 10 give diffPts = 3, so two points are deleted and pCy drops to
                ' 10. The grounded last point keeps its place at the end.
                If numSpts < pCy Then
                    Dim diffPts As Short = (pCy - numSpts) + 1
                    ' if we have more fit points than we have spline then we will have to delete some
                    For lngT = 2 To diffPts
                        mySpline.FitPoints(lngT).Delete()
                        pCy -= 1
                    Next
                End If

                ' now move the remaining fit points
                For lngT = 1 To pCy - 2
                    x = mySp(lngT * 2)
                    y = mySp(lngT * 2 + 1)

                    mySpline.FitPoints.Item(lngT + 1).MoveTo(tg.CreatePoint2d(x * dblCheck, y * dblCheck))
                Next lngT
                '  check to see if we have added enough fit points or if
                '  we need to add more
                For lngT = numSpts - 2 To pCy - 1 Step -1
                    x = mySp(lngT * 2)
                    y = mySp(lngT * 2 + 1)

                    p = mySpline.InsertFitPoint(tg.CreatePoint2d(x * dblCheck, y * dblCheck), pCy, True)
                    If p Is Nothing Then
                        Exit For
                    End If
                Next lngT
                mySpline.FitMethod = SplineFitMethodEnum.kACADSplineFit

            End If

            If bl = False Then Exit For ' only want to try to rebuild the first spline found.

        Next obj

Done:

        ' Both the normal exit and the GoTo reach this line, so deferred updates are always
        ' switched back off once they were turned on. The earlier exits happen before updates are
        ' deferred.
        mySketchTooth.DeferUpdates = False

        If mySketchTooth IsNot Nothing Then
            mySketchTooth.Visible = blnV
        End If
        mySAr = Nothing
        mySpline = Nothing
        mySketchTooth = Nothing
        ' An empty string is returned even when no SplineCI entity was found.
        UpdateSketchWithSpline = ""
    End Function

#End Region

#Region "Update Sprocket CAD Model"

    ''' <summary>
    ''' Runs the base, tooth sketch and tooth extrusion steps in order, and each step runs only when
    ''' every earlier step returned an empty string.
    ''' </summary>
    Public Function UpdateSprocket(objCad As Object, strName As String, objCadPart As Object, myAP As AssyPosition) As String
        UpdateSprocket = ""

        UpdateSprocket = UpdateSprocketBase(objCad, objCadPart, grdEditModels.SelectedObject, myAP, "SketchRevolve" & strName)
        If UpdateSprocket = "" Then
            UpdateSprocket = UpdateSprocketToothSketch(objCad, objCadPart, grdEditModels.SelectedObject, myAP, "SketchTooth" & strName)
        End If
        If UpdateSprocket = "" Then
            UpdateSprocket = UpdateSprocketToothExtrusion(objCad, objCadPart, grdEditModels.SelectedObject, myAP)
        End If

    End Function

    ''' <summary>
    ''' Unlike the spur version, the sprocket thickness is not halved before doubling, so the
    ''' symmetric extent is twice the thickness. For example, 0.25 in gives 0.25 * 2.54 * 2 = 1.27
    ''' cm. A failed SetDistanceExtent is reported here.
    ''' </summary>
    Public Function UpdateSprocketToothExtrusion(objCad As Object, objCadPart As Object, objPartCI As Sprocket, myAP As AssyPosition) As String
    
        '   this function will update the height of the extrusion tooth
        Dim myCad As Inventor.Application

        Dim mySketchEx As Inventor.ExtrudeFeature
        Dim mySketchRevolve As Inventor.Sketch

        Dim strScName As String
        Dim dbScDistance As Double
        Dim dblCheck As Double

        Dim objLn As LineCI

        dbScDistance = CDbl(objPartCI.dblSprocketThickness)
        strScName = objPartCI.PartCAD(myAP, False).SketchExtrudeTooth.Name
        dblCheck = CDbl(2.54)

        objLn = objPartCI.PartCAD.SketchRevolveBase.SketchCI.Entities(2)

        mySketchEx = Nothing
        Dim myPart As Inventor.PartDocument = objCadPart
        Try
            mySketchEx = myPart.ComponentDefinition.Features.ExtrudeFeatures.Item(strScName)
        Catch oError As Exception
            UpdateSprocketToothExtrusion = "Could not find " & strScName
            Exit Function
        End Try
        If mySketchEx Is Nothing Then
            UpdateSprocketToothExtrusion = "Could not find " & strScName
            Exit Function
        End If

        Try
            mySketchEx.SetDistanceExtent(dbScDistance * dblCheck * 2, PartFeatureExtentDirectionEnum.kSymmetricExtentDirection)
        Catch oError As Exception
            UpdateSprocketToothExtrusion = "Could not set the distance extent for " & strScName
            Exit Function
        End Try

        mySketchEx = Nothing
        myPart = Nothing

        UpdateSprocketToothExtrusion = ""
    End Function

#End Region

#Region "Update Belt Pulley in CAD Model"

    ''' <summary>
    ''' Runs only the base step and passes no assembly position to it.
    ''' </summary>
    Public Function UpdateBeltPulley(objCad As Object, strName As String, objCadPart As Object) As String
        Dim myAP As AssyPosition = Nothing

        UpdateBeltPulley = UpdateBeltPulleyBase(objCad, objCadPart, grdEditModels.SelectedObject, myAP, "SketchRevolve" & strName)
    End Function

#End Region

End Class
