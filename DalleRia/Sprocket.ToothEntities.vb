' Builds, for one tooth space of a chain sprocket, the ordered arcs and lines that outline it, for
' three profile families: ANSI roller chain, ASME silent chain and DIN roller chain. Each property
' getter creates a new Collection on every read. It computes points from the sprocket's diameters,
' tooth count and dimension members, and adds ArcByCSECI and LineCI entities so that, up to the
' closing piece, each one starts where the previous one ended. Profiles are symmetric about the X
' axis: the upper half is computed first, and the lower half reuses the same expressions with Y
' negated. The blnForDXF argument chooses how the outline is closed. Entity properties are set
' late-bound through Collection.Item, which Option Strict Off permits, and the setters only store
' into m_colToothEntities while the getters compute fresh collections.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Public Class Sprocket
    Inherits HubBore

    ''' <summary>
    ''' Members take implicit values from 0 upward in the order listed, so Special_geometry_ASA is 0
    ''' and ANSI_25__ISO_04C_Chain is 1; inserting or reordering a member changes the number of
    ''' every member after it wherever these values are stored or compared as integers.
    ''' </summary>
    Public Enum ChainNumber
        Special_geometry_ASA
        ANSI_25__ISO_04C_Chain
        ANSI_35__ISO_06C_Chain
        ANSI_41__ISO_085_Chain
        ANSI_40__ISO_08A_Chain
        ANSI_40__ISO_08A_Chain_0_110
        ANSI_40__ISO_08A_Chain_0_084
        ANSI_50__ISO_10A_Chain
        ANSI_60__ISO_12A_Chain
        ANSI_80__ISO_16A_Chain
        ANSI_100__ISO_20A
        ANSI_120__ISO_24AChain
        ANSI_140__ISO_28A_Chain
        ANSI_160__ISO_32A_Chain
        ANSI_180_Chain
        ANSI_200__ISO_40A_Chain
        ANSI_240__ISO_48A_Chain
        ANSI_2040_C2040_Double_Pitch_Chain
        ANSI_2042_C2042_Double_Pitch_Chain
        ANSI_2050_C2050_Double_Pitch_Chain
        ANSI_2052_C2052_Double_Pitch_Chain
        ANSI_2060_C2060_Double_Pitch_Chain
        ANSI_2062_C2062_Double_Pitch_Chain
        ANSI_2080_C2080_Double_Pitch_Chain
        ANSI_2082_C2082_Double_Pitch_Chain
        ANSI_2100_C2100_Double_Pitch_Chain
        ANSI_2102_C2102_Double_Pitch_Chain
        ANSI_2120_C2120_Double_Pitch_Chain
        ANSI_2122_C2122_Double_Pitch_Chain
        ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch
        ASME_B29_2M_2007_Silent_Chain_0_375_Pitch
        ASME_B29_2M_2007_Silent_Chain_0_500_Pitch
        ASME_B29_2M_2007_Silent_Chain_0_625_Pitch
        ASME_B29_2M_2007_Silent_Chain_0_750_Pitch
        ASME_B29_2M_2007_Silent_Chain_1_000_Pitch
        ASME_B29_2M_2007_Silent_Chain_1_500_Pitch
        ASME_B29_2M_2007_Silent_Chain_2_000_Pitch
        ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch
        ASME_B29_2M_2007_Silent_Chain_9_52mm_Pitch
        ASME_B29_2M_2007_Silent_Chain_12_70mm_Pitch
        ASME_B29_2M_2007_Silent_Chain_15_88mm_Pitch
        ASME_B29_2M_2007_Silent_Chain_19_05mm_Pitch
        ASME_B29_2M_2007_Silent_Chain_25_40mm_Pitch
        ASME_B29_2M_2007_Silent_Chain_38_10mm_Pitch
        ASME_B29_2M_2007_Silent_Chain_50_80mm_Pitch
        DIN_03_8187_1
        DIN_04_8187_1
        DIN_05B_1_8187_1
        DIN_06B_1_8187_1
        DIN_081_8187_1
        DIN_082_8187_1
        DIN_083_8187_1
        DIN_084_8187_1
        DIN_085_8187_1
        DIN_08B_1_8187_1
        DIN_10B_1_8187_1
        DIN_12B_1_8187_1
        DIN_16B_1_8187_1
        DIN_20B_1_8187_1
        DIN_24B_1_8187_1
        DIN_28B_1_8187_1
        DIN_32B_1_8187_1
        DIN_40B_1_8187_1
        DIN_48B_1_8187_1
        DIN_56B_1_8187_1
        DIN_64B_1_8187_1
        DIN_72B_1_8187_1
        ASME_B29_10M_1997_No_2010
        ASME_B29_10M_1997_No_2512
        ASME_B29_10M_1997_No_2814
        ASME_B29_10M_1997_No_3315
        ASME_B29_10M_1997_No_3618
        ASME_B29_10M_1997_No_4020
        ASME_B29_10M_1997_No_4824
        ASME_B29_10M_1997_No_5628
        ASME_B29_15M_1997_No_2915_10
        ASME_B29_15M_1997_No_2915_20
        ASME_B29_15M_1997_No_2915_30
        ASME_B29_15M_1997_No_2915_40
        ASME_B29_15M_1997_No_2915_50
        ASME_B29_15M_1997_No_2915_60
        ASME_B29_15M_1997_No_2915_70
        ASME_B29_15M_1997_No_2915_80
        ASME_B29_15M_1997_No_2915_90
        Non_standard_Bicycle_with_Deraileur
        Non_standard_Bicycle_without_Deraileur
        Non_standard_219
        Non_standard_420
        Non_standard_425
        Non_standard_428
        Non_standard_520
        Non_standard_525
        Non_standard_530
        Non_standard_630
    End Enum


    ' Silent Chain number tooth teeth pattern
    Public Enum TeethToPattern
        Maximum
        First_10
        None
    End Enum

    Public Enum Series
        Standard_Series
        Heavy_Series

    End Enum

    Property colANSIToothEntities(blnForDXF As Boolean) As Collection
        Get
            Dim objLine As New LineCI
            Dim objArc As New ArcByCSECI
            Dim dblXC As Single
            Dim dblYC As Single
            Dim dblXS As Single
            Dim dblYS As Single
            Dim dblXs_to_Xe_Angle As Single

            Dim sngRadius As Single
            Dim dblRa2 As Double
            Dim dblLAngle As Single

            Dim dblR1 As Double = 0

            colANSIToothEntities = New Collection

            ' blnForDXF = 0 holds when the flag is False, since False converts to 0; the start
            ' circle then lies 0.02 inch outside OD/2, while for DXF it lies dbl41Adder inside
            ' OD/2.
            If blnForDXF = 0 Then
                dblR1 = (OD / 2) + 0.02 * Inch
            Else
                dblR1 = (OD / 2) - dbl41Adder
            End If

            ' Distance from the origin to (PD/2 − V, W), Arc 1's centre before the dbl41Adder
            ' shift; for example W = 3 and PD/2 − V = 4 give 5.
            dblRa2 = Sqrt((W() ^ 2) + ((dblPitchDiameter() / 2 - V()) ^ 2))

            ' F is Arc 1's radius (its end point lies F from its centre), dblR1 the start circle
            ' and dblRa2 the centre's distance from the origin, the three sides of the triangle
            ' origin, centre, start point; the result is kept in a Single and used below as an
            ' angle in radians.
            sngRadius = ObliqueTriangleSolveA(F(), dblR1, dblRa2)

            ' Asin(W / dblRa2) equals the polar angle of Arc 1's centre while PD/2 − V is
            ' positive; subtracting the triangle angle gives the direction of the start point.
            dblXs_to_Xe_Angle = Asin(W() / dblRa2) - sngRadius

            ' The start point lies on the dblR1 circle; dblXS and dblYS are Singles, so it is
            ' rounded to single precision, and the lower half reuses it as (dblXS, −dblYS).
            dblYS = CSng(Sin(dblXs_to_Xe_Angle) * dblR1)
            dblXS = CSng(Cos(dblXs_to_Xe_Angle) * dblR1)

            ' Arc 1
            colANSIToothEntities.Add(New ArcByCSECI)
            With colANSIToothEntities.Item(colANSIToothEntities.Count)
                .Xs = CSng(dblXS + dbl41Adder)
                .Ys = dblYS
                .Xe = CSng(dblPitchDiameter / 2 - V() + F() * Sin((a() - b()) * Pi / 180) + dbl41Adder)
                .Ye = CSng(W() - F() * Cos((a() - b()) * Pi / 180))
                .Xc = CSng(dblPitchDiameter / 2 - V() + dbl41Adder)
                .Yc = W()
                .Direction = -1
                .Restraint(0) = EntitiesCI.Restraints.Fixed
            End With

            ' Line 2
            colANSIToothEntities.Add(New LineCI)
            With colANSIToothEntities.Item(colANSIToothEntities.Count)
                .Xs = CSng(dblPitchDiameter / 2 - V() + F() * Sin((a() - b()) * Pi / 180) + dbl41Adder)
                .Ys = CSng(W() - F() * Cos((a() - b()) * Pi / 180))
                .Xe = CSng(dblPitchDiameter() / 2 + T() - E() * Sin((a() - b()) * Pi / 180) + dbl41Adder)
                .Ye = CSng(E() * Cos((a() - b()) * Pi / 180) - M())
                .Restraint(0) = EntitiesCI.Restraints.Fixed
            End With

            ' Arc 2
            colANSIToothEntities.Add(New ArcByCSECI)
            With colANSIToothEntities.Item(colANSIToothEntities.Count)
                .Xs = CSng(dblPitchDiameter() / 2 + T() - E() * Sin((a() - b()) * Pi / 180) + dbl41Adder)
                .Ys = CSng(E() * Cos((a() - b()) * Pi / 180) - M())
                ' Arc 2 ends on the seat circle about (PD/2, 0), at a degrees from its +Y side
                ' toward −X.
                .Xe = CSng(dblPitchDiameter() / 2 - dblSeatRadius() * Sin(a() * Pi / 180) + dbl41Adder)
                .Ye = CSng(dblSeatRadius() * Cos(a() * Pi / 180))
                .Xc = CSng(dblPitchDiameter() / 2 + T() + dbl41Adder)
                .Yc = -M()
                .Direction = 1
                .Restraint(0) = EntitiesCI.Restraints.Fixed
            End With

            ' Arc 3
            colANSIToothEntities.Add(New ArcByCSECI)
            With colANSIToothEntities.Item(colANSIToothEntities.Count)
                ' The seat runs from that point to its mirror below the axis; the two ends are 180
                ' − 2a degrees apart measured through the −X side, so a = 60 gives 60.
                .Xs = CSng(dblPitchDiameter() / 2 - dblSeatRadius() * Sin(a() * Pi / 180) + dbl41Adder)
                .Ys = CSng(dblSeatRadius() * Cos(a() * Pi / 180))
                .Xe = CSng(dblPitchDiameter() / 2 - dblSeatRadius() * Sin(a() * Pi / 180) + dbl41Adder)
                .Ye = CSng(-(dblSeatRadius() * Cos(a() * Pi / 180)))
                ' No CSng here; Option Strict Off lets the Double narrow implicitly to the
                ' entity's coordinate.
                .Xc = dblPitchDiameter() / 2 + dbl41Adder
                .Yc = 0
                .Direction = 1
                .Restraint(0) = EntitiesCI.Restraints.Fixed
            End With

            ' Arc 4
            colANSIToothEntities.Add(New ArcByCSECI)
            With colANSIToothEntities.Item(colANSIToothEntities.Count)
                ' Arc 4 mirrors Arc 2 with start and end swapped; mirroring reverses the sweep
                ' sense and swapping reverses it back, so Direction stays 1 as in Arc 2.
                .Xs = CSng(dblPitchDiameter() / 2 - dblSeatRadius() * Sin(a() * Pi / 180) + dbl41Adder)
                .Ys = -CSng(dblSeatRadius() * Cos(a() * Pi / 180))
                .Xe = CSng(dblPitchDiameter() / 2 + T() - E() * Sin((a() - b()) * Pi / 180) + dbl41Adder)
                .Ye = CSng(-(E() * Cos((a() - b()) * Pi / 180) - M()))
                .Xc = dblPitchDiameter() / 2 + T() + dbl41Adder
                .Yc = M()
                .Direction = 1
                .Restraint(0) = EntitiesCI.Restraints.Fixed
            End With

            ' Line 3
            colANSIToothEntities.Add(New LineCI)
            With colANSIToothEntities.Item(colANSIToothEntities.Count)
                .Xs = CSng(dblPitchDiameter() / 2 + T() - E() * Sin((a() - b()) * Pi / 180) + dbl41Adder)
                .Ys = CSng(-E() * Cos((a() - b()) * Pi / 180) + M())
                .Xe = CSng(dblPitchDiameter() / 2 - V() + F() * Sin((a() - b()) * Pi / 180) + dbl41Adder)
                .Ye = CSng(-W() + F() * Cos((a() - b()) * Pi / 180))
                .Restraint(0) = EntitiesCI.Restraints.Fixed
            End With

            ' Arc 3
            colANSIToothEntities.Add(New ArcByCSECI)
            With colANSIToothEntities.Item(colANSIToothEntities.Count)
                .Xe = CSng(dblXS + dbl41Adder)
                .Ye = CSng(-dblYS)
                .Xs = CSng(dblPitchDiameter() / 2 - V() + F() * Sin((a() - b()) * Pi / 180) + dbl41Adder)
                .Ys = CSng(-W() + F() * Cos((a() - b()) * Pi / 180))
                .Xc = CSng(dblPitchDiameter() / 2 - V() + dbl41Adder)
                .Yc = -W()
                .Direction = -1
                .Restraint(0) = EntitiesCI.Restraints.Fixed
            End With


            ' Without DXF the loop closes with an arc about the origin from the lower start point
            ' back to Arc 1's start.
            If blnForDXF = 0 Then
                ' Arc 4
                colANSIToothEntities.Add(New ArcByCSECI)
                With colANSIToothEntities.Item(colANSIToothEntities.Count)
                    .Xs = CSng(dblXS + dbl41Adder)
                    .Ys = CSng(-dblYS)
                    .Xe = CSng(dblXS + dbl41Adder)
                    .Ye = CSng(dblYS)
                    .Xc = 0
                    .Yc = 0
                    .Direction = 1
                    .Restraint(0) = EntitiesCI.Restraints.Fixed
                End With
            Else

                Dim dblLAngle2 As Double
                Dim dblBigAngle As Double

                ' Half the pitch angle in degrees; / is floating division in VB, so N = 14 gives
                ' about 12.857 rather than 12.
                dblBigAngle = (180 / intNumberofTeeth)
                ' dblXS now carries the dbl41Adder shift, so the closing arc ends exactly where
                ' the mirrored Arc 1 ended.
                dblXS = CSng(dblXS + dbl41Adder)
                dblLAngle2 = GetLineAngle(0, 0, dblXS, dblYS)
                ' sngRadius is reused as a rotation in degrees: twice the gap between the
                ' half-pitch angle and the start point's polar angle from GetLineAngle. With N =
                ' 20 and a start at 5 degrees, (9 − 5)·2 = 8.
                sngRadius = CSng(((dblBigAngle - dblLAngle2) * 2))

                ' Arc7: Center Line -0 Tooth Centerline
                Dim y As Double
                y = dblYS
                Dim x As Double
                x = dblXS
                ' The start point is rotated about the origin by −sngRadius, and its Y is negated
                ' to form the arc's start.
                RotatePointDBL(x, y, 0, 0, -sngRadius)
                colANSIToothEntities.Add(New ArcByCSECI)
                With colANSIToothEntities.Item(colANSIToothEntities.Count)
                    .Xs = x
                    .Ys = -y
                    .Xe = dblXS
                    .Ye = -dblYS
                    .Xc = 0
                    .Yc = 0
                    .Direction = 1
                    .Restraint(0) = EntitiesCI.Restraints.Fixed
                End With

            End If

        End Get
        Set(Value As Collection)
            m_colToothEntities = Value
        End Set
    End Property


    ''' <summary>
    ''' Get traces a silent-chain tooth outline: Arc 1 (radius dblRt), a side line, a fillet of
    ''' radius dblRb, a vertical root line at X = MHD()/2 − dblThk(), then the same pieces mirrored
    ''' below the axis. That gives seven entities with DXF, or nine with the two cap lines. Entities
    ''' also carry dimension names, label positions and partner values.
    ''' </summary>
    Property colASMESilentChainToothEntities(blnForDXF As Boolean) As Collection
        Get
            Dim objLine As New LineCI
            Dim objArc As New ArcByCSECI
            Dim dblXC As Double
            Dim dblYC As Double

            Dim Pts(6, 1) As Double
            Dim dblRToothAngle As Double
            colASMESilentChainToothEntities = New Collection

            Dim sngFactor As Double = Inch

            ' dblXC and dblYC are passed to GetRtXY_SC before use, then serve as the centre of Arc
            ' 1 and, with Y negated, of Arc 4.
            GetRtXY_SC(Me, dblXC, dblYC)
            ' Half the pitch angle in radians, e.g. Pi/24 (7.5 degrees) for 24 teeth.
            dblRToothAngle = Pi / (intNumberofTeeth)

            ' Start Pt 1
            ' Point 1
            Pts(0, 0) = dblXC
            Pts(0, 1) = dblYC

            ' Point 2
            Pts(1, 0) = dblXC + dblRt * Cos(dblRToothAngle)
            ' Points 2 and 3 both lie dblRt from Point 1: one at Pi/N from +X, the other at
            ' dblSC_SideAngle_Rad from −Y toward +X. They are the two ends of Arc 1.
            Pts(1, 1) = dblYC + dblRt * Sin(dblRToothAngle)

            ' Point 3
            Pts(2, 0) = dblXC + dblRt * Sin(dblSC_SideAngle_Rad)
            Pts(2, 1) = dblYC - Cos(dblSC_SideAngle_Rad) * dblRt

            Dim dbl3Adder As Double
            ' Tangent length of a fillet of radius dblRb where the side direction (cos s, sin s)
            ' and the vertical root line differ by Pi/2 − s. For s = 30 degrees, tan(30 degrees) ≈
            ' 0.577 gives 0.577·dblRb.
            dbl3Adder = Tan((Pi / 2 - dblSC_SideAngle_Rad) / 2) * dblRb

            ' Point 4
            Pts(3, 1) = dblBW() / 2 - dbl3Adder
            ' The fillet centre is dblRb right of Point 6, so Point 6 lies on the vertical root
            ' line. Points 5 and 6 are each dbl3Adder from the corner (MHD()/2 − dblThk(),
            ' dblBW()/2): Point 5 along the side direction, Point 6 straight down.
            Pts(3, 0) = MHD() / 2 - dblThk() + dblRb

            ' Point 5
            Pts(4, 0) = MHD() / 2 - dblThk() + Cos(dblSC_SideAngle_Rad) * dbl3Adder
            Pts(4, 1) = dblBW() / 2 + Sin(dblSC_SideAngle_Rad) * dbl3Adder

            ' Point 6
            Pts(5, 1) = dblBW() / 2 - dbl3Adder
            Pts(5, 0) = MHD() / 2 - dblThk()

            Pts(6, 0) = Pts(1, 0)
            Pts(6, 1) = -Pts(1, 1)
            ' Point 7 is Point 2 mirrored and rotated about the origin by −(2·Pi/N/Pi)·180, which
            ' reduces to −360/N degrees, e.g. −15 for 24 teeth.
            RotatePointDBL(Pts(6, 0), Pts(6, 1), 0, 0, (-(2 * Pi / intNumberofTeeth() / Pi) * 180))

            ' Arc 1
            colASMESilentChainToothEntities.Add(New ArcByCSECI)
            With colASMESilentChainToothEntities.Item(colASMESilentChainToothEntities.Count)
                .Xs = Pts(1, 0)
                .Ys = Pts(1, 1)
                .Xe = Pts(2, 0)
                .Ye = Pts(2, 1)
                .Xc = Pts(0, 0)
                .Yc = Pts(0, 1)
                .Direction = -1
                .Dimension(0) = EntitiesCI.DimensionOrient.Diameter
                .DimensionName(0) = "SCToothR1"
                .DimX(0) = objLine.Ye / 2
                .DimY(0) = objLine.Xe * 2
            End With

            ' Line1
            colASMESilentChainToothEntities.Add(New LineCI)
            ' objLine is pointed at the new line so the With block can read its end coordinates,
            ' which is why DimX and DimY come after Xs, Ys, Xe and Ye are set.
            objLine = colASMESilentChainToothEntities.Item(colASMESilentChainToothEntities.Count)
            With objLine
                .Xs = Pts(2, 0)
                .Ys = Pts(2, 1)
                .Xe = Pts(4, 0)
                .Ye = Pts(4, 1)
                .Dimension(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                .DimensionName(0) = "SCToothX1"
                .DimX(0) = objLine.Ye * 2
                .DimY(0) = (objLine.Xe + objLine.Xs) / 2
                .Dimension(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                .DimensionName(1) = "SCToothY1"
                .DimX(1) = (objLine.Ys + objLine.Ye) / 2
                .DimY(1) = objLine.Xs * 4
                .Dimension(2) = EntitiesCI.DimensionOrient.Tangent
                .DimensionPartner(2) = 1
            End With

            ' Arc 2
            colASMESilentChainToothEntities.Add(New ArcByCSECI)
            With colASMESilentChainToothEntities.Item(colASMESilentChainToothEntities.Count)
                .Xs = Pts(4, 0)
                .Ys = Pts(4, 1)
                .Xe = Pts(5, 0)
                .Ye = Pts(5, 1)
                .Xc = Pts(3, 0)
                .Yc = Pts(3, 1)
                .Direction = 1
                .Dimension(0) = EntitiesCI.DimensionOrient.Diameter
                .DimensionName(0) = "SCToothR2"
                ' objLine still refers to Line1 here, so Arc 2's label position derives from
                ' Line1's end point.
                .DimX(0) = objLine.Ye / 2
                .DimY(0) = objLine.Xe * 2
                .Dimension(1) = EntitiesCI.DimensionOrient.Tangent
                .DimensionPartner(1) = 1
            End With

            ' Line 2
            colASMESilentChainToothEntities.Add(New LineCI)
            objLine = colASMESilentChainToothEntities.Item(colASMESilentChainToothEntities.Count)
            With objLine
                .Xs = Pts(5, 0)
                .Ys = Pts(5, 1)
                .Xe = Pts(5, 0)
                .Ye = -Pts(5, 1)
                .Dimension(0) = EntitiesCI.DimensionOrient.Horizontal
                .DimensionName(0) = "SCToothRootX"
                .DimX(0) = objLine.Ye / 2
                .DimY(0) = objLine.Xe * 2

                .Dimension(1) = EntitiesCI.DimensionOrient.Vertical
                .DimensionName(1) = "SCToothRootY"
                .DimX(1) = objLine.Ye / 1.2
                .DimY(1) = objLine.Xe * 1.2
                .DimensionPartner(1) = 0

                .Dimension(2) = EntitiesCI.DimensionOrient.Tangent
                .DimensionPartner(2) = 1
                .Restraint(0) = EntitiesCI.Restraints.Vertical

            End With


            ' Arc 3
            colASMESilentChainToothEntities.Add(New ArcByCSECI)
            With colASMESilentChainToothEntities.Item(colASMESilentChainToothEntities.Count)
                .Xs = Pts(5, 0)
                .Ys = -Pts(5, 1)
                .Xe = Pts(4, 0)
                .Ye = -Pts(4, 1)
                .Xc = Pts(3, 0)
                .Yc = -Pts(3, 1)
                .Direction = 1
                .Dimension(0) = EntitiesCI.DimensionOrient.Equal
                ' Arc 3 is the fifth entity, and its mirror Arc 2 is the third, two places
                ' earlier, matching the partner value 2.
                .DimensionPartner(0) = 2

                ' objLine is still the root line at this point, so this label position comes from
                ' that line.
                .DimX(0) = objLine.Ye / 2
                .DimY(0) = objLine.Xe * 2
                .Dimension(1) = EntitiesCI.DimensionOrient.Tangent
                .DimensionPartner(1) = 1
            End With

            ' Line 2
            colASMESilentChainToothEntities.Add(New LineCI)
            objLine = colASMESilentChainToothEntities.Item(colASMESilentChainToothEntities.Count)
            With objLine
                ' Line1 mirrored with its ends swapped, running from the lower fillet to the
                ' mirror of Point 3.
                .Xs = Pts(4, 0)
                .Ys = -Pts(4, 1)
                .Xe = Pts(2, 0)
                .Ye = -Pts(2, 1)
                .Dimension(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                .DimensionName(0) = "SCToothX2"
                .DimX(0) = objLine.Ye * 2
                .DimY(0) = (objLine.Xe + objLine.Xs) / 2
                .Dimension(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                .DimensionName(1) = "SCToothY2"
                .DimX(1) = (objLine.Ys + objLine.Ye) / 2
                .DimY(1) = objLine.Xs * 4
                .Dimension(2) = EntitiesCI.DimensionOrient.Tangent
                .DimensionPartner(2) = 1
            End With

            ' Arc 4
            colASMESilentChainToothEntities.Add(New ArcByCSECI)
            With colASMESilentChainToothEntities.Item(colASMESilentChainToothEntities.Count)
                .Xs = Pts(2, 0)
                .Ys = -Pts(2, 1)
                .Xe = Pts(1, 0)
                .Ye = -Pts(1, 1)
                .Xc = Pts(0, 0)
                .Yc = -Pts(0, 1)
                .Direction = -1
                .Dimension(0) = EntitiesCI.DimensionOrient.Equal
                ' Arc 4 is the seventh entity, and its mirror Arc 1 is six places earlier,
                ' matching the partner value 6; the tangent partner is 1, as everywhere in this
                ' profile.
                .DimensionPartner(0) = 6
                .DimX(0) = objLine.Ye / 2
                .DimY(0) = objLine.Xe * 2
                .Dimension(1) = EntitiesCI.DimensionOrient.Tangent
                .DimensionPartner(1) = 1
            End With

            ' Without DXF, two cap lines close the loop through (Pts(1, 0) + 0.1 inch, 0): Line3
            ' from mirrored Point 2 to it, then Line4 back to Point 2, where Arc 1 began.
            If blnForDXF = 0 Then
                ' Line3
                colASMESilentChainToothEntities.Add(New LineCI)
                objLine = colASMESilentChainToothEntities.Item(colASMESilentChainToothEntities.Count)
                With objLine
                    .Xs = Pts(1, 0)
                    .Ys = -Pts(1, 1)
                    .Ye = 0
                    .Xe = Pts(1, 0) + 0.1 * Inch

                    .Dimension(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    .DimensionName(0) = "SCToothCapX1"
                    .DimX(0) = objLine.Ye * 2
                    .DimY(0) = (objLine.Xe + objLine.Xs) / 2
                    .Dimension(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    .DimensionName(1) = "SCToothCapY1"
                    .DimX(1) = (objLine.Ys + objLine.Ye) / 2
                    .DimY(1) = objLine.Xs * 4
                End With

                ' Line4
                colASMESilentChainToothEntities.Add(New LineCI)
                objLine = colASMESilentChainToothEntities.Item(colASMESilentChainToothEntities.Count)
                With objLine
                    .Ys = 0
                    .Xs = Pts(1, 0) + 0.1 * Inch
                    .Xe = Pts(1, 0)
                    .Ye = Pts(1, 1)
                    .Dimension(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    .DimensionName(0) = "SCToothCapX2"
                    .DimX(0) = objLine.Ye * 2
                    .DimY(0) = (objLine.Xe + objLine.Xs) / 2
                    .Dimension(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    .DimensionName(1) = "SCToothCapY2"
                    .DimX(1) = (objLine.Ys + objLine.Ye) / 2
                    .DimY(1) = objLine.Xs * 4
                End With
            End If
        End Get
        Set(Value As Collection)
            m_colToothEntities = Value
        End Set
    End Property


    ''' <summary>
    ''' Get builds four entities for a DIN roller-chain tooth space: a flank arc of radius dblY, the
    ''' seat arc of radius dblX, the mirrored flank arc, and a closing arc chosen by blnForDXF as in
    ''' the ANSI property. Pts(i, 1) holds X and Pts(i, 2) holds Y.
    ''' </summary>
    Property colDINToothEntities(blnForDXF As Boolean) As Collection
        Get
            Dim objLine As New LineCI
            Dim objArc As New ArcByCSECI
            Dim dblPts As Double

            ' Mouth of tooth

            Dim dblXC As Single
            Dim dblYC As Single

            Dim dblXS As Single
            Dim dblYS As Single

            Dim dblXs_to_Xe_Angle As Single

            Dim sngRadius As Single

            Dim dblRa2 As Double

            colDINToothEntities = New Collection

            Dim sngAngle As Single
            Dim dblR1 As Double
            Dim Pts(5, 2) As Double


            Dim dblX As Single
            Dim dblY As Single
            Dim dblA2 As Double

            Dim dblLAngle As Single

            ' Without DXF the start circle is 0.02 inch beyond OD/2; with DXF it is exactly OD/2,
            ' and no dbl41Adder shift appears anywhere in this profile.
            If blnForDXF = 0 Then
                dblR1 = (OD / 2) + 0.02 * Inch
            Else
                dblR1 = (OD / 2)
            End If

            ' Both radii scale with the roller diameter, and dblY also grows with tooth count; N =
            ' 18 gives 0.12·20 = 2.4 roller diameters.
            dblX = dblRollerDiameter * 0.505
            dblY = dblRollerDiameter * 0.12 * (intNumberofTeeth + 2)
            ' Half of (140 − 90/N) degrees, in radians; N = 18 gives (140 − 5)/2 = 67.5 degrees.
            sngAngle = (140 - 90 / intNumberofTeeth) / 2 * Deg2Rad ' gets the same angle for every tooth no matter the size
            ' Point 4, the flank-arc centre, lies dblX + dblY from the seat centre Pts(1) along
            ' the ray at sngAngle. Point 3 lies dblX along that same ray, so it is on the seat
            ' circle and dblY from Point 4, where the arcs meet tangentially.
            Pts(4, 2) = ((dblX + dblY) * Sin(sngAngle))
            Pts(4, 1) = (dblSprocketRootDiameter / 2) + dblX - ((dblX + dblY) * Cos(sngAngle))
            dblA2 = Pts(4, 1) ' top of tooth after it's pulled in by the root
            Dim dbla As Double
            dbla = Tan(Pi / intNumberofTeeth)

            ' Same construction as the ANSI start point: Point 4's distance from the origin, then
            ' a triangle with sides dblY, dblR1 and that distance.
            dblRa2 = Sqrt((Pts(4, 2)) ^ 2 + (Pts(4, 1)) ^ 2)

            sngRadius = ObliqueTriangleSolveA(dblY, dblR1, dblRa2)

            ' Atan(y/x) is Point 4's polar angle while its X is positive; subtracting the triangle
            ' angle places the start point on the dblR1 circle.
            dblLAngle = Atan(Pts(4, 2) / Pts(4, 1)) - sngRadius

            dblYS = CSng(Sin(dblLAngle) * dblR1)
            dblXS = CSng(Cos(dblLAngle) * dblR1)

            dblLAngle = (140 - 90 / intNumberofTeeth)

            'line 1
            'Root line
            Pts(1, 2) = 0
            ' Seat centre on the X axis, dblX beyond the root radius, so the seat circle touches
            ' the root circle at Pts(2).
            Pts(1, 1) = (dblSprocketRootDiameter / 2) + dblX

            ' root of tooth
            Pts(2, 2) = 0
            Pts(2, 1) = (dblSprocketRootDiameter / 2)

            ' Arc 1 center
            Pts(3, 2) = dblX * Sin(CDbl(sngAngle))
            Pts(3, 1) = (dblSprocketRootDiameter / 2) + dblX - (dblX * Cos(CDbl(sngAngle)))

            ' Arc 3 center
            Pts(5, 2) = dblYS
            Pts(5, 1) = dblXS

            Dim distance As Double

            ' Distance from Point 3 to Point 4, which equals dblY up to rounding.
            distance = Sqrt((Pts(3, 1) - Pts(4, 1)) ^ 2 + ((Pts(3, 2) - Pts(4, 2)) ^ 2))
            Dim dblAngle As Double
            dblAngle = GetLineAngle(Pts(4, 1), Pts(4, 2), Pts(5, 1), Pts(5, 2))

            ' Point 5 is moved along the direction from Point 4 toward the computed start point,
            ' to exactly that distance, so Arc 1 starts on the circle it ends on despite the
            ' Single rounding of dblXS and dblYS. Cos(−A) and −Sin(−A) equal Cos A and Sin A, with
            ' A in degrees from GetLineAngle.
            Pts(5, 1) = Pts(4, 1) + Cos((-dblAngle) * Deg2Rad) * distance
            Pts(5, 2) = Pts(4, 2) - Sin((-dblAngle) * Deg2Rad) * distance
            'Arc 1
            colDINToothEntities.Add(New ArcByCSECI)

            With colDINToothEntities.Item(colDINToothEntities.Count)
                .Xs = Pts(5, 1)
                .Ys = Pts(5, 2)
                .Xe = Pts(3, 1)
                .Ye = Pts(3, 2)
                .Xc = Pts(4, 1)
                .Yc = Pts(4, 2)
                .Direction = -1
                .Restraint(0) = EntitiesCI.Restraints.Fixed
            End With

            'Arc 2
            colDINToothEntities.Add(New ArcByCSECI)

            ' The seat arc about Pts(1), from Point 3 to its mirror, symmetric about the X axis.
            With colDINToothEntities.Item(colDINToothEntities.Count)
                .Xs = Pts(3, 1)
                .Ys = Pts(3, 2)
                .Xe = Pts(3, 1)
                .Ye = -Pts(3, 2)
                .Xc = Pts(1, 1)
                .Yc = Pts(1, 2)
                .Direction = 1
                .Restraint(0) = EntitiesCI.Restraints.Fixed


            End With

            ' Arc 3
            colDINToothEntities.Add(New ArcByCSECI)
            ' Arc 1 mirrored with start and end swapped, so Direction stays −1.
            With colDINToothEntities.Item(colDINToothEntities.Count)
                .Xs = Pts(3, 1)
                .Ys = -Pts(3, 2)
                .Xe = Pts(5, 1)
                .Ye = -Pts(5, 2)
                .Xc = Pts(4, 1)
                .Yc = -Pts(4, 2)
                .Direction = -1
                .Restraint(0) = EntitiesCI.Restraints.Fixed
            End With

            If blnForDXF = 0 Then
                ' Arc 4
                colDINToothEntities.Add(New ArcByCSECI)
                With colDINToothEntities.Item(colDINToothEntities.Count)
                    .Xs = Pts(5, 1)
                    .Ys = -Pts(5, 2)
                    .Xe = Pts(5, 1)
                    .Ye = Pts(5, 2)
                    .Xc = 0
                    .Yc = 0
                    .Direction = 1
                    .Restraint(0) = EntitiesCI.Restraints.Fixed
                End With
            Else

                Dim dblLAngle2 As Double
                Dim dblBigAngle As Double

                dblBigAngle = (180 / intNumberofTeeth)
                ' dblXS is already a Single and receives no shift, so the rotation and the arc's
                ' end use the unshifted start point.
                dblXS = CSng(dblXS)
                dblLAngle2 = GetLineAngle(0, 0, dblXS, dblYS)
                sngRadius = CSng(((dblBigAngle - dblLAngle2) * 2))

                ' Arc7: Center Line -0 Tooth Centerline
                Dim y As Double
                y = dblYS
                Dim x As Double
                x = dblXS
                RotatePointDBL(x, y, 0, 0, -sngRadius)
                colDINToothEntities.Add(New ArcByCSECI)
                With colDINToothEntities.Item(colDINToothEntities.Count)

                    .Xs = x
                    .Ys = -y
                    .Xe = dblXS
                    .Ye = -dblYS
                    .Xc = 0
                    .Yc = 0
                    .Direction = 1
                    .Restraint(0) = EntitiesCI.Restraints.Fixed
                End With

            End If

        End Get
        Set(Value As Collection)
            m_colToothEntities = Value
        End Set
    End Property

End Class
