' Updates the revolve-base sketch of a gear-belt part in Inventor, either by writing new values
' into the sketch's existing named dimension parameters or, when the sketch's shape no longer fits
' the belt's flange style, by clearing it and drawing it again. UpdateGearBeltBase derives an
' expected line count from the flange style and compares it with the lines, arcs, circles and
' splines found in the sketch. On a match it copies lengths from chosen entities of the part
' model's own sketch description into the dimensions with matching names. A mismatch, or any
' exception during that copying, sets a warning flag that sends control to DeleteSketchEntities,
' which strips the sketch down to one axis line, and then to CadRoutines.DrawSketch for a fresh
' profile.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports Inventor

Partial Public Class frmCadEditModels
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns an empty string after an in-place update and after a redraw alike. A wrong part type
    ''' or a sketch lookup that throws returns the Boolean False, which becomes the text "False". A
    ''' lookup that yields Nothing returns the not-found message. A caller therefore cannot tell an
    ''' update from a redraw by the result.
    ''' </summary>
    Public Function UpdateGearBeltBase(ByVal objCad As Object, ByVal objCadPart As Object, ByVal objPartCI As Object, ByVal myAP As AssyPosition, ByVal strSketchName As String) As String

        If Not TypeOf (objPartCI) Is GearBelt Then Return False

        Dim GearBelt As GearBelt = objPartCI

        ' The flange style fixes how many sketch lines an unchanged profile should have; each
        ' branch below checks this value against the real line count. A flange style not listed
        ' here leaves the value at 0, which matches no branch and forces a redraw.
        Dim intFlangeCount As Int16
        Select Case GearBelt.Flange_Creation
            Case GearBelt.FlangeCreation.Cast_Flange
                intFlangeCount = 8
            Case GearBelt.FlangeCreation.No_Flange
                intFlangeCount = 4
            Case GearBelt.FlangeCreation.Single_Cast_Flange
                intFlangeCount = 6
            Case GearBelt.FlangeCreation.Standard_Flange
                intFlangeCount = 16
        End Select

        ' Every length written to a parameter is multiplied by this factor, whether it comes from
        ' model coordinates or from the flange thickness. The same factor is passed to DrawSketch,
        ' so the update and the redraw scale alike.
        Dim dblConvert As Double = 2.54
        Dim i As Int16 = 0

        Dim strNameTemp As String

        Dim objSketch As Sketch = Nothing
        ' Sketches.Item throws when no sketch of that name exists; that case shows a message box
        ' and leaves the part untouched.
        Try
            objSketch = objCadPart.ComponentDefinition.Sketches.Item(strSketchName)
        Catch ex As Exception
            MessageBox.Show("Could not locate " & strSketchName & " sketch.  The CAD part will not be updated.", "DalleRia", MessageBoxButtons.OK)
            Return False
        End Try

        ' Reached only if the lookup returned Nothing without throwing; this path returns the
        ' message as text instead of showing it.
        If objSketch Is Nothing Then
            Return "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
        End If

        ' These counts describe the sketch as it stands now, before any change, and they are the
        ' only test of whether its topology still fits the model.
        Dim intCad_LineCount As Int16 = objSketch.SketchLines.Count
        Dim intCad_ArcCount As Int16 = objSketch.SketchArcs.Count
        Dim intCad_Arcs As Int16 = objSketch.SketchArcs.Count
        Dim intCad_CircleCount As Int16 = objSketch.SketchCircles.Count
        ' Arcs are counted only in intCad_Arcs, so any circle or spline in the sketch sends it
        ' straight to the redraw.
        Dim intCad_Entities As Int16 = objSketch.SketchCircles.Count + objSketch.SketchSplines.Count

        Dim blnWarning As Boolean = False

        Dim objDim As DimensionConstraint = Nothing

        ' Each branch needs both the sketch's counts and the flange style to agree, so a sketch
        ' drawn for another flange style is redrawn rather than dimensioned wrongly. The Standard
        ' branch allows two lines beyond its 16: a sketch of 18 lines and no arcs passes, while
        ' one of 16 lines does not.
        If intCad_Entities = 0 Then
            If intCad_LineCount - 2 = 16 And intCad_Arcs = 0 And intFlangeCount = 16 And intCad_Arcs = 0 Then
                'OKOKOKOKOKOKOKOK
                Try
                    Dim Line As LineCI
                    ' Entity indices point into the model's sketch description, and PartCAD is
                    ' called afresh for each entity read. Assigning an entity that is not a LineCI
                    ' throws, which lands in the Catch and forces a redraw.
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(2)
                    Dim intTotalParameters As Int16 = (objSketch.DimensionConstraints.Count)
                    i = 1
                    ' Each pass walks every dimension constraint in the sketch and writes only
                    ' those whose parameter name matches. A name missing from the sketch is simply
                    ' not written, and the loop does not stop at the first match.
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltSide1"
                                ' For a line starting at Xs = -1.25, this writes |-1.25 × 2.54| =
                                ' 3.175.
                                objDim.Parameter.Value = Abs(Line.Xs * dblConvert)
                        End Select
                        i = i + 1
                    End While
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(4)
                    intTotalParameters = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltFlange1OutsideWidth"
                                objDim.Parameter.Value = Abs(Line.Xs * dblConvert)
                            Case "GearBeltFlange1OutsideLength"
                                objDim.Parameter.Value = Abs(Line.Ye - Line.Ys) * dblConvert
                        End Select
                        i = i + 1
                    End While
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(6)
                    intTotalParameters = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltFlange1X"
                                objDim.Parameter.Value = Abs(Line.Xe - Line.Xs) * dblConvert
                            Case "GearBeltFlange1Y"
                                objDim.Parameter.Value = Abs(Line.Ye - Line.Ys) * dblConvert
                            Case "GearBeltFlange2X"
                                objDim.Parameter.Value = Abs(Line.Xe - Line.Xs) * dblConvert
                            Case "GearBeltFlangeThickness"
                                ' The thickness comes from the belt object, not from the model
                                ' sketch, so it does not depend on which entity is loaded.
                                objDim.Parameter.Value = GearBelt.dblFlangeThickness * dblConvert
                        End Select
                        i = i + 1
                    End While
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(7)
                    intTotalParameters = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltToothWidth1"
                                objDim.Parameter.Value = Abs(Line.Xs) * dblConvert
                            Case "GearBeltFlangeInside"
                                objDim.Parameter.Value = Abs(Line.Ys - Line.Ye) * dblConvert
                        End Select
                        i = i + 1
                    End While
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(8)
                    intTotalParameters = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltOutsideDiameter"
                                objDim.Parameter.Value = Abs(Line.Ys) * dblConvert
                        End Select
                        i = i + 1
                    End While
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(9)
                    intTotalParameters = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltToothWidth2"
                                objDim.Parameter.Value = Abs(Line.Xe) * dblConvert
                        End Select
                        i = i + 1
                    End While
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(13)
                    intTotalParameters = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltFlange2OutsideWidth"
                                objDim.Parameter.Value = Abs(Line.Xs) * dblConvert
                        End Select
                        i = i + 1
                    End While
                Catch ex As Exception
                    ' An exception partway through leaves the parameters written before it already
                    ' changed. The redraw that follows then rebuilds the sketch from the model.
                    blnWarning = True
                End Try
            ElseIf intCad_LineCount = 4 And intCad_Arcs = 0 And intFlangeCount = 4 And intCad_Arcs = 0 Then
                'OKOKOKOKOKOKOKOK
                Try
                    Dim Line As LineCI
                    ' With no flange, one line supplies all three values, and both side parameters
                    ' get the same |Xs|. For example, Xs = 1.5 and Ys = 2 give sides of 3.81 and
                    ' an outside diameter of 5.08.
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(2)
                    Dim intTotalParameters As Int16 = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltSide1"
                                objDim.Parameter.Value = Abs(Line.Xs * dblConvert)
                            Case "GearBeltSide2"
                                objDim.Parameter.Value = Abs(Line.Xs * dblConvert)
                            Case "GearBeltOutsideDiameter"
                                objDim.Parameter.Value = Abs(Line.Ys) * dblConvert
                        End Select
                        i = i + 1
                    End While
                Catch ex As Exception
                    blnWarning = True
                End Try
            ElseIf intCad_LineCount = 8 And intCad_Arcs = 2 And intFlangeCount = 8 And intCad_Arcs = 2 Then
                'OKOKOKOKOKOKOKOK
                Try
                    Dim Line As LineCI
                    ' In the cast-flange layouts the side, tooth and inside values are read from
                    ' entities 1, 5 and 4, unlike the indices used for the standard flange.
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(1)
                    Dim intTotalParameters As Int16 = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltSide1"
                                objDim.Parameter.Value = Abs(Line.Xs * dblConvert)
                            Case "GearBeltSide2"
                                objDim.Parameter.Value = Abs(Line.Xs * dblConvert)
                        End Select
                        i = i + 1
                    End While
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(5)
                    intTotalParameters = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltOutsideDiameter"
                                objDim.Parameter.Value = Abs(Line.Ys) * dblConvert
                            Case "GearBeltToothWidth1"
                                objDim.Parameter.Value = Abs(Line.Xs) * dblConvert
                            Case "GearBeltToothWidth2"
                                objDim.Parameter.Value = Abs(Line.Xs) * dblConvert
                            Case "GearBeltFilletDiameter"
                                ' The fillet size is derived from flange thickness, not from
                                ' geometry: a thickness of 0.25 gives 0.25 × 0.4 × 2.54 = 0.254.
                                objDim.Parameter.Value = GearBelt.dblFlangeThickness * 0.4 * dblConvert
                        End Select
                        i = i + 1
                    End While
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(4)
                    intTotalParameters = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltFlangeInside"
                                objDim.Parameter.Value = Abs(Line.Ys - Line.Ye) * dblConvert
                        End Select
                        i = i + 1
                    End While
                Catch ex As Exception
                    ' As in the other branches, a failure here discards in-place updating and
                    ' falls back to the full redraw.
                    blnWarning = True
                End Try
            ElseIf intCad_LineCount = 6 And intCad_Arcs = 1 And intFlangeCount = 6 And intCad_Arcs = 1 Then
                'OKOKOKOKOKOKOKOK
                Try
                    Dim Line As LineCI
                    ' This branch follows the two-arc cast-flange branch, except that no
                    ' GearBeltToothWidth2 is written.
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(1)
                    Dim intTotalParameters As Int16 = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltSide1"
                                objDim.Parameter.Value = Abs(Line.Xs * dblConvert)
                            Case "GearBeltSide2"
                                objDim.Parameter.Value = Abs(Line.Xs * dblConvert)
                        End Select
                        i = i + 1
                    End While
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(5)
                    intTotalParameters = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltOutsideDiameter"
                                objDim.Parameter.Value = Abs(Line.Ys) * dblConvert
                            Case "GearBeltToothWidth1"
                                objDim.Parameter.Value = Abs(Line.Xs) * dblConvert
                            Case "GearBeltFilletDiameter"
                                objDim.Parameter.Value = GearBelt.dblFlangeThickness * 0.4 * dblConvert
                        End Select
                        i = i + 1
                    End While
                    Line = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(4)
                    intTotalParameters = (objSketch.DimensionConstraints.Count)
                    i = 1
                    While i <= intTotalParameters
                        objDim = objSketch.DimensionConstraints.Item(i)
                        strNameTemp = objDim.Parameter.Name
                        Select Case strNameTemp
                            Case "GearBeltFlangeInside"
                                objDim.Parameter.Value = Abs(Line.Ys - Line.Ye) * dblConvert
                                ' The same value is also written through the part's parameter
                                ' named with the sketch-name suffix, so it is set twice with one
                                ' value.
                                objCadPart.Parameter("GearBeltFlangeInside@" & strSketchName).SystemValue = Abs(Line.Ys - Line.Ye) * dblConvert
                        End Select
                        i = i + 1
                    End While
                Catch ex As Exception
                    blnWarning = True
                End Try
            Else
                ' Counts that match no flange layout fall through to a full redraw, including a
                ' sketch left over from another flange style.
                blnWarning = True
            End If
        Else
            ' Any circle or spline rules out in-place updating, whatever the line and arc counts
            ' are.
            blnWarning = True
        End If

        If blnWarning Then
            ' The axis line is kept so the redrawn profile has its centerline, while all other
            ' geometry is removed first; the redraw draws no second axis.
            DeleteSketchEntities(objCadPart, objSketch, True)
            ' Unlike the update path, the redraw asks PartCAD for the profile at the given
            ' assembly position myAP.
            Dim myPart = GearBelt.PartCAD(myAP, False)
            CadRoutines.DrawSketch(objCadPart, myPart.SketchRevolveBase.SketchCI.Entities, 9, objSketch, Nothing, strSketchName, Nothing, dblConvert, 0, False)
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Clears a sketch of its lines, arcs, splines, circles and points, and can keep one line as
    ''' the axis. Returns False only when no sketch is given; otherwise it returns True once
    ''' deletion finishes.
    ''' </summary>
    Public Function DeleteSketchEntities(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal blnLeaveAxis As Boolean) As Boolean

        If objSketch Is Nothing Then Return False

        Dim objSketch2D As Sketch = CType(objSketch, Sketch)

        Dim objSketchEntities As SketchLines = objSketch2D.SketchLines

        Dim sl As SketchLine
        Dim lngLine As Int16 = 0
        Dim lngCount As Int16 = objSketchEntities.Count - 1
        ' The axis position defaults to the last line. So when blnLeaveAxis is set and no
        ' dash-dotted line exists, the last line is the one kept.
        Dim lngAxis As Int16 = objSketchEntities.Count

        If blnLeaveAxis Then
            For Each slAxis As SketchLine In objSketchEntities
                lngLine = lngLine + 1
                If slAxis.LineType = LineTypeEnum.kDashDottedLineType Then
                    lngAxis = lngLine
                    Exit For
                End If
            Next
        End If

        lngLine = 0
        For Each sl In objSketchEntities
            lngLine = lngLine + 1
            ' The kept line is forced to dash-dotted, so a last line kept by default takes the
            ' axis style as well. When blnLeaveAxis is False, every line is deleted and lngAxis is
            ' never used.
            If blnLeaveAxis = True And lngLine = lngAxis Then
                sl.LineType = LineTypeEnum.kDashDottedLineType 'DASHED
            Else
                sl.Delete()
            End If
        Next

        ' No arc, spline or circle is ever kept, whatever blnLeaveAxis says; only one line can
        ' survive.
        Dim objSketchEntitiesArcs As SketchArcs = objSketch2D.SketchArcs

        Dim ei As SketchArc
        For Each ei In objSketchEntitiesArcs
            ei.Delete()
        Next

        Dim objSketchEntitiesSplines As SketchSplines = objSketch2D.SketchSplines

        For Each objSpline As SketchSpline In objSketchEntitiesSplines
            objSpline.Delete()
        Next

        Dim objSketchEntitiesCircles As SketchCircles = objSketch2D.SketchCircles

        For Each objCircle As SketchCircle In objSketchEntitiesCircles
            objCircle.Delete()
        Next

        Dim objSketchEntitiesPoints As SketchPoints = objSketch2D.SketchPoints
        Dim objPoint As SketchPoint
        For Each objPoint In objSketchEntitiesPoints
            ' A point that fails to delete is skipped, so the remaining points are still tried and
            ' the method still returns True. Only points are guarded this way: a failure deleting
            ' a line, arc, spline or circle propagates to the caller.
            Try
                objPoint.Delete()
            Catch ex As Exception

            End Try
        Next

        Return True

    End Function

End Class
