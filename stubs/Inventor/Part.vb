' Stand-in for the Autodesk Inventor API: only the types and members this program calls. Not the real product.
' The part and assembly definitions: work geometry, sketches, features, bodies, parameters, occurrences and constraints.
Imports System.Collections.Generic
Imports System.Text

Namespace Inventor

    Public Enum PartFeatureOperationEnum
        kJoinOperation = 20481
        kCutOperation = 20482
        kIntersectOperation = 20483
        kNewBodyOperation = 20485
    End Enum

    Public Enum PartFeatureExtentDirectionEnum
        kPositiveExtentDirection = 20993
        kNegativeExtentDirection = 20994
        kSymmetricExtentDirection = 20995
    End Enum

    ''' A list with Inventor's 1-based Count/Item and For Each.
    Public MustInherit Class ItemList(Of T As Class)
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function

        ''' By 1-based index or by name; a name not found raises an error, as in Inventor.
        Friend Function ByIndexOrName(ByVal Index As Object, ByVal getName As Func(Of T, String)) As T
            If TypeOf Index Is String Then
                For Each objItem As T In Items
                    If getName(objItem) = CStr(Index) Then Return objItem
                Next
                Throw New ArgumentException("No item named """ & CStr(Index) & """.")
            End If
            Return Items(CInt(Index) - 1)
        End Function
    End Class

    Public Class PartComponentDefinition
        Public ReadOnly Property Document As PartDocument
        Public ReadOnly Property WorkPlanes As New WorkPlanes(Me)
        Public ReadOnly Property WorkAxes As New WorkAxes(Me)
        Public ReadOnly Property WorkPoints As New WorkPoints(Me)
        Public ReadOnly Property Sketches As New Sketches(Me)
        Public ReadOnly Property Sketches3D As New Sketches3D(Me)
        Public ReadOnly Property Features As New PartFeatures(Me)
        Public ReadOnly Property Parameters As New Parameters()
        Public ReadOnly Property SurfaceBodies As New SurfaceBodies()
        Public ReadOnly Property ReferenceComponents As ReferenceComponents

        Friend Sub New(ByVal objDoc As PartDocument)
            Document = objDoc
            ReferenceComponents = New ReferenceComponents(Me)
        End Sub

        Friend Sub WriteText(ByVal sb As StringBuilder)
            Parameters.WriteText(sb)
            WorkPlanes.WriteText(sb)
            WorkAxes.WriteText(sb)
            WorkPoints.WriteText(sb)
            For Each objSketch As PlanarSketch In Sketches.Items
                objSketch.WriteText(sb)
            Next
            For Each objSketch As Sketch3D In Sketches3D.Items
                objSketch.WriteText(sb)
            Next
            ReferenceComponents.DerivedPartComponents.WriteText(sb)
            Features.WriteText(sb)
            SurfaceBodies.WriteText(sb)
        End Sub

        ''' Reads back work geometry, sketches (entities and dimensions by name), parameters and bodies.
        Friend Sub ReadText(ByVal strLines() As String)
            Dim objSketch As PlanarSketch = Nothing
            For Each strLine As String In strLines
                If strLine.StartsWith("sketch ") Then
                    Dim strRest As String = strLine.Substring(7)
                    Dim intOn As Integer = strRest.LastIndexOf(" on ")
                    Dim strPlane As String = If(intOn < 0, "XY Plane", strRest.Substring(intOn + 4))
                    Dim objPlane As WorkPlane = WorkPlanes.Items.Find(Function(p) p.Name = strPlane)
                    objSketch = Sketches.Add(If(objPlane, WorkPlanes.Items(2)))
                    objSketch.Name = If(intOn < 0, strRest, strRest.Substring(0, intOn))
                ElseIf strLine.StartsWith("  ") AndAlso objSketch IsNot Nothing Then
                    objSketch.ReadLine(strLine.Trim())
                Else
                    objSketch = Nothing
                    If strLine.StartsWith("parameter ") Then Parameters.ReadLine(strLine)
                    If strLine.StartsWith("workplane ") Then WorkPlanes.ReadLine(strLine)
                    If strLine.StartsWith("workaxis ") Then WorkAxes.ReadLine(strLine)
                    If strLine.StartsWith("workpoint ") Then WorkPoints.ReadLine(strLine)
                    If strLine.StartsWith("body ") Then SurfaceBodies.ReadLine(strLine)
                End If
            Next
        End Sub
    End Class

@@ASSY@@
    ''' A work plane: an origin and two in-plane unit axes (sketch X and Y).
    Public Class WorkPlane
        Public Property Name As String
        Public Property Visible As Boolean = True
        Friend Origin() As Double, XAxis() As Double, YAxis() As Double
        Friend Definition As String

        Friend ReadOnly Property Normal As Double()
            Get
                Return Geo.Cross(XAxis, YAxis)
            End Get
        End Property
    End Class

    Public Class WorkPlanes
        Inherits ItemList(Of WorkPlane)
        Private ReadOnly m_objDef As PartComponentDefinition

        Friend Sub New(ByVal objDef As PartComponentDefinition)
            m_objDef = objDef
            Make("YZ Plane", {0, 0, 0}, {0, 1, 0}, {0, 0, 1}, "origin")
            Make("XZ Plane", {0, 0, 0}, {1, 0, 0}, {0, 0, -1}, "origin")
            Make("XY Plane", {0, 0, 0}, {1, 0, 0}, {0, 1, 0}, "origin")
        End Sub

        Private Function Make(ByVal strName As String, ByVal o() As Double, ByVal x() As Double, ByVal y() As Double, ByVal strDef As String) As WorkPlane
            Dim objPlane As New WorkPlane With {.Name = strName, .Origin = o, .XAxis = x, .YAxis = y, .Definition = strDef}
            If strDef <> "origin" Then objPlane.Visible = True
            Items.Add(objPlane)
            Return objPlane
        End Function

        Private Function NextName() As String
            Return "Work Plane" & (Items.Count - 2)
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As WorkPlane
            Get
                Return ByIndexOrName(Index, Function(p) p.Name)
            End Get
        End Property

        Public Function AddByPlaneAndOffset(ByVal Plane As Object, ByVal Offset As Object, Optional ByVal Construction As Boolean = False) As WorkPlane
            Dim objBase As WorkPlane = Plane
            Dim n() As Double = objBase.Normal, d As Double = CDbl(Offset)
            Return Make(NextName(), {objBase.Origin(0) + n(0) * d, objBase.Origin(1) + n(1) * d, objBase.Origin(2) + n(2) * d}, objBase.XAxis, objBase.YAxis,
                        "offset from " & objBase.Name & " distance=" & Fmt.N(d))
        End Function

        ''' The plane through the line (a work axis) at Angle (radians) to Plane.
        Public Function AddByLinePlaneAndAngle(ByVal Line As Object, ByVal Plane As Object, ByVal Angle As Object, Optional ByVal Construction As Boolean = False) As WorkPlane
            Dim objAxis As WorkAxis = Line
            Dim objBase As WorkPlane = Plane
            Dim k() As Double = objAxis.Direction
            Dim x() As Double = Geo.Rotate(objBase.XAxis, k, CDbl(Angle))
            Dim y() As Double = Geo.Rotate(objBase.YAxis, k, CDbl(Angle))
            Return Make(NextName(), objAxis.Origin, x, y, "through " & objAxis.Name & " at angle=" & Fmt.N(CDbl(Angle)) & " to " & objBase.Name)
        End Function

        ''' The plane through three points (work points or 3D sketch points).
        Public Function AddByThreePoints(ByVal Point1 As Object, ByVal Point2 As Object, ByVal Point3 As Object, Optional ByVal Construction As Boolean = False) As WorkPlane
            Dim a() As Double = PointOf(Point1), b() As Double = PointOf(Point2), c() As Double = PointOf(Point3)
            Dim x() As Double = Geo.Unit(b(0) - a(0), b(1) - a(1), b(2) - a(2))
            Dim n() As Double = Geo.Cross(x, New Double() {c(0) - a(0), c(1) - a(1), c(2) - a(2)})
            n = Geo.Unit(n(0), n(1), n(2))
            Return Make(NextName(), a, x, Geo.Cross(n, x), "through " & Fmt.P3(a(0), a(1), a(2)) & " " & Fmt.P3(b(0), b(1), b(2)) & " " & Fmt.P3(c(0), c(1), c(2)))
        End Function

        Friend Shared Function PointOf(ByVal obj As Object) As Double()
            If TypeOf obj Is WorkPoint Then
                Dim w As WorkPoint = obj
                Return {w.X, w.Y, w.Z}
            ElseIf TypeOf obj Is SketchPoint3D Then
                Dim s As SketchPoint3D = obj
                Return {s.Geometry.X, s.Geometry.Y, s.Geometry.Z}
            ElseIf TypeOf obj Is Point Then
                Dim p As Point = obj
                Return {p.X, p.Y, p.Z}
            End If
            Throw New ArgumentException("Not a point.")
        End Function
    End Class

    Public Class WorkAxis
        Public Property Name As String
        Public Property Visible As Boolean = True
        Friend Origin() As Double, Direction() As Double
        Friend Definition As String
    End Class

    Public Class WorkAxes
        Inherits ItemList(Of WorkAxis)

        Friend Sub New(ByVal objDef As PartComponentDefinition)
            Items.Add(New WorkAxis With {.Name = "X Axis", .Origin = {0, 0, 0}, .Direction = {1, 0, 0}, .Definition = "origin"})
            Items.Add(New WorkAxis With {.Name = "Y Axis", .Origin = {0, 0, 0}, .Direction = {0, 1, 0}, .Definition = "origin"})
            Items.Add(New WorkAxis With {.Name = "Z Axis", .Origin = {0, 0, 0}, .Direction = {0, 0, 1}, .Definition = "origin"})
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As WorkAxis
            Get
                Return ByIndexOrName(Index, Function(a) a.Name)
            End Get
        End Property

        ''' The line where two planes meet.
        Public Function AddByTwoPlanes(ByVal Plane1 As Object, ByVal Plane2 As Object, Optional ByVal Construction As Boolean = False) As WorkAxis
            Dim p1 As WorkPlane = Plane1, p2 As WorkPlane = Plane2
            Dim n1() As Double = p1.Normal, n2() As Double = p2.Normal
            Dim d() As Double = Geo.Cross(n1, n2)
            Dim dd As Double = Geo.Dot(d, d)
            If dd < 0.000000000001 Then Throw New ArgumentException("The planes are parallel.")
            Dim h1 As Double = Geo.Dot(n1, p1.Origin), h2 As Double = Geo.Dot(n2, p2.Origin)
            Dim a() As Double = Geo.Cross(d, n2), b() As Double = Geo.Cross(n1, d)
            Dim o() As Double = {(h1 * a(0) + h2 * b(0)) / dd, (h1 * a(1) + h2 * b(1)) / dd, (h1 * a(2) + h2 * b(2)) / dd}
            Dim objAxis As New WorkAxis With {.Name = "Work Axis" & (Items.Count - 2), .Origin = o, .Direction = Geo.Unit(d(0), d(1), d(2)),
                                              .Definition = "between " & p1.Name & " and " & p2.Name}
            Items.Add(objAxis)
            Return objAxis
        End Function
    End Class

    Public Class WorkPoint
        Public Property Name As String
        Public Property Visible As Boolean = True
        Friend X As Double, Y As Double, Z As Double
    End Class

    Public Class WorkPoints
        Inherits ItemList(Of WorkPoint)

        Friend Sub New(ByVal objDef As PartComponentDefinition)
            Items.Add(New WorkPoint With {.Name = "Center Point"})
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As WorkPoint
            Get
                Return ByIndexOrName(Index, Function(p) p.Name)
            End Get
        End Property

        Public Function AddFixed(ByVal Point As Object, Optional ByVal Construction As Boolean = False) As WorkPoint
            Dim c() As Double = WorkPlanes.PointOf(Point)
            Dim objPoint As New WorkPoint With {.Name = "Work Point" & Items.Count, .X = c(0), .Y = c(1), .Z = c(2)}
            Items.Add(objPoint)
            Return objPoint
        End Function
    End Class

    Public Class Parameter
        Public Property Name As String
        Public Property Value As Object

        Public Property Expression As String
            Get
                Return Fmt.V(Value)
            End Get
            Set(ByVal value As String)
                Me.Value = Fmt.D(value)
            End Set
        End Property
    End Class

    ''' The document's named values (model parameters d0, d1 ... made by dimensions and features).
    Public Class Parameters
        Inherits ItemList(Of Parameter)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Parameter
            Get
                Return ByIndexOrName(Index, Function(p) p.Name)
            End Get
        End Property

        Friend Function Make(ByVal dblValue As Double, Optional ByVal strName As String = Nothing) As Parameter
            Dim objParam As New Parameter With {.Name = If(strName, "d" & Items.Count), .Value = dblValue}
            Items.Add(objParam)
            Return objParam
        End Function

        Friend Sub WriteText(ByVal sb As StringBuilder)
            For Each objParam As Parameter In Items
                sb.Append("parameter ").Append(objParam.Name).Append("=").Append(Fmt.V(objParam.Value)).Append(vbCrLf)
            Next
        End Sub

        Friend Sub ReadLine(ByVal strLine As String)
            Dim strRest As String = strLine.Substring("parameter ".Length)
            Dim intEq As Integer = strRest.IndexOf("="c)
            If intEq < 0 Then Return
            Dim strName As String = strRest.Substring(0, intEq)
            If Items.Exists(Function(p) p.Name = strName) Then Return
            Dim dblValue As Double
            If Double.TryParse(strRest.Substring(intEq + 1), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblValue) Then Make(dblValue, strName)
        End Sub
    End Class

End Namespace
