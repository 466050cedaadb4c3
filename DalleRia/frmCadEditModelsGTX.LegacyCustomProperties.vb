' Copies gear or spline design values into a CAD part's custom properties and clears the spur-gear
' fields on the form. ProcessCustomPropertyLegacy checks the runtime type of the component it is
' given only to pick a branch. The values themselves come from the form-level objects
' mySpurRevising, mySplineINT or mySplineEXT. Each branch opens with one guarded write, and if
' that write throws, no further keys are written. BlankTextBoxes empties both the current and the
' revised spur inputs and disables btnUpdateAll.
Option Explicit On
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

#Region "LegacyRoutines"
    ''' <summary>
    ''' Both parameters are Object, so CustomInfo is resolved at run time. If objComponentCI matches
    ''' none of the three types, nothing is written.
    ''' </summary>
    Public Sub ProcessCustomPropertyLegacy(objComponentCI As Object, objCadEditPart As Object)
        If TypeOf (objComponentCI) Is Spur Then
            ' Only the first write is guarded. If it throws, the exception is swallowed and the
            ' sub returns. Exceptions from any later write in the branch reach the caller.
            Try
                ' & turns each operand into text, so Pitch_Diametral_Normal 12 and
                ' Diameter_Pitch_Normal 2 give "12 Diametral Pitch, 2 P.D.".
                objCadEditPart.CustomInfo("BaseFeatureName") = mySpurRevising.Pitch_Diametral_Normal & " Diametral Pitch, " & mySpurRevising.Diameter_Pitch_Normal & " P.D."
            Catch ex As Exception

                ' Returns before any other key is written and gives the caller no sign of failure.
                Exit Sub
            End Try
            objCadEditPart.CustomInfo("ToothSketchName") = "Tooth-Sketch; " & "Backlash: " & mySpurRevising.Backlash
            objCadEditPart.CustomInfo("ToothExtrusionName") = "Tooth-Cut, " & mySpurRevising.Gear_Standard.ToString
            objCadEditPart.CustomInfo("GearBaseSketchName") = "Gear-BaseSketch"
            objCadEditPart.CustomInfo("PitchData") = mySpurRevising.Pitch_Diametral
            ' Gear_Standard is assigned as it is here, while ToothExtrusionName above embeds its
            ' ToString text.
            objCadEditPart.CustomInfo("ToothProportions") = mySpurRevising.Gear_Standard
            ' The left side of the slash comes from intTeethToPattern and the right side from
            ' intNumberOfTeeth. For 6 of 24 teeth to pattern the text reads "Tooth Pattern, 6/24".
            objCadEditPart.CustomInfo("ToothPattern") = "Tooth Pattern, " & mySpurRevising.intTeethToPattern.ToString & "/" & mySpurRevising.intNumberOfTeeth.ToString
            objCadEditPart.CustomInfo("GearFaceWidth") = (mySpurRevising.Face_Width)
            objCadEditPart.CustomInfo("InternalOD") = mySpurRevising.Blank_OD_of_Internal_Gear
            ' Only the exact text "Gear" from RetStrCustomInfo selects the gear key, and any other
            ' result writes the pinion key. Just one of the two keys is set, so the other keeps
            ' whatever value the part already held.
            If RetStrCustomInfo("Type") = "Gear" Then
                objCadEditPart.CustomInfo("Gear Number of Teeth") = mySpurRevising.intNumberOfTeeth
            Else
                objCadEditPart.CustomInfo("Pinion Number of Teeth") = mySpurRevising.intNumberOfTeeth

            End If

            ' Diametral and modular pitch values are all written, whichever unit system the gear
            ' uses.
            objCadEditPart.CustomInfo("Diametral Pitch") = mySpurRevising.dblDiametralPitch
            objCadEditPart.CustomInfo("Normal Diametral Pitch") = mySpurRevising.dblNormalPitch
            objCadEditPart.CustomInfo("Modular Pitch") = mySpurRevising.dblModule
            objCadEditPart.CustomInfo("Normal Modular Pitch") = mySpurRevising.dblNormalModule
            objCadEditPart.CustomInfo("Pressure Angle") = mySpurRevising.dblPressureAngle
            objCadEditPart.CustomInfo("Normal Pressure Angle") = mySpurRevising.dblNormalPressureAngle
            objCadEditPart.CustomInfo("Minor Diameter") = mySpurRevising.Diameter_Minor
            objCadEditPart.CustomInfo("Fillet Radius") = mySpurRevising.Fillet_Radius
            ' A Helix_Direction of 0 gives "Right Hand", and any other value, such as 1 or -1,
            ' gives "Left Hand".
            If mySpurRevising.Helix_Direction = 0 Then
                objCadEditPart.CustomInfo("Hand of Helix") = "Right Hand"
            Else
                objCadEditPart.CustomInfo("Hand of Helix") = "Left Hand"
            End If
            objCadEditPart.CustomInfo("Helical Angle - Ref") = mySpurRevising.dblHelicalAngle
            objCadEditPart.CustomInfo("Max Runout") = mySpurRevising.Radial_Runout
            objCadEditPart.CustomInfo("Pitch Variation") = mySpurRevising.Pitch_Variation
            objCadEditPart.CustomInfo("Profile Tolerance") = mySpurRevising.Profile_Tolerance_Total
            objCadEditPart.CustomInfo("Tooth Alignment Tolerance") = mySpurRevising.Tooth_Alignment
            ' This is the only value in this branch that passes through Format. The pattern joins
            ' strDecimals, a "0" and LengthUnits, so with strDecimals "0.00" it begins "0.000" and
            ' 0.0124 prints as 0.012, followed by whatever LengthUnits adds.
            objCadEditPart.CustomInfo("Total Index Tolerance") = Format(mySpurRevising.dblTotalIndexTolerance, mySpurRevising.strDecimals & "0" & mySpurRevising.LengthUnits)
            objCadEditPart.CustomInfo("Total Composite Tolerance") = mySpurRevising.Total_Composite
            objCadEditPart.CustomInfo("Tooth Thickness Tolerance") = mySpurRevising.Tolerance_Tooth_Thickness
            objCadEditPart.CustomInfo("Form Diameter") = mySpurRevising.Diameter_True_Involute_Form
            ' Type is read again here and follows the same gear-or-pinion rule, so each write sets
            ' only one of the two topping keys.
            If RetStrCustomInfo("Type") = "Gear" Then
                objCadEditPart.CustomInfo("Topping Adjustment - Gear") = mySpurRevising.Topping_Adjustment
            Else
                objCadEditPart.CustomInfo("Topping Adjustment - Pinion") = mySpurRevising.Topping_Adjustment
            End If
            objCadEditPart.CustomInfo("Addendum") = mySpurRevising.Addendum
            objCadEditPart.CustomInfo("Dedendum") = mySpurRevising.Dedendum
            objCadEditPart.CustomInfo("Whole Depth") = mySpurRevising.Whole_Depth
            objCadEditPart.CustomInfo("Circular Pitch") = mySpurRevising.Circular_Pitch
            objCadEditPart.CustomInfo("Addendum Modification") = mySpurRevising.Addendum_Modification
            objCadEditPart.CustomInfo("Addendum Modification Coefficient") = mySpurRevising.Addendum_Modification_Coefficient
            objCadEditPart.CustomInfo("Major Diameter") = mySpurRevising.Diameter_Major
            objCadEditPart.CustomInfo("Back Lash") = mySpurRevising.Backlash
            objCadEditPart.CustomInfo("Pitch Diameter") = mySpurRevising.Diameter_Pitch
            objCadEditPart.CustomInfo("Base Diameter") = mySpurRevising.Diameter_Base
            objCadEditPart.CustomInfo("Tooth Thickness") = mySpurRevising.Tooth_Thickness
            ' Measurement_Over_Under_Pin is stored under the "Measurement Over Pins" key.
            objCadEditPart.CustomInfo("Measurement Over Pins") = mySpurRevising.Measurement_Over_Under_Pin
            objCadEditPart.CustomInfo("Pin Diameter") = mySpurRevising.Pin_Diameter
            objCadEditPart.CustomInfo("AGMA Quality Class") = mySpurRevising.AGMA_Class
        ElseIf TypeOf (objComponentCI) Is SplineInternal Then
            Try
                objCadEditPart.CustomInfo("Type of Fit") = mySplineINT.Root_and_Fit
            Catch ex As Exception

                Exit Sub
            End Try
            ' Unlike the spur branch, this uses Pitch_Diametral and Diameter_Pitch rather than
            ' their normal-plane counterparts.
            objCadEditPart.CustomInfo("BaseFeatureName") = mySplineINT.Pitch_Diametral & " Diametral Pitch, " &
                                                                       mySplineINT.Diameter_Pitch & " P.D."
            objCadEditPart.CustomInfo("ToothSketchName") = "Tooth-Sketch; " & "Space Width: " &
                                                                           mySplineINT.Space_Width_Basic
            ' Pitch_Diametral 24 and Pressure_Angle 30 give "Tooth-Cut, D.P.=24, P.A.= 30", with a
            ' space after "P.A.=" but none after "D.P.=".
            objCadEditPart.CustomInfo("ToothExtrusionName") = "Tooth-Cut, " & "D.P.=" &
                                                                              mySplineINT.Pitch_Diametral.ToString &
                                                                              ", P.A.= " &
                                                                              mySplineINT.Pressure_Angle.ToString
            objCadEditPart.CustomInfo("SplineBaseSketchName") = "Spline-BaseSketch"
            objCadEditPart.CustomInfo("Pitch") = mySplineINT.Pitch_Diametral
            objCadEditPart.CustomInfo("Diametral Pitch") = mySplineINT.dblDiametralPitch
            objCadEditPart.CustomInfo("Stub Pitch") = mySplineINT.dblStubPitch
            objCadEditPart.CustomInfo("Module") = mySplineINT.dblModule
            objCadEditPart.CustomInfo("Pitch Diameter (Ref)") = mySplineINT.Diameter_Pitch
            objCadEditPart.CustomInfo("Base Diameter (Ref)") = mySplineINT.Diameter_Base
            objCadEditPart.CustomInfo("Circular Pitch") = mySplineINT.Pitch_Circular
            objCadEditPart.CustomInfo("Pressure Angle") = mySplineINT.Pressure_Angle
            objCadEditPart.CustomInfo("Form Clearance") = mySplineINT.Form_Clearance
            objCadEditPart.CustomInfo("Spline OD") = mySplineINT.Blank_Diameter
            objCadEditPart.CustomInfo("Number of Teeth") = mySplineINT.intNumberOfTeeth
            objCadEditPart.CustomInfo("Spline Fillet") = mySplineINT.dblFilletRadius
            objCadEditPart.CustomInfo("Quality Class") = mySplineINT.Spline_Fit_Class
            ' The "(Ref)" key receives the actual minimum and the "(Max)" key the actual maximum.
            objCadEditPart.CustomInfo("Measurement Between Pins (Ref)") = mySplineINT.Measurement_Between_Pins_Act_Min
            objCadEditPart.CustomInfo("Measurement Between Pins (Max)") = mySplineINT.Measurement_Between_Pins_Act_Max
            objCadEditPart.CustomInfo("Pin Diameter") = mySplineINT.Pin_Diameter
            ' The four hyphen-prefixed keys hold space-width limits here. The external branch
            ' reuses the same keys for tooth-thickness limits.
            objCadEditPart.CustomInfo("-Max Actual") = mySplineINT.Space_Width_Actual_Maximum
            objCadEditPart.CustomInfo("-Min Effective") = mySplineINT.Space_Width_Effective_Minimum
            objCadEditPart.CustomInfo("-Min Actual") = mySplineINT.Space_Width_Actual_Minimum
            objCadEditPart.CustomInfo("-Max Effective") = mySplineINT.Space_Width_Effective_Maximum
            ' Only the maximum major and minimum minor diameter are written here, each under a key
            ' with no qualifier.
            objCadEditPart.CustomInfo("Major Diameter") = mySplineINT.Diameter_Major_Maximum
            objCadEditPart.CustomInfo("Minor Diameter") = mySplineINT.Diameter_Minor_Minimum
            objCadEditPart.CustomInfo("Form Diameter") = mySplineINT.Diameter_True_Involute_Form
            objCadEditPart.CustomInfo("Internal Spline Length") = mySplineINT.Face_Width
        ElseIf TypeOf (objComponentCI) Is SplineExternal Then
            Try
                objCadEditPart.CustomInfo("Type of Fit") = mySplineEXT.Root_and_Fit
            Catch ex As Exception

                Exit Sub
            End Try
            objCadEditPart.CustomInfo("BaseFeatureName") = mySplineEXT.Pitch_Diametral & " Diametral Pitch, " &
                                                                   mySplineEXT.Diameter_Pitch & " P.D."
            objCadEditPart.CustomInfo("ToothSketchName") = "Tooth-Sketch; " & "Tooth Width: " &
                                                                          mySplineEXT.Tooth_Thickness_Basic
            objCadEditPart.CustomInfo("ToothExtrusionName") = "Tooth-Cut, " & "D.P.=" &
                                                                              mySplineEXT.Pitch_Diametral.ToString &
                                                                              ", P.A.= " &
                                                                              mySplineEXT.Pressure_Angle.ToString
            objCadEditPart.CustomInfo("SplineBaseSketchName") = "Spline-BaseSketch"
            objCadEditPart.CustomInfo("Pitch") = mySplineEXT.Pitch_Diametral
            objCadEditPart.CustomInfo("Diametral Pitch") = mySplineEXT.dblDiametralPitch
            objCadEditPart.CustomInfo("Stub Pitch") = mySplineEXT.dblStubPitch
            objCadEditPart.CustomInfo("Module") = mySplineEXT.dblModule
            objCadEditPart.CustomInfo("Pitch Diameter (Ref)") = mySplineEXT.Diameter_Pitch
            objCadEditPart.CustomInfo("Base Diameter (Ref)") = mySplineEXT.Diameter_Base
            objCadEditPart.CustomInfo("Circular Pitch") = mySplineEXT.Pitch_Circular
            objCadEditPart.CustomInfo("Pressure Angle") = mySplineEXT.Pressure_Angle
            objCadEditPart.CustomInfo("Form Clearance") = mySplineEXT.Form_Clearance
            objCadEditPart.CustomInfo("Number of Teeth") = mySplineEXT.intNumberOfTeeth
            objCadEditPart.CustomInfo("Spline Fillet") = mySplineEXT.dblFilletRadius
            objCadEditPart.CustomInfo("Quality Class") = mySplineEXT.Spline_Fit_Class
            ' The pin keys are mirrored from the internal branch: "(Ref)" receives the actual
            ' maximum and "(Min)" the actual minimum.
            objCadEditPart.CustomInfo("Measurement Over Pins (Ref)") = mySplineEXT.Measurement_Over_Pins_Act_Max
            objCadEditPart.CustomInfo("Measurement Over Pins (Min)") = mySplineEXT.Measurement_Over_Pins_Act_Min
            objCadEditPart.CustomInfo("Pin Diameter") = mySplineEXT.Pin_Diameter
            objCadEditPart.CustomInfo("-Min Actual") = mySplineEXT.Tooth_Thickness_Actual_Minimum
            objCadEditPart.CustomInfo("-Max Effective") = mySplineEXT.Tooth_Thickness_Effective_Maximum
            objCadEditPart.CustomInfo("-Max Actual") = mySplineEXT.Tooth_Thickness_Actual_Maximum
            objCadEditPart.CustomInfo("-Min Effective") = mySplineEXT.Tooth_Thickness_Effective_Minimum
            objCadEditPart.CustomInfo("Major Diameter") = mySplineEXT.Diameter_Major_Maximum
            ' Here the minor diameter is split into "(Min)" and "(Max)" keys, whereas the internal
            ' branch uses a single "Minor Diameter" key.
            objCadEditPart.CustomInfo("Minor Diameter (Min)") = mySplineEXT.Diameter_Minor_Minimum
            objCadEditPart.CustomInfo("Minor Diameter (Max)") = mySplineEXT.Diameter_Minor_Maximum
            objCadEditPart.CustomInfo("Form Diameter") = mySplineEXT.Diameter_True_Involute_Form
            ' The length key name tells external from internal; both take Face_Width.
            objCadEditPart.CustomInfo("External Spline Length") = mySplineEXT.Face_Width

        End If
    End Sub
    ''' <summary>
    ''' btnUpdateAll is disabled as the first step, and nothing in this sub enables it again.
    ''' </summary>
    Private Sub BlankTextBoxes()
        btnUpdateAll.Enabled = False
        txtSpurActivePart.Text = ""
        txtSpurStandard.Text = ""
        txtSpurDPn.Text = ""
        txtSpurModuleNormal.Text = ""
        txtSpurHandofHelix.Text = ""
        txtSpurHelicalAngle.Text = ""
        txtSpurNumberofTeeth.Text = ""
        txtSpurAddModCoef.Text = ""
        txtSpurAddMod.Text = ""
        txtSpurBacklash.Text = ""
        txtSpurFaceWidth.Text = ""
        txtSpurCrowningDrop.Text = ""
        ' Crowning type and the active part have no revised counterpart, so the second group
        ' clears one fewer field than the first group plus the active part.
        txtSpurCrowningType.Text = ""

        ' Setting Text clears what the combo boxes and the NumericUpDown below display. No Value
        ' or SelectedIndex is assigned here.
        cboSpurStandardRevised.Text = ""
        txtSpurDPnRevised.Text = ""
        txtSpurModuleNormalRevised.Text = ""
        cboSpurHandofHelixRevised.Text = ""
        txtSpurHelicalAngleRevised.Text = ""
        nudSpurNumberofTeethRevised.Text = ""
        txtSpurAddModCoefRevised.Text = ""
        txtSpurAddModRevised.Text = ""
        txtSpurBacklashRevised.Text = ""
        txtSpurFaceWidthRevised.Text = ""
        txtSpurCrowningDropRevised.Text = ""
    End Sub

#End Region
End Class
