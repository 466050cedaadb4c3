Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

#Region " Active part "

    ''' <summary>
    ''' Takes the active part of the CAD system, finds which component of the design it was made
    ''' from (spur, bevel or spline), and prepares copies of the design's spur, bevel pair and
    ''' splines for editing, the one of the part carrying the values stored in it. Only that
    ''' component's page is enabled. While a bevel is edited its copies form the active assembly,
    ''' which FormClosing gives back. Returns False, with a message, when the part can't be edited.
    ''' </summary>
    Public Function LoadActivePart() As Boolean
        ' When GetCAD yields Nothing the function returns False before any field of the form has
        ' been changed, so the state left by an earlier load is not disturbed.
        Dim objCad As Object = CadRoutines.GetCAD()
        If objCad Is Nothing Then Return False

        ' objCadDOC is assigned before the type test, so after a rejected document it still refers
        ' to that document. Only a part is passed on into objCadEditPart.
        objCadDOC = objCad.ActiveDocument
        ' Assemblies, drawings and every other document kind fail this test. Only an Inventor part
        ' document goes on to the custom property checks.
        If Not TypeOf objCadDOC Is Inventor.PartDocument Then
            MessageBox.Show("Please activate a part created by DalleRia in the CAD system.", "DalleRia", MessageBoxButtons.OK)
            Return False
        End If
        ' From here on the part is reached through objCadEditPart. Its display name is kept in
        ' strActivePartName and shown in txtSpurActivePart once the load succeeds.
        objCadEditPart = objCadDOC
        strActivePartName = objCadEditPart.DisplayName

        ' colInfo holds the part's custom properties as name/value strings. It is kept until the
        ' copies exist, because ApplyCustomInfo can only write it into a copy made further down.
        Dim colInfo As Dictionary(Of String, String) = frmCadEditModels.ReadCustomInfo(objCadEditPart)
        ' Every single-value lookup of the dispatch below goes through RetStrCustomInfo, and the
        ' tests treat an empty result as a property that is not there.
        Dim strProductType As String = RetStrCustomInfo("ProductType")
        ' intTab is the index of the tab page for the part's component: 0 spur/helical, 1 bevel, 2
        ' external spline, 3 internal spline. It later decides which page is enabled and which
        ' copy receives the stored values.
        Dim intTab As Integer

        ' Parts of earlier versions carry only the properties ProcessCustomPropertyLegacy writes.
        blnLegacy = (strProductType = "")
        If blnLegacy Then
            ' The legacy tests run in a fixed order. A gear sketch name wins over spline lengths,
            ' and an internal spline length wins over an external one, so a legacy part carrying
            ' both spline lengths opens on tab 3. No legacy path leads to the bevel tab.
            If RetStrCustomInfo("GearBaseSketchName") <> "" Then
                intTab = 0
                ' Legacy gear parts store no name, so it is taken from the design: Type "Gear"
                ' takes objSpurGear2's name and anything else takes objSpurGear1's. Type "Gear"
                ' therefore always makes the pinion test below come out False.
                If RetStrCustomInfo("Type") = "Gear" Then strName = objSpurGear2.strName Else strName = objSpurGear1.strName
            ElseIf RetStrCustomInfo("Internal Spline Length") <> "" Then
                ' For spline parts the name is taken from the matching spline of the design. The
                ' pinion tests below then depend only on that name and on any stored InternalID.
                intTab = 3
                strName = objSplineINT.strName
            ElseIf RetStrCustomInfo("External Spline Length") <> "" Then
                intTab = 2
                strName = objSplineEXT.strName
            Else
                ' This branch is reached when ProductType is empty and none of the three legacy
                ' markers is set. No copies are made, and apart from objCadDOC, objCadEditPart,
                ' strActivePartName and blnLegacy the form keeps its earlier state.
                MessageBox.Show("The active part holds no DalleRia data and can not be edited.", "DalleRia", MessageBoxButtons.OK)
                Return False
            End If
        Else
            ' Current parts store their own name. It is read before the type check, so strName is
            ' already overwritten even when the type is then refused.
            strName = RetStrCustomInfo("Name")
            ' ProductType must equal one of these four strings for the part to be editable. The
            ' resulting index is the position of that component's tab page.
            Select Case strProductType
                Case "Spur/Helical" : intTab = 0
                Case "Bevel" : intTab = 1
                Case "SplineExternal" : intTab = 2
                Case "SplineInternal" : intTab = 3
                ' Any other non-empty product type is refused here, and the type is shown in the
                ' message. The function returns before any copies or collections are touched.
                Case Else
                    MessageBox.Show("DalleRia can not edit a part of type " & strProductType & " here.", "DalleRia", MessageBoxButtons.OK)
                    Return False
            End Select
        End If
        ' InternalID is read for legacy and current parts alike. An empty InternalID never counts
        ' as a match in the tests below, even against a design component whose own ID is empty, so
        ' such parts are matched by name alone.
        strInternalIDEdit = RetStrCustomInfo("InternalID")

        ' blnSpurPinionActive is True unless the part is identified as objSpurGear2, either by
        ' name or by a non-empty InternalID. A part that matches neither, including a spline or
        ' bevel part, counts as the pinion, so objSpurGear1 is the spur that gets copied. Or and
        ' And evaluate both sides, which changes nothing for plain string comparisons.
        blnSpurPinionActive = Not (strName = objSpurGear2.strName Or (strInternalIDEdit <> "" And strInternalIDEdit = objSpurGear2.strInternalID))
        ' The bevel pair follows the same rule: only a match on objBevel02 makes
        ' blnBevelPinionActive False. This flag later picks the bevel copy that receives the
        ' stored values, the bevel position that becomes active, and the member that the per-gear
        ' bevel boxes write to.
        blnBevelPinionActive = Not (strName = objBevel02.strName Or (strInternalIDEdit <> "" And strInternalIDEdit = objBevel02.strInternalID))

        ' One graph, so the copied positions and components keep their links.
        Dim objCopy() As Object
        ' The stream exists only for this block. The deserialized objects are new instances, so
        ' edits made through the my* fields leave the design's own spur, spline and bevel objects
        ' unchanged.
        Using ms As New MemoryStream
            ' Every object reachable from the array must be marked serializable. Otherwise
            ' Serialize throws, and LoadActivePart ends with that exception instead of returning
            ' False.
            Dim bf As New BinaryFormatter
            If blnSpurPinionActive Then
                ' The slot order must match the indices read back below: 0 spur, 1 its active
                ' position, 2 external spline, 3 internal spline, 4 and 5 bevels, 6 and 7 bevel
                ' positions. Only the chosen spur and its position differ between the two
                ' branches.
                bf.Serialize(ms, New Object() {objSpurGear1, objAPSpurGear1, objSplineEXT, objSplineINT, objBevel01, objBevel02, objAPBevel01, objAPBevel02})
            Else
                bf.Serialize(ms, New Object() {objSpurGear2, objAPSpurGear2, objSplineEXT, objSplineINT, objBevel01, objBevel02, objAPBevel01, objAPBevel02})
            End If
            ' Serialize leaves the stream at its end, so the position is set back to the start;
            ' without this Deserialize would find no data to read.
            ms.Position = 0
            ' Deserialize builds one new array of new objects, one for each slot of the array
            ' written above.
            objCopy = bf.Deserialize(ms)
        End Using
        ' From here on the form edits only these my* copies. myAP is the copy of the active
        ' position that belongs to the chosen spur.
        mySpurRevising = objCopy(0)
        myAP = objCopy(1)
        mySplineEXT = objCopy(2)
        mySplineINT = objCopy(3)
        myBevelEdit01 = objCopy(4)
        myBevelEdit02 = objCopy(5)
        myAPbevel01 = objCopy(6)
        myAPbevel02 = objCopy(7)

        ' Legacy parts skip this step, so their copies keep the values the design holds in memory.
        ' For current parts the stored custom properties overwrite only the copy of the part's own
        ' component.
        If Not blnLegacy Then
            Select Case intTab
                Case 0 : frmCadEditModels.ApplyCustomInfo(mySpurRevising, colInfo)
                ' Worked case: ProductType "Bevel" with a Name equal to objBevel02.strName gives
                ' intTab 1 and blnBevelPinionActive False. The values then go to myBevelEdit02,
                ' and myAPbevel02 becomes the active position further down.
                Case 1 : If blnBevelPinionActive Then frmCadEditModels.ApplyCustomInfo(myBevelEdit01, colInfo) Else frmCadEditModels.ApplyCustomInfo(myBevelEdit02, colInfo)
                Case 2 : frmCadEditModels.ApplyCustomInfo(mySplineEXT, colInfo)
                Case 3 : frmCadEditModels.ApplyCustomInfo(mySplineINT, colInfo)
            End Select
        End If

        ' Components are found by name in colGears, so the copies stand in for the design's until
        ' FormClosing rebuilds the list.
        colGears.Clear()
        ' The spur copy takes the slot of the spur it was made from, and the other spur stays the
        ' design's own object. In both branches colGears starts with the pinion slot and then the
        ' gear slot.
        If blnSpurPinionActive Then
            colGears.Add(mySpurRevising)
            colGears.Add(objSpurGear2)
        Else
            ' Gear case: objSpurGear1 stays in the first slot and the copy of objSpurGear2 takes
            ' the second.
            colGears.Add(objSpurGear1)
            colGears.Add(mySpurRevising)
        End If
        ' Both bevel copies are listed, whichever component was loaded, so a lookup by name during
        ' the edit finds copies and not the design's bevels.
        colGears.Add(myBevelEdit01)
        colGears.Add(myBevelEdit02)
        ' Sprocket, belt, pulley, worm, cycloidal set and elliptical gear are not copied. For
        ' these colGears holds the design's own objects by reference.
        colGears.Add(objSprocket01)
        colGears.Add(objGearBelt01)
        colGears.Add(objPulley01)
        colGears.Add(objWorm01)
        ' Both spline copies are listed even when the part is a spur or bevel, matching the copies
        ' made above.
        colGears.Add(mySplineEXT)
        colGears.Add(mySplineINT)
        colGears.Add(objCycloidalSet)
        colGears.Add(objEllipticalGear)

        ' The current assembly and active position are held before any change. FormClosing then
        ' has the originals even in the bevel case, where both globals are replaced below.
        myHoldEditAssy = objAssemblyDraviRix
        myAPHold = objActivePosition
        ' A new assembly is built from the bevel copies on every load, whatever the tab. Positions
        ' and components are added in the same order, 01 before 02.
        myBevelEditAssy = New AssemblyGTX
        myBevelEditAssy.colAssyPositions.Add(myAPbevel01)
        myBevelEditAssy.colAssyPositions.Add(myAPbevel02)
        myBevelEditAssy.colAssyComponents.Add(myBevelEdit01)
        myBevelEditAssy.colAssyComponents.Add(myBevelEdit02)
        ' Only a bevel edit replaces the global assembly and active position. Spur and spline
        ' edits leave both globals as they were, although the hold fields are still set.
        If intTab = 1 Then
            objAssemblyDraviRix = myBevelEditAssy
            ' The active position follows the bevel flag: the pinion's position copy when
            ' blnBevelPinionActive is True, otherwise the gear's.
            If blnBevelPinionActive Then objActivePosition = myAPbevel01 Else objActivePosition = myAPbevel02
        End If

        ' Only the page at intTab stays enabled. With intTab = 2, for example, page 2 is enabled
        ' and pages 0, 1 and 3 are disabled. Disabled pages can still be shown, but their controls
        ' take no input.
        For i As Integer = 0 To tabEdit.TabPages.Count - 1
            tabEdit.TabPages.Item(i).Enabled = (i = intTab)
        Next
        ' The page is selected after it has been enabled, so the form opens on the part's own
        ' component.
        tabEdit.SelectedIndex = intTab

        txtSpurActivePart.Text = strActivePartName
        ' enmCrowningHold takes the crowning type of the spur copy as loaded, whatever the tab.
        ' The crowning combo later writes the copy directly, so this field keeps the value from
        ' before any edit.
        enmCrowningHold = mySpurRevising.Crowning_Type
        ' LoadTextBoxesCurrent reads the copies only after RecalculateALL_Edit has run on them.
        RecalculateALL_Edit()
        LoadTextBoxesCurrent()

        ' True is returned only after the copies, collections, assembly, pages and boxes are all
        ' set. Every earlier exit leaves the copies of any previous load unchanged.
        Return True
    End Function

    ''' <summary>
    ''' The active part box is set only by LoadActivePart, and nothing reacts to its change.
    ''' </summary>
    Private Sub txtSpurActivePart_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurActivePart.TextChanged

    End Sub

#End Region

#Region " Spur revised values "

    ''' <summary>
    ''' All grid handlers of this region end in UpdateTextBoxesRevised, and none of them takes a
    ''' value from its event arguments.
    ''' </summary>
    Private Sub grdEditSpur_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles grdEditSpur.PropertyValueChanged
        ' The grid has already written mySpurRevising; the text boxes follow it.
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Click, double-click, Enter and wheel events on the grid run the same refresh as a value
    ''' change. The boxes are rebuilt from mySpurRevising whichever way the user works in the grid.
    ''' </summary>
    Private Sub grdEditSpur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdEditSpur.Click
        UpdateTextBoxesRevised()
    End Sub

    Private Sub grdEditSpur_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdEditSpur.DoubleClick
        UpdateTextBoxesRevised()
    End Sub

    Private Sub grdEditSpur_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdEditSpur.KeyPress
        ' Chr(13) is the carriage return sent by the Enter key. Every other key reaches the grid
        ' unchanged, since e.Handled is not set.
        If e.KeyChar = Chr(13) Then
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub grdEditSpur_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdEditSpur.MouseWheel
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Enter fires when focus moves into the group box from a control outside it.
    ''' </summary>
    Private Sub GroupBox4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox4.Enter
        ' The update choices of this group decide which boxes can be typed in (face width, blank OD).
        UpdateTextBoxesRevised()
    End Sub

    Private Sub cboSpurCrowningTypeRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpurCrowningTypeRevised.SelectedIndexChanged
        ' SelectedIndex is -1 when the combo has no selection, and such events write nothing.
        ' sender is late bound, so SelectedIndex and text are resolved at run time.
        If sender.SelectedIndex < 0 Then Exit Sub
        ' Enum.Parse needs the item text to be a member name of Spur.Crowning, or a number. Any
        ' other text throws ArgumentException before the copy is changed.
        Dim enmCrowning As Spur.Crowning = [Enum].Parse(GetType(Spur.Crowning), sender.text)
        mySpurRevising.Crowning_Type = enmCrowning
        UpdateTextBoxesRevised()
    End Sub

    Private Sub cboSpurDINSeriesAllowanceRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpurDINSeriesAllowanceRevised.SelectedIndexChanged
        If sender.SelectedIndex < 0 Then Exit Sub
        ' The DIN allowance series follows the same pattern: the text is parsed to
        ' Spur.DINAllowanceSeries and stored in intDINAllowanceSeries.
        Dim enmAllowance As Spur.DINAllowanceSeries = [Enum].Parse(GetType(Spur.DINAllowanceSeries), sender.text)
        mySpurRevising.intDINAllowanceSeries = enmAllowance
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' The tolerance series is stored as the item text itself, with no parsing, so whatever the
    ''' combo lists reaches the copy unchanged.
    ''' </summary>
    Private Sub cboSpurDINSeriesToleranceRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpurDINSeriesToleranceRevised.SelectedIndexChanged
        If sender.SelectedIndex < 0 Then Exit Sub
        ' "none" or the series number "21" to "30".
        mySpurRevising.strDINToleranceSeries = sender.text
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Choosing an AGMA code writes nothing to mySpurRevising.
    ''' </summary>
    Private Sub cboSpurAGMAToleranceCodeRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSpurAGMAToleranceCodeRevised.SelectedIndexChanged
        If sender.SelectedIndex < 0 Then Exit Sub
        ' The spur's code follows its DIN quality and series; the refresh shows it again.
        UpdateTextBoxesRevised()
    End Sub

    Private Sub cboISOAccuracyGradeRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboISOAccuracyGradeRevised.SelectedIndexChanged
        If sender.SelectedIndex < 0 Then Exit Sub
        ' The ISO grade text has to be a Spur.ISO1328 member name. The parsed value replaces
        ' Accuracy_Grade_ISO before the refresh.
        Dim enmGrade As Spur.ISO1328 = [Enum].Parse(GetType(Spur.ISO1328), sender.text)
        mySpurRevising.Accuracy_Grade_ISO = enmGrade
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Enter commits the module at once by running the LostFocus handler, and focus stays in the
    ''' box. When focus later leaves, the value already equals the copy's, so the handler does
    ''' nothing a second time.
    ''' </summary>
    Private Sub txtSpurModuleNormalRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurModuleNormalRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpurModuleNormalRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpurModuleNormalRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurModuleNormalRevised.LostFocus
        ' The copy is written and the boxes refreshed only when the text differs from the stored
        ' value. Leaving the box without changing it therefore causes no refresh.
        If mySpurRevising.Normal_Module <> sender.text Then
            mySpurRevising.Normal_Module = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    ''' <summary>
    ''' The blank OD uses the same Enter-to-commit pattern as the module box.
    ''' </summary>
    Private Sub txtSpurBlankODRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurBlankODRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpurBlankODRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpurBlankODRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurBlankODRevised.LostFocus
        ' The blank OD goes to Blank_OD_of_Internal_Gear of the spur copy. As with every spur box,
        ' the copy changes only when the text differs.
        If mySpurRevising.Blank_OD_of_Internal_Gear <> sender.text Then
            mySpurRevising.Blank_OD_of_Internal_Gear = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    ''' <summary>
    ''' Text changes while typing are ignored. The blank OD is taken only on Enter or when focus
    ''' leaves.
    ''' </summary>
    Private Sub txtSpurBlankODRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurBlankODRevised.TextChanged

    End Sub

    Private Sub txtSpurCrowningDropRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurCrowningDropRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpurCrowningDropRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpurCrowningDropRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurCrowningDropRevised.LostFocus
        ' The crowning drop is written whatever crowning type is chosen in
        ' cboSpurCrowningTypeRevised, and both paths end in the same refresh.
        If mySpurRevising.Crowning_Drop <> sender.text Then
            mySpurRevising.Crowning_Drop = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSpurCrowningDropRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurCrowningDropRevised.TextChanged

    End Sub

    Private Sub txtSpurISOPitchesRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpurISOPitchesRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpurISOPitchesRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpurISOPitchesRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurISOPitchesRevised.LostFocus
        ' Successive pitches follow the same compare-then-write rule as the other spur boxes.
        If mySpurRevising.Number_of_Successive_Pitches <> sender.text Then
            mySpurRevising.Number_of_Successive_Pitches = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSpurISOPitchesRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpurISOPitchesRevised.TextChanged

    End Sub

    ''' <summary>
    ''' txtISOPitches is not one of the revised boxes, and no handler here writes it.
    ''' </summary>
    Private Sub txtISOPitches_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtISOPitches.TextChanged

    End Sub

    Private Sub txtToppingAdjustmentRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToppingAdjustmentRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtToppingAdjustmentRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtToppingAdjustmentRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToppingAdjustmentRevised.LostFocus
        ' Topping adjustment, tooth tip radius and hob protuberance each write one property of
        ' mySpurRevising and refresh. They don't touch the other spur held in colGears.
        If mySpurRevising.Topping_Adjustment <> sender.text Then
            mySpurRevising.Topping_Adjustment = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtToppingAdjustmentRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToppingAdjustmentRevised.TextChanged

    End Sub

    Private Sub txtToothTipRadiusRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToothTipRadiusRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtToothTipRadiusRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtToothTipRadiusRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothTipRadiusRevised.LostFocus
        If mySpurRevising.Tooth_Tip_Radius <> sender.text Then
            mySpurRevising.Tooth_Tip_Radius = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtToothTipRadiusRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothTipRadiusRevised.TextChanged

    End Sub

    Private Sub txtHobProtuberanceRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHobProtuberanceRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtHobProtuberanceRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtHobProtuberanceRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHobProtuberanceRevised.LostFocus
        If mySpurRevising.Hob_Protuberance <> sender.text Then
            mySpurRevising.Hob_Protuberance = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtHobProtuberanceRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHobProtuberanceRevised.TextChanged

    End Sub

    Private Sub txtPitchDiameterRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPitchDiameterRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtPitchDiameterRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtPitchDiameterRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPitchDiameterRevised.LostFocus
        ' The pitch diameter goes directly into Diameter_Pitch of the copy. The refresh shows
        ' whatever follows from it.
        If mySpurRevising.Diameter_Pitch <> sender.text Then
            mySpurRevising.Diameter_Pitch = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtPitchDiameterRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPitchDiameterRevised.TextChanged

    End Sub

    Private Sub txtMajorDiameterRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMajorDiameterRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtMajorDiameterRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtMajorDiameterRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMajorDiameterRevised.LostFocus
        ' Major and minor diameter each go to their own property. These handlers enforce no order
        ' between the two.
        If mySpurRevising.Diameter_Major <> sender.text Then
            mySpurRevising.Diameter_Major = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtMajorDiameterRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMajorDiameterRevised.TextChanged

    End Sub

    Private Sub txtMinorDiameterRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMinorDiameterRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtMinorDiameterRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtMinorDiameterRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinorDiameterRevised.LostFocus
        If mySpurRevising.Diameter_Minor <> sender.text Then
            mySpurRevising.Diameter_Minor = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtMinorDiameterRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinorDiameterRevised.TextChanged

    End Sub

    Private Sub txtAddendumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAddendumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtAddendumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtAddendumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddendumRevised.LostFocus
        ' Addendum and dedendum are set independently of each other and of the diameters.
        If mySpurRevising.Addendum <> sender.text Then
            mySpurRevising.Addendum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtAddendumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddendumRevised.TextChanged

    End Sub

    Private Sub txtDedendumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDedendumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtDedendumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtDedendumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDedendumRevised.LostFocus
        If mySpurRevising.Dedendum <> sender.text Then
            mySpurRevising.Dedendum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtDedendumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDedendumRevised.TextChanged

    End Sub

    Private Sub txtFilletRadiusRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFilletRadiusRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtFilletRadiusRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtFilletRadiusRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilletRadiusRevised.LostFocus
        If mySpurRevising.Fillet_Radius <> sender.text Then
            mySpurRevising.Fillet_Radius = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtFilletRadiusRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilletRadiusRevised.TextChanged

    End Sub

    Private Sub txtToothThicknessTransverseRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToothThicknessTransverseRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtToothThicknessTransverseRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtToothThicknessTransverseRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothThicknessTransverseRevised.LostFocus
        ' Transverse and normal tooth thickness are separate properties, and writing one here does
        ' not write the other.
        If mySpurRevising.Tooth_Thickness <> sender.text Then
            mySpurRevising.Tooth_Thickness = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtToothThicknessTransverseRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothThicknessTransverseRevised.TextChanged

    End Sub

    Private Sub txtToothThicknessNormalRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToothThicknessNormalRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtToothThicknessNormalRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtToothThicknessNormalRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothThicknessNormalRevised.LostFocus
        If mySpurRevising.Tooth_Thickness_Normal <> sender.text Then
            mySpurRevising.Tooth_Thickness_Normal = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtToothThicknessNormalRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothThicknessNormalRevised.TextChanged

    End Sub

    Private Sub txtToothThicknessMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToothThicknessMinimumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtToothThicknessMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtToothThicknessMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothThicknessMinimumRevised.LostFocus
        ' The minimum tooth thickness is stored as typed, with no check against the nominal
        ' thickness.
        If mySpurRevising.Tooth_Thickness_Minimum <> sender.text Then
            mySpurRevising.Tooth_Thickness_Minimum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtToothThicknessMinimumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToothThicknessMinimumRevised.TextChanged

    End Sub

    Private Sub txtSpaceWidthTransverseRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpaceWidthTransverseRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpaceWidthTransverseRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpaceWidthTransverseRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpaceWidthTransverseRevised.LostFocus
        If mySpurRevising.Space_Width <> sender.text Then
            mySpurRevising.Space_Width = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSpaceWidthTransverseRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpaceWidthTransverseRevised.TextChanged

    End Sub

    Private Sub txtSpaceWidthNormalRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpaceWidthNormalRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpaceWidthNormalRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpaceWidthNormalRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpaceWidthNormalRevised.LostFocus
        If mySpurRevising.Space_Width_Normal <> sender.text Then
            mySpurRevising.Space_Width_Normal = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSpaceWidthNormalRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpaceWidthNormalRevised.TextChanged

    End Sub

    Private Sub txtSpaceWidthMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpaceWidthMaximumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSpaceWidthMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSpaceWidthMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpaceWidthMaximumRevised.LostFocus
        ' The maximum space width is likewise stored without comparing it to the nominal space
        ' width.
        If mySpurRevising.Space_Width_Maximum <> sender.text Then
            mySpurRevising.Space_Width_Maximum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSpaceWidthMaximumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpaceWidthMaximumRevised.TextChanged

    End Sub

    Private Sub txtCoefficientAddendumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCoefficientAddendumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtCoefficientAddendumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtCoefficientAddendumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientAddendumRevised.LostFocus
        ' The three coefficients each update one property of mySpurRevising. A box left unchanged
        ' causes no refresh.
        If mySpurRevising.Coefficient_Addendum <> sender.text Then
            mySpurRevising.Coefficient_Addendum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtCoefficientAddendumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientAddendumRevised.TextChanged

    End Sub

    Private Sub txtCoefficientClearanceRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCoefficientClearanceRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtCoefficientClearanceRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtCoefficientClearanceRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientClearanceRevised.LostFocus
        If mySpurRevising.Coefficient_Clearance <> sender.text Then
            mySpurRevising.Coefficient_Clearance = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtCoefficientClearanceRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientClearanceRevised.TextChanged

    End Sub

    Private Sub txtCoefficientFilletRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCoefficientFilletRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtCoefficientFilletRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtCoefficientFilletRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientFilletRevised.LostFocus
        If mySpurRevising.Coefficient_Fillet <> sender.text Then
            mySpurRevising.Coefficient_Fillet = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtCoefficientFilletRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoefficientFilletRevised.TextChanged

    End Sub

#End Region

#Region " Bevel revised values "

    ''' <summary>
    ''' Module, pressure angle, face width and K factor are shared by the pair. Each goes to both
    ''' bevel copies, then SetBevelPairProperties on myAPbevel02 receives both copies, and the boxes
    ''' refresh. No comparison with the old value is made, so every focus loss runs the whole
    ''' sequence.
    ''' </summary>
    Private Sub txtBevelModuleRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelModuleRevised.LostFocus
        myBevelEdit01.Modular = sender.text
        myBevelEdit02.Modular = sender.text
        ' The pair call goes through myAPbevel02, the position copy deserialized in the same graph
        ' as the two bevel copies.
        myAPbevel02.SetBevelPairProperties(myBevelEdit01, myBevelEdit02)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBevelModuleRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelModuleRevised.TextChanged

    End Sub

    Private Sub txtBevelPressureAngleRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelPressureAngleRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            ' Enter runs the LostFocus handler at once. With no comparison made, the later focus
            ' loss runs the pair update and refresh again.
            txtBevelPressureAngleRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtBevelPressureAngleRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelPressureAngleRevised.LostFocus
        myBevelEdit01.Pressure_Angle = sender.text
        myBevelEdit02.Pressure_Angle = sender.text
        myAPbevel02.SetBevelPairProperties(myBevelEdit01, myBevelEdit02)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBevelPressureAngleRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelPressureAngleRevised.TextChanged

    End Sub

    Private Sub txtBevelFaceWidthRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelFaceWidthRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtBevelFaceWidthRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtBevelFaceWidthRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelFaceWidthRevised.LostFocus
        ' Face width is written to both members, so the pair always keeps equal face widths after
        ' this handler.
        myBevelEdit01.Face_Width = sender.text
        myBevelEdit02.Face_Width = sender.text
        myAPbevel02.SetBevelPairProperties(myBevelEdit01, myBevelEdit02)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBevelFaceWidthRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelFaceWidthRevised.TextChanged

    End Sub

    Private Sub txtBevelKFactorRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelKFactorRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtBevelKFactorRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The K factor is likewise written to both copies before the pair is recomputed.
    ''' </summary>
    Private Sub txtBevelKFactorRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelKFactorRevised.LostFocus
        myBevelEdit01.K_Factor = sender.text
        myBevelEdit02.K_Factor = sender.text
        myAPbevel02.SetBevelPairProperties(myBevelEdit01, myBevelEdit02)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBevelKFactorRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelKFactorRevised.TextChanged

    End Sub

    Private Sub txtBevelBacklashRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelBacklashRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtBevelBacklashRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtBevelBacklashRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelBacklashRevised.LostFocus
        ' Backlash, crown to back and tooth thickness belong to one member only.
        ' blnBevelPinionActive decides whether myBevelEdit01 or myBevelEdit02 takes the value, and
        ' SetBevelPairProperties is not called for these.
        If blnBevelPinionActive Then
            If myBevelEdit01.Backlash <> sender.text Then
                myBevelEdit01.Backlash = sender.text
            End If
        Else
            If myBevelEdit02.Backlash <> sender.text Then
                myBevelEdit02.Backlash = sender.text
            End If
        End If
        ' The refresh runs even when the value was unchanged, unlike the spur boxes.
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBevelBacklashRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelBacklashRevised.TextChanged

    End Sub

    Private Sub txtBevelCrowntoBackRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelCrowntoBackRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtBevelCrowntoBackRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtBevelCrowntoBackRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelCrowntoBackRevised.LostFocus
        ' Crown to back goes to the loaded member only. With the gear loaded, the flag is False
        ' and the pinion copy keeps its value.
        If blnBevelPinionActive Then
            If myBevelEdit01.Crown_To_Back <> sender.text Then
                myBevelEdit01.Crown_To_Back = sender.text
            End If
        Else
            If myBevelEdit02.Crown_To_Back <> sender.text Then
                myBevelEdit02.Crown_To_Back = sender.text
            End If
        End If
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBevelCrowntoBackRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelCrowntoBackRevised.TextChanged

    End Sub

    Private Sub txtBevelToothThicknessRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelToothThicknessRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtBevelToothThicknessRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtBevelToothThicknessRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelToothThicknessRevised.LostFocus
        ' Tooth thickness uses the same choice of member as backlash and crown to back.
        If blnBevelPinionActive Then
            If myBevelEdit01.Tooth_Thickness <> sender.text Then
                myBevelEdit01.Tooth_Thickness = sender.text
            End If
        Else
            If myBevelEdit02.Tooth_Thickness <> sender.text Then
                myBevelEdit02.Tooth_Thickness = sender.text
            End If
        End If
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBevelSumOfPitchAnglesRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelSumOfPitchAnglesRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtBevelSumOfPitchAnglesRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The comparison reads myBevelEdit01.Angles_Sum_of_Pitch, but the new value is written to
    ''' myAPbevel02.Sum_of_Pitch_Angles and reaches the bevels only through SetBevelPairProperties.
    ''' </summary>
    Private Sub txtBevelSumOfPitchAnglesRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelSumOfPitchAnglesRevised.LostFocus
        ' The shaft angle belongs to the mesh, held by the mating position.
        If myBevelEdit01.Angles_Sum_of_Pitch <> sender.text Then
            ' The position is updated and the pair recomputed only when the text differs from the
            ' pinion copy's sum. The refresh below runs in either case.
            myAPbevel02.Sum_of_Pitch_Angles = sender.text
            myAPbevel02.SetBevelPairProperties(myBevelEdit01, myBevelEdit02)
        End If
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBevelSumOfPitchAnglesRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelSumOfPitchAnglesRevised.TextChanged

    End Sub

#End Region

#Region " Spline revised values "

    ''' <summary>
    ''' Spline handlers work on the copy belonging to their page, mySplineEXT or mySplineINT. Only
    ''' the page of the part's spline is enabled, so only one of the two copies takes input.
    ''' </summary>
    Private Sub txtSplineEXTDiameterMajorMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTDiameterMajorMaximumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTDiameterMajorMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineEXTDiameterMajorMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMajorMaximumRevised.LostFocus
        ' Maximum and minimum are separate properties, and each is written when its own text
        ' differs.
        If mySplineEXT.Diameter_Major_Maximum <> sender.text Then
            mySplineEXT.Diameter_Major_Maximum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineEXTDiameterMajorMaximumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMajorMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTDiameterMajorMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTDiameterMajorMinimumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTDiameterMajorMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineEXTDiameterMajorMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMajorMinimumRevised.LostFocus
        If mySplineEXT.Diameter_Major_Minimum <> sender.text Then
            mySplineEXT.Diameter_Major_Minimum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineEXTDiameterMajorMinimumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMajorMinimumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTDiameterMinorMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTDiameterMinorMaximumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTDiameterMinorMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineEXTDiameterMinorMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMinorMaximumRevised.LostFocus
        If mySplineEXT.Diameter_Minor_Maximum <> sender.text Then
            mySplineEXT.Diameter_Minor_Maximum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineEXTDiameterMinorMaximumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMinorMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTDiameterMinorMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTDiameterMinorMinimumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTDiameterMinorMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineEXTDiameterMinorMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMinorMinimumRevised.LostFocus
        If mySplineEXT.Diameter_Minor_Minimum <> sender.text Then
            mySplineEXT.Diameter_Minor_Minimum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineEXTDiameterMinorMinimumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiameterMinorMinimumRevised.TextChanged

    End Sub

    ''' <summary>
    ''' External splines are edited by tooth thickness, actual and effective, each with a maximum
    ''' and a minimum.
    ''' </summary>
    Private Sub txtSplineEXTToothThicknessActualMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTToothThicknessActualMaximumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTToothThicknessActualMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineEXTToothThicknessActualMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessActualMaximumRevised.LostFocus
        If mySplineEXT.Tooth_Thickness_Actual_Maximum <> sender.text Then
            mySplineEXT.Tooth_Thickness_Actual_Maximum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineEXTToothThicknessActualMaximumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessActualMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTToothThicknessActualMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTToothThicknessActualMinimumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTToothThicknessActualMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineEXTToothThicknessActualMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessActualMinimumRevised.LostFocus
        If mySplineEXT.Tooth_Thickness_Actual_Minimum <> sender.text Then
            mySplineEXT.Tooth_Thickness_Actual_Minimum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineEXTToothThicknessActualMinimumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessActualMinimumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTToothThicknessEffectiveMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTToothThicknessEffectiveMaximumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTToothThicknessEffectiveMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineEXTToothThicknessEffectiveMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessEffectiveMaximumRevised.LostFocus
        ' The effective maximum follows the same compare, write and refresh sequence as the actual
        ' values.
        If mySplineEXT.Tooth_Thickness_Effective_Maximum <> sender.text Then
            mySplineEXT.Tooth_Thickness_Effective_Maximum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineEXTToothThicknessEffectiveMaximumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessEffectiveMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineEXTToothThicknessEffectiveMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTToothThicknessEffectiveMinimumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTToothThicknessEffectiveMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineEXTToothThicknessEffectiveMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessEffectiveMinimumRevised.LostFocus
        If mySplineEXT.Tooth_Thickness_Effective_Minimum <> sender.text Then
            mySplineEXT.Tooth_Thickness_Effective_Minimum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineEXTToothThicknessEffectiveMinimumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTToothThicknessEffectiveMinimumRevised.TextChanged

    End Sub

    ''' <summary>
    ''' The internal spline has the same four diameter limits as the external one, but stores them
    ''' in mySplineINT.
    ''' </summary>
    Private Sub txtSplineINTDiameterMajorMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTDiameterMajorMaximumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTDiameterMajorMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineINTDiameterMajorMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMajorMaximumRevised.LostFocus
        If mySplineINT.Diameter_Major_Maximum <> sender.text Then
            mySplineINT.Diameter_Major_Maximum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineINTDiameterMajorMaximumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMajorMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTDiameterMajorMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTDiameterMajorMinimumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTDiameterMajorMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineINTDiameterMajorMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMajorMinimumRevised.LostFocus
        If mySplineINT.Diameter_Major_Minimum <> sender.text Then
            mySplineINT.Diameter_Major_Minimum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineINTDiameterMajorMinimumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMajorMinimumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTDiameterMinorMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTDiameterMinorMaximumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTDiameterMinorMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineINTDiameterMinorMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMinorMaximumRevised.LostFocus
        If mySplineINT.Diameter_Minor_Maximum <> sender.text Then
            mySplineINT.Diameter_Minor_Maximum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineINTDiameterMinorMaximumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMinorMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTDiameterMinorMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTDiameterMinorMinimumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTDiameterMinorMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineINTDiameterMinorMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMinorMinimumRevised.LostFocus
        If mySplineINT.Diameter_Minor_Minimum <> sender.text Then
            mySplineINT.Diameter_Minor_Minimum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineINTDiameterMinorMinimumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiameterMinorMinimumRevised.TextChanged

    End Sub

    ''' <summary>
    ''' Internal splines carry space widths instead of the external spline's tooth thicknesses,
    ''' again actual and effective, each with a maximum and a minimum.
    ''' </summary>
    Private Sub txtSplineINTSpaceWidthActualMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTSpaceWidthActualMaximumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTSpaceWidthActualMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineINTSpaceWidthActualMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthActualMaximumRevised.LostFocus
        If mySplineINT.Space_Width_Actual_Maximum <> sender.text Then
            mySplineINT.Space_Width_Actual_Maximum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineINTSpaceWidthActualMaximumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthActualMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTSpaceWidthActualMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTSpaceWidthActualMinimumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTSpaceWidthActualMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineINTSpaceWidthActualMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthActualMinimumRevised.LostFocus
        If mySplineINT.Space_Width_Actual_Minimum <> sender.text Then
            mySplineINT.Space_Width_Actual_Minimum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineINTSpaceWidthActualMinimumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthActualMinimumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTSpaceWidthEffectiveMaximumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTSpaceWidthEffectiveMaximumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTSpaceWidthEffectiveMaximumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineINTSpaceWidthEffectiveMaximumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthEffectiveMaximumRevised.LostFocus
        If mySplineINT.Space_Width_Effective_Maximum <> sender.text Then
            mySplineINT.Space_Width_Effective_Maximum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    Private Sub txtSplineINTSpaceWidthEffectiveMaximumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthEffectiveMaximumRevised.TextChanged

    End Sub

    Private Sub txtSplineINTSpaceWidthEffectiveMinimumRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTSpaceWidthEffectiveMinimumRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTSpaceWidthEffectiveMinimumRevised_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txtSplineINTSpaceWidthEffectiveMinimumRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthEffectiveMinimumRevised.LostFocus
        ' This is the last spline value, with the same sequence on Space_Width_Effective_Minimum.
        If mySplineINT.Space_Width_Effective_Minimum <> sender.text Then
            mySplineINT.Space_Width_Effective_Minimum = sender.text
            UpdateTextBoxesRevised()
        End If
    End Sub

    ''' <summary>
    ''' Typing alone does nothing. The effective minimum space width is taken only on Enter or when
    ''' focus leaves.
    ''' </summary>
    Private Sub txtSplineINTSpaceWidthEffectiveMinimumRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTSpaceWidthEffectiveMinimumRevised.TextChanged

    End Sub

#End Region

End Class
