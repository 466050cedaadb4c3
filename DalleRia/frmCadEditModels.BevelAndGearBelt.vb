' Updates existing Inventor part models for bevel and gear belt parts from their stored part
' descriptions. UpdateBevelBase finds base sketch dimension constraints by parameter name and
' writes values taken from the description's sketch entities and fields. It falls back to clearing
' and redrawing the whole base sketch when the line counts don't match or a write throws.
' UpdateGearBelt runs the base, tooth sketch and tooth extrusion updates in that order and stops
' at the first non-empty message. Each routine returns an empty string when there is nothing to
' report.
Partial Public Class frmCadEditModels
    Inherits System.Windows.Forms.Form

#Region "Update Model"

    ''' <summary>
    ''' Tries to edit the named base sketch in place. It returns an empty string when that works, an
    ''' error text when the sketch can't be found, and a notice when the sketch had to be redrawn.
    ''' </summary>
    Public Function UpdateBevelBase(objCad As Object, objCadPart As Object, objPartCI As Object, myAP As AssyPosition, strSketchName As String) As String
        Dim ii As Short
        Dim strErrMsg As String
        Dim blnError As Boolean = False
        Dim intCount As Integer
        ' The same description typed as Bevel; it is used only to rebuild the profile in the
        ' redraw branch.
        Dim PartCI As Bevel = objPartCI
        ' Every length written below is multiplied by this factor. For example, a cone distance of
        ' 3 becomes 7.62.
        Dim dblFR As Double = 2.54
        Dim objBase As Inventor.Sketch = Nothing
        Try
            ' Item throws or returns Nothing for an unknown name, so both cases give the same
            ' message.
            objBase = objCadPart.ComponentDefinition.Sketches.Item(strSketchName)
        Catch
            Return "Could not locate " & strSketchName & " sketch."
        End Try
        If objBase Is Nothing Then
            Return "Could not locate " & strSketchName & " sketch."
        End If
        ' Number of entities in the stored profile, compared against the CAD sketch's line count
        ' to pick an update path.
        Dim intPartCount As Short = objPartCI.PartCAD.SketchRevolveBase.SketchCI.Entities.COUNT
        Dim objDimConst As Inventor.DimensionConstraint = Nothing
        Dim intModelCount As Short = objBase.SketchLines.Count

        'compare dim parameter with remove and redraw sketch
        If intModelCount = 8 And intPartCount = 6 Then
            Try
                'compare sketch dimensionconstraints with ci sketch entities'
                'both sketches must be the same'
                Dim csBackSurface As LineCI = objPartCI.PartCAD.SketchRevolveBase.SketchCI.Entities(1) 'Back Surface'
                intCount = objBase.DimensionConstraints.Count
                ' Each pass walks all constraints and matches by parameter name. Constraints with
                ' other names are left untouched, and a missing name is simply never written.
                For i = 1 To intCount
                    objDimConst = objBase.DimensionConstraints.Item(i)
                    Select Case objDimConst.Parameter.Name
                        Case "BackSurface"
                            objDimConst.Parameter.Value = Math.Abs(csBackSurface.Xs * dblFR)
                    End Select
                Next
                'Dimensions needing to be changed
                '1. Outer Diameter
                '2. Face Width
                '3. Web
                '4. Back Cone
                '5. Back Angle

                Dim csBackCone As LineCI = objPartCI.PartCAD.SketchRevolveBase.SketchCI.Entities(2) 'BackCone & BackAngle'
                intCount = objBase.DimensionConstraints.Count
                For i = 1 To intCount
                    objDimConst = objBase.DimensionConstraints.Item(i)
                    Select Case objDimConst.Parameter.Name
                        Case "BackConeY"
                            ' This is the vertical span of the back cone line. For example, Ys 1.5
                            ' and Ye 0.5 give 1 × 2.54 = 2.54.
                            objDimConst.Parameter.Value = Math.Abs(csBackCone.Ys - csBackCone.Ye) * dblFR
                        Case "FaceWidth"
                            objDimConst.Parameter.Value = Math.Abs(objPartCI.dblFaceWidth) * dblFR
                        Case "Web"
                            objDimConst.Parameter.Value = Math.Abs(objPartCI.dblWeb) * dblFR
                        Case "BackCone"
                            objDimConst.Parameter.Value = Math.Abs(objPartCI.dblConeDistance) * dblFR
                        Case "BackAngle"
                            ' Angles are not scaled by dblFR; they are converted from degrees to
                            ' radians. For example, a back angle of 20 gives 70° ≈ 1.2217.
                            objDimConst.Parameter.Value = Math.Abs(90 - objPartCI.dblBackAngle) * (Math.PI / 180)
                    End Select
                Next
            Catch ex As Exception
                ' Any failure part way through leaves earlier constraints already changed. The
                ' redraw below then replaces the sketch anyway.
                blnError = True
            End Try
            'compare dim parameter with remove and redraw sketch
        ElseIf intModelCount = 7 And intPartCount = 5 Then
            Try
                'compare sketch dimensionconstraints with ci sketch entities'
                'both sketches must be the same'
                Dim csBackSurface As LineCI = objPartCI.PartCAD.SketchRevolveBase.SketchCI.Entities(1) 'BackSurface'
                intCount = objBase.DimensionConstraints.Count
                For i = 1 To intCount
                    objDimConst = objBase.DimensionConstraints.Item(i)
                    Select Case objDimConst.Parameter.Name
                        Case "BackSurface"
                            objDimConst.Parameter.Value = Math.Abs(csBackSurface.Xs * dblFR)
                    End Select
                Next
                Dim csBackCone As LineCI = objPartCI.PartCAD.SketchRevolveBase.SketchCI.Entities(2) 'BackCone & BackAngle'
                intCount = objBase.DimensionConstraints.Count
                For i = 1 To intCount
                    objDimConst = objBase.DimensionConstraints.Item(i)
                    Select Case objDimConst.Parameter.Name
                        Case "BackConeY"
                            objDimConst.Parameter.Value = Math.Abs(csBackCone.Ys - csBackCone.Ye) * dblFR
                        Case "BackCone"
                            objDimConst.Parameter.Value = Math.Abs(objPartCI.dblConeDistance) * dblFR
                        Case "BackAngle"
                            objDimConst.Parameter.Value = Math.Abs(90 - objPartCI.dblBackAngle) * (Math.PI / 180)
                    End Select
                Next
                Dim csFaceSurface As LineCI = objPartCI.PartCAD.SketchRevolveBase.SketchCI.Entities(4) 'Face Surface'
                intCount = objBase.DimensionConstraints.Count
                For i = 1 To intCount
                    objDimConst = objBase.DimensionConstraints.Item(i)
                    Select Case objDimConst.Parameter.Name
                        Case "FaceSurface"
                            ' Only the start Y of the face surface line is used, as an absolute
                            ' value times 2.54.
                            objDimConst.Parameter.Value = Math.Abs(csFaceSurface.Ys) * dblFR
                    End Select
                Next
                Dim csFaceToBack As LineCI = objPartCI.PartCAD.SketchRevolveBase.SketchCI.Entities(5) 'Face to back'
                intCount = objBase.DimensionConstraints.Count
                For i = 1 To intCount
                    objDimConst = objBase.DimensionConstraints.Item(i)
                    Select Case objDimConst.Parameter.Name
                        Case "FaceToBack"
                            ' This is the horizontal length of the face-to-back line. For example,
                            ' Xs 2 and Xe 0.5 give 1.5 × 2.54 = 3.81.
                            objDimConst.Parameter.Value = Math.Abs(csFaceToBack.Xs - csFaceToBack.Xe) * dblFR
                    End Select
                Next
            Catch ex As Exception
                blnError = True
            End Try
        Else
            blnError = True
        End If
        If blnError = True Then
            ' Clears the sketch's contents but keeps the sketch object itself. The rebuilt
            ' entities therefore land in the same named sketch that the revolve features use.
            Call DeleteSketchEntities(objCadPart, objBase, True)
            Dim PartCAD As PartFeaturesALL
            ' Regenerates the feature description for this assembly position before its entities
            ' are drawn.
            PartCAD = PartCI.PartCAD(myAP, False)
            '1. fix the object'
            '2. it is shared by all bore revolve, leading face revolve, and back repair revolve features.  The program will regenerate 
            'Only the base sketch.
            CadRoutines.DrawSketch(objCadPart, PartCAD.SketchRevolveBase.SketchCI.Entities,
                                   PartFeaturesALL.PlanesCI.XY_Plane, objBase, Nothing, PartCAD.SketchRevolveBase.Name,
                                   PartCAD.SketchRevolveBase.Axis,
                                   dblFR, 0, False)
            ' The redraw succeeds silently in code, but the user is still told to reselect the
            ' profile in the revolve feature.
            strErrMsg = "The profile was recreated for the base sketch.  Please specify the sketch in the revolve base feature."
        Else
            strErrMsg = ""
        End If
        Return strErrMsg
    End Function

    'Gear Belt Functions
    Function UpdateGearBelt(objCad As Object, strName As String, objCadPart As Object, myAP As AssyPosition) As String
        Dim strErrMsg As String = ""
        'Update the Base Sketch'
        strErrMsg = UpdateGearBeltBase(objCad, objCadPart, grdEditModels.SelectedObject, myAP, "SketchRevolve" & strName)
        'Update the Tooth Sketch'
        If strErrMsg = "" Then strErrMsg = UpdateGearBeltToothSketch(objCad, objCadPart, grdEditModels.SelectedObject, myAP)
        'Update the Tooth Extrusion'
        If strErrMsg = "" Then strErrMsg = UpdateGearBeltToothExtrusion(objCad, objCadPart, grdEditModels.SelectedObject, myAP)
        Return strErrMsg
    End Function

    ''' <summary>
    ''' Changes only the length of the existing tooth extrusion and leaves its sketch alone.
    ''' </summary>
    Function UpdateGearBeltToothExtrusion(objCad As Object, objCadPart As Object, objPartCI As GearBelt, myAP As AssyPosition) As String
        Dim strErrMsg As String
        '****************************************************************'
        'Get the CAD sketch and extrusion to be updated'
        '****************************************************************'
        Dim strNameETooth As String = objPartCI.PartCAD(myAP).SketchExtrudeTooth.Name
        ' Used only in the failure message, which therefore shows the unscaled width.
        Dim dblTooth As Double = objPartCI.dblToothWidth / 2
        Dim dblFR As Double = 2.54
        Dim csExtendToothWidth As LineCI = objPartCI.PartCAD.SketchRevolveBase.SketchCI.Entities(2) 'ExtendToothWidth'
        Dim oExtrudeFeature As Inventor.ExtrudeFeature = Nothing
        Dim oPartDoc As Inventor.PartDocument = objCadPart
        '**************************************************'
        Try
            ' Looks the feature up by the stored sketch-extrude name, so a renamed feature in the
            ' part cannot be found.
            oExtrudeFeature = oPartDoc.ComponentDefinition.Features.ExtrudeFeatures.Item(strNameETooth)
        Catch
            Return "Could not locate " & strNameETooth
        End Try
        If oExtrudeFeature Is Nothing Then
            Return "Could not locate " & strNameETooth
        End If
        'Changes to make'
        'Tooth Extrusion'
        Try
            ' Half the width is doubled back, giving width × 2.54 split evenly to both sides. For
            ' example, a tooth width of 0.5 gives 1.27.
            oExtrudeFeature.SetDistanceExtent(objPartCI.dblToothWidth / 2 * dblFR * 2, Inventor.PartFeatureExtentDirectionEnum.kSymmetricExtentDirection)
        Catch
            Return "Could not change the tooth extrusion distance to " & Format(dblTooth * 2, "0.0000")
        End Try
        oExtrudeFeature = Nothing
        oPartDoc = Nothing
        Return ""
    End Function

    ''' <summary>
    ''' Rebuilds the tooth profile from scratch rather than editing dimensions. Any hand edits in
    ''' that sketch are lost.
    ''' </summary>
    Function UpdateGearBeltToothSketch(objCad As Object, objCadPart As Object, objPartCI As GearBelt, myAP As AssyPosition) As String
        '***************************************************
        'Get the CAD sketch to be redrawn'
        '***************************************************
        Dim strErrMsg As String
        Dim pf As PartFeaturesALL = objPartCI.PartCAD(myAP)
        ' The sketch is found by the name stored in the description for this assembly position.
        Dim strName As String = pf.SketchExtrudeTooth.SketchCI.SketchName
        Dim dblFR As Double = 2.54
        Dim oSketch As Inventor.Sketch = Nothing
        Try
            oSketch = objCadPart.ComponentDefinition.Sketches.Item(strName)
        Catch
            Return "Could not locate " & strName & " sketch.  The CAD part will not be updated."
        End Try
        If oSketch Is Nothing Then
            Return "Could not locate " & strName & " sketch.  The CAD part will not be updated."
        End If
        ' Must run before DrawSketch; otherwise the new entities would be added on top of the old
        ' profile.
        DeleteSketchEntities(objCadPart, oSketch, True)
        'delete sketch entities for the tooth sketch is true, so the function will delete'
        Call CadRoutines.DrawSketch(objCadPart, pf.SketchExtrudeTooth.SketchCI.Entities,
                                   PartFeaturesALL.PlanesCI.XY_Plane, oSketch, Nothing, strName,
                                   Nothing, dblFR, 0, False)
        oSketch = Nothing
        ' The result of DrawSketch is not checked, so reaching this line always reports success.
        Return ""
    End Function

#End Region 'Update Model'

End Class
