' Stand-in for the Autodesk Inventor API: only the types and members this program calls. Not the real product.
' The assembly definition: its work geometry, the occurrences placed (named per file), proxies and constraints.
Imports System.Collections.Generic
Imports System.Text

Namespace Inventor

    ''' <summary>
    ''' Records an assembly as plain data: occurrences placed from existing files, named by the
    ''' file's base name and a running number, proxies that tie an occurrence's work geometry to the
    ''' assembly, and constraints that are checked and stored but never solved, so no occurrence
    ''' ever moves. WriteText dumps the assembly's work geometry, then each occurrence with its
    ''' matrix and grounding, then each constraint, one per line.
    ''' </summary>
    Public Class AssemblyComponentDefinition
        Public ReadOnly Property Document As AssemblyDocument
        Public ReadOnly Property WorkPlanes As New WorkPlanes(Me)
        Public ReadOnly Property WorkAxes As New WorkAxes(Me)
        Public ReadOnly Property WorkPoints As New WorkPoints(Me)
        Public ReadOnly Property Occurrences As ComponentOccurrences
        Public ReadOnly Property Constraints As AssemblyConstraints

        Friend Sub New(ByVal objDoc As AssemblyDocument)
            Document = objDoc
            Occurrences = New ComponentOccurrences(Me)
            Constraints = New AssemblyConstraints(Me)
        End Sub

        Friend Sub WriteText(ByVal sb As StringBuilder)
            WorkPlanes.WriteText(sb)
            WorkAxes.WriteText(sb)
            WorkPoints.WriteText(sb)
            For Each objOcc As ComponentOccurrence In Occurrences.Items
                sb.Append("occurrence ").Append(objOcc.Name).Append(" file=").Append(objOcc.FileName).Append(" matrix=").Append(objOcc.Transformation.Text())
                sb.Append(If(objOcc.Grounded, " grounded", "")).Append(vbCrLf)
            Next
            For Each objCon As AssemblyConstraint In Constraints.Items
                sb.Append("constraint ").Append(objCon.Name).Append(" ").Append(objCon.Text()).Append(vbCrLf)
            Next
        End Sub
    End Class

    Public Class ComponentOccurrences
        Inherits ItemList(Of ComponentOccurrence)
        Private ReadOnly m_objDef As AssemblyComponentDefinition

        Friend Sub New(ByVal objDef As AssemblyComponentDefinition)
            m_objDef = objDef
        End Sub

        ''' Places the file given; a missing file raises an error. As in Inventor the name is the file's name and the next
        ''' number for that file: "Gear:1", "Gear:2", "Pinion:1".
        Public Function Add(ByVal FullDocumentName As String, ByVal Position As Matrix) As ComponentOccurrence
            If Not System.IO.File.Exists(FullDocumentName) Then Throw New System.IO.FileNotFoundException("File not found: " & FullDocumentName, FullDocumentName)
            Dim objDoc As Document = m_objDef.Document.App.Documents.Reference(FullDocumentName)
            Dim strBase As String = System.IO.Path.GetFileNameWithoutExtension(FullDocumentName)
            Dim intLast As Integer = 0
            For Each objOcc As ComponentOccurrence In Items
                Dim intColon As Integer = objOcc.Name.LastIndexOf(":"c)
                Dim intNumber As Integer
                If intColon > 0 AndAlso objOcc.Name.Substring(0, intColon) = strBase AndAlso Integer.TryParse(objOcc.Name.Substring(intColon + 1), intNumber) Then
                    intLast = Math.Max(intLast, intNumber)
                End If
            Next
            Dim objNew As New ComponentOccurrence(strBase & ":" & (intLast + 1), FullDocumentName, Position, objDoc)
            Items.Add(objNew)
            Return objNew
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As ComponentOccurrence
            Get
                Return ByIndexOrName(Index, Function(o) o.Name)
            End Get
        End Property

        ''' The occurrence of that name ("Gear:1"); a name not found raises an error.
        Public Function ItemByName(ByVal Name As String) As ComponentOccurrence
            Return ByIndexOrName(Name, Function(o) o.Name)
        End Function
    End Class

    Public Class ComponentOccurrence
        Public Property Name As String
        Public Property Grounded As Boolean
        Friend ReadOnly FileName As String
        ''' <summary>
        ''' Transformation is read-only and internal in this stub, whereas Inventor's
        ''' ComponentOccurrence.Transformation is a public property that can be read and also set to
        ''' reposition the occurrence.
        ''' </summary>
        Friend ReadOnly Transformation As Matrix
        Friend ReadOnly Document As Document

        Friend Sub New(ByVal strName As String, ByVal strFile As String, ByVal objMatrix As Matrix, ByVal objDoc As Document)
            Name = strName
            FileName = strFile
            Transformation = objMatrix
            Document = objDoc
        End Sub

        ''' The component definition of the placed document (a PartComponentDefinition for a part).
        Public ReadOnly Property Definition As Object
            Get
                If TypeOf Document Is PartDocument Then Return CType(Document, PartDocument).ComponentDefinition
                If TypeOf Document Is AssemblyDocument Then Return CType(Document, AssemblyDocument).ComponentDefinition
                Return Nothing
            End Get
        End Property

        ''' The assembly-level stand-in (proxy) of a work plane, axis or point of this occurrence's definition. Geometry of
        ''' another document raises an error.
        Public Sub CreateGeometryProxy(ByVal Geometry As Object, ByRef Result As Object)
            Dim objDef As Object = Definition
            ' Only work planes, axes and points of the definition get a proxy in this stub;
            ' Inventor's CreateGeometryProxy also takes faces, edges, vertices and other geometry
            ' of the placed definition, all of which raise an error here.
            If TypeOf Geometry Is WorkPlane AndAlso CType(objDef.WorkPlanes, WorkPlanes).Items.Contains(Geometry) Then
                Result = New WorkPlaneProxy(Me, Geometry)
            ElseIf TypeOf Geometry Is WorkAxis AndAlso CType(objDef.WorkAxes, WorkAxes).Items.Contains(Geometry) Then
                Result = New WorkAxisProxy(Me, Geometry)
            ElseIf TypeOf Geometry Is WorkPoint AndAlso CType(objDef.WorkPoints, WorkPoints).Items.Contains(Geometry) Then
                Result = New WorkPointProxy(Me, Geometry)
            Else
                Throw New ArgumentException("The geometry is not work geometry of " & Name & ".")
            End If
        End Sub
    End Class

    ''' What the three proxies share: the occurrence and the name of the native object.
    Friend Interface IGeometryProxy
        ReadOnly Property Occurrence As ComponentOccurrence
        Function Text() As String
    End Interface

    Public Class WorkPlaneProxy
        Implements IGeometryProxy
        Public ReadOnly Property ContainingOccurrence As ComponentOccurrence
        Public ReadOnly Property NativeObject As WorkPlane

        Friend Sub New(ByVal objOcc As ComponentOccurrence, ByVal objNative As WorkPlane)
            ContainingOccurrence = objOcc
            NativeObject = objNative
        End Sub

        Friend ReadOnly Property Occurrence As ComponentOccurrence Implements IGeometryProxy.Occurrence
            Get
                Return ContainingOccurrence
            End Get
        End Property

        Friend Function Text() As String Implements IGeometryProxy.Text
            Return ContainingOccurrence.Name & "/" & NativeObject.Name
        End Function
    End Class

    Public Class WorkAxisProxy
        Implements IGeometryProxy
        Public ReadOnly Property ContainingOccurrence As ComponentOccurrence
        Public ReadOnly Property NativeObject As WorkAxis

        Friend Sub New(ByVal objOcc As ComponentOccurrence, ByVal objNative As WorkAxis)
            ContainingOccurrence = objOcc
            NativeObject = objNative
        End Sub

        Friend ReadOnly Property Occurrence As ComponentOccurrence Implements IGeometryProxy.Occurrence
            Get
                Return ContainingOccurrence
            End Get
        End Property

        Friend Function Text() As String Implements IGeometryProxy.Text
            Return ContainingOccurrence.Name & "/" & NativeObject.Name
        End Function
    End Class

    Public Class WorkPointProxy
        Implements IGeometryProxy
        Public ReadOnly Property ContainingOccurrence As ComponentOccurrence
        Public ReadOnly Property NativeObject As WorkPoint

        Friend Sub New(ByVal objOcc As ComponentOccurrence, ByVal objNative As WorkPoint)
            ContainingOccurrence = objOcc
            NativeObject = objNative
        End Sub

        Friend ReadOnly Property Occurrence As ComponentOccurrence Implements IGeometryProxy.Occurrence
            Get
                Return ContainingOccurrence
            End Get
        End Property

        Friend Function Text() As String Implements IGeometryProxy.Text
            Return ContainingOccurrence.Name & "/" & NativeObject.Name
        End Function
    End Class

    ''' An assembly constraint as recorded: its kind, the two entities and its value. The stand-in solves nothing.
    Public Class AssemblyConstraint
        Public Property Name As String
        Friend ReadOnly Kind As String
        Friend ReadOnly EntityOne As Object, EntityTwo As Object
        Friend ReadOnly Value As String
        Private ReadOnly m_colOwner As AssemblyConstraints

        Friend Sub New(ByVal colOwner As AssemblyConstraints, ByVal strName As String, ByVal strKind As String, ByVal objOne As Object, ByVal objTwo As Object, ByVal strValue As String)
            m_colOwner = colOwner
            Name = strName
            Kind = strKind
            EntityOne = objOne
            EntityTwo = objTwo
            Value = strValue
        End Sub

        Public Sub Delete()
            m_colOwner.Items.Remove(Me)
        End Sub

        Friend Function Text() As String
            Return Kind & " " & AssemblyConstraints.EntityText(EntityOne) & " to " & AssemblyConstraints.EntityText(EntityTwo) & " " & Value
        End Function
    End Class

    Public Class AssemblyConstraints
        Inherits ItemList(Of AssemblyConstraint)
        Private ReadOnly m_objDef As AssemblyComponentDefinition
        Private ReadOnly m_colMade As New Dictionary(Of String, Integer)

        Friend Sub New(ByVal objDef As AssemblyComponentDefinition)
            m_objDef = objDef
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As AssemblyConstraint
            Get
                Return ByIndexOrName(Index, Function(c) c.Name)
            End Get
        End Property

        ''' Planes face to face, an axis in a plane or on an axis, a point on a plane, axis or point; Offset apart.
        Public Function AddMateConstraint(ByVal EntityOne As Object, ByVal EntityTwo As Object, ByVal Offset As Object) As AssemblyConstraint
            Return Make("Mate", "mate", EntityOne, EntityTwo, "offset=" & Fmt.N(CDbl(Offset)), "plane axis point")
        End Function

        ''' Two planes facing the same way, Offset apart.
        Public Function AddFlushConstraint(ByVal EntityOne As Object, ByVal EntityTwo As Object, ByVal Offset As Object) As AssemblyConstraint
            Return Make("Flush", "flush", EntityOne, EntityTwo, "offset=" & Fmt.N(CDbl(Offset)), "plane")
        End Function

        ''' Two planes or axes at Angle (radians).
        Public Function AddAngleConstraint(ByVal EntityOne As Object, ByVal EntityTwo As Object, ByVal Angle As Object) As AssemblyConstraint
            Return Make("Angle", "angle", EntityOne, EntityTwo, "angle=" & Fmt.N(CDbl(Angle)), "plane axis")
        End Function

        ''' The second axis turns Ratio turns per turn of the first, the same way when ForwardDirection.
        Public Function AddRotateRotateConstraint(ByVal EntityOne As Object, ByVal EntityTwo As Object, ByVal Ratio As Object, ByVal ForwardDirection As Boolean) As AssemblyConstraint
            Return Make("Rotate", "rotate-rotate", EntityOne, EntityTwo, "ratio=" & Fmt.N(CDbl(Ratio)) & If(ForwardDirection, " forward", " reverse"), "axis")
        End Function

        ''' One turn of the first axis moves the second part Distance along the second axis.
        Public Function AddRotateTranslateConstraint(ByVal EntityOne As Object, ByVal EntityTwo As Object, ByVal Distance As Object, ByVal ForwardDirection As Boolean) As AssemblyConstraint
            Return Make("Rotate-Translate", "rotate-translate", EntityOne, EntityTwo, "distance=" & Fmt.N(CDbl(Distance)) & If(ForwardDirection, " forward", " reverse"), "axis")
        End Function

        ''' Checks the entities (assembly work geometry or proxies of this assembly's occurrences, of the kinds allowed, not
        ''' both of one component) and records the constraint, named by kind and a running number ("Mate:3").
        Private Function Make(ByVal strPrefix As String, ByVal strKind As String, ByVal objOne As Object, ByVal objTwo As Object, ByVal strValue As String, ByVal strAllowed As String) As AssemblyConstraint
            Dim objOccOne As ComponentOccurrence = Check(objOne, strAllowed), objOccTwo As ComponentOccurrence = Check(objTwo, strAllowed)
            If objOccOne Is objOccTwo Then Throw New ArgumentException("Both entities belong to the same component.")
            Dim intMade As Integer = If(m_colMade.ContainsKey(strPrefix), m_colMade(strPrefix), 0) + 1
            m_colMade(strPrefix) = intMade
            Dim objCon As New AssemblyConstraint(Me, strPrefix & ":" & intMade, strKind, objOne, objTwo, strValue)
            Items.Add(objCon)
            Return objCon
        End Function

        ''' The occurrence the entity belongs to (Nothing for the assembly's own work geometry).
        Private Function Check(ByVal obj As Object, ByVal strAllowed As String) As ComponentOccurrence
            If obj Is Nothing Then Throw New ArgumentNullException("Entity")
            ' Faces, edges and vertices, which Inventor's constraint methods accept, are refused
            ' here, because Kind returns their type name and that name matches no allowed kind in
            ' strAllowed.
            If Not strAllowed.Contains(Kind(obj)) Then Throw New ArgumentException("This constraint cannot take a " & Kind(obj) & ".")
            If TypeOf obj Is IGeometryProxy Then
                Dim objOcc As ComponentOccurrence = CType(obj, IGeometryProxy).Occurrence
                If Not m_objDef.Occurrences.Items.Contains(objOcc) Then Throw New ArgumentException("The component is not in this assembly.")
                Return objOcc
            End If
            If m_objDef.WorkPlanes.Items.Contains(TryCast(obj, WorkPlane)) OrElse m_objDef.WorkAxes.Items.Contains(TryCast(obj, WorkAxis)) OrElse
               m_objDef.WorkPoints.Items.Contains(TryCast(obj, WorkPoint)) Then Return Nothing
            Throw New ArgumentException("The entity is not in this assembly (use a proxy).")
        End Function

        Private Shared Function Kind(ByVal obj As Object) As String
            If TypeOf obj Is WorkPlane OrElse TypeOf obj Is WorkPlaneProxy Then Return "plane"
            If TypeOf obj Is WorkAxis OrElse TypeOf obj Is WorkAxisProxy Then Return "axis"
            If TypeOf obj Is WorkPoint OrElse TypeOf obj Is WorkPointProxy Then Return "point"
            Return obj.GetType().Name
        End Function

        Friend Shared Function EntityText(ByVal obj As Object) As String
            If TypeOf obj Is IGeometryProxy Then Return CType(obj, IGeometryProxy).Text()
            If TypeOf obj Is WorkPlane Then Return CType(obj, WorkPlane).Name
            If TypeOf obj Is WorkAxis Then Return CType(obj, WorkAxis).Name
            If TypeOf obj Is WorkPoint Then Return CType(obj, WorkPoint).Name
            Return obj.GetType().Name
        End Function
    End Class

End Namespace
