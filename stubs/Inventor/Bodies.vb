' Stand-in for the Autodesk Inventor API: only the types and members this program calls. Not the real product.
' Solid bodies of a part (each with the transform moves gave it), derived parts, and the move and combine features.
Imports System.Collections.Generic
Imports System.Text

Namespace Inventor

    ''' A solid body: the feature or derived part it came from and where moves have put it.
    Public Class SurfaceBody
        Public Property Name As String
        ''' The feature that made the body (named as it is when saved), else what it came from in words.
        Friend SourceFeature As PartFeature, Source As String
        Friend ReadOnly Transform As New Matrix()

        Friend Function SourceText() As String
            Return If(SourceFeature Is Nothing, Source, SourceFeature.Name)
        End Function
    End Class

    Public Class SurfaceBodies
        Inherits ItemList(Of SurfaceBody)
        Private m_intMade As Integer

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SurfaceBody
            Get
                Return Items(Index - 1)
            End Get
        End Property

        Friend Function Make(ByVal strSource As String, Optional ByVal objFeature As PartFeature = Nothing) As SurfaceBody
            m_intMade += 1
            Dim objBody As New SurfaceBody With {.Name = "Solid" & m_intMade, .Source = strSource, .SourceFeature = objFeature}
            Items.Add(objBody)
            Return objBody
        End Function

        Friend Sub WriteText(ByVal sb As StringBuilder)
            For Each objBody As SurfaceBody In Items
                sb.Append("body ").Append(objBody.Name).Append(" from ").Append(objBody.SourceText()).Append(" matrix=")
                sb.Append(objBody.Transform.Text()).Append(vbCrLf)
            Next
        End Sub

        ''' Reads back "body NAME from SOURCE matrix=[...]".
        Friend Sub ReadLine(ByVal strLine As String)
            Dim strRest As String = strLine.Substring("body ".Length)
            Dim intFrom As Integer = strRest.IndexOf(" from "), intMatrix As Integer = strRest.LastIndexOf(" matrix=")
            If intFrom < 0 OrElse intMatrix < intFrom Then Return
            Dim objBody As New SurfaceBody With {.Name = strRest.Substring(0, intFrom), .Source = strRest.Substring(intFrom + 6, intMatrix - intFrom - 6)}
            objBody.Transform.PreMultiply(Matrix.FromText(strRest.Substring(intMatrix + 8)))
            Items.Add(objBody)
            Dim intNumber As Integer
            If objBody.Name.StartsWith("Solid") AndAlso Integer.TryParse(objBody.Name.Substring(5), intNumber) Then m_intMade = Math.Max(m_intMade, intNumber)
        End Sub

        Friend Function Check(ByVal obj As Object) As SurfaceBody
            If Not TypeOf obj Is SurfaceBody OrElse Not Items.Contains(obj) Then Throw New ArgumentException("Not a body of this part.")
            Return obj
        End Function
    End Class

    Public Class ReferenceComponents
        Public ReadOnly Property DerivedPartComponents As DerivedPartComponents

        Friend Sub New(ByVal objDef As PartComponentDefinition)
            DerivedPartComponents = New DerivedPartComponents(objDef)
        End Sub
    End Class

    ''' What to derive: the part file (at scale 1).
    Public Class DerivedPartUniformScaleDef
        Friend ReadOnly FileName As String

        Friend Sub New(ByVal strFile As String)
            FileName = strFile
        End Sub
    End Class

    ''' A part brought in from another file: a copy of each of its bodies.
    Public Class DerivedPartComponent
        Public ReadOnly Property Name As String
        Friend ReadOnly FileName As String
        Friend ReadOnly Bodies As New List(Of SurfaceBody)
        Friend LinkBroken As Boolean

        Friend Sub New(ByVal strName As String, ByVal strFile As String)
            Name = strName
            FileName = strFile
        End Sub

        ''' Cuts the tie to the file: the bodies stay and no longer follow it.
        Public Sub BreakLinkToFile()
            LinkBroken = True
        End Sub
    End Class

    Public Class DerivedPartComponents
        Inherits ItemList(Of DerivedPartComponent)
        Private ReadOnly m_objDef As PartComponentDefinition

        Friend Sub New(ByVal objDef As PartComponentDefinition)
            m_objDef = objDef
        End Sub

        ''' A missing file raises an error.
        Public Function CreateDefinition(ByVal FullDocumentName As String) As DerivedPartUniformScaleDef
            If Not System.IO.File.Exists(FullDocumentName) Then Throw New System.IO.FileNotFoundException("File not found: " & FullDocumentName, FullDocumentName)
            Return New DerivedPartUniformScaleDef(FullDocumentName)
        End Function

        ''' Copies each body of the part file into this part, where it lies in that part.
        Public Function Add(ByVal Definition As DerivedPartUniformScaleDef) As DerivedPartComponent
            Dim objSource As PartDocument = TryCast(m_objDef.Document.App.Documents.Reference(Definition.FileName), PartDocument)
            If objSource Is Nothing Then Throw New ArgumentException("Not a part file: " & Definition.FileName)
            If objSource.ComponentDefinition Is m_objDef Then Throw New ArgumentException("A part cannot derive itself.")
            Dim objDerived As New DerivedPartComponent(System.IO.Path.GetFileName(Definition.FileName), Definition.FileName)
            For Each objBody As SurfaceBody In objSource.ComponentDefinition.SurfaceBodies.Items
                Dim objCopy As SurfaceBody = m_objDef.SurfaceBodies.Make("derived " & objDerived.Name & "/" & objBody.Name)
                objCopy.Transform.PreMultiply(objBody.Transform)
                objDerived.Bodies.Add(objCopy)
            Next
            Items.Add(objDerived)
            Return objDerived
        End Function

        Friend Sub WriteText(ByVal sb As StringBuilder)
            For Each objDerived As DerivedPartComponent In Items
                sb.Append("derived ").Append(objDerived.Name).Append(" file=").Append(objDerived.FileName)
                sb.Append(" bodies=").Append(String.Join(",", objDerived.Bodies.ConvertAll(Function(b) b.Name))).Append(If(objDerived.LinkBroken, " link broken", "")).Append(vbCrLf)
            Next
        End Sub
    End Class

    ''' The bodies to move and the moves, in order.
    Public Class MoveDefinition
        Friend ReadOnly Bodies As New List(Of SurfaceBody)
        Friend ReadOnly Moves As New List(Of Matrix)
        Friend ReadOnly Texts As New List(Of String)

        ''' A shift by the offsets given.
        Public Sub AddFreeDrag(ByVal XOffset As Object, ByVal YOffset As Object, ByVal ZOffset As Object)
            Dim objMove As New Matrix()
            objMove.SetTranslation(New Vector(CDbl(XOffset), CDbl(YOffset), CDbl(ZOffset)))
            Moves.Add(objMove)
            Texts.Add("drag " & Fmt.P3(CDbl(XOffset), CDbl(YOffset), CDbl(ZOffset)))
        End Sub

        ''' A turn by Angle (radians) about a work axis, reversed when NaturalDirection is False.
        Public Sub AddRotateAboutLine(ByVal Line As Object, ByVal NaturalDirection As Boolean, ByVal Angle As Object)
            ' Only a work axis is taken as the line in this stub, and anything else raises an
            ' error; Inventor also accepts a sketch line or a linear edge as the line to rotate
            ' about.
            If Not TypeOf Line Is WorkAxis Then Throw New ArgumentException("Not a line.")
            Dim objAxis As WorkAxis = Line
            Dim dblAngle As Double = If(NaturalDirection, CDbl(Angle), -CDbl(Angle))
            Dim objMove As New Matrix()
            objMove.SetToRotation(dblAngle, New Vector(objAxis.Direction(0), objAxis.Direction(1), objAxis.Direction(2)), New Point(objAxis.Origin(0), objAxis.Origin(1), objAxis.Origin(2)))
            Moves.Add(objMove)
            Texts.Add("rotate about " & objAxis.Name & " angle=" & Fmt.N(dblAngle))
        End Sub
    End Class

    Public Class MoveFeature
        Inherits PartFeature
        Friend Definition As MoveDefinition

        Friend Overrides Function Text() As String
            Return "move bodies=" & String.Join(",", Definition.Bodies.ConvertAll(Function(b) b.Name)) & " " & String.Join("; ", Definition.Texts)
        End Function
    End Class

    Public Class MoveFeatures
        Private ReadOnly m_objFeatures As PartFeatures

        Friend Sub New(ByVal objFeatures As PartFeatures)
            m_objFeatures = objFeatures
        End Sub

        Public Function CreateMoveDefinition(ByVal MovedBodies As ObjectCollection) As MoveDefinition
            Dim objDef As New MoveDefinition()
            For Each obj As Object In MovedBodies.Items
                objDef.Bodies.Add(m_objFeatures.Owner.SurfaceBodies.Check(obj))
            Next
            If objDef.Bodies.Count = 0 Then Throw New ArgumentException("No bodies to move.")
            Return objDef
        End Function

        ''' Applies the moves, in order, to each body.
        Public Function Add(ByVal Definition As MoveDefinition) As MoveFeature
            If Definition.Moves.Count = 0 Then Throw New ArgumentException("The move has no moves.")
            For Each objBody As SurfaceBody In Definition.Bodies
                m_objFeatures.Owner.SurfaceBodies.Check(objBody)
                For Each objMove As Matrix In Definition.Moves
                    objBody.Transform.PreMultiply(objMove)
                Next
            Next
            Dim objFeature As New MoveFeature With {.Name = "Move" & (m_objFeatures.Count(Of MoveFeature)() + 1), .Definition = Definition}
            m_objFeatures.All.Add(objFeature)
            Return objFeature
        End Function
    End Class

    Public Class CombineFeature
        Inherits PartFeature
        Friend BaseBody As SurfaceBody
        Friend ToolBodies As List(Of SurfaceBody)
        Friend KeepToolBodies As Boolean

        Friend Overrides Function Text() As String
            Return "combine base=" & BaseBody.Name & " tools=" & String.Join(",", ToolBodies.ConvertAll(Function(b) b.Name)) & " " & OperationText() & If(KeepToolBodies, " keep tools", "")
        End Function
    End Class

    Public Class CombineFeatures
        Private ReadOnly m_objFeatures As PartFeatures

        Friend Sub New(ByVal objFeatures As PartFeatures)
            m_objFeatures = objFeatures
        End Sub

        ''' Joins, cuts or intersects the tool bodies with the base body; the tools are used up unless kept.
        Public Function Add(ByVal BaseBody As SurfaceBody, ByVal ToolBodies As ObjectCollection, ByVal Operation As PartFeatureOperationEnum, ByVal KeepToolBodies As Boolean) As CombineFeature
            Dim colBodies As SurfaceBodies = m_objFeatures.Owner.SurfaceBodies
            colBodies.Check(BaseBody)
            Dim colTools As New List(Of SurfaceBody)
            For Each obj As Object In ToolBodies.Items
                Dim objTool As SurfaceBody = colBodies.Check(obj)
                If objTool Is BaseBody Then Throw New ArgumentException("The base body cannot be a tool.")
                If Not colTools.Contains(objTool) Then colTools.Add(objTool)
            Next
            If colTools.Count = 0 Then Throw New ArgumentException("No tool bodies.")
            Dim objFeature As New CombineFeature With {.Name = "Combine" & (m_objFeatures.Count(Of CombineFeature)() + 1), .BaseBody = BaseBody,
                                                       .ToolBodies = colTools, .KeepToolBodies = KeepToolBodies, .Operation = Operation}
            If Not KeepToolBodies Then colBodies.Items.RemoveAll(Function(b) colTools.Contains(b))
            m_objFeatures.All.Add(objFeature)
            Return objFeature
        End Function
    End Class

End Namespace
