' Writes inch-based values from a late-bound part description into the dimension constraints of
' named Inventor sketches, converting each value to the API's centimetres, and chains the spline
' update steps for the form. Each update method returns a message string in which "" means nothing
' to report, and any other text says why the part was left unchanged. UpdateSplineInternal gathers
' these messages through AppendError. The bore and keyway routines look up a sketch by name on
' objCadEditPart.ComponentDefinition, then walk its dimension constraints and match each one by
' its parameter name. Several methods read the form-level blnLegacy flag, and UpdateSplineInternal
' also uses the shared strName and mySplineINT fields.
Imports Inventor
Imports System.Math

Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Some cases return "" without touching the model: worm gear sets, and parts whose taper bore
    ''' revolve sketch has no entity list, has fewer than two entities, or throws while being
    ''' counted. Otherwise the line at intEntityRef, entity 1 and an outer-face line (entity 4 or 6)
    ''' from that companion sketch supply the values written into strSketchName.
    ''' </summary>
    Public Function UpdateAllBore(ByVal objCadEditPart As Object, ByVal objPartCI As Object, ByVal strSketchName As String, ByVal intEntityRef As Int16) As String
        Dim strMsg As String
        If TypeOf objPartCI Is WormGearSet Then
            '---WGS Bore is updated from custom dialog
            strMsg = ""
            Return strMsg
        End If

        '---We can wind up here if parasolid based on retained Worm companion pre v2020 of a RHOB
        If objPartCI.PartCAD(Nothing, False).TaperBoreRevolve.SketchCI.Entities Is Nothing Then
            strMsg = ""
            Return strMsg
        End If

        Dim ineFirst As LineCI
        Dim ineSecondCircle As LineCI
        Dim lnOuterFace As LineCI
        Dim dblConvert As Double
        Dim swSketch2d As Sketch

        Try
            If objPartCI.PartCAD(Nothing, False).TaperBoreRevolve.SketchCI.Entities.count < 2 Then
                strMsg = ""
                Return strMsg
            End If
        Catch ex As Exception
            strMsg = ""
            Return strMsg
        End Try

        ' Updates needed after bore/taper bore sketch regen
        '---Key geometry required to update parts
        ineFirst = objPartCI.PartCAD(Nothing, False).TaperBoreRevolve.SketchCI.Entities(intEntityRef) '1st line of bore object
        ineSecondCircle = objPartCI.PartCAD(Nothing, False).TaperBoreRevolve.SketchCI.Entities(1)
        lnOuterFace = objPartCI.PartCAD(Nothing, False).TaperBoreRevolve.SketchCI.Entities(3)
        ' Entity 3 decides which line is the outer face. When its start sits above its end by
        ' exactly its horizontal extent (rounded to 4 places), entity 6 is used; otherwise entity
        ' 4 is used. For example, Xs 1, Xe 1.25, Ys 2.25, Ye 2 gives 0.25 = 0.25, so entity 6 is
        ' taken. A line rising by 0.25 gives -0.25 and takes entity 4.
        If Abs(Round(lnOuterFace.Xs - lnOuterFace.Xe, 4)) = Round(lnOuterFace.Ys - lnOuterFace.Ye, 4) Then
            lnOuterFace = objPartCI.PartCAD(Nothing, False).TaperBoreRevolve.SketchCI.Entities(6)
        Else
            lnOuterFace = objPartCI.PartCAD(Nothing, False).TaperBoreRevolve.SketchCI.Entities(4)
        End If
        dblConvert = 2.54
        swSketch2d = Nothing
        Try
            ' A missing sketch name may surface as an exception or as Nothing. Both are reported
            ' with the same message, and the part is left as is.
            swSketch2d = objCadEditPart.ComponentDefinition.Sketches.Item(strSketchName)
        Catch myEx As Exception
            strMsg = "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
            Return strMsg
        End Try

        If swSketch2d Is Nothing Then
            strMsg = "Could not locate " & strSketchName & " sketch.  The CAD part will not be updated."
            Return strMsg
        End If

        '---Notes:  running counter for iComponents.InventorParameters begins with 1
        '              iDimConst.Parameter.Value is in cm (API units).  Inch *2.54
        Dim icComponents As Int16
        Dim iDimConst As DimensionConstraint = Nothing

        '---Solok model distances are measured off of the axis of rotation.  
        '   All of our distances are relative to the y-axis.
        For icComponents = 1 To swSketch2d.DimensionConstraints.Count
            iDimConst = swSketch2d.DimensionConstraints.Item(icComponents) ' -------- Replace with companion value
            Select Case iDimConst.Parameter.Name
                Case "BoreSide1"
                    ' BoreSide1 and BoreSide2 take the absolute X of entity 1's end and start. The
                    ' dimensions stay positive whichever side of the y-axis the line lies on.
                    iDimConst.Parameter.Value = Abs(ineSecondCircle.Xe) * dblConvert
                Case "BoreSide2"
                    iDimConst.Parameter.Value = Abs(ineSecondCircle.Xs) * dblConvert
                Case "Chamfer1X"
                    '---allow for 0 to 
                    Dim dblTemp As Double
                    dblTemp = objPartCI.dblBoreChamfer
                    ' A chamfer below 0.0001 inch, including zero or a negative value, is raised
                    ' to 0.0001 so the dimension keeps a positive value. For example, 0 becomes
                    ' 0.0001 in, written as 0.000254 cm, while 0.03 in is written as 0.0762 cm.
                    If dblTemp < 0.0001 Then
                        dblTemp = 0.0001
                    Else
                        dblTemp = objPartCI.dblBoreChamfer
                    End If

                    iDimConst.Parameter.Value = dblTemp * dblConvert
                Case "Chamfer1Y"
                    '---allow for 0 to 
                    Dim dblTemp As Double
                    dblTemp = objPartCI.dblBoreChamfer
                    ' Same floor as Chamfer1X, so both chamfer dimensions receive equal values.
                    If dblTemp < 0.0001 Then
                        dblTemp = 0.0001
                    Else
                        dblTemp = objPartCI.dblBoreChamfer
                    End If

                    iDimConst.Parameter.Value = dblTemp * dblConvert
                Case "TaperSide1"
                    ' Taper values are written with their sign, unlike the bore sides. TaperSide1
                    ' uses the end Y of the intEntityRef line, and TaperSide2 uses the start Y of
                    ' the chosen outer-face line.
                    iDimConst.Parameter.Value = ineFirst.Ye * dblConvert
                Case "TaperSide2"
                    iDimConst.Parameter.Value = lnOuterFace.Ys * dblConvert
            End Select
        Next icComponents
        strMsg = ""
        Return strMsg
    End Function

    ''' <summary>
    ''' Same lookup-and-walk pattern as UpdateAllBore, but on the fixed KeywaySketch. Values are
    ''' read directly from objPartCI rather than from a companion sketch.
    ''' </summary>
    Public Function UpdateKeyway(ByVal objCadEditPart As Object, ByVal objPartCI As Object) As String
        Dim strMsg As String
        Dim dblConvert As Double
        Dim swSketch2d As Sketch
        dblConvert = 2.54
        swSketch2d = Nothing
        Try
            swSketch2d = objCadEditPart.ComponentDefinition.Sketches.Item("KeywaySketch")
        Catch myEx As Exception
            strMsg = "Could not locate KeywaySketch sketch.  The CAD part will not be updated."
            Return strMsg
        End Try

        If swSketch2d Is Nothing Then
            strMsg = "Could not locate KeywaySketch sketch.  The CAD part will not be updated."
            Return strMsg
        End If

        '---Notes:  running counter for iComponents.InventorParameters begins with 1
        '              iDimConst.Parameter.Value is in cm (API units).  Inch *2.54
        Dim icComponents As Int16
        Dim iDimConst As DimensionConstraint = Nothing

        '---Solok model distances are measured off of the axis of rotation.  
        '   All of our distances are relative to the y-axis.
        For icComponents = 1 To swSketch2d.DimensionConstraints.Count
            iDimConst = swSketch2d.DimensionConstraints.Item(icComponents) '-------- Replace with companion value
            Select Case iDimConst.Parameter.Name
                Case "KeyOutside"
                    iDimConst.Parameter.Value = objPartCI.dblKeyOutside * dblConvert
                Case "KeyInside"
                    iDimConst.Parameter.Value = objPartCI.dblKeyInside * dblConvert
                Case "KeyWidth1"
                    ' KeyWidth1 and KeyWidth2 each get half the width that dblKeyWidth returns for
                    ' the part's keyway, bore and Inch setting, so together they span the full
                    ' width. For example, 0.25 in gives 0.125 in each, written as 0.3175 cm.
                    iDimConst.Parameter.Value = objPartCI.dblKeyWidth(objPartCI.Keyway, objPartCI.dblBore, objPartCI.Inch) / 2 * dblConvert
                Case "KeyWidth2"
                    iDimConst.Parameter.Value = objPartCI.dblKeyWidth(objPartCI.Keyway, objPartCI.dblBore, objPartCI.Inch) / 2 * dblConvert
            End Select
        Next icComponents
        strMsg = ""
        Return strMsg
    End Function

    ''' <summary>
    ''' Returns "" whatever its arguments are, so the AppendError calls that use it in
    ''' UpdateSplineInternal receive an empty message.
    ''' </summary>
    Public Function UpdateAllAuxiliarySketch(ByVal objPartCI As Object, ByVal myName As String) As String
        Return ""
    End Function

    Private Sub btnUpdateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAll.Click
        btnUpdateAll.Enabled = False
        btnUpdateAll.Enabled = True
    End Sub

    Public Function UpdateSpur() As String
        Return ""
    End Function

    Public Sub ReDoComments(ByVal objCadEditPart As Object, ByVal objPartCI As Object)
        ' The comment is added to the CAD part only when blnLegacy is False.
        If blnLegacy = False Then
            CadRoutines.AddCommentToCADPart(objCadEditPart, objPartCI, True)
        End If
    End Sub

    Public Function UpdateSpurHelicalSketch(ByVal objPartCI As Object, ByVal strSketchName As String) As String
        If objPartCI.dblHelicalAngle > 0.001 Then
            Dim dblConvert As Double = 0.0254 / objPartCI.inch
        End If

        Return ""
    End Function

    Public Function UpdateSpurHelix(ByVal myAP As AssyPosition, ByVal objPartCI As Object, ByVal strCutName As String) As String
        If objPartCI.dblHelicalAngle > 0.001 Then
            Dim intCount As Int16
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Declared without As, so it returns an Object holding the combined message string. The
    ''' non-legacy path builds feature names from the form's strName, while the legacy path uses
    ''' fixed SplineINT names.
    ''' </summary>
    Public Function UpdateSplineInternal()
        Dim strMsg As String = ""

        If blnLegacy = False Then
            ' The spline object is given the same name used to form the feature names below,
            ' before any update call receives it.
            mySplineINT.strName = strName
            ' The tooth sketch is updated only when the base update returned "". Each later
            ' message is appended to strMsg.
            strMsg = UpdateSplineINTBase(mySplineINT, "SketchRevolve" & strName)

            '---no revolve sketch, look for tooth sketch for all other updates needed
            If strMsg = "" Then
                strMsg = UpdateSplineToothSketch(mySplineINT, "SketchTooth" & strName, False)
            End If

            ' Extrusion, pattern and auxiliary updates run whatever the earlier results were, each
            ' adding its message to strMsg.
            strMsg = AppendError(strMsg, UpdateSplineToothExtrusion(mySplineINT, "ToothExtrudeCut" & strName))

            strMsg = AppendError(strMsg, UpdatePatternALL(mySplineINT, strName))

            strMsg = AppendError(strMsg, UpdateAllAuxiliarySketch(mySplineINT, strName))
        Else
            strMsg = UpdateSplineINTBase(mySplineINT, "SketchRevolveSplineINT")

            '---not revolve sketch, look for tooth sketch for all other updates needed
            If strMsg = "" Then
                Dim strProfile As String = ""
                ' The legacy tooth update gets an empty profile name and True as its last
                ' argument, in place of a SketchTooth name.
                strMsg = UpdateSplineToothSketch(mySplineINT, strProfile, True)
            End If

            strMsg = AppendError(strMsg, UpdateSplineToothExtrusion(mySplineINT, "ToothExtrudeCutSplineINT"))

            strMsg = AppendError(strMsg, UpdatePatternALL(mySplineINT, "SplineINT"))

            strMsg = AppendError(strMsg, UpdateAllAuxiliarySketch(mySplineINT, "SplineINT"))
        End If

        Return strMsg
    End Function

    ''' <summary>
    ''' Declared without As, so it returns an Object; the value is always an empty string.
    ''' </summary>
    Public Function UpdateBevel()
        Dim myMsg As String = ""

        Return myMsg
    End Function
End Class
