' Updates the Inventor sketch dimensions and features of the part being edited from gear and
' spline data objects, and handles edits to the form's revised spur gear and external spline
' controls. UpdateBevelBase and UpdateSplineToothExtrusion act on the form's shared objCadEditPart
' document, converting inch values to centimetres with 2.54. UpdateSplineExternal runs the base,
' tooth sketch, tooth extrusion, pattern and auxiliary updates in order, merging their messages
' through AppendError, where an empty string means success. The control handlers write entered
' values into the shared mySpurRevising and mySplineEXT objects and then refresh the dependent
' controls.
Imports System.Math
Imports Inventor

Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pushes the bevel gear's stored base profile into the named revolve sketch by setting
    ''' dimension parameters by name. It returns an empty string on success, a "Could not locate"
    ''' message when the sketch is missing, or a notice that the profile was redrawn when the layout
    ''' does not match or a parameter update throws.
    ''' </summary>
    Function UpdateBevelBase(ByVal objPartCI As Object, ByVal strSketchName As String) As String
        Dim strError As String
        Dim blnError As Boolean = False
        ' Late-bound assignment: objPartCI must actually be a Bevel, or this line throws before
        ' any sketch work starts.
        Dim myB As Bevel = objPartCI
        ' Inventor's internal lengths are centimetres, so stored inch values are multiplied by
        ' 2.54; for example Xs = -1.5 gives Abs(-3.81) = 3.81.
        Dim conv As Double = 2.54
        Dim oSketch As Sketch = Nothing
        Try
            ' The lookup can throw or return Nothing, so both cases are checked and give the same
            ' message.
            oSketch = objCadEditPart.ComponentDefinition.Sketches(strSketchName)
        Catch ex As Exception
            strError = "Could not locate " & strSketchName & " sketch."
            Return strError
        End Try
        If oSketch Is Nothing Then
            strError = "Could not locate " & strSketchName & " sketch."
            Return strError
        End If
        Dim j As Int16
        Dim dimConstraint As DimensionConstraint
        Dim intCase As Int16

        Dim oSL As LineCI
        Dim intNoLines As Int16 = oSketch.SketchLines.Count
        ' Entity count of the stored profile description; together with the live sketch's line
        ' count it decides which layout is assumed.
        Dim intNoEntities As Int16 = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities.COUNT
        dimConstraint = Nothing
        ' intCase is not assigned before this point, so it keeps its default of 0 and the Case 0
        ' branch is taken.
        Select Case intCase
            Case 0
                ' The 8-line, 6-entity layout: entity 1 supplies BackSurface, and entity 2 plus
                ' the part fields supply the cone, width, web and angle values.
                If intNoLines = 8 And intNoEntities = 6 Then
                    Try
                        ' CType throws if entity 1 is not a LineCI; the Catch then marks the error
                        ' and the sketch is redrawn.
                        oSL = CType(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(1), LineCI)
                        Dim intMax As Int16 = oSketch.DimensionConstraints.Count
                        ' Each pass scans every dimension constraint and sets only those whose
                        ' parameter name matches; names absent from the sketch are left unchanged.
                        For j = 1 To intMax

                            dimConstraint = oSketch.DimensionConstraints.Item(j)
                            Select Case dimConstraint.Parameter.Name
                                Case "BackSurface"
                                    dimConstraint.Parameter.Value = Abs(oSL.Xs * conv)
                            End Select
                        Next
                        oSL = CType(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2), LineCI)
                        Dim intMax2 As Int16 = oSketch.DimensionConstraints.Count
                        For j = 1 To intMax2

                            dimConstraint = oSketch.DimensionConstraints.Item(j)
                            Select Case dimConstraint.Parameter.Name
                                Case "BackConeY"
                                    ' BackConeY is the vertical extent of entity 2: Ys = 2.0 and
                                    ' Ye = 0.5 give 1.5 × 2.54 = 3.81 cm.
                                    dimConstraint.Parameter.Value = Abs(oSL.Ys - oSL.Ye) * conv
                                Case "FaceWidth"
                                    dimConstraint.Parameter.Value = Abs(objPartCI.dblFaceWidth) * conv
                                Case "Web"
                                    dimConstraint.Parameter.Value = Abs(objPartCI.dblWeb) * conv
                                Case "BackCone"
                                    dimConstraint.Parameter.Value = Abs(objPartCI.dblConeDistance) * conv
                                Case "BackAngle"
                                    ' Angles are set in radians: this constant is pi/180, so a
                                    ' back angle of 30 gives |90 − 30| = 60 degrees ≈ 1.0472 rad.
                                    dimConstraint.Parameter.Value = Abs(90 - objPartCI.dblBackAngle) * 0.017453292519943295
                            End Select
                        Next

                    Catch ex As Exception
                        blnError = True
                    End Try
                ElseIf intNoLines = 7 And intNoEntities = 5 Then
                    Try
                        oSL = CType(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(1), LineCI)
                        Dim intMax As Int16 = oSketch.DimensionConstraints.Count
                        For j = 1 To intMax

                            dimConstraint = oSketch.DimensionConstraints.Item(j)
                            Select Case dimConstraint.Parameter.Name
                                Case "BackSurface"
                                    dimConstraint.Parameter.Value = Abs(oSL.Xs * conv)
                            End Select
                        Next
                        oSL = CType(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2), LineCI)
                        Dim intMax2 As Int16 = oSketch.DimensionConstraints.Count
                        For j = 1 To intMax2

                            dimConstraint = oSketch.DimensionConstraints.Item(j)
                            Select Case dimConstraint.Parameter.Name
                                Case "BackConeY"
                                    dimConstraint.Parameter.Value = Abs(oSL.Ys - oSL.Ye) * conv
                                Case "BackCone"
                                    dimConstraint.Parameter.Value = Abs(objPartCI.dblConeDistance) * conv
                                Case "BackAngle"
                                    dimConstraint.Parameter.Value = Abs(90 - objPartCI.dblBackAngle) * 0.017453292519943295
                            End Select
                        Next
                        oSL = CType(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(4), LineCI)
                        Dim intMax3 As Int16 = oSketch.DimensionConstraints.Count
                        For j = 1 To intMax3
                            dimConstraint = oSketch.DimensionConstraints.Item(j)
                            Select Case dimConstraint.Parameter.Name
                                Case "FaceSurface"
                                    ' FaceSurface uses only the start Y of entity 4, taken as an
                                    ' absolute value.
                                    dimConstraint.Parameter.Value = Abs(oSL.Ys) * conv
                            End Select
                        Next
                        oSL = CType(objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(5), LineCI)
                        Dim intMax4 As Int16 = oSketch.DimensionConstraints.Count
                        For j = 1 To intMax4
                            dimConstraint = oSketch.DimensionConstraints.Item(j)
                            Select Case dimConstraint.Parameter.Name
                                Case "FaceToBack"
                                    ' FaceToBack is the horizontal length of entity 5; for example
                                    ' Xs = 3 and Xe = 1 give 2 × 2.54 = 5.08 cm.
                                    dimConstraint.Parameter.Value = Abs(oSL.Xs - oSL.Xe) * conv
                            End Select
                        Next
                    Catch ex As Exception
                        blnError = True
                    End Try
                Else
                    blnError = True
                End If
            Case Else
                blnError = True
        End Select

        If blnError Then
            ' The existing entities are cleared before redrawing, so the recreated profile does
            ' not overlap the old geometry.
            DeleteSketchEntities(objCadEditPart, oSketch, True)
            ' The redraw takes the profile from PartCAD(myAP), not from the PartCAD(Nothing,
            ' False) call used above.
            With myB.PartCAD(myAP)
                CadRoutines.DrawSketch(objCadEditPart, .SketchRevolveBase.SketchCI.Entities, 9, oSketch, Nothing, _
                    .SketchRevolveBase.Name, .SketchRevolveBase.Axis, conv, 0, False)
            End With
            ' Redrawing leaves the revolve feature without a valid profile reference, so the
            ' message asks the user to reselect the sketch.
            strError = "The profile was recreated for the base sketch.  Please specify the sketch in the revolve base feature."
        Else
            strError = ""
        End If
        Return strError
    End Function

    Public Function UpdateBevelToothSketch(objPartCI As Bevel, intIndex As Integer) As String
        Dim strName As String = "ToothSketch" & intIndex.ToString
        Dim strError As String = ""
        Return strError
    End Function
    ''' <summary>
    ''' Looks up the named work plane in the given part document and returns the string form of
    ''' False when the lookup throws or yields Nothing. Otherwise it fetches the work points named
    ''' after the plane with suffixes "wp1" to "wp3" and returns the string form of True.
    ''' </summary>
    Public Function Edit3PointPlane(ByVal objCad As Object, ByVal objCadEditPart As Object, ByVal objPartCI As Object, ByVal dblPoints(,) As Double, ByVal str3DSketchName As String, ByVal strPlaneName As String, ByVal intSketch As Int16) As String
        ' conv scales metres per inch by the part's inch field.
        Dim conv As Double = 0.0254 / objPartCI.inch
        Dim pdoc As PartComponentDefinition = CType(objCadEditPart, PartDocument).ComponentDefinition
        Dim oPlane As WorkPlane = Nothing
        Try
            oPlane = pdoc.WorkPlanes.Item(strPlaneName)
        Catch ex As Exception
            Return CStr(False)
        End Try
        If oPlane Is Nothing Then
            Return CStr(False)
        Else
            Dim pwf As WorkPoints = pdoc.WorkPoints
            Dim tg As TransientGeometry = objCad.TransientGeometry
            Dim dblCoordinates(2) As Double
            Dim intPoint As Int16
            For intPoint = 1 To 3
                Dim pn As String = strPlaneName & "wp" & intPoint.ToString
                Dim oWP As WorkPoint = pwf(pn)
            Next
            Return CStr(True)
        End If
    End Function

    Function UpdateSplineExternal() As Object
        Dim strError As String = ""
        ' In the non-legacy case every feature name carries the part's strName suffix, which is
        ' copied onto mySplineEXT before the calls.
        If blnLegacy = False Then
            mySplineEXT.strName = strName
            strError = UpdateSplineExternalBase(mySplineEXT, "SketchRevolve" & strName)
            ' The tooth sketch is updated only when the base sketch update returned no message.
            ' The extrusion, pattern and auxiliary updates run either way, and each message is
            ' appended to strError.
            If strError = "" Then
                strError = UpdateSplineToothSketch(mySplineEXT, "SketchTooth" & strName, True)
            End If
            strError = AppendError(strError, UpdateSplineToothExtrusion(mySplineEXT, "ToothExtrudeCut" & strName))
            strError = AppendError(strError, UpdatePatternALL(mySplineEXT, strName))
            strError = AppendError(strError, UpdateAllAuxiliarySketch(mySplineEXT, strName))
        Else
            ' Legacy parts use fixed "SplineEXT" feature names, and the tooth sketch call is given
            ' an empty name.
            strError = UpdateSplineExternalBase(mySplineEXT, "SketchRevolveSplineEXT")
            If strError = "" Then
                Dim strToothSketchName As String = ""
                strError = UpdateSplineToothSketch(mySplineEXT, strToothSketchName, True)
            End If
            strError = AppendError(strError, UpdateSplineToothExtrusion(mySplineEXT, "ToothExtrudeCutSplineEXT"))
            strError = AppendError(strError, UpdatePatternALL(mySplineEXT, "SplineEXT"))
            strError = AppendError(strError, UpdateAllAuxiliarySketch(mySplineEXT, "SplineEXT"))
        End If
        Return strError
    End Function

    ''' <summary>
    ''' Joins two messages with two spaces and skips empty ones: ("A", "B") gives "A  B", ("", "B")
    ''' gives "B", and ("A", "") gives "A".
    ''' </summary>
    Private Function AppendError(ByVal strError As String, ByVal strNext As String) As String
        If strNext = "" Then Return strError
        If strError = "" Then Return strNext
        Return strError & "  " & strNext
    End Function

    Function UpdateSplineExternalBase(ByVal objPartCI As Object, ByVal strSketchName As String) As String
        Dim strError As String = ""
        Return strError
    End Function

    Function UpdateSplineToothSketch(ByVal objPartCI As Object, ByVal strPartName As String, _
                                     ByVal blnExternal As Boolean) As String
        Dim strError As String = ""
        Return strError
    End Function

    ''' <summary>
    ''' Sets the tooth cut extrusion to the face width. It returns a message when the named
    ''' extrusion cannot be found or its extent cannot be set.
    ''' </summary>
    Function UpdateSplineToothExtrusion(ByVal objPartCI As Object, ByVal strSketchName As String) As String
        Dim strError As String
        ' Half the face width is doubled again in the extent call, so the symmetric extrusion
        ' spans the full face width: 1.25 in gives 0.625, then 0.625 × 2.54 × 2 = 3.175 cm.
        Dim width As Double = objPartCI.dblFaceWidth / 2
        Dim conv As Double = 2.54
        ' This cast also requires the profile's entity 2 to exist, and a failure here is not
        ' inside the Try below.
        Dim oSL As LineCI = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2)
        Dim oExtrusionFeature As ExtrudeFeature = Nothing
        Dim oPD As PartDocument = objCadEditPart
        Try
            oExtrusionFeature = oPD.ComponentDefinition.Features.ExtrudeFeatures(strSketchName)
        Catch ex As Exception
            strError = "Could not locate " & strSketchName
            Return strError
        End Try
        If oExtrusionFeature Is Nothing Then
            strError = "Could not locate " & strSketchName
            Return strError
        Else
            ' A failure to set the extent is caught here and returned as a message.
            Try
                ' The symmetric direction splits the distance equally on both sides of the sketch
                ' plane.
                oExtrusionFeature.SetDistanceExtent(width * conv * 2, PartFeatureExtentDirectionEnum.kSymmetricExtentDirection)
            Catch ex As Exception
                strError = "Could not set the extent of " & strSketchName
                Return strError
            End Try
            oExtrusionFeature = Nothing

            oPD = Nothing
            strError = ""
            Return strError
        End If

    End Function


    Private Sub txtSpurFaceWidthRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurFaceWidthRevised.KeyPress
        ' Enter (character 13) commits the value immediately by running the same handler as
        ' leaving the box.
        If e.KeyChar = Chr(13) Then
            txtSpurFaceWidthRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpurFaceWidthRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurFaceWidthRevised.LostFocus
        ' The late-bound comparison with the text means the recalculation runs only when the value
        ' actually changed.
        If mySpurRevising.Face_Width <> sender.text Then
            mySpurRevising.Face_Width = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSpurFaceWidthRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurFaceWidthRevised.TextChanged

    End Sub

    Private Sub nudSpurNumberofTeethRevised_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSpurNumberofTeethRevised.ValueChanged
        ' The teeth count is stored without refreshing the other revised text boxes.
        mySpurRevising.intNumberOfTeeth = sender.value
    End Sub

    Private Sub txtSpurAddModCoefRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurAddModCoefRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpurAddModCoefRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpurAddModCoefRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurAddModCoefRevised.LostFocus
        ' As with face width, a recalculation happens only when the entered coefficient differs
        ' from the stored one.
        If mySpurRevising.Addendum_Modification_Coefficient <> sender.text Then
            mySpurRevising.Addendum_Modification_Coefficient = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSpurAddModCoefRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurAddModCoefRevised.TextChanged

    End Sub

    Private Sub txtSpurAddModRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurAddModRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpurAddModRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpurAddModRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurAddModRevised.LostFocus
        ' Unchanged text skips both the assignment and the refresh.
        If mySpurRevising.Addendum_Modification <> sender.text Then
            mySpurRevising.Addendum_Modification = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSpurAddModRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurAddModRevised.TextChanged

    End Sub

    Private Sub cboSpurStandardRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpurStandardRevised.SelectedIndexChanged
        ' Enum.Parse needs the combo text to match a Spur.Standards member name exactly, otherwise
        ' it throws.
        Dim stdGear As Spur.Standards = [Enum].Parse(GetType(Spur.Standards), sender.text)
        mySpurRevising.Gear_Standard = stdGear
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSpurHelicalAngleRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurHelicalAngleRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpurHelicalAngleRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpurHelicalAngleRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurHelicalAngleRevised.LostFocus
        ' The helix angle text is compared with the stored value, so leaving the box without an
        ' edit triggers no update.
        If mySpurRevising.Helix_Angle <> sender.text Then
            mySpurRevising.Helix_Angle = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSpurHelicalAngleRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurHelicalAngleRevised.TextChanged

    End Sub

    Private Sub cboSpurHandofHelixRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpurHandofHelixRevised.SelectedIndexChanged
        ' The selected text must be a HelixDirection member name. The value is stored without
        ' refreshing the other boxes.
        Dim myHelix As HelixDirection = [Enum].Parse(GetType(HelixDirection), sender.text)
        mySpurRevising.Helix_Direction = myHelix

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    Private Sub txtSpurDPnRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurDPnRevised.KeyPress
        ' Enter forwards the key event to the LostFocus handler, which accepts it as a plain
        ' EventArgs.
        If e.KeyChar = Chr(13) Then
            txtSpurDPnRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpurDPnRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurDPnRevised.LostFocus
        ' Unlike the other text boxes, this value is written and recalculated every time focus
        ' leaves, even when it is unchanged.
        mySpurRevising.Pitch_Diametral_Normal = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSpurDPnRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurDPnRevised.TextChanged

    End Sub

    Private Sub txtSpurBacklashRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurBacklashRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpurBacklashRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpurBacklashRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurBacklashRevised.LostFocus
        ' Backlash is also written and recalculated on every focus loss, with no change check.
        mySpurRevising.Backlash = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSpurBacklashRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurBacklashRevised.TextChanged

    End Sub

    Private Sub cboSplineEXTStandardRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSplineEXTStandardRevised.SelectedIndexChanged
        ' After the standard is parsed from the combo text, the dependent spline combo boxes are
        ' reloaded to match the new standard.
        Dim stdSplEXT As SplineInherit.InternationalStandard = [Enum].Parse(GetType(SplineInherit.InternationalStandard), sender.text)
        mySplineEXT.Standard = stdSplEXT
        LoadSplineEXTComboBoxesVariable()
    End Sub

End Class
