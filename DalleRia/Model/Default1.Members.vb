Partial Module Default1

    ''' <summary>
    ''' Set while a dialog changes several values of a component at once, so the component is not
    ''' recalculated after each one.
    ''' </summary>
    Public blnDoNotRecalculate As Boolean = False

    ''' <summary>
    ''' The elliptical gear pair of the default elliptical assembly (DefaultGTX.CreateAssemblies).
    ''' </summary>
    Public objEllipticalGear As New Elliptical("Elliptical01")

End Module
