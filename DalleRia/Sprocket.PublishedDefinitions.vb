' Supplies sprocket dimensions that depend on the chain type by looking up the selected
' Chain_Number in fixed tables of inch values, each scaled by Inch. The default indexer K
' refreshes the A and T entries of m_K and then returns whichever entry was asked for. h1
' refreshes one entry of m_dblStream and returns it. Umax returns a value without storing it.
' Because K and h1 write into shared arrays on every read, the entries their cases assign always
' match the chain type selected at the last read. Values a caller stores itself survive only for
' chain types whose case assigns nothing.
Option Explicit On
Imports System.ComponentModel

Partial Public Class Sprocket
    Inherits HubBore

#Region "Global Sprocket Fields"


#End Region

#Region "Published Definitions"

    ''' <summary>
    ''' Browsable(False) keeps the indexer out of property-grid style designers. As the Default
    ''' property it lets a caller write sprocket(AppLookup.A) instead of sprocket.K(AppLookup.A).
    ''' </summary>
    <Browsable(False)> _
    Default Public ReadOnly Property K(ByVal Index As Integer) As Double
        Get

            ' Each standard case overwrites both the A and T entries before the lookup at the end,
            ' so a change to Chain_Number takes effect on the next read with no separate refresh
            ' call. No other position of m_K is written here.
            Select Case Chain_Number


                Case ChainNumber.ANSI_25__ISO_04C_Chain

                    m_K(AppLookup.A) = 0.252 * Inch

                    ' For the smaller ANSI sizes T is set to 0, so K(AppLookup.T) returns 0 for
                    ' them. The table gives a separate T value only from ANSI 60 upward.
                    m_K(AppLookup.T) = 0


                Case ChainNumber.ANSI_35__ISO_06C_Chain    'Japan Industrial

                    m_K(AppLookup.A) = 0.399 * Inch

                    m_K(AppLookup.T) = 0


                ' ANSI 41 is the only single pitch ANSI size whose A is also 0, so both
                ' K(AppLookup.A) and K(AppLookup.T) return 0 for it.
                Case ChainNumber.ANSI_41__ISO_085_Chain

                    m_K(AppLookup.A) = 0

                    m_K(AppLookup.T) = 0


                Case ChainNumber.ANSI_40__ISO_08A_Chain

                    m_K(AppLookup.A) = 0.566 * Inch

                    m_K(AppLookup.T) = 0


                ' The two ANSI 40 variants reuse the plain ANSI 40 values here. They differ from
                ' it only in h1, where their value is computed from OD and pitch diameter.
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084

                    m_K(AppLookup.A) = 0.566 * Inch

                    m_K(AppLookup.T) = 0


                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110

                    m_K(AppLookup.A) = 0.566 * Inch

                    m_K(AppLookup.T) = 0


                Case ChainNumber.ANSI_50__ISO_10A_Chain


                    m_K(AppLookup.A) = 0.713 * Inch

                    ' 0 * Inch evaluates to 0, the same result as the bare 0 used for the smaller
                    ' sizes.
                    m_K(AppLookup.T) = 0 * Inch

                ' For ANSI 60 the two entries differ by 1.028 - 0.897 = 0.131 inch before scaling.
                ' The gap stays near that through ANSI 180 but grows to 0.266 inch for ANSI 200
                ' and 0.527 inch for ANSI 240.
                Case ChainNumber.ANSI_60__ISO_12A_Chain

                    m_K(AppLookup.A) = 0.897 * Inch

                    m_K(AppLookup.T) = 1.028 * Inch

                Case ChainNumber.ANSI_80__ISO_16A_Chain

                    m_K(AppLookup.A) = 1.153 * Inch

                    m_K(AppLookup.T) = 1.283 * Inch

                Case ChainNumber.ANSI_100__ISO_20A

                    m_K(AppLookup.A) = 1.408 * Inch

                    m_K(AppLookup.T) = 1.539 * Inch

                Case ChainNumber.ANSI_120__ISO_24AChain

                    m_K(AppLookup.A) = 1.789 * Inch

                    m_K(AppLookup.T) = 1.924 * Inch

                Case ChainNumber.ANSI_140__ISO_28A_Chain

                    m_K(AppLookup.A) = 1.924 * Inch

                    m_K(AppLookup.T) = 2.055 * Inch

                Case ChainNumber.ANSI_160__ISO_32A_Chain

                    m_K(AppLookup.A) = 2.305 * Inch

                    m_K(AppLookup.T) = 2.437 * Inch

                Case ChainNumber.ANSI_180_Chain

                    m_K(AppLookup.A) = 2.592 * Inch

                    m_K(AppLookup.T) = 2.723 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain

                    m_K(AppLookup.A) = 2.817 * Inch

                    m_K(AppLookup.T) = 3.083 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain

                    m_K(AppLookup.A) = 3.458 * Inch

                    m_K(AppLookup.T) = 3.985 * Inch


#Region "ANSI Double Pitched Chains"

                ' Each double pitch chain takes the same A and T as the single pitch chain of
                ' matching size; for example, ANSI 2080 and 2082 both copy ANSI 80's 1.153 and
                ' 1.283 inch. A table change for one size must therefore be repeated in both
                ' places.
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain

                    m_K(AppLookup.A) = 0.566 * Inch

                    m_K(AppLookup.T) = 0


                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain

                    m_K(AppLookup.A) = 0.566 * Inch

                    m_K(AppLookup.T) = 0


                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain

                    m_K(AppLookup.A) = 0.713 * Inch

                    m_K(AppLookup.T) = 0 * Inch

                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain

                    m_K(AppLookup.A) = 0.713 * Inch

                    m_K(AppLookup.T) = 0 * Inch

                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain

                    m_K(AppLookup.A) = 0.897 * Inch

                    m_K(AppLookup.T) = 1.028 * Inch

                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain

                    m_K(AppLookup.A) = 0.897 * Inch

                    m_K(AppLookup.T) = 1.028 * Inch

                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain

                    m_K(AppLookup.A) = 1.153 * Inch

                    m_K(AppLookup.T) = 1.283 * Inch

                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain

                    m_K(AppLookup.A) = 1.153 * Inch

                    m_K(AppLookup.T) = 1.283 * Inch

                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain

                    m_K(AppLookup.A) = 1.408 * Inch

                    m_K(AppLookup.T) = 1.539 * Inch

                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain

                    m_K(AppLookup.A) = 1.408 * Inch

                    m_K(AppLookup.T) = 1.539 * Inch

                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain

                    m_K(AppLookup.A) = 1.789 * Inch

                    m_K(AppLookup.T) = 1.924 * Inch

                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain

                    m_K(AppLookup.A) = 1.789 * Inch

                    m_K(AppLookup.T) = 1.924 * Inch

#End Region

#Region "DIN 8181"

                ' For every DIN chain T is copied from A after A is set, so K(AppLookup.A) and
                ' K(AppLookup.T) return the same number. Swapping the two lines would copy the
                ' previous contents of m_K(AppLookup.A) instead.
                Case ChainNumber.DIN_03_8187_1
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_04_8187_1
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_05B_1_8187_1
                    ' The DIN values are carried as inch fractions with many decimal places and
                    ' scaled by Inch like the rest. Several DIN sizes simply have A set to 0.
                    m_K(AppLookup.A) = 0.2220472440944882 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_06B_1_8187_1
                    m_K(AppLookup.A) = 0.40314960629921265 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_081_8187_1
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_082_8187_1
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_083_8187_1
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_084_8187_1
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_085_8187_1
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_08B_1_8187_1
                    m_K(AppLookup.A) = 0.5480314960629922 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_10B_1_8187_1
                    m_K(AppLookup.A) = 0.6531496062992126 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_12B_1_8187_1
                    m_K(AppLookup.A) = 0.7661417322834646 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_16B_1_8187_1
                    m_K(AppLookup.A) = 1.2551181102362206 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_20B_1_8187_1
                    m_K(AppLookup.A) = 1.4350393700787403 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_24B_1_8187_1
                    m_K(AppLookup.A) = 1.9039370078740159 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_28B_1_8187_1
                    m_K(AppLookup.A) = 2.2267716535433073 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_32B_1_8187_1
                    m_K(AppLookup.A) = 2.3051181102362204 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_40B_1_8187_1
                    m_K(AppLookup.A) = 2.846062992125985 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_48B_1_8187_1
                    m_K(AppLookup.A) = 3.590944881889764 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_56B_1_8187_1
                    m_K(AppLookup.A) = 4.196850393700787 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_64B_1_8187_1
                    m_K(AppLookup.A) = 4.72007874015748 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.DIN_72B_1_8187_1
                    m_K(AppLookup.A) = 5.364960629921261 * Inch
                    m_K(AppLookup.T) = m_K(AppLookup.A)

#End Region

#Region "ASME B29/ANSI"

                ' Every ASME B29 entry sets both A and T to 0, so K returns 0 for these chains
                ' whichever of the two indices is asked for.
                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    m_K(AppLookup.A) = 0
                    m_K(AppLookup.T) = m_K(AppLookup.A)

#End Region

#Region "Non-Standard chains"

                'Non-standard chain 
                Case ChainNumber.Non_standard_Bicycle_without_Deraileur, _
                     ChainNumber.Non_standard_Bicycle_with_Deraileur _
                   , ChainNumber.Non_standard_219 _
                   , ChainNumber.Non_standard_420 _
                   , ChainNumber.Non_standard_425 _
                   , ChainNumber.Non_standard_428 _
                   , ChainNumber.Non_standard_520 _
                   , ChainNumber.Non_standard_525 _
                   , ChainNumber.Non_standard_530 _
                   , ChainNumber.Non_standard_630 _
                   , ChainNumber.Special_geometry_ASA
                    'User must enter a value for his/her own non standardized chain
                    'There is no need to assign a default value
#End Region
                ' Only Chain_Number values with no case above reach this branch. The non-standard
                ' chains listed just above assign nothing but do not come here.
                Case Else
                    ' MsgBox shows a critical-style box but does not stop the getter. Execution
                    ' continues to the return with whatever m_K already held, and the box appears
                    ' again on every read of K.
                    MsgBox("Chain type not found.", vbCritical)
            End Select


            ' Index is not checked against A or T; whatever m_K holds at that position is
            ' returned. For the non-standard chains and Special_geometry_ASA nothing above
            ' assigns, so this returns the value entered earlier by the user, or whatever m_K held
            ' before.
            Return m_K(Index)
        End Get
    End Property

    ''' <summary>
    ''' The getter recomputes and stores the value for every chain type except Special_geometry_ASA.
    ''' A value put in through the setter therefore lasts only while that chain is selected; for any
    ''' other chain the next read replaces it.
    ''' </summary>
    <Browsable(False)> Public Property h1 As Double
        Get


                ' The branches read Chain_Number, OD, dblPitchDiameter, g and dblChainPitch at the
                ' moment of the call, so h1 reflects those values only once they have been set for
                ' the current chain.
                Select Case Chain_Number


                    Case ChainNumber.ANSI_25__ISO_04C_Chain

                        m_dblStream(AppLookup.h1) = 0.125 * Inch

                    Case ChainNumber.ANSI_35__ISO_06C_Chain    'Japan Industrial

                        m_dblStream(AppLookup.h1) = 0.1875 * Inch

                    Case ChainNumber.ANSI_41__ISO_085_Chain

                        m_dblStream(AppLookup.h1) = 0.25 * Inch

                    Case ChainNumber.ANSI_40__ISO_08A_Chain

                        m_dblStream(AppLookup.h1) = 0.25 * Inch

                    Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084

                        ' For the two ANSI 40 variants h1 is half the gap between OD and pitch
                        ' diameter. With OD 3.0 and pitch diameter 2.8 it gives (3.0 - 2.8) / 2 =
                        ' 0.1, in the same units as OD.
                        m_dblStream(AppLookup.h1) = (OD - dblPitchDiameter) / 2


                    Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110

                        m_dblStream(AppLookup.h1) = (OD - dblPitchDiameter) / 2

                    Case ChainNumber.ANSI_50__ISO_10A_Chain


                        m_dblStream(AppLookup.h1) = 0.3125 * Inch

                    Case ChainNumber.ANSI_60__ISO_12A_Chain

                        m_dblStream(AppLookup.h1) = 0.375 * Inch

                    Case ChainNumber.ANSI_80__ISO_16A_Chain

                        m_dblStream(AppLookup.h1) = 0.5 * Inch

                    Case ChainNumber.ANSI_100__ISO_20A

                        m_dblStream(AppLookup.h1) = 0.625 * Inch

                    Case ChainNumber.ANSI_120__ISO_24AChain

                        m_dblStream(AppLookup.h1) = 0.75 * Inch

                    Case ChainNumber.ANSI_140__ISO_28A_Chain

                        m_dblStream(AppLookup.h1) = 0.875 * Inch

                    Case ChainNumber.ANSI_160__ISO_32A_Chain

                        m_dblStream(AppLookup.h1) = 1 * Inch

                    Case ChainNumber.ANSI_180_Chain

                        m_dblStream(AppLookup.h1) = 1.125 * Inch
                    Case ChainNumber.ANSI_200__ISO_40A_Chain

                        m_dblStream(AppLookup.h1) = 1.25 * Inch
                    Case ChainNumber.ANSI_240__ISO_48A_Chain

                        m_dblStream(AppLookup.h1) = 1.5 * Inch


#Region "ANSI Double Pitched Chains"

                    Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.25 * Inch


                    Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.25 * Inch


                    Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.3125 * Inch


                    Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.3125 * Inch

                    Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.375 * Inch


                    Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.375 * Inch


                    Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.5 * Inch


                    Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.5 * Inch


                    Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.625 * Inch


                    Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.625 * Inch

                    Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.75 * Inch


                    Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain

                        m_dblStream(AppLookup.h1) = 0.75 * Inch


#End Region

#Region "ASME B29/ANSI"


                    ' Every ASME B29 chain scales g by the same fixed factor, so g = 0.1 gives
                    ' 0.3732. Here h1 depends only on g, not on pitch or OD.
                    Case ChainNumber.ASME_B29_10M_1997_No_2010
                        m_dblStream(AppLookup.h1) = g * 3.732

                    Case ChainNumber.ASME_B29_10M_1997_No_2512
                        m_dblStream(AppLookup.h1) = g * 3.732
                    Case ChainNumber.ASME_B29_10M_1997_No_2814
                        m_dblStream(AppLookup.h1) = g * 3.732
                    Case ChainNumber.ASME_B29_10M_1997_No_3315
                        m_dblStream(AppLookup.h1) = g * 3.732
                    Case ChainNumber.ASME_B29_10M_1997_No_3618
                        m_dblStream(AppLookup.h1) = g * 3.732

                    Case ChainNumber.ASME_B29_10M_1997_No_4020
                        m_dblStream(AppLookup.h1) = g * 3.732
                    Case ChainNumber.ASME_B29_10M_1997_No_4824
                        m_dblStream(AppLookup.h1) = g * 3.732
                    Case ChainNumber.ASME_B29_10M_1997_No_5628
                        m_dblStream(AppLookup.h1) = g * 3.732

                    Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                        m_dblStream(AppLookup.h1) = g * 3.732
                    Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                        m_dblStream(AppLookup.h1) = g * 3.732

                    Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                        m_dblStream(AppLookup.h1) = g * 3.732
                    Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                        m_dblStream(AppLookup.h1) = g * 3.732

                    Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                        m_dblStream(AppLookup.h1) = g * 3.732
                    Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                        m_dblStream(AppLookup.h1) = g * 3.732

                    Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                        m_dblStream(AppLookup.h1) = g * 3.732
                    Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                        m_dblStream(AppLookup.h1) = g * 3.732

                    Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                        m_dblStream(AppLookup.h1) = g * 3.732
#End Region

#Region "Non-Standard chains"

                    'Non-standard chain 
                    Case ChainNumber.Non_standard_Bicycle_without_Deraileur, ChainNumber.Non_standard_Bicycle_with_Deraileur
                        ' Both bicycle chains get a fixed 0.175 inch. The other non-standard
                        ' chains have no case in this Select and fall through to the computed Case
                        ' Else.
                        m_dblStream(AppLookup.h1) = 0.175 * Inch

#End Region

#Region "ASA"

                    ' The empty case leaves m_dblStream(AppLookup.h1) untouched, which is what
                    ' lets the setter's value reach the return below for this chain.
                    Case ChainNumber.Special_geometry_ASA

#End Region

                ' Case Else also covers all DIN chains and the non-standard chains 219 through
                ' 630, since none of them has its own case here.
                Case Else

                    ' With pitch 1.0 and g 0.5, the ratio (1 - 0.5) / 1 = 0.5 gives an arccos of
                    ' 60 degrees, which is halved to 30; its tangent is about 0.577, so h1 = 0.5 /
                    ' 0.577 ≈ 0.866. The angle is taken in radians, as Math.Tan requires. When g
                    ' equals the pitch the ratio is 0, the half angle is 45 degrees and h1 equals
                    ' g.
                    m_dblStream(AppLookup.h1) = g / Math.Tan(Formulas.ArcCos((dblChainPitch - g) / dblChainPitch) / 2)

            End Select




            ' Returning from the shared slot means any code reading m_dblStream(AppLookup.h1)
            ' directly sees the value from the most recent read of h1.
            Return m_dblStream(AppLookup.h1)

        End Get
        Set(value As Double)
            ' No validation or unit conversion is applied. The value is stored as given, so it
            ' must already be in the units that the Inch-scaled values use.
            m_dblStream(AppLookup.h1) = value
        End Set
    End Property

    ''' <summary>
    ''' Umax is computed on each read and stored nowhere, unlike K and h1. It has no setter and
    ''' leaves the shared arrays unchanged.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Umax As Double
        Get
            ' Assigning to Umax inside its own getter sets the value that VB returns when the
            ' getter ends.
            Select Case Chain_Number

                ' Only the nine ASME B29.15M chains have values, grouped by size: 10 and 20 share
                ' 1.18 inch, 30 and 40 share 1.31, 50 through 80 share 1.56, and 90 alone has
                ' 2.06.
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    Umax = 1.18 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    Umax = 1.18 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    Umax = 1.31 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    Umax = 1.31 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    Umax = 1.56 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    Umax = 1.56 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    Umax = 1.56 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    Umax = 1.56 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    Umax = 2.06 * Inch
                ' Every other chain, including all ANSI, DIN, B29.10M and non-standard ones,
                ' returns 0 rather than raising an error. A 0 result therefore also means the
                ' chain is outside this table.
                Case Else
                    Umax = 0
            End Select
        End Get
    End Property

#End Region

End Class
