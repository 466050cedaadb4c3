' Derives a sprocket's basic chain geometry from the selected chain number held in Chain_Number.
' The chain pitch getter looks up a pitch in inches for each ChainNumber and scales it by Inch.
' The pitch-diameter property combines that pitch with the tooth count and the double-pitch test
' to choose between a circumference formula and chordal formulas. A DIN-only table supplies plate
' depth, and the total width adds spacing for extra strands. The derived values are recomputed on
' every read, so changing the chain number updates all of them at once; Browsable(False) hides
' each property from property grids.
Option Explicit On

Imports longPoint = System.Drawing.Point
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Partial Public Class Sprocket
    Inherits HubBore

    '*---*
    'Properties


    <Browsable(False)>
    Public Property dblChainPitch() As Double
        Get
            ' The getter recomputes the pitch from Chain_Number on every read and writes it into
            ' m_dblChainPitch. A value passed to the setter therefore survives only while the
            ' chain is Special_geometry_ASA; for any listed chain, the next read overwrites it
            ' with the table value.
            Select Case Chain_Number
                Case ChainNumber.Special_geometry_ASA
                    'User inputed.
                    m_dblChainPitch = m_dblChainPitch
                ' Each table entry is a pitch in inches multiplied by Inch, so the returned value
                ' is in whatever unit Inch converts to. For example, ANSI 60 gives 0.75 * Inch.
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    m_dblChainPitch = 0.25 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    m_dblChainPitch = 0.375 * Inch
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    m_dblChainPitch = 0.5 * Inch
                ' Three ANSI 40 variants and ANSI 41 share the 0.5 inch pitch. Cases that differ
                ' only in other dimensions still return the same pitch here.
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    m_dblChainPitch = 0.75 * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    m_dblChainPitch = 1 * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    m_dblChainPitch = 1.25 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    m_dblChainPitch = 1.5 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    m_dblChainPitch = 1.75 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    m_dblChainPitch = 2.0 * Inch
                Case ChainNumber.ANSI_180_Chain
                    m_dblChainPitch = 2.25 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    m_dblChainPitch = 2.5 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    m_dblChainPitch = 3.0 * Inch

                ' Each double pitch entry is twice the pitch of the matching base chain. For
                ' example, 2040 gives 1.0 inch against 0.5 for ANSI 40, and 2080 gives 2.0 against
                ' 1.0 for ANSI 80. The 2042-style variants share the pitch of their 2040-style
                ' partners.
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    m_dblChainPitch = 1.0 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    m_dblChainPitch = 1.0 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    m_dblChainPitch = 1.25 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    m_dblChainPitch = 1.25 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    m_dblChainPitch = 1.5 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    m_dblChainPitch = 1.5 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    m_dblChainPitch = 2.0 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    m_dblChainPitch = 2.0 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    m_dblChainPitch = 2.5 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    m_dblChainPitch = 2.5 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    ' 3.0F is a Single literal. Three is exact in Single, so after widening to
                    ' Double the result equals 3.0 * Inch, the same as the other 3 inch entries.
                    m_dblChainPitch = 3.0F * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    m_dblChainPitch = 3.0F * Inch

                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch
                    m_dblChainPitch = 0.1875 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_375_Pitch
                    m_dblChainPitch = 0.375 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_500_Pitch
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_625_Pitch
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_750_Pitch
                    m_dblChainPitch = 0.75 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_1_000_Pitch
                    m_dblChainPitch = 1.0 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_1_500_Pitch
                    m_dblChainPitch = 1.5 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_2_000_Pitch
                    m_dblChainPitch = 2.0 * Inch

                ' The millimetre-named silent chain entries return the same inch values as the
                ' inch-named entries above them. For example, 9_52mm gives 0.375 inch, exactly
                ' like 0_375_Pitch.
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch
                    m_dblChainPitch = 0.1875 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_9_52mm_Pitch
                    m_dblChainPitch = 0.375 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_12_70mm_Pitch
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_15_88mm_Pitch
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_19_05mm_Pitch
                    m_dblChainPitch = 0.75 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_25_40mm_Pitch
                    m_dblChainPitch = 1.0 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_38_10mm_Pitch
                    m_dblChainPitch = 1.5 * Inch
                Case ChainNumber.ASME_B29_2M_2007_Silent_Chain_50_80mm_Pitch
                    m_dblChainPitch = 2.0 * Inch


                ' DIN entries are written as long decimal fractions of an inch. Several carry a
                ' floating-point tail, such as 0.37500000000000006 or 3.0000000000000004, so the
                ' product can differ from the round value in its last bits. Equality tests against
                ' a round pitch may fail for these chains.
                Case ChainNumber.DIN_03_8187_1
                    m_dblChainPitch = 0.1968503937007874 * Inch
                Case ChainNumber.DIN_04_8187_1
                    m_dblChainPitch = 0.2362204724409449 * Inch
                Case ChainNumber.DIN_05B_1_8187_1
                    m_dblChainPitch = 0.31496062992125984 * Inch
                Case ChainNumber.DIN_06B_1_8187_1
                    m_dblChainPitch = 0.37500000000000006 * Inch
                Case ChainNumber.DIN_081_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_082_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_083_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_084_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_085_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_08B_1_8187_1
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.DIN_10B_1_8187_1
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.DIN_12B_1_8187_1
                    m_dblChainPitch = 0.7500000000000001 * Inch
                Case ChainNumber.DIN_16B_1_8187_1
                    m_dblChainPitch = 1 * Inch
                Case ChainNumber.DIN_20B_1_8187_1
                    m_dblChainPitch = 1.25 * Inch
                Case ChainNumber.DIN_24B_1_8187_1
                    m_dblChainPitch = 1.5000000000000002 * Inch
                Case ChainNumber.DIN_28B_1_8187_1
                    m_dblChainPitch = 1.7500000000000002 * Inch
                Case ChainNumber.DIN_32B_1_8187_1
                    m_dblChainPitch = 2 * Inch
                Case ChainNumber.DIN_40B_1_8187_1
                    m_dblChainPitch = 2.5 * Inch
                Case ChainNumber.DIN_48B_1_8187_1
                    m_dblChainPitch = 3.0000000000000004 * Inch
                Case ChainNumber.DIN_56B_1_8187_1
                    m_dblChainPitch = 3.5000000000000004 * Inch
                Case ChainNumber.DIN_64B_1_8187_1
                    m_dblChainPitch = 4 * Inch
                Case ChainNumber.DIN_72B_1_8187_1
                    m_dblChainPitch = 4.5 * Inch

                ' These entries include non-round pitches such as 3.067 and 4.073 inches. Several
                ' of the 2915 series numbers share a pitch: 20 through 50 all give 4.0 inches, and
                ' 60 through 90 all give 6.0 inches.
                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    m_dblChainPitch = 2.5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    m_dblChainPitch = 3.067 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    m_dblChainPitch = 3.5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    m_dblChainPitch = 4.073 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    m_dblChainPitch = 4.5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    m_dblChainPitch = 5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    m_dblChainPitch = 6 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    m_dblChainPitch = 7 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    m_dblChainPitch = 3.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    m_dblChainPitch = 4.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    m_dblChainPitch = 4.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    m_dblChainPitch = 4.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    m_dblChainPitch = 4.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    m_dblChainPitch = 6.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    m_dblChainPitch = 6.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    m_dblChainPitch = 6.0 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    m_dblChainPitch = 6.0 * Inch
                ' Both bicycle entries and the 420, 425 and 428 numbers all give 0.5 inch. The 5xx
                ' numbers give 0.625 inch and 630 gives 0.75 inch.
                Case ChainNumber.Non_standard_Bicycle_without_Deraileur
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.Non_standard_Bicycle_with_Deraileur
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.Non_standard_219
                    m_dblChainPitch = 0.306 * Inch
                Case ChainNumber.Non_standard_420
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.Non_standard_425
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.Non_standard_428
                    m_dblChainPitch = 0.5 * Inch
                Case ChainNumber.Non_standard_520
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.Non_standard_525
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.Non_standard_530
                    m_dblChainPitch = 0.625 * Inch
                Case ChainNumber.Non_standard_630
                    m_dblChainPitch = 0.75 * Inch
                Case Else
                    ' For an unlisted chain number, a critical message box appears on every read,
                    ' and the read blocks until the box is dismissed. No value is assigned, so the
                    ' property returns whatever m_dblChainPitch last held, from an earlier read or
                    ' from the setter.
                    MsgBox("Chain type not found.", vbCritical)
            End Select

            Return m_dblChainPitch
        End Get
        Set(ByVal value As Double)
            ' Only Special_geometry_ASA reads this stored value back unchanged. It is also what
            ' the Case Else path returns.
            m_dblChainPitch = value
        End Set
    End Property
    ''' <summary>
    ''' Pitch diameter comes from dblChainPitch and intNumberofTeeth, which are re-read on each
    ''' call, so a chain without a table entry raises the message box here as well.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameter() As Double
        Get
            ' The cycloidal-tangential case takes the diameter whose circumference equals N
            ' pitches, so D = P*N/π. Example: P = 0.5 in and N = 20 gives 3.183 in. The chordal
            ' formula used in the other branches gives 0.5/sin(9°) = 3.196 in for the same inputs.
            If Cycloidal_Tangential Then
                dblPitchDiameter = dblChainPitch * intNumberofTeeth / Math.PI
            Else
                ' The first three non-cycloidal branches all use the same chordal formula, D = P /
                ' sin(π/N). Only the double pitch, non-single-duty branch uses a different angle.
                If Right(Chain_Number, 4) = "87-1" Then
                    dblPitchDiameter = (dblChainPitch) / (Math.Sin((Math.PI) / intNumberOfTeeth))
                Else
                    If bSprocketDoublePitch = False Then
                        dblPitchDiameter = (dblChainPitch) / (Math.Sin((Math.PI) / intNumberOfTeeth))
                    Else
                        ' A double pitch sprocket flagged as single duty is treated like an
                        ' ordinary sprocket, using the half angle π/N.
                        If Double_Pitch_Single_Duty Then
                            dblPitchDiameter = (dblChainPitch) / (Math.Sin((Math.PI) / intNumberOfTeeth))
                        Else
                            ' Math.PI / intNumberOfTeeth * 2 evaluates left to right as (π/N)*2,
                            ' which is 2π/N. Example: N = 12 and P = 1 in gives 1/sin(30°) = 2.0
                            ' in, against 1/sin(15°) = 3.864 in from the single formula.
                            dblPitchDiameter = (dblChainPitch) / (Math.Sin((Math.PI) / intNumberOfTeeth * 2))
                        End If
                    End If
                End If
            End If

        End Get
    End Property
    ''' <summary>
    ''' The tooth count is stored directly, unlike the derived properties around it, and feeds every
    ''' pitch-diameter formula.
    ''' </summary>
    <Browsable(False)>
    Public Property intNumberofTeeth() As Integer
        Get
            Return m_intNumberOfTeeth
        End Get
        Set(ByVal value As Integer)
            ' Any count below 6, including zero and negatives, is raised to 6 without an error.
            ' For example, setting 4 stores 6. Through this setter the count stays at least 6, so
            ' sin(π/N) is never zero; at N = 6 the chordal diameter is exactly 2P.
            If value < 6 Then value = 6
            m_intNumberOfTeeth = value
        End Set
    End Property
    ''' <summary>
    ''' Only the six even-numbered double pitch chains (2040, 2050, 2060, 2080, 2100, 2120) return
    ''' True. The 2042-style chains return False, so their pitch diameter takes the plain chordal
    ''' formula with their doubled pitch.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property bSprocketDoublePitch() As Boolean
        Get
            Select Case Chain_Number
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain,
                     ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain,
                     ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain,
                     ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain,
                     ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain,
                     ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Plate depth comes only from the DIN table. Every other chain, including
    ''' Special_geometry_ASA, yields 0, so a zero result means no tabulated value rather than a
    ''' measured depth.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPlateDepthG() As Double
        Get
            Select Case Chain_Number
                Case ChainNumber.DIN_03_8187_1
                    ' Entries are inch fractions scaled by Inch, like the pitch table. Some DIN
                    ' numbers share a depth; for example, 081, 082 and 085 all give
                    ' 0.3897637795275591 inch.
                    dblPlateDepthG = 0.16141732283464566 * Inch
                Case ChainNumber.DIN_04_8187_1
                    dblPlateDepthG = 0.1968503937007874 * Inch
                Case ChainNumber.DIN_05B_1_8187_1
                    dblPlateDepthG = 0.2795275590551181 * Inch
                Case ChainNumber.DIN_06B_1_8187_1
                    dblPlateDepthG = 0.3228346456692913 * Inch
                Case ChainNumber.DIN_081_8187_1
                    dblPlateDepthG = 0.3897637795275591 * Inch
                Case ChainNumber.DIN_082_8187_1
                    dblPlateDepthG = 0.3897637795275591 * Inch
                Case ChainNumber.DIN_083_8187_1
                    dblPlateDepthG = 0.4055118110236221 * Inch
                Case ChainNumber.DIN_084_8187_1
                    dblPlateDepthG = 0.43700787401574803 * Inch
                Case ChainNumber.DIN_085_8187_1
                    dblPlateDepthG = 0.3897637795275591 * Inch
                Case ChainNumber.DIN_08B_1_8187_1
                    dblPlateDepthG = 0.46456692913385833 * Inch
                Case ChainNumber.DIN_10B_1_8187_1
                    dblPlateDepthG = 0.5787401574803149 * Inch
                Case ChainNumber.DIN_12B_1_8187_1
                    dblPlateDepthG = 0.6338582677165355 * Inch
                Case ChainNumber.DIN_16B_1_8187_1
                    dblPlateDepthG = 0.8267716535433072 * Inch
                Case ChainNumber.DIN_20B_1_8187_1
                    dblPlateDepthG = 1.0393700787401574 * Inch
                Case ChainNumber.DIN_24B_1_8187_1
                    dblPlateDepthG = 1.31496062992126 * Inch
                Case ChainNumber.DIN_28B_1_8187_1
                    dblPlateDepthG = 1.4566929133858268 * Inch
                Case ChainNumber.DIN_32B_1_8187_1
                    dblPlateDepthG = 1.6614173228346458 * Inch
                Case ChainNumber.DIN_40B_1_8187_1
                    dblPlateDepthG = 2.0826771653543306 * Inch
                Case ChainNumber.DIN_48B_1_8187_1
                    dblPlateDepthG = 2.5118110236220472 * Inch
                Case ChainNumber.DIN_56B_1_8187_1
                    dblPlateDepthG = 3.062992125984252 * Inch
                Case ChainNumber.DIN_64B_1_8187_1
                    dblPlateDepthG = 3.547244094488189 * Inch
                Case ChainNumber.DIN_72B_1_8187_1
                    dblPlateDepthG = 4.078740157480315 * Inch
                Case Else
                    ' No message box is shown here, unlike the pitch getter; unlisted chains
                    ' quietly return 0.
                    dblPlateDepthG = 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The total width starts from the single sprocket width and adds intSeries once for each
    ''' strand beyond the first.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblSprocketWidthTotal() As Double
        Get
            'Total width.
            dblSprocketWidthTotal = Me.dblSprocketWidth
            ' With one strand the added term is zero, so the total equals dblSprocketWidth. With
            ' three strands, 2 * intSeries is added.
            dblSprocketWidthTotal += Me.intSeries * (intNumberOfStrands - 1)
        End Get
    End Property
 
End Class
