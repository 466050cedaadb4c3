''' <summary>Asks how a changed center distance is reached; the caller reads the checked option.</summary>
Public Class frmCenterDistance
End Class
