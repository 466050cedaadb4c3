Namespace Global.DraviRix

Module Startup
    ''' <summary>
    ''' The program's graphics window, the one DefaultGTX.objDraviRix holds.
    ''' </summary>
    Public ReadOnly Property objDraviRix As DalleRia.frmDalnoNex
        Get
            Return DalleRia.DefaultGTX.objDraviRix
        End Get
    End Property
End Module
End Namespace
