Option Strict Off
Option Explicit On

Imports Inventor
Imports System.Math

Partial Module CadRoutines

    Private m_blnStatesSaved As Boolean
    Private m_blnSilentOperation As Boolean

#Region "Part, planes and sketches"

    ''' <summary>
    ''' Starts a part document from the part template in the options, in the given length units
    ''' ("mm", "in", anything else centimetres). Returns Nothing when there is no template or no CAD.
    ''' </summary>
    Public Function StartNewPart(ByVal objCAD As Object, ByVal myUnits As String) As Object
        Dim TemplateName As String
        Dim doc As PartDocument
        ' As for assemblies, an empty template option is filled from the standard location once.
        If Default1.objOptions.strTemplateFilePart = "" Then
            TemplateName = "C:\Users\Public\Documents\Autodesk\Inventor 2014\Templates\Standard.ipt"
            If DetermineIfFileExists(TemplateName) Then
                Default1.objOptions.strTemplateFilePart = TemplateName
            Else
                MessageBox.Show("Template for the part is empty. Specify a template in the DalnoNex Options tab.", "DalleRia", MessageBoxButtons.OK)
                Return Nothing
            End If
        End If

        If objCAD Is Nothing Then
            MessageBox.Show("Cad is empty.", "DalleRia", MessageBoxButtons.OK)
            Return Nothing
        End If

        doc = objCAD.Documents.Add(DocumentTypeEnum.kPartDocumentObject, Default1.objOptions.strTemplateFilePart, True)
        If doc Is Nothing Then Return Nothing

        Dim objUOM As UnitsOfMeasure = doc.UnitsOfMeasure
        Select Case LCase(myUnits)
            Case "mm"
                objUOM.LengthUnits = UnitsTypeEnum.kMillimeterLengthUnits
                objUOM.LengthDisplayPrecision = 4
            Case "in"
                objUOM.LengthUnits = UnitsTypeEnum.kInchLengthUnits
                objUOM.LengthDisplayPrecision = 5
            Case Else
                objUOM.LengthUnits = UnitsTypeEnum.kCentimeterLengthUnits
                objUOM.LengthDisplayPrecision = 5
        End Select
        objUOM = Nothing
        Return doc
    End Function

    ''' <summary>
    ''' Origin work plane index of a PlanesCI value: Origin and Front 1, Top 2, Right 3, as
    ''' CreateCadAxisAt00 numbers the axes. XY_Plane is the XY origin plane and csYZPlane the YZ one.
    ''' </summary>
    Private Function WorkPlaneIndexCI(ByVal mPlane As PartFeaturesALL.PlanesCI) As Integer
        Select Case mPlane
            Case PartFeaturesALL.PlanesCI.Origin, PartFeaturesALL.PlanesCI.Front, PartFeaturesALL.PlanesCI.csYZPlane
                Return 1
            Case PartFeaturesALL.PlanesCI.Top
                Return 2
            Case PartFeaturesALL.PlanesCI.Right, PartFeaturesALL.PlanesCI.XY_Plane
                Return 3
            Case Else
                Return mPlane.GetHashCode
        End Select
    End Function

    ''' <summary>
    ''' Name of default plane intPlane (1 Front, 2 Top, 3 Right; 0 counts as Front) in the form
    ''' GetPlaneObjectByName looks up.
    ''' </summary>
    Public Function strPlane(ByVal objCadDoc As Object, ByVal intPlane As Integer) As String
        Select Case intPlane
            Case 0, 1
                Return PartFeaturesALL.PlanesCI.Front.ToString
            Case 2
                Return PartFeaturesALL.PlanesCI.Top.ToString
            Case 3
                Return PartFeaturesALL.PlanesCI.Right.ToString
            Case Else
                Return CType(intPlane, PartFeaturesALL.PlanesCI).ToString
        End Select
    End Function

    ''' <summary>
    ''' Adds a planar sketch on objPlane, or on the origin work plane of mPlane when objPlane is
    ''' Nothing.
    ''' </summary>
    Public Function InsertNewSketch(ByVal objCadPart As Object, ByVal mPlane As PartFeaturesALL.PlanesCI, ByVal objPlane As Object) As Object
        ' A sketch given as the plane is drawn into as it is.
        If TypeOf objPlane Is PlanarSketch Then Return objPlane
        Dim tCompDef As PartComponentDefinition = objCadPart.ComponentDefinition
        Dim objSketch As PlanarSketch
        If objPlane Is Nothing Then
            objSketch = tCompDef.Sketches.Add(tCompDef.WorkPlanes.Item(WorkPlaneIndexCI(mPlane)))
        Else
            objSketch = tCompDef.Sketches.Add(objPlane)
        End If
        Return objSketch
    End Function

    ''' <summary>
    ''' Leaves sketch edit mode when a sketch is being edited in the CAD window.
    ''' </summary>
    Public Sub DeactivateSketch(ByVal objCadPart As Object)
        Dim objCadApp As Inventor.Application = GetCAD()
        If objCadApp Is Nothing Then Exit Sub
        Try
            If TypeOf objCadApp.ActiveEditObject Is PlanarSketch Then
                CType(objCadApp.ActiveEditObject, PlanarSketch).ExitEdit()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The part's origin centre point. The sketch routines project it into the sketch where it is
    ''' a dimension or constraint partner.
    ''' </summary>
    Public Function GetOrigin(ByVal objPart As Object) As Object
        Try
            Return objPart.ComponentDefinition.WorkPoints.Item(1)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Removes the characters Inventor refuses in feature and sketch names.
    ''' </summary>
    Public Function aiStripIllegalCharacters(ByVal strName As String) As String
        If strName Is Nothing Then Return ""
        Dim strIllegal As String = "\/:*?""<>|"
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In strName
            If strIllegal.IndexOf(c) < 0 Then sb.Append(c)
        Next
        Return sb.ToString
    End Function

#End Region

#Region "States"

    ''' <summary>
    ''' Switches CAD dialogs off while the program draws. RestoreStates puts the setting back.
    ''' Pass is False when there is no part.
    ''' </summary>
    Public Sub SaveStates(ByVal objCAD As Object, ByVal objCadPart As Object, ByRef Pass As Boolean)
        Try
            m_blnSilentOperation = objCAD.SilentOperation
            objCAD.SilentOperation = True
            m_blnStatesSaved = True
        Catch ex As Exception
        End Try
        Pass = Not objCadPart Is Nothing
    End Sub

    ''' <summary>
    ''' Puts back what SaveStates changed (only when it ran) and updates the part.
    ''' </summary>
    Public Sub RestoreStates(ByVal objCAD As Object, ByVal objCadPart As Object)
        Try
            If m_blnStatesSaved Then
                objCAD.SilentOperation = m_blnSilentOperation
                m_blnStatesSaved = False
            End If
            If objCadPart Is Nothing Then Exit Sub
            objCadPart.Update()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Sketch entities"

    ''' <summary>
    ''' Line from (Xs, Ys) to (Xe, Ye) times mUnits. A given sketch point is used instead of its
    ''' coordinates, so the line shares that point with the previous piece.
    ''' </summary>
    Public Function CreateLineCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal Xs As Double, ByVal Ys As Double, ByVal Zs As Double, ByVal objStartPoint As Object,
                                 ByVal Xe As Double, ByVal Ye As Double, ByVal Ze As Double, ByVal objEndPoint As Object, ByVal mUnits As Double, ByVal Construction As Boolean) As Object
        If objSketch Is Nothing Then Return Nothing
        Dim objApp As Inventor.Application = GetCAD()
        Dim objP1 As Object = objStartPoint
        Dim objP2 As Object = objEndPoint
        If objP1 Is Nothing Then objP1 = objApp.TransientGeometry.CreatePoint2d(Xs * mUnits, Ys * mUnits)
        If objP2 Is Nothing Then objP2 = objApp.TransientGeometry.CreatePoint2d(Xe * mUnits, Ye * mUnits)
        Dim objLine As Object = Nothing
        ' A line of no length is refused by the CAD; the caller gets Nothing.
        Try
            objLine = objSketch.SketchLines.AddByTwoPoints(objP1, objP2)
        Catch ex As Exception
            Return Nothing
        End Try
        ConstructionCI(objLine, Construction)
        Return objLine
    End Function

    ''' <summary>
    ''' Start and end sketch points of a run of arcs drawn by CreateSeriesofArcs, read by DrawSketch
    ''' like those of a spline.
    ''' </summary>
    Public Class ArcSeriesEnds
        Public StartSketchPoint As Object
        Public EndSketchPoint As Object
    End Class

    ''' <summary>
    ''' Draws the x, y points of myArray (rotated clockwise by RotateRad, times mUnits) as a chain of
    ''' three-point arcs: points 0-1-2, 2-3-4, … An even point count ends with a line, and three
    ''' points in line give a line. With Fixed every piece is grounded.
    ''' </summary>
    Public Function CreateSeriesofArcs(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal myArray() As Double, ByVal mUnits As Double,
                                       ByVal Construction As Boolean, ByVal Fixed As Boolean, ByVal RotateRad As Single) As Object
        If objSketch Is Nothing Or myArray Is Nothing Then Return Nothing
        Dim objApp As Inventor.Application = GetCAD()
        Dim TG As TransientGeometry = objApp.TransientGeometry

        ' Rotated points, with repeats (to 6 decimals) left out.
        Dim colX As New List(Of Double)
        Dim colY As New List(Of Double)
        Dim I As Integer
        For I = 0 To myArray.Length \ 2 - 1
            Dim dblX As Double = myArray(I * 2) * Cos(RotateRad) + myArray(I * 2 + 1) * Sin(RotateRad)
            Dim dblY As Double = -myArray(I * 2) * Sin(RotateRad) + myArray(I * 2 + 1) * Cos(RotateRad)
            If colX.Count > 0 AndAlso Round(colX(colX.Count - 1), 6) = Round(dblX, 6) AndAlso Round(colY(colY.Count - 1), 6) = Round(dblY, 6) Then Continue For
            colX.Add(dblX)
            colY.Add(dblY)
        Next
        If colX.Count < 2 Then Return Nothing

        Dim objEnds As New ArcSeriesEnds
        Dim objLastPoint As Object = Nothing
        Dim objPiece As Object
        I = 0
        Do While I < colX.Count - 1
            Dim objStart As Object = objLastPoint
            If objStart Is Nothing Then objStart = TG.CreatePoint2d(colX(I) * mUnits, colY(I) * mUnits)
            Dim intEnd As Integer
            If I + 2 <= colX.Count - 1 Then
                intEnd = I + 2
                ' Twice the signed area of the triangle; zero means the three points are in line.
                Dim dblCross As Double = (colX(I + 1) - colX(I)) * (colY(I + 2) - colY(I)) - (colY(I + 1) - colY(I)) * (colX(I + 2) - colX(I))
                If Abs(dblCross) < 0.0000000001 Then
                    objPiece = objSketch.SketchLines.AddByTwoPoints(objStart, TG.CreatePoint2d(colX(intEnd) * mUnits, colY(intEnd) * mUnits))
                Else
                    objPiece = objSketch.SketchArcs.AddByThreePoints(objStart, TG.CreatePoint2d(colX(I + 1) * mUnits, colY(I + 1) * mUnits),
                                                                      TG.CreatePoint2d(colX(intEnd) * mUnits, colY(intEnd) * mUnits))
                End If
            Else
                intEnd = I + 1
                objPiece = objSketch.SketchLines.AddByTwoPoints(objStart, TG.CreatePoint2d(colX(intEnd) * mUnits, colY(intEnd) * mUnits))
            End If
            ConstructionCI(objPiece, Construction)
            If Fixed Then
                Try
                    objSketch.GeometricConstraints.AddGround(objPiece)
                Catch ex As Exception
                End Try
            End If

            ' Arcs run counter-clockwise, so the end reached may be the arc's start point.
            Dim objS As Object = objPiece.StartSketchPoint
            Dim objE As Object = objPiece.EndSketchPoint
            Dim dblDs As Double = (objS.Geometry.X - colX(intEnd) * mUnits) ^ 2 + (objS.Geometry.Y - colY(intEnd) * mUnits) ^ 2
            Dim dblDe As Double = (objE.Geometry.X - colX(intEnd) * mUnits) ^ 2 + (objE.Geometry.Y - colY(intEnd) * mUnits) ^ 2
            If dblDs < dblDe Then
                If objEnds.StartSketchPoint Is Nothing Then objEnds.StartSketchPoint = objE
                objLastPoint = objS
            Else
                If objEnds.StartSketchPoint Is Nothing Then objEnds.StartSketchPoint = objS
                objLastPoint = objE
            End If
            I = intEnd
        Loop
        objEnds.EndSketchPoint = objLastPoint
        Return objEnds
    End Function

#End Region

#Region "Constraints"

    ' A relation the CAD refuses (already implied by others, or over-constraining) is left out,
    ' as the SolidWorks routines leave it; the sketch is still drawn.

    ''' <summary>
    ''' The entity as it is used in objSketch: origin work geometry is projected into the sketch.
    ''' </summary>
    Private Function ProjectedEntityCI(ByVal objSketch As Object, ByVal objEntity As Object) As Object
        If objEntity Is Nothing Then Return Nothing
        If TypeOf objEntity Is WorkPoint Or TypeOf objEntity Is WorkAxis Then
            Return objSketch.AddByProjectingEntity(objEntity)
        End If
        Return objEntity
    End Function

    ''' <summary>
    ''' A sketch point standing for the entity: the point itself, the centre of an arc or circle,
    ''' the start (or, with blnEnd, the end) of a line.
    ''' </summary>
    Private Function SketchPointCI(ByVal objSketch As Object, ByVal objEntity As Object, ByVal blnEnd As Boolean) As Object
        Dim objE As Object = ProjectedEntityCI(objSketch, objEntity)
        If objE Is Nothing Then Return Nothing
        If TypeOf objE Is SketchPoint Then Return objE
        If TypeOf objE Is SketchArc Or TypeOf objE Is SketchCircle Then Return objE.CenterSketchPoint
        If blnEnd Then Return objE.EndSketchPoint
        Return objE.StartSketchPoint
    End Function

    Public Sub ConstraintFixedCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity As Object)
        If objEntity Is Nothing Then Exit Sub
        Try
            objSketch.GeometricConstraints.AddGround(objEntity)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ConstraintHorizontalCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity As Object)
        If objEntity Is Nothing Then Exit Sub
        Try
            objSketch.GeometricConstraints.AddHorizontal(objEntity)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ConstraintVerticalCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity As Object)
        If objEntity Is Nothing Then Exit Sub
        Try
            objSketch.GeometricConstraints.AddVertical(objEntity)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Equal length for lines, equal radius for arcs and circles.
    ''' </summary>
    Public Sub ConstraintEqualCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        If TypeOf objEntity1 Is SketchLine And TypeOf objEntity2 Is SketchLine Then
            Try
                objSketch.GeometricConstraints.AddEqualLength(objEntity1, objEntity2)
            Catch ex As Exception
            End Try
        Else
            Try
                objSketch.GeometricConstraints.AddEqualRadius(objEntity1, objEntity2)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub ConstraintParallelCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Try
            objSketch.GeometricConstraints.AddParallel(objEntity1, objEntity2)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ConstraintTangentCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Try
            objSketch.GeometricConstraints.AddTangent(objEntity1, objEntity2)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ConstraintColinearCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Try
            objSketch.GeometricConstraints.AddCollinear(objEntity1, objEntity2)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ConstraintPerpendicularCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Try
            objSketch.GeometricConstraints.AddPerpendicular(objEntity1, objEntity2)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The start point of the first entity lies on the second.
    ''' </summary>
    Public Sub ConstraintCoincidentCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Try
            objSketch.GeometricConstraints.AddCoincident(SketchPointCI(objSketch, objEntity1, False), ProjectedEntityCI(objSketch, objEntity2))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The start point of the first entity sits at the midpoint of the second, a line.
    ''' </summary>
    Public Sub ConstraintMiddleCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Try
            objSketch.GeometricConstraints.AddMidpoint(SketchPointCI(objSketch, objEntity1, False), ProjectedEntityCI(objSketch, objEntity2))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The start point of the first entity lies where the second pierces the sketch plane; for an
    ''' entity of the sketch itself that is the entity.
    ''' </summary>
    Public Sub ConstraintPierceCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Try
            Dim objTarget As Object = objEntity2
            If Not (TypeOf objEntity2 Is SketchLine Or TypeOf objEntity2 Is SketchArc Or TypeOf objEntity2 Is SketchCircle Or TypeOf objEntity2 Is SketchPoint) Then
                objTarget = objSketch.AddByProjectingEntity(objEntity2)
            End If
            objSketch.GeometricConstraints.AddCoincident(SketchPointCI(objSketch, objEntity1, False), objTarget)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Concentric with another arc or circle; against the origin the centre is put on the origin.
    ''' </summary>
    Public Sub ConstraintConcentricCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object, ByVal blnUseEndSketchPoint As Boolean)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        If TypeOf objEntity2 Is SketchArc Or TypeOf objEntity2 Is SketchCircle Then
            Try
                objSketch.GeometricConstraints.AddConcentric(objEntity1, objEntity2)
            Catch ex As Exception
            End Try
        Else
            Try
                objSketch.GeometricConstraints.AddCoincident(objEntity1.CenterSketchPoint, SketchPointCI(objSketch, objEntity2, blnUseEndSketchPoint))
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Merges the second point into the first, which closes a contour.
    ''' </summary>
    Public Sub ConstraintMergePointsCI(ByVal objPoint1 As Object, ByVal objPoint2 As Object)
        If objPoint1 Is Nothing Or objPoint2 Is Nothing Then Exit Sub
        If objPoint1 Is objPoint2 Then Exit Sub
        Try
            objPoint1.Merge(objPoint2)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Dimensions"

    ''' <summary>
    ''' Names the parameter of a new dimension so the edit forms find it. A name Inventor refuses
    ''' (taken or invalid) leaves the generated one.
    ''' </summary>
    Private Sub ciChangeDimensionName(ByVal objDimension As Object, ByVal strName As String)
        If objDimension Is Nothing Or strName = "" Then Exit Sub
        Try
            objDimension.Parameter.Name = strName
        Catch ex As Exception
        End Try
    End Sub

    Private Function TextPointCI(ByVal X As Double, ByVal Y As Double) As Object
        Dim objApp As Inventor.Application = GetCAD()
        Return objApp.TransientGeometry.CreatePoint2d(X, Y)
    End Function

    ''' <summary>
    ''' Angle of a line against another line, or against the sketch's projected X axis when the
    ''' partner is the origin. blnNeg is False against the origin.
    ''' </summary>
    Public Sub ciAddDimensionAtAngle(ByVal objPart As Object, ByVal mySketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object,
                                     ByVal blnNeg As Boolean, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal strName As String)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Dim objLine2 As Object = objEntity2
        If TypeOf objEntity2 Is WorkPoint Then
            Dim tCompDef As PartComponentDefinition = objPart.ComponentDefinition
            Try
                objLine2 = mySketch.AddByProjectingEntity(tCompDef.WorkAxes.Item(1))
            Catch ex As Exception
                ' The X axis is normal to the sketch plane: measure against the Y axis.
                objLine2 = mySketch.AddByProjectingEntity(tCompDef.WorkAxes.Item(2))
            End Try
        End If
        Dim objDimension As Object = Nothing
        Try
            objDimension = mySketch.DimensionConstraints.AddTwoLineAngle(objEntity1, objLine2, TextPointCI(X, Y))
        Catch ex As Exception
        End Try
        ciChangeDimensionName(objDimension, strName)
    End Sub

    Public Sub ciAddDimensionTwoLineAngle(ByVal objPart As Object, ByVal mySketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object,
                                          ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal strName As String)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Dim objDimension As Object = Nothing
        Try
            objDimension = mySketch.DimensionConstraints.AddTwoLineAngle(objEntity1, objEntity2, TextPointCI(X, Y))
        Catch ex As Exception
        End Try
        ciChangeDimensionName(objDimension, strName)
    End Sub

    Public Sub ciAddDiameterDimension(ByVal objPart As Object, ByVal mySketch As Object, ByVal objEntity1 As Object,
                                      ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal strName As String)
        If objEntity1 Is Nothing Then Exit Sub
        Dim objDimension As Object = Nothing
        Try
            objDimension = mySketch.DimensionConstraints.AddDiameter(objEntity1, TextPointCI(X, Y))
        Catch ex As Exception
        End Try
        ciChangeDimensionName(objDimension, strName)
    End Sub

    ''' <summary>
    ''' Horizontal or vertical distance from the entity (start point of a line, centre of an arc)
    ''' to the partner: the origin, or the partner's end point (blnUseEndSketchPoint) or centre.
    ''' </summary>
    Private Sub ciAddTwoPointDimension(ByVal mySketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object, ByVal blnUseEndSketchPoint As Boolean,
                                       ByVal intOrientation As DimensionOrientationEnum, ByVal X As Double, ByVal Y As Double, ByVal strName As String)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Dim objP2 As Object = SketchPointCI(mySketch, objEntity2, blnUseEndSketchPoint)
        Dim objP1 As Object = SketchPointCI(mySketch, objEntity1, False)
        ' A line that starts on its partner's point is measured from its other end.
        If objP1 Is objP2 Then objP1 = SketchPointCI(mySketch, objEntity1, True)
        Dim objDimension As Object = Nothing
        Try
            objDimension = mySketch.DimensionConstraints.AddTwoPointDistance(objP1, objP2, intOrientation, TextPointCI(X, Y))
        Catch ex As Exception
        End Try
        ciChangeDimensionName(objDimension, strName)
    End Sub

    Public Sub ciAddHorizontalDimension(ByVal objPart As Object, ByVal mySketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object,
                                        ByVal blnUseEndSketchPoint As Boolean, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal strName As String)
        ciAddTwoPointDimension(mySketch, objEntity1, objEntity2, blnUseEndSketchPoint, DimensionOrientationEnum.kHorizontalDim, X, Y, strName)
    End Sub

    Public Sub ciAddVerticalDimension(ByVal objPart As Object, ByVal mySketch As Object, ByVal objEntity1 As Object, ByVal objEntity2 As Object,
                                      ByVal blnUseEndSketchPoint As Boolean, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal strName As String)
        ciAddTwoPointDimension(mySketch, objEntity1, objEntity2, blnUseEndSketchPoint, DimensionOrientationEnum.kVerticalDim, X, Y, strName)
    End Sub

    ''' <summary>
    ''' Horizontal or vertical length of one line, between its two end points.
    ''' </summary>
    Private Sub ciAddFreeLengthDimension(ByVal mySketch As Object, ByVal objEntity As Object, ByVal intOrientation As DimensionOrientationEnum,
                                         ByVal X As Double, ByVal Y As Double, ByVal strName As String)
        If objEntity Is Nothing Then Exit Sub
        Dim objDimension As Object = Nothing
        Try
            objDimension = mySketch.DimensionConstraints.AddTwoPointDistance(objEntity.StartSketchPoint, objEntity.EndSketchPoint, intOrientation, TextPointCI(X, Y))
        Catch ex As Exception
        End Try
        ciChangeDimensionName(objDimension, strName)
    End Sub

    Public Sub ciAddFreeLengthHorizontalDimension(ByVal objPart As Object, ByVal mySketch As Object, ByVal objEntity As Object,
                                                  ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal strName As String)
        ciAddFreeLengthDimension(mySketch, objEntity, DimensionOrientationEnum.kHorizontalDim, X, Y, strName)
    End Sub

    Public Sub ciAddFreeLengthVerticalDimension(ByVal objPart As Object, ByVal mySketch As Object, ByVal objEntity As Object,
                                                ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal strName As String)
        ciAddFreeLengthDimension(mySketch, objEntity, DimensionOrientationEnum.kVerticalDim, X, Y, strName)
    End Sub

#End Region

#Region "Features"

    ''' <summary>
    ''' Closed profile of the sketch for a solid feature, or Nothing (with a message) when the
    ''' sketch does not close.
    ''' </summary>
    Private Function ClosedProfileCI(ByVal objSketch As Object, ByVal strName As String) As Profile
        Dim objProfile As Profile = Nothing
        Dim blnClosed As Boolean
        Try
            objProfile = objSketch.Profiles.AddForSolid
            blnClosed = objProfile(1).Closed
        Catch ex As Exception
        End Try
        If Not blnClosed Then
            MsgBox("Profile for " & strName & " is not closed.")
            Return Nothing
        End If
        Return objProfile
    End Function

    Private Sub NameFeatureCI(ByVal objFeature As Object, ByVal strName As String)
        If objFeature Is Nothing Or strName = "" Then Exit Sub
        Try
            objFeature.Name = aiStripIllegalCharacters(strName)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Extrudes the sketch profile as a cut or a join: dblDepth1 to the positive side and dblDepth2
    ''' to the negative side of the sketch plane (symmetric when equal), times mUnits; through all
    ''' both ways with blnThroughAll. intSESide is the Solid Edge side constant and plays no part
    ''' here. Returns the feature, or Nothing.
    ''' </summary>
    Public Function ExtrudeSketchCI(ByVal objPart As Object, ByVal objSketch As Object, ByVal mIsCut As Boolean, ByVal blnThroughAll As Boolean,
                                    ByVal dblDepth1 As Double, ByVal dblDepth2 As Double, ByVal mUnits As Double, ByVal strName As String, ByVal intSESide As Integer) As Object
        frmDalnoNex.DrawStatusText("Extruding sketch: " + strName)
        If objSketch Is Nothing Then Return Nothing
        If Not blnThroughAll And dblDepth1 + dblDepth2 = 0 Then Return Nothing

        Dim objProfile As Profile = ClosedProfileCI(objSketch, "the extrude " & strName)
        If objProfile Is Nothing Then Return Nothing

        Dim tCompDef As PartComponentDefinition = objPart.ComponentDefinition
        Dim mOperation As PartFeatureOperationEnum = PartFeatureOperationEnum.kJoinOperation
        If mIsCut Then mOperation = PartFeatureOperationEnum.kCutOperation

        Dim objFeature As Object = Nothing
        Try
            Dim objDef As Object = tCompDef.Features.ExtrudeFeatures.CreateExtrudeDefinition(objProfile, mOperation)
            If blnThroughAll Then
                objDef.SetThroughAllExtent(PartFeatureExtentDirectionEnum.kSymmetricExtentDirection)
            ElseIf dblDepth1 = dblDepth2 Then
                objDef.SetDistanceExtent((dblDepth1 + dblDepth2) * mUnits, PartFeatureExtentDirectionEnum.kSymmetricExtentDirection)
            ElseIf dblDepth2 = 0 Then
                objDef.SetDistanceExtent(dblDepth1 * mUnits, PartFeatureExtentDirectionEnum.kPositiveExtentDirection)
            ElseIf dblDepth1 = 0 Then
                objDef.SetDistanceExtent(dblDepth2 * mUnits, PartFeatureExtentDirectionEnum.kNegativeExtentDirection)
            Else
                objDef.SetDistanceExtent(dblDepth1 * mUnits, PartFeatureExtentDirectionEnum.kPositiveExtentDirection)
                objDef.SetDistanceExtentTwo(dblDepth2 * mUnits)
            End If
            objFeature = tCompDef.Features.ExtrudeFeatures.Add(objDef)
        Catch ex As Exception
        End Try

        NameFeatureCI(objFeature, strName)
        Return objFeature
    End Function

    ''' <summary>
    ''' Lofts the closed profiles of the sketches, in collection order, as a cut or a join.
    ''' </summary>
    Public Function InsertLoft(ByVal objPart As Object, ByVal colSketches As Collection, ByVal strName As String, ByVal mIsCut As Boolean) As Object
        frmDalnoNex.DrawStatusText("Creating loft: " + strName)
        If colSketches Is Nothing Then Return Nothing
        Dim objApp As Inventor.Application = GetCAD()
        Dim tCompDef As PartComponentDefinition = objPart.ComponentDefinition
        Dim objSections As ObjectCollection = objApp.TransientObjects.CreateObjectCollection
        For Each objSketch As Object In colSketches
            If objSketch Is Nothing Then Continue For
            Dim objProfile As Profile = ClosedProfileCI(objSketch, "the loft " & strName)
            If Not objProfile Is Nothing Then
                objSections.Add(objProfile)
                objSketch.Visible = False
            End If
        Next
        If objSections.Count < 2 Then Return Nothing

        Dim mOperation As PartFeatureOperationEnum = PartFeatureOperationEnum.kJoinOperation
        If mIsCut Then mOperation = PartFeatureOperationEnum.kCutOperation
        Dim objLoft As Object = Nothing
        Try
            Dim objLoftDef As LoftDefinition = tCompDef.Features.LoftFeatures.CreateLoftDefinition(objSections, mOperation)
            objLoft = tCompDef.Features.LoftFeatures.Add(objLoftDef)
        Catch ex As Exception
        End Try
        NameFeatureCI(objLoft, strName)
        Return objLoft
    End Function

    ''' <summary>
    ''' The features of colFeatures in an ObjectCollection, Nothing entries left out.
    ''' </summary>
    Private Function FeatureCollectionCI(ByVal objCAD As Object, ByVal colFeatures As Collection) As ObjectCollection
        Dim objApp As Inventor.Application = objCAD
        If objApp Is Nothing Then objApp = GetCAD()
        Dim objCol As ObjectCollection = objApp.TransientObjects.CreateObjectCollection
        If Not colFeatures Is Nothing Then
            For Each objFeature As Object In colFeatures
                If Not objFeature Is Nothing Then objCol.Add(objFeature)
            Next
        End If
        Return objCol
    End Function

    ''' <summary>
    ''' Copies the features of colFeatures about objAxis: intTeeth copies (or the go/no-go sector
    ''' count when it is set) dblSpacing radians apart. blnGeoPattern copies the geometry as it is
    ''' instead of letting each copy adjust to the model. PDforSEinUnits is the Solid Edge pattern
    ''' radius and plays no part here.
    ''' </summary>
    Public Function PatternCircularCI(ByVal objCAD As Object, ByVal objPart As Object, ByVal strFeature As String, ByVal colFeatures As Collection,
                                      ByVal strAxis As String, ByVal objAxis As Object, ByVal intTeeth As Integer, ByVal intTeethGoNoGoSector As Integer,
                                      ByVal dblSpacing As Double, ByVal strName As String, ByVal blnGeoPattern As Boolean, ByVal PDforSEinUnits As Double) As Object
        frmDalnoNex.DrawStatusText("Creating pattern: " + strName)
        Dim intCount As Integer = intTeeth
        If intTeethGoNoGoSector > 0 Then intCount = intTeethGoNoGoSector
        If intCount < 2 Then Return Nothing

        Dim objParents As ObjectCollection = FeatureCollectionCI(objCAD, colFeatures)
        If objParents.Count = 0 Then Return Nothing
        Dim tCompDef As PartComponentDefinition = objPart.ComponentDefinition
        If objAxis Is Nothing Then objAxis = tCompDef.WorkAxes.Item(1)

        Dim mCompute As PatternComputeTypeEnum = PatternComputeTypeEnum.kAdjustToModelCompute
        If blnGeoPattern Then mCompute = PatternComputeTypeEnum.kIdenticalCompute
        Dim objPattern As Object = tCompDef.Features.CircularPatternFeatures.Add(objParents, objAxis, True, intCount, dblSpacing, False, mCompute)
        NameFeatureCI(objPattern, strName)
        Return objPattern
    End Function

    ''' <summary>
    ''' Copies the features of colFeatures intTeeth times along objAxis, dblSpacing apart (CAD
    ''' length units).
    ''' </summary>
    Public Function PatternLinearCI(ByVal objCAD As Object, ByVal objPart As Object, ByVal strFeature As String, ByVal colFeatures As Collection,
                                    ByVal strAxis As String, ByVal objAxis As Object, ByVal intTeeth As Integer, ByVal dblSpacing As Double, ByVal strName As String) As Object
        frmDalnoNex.DrawStatusText("Creating pattern: " + strName)
        If intTeeth < 2 Then Return Nothing
        Dim objParents As ObjectCollection = FeatureCollectionCI(objCAD, colFeatures)
        If objParents.Count = 0 Then Return Nothing
        Dim tCompDef As PartComponentDefinition = objPart.ComponentDefinition
        If objAxis Is Nothing Then objAxis = tCompDef.WorkAxes.Item(1)

        Dim objPattern As Object = tCompDef.Features.RectangularPatternFeatures.Add(objParents, objAxis, True, intTeeth, dblSpacing)
        NameFeatureCI(objPattern, strName)
        Return objPattern
    End Function

    ''' <summary>
    ''' Mirrors the feature named strFeature (the features of colFeatures when the part has none of
    ''' that name) across the origin plane of Plane.
    ''' </summary>
    Public Function MirrorCI(ByVal objCAD As Object, ByVal objPart As Object, ByVal strFeature As String, ByVal colFeatures As Collection,
                             ByVal Plane As PartFeaturesALL.PlanesCI, ByVal strName As String) As Object
        frmDalnoNex.DrawStatusText("Mirroring: " + strName)
        Dim tCompDef As PartComponentDefinition = objPart.ComponentDefinition
        Dim objParents As ObjectCollection
        Dim objNamed As Object = Nothing
        Try
            objNamed = tCompDef.Features.Item(aiStripIllegalCharacters(strFeature))
        Catch ex As Exception
        End Try
        If objNamed Is Nothing Then
            objParents = FeatureCollectionCI(objCAD, colFeatures)
        Else
            objParents = FeatureCollectionCI(objCAD, Nothing)
            objParents.Add(objNamed)
        End If
        If objParents.Count = 0 Then Return Nothing

        Dim objMirror As Object = tCompDef.Features.MirrorFeatures.Add(objParents, tCompDef.WorkPlanes.Item(WorkPlaneIndexCI(Plane)))
        NameFeatureCI(objMirror, strName)
        Return objMirror
    End Function

#End Region

#Region "Edit models"

    ''' <summary>
    ''' Reference point of a stored entity for a dimension, as the sketch routines take it: the
    ''' centre of an arc or circle, the start (blnEnd: the end) of a line.
    ''' </summary>
    Private Sub EntityPointCI(ByVal objEntity As Object, ByVal blnEnd As Boolean, ByRef X As Double, ByRef Y As Double)
        If TypeOf objEntity Is ArcByCSECI Or TypeOf objEntity Is CircleCI Then
            X = objEntity.Xc : Y = objEntity.Yc
        ElseIf blnEnd Then
            X = objEntity.Xe : Y = objEntity.Ye
        Else
            X = objEntity.Xs : Y = objEntity.Ys
        End If
    End Sub

    ''' <summary>
    ''' Angle in radians (0 to pi) between two stored lines.
    ''' </summary>
    Private Function LineAngleCI(ByVal objLine1 As Object, ByVal objLine2 As Object) As Double
        Dim dx1 As Double = objLine1.Xe - objLine1.Xs, dy1 As Double = objLine1.Ye - objLine1.Ys
        Dim dx2 As Double = objLine2.Xe - objLine2.Xs, dy2 As Double = objLine2.Ye - objLine2.Ys
        Dim dblLen As Double = Sqrt(dx1 * dx1 + dy1 * dy1) * Sqrt(dx2 * dx2 + dy2 * dy2)
        If dblLen = 0 Then Return 0
        Dim dblCos As Double = (dx1 * dx2 + dy1 * dy2) / dblLen
        Return Acos(Max(-1.0, Min(1.0, dblCos)))
    End Function

    ''' <summary>
    ''' Rewrites the named dimensions of the belt pulley's revolve sketch from its recomputed base
    ''' sketch: each stored entity's dimension slots give the value, measured as the sketch
    ''' routines dimensioned it, in CAD units. Returns "" when done, or a message.
    ''' </summary>
    Public Function UpdateBeltPulleyBase(ByVal objCad As Object, ByVal objCadPart As Object, ByVal objPartCI As Object, ByVal myAP As AssyPosition, ByVal strSketchName As String) As String
        If objPartCI Is Nothing Then Return "There is no belt pulley to update."
        Dim objSketch As Sketch = Nothing
        Try
            objSketch = objCadPart.ComponentDefinition.Sketches.Item(strSketchName)
        Catch ex As Exception
        End Try
        If objSketch Is Nothing Then
            Return "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
        End If

        Dim objFeatures As PartFeaturesALL = objPartCI.PartCAD(myAP, False)
        Dim colEntities As Collection = objFeatures.SketchRevolveBase.SketchCI.Entities
        If colEntities Is Nothing Then Return "The belt pulley has no base sketch."
        Dim dblScale As Double = CadScale(objPartCI, CadUnits.ciIN)

        ' The entities in sketch order; rectangles and ellipses take no place, as in DrawSketch.
        Dim colPlaced As New List(Of Object)
        For Each obj As Object In colEntities
            If TypeOf obj Is LineCI Or TypeOf obj Is CircleCI Or TypeOf obj Is ArcByCSECI Or TypeOf obj Is SplineCI Then colPlaced.Add(obj)
        Next

        Dim colValues As New Dictionary(Of String, Double)
        Dim intI As Integer
        For intI = 0 To colPlaced.Count - 1
            Dim obj As Object = colPlaced(intI)
            If TypeOf obj Is SplineCI Then Continue For
            Dim intSlot As Integer
            For intSlot = 0 To 2
                Dim strName As String = obj.DimensionName(intSlot)
                If strName = "" Then Continue For
                Dim intPartner As Integer = obj.DimensionPartner(intSlot)
                Dim objPartner As Object = Nothing
                If intPartner = -1 Then
                    objPartner = objFeatures.SketchRevolveBase.Axis
                ElseIf intPartner > 0 And intI - intPartner >= 0 Then
                    objPartner = colPlaced(intI - intPartner)
                End If
                Dim X1, Y1, X2, Y2 As Double
                Dim mDim As EntitiesCI.DimensionOrient = obj.DimensionType(intSlot)
                Select Case mDim
                    Case EntitiesCI.DimensionOrient.Horizontal, EntitiesCI.DimensionOrient.Vertical
                        EntityPointCI(obj, False, X1, Y1)
                        If Not objPartner Is Nothing Then EntityPointCI(objPartner, True, X2, Y2)
                        ' A line starting on its partner's point is measured from its other end.
                        If Not objPartner Is Nothing AndAlso X1 = X2 AndAlso Y1 = Y2 Then EntityPointCI(obj, True, X1, Y1)
                        If mDim = EntitiesCI.DimensionOrient.Horizontal Then
                            colValues(strName) = Abs(X1 - X2) * dblScale
                        Else
                            colValues(strName) = Abs(Y1 - Y2) * dblScale
                        End If
                    Case EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        colValues(strName) = Abs(obj.Xe - obj.Xs) * dblScale
                    Case EntitiesCI.DimensionOrient.FreeLengthVertical
                        colValues(strName) = Abs(obj.Ye - obj.Ys) * dblScale
                    Case EntitiesCI.DimensionOrient.Diameter
                        If TypeOf obj Is CircleCI Then
                            colValues(strName) = obj.Diameter * dblScale
                        ElseIf TypeOf obj Is ArcByCSECI Then
                            colValues(strName) = 2 * Sqrt((obj.Xs - obj.Xc) ^ 2 + (obj.Ys - obj.Yc) ^ 2) * dblScale
                        End If
                    Case EntitiesCI.DimensionOrient.TwoLineAngle
                        If TypeOf obj Is LineCI And TypeOf objPartner Is LineCI Then colValues(strName) = LineAngleCI(obj, objPartner)
                    Case EntitiesCI.DimensionOrient.FreeLengthAngle
                        If TypeOf obj Is LineCI Then
                            If TypeOf objPartner Is LineCI Then
                                colValues(strName) = LineAngleCI(obj, objPartner)
                            Else
                                Dim objXAxis As New LineCI
                                objXAxis.Xe = 1
                                colValues(strName) = LineAngleCI(obj, objXAxis)
                            End If
                        End If
                End Select
            Next
        Next

        Dim objDim As DimensionConstraint
        Dim intDim As Short
        For intDim = 1 To objSketch.DimensionConstraints.Count
            objDim = objSketch.DimensionConstraints.Item(intDim)
            If colValues.ContainsKey(objDim.Parameter.Name) Then
                Try
                    objDim.Parameter.Value = colValues(objDim.Parameter.Name)
                Catch ex As Exception
                    Return "The dimension " & objDim.Parameter.Name & " of " & strSketchName & " could not be set."
                End Try
            End If
        Next
        Try
            objCadPart.Update()
        Catch ex As Exception
        End Try
        Return ""
    End Function

#End Region

End Module
