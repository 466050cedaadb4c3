Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid

Partial Public Class ACMEScrewThreadSet

    ''' <summary>
    ''' PropertySorter on the class orders the grid by PropertyOrder. The letter prefix of the
    ''' category sorts the groups. Switching the standard changes the thread height from 0.5 p to
    ''' 0.3 p, and every derived diameter follows. A locked component ignores the change.
    ''' </summary>
    <Category("a ACME Thread"), PropertyOrder(100)>
    <Description("General-purpose (thread height 0.5 p) or stub (0.3 p) ACME thread.")>
    Public Property ACME_Standard() As ACMEStandard
        Get
            Return m_intStandard
        End Get
        Set(ByVal value As ACMEStandard)
            If Not m_blnLocked Then
                m_intStandard = value
                m_blnIsDirty = True
            End If
        End Set
    End Property

    <Category("a ACME Thread"), PropertyOrder(101)>
    <Description("Tolerance class of the general-purpose fit.")>
    Public Property ACME_Class() As ACMEClass
        Get
            Return m_intClass
        End Get
        Set(ByVal value As ACMEClass)
            ' The class picks the allowance and tolerance factors. It does not affect the basic
            ' sizes.
            If Not m_blnLocked Then
                m_intClass = value
                m_blnIsDirty = True
            End If
        End Set
    End Property

    <Category("a ACME Thread"), PropertyOrder(102)>
    <Description("Hand of the thread.")>
    Public Property Hand_Direction() As HandDirection
        Get
            Return m_intHand
        End Get
        Set(ByVal value As HandDirection)
            ' The hand only sets the helix direction in CAD and the wireframe. This setter leaves
            ' m_blnIsDirty as it was.
            If Not m_blnLocked Then m_intHand = value
        End Set
    End Property

    <Category("a ACME Thread"), PropertyOrder(103)>
    <Description("Thread pitch, the axial distance between adjacent threads.")>
    Public Property Pitch() As String
        Get
            ' Each read of the pitch refreshes alerts 80–82, so they follow the current values
            ' whenever the grid shows this property.
            UpdateAlerts()
            Return Format(m_dblPitch, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not m_blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                ' ExtractLinearValue parses the text into dblTemp and reports success in blnOK.
                ' Text that fails to parse, or a value of zero or less, leaves the old pitch,
                ' which also keeps the division by pitch in Coefficient_Addendum away from zero.
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK AndAlso dblTemp > 0 Then
                    m_dblPitch = dblTemp
                    m_blnIsDirty = True
                End If
            End If
        End Set
    End Property

    <Category("a ACME Thread"), PropertyOrder(104)>
    <Description("Number of thread starts; the lead is starts × pitch.")>
    Public Property Number_of_Starts() As String
        Get
            Return m_intStarts.ToString
        End Get
        Set(ByVal value As String)
            If Not m_blnLocked Then
                Dim dblTemp As Double
                ' The count has no unit, so it is parsed as a plain number. Values below 1 are
                ' rejected, and Int drops any fraction: "2.7" gives 2 starts.
                If Double.TryParse(value, dblTemp) AndAlso dblTemp >= 1 Then
                    m_intStarts = CInt(Int(dblTemp))
                    m_blnIsDirty = True
                End If
            End If
        End Set
    End Property

    <Category("a ACME Thread"), PropertyOrder(105)>
    <Description("Basic pitch diameter, major diameter less the basic thread height.")>
    Public ReadOnly Property Pitch_Diameter() As String
        Get
            ' With the defaults, this is 1 - 0.1 = 0.9.
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a ACME Thread"), PropertyOrder(106)>
    <Description("Basic thread height.")>
    Public ReadOnly Property Basic_Thread_Height() As String
        Get
            Return Format(dblThreadHeight, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a ACME Thread"), PropertyOrder(107)>
    <Description("Basic thread thickness at the pitch line, half the pitch.")>
    Public ReadOnly Property Basic_Thread_Thickness() As String
        Get
            ' The thread thickness is half the pitch: 0.1 for a 0.2 pitch.
            Return Format(m_dblPitch / 2, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a ACME Thread"), PropertyOrder(108)>
    <Description("Thread height of the screw, basic height plus the minor clearance.")>
    Public ReadOnly Property Basic_Tooth_Height() As String
        Get
            ' The screw tooth height is the basic height plus the clearance: 0.1 + 0.01 = 0.11
            ' with the defaults.
            Return Format(dblThreadHeight + dblClearance, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a ACME Thread"), PropertyOrder(109)>
    <Description("Addendum of the basic thread, half the basic height.")>
    Public ReadOnly Property Addendum() As String
        Get
            Return Format(dblThreadHeight / 2, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a ACME Thread"), PropertyOrder(110)>
    <Description("Dedendum of the screw thread, half the basic height plus the clearance.")>
    Public ReadOnly Property Dedendum() As String
        Get
            Return Format(dblThreadHeight / 2 + dblClearance, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a ACME Thread"), PropertyOrder(111)>
    <Description("Addendum as a fraction of the pitch.")>
    Public ReadOnly Property Coefficient_Addendum() As String
        Get
            ' This value carries no unit. It is always 0.25 for general purpose and 0.15 for stub,
            ' whatever the pitch.
            Return Format(dblThreadHeight / 2 / m_dblPitch, strDecimals)
        End Get
    End Property

    <Category("a ACME Thread"), PropertyOrder(112)>
    <Description("Included angle of the thread.")>
    Public ReadOnly Property Angle_of_Thread() As String
        Get
            ' The angle is twice the fixed 14.5° half angle, so it always shows 29.
            Return Format(2 * dblHalfAngle, strDecimals & "deg")
        End Get
    End Property

    <Category("a ACME Thread"), PropertyOrder(113)>
    <Description("Allowance on the pitch diameter of the screw for the class.")>
    Public ReadOnly Property Allowance_on_Pitch_Diameter() As String
        Get
            ' With the defaults (class 2G, 1 in major), this is 0.008 × √1 = 0.008.
            Return Format(dblAllowancePD, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a ACME Thread"), PropertyOrder(114)>
    <Description("Allowance on the minor diameter of the screw (twice the clearance).")>
    Public ReadOnly Property Allowance_on_Minor_Diameter() As String
        Get
            ' Twice the clearance: 0.02 for pitches of 0.1 in and coarser, 0.01 for finer ones.
            Return Format(2 * dblClearance, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a ACME Thread"), PropertyOrder(115)>
    <Description("Allowance on the major diameter of the nut (twice the clearance).")>
    Public ReadOnly Property Allowance_on_Major_Diameter() As String
        Get
            Return Format(2 * dblClearance, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Screw (External)"), PropertyOrder(200)>
    <Description("Basic major diameter, the outside diameter of the screw.")>
    Public Property Screw_Outside_Diameter() As String
        Get
            Return Format(m_dblMajorDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not m_blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    If dblTemp > 0 Then
                        ' Only a positive value is taken. All the tolerance-based diameters are
                        ' derived from this one.
                        m_dblMajorDiameter = dblTemp
                        m_blnIsDirty = True
                    End If
                End If
            End If
        End Set
    End Property

    <Category("c Screw (External)"), PropertyOrder(201)>
    <Description("Length of the threaded screw.")>
    Public Property Length_Screw() As String
        Get
            Return Format(m_dblScrewLength, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not m_blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' A positive value replaces the screw length. This setter does not set
                    ' m_blnIsDirty.
                    If dblTemp > 0 Then m_dblScrewLength = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("c Screw (External)"), PropertyOrder(202)>
    <Description("Maximum major diameter of the screw.")>
    Public ReadOnly Property Major_Diameter_Max_Ext() As String
        Get
            ' The maximum major diameter of the screw is the basic major diameter itself, with no
            ' allowance.
            Return Format(dblMajorMaxExt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Screw (External)"), PropertyOrder(203)>
    <Description("Minimum major diameter of the screw.")>
    Public ReadOnly Property Major_Diameter_Min_Ext() As String
        Get
            ' The minimum is 0.05 p below the basic major diameter: 1 - 0.01 = 0.99 with the
            ' defaults.
            Return Format(dblMajorMinExt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Screw (External)"), PropertyOrder(204)>
    <Description("Maximum pitch diameter of the screw.")>
    Public ReadOnly Property Pitch_Diameter_Max_Ext() As String
        Get
            ' The basic pitch diameter less the allowance: 0.9 - 0.008 = 0.892 with the defaults.
            Return Format(dblPDMaxExt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Screw (External)"), PropertyOrder(205)>
    <Description("Minimum pitch diameter of the screw.")>
    Public ReadOnly Property Pitch_Diameter_Min_Ext() As String
        Get
            ' The maximum less the 2G tolerance, 0.03√0.2 + 0.006√1 ≈ 0.0194, giving ≈ 0.8726.
            Return Format(dblPDMinExt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Screw (External)"), PropertyOrder(206)>
    <Description("Maximum minor diameter of the screw.")>
    Public ReadOnly Property Minor_Diameter_Max_Ext() As String
        Get
            ' With the defaults, this is 1 - 2 × 0.1 - 2 × 0.01 = 0.78.
            Return Format(dblMinorMaxExt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("c Screw (External)"), PropertyOrder(207)>
    <Description("Minimum minor diameter of the screw.")>
    Public ReadOnly Property Minor_Diameter_Min_Ext() As String
        Get
            ' With the defaults, this is 0.78 - 1.5 × 0.0194 ≈ 0.7509.
            Return Format(dblMinorMinExt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Nut (Internal)"), PropertyOrder(300)>
    <Description("Inside (minor) diameter of the nut.")>
    Public ReadOnly Property Nut_Inside_Diameter() As String
        Get
            ' This shows the same value as Minor_Diameter_Min_Int, the bore used by the nut CAD
            ' sketch.
            Return Format(dblMinorMinInt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Nut (Internal)"), PropertyOrder(301)>
    <Description("Length of the nut.")>
    Public Property Length_Nut() As String
        Get
            Return Format(m_dblNutLength, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not m_blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' A positive value replaces the nut length. It is also the face width used to
                    ' draw the nut.
                    If dblTemp > 0 Then m_dblNutLength = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("d Nut (Internal)"), PropertyOrder(302)>
    <Description("Outside diameter of the nut; 0 gives 1.6 × the major diameter.")>
    Public Property Diameter_Nut_Blank() As String
        Get
            ' The getter shows the effective blank, so a stored 0 reads as 1.6 × the major
            ' diameter (1.6 with the defaults).
            Return Format(dblNutBlank, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            If Not m_blnLocked Then
                Dim blnOK As Boolean
                Dim dblTemp As Double
                Default1.ExtractLinearValue(value, dblTemp, 4, LengthUnits, blnOK)
                If blnOK Then
                    ' Unlike the other lengths, zero is accepted here, to select the automatic
                    ' blank. Negative values are rejected.
                    If dblTemp >= 0 Then m_dblNutBlankDiameter = dblTemp
                End If
            End If
        End Set
    End Property

    <Category("d Nut (Internal)"), PropertyOrder(303)>
    <Description("Minimum major diameter of the nut.")>
    Public ReadOnly Property Major_Diameter_Min_Int() As String
        Get
            ' With the defaults, this is 1 + 2 × 0.01 = 1.02.
            Return Format(dblMajorMinInt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Nut (Internal)"), PropertyOrder(304)>
    <Description("Maximum major diameter of the nut.")>
    Public ReadOnly Property Major_Diameter_Max_Int() As String
        Get
            ' With the defaults, this is 1.02 + 0.02 = 1.04.
            Return Format(dblMajorMaxInt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Nut (Internal)"), PropertyOrder(305)>
    <Description("Minimum pitch diameter of the nut.")>
    Public ReadOnly Property Pitch_Diameter_Min_Int() As String
        Get
            ' The minimum nut pitch diameter is the basic 0.9, so the screw allowance alone
            ' separates the two pitch lines.
            Return Format(dblPDMinInt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Nut (Internal)"), PropertyOrder(306)>
    <Description("Maximum pitch diameter of the nut.")>
    Public ReadOnly Property Pitch_Diameter_Max_Int() As String
        Get
            ' With the defaults, this is 0.9 + 0.0194 ≈ 0.9194.
            Return Format(dblPDMaxInt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Nut (Internal)"), PropertyOrder(307)>
    <Description("Minimum minor diameter of the nut.")>
    Public ReadOnly Property Minor_Diameter_Min_Int() As String
        Get
            Return Format(dblMinorMinInt, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("d Nut (Internal)"), PropertyOrder(308)>
    <Description("Maximum minor diameter of the nut.")>
    Public ReadOnly Property Minor_Diameter_Max_Int() As String
        Get
            ' With the defaults, this is 0.8 + 0.05 × 0.2 = 0.81.
            Return Format(dblMinorMaxInt, strDecimals & LengthUnits)
        End Get
    End Property

End Class
