' Turns the component selected in the main window's grid into CAD part files and draws tooth cut
' entities into an open CAD sketch, all driven from this dialog. CreateActiveComponent checks that
' a component is active, then picks part codes by component type and calls CreatePartInCad once
' per part; it stops at the first part that fails. CreateToothOnly works on objActiveComponent and
' objActivePosition and turns the integer result of CreateToothEntitiesOnly into a message. The
' load and option handlers each call UpdateList with the combo's current index, so the file list
' follows every change of selection, option or folder.
#Region "Imports"
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.IO
Imports System.Xml.Serialization
#End Region
Namespace Global.DraviRix

Partial Public Class frmCreateModels
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when a component is active and every part it attempts is created, and
    ''' False otherwise, because the function value is never set on the other paths. The objC
    ''' argument is replaced by the grid's selected object, so whatever the caller passes in is not
    ''' used.
    ''' </summary>
    Public Function CreateActiveComponent(ByVal objC As Object, ByVal myAP As AssyPosition, ByVal strName As String) As Boolean

        objC = objDraviRix.grdData.SelectedObject

        If ComponentActive() = ComponentActiveType.ComponentActive Then

            txtMessage.Text = "Creating " & objC.strName
            Me.StatusStrip1.Refresh()

            ' blnCreatingModel stays True while parts are built, and it is set back to False on
            ' every return path below this point.
            objDraviRix.blnCreatingModel = True

            ' The numeric last argument picks the part to build. It is 1 for the worm wheel, 2 for
            ' the worm, 10 and 11 for the ACME nut and bolt, and 12 and 13 for the cycloidal set.
            ' Any other type uses 0 and is the only case that passes strName.
            If TypeOf objC Is WormGearSet Then
                Dim myComp As WormGearSet = objC
                ' Both is true for both of these tests, so with Both the wheel is built first and
                ' then the worm.
                If myComp.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or myComp.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_Only Then 'wheel

                    'Wheel
                    If myComp.Wheel_Cut_Method = WormGearSet.CutMethod.Cavity Then
                        ' This checks for a file named with the ~$WormWheel prefix in the startup
                        ' folder. If it exists, the user is asked to close the part, and the code
                        ' goes on after OK either way.
                        Dim strFile As String = System.Windows.Forms.Application.StartupPath & "\~$WormWheel" & strPartExtension
                        If System.IO.File.Exists(strFile) = True Then
                            MessageBox.Show("The WormWheel part file is open in SOLIDWORKS.  Please close then click OK.", "DraviRix", MessageBoxButtons.OK)
                        End If
                        ' The cavity-cut wheel is built by CreateAdvanceWormGearRev1 in the
                        ' startup folder, and its result is not checked, so it never stops the
                        ' worm step.
                        CreateAdvanceWormGearRev1(objC, myAP, "", System.Windows.Forms.Application.StartupPath)

                    Else
                        If CreatePartInCad(objC, myAP, "", 1) = False Then
                            MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                            objDraviRix.blnCreatingModel = False
                            Exit Function
                        End If
                    End If
                End If
                If myComp.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both Or myComp.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_Only Then 'worm

                    If CreatePartInCad(objC, myAP, "", 2) = False Then
                        MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                        objDraviRix.blnCreatingModel = False
                        Exit Function
                    End If
                End If
            ElseIf TypeOf objC Is ACMEScrewThreadSet Then

                'Nut
                If CreatePartInCad(objC, myAP, "", 10) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                    objDraviRix.blnCreatingModel = False
                    Exit Function
                End If

                ' The nut is built first, and if it fails the bolt is not attempted.
                If CreatePartInCad(objC, myAP, "", 11) = False Then 'Bolt
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                    objDraviRix.blnCreatingModel = False
                    Exit Function
                End If


            ElseIf TypeOf objC Is CycloidalSet Then

                'Rotor
                If CreatePartInCad(objC, myAP, "", 12) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                    objDraviRix.blnCreatingModel = False
                    Exit Function
                End If

                If CreatePartInCad(objC, myAP, "", 13) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                    objDraviRix.blnCreatingModel = False
                    Exit Function
                End If

            Else

                If CreatePartInCad(objC, myAP, strName, 0) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "DraviRix", MessageBoxButtons.OK)
                    objDraviRix.blnCreatingModel = False
                    Exit Function
                End If
            End If


            ' This is reached only when every attempted part succeeded.
            objDraviRix.blnCreatingModel = False

            CreateActiveComponent = True
        End If
    End Function
    ''' <summary>
    ''' Sets the dialog result to Cancel before closing, so a caller using ShowDialog sees Cancel.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub ProgressBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cboModelCreate_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboModelCreate.DropDown

    End Sub

    ''' <summary>
    ''' Places the dialog 50 pixels right of and below the main window, selects the first combo
    ''' entry when none is selected, and builds the initial list.
    ''' </summary>
    Private Sub frmCreateModels_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If objRegistration.VerifySerialNumber = False Then
            Me.Close()
        End If


        Dim pt As Point
        pt.X = 50 + objDraviRix.Location.X
        pt.Y = 50 + objDraviRix.Location.Y
        Me.Location = pt
        If cboModelCreate.SelectedIndex < 0 Then cboModelCreate.SelectedIndex = 0
        UpdateList(cboModelCreate.SelectedIndex)
        Dim objC As Object = objDraviRix.grdData.SelectedObject
        cmdSketch.Text = "Insert Tooth Cut Entities"
        ToolTip1.SetToolTip(cmdSketch, "Draws the tooth cut entites for the current part in an open CAD sketch.")
        ' For any version other than Last_Session, the enum name is shown with underscores turned
        ' into spaces and made upper case, so a value named Xx_Yy reads "Create in XX YY".
        If objOptions.CAD_Version = Options.SWVersion.Last_Session Then
            btnOK.Text = "Create in SOLIDWORKS"
        Else
            btnOK.Text = "Create in " & UCase(Replace(objOptions.CAD_Version.ToString, "_", " "))
        End If
    End Sub

    Private Sub optCreateAllModels_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCreateAllModels.CheckedChanged
        UpdateList(cboModelCreate.SelectedIndex)
    End Sub

    Private Sub cboModelCreate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboModelCreate.SelectedIndexChanged
        UpdateList(cboModelCreate.SelectedIndex)
    End Sub

    Private Sub optCreateAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCreateAll.CheckedChanged
        UpdateList(cboModelCreate.SelectedIndex)
    End Sub

    Private Sub optCreateActiveModel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCreateActiveModel.CheckedChanged
        UpdateList(cboModelCreate.SelectedIndex)
    End Sub

    Private Sub cmdSketch_Click(sender As Object, e As EventArgs) Handles cmdSketch.Click
        Call CreateToothOnly(cmdSketch.Text)
    End Sub

    ''' <summary>
    ''' Only acts when a component is active and strCommand starts with "Insert". The button text
    ''' set at load satisfies that test.
    ''' </summary>
    Public Sub CreateToothOnly(ByVal strCommand As String)
        'Sketch tooth
        If ComponentActive() = ComponentActiveType.ComponentActive Then
            If Microsoft.VisualBasic.Left(strCommand, 6) = "Insert" Then

                Dim intAns As Short
                If TypeOf objActiveComponent Is Spur Then
                    Dim objS As Spur = objActiveComponent
                    ' With a positive shrinkage rate the user can have the tooth drawn for the
                    ' grown part. The spur's values are scaled for that one call and then put
                    ' back.
                    If objS.sngShrinkageRate > 0 Then
                        Dim dr As DialogResult = MessageBox.Show("The shrinkage rate is greater than 0." & vbCrLf & "Should the tooth cut be created with consideration of the shrinkage rate?", "DraviRix", MessageBoxButtons.YesNo)
                        If dr = DialogResult.Yes Then
                            MessageBox.Show("DraviRix does not adjust the major diameter of the CAD model.  You will need to be adjusted manually.", "DraviRix", MessageBoxButtons.OK)
                            Dim dblPD As Double = objS.dblDiametralPitch
                            Dim dblPA As Double = objS.dblPressureAngle
                            Dim sngTempMajor As Double = objS.dblMajorDiameter
                            Dim dblTempAddendum As Double = objS.dblAddendum
                            Dim bytStandard As Spur.Standards = objS.Gear_Standard
                            Dim strName As String = objS.strName
                            ' The name gets the rate added to it, for example "G1-0.0100" for a
                            ' rate of 0.01. The active position uses that name during the call,
                            ' and both are restored afterwards.
                            objS.strName = objS.strName & "-" & Format(objS.sngShrinkageRate, "0.0000")
                            objActivePosition.strComponentName = objS.strName
                            ' Gear_Standard is set to Free_Form while the changed pitch and angle
                            ' are in place, and it is restored to the saved value afterwards.
                            objS.Gear_Standard = Spur.Standards.Free_Form
                            ' The cosine of the pressure angle grows by (1 + rate). For example,
                            ' 20° at a rate of 0.01 gives cos = 0.9397 × 1.01 = 0.9491, which is
                            ' about 18.36°. Diametral pitch shrinks by (1 − rate), so 10 becomes
                            ' 9.9. Major diameter and addendum grow by (1 + rate).
                            objS.dblPressureAngle = ArcCos(Cos(objS.dblPressureAngle * PI / 180) * (1 + objS.sngShrinkageRate)) / (PI / 180)
                            objS.dblDiametralPitch = dblPD * (1 - objS.sngShrinkageRate)
                            objS.dblMajorDiameter = sngTempMajor * (1 + objS.sngShrinkageRate)
                            objS.dblAddendum *= 1 + objS.sngShrinkageRate
                            ' All saved fields are written back right after this call, so the
                            ' component's stored values are the same as before the sketch.
                            intAns = CreateToothEntitiesOnly(objActivePosition, 0)
                            objS.Gear_Standard = bytStandard
                            objS.dblDiametralPitch = dblPD
                            objS.dblPressureAngle = dblPA
                            objS.dblMajorDiameter = sngTempMajor
                            objS.dblAddendum = dblTempAddendum
                            objS.strName = strName
                            objActivePosition.strComponentName = objS.strName
                        Else
                            intAns = CreateToothEntitiesOnly(objActivePosition, 0)
                        End If
                    Else
                        intAns = CreateToothEntitiesOnly(objActivePosition, 0)
                    End If
                ElseIf TypeOf objActiveComponent Is SplineExternal Or TypeOf objActiveComponent Is SplineInternal Then
                    intAns = CreateToothEntitiesOnly(objActivePosition, 0)
                ElseIf TypeOf objActiveComponent Is Sprocket Then
                    intAns = CreateToothEntitiesOnly(objActivePosition, 0)
                Else
                    MessageBox.Show("The active component is not of a type that will have the tooth entities created.", "DraviRix", MessageBoxButtons.OK)
                    ' 91 marks a case where a message has already been shown, so the Select below
                    ' shows nothing more.
                    intAns = 91
                End If

                ' These are the result codes of CreateToothEntitiesOnly: 0 means success and 1 to
                ' 5 are the known failures. Any other value gets the generic error.
                Select Case intAns
                    Case 0
                        MessageBox.Show("The tooth cut entities were created.", "DraviRix", MessageBoxButtons.OK)
                    Case 1
                        MessageBox.Show("The CAD document must have an active sketch to create the tooth cut entities.", "DraviRix", MessageBoxButtons.OK)
                    Case 2
                        MessageBox.Show("The active CAD document is not a part document.", "DraviRix", MessageBoxButtons.OK)
                    Case 3
                        MessageBox.Show("The active DraviRix component is not a spur gear.", "DraviRix", MessageBoxButtons.OK)
                    Case 4
                        MessageBox.Show("The CAD document has a configuration with the DraviRix component name.  Delete the configuration or rename the component.", "DraviRix", MessageBoxButtons.OK)
                    Case 5
                        MessageBox.Show("The CAD program is not running.", "DraviRix", MessageBoxButtons.OK)
                    Case 91 'Do nothing, msgbox already up
                    Case Else
                        MessageBox.Show("An unknown error occured creating the tooth sketch.", "DraviRix", MessageBoxButtons.OK)
                End Select

            End If
        End If
    End Sub
    ''' <summary>
    ''' Repaints the status strip whenever the message text changes, so progress text such as
    ''' "Creating ..." shows up.
    ''' </summary>
    Private Sub txtMessage_TextChanged(sender As Object, e As EventArgs) Handles txtMessage.TextChanged
        Me.StatusStrip1.Refresh()
    End Sub

    ''' <summary>
    ''' A folder is kept only when the dialog returns OK. The list is then rebuilt to show files in
    ''' the new location.
    ''' </summary>
    Private Sub btnBrowseCadFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseCadFolder.Click
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            m_strCadFileLocation = FolderBrowserDialog1.SelectedPath
            UpdateList(cboModelCreate.SelectedIndex)
        End If
    End Sub

    Private Sub txtExistingFiles_TextChanged(sender As Object, e As EventArgs) Handles txtExistingFiles.TextChanged

    End Sub

End Class
End Namespace
