Namespace Global.DraviRixSE
Partial Public Class frmSizing

    ''' <summary>
    ''' Holds the components created by the designer; Dispose releases it when the form is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets the Handles clauses of this class bind to these controls. RefreshSizing
    ''' fills the text boxes, and Load puts the loading types into the combo box.
    ''' </summary>
    Friend WithEvents cboLoadingType As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents txtHPSafeg As System.Windows.Forms.TextBox
    Friend WithEvents txtHPSafep As System.Windows.Forms.TextBox
    Friend WithEvents txtServiceFactor2001g As System.Windows.Forms.TextBox
    Friend WithEvents txtServiceFactor2001p As System.Windows.Forms.TextBox
    Friend WithEvents txtServiceFactorg As System.Windows.Forms.TextBox
    Friend WithEvents txtServiceFactorp As System.Windows.Forms.TextBox
    Friend WithEvents txtTorqueMaxp As System.Windows.Forms.TextBox

    ' The gear is the position chosen in cboAssyPositions, the pinion is the position it mates to.
    Public objSpurGear As Spur
    Public objSpurPinion As Spur
    ''' <summary>
    ''' Both positions are found again in every RefreshSizing. The gear's is found by the name
    ''' selected in cboAssyPositions, and the pinion's as that position's objParentAssyPosition.
    ''' </summary>
    Public objAPSpurGear As AssyPosition
    Public objAPSpurPinion As AssyPosition
    ''' <summary>
    ''' Every RefreshSizing replaces both objects with new ones, so a reference kept elsewhere goes
    ''' stale after the next refresh. The input handlers write to whichever objects are current.
    ''' </summary>
    Public mySpurSizingp As SpurSizing
    Public mySpurSizingg As SpurSizing

    ' Pitting resistance, AGMA 2001: Cp in sqrt(psi), K and Kac in psi, CG and F (inches) as used
    ' in sc = Cp * sqrt(Wt Ko Kv Ks Km Cf / (d F I)).
    Public dblCp As Double
    Public dblK As Double
    Public dblCG As Double
    Public dblF As Double
    Public dblKac As Double
    ''' <summary>
    ''' dblsc is the contact stress in psi shown in txtPSIActual. Comparing dblK with dblKac gives
    ''' the same verdict, because K/Kac equals (sc / allowable stress)^2.
    ''' </summary>
    Public dblsc As Double

    ' True while the form sets its own controls, so their change events do not recalculate.
    Private blnUpdating As Boolean

    ''' <summary>
    ''' InitializeComponent creates the controls; the position list and options are filled later, in
    ''' frmSizing_Load.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The Finally block lets the base class dispose even if releasing the components
            ' throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Sub frmSizing_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' intIndex stays 0 unless the active position is listed, so the first sizable mate is
        ' chosen by default.
        Dim intIndex As Integer = 0

        blnUpdating = True
        ' Index 0 and 1 are the values of Spur.intLoadingType.
        cboLoadingType.Items.Clear()
        cboLoadingType.Items.Add("Load at tip")
        cboLoadingType.Items.Add("Load at HPSTC")
        ' ckbShowParabolic_CheckedChanged stores the option before its flag test. This line
        ' therefore writes the same value back and skips the repaint.
        ckbShowParabolic.Checked = objOptions.blnShowParabolic

        ' Only gear mates between two spur gears can be sized.
        cboAssyPositions.Items.Clear()
        For Each objAP As AssyPosition In objAssemblyDraviRix.colAssyPositions
            ' Both the mated component and its parent must be Spur objects, because RefreshSizing
            ' casts each position's objComponent to Spur.
            If objAP.intMateType = MateType.Gear AndAlso TypeOf objAP.objComponent Is Spur AndAlso TypeOf objAP.objComponentParent Is Spur Then
                ' Count is read before Add, so it equals the index the name is about to get.
                If objAP Is objActivePosition Then intIndex = cboAssyPositions.Items.Count
                cboAssyPositions.Items.Add(objAP.strName)
            End If
        Next
        ' The flag is cleared before the selection is set, so that selection runs
        ' cboAssyPositions_SelectedIndexChanged in full.
        blnUpdating = False

        ' This check must come before SelectedIndex is set: with an empty list, index 0 is out of
        ' range and the setter throws.
        If cboAssyPositions.Items.Count = 0 Then
            MessageBox.Show("The assembly has no gear mate between two spur gears to size.", "DraviRixSE", MessageBoxButtons.OK)
            ' Exit Sub is needed because Close does not stop the rest of this handler.
            Me.Close()
            Exit Sub
        End If
        ' Selecting the position reads its options and runs the first calculation.
        cboAssyPositions.SelectedIndex = intIndex
    End Sub

    Private Sub frmSizing_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Invalidate paints after the form is gone, so the parabolas are no longer drawn.
        objDraviRix.picScreen.Invalidate()
    End Sub

    Private Sub cboAssyPositions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAssyPositions.SelectedIndexChanged
        If blnUpdating Then Exit Sub
        ' A name that does not resolve to a position leaves the form as it is.
        Dim objAP As AssyPosition = GetAPbyName(cboAssyPositions.SelectedItem)
        If objAP Is Nothing Then Exit Sub
        Dim objS As Spur = objAP.objComponent

        ' The boxes show what the chosen position holds.
        blnUpdating = True
        ' The controls are loaded from the position before RefreshSizing runs, because
        ' RefreshSizing writes the check boxes and loading type back into the position and Spurs.
        ' Otherwise the previous pair's options would be copied onto this one. The flag keeps each
        ' of these three changes from starting its own refresh.
        chkUseHobTip.Checked = (objAP.intUseHobTipAsMinRadius <> 0)
        chkUseAlternativeSizingMethod.Checked = (objAP.intSpurSizingMethod <> 0)
        ' A stored type of -1 clears the selection, and RefreshSizing then leaves the Spurs'
        ' loading type as it is. A value above 1 makes the setter throw.
        cboLoadingType.SelectedIndex = objS.intLoadingType
        blnUpdating = False
        RefreshSizing()
    End Sub

    Private Sub SizingOptions_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLoadingType.SelectedIndexChanged, chbMinimumToothThickness.CheckedChanged, chkUseHobTip.CheckedChanged, chkUseAlternativeSizingMethod.CheckedChanged
        ' One handler serves every sizing option, and each change reruns the whole calculation.
        If blnUpdating Then Exit Sub
        RefreshSizing()
    End Sub

    Private Sub ckbShowParabolic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbShowParabolic.CheckedChanged
        ' The option is stored before the flag test, so the main screen's setting follows the box
        ' even during an update. Only the repaint is held back.
        objOptions.blnShowParabolic = ckbShowParabolic.Checked
        If blnUpdating Then Exit Sub
        ' Refresh repaints at once, so the main screen shows or hides the parabolas as soon as the
        ' box changes.
        objDraviRix.picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the chosen pair again, rebuilds and recalculates both SpurSizing objects, works out the
    ''' pitting resistance and fills every box. Must run after any change on the main screen.
    ''' </summary>
    Public Sub RefreshSizing()
        objAPSpurGear = GetAPbyName(cboAssyPositions.SelectedItem)
        ' With nothing selected, or no position of that name, the call ends before any field or
        ' box is touched.
        If objAPSpurGear Is Nothing Then Exit Sub
        ' The pinion side is the gear position's parent, matching the filter in Load, which
        ' required the parent component to be a Spur.
        objAPSpurPinion = objAPSpurGear.objParentAssyPosition
        objSpurGear = objAPSpurGear.objComponent
        objSpurPinion = objAPSpurPinion.objComponent

        ' IIf returns Object, and the flags are stored on the gear's position as 1 or 0.
        ' cboAssyPositions_SelectedIndexChanged reads any nonzero value back as checked.
        objAPSpurGear.intUseHobTipAsMinRadius = IIf(chkUseHobTip.Checked, 1, 0)
        objAPSpurGear.intSpurSizingMethod = IIf(chkUseAlternativeSizingMethod.Checked, 1, 0)
        ' SelectedIndex is -1 when no loading type is selected, and the Spurs then keep their own
        ' values. Otherwise both members get the same type.
        If cboLoadingType.SelectedIndex >= 0 Then
            objSpurPinion.intLoadingType = cboLoadingType.SelectedIndex
            objSpurGear.intLoadingType = cboLoadingType.SelectedIndex
        End If

        ' Both sizing objects are built fresh. blnPinion picks which side's results each one
        ' produces, and each object takes its RPM from its member's own position.
        mySpurSizingp = New SpurSizing
        mySpurSizingp.myS = objSpurPinion
        mySpurSizingp.blnPinion = True
        mySpurSizingp.dblRPM = objAPSpurPinion.dblRPM
        mySpurSizingg = New SpurSizing
        mySpurSizingg.myS = objSpurGear
        mySpurSizingg.blnPinion = False
        mySpurSizingg.dblRPM = objAPSpurGear.dblRPM
        ' Both members carry the same tangential load, so the gear torque is that load times the
        ' gear's operating pitch radius.
        mySpurSizingg.dblToothLoad = mySpurSizingp.dblToothLoad

        ' Recalculate runs only after every input is set. The pitting block below reads results
        ' such as dblF and dblIGeometryFactorPitting from the pinion's object.
        mySpurSizingp.Recalculate()
        mySpurSizingg.Recalculate()

        ' Pitting resistance. Loads in lb, lengths in inches, stresses in psi. The shared factors
        ' are written to both gears, so the pinion's are read.
        Dim dblup As Double = CDbl(objSpurPinion.Poissons_Ratio)
        Dim dblug As Double = CDbl(objSpurGear.Poissons_Ratio)
        ' Cp = sqrt(1 / (pi * ((1 - up^2)/Ep + (1 - ug^2)/Eg))). With u = 0.3 and E = 30,000,000
        ' psi for both members, the sum is 6.07e-8 and Cp is about 2,291.
        dblCp = Math.Sqrt(1.0# / (Math.PI * ((1.0# - dblup ^ 2) / objSpurPinion.sngModulusOfElasticityPSI + (1.0# - dblug ^ 2) / objSpurGear.sngModulusOfElasticityPSI)))
        Dim dblWt As Double = mySpurSizingp.dblToothLoad
        ' VB's / divides as Double, so 35 and 20 teeth give mG = 1.75, not 1.
        Dim dblmG As Double = objSpurGear.intNumberOfTeeth / objSpurPinion.intNumberOfTeeth
        ' An external pair with 60 and 20 teeth gives mG = 3 and CG = 0.75; an internal pair with
        ' the same counts gives CG = 1.5. Equal counts on an internal pair make mG - 1 zero, and
        ' CG becomes infinite.
        If objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            dblCG = dblmG / (dblmG - 1.0#)
        Else
            dblCG = dblmG / (dblmG + 1.0#)
        End If
        ' Dividing by the pinion's Inch puts the face width in inches, like d below.
        dblF = mySpurSizingp.dblF / objSpurPinion.Inch
        Dim dblI As Double = mySpurSizingp.dblIGeometryFactorPitting
        ' Operating pitch diameter of the pinion.
        Dim dbld As Double = objAPSpurGear(False) / objSpurPinion.Inch
        ' The product sits under the root in sc and in the denominator of Kac. For Ko 1.25, Kv 1.1
        ' and the rest at 1, it is 1.375.
        Dim dblLoadFactors As Double = objSpurPinion.dblKo * objSpurPinion.dblKv * objSpurPinion.dblKs * objSpurPinion.dblKm * objSpurPinion.dblCf
        ' K = Wt/(d F) * (mG + 1)/mG; Kac is the K at which sc reaches the allowable stress
        ' sac ZN CH / (SH KT KR).
        dblK = dblWt / (dbld * dblF * dblCG)
        ' With Cp 2,291, the same Wt, d and F, I = 0.1 and load factors of 1, sc = 2,291 *
        ' sqrt(2,500), about 114,500 psi.
        dblsc = dblCp * Math.Sqrt(dblWt * dblLoadFactors / (dbld * dblF * dblI))
        Dim dblscAllowable As Double = objSpurGear.dblSac * objSpurPinion.dblZN * objSpurPinion.dblCH / (objSpurPinion.dblSH * objSpurPinion.dblKT * objSpurPinion.dblKR)
        ' Solving sc = allowable stress for Wt/(d F) and dividing by CG gives this Kac. With an
        ' allowable of 100,000 psi, the example above gives Kac of about 254, below K = 333, just
        ' as sc exceeds 100,000.
        dblKac = (dblscAllowable / dblCp) ^ 2 * dblI / (dblCG * dblLoadFactors)

        ' Assembly Position
        txtNumTeethp2.Text = objSpurPinion.Number_of_teeth
        txtNumTeethg2.Text = objSpurGear.Number_of_teeth
        txtCenterDistance2.Text = objAPSpurGear.Center_Distance_Actual

        ' Loading
        txtRPMp.Text = mySpurSizingp.RPM
        txtRPMg.Text = mySpurSizingg.RPM
        txtTorquep.Text = mySpurSizingp.Torque
        txtTorqueg.Text = mySpurSizingg.Torque
        txtHPp.Text = mySpurSizingp.HorsePower
        txtW.Text = mySpurSizingp.ToothLoad
        txtTensilePSIp.Text = objSpurPinion.Tensile_Strength_Ultimate_PSI
        txtTensilePSIg.Text = objSpurGear.Tensile_Strength_Ultimate_PSI
        txtSafePSIp.Text = objSpurPinion.Safe_Bending_Strength_PSI
        txtSafePSIg.Text = objSpurGear.Safe_Bending_Strength_PSI
        txtPLVp.Text = mySpurSizingp.PitchLineVelocity
        txtNumTeethp.Text = objSpurPinion.Number_of_teeth
        txtNumTeethg.Text = objSpurGear.Number_of_teeth
        txtDP.Text = objSpurPinion.Pitch_Diametral_Normal
        txtHelixAngle.Text = objSpurPinion.Helix_Angle
        txtFaceWidthp.Text = objSpurPinion.Face_Width
        txtFaceWidthg.Text = objSpurGear.Face_Width
        txtToothThicknessAreap.Text = mySpurSizingp.ToothThicknessArea
        txtToothThicknessAreag.Text = mySpurSizingg.ToothThicknessArea
        txtPSICapp.Text = mySpurSizingp.ToothThicknessPSIcap
        txtPSICapg.Text = mySpurSizingg.ToothThicknessPSIcap
        txtPSIActualp.Text = mySpurSizingp.ToothThicknessPSIactual
        txtPSIActualg.Text = mySpurSizingg.ToothThicknessPSIactual
        txtYp.Text = mySpurSizingp.Y_ToothFormFactor
        txtYg.Text = mySpurSizingg.Y_ToothFormFactor
        txtJp.Text = mySpurSizingp.J_GeometryFactorBending
        txtJg.Text = mySpurSizingg.J_GeometryFactorBending
        txtToothLoadSafep.Text = mySpurSizingp.ToothLoadSafe
        txtToothLoadSafeg.Text = mySpurSizingg.ToothLoadSafe
        ' Each side reads the property whose suffix matches its blnPinion setting: p from the
        ' pinion's object, g from the gear's.
        txtTorqueMaxp.Text = mySpurSizingp.TorqueMaxp
        txtTorqueMaxg.Text = mySpurSizingg.TorqueMaxg
        txtHPSafep.Text = mySpurSizingp.HPSafep
        txtHPSafeg.Text = mySpurSizingg.HPSafeg
        txtServiceFactorp.Text = mySpurSizingp.ServiceFactorp
        txtServiceFactorg.Text = mySpurSizingg.ServiceFactorg

        ' Factors
        txtKBp.Text = Format(objSpurPinion.dblKB, "0.00")
        txtKBg.Text = Format(objSpurGear.dblKB, "0.00")
        txtYNp.Text = Format(objSpurPinion.dblYN, "0.00")
        txtYNg.Text = Format(objSpurGear.dblYN, "0.00")
        txtKo.Text = Format(objSpurPinion.dblKo, "0.00")
        txtKv.Text = Format(objSpurPinion.dblKv, "0.00")
        txtKs.Text = Format(objSpurPinion.dblKs, "0.00")
        txtKm.Text = Format(objSpurPinion.dblKm, "0.00")
        txtCf.Text = Format(objSpurPinion.dblCf, "0.00")
        txtZN.Text = Format(objSpurPinion.dblZN, "0.00")
        txtCH.Text = Format(objSpurPinion.dblCH, "0.00")
        txtSH.Text = Format(objSpurPinion.dblSH, "0.00")
        txtSF.Text = Format(objSpurPinion.dblSF, "0.00")
        txtKT.Text = Format(objSpurPinion.dblKT, "0.00")
        txtKR.Text = Format(objSpurPinion.dblKR, "0.00")

        ' Bending Strength
        txtLoadPAp.Text = mySpurSizingp.LoadPAdeg
        txtLoadPAg.Text = mySpurSizingg.LoadPAdeg
        txthFp.Text = mySpurSizingp.hF_HeightofLewisParabola
        txthFg.Text = mySpurSizingg.hF_HeightofLewisParabola
        txtsFp.Text = mySpurSizingp.sF_ToothThicknessAtCriticalSection
        txtsFg.Text = mySpurSizingg.sF_ToothThicknessAtCriticalSection
        txtChp.Text = mySpurSizingp.Ch
        txtChg.Text = mySpurSizingg.Ch
        txtKpsip.Text = mySpurSizingp.Kpsi
        txtKpsig.Text = mySpurSizingg.Kpsi
        txtoFp.Text = mySpurSizingp.oF_MinRadOfCurvature
        txtoFg.Text = mySpurSizingg.oF_MinRadOfCurvature
        txtmNp.Text = mySpurSizingp.mN
        txtmNg.Text = mySpurSizingg.mN
        txtCVp.Text = mySpurSizingp.CV
        txtCVg.Text = mySpurSizingg.CV
        txtmFp.Text = mySpurSizingp.mF
        txtmFg.Text = mySpurSizingg.mF
        txtStressCorrectionFactorp.Text = mySpurSizingp.Kf_StressCorrectionFactor
        txtStressCorrectionFactorg.Text = mySpurSizingg.Kf_StressCorrectionFactor
        ' Stresses are shown with group separators, for example 12,345.7.
        txtstp.Text = Format(mySpurSizingp.dblst, "#,##0.0")
        txtstg.Text = Format(mySpurSizingg.dblst, "#,##0.0")
        txtPatp.Text = Format(mySpurSizingp.dblPatp, "0.000")
        txtPatg.Text = Format(mySpurSizingg.dblPatg, "0.000")
        txtServiceFactor2001p.Text = mySpurSizingp.ServiceFactor2001p
        txtServiceFactor2001g.Text = mySpurSizingg.ServiceFactor2001g

        ' Pitting Resistance
        txtup.Text = objSpurPinion.Poissons_Ratio
        txtug.Text = objSpurGear.Poissons_Ratio
        ' The modulus appears as, for example, "30,000,000.0", which is the form ExtractBoxValue
        ' accepts when the box is entered again.
        txtEp.Text = Format(objSpurPinion.sngModulusOfElasticityPSI, "#,##0.0")
        txtEg.Text = Format(objSpurGear.sngModulusOfElasticityPSI, "#,##0.0")
        txtCp.Text = Format(dblCp, "0.00")
        txtWt.Text = Format(dblWt, "0.0")
        txtK.Text = Format(dblK, "0.00")
        txtCG.Text = Format(dblCG, "0.00")
        txtF.Text = Format(dblF, "0.000")
        txtI.Text = mySpurSizingp.I_GeometryFactorPitting
        txtKac.Text = Format(dblKac, "0.00")
        txtPSIActual.Text = Format(dblsc, "#,##0.0")
        txtPSIAllowable_sac.Text = Format(objSpurGear.dblSac, "#,##0.0")

        ' The main screen draws the parabolas of these two SpurSizing objects.
        objDraviRix.picScreen.Refresh()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        RefreshSizing()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private bmpCapture As Bitmap
    Private Sub btnClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard.Click
        ' The previous capture is disposed before a new one replaces it, so only the latest bitmap
        ' is held in the field.
        If bmpCapture IsNot Nothing Then bmpCapture.Dispose()
        bmpCapture = New Bitmap(Me.Width, Me.Height)
        ' Width and Height are the outer size of the form, so the image covers the whole window,
        ' border included.
        Me.DrawToBitmap(bmpCapture, New Rectangle(0, 0, Me.Width, Me.Height))
        ' SetDataObject without the copy flag leaves the data on the clipboard only while the
        ' program runs.
        Clipboard.SetDataObject(bmpCapture)
        MessageBox.Show("The image was saved to the clipboard.", "DraviRixSE - Capture to clipboard")
    End Sub

    Private Sub mnuHelpPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpPDF.Click
        ' The manual is looked for in a Documents folder beside the program's executable.
        Dim strFilePath As String = System.IO.Path.Combine(Application.StartupPath, "Documents", "Sizing Manual.pdf")
        If System.IO.File.Exists(strFilePath) Then
            Try
                ' Where there is no shell to open a document (Mono on Linux), the desktop's opener does.
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    ' The path is wrapped in quotes so xdg-open receives it as one argument even
                    ' when it contains spaces, as this file name does.
                    System.Diagnostics.Process.Start("xdg-open", """" & strFilePath & """")
                Else
                    ' On other platforms the path itself is started, which opens it with the
                    ' program associated with the file type.
                    System.Diagnostics.Process.Start(strFilePath)
                End If
            Catch ex As Exception
                ' Any failure to start the viewer ends in the same message; the exception's own
                ' text is not shown.
                MessageBox.Show("The sizing manual could not be displayed.", "DraviRixSE", MessageBoxButtons.OK)
            End Try
        Else
            ' The message names the full path, so the user can see where the file was expected.
            MessageBox.Show("The " & strFilePath & " sizing manual could not be located.", "DraviRixSE", MessageBoxButtons.OK)
        End If
    End Sub

    Private Sub mnuToolsCreateDataSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsCreateDataSheet.Click
        ' The parent of the three data-sheet items: its drop-down opens by itself.
    End Sub

    Private Sub mnuToolsDataExcellFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsDataExcellFile.Click
        ' Each of the three items passes its file format to CreateDataFile.
        CreateDataFile(DataFileType.Excel)
    End Sub

    Private Sub mnuToolsDataTextFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsDataTextFile.Click
        CreateDataFile(DataFileType.Text)
    End Sub

    Private Sub mnuToolsDataCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsDataCSV.Click
        CreateDataFile(DataFileType.CSV)
    End Sub

    Private Sub Label29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label29.Click

    End Sub

    Private Sub Label37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label37.Click

    End Sub

End Class
End Namespace
