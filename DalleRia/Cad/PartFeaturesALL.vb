Option Strict Off
Option Explicit On

''' <summary>
''' Feature recipe of one part, returned by the components' PartCAD members and played back into
''' the CAD system (CreatePartInCad) or written as DXF. A new recipe holds every feature record,
''' each with its own sketch; a record whose sketch has no Entities, or whose Name is empty, is
''' skipped by the player.
''' </summary>
<Serializable>
Public Class PartFeaturesALL

    ''' <summary>
    ''' The value is the CAD work-plane index (1 Front, 2 Top, 3 Right; 0 is taken as 1). Callers
    ''' also pass 7 for WormHelixPlane and 9 for ActiveSketch.
    ''' </summary>
    Public Enum PlanesCI
        Origin = 0
        Front = 1
        Top = 2
        Right = 3
        HelicalPlane = 4
        ciCoordinateSystem = 5
        WormGearToothByWormAxis = 6
        WormHelixPlane = 7
        XY_Plane = 8
        ActiveSketch = 9
        csYZPlane = 10
        ciAsDrawn = 11
        ciSideBySide = 12
    End Enum

    Public Enum WormWheelCutType
        Loft = 0
        Cavity = 1
    End Enum

    Public PartName As String = ""
    Public Units As ciUnits = ciUnits.Inches
    Public objBore As Object
    Public colJoinedObjects As Collection
    Public WormWheelCutMethod As WormWheelCutType = WormWheelCutType.Loft

    Public SketchExtrudeBase As New ExtrudeFeatureCI
    Public SketchExtrudeTooth As New ExtrudeFeatureCI
    Public Keyway As New ExtrudeFeatureCI
    Public AuxiliarySketch As New ExtrudeFeatureCI

    Public SketchRevolveBase As New RevolveFeatureCI
    Public HubRevolve1 As New RevolveFeatureCI
    Public HubRevolve2 As New RevolveFeatureCI
    Public TaperBoreRevolve As New RevolveFeatureCI
    Public BushingRevolve As New RevolveFeatureCI

    Public SketchLoftTooth As New LoftFeatureCI
    Public Sweep As New SweepFeatureCI

    Public HelicalGearTooth As New HelixFeatureCI
    Public WormHelix As New HelixFeatureCI
    Public WormGearHelix As New HelixFeatureCI
    Public HelicalRackTooth As New RackToothFeatureCI

    Public Pattern As New PatternFeatureCI
    Public MirrorDouble As New MirrorFeatureCI
    Public GuideCurveSet As New GuideCurveSetCI

    ''' <summary>
    ''' Extruded boss or cut. Depth1 and Depth2 are the extents on the two sides of the sketch
    ''' plane; Offset moves the sketch plane from its base plane.
    ''' </summary>
    <Serializable>
    Public Class ExtrudeFeatureCI
        Public SketchCI As New SketchCI
        Public Name As String = ""
        Public Depth1 As Double
        Public Depth2 As Double
        Public IsCut As Boolean
        Public intSideSE As Integer
        Public Offset As Double
    End Class

    ''' <summary>
    ''' Revolved boss or cut about Axis (all-zero axis = none). Depth is the extrude length used
    ''' when the part has no revolve axis.
    ''' </summary>
    <Serializable>
    Public Class RevolveFeatureCI
        Public SketchCI As New SketchCI
        Public Name As String = ""
        Public Degrees As Single
        Public IsCut As Boolean
        Public Axis As New LineCI
        Public Depth As Double
    End Class

    ''' <summary>
    ''' Loft through intSketches section sketches. Section i lies Offset(i) from Offsetplane (the
    ''' default member), on the side given by blnPlaneDirection(i). Unset sections are Nothing.
    ''' </summary>
    <Serializable>
    Public Class LoftFeatureCI
        Private m_Sketch() As SketchCI = {}
        Private m_Offset() As Double = {}
        Private m_blnPlaneDirection() As Boolean = {}
        Public intSketches As Integer
        Public Offsetplane As PlanesCI
        Public dblWormAxisDist As Double
        Public Name As String = ""
        Public IsCut As Boolean

        Public Property Sketch(ByVal i As Integer) As SketchCI
            Get
                If i < 0 Or i > UBound(m_Sketch) Then Return Nothing
                Return m_Sketch(i)
            End Get
            Set(ByVal value As SketchCI)
                If i > UBound(m_Sketch) Then ReDim Preserve m_Sketch(i)
                m_Sketch(i) = value
            End Set
        End Property

        Default Public Property Offset(ByVal i As Integer) As Double
            Get
                If i < 0 Or i > UBound(m_Offset) Then Return 0
                Return m_Offset(i)
            End Get
            Set(ByVal value As Double)
                If i > UBound(m_Offset) Then ReDim Preserve m_Offset(i)
                m_Offset(i) = value
            End Set
        End Property

        Public Property blnPlaneDirection(ByVal i As Integer) As Boolean
            Get
                If i < 0 Or i > UBound(m_blnPlaneDirection) Then Return False
                Return m_blnPlaneDirection(i)
            End Get
            Set(ByVal value As Boolean)
                If i > UBound(m_blnPlaneDirection) Then ReDim Preserve m_blnPlaneDirection(i)
                m_blnPlaneDirection(i) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Sweep (shaper cutter) through intSketches section sketches, each with its section plane
    ''' in dblPlanePoints.
    ''' </summary>
    <Serializable>
    Public Class SweepFeatureCI
        Private m_SketchesCI() As SketchCI = {}
        Public Name As String = ""
        Public intSketches As Integer

        Public Property SketchesCI(ByVal i As Integer) As SketchCI
            Get
                If i < 0 Or i > UBound(m_SketchesCI) Then Return Nothing
                Return m_SketchesCI(i)
            End Get
            Set(ByVal value As SketchCI)
                If i > UBound(m_SketchesCI) Then ReDim Preserve m_SketchesCI(i)
                m_SketchesCI(i) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Helical sweep of the tooth sketch (helical gear, worm thread, worm-gear tooth).
    ''' </summary>
    <Serializable>
    Public Class HelixFeatureCI
        Inherits HelixCI
        Public SketchCI As New SketchCI
        Public CutName As String = ""
        Public IsCut As Boolean
        Public intWormThreads As Integer
        Public ToothStartPlane As PlanesCI
        Public ToothPlaneName As String = ""
    End Class

    ''' <summary>
    ''' Helical rack tooth: the tooth sketch on a plane turned by dblHelixAngle, cut over
    ''' dblHelixDepth.
    ''' </summary>
    <Serializable>
    Public Class RackToothFeatureCI
        Public SketchCI As New SketchCI
        Public SketchName As String = ""
        Public CutName As String = ""
        Public IsCut As Boolean
        Public dblHelixAngle As Double
        Public dblHelixDepth As Double
    End Class

    ''' <summary>
    ''' Pattern of the tooth feature. RepeatIncrement is the angle step (radians) of a circular
    ''' pattern or the pitch of a linear one.
    ''' </summary>
    <Serializable>
    Public Class PatternFeatureCI
        Public Name As String = ""
        Public Plane As PlanesCI
        Public PatternType As EntitiesCI.PatternType = EntitiesCI.PatternType.None
        Public RepeatIncrement As Double
        Public TeethToPattern As Integer
        Public TeethToPatternGoNoGoSector As Integer
        Public dblPatternRadius As Double
        Public blnGeoPattern As Boolean
    End Class

    ''' <summary>
    ''' Mirror of the tooth cut across Plane1, then of that mirror across Plane2.
    ''' </summary>
    <Serializable>
    Public Class MirrorFeatureCI
        Public blnCreate As Boolean
        Public Plane1 As PlanesCI
        Public Plane2 As PlanesCI
    End Class

End Class
