' Builds one Inventor sketch from a collection of 2D entity descriptions and returns it. It either
' reuses an active sketch or inserts a new one, then optionally draws a dash-dotted axis line that
' is handed back through objRevolveEntity. It walks the collection in order and turns each line,
' circle, arc or spline into sketch geometry. Consecutive lines and arcs whose ends meet are
' joined through shared sketch points, and a piece that returns to the chain's first point closes
' the loop. After each entity is created, its restraints, dimensions and constraints are applied;
' these can refer back to earlier entities, the origin or the axis.
Option Strict Off
Option Explicit On
Imports Inventor
Imports System.Math
Partial Module CadRoutines
    ''' <summary>
    ''' Coordinates in Col are in input units and are multiplied by mUnits when geometry or
    ''' dimensions are created. RotateRad turns every item about the sketch origin before it is
    ''' drawn. The returned sketch has been renamed to strName.
    ''' </summary>
    Public Function DrawSketch(ByVal objPart As Object, ByVal Col As Collection, ByVal mPlane As PartFeaturesALL.PlanesCI, ByVal objPlane As Object, ByRef objRevolveEntity As Object, ByVal strName As String, ByVal mAxis As LineCI, ByVal mUnits As Double, ByVal RotateRad As Single, ByVal blnInternal As Boolean) As Object
        ' A missing collection returns Nothing before any sketch, axis or status text is created,
        ' so objRevolveEntity keeps the caller's value.
        If Col Is Nothing Then Return Nothing
        frmDalnoNex.DrawStatusText("Creating " & strName)
        ' The array has Col.Count + 1 slots, 0 to Count, and filling starts at index 1. For
        ' example, four items use slots 1 to 4, and slot 0 stays empty.
        Dim arrObjects(Col.Count) As Object
        Dim objSketch As Object = New Object
        ' With ActiveSketch, objPlane is already a sketch and is drawn into directly; otherwise a
        ' new sketch is inserted on that plane.
        If mPlane = PartFeaturesALL.PlanesCI.ActiveSketch Then
            objSketch = objPlane
        Else
            objSketch = InsertNewSketch(objPart, mPlane, objPlane)
        End If
        Dim mRestraint As EntitiesCI.Restraints = EntitiesCI.Restraints.None
        Dim mDim As EntitiesCI.DimensionOrient = EntitiesCI.DimensionOrient.None
        Dim intCons As Short
        'Create Axis
        If Not mAxis Is Nothing Then
            ' An axis whose six coordinates are all zero counts as no axis, and objRevolveEntity
            ' is then left as passed in.
            If Not (mAxis.Xs = 0 And mAxis.Ys = 0 And mAxis.Zs = 0 And mAxis.Xe = 0 And mAxis.Ye = 0 And mAxis.Ze = 0) Then
                ' The axis is created unrotated, unlike the entities below. Because it is returned
                ' ByRef, the caller gets it back for a later revolve, and dimensions with partner
                ' -1 bind to it.
                objRevolveEntity = CreateLineCI(objPart, objSketch, mAxis.Xs, mAxis.Ys, mAxis.Zs, Nothing, mAxis.Xe, mAxis.Ye, mAxis.Ze, Nothing, mUnits, mAxis.Construction)
                objRevolveEntity.LineType = LineTypeEnum.kDashDottedLineType
                ' Each entity description carries three restraint slots, 0 to 2; each slot can add
                ' at most one fixed, horizontal or vertical constraint.
                For intCons = 0 To 2
                    mRestraint = mAxis.Restraint(intCons)
                    Select Case mRestraint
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
        ' This chain state is shared by lines, arcs and splines. objStartPoint is the first sketch
        ' point of the current closed-loop candidate, objEndPoint is the last point drawn, and the
        ' dblFirst and dblLast pairs hold the same positions in rotated input units for matching.
        Dim objStartPoint As Object = Nothing
        Dim objEndPoint As Inventor.SketchPoint = Nothing
        Dim dblLastX As Double
        Dim dblLastY As Double
        Dim dblFirstX As Double
        Dim dblFirstY As Double
        ' intI is the 1-based index of the current entity in arrObjects. It is advanced by lines,
        ' circles, arcs and splines alike, and relative partner offsets count through it.
        Dim intI As Short
        For Each obj In Col
            If TypeOf obj Is LineCI Then
                ' Rotates the line ends clockwise by RotateRad. For example, (1, 0) with RotateRad
                ' = pi/2 becomes (0, -1). Circles and arcs are turned the same way below, and
                ' splines pass RotateRad on to their own routine.
                Dim dblxs As Double = (obj.xs * Cos(RotateRad)) + (obj.ys * Sin(RotateRad))
                Dim dblys As Double = (-obj.xs * Sin(RotateRad)) + (obj.ys * Cos(RotateRad))
                Dim dblxe As Double = (obj.xe * Cos(RotateRad)) + (obj.ye * Sin(RotateRad))
                Dim dblye As Double = (-obj.xe * Sin(RotateRad)) + (obj.ye * Cos(RotateRad))
                intI = intI + 1
                ' The first item in the collection starts a new chain and records its start as the
                ' point a later piece must return to in order to close the loop.
                If intI = 1 Then
                    arrObjects(intI) = CreateLineCI(objPart, objSketch, dblxs, dblys, obj.Zs, Nothing, dblxe, dblye, obj.Ze, Nothing, mUnits, obj.Construction)
                    dblFirstX = dblxs
                    dblFirstY = dblys
                    ' A construction line does not become the loop start; the check after this
                    ' block can still fill it in from a later solid line.
                    If obj.Construction = False Then objStartPoint = arrObjects(intI).StartSketchPoint
                    objEndPoint = arrObjects(intI).EndSketchPoint
                Else
                    ' The start joins the previous end when both coordinates agree to 7 decimals.
                    ' For example, 2.00000003 and 2.0 both round to 2.0, so the new line reuses
                    ' the previous end sketch point instead of creating a new one.
                    If Round(dblLastX, 7) = Round(dblxs, 7) And Round(dblLastY, 7) = Round(dblys, 7) Then
                        ' If this line also ends where the chain began, it is drawn between the
                        ' two existing sketch points, and the loop closes without a loose
                        ' duplicate vertex.
                        If Round(dblFirstX, 7) = Round(dblxe, 7) And Round(dblFirstY, 7) = Round(dblye, 7) Then
                            ' The zero coordinates are paired with sketch point objects, so the
                            ' existing objEndPoint and objStartPoint supply both ends of the line.
                            arrObjects(intI) = CreateLineCI(objPart, objSketch, 0, 0, 0, objEndPoint, 0, 0, 0, objStartPoint, mUnits, obj.Construction)
                        Else
                            ' This line is connected only at its start; its end is a fresh point
                            ' at the rotated end coordinates.
                            arrObjects(intI) = CreateLineCI(objPart, objSketch, 0, 0, 0, objEndPoint, dblxe, dblye, obj.Ze, Nothing, mUnits, obj.Construction)
                        End If
                        ' The new end becomes the attachment point for the next connected piece.
                        objEndPoint = arrObjects(intI).EndSketchPoint
                    Else
                        ' A gap to the previous end starts a new chain. The first-point pair is
                        ' reset, so the closing test refers to this line's start from now on.
                        arrObjects(intI) = CreateLineCI(objPart, objSketch, dblxs, dblys, obj.Zs, Nothing, dblxe, dblye, obj.Ze, Nothing, mUnits, obj.Construction)
                        dblFirstX = dblxs
                        dblFirstY = dblys
                        If Not arrObjects(intI) Is Nothing Then
                            If obj.Construction = False Then objStartPoint = arrObjects(intI).StartSketchPoint
                            objEndPoint = arrObjects(intI).EndSketchPoint
                        End If
                    End If
                End If
                ' This covers a chain that began with construction lines: the first solid line
                ' that arrives while objStartPoint is still empty becomes the loop start.
                If Not arrObjects(intI) Is Nothing Then
                    If objStartPoint Is Nothing Then
                        If obj.Construction = False Then objStartPoint = arrObjects(intI).StartSketchPoint
                    End If
                End If
                ' The end is stored in rotated coordinates, the same space in which the next
                ' item's start is compared.
                dblLastX = dblxe
                dblLastY = dblye
                ' Each of the three slots can carry both a restraint and a dimension or constraint
                ' type, and these are applied independently.
                For intCons = 0 To 2
                    mRestraint = obj.Restraint(intCons)
                    Select Case mRestraint
                        Case EntitiesCI.Restraints.Fixed
                            ConstraintFixedCI(objPart, objSketch, arrObjects(intI))
                        Case EntitiesCI.Restraints.Horizontal
                            ConstraintHorizontalCI(objPart, objSketch, arrObjects(intI))
                        Case EntitiesCI.Restraints.Vertical
                            ConstraintVerticalCI(objPart, objSketch, arrObjects(intI))
                    End Select
                    mDim = obj.DimensionType(intCons)
                    Select Case mDim
                        Case EntitiesCI.DimensionOrient.FreeLengthAngle
                            Dim blnNeg As Boolean = True
                            Dim objAnglePartner As Object
                            ' DimensionPartner uses one convention throughout: 0 means the part
                            ' origin, -1 means the axis line, and any other value n means the
                            ' entity drawn n steps earlier.
                            If obj.DimensionPartner(intCons) = 0 Then
                                objAnglePartner = GetOrigin(objPart)
                                blnNeg = False
                            ElseIf obj.DimensionPartner(intCons) = -1 Then
                                objAnglePartner = objRevolveEntity
                            Else
                                ' For example, with intI = 5 and a partner of 2, the dimension is
                                ' placed against arrObjects(3), the entity drawn two items before.
                                objAnglePartner = arrObjects(intI - obj.DimensionPartner(intCons))
                            End If
                            ' Dimx and dimy are multiplied by mUnits, like geometry, so they set
                            ' the dimension text position in sketch units. The dimension value
                            ' itself is not passed; it follows from the drawn geometry.
                            ciAddDimensionAtAngle(objPart, objSketch, arrObjects(intI), objAnglePartner, blnNeg, obj.Dimx(intCons) * mUnits, obj.dimy(intCons) * mUnits, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.TwoLineAngle
                            Dim objAnglePartner As Object
                            If obj.DimensionPartner(intCons) = -1 Then
                                objAnglePartner = objRevolveEntity
                            Else
                                objAnglePartner = arrObjects(intI - obj.DimensionPartner(intCons))
                            End If
                            ciAddDimensionTwoLineAngle(objPart, objSketch, arrObjects(intI), objAnglePartner, obj.Dimx(intCons) * mUnits, obj.dimy(intCons) * mUnits, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            ciAddFreeLengthHorizontalDimension(objPart, objSketch, arrObjects(intI), obj.Dimx(intCons) * mUnits, obj.dimy(intCons) * mUnits, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.FreeLengthVertical
                            ciAddFreeLengthVerticalDimension(objPart, objSketch, arrObjects(intI), obj.Dimx(intCons) * mUnits, obj.dimy(intCons) * mUnits, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.Diameter
                            ciAddDiameterDimension(objPart, objSketch, arrObjects(intI), obj.Dimx(intCons) * mUnits, obj.dimy(intCons) * mUnits, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.Horizontal
                            Dim objDimPartner As Object
                            ' When measured against an entity, the dimension uses its end sketch
                            ' point. Against the origin, that flag is cleared.
                            Dim blnUseEndSketchPoint = True
                            If obj.DimensionPartner(intCons) = 0 Then
                                objDimPartner = GetOrigin(objPart)
                                blnUseEndSketchPoint = False
                            ElseIf obj.DimensionPartner(intCons) = -1 Then
                                objDimPartner = objRevolveEntity
                            Else
                                objDimPartner = arrObjects(intI - obj.DimensionPartner(intCons))
                            End If
                            ciAddHorizontalDimension(objPart, objSketch, arrObjects(intI), objDimPartner, blnUseEndSketchPoint, obj.Dimx(intCons) * mUnits, obj.dimy(intCons) * mUnits, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.Vertical
                            Dim objDimPartner As Object
                            Dim blnUseEndSketchPoint = True
                            If obj.DimensionPartner(intCons) = 0 Then
                                objDimPartner = GetOrigin(objPart)
                                blnUseEndSketchPoint = False
                            ElseIf obj.DimensionPartner(intCons) = -1 Then
                                objDimPartner = objRevolveEntity
                            Else
                                objDimPartner = arrObjects(intI - obj.DimensionPartner(intCons))
                            End If
                            ciAddVerticalDimension(objPart, objSketch, arrObjects(intI), objDimPartner, blnUseEndSketchPoint, obj.Dimx(intCons) * mUnits, obj.dimy(intCons) * mUnits, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.Equal
                            ' Pure geometric constraints always take a relative entity partner;
                            ' the 0 and -1 codes are not interpreted for them.
                            ConstraintEqualCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                        Case EntitiesCI.DimensionOrient.Parallel
                            ConstraintParallelCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                        Case EntitiesCI.DimensionOrient.Tangent
                            ConstraintTangentCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                        Case EntitiesCI.DimensionOrient.Concentric
                            Dim objDimPartner As Object
                            Dim blnUseEndSketchPoint = True
                            If obj.DimensionPartner(intCons) = 0 Then
                                objDimPartner = GetOrigin(objPart)
                                blnUseEndSketchPoint = False
                            Else
                                objDimPartner = arrObjects(intI - obj.DimensionPartner(intCons))
                            End If
                            ' Concentric accepts the origin (partner 0) or an earlier entity, but
                            ' it has no axis case.
                            ConstraintConcentricCI(objPart, objSketch, arrObjects(intI), objDimPartner, blnUseEndSketchPoint)
                        Case EntitiesCI.DimensionOrient.Coincident
                            ConstraintCoincidentCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                        Case EntitiesCI.DimensionOrient.Colinear
                            ConstraintColinearCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                        Case EntitiesCI.DimensionOrient.Perpendicular
                            ConstraintPerpendicularCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                        Case EntitiesCI.DimensionOrient.Middle
                            ConstraintMiddleCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                        Case EntitiesCI.DimensionOrient.Pierce
                            ConstraintPierceCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                    End Select
                Next
            ElseIf TypeOf obj Is CircleCI Then
                ' The centre is rotated as the line ends are.
                Dim dblxc As Double = obj.Xc, dblyc As Double = obj.Yc
                ' RotatePointDBL takes degrees, so the radian angle is converted here. For
                ' example, RotateRad = pi/2 becomes 90.
                RotatePointDBL(dblxc, dblyc, 0, 0, RotateRad * 180 / PI)
                intI = intI + 1
                ' Circles take an array slot but do not change the chain state, so a following
                ' line or arc is still matched against the last line or arc end.
                arrObjects(intI) = CreateCircleCI(objPart, objSketch, dblxc, dblyc, obj.Zc, obj.Diameter, mUnits, obj.Construction)
                For intCons = 0 To 2
                    mRestraint = obj.Restraint(intCons)
                    ' Only the Fixed restraint affects a circle; Horizontal and Vertical are
                    ' accepted and ignored.
                    Select Case mRestraint
                        Case EntitiesCI.Restraints.Fixed
                            ConstraintFixedCI(objPart, objSketch, arrObjects(intI))
                        Case EntitiesCI.Restraints.Vertical
                        Case EntitiesCI.Restraints.Horizontal
                    End Select
                    mDim = obj.DimensionType(intCons)
                    Select Case mDim
                        Case EntitiesCI.DimensionOrient.Diameter
                            ciAddDiameterDimension(objPart, objSketch, arrObjects(intI), obj.Dimx(intCons) * mUnits, obj.dimy(intCons) * mUnits, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.Concentric
                            Dim objDimPartner As Object
                            Dim blnUseEndSketchPoint = True
                            If obj.DimensionPartner(intCons) = 0 Then
                                objDimPartner = GetOrigin(objPart)
                                blnUseEndSketchPoint = False
                            Else
                                objDimPartner = arrObjects(intI - obj.DimensionPartner(intCons))
                            End If
                            ConstraintConcentricCI(objPart, objSketch, arrObjects(intI), objDimPartner, blnUseEndSketchPoint)
                    End Select
                Next
            ElseIf TypeOf obj Is RectangleCI Then
            ElseIf TypeOf obj Is EllipseCI Then
                ' Rectangle and ellipse items create no geometry and do not advance intI, so
                ' partner offsets in later items count past them.
                Dim objEllipse As EllipseCI = obj
            ElseIf TypeOf obj Is ArcByCSECI Then
                ' Centre, start and end are rotated as the line ends are.
                Dim dblxc As Double = obj.Xc, dblyc As Double = obj.Yc, dblxs As Double = obj.Xs, dblys As Double = obj.Ys, dblxe As Double = obj.Xe, dblye As Double = obj.Ye
                ' All three arc points are turned by the same angle about the origin, which keeps
                ' the arc's radius and sweep unchanged.
                RotatePointDBL(dblxc, dblyc, 0, 0, RotateRad * 180 / PI)
                RotatePointDBL(dblxs, dblys, 0, 0, RotateRad * 180 / PI)
                RotatePointDBL(dblxe, dblye, 0, 0, RotateRad * 180 / PI)
                intI = intI + 1
                ' The first arc starts the chain, the same way the first line does.
                If intI = 1 Then
                    arrObjects(intI) = CreateArcCI(objPart, objSketch, dblxc, dblyc, obj.Zc, dblxs, dblys, obj.Zs, Nothing, dblxe, dblye, obj.Ze, Nothing, mUnits, obj.Construction, obj.Direction)
                    dblFirstX = dblxs
                    dblFirstY = dblys
                    ' A non-positive Direction means the arc's sketch start and end lie opposite
                    ' to the path order. The chain points are therefore swapped, so objEndPoint is
                    ' always the end the next piece continues from.
                    If obj.Direction > 0 Then
                        objStartPoint = arrObjects(intI).StartSketchPoint
                        objEndPoint = arrObjects(intI).EndSketchPoint
                    Else
                        objStartPoint = arrObjects(intI).EndSketchPoint
                        objEndPoint = arrObjects(intI).StartSketchPoint
                    End If
                Else
                    ' Arcs are matched to 6 decimals, one fewer than lines.
                    If Round(dblLastX, 6) = Round(dblxs, 6) And Round(dblLastY, 6) = Round(dblys, 6) Then
                        If Round(dblFirstX, 6) = Round(dblxe, 6) And Round(dblFirstY, 6) = Round(dblye, 6) Then
                            ' A closing arc is drawn from the previous end to the chain start
                            ' using the existing sketch points, and both ends are supplied as
                            ' points with zero coordinates.
                            arrObjects(intI) = CreateArcCI(objPart, objSketch, dblxc, dblyc, obj.Zc, 0, 0, 0, objEndPoint, 0, 0, 0, objStartPoint, mUnits, obj.Construction, obj.Direction)
                            If obj.Direction > 0 Then
                                objEndPoint = arrObjects(intI).EndSketchPoint
                            Else
                                objEndPoint = arrObjects(intI).startSketchPoint
                            End If
                            ' A temporary solid profile tests whether the sketch now forms a
                            ' closed region; if building it throws, tmpProf stays Nothing.
                            Dim tmpProf As Profile = Nothing
                            Try
                                tmpProf = objSketch.Profiles.AddForSolid
                            Catch ex As Exception
                            End Try
                            Dim objProfClosed As Boolean
                            Try
                                ' objProfClosed keeps its default False if the profile is missing
                                ' or has no first item, so any failure here leads to the merge
                                ' below.
                                objProfClosed = tmpProf.Item(1).Closed
                            Catch ex As Exception
                            End Try
                            ' When the loop did not close on its own, the chain's start and end
                            ' points are merged explicitly to force closure.
                            If objProfClosed = False Then ConstraintMergePointsCI(objStartPoint, objEndPoint)
                            If Not tmpProf Is Nothing Then
                                ' The test profile is removed so that it does not remain in the
                                ' sketch as a feature input.
                                tmpProf.Delete()
                            End If
                        Else
                            arrObjects(intI) = CreateArcCI(objPart, objSketch, dblxc, dblyc, obj.Zc, 0, 0, 0, objEndPoint, dblxe, dblye, obj.Ze, Nothing, mUnits, obj.Construction, obj.Direction)
                        End If
                        ' The end is picked again from Direction for all connected arcs, so the
                        ' closing and open branches leave objEndPoint on the path-order end.
                        If obj.Direction > 0 Then
                            objEndPoint = arrObjects(intI).EndSketchPoint
                        Else
                            objEndPoint = arrObjects(intI).startSketchPoint
                        End If
                    Else
                        ' A disconnected arc draws free geometry but, unlike a disconnected line,
                        ' it does not reset dblFirst or objStartPoint. Later closing tests still
                        ' compare against the earlier chain start.
                        arrObjects(intI) = CreateArcCI(objPart, objSketch, dblxc, dblyc, obj.Zc, dblxs, dblys, obj.Zs, Nothing, dblxe, dblye, obj.Ze, Nothing, mUnits, obj.Construction, obj.Direction)
                        If obj.Direction > 0 Then
                            objEndPoint = arrObjects(intI).EndSketchPoint
                        Else
                            objEndPoint = arrObjects(intI).StartSketchPoint
                        End If
                    End If
                End If
                ' The arc end becomes the reference for joining the next piece.
                dblLastX = dblxe
                ' Because dblxe and dblye hold the path-order end, the next piece is matched
                ' against the arc's continuing end whatever its Direction.
                dblLastY = dblye
                ' The same three slots apply to arcs as to lines, but only the subset of dimension
                ' and constraint types handled below has any effect.
                For intCons = 0 To 2
                    mRestraint = obj.Restraint(intCons)
                    Select Case mRestraint
                        Case EntitiesCI.Restraints.Fixed
                            ConstraintFixedCI(objPart, objSketch, arrObjects(intI))
                        Case EntitiesCI.Restraints.Vertical
                        Case EntitiesCI.Restraints.Horizontal
                    End Select
                    mDim = obj.DimensionType(intCons)
                    Select Case mDim
                        Case EntitiesCI.DimensionOrient.Diameter
                            ' The diameter dimension of an arc is placed at position 0, 0, and the
                            ' arc's Dimx and Dimy values are not used here.
                            ciAddDiameterDimension(objPart, objSketch, arrObjects(intI), 0, 0, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.Horizontal
                            Dim objDimPartner As Object
                            Dim blnUseEndSketchPoint = True
                            ' Arc horizontal and vertical dimensions accept the origin or an
                            ' earlier entity; no axis case is handled.
                            If obj.DimensionPartner(intCons) = 0 Then
                                objDimPartner = GetOrigin(objPart)
                                blnUseEndSketchPoint = False
                            Else
                                objDimPartner = arrObjects(intI - obj.DimensionPartner(intCons))
                            End If
                            ciAddHorizontalDimension(objPart, objSketch, arrObjects(intI), objDimPartner, blnUseEndSketchPoint, obj.DimX(intCons) * mUnits, obj.Dimy(intCons) * mUnits, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.Vertical
                            Dim objDimPartner As Object
                            Dim blnUseEndSketchPoint = True
                            If obj.DimensionPartner(intCons) = 0 Then
                                objDimPartner = GetOrigin(objPart)
                                blnUseEndSketchPoint = False
                            Else
                                objDimPartner = arrObjects(intI - obj.DimensionPartner(intCons))
                            End If
                            ciAddVerticalDimension(objPart, objSketch, arrObjects(intI), objDimPartner, blnUseEndSketchPoint, obj.DimX(intCons) * mUnits, obj.Dimy(intCons) * mUnits, 0, obj.DimensionName(intCons))
                        Case EntitiesCI.DimensionOrient.Equal
                            ConstraintEqualCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                        Case EntitiesCI.DimensionOrient.Parallel
                            ConstraintParallelCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                        Case EntitiesCI.DimensionOrient.Tangent
                            ConstraintTangentCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                        Case EntitiesCI.DimensionOrient.Concentric
                            Dim objDimPartner As Object
                            Dim blnUseEndSketchPoint = True
                            If obj.DimensionPartner(intCons) = 0 Then
                                objDimPartner = GetOrigin(objPart)
                                blnUseEndSketchPoint = False
                            Else
                                objDimPartner = arrObjects(intI - obj.DimensionPartner(intCons))
                            End If
                            ConstraintConcentricCI(objPart, objSketch, arrObjects(intI), objDimPartner, blnUseEndSketchPoint)
                        Case EntitiesCI.DimensionOrient.Coincident
                            ConstraintCoincidentCI(objPart, objSketch, arrObjects(intI), arrObjects(intI - obj.DimensionPartner(intCons)))
                    End Select
                Next
            ElseIf TypeOf obj Is SplineCI Then
                Dim objSpline As SplineCI = obj
                Dim objSce = New Object
                ' The spline consumes an index, but its slot in arrObjects is not filled, so a
                ' later partner offset pointing at it gets an empty entry.
                intI = intI + 1
                ' A 2D spline is drawn as a series of arcs when the global tooth option asks for
                ' that; otherwise it becomes a spline joined at objEndPoint. In both routines,
                ' RotateRad is applied inside the called routine.
                If objSpline.Is2d And objOptions.Tooth_Creation = Options.enmToothCreation.With_Arcs Then
                    objSce = CreateSeriesofArcs(objPart, objSketch, objSpline.DB, mUnits, objSpline.Construction, objOptions.Constrain_Involute_Sketch, RotateRad)
                Else
                    objSce = CreateSplineCI(objPart, objSketch, objSpline.DB, objEndPoint, mUnits, objSpline.Is2d, objSpline.Construction, objOptions.Constrain_Involute_Sketch, RotateRad)
                End If
                If Not objSce Is Nothing Then
                    ' The spline becomes the chain start only when no start point exists and the
                    ' recorded first X is zero. In that case, the first pair is read back from the
                    ' created geometry.
                    If dblFirstX = 0 And dblFirstX = 0 And objStartPoint Is Nothing Then
                        dblFirstX = objSce.StartSketchPoint.Geometry.X / mUnits
                        dblFirstY = objSce.StartSketchPoint.Geometry.Y / mUnits
                        objStartPoint = objSce.StartSketchPoint
                    End If
                    ' Sketch geometry is in sketch units, so it is divided by mUnits to return to
                    ' input units for the next match. For example, with mUnits 0.1, a geometry X
                    ' of 2.5 gives 25.
                    dblLastX = objSce.EndSketchPoint.Geometry.X / mUnits
                    dblLastY = objSce.EndSketchPoint.Geometry.Y / mUnits
                    ' The spline's end sketch point becomes the attachment point, so a following
                    ' line or arc can connect to it.
                    objEndPoint = objSce.EndSketchPoint
                End If
                objSce = Nothing
            End If
        Next
        ' The sketch is renamed only after all geometry and constraints have been added, and the
        ' same object is returned to the caller.
        SetName(objSketch, strName)
        Return objSketch
    End Function
End Module
