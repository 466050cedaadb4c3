Option Strict Off
Option Explicit On

''' <summary>
''' Length units of a component. Components assign their Inch value (1 or 25.4) to it, so
''' Inches is 1 and Metric is 25.
''' </summary>
Public Enum ciUnits
    Inches = 1
    ciInchUnits = 1
    Metric = 25
End Enum

''' <summary>
''' Base length unit of a CAD interface, for CadScale.
''' </summary>
Public Enum CadUnits
    ciM = 0
    ciMM = 1
    ciCM = 2
    ciIN = 3
    ciFtIn = 4
    ciFT = 5
End Enum

''' <summary>
''' Holder of the sketch enumerations.
''' </summary>
Public Class EntitiesCI

    Public Enum Restraints
        None = 0
        Fixed = 1
        Horizontal = 2
        Vertical = 3
    End Enum

    Public Enum DimensionOrient
        None = 0
        Horizontal = 1
        Vertical = 2
        Diameter = 3
        Concentric = 4
        Equal = 5
        Tangent = 6
        Parallel = 7
        Colinear = 8
        Coincident = 9
        Perpendicular = 10
        Middle = 11
        Pierce = 12
        FreeLengthHorizontal = 13
        FreeLengthVertical = 14
        FreeLengthAngle = 15
        TwoLineAngle = 16
    End Enum

    Public Enum PatternType
        None = 0
        Circular = 1
        Linear = 2
    End Enum

End Class

''' <summary>
''' Common part of the sketch entities: three constraint and dimension slots (index 0 to 2), the
''' layer and the construction flag. The dimension kind of a slot is one array read under the
''' names DimOrient (also the default member), DimensionOrient, DimensionType and Dimension.
''' </summary>
<Serializable>
Public MustInherit Class SketchEntityCI

    Private m_Restraint(2) As EntitiesCI.Restraints
    Private m_DimOrient(2) As EntitiesCI.DimensionOrient
    Private m_DimensionPartner(2) As Integer
    Private m_DimensionName() As String = {"", "", ""}
    Private m_DimX(2) As Double
    Private m_DimY(2) As Double
    Private m_Layer As String = "0"
    Private m_Construction As Boolean

    Public Property Restraint(ByVal i As Integer) As EntitiesCI.Restraints
        Get
            Return m_Restraint(i)
        End Get
        Set(ByVal value As EntitiesCI.Restraints)
            m_Restraint(i) = value
        End Set
    End Property

    Default Public Property DimOrient(ByVal i As Integer) As EntitiesCI.DimensionOrient
        Get
            Return m_DimOrient(i)
        End Get
        Set(ByVal value As EntitiesCI.DimensionOrient)
            m_DimOrient(i) = value
        End Set
    End Property

    Public Property DimensionOrient(ByVal i As Integer) As EntitiesCI.DimensionOrient
        Get
            Return m_DimOrient(i)
        End Get
        Set(ByVal value As EntitiesCI.DimensionOrient)
            m_DimOrient(i) = value
        End Set
    End Property

    Public Property DimensionType(ByVal i As Integer) As EntitiesCI.DimensionOrient
        Get
            Return m_DimOrient(i)
        End Get
        Set(ByVal value As EntitiesCI.DimensionOrient)
            m_DimOrient(i) = value
        End Set
    End Property

    Public Property Dimension(ByVal i As Integer) As EntitiesCI.DimensionOrient
        Get
            Return m_DimOrient(i)
        End Get
        Set(ByVal value As EntitiesCI.DimensionOrient)
            m_DimOrient(i) = value
        End Set
    End Property

    ''' <summary>
    ''' Second entity of slot i: 0 = sketch origin, -1 = revolve axis, n = the entity created n
    ''' places earlier in the sketch.
    ''' </summary>
    Public Property DimensionPartner(ByVal i As Integer) As Integer
        Get
            Return m_DimensionPartner(i)
        End Get
        Set(ByVal value As Integer)
            m_DimensionPartner(i) = value
        End Set
    End Property

    Public Property DimensionName(ByVal i As Integer) As String
        Get
            Return m_DimensionName(i)
        End Get
        Set(ByVal value As String)
            m_DimensionName(i) = value
        End Set
    End Property

    Public Property DimX(ByVal i As Integer) As Double
        Get
            Return m_DimX(i)
        End Get
        Set(ByVal value As Double)
            m_DimX(i) = value
        End Set
    End Property

    Public Property DimY(ByVal i As Integer) As Double
        Get
            Return m_DimY(i)
        End Get
        Set(ByVal value As Double)
            m_DimY(i) = value
        End Set
    End Property

    Public Property Layer() As String
        Get
            Return m_Layer
        End Get
        Set(ByVal value As String)
            m_Layer = value
        End Set
    End Property

    Public Property Construction() As Boolean
        Get
            Return m_Construction
        End Get
        Set(ByVal value As Boolean)
            m_Construction = value
        End Set
    End Property

End Class

''' <summary>
''' Straight line from (Xs, Ys, Zs) to (Xe, Ye, Ze).
''' </summary>
<Serializable>
Public Class LineCI
    Inherits SketchEntityCI

    Public Xs As Double
    Public Ys As Double
    Public Zs As Double
    Public Xe As Double
    Public Ye As Double
    Public Ze As Double

End Class

''' <summary>
''' Arc by centre, start and end. Direction = 1 runs from start to end counter-clockwise; any
''' other value runs from end to start.
''' </summary>
<Serializable>
Public Class ArcByCSECI
    Inherits SketchEntityCI

    Public Xc As Double
    Public Yc As Double
    Public Zc As Double
    Public Xs As Double
    Public Ys As Double
    Public Zs As Double
    Public Xe As Double
    Public Ye As Double
    Public Ze As Double
    Public Direction As Integer

End Class

<Serializable>
Public Class CircleCI
    Inherits SketchEntityCI

    Public Xc As Double
    Public Yc As Double
    Public Zc As Double
    Public Diameter As Double

End Class

''' <summary>
''' Fit-point spline. DB is a flat list of x, y pairs when Is2d, else of x, y, z triples.
''' </summary>
<Serializable>
Public Class SplineCI
    Inherits SketchEntityCI

    Public Property DB As Double()
    Public Is2d As Boolean

End Class

<Serializable>
Public Class EllipseCI
    Inherits SketchEntityCI
End Class

<Serializable>
Public Class RectangleCI
    Inherits SketchEntityCI
End Class

''' <summary>
''' One sketch: its entities, the plane it lies on and its name. dblPlanePoints holds three
''' x, y, z points of a section plane; dblPlaneAngle turns a worm-axis plane.
''' </summary>
<Serializable>
Public Class SketchCI

    Public Entities As Collection
    Public SketchName As String = ""
    Public Plane As PartFeaturesALL.PlanesCI
    Public dblPlanePoints(2, 2) As Double
    Public dblPlaneAngle As Double

End Class

''' <summary>
''' Arguments of a helical sweep (the CAD CreateHelix routines).
''' </summary>
<Serializable>
Public Class HelixCI

    Public dblHelixDiameter As Double
    Public dblYc As Double
    Public dblPlaneOffset As Double
    Public dblWormLead As Double
    Public StartPlane As PartFeaturesALL.PlanesCI
    Public HelixPlane As PartFeaturesALL.PlanesCI
    Public HelixPlaneName As String = ""
    Public SketchName As String = ""
    Public HelixName As String = ""
    Public Reversed As Boolean
    Public Clockwise As Boolean
    Public FlipPlaneDirection As Boolean

End Class

''' <summary>
''' Rails of a double-enveloping worm loft. Each collection holds Double(2) points (x, y, z).
''' An empty Name means there is no such cut.
''' </summary>
<Serializable>
Public Class GuideCurveSetCI

    Public Path As New Collection
    Public GuideCurve1 As New Collection
    Public GuideCurve2 As New Collection
    Public GuideCurve3 As New Collection
    Public GuideCurve4 As New Collection
    Public Name As String = ""

End Class
