Imports System.Math
Imports System.ComponentModel


Partial Public Class Sprocket
    Inherits HubBore

    ''' <summary>
    ''' Browsable(False) keeps these properties out of a Windows Forms PropertyGrid. On every read,
    ''' the getter overwrites m_dblStream(0) with the value for the current chain, except for
    ''' Special_geometry_ASA.
    ''' </summary>
    <Browsable(False)>
    Public Property g As Double
        Get
            Select Case Chain_Number
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    m_dblStream(0) = 0.03125 * Inch '1/32
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    m_dblStream(0) = 0.046875 * Inch '3/64
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    m_dblStream(0) = 0.0625 * Inch '4/64
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    m_dblStream(0) = 0.0625 * Inch '4/64
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    m_dblStream(0) = 0.018 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    m_dblStream(0) = 0.024 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    m_dblStream(0) = 0.078125 * Inch '5/64
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    m_dblStream(0) = 0.09375 * Inch '6/64, 3/32
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    m_dblStream(0) = 0.125 * Inch '8/64, 1/8
                Case ChainNumber.ANSI_100__ISO_20A
                    m_dblStream(0) = 0.15625 * Inch '0.15625
                Case ChainNumber.ANSI_120__ISO_24AChain
                    m_dblStream(0) = 0.1875 * Inch '3/16
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    m_dblStream(0) = 0.21875 * Inch '7/32
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    m_dblStream(0) = 0.25 * Inch '1/4
                Case ChainNumber.ANSI_180_Chain
                    m_dblStream(0) = 0.28125 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    m_dblStream(0) = 0.3125 * Inch '10/32, 5/16
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    m_dblStream(0) = 0.375 * Inch
                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    m_dblStream(0) = 0.0625 * Inch '4/64
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    m_dblStream(0) = 0.0625 * Inch '4/64
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    m_dblStream(0) = 0.078125 * Inch '5/64
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    m_dblStream(0) = 0.078125 * Inch '5/64
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    m_dblStream(0) = 0.09375 * Inch '3/32
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    m_dblStream(0) = 0.09375 * Inch '3/32
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    m_dblStream(0) = 0.125 * Inch '8/64, 1/8
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    m_dblStream(0) = 0.125 * Inch '8/64, 1/8
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    m_dblStream(0) = 0.15625 * Inch '0.15625
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    m_dblStream(0) = 0.15625 * Inch '0.15625
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    m_dblStream(0) = 0.1875 * Inch '3/16
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    m_dblStream(0) = 0.1875 * Inch '3/16

                    '6.4.6 Attachment Flange.--For roller chains with attachments, the 
                    'flange shall project above the top of the 
                    'attachment about one-tenth of the pitch.

                    'This is basically saying that having an attachment to to your roller chain
                    'reduces the amount of the flange that can "hang off" of the sprocket.

                    'is to say that this parameter where the 0.1* P is from may be limting as to what 
                    'sprocket can be used for the chain.  There may be conditions that some equations like
                    'the E length (or others) don't work because of the attachment jutting outside of the 
                    'sprockets boundary.  In fact, a program made for a chain and attachments
                    'used an OffSet sprocket inside, which has a parameter to 
                    'offset the sprocket inside it by the amount the attachment juts outside the sprocket so E dimension
                    'works for the attachment.  For our purposes I think I won't worry about this too much
                    'but if I do I make an OffSet Sprocket that is inside the sprocket for any offset that 
                    'will work if I need.
                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    ' For the ASME B29.10M and B29.15M chains, g is 12 % of the sprocket width
                    ' with an upper limit of 0.38 in. For example, a 2 in width gives 0.24 in, and
                    ' a 4 in width gives 0.48 in, which is cut back to 0.38 in.
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    m_dblStream(0) = 0.12 * dblSprocketWidth
                    If m_dblStream(0) > 0.38 * Inch Then m_dblStream(0) = 0.38 * Inch

                Case ChainNumber.Non_standard_Bicycle_without_Deraileur
                    m_dblStream(0) = 0.03125 * Inch '1/32.  maybe needs to be .04 becaue of the raised area with Gate and Deraileur.
                Case ChainNumber.Non_standard_Bicycle_with_Deraileur
                    m_dblStream(0) = 0.03125 * Inch '1/32.  maybe needs to be .04 becaue of the raised area with Gate and Deraileur.
                ' No value is assigned for this chain, so g returns whatever m_dblStream(0) last
                ' held. That is either the previous computed value or one stored through the
                ' setter.
                Case ChainNumber.Special_geometry_ASA
                    'This sprocket actually does have an E because the E can be larger than the width of the sprocket
                    'this is because it is formed, and a weld is added at the crest to make it work with the chain.
                    'dblsprocketwidth can be 1/4, 1/8 1/4 1/32.
                    'dimension is the maximum including tolerance
                    '6.4.6 Attachment Flange.--For roller chains with attachments, the 
                    'flange shall project above the top of the 
                    'attachment about one-tenth of the pitch.

                Case Else
                    ' DIN 082 uses 0.075 × pitch. Every other chain not listed above uses 0.1 ×
                    ' pitch, following 6.4.6. With a 0.5 in pitch this gives 0.0375 in and 0.05 in
                    ' respectively.
                    If (m_intChainNumber = ChainNumber.DIN_082_8187_1) Then
                        m_dblStream(0) = 0.075 * dblChainPitch
                    Else
                        '6.4.6 Attachment Flange.--For roller chains with attachments, the 
                        'flange shall project above the top of the 
                        'attachment about one-tenth of the pitch for (p 21)
                        m_dblStream(0) = 0.1 * dblChainPitch
                    End If
            End Select
            Return m_dblStream(0)
        End Get
        Set(ByVal value As Double)
            m_dblStream(0) = value

        End Set
    End Property
    <Browsable(False)>
    Public ReadOnly Property E As Double
        Get
            ' ANSI 41 uses a fixed 0.312 in roller diameter instead of dblRollerDiameter. The same
            ' substitution is made in dblSeatRadius, M, T, W, F and V, so all of these must be
            ' changed together. With a 0.312 in roller, E = 1.3025 × 0.312 + 0.0015 = 0.40788 in.
            If Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                Return 1.3025 * (0.312 * Inch) + 0.0015 * Inch
            Else
                Return 1.3025 * Me.dblRollerDiameter + 0.0015 * Inch
            End If
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property sOverSizedHubClearance As Double
        Get
            ' Each double-pitch chain (20xx) uses the same clearance as its single-pitch
            ' counterpart, for example 2040 and 2042 match 40. Chains not listed, including DIN,
            ' ASME and bicycle, return 0, which cannot be told apart from a real zero clearance.
            Select Case Chain_Number
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    Return 0.188 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    Return 0.23575000000000002 * Inch
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    Return 0.2595 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    Return 0.28625 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    Return 0.28625 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    Return 0.28625 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    Return 0.335 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    Return 0.39849999999999997 * Inch  '0.7 gives a small gap.  This gives almost no gap.
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    Return 0.491 * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    Return 0.6105 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    Return 0.7124999999999999 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    Return 0.7775000000000001 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    Return 0.8885000000000001 * Inch
                Case ChainNumber.ANSI_180_Chain
                    Return 1.0895 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    Return 1.0895 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    Return 1.02 * Inch  'This just gives a slight 0.02-0.025" gap.  2.8 was too much...
                    ''also that was from a 2.375 which was med carbon but the 5/8" is 85OK4 stuff where the 2.8 was 2.375
                    'so the 85Ok4 is sacrificial and different and the 2.8 might have been for 3/4 corn planter plates.
                    'but if it doesn't work we may need to make one up.  Also, the swage depths and other stuff for these
                    'in other stuff have weird numbers, so, it may need to be a special order or special tooling that intentionally
                    ' makes a deep depression around the hub so the clearance of the bolt is far away from the depression
                    'around the opposite heat treated side.

                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    Return 0.28625 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    Return 0.28625 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    Return 0.335 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    Return 0.335 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    Return 0.39849999999999997 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    Return 0.39849999999999997 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    Return 0.491 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    Return 0.491 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    Return 0.6105 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    Return 0.6105 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    Return 0.7124999999999999 * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    Return 0.7124999999999999 * Inch
                Case Else
                    Return 0.0
            End Select


        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property sSidePlateWidth As Double
        Get
            ' Like the hub clearance table, double-pitch chains reuse the single-pitch widths, and
            ' any unlisted chain returns 0.
            Select Case Chain_Number
                Case ChainNumber.ANSI_25__ISO_04C_Chain
                    Return 0.234 * Inch
                Case ChainNumber.ANSI_35__ISO_06C_Chain
                    Return 0.35 * Inch
                Case ChainNumber.ANSI_41__ISO_085_Chain
                    Return 0.383 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain
                    Return 0.466 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_084
                    Return 0.466 * Inch
                Case ChainNumber.ANSI_40__ISO_08A_Chain_0_110
                    Return 0.466 * Inch
                Case ChainNumber.ANSI_50__ISO_10A_Chain
                    Return 0.584 * Inch
                Case ChainNumber.ANSI_60__ISO_12A_Chain
                    Return 0.7 * Inch
                Case ChainNumber.ANSI_80__ISO_16A_Chain
                    Return 0.934 * Inch
                Case ChainNumber.ANSI_100__ISO_20A
                    Return 1.166 * Inch
                Case ChainNumber.ANSI_120__ISO_24AChain
                    Return 1.4 * Inch
                Case ChainNumber.ANSI_140__ISO_28A_Chain
                    Return 1.634 * Inch
                Case ChainNumber.ANSI_160__ISO_32A_Chain
                    Return 1.866 * Inch
                Case ChainNumber.ANSI_180_Chain
                    Return 2 * Inch
                Case ChainNumber.ANSI_200__ISO_40A_Chain
                    Return 2.25 * Inch
                Case ChainNumber.ANSI_240__ISO_48A_Chain
                    Return 2.8 * Inch
                    ''also that was from a 2.375 which was med carbon but the 5/8" is 85OK4 stuff where the 2.8 was 2.375
                    'so the 85Ok4 is sacrificial and different and the 2.8 might have been for 3/4 corn planter plates.
                    'but if it doesn't work we may need to make one up.  Also, the swage depths and other stuff for these
                    'in other stuff have weird numbers, so, it may need to be a special order or special tooling that intentionally
                    ' makes a deep depression around the hub so the clearance of the bolt is far away from the depression
                    'around the opposite heat treated side.

                Case ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
                    Return 0.466 * Inch
                Case ChainNumber.ANSI_2042_C2042_Double_Pitch_Chain
                    Return 0.466 * Inch
                Case ChainNumber.ANSI_2050_C2050_Double_Pitch_Chain
                    Return 0.584 * Inch
                Case ChainNumber.ANSI_2052_C2052_Double_Pitch_Chain
                    Return 0.584 * Inch
                Case ChainNumber.ANSI_2060_C2060_Double_Pitch_Chain
                    Return 0.7 * Inch
                Case ChainNumber.ANSI_2062_C2062_Double_Pitch_Chain
                    Return 0.7 * Inch
                Case ChainNumber.ANSI_2080_C2080_Double_Pitch_Chain
                    Return 0.934 * Inch
                Case ChainNumber.ANSI_2082_C2082_Double_Pitch_Chain
                    Return 0.934 * Inch
                Case ChainNumber.ANSI_2100_C2100_Double_Pitch_Chain
                    Return 1.166 * Inch
                Case ChainNumber.ANSI_2102_C2102_Double_Pitch_Chain
                    Return 1.166 * Inch
                Case ChainNumber.ANSI_2120_C2120_Double_Pitch_Chain
                    Return 1.4 * Inch
                Case ChainNumber.ANSI_2122_C2122_Double_Pitch_Chain
                    Return 1.4 * Inch
                Case Else
                    Return 0.0
            End Select


        End Get
    End Property
    <Browsable(False)>
    Public Property intSeries As Integer
        Get
            Return m_intSeries
        End Get
        Set(value As Integer)
            m_intSeries = value
        End Set
    End Property


    <Browsable(False)>
    Public ReadOnly Property dblMidPlane As Double
        Get
            ' This is half the total width, measured from one face. For example, a total width of
            ' 1.0 in gives 0.5 in.
            Return Me.dblSprocketWidthTotal / 2.0
        End Get
    End Property

    <Browsable(False)>
    Public Property dblSprocketThickness As Double
        Get
            Return m_dblSprocketThickness
        End Get
        Set(value As Double)
            m_dblSprocketThickness = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblCutDepth As Double
        Get
            Return Me.m_dblCutDepth
        End Get
        Set(value As Double)
            Me.m_dblCutDepth = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblCp As Double
        Get
            ' dblCp depends on the numeric value of the ChainNumber enum. Members at 74 or below
            ' use 0.1 × pitch and higher ones use 0.125 × pitch, so reordering or inserting enum
            ' members changes the result. With a 0.5 in pitch this gives 0.05 in or 0.0625 in.
            If CInt(Me.Chain_Number) <= 74 Then
                Return Me.dblChainPitch * 0.1
            Else
                Return Me.dblChainPitch * 0.125
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDr As Double
        Get
            ' Root diameter is the pitch diameter minus the roller diameter. For example, with a
            ' 0.5 in pitch and 20 teeth, csc 9° = 6.3925, so the pitch diameter is 3.196 in.
            ' Subtracting a 0.312 in roller leaves 2.884 in.
            Return Me.dblChainPitch * Me.dblDpf - Me.dblRollerDiameter
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDb As Double
        Get
            ' This is 0.06 in below the root diameter. In the example above it is 2.824 in.
            Return Me.dblDr - 0.06 * Inch
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblDpf As Double
        Get
            ' This is the pitch diameter factor, 1 / sin(180° / N). It requires intNumberofTeeth
            ' greater than 0; at 0 the angle becomes infinite.
            Return Cosecant(PI / Me.intNumberofTeeth)
        End Get
    End Property


    <Browsable(False)>
    Public ReadOnly Property dblRp As Double
        Get
            Return Me.dblRollerDiameter * 0.5
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblWf As Double
        Get
            ' Declared as Single, so the product is rounded to single precision before it is
            ' compared with dblWfmax.
            Dim dblWf1 As Single
            If CInt(Me.Chain_Number) <= 74 Then
                dblWf1 = 0.01 * Me.dblChainPitch * Me.intNumberofTeeth
            Else
                dblWf1 = 0.01 * Me.dblChainPitch * Me.intNumberofTeeth
            End If
            ' The tooth limit is capped at dblWfmax. For example, a 0.5 in pitch and 20 teeth give
            ' 0.1 in before the cap.
            If Me.dblWfmax < dblWf1 Then
                Return dblWfmax
            Else
                Return dblWf1
            End If
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblWfmax As Double
        Get

            ' Only chains whose enum values fall in 67..83 inclusive get a computed limit; all
            ' others get 0. Since dblWf takes the smaller of this value and 0.01 × pitch × teeth,
            ' dblWf is also 0 outside this range whenever that product is positive.
            If (CInt(Me.Chain_Number) >= 67 And CInt(Me.Chain_Number) <= 83) Then
                Dim ptA As New PointF
                ptA.X = Me.dblCp / 2.0
                ' Point A lies on the pitch circle at half of dblCp from the centreline. If dblCp
                ' / 2 exceeds the pitch radius, the square root is of a negative number and the
                ' result is NaN.
                ptA.Y = Sqrt((Me.dblPitchDiameter * 0.5) ^ 2 - ptA.X ^ 2) 'dblpitchdiameter *.5 is A = Center of Rotation
                Dim B1 As Single
                Dim B2 As Single
                B1 = Atan(ptA.X / ptA.Y)       'B = distance from the counterbore centerline to center of rotation.
                'The first one is A.X Second is A.Y
                B2 = B1 + PI / Me.intNumberofTeeth + Me.dblPA * (PI / 180)
                Dim C As New PointF
                C.X = (Me.dblPitchDiameter * 0.5 - Me.dblRp) * Sin(B1) 'X location of the tip of the tooth on the counterbore line.
                C.Y = (Me.dblPitchDiameter * 0.5 - Me.dblRp) * Cos(B1) 'Y distance of the tip of the tooth on the counterbore line.
                Dim D As New PointF
                D.X = ptA.X + Cos(B2) * Me.dblRp
                D.Y = ptA.Y - Sin(B2) * Me.dblRp
                Dim B3 As Single
                ' B3 is one full tooth pitch (2π / N) past B1, so point E is the next roller
                ' centre on the pitch circle.
                B3 = B1 + 2 * PI / Me.intNumberofTeeth
                ' This local E hides the property E for the rest of this getter.
                Dim E As New PointF
                E.X = Sin(B3) * (Me.dblPitchDiameter * 0.5)
                E.Y = Cos(B3) * (Me.dblPitchDiameter * 0.5)
                Dim rho As Single
                rho = Atan((D.Y - E.Y) / (E.X - D.X))
                ' The result is the perpendicular offset of segment D–E, taken at angle B2. The
                ' angles and points are held as Single, so this value only has single precision
                ' even though the property returns Double.
                Return CSng(Sin(B2 - rho) * (Sqrt((D.Y - E.Y) ^ 2 + (D.X - E.X) ^ 2)))
            Else
                Return 0.0
            End If
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblSeatRadius As Double 'units in inches, degrees.
        Get

            '=(G30*1.005+0.003*Inch)/2
            If Me.Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                ' The seat radius is half of 1.005 × the roller diameter plus 0.003 in. For a
                ' 0.312 in roller this is (0.31356 + 0.003) / 2 = 0.15828 in.
                Return (0.312 * Inch * 1.005 + 0.003 * Inch) / 2.0
            Else
                Return (Me.dblRollerDiameter * 1.005 + 0.003 * Inch) / 2.0
            End If
        End Get

    End Property

    '                  
    '                 N   O   P   Q      Sprocket Tooth Profile by Layer Formulas (Anything with a line in the spreadsheet will
    '                                    also have its corresponding Q point.)
    'line Name         X   Y   X   Y    X                                                 Y
    '  Pitch Diametwer .5A




    <Browsable(False)>
    Public ReadOnly Property a As Double
        Get
            ' Angle a is in degrees, and its value falls as the tooth count grows. For 20 teeth it
            ' is 35 + 3 = 38°. M and T write out this same expression inline rather than reading
            ' this property, so changing a alone does not change them.
            Return 35 + 60 / Me.intNumberofTeeth
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property b As Double
        Get
            ' Angle b is in degrees. For 20 teeth it is 18 − 2.8 = 15.2°. F writes out this
            ' expression inline rather than using this property.
            Return 18 - 56 / Me.intNumberofTeeth
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property M As Double
        Get
            If Me.Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                ' M is the horizontal part of 0.8 × the roller diameter at angle a. For a 0.312 in
                ' roller and 20 teeth this is 0.2496 × cos 38° ≈ 0.1967 in.
                Return 0.8 * (0.312 * Inch) * Cos((35 + 60 / Me.intNumberofTeeth) * (PI / 180))
            Else
                Return 0.8 * Me.dblRollerDiameter * Cos((35 + 60 / Me.intNumberofTeeth) * (PI / 180))
            End If
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property T As Double
        Get
            ' DIN 8187-1 and ASME chains return fixed table values. All other chains compute T
            ' from the same 0.8 × roller diameter as M, using sine in place of cosine.
            Select Case Chain_Number
                Case ChainNumber.DIN_03_8187_1
                    Return 0.0984251968503937 * Inch
                Case ChainNumber.DIN_04_8187_1
                    Return 0.11023622047244094 * Inch
                Case ChainNumber.DIN_05B_1_8187_1
                    Return 0.11811023622047245 * Inch
                Case ChainNumber.DIN_06B_1_8187_1
                    Return 0.2251968503937008 * Inch
                Case ChainNumber.DIN_081_8187_1
                    Return 0.12992125984251968 * Inch ' (non-standard)
                Case ChainNumber.DIN_082_8187_1
                    Return 0.09370078740157481 * Inch
                Case ChainNumber.DIN_083_8187_1
                    Return 0.1921259842519685 * Inch
                Case ChainNumber.DIN_084_8187_1
                    Return 0.1921259842519685 * Inch
                Case ChainNumber.DIN_085_8187_1
                    Return 0.25118110236220476 * Inch
                Case ChainNumber.DIN_08B_1_8187_1
                    Return 0.3051181102362205 * Inch
                Case ChainNumber.DIN_10B_1_8187_1
                    Return 0.37992125984251973 * Inch
                Case ChainNumber.DIN_12B_1_8187_1
                    Return 0.45984251968503936 * Inch
                Case ChainNumber.DIN_16B_1_8187_1
                    Return 0.6700787401574804 * Inch
                Case ChainNumber.DIN_20B_1_8187_1
                    Return 0.7700787401574803 * Inch
                Case ChainNumber.DIN_24B_1_8187_1
                    Return 1 * Inch
                Case ChainNumber.DIN_28B_1_8187_1
                    Return 1.2200787401574804 * Inch
                Case ChainNumber.DIN_32B_1_8187_1
                    Return 1.2200787401574804 * Inch
                Case ChainNumber.DIN_40B_1_8187_1
                    Return 1.5000000000000002 * Inch
                Case ChainNumber.DIN_48B_1_8187_1
                    Return 1.8 * Inch
                Case ChainNumber.DIN_56B_1_8187_1
                    Return 2.1 * Inch
                Case ChainNumber.DIN_64B_1_8187_1
                    Return 2.4000000000000004 * Inch
                Case ChainNumber.DIN_72B_1_8187_1
                    Return 2.7 * Inch

                Case ChainNumber.ASME_B29_10M_1997_No_2010
                    Return 1.44 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2512
                    Return 1.5 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_2814
                    Return 1.44 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3315
                    Return 1.86 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_3618
                    Return 1.98 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4020
                    Return 2.64 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_4824
                    Return 2.88 * Inch
                Case ChainNumber.ASME_B29_10M_1997_No_5628
                    Return 3.12 * Inch

                Case ChainNumber.ASME_B29_15M_1997_No_2915_10
                    Return 1 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_20
                    Return 1 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_30
                    Return 1.13 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_40
                    Return 0.88 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_50
                    Return 1.31 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_60
                    Return 1.13 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_70
                    Return 1.25 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_80
                    Return 1.31 * Inch
                Case ChainNumber.ASME_B29_15M_1997_No_2915_90
                    Return 1.38 * Inch

                Case Else
                    If Me.Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                        Return 0.8 * (0.312 * Inch) * Sin((35 + 60 / Me.intNumberofTeeth) * (PI / 180))

                    Else
                        ' For a 0.312 in roller and 20 teeth, this is 0.2496 × sin 38° ≈ 0.1537
                        ' in.
                        Return 0.8 * Me.dblRollerDiameter * Sin((35 + 60 / Me.intNumberofTeeth) * (PI / 180))

                    End If

            End Select
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property W As Double
        Get
            ' W and V are the cosine and sine parts of 1.4 × the roller diameter at half a tooth
            ' angle (π / N). For a 0.312 in roller and 20 teeth, W ≈ 0.4314 in and V ≈ 0.0683 in.
            If Me.Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                Return 1.4 * (0.312 * Inch) * Cos(PI / Me.intNumberofTeeth)
            Else
                Return 1.4 * Me.dblRollerDiameter * Cos(PI / Me.intNumberofTeeth)
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property F As Double
        Get
            If Me.Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                Return (0.312 * Inch) * (0.8 * Cos((18 - 56 / Me.intNumberofTeeth) * (PI / 180)) + 1.4 * Cos((17 - 64 / Me.intNumberofTeeth) * (PI / 180)) - 1.3025) - 0.0015 * Inch
            Else
                ' F combines the cosines of b and (17 − 64 / N) degrees and then subtracts the
                ' same 1.3025 factor used in E.
                Return (Me.dblRollerDiameter * (0.8 * Cos((18 - 56 / Me.intNumberofTeeth) * (PI / 180)) + 1.4 * Cos((17 - 64 / Me.intNumberofTeeth) * (PI / 180)) - 1.3025) - 0.0015 * Inch)
            End If

        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property V As Double
        Get
            If Me.Chain_Number = ChainNumber.ANSI_41__ISO_085_Chain Then
                Return 1.4 * (0.312 * Inch) * Sin(PI / Me.intNumberofTeeth)
            Else
                Return 1.4 * Me.dblRollerDiameter * Sin(PI / Me.intNumberofTeeth)
            End If
        End Get
    End Property


End Class
