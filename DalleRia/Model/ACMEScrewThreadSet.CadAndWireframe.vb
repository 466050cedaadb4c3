Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math

Partial Public Class ACMEScrewThreadSet

#Region "CAD"

    ''' <summary>
    ''' Screw recipe: a cylinder of the maximum major diameter revolved about X, with the thread
    ''' space cut by a helical sweep (one per start) down to the maximum minor diameter.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property PartCADScrew() As PartFeaturesALL
        Get
            ' The screw base sketch is a closed rectangle from the axis (y = 0) up to rOut,
            ' running from -dblLen/2 to +dblLen/2. Revolved 360° about X, it gives a solid
            ' cylinder centred on the origin. The four lines go in order: left end up, top edge,
            ' right end down, axis back. Each ends where the next begins, so the profile closes.
            Dim dblLen As Double = m_dblScrewLength
            Dim rOut As Double = dblMajorMaxExt / 2
            Dim colB As New Collection
            ' The left end carries the horizontal "ScrewLength" dimension. Its label sits on the
            ' centre line, below the axis by 20% of the radius.
            Dim L As LineCI = NewLineCI(colB, -dblLen / 2, 0, -dblLen / 2, rOut, EntitiesCI.Restraints.Vertical)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = "ScrewLength"
            L.DimX(0) = 0
            L.DimY(0) = -rOut * 0.2
            ' The top edge carries the vertical "ScrewMajorRadius" dimension. Its label sits 10%
            ' beyond the right end, at half the radius.
            L = NewLineCI(colB, -dblLen / 2, rOut, dblLen / 2, rOut, EntitiesCI.Restraints.Horizontal)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = "ScrewMajorRadius"
            L.DimX(0) = dblLen / 2 * 1.1
            L.DimY(0) = rOut / 2
            ' The right end and the axis line close the rectangle back at its first point.
            NewLineCI(colB, dblLen / 2, rOut, dblLen / 2, 0, EntitiesCI.Restraints.Vertical)
            NewLineCI(colB, dblLen / 2, 0, -dblLen / 2, 0, EntitiesCI.Restraints.Horizontal)

            ' Space between screw threads: p/2 wide on the maximum pitch line, widening outwards
            ' at 14.5° per flank, from the minor diameter to beyond the major diameter.
            Dim x0 As Double = -(dblLen / 2 + dblLead)
            ' tn turns a radial distance along a 14.5° flank into the change of axial half-width.
            Dim tn As Double = Tan(dblHalfAngle * Rad)
            Dim rPD As Double = dblPDMaxExt / 2
            Dim rBot As Double = dblMinorMaxExt / 2
            Dim rTop As Double = rOut + dblThreadHeight / 2
            ' The half-width on the pitch line is p/4, and it shrinks by tn per unit of radius
            ' going inward. With the defaults (1 in major, 0.2 pitch, class 2G), rPD = 0.446 and
            ' rBot = 0.39, so hwBot = 0.05 - 0.056 × 0.2586 ≈ 0.0355.
            Dim hwBot As Double = m_dblPitch / 4 - (rPD - rBot) * tn
            ' Going outward the space widens. With rTop = 0.5 + 0.05 = 0.55, hwTop = 0.05 + 0.104
            ' × 0.2586 ≈ 0.0769.
            Dim hwTop As Double = m_dblPitch / 4 + (rTop - rPD) * tn
            ' ThreadRecipe turns the base rectangle into a revolve and this trapezoid into the
            ' helical cut.
            Return ThreadRecipe(m_strName & "_screw", colB, dblLen, x0, rBot, hwBot, rTop, hwTop)
        End Get
    End Property

    ''' <summary>
    ''' Nut recipe: a ring from the minimum minor diameter to the blank diameter revolved about X,
    ''' with the thread groove cut by a helical sweep (one per start) out to the minimum major
    ''' diameter of the nut.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property PartCADNut() As PartFeaturesALL
        Get
            ' The nut base sketch is a rectangle from the bore radius rIn out to the blank radius
            ' rOut, so the revolve gives a hollow cylinder whose bore is the minimum minor
            ' diameter.
            Dim dblLen As Double = m_dblNutLength
            Dim rIn As Double = dblMinorMinInt / 2
            Dim rOut As Double = dblNutBlank / 2
            Dim colB As New Collection
            Dim L As LineCI = NewLineCI(colB, -dblLen / 2, rIn, -dblLen / 2, rOut, EntitiesCI.Restraints.Vertical)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = "NutLength"
            L.DimX(0) = 0
            ' The "NutLength" label is placed outside the blank, at 120% of its radius.
            L.DimY(0) = rOut * 1.2
            L = NewLineCI(colB, -dblLen / 2, rOut, dblLen / 2, rOut, EntitiesCI.Restraints.Horizontal)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = "NutBlankRadius"
            L.DimX(0) = dblLen / 2 * 1.1
            L.DimY(0) = rOut / 2
            NewLineCI(colB, dblLen / 2, rOut, dblLen / 2, rIn, EntitiesCI.Restraints.Vertical)
            ' The bore line closes the ring and carries the "NutMinorRadius" dimension. Its label
            ' sits beyond the left end.
            L = NewLineCI(colB, dblLen / 2, rIn, -dblLen / 2, rIn, EntitiesCI.Restraints.Horizontal)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = "NutMinorRadius"
            L.DimX(0) = -dblLen / 2 * 1.1
            L.DimY(0) = rIn / 2
            ' Nut groove: p/2 wide on the minimum pitch line, narrowing outwards at 14.5° per
            ' flank, from inside the minor diameter to the major diameter.
            Dim x0 As Double = -(dblLen / 2 + dblLead)
            Dim tn As Double = Tan(dblHalfAngle * Rad)
            Dim rPD As Double = dblPDMinInt / 2
            ' With the defaults, rIn = 0.4, so rBot = 0.35 and rPD = 0.45, and rTop = 1.02 / 2 =
            ' 0.51.
            Dim rBot As Double = rIn - dblThreadHeight / 2
            Dim rTop As Double = dblMajorMinInt / 2
            ' For the nut the groove is widest at the bore: 0.05 + 0.1 × 0.2586 ≈ 0.0759 with the
            ' defaults.
            Dim hwBot As Double = m_dblPitch / 4 + (rPD - rBot) * tn
            ' Outward the groove narrows: 0.05 - 0.06 × 0.2586 ≈ 0.0345 with the defaults. Max
            ' keeps the top edge at least 2% of the pitch wide, so the flanks cannot cross when
            ' (rTop - rPD) × tn exceeds p/4.
            Dim hwTop As Double = Max(m_dblPitch / 4 - (rTop - rPD) * tn, 0.02 * m_dblPitch)
            Return ThreadRecipe(m_strName & "_nut", colB, dblLen, x0, rBot, hwBot, rTop, hwTop)
        End Get
    End Property

    ''' <summary>
    ''' Both CAD properties share this. It builds a 360° revolve of the base sketch on the Right
    ''' plane, then a trapezoid section at axial x0 swept along a helix of the pitch diameter and
    ''' lead as a cut, then a circular pattern when there is more than one start.
    ''' </summary>
    Private Function ThreadRecipe(ByVal strPart As String, ByVal colBase As Collection, ByVal dblLen As Double, ByVal x0 As Double,
                                  ByVal rBot As Double, ByVal hwBot As Double, ByVal rTop As Double, ByVal hwTop As Double) As PartFeaturesALL
        Dim F As New PartFeaturesALL
        F.Units = Me.Inch
        F.PartName = strPart
        Dim lineAxis As LineCI = NewRevolveAxis()
        F.SketchRevolveBase.Axis = lineAxis
        F.SketchRevolveBase.Name = strPart
        F.SketchRevolveBase.Degrees = 360
        F.SketchRevolveBase.IsCut = False
        F.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
        F.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strPart
        F.SketchRevolveBase.SketchCI.Entities = colBase

        ' The trapezoid is centred on x0 and built as bottom edge, right flank, top edge, left
        ' flank. The last point meets the first, so the section is closed. The flanks carry no
        ' restraint because they are sloped.
        Dim colT As New Collection
        NewLineCI(colT, x0 - hwBot, rBot, x0 + hwBot, rBot, EntitiesCI.Restraints.Horizontal)
        NewLineCI(colT, x0 + hwBot, rBot, x0 + hwTop, rTop, EntitiesCI.Restraints.None)
        NewLineCI(colT, x0 + hwTop, rTop, x0 - hwTop, rTop, EntitiesCI.Restraints.Horizontal)
        NewLineCI(colT, x0 - hwTop, rTop, x0 - hwBot, rBot, EntitiesCI.Restraints.None)
        ' The helix name must contain "Worm" for the CAD side to take the lead in part units.
        With F.WormHelix
            .SketchCI.Entities = colT
            .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            .SketchCI.SketchName = "ThreadSketch" & strPart
            .SketchName = "ThreadSketch" & strPart
            .CutName = "ThreadCut" & strPart
            .HelixName = "WormHelixACME" & strPart
            .HelixPlaneName = "ThreadHelixPlane" & strPart
            .IsCut = True
            .dblHelixDiameter = dblPitchDiameter
            .dblYc = 0
            .dblWormLead = dblLead
            ' The offset equals -x0, so the helix plane passes through the centre of the section,
            ' one lead beyond the left end.
            .dblPlaneOffset = dblLen / 2 + dblLead
            .intWormThreads = m_intStarts
            .StartPlane = PartFeaturesALL.PlanesCI.Front
            .HelixPlane = PartFeaturesALL.PlanesCI.WormHelixPlane
            ' Left-hand threads reverse the helix and set it counter-clockwise. Right-hand threads
            ' are clockwise and not reversed.
            .Reversed = (m_intHand = HandDirection.Left_Hand)
            .Clockwise = Not .Reversed
            .FlipPlaneDirection = False
        End With
        F.Pattern.Name = "StartPattern" & strPart
        F.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
        ' Only a multi-start thread is patterned. One start gives the type None.
        If m_intStarts > 1 Then
            F.Pattern.PatternType = EntitiesCI.PatternType.Circular
        Else
            F.Pattern.PatternType = EntitiesCI.PatternType.None
        End If
        ' The increment is in radians: 3 starts give 2π/3 ≈ 2.094 (120°).
        F.Pattern.RepeatIncrement = 2 * PI / m_intStarts
        F.Pattern.TeethToPattern = m_intStarts
        F.Pattern.dblPatternRadius = dblPitchDiameter / 2
        F.Pattern.blnGeoPattern = True
        Return F
    End Function

#End Region

#Region "Screen"

    ''' <summary>
    ''' Wireframe of the screw along X at the position (major and minor cylinders, one pitch helix
    ''' per start, turned by the rotation) and of the nut at its middle.
    ''' </summary>
    Public Shared Sub DrawACMESet(ByVal objACME As Object, ByVal myAP As AssyPosition, ByVal g As Graphics, ByVal myPen As Pen,
                                  ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        ' objACME must hold an ACMEScrewThreadSet, or this conversion throws.
        Dim a As ACMEScrewThreadSet = objACME
        ' The pen is drawn at alpha 120 in the given colour and is disposed at the end of the sub.
        Dim myPenC As New Pen(Color.FromArgb(120, myPen.Color), 1 / g.DpiX)
        ' The Y of the position is negated before projection, while X and Z are used as stored.
        Dim X0 As Double = myAP.dblX, Y0 As Double = -myAP.dblY, Z0 As Double = myAP.dblZ
        ' Dividing by Inch brings part units to inches, so a millimetre part draws at the same
        ' size as the same part in inches.
        Dim sngS As Single = CSng(Scale / a.Inch)
        Dim Lh As Double = a.dblScrewLength / 2
        Dim rMaj As Double = a.dblMajorMaxExt / 2, rMin As Double = a.dblMinorMaxExt / 2, rP As Double = a.dblPitchDiameter / 2
        Dim colP As New List(Of List(Of Double()))
        ' The end circles of the major and minor cylinders are drawn at both ends, 36 segments
        ' each.
        For Each x As Double In New Double() {-Lh, Lh}
            colP.Add(CircleAboutX(rMaj, x, 0, 0, 36))
            colP.Add(CircleAboutX(rMin, x, 0, 0, 36))
        Next
        ' Four generator lines on the major cylinder are drawn at 90° steps.
        For i As Integer = 0 To 3
            Dim ang As Double = PI / 2 * i
            colP.Add(SegmentWF(-Lh, rMaj * Cos(ang), rMaj * Sin(ang), Lh, rMaj * Cos(ang), rMaj * Sin(ang)))
        Next
        Dim dblSign As Double = 1
        If a.m_intHand = HandDirection.Left_Hand Then dblSign = -1
        ' There are 24 points per lead along the whole length, clamped to 12–2000. With the
        ' defaults (6 long, 0.2 lead), that gives 30 leads × 24 = 720 steps.
        Dim intSteps As Integer = CInt(Min(2000, Max(12, Ceiling(2 * Lh / a.dblLead * 24))))
        For k As Integer = 0 To a.m_intStarts - 1
            Dim pts As New List(Of Double())
            For j As Integer = 0 To intSteps
                Dim x As Double = -Lh + 2 * Lh * j / intSteps
                ' The angle is the view rotation, plus 2πk/starts to space the starts, plus one
                ' full turn per lead of axial travel. dblSign makes a left-hand helix wind the
                ' other way.
                Dim ang As Double = Rotation + 2 * PI * k / a.m_intStarts + dblSign * 2 * PI * x / a.dblLead
                pts.Add(New Double() {x, rP * Cos(ang), rP * Sin(ang)})
            Next
            colP.Add(pts)
        Next
        ' The nut is drawn centred at the origin along X, using the nut length. It gets 48-segment
        ' blank circles at both faces and six generator lines at 60° steps.
        Dim Nh As Double = a.dblFaceWidth / 2
        Dim rBlank As Double = a.dblNutBlank / 2
        For Each x As Double In New Double() {-Nh, Nh}
            colP.Add(CircleAboutX(rBlank, x, 0, 0, 48))
        Next
        For i As Integer = 0 To 5
            Dim ang As Double = PI / 3 * i
            colP.Add(SegmentWF(-Nh, rBlank * Cos(ang), rBlank * Sin(ang), Nh, rBlank * Cos(ang), rBlank * Sin(ang)))
        Next
        ' Each polyline goes through PolylineWF with the same offsets, view angles and scale.
        For Each pts As List(Of Double()) In colP
            PolylineWF(g, myPenC, pts, X0, Y0, Z0, sngEW, sngNS, sngS)
        Next
        myPenC.Dispose()
    End Sub

#End Region

End Class
