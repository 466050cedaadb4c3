' Stand-in for the Autodesk Inventor API: only the types and members this program calls. Not the real product.
' Part features: extrusions, revolutions, coils and lofts, with their parameters.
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
        ''' All features in the order made.
        Friend ReadOnly All As New List(Of PartFeature)
        Friend ReadOnly Owner As PartComponentDefinition

        Friend Sub New(ByVal objDef As PartComponentDefinition)
            Owner = objDef
            ExtrudeFeatures = New ExtrudeFeatures(Me)
            RevolveFeatures = New RevolveFeatures(Me)
            CoilFeatures = New CoilFeatures(Me)
            LoftFeatures = New LoftFeatures(Me)
        End Sub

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

    Public Class ExtrudeFeature
        Inherits PartFeature
        Friend Profile As Profile
        Friend Distance As Parameter
        Friend Direction As PartFeatureExtentDirectionEnum = PartFeatureExtentDirectionEnum.kPositiveExtentDirection

        Public Sub SetDistanceExtent(ByVal Distance As Object, ByVal ExtentDirection As PartFeatureExtentDirectionEnum)
            Me.Distance.Value = CDbl(Distance)
            Direction = ExtentDirection
        End Sub

        Friend Overrides Function Text() As String
            Return "extrude sketch=" & SketchName(Profile) & " distance=" & Fmt.V(Distance.Value) & " (" & Distance.Name & ") direction=" & Direction.ToString() & " " & OperationText()
        End Function
    End Class

    Public Class ExtrudeFeatures
        Private ReadOnly m_objFeatures As PartFeatures

        Friend Sub New(ByVal objFeatures As PartFeatures)
            m_objFeatures = objFeatures
        End Sub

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
            If TypeOf AxisEntity Is WorkAxis Then
                strAxis = CType(AxisEntity, WorkAxis).Name
            ElseIf TypeOf AxisEntity Is SketchLine Then
                Dim objLine As SketchLine = AxisEntity
                strAxis = "line " & objLine.StartSketchPoint.Text() & "-" & objLine.EndSketchPoint.Text()
            Else
                Throw New ArgumentException("Not an axis.")
            End If
            Dim objFeature As New RevolveFeature With {.Name = "Revolution" & (Count + 1), .Profile = Profile, .AxisName = strAxis, .Operation = Operation}
            m_objFeatures.All.Add(objFeature)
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
            Dim strAxis As String = If(TypeOf Axis Is WorkAxis, CType(Axis, WorkAxis).Name, Axis.GetType().Name)
            Dim objFeature As New CoilFeature With {.Name = "Coil" & (Count + 1), .Profile = Profile, .AxisName = strAxis, .Operation = Operation,
                                                    .ClockwiseRotation = RotateClockwise, .FlipAxis = FlipAxisDirection}
            objFeature.Pitch = m_objFeatures.Param(objFeature, CDbl(Pitch))
            objFeature.Height = m_objFeatures.Param(objFeature, CDbl(Height))
            m_objFeatures.All.Add(objFeature)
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
            m_objFeatures.All.Add(objFeature)
            Return objFeature
        End Function
    End Class

End Namespace
