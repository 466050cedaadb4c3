' A Materials subclass that returns fixed dimensions for a hexalobular socket size. One field
' holds the selected size, and the four read-only properties look up their values from it.
' Changing myHexulobularSocketNo changes every lookup at once, because nothing is cached. The
' class is serializable, except for its teeth collection.
Option Strict Off
Option Explicit On
<Serializable(), System.ComponentModel.TypeConverter(GetType(DalleRia.OrderedPropertyGrid.PropertySorter)), System.ComponentModel.DefaultProperty("Gear_Standard")> Public Class Hexalobular
    Inherits DalleRia.Materials

    ''' <summary>
    ''' New instances start at size 25. With that default, HexA gives 4.5, HexFallaway 0.9,
    ''' HexGoA_min 4.451 and HexGoA_max 4.465.
    ''' </summary>
    Private eHexulobularSocketNo As HexulobularSocketNo = HexulobularSocketNo._25

    ''' <summary>
    ''' Only the inherited name is set here, so the socket size keeps its default until the property
    ''' is assigned.
    ''' </summary>
    Public Sub New(Name As String)
        strName = Name
    End Sub
    ''' <summary>
    ''' Plain storage with no validation. An enum value outside the listed cases makes all four
    ''' properties return 0.
    ''' </summary>
    Public Property myHexulobularSocketNo() As HexulobularSocketNo
        Get
            Return eHexulobularSocketNo
        End Get
        Set(value As HexulobularSocketNo)
            eHexulobularSocketNo = value
        End Set
    End Property
    ''' <summary>
    ''' Each listed size maps to one fixed value that grows with the size, from 1.75 for size 6 to
    ''' 22.4 for size 100. Callers must treat 0 as "no size selected", since it is not a valid
    ''' dimension.
    ''' </summary>
    Public ReadOnly Property HexA As Double
        Get
            Select Case myHexulobularSocketNo
                Case HexulobularSocketNo._6
                    Return 1.75
                Case HexulobularSocketNo._8
                    Return 2.4
                Case HexulobularSocketNo._10
                    Return 2.8
                Case HexulobularSocketNo._15
                    Return 3.35
                Case HexulobularSocketNo._20
                    Return 3.95
                Case HexulobularSocketNo._25
                    Return 4.5
                Case HexulobularSocketNo._30
                    Return 5.6
                Case HexulobularSocketNo._40
                    Return 6.75
                Case HexulobularSocketNo._45
                    Return 7.93
                Case HexulobularSocketNo._50
                    Return 8.95
                Case HexulobularSocketNo._55
                    Return 11.35
                Case HexulobularSocketNo._60
                    Return 13.45
                Case HexulobularSocketNo._70
                    Return 15.7
                Case HexulobularSocketNo._80
                    Return 17.75
                Case HexulobularSocketNo._90
                    Return 20.2
                Case HexulobularSocketNo._100
                    Return 22.4
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Uses the same keys as HexA with its own table: size 6 gives 0.35 and size 100 gives 3.92.
    ''' Unknown sizes give 0.
    ''' </summary>
    Public ReadOnly Property HexFallaway As Double
        Get
            Select Case myHexulobularSocketNo
                Case HexulobularSocketNo._6
                    Return 0.35
                Case HexulobularSocketNo._8
                    Return 0.48
                Case HexulobularSocketNo._10
                    Return 0.56
                Case HexulobularSocketNo._15
                    Return 0.67
                Case HexulobularSocketNo._20
                    Return 0.79
                Case HexulobularSocketNo._25
                    Return 0.9
                Case HexulobularSocketNo._30
                    Return 1.12
                Case HexulobularSocketNo._40
                    Return 1.18
                Case HexulobularSocketNo._45
                    Return 1.39
                Case HexulobularSocketNo._50
                    Return 1.56
                Case HexulobularSocketNo._55
                    Return 1.98
                Case HexulobularSocketNo._60
                    Return 2.35
                Case HexulobularSocketNo._70
                    Return 2.75
                Case HexulobularSocketNo._80
                    Return 3.11
                Case HexulobularSocketNo._90
                    Return 3.53
                Case HexulobularSocketNo._100
                    Return 3.92
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Lower bound paired with HexGoA_max. In every listed case it is below the max by about 0.014
    ''' to 0.015, and both lie just under HexA. For size 25 these are 4.451 and 4.465 against 4.5.
    ''' </summary>
    Public ReadOnly Property HexGoA_min As Double
        Get
            Select Case myHexulobularSocketNo
                Case HexulobularSocketNo._6
                    Return 1.695
                Case HexulobularSocketNo._8
                    Return 2.335
                Case HexulobularSocketNo._10
                    Return 2.761
                Case HexulobularSocketNo._15
                    Return 3.295
                Case HexulobularSocketNo._20
                    Return 3.879
                Case HexulobularSocketNo._25
                    Return 4.451
                Case HexulobularSocketNo._30
                    Return 5.543
                Case HexulobularSocketNo._40
                    Return 6.673
                Case HexulobularSocketNo._45
                    Return 7.841
                Case HexulobularSocketNo._50
                    Return 8.857
                Case HexulobularSocketNo._55
                    Return 11.245
                Case HexulobularSocketNo._60
                    Return 13.302
                Case HexulobularSocketNo._70
                    Return 15.588
                Case HexulobularSocketNo._80
                    Return 17.619
                Case HexulobularSocketNo._90
                    Return 20.021
                Case HexulobularSocketNo._100
                    Return 22.231
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Upper bound for the same sizes as HexGoA_min. Any new size has to be added to all four
    ''' Select Case blocks, or the new size returns 0 in the blocks that lack it.
    ''' </summary>
    Public ReadOnly Property HexGoA_max As Double
        Get
            Select Case myHexulobularSocketNo
                Case HexulobularSocketNo._6
                    Return 1.709
                Case HexulobularSocketNo._8
                    Return 2.349
                Case HexulobularSocketNo._10
                    Return 2.776
                Case HexulobularSocketNo._15
                    Return 3.309
                Case HexulobularSocketNo._20
                    Return 3.893
                Case HexulobularSocketNo._25
                    Return 4.465
                Case HexulobularSocketNo._30
                    Return 5.557
                Case HexulobularSocketNo._40
                    Return 6.687
                Case HexulobularSocketNo._45
                    Return 7.856
                Case HexulobularSocketNo._50
                    Return 8.872
                Case HexulobularSocketNo._55
                    Return 11.259
                Case HexulobularSocketNo._60
                    Return 13.317
                Case HexulobularSocketNo._70
                    Return 15.603
                Case HexulobularSocketNo._80
                    Return 17.635
                Case HexulobularSocketNo._90
                    Return 20.035
                Case HexulobularSocketNo._100
                    Return 22.245
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' These arrays are declared with an upper bound of 10, so each holds 11 elements, indexed 0 to
    ''' 10.
    ''' </summary>
    Private m_intStream(10) As Integer
    Private m_dblStream(10) As Double
    Private m_blnStream(10) As Double
    Private m_strStream0, m_strStream1, m_strStream2, m_strStream3, m_strStream4 As String
    Private m_strStream5, m_strStream6, m_strStream7, m_strStream8, m_strStream9 As String
    ''' <summary>
    ''' This field is left out of serialization. A deserialized instance does not run this
    ''' initializer, so the field is Nothing there until it is assigned again.
    ''' </summary>
    <NonSerialized()> Private m_colTeeth As New Collection

End Class
