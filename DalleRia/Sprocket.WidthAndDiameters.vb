' Works out a sprocket's face width, outside diameter and related diameters from the selected
' chain, tooth count and strand count. Nothing is cached: each getter recomputes from the current
' Chain_Number and dimension properties on every read. The width getter rewrites a three-slot
' table for the current chain and picks a slot with intMultiStrandFactor. OD branches on ranges of
' the ChainNumber enum; it uses MHD for silent chains and point geometry from
' GetASME_B29_10_15_Points for pilgrim sprockets. MHD in turn uses r4. Option Strict Off lets
' these getters narrow Double values into Single locals and return results by assigning to the
' property name.
Option Strict Off
Imports System.Drawing.Drawing2D
Imports System.Math
Partial Public Class Sprocket
    Inherits HubBore

    '------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Get sprocket width. Can't set in base classes Sprocket and Hub.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblSprocketWidth() As Double
        Get
            ' Every read rewrites slots 1 to 3 of m_dblSprocketWidth for the current Chain_Number,
            ' so the result follows the present chain choice. Slot 1 serves one strand, slot 2 two
            ' or three, and slot 3 more than three. ANSI widths are fixed fractions of Inch that
            ' shrink as strands are added; ANSI_25, for example, gives 0.110, 0.106 and 0.096
            ' inch.
            Select Case Chain_Number
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    m_dblSprocketWidth(1) = 0.11 * Inch
                    m_dblSprocketWidth(2) = 0.106 * Inch
                    m_dblSprocketWidth(3) = 0.096 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    m_dblSprocketWidth(1) = 0.169 * Inch
                    m_dblSprocketWidth(2) = 0.163 * Inch
                    m_dblSprocketWidth(3) = 0.15 * Inch
                ' ANSI_41 puts the same 0.226 inch in all three slots, so its width doesn't change
                ' with strand count.
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    m_dblSprocketWidth(1) = 0.226 * Inch
                    m_dblSprocketWidth(2) = 0.226 * Inch
                    m_dblSprocketWidth(3) = 0.226 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = 0.275 * Inch
                    m_dblSprocketWidth(3) = 0.256 * Inch
                ' The two suffixed ANSI_40 entries each use one width for every strand count,
                ' 0.084 and 0.110 inch respectively.
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    m_dblSprocketWidth(1) = 0.084 * Inch
                    m_dblSprocketWidth(2) = 0.084 * Inch
                    m_dblSprocketWidth(3) = 0.084 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    m_dblSprocketWidth(1) = 0.11 * Inch
                    m_dblSprocketWidth(2) = 0.11 * Inch
                    m_dblSprocketWidth(3) = 0.11 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    m_dblSprocketWidth(1) = 0.343 * Inch
                    m_dblSprocketWidth(2) = 0.332 * Inch
                    m_dblSprocketWidth(3) = 0.31 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    m_dblSprocketWidth(1) = 0.459 * Inch
                    m_dblSprocketWidth(2) = 0.444 * Inch
                    m_dblSprocketWidth(3) = 0.418 * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    m_dblSprocketWidth(1) = 0.575 * Inch
                    m_dblSprocketWidth(2) = 0.556 * Inch
                    m_dblSprocketWidth(3) = 0.526 * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    m_dblSprocketWidth(1) = 0.692 * Inch
                    m_dblSprocketWidth(2) = 0.669 * Inch
                    m_dblSprocketWidth(3) = 0.633 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    m_dblSprocketWidth(1) = 0.924 * Inch
                    m_dblSprocketWidth(2) = 0.894 * Inch
                    m_dblSprocketWidth(3) = 0.848 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    m_dblSprocketWidth(1) = 0.924 * Inch
                    m_dblSprocketWidth(2) = 0.894 * Inch
                    m_dblSprocketWidth(3) = 0.848 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    m_dblSprocketWidth(1) = 1.156 * Inch
                    m_dblSprocketWidth(2) = 1.119 * Inch
                    m_dblSprocketWidth(3) = 1.063 * Inch
                Case ChainNumber.ANSI_180_Chain
                    m_dblSprocketWidth(1) = 1.302 * Inch
                    m_dblSprocketWidth(2) = 1.259 * Inch
                    m_dblSprocketWidth(3) = 1.198 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    m_dblSprocketWidth(1) = 1.389 * Inch
                    m_dblSprocketWidth(2) = 1.344 * Inch
                    m_dblSprocketWidth(3) = 1.278 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    m_dblSprocketWidth(1) = 1.738 * Inch
                    m_dblSprocketWidth(2) = 1.682 * Inch
                    m_dblSprocketWidth(3) = 1.602 * Inch
                ' Double-pitch chains carry the same three widths as the single-pitch ANSI entry
                ' with matching trailing digits; for example 2040 and 2042 both match ANSI_40, and
                ' 2080 and 2082 match ANSI_80.
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = 0.275 * Inch
                    m_dblSprocketWidth(3) = 0.256 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = 0.275 * Inch
                    m_dblSprocketWidth(3) = 0.256 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.343 * Inch
                    m_dblSprocketWidth(2) = 0.332 * Inch
                    m_dblSprocketWidth(3) = 0.31 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.343 * Inch
                    m_dblSprocketWidth(2) = 0.332 * Inch
                    m_dblSprocketWidth(3) = 0.31 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.459 * Inch
                    m_dblSprocketWidth(2) = 0.444 * Inch
                    m_dblSprocketWidth(3) = 0.418 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.459 * Inch
                    m_dblSprocketWidth(2) = 0.444 * Inch
                    m_dblSprocketWidth(3) = 0.418 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.575 * Inch
                    m_dblSprocketWidth(2) = 0.556 * Inch
                    m_dblSprocketWidth(3) = 0.526 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.575 * Inch
                    m_dblSprocketWidth(2) = 0.556 * Inch
                    m_dblSprocketWidth(3) = 0.526 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.692 * Inch
                    m_dblSprocketWidth(2) = 0.669 * Inch
                    m_dblSprocketWidth(3) = 0.633 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.692 * Inch
                    m_dblSprocketWidth(2) = 0.669 * Inch
                    m_dblSprocketWidth(3) = 0.633 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.924 * Inch
                    m_dblSprocketWidth(2) = 0.894 * Inch
                    m_dblSprocketWidth(3) = 0.848 * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    m_dblSprocketWidth(1) = 0.924 * Inch
                    m_dblSprocketWidth(2) = 0.894 * Inch
                    m_dblSprocketWidth(3) = 0.848 * Inch
                ' DIN chains scale T instead of using fixed sizes, at 0.93, 0.91 and 0.88 of it;
                ' with T = 10, a three-strand sprocket reads slot 2 and gets 9.1.
                Case ChainNumber.DIN_03_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_04_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_05B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_06B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_081_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_082_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_083_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_084_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_085_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_08B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_10B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_12B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_16B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_20B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_24B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_28B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_32B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_40B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_48B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_56B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_64B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                Case ChainNumber.DIN_72B_1_8187_1
                    m_dblSprocketWidth(1) = T * 0.93
                    m_dblSprocketWidth(2) = T * 0.91
                    m_dblSprocketWidth(3) = T * 0.88
                ' ASME B29.10M and B29.15M entries use 0.95 of T in all three slots, so strand
                ' count never changes their width.
                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    m_dblSprocketWidth(1) = T * 0.95
                    m_dblSprocketWidth(2) = T * 0.95
                    m_dblSprocketWidth(3) = T * 0.95
                ' Non-standard entries set slot 1 and copy it into slots 2 and 3, giving one width
                ' for any strand count.
                Case ChainNumber.Non_standard_Bicycle_with_Deraileur
                    m_dblSprocketWidth(1) = 0.11 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_Bicycle_without_Deraileur
                    m_dblSprocketWidth(1) = 0.084 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_219
                    m_dblSprocketWidth(1) = 0.16799999999999998 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_420
                    m_dblSprocketWidth(1) = 0.227 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_425
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_428
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_520
                    m_dblSprocketWidth(1) = 0.227 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_525
                    m_dblSprocketWidth(1) = 0.284 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_530
                    m_dblSprocketWidth(1) = 0.343 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                Case ChainNumber.Non_standard_630
                    m_dblSprocketWidth(1) = 0.343 * Inch
                    m_dblSprocketWidth(2) = m_dblSprocketWidth(1)
                    m_dblSprocketWidth(3) = m_dblSprocketWidth(1)
                ' An unlisted chain writes no slots, so the return below yields whatever the array
                ' already held from an earlier read or its initial contents. The message box
                ' appears only when Chain_Number lies at or above DIN_03_8187_1 in the enum.
                Case Else
                    If Chain_Number >= ChainNumber.DIN_03_8187_1 Then
                        MsgBox("Chain type not found.", MsgBoxStyle.Critical)
                    End If
            End Select

            ' intMultiStrandFactor only returns 1, 2 or 3, so the index always lands on a slot
            ' filled above; four strands read slot 3, e.g. 0.256 inch for ANSI_40.
            Return m_dblSprocketWidth(intMultiStrandFactor)
        End Get
    End Property
    '------------------------------------------------------------------------------------------------


    <System.ComponentModel.Browsable(False)>
    Property OD() As Double
        Get
            ' The unsuffixed points and rx receive the B29.15M pilgrim geometry, and the copies
            ' ending in 2 serve the B29.10M branch. The code reads only E and E2 afterwards, so it
            ' relies on the call filling them.
            Dim A As PointF
            Dim AA As PointF
            Dim B As PointF
            Dim C As PointF
            Dim D As PointF
            Dim E As PointF
            Dim P As PointF
            Dim rx As Single
            Dim A2 As PointF
            Dim AA2 As PointF
            Dim B2 As PointF
            Dim C2 As PointF
            Dim D2 As PointF
            Dim E2 As PointF
            Dim P2 As PointF
            Dim rx2 As Single

            ' bTemp holds the square-root term that the pointed-tooth formulas add twice.
            Dim bTemp As Double
            Dim blnIsSUS40 As Boolean = True

            ' Each branch tests Chain_Number against a contiguous enum range, so it depends on
            ' every family's members lying between the named first and last values. DIN chains use
            ' pitch diameter plus 1.25 pitch minus roller diameter; pitch diameter 100, pitch 12.7
            ' and roller 8.51 give 107.365.
            If Chain_Number >= ChainNumber.DIN_03_8187_1 And Chain_Number <= ChainNumber.DIN_72B_1_8187_1 Then
                OD = dblPitchDiameter + 1.25 * dblChainPitch - dblRollerDiameter

            ElseIf Chain_Number >= ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch And Chain_Number <= ChainNumber.ASME_B29_2M_2007_Silent_Chain_50_80mm_Pitch Then
                ' Silent chains take the outside diameter directly from MHD, whose silent-chain
                ' branch adds twice the tip radius to dblSC_E.
                OD = MHD

            ElseIf Chain_Number >= ChainNumber.ASME_B29_15M_1997_No_2915_10 And Chain_Number <= ChainNumber.ASME_B29_15M_1997_No_2915_90 Then
                'calculate od of pilgrim sprockets
                'define x as half the angle between two roller centers about
                'hub center-line
                Call GetASME_B29_10_15_Points(A, AA, B, C, D, E, P, rx, True)
                'calculate x
                Dim x As Single = Math.Atan(E.X / E.Y) - System.Math.PI / intNumberofTeeth
                'calculate distance from hub center line to roller center (RB)
                Dim RB As Single = System.Math.Sin(x) * Math.Sqrt(E.X ^ 2 + E.Y ^ 2)
                'calculate sprocket root radius (R'T)
                Dim rt As Single = Math.Sqrt(dblRt ^ 2 - RB ^ 2)
                'calculate sprocket tip radius (RT)
                m_OD = 2 * (Math.Sqrt(E.X ^ 2 + E.Y ^ 2) * Math.Cos(x) + rt)
                ' The tip diameter is twice |E|·cos(x), which is E projected onto the rotated
                ' centre line, plus the root term from dblRt by Pythagoras. If RB exceeds dblRt,
                ' Sqrt yields NaN and so does the diameter. The result is kept in m_OD as well as
                ' returned. The Single locals narrow the Double inputs to roughly seven
                ' significant digits.
                OD = m_OD
            ElseIf Chain_Number >= ChainNumber.ASME_B29_10M_1997_No_2010 And Chain_Number <= ChainNumber.ASME_B29_10M_1997_No_5628 Then
                'calculate od of pilgrim sprockets
                'define x as half the angle between two roller centers about
                'hub center-line
                Call GetASME_B29_10_15_Points(A2, AA2, B2, C2, D2, E2, P2, rx2, True)
                'calculate x
                Dim x As Single = Math.Atan(E2.X / E2.Y) - System.Math.PI / intNumberofTeeth
                'calculate distance from hub center line to roller center (RB)
                Dim RB As Single = System.Math.Sin(x) * Math.Sqrt(E2.X ^ 2 + E2.Y ^ 2)
                'calculate sprocket root radius (R'T)
                Dim rt As Single = Math.Sqrt(dblRt ^ 2 - RB ^ 2)
                'calculate sprocket tip radius (RT)
                m_OD = 2 * (Math.Sqrt(E2.X ^ 2 + E2.Y ^ 2) * Math.Cos(x) + rt)
                ' Same calculation for B29.10M chains, using the second set of points from the
                ' same routine; this branch also updates m_OD.
                OD = m_OD
            Else

                ' Radicand for the tip extension: F squared minus the square of (1.4 roller
                ' diameters less half a pitch).
                bTemp = F ^ 2 - (1.4 * dblRollerDiameter - dblChainPitch / 2) ^ 2

                ' A zero or negative radicand is clamped to 0 rather than passed to Sqrt, which
                ' would give NaN. The pointed-tooth formulas then add nothing for this term.
                If bTemp > 0 Then
                    bTemp = Math.Sqrt(bTemp)
                Else
                    bTemp = 0#
                End If

                ' Single-pitch sprockets use the full chain pitch. Pitch times cot(π/N) is the
                ' pitch-circle diameter term for N teeth that all the formulas below start from.
                If bSprocketDoublePitch = False Then
                    Select Case Pointed_Tooth
                        Case True
                            ' Pointed tooth: pitch-circle term, plus cos(π/N) times (twice the
                            ' seat radius minus the roller diameter), plus twice bTemp.
                            OD = dblChainPitch * (1.0# / Math.Tan(System.Math.PI / intNumberofTeeth)) + Math.Cos(System.Math.PI / intNumberofTeeth) * (dblSeatRadius * 2.0# - dblRollerDiameter) + bTemp * 2.0#
                        Case False
                            ' Non-pointed tooth: pitch × (0.6 + cot(π/N)). With pitch 12.7 and 20
                            ' teeth, cot 9° ≈ 6.3138, so OD ≈ 12.7 × 6.9138 ≈ 87.80.
                            OD = dblChainPitch * (0.6 + 1.0# / Math.Tan(System.Math.PI / intNumberofTeeth))
                    End Select
                Else
                    ' A double-pitch chain on a single-duty sprocket keeps the full chain pitch
                    ' per tooth, as a single-pitch sprocket does.
                    If Double_Pitch_Single_Duty Then
                        Select Case Pointed_Tooth
                            Case True
                                OD = dblChainPitch * (1.0# / Math.Tan(System.Math.PI / intNumberofTeeth)) + Math.Cos(System.Math.PI / intNumberofTeeth) * (dblSeatRadius * 2.0# - dblRollerDiameter) + bTemp * 2.0#
                            Case False
                                ' Non-pointed single-duty teeth add 0.4 pitch instead of 0.6. With
                                ' pitch 25.4 and 20 teeth, OD ≈ 25.4 × 6.7138 ≈ 170.53.
                                OD = dblChainPitch * (0.4 + 1.0# / Math.Tan(System.Math.PI / intNumberofTeeth))
                        End Select
                    Else
                        ' Otherwise the tooth pitch is taken as half the chain pitch. A 25.4 chain
                        ' pitch with 20 teeth then gives the non-pointed OD 12.7 × 6.9138 ≈ 87.80,
                        ' the same as a 12.7-pitch sprocket.
                        Select Case Pointed_Tooth
                            Case True
                                ' Only the pitch-circle term is halved here; the seat-radius and
                                ' bTemp terms are added unchanged.
                                OD = dblChainPitch / 2.0# * (1.0# / Math.Tan(System.Math.PI / intNumberofTeeth)) + Math.Cos(System.Math.PI / intNumberofTeeth) * (dblSeatRadius * 2.0# - dblRollerDiameter) + bTemp * 2.0#
                            Case False
                                OD = dblChainPitch / 2.0# * (0.6 + 1.0# / Math.Tan(System.Math.PI / intNumberofTeeth))
                        End Select
                    End If
                End If
            End If

        End Get
        Set(value As Double)
            ' The setter only stores m_OD. The getter recomputes from chain data and overwrites
            ' m_OD in the pilgrim branches, so a value set here is not what a later read of OD
            ' returns.
            m_OD = value
        End Set
    End Property


    ''' <summary>
    ''' Maximum hub diameter, chosen by chain family; OD reads it for silent chains.
    ''' Browsable(False) keeps this and the other properties here out of property-grid editing.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property MHD() As Double
        Get
            ' The checks run in order, so any chain at or above DIN_03_8187_1 in the enum takes
            ' the roller-chain formula before the silent-chain test. Here 360/N/2 degrees
            ' converted to radians equals π/N. From pitch × cot(π/N) the formula subtracts 1.05
            ' plate depths, twice r4, and 0.03937007874015748 × Inch, which is Inch divided by
            ' 25.4.
            If Chain_Number >= ChainNumber.DIN_03_8187_1 Then
                'for roller chain
                MHD = dblChainPitch * Cotan(360.0# / intNumberofTeeth / 2.0# * (Math.PI / 180.0#)) - 1.05 * dblPlateDepthG - 2 * r4 - 0.03937007874015748 * Inch
            ElseIf Chain_Number >= ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Then
                'for silent chain
                MHD = dblSC_E(Me) + dblSC_TipRadius(Me) * 2
            ElseIf bSprocketDoublePitch = False Then
                ' Remaining single-pitch sprockets use pitch × (cot(π/N) − 1) less 0.03 × Inch.
                ' Pitch 12.7 with 20 teeth gives 12.7 × 5.3138 ≈ 67.49 before that deduction.
                MHD = dblChainPitch * (1 / Math.Tan(System.Math.PI / intNumberofTeeth) - 1) - 0.03 * Inch
            Else
                ' Both double-pitch cases compute the same half-pitch value, so the single-duty
                ' setting doesn't change MHD.
                If Double_Pitch_Single_Duty Then
                    MHD = dblChainPitch / 2.0# * (1 / Math.Tan(System.Math.PI / intNumberofTeeth) - 1) - 0.03 * Inch
                Else
                    MHD = dblChainPitch / 2.0# * (1 / Math.Tan(System.Math.PI / intNumberofTeeth) - 1) - 0.03 * Inch
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Fillet radius stepped by chain pitch. Select Case takes the first matching band, so a pitch
    ''' of exactly 9.525 gets the smallest value. The bounds are 25.4 times 0.375, 0.75 and 1.5.
    ''' Each result is 0.4, 0.6, 0.8 or 1 times Inch divided by 25.4.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property r4() As Double
        Get
            Select Case dblChainPitch
                Case Is <= 9.525
                    r4 = 0.015748031496062995 * Inch
                Case Is <= 19.05
                    r4 = 0.023622047244094488 * Inch
                Case Is <= 38.1
                    r4 = 0.03149606299212599 * Inch
                Case Else
                    r4 = 0.03937007874015748 * Inch
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Maps strand count to the width slot used by dblSprocketWidth: one strand to 1, two or three
    ''' to 2, more than three to 3. Zero or negative counts fall to Case Else and use slot 1, so the
    ''' width lookup never indexes outside 1 to 3.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property intMultiStrandFactor() As Integer
        Get
            Select Case intNumberOfStrands
                Case 1
                    Return 1
                Case 2, 3
                    Return 2
                Case Is > 3
                    Return 3
                Case Else
                    Return 1
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Root diameter is pitch diameter less one roller diameter, e.g. 100 − 8.51 = 91.49. The same
    ''' formula applies whatever the chain family.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property dblSprocketRootDiameter() As Double
        Get
            dblSprocketRootDiameter = dblPitchDiameter - dblRollerDiameter
        End Get
    End Property
    ''' <summary>
    ''' A fixed 0.003 inch in Inch units, independent of chain, tooth count or strand settings.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property dbl41Adder() As Double
        Get
            dbl41Adder = 0.003 * Inch
        End Get
    End Property

End Class
