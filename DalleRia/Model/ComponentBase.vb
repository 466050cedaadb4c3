Option Strict Off
Option Explicit On

Imports System.ComponentModel

''' <summary>
''' Name, path, identity, lock, dirty flag, colour, units and message slots that the hub, spline,
''' cycloidal and ACME components share. Each component declares Units itself.
''' </summary>
<Serializable>
Public MustInherit Class ComponentBase

    Protected m_intUnits As ciUnits = ciUnits.Inches
    Protected m_strName As String = ""
    Protected m_strPath As String = "File Not Saved"
    Protected m_strInternalID As String = Guid.NewGuid.ToString
    Protected m_blnLocked As Boolean
    Protected m_blnIsDirty As Boolean
    Protected m_colorPart As Color
    Protected m_strAlert(109) As String

    Protected Sub New(ByVal colorPart As Color)
        m_colorPart = colorPart
    End Sub

    Public MustOverride Property Units() As ciUnits

    <Browsable(False)>
    Public Property strName() As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property

    <Browsable(False)>
    Public Property strPath() As String
        Get
            Return m_strPath
        End Get
        Set(ByVal value As String)
            m_strPath = value
        End Set
    End Property

    <Browsable(False)>
    Public Property strInternalID() As String
        Get
            If m_strInternalID = Nothing Then m_strInternalID = Guid.NewGuid.ToString
            Return m_strInternalID
        End Get
        Set(ByVal value As String)
            m_strInternalID = value
        End Set
    End Property

    <Browsable(False)>
    Public Property blnLocked() As Boolean
        Get
            Return m_blnLocked
        End Get
        Set(ByVal value As Boolean)
            m_blnLocked = value
        End Set
    End Property

    <Browsable(False)>
    Public Property IsDirty() As Boolean
        Get
            Return m_blnIsDirty
        End Get
        Set(ByVal value As Boolean)
            m_blnIsDirty = value
        End Set
    End Property

    <Browsable(False)>
    Public Property Part_Color() As Color
        Get
            Return m_colorPart
        End Get
        Set(ByVal value As Color)
            m_colorPart = value
        End Set
    End Property

    ''' <summary>Part units per inch: 1 for inch parts, 25.4 for metric parts.</summary>
    <Browsable(False)>
    Public ReadOnly Property Inch() As Double
        Get
            If Units = ciUnits.Metric Then Return 25.4
            Return 1
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property LengthUnits() As String
        Get
            If Inch = 1 Then Return "in"
            Return "mm"
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property strDecimals() As String
        Get
            Return FormatDecimals(Inch)
        End Get
    End Property

    ''' <summary>
    ''' Numeric format for lengths: three places for inches and two for mm at the normal setting,
    ''' each step of Options.Decimal_Places adds one.
    ''' </summary>
    Friend Shared Function FormatDecimals(ByVal dblInch As Double) As String
        Dim intPlaces As Integer
        If dblInch = 1 Then intPlaces = 3 Else intPlaces = 2
        Try
            intPlaces += CInt(Default1.objOptions.Decimal_Places)
        Catch ex As Exception
        End Try
        If intPlaces < 0 Then intPlaces = 0
        If intPlaces = 0 Then Return "0"
        Return "0." & New String("0"c, intPlaces)
    End Function

    ''' <summary>Reads a length in part units; False when locked or not a value.</summary>
    Protected Function ParseLength(ByVal value As String, ByRef dblValue As Double) As Boolean
        If blnLocked Then Return False
        Dim blnOK As Boolean
        Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnOK)
        Return blnOK
    End Function

    ''' <summary>Message slot i (1 to 109); empty when there is nothing to report.</summary>
    <Browsable(False)>
    Public ReadOnly Property strAlert(ByVal i As Short) As String
        Get
            If m_strAlert Is Nothing Then ReDim m_strAlert(109)
            If i < 0 Or i > m_strAlert.GetUpperBound(0) Then Return ""
            Return m_strAlert(i)
        End Get
    End Property

End Class
