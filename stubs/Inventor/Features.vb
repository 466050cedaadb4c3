' Stand-in for the Autodesk Inventor API: only the types and members this program calls. Not the real product.
' Part features: extrusions, revolutions, coils, lofts, patterns and mirrors, with their parameters.
Imports System.Collections.Generic
Imports System.Text

Namespace Inventor

    ''' What every feature has: a name, its parameters, and one line of text.
    Public MustInherit Class PartFeature
        Public Property Name As String
        Friend Operation As PartFeatureOperationEnum
        Friend ReadOnly FeatureParameters As New List(Of Parameter)

        Public ReadOnly Property Parameters As ParametersEnumerator
            Get
                Return New ParametersEnumerator(FeatureParameters)
            End Get
        End Property

        Friend MustOverride Function Text() As String

        Friend Function OperationText() As String
            Select Case Operation
                Case PartFeatureOperationEnum.kCutOperation : Return "cut"
                Case PartFeatureOperationEnum.kJoinOperation : Return "join"
                Case PartFeatureOperationEnum.kIntersectOperation : Return "intersect"
                Case Else : Return "newbody"
            End Select
        End Function

        Friend Shared Function SketchName(ByVal objProfile As Profile) As String
            If objProfile Is Nothing Then Return "?"
            Return objProfile.Sketch.Name
        End Function

        ''' An axis for a pattern: a work axis by name, a sketch line by its ends; anything else raises an error.
        Friend Shared Function AxisText(ByVal obj As Object) As String
            ' Only a work axis or a sketch line gets through here, so a linear edge given as a
            ' pattern axis or direction raises an error in this stub, whereas Inventor also
            ' accepts edges there.
            If TypeOf obj Is WorkAxis Then Return CType(obj, WorkAxis).Name
            If TypeOf obj Is SketchLine Then Return CType(obj, SketchLine).Describe()
            Throw New ArgumentException("Not an axis.")
        End Function
    End Class

    Public Class ParametersEnumerator
        Inherits ItemList(Of Parameter)

        Friend Sub New(ByVal colItems As List(Of Parameter))
            Items.AddRange(colItems)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Parameter
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    Public Class PartFeatures
        Public ReadOnly Property ExtrudeFeatures As ExtrudeFeatures
        Public ReadOnly Property RevolveFeatures As RevolveFeatures
        Public ReadOnly Property CoilFeatures As CoilFeatures
        Public ReadOnly Property LoftFeatures As LoftFeatures
        Public ReadOnly Property CircularPatternFeatures As CircularPatternFeatures
        Public ReadOnly Property RectangularPatternFeatures As RectangularPatternFeatures
        Public ReadOnly Property MirrorFeatures As MirrorFeatures
        Public ReadOnly Property MoveFeatures As MoveFeatures
        Public ReadOnly Property CombineFeatures As CombineFeatures
        ''' All features in the order made.
        Friend ReadOnly All As New List(Of PartFeature)
        Friend ReadOnly Owner As PartComponentDefinition

        Friend Sub New(ByVal objDef As PartComponentDefinition)
            Owner = objDef
            ExtrudeFeatures = New ExtrudeFeatures(Me)
            RevolveFeatures = New RevolveFeatures(Me)
            CoilFeatures = New CoilFeatures(Me)
            LoftFeatures = New LoftFeatures(Me)
            CircularPatternFeatures = New CircularPatternFeatures(Me)
            RectangularPatternFeatures = New RectangularPatternFeatures(Me)
            MirrorFeatures = New MirrorFeatures(Me)
            MoveFeatures = New MoveFeatures(Me)
            CombineFeatures = New CombineFeatures(Me)
        End Sub

        ''' Any feature of the part, by name or 1-based index; a name not found raises an error.
        Default Public ReadOnly Property Item(ByVal Index As Object) As PartFeature
            Get
                Return Find(Of PartFeature)(Index)
            End Get
        End Property

        ''' Adds a solid feature: a new-body feature, or the first join of the part, makes a body.
        Friend Sub AddSolid(ByVal objFeature As PartFeature)
            All.Add(objFeature)
            If objFeature.Operation = PartFeatureOperationEnum.kNewBodyOperation OrElse
               (objFeature.Operation = PartFeatureOperationEnum.kJoinOperation AndAlso Owner.SurfaceBodies.Count = 0) Then
                Owner.SurfaceBodies.Make(objFeature.Name, objFeature)
            End If
        End Sub

        ''' The features of the collection, each one of this part; anything else raises an error.
        Friend Function Parents(ByVal colFeatures As ObjectCollection) As List(Of PartFeature)
            If colFeatures Is Nothing OrElse colFeatures.Count = 0 Then Throw New ArgumentException("No features given.")
            Dim colParents As New List(Of PartFeature)
            For Each obj As Object In colFeatures.Items
                If Not TypeOf obj Is PartFeature OrElse Not All.Contains(obj) Then Throw New ArgumentException("Not a feature of this part.")
                colParents.Add(obj)
            Next
            Return colParents
        End Function

        Friend Shared Function Names(ByVal colFeatures As List(Of PartFeature)) As String
            Return String.Join(",", colFeatures.ConvertAll(Function(f) f.Name))
        End Function

        Friend Function Count(Of T)() As Integer
            Dim n As Integer = 0
            For Each objFeature As PartFeature In All
                If TypeOf objFeature Is T Then n += 1
            Next
            Return n
        End Function

        Friend Function Find(Of T As PartFeature)(ByVal Index As Object) As T
            Dim colOfKind As List(Of PartFeature) = All.FindAll(Function(f) TypeOf f Is T)
            If TypeOf Index Is String Then
                Dim objFound As PartFeature = colOfKind.Find(Function(f) f.Name = CStr(Index))
                If objFound Is Nothing Then Throw New ArgumentException("No feature named """ & CStr(Index) & """.")
                Return objFound
            End If
            Return colOfKind(CInt(Index) - 1)
        End Function

        Friend Function Param(ByVal objFeature As PartFeature, ByVal dblValue As Double) As Parameter
            Dim objParam As Parameter = Owner.Parameters.Make(dblValue)
            objFeature.FeatureParameters.Add(objParam)
            Return objParam
        End Function

        Friend Sub WriteText(ByVal sb As StringBuilder)
            For Each objFeature As PartFeature In All
                sb.Append("feature ").Append(objFeature.Name).Append(" ").Append(objFeature.Text()).Append(vbCrLf)
            Next
        End Sub
    End Class

    ''' What an extrusion is to be: the profile, the operation and the extent (a distance, two distances, or through all).
    Public Class ExtrudeDefinition
        Friend ReadOnly Profile As Profile
        Friend ReadOnly Operation As PartFeatureOperationEnum
        Friend Extent As String = ""
        Friend Distance As Double, DistanceTwo As Double
        Friend Direction As PartFeatureExtentDirectionEnum

        Friend Sub New(ByVal objProfile As Profile, ByVal enmOperation As PartFeatureOperationEnum)
            Profile = objProfile
            Operation = enmOperation
        End Sub

        Public Sub SetDistanceExtent(ByVal Distance As Object, ByVal ExtentDirection As PartFeatureExtentDirectionEnum)
            Extent = "distance" : Me.Distance = CDbl(Distance) : Direction = ExtentDirection
        End Sub

        ''' A second distance, to the other side of the sketch plane from the first.
        Public Sub SetDistanceExtentTwo(ByVal Distance As Object)
            If Extent <> "distance" AndAlso Extent <> "two" Then Throw New InvalidOperationException("Set the first distance first.")
            Extent = "two" : DistanceTwo = CDbl(Distance)
        End Sub

        Public Sub SetThroughAllExtent(ByVal ExtentDirection As PartFeatureExtentDirectionEnum)
            Extent = "throughall" : Direction = ExtentDirection
        End Sub
    End Class

    Public Class ExtrudeFeature
        Inherits PartFeature
        Friend Features As PartFeatures
        Friend Profile As Profile
        Friend Distance As Parameter, DistanceTwo As Parameter
        Friend Direction As PartFeatureExtentDirectionEnum = PartFeatureExtentDirectionEnum.kPositiveExtentDirection

        ''' Makes the extent one distance (a through-all or two-distance extrusion becomes one too).
        Public Sub SetDistanceExtent(ByVal Distance As Object, ByVal ExtentDirection As PartFeatureExtentDirectionEnum)
            If Me.Distance Is Nothing Then Me.Distance = Features.Param(Me, CDbl(Distance))
            Me.Distance.Value = CDbl(Distance)
            If DistanceTwo IsNot Nothing Then FeatureParameters.Remove(DistanceTwo) : DistanceTwo = Nothing
            Direction = ExtentDirection
        End Sub

        Friend Overrides Function Text() As String
            If Distance Is Nothing Then Return "extrude sketch=" & SketchName(Profile) & " throughall direction=" & Direction.ToString() & " " & OperationText()
            Return "extrude sketch=" & SketchName(Profile) & " distance=" & Fmt.V(Distance.Value) & " (" & Distance.Name & ")" &
                   If(DistanceTwo Is Nothing, "", " distance2=" & Fmt.V(DistanceTwo.Value) & " (" & DistanceTwo.Name & ")") &
                   " direction=" & Direction.ToString() & " " & OperationText()
        End Function
    End Class

    Public Class ExtrudeFeatures
        Private ReadOnly m_objFeatures As PartFeatures

        Friend Sub New(ByVal objFeatures As PartFeatures)
            m_objFeatures = objFeatures
        End Sub

        Public Function CreateExtrudeDefinition(ByVal Profile As Profile, ByVal Operation As PartFeatureOperationEnum) As ExtrudeDefinition
            If Profile Is Nothing Then Throw New ArgumentNullException("Profile")
            Return New ExtrudeDefinition(Profile, Operation)
        End Function

        ''' The extrusion the definition describes; a definition with no extent, or an open or deleted profile, raises an error.
        Public Function Add(ByVal Definition As ExtrudeDefinition) As ExtrudeFeature
            If Definition.Extent = "" Then Throw New ArgumentException("The extrusion has no extent.")
            If Definition.Profile.Deleted OrElse Not Definition.Profile(1).Closed Then Throw New ArgumentException("The profile is not closed.")
            Dim objFeature As New ExtrudeFeature With {.Name = "Extrusion" & (Count + 1), .Features = m_objFeatures, .Profile = Definition.Profile,
                                                       .Operation = Definition.Operation, .Direction = Definition.Direction}
            If Definition.Extent <> "throughall" Then objFeature.Distance = m_objFeatures.Param(objFeature, Definition.Distance)
            If Definition.Extent = "two" Then objFeature.DistanceTwo = m_objFeatures.Param(objFeature, Definition.DistanceTwo)
            m_objFeatures.AddSolid(objFeature)
            Return objFeature
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As ExtrudeFeature
            Get
                Return m_objFeatures.Find(Of ExtrudeFeature)(Index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_objFeatures.Count(Of ExtrudeFeature)()
            End Get
        End Property
    End Class

    Public Class RevolveFeature
        Inherits PartFeature
        Friend Profile As Profile
        Friend AxisName As String

        Friend Overrides Function Text() As String
            Return "revolve full sketch=" & SketchName(Profile) & " axis=" & AxisName & " " & OperationText()
        End Function
    End Class

    Public Class RevolveFeatures
        Private ReadOnly m_objFeatures As PartFeatures

        Friend Sub New(ByVal objFeatures As PartFeatures)
            m_objFeatures = objFeatures
        End Sub

        ''' A full (360 degree) revolution of the profile about the axis (a work axis or a sketch line).
        Public Function AddFull(ByVal Profile As Profile, ByVal AxisEntity As Object, ByVal Operation As PartFeatureOperationEnum) As RevolveFeature
            If Profile Is Nothing Then Throw New ArgumentNullException("Profile")
            If Not Profile(1).Closed Then Throw New ArgumentException("The profile is not closed.")
            Dim strAxis As String
            ' This stub accepts only a work axis or a sketch line as the axis; Inventor can also
            ' revolve about a linear edge.
            If TypeOf AxisEntity Is WorkAxis Then
                strAxis = CType(AxisEntity, WorkAxis).Name
            ElseIf TypeOf AxisEntity Is SketchLine Then
                Dim objLine As SketchLine = AxisEntity
                strAxis = "line " & objLine.StartSketchPoint.Text() & "-" & objLine.EndSketchPoint.Text()
            Else
                Throw New ArgumentException("Not an axis.")
            End If
            Dim objFeature As New RevolveFeature With {.Name = "Revolution" & (Count + 1), .Profile = Profile, .AxisName = strAxis, .Operation = Operation}
            m_objFeatures.AddSolid(objFeature)
            Return objFeature
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As RevolveFeature
            Get
                Return m_objFeatures.Find(Of RevolveFeature)(Index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_objFeatures.Count(Of RevolveFeature)()
            End Get
        End Property
    End Class

    Public Class CoilFeature
        Inherits PartFeature
        Friend Profile As Profile
        Friend AxisName As String
        Friend Pitch As Parameter, Height As Parameter
        Public Property ClockwiseRotation As Boolean
        Friend FlipAxis As Boolean

        Public Sub SetPitchAndHeightExtent(ByVal Pitch As Object, ByVal Height As Object)
            Me.Pitch.Value = CDbl(Pitch)
            Me.Height.Value = CDbl(Height)
        End Sub

        Friend Overrides Function Text() As String
            Return "coil sketch=" & SketchName(Profile) & " axis=" & AxisName & " pitch=" & Fmt.V(Pitch.Value) & " height=" & Fmt.V(Height.Value) &
                   If(ClockwiseRotation, " clockwise", " counterclockwise") & If(FlipAxis, " flipped", "") & " " & OperationText()
        End Function
    End Class

    Public Class CoilFeatures
        Private ReadOnly m_objFeatures As PartFeatures

        Friend Sub New(ByVal objFeatures As PartFeatures)
            m_objFeatures = objFeatures
        End Sub

        Public Function AddByPitchAndHeight(ByVal Profile As Profile, ByVal Axis As Object, ByVal Pitch As Object, ByVal Height As Object,
                                            Optional ByVal Operation As PartFeatureOperationEnum = PartFeatureOperationEnum.kJoinOperation,
                                            Optional ByVal RotateClockwise As Boolean = False, Optional ByVal FlipAxisDirection As Boolean = False) As CoilFeature
            If Profile Is Nothing Then Throw New ArgumentNullException("Profile")
            ' The axis is not checked here: any object is taken, and anything but a work axis is
            ' written down by its type name. Inventor raises an error for an object it cannot use
            ' as an axis.
            Dim strAxis As String = If(TypeOf Axis Is WorkAxis, CType(Axis, WorkAxis).Name, Axis.GetType().Name)
            Dim objFeature As New CoilFeature With {.Name = "Coil" & (Count + 1), .Profile = Profile, .AxisName = strAxis, .Operation = Operation,
                                                    .ClockwiseRotation = RotateClockwise, .FlipAxis = FlipAxisDirection}
            objFeature.Pitch = m_objFeatures.Param(objFeature, CDbl(Pitch))
            objFeature.Height = m_objFeatures.Param(objFeature, CDbl(Height))
            m_objFeatures.AddSolid(objFeature)
            Return objFeature
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As CoilFeature
            Get
                Return m_objFeatures.Find(Of CoilFeature)(Index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_objFeatures.Count(Of CoilFeature)()
            End Get
        End Property
    End Class

    Public Class LoftDefinition
        Friend ReadOnly Sections As New List(Of Object)
        Friend Operation As PartFeatureOperationEnum
        Public ReadOnly Property LoftRails As New LoftRails()
    End Class

    Public Class LoftRails
        Friend ReadOnly Items As New List(Of Object)

        Public Sub Add(ByVal Rail As Object)
            Items.Add(Rail)
        End Sub
    End Class

    Public Class LoftFeature
        Inherits PartFeature
        Friend Definition As LoftDefinition

        Friend Overrides Function Text() As String
            Dim colNames As New List(Of String)
            For Each obj As Object In Definition.Sections
                colNames.Add(If(TypeOf obj Is Profile, SketchName(obj), obj.GetType().Name))
            Next
            Dim colRails As New List(Of String)
            For Each obj As Object In Definition.LoftRails.Items
                colRails.Add(If(TypeOf obj Is Profile3D, CType(obj, Profile3D).Sketch.Name, obj.GetType().Name))
            Next
            Return "loft sections=" & String.Join(",", colNames) & " rails=" & String.Join(",", colRails) & " " & OperationText()
        End Function
    End Class

    Public Class LoftFeatures
        Private ReadOnly m_objFeatures As PartFeatures

        Friend Sub New(ByVal objFeatures As PartFeatures)
            m_objFeatures = objFeatures
        End Sub

        Public Function CreateLoftDefinition(ByVal Sections As ObjectCollection, ByVal Operation As PartFeatureOperationEnum) As LoftDefinition
            Dim objDef As New LoftDefinition With {.Operation = Operation}
            objDef.Sections.AddRange(Sections.Items)
            Return objDef
        End Function

        Public Function Add(ByVal Definition As LoftDefinition) As LoftFeature
            If Definition.Sections.Count < 2 Then Throw New ArgumentException("A loft needs at least two sections.")
            Dim objFeature As New LoftFeature With {.Name = "Loft" & (m_objFeatures.Count(Of LoftFeature)() + 1), .Definition = Definition, .Operation = Definition.Operation}
            m_objFeatures.AddSolid(objFeature)
            Return objFeature
        End Function
    End Class

    ''' How the copies of a pattern are worked out (the numbers are the stand-in's own).
    Public Enum PatternComputeTypeEnum
        kIdenticalCompute = 1
        kAdjustToModelCompute = 2
        kOptimizedCompute = 3
    End Enum

    Public Class CircularPatternFeature
        Inherits PartFeature
        Friend ParentFeatures As List(Of PartFeature)
        Friend AxisName As String, NaturalDirection As Boolean, FitWithinAngle As Boolean
        Friend Count As Parameter, Angle As Parameter
        Friend ComputeType As PatternComputeTypeEnum

        Friend Overrides Function Text() As String
            Return "circularpattern of " & PartFeatures.Names(ParentFeatures) & " axis=" & AxisName & If(NaturalDirection, "", " reversed") &
                   " count=" & Fmt.V(Count.Value) & " (" & Count.Name & ") angle=" & Fmt.V(Angle.Value) & " (" & Angle.Name & ")" &
                   If(FitWithinAngle, " fit", " spacing") & " compute=" & ComputeType.ToString()
        End Function
    End Class

    Public Class CircularPatternFeatures
        Private ReadOnly m_objFeatures As PartFeatures

        Friend Sub New(ByVal objFeatures As PartFeatures)
            m_objFeatures = objFeatures
        End Sub

        ''' Count copies of the features about the axis; Angle (radians) is the whole angle with FitWithinAngle, otherwise the
        ''' angle between copies.
        Public Function Add(ByVal ParentFeatures As ObjectCollection, ByVal AxisEntity As Object, ByVal NaturalAxisDirection As Boolean, ByVal Count As Object,
                            ByVal Angle As Object, ByVal FitWithinAngle As Boolean, ByVal ComputeType As PatternComputeTypeEnum) As CircularPatternFeature
            If CInt(Count) < 1 Then Throw New ArgumentException("The count must be at least 1.")
            Dim objFeature As New CircularPatternFeature With {.Name = "Circular Pattern" & (m_objFeatures.Count(Of CircularPatternFeature)() + 1),
                .ParentFeatures = m_objFeatures.Parents(ParentFeatures), .AxisName = PartFeature.AxisText(AxisEntity), .NaturalDirection = NaturalAxisDirection,
                .FitWithinAngle = FitWithinAngle, .ComputeType = ComputeType}
            objFeature.Count = m_objFeatures.Param(objFeature, CInt(Count))
            objFeature.Angle = m_objFeatures.Param(objFeature, CDbl(Angle))
            m_objFeatures.All.Add(objFeature)
            Return objFeature
        End Function
    End Class

    Public Class RectangularPatternFeature
        Inherits PartFeature
        Friend ParentFeatures As List(Of PartFeature)
        Friend DirectionName As String, NaturalDirection As Boolean
        Friend Count As Parameter, Spacing As Parameter

        Friend Overrides Function Text() As String
            Return "rectangularpattern of " & PartFeatures.Names(ParentFeatures) & " direction=" & DirectionName & If(NaturalDirection, "", " reversed") &
                   " count=" & Fmt.V(Count.Value) & " (" & Count.Name & ") spacing=" & Fmt.V(Spacing.Value) & " (" & Spacing.Name & ")"
        End Function
    End Class

    Public Class RectangularPatternFeatures
        Private ReadOnly m_objFeatures As PartFeatures

        Friend Sub New(ByVal objFeatures As PartFeatures)
            m_objFeatures = objFeatures
        End Sub

        ''' XCount copies of the features along the direction entity (a work axis or sketch line), XSpacing apart.
        Public Function Add(ByVal ParentFeatures As ObjectCollection, ByVal XDirectionEntity As Object, ByVal NaturalXDirection As Boolean,
                            ByVal XCount As Object, ByVal XSpacing As Object) As RectangularPatternFeature
            If CInt(XCount) < 1 Then Throw New ArgumentException("The count must be at least 1.")
            Dim objFeature As New RectangularPatternFeature With {.Name = "Rectangular Pattern" & (m_objFeatures.Count(Of RectangularPatternFeature)() + 1),
                .ParentFeatures = m_objFeatures.Parents(ParentFeatures), .DirectionName = PartFeature.AxisText(XDirectionEntity), .NaturalDirection = NaturalXDirection}
            objFeature.Count = m_objFeatures.Param(objFeature, CInt(XCount))
            objFeature.Spacing = m_objFeatures.Param(objFeature, CDbl(XSpacing))
            m_objFeatures.All.Add(objFeature)
            Return objFeature
        End Function
    End Class

    Public Class MirrorFeature
        Inherits PartFeature
        Friend ParentFeatures As List(Of PartFeature)
        Friend PlaneName As String

        Friend Overrides Function Text() As String
            Return "mirror of " & PartFeatures.Names(ParentFeatures) & " plane=" & PlaneName
        End Function
    End Class

    Public Class MirrorFeatures
        Private ReadOnly m_objFeatures As PartFeatures

        Friend Sub New(ByVal objFeatures As PartFeatures)
            m_objFeatures = objFeatures
        End Sub

        ''' A mirror copy of the features across a work plane.
        Public Function Add(ByVal ParentFeatures As ObjectCollection, ByVal MirrorPlane As Object) As MirrorFeature
            ' Only a work plane is accepted as the mirror plane in this stub; Inventor can also
            ' mirror across a planar face.
            If Not TypeOf MirrorPlane Is WorkPlane Then Throw New ArgumentException("Not a plane.")
            Dim objFeature As New MirrorFeature With {.Name = "Mirror" & (m_objFeatures.Count(Of MirrorFeature)() + 1),
                .ParentFeatures = m_objFeatures.Parents(ParentFeatures), .PlaneName = CType(MirrorPlane, WorkPlane).Name}
            m_objFeatures.All.Add(objFeature)
            Return objFeature
        End Function
    End Class

End Namespace
