' Stand-in for the SolidWorks API: only the types and members this program calls. Not the real product.
' The documents: ModelDoc (what every document has), ModelDoc2, and the part, assembly and drawing documents.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Namespace SldWorks

    Public MustInherit Class ModelDoc
        Friend ReadOnly App As SldWorks
        Friend Title As String
        Friend FilePath As String = ""
        Friend ReadOnly Features As New List(Of Feature)
        Friend ReadOnly Parameters As New Dictionary(Of String, Dimension)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly Selection As New SelectionMgr()
        Friend ReadOnly SelectedNames As New List(Of String)
        Friend ActiveSketch As Sketch
        Private ReadOnly m_colMade As New Dictionary(Of String, Integer)
        Friend Units As String = ""

        Friend Sub New(ByVal objApp As SldWorks, ByVal strTitle As String)
            App = objApp
            Title = strTitle
        End Sub

        Friend MustOverride ReadOnly Property Kind As String

        ''' "Plane" gives Plane1, Plane2 ...
        Friend Function NextName(ByVal strBase As String) As String
            Dim n As Integer = 0
            m_colMade.TryGetValue(strBase, n)
            n += 1
            m_colMade(strBase) = n
            Return strBase & n
        End Function

        Friend Function AddFeature(ByVal strName As String, ByVal strKind As String, ByVal strDetail As String) As Feature
            Dim objFeature As New Feature With {.Name = strName, .Kind = strKind, .Detail = strDetail, .Owner = Me}
            Features.Add(objFeature)
            Return objFeature
        End Function

        Friend Function FindFeature(ByVal strName As String) As Feature
            Return Features.Find(Function(f) String.Equals(f.Name, strName, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' Selects a named item (a feature, a dimension "D1@Sketch1", a component "Name-1@Assembly" or the origin point);
        ''' an unnamed selection is kept by its type and point. A name that is not there is not selected.
        Friend Overridable Function SelectItem(ByVal strName As String, ByVal strType As String, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal blnAppend As Boolean) As Boolean
            If Not blnAppend Then ClearSelection2(True)
            Dim objItem As Object = Nothing
            If strName = "" Then
                objItem = strType & " at " & Fmt.P3(x, y, z)
            Else
                objItem = NamedItem(strName)
                If objItem Is Nothing AndAlso ActiveSketch IsNot Nothing AndAlso strType.ToUpperInvariant() = "SKETCHSEGMENT" Then objItem = strName
            End If
            If objItem Is Nothing Then Return False
            Selection.Selected.Add(objItem)
            SelectedNames.Add(If(strName = "", CStr(objItem), strName))
            Return True
        End Function

        ''' The named item the document holds (a feature, a dimension "D1@Sketch1", the origin point), or Nothing.
        Friend Function NamedItem(ByVal strName As String) As Object
            If strName.Equals("Point1@Origin", StringComparison.OrdinalIgnoreCase) Then Return FindFeature("Origin")
            Dim objItem As Object = FindFeature(strName)
            If objItem Is Nothing AndAlso Parameters.ContainsKey(strName) Then objItem = Parameters(strName)
            Return objItem
        End Function

        ''' Selects an object the program holds (a feature, a sketch segment or point), as its Select methods do.
        Friend Sub SelectObject(ByVal obj As Object, ByVal strLabel As String, ByVal blnAppend As Boolean, ByVal intMark As Integer)
            If Not blnAppend Then ClearSelection2(True)
            Selection.Selected.Add(obj)
            SelectedNames.Add(If(intMark = 0, strLabel, strLabel & "(mark " & intMark & ")"))
        End Sub

        Public Function SelectByID(ByVal SelID As String, ByVal SelParams As String, ByVal x As Double, ByVal y As Double, ByVal z As Double) As Boolean
            Return SelectItem(SelID, SelParams, x, y, z, False)
        End Function

        Public Function AndSelectByID(ByVal SelID As String, ByVal SelParams As String, ByVal x As Double, ByVal y As Double, ByVal z As Double) As Boolean
            Return SelectItem(SelID, SelParams, x, y, z, True)
        End Function

        Public Sub ClearSelection()
            ClearSelection2(True)
        End Sub

        Public Sub ClearSelection2(ByVal All As Boolean)
            Selection.Selected.Clear()
            SelectedNames.Clear()
        End Sub

        Public ReadOnly Property SelectionManager As SelectionMgr
            Get
                Return Selection
            End Get
        End Property

        Public ReadOnly Property Extension As New ModelDocExtension(CType(Me, Object))

        Public ReadOnly Property FeatureManager As New FeatureManager(CType(Me, Object))

        Public ReadOnly Property ActiveView As New ModelView()

        Friend Function SelectionText() As String
            Return String.Join(" + ", SelectedNames)
        End Function

        ''' A feature made from what is selected (an open sketch counts as selected and is closed),
        ''' "Cut-Extrude1" ...; Nothing when nothing is selected. The selection is cleared, as SolidWorks does.
        Friend Function AddFeatureOfSelection(ByVal strBase As String, ByVal strKind As String, ByVal strDetail As String) As Feature
            If ActiveSketch IsNot Nothing Then
                If SelectedNames.Count = 0 Then SelectedNames.Add(ActiveSketch.Name)
                ActiveSketch = Nothing
            End If
            If SelectedNames.Count = 0 Then Return Nothing
            Dim objFeature As Feature = AddFeature(NextName(strBase), strKind, If(strDetail = "", "", strDetail & " ") & "of " & SelectionText())
            ClearSelection2(True)
            Return objFeature
        End Function

        ''' A named value ("D1@Sketch1"); an unknown name gives Nothing, as in SolidWorks.
        Public Function Parameter(ByVal stringIn As String) As Dimension
            Dim objDim As Dimension = Nothing
            Parameters.TryGetValue(stringIn, objDim)
            Return objDim
        End Function

        ''' Writes the document as plain text; 0 means no error.
        Public Function SaveAs2(ByVal NewName As String, ByVal SaveAsVersion As Integer, ByVal SaveAsCopy As Boolean, ByVal Silent As Boolean) As Integer
            ' The document is written as plain text of its features and parameters, and
            ' SaveAsVersion and Silent are ignored; SolidWorks writes its own file format and
            ' honours those options.
            File.WriteAllText(NewName, Text(NewName))
            If Not SaveAsCopy Then
                FilePath = NewName
                Title = Fmt.BaseName(NewName)
            End If
            ' Zero is returned whatever happens, where SolidWorks reports save errors in its
            ' return value.
            Return 0
        End Function

        Public Function GetTitle() As String
            Return Title
        End Function

        Public Function SaveSilent() As Integer
            If FilePath = "" Then Return 1
            Return SaveAs2(FilePath, 0, False, True)
        End Function

        Friend Function Text(ByVal strPath As String) As String
            Dim sb As New StringBuilder()
            sb.Append("document ").Append(Kind).Append(" ").Append(strPath).Append(vbCrLf)
            If Units <> "" Then sb.Append("units ").Append(Units).Append(vbCrLf)
            WriteText(sb)
            For Each objFeature As Feature In Features
                sb.Append(objFeature.Text()).Append(vbCrLf)
                Dim objSketch As Sketch = TryCast(objFeature.SpecificFeature, Sketch)
                If objSketch IsNot Nothing Then
                    For Each strSegment As String In objSketch.Segments
                        sb.Append("  ").Append(strSegment).Append(vbCrLf)
                    Next
                End If
            Next
            For Each objDim As Dimension In Parameters.Values
                sb.Append("parameter ").Append(objDim.Name).Append("=").Append(Fmt.N(objDim.SystemValue)).Append(vbCrLf)
            Next
            Return sb.ToString()
        End Function

        Friend Overridable Sub WriteText(ByVal sb As StringBuilder)
        End Sub

        ''' Reads back the features and parameters of a file this stand-in wrote (or a template in that form).
        Friend Sub ReadText(ByVal strLines() As String)
            For Each strLine As String In strLines
                If strLine.StartsWith("parameter ") Then
                    Dim strRest As String = strLine.Substring(10)
                    Dim intEq As Integer = strRest.LastIndexOf("="c)
                    If intEq < 0 Then Continue For
                    Dim strName As String = strRest.Substring(0, intEq)
                    Parameters(strName) = New Dimension With {.Name = strName, .SystemValue = Double.Parse(strRest.Substring(intEq + 1), Globalization.CultureInfo.InvariantCulture)}
                ElseIf strLine.StartsWith("feature ") Then
                    Dim strWords() As String = strLine.Split(" "c)
                    If strWords.Length < 3 Then Continue For
                    ' A feature the document has already (its name may hold spaces: "Front Plane") is not added again.
                    Dim blnHave As Boolean = False
                    For k As Integer = 1 To strWords.Length - 2
                        If FindFeature(String.Join(" ", strWords, 1, k)) IsNot Nothing Then blnHave = True : Exit For
                    Next
                    If Not blnHave Then AddFeature(strWords(1), strWords(2), String.Join(" ", strWords, 3, strWords.Length - 3))
                End If
            Next
        End Sub
    End Class

    ''' Reference geometry, sketches, dimensions, configurations, components and mates.
    Public MustInherit Class ModelDoc2
        Inherits ModelDoc
        Public ReadOnly Property ConfigurationManager As New ConfigurationManager()
        Private m_blnAddToDB As Boolean

        Friend Sub New(ByVal objApp As SldWorks, ByVal strTitle As String)
            MyBase.New(objApp, strTitle)
        End Sub

        ''' The planes and origin a new part or assembly starts with.
        Friend Sub AddOriginFeatures()
            AddFeature("Front Plane", "plane", "origin")
            AddFeature("Top Plane", "plane", "origin")
            AddFeature("Right Plane", "plane", "origin")
            AddFeature("Origin", "origin", "")
        End Sub

        Friend Function AddRefPlane(ByVal strHow As String) As Feature
            Return AddFeature(NextName("Plane"), "plane", strHow & " from " & SelectionText())
        End Function

        ''' An axis where the two selected planes meet. False without two selections.
        Public Function InsertAxis2(ByVal AutoSize As Boolean) As Boolean
            If SelectedNames.Count < 2 Then Return False
            AddFeature(NextName("Axis"), "axis", "between " & SelectionText())
            Return True
        End Function

        ''' The feature n places from the end of the tree (0 = the last).
        Public Function FeatureByPositionReverse(ByVal Num As Integer) As Feature
            If Num < 0 OrElse Num >= Features.Count Then Return Nothing
            Return Features(Features.Count - 1 - Num)
        End Function

        Public Function CreatePlaneAtAngle3(ByVal Val As Double, ByVal FlipDir As Boolean, ByVal PlaneFlag As Boolean) As Object
            If SelectedNames.Count = 0 Then Return Nothing
            Return AddRefPlane("angle=" & Fmt.N(Val) & If(FlipDir, " flipped", ""))
        End Function

        Public Function CreatePlaneAtOffset3(ByVal Val As Double, ByVal FlipDir As Boolean, ByVal PlaneFlag As Boolean) As Object
            If SelectedNames.Count = 0 Then Return Nothing
            Return AddRefPlane("offset=" & Fmt.N(Val) & If(FlipDir, " flipped", ""))
        End Function

        Public Function CreatePlaneThru3Points3(ByVal PlaneFlag As Boolean) As Object
            If Selection.Selected.Count < 3 Then Return Nothing
            Dim colPoints As New List(Of String)
            For Each obj As Object In Selection.Selected
                Dim p As SketchPoint = TryCast(obj, SketchPoint)
                colPoints.Add(If(p Is Nothing, CStr(obj.ToString()), Fmt.P3(p.X, p.Y, p.Z)))
            Next
            Return AddFeature(NextName("Plane"), "plane", "through " & String.Join(" ", colPoints))
        End Function

        ''' Hides the selected reference geometry.
        Public Sub BlankRefGeom()
            For Each obj As Object In Selection.Selected
                If TypeOf obj Is Feature Then CType(obj, Feature).Visible = False
            Next
        End Sub

        ''' Opens or closes a 3D sketch.
        Public Sub Insert3DSketch2(ByVal UpdateEditRebuild As Boolean)
            If ActiveSketch IsNot Nothing Then
                ActiveSketch = Nothing
            Else
                ActiveSketch = New Sketch With {.Name = NextName("3DSketch"), .ThreeD = True}
                AddFeature(ActiveSketch.Name, "sketch3d", "").SpecificFeature = ActiveSketch
            End If
        End Sub

        ''' Opens a 2D sketch on the selected plane, or closes the open sketch.
        Public Sub InsertSketch2(ByVal UpdateEditRebuild As Boolean)
            If ActiveSketch IsNot Nothing Then
                ActiveSketch = Nothing
                Return
            End If
            Dim objPlane As Feature = Nothing
            For Each obj As Object In Selection.Selected
                If TypeOf obj Is Feature AndAlso CType(obj, Feature).Kind = "plane" Then objPlane = obj : Exit For
            Next
            If objPlane Is Nothing Then Return
            ActiveSketch = New Sketch With {.Name = NextName("Sketch"), .Plane = objPlane.Name}
            AddFeature(ActiveSketch.Name, "sketch", "on " & objPlane.Name).SpecificFeature = ActiveSketch
            ClearSelection2(True)
        End Sub

        ''' Mirrors the features selected with mark 1 across the plane selected with mark 2.
        Public Function InsertMirrorFeature(ByVal BMirrorBody As Boolean, ByVal BGeometryPattern As Boolean, ByVal BMerge As Boolean, ByVal BKnit As Boolean) As Boolean
            Return AddFeatureOfSelection("Mirror", "mirror", If(BGeometryPattern, "geometry", "")) IsNot Nothing
        End Function

        ''' A loft through the profiles selected with mark 1 along the guide curves selected with mark 2.
        Public Function InsertProtrusionBlend(ByVal Closed As Boolean, ByVal KeepTangency As Boolean, ByVal ForceNonRational As Boolean,
                                              ByVal TessToleranceFactor As Double, ByVal StartMatchingType As Integer, ByVal EndMatchingType As Integer) As Boolean
            Return AddFeatureOfSelection("Loft", "loft", If(Closed, "closed", "open")) IsNot Nothing
        End Function

        Public Function InsertCutBlend(ByVal Closed As Boolean, ByVal KeepTangency As Boolean, ByVal ForceNonRational As Boolean,
                                       ByVal TessToleranceFactor As Double, ByVal StartMatchingType As Integer, ByVal EndMatchingType As Integer) As Boolean
            Return AddFeatureOfSelection("Cut-Loft", "cut-loft", If(Closed, "closed", "open")) IsNot Nothing
        End Function

        ''' A helix on the circle of the selected sketch (HelixDef 0 pitch and revolutions, 1 height and revolutions,
        ''' 2 height and pitch); lengths in metres, angles in radians.
        Public Function InsertHelix(ByVal Reversed As Boolean, ByVal Clockwised As Boolean, ByVal Tapered As Boolean, ByVal Outward As Boolean, ByVal HelixDef As Integer,
                                    ByVal Height As Double, ByVal Pitch As Double, ByVal Revolution As Double, ByVal TaperAngle As Double, ByVal StartAngle As Double) As Boolean
            If HelixDef = 2 AndAlso (Height <= 0 OrElse Pitch <= 0) Then Return False
            Return AddFeatureOfSelection("Helix/Spiral", "helix", "height=" & Fmt.N(Height) & " pitch=" & Fmt.N(Pitch) & " revolutions=" & Fmt.N(Revolution) &
                                         If(Clockwised, " clockwise", " counterclockwise") & If(Reversed, " reversed", "")) IsNot Nothing
        End Function

        ''' <summary>
        ''' The setting is only stored and no sketch method here reads it; in SolidWorks it makes
        ''' new sketch entities bypass snapping and inferencing.
        ''' </summary>
        Public Sub SetAddToDB(ByVal Setting As Boolean)
            m_blnAddToDB = Setting
        End Sub

        Public Function GetActiveSketch2() As Sketch
            Return ActiveSketch
        End Function

        Private Function AddSegment(ByVal strText As String) As Integer
            If ActiveSketch Is Nothing Then Return -1
            ActiveSketch.Segments.Add(strText)
            Return ActiveSketch.Segments.Count - 1
        End Function

        Private Function NewPoint(ByVal x As Double, ByVal y As Double, ByVal z As Double) As SketchPoint
            Return New SketchPoint With {.X = x, .Y = y, .Z = z, .Owner = Me}
        End Function

        Public Function CreateLine2(ByVal XStart As Double, ByVal YStart As Double, ByVal ZStart As Double, ByVal XEnd As Double, ByVal YEnd As Double, ByVal ZEnd As Double) As SketchLine
            Dim i As Integer = AddSegment("line " & Fmt.P3(XStart, YStart, ZStart) & "-" & Fmt.P3(XEnd, YEnd, ZEnd))
            If i < 0 Then Return Nothing
            Return New SketchLine(ActiveSketch, i) With {.Owner = Me, .StartPoint = NewPoint(XStart, YStart, ZStart), .EndPoint = NewPoint(XEnd, YEnd, ZEnd)}
        End Function

        ''' Direction +1 counter-clockwise, -1 clockwise.
        Public Function Createarc2(ByVal XC As Double, ByVal YC As Double, ByVal Zc As Double, ByVal Xp1 As Double, ByVal Yp1 As Double, ByVal Zp1 As Double,
                                   ByVal Xp2 As Double, ByVal Yp2 As Double, ByVal Zp2 As Double, ByVal Direction As Short) As SketchSegment
            Dim i As Integer = AddSegment("arc center " & Fmt.P3(XC, YC, Zc) & " start " & Fmt.P3(Xp1, Yp1, Zp1) & " end " & Fmt.P3(Xp2, Yp2, Zp2) & If(Direction > 0, " ccw", " cw"))
            If i < 0 Then Return Nothing
            Return New SketchArc(ActiveSketch, i) With {.Owner = Me, .CenterPoint = NewPoint(XC, YC, Zc), .StartPoint = NewPoint(Xp1, Yp1, Zp1), .EndPoint = NewPoint(Xp2, Yp2, Zp2)}
        End Function

        Public Function CreateCircleByRadius2(ByVal XC As Double, ByVal YC As Double, ByVal Zc As Double, ByVal Radius As Double) As SketchSegment
            Dim i As Integer = AddSegment("circle center " & Fmt.P3(XC, YC, Zc) & " radius " & Fmt.N(Radius))
            If i < 0 Then Return Nothing
            Dim objStart As SketchPoint = NewPoint(XC + Radius, YC, Zc)
            Return New SketchArc(ActiveSketch, i) With {.Owner = Me, .CenterPoint = NewPoint(XC, YC, Zc), .StartPoint = objStart, .EndPoint = objStart}
        End Function

        Public Function CreatePoint2(ByVal PointX As Double, ByVal PointY As Double, ByVal PointZ As Double) As SketchPoint
            If AddSegment("point " & Fmt.P3(PointX, PointY, PointZ)) < 0 Then Return Nothing
            Return New SketchPoint With {.X = PointX, .Y = PointY, .Z = PointZ, .Owner = Me}
        End Function

        Private m_colSplinePoints As New List(Of String)
        Private m_colSplineSketchPoints As New List(Of SketchPoint)

        ''' Old-style spline input: one call per point, MorePts counting down to 0 at the last point, which makes the spline.
        Public Function SketchSpline(ByVal MorePts As Integer, ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Object
            m_colSplinePoints.Add(Fmt.P3(X, Y, Z))
            m_colSplineSketchPoints.Add(NewPoint(X, Y, Z))
            If MorePts > 0 Then Return Nothing
            Dim strText As String = "spline fit " & String.Join(" ", m_colSplinePoints)
            Dim objPoints() As SketchPoint = m_colSplineSketchPoints.ToArray()
            m_colSplinePoints.Clear()
            m_colSplineSketchPoints.Clear()
            Dim i As Integer = AddSegment(strText)
            If i < 0 Then Return Nothing
            Return New SketchSpline(ActiveSketch, i) With {.Owner = Me, .Points = objPoints}
        End Function

        ''' Adds a sketch relation ("sgFIXED", "sgPERPENDICULAR" ...) to the selected items.
        Public Sub SketchAddConstraints(ByVal IdStr As String)
            If ActiveSketch Is Nothing Then Return
            ActiveSketch.Segments.Add("relation " & IdStr & " on " & SelectionText())
        End Sub

        ''' A new dimension takes the size of what is selected, as SolidWorks measures it (metres, radians).
        Private Function AddDimensionKind(ByVal strKind As String, ByVal x As Double, ByVal y As Double, ByVal z As Double) As Object
            If ActiveSketch Is Nothing OrElse SelectedNames.Count = 0 Then Return Nothing
            Dim objDim As New Dimension With {.Name = NextName("D") & "@" & ActiveSketch.Name, .SystemValue = Measure(strKind)}
            Parameters(objDim.Name) = objDim
            ActiveSketch.Segments.Add("dimension " & strKind & " " & objDim.Name & " on " & SelectionText() & " at " & Fmt.P3(x, y, z))
            Return New DisplayDimension(New Annotation(Me, objDim))
        End Function

        ''' The reference point of a selected item: a line's midpoint, an arc's centre, a point, the origin.
        Private Shared Function RefPoint(ByVal obj As Object) As Double()
            If TypeOf obj Is SketchLine Then
                Dim l As SketchLine = obj
                Return {(l.StartPoint.X + l.EndPoint.X) / 2, (l.StartPoint.Y + l.EndPoint.Y) / 2}
            ElseIf TypeOf obj Is SketchArc Then
                Return {CType(obj, SketchArc).CenterPoint.X, CType(obj, SketchArc).CenterPoint.Y}
            ElseIf TypeOf obj Is SketchPoint Then
                Return {CType(obj, SketchPoint).X, CType(obj, SketchPoint).Y}
            ElseIf TypeOf obj Is Feature AndAlso CType(obj, Feature).Kind = "origin" Then
                Return {0.0, 0.0}
            End If
            Return Nothing
        End Function

        ''' Distance from point p to the line through a and b.
        Private Shared Function DistanceToLine(ByVal p() As Double, ByVal a As SketchPoint, ByVal b As SketchPoint) As Double
            Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
            Dim dblLength As Double = Math.Sqrt(dx * dx + dy * dy)
            If dblLength = 0 Then Return Math.Sqrt((p(0) - a.X) ^ 2 + (p(1) - a.Y) ^ 2)
            Return Math.Abs(dx * (a.Y - p(1)) - dy * (a.X - p(0))) / dblLength
        End Function

        ''' The axis a diameter of a line is measured from: the sketch's first construction line, else the X axis.
        Private Function SketchAxis() As SketchPoint()
            For Each strSegment As String In ActiveSketch.Segments
                If Not (strSegment.StartsWith("line (") AndAlso strSegment.EndsWith(" construction")) Then Continue For
                Dim n() As String = strSegment.Substring(5).Replace(" construction", "").Replace(")-(", ",").Trim("("c, ")"c).Split(","c)
                Dim c As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
                Return {NewPoint(Double.Parse(n(0), c), Double.Parse(n(1), c), 0), NewPoint(Double.Parse(n(3), c), Double.Parse(n(4), c), 0)}
            Next
            Return {NewPoint(0, 0, 0), NewPoint(1, 0, 0)}
        End Function

        Private Function Measure(ByVal strKind As String) As Double
            Dim colItems As New List(Of Object)(Selection.Selected)
            If colItems.Count = 0 Then Return 0
            Dim obj1 As Object = colItems(0)
            Dim obj2 As Object = If(colItems.Count > 1, colItems(1), Nothing)
            Dim l1 As SketchLine = TryCast(obj1, SketchLine)
            Dim a1 As SketchArc = TryCast(obj1, SketchArc)
            Select Case strKind
                Case "diameter"
                    If a1 IsNot Nothing Then Return 2 * Math.Sqrt((a1.StartPoint.X - a1.CenterPoint.X) ^ 2 + (a1.StartPoint.Y - a1.CenterPoint.Y) ^ 2)
                    If l1 IsNot Nothing Then
                        Dim objAxis() As SketchPoint = SketchAxis()
                        Return 2 * DistanceToLine(RefPoint(l1), objAxis(0), objAxis(1))
                    End If
                Case "horizontal", "vertical"
                    Dim k As Integer = If(strKind = "horizontal", 0, 1)
                    If obj2 Is Nothing Then
                        If l1 IsNot Nothing Then Return Math.Abs(If(k = 0, l1.EndPoint.X - l1.StartPoint.X, l1.EndPoint.Y - l1.StartPoint.Y))
                    Else
                        Dim p1() As Double = RefPoint(obj1), p2() As Double = RefPoint(obj2)
                        If p1 IsNot Nothing AndAlso p2 IsNot Nothing Then Return Math.Abs(p1(k) - p2(k))
                    End If
                Case Else
                    Dim l2 As SketchLine = TryCast(obj2, SketchLine)
                    If obj2 Is Nothing Then
                        If l1 IsNot Nothing Then Return Math.Sqrt((l1.EndPoint.X - l1.StartPoint.X) ^ 2 + (l1.EndPoint.Y - l1.StartPoint.Y) ^ 2)
                        If a1 IsNot Nothing Then Return Math.Sqrt((a1.StartPoint.X - a1.CenterPoint.X) ^ 2 + (a1.StartPoint.Y - a1.CenterPoint.Y) ^ 2)
                    ElseIf l1 IsNot Nothing AndAlso l2 IsNot Nothing Then
                        Dim dblAngle As Double = Math.Abs(Math.Atan2(l1.EndPoint.Y - l1.StartPoint.Y, l1.EndPoint.X - l1.StartPoint.X) -
                                                          Math.Atan2(l2.EndPoint.Y - l2.StartPoint.Y, l2.EndPoint.X - l2.StartPoint.X)) Mod Math.PI
                        dblAngle = Math.Min(dblAngle, Math.PI - dblAngle)
                        ' Parallel lines give the distance between them, others the angle.
                        If dblAngle < 0.000000001 Then Return DistanceToLine(RefPoint(l2), l1.StartPoint, l1.EndPoint)
                        Return dblAngle
                    ElseIf l1 IsNot Nothing OrElse l2 IsNot Nothing Then
                        Dim l As SketchLine = If(l1, l2)
                        Return DistanceToLine(RefPoint(If(l1 Is Nothing, obj1, obj2)), l.StartPoint, l.EndPoint)
                    Else
                        Dim p1() As Double = RefPoint(obj1), p2() As Double = RefPoint(obj2)
                        If p1 IsNot Nothing AndAlso p2 IsNot Nothing Then Return Math.Sqrt((p1(0) - p2(0)) ^ 2 + (p1(1) - p2(1)) ^ 2)
                    End If
            End Select
            Return 0
        End Function

        Public Function AddDimension2(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Object
            Return AddDimensionKind("smart", X, Y, Z)
        End Function

        Public Function AddHorizontalDimension2(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Object
            Return AddDimensionKind("horizontal", X, Y, Z)
        End Function

        Public Function AddVerticalDimension2(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Object
            Return AddDimensionKind("vertical", X, Y, Z)
        End Function

        Public Function AddDiameterDimension2(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Object
            Return AddDimensionKind("diameter", X, Y, Z)
        End Function

        Public Function FirstFeature() As Feature
            Return If(Features.Count = 0, Nothing, Features(0))
        End Function

        ''' Moves feature FirstFeatureName to just after OwnerFeatureName.
        Public Function ReorderFeature(ByVal FirstFeatureName As String, ByVal OwnerFeatureName As String) As Boolean
            Dim objMove As Feature = FindFeature(FirstFeatureName), objAfter As Feature = FindFeature(OwnerFeatureName)
            If objMove Is Nothing OrElse objAfter Is Nothing OrElse objMove Is objAfter Then Return False
            Features.Remove(objMove)
            Features.Insert(Features.IndexOf(objAfter) + 1, objMove)
            Return True
        End Function

        ''' <summary>
        ''' Reports only whether something is selected and opens nothing for editing, unlike
        ''' SolidWorks, which activates the selected feature.
        ''' </summary>
        Public Function ActivateSelectedFeature() As Boolean
            Return Selection.Selected.Count > 0
        End Function

        ''' <summary>
        ''' Empty in this stub, where SolidWorks rebuilds the model.
        ''' </summary>
        Public Sub EditRebuild()
        End Sub

        ''' <summary>
        ''' Always True here, where SolidWorks returns whether the rebuild succeeded.
        ''' </summary>
        Public Function EditRebuild3() As Boolean
            Return True
        End Function

        Public Function GetConfigurationNames() As Object
            Return ConfigurationManager.Items.ConvertAll(Function(c) c.Name).ToArray()
        End Function

        Public Function AddConfiguration3(ByVal Name As String, ByVal Comment As String, ByVal AlternateName As String, ByVal Options As Integer) As Configuration
            Return ConfigurationManager.AddConfiguration(Name, Comment, AlternateName, Options, "", "")
        End Function

        ''' Unit system, length unit, decimals, fraction denominator and rounding.
        Public Sub SetUnits(ByVal UType As Short, ByVal FractBase As Short, ByVal FractDenom As Short, ByVal SigDigits As Short, ByVal RoundToFraction As Boolean)
            ' RoundToFraction is ignored and the settings are only recorded as text, whereas
            ' SolidWorks applies them to the document's units.
            Units = "system=" & UType & " length=" & FractBase & " denominator=" & FractDenom & " digits=" & SigDigits
        End Sub

        ''' <summary>
        ''' Nothing changes and Nothing is returned, unlike SolidWorks, which turns the view to the
        ''' named one.
        ''' </summary>
        Public Function ShowNamedView2(ByVal VName As String, ByVal ViewId As Integer) As Object
            Return Nothing
        End Function

        ''' <summary>
        ''' Empty in this stub, where SolidWorks zooms the view to fit the model.
        ''' </summary>
        Public Sub ViewZoomtofit2()
        End Sub

        ''' Mate data for the kind given (13 rack and pinion).
        Public Function CreateMateData(ByVal Type As Integer) As Object
            ' Only kind 13 gives mate data here; SolidWorks also gives data objects for its other
            ' mate kinds.
            If Type = 13 Then Return New RackPinionMateFeatureData()
            Return Nothing
        End Function

        Public Function CreateMate(ByVal MateData As Object) As Object
            Dim objData As RackPinionMateFeatureData = TryCast(MateData, RackPinionMateFeatureData)
            If objData Is Nothing OrElse SelectedNames.Count < 2 Then Return Nothing
            Dim objFeature As Feature = AddFeature(NextName("Mate"), "mate", "RACKPINION diametertype=" & objData.DiameterType & " diameter=" & Fmt.N(objData.DiameterVal) &
                                                   If(objData.Reverse, " reversed", "") & " between " & SelectionText())
            objFeature.SpecificFeature = New Mate2()
            Return objFeature
        End Function

        ''' A component (selected before) is fixed or freed in place.
        Public Sub FixComponent()
            ' A "Fix" feature is recorded even with nothing selected, whereas SolidWorks fixes the
            ' selected components and adds no feature to the tree.
            AddFeature(NextName("Fix"), "fix", SelectionText())
        End Sub

        Public Sub UnfixComponent()
            ' Likewise an "Unfix" entry is recorded, where SolidWorks only frees the selected
            ' components.
            AddFeature(NextName("Unfix"), "unfix", SelectionText())
        End Sub

        Friend Overrides Sub WriteText(ByVal sb As StringBuilder)
            For Each objConfig As Configuration In ConfigurationManager.Items
                sb.Append("configuration ").Append(objConfig.Name).Append(If(objConfig.Comment = "", "", " comment=" & objConfig.Comment)).Append(vbCrLf)
                For Each objPair As KeyValuePair(Of String, String) In objConfig.CustomPropertyManager.Values
                    sb.Append("  property ").Append(objPair.Key).Append("=").Append(objPair.Value).Append(vbCrLf)
                Next
            Next
        End Sub
    End Class

    Public Class PartDoc
        Inherits ModelDoc2

        Friend Sub New(ByVal objApp As SldWorks, ByVal strTitle As String)
            MyBase.New(objApp, strTitle)
            AddOriginFeatures()
        End Sub

        Friend Overrides ReadOnly Property Kind As String
            Get
                Return "part"
            End Get
        End Property
    End Class

    Public Class AssemblyDoc
        Inherits ModelDoc2
        Private ReadOnly m_colComponents As New List(Of String)
        Private ReadOnly m_colFiles As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal objApp As SldWorks, ByVal strTitle As String)
            MyBase.New(objApp, strTitle)
            AddOriginFeatures()
        End Sub

        Friend Overrides ReadOnly Property Kind As String
            Get
                Return "assembly"
            End Get
        End Property

        ''' Components are selected as "Name-1@Assembly", an item of one as "Item@Name-1@Assembly" when the component's
        ''' document holds that item.
        Friend Overrides Function SelectItem(ByVal strName As String, ByVal strType As String, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal blnAppend As Boolean) As Boolean
            If MyBase.SelectItem(strName, strType, x, y, z, blnAppend) Then Return True
            Dim strComponent As String = strName.Split("@"c)(0)
            For Each strHave As String In m_colComponents
                Dim intAt As Integer = strName.IndexOf("@" & strHave & "@", StringComparison.OrdinalIgnoreCase)
                If strName.StartsWith(strHave & "@", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(strComponent, strHave, StringComparison.OrdinalIgnoreCase) OrElse
                   (intAt > 0 AndAlso ComponentDoc(strHave).NamedItem(strName.Substring(0, intAt)) IsNot Nothing) Then
                    Selection.Selected.Add(strName)
                    SelectedNames.Add(strName)
                    Return True
                End If
            Next
            Return False
        End Function

        ''' The document of an inserted component: the open one, else the one its file holds.
        Private Function ComponentDoc(ByVal strComponent As String) As ModelDoc2
            Dim strFile As String = m_colFiles(strComponent)
            Dim objDoc As ModelDoc2 = App.FindDoc(strFile)
            If objDoc Is Nothing Then
                objDoc = New PartDoc(App, Fmt.BaseName(strFile))
                objDoc.ReadText(File.ReadAllLines(strFile))
            End If
            Return objDoc
        End Function

        ''' Inserts each file at its transform (16 numbers each); a missing file gives Nothing.
        Public Function AddComponents(ByVal Names As Object, ByVal Transforms As Object) As Object
            Dim strNames As Array = Names
            Dim dblTransforms As Array = Transforms
            Dim colAdded As New List(Of Object)
            For i As Integer = 0 To strNames.Length - 1
                Dim strFile As String = CStr(strNames.GetValue(i))
                If Not File.Exists(strFile) Then Return Nothing
                Dim strBase As String = Fmt.BaseName(strFile)
                Dim n As Integer = 1
                While m_colComponents.Contains(strBase & "-" & n)
                    n += 1
                End While
                m_colComponents.Add(strBase & "-" & n)
                m_colFiles(strBase & "-" & n) = strFile
                Dim colNumbers As New List(Of String)
                If dblTransforms IsNot Nothing Then
                    For j As Integer = i * 16 To Math.Min(i * 16 + 15, dblTransforms.Length - 1)
                        colNumbers.Add(Fmt.N(CDbl(dblTransforms.GetValue(j))))
                    Next
                End If
                AddFeature(strBase & "-" & n, "component", "file=" & strFile & " transform=[" & String.Join(",", colNumbers) & "]")
                colAdded.Add(strBase & "-" & n)
            Next
            Return colAdded.ToArray()
        End Function

        Private Function MakeMate(ByVal intType As Integer, ByVal intAlign As Integer, ByVal blnFlip As Boolean, ByVal strValues As String, ByRef ErrorStatus As Integer) As Mate2
            If SelectedNames.Count < 2 Then ErrorStatus = 2 : Return Nothing
            ErrorStatus = 1
            Dim strType As String = [Enum].GetName(GetType(swMateType_e), intType)
            Dim objMate As New Mate2 With {.Flipped = blnFlip}
            Dim objFeature As Feature = AddFeature(NextName("Mate"), "mate", If(strType, "type" & intType) & " align=" & intAlign & If(blnFlip, " flipped", "") & " " & strValues & " between " & SelectionText())
            objFeature.SpecificFeature = objMate
            Return objMate
        End Function

        Public Function AddMate(ByVal MateTypeFromEnum As Integer, ByVal AlignFromEnum As Integer, ByVal Flip As Boolean, ByVal Distance As Double, ByVal Angle As Double) As Object
            Return MakeMate(MateTypeFromEnum, AlignFromEnum, Flip, "distance=" & Fmt.N(Distance) & " angle=" & Fmt.N(Angle), 0)
        End Function

        Public Function AddMate2(ByVal MateTypeFromEnum As Integer, ByVal AlignFromEnum As Integer, ByVal Flip As Boolean, ByVal Distance As Double,
                                 ByVal DistanceAbsUpperLimit As Double, ByVal DistanceAbsLowerLimit As Double, ByVal GearRatioNumerator As Double,
                                 ByVal GearRatioDenominator As Double, ByVal Angle As Double, ByVal AngleAbsUpperLimit As Double, ByVal AngleAbsLowerLimit As Double,
                                 ByRef ErrorStatus As Integer) As Object
            Return MakeMate(MateTypeFromEnum, AlignFromEnum, Flip, "distance=" & Fmt.N(Distance) & " ratio=" & Fmt.N(GearRatioNumerator) & ":" & Fmt.N(GearRatioDenominator) & " angle=" & Fmt.N(Angle), ErrorStatus)
        End Function

        Public Function AddMate3(ByVal MateTypeFromEnum As Integer, ByVal AlignFromEnum As Integer, ByVal Flip As Boolean, ByVal Distance As Double,
                                 ByVal DistanceAbsUpperLimit As Double, ByVal DistanceAbsLowerLimit As Double, ByVal GearRatioNumerator As Double,
                                 ByVal GearRatioDenominator As Double, ByVal Angle As Double, ByVal AngleAbsUpperLimit As Double, ByVal AngleAbsLowerLimit As Double,
                                 ByVal ForPositioningOnly As Boolean, ByRef ErrorStatus As Integer) As Object
            Return MakeMate(MateTypeFromEnum, AlignFromEnum, Flip, "distance=" & Fmt.N(Distance) & " ratio=" & Fmt.N(GearRatioNumerator) & ":" & Fmt.N(GearRatioDenominator) & " angle=" & Fmt.N(Angle), ErrorStatus)
        End Function

        Private m_strEditing As String = ""

        Public Sub EditAssembly()
            m_strEditing = ""
        End Sub

        ''' Edits the selected component in place.
        Public Function EditPart() As Integer
            m_strEditing = SelectionText()
            Return 0
        End Function

        ''' Cuts the selected components out of the part being edited: the cavity is a feature of that part (when it is open,
        ''' as a component's part is), and the assembly notes it too.
        Public Sub InsertCavity4(ByVal ScaleFactor_x As Double, ByVal ScaleFactor_y As Double, ByVal ScaleFactor_z As Double, ByVal IsUniform As Boolean, ByVal ScaleType As Integer, ByVal KeepPieceIndex As Integer)
            ' The scale factors, scale type and piece index are ignored, unlike SolidWorks, which
            ' scales the cavity by them.
            Dim strFile As String = Nothing
            Dim objPart As ModelDoc2 = Nothing
            If m_colFiles.TryGetValue(m_strEditing.Split("@"c)(0), strFile) Then objPart = App.FindDoc(strFile)
            If objPart IsNot Nothing AndAlso objPart IsNot Me Then objPart.AddFeature(objPart.NextName("Cavity"), "cavity", "of " & SelectionText())
            AddFeature(NextName("Cavity"), "cavity", "in " & m_strEditing & " of " & SelectionText())
        End Sub

        Public Sub BreakAllExternalReferences()
            ' Recorded as a feature in this stub, whereas SolidWorks breaks the references without
            ' adding a feature.
            AddFeature(NextName("BreakReferences"), "break-references", m_strEditing)
        End Sub
    End Class

    Public Class DrawingDoc
        Inherits ModelDoc2
        Private ReadOnly m_colNotes As New List(Of String)
        Private ReadOnly m_colTables As New List(Of TableAnnotation)
        Public ReadOnly Property ActiveDrawingView As New View()

        Friend Sub New(ByVal objApp As SldWorks, ByVal strTitle As String)
            MyBase.New(objApp, strTitle)
        End Sub

        Friend Overrides ReadOnly Property Kind As String
            Get
                Return "drawing"
            End Get
        End Property

        Public Function InsertNewNote3(ByVal Text As String, ByVal NoLeader As Boolean, ByVal BentLeader As Boolean, ByVal ArrowStyle As Short, ByVal LeaderSide As Short,
                                       ByVal Angle As Double, ByVal BalloonStyle As Short, ByVal BalloonFit As Short, ByVal SmartArrow As Short) As Object
            ' The note is kept only as text and that string is returned, where SolidWorks returns
            ' a Note object.
            m_colNotes.Add(Text)
            Return Text
        End Function

        Public Function InsertTableAnnotation2(ByVal UseAnchorPoint As Boolean, ByVal X As Double, ByVal Y As Double, ByVal AnchorType As Integer,
                                               ByVal TableTemplate As String, ByVal Rows As Integer, ByVal Columns As Integer) As TableAnnotation
            ' The anchor point, anchor type and template are ignored, unlike SolidWorks, which
            ' places the table by them and builds it from the template file.
            Dim objTable As New TableAnnotation(Rows, Columns)
            m_colTables.Add(objTable)
            Return objTable
        End Function

        Friend Overrides Sub WriteText(ByVal sb As StringBuilder)
            For Each strNote As String In m_colNotes
                sb.Append("note ").Append(strNote.Replace(vbCrLf, " | ").Replace(vbLf, " | ")).Append(vbCrLf)
            Next
            For Each objTable As TableAnnotation In m_colTables
                sb.Append(objTable.Text()).Append(vbCrLf)
            Next
        End Sub
    End Class

End Namespace
