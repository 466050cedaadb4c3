' Holds a hub's projection, diameter, chamfer and bushing side as plain stored values with no
' checks, plus an emptiness flag that callers set themselves.
Option Strict Off
Option Explicit On
Namespace Global.DraviRix
Public Class CopyHub
    Private m_dblProjection As Double
    Private m_dblHubDiameter As Double
    Private m_dblChamfer As Double
    ''' <summary>
    ''' Starts True, and assigning any measurement leaves it unchanged, so callers must set IsEmpty
    ''' to False explicitly.
    ''' </summary>
    Private m_blnIsEmpty As Boolean = True
    Private m_BushingSide As HubBore.BushingSide


    Public Property IsEmpty() As Boolean
        Get
            Return m_blnIsEmpty
        End Get
        Set(ByVal Value As Boolean)
            m_blnIsEmpty = Value
        End Set
    End Property

    Public Property dblProjection() As Double
        Get
            Return m_dblProjection
        End Get
        Set(ByVal Value As Double)
            m_dblProjection = Value
        End Set
    End Property

    Public Property dblHubDiameter() As Double
        Get
            Return m_dblHubDiameter
        End Get
        Set(ByVal Value As Double)
            m_dblHubDiameter = Value
        End Set
    End Property

    Public Property dblChamfer() As Double
        Get
            Return m_dblChamfer
        End Get
        Set(ByVal Value As Double)
            m_dblChamfer = Value
        End Set
    End Property
    ''' <summary>
    ''' Puts only this property under the "z Hub Data" category in a property browser; the others
    ''' carry no category.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("z Hub Data")>
    Public Property Mounting_Bushing_Side() As HubBore.BushingSide
        Get
            ' Assigning to the property name returns the stored value, just as Return would.
            Mounting_Bushing_Side = m_BushingSide
        End Get
        Set(ByVal Value As HubBore.BushingSide)
            m_BushingSide = Value
        End Set
    End Property
End Class
End Namespace
