' Keeps the sketches of an Inventor sprocket part in step with the sprocket's computed geometry.
' UpdateSprocketBase finds a named sketch and sorts it by its counts of lines, arcs and circles
' against the strand count. When the sketch matches a known layout, it rewrites named dimension
' parameters from the entities of the part's revolve-base sketch; otherwise it clears the sketch
' and redraws it. UpdateSprocketToothSketch always clears and redraws its sketch from the
' extrude-tooth entities. Option Strict Off lets the code call members late-bound on the Object
' arguments.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Inventor

Partial Public Class frmCadEditModels
  Inherits System.Windows.Forms.Form
#Region "Inventor Routines"

  ''' <summary>
  ''' Returns an empty string when it finishes or when the part is not a Sprocket, and a message for
  ''' the user when the sketch is missing or a dimension update throws; a non-empty result means the
  ''' CAD part was left as it was or only partly updated.
  ''' </summary>
  Public Function UpdateSprocketBase(ByVal objCad As Object, ByVal objCadPart As Object, ByVal objPartCI As Object _
                                     , ByVal myAP As AssyPosition, ByVal strSketchName As String) As String
    ' Anything other than a Sprocket is skipped silently with the same empty result as success.
    If (TypeOf objPartCI Is Sprocket) = False Then
      Return ""
    End If
    ' The typed reference is needed for the strand count, widths and the indexed series value;
    ' objPartCI stays in use for the late-bound PartCAD calls.
    Dim objPartCADI As Sprocket = DirectCast(objPartCI, Sprocket)

    ' Sprocket values are in inches and Inventor parameters in centimetres, so every length
    ' written below is multiplied by 2.54.
    Dim dblConvertUnits As Double = 2.54

    Dim i As Short = 0
    Dim oSketch As Inventor.Sketch = Nothing  'The sketch on which to work
    Dim oDimCon As Inventor.DimensionConstraint = Nothing  'Dimension Constraints in the sketch

    'Sketch must have Sprocket Centerline on XAxis
    'Have to work with the Sprocket on the ZAxis 
    'So model in X-Y and rotate the entire sketch by 90 degrees in Z and convert to cm

    'Validate the sketch by counts of Sketch lines, arcs and circles
    Dim bNewSketch As Boolean = False

    ' Sketches.Item throws for an unknown name rather than returning Nothing, so both the
    ' exception and the Nothing check lead to the same message.
    Try
      oSketch = objCadPart.ComponentDefinition.Sketches.Item(strSketchName)
    Catch ex As Exception
      Return "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
    End Try

    If oSketch Is Nothing Then
      Return "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
    End If


    ' These counts decide whether the existing sketch can be re-dimensioned in place or must be
    ' redrawn from scratch.
    Dim intLineCount As Short = oSketch.SketchLines.Count
    Dim intArcCount As Short = oSketch.SketchArcs.Count
    ' Only full circles are counted here; arcs are counted separately.
    Dim intCircleCount As Short = oSketch.SketchCircles.Count
    Dim intSplineCount As Short = oSketch.SketchSplines.Count + oSketch.SketchArcs.Count

    Dim oDimensionConstraint As DimensionConstraint = Nothing
    Dim oLineCI As LineCI
    Dim oArcCSE As ArcByCSECI


    ' Each branch below only updates parameters when the counts match the layout that the entity
    ' indexes 1 to 3 assume; any other shape sets bNewSketch.
    If objPartCADI.intNumberOfStrands = 1 Then
      '-----------  Single strand -----------------------------
      If intCircleCount = 0 Then  'no circles
        ' Six straight lines and no arcs is the flat-tipped single-strand profile.
        If (intLineCount = 6) And (intArcCount = 0) Then

          '--1--line-------------------
          'Update dims
          Try
            ' Assigning the entity to a LineCI converts it at run time, so an entity of another
            ' type throws and falls to the general error message. The in-place update calls
            ' PartCAD without an assembly position, unlike the redraw below.
            oLineCI = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(2) 'SP
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketSide1"
                  ' Both sides get the same X offset, so the profile stays symmetric about the
                  ' centreline.
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Xs * dblConvertUnits)
                Case "SprocketSide2"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Xs * dblConvertUnits)
              End Select
            Next
            ' Each loop scans every dimension constraint and matches on parameter name, so a
            ' parameter absent from the sketch is simply left unchanged.
            oLineCI = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(3) 'SP
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketTipLength"
                  ' Xs is half the tip length. For example, Xs = -0.5 in gives |-0.5 * 2 * 2.54| =
                  ' 2.54 cm.
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Xs * 2 * dblConvertUnits)
                Case "SprocketOutsideRadius"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Ys * dblConvertUnits)
              End Select
            Next
            ' Entity 2 is read again, this time for the chamfer legs rather than the side offset.
            oLineCI = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(2) 'Chamfer
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketChamferX"
                  ' Chamfer legs are the X and Y spans of the line. For example, Xs = 1.0 and Xe =
                  ' 0.875 give 0.125 in, which becomes 0.3175 cm.
                  oDimensionConstraint.Parameter.Value = Math.Abs((oLineCI.Xs - oLineCI.Xe) * dblConvertUnits)
                Case "SprocketChamferY"
                  oDimensionConstraint.Parameter.Value = Math.Abs((oLineCI.Ye - oLineCI.Ys) * dblConvertUnits)
              End Select
            Next

          Catch ex As Exception
            Return "General error updating the dimensions."
          End Try

        ElseIf (intLineCount = 4) And (intArcCount = 2) Then
          '-----------Single Strand  ( four lines, two Arcs) ---------
          'Update dims
          Try
            ' In the rounded-tip layout, entity 1 gives both the side offset (its start X) and the
            ' face radius (its end Y).
            oLineCI = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(1) 'Face inner Rad SP

            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketSide1"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Xs * dblConvertUnits)
                Case "SprocketFaceRadius"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Ye * dblConvertUnits)
              End Select
            Next

            ' Entity 2 must be a centre-start-end arc here; a line in that slot throws on
            ' conversion and returns the general error.
            oArcCSE = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(2) 'Arc SP
            ' The radius is taken as the X distance from the arc's start to its centre, so it is
            ' correct only when the start lies level with the centre.
            Dim dblRadius As Double = Math.Abs(oArcCSE.Xs - oArcCSE.Xc)
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketTipRadius"
                  ' The parameter receives twice the radius. For example, Xs = 1.25 and Xc = 1.0
                  ' give 0.25, so 0.5 * 2.54 = 1.27 cm.
                  oDimensionConstraint.Parameter.Value = dblRadius * 2 * dblConvertUnits
              End Select
            Next

            oLineCI = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(3) 'Out Rad SP
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketTipLength"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Xs) * 2 * dblConvertUnits
                Case "SprocketOutsideRadius"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Ys * dblConvertUnits)
              End Select
            Next

          Catch ex As Exception
            Return "General error updating the dimensions."
          End Try

        Else
          ' Any other line or arc count in a single-strand sketch falls through to a full redraw.
          bNewSketch = True

        End If

      Else
        ' A single-strand sketch holding any full circle is redrawn.
        bNewSketch = True

      End If

    Else
      '-----------  Multiple strand (Can not be determined) -----------------------------
      'This method assumes that the sprocket teeth meet with a single line (chain line point)
      If intCircleCount = 0 Then  'no circles
        '--1--line-------------------
        If (intLineCount - 2 = (objPartCADI.intNumberOfStrands * 6)) And (intArcCount = 0) Then

          'Update dims
          Try
            ' For n strands, the flat layout expects 6n + 2 lines; for example, 2 strands need 14
            ' lines and no arcs.
            oLineCI = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(1) 'Top line flank
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketSide1"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Xs * dblConvertUnits)
              End Select
            Next
            ' Entities 1 to 3 are the same slots used for single strands, so only the first
            ' tooth's geometry drives the shared parameters.
            oLineCI = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(2) 'Chamfer
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketChamferX"
                  oDimensionConstraint.Parameter.Value = Math.Abs((oLineCI.Xs - oLineCI.Xe) * dblConvertUnits)
                Case "SprocketChamferY"
                  oDimensionConstraint.Parameter.Value = Math.Abs((oLineCI.Ye - oLineCI.Ys) * dblConvertUnits)
              End Select
            Next
            oLineCI = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(3) 'Out Rad SP
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketTipLength"
                  ' Here the tip length is the full X span of the line, not twice its start X as
                  ' in the single-strand case.
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Xs - oLineCI.Xe) * dblConvertUnits
                Case "SprocketOutsideRadius"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Ys * dblConvertUnits)

                Case "SprocketPlateWidth"
                  ' Plate and relief parameters come straight from the Sprocket object rather than
                  ' from sketch entities.
                  oDimensionConstraint.Parameter.Value = objPartCADI.dblSprocketWidth * dblConvertUnits
                Case "SprocketReliefRadius"
                  ' The relief radius is half of MHD.
                  oDimensionConstraint.Parameter.Value = objPartCADI.MHD / 2 * dblConvertUnits
                Case "SprocketReliefWidth"
                  ' The relief width is the indexed value for intSeries minus the plate width. For
                  ' example, 0.5 - 0.3 = 0.2 in, which becomes 0.508 cm.
                  oDimensionConstraint.Parameter.Value = (objPartCADI(objPartCADI.intSeries) - objPartCADI.dblSprocketWidth) * dblConvertUnits
              End Select
            Next
          Catch ex As Exception
            Return "General error updating the dimensions."
          End Try

        ElseIf (intLineCount = (objPartCADI.intNumberOfStrands * 4)) And (intArcCount = (objPartCADI.intNumberOfStrands * 2)) Then

          'Update dims
          Try
            ' The rounded multi-strand layout expects 4n lines and 2n arcs, for example 8 lines
            ' and 4 arcs for 2 strands.
            oLineCI = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(1) 'Face inner Rad SP
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketSide1"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Xs * dblConvertUnits)
                Case "SprocketFaceRadius"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Ye * dblConvertUnits)
              End Select
            Next
            ' The outside radius and tip length are set the same way as in the flat multi-strand
            ' branch.
            oLineCI = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(3) 'Outsize radius
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketOutsideRadius"
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Ys * dblConvertUnits)
                Case "SprocketTipLength"
                  ' The span |Xs - Xe| is used here as well, not 2 * |Xs|.
                  oDimensionConstraint.Parameter.Value = Math.Abs(oLineCI.Xs - oLineCI.Xe) * dblConvertUnits
              End Select
            Next

            ' The tip radius uses the same start-to-centre X distance as the single-strand rounded
            ' case.
            oArcCSE = objPartCI.PartCAD(, False).SketchRevolveBase.SketchCI.Entities(2) 'Arc SP
            Dim dblRadius As Double = Math.Abs(oArcCSE.Xs - oArcCSE.Xc)
            For i = 1 To oSketch.DimensionConstraints.Count
              oDimensionConstraint = oSketch.DimensionConstraints.Item(i)
              Select Case oDimensionConstraint.Parameter.Name
                Case "SprocketTipRadius"
                  oDimensionConstraint.Parameter.Value = dblRadius * 2 * dblConvertUnits
                Case "SprocketPlateWidth"
                  oDimensionConstraint.Parameter.Value = objPartCADI.dblSprocketWidth * dblConvertUnits
                Case "SprocketReliefRadius"
                  oDimensionConstraint.Parameter.Value = objPartCADI.MHD / 2 * dblConvertUnits
                Case "SprocketReliefWidth"
                  ' The same relief width as the flat branch, written in the same constraint scan
                  ' as the tip radius.
                  oDimensionConstraint.Parameter.Value = (objPartCADI(objPartCADI.intSeries) - objPartCADI.dblSprocketWidth) * dblConvertUnits
              End Select
            Next
          Catch ex As Exception
            Return "General error updating the dimensions."
          End Try

        Else
          ' Multi-strand counts that fit neither the 6n + 2 or 4n/2n pattern are redrawn.
          bNewSketch = True

        End If
      Else
        ' A multi-strand sketch holding any circle is redrawn.
        bNewSketch = True
      End If

    End If

    ' The redraw reuses the sketch found above, so its name and the features built on it are kept
    ' while its contents are replaced.
    If bNewSketch Then
      'delete the dimensions. Delete dimensions first to make sure they don't get removed on accident
      DeleteSketchEntities(objCadPart, oSketch, True)

      'Draw it
      Dim objPartCADsngle As PartFeaturesALL = objPartCADI.PartCAD(myAP, False)
      ' The redraw uses PartCAD with myAP, so it draws the profile for this assembly position on
      ' the YZ plane, scaled by the same 2.54 factor.
      DrawSketch(objCadPart, objPartCADsngle.SketchRevolveBase.SketchCI.Entities _
                   , PartFeaturesALL.PlanesCI.csYZPlane, oSketch, Nothing, strSketchName, Nothing, dblConvertUnits, 0.0F, False)
    End If

    ' Reached after a successful in-place update or a redraw; DrawSketch's own result is not
    ' checked.
    Return ""
  End Function

  ''' <summary>
  ''' Unlike the base routine, this one never re-dimensions in place: it always clears and redraws
  ''' the tooth sketch.
  ''' </summary>
  Public Function UpdateSprocketToothSketch(ByVal objCad As Object, ByVal objCadPart As Object, ByVal objPartCI As Sprocket _
                                            , ByVal myAP As AssyPosition, ByVal strSketchName As String) As String

    Dim dblConvertUnits As Double = 2.54
    ' The sprocket geometry is built before the sketch lookup, so a missing sketch still costs
    ' this computation.
    Dim objPartCADsngle As PartFeaturesALL = objPartCI.PartCAD(myAP, False)
    'delete the dimensions. Delete dimensions first to make sure they don't get removed on accident
    Dim oSketch As Inventor.Sketch = Nothing  'The sketch on which to work
    Dim oDimCon As Inventor.DimensionConstraint = Nothing  'Dimension Constraints in the sketch

    ' A missing sketch is reported just as in UpdateSprocketBase, and nothing is deleted.
    Try
      oSketch = objCadPart.ComponentDefinition.Sketches.Item(strSketchName)
    Catch ex As Exception
      Return "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
    End Try

    If oSketch Is Nothing Then
      Return "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
    End If

    ' All existing entities go before drawing, so the new tooth profile never overlaps the old
    ' one.
    DeleteSketchEntities(objCadPart, oSketch, True)

    'Draw it
    DrawSketch(objCadPart, objPartCADsngle.SketchExtrudeTooth.SketchCI.Entities _
                 , PartFeaturesALL.PlanesCI.csYZPlane, oSketch, Nothing, strSketchName, Nothing, dblConvertUnits, 0.0F, False)

    ' Empty string means the sketch was redrawn; any exception from DeleteSketchEntities or
    ' DrawSketch is not caught here.
    Return ""
  End Function

#End Region 'Inventor Routines

End Class
