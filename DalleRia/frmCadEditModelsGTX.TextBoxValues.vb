' Fills two sets of form controls from the form's spur, bevel, external-spline and internal-spline
' objects: the current boxes and the Revised controls. LoadTextBoxesCurrent writes the current
' boxes and then calls UpdateTextBoxesRevised, so both sets start from the same object state. The
' Revised pass also decides which boxes are editable, based on the spur standard and the
' base-update check box. It can also change mySpurRevising itself by resetting its crowning type.
' blnBevelPinionActive picks which bevel object is shown; the other one only supplies the mate's
' tooth count. A custom-property lookup and several sketch-related functions that take a part
' object follow.
Option Explicit On
Option Infer Off

Imports Inventor
Imports DalleRia.Spur

Partial Public Class frmCadEditModelsGTX
  Inherits System.Windows.Forms.Form

#Region "Load TextBoxes"

  ''' <summary>
  ''' Copies every tracked property into the current boxes, in the order spur, bevel, external
  ''' spline, internal spline, and ends by refreshing the Revised set. Many numeric properties are
  ''' assigned to Text without ToString. They rely on Visual Basic's implicit conversion, so the
  ''' displayed text follows the current culture's number format.
  ''' </summary>
  Private Sub LoadTextBoxesCurrent()

    With mySpurRevising
      Me.txtSpurStandard.Text = CStr(.Gear_Standard.ToString)
      Me.txtSpurDPn.Text = .Pitch_Diametral_Normal.ToString
      Me.txtSpurModuleNormal.Text = .Normal_Module.ToString
      Me.txtSpurHandofHelix.Text = .Helix_Direction.ToString
      Me.txtSpurHelicalAngle.Text = .Helix_Angle.ToString
      ' Number_of_teeth and the properties that follow are converted implicitly, so a value such
      ' as 1.5 shows as "1.5" or "1,5" depending on the culture.
      Me.txtSpurNumberofTeeth.Text = .Number_of_teeth
      Me.txtSpurAddModCoef.Text = .Addendum_Modification_Coefficient
      Me.txtSpurAddMod.Text = .Addendum_Modification
      Me.txtSpurBacklash.Text = .Backlash
      Me.txtSpurFaceWidth.Text = .Face_Width
      Me.txtSpurCrowningDrop.Text = .Crowning_Drop
      ' This box shows the crowning type before UpdateTextBoxesRevised gets the chance to reset it
      ' to None. After loading, the current and Revised crowning boxes can therefore differ.
      Me.txtSpurCrowningType.Text = .Crowning_Type.ToString
      Me.txtSpurBlankOD.Text = .Blank_OD_of_Internal_Gear
      Me.txtToppingAdjustment.Text = .Topping_Adjustment
      Me.txtTopLand.Text = .Tooth_Thickness_at_Major_Diameter
      Me.txtToothTipRadius.Text = .Tooth_Tip_Radius
      Me.txtHobProtuberance.Text = .Hob_Protuberance
      Me.txtPitchDiameter.Text = .Diameter_Pitch
      Me.txtMajorDiameter.Text = .Diameter_Major
      Me.txtMinorDiameter.Text = .Diameter_Minor
      Me.txtAddendum.Text = .Addendum
      Me.txtDedendum.Text = .Dedendum
      Me.txtFilletRadius.Text = .Fillet_Radius
      Me.txtToothThicknessTransverse.Text = .Tooth_Thickness
      Me.txtToothThicknessNormal.Text = .Tooth_Thickness_Normal
      Me.txtToothThicknessMinimum.Text = .Tooth_Thickness_Minimum
      Me.txtSpaceWidthTransverse.Text = .Space_Width
      Me.txtSpaceWidthNormal.Text = .Space_Width_Normal
      Me.txtSpaceWidthMaximum.Text = .Space_Width_Maximum
      Me.txtCoefficientAddendum.Text = .Coefficient_Addendum
      Me.txtCoefficientClearance.Text = .Coefficient_Clearance
      Me.txtCoefficientFillet.Text = .Coefficient_Fillet
      Me.txtANSIToleranceCode.Text = .Code_Tooth_Thickness.ToString
      Me.txtDINAllowanceSeries.Text = .intDINAllowanceSeries.ToString
      Me.txtDINToleranceSeries.Text = .strDINToleranceSeries
      Me.txtISOPitches.Text = .Number_of_Successive_Pitches
      Me.txtISOAccuracyGrade.Text = .Accuracy_Grade_ISO.ToString
    End With

    ' When blnBevelPinionActive is True, myBevelEdit01 fills every bevel box and myBevelEdit02
    ' supplies only the mate tooth count. For example, with 15 and 45 teeth, TeethMe shows 15 and
    ' TeethMate shows 45. When it is False, the roles swap and TeethMe shows 45.
    If blnBevelPinionActive Then
      With myBevelEdit01
        Me.txtBevelAGMAClass.Text = .AGMA_Class
        Me.txtBevelBacklash.Text = .Backlash
        Me.txtBevelCrowntoBack.Text = .Crown_To_Back
        Me.txtBevelDiametralPitch.Text = .Diametral_Pitch
        Me.txtBevelFaceWidth.Text = .Face_Width
        Me.txtBevelHandofSpiral.Text = .Spiral_Direction.ToString
        Me.txtBevelKFactor.Text = .K_Factor
        Me.txtBevelManufacturingMethod.Text = .Manufacturing_Method.ToString
        Me.txtBevelModule.Text = .Modular
        Me.txtBevelPressureAngle.Text = .Pressure_Angle
        Me.txtBevelSpiralAngle.Text = .Spiral_Angle
        Me.txtBevelSumOfPitchAngles.Text = .Angles_Sum_of_Pitch
        Me.txtBevelPitchAngle.Text = .Angle_Pitch
        ' The mate count comes from the other bevel object, not from the one in the With block.
        Me.txtBevelTeethMate.Text = myBevelEdit02.intNumberOfTeeth.ToString
        Me.txtBevelTeethMe.Text = .intNumberOfTeeth.ToString
        Me.txtBevelToothThickness.Text = .Tooth_Thickness
        Me.txtBevelType.Text = .Bevel_Type.ToString
      End With
    Else
      ' Mirror of the branch above with the two bevel objects swapped. An edit to one branch has
      ' to be repeated in the other, or the pinion and gear views will drift apart.
      With myBevelEdit02
        Me.txtBevelAGMAClass.Text = .AGMA_Class
        Me.txtBevelBacklash.Text = .Backlash
        Me.txtBevelCrowntoBack.Text = .Crown_To_Back
        Me.txtBevelDiametralPitch.Text = .Diametral_Pitch
        Me.txtBevelFaceWidth.Text = .Face_Width
        Me.txtBevelHandofSpiral.Text = .Spiral_Direction.ToString
        Me.txtBevelKFactor.Text = .K_Factor
        Me.txtBevelManufacturingMethod.Text = .Manufacturing_Method.ToString
        Me.txtBevelModule.Text = .Modular
        Me.txtBevelPressureAngle.Text = .Pressure_Angle
        Me.txtBevelSpiralAngle.Text = .Spiral_Angle
        Me.txtBevelSumOfPitchAngles.Text = .Angles_Sum_of_Pitch
        Me.txtBevelPitchAngle.Text = .Angle_Pitch
        ' Here the mate is myBevelEdit01, so the two tooth boxes show the reverse of the pinion
        ' case.
        Me.txtBevelTeethMate.Text = myBevelEdit01.intNumberOfTeeth.ToString
        Me.txtBevelTeethMe.Text = .intNumberOfTeeth.ToString
        Me.txtBevelToothThickness.Text = .Tooth_Thickness
        Me.txtBevelType.Text = .Bevel_Type.ToString
      End With
    End If

    With mySplineEXT
      Me.txtSplineEXTStandard.Text = .Standard.ToString
      Me.txtSplineEXTRootAndFit.Text = .Root_and_Fit.ToString
      Me.txtSplineEXTManufacturingMethodDIN.Text = .Manufacturing_Method_DIN.ToString
      Me.txtSplineEXTDiametralPitch.Text = .Pitch_Diametral.ToString
      Me.txtSplineEXTModule.Text = .Modular.ToString
      Me.txtSplineEXTNumberofTeeth.Text = .intNumberOfTeeth.ToString
      Me.txtSplineEXTPressureAngle.Text = .Pressure_Angle.ToString
      Me.txtSplineEXTLength.Text = .Face_Width.ToString
      ' For the external spline this box shows Tooth_Thickness_Basic. The internal spline's box of
      ' the same name shows Space_Width_Basic instead.
      Me.txtSplineEXTToothThickness.Text = .Tooth_Thickness_Basic.ToString

      ' The same two tolerance boxes carry different quantities depending on the standard. ANSI
      ' (both variants) shows the class and the ANSI fit class, DIN 5480/5482 shows the DIN grade
      ' and deviation, JIS shows its class and fit, and SAE shows "n/a". A Standard value that
      ' matches no case leaves both boxes with whatever text they held before.
      Select Case .Standard
        Case Is = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996, SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
          Me.cboSplineEXTTolClassOrGrade.Text = .Tolerance_Class.ToString
          Me.cboSplineEXTTolFitOrDeviation.Text = .intClassFitANSI.ToString
        Case Is = SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482
          Me.cboSplineEXTTolClassOrGrade.Text = .intDINToleranceGrade.ToString
          Me.cboSplineEXTTolFitOrDeviation.Text = .Deviation.ToString
        Case Is = SplineInherit.InternationalStandard.JIS_B_1603
          Me.cboSplineEXTTolClassOrGrade.Text = .Tolerance_Class_JIS.ToString
          Me.cboSplineEXTTolFitOrDeviation.Text = .intClassFitJIS.ToString
        Case Is = SplineInherit.InternationalStandard.SAE
          Me.cboSplineEXTTolClassOrGrade.Text = "n/a"
          Me.cboSplineEXTTolFitOrDeviation.Text = "n/a"
      End Select

      ' The diameter and tooth-thickness limits are copied for every standard, outside the Select
      ' Case.
      Me.txtSplineEXTDiameterMajorMaximum.Text = .Diameter_Major_Maximum.ToString
      Me.txtSplineEXTDiameterMajorMinimum.Text = .Diameter_Major_Minimum.ToString
      Me.txtSplineEXTDiameterMinorMaximum.Text = .Diameter_Minor_Maximum.ToString
      Me.txtSplineEXTDiameterMinorMinimum.Text = .Diameter_Minor_Minimum.ToString
      Me.txtSplineEXTToothThicknessActualMaximum.Text = .Tooth_Thickness_Actual_Maximum.ToString
      Me.txtSplineEXTToothThicknessActualMinimum.Text = .Tooth_Thickness_Actual_Minimum.ToString
      Me.txtSplineEXTToothThicknessEffectiveMaximum.Text = .Tooth_Thickness_Effective_Maximum.ToString
      Me.txtSplineEXTToothThicknessEffectiveMinimum.Text = .Tooth_Thickness_Effective_Minimum.ToString


    End With

    With mySplineINT
      Me.txtSplineINTStandard.Text = .Standard.ToString
      Me.txtSplineINTRootAndFit.Text = .Root_and_Fit.ToString
      Me.txtSplineINTManufacturingMethodDIN.Text = .Manufacturing_Method_DIN.ToString
      Me.txtSplineINTDiametralPitch.Text = .Pitch_Diametral.ToString
      Me.txtSplineINTModule.Text = .Modular.ToString
      Me.txtSplineINTNumberofTeeth.Text = .intNumberOfTeeth.ToString
      Me.txtSplineINTPressureAngle.Text = .Pressure_Angle.ToString
      Me.txtSplineINTLength.Text = .Face_Width.ToString
      Me.txtSplineINTToothThickness.Text = .Space_Width_Basic.ToString
      Me.txtSplineINTBlankDiameter.Text = .Blank_Diameter.ToString

      ' Same switch as the external spline, but ANSI and JIS show Spline_Fit_Class and
      ' Spline_Fit_Class_JIS in place of the external spline's intClassFit fields.
      Select Case .Standard
        Case Is = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996, SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
          Me.txtSplineINTTolClassOrGrade.Text = .Tolerance_Class.ToString
          Me.txtSplineINTTolFitOrDeviation.Text = .Spline_Fit_Class.ToString
        Case Is = SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482
          Me.txtSplineINTTolClassOrGrade.Text = .intDINToleranceGrade.ToString
          Me.txtSplineINTTolFitOrDeviation.Text = .Deviation.ToString
        Case Is = SplineInherit.InternationalStandard.JIS_B_1603
          Me.txtSplineINTTolClassOrGrade.Text = .Tolerance_Class_JIS.ToString
          Me.txtSplineINTTolFitOrDeviation.Text = .Spline_Fit_Class_JIS.ToString
        Case Is = SplineInherit.InternationalStandard.SAE
          Me.txtSplineINTTolClassOrGrade.Text = "n/a"
          Me.txtSplineINTTolFitOrDeviation.Text = "n/a"
      End Select

      ' The space-width limits take the place of the external spline's tooth-thickness limits.
      Me.txtSplineINTDiameterMajorMaximum.Text = .Diameter_Major_Maximum.ToString
      Me.txtSplineINTDiameterMajorMinimum.Text = .Diameter_Major_Minimum.ToString
      Me.txtSplineINTDiameterMinorMaximum.Text = .Diameter_Minor_Maximum.ToString
      Me.txtSplineINTDiameterMinorMinimum.Text = .Diameter_Minor_Minimum.ToString
      Me.txtSplineINTSpaceWidthActualMaximum.Text = .Space_Width_Actual_Maximum.ToString
      Me.txtSplineINTSpaceWidthActualMinimum.Text = .Space_Width_Actual_Minimum.ToString
      Me.txtSplineINTSpaceWidthEffectiveMaximum.Text = .Space_Width_Effective_Maximum.ToString
      Me.txtSplineINTSpaceWidthEffectiveMinimum.Text = .Space_Width_Effective_Minimum.ToString


    End With

    ' Runs after the current boxes are filled, so any crowning reset it makes to mySpurRevising
    ' appears only in the Revised controls.
    UpdateTextBoxesRevised()

  End Sub

  ''' <summary>
  ''' Fills the Revised controls from the same four objects and sets their ReadOnly states. Face
  ''' width and blank OD depend on chkSpurUpdateBase, the derived geometry on the Free_Form
  ''' standard, and the coefficients on Custom_Coefficients. Unlike the current set, the spline
  ''' tolerance boxes are not filled here per standard.
  ''' </summary>
  Private Sub UpdateTextBoxesRevised()

    With mySpurRevising
      Me.cboSpurStandardRevised.Text = CStr(.Gear_Standard.ToString)
      Me.txtSpurDPnRevised.Text = .Pitch_Diametral_Normal.ToString
      Me.txtSpurModuleNormalRevised.Text = .Normal_Module.ToString
      Me.cboSpurHandofHelixRevised.Text = .Helix_Direction.ToString
      Me.txtSpurHelicalAngleRevised.Text = .Helix_Angle.ToString
      ' A tooth count assigned through Text is not range-checked against the control's Minimum and
      ' Maximum at this point.
      Me.nudSpurNumberofTeethRevised.Text = .Number_of_teeth
      Me.txtSpurAddModCoefRevised.Text = .Addendum_Modification_Coefficient
      Me.txtSpurAddModRevised.Text = .Addendum_Modification
      Me.txtSpurBacklashRevised.Text = .Backlash

      ' When chkSpurUpdateBase is Checked, face width is shown and can be edited. When it is
      ' unchecked, the box holds the literal "not updatable" and is locked. Any code that parses
      ' this box must expect that text rather than a number.
      If Me.chkSpurUpdateBase.Checked Then
        Me.txtSpurFaceWidthRevised.Text = .Face_Width
        Me.txtSpurFaceWidthRevised.ReadOnly = False
      Else
        Me.txtSpurFaceWidthRevised.Text = "not updatable"
        Me.txtSpurFaceWidthRevised.ReadOnly = True
      End If
      ' This test uses Enabled, not Checked. An enabled but unchecked box therefore leaves blank
      ' OD editable while face width is locked.
      If Me.chkSpurUpdateBase.Enabled Then
        Me.txtSpurBlankODRevised.ReadOnly = False
        Me.txtSpurBlankODRevised.Text = .Blank_OD_of_Internal_Gear
      Else
        Me.txtSpurBlankODRevised.ReadOnly = True
        Me.txtSpurBlankODRevised.Text = "not updatable"
      End If
      ' The reset happens only when enmCrowningHold is None and the object's Crowning_Type is
      ' anything else. The user is warned and the object itself is changed to None before the
      ' crowning boxes are filled. If enmCrowningHold is already a crowning type, any
      ' Crowning_Type passes unchanged.
      If enmCrowningHold = Spur.Crowning.None And .Crowning_Type <> Spur.Crowning.None Then
        MessageBox.Show("DalnoNex can not update to a crowning tooth profile.", "DalleRia", MessageBoxButtons.OK)
        .Crowning_Type = Spur.Crowning.None
      End If
      Me.txtSpurCrowningDropRevised.Text = .Crowning_Drop
      Me.cboSpurCrowningTypeRevised.Text = .Crowning_Type.ToString
      Me.txtToppingAdjustmentRevised.Text = .Topping_Adjustment
      Me.txtTopLandRevised.Text = .Tooth_Thickness_at_Major_Diameter
      Me.txtToothTipRadiusRevised.Text = .Tooth_Tip_Radius
      Me.txtHobProtuberanceRevised.Text = .Hob_Protuberance

      ' The derived diameters and widths are filled first. Their ReadOnly state is decided just
      ' below by the gear standard.
      Me.txtPitchDiameterRevised.Text = .Diameter_Pitch
      Me.txtMajorDiameterRevised.Text = .Diameter_Major
      Me.txtMinorDiameterRevised.Text = .Diameter_Minor
      Me.txtAddendumRevised.Text = .Addendum
      Me.txtDedendumRevised.Text = .Dedendum
      Me.txtFilletRadiusRevised.Text = .Fillet_Radius
      Me.txtToothThicknessTransverseRevised.Text = .Tooth_Thickness
      Me.txtToothThicknessNormalRevised.Text = .Tooth_Thickness_Normal
      Me.txtToothThicknessMinimumRevised.Text = .Tooth_Thickness_Minimum
      Me.txtSpaceWidthTransverseRevised.Text = .Space_Width
      Me.txtSpaceWidthNormalRevised.Text = .Space_Width_Normal
      Me.txtSpaceWidthMaximumRevised.Text = .Space_Width_Maximum
      Me.txtCoefficientAddendumRevised.Text = .Coefficient_Addendum
      Me.txtCoefficientClearanceRevised.Text = .Coefficient_Clearance
      Me.txtCoefficientFilletRevised.Text = .Coefficient_Fillet
      ' bDalnoNexControls is True when DalnoNex computes the value, so the box is read-only. Only
      ' the Free_Form standard opens the derived diameters, addendum, dedendum, fillet, thickness
      ' and space-width boxes for editing.
      Dim bDalnoNexControls As Boolean
      If .Gear_Standard = Spur.Standards.Free_Form Then
        bDalnoNexControls = False
      Else
        bDalnoNexControls = True
      End If
      Me.txtPitchDiameterRevised.ReadOnly = bDalnoNexControls
      Me.txtMajorDiameterRevised.ReadOnly = bDalnoNexControls
      Me.txtMinorDiameterRevised.ReadOnly = bDalnoNexControls
      Me.txtAddendumRevised.ReadOnly = bDalnoNexControls
      Me.txtDedendumRevised.ReadOnly = bDalnoNexControls
      Me.txtFilletRadiusRevised.ReadOnly = bDalnoNexControls
      Me.txtToothThicknessTransverseRevised.ReadOnly = bDalnoNexControls
      Me.txtToothThicknessNormalRevised.ReadOnly = bDalnoNexControls
      Me.txtToothThicknessMinimumRevised.ReadOnly = bDalnoNexControls
      Me.txtSpaceWidthTransverseRevised.ReadOnly = bDalnoNexControls
      Me.txtSpaceWidthNormalRevised.ReadOnly = bDalnoNexControls
      Me.txtSpaceWidthMaximumRevised.ReadOnly = bDalnoNexControls

      ' The flag is reused for a second group of boxes. Custom_Coefficients unlocks only the three
      ' coefficient boxes, and Free_Form leaves them locked. No single standard makes both groups
      ' editable at once.
      If .Gear_Standard = Spur.Standards.Custom_Coefficients Then
        bDalnoNexControls = False
      Else
        bDalnoNexControls = True
      End If
      Me.txtCoefficientAddendumRevised.ReadOnly = bDalnoNexControls
      Me.txtCoefficientClearanceRevised.ReadOnly = bDalnoNexControls
      Me.txtCoefficientFilletRevised.ReadOnly = bDalnoNexControls
      ' The AGMA, DIN and ISO tolerance controls are filled for every spur standard, whichever is
      ' active.
      Me.cboSpurAGMAToleranceCodeRevised.Text = .Code_Tooth_Thickness.ToString
      Me.cboSpurDINSeriesAllowanceRevised.Text = .intDINAllowanceSeries.ToString
      Me.cboSpurDINSeriesToleranceRevised.Text = .strDINToleranceSeries
      Me.txtSpurISOPitchesRevised.Text = .Number_of_Successive_Pitches
      Me.cboISOAccuracyGradeRevised.Text = .Accuracy_Grade_ISO.ToString
    End With

    If blnBevelPinionActive Then
      With myBevelEdit01
        ' Unlike the current box, AGMA_Class is passed through ToString here.
        Me.cboBevelAGMAClassRevised.Text = .AGMA_Class.ToString
        Me.txtBevelBacklashRevised.Text = .Backlash
        Me.txtBevelCrowntoBackRevised.Text = .Crown_To_Back
        Me.txtBevelDiametralPitchRevised.Text = .Diametral_Pitch
        Me.txtBevelFaceWidthRevised.Text = .Face_Width
        Me.cboBevelHandofSpiralRevised.Text = .Spiral_Direction.ToString
        Me.txtBevelKFactorRevised.Text = .K_Factor
        Me.cboBevelManufacturingMethodRevised.Text = .Manufacturing_Method.ToString
        Me.txtBevelModuleRevised.Text = .Modular
        Me.txtBevelPressureAngleRevised.Text = .Pressure_Angle
        Me.txtBevelSpiralAngleRevised.Text = .Spiral_Angle
        Me.txtBevelSumOfPitchAnglesRevised.Text = .Angles_Sum_of_Pitch
        Me.txtBevelPitchAngleRevised.Text = .Angle_Pitch
        ' The mate count goes through ToString and then CDec into Value. Setting Value raises
        ' ArgumentOutOfRangeException when the number lies outside the control's Minimum..Maximum.
        ' For example, 120 teeth against a Maximum of 100 would throw and stop the fill partway.
        Me.nudBevelTeethMateRevised.Value = CDec(myBevelEdit02.intNumberOfTeeth.ToString)
        ' The own tooth count is set through Text, so unlike the mate count above it does not
        ' throw on an out-of-range number.
        Me.nudBevelTeethMeRevised.Text = .intNumberOfTeeth.ToString
        Me.txtBevelToothThicknessRevised.Text = .Tooth_Thickness
        Me.cboBevelTypeRevised.Text = .Bevel_Type.ToString
      End With
    Else
      ' Same as the pinion branch with the bevel objects swapped. Any change to one branch belongs
      ' in both.
      With myBevelEdit02
        Me.cboBevelAGMAClassRevised.Text = .AGMA_Class.ToString
        Me.txtBevelBacklashRevised.Text = .Backlash
        Me.txtBevelCrowntoBackRevised.Text = .Crown_To_Back
        Me.txtBevelDiametralPitchRevised.Text = .Diametral_Pitch
        Me.txtBevelFaceWidthRevised.Text = .Face_Width
        Me.cboBevelHandofSpiralRevised.Text = .Spiral_Direction.ToString
        Me.txtBevelKFactorRevised.Text = .K_Factor
        Me.cboBevelManufacturingMethodRevised.Text = .Manufacturing_Method.ToString
        Me.txtBevelModuleRevised.Text = .Modular
        Me.txtBevelPressureAngleRevised.Text = .Pressure_Angle
        Me.txtBevelSpiralAngleRevised.Text = .Spiral_Angle
        Me.txtBevelSumOfPitchAnglesRevised.Text = .Angles_Sum_of_Pitch
        Me.txtBevelPitchAngleRevised.Text = .Angle_Pitch
        ' The mate count is myBevelEdit01's here, and it is subject to the same Value range
        ' exception.
        Me.nudBevelTeethMateRevised.Value = CDec(myBevelEdit01.intNumberOfTeeth.ToString)
        Me.nudBevelTeethMeRevised.Text = .intNumberOfTeeth.ToString
        Me.txtBevelToothThicknessRevised.Text = .Tooth_Thickness
        Me.cboBevelTypeRevised.Text = .Bevel_Type.ToString
      End With
    End If

    With mySplineEXT
      Me.cboSplineEXTStandardRevised.Text = .Standard.ToString
      Me.cboSplineEXTRootAndFitRevised.Text = .Root_and_Fit.ToString
      Me.cboSplineEXTManufacturingMethodDINRevised.Text = .Manufacturing_Method_DIN.ToString
      Me.txtSplineEXTDiametralPitchRevised.Text = .Pitch_Diametral.ToString
      Me.txtSplineEXTModuleRevised.Text = .Modular.ToString
      ' intNumberOfTeeth widens implicitly to Decimal for Value. A count outside the control's
      ' range throws in the same way as the bevel mate count.
      Me.nudSplineEXTNumberofTeethRevised.Value = .intNumberOfTeeth
      Me.txtSplineEXTPressureAngleRevised.Text = .Pressure_Angle.ToString
      Me.txtSplineEXTLengthRevised.Text = .Face_Width.ToString
      ' As in the current set, the external spline shows its basic tooth thickness in the
      ' thickness box.
      Me.txtSplineEXTToothThicknessRevised.Text = .Tooth_Thickness_Basic.ToString

      Me.txtSplineEXTDiameterMajorMaximumRevised.Text = .Diameter_Major_Maximum.ToString
      Me.txtSplineEXTDiameterMajorMinimumRevised.Text = .Diameter_Major_Minimum.ToString
      Me.txtSplineEXTDiameterMinorMaximumRevised.Text = .Diameter_Minor_Maximum.ToString
      Me.txtSplineEXTDiameterMinorMinimumRevised.Text = .Diameter_Minor_Minimum.ToString
      Me.txtSplineEXTToothThicknessActualMaximumRevised.Text = .Tooth_Thickness_Actual_Maximum.ToString
      Me.txtSplineEXTToothThicknessActualMinimumRevised.Text = .Tooth_Thickness_Actual_Minimum.ToString
      Me.txtSplineEXTToothThicknessEffectiveMaximumRevised.Text = .Tooth_Thickness_Effective_Maximum.ToString
      Me.txtSplineEXTToothThicknessEffectiveMinimumRevised.Text = .Tooth_Thickness_Effective_Minimum.ToString

    End With

    With mySplineINT
      Me.cboSplineINTStandardRevised.Text = .Standard.ToString
      Me.cboSplineINTRootAndFitRevised.Text = .Root_and_Fit.ToString
      Me.cboSplineINTManufacturingMethodDINRevised.Text = .Manufacturing_Method_DIN.ToString
      Me.txtSplineINTDiametralPitchRevised.Text = .Pitch_Diametral.ToString
      Me.txtSplineINTModuleRevised.Text = .Modular.ToString
      Me.nudSplineINTNumberofTeethRevised.Value = .intNumberOfTeeth
      Me.txtSplineINTPressureAngleRevised.Text = .Pressure_Angle.ToString
      Me.txtSplineINTLengthRevised.Text = .Face_Width.ToString
      ' The internal spline puts Space_Width_Basic into the box named for tooth thickness,
      ' matching the current set.
      Me.txtSplineINTToothThicknessRevised.Text = .Space_Width_Basic.ToString
      ' Blank diameter exists only for the internal spline, so the external spline has no matching
      ' Revised box.
      Me.txtSplineINTBlankDiameterRevised.Text = .Blank_Diameter.ToString

      Me.txtSplineINTDiameterMajorMaximumRevised.Text = .Diameter_Major_Maximum.ToString
      Me.txtSplineINTDiameterMajorMinimumRevised.Text = .Diameter_Major_Minimum.ToString
      Me.txtSplineINTDiameterMinorMaximumRevised.Text = .Diameter_Minor_Maximum.ToString
      Me.txtSplineINTDiameterMinorMinimumRevised.Text = .Diameter_Minor_Minimum.ToString
      Me.txtSplineINTSpaceWidthActualMaximumRevised.Text = .Space_Width_Actual_Maximum.ToString
      Me.txtSplineINTSpaceWidthActualMinimumRevised.Text = .Space_Width_Actual_Minimum.ToString
      Me.txtSplineINTSpaceWidthEffectiveMaximumRevised.Text = .Space_Width_Effective_Maximum.ToString
      Me.txtSplineINTSpaceWidthEffectiveMinimumRevised.Text = .Space_Width_Effective_Minimum.ToString


    End With

  End Sub

  ''' <summary>
  ''' Returns "0" unless blnFromFile is False and the lookup succeeds. In that case the value comes
  ''' from Item(InfoName) of the property set that GetCustomPropOBJ returns for the part.
  ''' strConfigName is not read. When blnFromFile is True, nothing is looked up and "0" comes back.
  ''' </summary>
  Public Function strCustomInfo(objCadEditPart As Object, strConfigName As String, blnFromFile As Boolean, InfoName As String) As String
    strCustomInfo = "0"
    If blnFromFile = False Then
      Try
        ' The property set is kept in objCustomPropertySet rather than a local, so it stays
        ' assigned after the call returns.
        objCustomPropertySet = GetCustomPropOBJ(objCadEditPart)
        ' The property value is converted implicitly to String. Any failure here or in
        ' GetCustomPropOBJ, such as an unknown InfoName, shows a message box and leaves the result
        ' at "0".
        strCustomInfo = objCustomPropertySet.Item(InfoName).Value
      Catch ex As Exception
        MessageBox.Show("Error objCustomPropertySet")
      End Try

    End If
  End Function

  Public Function UpdateSplineINTBase(objPartCI As Object, strSketchName As String) As String
    Return ""
  End Function
  Public Function UpdateSpurBase(objPartCI As Object, myName As String) As String
    Return ""
  End Function
  Public Function UpdateSpurToothExtrusion(objPartCI As Object, myName As String) As String
    ' Half of the part's face width; for example, a dblFaceWidth of 20 gives 10. objPartCI is an
    ' Object, so the member is resolved at run time.
    Dim dblFaceWidthRevised As Double = objPartCI.dblFaceWidth / 2
    Dim objLine As LineCI

    ' Reaches through the part's CAD object to the revolve-base sketch and takes entity 2 as a
    ' LineCI. A missing member or a non-line entity fails at run time, not at compile time.
    objLine = objPartCI.PartCAD(Nothing, False).SketchRevolveBase.SketchCI.Entities(2)

    Return ""
  End Function
  Public Function UpdateSpurToothSketchPlaneCrowning(objCadEditPart As Object, objPartCI As Spur, myName As String, intIndex As Short) As Object
    Return ""
  End Function

  Public Function UpdateSpurToothSketchCrowning(objPartCI As Object, myName As String, intIndex As Short) As Object
    Dim myPartCI As Spur
    ' The sketch name combines the fixed prefix with the index; for example, intIndex 3 gives
    ' "ToothSketch3".
    Dim sketchName As String = "ToothSketch" + intIndex.ToString
    ' Assigning the Object to a Spur variable raises InvalidCastException when the part passed in
    ' is not a Spur.
    myPartCI = objPartCI
    Return ""
  End Function

  Public Function UpdateSpurToothSketch(objPartCI As Object, myName As String) As Object
    Dim myPartCI As Spur
    ' Same implicit cast as above: a non-Spur argument throws before the function returns.
    myPartCI = objPartCI
    Return ""
  End Function

  Public Function UpdatePatternALL(objPartCI As Object, myName As String) As String
    Return ""
  End Function

#End Region

End Class
