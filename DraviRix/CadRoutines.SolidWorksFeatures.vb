Namespace Global.DraviRix

Partial Module CadRoutines

#Region "Features"

    ''' <summary>
    ''' Selects a feature (Select2) or a sketch entity (Select4) with a selection mark, adding to the
    ''' selection. False when nothing was selected.
    ''' </summary>
    Private Function SelectMarkedCI(ByVal objPart As Object, ByVal objEntity As Object, ByVal intMark As Integer) As Boolean
        If objEntity Is Nothing Then Return False
        Try
            If TypeOf objEntity Is SldWorks.Feature Then Return objEntity.Select2(True, intMark)
            Dim objData As Object = objPart.SelectionManager.CreateSelectData
            objData.Mark = intMark
            Return objEntity.Select4(True, objData)
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The last feature of the tree when it is not objBefore, i.e. the feature the call just made.
    ''' </summary>
    Private Function NewFeatureCI(ByVal objPart As Object, ByVal objBefore As Object) As Object
        Dim objLast As Object = objPart.FeatureByPositionReverse(0)
        If objLast Is objBefore Then Return Nothing
        Return objLast
    End Function

    ''' <summary>
    ''' Extrudes the sketch as a cut or a boss: dblDepth1 to the positive side and dblDepth2 to the
    ''' negative side of the sketch plane (mid plane when equal), times mUnits; through all both ways
    ''' with blnThroughAll. intSESide is the Solid Edge side constant and plays no part here. Returns
    ''' the feature, or Nothing.
    ''' </summary>
    Public Function ExtrudeSketchCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal mIsCut As Boolean, ByVal blnThroughAll As Boolean,
                                    ByVal dblDepth1 As Double, ByVal dblDepth2 As Double, ByVal mUnits As Double, ByVal strName As String, ByVal intSESide As Integer) As Object
        If objSketch Is Nothing Then Return Nothing
        If Not blnThroughAll And dblDepth1 + dblDepth2 = 0 Then Return Nothing

        DeactivateSketch(objPart)
        objPart.ClearSelection2(True)
        If Not SelectMarkedCI(objPart, SketchFeatureCI(objPart, objSketch), 0) Then Return Nothing

        ' End conditions: 0 blind, 1 through all, 6 mid plane (the depth is then the total).
        Dim blnSingleDir As Boolean = True
        Dim blnReverse As Boolean = False
        Dim intT1 As Integer = 0
        Dim intT2 As Integer = 0
        Dim dblD1 As Double = 0
        Dim dblD2 As Double = 0
        If blnThroughAll Then
            blnSingleDir = False
            intT1 = 1
            intT2 = 1
        ElseIf dblDepth1 = dblDepth2 Then
            intT1 = 6
            dblD1 = (dblDepth1 + dblDepth2) * mUnits
        ElseIf dblDepth2 = 0 Then
            dblD1 = dblDepth1 * mUnits
        ElseIf dblDepth1 = 0 Then
            blnReverse = True
            dblD1 = dblDepth2 * mUnits
        Else
            blnSingleDir = False
            dblD1 = dblDepth1 * mUnits
            dblD2 = dblDepth2 * mUnits
        End If

        Dim objFeature As Object = Nothing
        Try
            If mIsCut Then
                objFeature = objPart.FeatureManager.FeatureCut3(blnSingleDir, False, blnReverse, intT1, intT2, dblD1, dblD2, False, False, False, False, 0, 0,
                                                                False, False, False, False, False, True, True, True, True, False, 0, 0, False, False)
            Else
                objFeature = objPart.FeatureManager.FeatureExtrusion2(blnSingleDir, False, blnReverse, intT1, intT2, dblD1, dblD2, False, False, False, False, 0, 0,
                                                                      False, False, False, False, True, True, True, 0, 0, False)
            End If
        Catch ex As Exception
        End Try
        objPart.ClearSelection2(True)

        SetName(objFeature, strName)
        Return objFeature
    End Function

    ''' <summary>
    ''' Revolves the sketch by Degrees (a full turn for 0 or 360 and more) about Axis, a centreline
    ''' of the sketches, as a cut or a boss. Returns the feature, or Nothing with a message when the
    ''' CAD could not make it (an open profile, no axis).
    ''' </summary>
    Public Function RevolveSketchCI(ByVal objPartCAD As Object, objSketch As Object, Axis As Object, Degrees As Double, strName As String, mIsCut As Boolean) As Object
        If objSketch Is Nothing Then Return Nothing

        DeactivateSketch(objPartCAD)
        objPartCAD.ClearSelection2(True)
        If Not SelectMarkedCI(objPartCAD, SketchFeatureCI(objPartCAD, objSketch), 0) Then Return Nothing
        ' The axis of revolution takes selection mark 4.
        SelectMarkedCI(objPartCAD, Axis, 4)

        Dim dblAngle As Double = Degrees * Math.PI / 180
        If Degrees <= 0 Or Degrees >= 360 Then dblAngle = 2 * Math.PI

        Dim objRevolve As Object = Nothing
        Try
            objRevolve = objPartCAD.FeatureManager.FeatureRevolve2(True, True, False, mIsCut, False, False, 0, 0, dblAngle, 0, False, False, 0, 0, 0, 0, 0, True, True, True)
        Catch ex As Exception
        End Try
        objPartCAD.ClearSelection2(True)

        If objRevolve Is Nothing Then
            MessageBox.Show("The revolve " & strName & " could not be created. Its profile may not be closed.", "DraviRix", MessageBoxButtons.OK)
            Return Nothing
        End If
        SetName(objRevolve, strName)
        Return objRevolve
    End Function

    ''' <summary>
    ''' Selects the axis (mark 1: objAxis, else the axis named strAxis) and the features to copy (mark
    ''' 4: those of colFeatures, else the feature named strFeature) for a pattern. False, with the
    ''' selection cleared, when either is missing.
    ''' </summary>
    Private Function SelectPatternCI(ByVal objPart As Object, ByVal strFeature As String, ByVal colFeatures As Collection,
                                     ByVal strAxis As String, ByVal objAxis As Object) As Boolean
        DeactivateSketch(objPart)
        objPart.ClearSelection2(True)
        If Not SelectMarkedCI(objPart, objAxis, 1) Then
            If Not objPart.Extension.SelectByID2(strAxis, "AXIS", 0, 0, 0, True, 1, Nothing, 0) Then
                objPart.ClearSelection2(True)
                Return False
            End If
        End If

        Dim blnSeed As Boolean = False
        If Not colFeatures Is Nothing Then
            For Each objFeature As Object In colFeatures
                If SelectMarkedCI(objPart, objFeature, 4) Then blnSeed = True
            Next
        End If
        If Not blnSeed And strFeature <> "" Then
            blnSeed = objPart.Extension.SelectByID2(strFeature, "BODYFEATURE", 0, 0, 0, True, 4, Nothing, 0)
        End If
        If Not blnSeed Then objPart.ClearSelection2(True)
        Return blnSeed
    End Function

    ''' <summary>
    ''' Copies the features of colFeatures (or the feature named strFeature) about objAxis (or the
    ''' axis named strAxis): intTeeth instances dblSpacing radians apart. blnGeoPattern copies the
    ''' geometry as it is. PDforSEinUnits is the Solid Edge pattern radius and plays no part here.
    ''' </summary>
    Public Function PatternCircularCI(ByVal objCAD As Object, ByVal objPart As Object, ByVal strFeature As String, ByVal colFeatures As Collection,
                                      ByVal strAxis As String, Optional ByVal objAxis As Object = Nothing, Optional ByVal intTeeth As Integer = 0,
                                      Optional ByVal dblSpacing As Double = 0, Optional ByVal strName As String = "", Optional ByVal blnGeoPattern As Boolean = False,
                                      Optional ByVal PDforSEinUnits As Double = 0) As Object
        If intTeeth < 2 Then Return Nothing
        If Not SelectPatternCI(objPart, strFeature, colFeatures, strAxis, objAxis) Then Return Nothing

        Dim objPattern As Object = Nothing
        Try
            objPattern = objPart.FeatureManager.FeatureCircularPattern2(intTeeth, dblSpacing, False, "NULL", blnGeoPattern)
        Catch ex As Exception
        End Try
        objPart.ClearSelection2(True)
        SetName(objPattern, strName)
        Return objPattern
    End Function

    ''' <summary>
    ''' Copies the features of colFeatures (or the feature named strFeature) intTeeth times along
    ''' objAxis (or the axis named strAxis), dblSpacing metres apart.
    ''' </summary>
    Public Function PatternLinearCI(ByVal objCAD As Object, ByVal objPart As Object, ByVal strFeature As String, ByVal colFeatures As Collection,
                                    ByVal strAxis As String, ByVal objAxis As Object, ByVal intTeeth As Integer, ByVal dblSpacing As Double, ByVal strName As String) As Object
        If intTeeth < 2 Then Return Nothing
        If Not SelectPatternCI(objPart, strFeature, colFeatures, strAxis, objAxis) Then Return Nothing

        Dim objPattern As Object = Nothing
        Try
            objPattern = objPart.FeatureManager.FeatureLinearPattern2(intTeeth, dblSpacing, 1, 0, False, False, "NULL", "NULL", False)
        Catch ex As Exception
        End Try
        objPart.ClearSelection2(True)
        SetName(objPattern, strName)
        Return objPattern
    End Function

    ''' <summary>
    ''' Mirrors the feature named strFeature (mark 1) across the default plane of Plane (mark 2).
    ''' Returns the mirror feature, or Nothing.
    ''' </summary>
    Public Function MirrorCI(ByVal objCAD As Object, ByVal objPart As Object, ByVal strFeature As String, ByVal Plane As PartFeaturesALL.PlanesCI, ByVal strName As String) As Object
        DeactivateSketch(objPart)
        objPart.ClearSelection2(True)
        If Not objPart.Extension.SelectByID2(strFeature, "BODYFEATURE", 0, 0, 0, True, 1, Nothing, 0) Then Return Nothing
        If Not objPart.Extension.SelectByID2(strPlane(objPart, PlaneIndexCI(Plane)), "PLANE", 0, 0, 0, True, 2, Nothing, 0) Then
            objPart.ClearSelection2(True)
            Return Nothing
        End If

        Dim objBefore As Object = objPart.FeatureByPositionReverse(0)
        Try
            objPart.InsertMirrorFeature(False, False, False, False)
        Catch ex As Exception
        End Try
        objPart.ClearSelection2(True)
        Dim objMirror As Object = NewFeatureCI(objPart, objBefore)
        SetName(objMirror, strName)
        Return objMirror
    End Function

    ''' <summary>
    ''' Lofts the sketches of colSketches (profiles, mark 1, in collection order) as a cut or a boss,
    ''' along the guide curve sketch named strGuideCurve (mark 2) when it is given. Returns the loft,
    ''' or Nothing when fewer than two profiles could be selected or the loft failed.
    ''' </summary>
    Public Function InsertLoft(ByVal objPart As Object, ByVal colSketches As Collection, ByVal strName As String, ByVal mIsCut As Boolean, ByVal strGuideCurve As String) As Object
        If colSketches Is Nothing Then Return Nothing
        DeactivateSketch(objPart)
        objPart.ClearSelection2(True)
        Dim intProfiles As Integer = 0
        For Each objSketch As Object In colSketches
            If SelectMarkedCI(objPart, SketchFeatureCI(objPart, objSketch), 1) Then intProfiles += 1
        Next
        If intProfiles < 2 Then
            objPart.ClearSelection2(True)
            Return Nothing
        End If
        If strGuideCurve <> "" Then objPart.Extension.SelectByID2(strGuideCurve, "SKETCH", 0, 0, 0, True, 2, Nothing, 0)

        Dim objBefore As Object = objPart.FeatureByPositionReverse(0)
        Try
            If mIsCut Then
                objPart.InsertCutBlend(False, True, False, 1.0, 0, 0)
            Else
                objPart.InsertProtrusionBlend(False, True, False, 1.0, 0, 0)
            End If
        Catch ex As Exception
        End Try
        objPart.ClearSelection2(True)
        Dim objLoft As Object = NewFeatureCI(objPart, objBefore)
        SetName(objLoft, strName)
        Return objLoft
    End Function

    ''' <summary>
    ''' Splines the rows (x, y, z) of dblCoordinates, times mUnits, in a new 3D sketch named strName.
    ''' Y and z are negated from the design frame to the CAD frame, as CreatePlaneBy3Points places
    ''' its points. A row repeating the previous one (6 decimals) is left out. True when the spline
    ''' was made; False for fewer than two points.
    ''' </summary>
    Public Function CreateGuideCurve(ByVal objCadPart As Object, ByVal dblCoordinates(,) As Double, ByVal mUnits As Double, ByVal strName As String) As Boolean
        If dblCoordinates Is Nothing Then Return False
        Dim colPoints As New List(Of Double())
        Dim i As Integer
        For i = 0 To dblCoordinates.GetUpperBound(0)
            Dim dblPoint() As Double = {dblCoordinates(i, 0) * mUnits, -dblCoordinates(i, 1) * mUnits, -dblCoordinates(i, 2) * mUnits}
            If colPoints.Count > 0 Then
                Dim dblLast() As Double = colPoints(colPoints.Count - 1)
                If Math.Round(dblLast(0), 6) = Math.Round(dblPoint(0), 6) And Math.Round(dblLast(1), 6) = Math.Round(dblPoint(1), 6) And Math.Round(dblLast(2), 6) = Math.Round(dblPoint(2), 6) Then Continue For
            End If
            colPoints.Add(dblPoint)
        Next
        If colPoints.Count < 2 Then Return False

        DeactivateSketch(objCadPart)
        objCadPart.ClearSelection2(True)
        ' The first Insert3DSketch2 opens the 3D sketch, the second closes it.
        objCadPart.Insert3DSketch2(True)
        Dim objSketch As Object = objCadPart.GetActiveSketch2
        Dim objSpline As Object = Nothing
        For i = 0 To colPoints.Count - 1
            ' The first argument counts down to 0 at the last point, which makes the spline.
            objSpline = objCadPart.SketchSpline(CType(colPoints.Count - 1 - i, Short), colPoints(i)(0), colPoints(i)(1), colPoints(i)(2))
        Next
        objCadPart.Insert3DSketch2(True)
        SetName(SketchFeatureCI(objCadPart, objSketch), strName)
        Return Not objSpline Is Nothing
    End Function

#End Region

#Region "Helix"

    ''' <summary>
    ''' Makes the helix for a helical tooth or a worm thread: a plane dblOffset from RefPlane (flipped
    ''' with blnFlipDir), named strHelixPlaneName, sets the helix height and is returned in
    ''' objHelixPlane for the tooth sketch; a circle of dblDiameter about the origin, sketched on
    ''' RefPlane as strSketchName, carries the helix of pitch dblWormLead (times mUnits), named
    ''' strHelixName. Returns a collection whose first item is the helix; it is empty when the helix
    ''' could not be made. objSketch, Yc, intThreads and HelixPlane play no part in SolidWorks: the
    ''' tooth is swept along the helix by InsertHelixCut.
    ''' </summary>
    Public Function CreateHelix(objCadPart As Object, objSketch As Object, dblDiameter As Double, Yc As Double, intThreads As Single, RefPlane As PartFeaturesALL.PlanesCI,
                                dblOffset As Double, HelixPlane As PartFeaturesALL.PlanesCI, strHelixPlaneName As String, dblWormLead As Double, blnReversed As Boolean,
                                blnClockwised As Boolean, blnFlipDir As Boolean, strSketchName As String, strHelixName As String, ByRef objHelixPlane As Object,
                                mUnits As Double) As Collection
        Dim objCol As New Collection
        If dblWormLead = 0 Or dblOffset = 0 Then Return objCol

        Dim objRefPlane As Object = GetPlaneObjectByName(objCadPart, strPlane(objCadPart, PlaneIndexCI(RefPlane)))
        If objRefPlane Is Nothing Then Return objCol
        DeactivateSketch(objCadPart)
        objHelixPlane = CreatePlaneAtOffset(objCadPart, objRefPlane, PartFeaturesALL.PlanesCI.Origin, dblOffset * mUnits, blnFlipDir, strHelixPlaneName)

        Dim objCircleSketch As Object = InsertNewSketch(objCadPart, RefPlane, objRefPlane)
        If objCircleSketch Is Nothing Then Return objCol
        CreateCircleCI(objCadPart, objCircleSketch, 0, 0, 0, dblDiameter, mUnits, False)
        SetName(objCircleSketch, strSketchName)
        DeactivateSketch(objCadPart)

        objCadPart.ClearSelection2(True)
        If Not SelectMarkedCI(objCadPart, objCircleSketch, 0) Then Return objCol
        Dim objBefore As Object = objCadPart.FeatureByPositionReverse(0)
        Try
            ' HelixDef 2: defined by height and pitch; the revolutions follow from them.
            objCadPart.InsertHelix(blnReversed, blnClockwised, False, False, 2, Math.Abs(dblOffset) * mUnits, Math.Abs(dblWormLead) * mUnits,
                                   Math.Abs(dblOffset / dblWormLead), 0, 0)
        Catch ex As Exception
        End Try
        objCadPart.ClearSelection2(True)

        Dim objHelix As Object = NewFeatureCI(objCadPart, objBefore)
        If Not objHelix Is Nothing Then
            SetName(objHelix, strHelixName)
            objCol.Add(objHelix)
        End If
        Return objCol
    End Function

    ''' <summary>
    ''' Sweeps the tooth sketch (profile, mark 1) along the helix (path, mark 4) as a cut, or as a
    ''' boss when isCut is False, named strName. Returns a collection holding the sweep, empty when
    ''' it could not be made.
    ''' </summary>
    Public Function InsertHelixCut(objPart As Object, Sketch As Object, Helix As Object, strName As String, isCut As Boolean) As Collection
        Dim oCol As New Collection
        If Sketch Is Nothing Or Helix Is Nothing Then Return oCol

        DeactivateSketch(objPart)
        objPart.ClearSelection2(True)
        If Not SelectMarkedCI(objPart, SketchFeatureCI(objPart, Sketch), 1) Then Return oCol
        If Not SelectMarkedCI(objPart, Helix, 4) Then
            objPart.ClearSelection2(True)
            Return oCol
        End If

        Dim objSweep As Object = Nothing
        Try
            ' Twist control 0: the profile follows the path.
            If isCut Then
                objSweep = objPart.FeatureManager.InsertCutSwept4(False, True, 0, False, False, 0, 0, False, 0, 0, 0, 0, True, True, 0, True, True, True, False)
            Else
                objSweep = objPart.FeatureManager.InsertProtrusionSwept3(False, True, 0, False, False, 0, 0, False, 0, 0, 0, 0, True, True, True, 0, True)
            End If
        Catch ex As Exception
        End Try
        objPart.ClearSelection2(True)

        If Not objSweep Is Nothing Then
            SetName(objSweep, strName)
            oCol.Add(objSweep)
        End If
        Return oCol
    End Function

#End Region

#Region "Double enveloping worm"

    ''' <summary>
    ''' The points of a guide curve set collection (each a Double(2): x, y, z) as rows of an array.
    ''' </summary>
    Private Function GuidePointsCI(ByVal colPoints As Collection) As Double(,)
        If colPoints Is Nothing OrElse colPoints.Count = 0 Then Return Nothing
        Dim dblPoints(colPoints.Count - 1, 2) As Double
        Dim i As Integer = 0
        For Each objPoint As Object In colPoints
            dblPoints(i, 0) = objPoint(0)
            dblPoints(i, 1) = objPoint(1)
            dblPoints(i, 2) = objPoint(2)
            i += 1
        Next
        Return dblPoints
    End Function

    ''' <summary>
    ''' One four-sided section of the double-enveloping cut: a plane through the first three corners
    ''' (named strName), and on it a closed sketch of four lines through the corners in order, the
    ''' fourth corner taken onto the plane. Corners are design points (x, y, z) times mUnits. Returns
    ''' the sketch feature, or Nothing.
    ''' </summary>
    Private Function DoubleEnvelopingSectionCI(ByVal myCAD As Object, ByVal objCadPart As Object, ByVal objCorners() As Object, ByVal mUnits As Double, ByVal strName As String) As Object
        Dim dblPlanePoints(2, 2) As Double
        Dim k As Integer
        For k = 0 To 2
            dblPlanePoints(k, 0) = objCorners(k)(0)
            dblPlanePoints(k, 1) = objCorners(k)(1)
            dblPlanePoints(k, 2) = objCorners(k)(2)
        Next
        Dim objPlane As Object = CreatePlaneBy3Points(objCadPart, dblPlanePoints, strName, mUnits)
        If objPlane Is Nothing Then Return Nothing
        Dim objSketchFeature As Object = InsertNewSketch(objCadPart, PartFeaturesALL.PlanesCI.Origin, objPlane)
        If objSketchFeature Is Nothing Then Return Nothing

        ' Sketch coordinates of the corners: the model point (x, -y, -z) times mUnits, as
        ' CreatePlaneBy3Points placed them, through the sketch's model-to-sketch transform.
        Dim objSketch As Object = objCadPart.GetActiveSketch2
        Dim objTransform As Object = objSketch.ModelToSketchTransform
        Dim objMathUtil As Object = myCAD.GetMathUtility
        Dim dblX(3) As Double
        Dim dblY(3) As Double
        For k = 0 To 3
            Dim dblModel() As Double = {objCorners(k)(0) * mUnits, -objCorners(k)(1) * mUnits, -objCorners(k)(2) * mUnits}
            Dim objPoint As Object = objMathUtil.CreatePoint(dblModel).MultiplyTransform(objTransform)
            Dim dblSketch() As Double = objPoint.ArrayData
            dblX(k) = dblSketch(0)
            dblY(k) = dblSketch(1)
        Next

        ' Each line starts on the previous end and the last returns to the first start, so the
        ' section is closed with shared points.
        Dim objLine(3) As Object
        objLine(0) = CreateLineCI(objCadPart, objSketch, dblX(0), dblY(0), 0, Nothing, dblX(1), dblY(1), 0, Nothing, 1.0, False)
        For k = 1 To 3
            Dim objFrom As Object = SketchPointAtCI(objLine(k - 1), dblX(k), dblY(k))
            Dim objTo As Object = Nothing
            If k = 3 Then objTo = SketchPointAtCI(objLine(0), dblX(0), dblY(0))
            objLine(k) = CreateLineCI(objCadPart, objSketch, dblX(k), dblY(k), 0, objFrom, dblX((k + 1) Mod 4), dblY((k + 1) Mod 4), 0, objTo, 1.0, False)
        Next
        DeactivateSketch(objCadPart)
        Return objSketchFeature
    End Function

    ''' <summary>
    ''' Splines the path and the four guide curves in separate 3D sketches (Path01, Curve01 to
    ''' Curve04), builds four-sided sections along them (every tenth path point, and the last points
    ''' when the sampling stops short of them), and lofts the sections as a cut named
    ''' "ToothCutSweep" with the four curves as guides. Returns a collection whose only item is the
    ''' loft, Nothing when it failed. RotateRad plays no part here.
    ''' </summary>
    Public Function CreateDoubleEnvelopingToothCut(ByVal myCAD As Object, ByVal objCadPart As Object, ByVal colGuideCurves As GuideCurveSetCI, ByVal mUnits As Double, RotateRad As Single) As Collection
        Dim colResult As New Collection
        Dim objLoft As Object = Nothing
        If myCAD Is Nothing Then myCAD = GetCAD()

        CreateGuideCurve(objCadPart, GuidePointsCI(colGuideCurves.Path), mUnits, "Path01")
        CreateGuideCurve(objCadPart, GuidePointsCI(colGuideCurves.GuideCurve1), mUnits, "Curve01")
        CreateGuideCurve(objCadPart, GuidePointsCI(colGuideCurves.GuideCurve2), mUnits, "Curve02")
        ' GuideCurve4 is the third rail and GuideCurve3 the fourth: the section edges join rails 1,
        ' 2, 3, 4 and back to 1, so this order sets which corners are neighbours.
        CreateGuideCurve(objCadPart, GuidePointsCI(colGuideCurves.GuideCurve4), mUnits, "Curve03")
        CreateGuideCurve(objCadPart, GuidePointsCI(colGuideCurves.GuideCurve3), mUnits, "Curve04")

        Dim colRails() As Collection = {colGuideCurves.GuideCurve1, colGuideCurves.GuideCurve2, colGuideCurves.GuideCurve4, colGuideCurves.GuideCurve3}
        Dim colSections As New Collection
        Dim objCorners(3) As Object
        Dim k As Integer
        Dim Countg As Integer
        For Countg = 1 To colGuideCurves.Path.Count - 1 Step 10
            For k = 0 To 3
                objCorners(k) = colRails(k)(Countg)
            Next
            Dim objSection As Object = DoubleEnvelopingSectionCI(myCAD, objCadPart, objCorners, mUnits, "DoubleEnvelopingPlane" & Countg)
            If Not objSection Is Nothing Then colSections.Add(objSection)
        Next
        ' The loop leaves Countg one step past the last section; an end section is added when that
        ' section is short of the end of the path.
        If Not Countg - 10 >= colGuideCurves.Path.Count - 2 Then
            For k = 0 To 3
                objCorners(k) = colRails(k)(colRails(k).Count)
            Next
            Dim objSection As Object = DoubleEnvelopingSectionCI(myCAD, objCadPart, objCorners, mUnits, "DoubleEnvelopingPlaneEnd")
            If Not objSection Is Nothing Then colSections.Add(objSection)
        End If

        ' The sections are the loft profiles (mark 1) and the four curves its guides (mark 2).
        objCadPart.ClearSelection2(True)
        Dim intProfiles As Integer = 0
        For Each objSection As Object In colSections
            If SelectMarkedCI(objCadPart, objSection, 1) Then intProfiles += 1
        Next
        If intProfiles >= 2 Then
            For Each strCurve As String In {"Curve01", "Curve02", "Curve03", "Curve04"}
                objCadPart.Extension.SelectByID2(strCurve, "SKETCH", 0, 0, 0, True, 2, Nothing, 0)
            Next
            Dim objBefore As Object = objCadPart.FeatureByPositionReverse(0)
            Try
                objCadPart.InsertCutBlend(False, True, False, 1.0, 0, 0)
            Catch ex As Exception
            End Try
            objLoft = NewFeatureCI(objCadPart, objBefore)
            SetName(objLoft, "ToothCutSweep")
        End If
        objCadPart.ClearSelection2(True)

        colResult.Add(objLoft)
        Return colResult
    End Function

#End Region

End Module
End Namespace
