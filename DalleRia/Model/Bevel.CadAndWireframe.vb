Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math

Partial Public Class Bevel

#Region "CAD"

    ''' <summary>Axial distance from the pitch apex to the part origin, halfway between the faces.</summary>
    Private ReadOnly Property dblApexToMid() As Double
        Get
            Return (dblApexToFace + dblMountingDistance) / 2
        End Get
    End Property

    ''' <summary>
    ''' Part recipe: the blank revolved about X (X along the axis from the part mid plane towards
    ''' the back face, Y the radius), the tooth space lofted through eight sections from heel to
    ''' toe and patterned once per tooth, then the hubs, bore and keyway of HubBore.
    ''' </summary>
    Public ReadOnly Property PartCAD(Optional ByVal myAP As AssyPosition = Nothing, Optional ByVal blnForDXF As Boolean = False) As PartFeaturesALL
        Get
            Dim sngDegrees As Single = 360
            Dim F As New PartFeaturesALL
            F.Units = Me.Inch
            F.PartName = Me.strName

            Dim lineAxis As LineCI = NewRevolveAxis()

            F.SketchRevolveBase.Axis = lineAxis
            F.SketchRevolveBase.Name = Me.strName
            F.SketchRevolveBase.Degrees = sngDegrees
            F.SketchRevolveBase.IsCut = False
            F.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            F.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & Me.strName
            F.SketchRevolveBase.SketchCI.Entities = colBlankRevolveEntities()

            If Not blnForDXF Then
                F.Sweep.Name = "ToothCut" & Me.strName
                F.Sweep.intSketches = 8
                For n As Integer = 0 To 7
                    F.Sweep.SketchesCI(n) = ToothSpaceSection(n, 8)
                Next

                F.Pattern.Name = "Pattern" & Me.strName
                F.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
                F.Pattern.PatternType = EntitiesCI.PatternType.Circular
                F.Pattern.RepeatIncrement = 2 * PI / Me.intNumberOfTeeth
                F.Pattern.TeethToPattern = Me.intNumberOfTeeth
                F.Pattern.dblPatternRadius = Me.dblPitchDiameter / 2
                F.Pattern.blnGeoPattern = True
            End If

            AddGearHubsBoreAndKeyway(F, lineAxis, sngDegrees, dblMidPlane)
            Return F
        End Get
    End Property

    ''' <summary>
    ''' Half section of the blank: back face, back cone (normal to the pitch cone), face cone, front
    ''' face and, with a web, the recess behind the rim down to the axis.
    ''' Entities: 1 BackSurface, 2 BackCone, 3 FaceCone, 4 FaceSurface, 5 FaceToBack (, 6 Web, 7 axis).
    ''' </summary>
    Private Function colBlankRevolveEntities() As Collection
        Dim colE As New Collection
        Dim g As Double = m_dblPitchAngle * Rad
        Dim z0 As Double = dblApexToMid
        Dim xB As Double = dblMountingDistance - z0
        Dim xC As Double = dblCrownToApex - z0
        Dim rC As Double = dblOutsideDiameter / 2
        Dim xI As Double = dblApexToFace - z0
        Dim rI As Double = dblInnerTipRadius
        Dim yB As Double = rC
        If Tan(g) > 0 Then yB = rC - dblCrownToBack / Tan(g)
        If yB < 0 Then yB = 0

        ' A web leaves the rim (root at the toe less a whole depth) on a back wall of dblWeb.
        Dim rRootToe As Double = rI - dblWholeDepth * Cos(g)
        Dim yW As Double = rRootToe - dblWholeDepth
        Dim xW As Double = xB - m_dblWeb
        Dim blnWeb As Boolean = m_dblWeb > 0 AndAlso xW > xI AndAlso yW > dblBore(Me) / 2 + dblWholeDepth

        Dim L As LineCI
        L = NewLineCI(colE, xB, 0, xB, yB, EntitiesCI.Restraints.Vertical)
        L.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
        L.DimensionPartner(0) = 0
        L.DimensionName(0) = "BackSurface"
        L.DimX(0) = xB / 2
        L.DimY(0) = yB / 2

        L = NewLineCI(colE, xB, yB, xC, rC, EntitiesCI.Restraints.None)
        L.DimOrient(0) = EntitiesCI.DimensionOrient.FreeLengthVertical
        L.DimensionName(0) = "BackConeY"
        L.DimX(0) = xB * 1.2
        L.DimY(0) = (yB + rC) / 2
        L.DimOrient(1) = EntitiesCI.DimensionOrient.FreeLengthAngle
        L.DimensionName(1) = "BackAngle"
        L.DimX(1) = xB * 1.1
        L.DimY(1) = rC

        L = NewLineCI(colE, xC, rC, xI, rI, EntitiesCI.Restraints.None)
        L.DimOrient(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
        L.DimensionName(0) = "FaceWidth"
        L.DimX(0) = (xC + xI) / 2
        L.DimY(0) = rC * 1.1

        If blnWeb Then
            L = NewLineCI(colE, xI, rI, xI, yW, EntitiesCI.Restraints.Vertical)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = "FaceSurface"
            L.DimX(0) = xI * 1.2
            L.DimY(0) = rI / 2
            L = NewLineCI(colE, xI, yW, xW, yW, EntitiesCI.Restraints.Horizontal)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
            L.DimensionName(0) = "FaceToBack"
            L.DimX(0) = (xI + xW) / 2
            L.DimY(0) = yW * 0.8
            L = NewLineCI(colE, xW, yW, xW, 0, EntitiesCI.Restraints.Vertical)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            L.DimensionPartner(0) = 1
            L.DimensionName(0) = "Web"
            L.DimX(0) = (xW + xB) / 2
            L.DimY(0) = yW / 2
            NewLineCI(colE, xW, 0, xB, 0, EntitiesCI.Restraints.Horizontal)
        Else
            L = NewLineCI(colE, xI, rI, xI, 0, EntitiesCI.Restraints.Vertical)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = "FaceSurface"
            L.DimX(0) = xI * 1.2
            L.DimY(0) = rI / 2
            L = NewLineCI(colE, xI, 0, xB, 0, EntitiesCI.Restraints.Horizontal)
            L.DimOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
            L.DimensionName(0) = "FaceToBack"
            L.DimX(0) = (xI + xB) / 2
            L.DimY(0) = -rI * 0.1
        End If
        Return colE
    End Function

    ''' <summary>
    ''' Tooth-space section n of intCount along the face, at cone distance A from a little beyond
    ''' the heel to a little beyond the toe. The section plane is normal to the pitch-cone element;
    ''' its profile is the space of the equivalent spur gear on the local back cone (radius A tan γ,
    ''' z / cos γ teeth, involute flanks), all sizes scaled by A / A0. Plane points (X, Y radial,
    ''' Z along the axis as in the revolve sketch): 0 = pitch point, 1 = along the pitch circle,
    ''' 2 = out along the back cone. Spiral teeth advance about the axis by tan ψ / sin γ · ln(A / Am).
    ''' </summary>
    Private Function ToothSpaceSection(ByVal n As Integer, ByVal intCount As Integer) As SketchCI
        Dim g As Double = m_dblPitchAngle * Rad
        Dim A0 As Double = dblConeDistance
        Dim b As Double = dblFaceWidth
        Dim dblExt As Double = 0.1 * b
        Dim A As Double = A0 + dblExt - (b + 2 * dblExt) * n / (intCount - 1)
        If A < 0.05 * A0 Then A = 0.05 * A0
        Dim k As Double = A / A0
        Dim Am As Double = A0 - b / 2

        Dim theta As Double = 0
        If dblSpiralAngle > 0 AndAlso Sin(g) > 0 Then
            theta = Tan(dblSpiralAngle * Rad) / Sin(g) * Log(A / Am)
            If m_intSpiralDirection = SpiralDirection.Left_hand Then theta = -theta
        End If

        Dim eR() As Double = {Cos(theta), Sin(theta), 0}
        Dim eT() As Double = {-Sin(theta), Cos(theta), 0}
        Dim eP() As Double = {Sin(g) * eR(0), Sin(g) * eR(1), Cos(g)}
        Dim eV() As Double = {Cos(g) * eR(0), Cos(g) * eR(1), -Sin(g)}
        Dim z0 As Double = dblApexToMid
        Dim dblLen As Double = dblCirclePitch * k

        Dim S As New SketchCI
        S.SketchName = "BevelSection" & (n + 1).ToString & Me.strName
        S.Plane = PartFeaturesALL.PlanesCI.ciCoordinateSystem
        For j As Integer = 0 To 2
            Dim p0 As Double = A * eP(j)
            If j = 2 Then p0 -= z0
            S.dblPlanePoints(0, j) = p0
            S.dblPlanePoints(1, j) = p0 + dblLen * eT(j)
            S.dblPlanePoints(2, j) = p0 + dblLen * eV(j)
        Next
        S.Entities = colSpaceProfile(k, A * Tan(g))
        Return S
    End Function

    ''' <summary>
    ''' Closed tooth-space profile in the section (s across the space, t out along the back cone,
    ''' origin at the pitch point): right flank, top, left flank, root.
    ''' </summary>
    Private Function colSpaceProfile(ByVal k As Double, ByVal rv As Double) As Collection
        Dim colE As New Collection
        Dim phi As Double = m_dblPressureAngle * Rad
        Dim rb As Double = rv * Cos(phi)
        Dim rRoot As Double = rv - dblDedendum * k
        Dim rTop As Double = rv + (m_dblAddendum + dblClearance) * k
        Dim dblSpace As Double = (dblCirclePitch - m_dblToothThickness) * k
        Dim etaP As Double = dblSpace / 2 / rv
        Dim invPhi As Double = Tan(phi) - phi
        Dim intPts As Integer = 10
        Dim db(2 * (intPts + 1) - 1) As Double
        Dim rStart As Double = Max(rRoot, rb)
        For i As Integer = 0 To intPts
            Dim r As Double = rStart + (rTop - rStart) * i / intPts
            Dim alpha As Double = 0
            If r > rb Then alpha = Acos(rb / r)
            Dim eta As Double = etaP - invPhi + (Tan(alpha) - alpha)
            db(2 * i) = r * Sin(eta)
            db(2 * i + 1) = r * Cos(eta) - rv
        Next
        Dim sRoot As Double = db(0) * rRoot / rStart
        Dim tRoot As Double = (db(1) + rv) * rRoot / rStart - rv
        Dim sTip As Double = db(2 * intPts), tTip As Double = db(2 * intPts + 1)

        Dim dbLeft(db.Length - 1) As Double
        For i As Integer = 0 To intPts
            dbLeft(2 * i) = -db(2 * (intPts - i))
            dbLeft(2 * i + 1) = db(2 * (intPts - i) + 1)
        Next

        If rStart > rRoot Then NewLineCI(colE, sRoot, tRoot, db(0), db(1), EntitiesCI.Restraints.None)
        Dim spR As New SplineCI
        spR.DB = db
        spR.Is2d = True
        colE.Add(spR)
        NewLineCI(colE, sTip, tTip, -sTip, tTip, EntitiesCI.Restraints.None)
        Dim spL As New SplineCI
        spL.DB = dbLeft
        spL.Is2d = True
        colE.Add(spL)
        If rStart > rRoot Then NewLineCI(colE, -db(0), db(1), -sRoot, tRoot, EntitiesCI.Restraints.None)
        NewLineCI(colE, -sRoot, tRoot, sRoot, tRoot, EntitiesCI.Restraints.None)
        Return colE
    End Function

#End Region

#Region "Screen"

    ''' <summary>
    ''' Wireframe of the gear: heel and toe tip circles, face-cone and back-cone lines, back face,
    ''' bore and one pitch-cone line per tooth turned by the mate rotation. A gear meshing with a
    ''' bevel parent is drawn about the common apex, turned by the shaft angle.
    ''' </summary>
    Public Shared Sub DrawBevel(ByVal objBevel As Bevel, ByVal myAP As AssyPosition, ByVal g As Graphics, ByVal myPen As Pen,
                                ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim b As Bevel = objBevel
        Dim myPenC As New Pen(Color.FromArgb(120, myPen.Color), 1 / g.DpiX)
        Dim dblShaft As Double = 0
        Dim apOrigin As AssyPosition = myAP
        If myAP.Mate_Type = MateType.Gear Then
            Dim apParent As AssyPosition = myAP.objParentAssyPosition
            If apParent IsNot Nothing AndAlso TypeOf apParent.objComponent Is Bevel Then
                dblShaft = myAP.dblSumofPitchAngles
                apOrigin = apParent
            End If
        End If
        Dim X0 As Double = apOrigin.dblX, Y0 As Double = -apOrigin.dblY, Z0 As Double = apOrigin.dblZ
        Dim sngS As Single = CSng(Scale / b.Inch)

        Dim gam As Double = b.dblPitchAngle * Rad
        Dim zC As Double = b.dblCrownToApex, rC As Double = b.dblOutsideDiameter / 2
        Dim zI As Double = b.dblApexToFace, rI As Double = b.dblInnerTipRadius
        Dim zB As Double = b.dblMountingDistance
        Dim rB As Double = rC
        If Tan(gam) > 0 Then rB = Max(0, rC - b.dblCrownToBack / Tan(gam))
        Dim rBore As Double = b.dblBore(b) / 2
        Dim n As Integer = 48

        Dim colP As New List(Of List(Of Double()))
        colP.Add(CircleAboutZ(rC, zC, n))
        colP.Add(CircleAboutZ(rI, zI, n))
        colP.Add(CircleAboutZ(rB, zB, n))
        If rBore > 0 Then
            colP.Add(CircleAboutZ(rBore, zI, n))
            colP.Add(CircleAboutZ(rBore, zB, n))
        End If
        For i As Integer = 0 To 11
            Dim a As Double = PI * i / 6
            Dim pts As New List(Of Double())
            pts.Add(New Double() {rI * Cos(a), rI * Sin(a), zI})
            pts.Add(New Double() {rC * Cos(a), rC * Sin(a), zC})
            pts.Add(New Double() {rB * Cos(a), rB * Sin(a), zB})
            colP.Add(pts)
        Next
        If b.intNumberOfTeeth > 0 AndAlso b.intNumberOfTeeth <= 200 Then
            Dim A0 As Double = b.dblConeDistance, A1 As Double = A0 - b.dblFaceWidth
            For i As Integer = 0 To b.intNumberOfTeeth - 1
                Dim a As Double = Rotation + 2 * PI * i / b.intNumberOfTeeth
                colP.Add(SegmentWF(A0 * Sin(gam) * Cos(a), A0 * Sin(gam) * Sin(a), A0 * Cos(gam),
                                 A1 * Sin(gam) * Cos(a), A1 * Sin(gam) * Sin(a), A1 * Cos(gam)))
            Next
        End If

        For Each pts As List(Of Double()) In colP
            If dblShaft <> 0 Then pts = RotateAboutY(pts, dblShaft)
            PolylineWF(g, myPenC, pts, X0, Y0, Z0, sngEW, sngNS, sngS)
        Next
        myPenC.Dispose()
    End Sub

#End Region

End Class
