''' <summary>Chooses which parts go to the DXF file and whether the involute is written as arcs.</summary>
Public Class frmDXF
End Class
