''' <summary>
''' Base of the catalogue parts (Hexalobular) that are described by a name and table values.
''' </summary>
<Serializable>
Public Class Materials

    Public strName As String = ""

End Class

''' <summary>
''' Bushing of a sprocket hub (Sprocket.Bushing).
''' </summary>
<Serializable>
Public Class Bushing
End Class
