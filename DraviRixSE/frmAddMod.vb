' Edits the addendum modification coefficients of a pair of mating spur gears and keeps track of
' their sum. Load picks the gear with fewer teeth as the pinion (objX1) and the other as the gear
' (objX2), and saves their starting coefficients in x1hold and x2hold. The trackbar, the
' auto-adjust button and pressing Enter in a text box all write new coefficients straight into
' both gear objects and refresh the main grid and screen, so each change shows at once. Every
' close writes the hold values back, and Accept first copies the current values into them, so only
' Accept keeps the edits.
Namespace Global.DraviRixSE
Public Class frmAddMod
    Dim sngSum As Single
    Dim u As Single
    Dim objX1 As Spur = Nothing
    Dim objX2 As Spur = Nothing
    ''' <summary>
    ''' Load overwrites this with objActiveComponent, so the selection taken here when the form is
    ''' built is not what the handlers use.
    ''' </summary>
    Dim objCurrent As Object = objDraviRix.grdData.SelectedObject
    Dim objP As Object = Nothing
    Dim intMI As Short
    '
    Dim x1 As Single
    Dim x2 As Single
    Dim x3 As Single

    ''' <summary>
    ''' These hold the coefficients restored when the form closes. They start as the values found at
    ''' load, and Accept replaces them.
    ''' </summary>
    Dim x1hold As Single
    Dim x2hold As Single

    ''' <summary>
    ''' The values fill cboAutoAdjust in declaration order, so index 0, General_applications, is the
    ''' default choice.
    ''' </summary>
    Public Enum Balance
        General_applications
        Approx_equal_of_bending_strength_factors
        Approx_equal_of_ratios_of_sliding_or_slide_roll
    End Enum

    ''' <summary>
    ''' Runs for every way of closing, including Accept and Cancel, and puts the hold values back
    ''' into whichever gears were set.
    ''' </summary>
    Private Sub frmAddMod_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If objX1 IsNot Nothing Then objX1.dblAddModCoef = x1hold
        If objX2 IsNot Nothing Then objX2.dblAddModCoef = x2hold
        blnDoNotRecalculate = False
        objDraviRix.picScreen.Refresh()
    End Sub

    Private Sub frmAddMod_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim a As System.Array
        Dim b As Object
        Dim intvaluex As Short

        ' The dialog opens 150 by 50 pixels from the main window's corner.
        objCurrent = objActiveComponent
        Dim objCL As New System.Drawing.Point
        objCL.X = 150 + objDraviRix.Location.X
        objCL.Y = 50 + objDraviRix.Location.Y
        Me.Location = objCL
        '
        If TypeOf objCurrent Is Spur Then
            Dim objC As Spur = objCurrent
            ' A locked gear only triggers a message, and the dialog still lets it be edited.
            If objC.blnLocked = True Then
                Call MessageBox.Show(objC.strName + " is locked for editing.", "DraviRixSE", MessageBoxButtons.OK)
            End If
            '
            Dim objP As Object
            objP = objActivePosition.objComponentParent
            '
            If TypeOf objP Is Spur Then
                If objP.blnLocked = True Then
                    Call MessageBox.Show(objP.strName + " is locked for editing.", "DraviRixSE", MessageBoxButtons.OK)
                End If
                If objActivePosition.intMateType = MateType.Gear Then
                    ' If the teeth are 40 against 20, the 20-tooth parent becomes the pinion. When
                    ' the counts are equal, the current component is the pinion.
                    If objCurrent.intnumberofteeth > objP.intnumberofteeth Then
                        objX1 = objP
                        objX2 = objCurrent
                    Else
                        objX2 = objP
                        objX1 = objCurrent
                    End If
                    x1 = objX1.dblAddModCoef
                    x2 = objX2.dblAddModCoef
                    x1hold = x1
                    x2hold = x2
                    ' The ratio u is at least 1 because the pinion has the fewer teeth. With 40
                    ' and 20 teeth, u is 2.
                    u = objX2.intNumberOfTeeth / objX1.intNumberOfTeeth
                    sngSum = objX1.dblAddModCoef + objX2.dblAddModCoef
                    txtPinion.Text = Format(x1, "0.0000")
                    txtGear.Text = Format(x2, "0.0000")
                    txtSum.Text = Format(sngSum, "0.0000")
                    ' The trackbar position is 50 − 50·(x1 − sum). With x1 = 0.3 and sum = 0.5
                    ' this gives 60. Positions outside 0–100 leave the trackbar where it is.
                    intvaluex = CShort(50 - x1 * 50 + sngSum * 50)
                    If intvaluex <= 100 And intvaluex >= 0 Then TrackBar1.Value = intvaluex
                    btnAutoAdjust.Enabled = True
                    btnAccept.Enabled = True
                    TrackBar1.Enabled = True
                    txtSum.Enabled = True
                    txtPinion.Enabled = True
                    txtGear.Enabled = True
                    lblPinion.Text = "Pinion: z=" + objX1.intNumberOfTeeth.ToString
                    lblGear.Text = "Gear: z=" + objX2.intNumberOfTeeth.ToString
                Else
                    MessageBox.Show("The mate type of the current component must be a gear mate.", "DraviRixSE", MessageBoxButtons.OK,
                                       MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                End If
            Else
                MessageBox.Show("The mate of the current component must be a spur gear to automatically adjust the addendum.", "DraviRixSE", MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            End If
        End If
        ' The list is filled even when no gear pair was found.
        cboAutoAdjust.Items.Clear()
        a = System.Enum.GetValues(GetType(Balance))
        For Each b In a
            cboAutoAdjust.Items.Add(b)
        Next
        cboAutoAdjust.SelectedIndex = 0
    End Sub

    Private Sub btnAutoAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoAdjust.Click
        Dim intvaluex As Short
        ' The handler uses objX1 and objX2 without a null check. Load enables this button only
        ' after setting both.
        u = objX2.intNumberOfTeeth / objX1.intNumberOfTeeth
        Select Case cboAutoAdjust.SelectedItem
            Case Is = Balance.General_applications
                ' Each formula splits the current sum between the two gears. With u = 2 and sum =
                ' 0.5, x1 = (1/3)(0.5) + 0.5/3 ≈ 0.3333, which leaves the gear 0.1667.
                x1 = 1 / 3 * (1 - 1 / u) + sngSum / (1 + u)
            Case Is = Balance.Approx_equal_of_bending_strength_factors
                x1 = 1 / 2 * (1 - 1 / u) + sngSum / (1 + u)
            Case Is = Balance.Approx_equal_of_ratios_of_sliding_or_slide_roll
                Dim z As Double
                ' A zero helix angle is replaced by a small fixed angle of 0.01 before calling
                ' Formulas.Secant.
                If objX1.dblHelicalAngle = 0 Then
                    z = objX1.intNumberOfTeeth * Formulas.Secant(0.01) ^ 3
                Else
                    ' Multiplying by 0.0174532… (π/180) converts the helix angle from degrees to
                    ' radians. The tooth count is then scaled by the cube of the Secant result.
                    z = objX1.intNumberOfTeeth * Formulas.Secant(objX1.dblHelicalAngle * 0.017453292519943295) ^ 3
                End If
                ' With z = 20, u = 2 and sum = 0.5, x1 = 2/√20·0.5 + 0.1667 ≈ 0.3903.
                x1 = 2 / Math.Sqrt(z) * (1 - 1 / u) + sngSum / (1 + u)
        End Select

        ' The gear takes the rest, so x1 + x2 still equals the sum.
        x2 = sngSum - x1
        txtPinion.Text = Format(x1, "0.0000")
        txtGear.Text = Format(x2, "0.0000")
        objX1.dblAddModCoef = x1
        objX2.dblAddModCoef = x2
        intvaluex = CShort(50 - x1 * 50 + sngSum * 50)


        If intvaluex >= TrackBar1.Minimum And intvaluex <= TrackBar1.Maximum Then
            TrackBar1.Value = intvaluex
        End If
        blnDoNotRecalculate = False
        objDraviRix.grdData.Refresh()
        objDraviRix.picScreen.Refresh()
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' This restores the values before closing. FormClosing then writes the same hold values
        ' again.
        If objX1 IsNot Nothing Then objX1.dblAddModCoef = x1hold
        If objX2 IsNot Nothing Then objX2.dblAddModCoef = x2hold
        Call Me.Close()
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ' This is the inverse of the load mapping. Position 60 with sum 0.5 gives x1 = (50 −
        ' 60)/50 + 0.5 = 0.3.
        x1 = (50 - TrackBar1.Value) / 50 + sngSum
        x2 = sngSum - x1
        txtPinion.Text = Format(x1, "0.0000")
        txtGear.Text = Format(x2, "0.0000")
        objX1.dblAddModCoef = x1
        objX2.dblAddModCoef = x2
        blnDoNotRecalculate = False
        objDraviRix.grdData.Refresh()
        objDraviRix.picScreen.Refresh()
    End Sub

    Private Sub txtSum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSum.KeyPress
        Dim y As Double
        Dim blnValid As Boolean

        ' Enter applies the new sum while keeping the pinion value, so only the gear changes.
        ' Going from sum 0.5 to 0.8 with x1 = 0.3 gives x2 = 0.5. If the text is invalid, the sum
        ' stays the same, but x2 is still recomputed from it.
        If e.KeyChar = Chr(13) Then
            Dim sngpoint As Single
            sngpoint = sngSum
            ExtractSimpleValue(txtSum.Text, y, 4, blnValid)
            If blnValid Then
                sngSum = y
            End If
            x2 = sngSum - x1
            objX2.dblAddModCoef = x2
            txtGear.Text = Format(x2, "0.0000")
            blnDoNotRecalculate = False
            objDraviRix.grdData.Refresh()
            objDraviRix.picScreen.Refresh()
            ' Marking the Enter key handled stops the text box from processing it further.
            e.Handled = True
        End If
    End Sub

    Private Sub txtSum_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSum.TextChanged

    End Sub

    Private Sub txtPinion_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPinion.KeyPress
        Dim y As Double
        Dim blnValid As Boolean

        If e.KeyChar = Chr(13) Then
            ExtractSimpleValue(txtPinion.Text, y, 4, blnValid)
            ' An invalid entry keeps the previous x1. The gear is left alone, and the sum is
            ' recalculated to match.
            If blnValid Then x1 = y
            objX1.dblAddModCoef = x1
            blnDoNotRecalculate = False
            objDraviRix.grdData.Refresh()
            objDraviRix.picScreen.Refresh()
            sngSum = x1 + x2
            txtSum.Text = Format(sngSum, "0.0000")
            e.Handled = True
        End If
    End Sub

    Private Sub txtPinion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPinion.TextChanged

    End Sub

    Private Sub txtGear_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGear.KeyPress
        Dim y As Double
        Dim blnValid As Boolean

        If e.KeyChar = Chr(13) Then
            ExtractSimpleValue(txtGear.Text, y, 4, blnValid)
            ' An invalid entry keeps the previous x2. The pinion is left alone, and the sum
            ' follows.
            If blnValid Then x2 = y
            objX2.dblAddModCoef = x2
            blnDoNotRecalculate = False
            objDraviRix.grdData.Refresh()
            objDraviRix.picScreen.Refresh()

            sngSum = x1 + x2
            txtSum.Text = Format(sngSum, "0.0000")
            e.Handled = True
        End If
    End Sub


    Private Sub txtGear_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGear.TextChanged

    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        ' Copying the current values here means FormClosing writes them back unchanged, so the
        ' edits are kept.
        x1hold = x1
        x2hold = x2
        Me.Close()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPinion.Click

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblGear.Click

    End Sub
End Class
End Namespace
