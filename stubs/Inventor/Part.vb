' Stand-in for the Autodesk Inventor API: only the types and members this program calls. Not the real product.
' The part and assembly definitions: work geometry, sketches, features, bodies, parameters, occurrences and constraints.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text

Namespace Inventor

    ''' <summary>
    ''' Imitates the Inventor part definition with in-memory lists: work planes, axes and points
    ''' built from plain vectors, and named parameters. WriteText writes them out as one text line
    ''' per item, and ReadText rebuilds work geometry, sketches, parameters and bodies from those
    ''' lines. The built-in origin items are kept, and names that already exist are skipped.
    ''' </summary>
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

        ''' For Each runs over the items as they were when it began, so a loop may delete them, as in Inventor.
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.ToArray().GetEnumerator()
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

    ''' The work planes of a part or assembly definition.
    Public Class WorkPlanes
        Inherits ItemList(Of WorkPlane)

        Friend Sub New(ByVal objDef As Object)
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

        Friend Sub WriteText(ByVal sb As StringBuilder)
            For Each objPlane As WorkPlane In Items
                sb.Append("workplane ").Append(objPlane.Name).Append(" ").Append(objPlane.Definition).Append(If(objPlane.Visible, "", " hidden"))
                sb.Append(" at ").Append(Fmt.P3(objPlane.Origin(0), objPlane.Origin(1), objPlane.Origin(2)))
                sb.Append(" x=").Append(Fmt.P3(objPlane.XAxis(0), objPlane.XAxis(1), objPlane.XAxis(2)))
                sb.Append(" y=").Append(Fmt.P3(objPlane.YAxis(0), objPlane.YAxis(1), objPlane.YAxis(2))).Append(vbCrLf)
            Next
        End Sub

        ''' Reads back a plane WriteText wrote (the origin planes are there already).
        Friend Sub ReadLine(ByVal strLine As String)
            Dim strRest As String = strLine.Substring("workplane ".Length)
            Dim intAt As Integer = strRest.LastIndexOf(" at (")
            If intAt < 0 Then Return
            Dim strWords() As String = strRest.Substring(intAt + 4).Split(" "c)
            Dim strHead As String = strRest.Substring(0, intAt)
            Dim blnHidden As Boolean = strHead.EndsWith(" hidden")
            If blnHidden Then strHead = strHead.Substring(0, strHead.Length - 7)
            Dim intDef As Integer = Fmt.DefinitionStart(strHead, " offset from ", " through ", " origin")
            If intDef < 0 OrElse strHead.Substring(intDef + 1) = "origin" Then Return
            Dim strName As String = strHead.Substring(0, intDef)
            If Items.Exists(Function(p) p.Name = strName) Then Return
            Make(strName, Fmt.Coords(strWords(0)), Fmt.Coords(strWords(1).Substring(2)), Fmt.Coords(strWords(2).Substring(2)), strHead.Substring(intDef + 1)).Visible = Not blnHidden
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As WorkPlane
            Get
                Return ByIndexOrName(Index, Function(p) p.Name)
            End Get
        End Property

        ''' <summary>
        ''' Offset goes through CDbl here, so a string expression with units such as "10 mm", which
        ''' Inventor accepts, fails. Construction is ignored, whereas in Inventor it makes a
        ''' construction work plane that the browser does not show. No model parameter is made for
        ''' the distance, unlike Inventor.
        ''' </summary>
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

    ''' The work axes of a part or assembly definition.
    Public Class WorkAxes
        Inherits ItemList(Of WorkAxis)

        Friend Sub New(ByVal objDef As Object)
            Items.Add(New WorkAxis With {.Name = "X Axis", .Origin = {0, 0, 0}, .Direction = {1, 0, 0}, .Definition = "origin"})
            Items.Add(New WorkAxis With {.Name = "Y Axis", .Origin = {0, 0, 0}, .Direction = {0, 1, 0}, .Definition = "origin"})
            Items.Add(New WorkAxis With {.Name = "Z Axis", .Origin = {0, 0, 0}, .Direction = {0, 0, 1}, .Definition = "origin"})
        End Sub

        Friend Sub WriteText(ByVal sb As StringBuilder)
            For Each objAxis As WorkAxis In Items
                sb.Append("workaxis ").Append(objAxis.Name).Append(" ").Append(objAxis.Definition)
                sb.Append(" at ").Append(Fmt.P3(objAxis.Origin(0), objAxis.Origin(1), objAxis.Origin(2)))
                sb.Append(" direction=").Append(Fmt.P3(objAxis.Direction(0), objAxis.Direction(1), objAxis.Direction(2))).Append(vbCrLf)
            Next
        End Sub

        ''' Reads back an axis WriteText wrote (the origin axes are there already).
        Friend Sub ReadLine(ByVal strLine As String)
            Dim strRest As String = strLine.Substring("workaxis ".Length)
            Dim intAt As Integer = strRest.LastIndexOf(" at (")
            If intAt < 0 Then Return
            Dim strWords() As String = strRest.Substring(intAt + 4).Split(" "c)
            Dim strHead As String = strRest.Substring(0, intAt)
            Dim intDef As Integer = Fmt.DefinitionStart(strHead, " between ", " origin")
            If intDef < 0 OrElse strHead.Substring(intDef + 1) = "origin" Then Return
            Dim strName As String = strHead.Substring(0, intDef)
            If Items.Exists(Function(a) a.Name = strName) Then Return
            Items.Add(New WorkAxis With {.Name = strName, .Origin = Fmt.Coords(strWords(0)), .Direction = Fmt.Coords(strWords(1).Substring(10)),
                                         .Definition = strHead.Substring(intDef + 1)})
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

    ''' The work points of a part or assembly definition.
    Public Class WorkPoints
        Inherits ItemList(Of WorkPoint)

        Friend Sub New(ByVal objDef As Object)
            Items.Add(New WorkPoint With {.Name = "Center Point"})
        End Sub

        Friend Sub WriteText(ByVal sb As StringBuilder)
            For Each objPoint As WorkPoint In Items
                sb.Append("workpoint ").Append(objPoint.Name).Append(" ").Append(Fmt.P3(objPoint.X, objPoint.Y, objPoint.Z)).Append(vbCrLf)
            Next
        End Sub

        Friend Sub ReadLine(ByVal strLine As String)
            Dim strRest As String = strLine.Substring("workpoint ".Length)
            Dim intAt As Integer = strRest.LastIndexOf(" (")
            If intAt < 0 Then Return
            Dim strName As String = strRest.Substring(0, intAt)
            If Items.Exists(Function(p) p.Name = strName) Then Return
            Dim c() As Double = Fmt.Coords(strRest.Substring(intAt + 1))
            Items.Add(New WorkPoint With {.Name = strName, .X = c(0), .Y = c(1), .Z = c(2)})
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As WorkPoint
            Get
                Return ByIndexOrName(Index, Function(p) p.Name)
            End Get
        End Property

        ''' <summary>
        ''' Construction is ignored here, unlike Inventor, where it makes a construction work point
        ''' that the browser does not show.
        ''' </summary>
        Public Function AddFixed(ByVal Point As Object, Optional ByVal Construction As Boolean = False) As WorkPoint
            Dim c() As Double = WorkPlanes.PointOf(Point)
            Dim objPoint As New WorkPoint With {.Name = "Work Point" & Items.Count, .X = c(0), .Y = c(1), .Z = c(2)}
            Items.Add(objPoint)
            Return objPoint
        End Function
    End Class

    Public Class Parameter
        Private m_strName As String
        Friend Owner As Parameters
        Public Property Value As Object

        ''' As in Inventor, a name must start with a letter, hold only letters, digits and underscores, and be free in the
        ''' document; otherwise setting it raises an error.
        Public Property Name As String
            Get
                Return m_strName
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) OrElse Not Char.IsLetter(value(0)) OrElse Not value.All(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c) Then
                    Throw New ArgumentException("""" & value & """ is not a valid parameter name.")
                End If
                If Owner IsNot Nothing AndAlso Owner.Items.Exists(Function(p) p IsNot Me AndAlso p.Name = value) Then
                    Throw New ArgumentException("The parameter name """ & value & """ is taken.")
                End If
                m_strName = value
            End Set
        End Property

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

        ''' A parameter not named gets the next free model parameter name (d0, d1 ...).
        Friend Function Make(ByVal dblValue As Double, Optional ByVal strName As String = Nothing) As Parameter
            Dim n As Integer = Items.Count
            Do While strName Is Nothing AndAlso Items.Exists(Function(p) p.Name = "d" & n)
                n += 1
            Loop
            Dim objParam As New Parameter With {.Name = If(strName, "d" & n), .Value = dblValue, .Owner = Me}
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
