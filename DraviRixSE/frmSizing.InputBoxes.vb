Namespace Global.DraviRixSE
Partial Public Class frmSizing

    ''' <summary>
    ''' Reads a number typed in a box. Group separators such as those of "30,000,000.0" are
    ''' dropped first. Returns False and leaves dblValue as it was when the text is not a number.
    ''' </summary>
    Private Function ExtractBoxValue(ByVal txt As TextBox, ByRef dblValue As Double) As Boolean
        ' Only the current culture's group separator is removed, so with en-US "30,000,000.0"
        ' becomes "30000000.0". RefreshSizing fills txtEp, txtEg and txtPSIAllowable_sac with the
        ' "#,##0.0" format, and this step lets such a refilled box be entered again as it stands.
        Dim strValue As String = Replace(txt.Text, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, "")
        Dim blnValid As Boolean
        ' ExtractSimpleValue sets blnValid, the only result the callers test. Each caller copies
        ' dblValue into a Spur only when this returns True.
        ExtractSimpleValue(strValue, dblValue, 4, blnValid)
        Return blnValid
    End Function

    ''' <summary>
    ''' The KeyPress handlers in this file share one shape: store the entry on the model, call
    ''' RefreshSizing, then mark the key handled. RefreshSizing rebuilds both sizing objects and
    ''' rewrites every box, so the typed text is replaced by the value actually stored.
    ''' </summary>
    Private Sub txtRPMp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRPMp.KeyPress
        ' Values are applied only on Enter; the property parses the text and keeps its value when
        ' the text is not a number.
        If e.KeyChar = Chr(13) Then
            ' The RPM is stored on the pinion's assembly position, not on mySpurSizingp, because
            ' RefreshSizing creates a new mySpurSizingp and takes its dblRPM from
            ' objAPSpurPinion.dblRPM. The gear's RPM comes from its own position.
            objAPSpurPinion.RPM = txtRPMp.Text
            RefreshSizing()
            ' Marking the key handled keeps the TextBox from acting on the Enter character itself.
            e.Handled = True
        End If
    End Sub

    Private Sub txtRPMp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRPMp.TextChanged

    End Sub

    ''' <summary>
    ''' Torque, horsepower and tooth load are entered only on the pinion side and go to the pinion's
    ''' sizing object. Before either object is recalculated, RefreshSizing gives the gear's sizing
    ''' object the pinion's dblToothLoad.
    ''' </summary>
    Private Sub txtTorquep_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTorquep.KeyPress
        If e.KeyChar = Chr(13) Then
            mySpurSizingp.Torque = txtTorquep.Text
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtTorquep_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTorquep.TextChanged

    End Sub

    Private Sub txtHPp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHPp.KeyPress
        If e.KeyChar = Chr(13) Then
            ' The HorsePower setter receives the raw text, and SpurSizing decides how it relates
            ' to torque, load and RPM. The refresh then rewrites txtTorquep, txtHPp and txtW, so
            ' all three show the outcome.
            mySpurSizingp.HorsePower = txtHPp.Text
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtHPp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHPp.TextChanged

    End Sub

    Private Sub txtW_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtW.KeyPress
        If e.KeyChar = Chr(13) Then
            ' The tooth load W is the tangential load Wt that RefreshSizing uses in the contact
            ' stress and in K. It is also the load copied to the gear's sizing object.
            mySpurSizingp.ToothLoad = txtW.Text
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtW_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtW.TextChanged

    End Sub

    Private Sub txtTensilePSIp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTensilePSIp.KeyPress
        If e.KeyChar = Chr(13) Then
            ' Ultimate tensile strength is kept per member, so the pinion box and the gear box
            ' each write only their own Spur.
            objSpurPinion.Tensile_Strength_Ultimate_PSI = txtTensilePSIp.Text
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtTensilePSIp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTensilePSIp.TextChanged

    End Sub

    Private Sub txtTensilePSIg_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTensilePSIg.KeyPress
        If e.KeyChar = Chr(13) Then
            ' objSpurGear is the Spur of the position chosen in the list, and objSpurPinion is the
            ' Spur of that position's parent.
            objSpurGear.Tensile_Strength_Ultimate_PSI = txtTensilePSIg.Text
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtTensilePSIg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTensilePSIg.TextChanged

    End Sub

    Private Sub txtSafePSIp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSafePSIp.KeyPress
        If e.KeyChar = Chr(13) Then
            ' Safe bending strength also belongs to one member. RefreshSizing shows it again from
            ' that Spur after the recalculation.
            objSpurPinion.Safe_Bending_Strength_PSI = txtSafePSIp.Text
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtSafePSIp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSafePSIp.TextChanged

    End Sub

    Private Sub txtSafePSIg_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSafePSIg.KeyPress
        If e.KeyChar = Chr(13) Then
            objSpurGear.Safe_Bending_Strength_PSI = txtSafePSIg.Text
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtSafePSIg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSafePSIg.TextChanged

    End Sub

    Private Sub txtup_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtup.KeyPress
        If e.KeyChar = Chr(13) Then
            ' Poisson's ratio is stored as text. RefreshSizing converts it with CDbl for Cp, where
            ' each member adds (1 - u^2)/E to the sum under the root.
            objSpurPinion.Poissons_Ratio = txtup.Text
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtup.TextChanged

    End Sub

    Private Sub txtug_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtug.KeyPress
        If e.KeyChar = Chr(13) Then
            ' A higher ratio on either member shrinks that member's term (1 - u^2)/E and so raises
            ' Cp. With u = 0.3 the term is 0.91/E.
            objSpurGear.Poissons_Ratio = txtug.Text
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtug_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtug.TextChanged

    End Sub

    Private Sub txtEp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEp.KeyPress
        ' y starts at 0 but is used only when ExtractBoxValue returns True, so a failed parse
        ' never writes 0 into the Spur.
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' Unlike the properties above that take text, the modulus is parsed here. Its box is
            ' filled with group separators, for example "30,000,000.0".
            If ExtractBoxValue(txtEp, y) Then
                objSpurPinion.sngModulusOfElasticityPSI = y
            End If
            ' The refresh runs even when the text did not parse, so the box is rewritten with the
            ' value still stored on the Spur.
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtEp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEp.TextChanged

    End Sub

    Private Sub txtEg_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEg.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            If ExtractBoxValue(txtEg, y) Then
                ' Each member keeps its own modulus. With both at 30,000,000 psi and u = 0.3,
                ' RefreshSizing gets a Cp of about 2,291.
                objSpurGear.sngModulusOfElasticityPSI = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtEg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEg.TextChanged

    End Sub

    Private Sub txtPSIAllowable_sac_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPSIAllowable_sac.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' The data sheet and Kac read the gear's allowable contact stress.
            If ExtractBoxValue(txtPSIAllowable_sac, y) Then
                objSpurGear.dblSac = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtPSIAllowable_sac_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPSIAllowable_sac.TextChanged

    End Sub

    Private Sub txtKBp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKBp.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            If ExtractBoxValue(txtKBp, y) Then
                ' KB and YN are stored per member and shown in separate pinion and gear boxes. The
                ' factors from Ko onward are different: each of their handlers writes both Spurs.
                objSpurPinion.dblKB = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtKBp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKBp.TextChanged

    End Sub

    Private Sub txtKBg_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKBg.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' objSpurGear and objSpurPinion are reassigned on every RefreshSizing from the
            ' selected position. These handlers therefore write to the pair the boxes were last
            ' filled from.
            If ExtractBoxValue(txtKBg, y) Then
                objSpurGear.dblKB = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtKBg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKBg.TextChanged

    End Sub

    Private Sub txtYNp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtYNp.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            If ExtractBoxValue(txtYNp, y) Then
                ' Only this side's YN changes; the other member keeps its value until its own box
                ' is entered.
                objSpurPinion.dblYN = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtYNp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtYNp.TextChanged

    End Sub

    Private Sub txtYNg_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtYNg.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            If ExtractBoxValue(txtYNg, y) Then
                objSpurGear.dblYN = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtYNg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtYNg.TextChanged

    End Sub

    Private Sub txtKo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKo.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' The factor is shared by the pair; SpurSizing reads the pinion's for Patp and the gear's for Patg.
            If ExtractBoxValue(txtKo, y) Then
                objSpurPinion.dblKo = y
                objSpurGear.dblKo = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtKo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKo.TextChanged

    End Sub

    Private Sub txtKv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKv.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' Kv is written to both members, like Ko. The shared boxes are refilled from the
            ' pinion's copy, so the pair stays equal as long as every write sets both.
            If ExtractBoxValue(txtKv, y) Then
                objSpurPinion.dblKv = y
                objSpurGear.dblKv = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtKv_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKv.TextChanged

    End Sub

    Private Sub txtKs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKs.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' Ks is one of the five load factors that RefreshSizing multiplies together. A change
            ' here scales sc by the square root of the ratio between the new and old value.
            If ExtractBoxValue(txtKs, y) Then
                objSpurPinion.dblKs = y
                objSpurGear.dblKs = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtKs_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKs.TextChanged

    End Sub

    Private Sub txtKm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKm.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' The box shows the stored value rounded to two places. Entering 1.234 stores 1.234 in
            ' both Spurs, but the box comes back as "1.23", and pressing Enter again on that text
            ' would store 1.23.
            If ExtractBoxValue(txtKm, y) Then
                objSpurPinion.dblKm = y
                objSpurGear.dblKm = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtKm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKm.TextChanged

    End Sub

    Private Sub txtCf_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCf.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' Cf sits under the square root of the contact stress. Doubling it raises sc by a
            ' factor of about 1.414 and halves Kac.
            If ExtractBoxValue(txtCf, y) Then
                objSpurPinion.dblCf = y
                objSpurGear.dblCf = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtCf_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCf.TextChanged

    End Sub

    Private Sub txtZN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtZN.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' ZN, CH, SH, KT and KR set the allowable contact stress in RefreshSizing. With sac at
            ' 100,000 psi and all five at 1, the allowable is 100,000 psi; SH = 1.25 lowers it to
            ' 80,000.
            If ExtractBoxValue(txtZN, y) Then
                objSpurPinion.dblZN = y
                objSpurGear.dblZN = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtZN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZN.TextChanged

    End Sub

    Private Sub txtCH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' CH multiplies the allowable stress, like ZN, and Kac grows with the square of that
            ' stress. CH = 1.1 therefore gives 1.21 times the Kac.
            If ExtractBoxValue(txtCH, y) Then
                objSpurPinion.dblCH = y
                objSpurGear.dblCH = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtCH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCH.TextChanged

    End Sub

    Private Sub txtSH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSH.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' SH divides the allowable stress, so Kac falls with its square. SH = 1.25 gives 0.64
            ' of the Kac found at SH = 1.
            If ExtractBoxValue(txtSH, y) Then
                objSpurPinion.dblSH = y
                objSpurGear.dblSH = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtSH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSH.TextChanged

    End Sub

    Private Sub txtSF_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSF.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            If ExtractBoxValue(txtSF, y) Then
                objSpurPinion.dblSF = y
                objSpurGear.dblSF = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtSF_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSF.TextChanged

    End Sub

    Private Sub txtKT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKT.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            ' KT and KR divide the allowable stress together with SH, so only their product
            ' matters. KT 1.1 with KR 1.25 divides it by 1.375.
            If ExtractBoxValue(txtKT, y) Then
                objSpurPinion.dblKT = y
                objSpurGear.dblKT = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtKT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKT.TextChanged

    End Sub

    Private Sub txtKR_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKR.KeyPress
        Dim y As Double
        If e.KeyChar = Chr(13) Then
            If ExtractBoxValue(txtKR, y) Then
                objSpurPinion.dblKR = y
                objSpurGear.dblKR = y
            End If
            RefreshSizing()
            e.Handled = True
        End If
    End Sub

    Private Sub txtKR_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKR.TextChanged

    End Sub

    Private Sub txtI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtI.TextChanged

    End Sub

    Private Sub txtLoadPAp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoadPAp.TextChanged

    End Sub

    Private Sub txtPSIActual_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPSIActual.TextChanged

    End Sub

    Private Sub txtPatp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPatp.TextChanged

    End Sub

    Private Sub txtstp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtstp.TextChanged

    End Sub

End Class
End Namespace
