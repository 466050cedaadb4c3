Option Strict Off
Option Explicit On

Imports System.ComponentModel

Partial Public Class Sprocket
    Inherits HubBore

    ''' <summary>Transverse strand pitch of the series (AppLookup.A standard, AppLookup.T heavy); same as K.</summary>
    <Browsable(False)>
    Public ReadOnly Property pitch(ByVal Index As Integer) As Double
        Get
            Return K(Index)
        End Get
    End Property

    ''' <summary>Transverse strand pitch of the series; same as K.</summary>
    <Browsable(False)>
    Public ReadOnly Property p(ByVal Index As Integer) As Double
        Get
            Return K(Index)
        End Get
    End Property

    ''' <summary>The part recipe without an assembly position and not for DXF.</summary>
    Public ReadOnly Property PartCAD() As PartFeaturesALL
        Get
            Return PartCAD(Nothing, False)
        End Get
    End Property

    Public ReadOnly Property PartCAD(ByVal myAP As AssyPosition) As PartFeaturesALL
        Get
            Return PartCAD(myAP, False)
        End Get
    End Property

End Class
