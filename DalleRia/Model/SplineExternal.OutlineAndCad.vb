Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math

Partial Public Class SplineExternal
    Inherits SplineInherit

#Region "Tooth outline"

    ''' <summary>
    ''' Flat x, y outline of one tooth space centred on +X (tip points first and last), rebuilt when
    ''' Recalculate is set or while a model is being created.
    ''' </summary>
    <Browsable(False)>
    Public Overloads ReadOnly Property myDB() As Double()
        Get
            ' An array that is present but holds fewer than ten values is treated like a missing
            ' one and forces a rebuild. The empty array that CreateSAEArray returns for bad inputs
            ' therefore triggers a new rebuild on every read.
            If m_dblDB IsNot Nothing AndAlso m_dblDB.Length < 10 Then Recalculate = True
            If m_dblDB Is Nothing Then Recalculate = True
            ' While a model is being created, the outline is rebuilt even when Recalculate is
            ' False. colToothEntities relies on this by setting blnCreatingModel around its read.
            If Recalculate Or frmDalnoNex.blnCreatingModel Then
                If Standard = InternationalStandard.SAE Then
                    m_dblDB = CreateSAEArray()
                Else
                    ' Non-SAE outlines come from CreateToothArray, which is handed m_dblDB. Its
                    ' last argument is the negation of the creating-model flag.
                    CreateToothArray(Me, m_dblDB, False, 0.0F, 0.0, False, False, Not frmDalnoNex.blnCreatingModel)
                End If
            End If
            ' The flag is cleared after every read. Later reads return the cached array until
            ' Recalculate is set again or the array is missing or too short.
            Recalculate = False
            Return m_dblDB
        End Get
    End Property

    ''' <summary>
    ''' SAE straight-sided shaft: the space between two keys of width W (centred at ±π/z from +X),
    ''' from the major circle down the key sides to the root circle and back.
    ''' </summary>
    Private Function CreateSAEArray() As Double()
        ' Below, W is the tooth thickness, R is the largest major radius and dblRootR is the
        ' smallest minor radius.
        Dim z As Integer = intNumberOfTeeth
        Dim dblHalfW As Double = dblToothThickness / 2
        Dim R As Double = dblMajorDiameterMax / 2
        Dim dblRootR As Double = dblMinorDiameterMin / 2
        Dim lst As New List(Of Double)
        ' With fewer than two keys, a root at or above the major radius, or no key width, the
        ' result is an empty array. colToothEntities then returns no entities.
        If z < 2 Or R <= dblRootR Or dblHalfW <= 0 Then Return lst.ToArray
        ' dblKey is the angle from +X to the centre line of each neighbouring key. For example, z
        ' = 4 gives π/4.
        Dim dblKey As Double = PI / z
        ' side of the key centred at −π/z that faces the space: points p·(cos, sin) + W/2 normal
        Dim nx As Double = -Sin(-dblKey), ny As Double = Cos(-dblKey)
        ' u points along the key centre line at −π/z. n is u turned +90°, towards the space, so
        ' p·u + (W/2)·n runs along the key side at distance W/2 from its centre line.
        Dim ux As Double = Cos(-dblKey), uy As Double = Sin(-dblKey)
        ' This solves |p·u + (W/2)·n| = R for p, which is √(R² − (W/2)²), and does the same for
        ' the root radius below. Max(0, …) keeps the root corner at p = 0 when W/2 exceeds the
        ' root radius.
        Dim dblTop As Double = Sqrt(Max(0, R ^ 2 - dblHalfW ^ 2))
        Dim dblBottom As Double = Sqrt(Max(0, dblRootR ^ 2 - dblHalfW ^ 2))
        ' The first point is the major-circle corner of the lower key side, below the X axis. The
        ' second is where that side meets the root circle.
        lst.Add(ux * dblTop + nx * dblHalfW) : lst.Add(uy * dblTop + ny * dblHalfW)
        lst.Add(ux * dblBottom + nx * dblHalfW) : lst.Add(uy * dblBottom + ny * dblHalfW)
        ' a0 is the polar angle of the lower root corner. It is negative, and the mirrored upper
        ' corner sits at −a0.
        Dim a0 As Double = Atan2(uy * dblBottom + ny * dblHalfW, ux * dblBottom + nx * dblHalfW)
        Const intRoot As Integer = 8
        For i As Integer = 1 To intRoot - 1
            ' The root arc steps evenly from a0 towards −a0 in eighths. Only the seven inner
            ' points are added, because the corners are already in the list. For example, a0 =
            ' −0.3 gives i = 1 → −0.225 and i = 4 → 0.
            Dim a As Double = a0 - 2 * a0 * i / intRoot
            lst.Add(dblRootR * Cos(a)) : lst.Add(dblRootR * Sin(a))
        Next
        ' The upper key side mirrors the first two points across the X axis, so the outline is
        ' symmetric. The result is 2 + 7 + 2 = 11 points, or 22 values.
        lst.Add(ux * dblBottom + nx * dblHalfW) : lst.Add(-(uy * dblBottom + ny * dblHalfW))
        lst.Add(ux * dblTop + nx * dblHalfW) : lst.Add(-(uy * dblTop + ny * dblHalfW))
        Return lst.ToArray
    End Function

    ''' <summary>
    ''' Points of an involute tooth of thickness s at the pitch circle, centred on +X, from radius r1
    ''' to r2 (r1 clamped to the base circle): ψ(r) = s/d + inv α − inv α_r, sign +1 or −1 for the
    ''' upper or lower flank.
    ''' </summary>
    Private Function InvoluteFlank(ByVal s As Double, ByVal r1 As Double, ByVal r2 As Double, ByVal intSign As Integer, ByVal intPoints As Integer) As Double()
        ' Below, s is an arc length at the pitch circle. Dividing it by the pitch diameter gives
        ' the half-thickness angle.
        Dim rp As Double = dblPitchDiameter / 2
        Dim rb As Double = dblBaseDiameter / 2
        Dim alpha As Double = dblPressureAngle * PI / 180
        Dim invA As Double = Tan(alpha) - alpha
        ' The involute does not exist inside the base circle. Without this clamp, rb / r would
        ' exceed 1 and Acos would fail.
        If r1 < rb Then r1 = rb
        Dim db(2 * intPoints - 1) As Double
        For i As Integer = 0 To intPoints - 1
            ' The radii are evenly spaced from r1 to r2 inclusive, so the first pair of values is
            ' at r1 and the last pair at r2.
            Dim r As Double = r1 + (r2 - r1) * i / (intPoints - 1)
            ' Min(1, …) keeps rounding from pushing the ratio just past 1.
            Dim ar As Double = Acos(Min(1, rb / r))
            ' At the pitch radius, ar equals α and the involute terms cancel, leaving ψ = s /
            ' (2·rp), which is half the tooth's angular thickness. Above that radius ψ shrinks,
            ' and the tooth narrows towards the tip.
            Dim psi As Double = s / (2 * rp) + invA - (Tan(ar) - ar)
            db(2 * i) = r * Cos(psi)
            ' intSign mirrors the flank across the X axis. Each flank array is ordered from r1
            ' outwards.
            db(2 * i + 1) = intSign * r * Sin(psi)
        Next
        Return db
    End Function

#End Region

#Region "CAD"

    <Browsable(False)>
    Public ReadOnly Property dblMidPlane() As Double
        Get
            ' The revolve profile spans −x to +x and the tooth cut goes half the face width each
            ' way. The part is therefore centred on the sketch plane.
            Return dblFaceWidth / 2
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property intTeethToPattern() As Integer
        Get
            ' First_10 limits the pattern count to the tooth count, so 6 teeth gives 6. None gives
            ' 0, and any other choice gives every tooth.
            Select Case Teeth_To_Pattern
                Case TeethToPattern.First_10
                    Return Min(10, intNumberOfTeeth)
                Case TeethToPattern.None
                    Return 0
                Case Else
                    Return intNumberOfTeeth
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Only the first restraint and dimension slot is filled. An empty dimension name leaves the
    ''' line without a dimension. The label is placed at the line's midpoint pushed 1.2 times
    ''' farther from the origin.
    ''' </summary>
    Private Shared Function NewLine(ByVal xs As Double, ByVal ys As Double, ByVal xe As Double, ByVal ye As Double, ByVal restraint As EntitiesCI.Restraints,
                                    ByVal strDimension As String, ByVal orient As EntitiesCI.DimensionOrient) As LineCI
        Dim L As New LineCI
        L.Xs = xs : L.Ys = ys : L.Xe = xe : L.Ye = ye
        L.Restraint(0) = restraint
        If strDimension <> "" Then
            L.DimOrient(0) = orient
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = strDimension
            L.DimX(0) = (xs + xe) / 2 * 1.2
            L.DimY(0) = (ys + ye) / 2 * 1.2
        End If
        Return L
    End Function

    ''' <summary>Half section of the shaft (X along the axis, Y radius): the turned major diameter over the face width.</summary>
    <Browsable(False)>
    Public ReadOnly Property colRevolveEntities() As Collection
        Get
            ' The four lines close the rectangle in order: up side 1, along the major radius, down
            ' side 2, and back along the axis, which carries no dimension.
            Dim F As New Collection
            Dim x As Double = dblMidPlane
            Dim R As Double = dblMajorDiameterMax / 2
            F.Add(NewLine(-x, 0, -x, R, EntitiesCI.Restraints.Vertical, "Side1", EntitiesCI.DimensionOrient.Horizontal))
            F.Add(NewLine(-x, R, x, R, EntitiesCI.Restraints.Horizontal, "OutsideRadius", EntitiesCI.DimensionOrient.Vertical))
            F.Add(NewLine(x, R, x, 0, EntitiesCI.Restraints.Vertical, "Side2", EntitiesCI.DimensionOrient.Horizontal))
            F.Add(NewLine(x, 0, -x, 0, EntitiesCI.Restraints.Horizontal, "", EntitiesCI.DimensionOrient.None))
            Return F
        End Get
    End Property

    ''' <summary>One tooth space: the outline (spline through myDB) closed by an arc at the tip radius.</summary>
    <Browsable(False)>
    Public ReadOnly Property colToothEntities() As Collection
        Get
            Dim F As New Collection
            ' Setting the flag makes myDB rebuild the outline here whatever Recalculate holds. The
            ' flag is cleared straight after the read.
            frmDalnoNex.blnCreatingModel = True
            Dim db() As Double = myDB
            frmDalnoNex.blnCreatingModel = False
            ' An outline needs at least two points, which is four values, before it can be joined
            ' or closed.
            If db Is Nothing OrElse db.Length < 4 Then Return F
            If Standard = InternationalStandard.SAE Then
                ' Each neighbouring pair of points becomes a straight line, so n points give n − 1
                ' lines. The 11 SAE points therefore give 10 lines.
                For i As Integer = 0 To db.Length - 4 Step 2
                    F.Add(NewLine(db(i), db(i + 1), db(i + 2), db(i + 3), EntitiesCI.Restraints.None, "", EntitiesCI.DimensionOrient.None))
                Next
            Else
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
            End If
            ' An arc about the origin joins the last outline point back to the first, closing the
            ' space across the tip.
            Dim A1 As New ArcByCSECI
            Dim n As Integer = db.Length
            A1.Xs = db(n - 2) : A1.Ys = db(n - 1)
            A1.Xe = db(0) : A1.Ye = db(1)
            ' The ends are ordered so the arc always starts at the point with the lower Y. For the
            ' SAE outline this means it runs from the first point, below the axis, to the last
            ' point, above it.
            If A1.Ys > A1.Ye Then
                A1.Xs = db(0) : A1.Ys = db(1)
                A1.Xe = db(n - 2) : A1.Ye = db(n - 1)
            End If
            A1.Xc = 0 : A1.Yc = 0
            A1.Direction = 1
            A1.DimOrient(0) = EntitiesCI.DimensionOrient.Concentric
            A1.DimensionPartner(0) = 0
            F.Add(A1)
            Return F
        End Get
    End Property

    <Browsable(False)>
    Public Property colAuxiliarySketch() As Collection
        Get
            ' SAE shafts get no auxiliary circles. PartCAD then passes Nothing as that sketch's
            ' entities.
            If Standard = InternationalStandard.SAE Then Return Nothing
            Dim F As New Collection
            F.Add(AuxCircle(dblPitchDiameter, "PitchDiameter"))
            F.Add(AuxCircle(dblFormDiameter, "FormDiameter"))
            Return F
        End Get
        Set(ByVal value As Collection)
            m_colAuxiliarySketch = value
        End Set
    End Property

    ''' <summary>
    ''' Both circles put their diameter label at X equal to the pitch diameter and Y at their own
    ''' radius, so the labels sit one above the other. The second slot makes each circle concentric
    ''' with dimension partner 0.
    ''' </summary>
    Private Function AuxCircle(ByVal dblDiameter As Double, ByVal strName As String) As CircleCI
        Dim C1 As New CircleCI
        C1.Xc = 0 : C1.Yc = 0 : C1.Zc = 0
        C1.Diameter = dblDiameter
        C1.DimensionName(0) = strName
        C1.DimOrient(0) = EntitiesCI.DimensionOrient.Diameter
        C1.DimX(0) = dblPitchDiameter
        C1.DimY(0) = dblDiameter / 2
        C1.Construction = True
        C1.DimOrient(1) = EntitiesCI.DimensionOrient.Concentric
        C1.DimensionPartner(1) = 0
        Return C1
    End Function

    ''' <summary>CAD recipe of the shaft spline, or of the ring gage selected by Spline_Gages_EXT.</summary>
    Public ReadOnly Property PartCAD(Optional ByVal myAP As AssyPosition = Nothing, Optional ByVal blnForDXF As Boolean = False) As PartFeaturesALL
        Get
            ' Any gage selection other than the shaft itself produces the ring gage instead, with
            ' the same arguments.
            If Spline_Gages_EXT <> CADCreatingGoNoGo.DalnoNex Then Return PartCADGoNoGo(myAP, blnForDXF)
            Dim P As New PartFeaturesALL
            P.Units = Inch
            P.PartName = strName
            Dim L1 As LineCI = NewRevolveAxis()
            P.SketchRevolveBase.Name = strName
            P.SketchRevolveBase.SketchCI.Entities = colRevolveEntities
            P.SketchRevolveBase.Axis = L1
            P.SketchRevolveBase.Degrees = 360
            P.SketchRevolveBase.IsCut = False
            P.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            P.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName
            P.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            ' Equal depths on both sides of the Front plane give a total cut length of one face
            ' width, matching the revolved blank.
            P.SketchExtrudeTooth.Depth1 = dblFaceWidth / 2
            P.SketchExtrudeTooth.Depth2 = dblFaceWidth / 2
            P.SketchExtrudeTooth.IsCut = True
            P.SketchExtrudeTooth.intSideSE = 2
            P.SketchExtrudeTooth.SketchCI.Entities = colToothEntities
            P.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & strName
            P.SketchExtrudeTooth.Name = "ToothExtrudeCut" & strName
            P.Pattern.Name = "Pattern" & strName
            ' The cut is repeated around the axis once per tooth. For example, 10 teeth give 2π/10
            ' ≈ 0.628 rad. How many copies are made comes from intTeethToPattern.
            P.Pattern.RepeatIncrement = 2 * PI / intNumberOfTeeth
            P.Pattern.dblPatternRadius = dblPitchDiameter / 2
            P.Pattern.PatternType = EntitiesCI.PatternType.Circular
            P.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            P.Pattern.TeethToPattern = intTeethToPattern
            P.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
            P.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            P.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            P.AuxiliarySketch.Depth1 = 0
            P.AuxiliarySketch.Depth2 = 0
            Return P
        End Get
    End Property

    ''' <summary>Ring gage width and outside diameter (part units) by the shaft's major diameter.</summary>
    Private Sub GetGageDimensionsEXT(ByRef dblWidth As Double, ByRef dblOutside As Double)
        ' The major diameter is divided by Inch to get inches for the size bands, and both results
        ' are multiplied by Inch to return to part units. For example, a 4 in diameter falls in
        ' the second band, so a not-go width is 1.375 in and the outside is 4·1.5 + 1 = 7 in.
        Dim D As Double = dblMajorDiameterMax / Inch
        Dim blnGo As Boolean = (Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage)
        Select Case D
            Case Is <= 3
                If blnGo Then dblWidth = 1.5 Else dblWidth = 1.25
            Case Is <= 5
                If blnGo Then dblWidth = 1.875 Else dblWidth = 1.375
            Case Else
                If blnGo Then dblWidth = 2.25 Else dblWidth = 1.625
        End Select
        dblWidth *= Inch
        dblOutside = (D * 1.5 + 1) * Inch
    End Sub

    ''' <summary>
    ''' Ring gage: a ring whose tooth spaces have the shape of the shaft tooth with the gage's space
    ''' width. The go ring reaches down to the form diameter, the not-go rings only to a third of the
    ''' way from the form diameter to the pitch diameter.
    ''' </summary>
    Public ReadOnly Property PartCADGoNoGo(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get
            Dim P As New PartFeaturesALL
            P.Units = Inch
            P.PartName = strName & "_" & Spline_Gages_EXT.ToString
            Dim dblWidth As Double, dblOutside As Double
            GetGageDimensionsEXT(dblWidth, dblOutside)
            Dim r1 As Double
            If Spline_Gages_EXT = CADCreatingGoNoGo.Go_Composite_Ring_Gage Then
                r1 = dblFormDiameter / 2
            Else
                ' This equals the form radius plus a third of the gap to the pitch radius. For
                ' example, a form diameter of 1.8 and a pitch diameter of 2.0 give (3.6 + 2)/6 ≈
                ' 0.933, between 0.9 and 1.0.
                r1 = (2 * dblFormDiameter + dblPitchDiameter) / 6
            End If
            ' The cut runs out past the largest major radius by the form clearance, so it reaches
            ' beyond the shaft's tip.
            Dim r2 As Double = dblMajorDiameterMax / 2 + dblFormClearance
            Dim x As Double = dblWidth / 2

            Dim F As New Collection
            ' The ring's half section is a rectangle from the bore radius r1 out to the outside
            ' radius, across the gage width.
            F.Add(NewLine(-x, r1, -x, dblOutside / 2, EntitiesCI.Restraints.Vertical, "Side1", EntitiesCI.DimensionOrient.Horizontal))
            F.Add(NewLine(-x, dblOutside / 2, x, dblOutside / 2, EntitiesCI.Restraints.Horizontal, "BlankRadius", EntitiesCI.DimensionOrient.Vertical))
            F.Add(NewLine(x, dblOutside / 2, x, r1, EntitiesCI.Restraints.Vertical, "Side2", EntitiesCI.DimensionOrient.Horizontal))
            F.Add(NewLine(x, r1, -x, r1, EntitiesCI.Restraints.Horizontal, "MinorRadius", EntitiesCI.DimensionOrient.Vertical))
            Dim L1 As LineCI = NewRevolveAxis()
            P.SketchRevolveBase.Name = P.PartName
            P.SketchRevolveBase.SketchCI.Entities = F
            P.SketchRevolveBase.Axis = L1
            P.SketchRevolveBase.Degrees = 360
            P.SketchRevolveBase.IsCut = False
            P.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            P.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & P.PartName

            Dim T As New Collection
            Dim s As Double = dblGageSpaceWidth
            ' The flanks start at 98% of r1, but never below the base radius, so the cut begins
            ' just inside the bore.
            Dim rStart As Double = Max(r1 * 0.98, dblBaseDiameter / 2)
            Dim dbLower() As Double = InvoluteFlank(s, rStart, r2, -1, 12)
            Dim dbUpper() As Double = InvoluteFlank(s, rStart, r2, 1, 12)
            Dim Sp1 As New SplineCI
            Sp1.DB = dbLower : Sp1.Is2d = True
            T.Add(Sp1)
            Dim A1 As New ArcByCSECI
            A1.Xc = 0 : A1.Yc = 0
            ' With 12 points, values 22 and 23 are the outer ends of each flank. A1 therefore
            ' bridges the two flanks at r2.
            A1.Xs = dbLower(22) : A1.Ys = dbLower(23)
            A1.Xe = dbUpper(22) : A1.Ye = dbUpper(23)
            A1.Direction = 1
            T.Add(A1)
            Dim Sp2 As New SplineCI
            Sp2.DB = dbUpper : Sp2.Is2d = True
            T.Add(Sp2)
            Dim A2 As New ArcByCSECI
            A2.Xc = 0 : A2.Yc = 0
            ' A2 joins the inner ends of the two flanks, completing the closed cut profile: lower
            ' flank, outer arc, upper flank, inner arc.
            A2.Xs = dbLower(0) : A2.Ys = dbLower(1)
            A2.Xe = dbUpper(0) : A2.Ye = dbUpper(1)
            A2.Direction = 1
            T.Add(A2)
            P.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            ' The cut extends half the gage width each way, the same span as the revolved ring.
            P.SketchExtrudeTooth.Depth1 = x
            P.SketchExtrudeTooth.Depth2 = x
            P.SketchExtrudeTooth.IsCut = True
            P.SketchExtrudeTooth.intSideSE = 2
            P.SketchExtrudeTooth.SketchCI.Entities = T
            P.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & P.PartName
            P.SketchExtrudeTooth.Name = "ToothExtrudeCut" & P.PartName
            P.Pattern.Name = "Pattern" & P.PartName
            P.Pattern.RepeatIncrement = 2 * PI / intNumberOfTeeth
            P.Pattern.dblPatternRadius = dblPitchDiameter / 2
            P.Pattern.PatternType = EntitiesCI.PatternType.Circular
            P.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            P.Pattern.TeethToPattern = intTeethToPattern
            P.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
            P.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & P.PartName
            P.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            Return P
        End Get
    End Property

#End Region

End Class
