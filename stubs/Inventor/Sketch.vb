' Stand-in for the Autodesk Inventor API: only the types and members this program calls. Not the real product.
' Sketches with their entities (real coordinates), profiles, dimensions and constraints.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text

Namespace Inventor

    ''' <summary>
    ''' Models the sketches of a part: each PlanarSketch keeps separate lists of points, lines,
    ''' arcs, circles and splines, plus dimensions whose values are part parameters and constraints
    ''' that only record the entities they tie. Curves share SketchPoint objects, so a point passed
    ''' in again through PointFrom, or kept by Merge, is the same object for every curve, constraint
    ''' and dimension that uses it. Most entities' Delete also removes the constraints and
    ''' dimensions that name the entity. WriteEntities writes one text line for each entity,
    ''' dimension and constraint, and ReadLine reads back the line, arc, circle, spline, point and
    ''' dimension lines. Sketch3D is a smaller variant that holds only 3D splines.
    ''' </summary>
    Public Enum SplineFitMethodEnum
        kSmoothSplineFit = 84737
        kSweetSplineFit = 84738
        kACADSplineFit = 84739
    End Enum

    Public Enum LineTypeEnum
        kDefaultLineType = 37633
        kContinuousLineType = 37634
        kDashDottedLineType = 37638
    End Enum

    ''' The kinds of sketch constraint (only the ground value is Inventor's; the others are the stand-in's own numbers).
    Public Enum ObjectTypeEnum
        kGroundConstraintObject = 83972
        kHorizontalConstraintObject
        kVerticalConstraintObject
        kEqualLengthConstraintObject
        kEqualRadiusConstraintObject
        kParallelConstraintObject
        kTangentSketchConstraintObject
        kCollinearConstraintObject
        kPerpendicularConstraintObject
        kCoincidentConstraintObject
        kMidpointConstraintObject
        kConcentricConstraintObject
    End Enum

    Public Enum DimensionOrientationEnum
        kHorizontalDim = 19202
        kVerticalDim = 19203
    End Enum

    ''' Declared by the program but never given a value here.
    Public Class Geometry
    End Class

    ''' Declared by the program but never given a value here.
    Public Class SketchPoint2D
    End Class

    ''' What every sketch has: its entities, dimensions and constraints.
    Public Class Sketch
        Public Property Name As String
        Public Property Visible As Boolean = True
        ''' <summary>
        ''' This value is only stored, and nothing in this stub is recomputed either way; in
        ''' Inventor, setting it to True holds back the sketch's constraint solving until it is set
        ''' to False again.
        ''' </summary>
        Public Property DeferUpdates As Boolean
        Friend ReadOnly Owner As PartComponentDefinition
        Public ReadOnly Property SketchPoints As New SketchPoints(Me)
        Public ReadOnly Property SketchLines As New SketchLines(Me)
        Public ReadOnly Property SketchArcs As New SketchArcs(Me)
        Public ReadOnly Property SketchCircles As New SketchCircles(Me)
        Public ReadOnly Property SketchSplines As New SketchSplines(Me)
        Public ReadOnly Property DimensionConstraints As New DimensionConstraints(Me)
        Public ReadOnly Property GeometricConstraints As New GeometricConstraints(Me)
        ''' Points and lines projected from work geometry, in the order made.
        Friend ReadOnly ProjectedEntities As New List(Of SketchEntity)

        Friend Sub New(ByVal objOwner As PartComponentDefinition)
            Owner = objOwner
        End Sub

        ''' The curves of the sketch (lines, arcs, circles, splines).
        Friend Function AllCurves() As List(Of SketchEntity)
            Dim colCurves As New List(Of SketchEntity)
            colCurves.AddRange(SketchLines.Items)
            colCurves.AddRange(SketchArcs.Items)
            colCurves.AddRange(SketchCircles.Items)
            colCurves.AddRange(SketchSplines.Items)
            Return colCurves
        End Function

        ''' A point given as coordinates becomes a new sketch point; a sketch point is shared.
        Friend Function PointFrom(ByVal obj As Object) As SketchPoint
            If TypeOf obj Is SketchPoint Then Return obj
            Dim p As Point2d = obj
            Return SketchPoints.Make(p.X, p.Y)
        End Function

        Friend Sub WriteEntities(ByVal sb As StringBuilder)
            For Each objLine As SketchLine In SketchLines.Items
                If objLine.Projected <> "" Then Continue For
                sb.Append("  line ").Append(objLine.StartSketchPoint.Text()).Append("-").Append(objLine.EndSketchPoint.Text()).Append(objLine.Flags()).Append(vbCrLf)
            Next
            For Each objArc As SketchArc In SketchArcs.Items
                sb.Append("  arc center ").Append(objArc.CenterSketchPoint.Text()).Append(" start ").Append(objArc.StartSketchPoint.Text())
                sb.Append(" end ").Append(objArc.EndSketchPoint.Text()).Append(objArc.Flags()).Append(vbCrLf)
            Next
            For Each objCircle As SketchCircle In SketchCircles.Items
                sb.Append("  circle center ").Append(objCircle.CenterSketchPoint.Text()).Append(" radius ").Append(Fmt.N(objCircle.Radius)).Append(objCircle.Flags()).Append(vbCrLf)
            Next
            For Each objSpline As SketchSpline In SketchSplines.Items
                sb.Append("  spline ").Append(objSpline.FitMethod.ToString()).Append(" fit")
                For Each objPoint As SketchPoint In objSpline.FitPoints.Items
                    sb.Append(" ").Append(objPoint.Text())
                Next
                sb.Append(objSpline.Flags()).Append(vbCrLf)
            Next
            For Each objPoint As SketchPoint In SketchPoints.Items
                If objPoint.Standalone Then sb.Append("  point ").Append(objPoint.Text()).Append(vbCrLf)
            Next
            For Each objEntity As SketchEntity In ProjectedEntities
                sb.Append("  projected ").Append(objEntity.Projected).Append(" as ").Append(objEntity.Describe(False)).Append(vbCrLf)
            Next
            For Each objDim As DimensionConstraint In DimensionConstraints.Items
                sb.Append("  dimension ").Append(objDim.Parameter.Name).Append("=").Append(Fmt.V(objDim.Parameter.Value)).Append(objDim.Text()).Append(vbCrLf)
            Next
            For Each objCon As GeometricConstraint In GeometricConstraints.Items
                sb.Append("  constraint ").Append(objCon.Text()).Append(vbCrLf)
            Next
        End Sub

        ''' Reads one entity line written by WriteEntities.
        Friend Sub ReadLine(ByVal strLine As String)
            Dim strWords() As String = strLine.Split(" "c)
            Dim blnConstruction As Boolean = strLine.EndsWith(" construction")
            Dim objEntity As SketchEntity = Nothing
            Select Case strWords(0)
                Case "line"
                    Dim strEnds() As String = strWords(1).Split(New String() {")-("}, StringSplitOptions.None)
                    Dim a() As Double = Fmt.Coords(strEnds(0)), b() As Double = Fmt.Coords(strEnds(1))
                    objEntity = SketchLines.AddByTwoPoints(New Point2d(a(0), a(1)), New Point2d(b(0), b(1)))
                Case "arc"
                    Dim c() As Double = Fmt.Coords(strWords(2)), s() As Double = Fmt.Coords(strWords(4)), e() As Double = Fmt.Coords(strWords(6))
                    objEntity = SketchArcs.AddByCenterStartEndPoint(New Point2d(c(0), c(1)), New Point2d(s(0), s(1)), New Point2d(e(0), e(1)), True)
                Case "circle"
                    Dim c() As Double = Fmt.Coords(strWords(2))
                    objEntity = SketchCircles.AddByCenterRadius(New Point2d(c(0), c(1)), Fmt.D(strWords(4)))
                Case "spline"
                    Dim colPoints As New ObjectCollection()
                    For i As Integer = 3 To strWords.Length - 1
                        If strWords(i).StartsWith("(") Then
                            Dim p() As Double = Fmt.Coords(strWords(i))
                            colPoints.Add(New Point2d(p(0), p(1)))
                        End If
                    Next
                    objEntity = SketchSplines.Add(colPoints, [Enum].Parse(GetType(SplineFitMethodEnum), strWords(1)))
                Case "point"
                    Dim p() As Double = Fmt.Coords(strWords(1))
                    SketchPoints.Make(p(0), p(1)).Standalone = True
                Case "dimension"
                    Dim strRest As String = strLine.Substring("dimension ".Length)
                    Dim intEq As Integer = strRest.IndexOf("="c)
                    Dim intEnd As Integer = strRest.IndexOf(" "c, intEq)
                    If intEnd < 0 Then intEnd = strRest.Length
                    DimensionConstraints.Make(Fmt.D(strRest.Substring(intEq + 1, intEnd - intEq - 1)), strRest.Substring(0, intEq)).Kind = strRest.Substring(intEnd)
            End Select
            If objEntity IsNot Nothing Then objEntity.Construction = blnConstruction
        End Sub
    End Class

    ''' A 2D sketch on a work plane.
    Public Class PlanarSketch
        Inherits Sketch
        Friend ReadOnly Plane As WorkPlane
        Public ReadOnly Property Profiles As New Profiles(Me)

        Friend Sub New(ByVal objOwner As PartComponentDefinition, ByVal objPlane As WorkPlane)
            MyBase.New(objOwner)
            Plane = objPlane
        End Sub

        ''' The model point's coordinates in the sketch plane.
        Public Function ModelToSketchSpace(ByVal ModelPoint As Point) As Point2d
            Dim d() As Double = {ModelPoint.X - Plane.Origin(0), ModelPoint.Y - Plane.Origin(1), ModelPoint.Z - Plane.Origin(2)}
            Return New Point2d(Geo.Dot(d, Plane.XAxis), Geo.Dot(d, Plane.YAxis))
        End Function

        ''' Puts the sketch in edit: it becomes its document's activated object and the document the active one.
        Public Sub Edit()
            Dim objDoc As PartDocument = Owner.Document
            objDoc.EditObject = Me
            objDoc.App.Documents.Active = objDoc
        End Sub

        ''' Leaves sketch edit.
        Public Sub ExitEdit()
            If Owner.Document.EditObject Is Me Then Owner.Document.EditObject = Nothing
        End Sub

        ''' The work point (as a sketch point) or work axis (as a line one unit long from the point nearest the axis'
        ''' origin; a point where the axis pierces the sketch plane) in this sketch. Projecting the same item again gives
        ''' the projection made before.
        Public Function AddByProjectingEntity(ByVal Entity As Object) As SketchEntity
            Dim strName As String
            Dim o() As Double, d() As Double = Nothing
            If TypeOf Entity Is WorkPoint Then
                Dim objPoint As WorkPoint = Entity
                strName = objPoint.Name : o = {objPoint.X, objPoint.Y, objPoint.Z}
            ElseIf TypeOf Entity Is WorkAxis Then
                Dim objAxis As WorkAxis = Entity
                strName = objAxis.Name : o = objAxis.Origin : d = {Geo.Dot(objAxis.Direction, Plane.XAxis), Geo.Dot(objAxis.Direction, Plane.YAxis)}
            Else
                Throw New ArgumentException("Only work points and work axes are projected here.")
            End If
            Dim objDone As SketchEntity = ProjectedEntities.Find(Function(e) e.Projected = strName AndAlso Not e.Deleted)
            If objDone IsNot Nothing Then Return objDone
            Dim p As Point2d = ModelToSketchSpace(New Point(o(0), o(1), o(2)))
            Dim objEntity As SketchEntity
            If d Is Nothing OrElse Math.Sqrt(d(0) * d(0) + d(1) * d(1)) < 0.000000001 Then
                objEntity = SketchPoints.Make(p.X, p.Y)
            Else
                Dim l As Double = Math.Sqrt(d(0) * d(0) + d(1) * d(1))
                objEntity = SketchLines.AddByTwoPoints(p, New Point2d(p.X + d(0) / l, p.Y + d(1) / l))
            End If
            objEntity.Projected = strName
            ProjectedEntities.Add(objEntity)
            Return objEntity
        End Function

        Friend Sub WriteText(ByVal sb As StringBuilder)
            sb.Append("sketch ").Append(Name).Append(" on ").Append(Plane.Name).Append(If(Visible, "", " hidden")).Append(vbCrLf)
            WriteEntities(sb)
        End Sub
    End Class

    Public Class Sketches
        Inherits ItemList(Of PlanarSketch)
        Private ReadOnly m_objDef As PartComponentDefinition
        Private m_intMade As Integer

        Friend Sub New(ByVal objDef As PartComponentDefinition)
            m_objDef = objDef
        End Sub

        ''' <summary>
        ''' UseFaceEdges is ignored here; in Inventor, True with a planar face projects that face's
        ''' edges into the new sketch. PlanarEntity is converted to the WorkPlane that the
        ''' PlanarSketch constructor takes, so anything but a WorkPlane fails that conversion here.
        ''' </summary>
        Public Function Add(ByVal PlanarEntity As Object, Optional ByVal UseFaceEdges As Boolean = False) As PlanarSketch
            m_intMade += 1
            Dim objSketch As New PlanarSketch(m_objDef, PlanarEntity) With {.Name = "Sketch" & m_intMade}
            Items.Add(objSketch)
            Return objSketch
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As PlanarSketch
            Get
                Return ByIndexOrName(Index, Function(s) s.Name)
            End Get
        End Property
    End Class

    ''' The curves found closed or open in a sketch, made by AddForSolid.
    Public Class Profile
        Friend ReadOnly Sketch As PlanarSketch
        Private ReadOnly m_colPaths As New List(Of ProfilePath)
        Friend Deleted As Boolean

        Friend Sub New(ByVal objSketch As PlanarSketch)
            Sketch = objSketch
            m_colPaths.Add(New ProfilePath With {.Closed = IsClosed(objSketch)})
        End Sub

        ''' Closed when every end point of the non-construction curves is shared by an even number of curve ends.
        Private Shared Function IsClosed(ByVal objSketch As PlanarSketch) As Boolean
            ' Closedness here rests only on counting curve ends at coordinates rounded to six
            ' decimals. Inventor instead finds the regions that the curves actually bound.
            Dim colEnds As New Dictionary(Of String, Integer)
            Dim intCurves As Integer = 0
            Dim add As Action(Of SketchPoint) = Sub(p)
                                                     Dim strKey As String = Fmt.P(Math.Round(p.Geometry.X, 6), Math.Round(p.Geometry.Y, 6))
                                                     colEnds(strKey) = If(colEnds.ContainsKey(strKey), colEnds(strKey), 0) + 1
                                                 End Sub
            For Each objLine As SketchLine In objSketch.SketchLines.Items
                If objLine.Construction OrElse objLine.Projected <> "" Then Continue For
                intCurves += 1 : add(objLine.StartSketchPoint) : add(objLine.EndSketchPoint)
            Next
            For Each objArc As SketchArc In objSketch.SketchArcs.Items
                If objArc.Construction Then Continue For
                intCurves += 1 : add(objArc.StartSketchPoint) : add(objArc.EndSketchPoint)
            Next
            For Each objSpline As SketchSpline In objSketch.SketchSplines.Items
                If objSpline.Construction Then Continue For
                intCurves += 1 : add(objSpline.StartSketchPoint) : add(objSpline.EndSketchPoint)
            Next
            For Each objCircle As SketchCircle In objSketch.SketchCircles.Items
                If Not objCircle.Construction Then intCurves += 1
            Next
            If intCurves = 0 Then Return False
            For Each intCount As Integer In colEnds.Values
                If intCount Mod 2 <> 0 Then Return False
            Next
            Return True
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As ProfilePath
            Get
                Return m_colPaths(Index - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_colPaths.Count
            End Get
        End Property

        Public Sub Delete()
            Deleted = True
        End Sub
    End Class

    Public Class ProfilePath
        Public Property Closed As Boolean
    End Class

    Public Class Profiles
        Private ReadOnly m_objSketch As PlanarSketch

        Friend Sub New(ByVal objSketch As PlanarSketch)
            m_objSketch = objSketch
        End Sub

        ''' <summary>
        ''' Combine, Curves and Faces are ignored, and the whole sketch is judged at once; in
        ''' Inventor, Curves limits the profile to the sketch entities given. The result here always
        ''' holds exactly one path, whereas Inventor gives one path for each loop it finds.
        ''' </summary>
        Public Function AddForSolid(Optional ByVal Combine As Boolean = True, Optional ByVal Curves As Object = Nothing, Optional ByVal Faces As Object = Nothing) As Profile
            Return New Profile(m_objSketch)
        End Function
    End Class

    ''' What every sketch entity has.
    Public MustInherit Class SketchEntity
        Friend ReadOnly Sketch As Sketch
        Public Property Construction As Boolean
        Friend Deleted As Boolean
        ''' The name of the work geometry this entity was projected from, or "".
        Friend Projected As String = ""

        Friend Sub New(ByVal objSketch As Sketch)
            Sketch = objSketch
        End Sub

        ''' The geometric constraints that use this entity.
        Public ReadOnly Property Constraints As GeometricConstraintsEnumerator
            Get
                Return New GeometricConstraintsEnumerator(Sketch.GeometricConstraints.Items.FindAll(Function(c) c.Uses(Me)))
            End Get
        End Property

        Friend Function Flags() As String
            Return If(Construction, " construction", "")
        End Function

        ''' The entity in words for a constraint or dimension line ("line (0,0)-(1,0)"); a projection by its source.
        Friend Function Describe(Optional ByVal blnBySource As Boolean = True) As String
            If blnBySource AndAlso Projected <> "" Then Return "projected " & Projected
            Return Shape()
        End Function

        Friend MustOverride Function Shape() As String

        ''' Puts objNew wherever this entity uses objOld (SketchPoint.Merge).
        Friend Overridable Sub ReplacePoint(ByVal objOld As SketchPoint, ByVal objNew As SketchPoint)
        End Sub

        Public MustOverride Sub Delete()

        ''' As in Inventor, the constraints and dimensions on a deleted entity go with it, and so do the dimensions' parameters.
        Friend Sub DeleteConstraints()
            Sketch.GeometricConstraints.Items.RemoveAll(Function(c) c.Uses(Me))
            For Each objDim As DimensionConstraint In Sketch.DimensionConstraints.Items.FindAll(Function(d) d.Entities.Contains(Me))
                Sketch.DimensionConstraints.Items.Remove(objDim)
                If Sketch.Owner IsNot Nothing Then Sketch.Owner.Parameters.Items.Remove(objDim.Parameter)
            Next
        End Sub
    End Class

    Public Class SketchPoint
        Inherits SketchEntity
        Friend Standalone As Boolean
        Private m_objGeometry As Point2d

        Friend Sub New(ByVal objSketch As Sketch, ByVal x As Double, ByVal y As Double)
            MyBase.New(objSketch)
            m_objGeometry = New Point2d(x, y)
        End Sub

        Public ReadOnly Property Geometry As Point2d
            Get
                Return New Point2d(m_objGeometry.X, m_objGeometry.Y)
            End Get
        End Property

        Public Sub MoveTo(ByVal Position As Point2d)
            m_objGeometry = New Point2d(Position.X, Position.Y)
        End Sub

        ''' Merges Point into this point: every curve, constraint and dimension that used Point uses this one, and Point
        ''' is removed. Points of another sketch, or the point itself, raise an error.
        Public Sub Merge(ByVal Point As SketchPoint)
            If Point Is Me OrElse Point Is Nothing OrElse Point.Sketch IsNot Sketch Then Throw New ArgumentException("The points cannot be merged.")
            For Each objEntity As SketchEntity In Sketch.AllCurves()
                objEntity.ReplacePoint(Point, Me)
            Next
            For Each objCon As GeometricConstraint In Sketch.GeometricConstraints.Items
                objCon.ReplacePoint(Point, Me)
            Next
            For Each objDim As DimensionConstraint In Sketch.DimensionConstraints.Items
                objDim.ReplacePoint(Point, Me)
            Next
            If Point.Standalone Then Standalone = True
            Point.Deleted = True
            Sketch.SketchPoints.Items.Remove(Point)
            Sketch.ProjectedEntities.Remove(Point)
        End Sub

        Friend Overrides Function Shape() As String
            Return "point " & Text()
        End Function

        ''' Removes the point; a spline loses it as a fit point.
        Public Overrides Sub Delete()
            Deleted = True
            Sketch.SketchPoints.Items.Remove(Me)
            DeleteConstraints()
            For Each objSpline As SketchSpline In Sketch.SketchSplines.Items
                objSpline.FitPoints.Items.Remove(Me)
            Next
        End Sub

        Friend Function Text() As String
            Return Fmt.P(m_objGeometry.X, m_objGeometry.Y)
        End Function
    End Class

    Public Class SketchPoints
        Inherits ItemList(Of SketchPoint)
        Private ReadOnly m_objSketch As Sketch

        Friend Sub New(ByVal objSketch As Sketch)
            m_objSketch = objSketch
        End Sub

        Friend Function Make(ByVal x As Double, ByVal y As Double) As SketchPoint
            Dim objPoint As New SketchPoint(m_objSketch, x, y)
            Items.Add(objPoint)
            Return objPoint
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SketchPoint
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    Public Class SketchLine
        Inherits SketchEntity
        Public ReadOnly Property StartSketchPoint As SketchPoint
        Public ReadOnly Property EndSketchPoint As SketchPoint
        Public Property LineType As LineTypeEnum = LineTypeEnum.kDefaultLineType

        Friend Sub New(ByVal objSketch As Sketch, ByVal objStart As SketchPoint, ByVal objEnd As SketchPoint)
            MyBase.New(objSketch)
            StartSketchPoint = objStart
            EndSketchPoint = objEnd
        End Sub

        Public Overrides Sub Delete()
            Deleted = True
            Sketch.SketchLines.Items.Remove(Me)
            DeleteConstraints()
        End Sub

        Friend Overrides Function Shape() As String
            Return "line " & StartSketchPoint.Text() & "-" & EndSketchPoint.Text()
        End Function

        Friend Overrides Sub ReplacePoint(ByVal objOld As SketchPoint, ByVal objNew As SketchPoint)
            If _StartSketchPoint Is objOld Then _StartSketchPoint = objNew
            If _EndSketchPoint Is objOld Then _EndSketchPoint = objNew
        End Sub
    End Class

    Public Class SketchLines
        Inherits ItemList(Of SketchLine)
        Private ReadOnly m_objSketch As Sketch

        Friend Sub New(ByVal objSketch As Sketch)
            m_objSketch = objSketch
        End Sub

        ''' Each end is a Point2d (a new point) or an existing SketchPoint (shared).
        Public Function AddByTwoPoints(ByVal StartPoint As Object, ByVal EndPoint As Object) As SketchLine
            Dim objLine As New SketchLine(m_objSketch, m_objSketch.PointFrom(StartPoint), m_objSketch.PointFrom(EndPoint))
            Items.Add(objLine)
            Return objLine
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SketchLine
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    Public Class SketchArc
        Inherits SketchEntity
        Public ReadOnly Property CenterSketchPoint As SketchPoint
        Public ReadOnly Property StartSketchPoint As SketchPoint
        Public ReadOnly Property EndSketchPoint As SketchPoint

        Friend Sub New(ByVal objSketch As Sketch, ByVal objCenter As SketchPoint, ByVal objStart As SketchPoint, ByVal objEnd As SketchPoint)
            MyBase.New(objSketch)
            CenterSketchPoint = objCenter
            StartSketchPoint = objStart
            EndSketchPoint = objEnd
        End Sub

        Public Overrides Sub Delete()
            Deleted = True
            Sketch.SketchArcs.Items.Remove(Me)
            DeleteConstraints()
        End Sub

        Friend Overrides Function Shape() As String
            Return "arc center " & CenterSketchPoint.Text() & " start " & StartSketchPoint.Text() & " end " & EndSketchPoint.Text()
        End Function

        Friend Overrides Sub ReplacePoint(ByVal objOld As SketchPoint, ByVal objNew As SketchPoint)
            If _CenterSketchPoint Is objOld Then _CenterSketchPoint = objNew
            If _StartSketchPoint Is objOld Then _StartSketchPoint = objNew
            If _EndSketchPoint Is objOld Then _EndSketchPoint = objNew
        End Sub
    End Class

    Public Class SketchArcs
        Inherits ItemList(Of SketchArc)
        Private ReadOnly m_objSketch As Sketch

        Friend Sub New(ByVal objSketch As Sketch)
            m_objSketch = objSketch
        End Sub

        ''' As in Inventor, the arc always runs counter-clockwise from its start point to its end point: a clockwise arc
        ''' (CounterClockwise False) is kept with its ends swapped.
        Public Function AddByCenterStartEndPoint(ByVal CenterPoint As Object, ByVal StartPoint As Object, ByVal EndPoint As Object, Optional ByVal CounterClockwise As Boolean = True) As SketchArc
            Dim objStart As SketchPoint = m_objSketch.PointFrom(StartPoint), objEnd As SketchPoint = m_objSketch.PointFrom(EndPoint)
            Dim objArc As SketchArc
            If CounterClockwise Then
                objArc = New SketchArc(m_objSketch, m_objSketch.PointFrom(CenterPoint), objStart, objEnd)
            Else
                objArc = New SketchArc(m_objSketch, m_objSketch.PointFrom(CenterPoint), objEnd, objStart)
            End If
            Items.Add(objArc)
            Return objArc
        End Function

        ''' The arc from StartPoint through PointOnArc to EndPoint (ends as Point2d or SketchPoint); kept counter-clockwise
        ''' from start to end, so a clockwise run has its ends swapped. Three points in line raise an error.
        Public Function AddByThreePoints(ByVal StartPoint As Object, ByVal PointOnArc As Object, ByVal EndPoint As Object) As SketchArc
            Dim a As Point2d = Position(StartPoint), b As Point2d = Position(PointOnArc), c As Point2d = Position(EndPoint)
            Dim dblCross As Double = (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)
            If Math.Abs(dblCross) < 0.000000000001 Then Throw New ArgumentException("The three points are in line.")
            Dim dblA As Double = a.X * a.X + a.Y * a.Y, dblB As Double = b.X * b.X + b.Y * b.Y, dblC As Double = c.X * c.X + c.Y * c.Y
            Dim dblD As Double = 2 * (a.X * (b.Y - c.Y) + b.X * (c.Y - a.Y) + c.X * (a.Y - b.Y))
            Dim objCenter As New Point2d((dblA * (b.Y - c.Y) + dblB * (c.Y - a.Y) + dblC * (a.Y - b.Y)) / dblD,
                                         (dblA * (c.X - b.X) + dblB * (a.X - c.X) + dblC * (b.X - a.X)) / dblD)
            Return AddByCenterStartEndPoint(objCenter, StartPoint, EndPoint, dblCross > 0)
        End Function

        Private Shared Function Position(ByVal obj As Object) As Point2d
            If TypeOf obj Is SketchPoint Then Return CType(obj, SketchPoint).Geometry
            Return obj
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SketchArc
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    Public Class SketchCircle
        Inherits SketchEntity
        Public ReadOnly Property CenterSketchPoint As SketchPoint
        Public Property Radius As Double

        Friend Sub New(ByVal objSketch As Sketch, ByVal objCenter As SketchPoint, ByVal dblRadius As Double)
            MyBase.New(objSketch)
            CenterSketchPoint = objCenter
            Radius = dblRadius
        End Sub

        Public Overrides Sub Delete()
            Deleted = True
            Sketch.SketchCircles.Items.Remove(Me)
            DeleteConstraints()
        End Sub

        Friend Overrides Function Shape() As String
            Return "circle center " & CenterSketchPoint.Text() & " radius " & Fmt.N(Radius)
        End Function

        Friend Overrides Sub ReplacePoint(ByVal objOld As SketchPoint, ByVal objNew As SketchPoint)
            If _CenterSketchPoint Is objOld Then _CenterSketchPoint = objNew
        End Sub
    End Class

    Public Class SketchCircles
        Inherits ItemList(Of SketchCircle)
        Private ReadOnly m_objSketch As Sketch

        Friend Sub New(ByVal objSketch As Sketch)
            m_objSketch = objSketch
        End Sub

        Public Function AddByCenterRadius(ByVal CenterPoint As Object, ByVal Radius As Double) As SketchCircle
            Dim objCircle As New SketchCircle(m_objSketch, m_objSketch.PointFrom(CenterPoint), Radius)
            Items.Add(objCircle)
            Return objCircle
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SketchCircle
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    Public Class SketchSpline
        Inherits SketchEntity
        Public ReadOnly Property FitPoints As SketchPointsEnumerator
        Public Property FitMethod As SplineFitMethodEnum

        Friend Sub New(ByVal objSketch As Sketch, ByVal colPoints As List(Of SketchPoint), ByVal enmFit As SplineFitMethodEnum)
            MyBase.New(objSketch)
            FitPoints = New SketchPointsEnumerator(colPoints)
            FitMethod = enmFit
        End Sub

        Public ReadOnly Property FitPointCount As Integer
            Get
                Return FitPoints.Count
            End Get
        End Property

        Public ReadOnly Property StartSketchPoint As SketchPoint
            Get
                Return FitPoints.Items(0)
            End Get
        End Property

        Public ReadOnly Property EndSketchPoint As SketchPoint
            Get
                Return FitPoints.Items(FitPoints.Items.Count - 1)
            End Get
        End Property

        ''' Inserts a new fit point after (or before) the fit point at Index.
        Public Function InsertFitPoint(ByVal Point As Point2d, ByVal Index As Integer, Optional ByVal InsertAfter As Boolean = True) As SketchPoint
            Dim objPoint As SketchPoint = Sketch.SketchPoints.Make(Point.X, Point.Y)
            FitPoints.Items.Insert(If(InsertAfter, Index, Index - 1), objPoint)
            Return objPoint
        End Function

        ''' <summary>
        ''' Unlike the other entities' Delete, this leaves in place the constraints and dimensions
        ''' that use the spline; Inventor removes them along with a deleted entity.
        ''' </summary>
        Public Overrides Sub Delete()
            Deleted = True
            Sketch.SketchSplines.Items.Remove(Me)
        End Sub

        Friend Overrides Function Shape() As String
            Return "spline " & StartSketchPoint.Text() & "-" & EndSketchPoint.Text()
        End Function

        Friend Overrides Sub ReplacePoint(ByVal objOld As SketchPoint, ByVal objNew As SketchPoint)
            For i As Integer = 0 To FitPoints.Items.Count - 1
                If FitPoints.Items(i) Is objOld Then FitPoints.Items(i) = objNew
            Next
        End Sub
    End Class

    Public Class SketchSplines
        Inherits ItemList(Of SketchSpline)
        Private ReadOnly m_objSketch As Sketch

        Friend Sub New(ByVal objSketch As Sketch)
            m_objSketch = objSketch
        End Sub

        ''' A spline through the points (Point2d or SketchPoint items of the collection).
        Public Function Add(ByVal FitPoints As ObjectCollection, Optional ByVal FitMethod As SplineFitMethodEnum = SplineFitMethodEnum.kSweetSplineFit) As SketchSpline
            If FitPoints.Count < 2 Then Throw New ArgumentException("A spline needs at least two points.")
            Dim colPoints As New List(Of SketchPoint)
            For Each obj As Object In FitPoints.Items
                colPoints.Add(m_objSketch.PointFrom(obj))
            Next
            Dim objSpline As New SketchSpline(m_objSketch, colPoints, FitMethod)
            Items.Add(objSpline)
            Return objSpline
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SketchSpline
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    Public Class SketchPointsEnumerator
        Inherits ItemList(Of SketchPoint)

        Friend Sub New(ByVal colPoints As List(Of SketchPoint))
            Items.AddRange(colPoints)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SketchPoint
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    ''' A sketch dimension; its value is a parameter of the part. It keeps what it measures (for the saved text).
    Public Class DimensionConstraint
        Public ReadOnly Property Parameter As Parameter
        ''' What is measured ("horizontal", "angle", "diameter" ...); a dimension read back keeps the rest of its line.
        Friend Kind As String = ""
        Friend ReadOnly Entities As New List(Of SketchEntity)

        Friend Sub New(ByVal objParam As Parameter)
            Parameter = objParam
        End Sub

        Friend Function Text() As String
            Dim sb As New StringBuilder(If(Entities.Count = 0, Kind, " " & Kind))
            For Each objEntity As SketchEntity In Entities
                sb.Append(" ").Append(objEntity.Describe())
            Next
            Return sb.ToString()
        End Function

        Friend Sub ReplacePoint(ByVal objOld As SketchPoint, ByVal objNew As SketchPoint)
            For i As Integer = 0 To Entities.Count - 1
                If Entities(i) Is objOld Then Entities(i) = objNew
            Next
        End Sub
    End Class

    Public Class DimensionConstraints
        Inherits ItemList(Of DimensionConstraint)
        Private ReadOnly m_objSketch As Sketch

        Friend Sub New(ByVal objSketch As Sketch)
            m_objSketch = objSketch
        End Sub

        ''' A dimension of the value given; a name not given is the part's next model parameter name (d0, d1 ...).
        Friend Function Make(ByVal dblValue As Double, ByVal strName As String) As DimensionConstraint
            Dim objParam As Parameter
            If m_objSketch.Owner IsNot Nothing Then
                If strName IsNot Nothing Then objParam = m_objSketch.Owner.Parameters.Items.Find(Function(p) p.Name = strName) Else objParam = Nothing
                If objParam Is Nothing Then objParam = m_objSketch.Owner.Parameters.Make(dblValue, strName)
            Else
                objParam = New Parameter With {.Name = If(strName, "d" & Items.Count), .Value = dblValue}
            End If
            Dim objDim As New DimensionConstraint(objParam)
            Items.Add(objDim)
            Return objDim
        End Function

        Private Function Measure(ByVal dblValue As Double, ByVal strKind As String, ByVal ParamArray objEntities() As SketchEntity) As DimensionConstraint
            For Each objEntity As SketchEntity In objEntities
                If objEntity Is Nothing OrElse objEntity.Sketch IsNot m_objSketch Then Throw New ArgumentException("The entity is not in this sketch.")
            Next
            Dim objDim As DimensionConstraint = Make(dblValue, Nothing)
            objDim.Kind = strKind
            objDim.Entities.AddRange(objEntities)
            Return objDim
        End Function

        ''' The horizontal or vertical distance between two sketch points, as they lie now.
        Public Function AddTwoPointDistance(ByVal PointOne As SketchPoint, ByVal PointTwo As SketchPoint, ByVal Orientation As DimensionOrientationEnum, ByVal TextPoint As Point2d) As DimensionConstraint
            If PointOne Is PointTwo Then Throw New ArgumentException("The two points are the same point.")
            Dim a As Point2d = PointOne.Geometry, b As Point2d = PointTwo.Geometry
            Select Case Orientation
                Case DimensionOrientationEnum.kHorizontalDim : Return Measure(Math.Abs(b.X - a.X), "horizontal", PointOne, PointTwo)
                Case DimensionOrientationEnum.kVerticalDim : Return Measure(Math.Abs(b.Y - a.Y), "vertical", PointOne, PointTwo)
                Case Else : Throw New ArgumentException("Unknown orientation.")
            End Select
        End Function

        ''' The angle (radians) between two lines, in the corner where the text point lies, as Inventor picks it.
        Public Function AddTwoLineAngle(ByVal LineOne As SketchLine, ByVal LineTwo As SketchLine, ByVal TextPoint As Point2d) As DimensionConstraint
            Dim p1 As Point2d = LineOne.StartSketchPoint.Geometry, p2 As Point2d = LineTwo.StartSketchPoint.Geometry
            Dim d1() As Double = {LineOne.EndSketchPoint.Geometry.X - p1.X, LineOne.EndSketchPoint.Geometry.Y - p1.Y}
            Dim d2() As Double = {LineTwo.EndSketchPoint.Geometry.X - p2.X, LineTwo.EndSketchPoint.Geometry.Y - p2.Y}
            Dim dblDet As Double = d1(0) * d2(1) - d1(1) * d2(0)
            If Math.Abs(dblDet) < 0.000000000001 Then Throw New ArgumentException("The lines are parallel.")
            ' The corner where they cross, then the text point as a*d1 + b*d2 from there: the signs of a and b pick the rays.
            Dim t As Double = ((p2.X - p1.X) * d2(1) - (p2.Y - p1.Y) * d2(0)) / dblDet
            Dim ox As Double = p1.X + t * d1(0), oy As Double = p1.Y + t * d1(1)
            Dim a As Double = ((TextPoint.X - ox) * d2(1) - (TextPoint.Y - oy) * d2(0)) / dblDet
            Dim b As Double = (d1(0) * (TextPoint.Y - oy) - d1(1) * (TextPoint.X - ox)) / dblDet
            Dim s1 As Double = If(a < 0, -1, 1), s2 As Double = If(b < 0, -1, 1)
            Dim dblCos As Double = s1 * s2 * (d1(0) * d2(0) + d1(1) * d2(1)) / (Math.Sqrt(d1(0) * d1(0) + d1(1) * d1(1)) * Math.Sqrt(d2(0) * d2(0) + d2(1) * d2(1)))
            Return Measure(Math.Acos(Math.Max(-1.0, Math.Min(1.0, dblCos))), "angle", LineOne, LineTwo)
        End Function

        ''' The diameter of an arc or circle.
        Public Function AddDiameter(ByVal ArcOrCircle As SketchEntity, ByVal TextPoint As Point2d) As DimensionConstraint
            If TypeOf ArcOrCircle Is SketchCircle Then Return Measure(2 * CType(ArcOrCircle, SketchCircle).Radius, "diameter", ArcOrCircle)
            If TypeOf ArcOrCircle Is SketchArc Then
                Dim objArc As SketchArc = ArcOrCircle
                Dim c As Point2d = objArc.CenterSketchPoint.Geometry, s As Point2d = objArc.StartSketchPoint.Geometry
                Return Measure(2 * Math.Sqrt((s.X - c.X) ^ 2 + (s.Y - c.Y) ^ 2), "diameter", ArcOrCircle)
            End If
            Throw New ArgumentException("A diameter needs an arc or a circle.")
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As DimensionConstraint
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    ''' A sketch constraint as recorded: its kind and the one or two entities it ties. The stand-in solves nothing.
    Public Class GeometricConstraint
        Friend ReadOnly Sketch As Sketch
        Friend ReadOnly Kind As String
        Friend Entity As SketchEntity, EntityTwo As SketchEntity
        Public ReadOnly Property Type As ObjectTypeEnum

        Friend Sub New(ByVal objSketch As Sketch, ByVal strKind As String, ByVal enmType As ObjectTypeEnum, ByVal objEntity As SketchEntity, ByVal objEntityTwo As SketchEntity)
            Sketch = objSketch
            Kind = strKind
            Type = enmType
            Entity = objEntity
            EntityTwo = objEntityTwo
        End Sub

        Public Sub Delete()
            Sketch.GeometricConstraints.Items.Remove(Me)
        End Sub

        Friend Function Uses(ByVal objEntity As SketchEntity) As Boolean
            Return Entity Is objEntity OrElse EntityTwo Is objEntity
        End Function

        Friend Sub ReplacePoint(ByVal objOld As SketchPoint, ByVal objNew As SketchPoint)
            If Entity Is objOld Then Entity = objNew
            If EntityTwo Is objOld Then EntityTwo = objNew
        End Sub

        Friend Function Text() As String
            Return Kind & " " & Entity.Describe() & If(EntityTwo Is Nothing, "", " " & EntityTwo.Describe())
        End Function
    End Class

    ''' Sketch constraints. Each is recorded with the entities it ties; entities of the wrong kind or of another sketch
    ''' raise an error (a real host may also refuse a redundant one: the stand-in records it).
    Public Class GeometricConstraints
        Inherits ItemList(Of GeometricConstraint)
        Private ReadOnly m_objSketch As Sketch

        Friend Sub New(ByVal objSketch As Sketch)
            m_objSketch = objSketch
        End Sub

        Private Function Make(ByVal strKind As String, ByVal enmType As ObjectTypeEnum, ByVal objOne As Object, ByVal objTwo As Object,
                              ByVal strKindsOne As String, ByVal strKindsTwo As String) As GeometricConstraint
            Dim objCon As New GeometricConstraint(m_objSketch, strKind, enmType, Check(objOne, strKindsOne), If(strKindsTwo Is Nothing, Nothing, Check(objTwo, strKindsTwo)))
            If objCon.Entity Is objCon.EntityTwo Then Throw New ArgumentException("The two entities are the same.")
            Items.Add(objCon)
            Return objCon
        End Function

        ''' The entity, when it is a sketch entity of this sketch of one of the kinds named ("line arc circle point spline").
        Private Function Check(ByVal obj As Object, ByVal strKinds As String) As SketchEntity
            Dim objEntity As SketchEntity = TryCast(obj, SketchEntity)
            If objEntity Is Nothing OrElse objEntity.Sketch IsNot m_objSketch OrElse objEntity.Deleted Then Throw New ArgumentException("The entity is not in this sketch.")
            Dim strKind As String = objEntity.Shape().Split(" "c)(0)
            If Not strKinds.Split(" "c).Contains(strKind) Then Throw New ArgumentException("This constraint cannot take a " & strKind & ".")
            Return objEntity
        End Function

        ''' Fixes the entity where it is.
        Public Function AddGround(ByVal Entity As Object) As GeometricConstraint
            Return Make("ground", ObjectTypeEnum.kGroundConstraintObject, Entity, Nothing, "line arc circle point spline", Nothing)
        End Function

        Public Function AddHorizontal(ByVal Line As Object) As GeometricConstraint
            Return Make("horizontal", ObjectTypeEnum.kHorizontalConstraintObject, Line, Nothing, "line", Nothing)
        End Function

        Public Function AddVertical(ByVal Line As Object) As GeometricConstraint
            Return Make("vertical", ObjectTypeEnum.kVerticalConstraintObject, Line, Nothing, "line", Nothing)
        End Function

        Public Function AddEqualLength(ByVal LineOne As Object, ByVal LineTwo As Object) As GeometricConstraint
            Return Make("equallength", ObjectTypeEnum.kEqualLengthConstraintObject, LineOne, LineTwo, "line", "line")
        End Function

        Public Function AddEqualRadius(ByVal CircleOne As Object, ByVal CircleTwo As Object) As GeometricConstraint
            Return Make("equalradius", ObjectTypeEnum.kEqualRadiusConstraintObject, CircleOne, CircleTwo, "arc circle", "arc circle")
        End Function

        Public Function AddParallel(ByVal LineOne As Object, ByVal LineTwo As Object) As GeometricConstraint
            Return Make("parallel", ObjectTypeEnum.kParallelConstraintObject, LineOne, LineTwo, "line", "line")
        End Function

        Public Function AddTangent(ByVal CurveOne As Object, ByVal CurveTwo As Object) As GeometricConstraint
            Return Make("tangent", ObjectTypeEnum.kTangentSketchConstraintObject, CurveOne, CurveTwo, "line arc circle spline", "line arc circle spline")
        End Function

        Public Function AddCollinear(ByVal LineOne As Object, ByVal LineTwo As Object) As GeometricConstraint
            Return Make("collinear", ObjectTypeEnum.kCollinearConstraintObject, LineOne, LineTwo, "line", "line")
        End Function

        Public Function AddPerpendicular(ByVal LineOne As Object, ByVal LineTwo As Object) As GeometricConstraint
            Return Make("perpendicular", ObjectTypeEnum.kPerpendicularConstraintObject, LineOne, LineTwo, "line", "line")
        End Function

        ''' A point on a curve or on another point (either may come first).
        Public Function AddCoincident(ByVal EntityOne As Object, ByVal EntityTwo As Object) As GeometricConstraint
            If Not TypeOf EntityOne Is SketchPoint AndAlso Not TypeOf EntityTwo Is SketchPoint Then Throw New ArgumentException("A coincident constraint needs a point.")
            Return Make("coincident", ObjectTypeEnum.kCoincidentConstraintObject, EntityOne, EntityTwo, "line arc circle point spline", "line arc circle point spline")
        End Function

        ''' A point at the middle of a line.
        Public Function AddMidpoint(ByVal Point As Object, ByVal Line As Object) As GeometricConstraint
            Return Make("midpoint", ObjectTypeEnum.kMidpointConstraintObject, Point, Line, "point", "line")
        End Function

        Public Function AddConcentric(ByVal EntityOne As Object, ByVal EntityTwo As Object) As GeometricConstraint
            Return Make("concentric", ObjectTypeEnum.kConcentricConstraintObject, EntityOne, EntityTwo, "arc circle", "arc circle")
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As GeometricConstraint
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    Public Class GeometricConstraintsEnumerator
        Inherits ItemList(Of GeometricConstraint)

        Friend Sub New(ByVal colItems As List(Of GeometricConstraint))
            Items.AddRange(colItems)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Integer) As GeometricConstraint
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    ''' A 3D sketch.
    Public Class Sketch3D
        Public Property Name As String
        Public Property Visible As Boolean = True
        Public ReadOnly Property SketchSplines3D As New SketchSplines3D()
        Public ReadOnly Property Profiles3D As Profiles3D

        Friend Sub New()
            Profiles3D = New Profiles3D(Me)
        End Sub

        Friend Sub WriteText(ByVal sb As StringBuilder)
            sb.Append("sketch3d ").Append(Name).Append(If(Visible, "", " hidden")).Append(vbCrLf)
            For Each objSpline As SketchSpline3D In SketchSplines3D.Items
                sb.Append("  spline3d ").Append(objSpline.FitMethod.ToString()).Append(" fit")
                For Each objPoint As SketchPoint3D In objSpline.Points
                    sb.Append(" ").Append(Fmt.P3(objPoint.Geometry.X, objPoint.Geometry.Y, objPoint.Geometry.Z))
                Next
                sb.Append(vbCrLf)
            Next
        End Sub
    End Class

    Public Class Sketches3D
        Inherits ItemList(Of Sketch3D)

        Friend Sub New(ByVal objDef As PartComponentDefinition)
        End Sub

        Public Function Add() As Sketch3D
            Dim objSketch As New Sketch3D() With {.Name = "3D Sketch" & (Items.Count + 1)}
            Items.Add(objSketch)
            Return objSketch
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As Sketch3D
            Get
                Return ByIndexOrName(Index, Function(s) s.Name)
            End Get
        End Property
    End Class

    Public Class SketchPoint3D
        Public ReadOnly Property Geometry As Point

        Friend Sub New(ByVal objPoint As Point)
            Geometry = New Point(objPoint.X, objPoint.Y, objPoint.Z)
        End Sub
    End Class

    ''' A 3D spline; indexing it gives its fit points (1-based).
    Public Class SketchSpline3D
        Friend ReadOnly Points As New List(Of SketchPoint3D)
        Public Property FitMethod As SplineFitMethodEnum

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SketchPoint3D
            Get
                Return Points(Index - 1)
            End Get
        End Property

        Public ReadOnly Property StartSketchPoint As SketchPoint3D
            Get
                Return Points(0)
            End Get
        End Property

        Public ReadOnly Property EndSketchPoint As SketchPoint3D
            Get
                Return Points(Points.Count - 1)
            End Get
        End Property
    End Class

    Public Class SketchSplines3D
        Inherits ItemList(Of SketchSpline3D)

        Public Function Add(ByVal FitPoints As ObjectCollection, Optional ByVal FitMethod As SplineFitMethodEnum = SplineFitMethodEnum.kSweetSplineFit) As SketchSpline3D
            If FitPoints.Count < 2 Then Throw New ArgumentException("A spline needs at least two points.")
            Dim objSpline As New SketchSpline3D() With {.FitMethod = FitMethod}
            For Each obj As Object In FitPoints.Items
                objSpline.Points.Add(New SketchPoint3D(obj))
            Next
            Items.Add(objSpline)
            Return objSpline
        End Function
    End Class

    Public Class Profile3D
        Friend ReadOnly Sketch As Sketch3D

        Friend Sub New(ByVal objSketch As Sketch3D)
            Sketch = objSketch
        End Sub
    End Class

    Public Class Profiles3D
        Private ReadOnly m_objSketch As Sketch3D

        Friend Sub New(ByVal objSketch As Sketch3D)
            m_objSketch = objSketch
        End Sub

        ''' <summary>
        ''' Curves is ignored, and the profile only records its sketch; in Inventor, Curves picks
        ''' the 3D curves that the open profile is made from.
        ''' </summary>
        Public Function AddOpen(Optional ByVal Curves As Object = Nothing) As Profile3D
            Return New Profile3D(m_objSketch)
        End Function
    End Class

End Namespace
