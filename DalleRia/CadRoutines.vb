' Holds module-wide state for the partial CadRoutines module: an Inventor Application reference,
' property sets, a saved state value, a sketch-mode flag, and names for origin planes and an
' origin point.
Option Explicit On
Option Strict On

Imports DalleRia.DalleRiaModule

Imports Inventor

<Serializable>
Partial Module CadRoutines
    Private m_SaveState As Integer
    Private m_blnFullyConstrainedSketchMode As Boolean
    Private objCAD As Inventor.Application
    Private oPropsets As PropertySets

    ''' <summary>
    ''' Assembly and part names are kept as separate fields even though their values match.
    ''' </summary>
    Private strFrontPlaneAssy As String = "Front Plane"
    Private strTopPlaneAssy As String = "Top Plane"
    Public strRightPlaneAssy As String = "Right Plane"

    Private strFrontPlanePart As String = "Front Plane"
    Private strTopPlanePart As String = "Top Plane"
    Private strRightPlanePart As String = "Right Plane"

    Private strPoint1atOriginAssy As String = "Point1@Origin"
    Private strPoint1atOriginPart As String = "Point1@Origin"

    Private blnTemp As Boolean = False

End Module
