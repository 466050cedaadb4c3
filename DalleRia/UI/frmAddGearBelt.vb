''' <summary>Window type held by DraviRix's Default1.objAddGearBelt; nothing opens it.</summary>
Public Class frmAddGearBelt
    Inherits System.Windows.Forms.Form
End Class

''' <summary>Host gear interface created by DraviRix's Default1 (myYGI); no member of it is called.</summary>
Public Class YourGearInterface
End Class
