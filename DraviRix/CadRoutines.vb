' Holds module-level state shared by the CAD routines: the application object, configuration and
' custom-property managers, and reference-geometry names kept in separate assembly and part
' variants that currently hold identical text.
#Region "CAD ROUTINES"
Imports System.Environment
Namespace Global.DraviRix

<Serializable>
Partial Module CadRoutines
    Public swConfig As SldWorks.Configuration
    Public swConfigMgr As SldWorks.ConfigurationManager

    Private m_SaveState As Integer
    Private m_blnFullyConstrainedSketchMode As Boolean
    Private objCAD As SldWorks.SldWorks
    Public objCustPropMgr As SldWorks.CustomPropertyManager

    ''' <summary>
    ''' Of the assembly and part plane names, only the assembly right plane name is public.
    ''' </summary>
    Private strFrontPlaneAssy As String = "Front Plane"
    Private strTopPlaneAssy As String = "Top Plane"
    Public strRightPlaneAssy As String = "Right Plane"
    Private strFrontPlanePart As String = "Front Plane"
    Private strTopPlanePart As String = "Top Plane"
    Private strRightPlanePart As String = "Right Plane"

    ''' <summary>
    ''' The assembly and part entries hold the same origin point name.
    ''' </summary>
    Private strPoint1atOriginAssy As String = "Point1@Origin"
    Private strPoint1atOriginPart As String = "Point1@Origin"

End Module
#End Region
End Namespace
