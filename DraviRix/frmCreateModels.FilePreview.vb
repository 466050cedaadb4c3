' Builds a preview of which CAD part files the model-creation dialog will touch and shows it in
' txtExistingFiles. The radio buttons pick the scope: the active component alone, every entry of
' the shared DraviRix.Default1.colGears, or, when neither is checked, a pass chosen by the
' intModels code with cboModelCreate enabled. For each item a folder is chosen (the dialog's
' m_strCadFileLocation, or the item's own strPath when that is blank). A file name is built from
' the item name, a suffix for worm sets and the shared strPartExtension, and the file check sorts
' that name into an "existing" or a "to be created" text block. Worm sets can yield two files, one
' per half selected by Create_Worm_and_or_Wheel, and the OK button hands off to CreateAll.
Namespace Global.DraviRix
Partial Public Class frmCreateModels
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' intModels is read only when neither option button is checked: 0 reports found files as used,
    ''' 1 and 2 report them as overwritten, and any other value lists nothing. Each block's heading
    ''' is written only while that block is still empty, so the first file that lands in a block
    ''' sets its heading and later files are appended one per line beneath it.
    ''' </summary>
    Private Sub UpdateList(ByVal intModels As Short)
        ' With no assembly positions recorded the method returns before touching any control, so
        ' txtExistingFiles and the combo's Enabled state keep whatever they held from the previous
        ' call.
        If DraviRix.Default1.objAssemblyDraviRix.colAssyPositions.Count = 0 Then Exit Sub
        ' strExistingModels collects files the check reports as present (in the active-model
        ' branch, every listed file), strNonExistingModels those it reports as absent; both start
        ' empty because the empty test below is what decides whether a heading is still needed.
        Dim strExistingModels As String = ""
        Dim strNonExitingPartFiles As String = ""
        Dim strNonExistingModels As String = ""
        Dim strPath As String = ""
        Dim objItem As Object
        Dim blnOldComponent As Boolean
        ' Active-model branch: only the single component held in
        ' DraviRix.Default1.objActiveComponent is considered, and every line it produces goes into
        ' strExistingModels.
        If optCreateActiveModel.Checked Then
            ' The active component is pushed into the main window's property grid and objItem is
            ' then read back from the grid's SelectedObject rather than from objActiveComponent,
            ' after which the grid is redrawn.
            startup.objDraviRix.grdData.SelectedObject = DraviRix.Default1.objActiveComponent
            objItem = startup.objDraviRix.grdData.SelectedObject
            startup.objDraviRix.grdData.Refresh()
            ' A non-empty m_strCadFileLocation overrides the item's own folder, and a trailing
            ' backslash is added in both cases so names can be appended directly. Example:
            ' location D:\Out and a set named WS give D:\Out\WS_worm followed by strPartExtension.
            If m_strCadFileLocation = "" Then
                ' objItem is typed Object, so strpath is resolved by late binding at run time; an
                ' item without such a member raises an error here.
                strPath = CStr(objItem.strpath & "\")
            Else
                strPath = m_strCadFileLocation & "\"
            End If
            ' Worm sets are split into separately named worm and wheel part files; every other
            ' item is looked up under its plain name.
            If TypeOf objItem Is WormGearSet Then
                Dim objModelGear As WormGearSet
                objModelGear = CType(objItem, WormGearSet)
                Dim strPartName As String
                strPartName = objModelGear.strName & "_worm"
                ' Create_Worm_and_or_Wheel decides which halves are previewed: Both lists worm and
                ' wheel, Worm_Only or Wheel_Only lists one, and a value matching neither test
                ' lists nothing for the set.
                If objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or _
                    objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_Only Then
                    blnOldComponent = Formulas.DetermineIfFileExists(strPath & strPartName & DraviRix.Default1.strPartExtension)
                    ' Being the first entry in this branch, the worm line opens strExistingModels
                    ' with the created-but-not-saved heading.
                    strExistingModels = "The following component will be created but not saved to a CAD file:" & vbNewLine & _
                            strPath & strPartName & DraviRix.Default1.strPartExtension
                End If
                If objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or _
                    objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_Only Then
                    strPartName = objModelGear.strName & "_wheel"
                    blnOldComponent = Formulas.DetermineIfFileExists(strPath & strPartName & DraviRix.Default1.strPartExtension)
                    ' The wheel's heading depends on order: when the worm was already listed, the
                    ' wheel is appended under the worm's heading whatever its file check returned,
                    ' so only a Wheel_Only set can get the existing-used heading.
                    If strExistingModels = "" And blnOldComponent Then
                        strExistingModels = "The following existing component(s) will be used:" & vbNewLine & _
                        strPath & strPartName & DraviRix.Default1.strPartExtension
                    ElseIf strExistingModels = "" Then
                        strExistingModels = "The following component will be created but not saved to a CAD file:" & vbNewLine & _
                            strPath & strPartName & DraviRix.Default1.strPartExtension
                    Else
                        strExistingModels = strExistingModels & vbNewLine & _
                            strPath & strPartName & DraviRix.Default1.strPartExtension
                    End If
                End If
            Else
                ' Items other than worm sets appear in this branch under their bare name, without
                ' folder or extension.
                blnOldComponent = Formulas.DetermineIfFileExists(strPath & objItem.strname & DraviRix.Default1.strPartExtension)
                strExistingModels = "The following component will be created but not saved to a CAD file:" & vbNewLine & _
                        objItem.strname
            End If
            ' The combo is disabled for the active and all-models options and enabled only for the
            ' third option, where intModels picks the pass.
            cboModelCreate.Enabled = False
        ElseIf optCreateAllModels.Checked Then

            ' All-models branch: colGears is visited in collection order, so lines within each
            ' block follow that order; files the check finds are announced as overwritten.
            For Each objItem In DraviRix.Default1.colGears
                ' The folder is chosen per item, so with no common location set, items can resolve
                ' to different folders.
                If m_strCadFileLocation = "" Then
                    strPath = CStr(objItem.strPath & "\")
                Else
                    strPath = m_strCadFileLocation & "\"
                End If
                ' Each selected half is checked on its own, so one set can split across blocks.
                ' Example: set WS with Both, WS_worm found and WS_wheel not found gives an
                ' overwritten block holding ...\WS_worm and a created block holding ...\WS_wheel.
                If TypeOf objItem Is WormGearSet Then
                    Dim objModelGear As WormGearSet
                    objModelGear = CType(objItem, WormGearSet)
                    Dim strPartName As String
                    strPartName = objModelGear.strName & "_worm"
                    If objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or _
                        objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_Only Then
                        blnOldComponent = Formulas.DetermineIfFileExists(strPath & strPartName & DraviRix.Default1.strPartExtension)
                        If blnOldComponent Then
                            If strExistingModels = "" Then
                                strExistingModels = "The following existing component(s) will be overwritten:" & vbNewLine & _
                                        strPath & strPartName & DraviRix.Default1.strPartExtension
                            Else
                                strExistingModels = strExistingModels & vbNewLine & _
                                        strPath & strPartName & DraviRix.Default1.strPartExtension
                            End If
                        Else
                            ' The heading and the first path are written in two statements, giving
                            ' the same heading-newline-path layout as the existing block.
                            If strNonExistingModels = "" Then
                                strNonExistingModels = "The following component(s) will be created:"
                                strNonExistingModels = strNonExistingModels & vbNewLine & _
                                     strPath & strPartName & DraviRix.Default1.strPartExtension
                            Else
                                strNonExistingModels = strNonExistingModels & vbNewLine & _
                                    strPath & strPartName & DraviRix.Default1.strPartExtension
                            End If
                        End If
                    End If
                    If objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or _
                        objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_Only Then
                        strPartName = objModelGear.strName & "_wheel"
                        blnOldComponent = Formulas.DetermineIfFileExists(strPath & strPartName & DraviRix.Default1.strPartExtension)
                        If blnOldComponent Then
                            If strExistingModels = "" Then
                                strExistingModels = "The following existing component(s) will be overwritten:" & vbNewLine & _
                                        strPath & strPartName & DraviRix.Default1.strPartExtension
                            Else
                                strExistingModels = strExistingModels & vbNewLine & _
                                        strPath & strPartName & DraviRix.Default1.strPartExtension
                            End If
                        Else
                            If strNonExistingModels = "" Then
                                strNonExistingModels = "The following component(s) will be created:"
                                strNonExistingModels = strNonExistingModels & vbNewLine & _
                                     strPath & strPartName & DraviRix.Default1.strPartExtension
                            Else
                                strNonExistingModels = strNonExistingModels & vbNewLine & _
                                    strPath & strPartName & DraviRix.Default1.strPartExtension
                            End If
                        End If
                    End If
                Else
                    ' The file name here is the folder, the late-bound strname and
                    ' strPartExtension, with no suffix.
                    blnOldComponent = Formulas.DetermineIfFileExists(strPath & objItem.strname & DraviRix.Default1.strPartExtension)
                    ' Non-worm items for which objAssemblyDraviRix.Item(name) is true are left off
                    ' both lists, although the file check above has already run. Worm sets never
                    ' go through this test.
                    If Not TypeOf DraviRix.Default1.objAssemblyDraviRix.Item(objItem.strName) Is AssemblyGTX Then
                        If blnOldComponent Then
                            If strExistingModels = "" Then
                                strExistingModels = "The following existing component(s) will be overwritten:" & vbNewLine & _
                                    strPath & objItem.strname & DraviRix.Default1.strPartExtension
                            Else
                                strExistingModels = strExistingModels & vbNewLine & _
                                    strPath & objItem.strname & DraviRix.Default1.strPartExtension
                            End If
                        Else
                            If strNonExistingModels = "" Then
                                strNonExistingModels = "The following component(s) will be created:"
                                strNonExistingModels = strNonExistingModels & vbNewLine & _
                                     strPath & objItem.strname & DraviRix.Default1.strPartExtension
                            Else
                                strNonExistingModels = strNonExistingModels & vbNewLine & _
                                    strPath & objItem.strname & DraviRix.Default1.strPartExtension
                            End If
                        End If
                    End If
                End If
            Next
            ' The combo stays disabled because the all-models pass ignores intModels.
            cboModelCreate.Enabled = False
        Else
            ' Only this third option enables the combo, whose selection reaches this method as
            ' intModels.
            cboModelCreate.Enabled = True
            ' Values outside 0 to 2 match no Case, so both blocks stay empty and the text box ends
            ' up holding only the separating newlines.
            Select Case intModels
                Case 0
                    ' Case 0 follows the all-models pass except that found files get the "will be
                    ' used" heading and ACME screw thread sets are handled on their own.
                    For Each objItem In DraviRix.Default1.colGears
                        If m_strCadFileLocation = "" Then
                            strPath = CStr(objItem.strPath & "\")
                        Else
                            strPath = m_strCadFileLocation & "\"
                        End If
                        If TypeOf objItem Is WormGearSet Then
                            Dim objModelGear As WormGearSet
                            objModelGear = CType(objItem, WormGearSet)
                            Dim strPartName As String
                            strPartName = objModelGear.strName & "_worm"
                            If objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or _
                                objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_Only Then
                                blnOldComponent = Formulas.DetermineIfFileExists(strPath & strPartName & DraviRix.Default1.strPartExtension)
                                ' A found worm or wheel file goes under the "used" heading; a
                                ' missing one goes to the created block.
                                If blnOldComponent Then
                                    If strExistingModels = "" Then
                                        strExistingModels = "The following existing component(s) will be used:" & vbNewLine & _
                                        strPath & strPartName & DraviRix.Default1.strPartExtension
                                    Else
                                        strExistingModels = strExistingModels & vbNewLine & _
                                            strPath & strPartName & DraviRix.Default1.strPartExtension
                                    End If
                                Else
                                    If strNonExistingModels = "" Then
                                        strNonExistingModels = "The following component(s) will be created:"
                                        strNonExistingModels = strNonExistingModels & vbNewLine & _
                                             strPath & strPartName & DraviRix.Default1.strPartExtension
                                    Else
                                        strNonExistingModels = strNonExistingModels & vbNewLine & _
                                            strPath & strPartName & DraviRix.Default1.strPartExtension
                                    End If
                                End If
                            End If
                            If objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or _
                                objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_Only Then
                                strPartName = objModelGear.strName & "_wheel"
                                blnOldComponent = Formulas.DetermineIfFileExists(strPath & strPartName & DraviRix.Default1.strPartExtension)
                                If blnOldComponent Then
                                    If strExistingModels = "" Then
                                        strExistingModels = "The following existing component(s) will be used:" & vbNewLine & _
                                        strPath & strPartName & DraviRix.Default1.strPartExtension
                                    Else
                                        strExistingModels = strExistingModels & vbNewLine & _
                                            strPath & strPartName & DraviRix.Default1.strPartExtension
                                    End If
                                Else
                                    If strNonExistingModels = "" Then
                                        strNonExistingModels = "The following component(s) will be created:"
                                        strNonExistingModels = strNonExistingModels & vbNewLine & _
                                             strPath & strPartName & DraviRix.Default1.strPartExtension
                                    Else
                                        strNonExistingModels = strNonExistingModels & vbNewLine & _
                                            strPath & strPartName & DraviRix.Default1.strPartExtension
                                    End If
                                End If
                            End If
                        ElseIf TypeOf objItem Is ACMEScrewThreadSet Then
                            ' ACME screw thread sets are checked under their name plus the _nut
                            ' suffix and add no line to either block.
                            blnOldComponent = Formulas.DetermineIfFileExists(strPath & objItem.strname & "_nut" & DraviRix.Default1.strPartExtension)
                        Else
                            ' For other items the file check runs before the AssemblyGTX test, so
                            ' it runs even for items that end up unlisted; cases 1 and 2 reverse
                            ' this order.
                            blnOldComponent = Formulas.DetermineIfFileExists(strPath & objItem.strname & DraviRix.Default1.strPartExtension)
                            ' Items whose assembly entry is an AssemblyGTX are left out of both
                            ' blocks.
                            If Not TypeOf DraviRix.Default1.objAssemblyDraviRix.Item(objItem.strName) Is AssemblyGTX Then
                                If blnOldComponent Then
                                    If strExistingModels = "" Then
                                        strExistingModels = "The following existing component(s) will be used:" & vbNewLine & _
                                            strPath & objItem.strname & DraviRix.Default1.strPartExtension
                                    Else
                                        strExistingModels = strExistingModels & vbNewLine & _
                                            strPath & objItem.strname & DraviRix.Default1.strPartExtension
                                    End If
                                Else
                                    If strNonExistingModels = "" Then
                                        strNonExistingModels = "The following component(s) will be created:"
                                        strNonExistingModels = strNonExistingModels & vbNewLine & _
                                             strPath & objItem.strname & DraviRix.Default1.strPartExtension
                                    Else
                                        strNonExistingModels = strNonExistingModels & vbNewLine & _
                                            strPath & objItem.strname & DraviRix.Default1.strPartExtension
                                    End If
                                End If
                            End If
                        End If
                    Next
                    'Loops through DraviRix.Default1.colGears and outputs the proper creation path
                Case 1, 2
                    ' Cases 1 and 2 share one pass whose output matches the all-models branch,
                    ' except that the non-worm heading reads "component(s) will be overwritten"
                    ' without "existing".
                    For Each objItem In DraviRix.Default1.colGears
                        If m_strCadFileLocation = "" Then
                            strPath = CStr(objItem.strPath & "\")
                        Else
                            strPath = m_strCadFileLocation & "\"
                        End If
                        If TypeOf objItem Is WormGearSet Then
                            Dim objModelGear As WormGearSet
                            objModelGear = CType(objItem, WormGearSet)
                            Dim strPartName As String
                            strPartName = objModelGear.strName & "_worm"
                            If objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or _
                                objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_Only Then
                                If objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or _
                                    objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_Only Then
                                    blnOldComponent = Formulas.DetermineIfFileExists(strPath & strPartName & DraviRix.Default1.strPartExtension)
                                    If blnOldComponent Then
                                        If strExistingModels = "" Then
                                            strExistingModels = "The following existing component(s) will be overwritten:" & vbNewLine & _
                                                    strPath & strPartName & DraviRix.Default1.strPartExtension
                                        Else
                                            strExistingModels = strExistingModels & vbNewLine & _
                                                strPath & strPartName & DraviRix.Default1.strPartExtension
                                        End If
                                    Else
                                        If strNonExistingModels = "" Then
                                            strNonExistingModels = "The following component(s) will be created:"
                                            strNonExistingModels = strNonExistingModels & vbNewLine & _
                                                 strPath & strPartName & DraviRix.Default1.strPartExtension
                                        Else
                                            strNonExistingModels = strNonExistingModels & vbNewLine & _
                                                strPath & strPartName & DraviRix.Default1.strPartExtension
                                        End If
                                    End If
                                End If
                            End If
                            ' The wheel half is checked under the set name plus _wheel in the same
                            ' folder as the worm.
                            If objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or _
                                objModelGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_Only Then

                                strPartName = objModelGear.strName & "_wheel"
                                blnOldComponent = Formulas.DetermineIfFileExists(strPath & strPartName & DraviRix.Default1.strPartExtension)
                                If blnOldComponent Then
                                    If strExistingModels = "" Then
                                        strExistingModels = "The following existing component(s) will be overwritten:" & vbNewLine & _
                                                strPath & strPartName & DraviRix.Default1.strPartExtension
                                    Else
                                        strExistingModels = strExistingModels & vbNewLine & _
                                            strPath & strPartName & DraviRix.Default1.strPartExtension
                                    End If
                                Else
                                    If strNonExistingModels = "" Then
                                        strNonExistingModels = "The following component(s) will be created:"
                                        strNonExistingModels = strNonExistingModels & vbNewLine & _
                                             strPath & strPartName & DraviRix.Default1.strPartExtension
                                    Else
                                        strNonExistingModels = strNonExistingModels & vbNewLine & _
                                            strPath & strPartName & DraviRix.Default1.strPartExtension
                                    End If
                                End If
                            End If
                        Else
                            ' Here the AssemblyGTX test comes first, so items whose assembly entry
                            ' is an AssemblyGTX are never checked on disk.
                            If Not TypeOf DraviRix.Default1.objAssemblyDraviRix.Item(objItem.strName) Is AssemblyGTX Then
                                blnOldComponent = Formulas.DetermineIfFileExists(strPath & objItem.strname & DraviRix.Default1.strPartExtension)
                                If blnOldComponent Then
                                    If strExistingModels = "" Then
                                        ' Whichever item reaches an empty block first sets its
                                        ' heading, so a worm file found first gives "existing
                                        ' component(s) will be overwritten" while a plain gear
                                        ' found first gives this shorter wording.
                                        strExistingModels = "The following component(s) will be overwritten:" & vbNewLine & _
                                            strPath & objItem.strname & DraviRix.Default1.strPartExtension
                                    Else
                                        strExistingModels = strExistingModels & vbNewLine & _
                                            strPath & objItem.strname & DraviRix.Default1.strPartExtension
                                    End If
                                Else
                                    If strNonExistingModels = "" Then
                                        strNonExistingModels = "The following component(s) will be created:"
                                        strNonExistingModels = strNonExistingModels & vbNewLine & _
                                             strPath & objItem.strname & DraviRix.Default1.strPartExtension
                                    Else
                                        strNonExistingModels = strNonExistingModels & vbNewLine & _
                                            strPath & objItem.strname & DraviRix.Default1.strPartExtension
                                    End If
                                End If
                            End If
                        End If
                    Next
            End Select
        End If
        ' The three blocks are joined with newlines even when empty, and the text box is replaced
        ' on each call. Example: with only a created block, the text starts with two blank lines
        ' before its heading.
        txtExistingFiles.Text = strExistingModels & vbNewLine & _
            strNonExitingPartFiles & vbNewLine & strNonExistingModels
    End Sub

    ''' <summary>
    ''' OK calls CreateAll directly without rerunning UpdateList, so the preview on screen reflects
    ''' the options as of the last UpdateList call.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        CreateAll()
    End Sub

End Class
End Namespace
