' Adds sketch relations, dimensions and assembly mates through late-bound calls on a CAD document,
' each time by selecting entities and then making one add call that acts on the selection. Each
' helper clears the selection, selects its entities with append set to True, makes the call, and
' clears the selection again. This way the next helper starts from an empty selection. Dimension
' helpers pass the new dimension to ciChangeDimensionName to name its annotation. SaveStates and
' RestoreStates bracket a batch of such calls: SaveStates stores two user preference toggles in
' module fields and switches them off, and RestoreStates writes those stored values back, so they
' must be called in that order.
Imports System.Math
Namespace Global.DraviRix

Partial Module CadRoutines

#Region "Alignments"
    ''' <summary>
    ''' Adds a perpendicular relation. The relation applies to whatever is selected, so both
    ''' entities are selected with append True before SketchAddConstraints.
    ''' </summary>
    Private Sub ConstraintPerpendicularCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        ' If either entity is Nothing, nothing is selected or added.
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        ' Clears any earlier selection so only the two entities passed get the relation.
        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        objPart.SketchAddConstraints("sgPERPENDICULAR")
        objPart.ClearSelection()

    End Sub

    ''' <summary>
    ''' Uses the same select-then-constrain sequence as the perpendicular helper, but adds a
    ''' midpoint relation.
    ''' </summary>
    Private Sub ConstraintMiddleCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)

        objPart.SketchAddConstraints("sgATMIDDLE")
        objPart.ClearSelection()
    End Sub

    ''' <summary>
    ''' Uses the same select-then-constrain sequence, adding a pierce relation between the two
    ''' entities.
    ''' </summary>
    Private Sub ConstraintPierceCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)

        objPart.SketchAddConstraints("sgATPIERCE")
        objPart.ClearSelection()
    End Sub

#End Region

#Region "Dimensions"

    ''' <summary>
    ''' Adds a dimension between two entities with AddDimension2, placing its text at X, Y, Z, and
    ''' names it strName. The kind of dimension comes from what is selected.
    ''' </summary>
    Public Sub ciAddDimensionAtAngle(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object,
                                     ByVal blnEntity2IsLine As Boolean,
                                     ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal strName As String)

        If objEntity1 Is Nothing Then Exit Sub
        If objEntity2 Is Nothing Then Exit Sub

        Dim objDimension As Object = Nothing
        objPart.ClearSelection()

        objEntity1.Select(True)
        objEntity2.Select(True)


        ' If AddDimension2 throws, the exception is swallowed and objDimension stays Nothing.
        ' Naming is then skipped, but the selection is still cleared.
        Try
            objDimension = objPart.AddDimension2(X, Y, Z)

        Catch

        End Try
        ciChangeDimensionName(objDimension, strName)

        objPart.ClearSelection()
    End Sub

    ''' <summary>
    ''' Makes the same calls as ciAddDimensionAtAngle; the two selected entities are what give an
    ''' angle between lines.
    ''' </summary>
    Public Sub ciAddDimensionTwoLineAngle(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object,
                                          ByVal X As Double, ByVal Y As Double, ByVal Z As Double,
                                          ByVal strName As String)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Dim objDimension As Object = Nothing

        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        Try
            objDimension = objPart.AddDimension2(X, Y, Z)
        Catch

        End Try
        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()
    End Sub

    ''' <summary>
    ''' Takes a single entity and creates a diameter dimension at X, Y, Z, named as in the other
    ''' helpers.
    ''' </summary>
    Public Sub ciAddDiameterDimension(objPart As Object, mySketch As Object, objEntity1 As Object,
                                      ByVal X As Double, ByVal Y As Double, ByVal Z As Double,
                                      ByVal strName As String)

        If objEntity1 Is Nothing Then Exit Sub
        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity1.Select(True)
        Try
            objDimension = objPart.AddDiameterDimension2(X, Y, Z)
        Catch

        End Try
        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()
    End Sub

    ''' <summary>
    ''' Dimensions the horizontal distance between two selected entities, with its text placed at X,
    ''' Y, z.
    ''' </summary>
    Public Sub ciAddHorizontalDimension(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object,
                                        ByVal blnEntity2IsLine As Boolean,
                                        ByVal X As Double, ByVal Y As Double, ByVal z As Double, ByVal strName As String)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        Try
            objDimension = objPart.AddHorizontalDimension2(X, Y, z)
        Catch

        End Try
        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()
    End Sub

    ''' <summary>
    ''' Single-entity form: only one entity is selected before AddHorizontalDimension2, so the
    ''' dimension applies to that entity alone.
    ''' </summary>
    Public Sub ciAddFreeLengthHorizontalDimension(objPart As Object, mySketch As Object, objEntity As Object,
                                                  ByVal X As Double, ByVal Y As Double, ByVal z As Double,
                                                  ByVal strName As String)

        If objEntity Is Nothing Then Exit Sub
        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity.Select(True)
        Try
            objDimension = objPart.AddHorizontalDimension2(X, Y, z)
        Catch

        End Try
        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()
    End Sub

    ''' <summary>
    ''' Dimensions the vertical distance between two entities; otherwise it matches
    ''' ciAddHorizontalDimension.
    ''' </summary>
    Public Sub ciAddVerticalDimension(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object,
                                      ByVal blnEntity2IsLine As Boolean,
                                      ByVal X As Double, ByVal Y As Double, ByVal z As Double, ByVal strName As String)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub
        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        Try
            objDimension = objPart.AddVerticalDimension2(X, Y, z)
        Catch

        End Try
        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()
    End Sub

    ''' <summary>
    ''' Single-entity vertical form, matching ciAddFreeLengthHorizontalDimension.
    ''' </summary>
    Public Sub ciAddFreeLengthVerticalDimension(objPart As Object, mySketch As Object, objEntity As Object,
                                                ByVal X As Double, ByVal Y As Double, ByVal z As Double,
                                                ByVal strName As String)

        If objEntity Is Nothing Then Exit Sub
        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity.Select(True)
        Try
            objDimension = objPart.AddVerticalDimension2(X, Y, z)
        Catch

        End Try
        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()
    End Sub
#End Region

    ''' <summary>
    ''' Names the annotation of a dimension. An empty strName or a Nothing dimension does nothing.
    ''' An error in GetAnnotation or SetName jumps to L0, so a naming failure never reaches the
    ''' caller.
    ''' </summary>
    Public Sub ciChangeDimensionName(objDimension As Object, strName As String)

        If strName <> "" And objDimension IsNot Nothing Then
            On Error GoTo L0
            Dim objAnnotation As Object = objDimension.GetAnnotation()
            objAnnotation.SetName(strName)
        End If
        Exit Sub
L0:
        ' Turns off the local error handler before the Sub returns.
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Selects two planes by name and adds a mate between them, returning what AddMate2 returns. A
    ''' plane is addressed as name@strAssyName, e.g. "Top" and "Plate-1" give "Top@Plate-1".
    ''' </summary>
    Public Function MateCoincident(objPart As Object, objAssy As Object,
                                   strAssyName As String,
                                   strPlaneName1 As String, strPlaneName2 As String,
                                   dblDistance As Double, ByRef Pass As Boolean) As Object
        ' Clears the selection so that only the two planes below take part in the mate.
        objPart.ClearSelection2(True)


        ' Append True keeps the first plane selected when the second is added; AddMate2 works on
        ' both.
        Dim blnStatus As Boolean = objPart.Extension.SelectByID2(strPlaneName1 & "@" & strAssyName, "PLANE", 0, 0, 0, True, 1, Nothing, 0)
        blnStatus = objPart.Extension.SelectByID2(strPlaneName2 & "@" & strAssyName, "PLANE", 0, 0, 0, True, 1, Nothing, 0)

        Dim longstatus As Long

        ' A distance of exactly zero gives a coincident mate. Any other value gives a distance
        ' mate and passes dblDistance as the mate distance.
        If dblDistance = 0 Then
            Return objAssy.AddMate2(CadRoutines.swMateType_e.swMateCOINCIDENT, 0,
                                               False, 0, 0, 0, 1, 1, 0, PI / 6, PI / 6,
                                               longstatus)
        Else
            ' dblDistance fills the distance argument and the two after it, e.g. 12.5 passes 12.5
            ' three times.
            Return objAssy.AddMate2(CadRoutines.swMateType_e.swMateDISTANCE, 0, False,
                                                dblDistance, dblDistance, dblDistance, 1, 1, 0, PI / 6, PI / 6, longstatus)

        End If

    End Function

    ''' <summary>
    ''' Stores the two toggles in m_SaveState and m_blnFullyConstrainedSketchMode, then switches
    ''' both off. Pass is True only when objCadPart is not Nothing; if an exception occurs before
    ''' that point, Pass keeps its incoming value.
    ''' </summary>
    Public Sub SaveStates(objCAD As Object, objCadPart As Object, ByRef Pass As Boolean)
        Try
            m_SaveState = objCAD.GetUserPreferenceToggle(SwConst.swUserPreferenceToggle_e.swInputDimValOnCreate)
            ' Turning this toggle off means new dimensions are created without asking for a value
            ' during the batch.
            objCAD.SetUserPreferenceToggle(SwConst.swUserPreferenceToggle_e.swInputDimValOnCreate, 0) 'false'

            m_blnFullyConstrainedSketchMode = objCAD.GetUserPreferenceToggle(SwConst.swUserPreferenceToggle_e.swFullyConstrainedSketchMode)
            objCAD.SetUserPreferenceToggle(SwConst.swUserPreferenceToggle_e.swFullyConstrainedSketchMode, False)

            ' CommandInProgress is set only when swRevisionNumber returns more than 14;
            ' RestoreStates sets it back to False.
            If swRevisionNumber(objCAD) > 14 Then objCAD.CommandInProgress = True

            If objCadPart Is Nothing Then
                Pass = False
            Else
                ' Paired with SetAddToDB(False) in RestoreStates, so every SaveStates needs a
                ' matching RestoreStates.
                objCadPart.SetAddToDB(True)
                Pass = True

            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the part with EditRebuild3; both the returned status and any exception are
    ''' discarded.
    ''' </summary>
    Public Sub ReBuildPart(objCAD As Object, objCadPart As Object)
        Try
            Dim blnPass As Boolean

            blnPass = objCadPart.EditRebuild3

        Catch EX As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes back the toggle values that SaveStates stored. If SaveStates never ran, the fields
    ''' hold their default or previous values.
    ''' </summary>
    Public Sub RestoreStates(objCAD As Object, objCadPart As Object)
        Try
            objCAD.SetUserPreferenceToggle(SwConst.swUserPreferenceToggle_e.swInputDimValOnCreate, m_SaveState)
            objCAD.setUserPreferenceToggle(SwConst.swUserPreferenceToggle_e.swFullyConstrainedSketchMode, m_blnFullyConstrainedSketchMode)
            ' Application-level settings are restored before the Nothing check, so they are reset
            ' even when no part is given.
            objCAD.DocumentVisible(True, SwConst.swDocumentTypes_e.swDocPART)
            objCAD.CommandInProgress = False 'setting to false lets Able commands be used

            If objCadPart Is Nothing Then Exit Sub
            objCadPart.SetAddToDB(False)
            objCadPart.visible = True
            ' Shows the part in the named trimetric view as the final step.
            objCadPart.ShowNamedView2("*Trimetric", 8)  ' OK

        Catch ex As Exception

        End Try
    End Sub

End Module
End Namespace
