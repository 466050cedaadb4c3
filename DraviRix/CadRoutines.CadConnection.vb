' Draws sketch geometry in a SOLIDWORKS part through the SldWorks COM API and manages the
' connection to the application. GetCAD creates or reuses one cached application object, chosen by
' the CAD version in the shared options. The spline, arc and circle helpers either call GetCAD or
' receive the part object directly. Each helper scales coordinates by a units factor and passes
' new segments through ConstructionCI. LastSketchSegment finds the segment just drawn, so a sketch
' must already be active on the part before the spline routines run.
Imports System.Math
Imports DraviRix.Formulas
Namespace Global.DraviRix

Partial Module CadRoutines
    ''' <summary>
    ''' Cached application object shared by every call to GetCAD; it is rebuilt only when it is
    ''' Nothing or the options ask for a reset, and cleared again when the version check fails.
    ''' </summary>
    Private bj As SldWorks.SldWorks

    ''' <summary>
    ''' Draws one spline from a flat coordinate array, read as X,Y pairs when Is2d is True or as
    ''' X,Y,Z triples otherwise. In 3D mode it also closes the shape with two lines back to the
    ''' first point. Returns the last SketchSpline result, or Nothing when no sketch is active in 3D
    ''' mode.
    ''' </summary>
    Public Function CreateSplineCI(ByVal objCadPart As Object, ByVal objSketch As Object,
                                 ByVal myArray() As Double, ByVal mUnits As Double, ByVal Is2d As Boolean, ByVal Construction As Boolean, ByVal Fixed As Boolean, ByVal RotateRad As Single) As Object
        Dim objCAD As SldWorks.SldWorks = GetCAD()
        CreateSplineCI = Nothing

        If Is2d = True Then
            ' Last pair index. For example, 10 values give 10/2 - 1 = 4, so v runs 0 to 4 over
            ' five points.
            Dim e As Short = CType(myArray.Length / 2 - 1, Short)
            Dim v As Short
            Dim d As Object = Nothing
            Dim x As Double
            Dim z As Double

            objCadPart.ClearSelection()

            For v = 0 To e
                ' Rotates each point by -RotateRad about the origin. With RotateRad = π/2, point
                ' (1,0) becomes x = 0, z = -1.
                x = (myArray(v * 2) * Cos(RotateRad)) + (myArray(v * 2 + 1) * Sin(RotateRad))
                z = (-myArray(v * 2) * Sin(RotateRad)) + (myArray(v * 2 + 1) * Cos(RotateRad))
                ' The first argument counts down from e to 0, so the final point is passed 0,
                ' telling SketchSpline that no points remain.
                d = objCadPart.SketchSpline(CType(e - v, Short), x * mUnits, z * mUnits, 0)
            Next v

            ' Only the last segment of the active sketch, the spline just finished, receives the
            ' construction setting.
            ConstructionCI(LastSketchSegment(objCadPart), Construction)

            If Fixed = True Then
                ' The fixed relation is applied only when the final SketchSpline call returned
                ' Nothing; otherwise the spline is left unconstrained.
                If d Is Nothing Then
                    objCadPart.ClearSelection()
                    Dim objModelDoc As SldWorks.ModelDoc2 = objCadPart
                    Dim Sel As Object
                    Dim Success As Boolean
                    Sel = objCadPart.SelectionManager
                    objCAD.ActiveDoc.ActiveView.FrameState = 1
                    objModelDoc.ActivateSelectedFeature()
                    ' Clearing the selection first makes the spline just drawn the only target
                    ' of the fixed relation.
                    objModelDoc.ClearSelection2(True)
                    ' The spline is reselected through the sketch's segment list rather than
                    ' through d, which is Nothing on this path.
                    Dim objSplineSeg As Object = LastSketchSegment(objCadPart)
                    If objSplineSeg IsNot Nothing Then Success = objSplineSeg.Select4(False, Nothing)

                    ' The constraint applies to whatever Select4 left selected, so if no segment
                    ' was found, it acts on an empty selection.
                    objModelDoc.SketchAddConstraints("sgFIXED")
                End If
            End If

            CreateSplineCI = d

        Else
            objCadPart.ClearSelection()
            Dim objSketch2 As SldWorks.Sketch = objCadPart.GetActiveSketch2
            Dim objSpline As SldWorks.SketchSegment = Nothing
            Dim MathUtil As SldWorks.MathUtility = objCAD.GetMathUtility
            Dim objMathTransform As SldWorks.MathTransform
            ' Without an active sketch there is no model-to-sketch transform, so no points can be
            ' placed.
            If objSketch2 Is Nothing Then Return Nothing
            objMathTransform = objSketch2.ModelToSketchTransform
            Dim points(2) As Double
            Dim objPoint As Object = New Object
            Dim objPoint2 As Object = New Object
            Dim objMathPoint As Object
            Dim e As Short = CType(myArray.Length / 3 - 1, Short)
            Dim v As Short
            objCadPart.ClearSelection()
            Dim blnErrorMessage As Integer = 0
            Dim lastY As Double
            Dim MiddleY As Double = 0
            Dim z As Double
            Dim X As Double
            Dim Y As Double
            Dim DatumAX As Double
            Dim DatumAY As Double
            Dim AngleStart As Double

            'This section converts the 3D coordinates to 2D coordinates 
            For v = 0 To e
                ' Y and Z are negated before the transform, so the input is taken in a frame whose
                ' Y and Z axes point opposite to the model's.
                points(0) = myArray(v * 3 + 0) * mUnits
                points(1) = -myArray(v * 3 + 1) * mUnits
                points(2) = -myArray(v * 3 + 2) * mUnits
                objPoint = points
                objMathPoint = MathUtil.CreatePoint(objPoint)

                If Not objMathPoint Is Nothing Then
                    objPoint2 = objMathPoint.MultiplyTransform(objMathTransform)

                    If Not objPoint2 Is Nothing Then
                        ' The first transformed point becomes the datum that the closing lines
                        ' return to. AngleStart holds that point's sketch Z, not an angle.
                        If v = 0 Then
                            points = objPoint2.ArrayData

                            DatumAX = points(0)
                            DatumAY = points(1)
                            AngleStart = points(2)
                        End If
                        points = objPoint2.ArrayData
                        X = points(0)
                        Y = points(1)
                        z = points(2)

                        If v = 1 Then lastY = Y
                        ' Records the Y of the middle point. With e = 8 the middle index is Int(8
                        ' / 2) = 4; the later branch compares it with the datum Y to pick a side.
                        If v = Int(e / 2) Then MiddleY = points(1)
                        CreateSplineCI = objCadPart.SketchSpline(CType(e - v, Short), X, Y, z)
                    Else
                        ' The flag limits the warning to one message per call, however many points
                        ' fail to transform.
                        If blnErrorMessage = 0 Then
                            MessageBox.Show("Can not convert the 3d points to 2d points.  The tooth form will not be cut.", "DraviRix", MessageBoxButtons.OK)
                            blnErrorMessage = 1
                        End If
                    End If

                End If

            Next v

            ' X, Y and z still hold zero when no point was transformed, so the closing lines are
            ' skipped and only the spline result is returned.
            If X = 0 And Y = 0 And z = 0 Then Return CreateSplineCI
            ConstructionCI(LastSketchSegment(objCadPart), Construction)
            ' Multiplying by π/180 converts GetLineAngle's result from degrees to radians before
            ' Cos and Sin use it.
            Dim AngleForNewLine As Double = GetLineAngle(DatumAX, DatumAY, X, Y) * 0.017453292519943295
            ' The apex of the closing lines sits one fifth of the chord length from the chord's
            ' midpoint. A chord of length 10 gives an offset of 2.
            Dim OffsetDistance As Double = CalculateLineLength(DatumAX, DatumAY, X, Y) / 5


            ' Turns the chord angle a quarter turn toward the side chosen by comparing the datum Y
            ' with the middle Y. If the chord angle were 0 with the datum below the middle, the
            ' result is -π/2. Otherwise it is +π/2. An angle just over π/2 (above 1.58) is forced
            ' to exactly -π/2.
            If DatumAY < MiddleY Then
                If AngleForNewLine > 1.58 Then
                    AngleForNewLine = -1.5707963267948966
                Else
                    AngleForNewLine -= 1.5707963267948966
                End If
            Else
                AngleForNewLine += 1.5707963267948966
            End If

            Dim MidX As Double = (X + DatumAX) / 2
            Dim MidY As Double = (Y + DatumAY) / 2
            ' Example: datum (0,0), last point (10,0), offset 2 and angle -π/2 give midpoint (5,0)
            ' and apex (5,-2).
            Dim PointX As Double = MidX + Cos(AngleForNewLine) * OffsetDistance
            Dim PointY As Double = MidY + Sin(AngleForNewLine) * OffsetDistance
            ' Two lines run from the spline end to the apex and then to the datum, closing the
            ' profile. The apex Z is the average of the two end Z values.
            Dim oLine1 As SldWorks.SketchLine = objCadPart.CreateLine2(X, Y, z, PointX, PointY, (AngleStart + z) / 2)
            oLine1 = objCadPart.CreateLine2(PointX, PointY, (AngleStart + z) / 2, DatumAX, DatumAY, AngleStart)

        End If

    End Function

    ''' <summary>
    ''' Creates a three-point arc from centre, start and end, all scaled by mUnits. Direction is
    ''' passed straight to Createarc2. The start and end point objects are not used.
    ''' </summary>
    Private Function CreateArcCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal Xc As Double,
                               ByVal Yc As Double, ByVal Zc As Double, ByVal Xs As Double, ByVal Ys As Double,
                               ByVal Zs As Double, ByVal objStartPoint As Object, ByVal Xe As Double, ByVal Ye As Double,
                              ByVal Ze As Double, ByVal objEndPoint As Object, ByVal mUnits As Double,
                              ByVal Construction As Boolean, ByVal Direction As Short) As Object

        Dim objSketchSegment As SldWorks.SketchSegment

        objSketchSegment = objCadPart.Createarc2(Xc * mUnits, Yc * mUnits, Zc * mUnits,
                                                 Xs * mUnits, Ys * mUnits, Zs * mUnits,
                                                 Xe * mUnits, Ye * mUnits, Ze * mUnits, Direction)

        ConstructionCI(objSketchSegment, Construction)

        CreateArcCI = objSketchSegment

    End Function

    Private Function CreateCircleCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal Xc As Double,
                             ByVal Yc As Double, ByVal Zc As Double, ByVal dblDiameter As Double,
                             ByVal mUnits As Double, ByVal Construction As Boolean) As Object
        Dim objCircle As SldWorks.SketchSegment

        Try
            ' The API takes a radius, so the diameter is halved before scaling; any exception from
            ' the call yields Nothing instead.
            objCircle = objCadPart.CreateCircleByRadius2(Xc * mUnits, Yc * mUnits, Zc * mUnits, (dblDiameter / 2) * mUnits)
        Catch ex As Exception
            Return Nothing
        End Try

        If Not objCircle Is Nothing Then ConstructionCI(objCircle, Construction)
        CreateCircleCI = objCircle
    End Function

    ''' <summary>
    ''' Only switches segments to construction. A False value leaves the segment's existing setting
    ''' unchanged.
    ''' </summary>
    Private Sub ConstructionCI(ByVal Line As Object, ByVal IsConstruction As Boolean)
        If Line Is Nothing Then Exit Sub
        If IsConstruction = True Then Line.ConstructionGeometry = IsConstruction
    End Sub

    Private Function LastSketchSegment(ByVal objCadPart As Object) As Object
        Dim objActive As Object = objCadPart.GetActiveSketch2
        If objActive Is Nothing Then Return Nothing
        Dim Segs As Object = objActive.GetSketchSegments
        If Segs Is Nothing Then Return Nothing
        ' Returns the upper element of the active sketch's segment array, which the spline code
        ' treats as the segment most recently drawn.
        Return Segs(UBound(Segs))
    End Function
    Public Function GetCAD() As SldWorks.SldWorks

        ' Reuses the cached instance unless it is missing or a reset is requested. If the stored
        ' version matches no case, bj keeps whatever it held before.
        If bj Is Nothing Or objOptions.blnResetWhichCadVersion = True Then
            Select Case objOptions.CAD_Version
                Case Options.SWVersion.Last_Session
                    Try
                        bj = CreateObject("SldWorks.Application")
                    Catch
                    End Try

                    ' A second attempt with different capitalization is made only if the first one
                    ' left bj empty.
                    If bj Is Nothing Then
                        Try
                            bj = CreateObject("Sldworks.application")
                        Catch
                        End Try
                    End If
                Case Options.SWVersion.SOLIDWORKS2020
                    Try
                        bj = CreateObject("SldWorks.Application.28")
                    Catch
                    End Try

                    If bj Is Nothing Then bj = CreateObject("SldWorks.Application.28")

                Case Options.SWVersion.SOLIDWORKS2019
                    Try
                        bj = CreateObject("SldWorks.Application.27")
                    Catch
                    End Try

                    If bj Is Nothing Then bj = CreateObject("SldWorks.Application.27")

                Case Options.SWVersion.SOLIDWORKS2018

                    Try
                        bj = CreateObject("SldWorks.Application.26")
                    Catch
                    End Try

                    If bj Is Nothing Then bj = CreateObject("SldWorks.Application.26")
                Case Options.SWVersion.SOLIDWORKS2017
                    Try
                        bj = CreateObject("SldWorks.Application.25")
                    Catch
                    End Try

                    If bj Is Nothing Then
                        Try
                            bj = CreateObject("SldWorks.Application.25")
                        Catch
                        End Try
                    End If
                Case Options.SWVersion.SOLIDWORKS2016
                    Try
                        bj = CreateObject("SldWorks.Application.24")
                    Catch
                    End Try

                    If bj Is Nothing Then
                        Try
                            bj = CreateObject("SldWorks.Application.24")
                        Catch
                        End Try
                    End If

                Case Options.SWVersion.SolidWorks2015
                    Try
                        bj = CreateObject("SldWorks.Application.23")
                    Catch
                    End Try

                    If bj Is Nothing Then
                        Try
                            bj = CreateObject("SldWorks.Application.23")
                        Catch
                        End Try
                    End If
                Case Options.SWVersion.SolidWorks2014

                    Try
                        bj = CreateObject("SldWorks.Application.22")
                    Catch
                    End Try

                    If bj Is Nothing Then
                        Try
                            bj = CreateObject("SldWorks.Application.22")
                        Catch
                        End Try
                    End If

                Case Options.SWVersion.SolidWorks2013
                    Try
                        bj = CreateObject("SldWorks.Application.21")
                    Catch
                    End Try

                    If bj Is Nothing Then
                        Try
                            bj = CreateObject("SldWorks.Application.21")
                        Catch
                        End Try
                    End If

                Case Options.SWVersion.SolidWorks2012
                    Try
                        bj = CreateObject("SldWorks.Application.20")
                    Catch
                    End Try

                    If bj Is Nothing Then
                        Try
                            bj = CreateObject("SldWorks.Application.20")
                        Catch
                        End Try
                    End If

                Case Options.SWVersion.SolidWorks2011

                    Try
                        bj = CreateObject("SldWorks.Application.19")
                    Catch
                    End Try

                    If bj Is Nothing Then
                        Try
                            bj = CreateObject("SldWorks.Application.19")
                        Catch
                        End Try
                    End If

                Case Options.SWVersion.SolidWorks2010

                    Try
                        bj = CreateObject("SldWorks.Application.18")
                    Catch
                    End Try

                    If bj Is Nothing Then
                        Try
                            bj = CreateObject("SldWorks.Application.18")
                        Catch
                        End Try
                    End If

                Case Options.SWVersion.SolidWorks2009

                    Try
                        bj = CreateObject("SldWorks.Application.17")
                    Catch
                    End Try

                Case Options.SWVersion.SolidWorks2008

                    Try
                        bj = CreateObject("Sldworks.application.16")
                    Catch
                    End Try

                Case Options.SWVersion.SolidWorks2007

                    Try
                        bj = CreateObject("Sldworks.application.15")
                    Catch
                    End Try

                Case Options.SWVersion.SolidWorks2006

                    Try
                        bj = CreateObject("SldWorks.Application.14")
                    Catch
                    End Try

            End Select

            ' Making the application visible is attempted, and any failure is ignored.
            If bj Is Nothing = False Then
                Try
                    bj.Visible = True
                Catch
                End Try
            End If

            ' Clearing the flag makes later calls reuse the cached instance until the options
            ' request another switch.
            objOptions.blnResetWhichCadVersion = False
        End If

        'ensure the CAD version selected is not than in different from the DraviRix version
        If bj Is Nothing = False Then
            Try
                ' Compares the numeric value of the first two characters of the application's
                ' revision string with the minor version of this assembly. A larger revision
                ' rejects the connection and clears the cache, so the next call tries again.
                If Val(Left(bj.RevisionNumber(), 2)) > My.Application.Info.Version.Minor Then
                    MessageBox.Show("This version of DraviRix is not compatible with this version of SOLIDWORKS." & vbCr & "Please check our web site (www.Oblavio.com) for newer version of DraviRix.",
                        "DraviRix", MessageBoxButtons.OK)
                    bj = Nothing
                    GetCAD = Nothing
                Else
                    GetCAD = bj
                End If
            Catch ex As Exception
                ' Any failure while reading the revision discards the cached object and returns
                ' Nothing.
                bj = Nothing
                GetCAD = Nothing
            End Try
        Else
            GetCAD = Nothing
        End If
    End Function
    Public Function GetCadScaling(objC As Object) As Double

        'WARNING
        ' IF OPTIONS OBJECT IS BEING CALLED BEFORE COMMAND LINE, YOU WILL END UP IN A LOOP

        Try
            objCAD.ActiveDoc.ActiveView.FrameState = 1
        Catch ex As Exception
        End Try

        ' 0.0254 is metres per inch, so objC.inch = 25.4 gives 0.001 and objC.inch = 1 gives
        ' 0.0254. Failures while setting FrameState are ignored.
        Return 0.0254 / objC.inch
    End Function

    Public Function CloseCadDoc(objCad As Object, strName As String) As Boolean
        ' The result of CloseDoc is not checked, so this reports True whenever the call does not
        ' throw.
        objCad.CloseDoc(strName)
        Return True
    End Function

    Public Function StartNewAssembly(objCAD As SldWorks.SldWorks, myUnits As String) As Object
        Dim myTemplate As String = ""
        Dim Name As String = ""
        Dim bolIsEquation As Boolean = False
        Dim newdoc As Object


        ' An empty template option falls back to the application's default assembly template.
        If objOptions.strTemplateFileAssembly = "" Then
            myTemplate = objCAD.GetDocumentTemplate(2, "", 0, 0, 0)
        Else
            myTemplate = objOptions.strTemplateFileAssembly
        End If

        ' The existence check also runs when the default template was chosen, so the message can
        ' appear even without a user template.
        If Not DetermineIfFileExists(myTemplate) Then
            MessageBox.Show(Text:="Can not find user specified template, attempting to use default template.", Caption:="DraviRix", Buttons:=MessageBoxButtons.OK)
            myTemplate = objCAD.GetDocumentTemplate(2, "", 0, 0, 0)
        End If


        newdoc = objCAD.NewDocument(myTemplate, 0, 0, 0)

        ' NewDocument returns Nothing when the template is rejected, and the caller then receives
        ' Nothing as well.
        If newdoc Is Nothing Then
            MessageBox.Show("A new assembly could not be started.  " & myTemplate & " is an invalid assembly template for this version of SOLIDWORKS.", "DraviRix", MessageBoxButtons.OK)
            Return Nothing
        End If

        objCAD.ActiveDoc.ActiveView.FrameState = 1
        ' Planes are renamed only on a document that was actually created.
        If Not newdoc Is Nothing Then SetPlaneNames(newdoc, True)

        Return newdoc

    End Function


End Module
End Namespace
