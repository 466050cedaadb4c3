' Decides which gear-input text boxes the user may edit, and adjusts a few related controls and
' captions, for the selected tab, then sets the window title and repaints the preview. UpdateTABs
' returns at once in three cases: a file is opening, frmDalnoNex does not exist, or that form is
' still starting. Otherwise it builds the title text and branches on tabDalnoNexSelectedIndex.
' Inside each tab branch it branches again on the standard, manufacturing method or tolerance
' choice held by that tab's gear object. All of this is state held outside the method, so it has
' to run after those objects hold their current settings; a tab index with no branch changes only
' the title and the repaint.
Option Strict Off
Option Explicit On

Partial Module DefaultGTX
    '==============================================================
    'PUBLIC VARIABLES
    '==============================================================

    Public Sub UpdateTABs()

        ' While a file is opening, the method does nothing, not even the repaint at its end, so
        ' every control keeps its earlier state until a later call.
        If blnOpeningFile Then Exit Sub

        ' This test must come before the next one. Reading blnStarting on a missing form would
        ' throw, and these checks sit outside the Try, so that exception would reach the caller.
        If frmDalnoNex Is Nothing Then Exit Sub

        ' During startup the method also returns without touching controls, the title or the
        ' preview.
        If frmDalnoNex.blnStarting Then Exit Sub

        ' Holds the title text. It is built before the Try but is only assigned to the window
        ' after the tab branches finish without error.
        Dim tmpString As String


        ' The title carries only the major version number. For example, major version 3 gives
        ' "DalleRia-PRO-3" in PRO mode and "DalleRia-3" otherwise.
        If PROMode Then
            tmpString = "DalleRia-PRO-" & My.Application.Info.Version.Major.ToString
        Else
            tmpString = "DalleRia-" & My.Application.Info.Version.Major.ToString
        End If

        ' The Catch has no body, so any exception raised inside is dropped. Controls changed
        ' before the exception keep their new state, the rest keep their old one, and the title
        ' assignment at the end of the block is skipped.
        Try
            ' Only the title assignment at the end goes through Form1 with a leading dot. The text
            ' boxes, check box and label below are named bare, so the With does not look them up
            ' on Form1.
            With Form1
                ' Each branch touches only the controls of one tab. Tabs 0, 1, 2, 5, 6 and 7 have
                ' branches; any other index falls straight through to the title. The cases are out
                ' of numeric order, which has no effect because only one can match.
                Select Case tabDalnoNexSelectedIndex
                    Case 0

                        ' For the spur tab, the standard picks one of three patterns for the same
                        ' twenty-six boxes: pressure angles editable with the rest locked, all
                        ' editable, or all locked.
                        Select Case objSpurGear1.Gear_Standard

                            ' With custom coefficients the user types the two pressure angles.
                            ' Every diameter, addendum, dedendum, fillet, thickness and
                            ' space-width box stays read-only, in both its p and g form.
                            Case Spur.Standards.Custom_Coefficients
                                txtSpurPressureAngle.IsReadOnly = False

                                txtSpurPressureAngleNormal.IsReadOnly = False

                                ' In every spur branch the p and g boxes of one quantity are set
                                ' together, so a pair never ends up half editable.
                                txtSpurMajorDiameterp.IsReadOnly = True
                                txtSpurMajorDiameterg.IsReadOnly = True

                                txtSpurMinorDiameterp.IsReadOnly = True
                                txtSpurMinorDiameterg.IsReadOnly = True

                                txtSpurAddendump.IsReadOnly = True

                                txtSpurAddendumg.IsReadOnly = True

                                txtSpurDedendump.IsReadOnly = True

                                txtSpurDedendumg.IsReadOnly = True

                                txtSpurFilletRadiusp.IsReadOnly = True

                                txtSpurFilletRadiusg.IsReadOnly = True

                                txtSpurToothThicknessp.IsReadOnly = True

                                txtSpurToothThicknessg.IsReadOnly = True

                                txtSpurTransversep.IsReadOnly = True

                                txtSpurTransverseg.IsReadOnly = True

                                txtSpurNormalp.IsReadOnly = True

                                txtSpurNormalg.IsReadOnly = True

                                txtSpurNormalMinp.IsReadOnly = True

                                txtSpurNormalMing.IsReadOnly = True

                                txtTransverseSpaceWidthp.IsReadOnly = True
                                txtTransverseSpaceWidthg.IsReadOnly = True

                                txtNormalSpaceWidthp.IsReadOnly = True

                                txtNormalSpaceWidthg.IsReadOnly = True

                                txtNormalSpaceWidthMaxp.IsReadOnly = True

                                txtNormalSpaceWidthMaxg.IsReadOnly = True

                            ' Free form is the only spur standard that unlocks all twenty-six
                            ' boxes, so each dimension can be entered directly.
                            Case Spur.Standards.Free_Form

                                txtSpurPressureAngle.IsReadOnly = False

                                txtSpurPressureAngleNormal.IsReadOnly = False

                                txtSpurMajorDiameterp.IsReadOnly = False
                                txtSpurMajorDiameterg.IsReadOnly = False

                                txtSpurMinorDiameterp.IsReadOnly = False
                                txtSpurMinorDiameterg.IsReadOnly = False

                                txtSpurAddendump.IsReadOnly = False

                                txtSpurAddendumg.IsReadOnly = False

                                txtSpurDedendump.IsReadOnly = False

                                txtSpurDedendumg.IsReadOnly = False

                                txtSpurFilletRadiusp.IsReadOnly = False

                                txtSpurFilletRadiusg.IsReadOnly = False

                                txtSpurToothThicknessp.IsReadOnly = False

                                txtSpurToothThicknessg.IsReadOnly = False

                                txtSpurTransversep.IsReadOnly = False

                                txtSpurTransverseg.IsReadOnly = False

                                txtSpurNormalp.IsReadOnly = False

                                txtSpurNormalg.IsReadOnly = False

                                txtSpurNormalMinp.IsReadOnly = False

                                txtSpurNormalMing.IsReadOnly = False

                                txtTransverseSpaceWidthp.IsReadOnly = False
                                txtTransverseSpaceWidthg.IsReadOnly = False

                                txtNormalSpaceWidthp.IsReadOnly = False

                                txtNormalSpaceWidthg.IsReadOnly = False

                                txtNormalSpaceWidthMaxp.IsReadOnly = False

                                txtNormalSpaceWidthMaxg.IsReadOnly = False

                            ' Every other spur standard locks all twenty-six boxes, the pressure
                            ' angles included, leaving them as read-only displays.
                            Case Else

                                txtSpurPressureAngle.IsReadOnly = True

                                txtSpurPressureAngleNormal.IsReadOnly = True

                                txtSpurMajorDiameterp.IsReadOnly = True
                                txtSpurMajorDiameterg.IsReadOnly = True

                                txtSpurMinorDiameterp.IsReadOnly = True
                                txtSpurMinorDiameterg.IsReadOnly = True

                                txtSpurAddendump.IsReadOnly = True

                                txtSpurAddendumg.IsReadOnly = True

                                txtSpurDedendump.IsReadOnly = True

                                txtSpurDedendumg.IsReadOnly = True

                                txtSpurFilletRadiusp.IsReadOnly = True

                                txtSpurFilletRadiusg.IsReadOnly = True

                                txtSpurToothThicknessp.IsReadOnly = True

                                txtSpurToothThicknessg.IsReadOnly = True

                                txtSpurTransversep.IsReadOnly = True

                                txtSpurTransverseg.IsReadOnly = True

                                txtSpurNormalp.IsReadOnly = True

                                txtSpurNormalg.IsReadOnly = True

                                txtSpurNormalMinp.IsReadOnly = True

                                txtSpurNormalMing.IsReadOnly = True

                                txtTransverseSpaceWidthp.IsReadOnly = True
                                txtTransverseSpaceWidthg.IsReadOnly = True

                                txtNormalSpaceWidthp.IsReadOnly = True

                                txtNormalSpaceWidthg.IsReadOnly = True

                                txtNormalSpaceWidthMaxp.IsReadOnly = True

                                txtNormalSpaceWidthMaxg.IsReadOnly = True

                        End Select

                    Case 1

                        ' The bevel tab keys on the manufacturing method rather than a standard.
                        ' Only Free_Form makes the eight addendum, dedendum, pitch-angle and
                        ' face-angle boxes editable.
                        Select Case objBevel01.Manufacturing_Method

                            Case Bevel.ManuFacturingMethod.Free_Form

                                txtBevelAddendump.IsReadOnly = False

                                txtBevelAddendumg.IsReadOnly = False

                                txtBevelDedendump.IsReadOnly = False

                                txtBevelDedendumg.IsReadOnly = False

                                ' The pitch-angle and face-angle pairs follow the same rule as
                                ' addendum and dedendum: typed only under free form.
                                txtBevelPitchAnglep.IsReadOnly = False
                                txtBevelPitchAngleg.IsReadOnly = False

                                txtBevelFaceAnglep.IsReadOnly = False
                                txtBevelFaceAngleg.IsReadOnly = False

                            ' Every other method locks the same eight boxes, so switching away
                            ' from Free_Form takes back the ability to type into them.
                            Case Else

                                txtBevelAddendump.IsReadOnly = True

                                txtBevelAddendumg.IsReadOnly = True

                                txtBevelDedendump.IsReadOnly = True

                                txtBevelDedendumg.IsReadOnly = True

                                txtBevelPitchAnglep.IsReadOnly = True
                                txtBevelPitchAngleg.IsReadOnly = True

                                txtBevelFaceAnglep.IsReadOnly = True
                                txtBevelFaceAngleg.IsReadOnly = True

                        End Select

                    Case 5

                        ' For the worm set, five boxes are governed: the addendum, clearance and
                        ' fillet coefficient boxes and the two pressure angles.
                        Select Case objWorm01.Gear_Standard

                            ' Under this standard the three coefficients are locked, while both
                            ' pressure angles stay editable.
                            Case WormGearSet.Standards.ANSI_AGMA_6022_C93

                                txtWGSCoefAdd.IsReadOnly = True

                                txtWGSCoefClear.IsReadOnly = True

                                txtWGSCoefFillet.IsReadOnly = True

                                txtWGSPressureAngle.IsReadOnly = False

                                txtWGSPressureAngleNormal.IsReadOnly = False

                            ' DIN 867, both ASA pitch variants and custom coefficients all give
                            ' the same result, with all five boxes editable. They differ from the
                            ' AGMA case only in the three coefficient boxes.
                            Case WormGearSet.Standards.DIN_867

                                txtWGSCoefAdd.IsReadOnly = False

                                txtWGSCoefClear.IsReadOnly = False

                                txtWGSCoefFillet.IsReadOnly = False

                                txtWGSPressureAngle.IsReadOnly = False

                                txtWGSPressureAngleNormal.IsReadOnly = False

                            Case WormGearSet.Standards.Coarse_Pitch_ASA_B6_9_1956, WormGearSet.Standards.Fine_Pitch_ASA_B6_9_1956

                                txtWGSCoefAdd.IsReadOnly = False

                                txtWGSCoefClear.IsReadOnly = False

                                txtWGSCoefFillet.IsReadOnly = False

                                txtWGSPressureAngle.IsReadOnly = False

                                txtWGSPressureAngleNormal.IsReadOnly = False

                            Case WormGearSet.Standards.Custom_Coefficients

                                txtWGSCoefAdd.IsReadOnly = False

                                txtWGSCoefClear.IsReadOnly = False

                                txtWGSCoefFillet.IsReadOnly = False

                                txtWGSPressureAngle.IsReadOnly = False

                                txtWGSPressureAngleNormal.IsReadOnly = False

                            ' Any worm standard not listed above locks all five boxes, pressure
                            ' angles included.
                            Case Else

                                txtWGSCoefAdd.IsReadOnly = True

                                txtWGSCoefClear.IsReadOnly = True

                                txtWGSCoefFillet.IsReadOnly = True

                                txtWGSPressureAngle.IsReadOnly = True

                                txtWGSPressureAngleNormal.IsReadOnly = True

                        End Select


                    Case 2

                        ' The sprocket's double-pitch flag decides whether the single-duty option
                        ' can be used at all.
                        If objSprocket01.bSprocketDoublePitch Then

                            ' Enabling the box leaves its checked state alone, so a tick set
                            ' earlier survives while double pitch stays on.
                            chkDoublePitchSingleDuty.Enabled = True

                        Else

                            chkDoublePitchSingleDuty.Enabled = False

                            ' Clearing the check along with disabling the box means a disabled box
                            ' is never left ticked. A single-duty setting therefore cannot linger
                            ' once double pitch is off.
                            chkDoublePitchSingleDuty.Checked = False

                        End If

                    Case 6

                        ' On the spline tab this Select handles the external part and a second
                        ' Select then handles the internal part. The standard decides which
                        ' tolerance property is read: Tolerance_Class for the two ANSI standards,
                        ' Tolerance_Class_JIS for JIS B 1603, and Deviation for the two DIN
                        ' standards. A standard not named here matches no case, so the external
                        ' boxes keep whatever state they had.
                        Select Case objSplineEXT.Standard


                            Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996, SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                                ' intValue is declared inside each Case block, so each block's
                                ' variable carries its own enumeration type and the repeated name
                                ' does not clash.
                                Dim intValue As SplineExternal.enumTolerance_Class
                                intValue = objSplineEXT.Tolerance_Class

                                Select Case intValue

                                    ' Case 0 matches the Tolerance_Class member whose underlying
                                    ' value is zero. That value unlocks the nine diameter,
                                    ' space-width and fillet boxes; any other value locks them.
                                    Case 0

                                        txtSplineDiameterMajorMaximumEXT.IsReadOnly = False

                                        txtSplineDiameterMinorMaximumEXT.IsReadOnly = False

                                        txtSplineDiameterMajorMinimumEXT.IsReadOnly = False

                                        txtSplineDiameterMinorMinimumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = False

                                        ' The fillet radius box always takes the same state as the
                                        ' eight diameter and space-width limit boxes.
                                        txtFilletRadiusEXT.IsReadOnly = False


                                    ' Once any nonzero class is picked, the same nine boxes become
                                    ' read-only.
                                    Case Else

                                        txtSplineDiameterMajorMaximumEXT.IsReadOnly = True

                                        txtSplineDiameterMinorMaximumEXT.IsReadOnly = True

                                        txtSplineDiameterMajorMinimumEXT.IsReadOnly = True

                                        txtSplineDiameterMinorMinimumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = True

                                        txtFilletRadiusEXT.IsReadOnly = True

                                End Select

                            Case SplineInherit.InternationalStandard.JIS_B_1603
                                ' JIS reads its own class property with its own enumeration.
                                ' No_Class unlocks the nine boxes and any class locks them, the
                                ' same pattern as the ANSI branch.
                                Dim intValue As SplineExternal.enumTolerance_ClassJIS
                                intValue = objSplineEXT.Tolerance_Class_JIS

                                Select Case intValue

                                    Case SplineExternal.enumTolerance_ClassJIS.No_Class

                                        txtSplineDiameterMajorMaximumEXT.IsReadOnly = False

                                        txtSplineDiameterMinorMaximumEXT.IsReadOnly = False

                                        txtSplineDiameterMajorMinimumEXT.IsReadOnly = False

                                        txtSplineDiameterMinorMinimumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = False

                                        txtFilletRadiusEXT.IsReadOnly = False


                                    Case Else

                                        txtSplineDiameterMajorMaximumEXT.IsReadOnly = True

                                        txtSplineDiameterMinorMaximumEXT.IsReadOnly = True

                                        txtSplineDiameterMajorMinimumEXT.IsReadOnly = True

                                        txtSplineDiameterMinorMinimumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = True

                                        txtFilletRadiusEXT.IsReadOnly = True

                                End Select

                            Case SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482
                                ' For DIN 5480 and 5482 the deviation setting decides instead of a
                                ' class, and its No_Class member unlocks the boxes.
                                Dim intValue As SplineExternal.enmTolerance_Position
                                intValue = objSplineEXT.Deviation

                                Select Case intValue

                                    Case SplineExternal.enmTolerance_Position.No_Class

                                        txtSplineDiameterMajorMaximumEXT.IsReadOnly = False

                                        txtSplineDiameterMinorMaximumEXT.IsReadOnly = False

                                        txtSplineDiameterMajorMinimumEXT.IsReadOnly = False

                                        txtSplineDiameterMinorMinimumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = False

                                        txtFilletRadiusEXT.IsReadOnly = False

                                    ' Any deviation other than No_Class locks the nine external
                                    ' boxes.
                                    Case Else

                                        txtSplineDiameterMajorMaximumEXT.IsReadOnly = True

                                        txtSplineDiameterMinorMaximumEXT.IsReadOnly = True

                                        txtSplineDiameterMajorMinimumEXT.IsReadOnly = True

                                        txtSplineDiameterMinorMinimumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMaximumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMinimumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMaximumEXT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMinimumEXT.IsReadOnly = True

                                        txtFilletRadiusEXT.IsReadOnly = True

                                End Select

                        End Select

                        ' The internal spline goes through the same three-way choice against
                        ' objSplineINT and its own enumerations, setting the INT boxes. It does
                        ' not depend on what the external branch chose, and an unlisted standard
                        ' again leaves the INT boxes unchanged.
                        Select Case objSplineINT.Standard

                            Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996, SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                                Dim intValue As SplineInternal.enumTolerance_Class
                                intValue = objSplineINT.Tolerance_Class

                                Select Case intValue

                                    ' In this ANSI branch the no-class case is matched by its
                                    ' named member rather than by zero.
                                    Case SplineInternal.enumTolerance_Class.No_Class

                                        txtSplineDiameterMajorMaximumINT.IsReadOnly = False

                                        txtSplineDiameterMinorMaximumINT.IsReadOnly = False

                                        txtSplineDiameterMajorMinimumINT.IsReadOnly = False

                                        txtSplineDiameterMinorMinimumINT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMaximumINT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMinimumINT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = False

                                        txtFilletRadiusINT.IsReadOnly = False

                                    Case Else

                                        txtSplineDiameterMajorMaximumINT.IsReadOnly = True

                                        txtSplineDiameterMinorMaximumINT.IsReadOnly = True

                                        txtSplineDiameterMajorMinimumINT.IsReadOnly = True

                                        txtSplineDiameterMinorMinimumINT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMaximumINT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMinimumINT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = True

                                        txtFilletRadiusINT.IsReadOnly = True

                                End Select

                            Case SplineInherit.InternationalStandard.JIS_B_1603
                                Dim intValue As SplineInternal.enumTolerance_ClassJIS
                                intValue = objSplineINT.Tolerance_Class_JIS

                                Select Case intValue

                                    Case SplineInternal.enumTolerance_ClassJIS.No_Class

                                        txtSplineDiameterMajorMaximumINT.IsReadOnly = False

                                        txtSplineDiameterMinorMaximumINT.IsReadOnly = False

                                        txtSplineDiameterMajorMinimumINT.IsReadOnly = False

                                        txtSplineDiameterMinorMinimumINT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMaximumINT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMinimumINT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = False

                                        txtFilletRadiusINT.IsReadOnly = False

                                    ' Choosing any JIS class makes the nine internal boxes
                                    ' read-only.
                                    Case Else

                                        txtSplineDiameterMajorMaximumINT.IsReadOnly = True

                                        txtSplineDiameterMinorMaximumINT.IsReadOnly = True

                                        txtSplineDiameterMajorMinimumINT.IsReadOnly = True

                                        txtSplineDiameterMinorMinimumINT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMaximumINT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMinimumINT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = True

                                        txtFilletRadiusINT.IsReadOnly = True

                                End Select

                            ' The DIN standards use the deviation setting for the internal part as
                            ' well, read from the internal object.
                            Case SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482

                                Dim intValue As SplineInternal.enmTolerance_Position
                                intValue = objSplineINT.Deviation

                                Select Case intValue

                                    Case SplineInternal.enmTolerance_Position.No_Class

                                        txtSplineDiameterMajorMaximumINT.IsReadOnly = False

                                        txtSplineDiameterMinorMaximumINT.IsReadOnly = False

                                        txtSplineDiameterMajorMinimumINT.IsReadOnly = False

                                        txtSplineDiameterMinorMinimumINT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMaximumINT.IsReadOnly = False

                                        txtSplineSpaceWidthActualMinimumINT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = False

                                        txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = False

                                        txtFilletRadiusINT.IsReadOnly = False

                                    ' Any deviation other than No_Class locks the nine internal
                                    ' boxes.
                                    Case Else

                                        txtSplineDiameterMajorMaximumINT.IsReadOnly = True

                                        txtSplineDiameterMinorMaximumINT.IsReadOnly = True

                                        txtSplineDiameterMajorMinimumINT.IsReadOnly = True

                                        txtSplineDiameterMinorMinimumINT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMaximumINT.IsReadOnly = True

                                        txtSplineSpaceWidthActualMinimumINT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMaximumINT.IsReadOnly = True

                                        txtSplineSpaceWidthEffectiveMinimumINT.IsReadOnly = True

                                        txtFilletRadiusINT.IsReadOnly = True

                                End Select

                        End Select

                    Case 7

                        ' For the cycloidal tab only a label caption changes. When Type_of_Set is
                        ' zero the caption comes from the language object in objOptions; any other
                        ' value selects the fixed caption below.
                        If objCycloidalSet.Type_of_Set = 0 Then

                            lblPitchDiameterofPins.Text = objOptions.Language.Pitch_Diameter_of_Pins

                        Else

                            ' This caption is a literal string rather than a value taken from
                            ' objOptions.Language.
                            lblPitchDiameterofPins.Text = "Pitch Diameter of Driver:"

                        End If

                End Select
                ' Reached only when no branch threw, so after a failure the title keeps its
                ' earlier text. On every successful call the title is reassigned, whichever tab is
                ' active.
                .Text = tmpString
            End With
        Catch
        End Try

        ' This line sits outside the Try, so the preview is redrawn even when the block above
        ' threw. It only runs after the early exits, which have already confirmed frmDalnoNex
        ' exists and is not starting.
        frmDalnoNex.picScreen.Refresh()
    End Sub
End Module
