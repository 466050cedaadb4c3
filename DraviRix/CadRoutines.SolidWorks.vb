Namespace Global.DraviRix

Partial Module CadRoutines

#Region "Parts, planes and sketches"

    ''' <summary>
    ''' Starts a part document from the part template in the options, or from the CAD default part
    ''' template when the option is empty, and names the default planes. Returns Nothing when no
    ''' document could be started. Units are set by the caller (SetUnits), so myUnits is not used
    ''' here, as in StartNewAssembly.
    ''' </summary>
    Public Function StartNewPart(objCAD As SldWorks.SldWorks, myUnits As String) As Object
        Dim myTemplate As String
        Dim newdoc As Object

        If objCAD Is Nothing Then Return Nothing

        ' swDocPART = 1 selects the default part template.
        If objOptions.strTemplateFilePart = "" Then
            myTemplate = objCAD.GetDocumentTemplate(1, "", 0, 0, 0)
        Else
            myTemplate = objOptions.strTemplateFilePart
            If Not DetermineIfFileExists(myTemplate) Then
                MessageBox.Show(Text:="Can not find user specified template, attempting to use default template.", Caption:="DraviRix", Buttons:=MessageBoxButtons.OK)
                myTemplate = objCAD.GetDocumentTemplate(1, "", 0, 0, 0)
            End If
        End If

        newdoc = objCAD.NewDocument(myTemplate, 0, 0, 0)
        ' The caller reports a part that could not be started.
        If newdoc Is Nothing Then Return Nothing

        Try
            objCAD.ActiveDoc.ActiveView.FrameState = 1
        Catch ex As Exception
        End Try
        SetPlaneNames(newdoc, False)

        Return newdoc
    End Function

    ''' <summary>
    ''' Reads the names of the three default planes (the first three reference planes of the tree,
    ''' front, top and right) and of the origin, so a template in another language or with renamed
    ''' planes is still found. blnAssy fills the assembly copies, otherwise the part copies.
    ''' </summary>
    Private Sub SetPlaneNames(ByVal objDoc As Object, ByVal blnAssy As Boolean)
        Dim colPlanes As New Collection
        Dim strOrigin As String = ""
        Dim objFeature As Object
        Try
            objFeature = objDoc.FirstFeature
            Do While objFeature IsNot Nothing
                Select Case CStr(objFeature.GetTypeName2)
                    Case "RefPlane"
                        If colPlanes.Count < 3 Then colPlanes.Add(CStr(objFeature.Name))
                    Case "OriginProfileFeature"
                        If strOrigin = "" Then strOrigin = CStr(objFeature.Name)
                End Select
                objFeature = objFeature.GetNextFeature
            Loop
        Catch ex As Exception
        End Try

        ' A tree without its three planes keeps the names the module starts with.
        If colPlanes.Count = 3 Then
            If blnAssy Then
                strFrontPlaneAssy = colPlanes(1)
                strTopPlaneAssy = colPlanes(2)
                strRightPlaneAssy = colPlanes(3)
            Else
                strFrontPlanePart = colPlanes(1)
                strTopPlanePart = colPlanes(2)
                strRightPlanePart = colPlanes(3)
            End If
        End If
        If strOrigin <> "" Then
            If blnAssy Then
                strPoint1atOriginAssy = "Point1@" & strOrigin
            Else
                strPoint1atOriginPart = "Point1@" & strOrigin
            End If
        End If
    End Sub

    ''' <summary>
    ''' Name of default plane intPlane (1 front, 2 top, 3 right; 0 counts as front) of a part or an
    ''' assembly, as SetPlaneNames found it. Any other value gives the PlanesCI name, the name the
    ''' program gives its own planes.
    ''' </summary>
    Public Function strPlane(ByVal objCadDoc As Object, ByVal intPlane As Integer) As String
        Dim blnAssy As Boolean = TypeOf objCadDoc Is SldWorks.AssemblyDoc
        Select Case intPlane
            Case 0, 1
                Return If(blnAssy, strFrontPlaneAssy, strFrontPlanePart)
            Case 2
                Return If(blnAssy, strTopPlaneAssy, strTopPlanePart)
            Case 3
                Return If(blnAssy, strRightPlaneAssy, strRightPlanePart)
            Case Else
                Return CType(intPlane, PartFeaturesALL.PlanesCI).ToString
        End Select
    End Function

    ''' <summary>
    ''' Default plane index of a PlanesCI value: Origin and Front 1, Top 2, Right 3; the YZ plane is
    ''' the front plane and the XY plane the right plane, as CreateCadAxisAt00 pairs them.
    ''' </summary>
    Private Function PlaneIndexCI(ByVal mPlane As PartFeaturesALL.PlanesCI) As Integer
        Select Case mPlane
            Case PartFeaturesALL.PlanesCI.Origin, PartFeaturesALL.PlanesCI.Front, PartFeaturesALL.PlanesCI.csYZPlane
                Return 1
            Case PartFeaturesALL.PlanesCI.Top
                Return 2
            Case PartFeaturesALL.PlanesCI.Right, PartFeaturesALL.PlanesCI.XY_Plane
                Return 3
            Case Else
                Return mPlane.GetHashCode
        End Select
    End Function

    ''' <summary>
    ''' The reference plane feature of that name (case ignored), or Nothing.
    ''' </summary>
    Public Function GetPlaneObjectByName(ByVal objCadPart As Object, ByVal strName As String) As Object
        Dim objFeature As Object
        Try
            objFeature = objCadPart.FirstFeature
            Do While objFeature IsNot Nothing
                If CStr(objFeature.GetTypeName2) = "RefPlane" AndAlso String.Equals(CStr(objFeature.Name), strName, StringComparison.OrdinalIgnoreCase) Then
                    Return objFeature
                End If
                objFeature = objFeature.GetNextFeature
            Loop
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Name of the last feature of the part tree, "" for none.
    ''' </summary>
    Public Function GetLastSWFeature(ByVal objCadPart As Object) As String
        Dim objFeature As Object = Nothing
        Try
            objFeature = objCadPart.FeatureByPositionReverse(0)
        Catch ex As Exception
        End Try
        If objFeature Is Nothing Then Return ""
        Return CStr(objFeature.Name)
    End Function

    ''' <summary>
    ''' The tree feature of a sketch: the object itself when it is a feature, otherwise the feature
    ''' whose specific feature is that sketch. Nothing when it is not in the tree.
    ''' </summary>
    Private Function SketchFeatureCI(ByVal objCadPart As Object, ByVal objSketch As Object) As Object
        If objSketch Is Nothing Then Return Nothing
        If TypeOf objSketch Is SldWorks.Feature Then Return objSketch
        Dim objFeature As Object
        Try
            objFeature = objCadPart.FirstFeature
            Do While objFeature IsNot Nothing
                If objFeature.GetSpecificFeature2 Is objSketch Then Return objFeature
                objFeature = objFeature.GetNextFeature
            Loop
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens a 2D sketch on objPlane, or on the default plane of mPlane when objPlane is Nothing,
    ''' and returns its feature (Nothing when no sketch opened). A sketch given as the plane is
    ''' drawn into as it is. A sketch still open is closed first, since InsertSketch2 would
    ''' otherwise close it instead of opening a new one.
    ''' </summary>
    Public Function InsertNewSketch(ByVal objCadPart As Object, ByVal mPlane As PartFeaturesALL.PlanesCI, ByVal objPlane As Object) As Object
        If TypeOf objPlane Is SldWorks.Sketch Then Return objPlane
        DeactivateSketch(objCadPart)
        objCadPart.ClearSelection2(True)
        If objPlane Is Nothing Then
            objCadPart.SelectByID(strPlane(objCadPart, PlaneIndexCI(mPlane)), "PLANE", 0, 0, 0)
        Else
            objPlane.Select(True)
        End If
        objCadPart.InsertSketch2(True)
        Dim objSketch As Object = objCadPart.GetActiveSketch2
        If objSketch Is Nothing Then Return Nothing
        Return SketchFeatureCI(objCadPart, objSketch)
    End Function

    ''' <summary>
    ''' Closes the sketch being edited, 2D or 3D; nothing happens when none is open.
    ''' </summary>
    Public Sub DeactivateSketch(ByVal objCadPart As Object)
        Try
            Dim objSketch As Object = objCadPart.GetActiveSketch2
            If objSketch Is Nothing Then Exit Sub
            If objSketch.Is3D Then
                objCadPart.Insert3DSketch2(True)
            Else
                objCadPart.InsertSketch2(True)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Sketch"

    ''' <summary>
    ''' Draws the entities of Col, in collection order, into a new sketch on objPlane (or on the
    ''' default plane of mPlane) and returns the sketch feature. With mPlane ActiveSketch, or a sketch
    ''' given as objPlane, the entities go into that open sketch, which is returned. Returns Nothing
    ''' when Col is Nothing or no sketch could be opened. Pieces that meet (7 decimals for lines, 6 for
    ''' arcs, as entered) share a merged point, and a piece that ends at the start of its chain closes
    ''' it. objRevolveEntity is set only when a non-zero axis is given; dimension and constraint
    ''' partners may refer to it as -1. blnInternal plays no part in SolidWorks.
    ''' </summary>
    Public Function DrawSketch(ByVal objPart As Object, ByVal Col As Collection,
                               Optional ByVal mPlane As PartFeaturesALL.PlanesCI = PartFeaturesALL.PlanesCI.Origin,
                               Optional ByVal objPlane As Object = Nothing,
                               Optional ByRef objRevolveEntity As Object = Nothing,
                               Optional ByVal strName As String = "",
                               Optional ByVal mAxis As LineCI = Nothing,
                               Optional ByVal mUnits As Double = 1.0,
                               Optional ByVal RotateRad As Single = 0.0,
                               Optional ByVal blnInternal As Boolean = False) As Object
        If Col Is Nothing Then Return Nothing
        If objPart Is Nothing Then Return Nothing
        ' Slot 0 stays empty; lines, circles, arcs and splines take slots 1, 2, ... in order.
        Dim arrObjects(Col.Count) As Object
        Dim objSketch As Object
        If mPlane = PartFeaturesALL.PlanesCI.ActiveSketch Then
            objSketch = objPlane
        Else
            objSketch = InsertNewSketch(objPart, mPlane, objPlane)
        End If
        If objSketch Is Nothing Then Return Nothing

        Dim intCons As Short
        'Create Axis
        If Not mAxis Is Nothing Then
            ' An axis whose six coordinates are all zero counts as no axis.
            If Not (mAxis.Xs = 0 And mAxis.Ys = 0 And mAxis.Zs = 0 And mAxis.Xe = 0 And mAxis.Ye = 0 And mAxis.Ze = 0) Then
                objRevolveEntity = CreateLineCI(objPart, objSketch, mAxis.Xs, mAxis.Ys, mAxis.Zs, Nothing, mAxis.Xe, mAxis.Ye, mAxis.Ze, Nothing, mUnits, mAxis.Construction)
                For intCons = 0 To 2
                    Select Case mAxis.Restraint(intCons)
                        Case EntitiesCI.Restraints.Fixed
                            ConstraintFixedCI(objPart, objSketch, objRevolveEntity)
                        Case EntitiesCI.Restraints.Horizontal
                            ConstraintHorizontalCI(objPart, objSketch, objRevolveEntity)
                        Case EntitiesCI.Restraints.Vertical
                            ConstraintVerticalCI(objPart, objSketch, objRevolveEntity)
                    End Select
                Next
            End If
        End If

        Dim objStartPoint As Object = Nothing
        Dim objEndPoint As Object = Nothing
        Dim dblLastX As Double
        Dim dblLastY As Double
        Dim dblFirstX As Double
        Dim dblFirstY As Double
        Dim intI As Short
        For Each obj As Object In Col
            If TypeOf obj Is LineCI Then
                ' The line ends are turned clockwise by RotateRad; (1, 0) with pi/2 becomes (0, -1).
                Dim dblxs As Double = (obj.xs * Math.Cos(RotateRad)) + (obj.ys * Math.Sin(RotateRad))
                Dim dblys As Double = (-obj.xs * Math.Sin(RotateRad)) + (obj.ys * Math.Cos(RotateRad))
                Dim dblxe As Double = (obj.xe * Math.Cos(RotateRad)) + (obj.ye * Math.Sin(RotateRad))
                Dim dblye As Double = (-obj.xe * Math.Sin(RotateRad)) + (obj.ye * Math.Cos(RotateRad))
                intI = intI + 1
                If intI > 1 And Math.Round(dblLastX, 7) = Math.Round(dblxs, 7) And Math.Round(dblLastY, 7) = Math.Round(dblys, 7) And Not objEndPoint Is Nothing Then
                    ' The line starts on the previous end point; when it also ends where the chain
                    ' began it takes the chain's start point and closes the contour.
                    If Math.Round(dblFirstX, 7) = Math.Round(dblxe, 7) And Math.Round(dblFirstY, 7) = Math.Round(dblye, 7) And Not objStartPoint Is Nothing Then
                        arrObjects(intI) = CreateLineCI(objPart, objSketch, dblxs, dblys, obj.Zs, objEndPoint, dblxe, dblye, obj.Ze, objStartPoint, mUnits, obj.Construction)
                    Else
                        arrObjects(intI) = CreateLineCI(objPart, objSketch, dblxs, dblys, obj.Zs, objEndPoint, dblxe, dblye, obj.Ze, Nothing, mUnits, obj.Construction)
                    End If
                    If Not arrObjects(intI) Is Nothing Then objEndPoint = SketchPointAtCI(arrObjects(intI), dblxe * mUnits, dblye * mUnits)
                Else
                    ' A first line, or one that does not start on the previous end, begins a new chain.
                    ' A construction line never becomes the chain start.
                    arrObjects(intI) = CreateLineCI(objPart, objSketch, dblxs, dblys, obj.Zs, Nothing, dblxe, dblye, obj.Ze, Nothing, mUnits, obj.Construction)
                    dblFirstX = dblxs
                    dblFirstY = dblys
                    objStartPoint = Nothing
                    If Not arrObjects(intI) Is Nothing Then
                        If obj.Construction = False Then objStartPoint = SketchPointAtCI(arrObjects(intI), dblxs * mUnits, dblys * mUnits)
                        objEndPoint = SketchPointAtCI(arrObjects(intI), dblxe * mUnits, dblye * mUnits)
                    End If
                End If
                dblLastX = dblxe
                dblLastY = dblye
                AddEntityRelationsCI(objPart, objSketch, obj, arrObjects, intI, objRevolveEntity, mUnits)
            ElseIf TypeOf obj Is CircleCI Then
                intI = intI + 1
                arrObjects(intI) = CreateCircleCI(objPart, objSketch, obj.Xc, obj.Yc, obj.Zc, obj.Diameter, mUnits, obj.Construction)
                AddEntityRelationsCI(objPart, objSketch, obj, arrObjects, intI, objRevolveEntity, mUnits)
            ElseIf TypeOf obj Is RectangleCI Then
            ElseIf TypeOf obj Is EllipseCI Then
            ElseIf TypeOf obj Is ArcByCSECI Then
                intI = intI + 1
                ' Direction 1 runs counter-clockwise from start to end; any other value runs from
                ' end to start, which is the same arc drawn clockwise from start to end.
                Dim intDirection As Short = If(obj.Direction = 1, 1, -1)
                arrObjects(intI) = CreateArcCI(objPart, objSketch, obj.Xc, obj.Yc, obj.Zc, obj.Xs, obj.Ys, obj.Zs, Nothing, obj.Xe, obj.Ye, obj.Ze, Nothing, mUnits, obj.Construction, intDirection)
                If Not arrObjects(intI) Is Nothing Then
                    Dim objArcStart As Object = SketchPointAtCI(arrObjects(intI), obj.Xs * mUnits, obj.Ys * mUnits)
                    Dim objArcEnd As Object = SketchPointAtCI(arrObjects(intI), obj.Xe * mUnits, obj.Ye * mUnits)
                    If intI = 1 Then
                        dblFirstX = obj.Xs
                        dblFirstY = obj.Ys
                        objStartPoint = objArcStart
                    ElseIf Math.Round(dblLastX, 6) = Math.Round(obj.Xs, 6) And Math.Round(dblLastY, 6) = Math.Round(obj.Ys, 6) Then
                        ConstraintMergePointsCI(objEndPoint, objArcStart)
                        ' An arc that runs back to the chain start closes the contour.
                        If Math.Round(dblFirstX, 6) = Math.Round(obj.Xe, 6) And Math.Round(dblFirstY, 6) = Math.Round(obj.Ye, 6) Then
                            ConstraintMergePointsCI(objStartPoint, objArcEnd)
                        End If
                    End If
                    objEndPoint = objArcEnd
                End If
                dblLastX = obj.Xe
                dblLastY = obj.Ye
                AddEntityRelationsCI(objPart, objSketch, obj, arrObjects, intI, objRevolveEntity, mUnits)
            ElseIf TypeOf obj Is SplineCI Then
                Dim objSpline As SplineCI = obj
                Dim objSce As Object
                ' A spline takes a slot but is not stored in it, so partner offsets that land on it
                ' get Nothing.
                intI = intI + 1
                If objSpline.Is2d And objOptions.Tooth_Creation = Options.enmToothCreation.With_Arcs Then
                    objSce = CreateSeriesofArcs(objPart, objSketch, objSpline.DB, mUnits, objSpline.Construction, objOptions.Constrain_Involute_Sketch, RotateRad)
                Else
                    objSce = CreateSplineCI(objPart, objSketch, objSpline.DB, mUnits, objSpline.Is2d, objSpline.Construction, objOptions.Constrain_Involute_Sketch, RotateRad)
                End If
                ' A 2D spline joins the chain at its first and last points (turned as the spline
                ' routines turn them). A 3D spline closes itself and leaves the chain as it is.
                If Not objSce Is Nothing And objSpline.Is2d And objSpline.DB.Length >= 4 Then
                    Dim intLast As Integer = objSpline.DB.Length \ 2 - 1
                    Dim dblX0 As Double = objSpline.DB(0) * Math.Cos(RotateRad) + objSpline.DB(1) * Math.Sin(RotateRad)
                    Dim dblY0 As Double = -objSpline.DB(0) * Math.Sin(RotateRad) + objSpline.DB(1) * Math.Cos(RotateRad)
                    Dim dblXn As Double = objSpline.DB(intLast * 2) * Math.Cos(RotateRad) + objSpline.DB(intLast * 2 + 1) * Math.Sin(RotateRad)
                    Dim dblYn As Double = -objSpline.DB(intLast * 2) * Math.Sin(RotateRad) + objSpline.DB(intLast * 2 + 1) * Math.Cos(RotateRad)
                    Dim objFirstPiece As Object = objSce
                    Dim objLastPiece As Object = objSce
                    If TypeOf objSce Is Collection Then
                        objFirstPiece = objSce(1)
                        objLastPiece = objSce(objSce.Count)
                    End If
                    Dim objSceStart As Object = SketchPointAtCI(objFirstPiece, dblX0 * mUnits, dblY0 * mUnits)
                    If Not objEndPoint Is Nothing And Math.Round(dblLastX, 6) = Math.Round(dblX0, 6) And Math.Round(dblLastY, 6) = Math.Round(dblY0, 6) Then
                        ConstraintMergePointsCI(objEndPoint, objSceStart)
                    End If
                    If objStartPoint Is Nothing Then
                        dblFirstX = dblX0
                        dblFirstY = dblY0
                        objStartPoint = objSceStart
                    End If
                    dblLastX = dblXn
                    dblLastY = dblYn
                    objEndPoint = SketchPointAtCI(objLastPiece, dblXn * mUnits, dblYn * mUnits)
                End If
            End If
        Next
        ' The sketch is named only after all entities, constraints and dimensions are added.
        SetName(SketchFeatureCI(objPart, objSketch), strName)
        Return objSketch
    End Function

    ''' <summary>
    ''' The restraints, relations and dimensions of slot intI (three per entity). A partner code of
    ''' 0 is the sketch origin, -1 the revolve axis and n the entity drawn n places earlier.
    ''' Horizontal and vertical restraints apply to lines only; a circle takes its diameter and
    ''' concentric settings; an arc's diameter is placed at (0, 0).
    ''' </summary>
    Private Sub AddEntityRelationsCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal obj As Object, ByVal arrObjects() As Object,
                                     ByVal intI As Short, ByVal objRevolveEntity As Object, ByVal mUnits As Double)
        Dim blnLine As Boolean = TypeOf obj Is LineCI
        Dim blnCircle As Boolean = TypeOf obj Is CircleCI
        Dim objEntity As Object = arrObjects(intI)
        Dim intCons As Short
        For intCons = 0 To 2
            Select Case obj.Restraint(intCons)
                Case EntitiesCI.Restraints.Fixed
                    ConstraintFixedCI(objPart, objSketch, objEntity)
                Case EntitiesCI.Restraints.Horizontal
                    If blnLine Then ConstraintHorizontalCI(objPart, objSketch, objEntity)
                Case EntitiesCI.Restraints.Vertical
                    If blnLine Then ConstraintVerticalCI(objPart, objSketch, objEntity)
            End Select
            If obj.DimensionType(intCons) = EntitiesCI.DimensionOrient.None Then Continue For

            Dim intPartner As Integer = obj.DimensionPartner(intCons)
            Dim dblX As Double = obj.DimX(intCons) * mUnits
            Dim dblY As Double = obj.DimY(intCons) * mUnits
            Dim strDimName As String = obj.DimensionName(intCons)
            Dim objPartner As Object = Nothing
            If intPartner = 0 Then
                objPartner = GetOrigin(objPart)
            ElseIf intPartner = -1 Then
                objPartner = objRevolveEntity
            ElseIf intPartner > 0 And intPartner < intI Then
                objPartner = arrObjects(intI - intPartner)
            End If

            Select Case obj.DimensionType(intCons)
                Case EntitiesCI.DimensionOrient.Diameter
                    If blnLine Or blnCircle Then
                        ciAddDiameterDimension(objPart, objSketch, objEntity, dblX, dblY, 0, strDimName)
                    Else
                        ciAddDiameterDimension(objPart, objSketch, objEntity, 0, 0, 0, strDimName)
                    End If
                Case EntitiesCI.DimensionOrient.Concentric
                    ' Against the origin the centre is put on the origin point itself.
                    ConstraintConcentricCI(objPart, objSketch, objEntity, objPartner, intPartner <> 0)
                Case EntitiesCI.DimensionOrient.Horizontal
                    If Not blnCircle Then ciAddHorizontalDimension(objPart, objSketch, objEntity, objPartner, intPartner <> 0, dblX, dblY, 0, strDimName)
                Case EntitiesCI.DimensionOrient.Vertical
                    If Not blnCircle Then ciAddVerticalDimension(objPart, objSketch, objEntity, objPartner, intPartner <> 0, dblX, dblY, 0, strDimName)
                Case EntitiesCI.DimensionOrient.Equal
                    If Not blnCircle Then ConstraintEqualCI(objPart, objSketch, objEntity, objPartner)
                Case EntitiesCI.DimensionOrient.Parallel
                    If Not blnCircle Then ConstraintParallelCI(objPart, objSketch, objEntity, objPartner)
                Case EntitiesCI.DimensionOrient.Tangent
                    If Not blnCircle Then ConstraintTangentCI(objPart, objSketch, objEntity, objPartner)
                Case EntitiesCI.DimensionOrient.Coincident
                    If Not blnCircle Then ConstraintCoincidentCI(objPart, objSketch, objEntity, objPartner)
            End Select

            If Not blnLine Then Continue For
            Select Case obj.DimensionType(intCons)
                Case EntitiesCI.DimensionOrient.FreeLengthAngle
                    ' Angles against the origin are not negated; angles against another entity are.
                    ciAddDimensionAtAngle(objPart, objSketch, objEntity, objPartner, intPartner <> 0, dblX, dblY, 0, strDimName)
                Case EntitiesCI.DimensionOrient.TwoLineAngle
                    ciAddDimensionTwoLineAngle(objPart, objSketch, objEntity, objPartner, dblX, dblY, 0, strDimName)
                Case EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    ciAddFreeLengthHorizontalDimension(objPart, objSketch, objEntity, dblX, dblY, 0, strDimName)
                Case EntitiesCI.DimensionOrient.FreeLengthVertical
                    ciAddFreeLengthVerticalDimension(objPart, objSketch, objEntity, dblX, dblY, 0, strDimName)
                Case EntitiesCI.DimensionOrient.Colinear
                    ConstraintColinearCI(objPart, objSketch, objEntity, objPartner)
                Case EntitiesCI.DimensionOrient.Perpendicular
                    ConstraintPerpendicularCI(objPart, objSketch, objEntity, objPartner)
                Case EntitiesCI.DimensionOrient.Middle
                    ConstraintMiddleCI(objPart, objSketch, objEntity, objPartner)
                Case EntitiesCI.DimensionOrient.Pierce
                    ConstraintPierceCI(objPart, objSketch, objEntity, objPartner)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' The end point of a sketch segment nearest to (X, Y) in sketch units: a line's or arc's start
    ''' or end point, a spline's first or last fit point. Nothing when the segment has none.
    ''' </summary>
    Private Function SketchPointAtCI(ByVal objSegment As Object, ByVal X As Double, ByVal Y As Double) As Object
        If objSegment Is Nothing Then Return Nothing
        Dim objP1 As Object = Nothing
        Dim objP2 As Object = Nothing
        Try
            If TypeOf objSegment Is SldWorks.SketchPoint Then Return objSegment
            If TypeOf objSegment Is SldWorks.SketchSpline Then
                Dim objPoints As Object = objSegment.GetPoints2
                objP1 = objPoints(LBound(objPoints))
                objP2 = objPoints(UBound(objPoints))
            Else
                objP1 = objSegment.GetStartPoint2
                objP2 = objSegment.GetEndPoint2
            End If
        Catch ex As Exception
        End Try
        If objP1 Is Nothing Then Return objP2
        If objP2 Is Nothing Then Return objP1
        If (objP1.X - X) ^ 2 + (objP1.Y - Y) ^ 2 <= (objP2.X - X) ^ 2 + (objP2.Y - Y) ^ 2 Then Return objP1
        Return objP2
    End Function

    ''' <summary>
    ''' Line from (Xs, Ys, Zs) to (Xe, Ye, Ze) times mUnits. A given sketch point is used instead of
    ''' its coordinates and is merged with the new line's end, so the line shares that point with the
    ''' previous piece. Returns Nothing for a line of no length.
    ''' </summary>
    Public Function CreateLineCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal Xs As Double, ByVal Ys As Double, ByVal Zs As Double, ByVal objStartPoint As Object,
                                 ByVal Xe As Double, ByVal Ye As Double, ByVal Ze As Double, ByVal objEndPoint As Object, ByVal mUnits As Double, ByVal Construction As Boolean) As Object
        Dim dblXs As Double = Xs * mUnits, dblYs As Double = Ys * mUnits, dblZs As Double = Zs * mUnits
        Dim dblXe As Double = Xe * mUnits, dblYe As Double = Ye * mUnits, dblZe As Double = Ze * mUnits
        If Not objStartPoint Is Nothing Then
            dblXs = objStartPoint.X : dblYs = objStartPoint.Y : dblZs = objStartPoint.Z
        End If
        If Not objEndPoint Is Nothing Then
            dblXe = objEndPoint.X : dblYe = objEndPoint.Y : dblZe = objEndPoint.Z
        End If

        Dim objLine As Object = Nothing
        Try
            objLine = objCadPart.CreateLine2(dblXs, dblYs, dblZs, dblXe, dblYe, dblZe)
        Catch ex As Exception
        End Try
        If objLine Is Nothing Then Return Nothing

        ConstructionCI(objLine, Construction)
        If Not objStartPoint Is Nothing Then ConstraintMergePointsCI(objStartPoint, objLine.GetStartPoint2)
        If Not objEndPoint Is Nothing Then ConstraintMergePointsCI(objEndPoint, objLine.GetEndPoint2)
        Return objLine
    End Function

    ''' <summary>
    ''' Draws the x, y points of myArray (turned clockwise by RotateRad, times mUnits) as a chain of
    ''' three-point arcs: points 0-1-2, 2-3-4, ... An even point count ends with a line, and three
    ''' points in line give a line. Consecutive pieces share a merged point; with Fixed every piece
    ''' is fixed. Returns the pieces in order, or Nothing for fewer than two distinct points.
    ''' </summary>
    Public Function CreateSeriesofArcs(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal myArray() As Double, ByVal mUnits As Double,
                                       ByVal Construction As Boolean, ByVal Fixed As Boolean, ByVal RotateRad As Single) As Object
        If myArray Is Nothing Then Return Nothing

        ' Turned points, with repeats (to 6 decimals) left out.
        Dim colX As New List(Of Double)
        Dim colY As New List(Of Double)
        Dim I As Integer
        For I = 0 To myArray.Length \ 2 - 1
            Dim dblX As Double = myArray(I * 2) * Math.Cos(RotateRad) + myArray(I * 2 + 1) * Math.Sin(RotateRad)
            Dim dblY As Double = -myArray(I * 2) * Math.Sin(RotateRad) + myArray(I * 2 + 1) * Math.Cos(RotateRad)
            If colX.Count > 0 AndAlso Math.Round(colX(colX.Count - 1), 6) = Math.Round(dblX, 6) AndAlso Math.Round(colY(colY.Count - 1), 6) = Math.Round(dblY, 6) Then Continue For
            colX.Add(dblX)
            colY.Add(dblY)
        Next
        If colX.Count < 2 Then Return Nothing

        Dim colPieces As New Collection
        Dim objLastPoint As Object = Nothing
        Dim objPiece As Object
        I = 0
        Do While I < colX.Count - 1
            Dim intEnd As Integer
            objPiece = Nothing
            If I + 2 <= colX.Count - 1 Then
                intEnd = I + 2
                Dim x1 As Double = colX(I), y1 As Double = colY(I)
                Dim x2 As Double = colX(I + 1), y2 As Double = colY(I + 1)
                Dim x3 As Double = colX(intEnd), y3 As Double = colY(intEnd)
                ' Twice the signed area of the triangle: zero means the points are in line, a
                ' positive value that they turn counter-clockwise.
                Dim dblCross As Double = (x2 - x1) * (y3 - y1) - (y2 - y1) * (x3 - x1)
                If Math.Abs(dblCross) < 0.0000000001 Then
                    objPiece = CreateLineCI(objCadPart, objSketch, x1, y1, 0, objLastPoint, x3, y3, 0, Nothing, mUnits, Construction)
                Else
                    ' Centre of the circle through the three points.
                    Dim dblD As Double = 2 * (x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2))
                    Dim dblXc As Double = ((x1 * x1 + y1 * y1) * (y2 - y3) + (x2 * x2 + y2 * y2) * (y3 - y1) + (x3 * x3 + y3 * y3) * (y1 - y2)) / dblD
                    Dim dblYc As Double = ((x1 * x1 + y1 * y1) * (x3 - x2) + (x2 * x2 + y2 * y2) * (x1 - x3) + (x3 * x3 + y3 * y3) * (x2 - x1)) / dblD
                    objPiece = CreateArcCI(objCadPart, objSketch, dblXc, dblYc, 0, x1, y1, 0, Nothing, x3, y3, 0, Nothing, mUnits, Construction, If(dblCross > 0, 1S, -1S))
                    If Not objPiece Is Nothing Then ConstraintMergePointsCI(objLastPoint, SketchPointAtCI(objPiece, x1 * mUnits, y1 * mUnits))
                End If
            Else
                intEnd = I + 1
                objPiece = CreateLineCI(objCadPart, objSketch, colX(I), colY(I), 0, objLastPoint, colX(intEnd), colY(intEnd), 0, Nothing, mUnits, Construction)
            End If
            If Not objPiece Is Nothing Then
                If Fixed Then ConstraintFixedCI(objCadPart, objSketch, objPiece)
                colPieces.Add(objPiece)
                objLastPoint = SketchPointAtCI(objPiece, colX(intEnd) * mUnits, colY(intEnd) * mUnits)
            Else
                objLastPoint = Nothing
            End If
            I = intEnd
        Loop
        If colPieces.Count = 0 Then Return Nothing
        Return colPieces
    End Function

#End Region

#Region "Constraints"

    ' A relation SolidWorks refuses (already implied by others, or over-constraining) is left out;
    ' the sketch is still drawn.

    ''' <summary>
    ''' Adds a sketch relation ("sgFIXED", "sgHORIZONTAL2D" ...) to one entity.
    ''' </summary>
    Private Sub AddRelationCI(ByVal objPart As Object, ByVal strRelation As String, ByVal objEntity As Object)
        If objEntity Is Nothing Then Exit Sub
        SelectAndRelateCI(objPart, strRelation, New Object() {objEntity})
    End Sub

    ''' <summary>
    ''' Adds a sketch relation ("sgPARALLEL", "sgMERGEPOINTS" ...) between two entities.
    ''' </summary>
    Private Sub AddRelationCI(ByVal objPart As Object, ByVal strRelation As String, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        SelectAndRelateCI(objPart, strRelation, New Object() {objEntity1, objEntity2})
    End Sub

    Private Sub SelectAndRelateCI(ByVal objPart As Object, ByVal strRelation As String, ByVal objEntities() As Object)
        Try
            objPart.ClearSelection()
            For Each objEntity As Object In objEntities
                objEntity.Select(True)
            Next
            objPart.SketchAddConstraints(strRelation)
            objPart.ClearSelection()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A sketch point standing for the entity: the point itself, the centre of an arc or circle, the
    ''' start (or, with blnEnd, the end) of a line. Other entities (the origin) stand for themselves.
    ''' </summary>
    Private Function EntityPointCI(ByVal objEntity As Object, ByVal blnEnd As Boolean) As Object
        If objEntity Is Nothing Then Return Nothing
        Try
            If TypeOf objEntity Is SldWorks.SketchArc Then Return objEntity.GetCenterPoint2
            If TypeOf objEntity Is SldWorks.SketchLine Then
                If blnEnd Then Return objEntity.GetEndPoint2
                Return objEntity.GetStartPoint2
            End If
        Catch ex As Exception
        End Try
        Return objEntity
    End Function

    Public Sub ConstraintFixedCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity As Object)
        AddRelationCI(objPart, "sgFIXED", objEntity)
    End Sub

    Public Sub ConstraintHorizontalCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity As Object)
        AddRelationCI(objPart, "sgHORIZONTAL2D", objEntity)
    End Sub

    Public Sub ConstraintVerticalCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity As Object)
        AddRelationCI(objPart, "sgVERTICAL2D", objEntity)
    End Sub

    ''' <summary>
    ''' Equal length for lines, equal radius for arcs and circles.
    ''' </summary>
    Public Sub ConstraintEqualCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        AddRelationCI(objPart, "sgSAMELENGTH", objEntity1, objEntity2)
    End Sub

    Public Sub ConstraintParallelCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        AddRelationCI(objPart, "sgPARALLEL", objEntity1, objEntity2)
    End Sub

    Public Sub ConstraintTangentCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        AddRelationCI(objPart, "sgTANGENT", objEntity1, objEntity2)
    End Sub

    Public Sub ConstraintColinearCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        AddRelationCI(objPart, "sgCOLINEAR", objEntity1, objEntity2)
    End Sub

    ''' <summary>
    ''' The start point of the first entity (its centre for an arc or circle) lies on the second.
    ''' </summary>
    Public Sub ConstraintCoincidentCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        AddRelationCI(objPart, "sgCOINCIDENT", EntityPointCI(objEntity1, False), objEntity2)
    End Sub

    ''' <summary>
    ''' Concentric with another arc or circle; otherwise the centre is put on the partner's point
    ''' (the origin, or a line's end with blnUseEndSketchPoint, else its start).
    ''' </summary>
    Public Sub ConstraintConcentricCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object, ByVal blnUseEndSketchPoint As Boolean)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        If TypeOf objEntity2 Is SldWorks.SketchArc Then
            AddRelationCI(objPart, "sgCONCENTRIC", objEntity1, objEntity2)
        Else
            AddRelationCI(objPart, "sgCOINCIDENT", EntityPointCI(objEntity1, False), EntityPointCI(objEntity2, blnUseEndSketchPoint))
        End If
    End Sub

    ''' <summary>
    ''' Merges two sketch points of the sketch being edited into one, which joins two pieces or
    ''' closes a contour.
    ''' </summary>
    Public Sub ConstraintMergePointsCI(ByVal objPoint1 As Object, ByVal objPoint2 As Object)
        If objPoint1 Is Nothing Or objPoint2 Is Nothing Then Exit Sub
        If objPoint1 Is objPoint2 Then Exit Sub
        Dim objApp As SldWorks.SldWorks = objCAD
        If objApp Is Nothing Then objApp = GetCAD()
        If objApp Is Nothing Then Exit Sub
        AddRelationCI(objApp.ActiveDoc, "sgMERGEPOINTS", objPoint1, objPoint2)
    End Sub

#End Region

End Module
End Namespace
