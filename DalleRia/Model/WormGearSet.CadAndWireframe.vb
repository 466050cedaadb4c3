Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math

Partial Public Class WormGearSet

#Region "CAD"

    ''' <summary>
    ''' Wheel recipe: the blank (rim with the throat arc about the worm axis) revolved about X, the
    ''' tooth space lofted through worm-thread sections on planes turned about the worm axis and
    ''' patterned once per tooth, then the hubs, bore and keyway.
    ''' </summary>
    Public Function PartCADGear(ByVal myAP As AssyPosition) As PartFeaturesALL
        Dim F As New PartFeaturesALL
        Dim sngDegrees As Single = 360
        F.Units = Me.Inch
        F.PartName = Me.strName & "_wheel"
        If m_intCutMethod = CutMethod.Cavity Then
            F.WormWheelCutMethod = PartFeaturesALL.WormWheelCutType.Cavity
        Else
            F.WormWheelCutMethod = PartFeaturesALL.WormWheelCutType.Loft
        End If
        Dim lineAxis As LineCI = NewRevolveAxis()

        F.SketchRevolveBase.Axis = lineAxis
        F.SketchRevolveBase.Name = Me.strName & "_wheel"
        F.SketchRevolveBase.Degrees = sngDegrees
        F.SketchRevolveBase.IsCut = False
        F.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
        F.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & Me.strName
        F.SketchRevolveBase.SketchCI.Entities = colWheelRevolveEntities()

        ' Worm thread sections on planes through the worm axis, each turned by θ and moved along
        ' the axis by lead × θ / 2π.
        Dim intSk As Integer = 5
        Dim rTip As Double = dblWormOD / 2
        Dim dblThetaMax As Double = Asin(Min(0.95, dblGearFaceWidth / 2 / rTip)) * 1.1
        F.SketchLoftTooth.Name = "WheelToothLoft" & Me.strName
        F.SketchLoftTooth.IsCut = True
        F.SketchLoftTooth.intSketches = intSk
        F.SketchLoftTooth.dblWormAxisDist = dblCenterDistance
        For i As Integer = 0 To intSk - 1
            Dim theta As Double = -dblThetaMax + 2 * dblThetaMax * i / (intSk - 1)
            Dim u As Double = dblWormLead * theta / (2 * PI)
            If m_intDirection = Direction.Left_Hand Then u = -u
            Dim S As New SketchCI
            S.Plane = PartFeaturesALL.PlanesCI.WormGearToothByWormAxis
            S.dblPlaneAngle = theta / Rad
            S.SketchName = "WheelToothSketch" & (i + 1).ToString
            S.Entities = colThreadSection(u)
            F.SketchLoftTooth.Sketch(i) = S
            F.SketchLoftTooth(i) = 0
            F.SketchLoftTooth.blnPlaneDirection(i) = False
        Next

        F.Pattern.Name = "Pattern" & Me.strName
        F.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
        F.Pattern.PatternType = EntitiesCI.PatternType.Circular
        F.Pattern.RepeatIncrement = 2 * PI / m_intNumberOfTeeth
        F.Pattern.TeethToPattern = m_intNumberOfTeeth
        F.Pattern.dblPatternRadius = dblPitchDiameter / 2
        F.Pattern.blnGeoPattern = True

        AddGearHubsBoreAndKeyway(F, lineAxis, sngDegrees, dblMidPlane)
        Return F
    End Function

    ''' <summary>
    ''' Half section of the wheel blank (X along the wheel axis from the mid plane, Y the radius):
    ''' the sides up to the outside diameter and the throat arc of radius C − Dt / 2 about the worm
    ''' axis at (0, C).
    ''' </summary>
    Private Function colWheelRevolveEntities() As Collection
        Dim colE As New Collection
        Dim xb As Double = dblGearFaceWidth / 2
        Dim C As Double = dblCenterDistance
        Dim Rt As Double = C - dblThroatDiameter / 2
        Dim Ro As Double = dblGearOD / 2
        If xb >= Rt * 0.999 Then xb = Rt * 0.999
        Dim xo As Double = Sqrt(Max(0, Rt * Rt - (C - Ro) * (C - Ro)))
        Dim L As LineCI
        Dim xa As Double, ya As Double
        If xo < xb Then
            xa = xo
            ya = Ro
        Else
            xa = xb
            ya = C - Sqrt(Rt * Rt - xb * xb)
        End If
        L = NewLineCI(colE, -xb, 0, -xb, ya, EntitiesCI.Restraints.Vertical)
        L.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
        L.DimensionPartner(0) = 0
        L.DimensionName(0) = "FaceWidth"
        L.DimX(0) = 0
        L.DimY(0) = -Ro * 0.1
        If xa < xb Then
            L = NewLineCI(colE, -xb, Ro, -xa, Ro, EntitiesCI.Restraints.Horizontal)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = "OutsideRadius"
            L.DimX(0) = -xb * 1.5
            L.DimY(0) = Ro / 2
        End If
        Dim A As New ArcByCSECI
        A.Xc = 0
        A.Yc = C
        A.Xs = -xa
        A.Ys = ya
        A.Xe = xa
        A.Ye = ya
        A.Direction = 1
        A.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
        A.DimensionPartner(0) = 0
        A.DimensionName(0) = "ThroatRadius"
        A.DimX(0) = 0
        A.DimY(0) = (C - Rt) / 2
        colE.Add(A)
        If xa < xb Then NewLineCI(colE, xa, Ro, xb, Ro, EntitiesCI.Restraints.Horizontal)
        NewLineCI(colE, xb, ya, xb, 0, EntitiesCI.Restraints.Vertical)
        NewLineCI(colE, xb, 0, -xb, 0, EntitiesCI.Restraints.Horizontal)
        Return colE
    End Function

    ''' <summary>
    ''' Axial section of one worm thread, as it cuts the wheel: x along the worm axis (centred at
    ''' u), y the height above the wheel axis, C − ρ for a radius ρ about the worm axis. It runs
    ''' from the worm tip plus clearance up past the wheel outside diameter; the first entity is a
    ''' flank as a spline.
    ''' </summary>
    Private Function colThreadSection(ByVal u As Double) As Collection
        Dim colE As New Collection
        Dim C As Double = dblCenterDistance
        Dim rp As Double = dblWormPitchDiameter / 2
        Dim rBottom As Double = dblWormOD / 2 + Max(0, dblClearance)
        Dim rTop As Double = Max(C - dblGearOD / 2 - dblClearance, dblWormRootDiameter / 2 * 0.5)
        Dim tn As Double = Tan(dblPressureAngle * Rad)
        Dim hwBottom As Double = Max(dblToothThicknessWorm / 2 - (rBottom - rp) * tn, 0.02 * dblCirclePitch)
        Dim hwTop As Double = dblToothThicknessWorm / 2 + (rp - rTop) * tn
        Dim yB As Double = C - rBottom, yT As Double = C - rTop

        Dim spF As New SplineCI
        spF.Is2d = True
        spF.DB = New Double() {u + hwBottom, yB, u + (hwBottom + hwTop) / 2, (yB + yT) / 2, u + hwTop, yT}
        colE.Add(spF)
        NewLineCI(colE, u + hwTop, yT, u - hwTop, yT, EntitiesCI.Restraints.None)
        Dim spR As New SplineCI
        spR.Is2d = True
        spR.DB = New Double() {u - hwTop, yT, u - (hwBottom + hwTop) / 2, (yB + yT) / 2, u - hwBottom, yB}
        colE.Add(spR)
        NewLineCI(colE, u - hwBottom, yB, u + hwBottom, yB, EntitiesCI.Restraints.None)
        Return colE
    End Function

    ''' <summary>The component recipe of the set is the wheel (the part with the hub and bore).</summary>
    Public Function PartCAD(Optional ByVal myAP As AssyPosition = Nothing, Optional ByVal blnForDXF As Boolean = False) As PartFeaturesALL
        Return PartCADGear(myAP)
    End Function

    ''' <summary>Worm recipe (threads cut as a helical sweep of the thread space).</summary>
    Public ReadOnly Property PartCADworm() As PartFeaturesALL
        Get
            Return WormRecipe(False)
        End Get
    End Property

    ''' <summary>
    ''' Hob recipe for the cavity cut: the worm with its tip raised by the clearance, so that it
    ''' cuts the full depth of the wheel tooth space.
    ''' </summary>
    Public ReadOnly Property PartCADhobb() As PartFeaturesALL
        Get
            Return WormRecipe(True)
        End Get
    End Property

    Private Function WormRecipe(ByVal blnHob As Boolean) As PartFeaturesALL
        Dim F As New PartFeaturesALL
        F.Units = Me.Inch
        Dim strPart As String = IIf(blnHob, "_hob", "_worm")
        F.PartName = Me.strName & strPart
        Dim dblLen As Double = dblWormLength
        Dim rOD As Double = dblWormOD / 2
        If blnHob Then rOD += Max(0, dblClearance)
        Dim rRoot As Double = dblWormRootDiameter / 2
        Dim rp As Double = dblWormPitchDiameter / 2

        F.SketchRevolveBase.Axis = NewRevolveAxis()
        F.SketchRevolveBase.Name = Me.strName & strPart
        F.SketchRevolveBase.Degrees = 360
        F.SketchRevolveBase.IsCut = False
        F.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
        F.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & Me.strName & strPart
        Dim colE As New Collection
        Dim L As LineCI = NewLineCI(colE, -dblLen / 2, 0, -dblLen / 2, rOD, EntitiesCI.Restraints.Vertical)
        L.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
        L.DimensionPartner(0) = 0
        L.DimensionName(0) = "WormLength"
        L.DimX(0) = 0
        L.DimY(0) = -rOD * 0.2
        L = NewLineCI(colE, -dblLen / 2, rOD, dblLen / 2, rOD, EntitiesCI.Restraints.Horizontal)
        L.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
        L.DimensionPartner(0) = 0
        L.DimensionName(0) = "WormOutsideRadius"
        L.DimX(0) = dblLen / 2 * 1.2
        L.DimY(0) = rOD / 2
        NewLineCI(colE, dblLen / 2, rOD, dblLen / 2, 0, EntitiesCI.Restraints.Vertical)
        NewLineCI(colE, dblLen / 2, 0, -dblLen / 2, 0, EntitiesCI.Restraints.Horizontal)
        F.SketchRevolveBase.SketchCI.Entities = colE

        ' Thread space at the start of a coil that runs one lead past each end.
        Dim x0 As Double = -(dblLen / 2 + dblWormLead)
        Dim tn As Double = Tan(dblPressureAngle * Rad)
        Dim s As Double = dblCirclePitch - dblToothThicknessWorm
        Dim rTop As Double = rOD + Max(dblClearance, 0.05 * dblCirclePitch)
        Dim hwRoot As Double = Max(s / 2 - (rp - rRoot) * tn, 0.02 * dblCirclePitch)
        Dim hwTop As Double = s / 2 + (rTop - rp) * tn
        Dim colT As New Collection
        NewLineCI(colT, x0 - hwRoot, rRoot, x0 + hwRoot, rRoot, EntitiesCI.Restraints.Horizontal)
        NewLineCI(colT, x0 + hwRoot, rRoot, x0 + hwTop, rTop, EntitiesCI.Restraints.None)
        NewLineCI(colT, x0 + hwTop, rTop, x0 - hwTop, rTop, EntitiesCI.Restraints.Horizontal)
        NewLineCI(colT, x0 - hwTop, rTop, x0 - hwRoot, rRoot, EntitiesCI.Restraints.None)

        With F.WormHelix
            .SketchCI.Entities = colT
            .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            .SketchCI.SketchName = "WormThreadSketch" & strPart
            .SketchName = "WormThreadSketch" & strPart
            .CutName = "WormThreadCut" & strPart
            .HelixName = "WormHelix" & strPart
            .HelixPlaneName = "WormHelixPlane" & strPart
            .IsCut = True
            .dblHelixDiameter = dblWormPitchDiameter
            .dblYc = 0
            .dblWormLead = dblWormLead
            .dblPlaneOffset = dblLen / 2 + dblWormLead
            .intWormThreads = m_intThreads
            .StartPlane = PartFeaturesALL.PlanesCI.Front
            .HelixPlane = PartFeaturesALL.PlanesCI.WormHelixPlane
            .Reversed = (m_intDirection = Direction.Left_Hand)
            .Clockwise = Not .Reversed
            .FlipPlaneDirection = False
        End With

        ' One coil per start, spaced evenly about the axis.
        F.Pattern.Name = "ThreadPattern" & strPart
        F.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
        If m_intThreads > 1 Then
            F.Pattern.PatternType = EntitiesCI.PatternType.Circular
        Else
            F.Pattern.PatternType = EntitiesCI.PatternType.None
        End If
        F.Pattern.RepeatIncrement = 2 * PI / m_intThreads
        F.Pattern.TeethToPattern = m_intThreads
        F.Pattern.dblPatternRadius = rp
        F.Pattern.blnGeoPattern = True
        Return F
    End Function

#End Region

#Region "Screen"

    ''' <summary>
    ''' Wireframe of the set: the worm along X at the position (ends, outside and root cylinders and
    ''' one pitch helix per thread) and the wheel about Z one centre distance below it (side faces,
    ''' throat and pitch circles, one mark per tooth across the face and the teeth in the mid plane).
    ''' </summary>
    Public Shared Sub DrawWormGearSet(ByVal objW As WormGearSet, ByVal myAP As AssyPosition, ByVal g As Graphics, ByVal myPen As Pen,
                                      ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim w As WormGearSet = objW
        Dim myPenC As New Pen(Color.FromArgb(120, myPen.Color), 1 / g.DpiX)
        Dim X0 As Double = myAP.dblX, Y0 As Double = -myAP.dblY, Z0 As Double = myAP.dblZ
        Dim sngS As Single = CSng(Scale / w.Inch)
        Dim Lh As Double = w.dblWormLength / 2
        Dim rO As Double = w.dblWormOD / 2, rR As Double = w.dblWormRootDiameter / 2, rP As Double = w.dblWormPitchDiameter / 2
        Dim n As Integer = 36
        Dim colP As New List(Of List(Of Double()))

        For Each x As Double In New Double() {-Lh, Lh}
            colP.Add(CircleAboutX(rO, x, 0, 0, n))
            colP.Add(CircleAboutX(rR, x, 0, 0, n))
        Next
        For i As Integer = 0 To 3
            Dim a As Double = PI / 2 * i
            colP.Add(SegmentWF(-Lh, rO * Cos(a), rO * Sin(a), Lh, rO * Cos(a), rO * Sin(a)))
        Next
        Dim dblSign As Double = 1
        If w.Direction_Gear = Direction.Left_Hand Then dblSign = -1
        For k As Integer = 0 To w.intThreads - 1
            Dim pts As New List(Of Double())
            Dim intSteps As Integer = CInt(Max(12, Ceiling(2 * Lh / w.dblWormLead * 24)))
            For j As Integer = 0 To intSteps
                Dim x As Double = -Lh + 2 * Lh * j / intSteps
                Dim a As Double = Rotation + 2 * PI * k / w.intThreads + dblSign * 2 * PI * x / w.dblWormLead
                pts.Add(New Double() {x, rP * Cos(a), rP * Sin(a)})
            Next
            colP.Add(pts)
        Next

        Dim C As Double = w.dblCenterDistance
        Dim hb As Double = w.dblGearFaceWidth / 2
        Dim colWheel As New List(Of List(Of Double()))
        colWheel.Add(CircleAboutZ(w.dblGearOD / 2, -hb, 72))
        colWheel.Add(CircleAboutZ(w.dblGearOD / 2, hb, 72))
        colWheel.Add(CircleAboutZ(w.dblThroatDiameter / 2, 0, 72))
        colWheel.Add(CircleAboutZ(w.dblPitchDiameter / 2, 0, 72))
        Dim rB As Double = w.dblBore(w) / 2
        If rB > 0 Then
            colWheel.Add(CircleAboutZ(rB, -hb, 36))
            colWheel.Add(CircleAboutZ(rB, hb, 36))
        End If
        If w.intNumberOfTeeth <= 200 Then
            Dim rW As Double = w.dblPitchDiameter / 2
            Dim dblTwist As Double = dblSign * Tan(w.dblWormHelixAngle * Rad) * hb / rW
            For i As Integer = 0 To w.intNumberOfTeeth - 1
                Dim a As Double = 2 * PI * i / w.intNumberOfTeeth
                colWheel.Add(SegmentWF(rW * Cos(a - dblTwist), rW * Sin(a - dblTwist), -hb, rW * Cos(a + dblTwist), rW * Sin(a + dblTwist), hb))
            Next
            ' The teeth in the mid plane: flanks at the pressure angle from the root to the throat,
            ' half a circular pitch thick at the pitch circle.
            Dim rRoot As Double = rW - w.dblDedendum + w.dblAddModWheel, rTip As Double = w.dblThroatDiameter / 2
            Dim outline As New List(Of Double())
            For i As Integer = 0 To w.intNumberOfTeeth - 1
                Dim a As Double = 2 * PI * i / w.intNumberOfTeeth
                For Each rs As Double() In {New Double() {rRoot, -1}, New Double() {rTip, -1}, New Double() {rTip, 1}, New Double() {rRoot, 1}}
                    Dim h As Double = (w.dblCirclePitch / 4 - (rs(0) - rW) * Tan(w.dblPressureAngle * Rad)) / rs(0)
                    outline.Add(New Double() {rs(0) * Cos(a + rs(1) * h), rs(0) * Sin(a + rs(1) * h), 0})
                Next
            Next
            outline.Add(outline(0))
            colWheel.Add(outline)
        End If
        For Each pts As List(Of Double()) In colWheel
            Dim moved As New List(Of Double())
            For Each p As Double() In pts
                moved.Add(New Double() {p(0), p(1) + C, p(2)})
            Next
            colP.Add(moved)
        Next

        For Each pts As List(Of Double()) In colP
            PolylineWF(g, myPenC, pts, X0, Y0, Z0, sngEW, sngNS, sngS)
        Next
        myPenC.Dispose()
    End Sub

#End Region

End Class
