Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math

' Tooth outline, face-gear sections and the CAD recipe of the spur.
Partial Public Class Spur

    <NonSerialized>
    Private m_blnDBMinimum As Boolean
    <NonSerialized>
    Private m_blnDBPreview As Boolean

#Region " Tooth outline "

    ''' <summary>
    ''' One tooth space as flat x, y pairs (CreateToothArray layout; racks and face gears: the
    ''' five-point rack layout). blnMinimum uses the smallest tooth thickness, blnPreview keeps the
    ''' point count low for the screen. Rebuilt when Recalculate is set or the arguments change.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property myDB(Optional ByVal blnMinimum As Boolean = False, Optional ByVal blnPreview As Boolean = False) As Double()
        Get
            If m_dblDB Is Nothing OrElse m_dblDB.Length < 10 OrElse Recalculate OrElse
               blnMinimum <> m_blnDBMinimum OrElse blnPreview <> m_blnDBPreview Then
                CreateToothArray(Me, m_dblDB, False, 0.0F, 0.0#, blnMinimum, IsGenerated, blnPreview)
                m_blnDBMinimum = blnMinimum
                m_blnDBPreview = blnPreview
                Recalculate = False
            End If
            Return m_dblDB
        End Get
    End Property

    ''' <summary>External hobbed/full-fillet teeth get the generated (trochoid) root; shaped and internal teeth a circular fillet.</summary>
    Private ReadOnly Property IsGenerated() As Boolean
        Get
            Return m_intKind = ExternalInternalRack.External And m_intManufacturingMethod <> ManufacturingMethod.Shaping
        End Get
    End Property

    ''' <summary>
    ''' Closed tooth-space sketch: the outline as a fit-point spline and the tip-circle arc that
    ''' closes it. dblFlankOffset thins each flank (crowning sections).
    ''' </summary>
    Private Function colToothEntities(ByVal dblFlankOffset As Double) As Collection
        Dim F As New Collection
        Dim db() As Double = Nothing
        CreateToothArray(Me, db, False, 0.0F, dblFlankOffset, False, IsGenerated, False)
        If db Is Nothing OrElse db.Length < 4 Then Return F
        Dim Sp1 As New SplineCI
        Sp1.DB = db
        Sp1.Is2d = True
        Sp1.Construction = False
        If Default1.objOptions.Constrain_Involute_Sketch Then
            Sp1.Restraint(0) = EntitiesCI.Restraints.Fixed
        Else
            Sp1.Restraint(0) = EntitiesCI.Restraints.None
        End If
        F.Add(Sp1)
        Dim A1 As New ArcByCSECI
        With A1
            .Xs = db(db.Length - 2)
            .Ys = db(db.Length - 1)
            .Xe = db(0)
            .Ye = db(1)
            .Xc = 0
            .Yc = 0
            ' External outlines end on +Y, so their arc back to the start runs clockwise.
            .Direction = If(m_intKind = ExternalInternalRack.Internal, 1, -1)
            .DimOrient(0) = EntitiesCI.DimensionOrient.Concentric
            .DimensionPartner(0) = 0
            If m_intKind = ExternalInternalRack.Internal Then
                .Layer = "MinorDia"
            Else
                .Layer = "MajorDia"
            End If
        End With
        F.Add(A1)
        Return F
    End Function

    ''' <summary>
    ''' The tooth sketch with its flank spline as the pieces a CAD sketch draws for it under the arcs
    ''' option: arcs through the points 0-1-2, 2-3-4, ..., a line where three points are in line and
    ''' for a last single step.
    ''' </summary>
    Private Function colFlankArcs(ByVal colIn As Collection) As Collection
        Dim F As New Collection
        For Each obj As Object In colIn
            If Not TypeOf obj Is SplineCI Then
                F.Add(obj)
                Continue For
            End If
            Dim db() As Double = CType(obj, SplineCI).DB
            Dim n As Integer = db.Length \ 2
            Dim i As Integer = 0
            Do While i < n - 1
                Dim k As Integer = Min(i + 2, n - 1)
                Dim x1 As Double = db(2 * i), y1 As Double = db(2 * i + 1)
                Dim x2 As Double = db(2 * i + 2), y2 As Double = db(2 * i + 3)
                Dim x3 As Double = db(2 * k), y3 As Double = db(2 * k + 1)
                Dim dblCross As Double = (x2 - x1) * (y3 - y1) - (y2 - y1) * (x3 - x1)
                If Abs(dblCross) < 0.0000000001 Then
                    F.Add(NewLine(x1, y1, x3, y3))
                Else
                    ' the centre from the second and third point measured from the first, as in
                    ' ArcForDXFfrom3Points, so nearly collinear points keep their digits
                    Dim bx As Double = x2 - x1, by As Double = y2 - y1, cx As Double = x3 - x1, cy As Double = y3 - y1
                    Dim d As Double = 2 * dblCross, b2 As Double = bx * bx + by * by, c2 As Double = cx * cx + cy * cy
                    Dim A As New ArcByCSECI
                    A.Xs = x1 : A.Ys = y1 : A.Xe = x3 : A.Ye = y3
                    A.Xc = x1 + (cy * b2 - by * c2) / d
                    A.Yc = y1 + (bx * c2 - cx * b2) / d
                    A.Direction = If(dblCross > 0, 1, -1)
                    F.Add(A)
                End If
                i = k
            Loop
        Next
        Return F
    End Function

    Private Function NewLine(ByVal xs As Double, ByVal ys As Double, ByVal xe As Double, ByVal ye As Double) As LineCI
        Dim L As New LineCI
        L.Xs = xs : L.Ys = ys : L.Xe = xe : L.Ye = ye
        Return L
    End Function

    ''' <summary>
    ''' Blank profile for the base revolve (x along the axis, y radius). The outside line comes second,
    ''' from side 1 to side 2, and the dimensions carry the names the edit-model update writes:
    ''' Side1 and Side2 (each face from the origin) and OutsideRadius (from the revolve axis).
    ''' </summary>
    Private Function colRevolveEntities() As Collection
        Dim F As New Collection
        Dim x1 As Double = -dblFaceWidth / 2, x2 As Double = dblFaceWidth / 2
        Dim y1, y2 As Double
        If m_intKind = ExternalInternalRack.Internal Then
            y1 = dblMinorDiameter / 2
            y2 = dblBlankOD / 2
        Else
            y1 = 0
            y2 = dblMajorDiameter / 2
        End If
        Dim L1 As LineCI = NewLine(x1, y1, x1, y2)
        L1.Restraint(0) = EntitiesCI.Restraints.Vertical
        L1.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
        L1.DimensionPartner(0) = 0
        L1.DimensionName(0) = "Side1"
        L1.DimX(0) = x1 / 2
        L1.DimY(0) = y2 * 1.2
        F.Add(L1)
        Dim L2 As LineCI = NewLine(x1, y2, x2, y2)
        L2.Restraint(0) = EntitiesCI.Restraints.Horizontal
        L2.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
        L2.DimensionPartner(0) = -1
        L2.DimensionName(0) = "OutsideRadius"
        L2.DimX(0) = x2 * 1.5
        L2.DimY(0) = y2 / 2
        F.Add(L2)
        Dim L3 As LineCI = NewLine(x2, y2, x2, y1)
        L3.Restraint(0) = EntitiesCI.Restraints.Vertical
        L3.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
        L3.DimensionPartner(0) = 0
        L3.DimensionName(0) = "Side2"
        L3.DimX(0) = x2 / 2
        L3.DimY(0) = y2 * 1.2
        F.Add(L3)
        Dim L4 As LineCI = NewLine(x2, y1, x1, y1)
        L4.Restraint(0) = EntitiesCI.Restraints.Horizontal
        F.Add(L4)
        Return F
    End Function

#End Region

#Region " Face gear "

    ''' <summary>
    ''' Section of a face-gear tooth at dblZ from the inner (pitch) radius, as lines with x across the
    ''' tooth (arc length) and y along the axis (pitch plane 0, tip at dblAddendum). The mate pinion
    ''' (intFaceGearMateTeeth) acts there like a rack of pressure angle cos α_R = R₀·cos α₀/R, and the
    ''' space equals the pinion tooth thickness on its radius r = R·z₁/z₂ (plus backlash).
    ''' blnSpace = False: the tooth (root, flank, tip, flank, root; callers skip the first line);
    ''' True: the closed space between two teeth, reaching past the tips, for the CAD cut.
    ''' </summary>
    Public Function colFaceGearSketchEntities(ByVal dblZ As Double, ByVal dblAddendum As Double, ByVal blnSpace As Boolean) As Collection
        Dim F As New Collection
        Dim z2 As Integer = intNumberOfTeeth
        Dim z1 As Integer = Max(1, m_intFaceGearMateTeeth)
        Dim m As Double = dblCirclePitch / PI
        Dim R0 As Double = dblPitchDiameter / 2
        Dim R As Double = R0 + dblZ
        Dim a0 As Double = AlphaT
        Dim ca As Double = R0 * Cos(a0) / R
        If ca > 1 Then ca = 1
        Dim aR As Double = Acos(ca)
        Dim r1 As Double = z1 * m / 2
        Dim rr As Double = R * z1 / z2
        Dim s1 As Double = 2 * rr * ((PI * m / 2) / (2 * r1) + (Tan(a0) - a0) - (Tan(aR) - aR))
        Dim p As Double = 2 * PI * R / z2
        Dim t As Double = Tan(aR)
        Dim ha As Double = dblAddendum
        Dim hf As Double = dblDedendum
        ' Half width of the face-gear tooth at height y: the rack's rolling line lies at r1 − r
        ' (the pinion axis stays r1 above the reference plane y = 0), its tooth there is p − s1 wide.
        Dim w0 As Double = (p - s1 - dblBacklash) / 2 - (rr - r1) * t
        If blnSpace Then
            Dim top As Double = ha + 0.5 * m
            Dim wTop As Double = p / 2 - Max(0, w0 - top * t)
            Dim wRoot As Double = Max(0, p / 2 - Max(0, w0 + hf * t))
            F.Add(NewLine(-wTop, top, -wRoot, -hf))
            F.Add(NewLine(-wRoot, -hf, wRoot, -hf))
            F.Add(NewLine(wRoot, -hf, wTop, top))
            F.Add(NewLine(wTop, top, -wTop, top))
            Return F
        End If
        Dim halfRoot As Double = Min(p / 2, Max(0, w0 + hf * t))
        Dim halfTip As Double = Max(0, w0 - ha * t)
        ' A pointed tooth ends where the flanks meet.
        Dim yTip As Double = ha
        If w0 - ha * t < 0 And t > 0 Then yTip = Max(-hf, w0 / t)
        F.Add(NewLine(-p / 2, -hf, -halfRoot, -hf))
        F.Add(NewLine(-halfRoot, -hf, -halfTip, yTip))
        F.Add(NewLine(-halfTip, yTip, halfTip, yTip))
        F.Add(NewLine(halfTip, yTip, halfRoot, -hf))
        F.Add(NewLine(halfRoot, -hf, p / 2, -hf))
        Return F
    End Function

#End Region

#Region " CAD recipe "

    ''' <summary>
    ''' CAD recipe: revolved blank, tooth-space cut (straight extrude; helical sweep along the lead;
    ''' loft through the crowning sections) patterned around the axis, hubs, bore and keyway. Racks
    ''' are an extruded bar with a linear pattern of spaces.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property PartCAD(Optional ByVal myAP As AssyPosition = Nothing, Optional ByVal blnForDXF As Boolean = False) As PartFeaturesALL
        Get
            Dim C As New PartFeaturesALL
            C.Units = Units
            C.PartName = strName
            If m_intKind = ExternalInternalRack.Rack Then
                RackCAD(C)
                Return C
            End If

            Dim L1 As LineCI = NewRevolveAxis()

            With C.SketchRevolveBase
                .Name = strName
                .SketchCI.Entities = colRevolveEntities()
                .SketchCI.SketchName = "SketchRevolve" & strName
                .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                .Axis = L1
                .Degrees = 360
                .IsCut = False
            End With

            With C.SketchExtrudeTooth
                .SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                .SketchCI.SketchName = "SketchTooth" & strName
                .Name = "ToothExtrudeCut" & strName
                .IsCut = True
                .intSideSE = 2
                .Offset = JoinedOffset(myAP)
                If m_intKind = ExternalInternalRack.Face Then
                    .SketchCI.Entities = colFaceGearSketchEntities(dblFaceWidth / 2, dblAddendum, True)
                    .SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                    .Offset = dblPitchDiameter / 2 + dblFaceWidth / 2
                    .Depth1 = dblFaceWidth / 2 + dblAddendum
                    .Depth2 = dblFaceWidth / 2 + dblAddendum
                Else
                    .SketchCI.Entities = colToothEntities(0)
                    If blnForDXF And Default1.objOptions.Tooth_Creation = Options.enmToothCreation.With_Arcs Then .SketchCI.Entities = colFlankArcs(.SketchCI.Entities)
                    ' A helical or sectionally crowned tooth is made by the sweep/loft below; the
                    ' sketch stays for CreateToothEntitiesOnly and a zero extrude adds nothing.
                    If isHelical Or intNumOfSketches > 1 Then
                        .Depth1 = 0
                        .Depth2 = 0
                    Else
                        .Depth1 = dblFaceWidth / 2
                        .Depth2 = dblFaceWidth / 2
                    End If
                End If
            End With

            If isHelical And m_intKind <> ExternalInternalRack.Face Then
                With C.HelicalGearTooth
                    .SketchCI.Entities = colToothEntities(0)
                    .SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                    .SketchCI.SketchName = "SketchHelicalTooth" & strName
                    .SketchName = "HelicalToothPlane" & strName
                    .CutName = "HelicalToothCut" & strName
                    .HelixName = "Helix" & strName
                    .HelixPlaneName = "HelixPlane" & strName
                    .IsCut = True
                    .dblHelixDiameter = dblPitchDiameter
                    .dblYc = 0
                    .dblWormLead = dblLead
                    ' Plane offset in inches: the sweep starts on one face and runs over the face width.
                    .dblPlaneOffset = -dblFaceWidth / 2 / Inch
                    .StartPlane = PartFeaturesALL.PlanesCI.Front
                    .ToothStartPlane = PartFeaturesALL.PlanesCI.Front
                    ' The coil turns about the gear's own axis (work axis 1).
                    .HelixPlane = PartFeaturesALL.PlanesCI.HelicalPlane
                    .Clockwise = (m_intHelixDirection = HelixDirection.Right_Hand)
                    .Reversed = False
                    .FlipPlaneDirection = False
                End With
            ElseIf intNumOfSketches > 1 And m_intKind <> ExternalInternalRack.Face Then
                With C.SketchLoftTooth
                    .Name = "CrownedToothLoft" & strName
                    .IsCut = True
                    .Offsetplane = PartFeaturesALL.PlanesCI.Front
                    .intSketches = intNumOfSketches
                    For i As Integer = 1 To intNumOfSketches
                        Dim S As New SketchCI
                        S.Entities = colToothEntities(CrowningOffset(i))
                        S.Plane = PartFeaturesALL.PlanesCI.Front
                        S.SketchName = "CrownSection" & i.ToString & strName
                        .Sketch(i - 1) = S
                        .Offset(i - 1) = CrowningSectionZ(i) / Inch
                    Next
                End With
            End If

            With C.Pattern
                .Name = "Pattern" & strName
                .Plane = PartFeaturesALL.PlanesCI.Front
                .PatternType = EntitiesCI.PatternType.Circular
                .RepeatIncrement = 2 * PI / intNumberOfTeeth
                .dblPatternRadius = dblPitchDiameter / 2
                .TeethToPattern = intTeethToPattern
                .blnGeoPattern = True
            End With

            If m_intKind = ExternalInternalRack.External Or m_intKind = ExternalInternalRack.Face Then
                With C.HubRevolve1
                    .SketchCI.Entities = colHubRevolveEntities(1, dblMidPlane)
                    .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    .SketchCI.SketchName = "HubSketchSide1"
                    .Name = "HubRevolve1"
                    .Degrees = 360
                    .IsCut = Not (Length(1) > 0)
                    .Axis = L1
                End With
                With C.HubRevolve2
                    .SketchCI.Entities = colHubRevolveEntities(2, dblMidPlane)
                    .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    .SketchCI.SketchName = "HubSketchSide2"
                    .Name = "HubRevolve2"
                    .Degrees = 360
                    .IsCut = Not (Length(2) > 0)
                    .Axis = L1
                End With
                With C.TaperBoreRevolve
                    .SketchCI.Entities = colBoreCutRevolveEntities(Me, 0)
                    .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                    .SketchCI.SketchName = "BoreRevolveSketch"
                    .Axis = L1
                    .Degrees = 360
                    .IsCut = True
                    .Name = "BoreRevolveCut"
                End With
                C.objBore = GetChildBoreObject(Me)
                With C.Keyway
                    .SketchCI.Entities = colKeyway(Me, 0)
                    .SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                    .SketchCI.SketchName = "KeywaySketch"
                    .Name = "Keyway"
                    .IsCut = True
                End With
            End If

            ' Pitch circle for the gear mates of the assembly.
            Dim Aux As New Collection
            Dim A1 As New ArcByCSECI
            With A1
                .Xc = 0 : .Yc = 0
                .Xs = dblPitchDiameter / 2 : .Ys = 0
                .Xe = dblPitchDiameter / 2 : .Ye = 0
                .Direction = 1
                .Construction = True
                .DimOrient(0) = EntitiesCI.DimensionOrient.Diameter
                .DimensionName(0) = "PitchDiameter"
                .DimX(0) = dblPitchDiameter / 4
                .DimY(0) = dblPitchDiameter / 4
            End With
            Aux.Add(A1)
            With C.AuxiliarySketch
                .SketchCI.Entities = Aux
                .SketchCI.SketchName = "AuxiliarySketch" & strName
                .SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                .Depth1 = 0
                .Depth2 = 0
            End With
            Return C
        End Get
    End Property

    ''' <summary>Sketch-plane offset of the tooth cut of a part joined to another (mid planes stacked).</summary>
    Private Function JoinedOffset(ByVal myAP As AssyPosition) As Double
        If myAP Is Nothing Then Return 0
        If Not (myAP.intMateType = MateType.Joined_Part_Side_1 Or myAP.intMateType = MateType.Joined_Part_Side_2) Then Return 0
        Dim child As Object = myAP.objComponent
        If child Is Nothing OrElse child Is Me Then Return 0
        Dim d As Double = Me.dblMidPlane + child.dblMidPlane / child.Inch * Me.Inch
        If myAP.intMateType = MateType.Joined_Part_Side_2 Then d = -d
        Return d
    End Function

    ''' <summary>Rack: bar from the tip line to the back, one space cut repeated every circular pitch.</summary>
    Private Sub RackCAD(ByVal C As PartFeaturesALL)
        Dim p As Double = dblCirclePitch
        Dim z As Integer = intNumberOfTeeth
        Dim ha As Double = dblAddendum, hf As Double = dblDedendum
        Dim t As Double = Tan(AlphaT)
        Dim s As Double = dblToothThicknessMaximum
        Dim xBack As Double = dblPitchDepthRack
        Dim y0 As Double = -p / 2, y1 As Double = (z - 0.5) * p
        Dim B As New Collection
        B.Add(NewLine(-ha, y0, xBack, y0))
        B.Add(NewLine(xBack, y0, xBack, y1))
        B.Add(NewLine(xBack, y1, -ha, y1))
        B.Add(NewLine(-ha, y1, -ha, y0))
        With C.SketchExtrudeBase
            .SketchCI.Entities = B
            .SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            .SketchCI.SketchName = "SketchRackBar" & strName
            .Name = "RackBar" & strName
            .Depth1 = dblFaceWidth / 2
            .Depth2 = dblFaceWidth / 2
            .IsCut = False
            .intSideSE = 2
        End With
        ' Space centred on y = −p/2, between the tooth on y = −p and the tooth on y = 0; it reaches
        ' half a module past the tip line.
        Dim e As Double = 0.5 * (p / PI)
        Dim hTip As Double = s / 2 - ha * t
        Dim hRoot As Double = s / 2 + hf * t
        Dim yc As Double = -p / 2
        Dim wTop As Double = p / 2 - hTip + e * t
        Dim wRoot As Double = Max(0, p / 2 - hRoot)
        Dim colSpace As New Collection
        colSpace.Add(NewLine(-ha - e, yc - wTop, hf, yc - wRoot))
        colSpace.Add(NewLine(hf, yc - wRoot, hf, yc + wRoot))
        colSpace.Add(NewLine(hf, yc + wRoot, -ha - e, yc + wTop))
        colSpace.Add(NewLine(-ha - e, yc + wTop, -ha - e, yc - wTop))
        With C.SketchExtrudeTooth
            .SketchCI.Entities = colSpace
            .SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            .SketchCI.SketchName = "SketchTooth" & strName
            .Name = "ToothExtrudeCut" & strName
            .Depth1 = dblFaceWidth / 2
            .Depth2 = dblFaceWidth / 2
            .IsCut = True
            .intSideSE = 2
        End With
        If isHelical Then
            With C.HelicalRackTooth
                .SketchCI.Entities = colSpace
                .SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                .SketchName = "SketchHelicalRackTooth" & strName
                .CutName = "HelicalRackToothCut" & strName
                .IsCut = True
                .dblHelixAngle = dblHelicalAngle
                .dblHelixDepth = dblFaceWidth
            End With
        End If
        With C.Pattern
            .Name = "Pattern" & strName
            .Plane = PartFeaturesALL.PlanesCI.Front
            .PatternType = EntitiesCI.PatternType.Linear
            .RepeatIncrement = p
            .TeethToPattern = z + 1
            .blnGeoPattern = True
        End With
    End Sub

#End Region

End Class
