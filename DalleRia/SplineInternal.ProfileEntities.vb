' Builds the 2D sketch geometry and feature description that a CAD back end uses to model an
' internal spline, or a go or no-go plug gage for it when a gage mode is selected. Each read-only
' collection property builds a new Collection of LineCI, ArcByCSECI, CircleCI or SplineCI entities
' from the spline's current dimensions on every read. Each entity is added and then filled in
' through the last item of the collection. PartCAD combines these collections into a
' PartFeaturesALL: a 360-degree revolved base, a tooth sketch that is extruded both ways and
' circularly patterned, and an auxiliary sketch. For any Spline_Gages_INT value other than
' NotCreatingGoNoGo, PartCAD hands off to PartCADGoNoGo, which also adds a relief cut. The two
' GetGageDimensions methods are table lookups that supply the gage sizes; the metric one replaces
' only the width, and only for the ANSI module standard.
Imports System.ComponentModel
Imports System.IO.Path
Imports System.Runtime.InteropServices
Partial Public Class SplineInternal : Inherits SplineInherit
#Region "Enumerations"
    ''' <summary>
    ''' The value held in Spline_Gages_INT selects which part is generated: zero means the spline
    ''' itself and the others pick a gage type. Only Go_Composite_Plug_Gage receives the larger
    ''' widths in both size tables, and only NotGo_Sector_Plug_Gage receives the sector-shaped
    ''' relief.
    ''' </summary>
    Public Enum CADCreatingGoNoGo
        NotCreatingGoNoGo = 0
        NotGo_Sector_Plug_Gage = 1
        NotGo_Composite_Plug_Gage = 2
        Go_Composite_Plug_Gage = 3
    End Enum
    Public Enum ManufacturingMethod
        Broaching = 0
        Hobbing = 1
        Shaping = 2
    End Enum
#End Region
#Region "Internal Spline Profile Update"

    ''' <summary>
    ''' Closed rectangle of four lines for the gage body's revolve sketch. X spans plus and minus
    ''' half the gage width W, and Y runs from half the maximum gage minor diameter up to A/2. For a
    ''' go gage with a 2 inch maximum major diameter, A is 0.75 in and W is 1.5 in, so x runs from
    ''' -0.75 to 0.75 in and the top edge sits at 0.375 in.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property colRevolveEntitiesGoNoGo() As Collection
        Get

            Dim x As Short
            Dim UnitsTemp As ciUnits
            UnitsTemp = Inch
            Dim L1 As LineCI
            Dim F As Collection
            Dim Ymmc1 As Double
            Dim dg As Double
            Dim wg As Double
            Dim A As Double
            Dim B As Double
            Dim Mh As Double
            Dim Wh As Double
            ' The table lookup fills all four outputs. Here only A, which sets the top edge, and
            ' Wh, which sets the width, shape the rectangle.
            Me.GetGageDimensionsINT(A, B, Mh, Wh)
            ' For the ANSI metric module standard, the width is replaced by the pitch-diameter
            ' table value, which is a plain number with no Inch factor. A still comes from the
            ' inch table.
            If Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then GetGageDimensionsINT_ANSI_B92_2_mm(Wh)
            wg = Wh / 2
            dg = A / 2
            Ymmc1 = dblGageMinorDiameterMax / 2
            ' Empties the stored revolve collection before building. The shape that is returned is
            ' the new F, not m_colRevolveEntities.
            If m_colRevolveEntities IsNot Nothing Then
                For x = 0 To m_colRevolveEntities.Count
                    m_colRevolveEntities.Remove(0)
                Next
            End If
            L1 = New LineCI
            F = New Collection
            ' Each entity is added new and then fetched back with F(F.Count) to fill its fields,
            ' because Count indexes the item just added in this collection.
            F.Add(New LineCI)
            L1 = F(F.Count)
            ' Left side, drawn upward. Its end is the start of the top edge, and the four edges
            ' chain end to start back to this point.
            With L1
                .Xs = -wg
                .Ys = Ymmc1
                .Xe = -wg
                .Ye = dg
                .Restraint(0) = EntitiesCI.Restraints.Vertical
                .DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                .DimensionPartner(0) = 0
                .DimensionName(0) = "Side1"
                ' The dimension label is placed at twice the end X and half the end Y. An end of
                ' (-0.75, 0.375) puts the Side1 label at (-1.5, 0.1875).
                .DimX(0) = .Xe * 2
                .DimY(0) = .Ye / 2
            End With
            ' Top edge at y = A/2 spanning the full width, dimensioned vertically as
            ' "BlankRadius".
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = -wg
                .Ys = dg
                .Xe = wg
                .Ye = dg
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
                .DimensionPartner(0) = 0
                .DimensionPartner(0) = 0
                .DimensionName(0) = "BlankRadius"
                .DimX(0) = .Xs * 2
                .DimY(0) = .Ye / 2
            End With
            ' Right side mirrors Side1 and runs back down to the minor radius, so its end meets
            ' the bottom edge.
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = wg
                .Ys = dg
                .Xe = wg
                .Ye = Ymmc1
                .Restraint(0) = EntitiesCI.Restraints.Vertical
                .DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                .DimensionPartner(0) = 0
                .DimensionName(0) = "Side2"
                .DimX(0) = .Xe * 2
                .DimY(0) = .Ye / 2
            End With
            ' The bottom edge at the minor radius ends at (-wg, Ymmc1), which closes the loop at
            ' Side1's start.
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = wg
                .Ys = Ymmc1
                .Xe = -wg
                .Ye = Ymmc1
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
                .DimensionPartner(0) = 0
                .DimensionPartner(0) = 0
                .DimensionName(0) = "MinorRadius"
                .DimX(0) = .Xs * 2
                .DimY(0) = .Ye / 2
            End With
            ' Returning through the property name hands back the newly built collection.
            colRevolveEntitiesGoNoGo = F

        End Get
    End Property

    ''' <summary>
    ''' Front-plane profile for the gage relief cut. A sector gage gets a closed chain of radial
    ''' lines and arcs between the minor radius and the gage radius. The other gage types get a full
    ''' circle of the gage major diameter. Both cases end with a circle sized from the maximum major
    ''' diameter plus two addenda.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property colGoNoGoEntitiesRelief() As Collection
        Get
            Dim F As New Collection
            Dim C1 As New CircleCI
            Dim dblMinorRadius As Double = dblMinorDiameterMax / 2
            Dim dblGageRadius As Double = dblGageMajorDiameter / 2
            ' A dblMajorDiameterMax of 50 with a dblAddendum of 2 gives a relief circle diameter
            ' of 54.
            Dim dblReliefDiameter As Double = dblMajorDiameterMax + dblAddendum * 2
            Dim A As Double
            Dim B As Double
            Dim Mh As Double
            Dim Wh As Double
            GetGageDimensionsINT(A, B, Mh, Wh)
            If Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then GetGageDimensionsINT_ANSI_B92_2_mm(Wh)
            ' Only the sector gage takes this branch; every other Spline_Gages_INT value gets the
            ' plain circle below.
            If Spline_Gages_INT = CADCreatingGoNoGo.NotGo_Sector_Plug_Gage Then
                Dim L1 As New LineCI
                Dim A1 As New ArcByCSECI
                ' The sector angle spans one fewer tooth pitch than the sector tooth count, in
                ' radians and single precision. With 20 teeth and a 3-tooth sector it is 2/20 × 2π
                ' ≈ 0.628 rad (36°).
                Dim SectorAngle As Single = CSng((intNumberOfTeethGoNoGoSector - 1) / intNumberOfTeeth * (2 * Math.PI))
                ' Int truncates half the tooth count, so 20 teeth give 10/20 × 2π = π, and 21
                ' teeth give 10/21 × 2π ≈ 2.99 rad.
                Dim StartAngle As Single = CSng(Int(intNumberOfTeeth / 2) / intNumberOfTeeth * (2 * Math.PI))
                ' Every point below is written as (r·cos θ, −r·sin θ), so angles turn clockwise
                ' from +X. The chain visits the angles 0, StartAngle+SectorAngle, StartAngle,
                ' SectorAngle and back to 0. It alternates radial lines with arcs about the
                ' origin, and each entity ends where the next begins. This first line runs inward
                ' along +X from the gage radius to the minor radius.
                F.Add(New LineCI)
                L1 = F(F.Count)
                With L1
                    .Xs = dblGageRadius
                    .Ys = 0
                    .Xe = dblMinorRadius
                    .Ye = 0
                End With
                ' Arc on the minor radius from angle 0 to StartAngle+SectorAngle. All four arcs
                ' use Direction 1.
                F.Add(New ArcByCSECI)
                A1 = F(F.Count)
                With A1
                    .Xs = dblMinorRadius
                    .Ys = 0
                    .Xe = dblMinorRadius * Math.Cos(StartAngle + SectorAngle)
                    .Ye = -dblMinorRadius * Math.Sin(StartAngle + SectorAngle)
                    .Xc = 0
                    .Yc = 0
                    .Direction = 1
                End With
                ' Radial line outward at StartAngle+SectorAngle, from the minor radius to the gage
                ' radius.
                F.Add(New LineCI)
                L1 = F(F.Count)
                With L1
                    .Xs = dblMinorRadius * Math.Cos(StartAngle + SectorAngle)
                    .Ys = -dblMinorRadius * Math.Sin(StartAngle + SectorAngle)
                    .Xe = dblGageRadius * Math.Cos(StartAngle + SectorAngle)
                    .Ye = -dblGageRadius * Math.Sin(StartAngle + SectorAngle)
                End With
                ' Arc on the gage radius from StartAngle+SectorAngle back to StartAngle.
                F.Add(New ArcByCSECI)
                A1 = F(F.Count)
                With A1
                    .Xs = dblGageRadius * Math.Cos(StartAngle + SectorAngle)
                    .Ys = -dblGageRadius * Math.Sin(StartAngle + SectorAngle)
                    .Xe = dblGageRadius * Math.Cos(StartAngle)
                    .Ye = -dblGageRadius * Math.Sin(StartAngle)
                    .Xc = 0
                    .Yc = 0
                    .Direction = 1
                End With
                ' Radial line inward at StartAngle, back to the minor radius.
                F.Add(New LineCI)
                L1 = F(F.Count)
                With L1
                    .Xs = dblGageRadius * Math.Cos(StartAngle)
                    .Ys = -dblGageRadius * Math.Sin(StartAngle)
                    .Xe = dblMinorRadius * Math.Cos(StartAngle)
                    .Ye = -dblMinorRadius * Math.Sin(StartAngle)
                End With
                ' Arc on the minor radius from StartAngle to SectorAngle.
                F.Add(New ArcByCSECI)
                A1 = F(F.Count)
                With A1
                    .Xs = dblMinorRadius * Math.Cos(StartAngle)
                    .Ys = -dblMinorRadius * Math.Sin(StartAngle)
                    .Xe = dblMinorRadius * Math.Cos(SectorAngle)
                    .Ye = -dblMinorRadius * Math.Sin(SectorAngle)
                    .Xc = 0
                    .Yc = 0
                    .Direction = 1
                End With
                ' Radial line outward at SectorAngle to the gage radius.
                F.Add(New LineCI)
                L1 = F(F.Count)
                With L1
                    .Xs = dblMinorRadius * Math.Cos(SectorAngle)
                    .Ys = -dblMinorRadius * Math.Sin(SectorAngle)
                    .Xe = dblGageRadius * Math.Cos(SectorAngle)
                    .Ye = -dblGageRadius * Math.Sin(SectorAngle)
                End With
                ' The closing arc on the gage radius ends at (dblGageRadius, 0), which is the
                ' start point of the first line.
                F.Add(New ArcByCSECI)
                A1 = F(F.Count)
                With A1
                    .Xs = dblGageRadius * Math.Cos(SectorAngle)
                    .Ys = -dblGageRadius * Math.Sin(SectorAngle)
                    .Xe = dblGageRadius
                    .Ye = 0
                    .Xc = 0
                    .Yc = 0
                    .Direction = 1
                End With
            Else
                ' Its diameter equals dblGageMajorDiameter. The diameter label sits at
                ' (dblPitchDiameter, dblPitchDiameter), and index 1 ties the circle concentric to
                ' partner 0.
                F.Add(New CircleCI)
                C1 = F(F.Count)
                With C1
                    .Xc = 0
                    .Yc = 0
                    .Zc = 0
                    .Diameter = dblGageRadius * 2
                    .DimensionName(0) = "MinorDiameter"
                    .DimOrient(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimX(0) = dblPitchDiameter
                    .DimY(0) = dblPitchDiameter
                    .Construction = False
                    .DimOrient(1) = EntitiesCI.DimensionOrient.Concentric
                    .DimensionPartner(1) = 0
                End With
            End If
            ' Added after the branch in every case, so the relief circle is always the last
            ' entity.
            F.Add(New CircleCI)
            C1 = F(F.Count)
            With C1
                .Xc = 0
                .Yc = 0
                .Zc = 0
                .Diameter = dblReliefDiameter
                .DimensionName(0) = "Diameter"
                .DimOrient(0) = EntitiesCI.DimensionOrient.Diameter
                .DimX(0) = dblPitchDiameter
                .DimY(0) = dblPitchDiameter
                .Construction = False
                .DimOrient(1) = EntitiesCI.DimensionOrient.Concentric
                .DimensionPartner(1) = 0
            End With
            colGoNoGoEntitiesRelief = F
        End Get
    End Property

    ''' <summary>
    ''' Looks up gage sizes by dblMajorDiameterMax. Select Case takes the first band that matches,
    ''' so exactly 1.5 inch falls into the up-to-3-inch band. B is 0.1875 inch in every band. M and
    ''' W take the larger values only for Go_Composite_Plug_Gage. Example: a 4 inch major diameter
    ''' gives A = 1 in; a go gage gets M = 1.5 in and W = 1.875 in, and any other type gets M = 1 in
    ''' and W = 1.375 in.
    ''' </summary>
    Public Sub GetGageDimensionsINT(ByRef A As Double, ByRef B As Double, ByRef M As Double, ByRef W As Double)

        Select Case dblMajorDiameterMax
            ' Below 1.5 inch, A is zero, which puts the top edge of colRevolveEntitiesGoNoGo at y
            ' = 0.
            Case Is < 1.5 * Inch
                A = 0
                B = 0.1875 * Inch
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    M = 1.375 * Inch
                    W = 1.5 * Inch
                Else
                    M = 0.875 * Inch
                    W = 1.25 * Inch
                End If
            Case Is <= 3 * Inch
                A = 3 / 4 * Inch
                B = 0.1875 * Inch
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    M = 1.375 * Inch
                    W = 1.5 * Inch
                Else
                    M = 0.875 * Inch
                    W = 1.25 * Inch
                End If
            Case Is <= 5 * Inch
                A = 1 * Inch
                B = 0.1875 * Inch
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    M = 1.5 * Inch
                    W = 1.875 * Inch
                Else
                    M = 1 * Inch
                    W = 1.375 * Inch
                End If
            ' Above 5 inch, M and W no longer change with size; only A grows, to 2.75 in and then
            ' 4 in.
            Case Is <= 7 * Inch
                A = 2.75 * Inch
                B = 0.1875 * Inch
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    M = 1.5 * Inch
                    W = 1.875 * Inch
                Else
                    M = 1 * Inch
                    W = 1.375 * Inch
                End If
            Case Else
                A = 4 * Inch
                B = 0.1875 * Inch
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    M = 1.5 * Inch
                    W = 1.875 * Inch
                Else
                    M = 1 * Inch
                    W = 1.375 * Inch
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Metric replacement for W only, chosen by dblPitchDiameter in bands that include their upper
    ''' bound. The values are plain numbers without the Inch factor. Example: a pitch diameter of 25
    ''' falls in the up-to-30 band and gives 18 for a go gage and 14 for the other types. Any pitch
    ''' diameter above 140 gives 50 or 30.
    ''' </summary>
    Public Sub GetGageDimensionsINT_ANSI_B92_2_mm(ByRef W As Double)
        Dim d1 As Double

        d1 = dblPitchDiameter
        Select Case d1
            Case Is <= 3
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 6.5
                Else
                    W = 4.5
                End If
            Case Is <= 6
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 8
                Else
                    W = 6
                End If
            Case Is <= 10
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 10
                Else
                    W = 7
                End If
            Case Is <= 14
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 12
                Else
                    W = 8
                End If
            Case Is <= 18
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 14
                Else
                    W = 10
                End If
            Case Is <= 24
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 16
                Else
                    W = 12
                End If
            Case Is <= 30
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 18
                Else
                    W = 14
                End If
            Case Is <= 40
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 20
                Else
                    W = 15
                End If
            ' The up-to-50 and up-to-65 bands share 18 for non-go gages, while the go width steps
            ' from 25 to 30.
            Case Is <= 50
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 25
                Else
                    W = 18
                End If
            Case Is <= 65
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 30
                Else
                    W = 18
                End If
            Case Is <= 110
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 35
                Else
                    W = 25
                End If
            Case Is <= 120
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 40
                Else
                    W = 25
                End If
            Case Is <= 140
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 45
                Else
                    W = 30
                End If
            Case Else
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 50
                Else
                    W = 30
                End If
        End Select

    End Sub

#End Region

#Region "SPLINE PROFILE DRAWING"


    ''' <summary>
    ''' Rectangle for the spline body's revolve sketch. X spans ±dblMidPlane, and Y runs from a
    ''' minor radius picked by an option up to half the blank diameter. It uses the same edge order,
    ''' dimension names and label placement as colRevolveEntitiesGoNoGo.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property colRevolveEntities() As Collection
        Get
            Dim x As Short
            Dim XMmc As Double
            Dim YMmc As Double
            Dim UnitsTemp As ciUnits
            UnitsTemp = Inch
            Dim L1 As LineCI
            Dim F As Collection
            Dim Ymmc1 As Double

            XMmc = dblMidPlane
            YMmc = dblBlankDiameter / 2

            ' Ymmc1 is a radius. The midpoint option averages the two diameters and halves the
            ' result, hence the division by 4: a minimum of 20 and a maximum of 20.4 give 10.1. If
            ' the option matches none of the three cases, Ymmc1 stays 0 and the bottom edge lies
            ' on the revolve axis.
            Select Case Default1.objOptions.Component_Creation_Minor_Diameter_Int
                Case Options.MMCminorDia.Specified_From_Standard_Shifted_By_Provided
                    Ymmc1 = (dblMinorDiameterMax + dblMinorDiameterMin) / 4 '"Clamped at Minor Diameter Tolerance Midpoint"
                Case Options.MMCminorDia.Use_Maximum_Minor_Diameter
                    Ymmc1 = dblMinorDiameterMax / 2
                Case Options.MMCminorDia.Use_Minimum_Minor_Diameter
                    Ymmc1 = dblMinorDiameterMin / 2
            End Select

            If m_colRevolveEntities IsNot Nothing Then
                For x = 0 To m_colRevolveEntities.Count
                    m_colRevolveEntities.Remove(0)
                Next
            End If
            L1 = New LineCI
            F = New Collection
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = -XMmc
                .Ys = Ymmc1
                .Xe = -XMmc
                .Ye = YMmc
                .Restraint(0) = EntitiesCI.Restraints.Vertical
                .DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                .DimensionPartner(0) = 0
                .DimensionName(0) = "Side1"
                .DimX(0) = .Xe * 2
                .DimY(0) = .Ye / 2
            End With
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = -XMmc
                .Ys = YMmc
                .Xe = XMmc
                .Ye = YMmc
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
                .DimensionPartner(0) = 0
                .DimensionPartner(0) = 0
                .DimensionName(0) = "BlankRadius"
                .DimX(0) = .Xs * 2
                .DimY(0) = .Ye / 2
            End With
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = XMmc
                .Ys = YMmc
                .Xe = XMmc
                .Ye = Ymmc1
                .Restraint(0) = EntitiesCI.Restraints.Vertical
                .DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                .DimensionPartner(0) = 0
                .DimensionName(0) = "Side2"
                .DimX(0) = .Xe * 2
                .DimY(0) = .Ye / 2
            End With
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = XMmc
                .Ys = Ymmc1
                .Xe = -XMmc
                .Ye = Ymmc1
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
                .DimensionPartner(0) = 0
                .DimensionPartner(0) = 0
                .DimensionName(0) = "MinorRadius"
                .DimX(0) = .Xs * 2
                .DimY(0) = .Ye / 2
            End With
            colRevolveEntities = F

        End Get
    End Property

    ''' <summary>
    ''' Rectangle spanning the full face width, centred on zero. It runs from the form radius up to
    ''' the form radius plus two addenda. Example: a form diameter of 30, an addendum of 1 and a
    ''' face width of 20 give x from -10 to 10 and y from 15 to 17.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property colCutRevolveEntities() As Collection
        Get
            Dim L1 As New LineCI
            Dim F As New Collection

            Dim YForm As Double
            Dim YBoreCIbig As Double
            Dim XBoreCI1 As Double
            Dim XBoreCI2 As Double
            YForm = dblFormDiameter / 2
            YBoreCIbig = dblFormDiameter / 2 + dblAddendum * 2
            XBoreCI1 = dblFaceWidth / 2
            XBoreCI2 = -dblFaceWidth / 2

            ' The bottom edge is both Horizontal and Fixed, which anchors the sketch. The other
            ' edges carry only horizontal or vertical restraints.
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = XBoreCI2
                .Ys = YForm
                .Xe = XBoreCI1
                .Ye = YForm
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .Restraint(1) = EntitiesCI.Restraints.Fixed
            End With
            ' The right side carries two dimensions: a horizontal one at index 0 named
            ' "BoreSide1", labelled at half its end point, and a free vertical length at index 1
            ' named "BoreSide2".
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = XBoreCI1
                .Ys = YForm
                .Xe = XBoreCI1
                .Ye = YBoreCIbig
                .Restraint(0) = EntitiesCI.Restraints.Vertical
                .DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                .DimensionPartner(0) = 0
                .DimensionName(0) = "BoreSide1"
                .DimX(0) = .Xe * 1 / 2
                .DimY(0) = .Ye * 1 / 2
                .DimOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                .DimensionName(1) = "BoreSide2"
                .DimX(1) = .Xe * 2
                .DimY(1) = .Ye * 1 / 2
            End With
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = XBoreCI1
                .Ys = YBoreCIbig
                .Xe = XBoreCI2
                .Ye = YBoreCIbig
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
            End With
            ' The left side closes the loop back to (XBoreCI2, YForm). Its index 0 dimension is
            ' also named "BoreSide2".
            F.Add(New LineCI)
            L1 = F(F.Count)
            With L1
                .Xs = XBoreCI2
                .Ys = YBoreCIbig
                .Xe = XBoreCI2
                .Ye = YForm
                .Restraint(0) = EntitiesCI.Restraints.Vertical
                .DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                .DimensionPartner(0) = 0
                .DimensionName(0) = "BoreSide2"
                .DimX(0) = .Xs * 1 / 2
                .DimY(0) = .Ys * 1 / 2
            End With
            colCutRevolveEntities = F

        End Get
    End Property

    ''' <summary>
    ''' Builds the profile of one tooth space. For SAE it is a closed slot of two parallel lines, an
    ''' inner end line and an outer arc. For any other standard it is an involute spline curve plus
    ''' a closing arc.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property colToothEntities() As Collection
        Get
            Dim L1 As New LineCI
            Dim A1 As New ArcByCSECI
            Dim F As New Collection
            Dim Sp1 As SplineCI = Nothing
            Dim YMmc As Double 'IMP Standard
            Dim RPitch As Double 'SAE Standard
            Dim L1IMP As Double 'IMP Standard
            If Me.Standard = InternationalStandard.SAE Then
                YMmc = dblMaxActualSpaceWidth / 2
                ' RPitch sets the inner end of the slot at the minor diameter divided by 2.5; a
                ' minor diameter of 36 gives 14.4.
                RPitch = dblMinorDiameter / 2.5
                ' L1IMP is the x at which the nominal circle meets the lines y = ±YMmc, found by
                ' Pythagoras. A nominal diameter of 40 and a space width of 6 give √(400 − 9) ≈
                ' 19.77. If the half space width exceeds the nominal radius, the argument is
                ' negative and Math.Sqrt returns NaN.
                L1IMP = (dblDiameterNominalSAE / 2) ^ 2 - YMmc ^ 2 'IMP Standard
                L1IMP = Math.Sqrt(L1IMP)
                ' Outer arc on the nominal circle about the origin, from (L1IMP, −YMmc) to (L1IMP,
                ' YMmc). It is dimensioned as "NominalDiameter" and held concentric to partner 0.
                F.Add(New ArcByCSECI)
                A1 = F(F.Count)
                With A1
                    .Xs = L1IMP
                    .Ys = -YMmc
                    .Xe = L1IMP
                    .Ye = YMmc
                    .Xc = 0
                    .Yc = 0
                    .Direction = 1
                    .DimOrient(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimX(0) = L1IMP * 1 / 2
                    .DimY(0) = L1IMP * 1 / 2
                    .DimensionName(0) = "NominalDiameter"
                    .DimOrient(1) = EntitiesCI.DimensionOrient.Concentric
                    .DimensionPartner(1) = 0
                End With
                ' Lower side at y = −YMmc, running inward from the arc's start to RPitch.
                F.Add(New LineCI)
                L1 = F(F.Count)
                With L1
                    .Xs = L1IMP
                    .Ys = -YMmc
                    .Xe = RPitch
                    .Ye = -YMmc
                    .Restraint(0) = EntitiesCI.Restraints.Horizontal
                    .DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
                    .DimensionPartner(0) = 0
                    .DimX(0) = L1IMP * 1.1
                    .DimY(0) = -YMmc * 3
                    .DimensionName(0) = "Width1"
                End With
                ' Inner end of the slot at x = RPitch, dimensioned horizontally as "Clearance".
                F.Add(New LineCI)
                L1 = F(F.Count)
                With L1
                    .Xs = RPitch
                    .Ys = -YMmc
                    .Xe = RPitch
                    .Ye = YMmc
                    .Restraint(0) = EntitiesCI.Restraints.Vertical
                    .DimOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                    .DimensionPartner(0) = 0
                    .DimX(0) = L1IMP * 1 / 2
                    .DimY(0) = YMmc * 3
                    .DimensionName(0) = "Clearance"
                End With
                ' Upper side runs back out to the arc's end point, closing the slot.
                F.Add(New LineCI)
                L1 = F(F.Count)
                With L1
                    .Xs = RPitch
                    .Ys = YMmc
                    .Xe = L1IMP
                    .Ye = YMmc
                    .Restraint(0) = EntitiesCI.Restraints.Horizontal
                    .DimOrient(0) = EntitiesCI.DimensionOrient.Vertical
                    .DimensionPartner(0) = 0
                    .DimX(0) = L1IMP * 1.1
                    .DimY(0) = YMmc * 3
                    .DimensionName(0) = "Width2"
                End With
            Else
                ' The creating-model flags are set True only around the assignment of myDB to the
                ' spline's DB and are reset right after it. Recalculate is set True and left that
                ' way.
                F.Add(New SplineCI)
                Sp1 = CType(F(F.Count), SplineCI)
                Me.Recalculate = True
                frmDalnoNex.blnCreatingModel = True
                CreatingNewComponent = True
                Sp1.DB = myDB
                CreatingNewComponent = False
                frmDalnoNex.blnCreatingModel = False
                Sp1.Construction = False
                Sp1.Is2d = True
                ' The options choose between a Fixed restraint and no restraint on the involute
                ' curve.
                If Default1.objOptions.Constrain_Involute_Sketch = True Then
                    Sp1.Restraint(0) = EntitiesCI.Restraints.Fixed
                Else
                    Sp1.Restraint(0) = EntitiesCI.Restraints.None
                End If

                    F.Add(New ArcByCSECI)

                    ' Joins the mirrored ends of the involute data, whichever way the teeth are
                    ' drawn, so the tooth space is closed. It runs from (myDB(0), -myDB(1)) to
                    ' (myDB(0), myDB(1)) about the origin. myDB needs at least two entries.
                    Dim A2 As ArcByCSECI = CType(F(F.Count), ArcByCSECI)
                    With A2
                        .Xs = myDB(0)
                        .Ys = -myDB(1)
                        .Xe = myDB(0)
                        .Ye = myDB(1)
                        .Xc = 0
                        .Yc = 0
                        .Direction = 1
                        .DimOrient(0) = EntitiesCI.DimensionOrient.Concentric
                        .DimensionPartner(0) = 0
                    End With
            End If
            colToothEntities = F

        End Get
    End Property
#End Region
#Region "Part Feature for Lofting Input"
    ''' <summary>
    ''' For the spline itself, this fills a new PartFeaturesALL: a 360-degree revolve of
    ''' colRevolveEntities on the Right plane, a tooth cut on the Front plane that is extruded both
    ''' ways and patterned circularly, and an auxiliary sketch. Any gage mode returns PartCADGoNoGo
    ''' instead.
    ''' </summary>
    Public ReadOnly Property PartCAD(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get

            If Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Dim RevolveAngle As Single
                RevolveAngle = 360
                PartCAD = New PartFeaturesALL
                PartCAD.Units = Inch

                PartCAD.PartName = strName
                Dim L1 As New LineCI
                PartCAD.SketchRevolveBase.Name = strName.ToString
                PartCAD.SketchRevolveBase.SketchCI.Entities = colRevolveEntities
                ' A fixed construction line from (0,0) to (1,0) serves as the revolve axis, so the
                ' profile turns about the sketch X axis.
                L1.Xs = 0
                L1.Ys = 0
                L1.Xe = 1
                L1.Ye = 0
                L1.Restraint(0) = EntitiesCI.Restraints.Fixed
                L1.Construction = True

                PartCAD.SketchRevolveBase.Axis = L1
                'REL9.45.0822 Need to display based upon extenal (female) dimensions.
                PartCAD.SketchRevolveBase.Degrees = RevolveAngle
                PartCAD.SketchRevolveBase.IsCut = False
                PartCAD.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right

                'REL9.45.0825  This sketch is on a plane that cuts the part in half.
                'if we restrain the first node, the resultant body is a single node at the origin.
                'I set the first point coordinate at the maximum minor radial excursion in the sketch, then
                'restrained it to the origin, then the lines pull down to the center leaving the origin point alone.

                'REL9.45.1019  trying to extrude in the same direction...
                PartCAD.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                ' Half the face width on each side gives a symmetric extrusion through the full
                ' face width; a face width of 20 gives 10 each way. IsCut True removes the tooth
                ' spaces from the revolved body.
                PartCAD.SketchExtrudeTooth.Depth1 = dblFaceWidth / 2
                PartCAD.SketchExtrudeTooth.Depth2 = (dblFaceWidth / 2)
                PartCAD.SketchExtrudeTooth.IsCut = True
                PartCAD.SketchExtrudeTooth.intSideSE = 2

                PartCAD.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName

                '*******
                '*Add the subfeature to a collection
                '*******

                PartCAD.SketchExtrudeTooth.SketchCI.Entities = colToothEntities
                '*REL9.55.0706
                PartCAD.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & strName


                PartCAD.SketchExtrudeTooth.Name = "ToothExtrudeCut" & strName
                '*******
                '*TO Pattern the sketch in the dbFilepath
                PartCAD.Pattern.Name = "Pattern" & strName
                ' The increment is in radians; 24 teeth give 2π/24 ≈ 0.2618 rad (15°).
                PartCAD.Pattern.RepeatIncrement = 2 * Math.PI / intNumberOfTeeth
                PartCAD.Pattern.dblPatternRadius = dblPitchDiameter / 2
                PartCAD.Pattern.PatternType = EntitiesCI.PatternType.Circular
                PartCAD.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
                PartCAD.Pattern.TeethToPattern = intTeethToPattern
                '*Build the auxiliary sketch
                PartCAD.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
                '*REL9.55.0706
                PartCAD.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
                PartCAD.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                PartCAD.AuxiliarySketch.Depth1 = 0
                PartCAD.AuxiliarySketch.Depth2 = 0

            Else
                ' The position and DXF flag are passed on unchanged.
                PartCAD = PartCADGoNoGo(myAP, blnForDXF)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Has the same structure as PartCAD, with these differences: the gage revolve rectangle is
    ''' used, and the part and base feature are named from the enum. The tooth sketch is extruded as
    ''' a boss across the gage width W. The sector pattern count is 0, and a relief cut is carried
    ''' in the Keyway feature. Each read rebuilds every entity collection.
    ''' </summary>
    Public ReadOnly Property PartCADGoNoGo(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL 'REL9.45.0914
        Get
            'For Lofting Cut Features also uses !mm
            Dim RevolveAngle As Single 'REL9.50.1221
            RevolveAngle = 360
            'REL9.45.0822 Need to display based upon extenal (female) dimensions.
            PartCADGoNoGo = New PartFeaturesALL 'MOVED TO BEFORE FIRST USE REL9.45.1019

            PartCADGoNoGo.Units = Inch

            ' ToString on the enum gives the member name, for example "Go_Composite_Plug_Gage".
            PartCADGoNoGo.PartName = Spline_Gages_INT.ToString
            Dim L1 As New LineCI
            PartCADGoNoGo.SketchRevolveBase.Name = Spline_Gages_INT.ToString
            PartCADGoNoGo.SketchRevolveBase.SketchCI.Entities = colRevolveEntitiesGoNoGo
            L1.Xs = 0
            L1.Ys = 0
            L1.Xe = 1
            L1.Ye = 0
            L1.Restraint(0) = EntitiesCI.Restraints.Fixed
            L1.Construction = True

            PartCADGoNoGo.SketchRevolveBase.Axis = L1
            'REL9.45.0822 Need to display based upon extenal (female) dimensions.
            PartCADGoNoGo.SketchRevolveBase.Degrees = RevolveAngle
            PartCADGoNoGo.SketchRevolveBase.IsCut = False
            PartCADGoNoGo.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            'REL9.45.0825  In my SplineExternal.vb procedure PartCAD(myAP, blnForDXF), I find that the sketches start on the 
            'left side of the 'ShiftYMaxMmc'ShiftYMaxMmc' line (which also defines the -Y axis.)
            'This sketch is on a plane that cuts the part in half.
            'if we restrain the first node, the resultant body is a single node at the origin.
            'I set the first point coordinate at the maximum minor radial excursion in the sketch, then
            'restrained it to the origin, then the lines pull down to the center leaving the origin point alone.
            Dim dblGageA As Double
            Dim dblGageB As Double
            Dim dblGageM As Double
            Dim dblGageW As Double
            ' Computes W the same way as colRevolveEntitiesGoNoGo, so the tooth extrusion matches
            ' the body's ±W/2 width. For a go gage with a 2 inch major diameter, W is 1.5 in,
            ' giving 0.75 in each side.
            GetGageDimensionsINT(dblGageA, dblGageB, dblGageM, dblGageW)
            If Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then GetGageDimensionsINT_ANSI_B92_2_mm(dblGageW)
            'REL9.45.1019  trying to extrude in the same direction...
            PartCADGoNoGo.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            PartCADGoNoGo.SketchExtrudeTooth.Depth1 = dblGageW / 2
            PartCADGoNoGo.SketchExtrudeTooth.Depth2 = dblGageW / 2
            PartCADGoNoGo.SketchExtrudeTooth.intSideSE = 2

            PartCADGoNoGo.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName

            '*******
            '*Add the subfeature to a collection
            '*******

            PartCADGoNoGo.SketchExtrudeTooth.SketchCI.Entities = colToothEntities
            '*REL9.55.0706
            PartCADGoNoGo.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & strName


            PartCADGoNoGo.SketchExtrudeTooth.Name = "ToothExtrudeBoss" & strName
            ' As a boss, the teeth are added onto the gage body instead of cut out of it.
            PartCADGoNoGo.SketchExtrudeTooth.IsCut = False
            '*******
            '*TO Pattern the sketch in the dbFilepath
            PartCADGoNoGo.Pattern.Name = "Pattern" & strName
            PartCADGoNoGo.Pattern.RepeatIncrement = 2 * Math.PI / intNumberOfTeeth
            PartCADGoNoGo.Pattern.dblPatternRadius = dblPitchDiameter / 2
            PartCADGoNoGo.Pattern.PatternType = EntitiesCI.PatternType.Circular
            PartCADGoNoGo.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            PartCADGoNoGo.Pattern.TeethToPattern = intTeethToPattern
            PartCADGoNoGo.Pattern.TeethToPatternGoNoGoSector = 0
            '*Build the auxiliary sketch
            PartCADGoNoGo.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
            '*REL9.55.0706
            PartCADGoNoGo.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            PartCADGoNoGo.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            PartCADGoNoGo.AuxiliarySketch.Depth1 = 0
            PartCADGoNoGo.AuxiliarySketch.Depth2 = 0
            'Boss Relief
            PartCADGoNoGo.Keyway.SketchCI.Entities = colGoNoGoEntitiesRelief
            PartCADGoNoGo.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            PartCADGoNoGo.Keyway.IsCut = True
            If Spline_Gages_INT = CADCreatingGoNoGo.NotGo_Sector_Plug_Gage Then
                PartCADGoNoGo.Keyway.SketchCI.SketchName = "SectorReliefSketch"
                PartCADGoNoGo.Keyway.Name = "SectorRelief"
            Else
                PartCADGoNoGo.Keyway.SketchCI.SketchName = "TIFReliefSketch"
                PartCADGoNoGo.Keyway.Name = "TIFRelief"
            End If
        End Get

    End Property




#End Region

End Class
