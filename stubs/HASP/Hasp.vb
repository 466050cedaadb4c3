' Stand-in for the Aladdin (Sentinel) HASP licence API: only the types and members this program calls.
' It always refuses: no key is ever found, every Login fails, nothing makes or accepts a key. Not the real product.

Namespace Aladdin.HASP

    ''' The status codes the program names, plus the one every login here returns.
    Public Enum HaspStatus
        StatusOk = 0
        HaspNotFound = 7
        FeatureNotFound = 31
    End Enum

    Public Enum FeatureOptions
        [Default] = 0
        Classic = 2
    End Enum

    Public Class HaspFeature
        Private m_intFeature As Integer

        Private Sub New(ByVal intFeature As Integer)
            m_intFeature = intFeature
        End Sub

        Public Shared ReadOnly Property [Default] As HaspFeature
            Get
                Return New HaspFeature(0)
            End Get
        End Property

        Public Shared Function FromProgNum(ByVal progNum As Integer) As HaspFeature
            Return New HaspFeature(progNum)
        End Function

        Public Sub SetOptions(ByVal addOptions As FeatureOptions, ByVal removeOptions As FeatureOptions)
        End Sub
    End Class

    Public Class Hasp
        Implements IDisposable

        Private m_objFeature As HaspFeature

        Public Sub New(ByVal feature As HaspFeature)
            m_objFeature = feature
        End Sub

        ''' The format string that asks GetSessionInfo for the key information.
        Public Shared ReadOnly Property KeyInfo As String
            Get
                Return "<haspformat format=""keyinfo""/>"
            End Get
        End Property

        ''' No key is present here: every login is refused.
        Public Function Login(ByVal vendorCode As String, Optional ByVal scope As String = Nothing) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        Public Function Login(ByVal vendorCode As Byte()) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        Public Function GetSessionInfo(ByVal format As String, ByRef info As String) As HaspStatus
            info = ""
            Return HaspStatus.HaspNotFound
        End Function

        Public Function Logout() As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
