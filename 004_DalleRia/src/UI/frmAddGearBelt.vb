''' <summary>Window type held by 001's Default1.objAddGearBelt; nothing opens it.</summary>
Public Class frmAddGearBelt
    Inherits System.Windows.Forms.Form
End Class

''' <summary>Host gear interface created by 001's Default1 (myYGI); no member of it is called.</summary>
Public Class YourGearInterface
End Class

''' <summary>Start-up holder named by 001: its objDraviRix is the graphics window.</summary>
Public NotInheritable Class Startup
    Public Shared ReadOnly Property objDraviRix() As frmDalnoNex
        Get
            Return DefaultGTX.objDraviRix
        End Get
    End Property
End Class
