Option Strict Off
Option Explicit On

Partial Public Class SplineInternal
    Inherits SplineInherit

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

Partial Public Class AnnotationSplineInternal

    ''' <summary>The note text with the current (non-legacy) property names.</summary>
    Public Function CreateAnnotationStringINT(ByVal strHeader As String) As String
        Return CreateAnnotationStringINT(strHeader, False)
    End Function

End Class
