' Connects an editing form for spur, bevel and spline models to their CAD-side lists and records.
' On load it names the active-position records after the spur and bevel gears being edited, then
' fills the combo boxes and text boxes through LinkToCAD and shows the spur in the property grid.
' LinkToCAD is the shared fill path used by both load and the link button. On closing, it restores
' the held assembly and active position if the second tab is enabled, then rebuilds the gear
' collection and refreshes the tabs.
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    Private Sub RecalculateALL_Edit()

        Call RecalculateALL()

        ' These flags are set only after RecalculateALL has run, on all five edited models.
        mySpurRevising.Recalculate = True
        mySplineEXT.Recalculate = True
        mySplineINT.Recalculate = True
        myBevelEdit01.Recalculate = True
        myBevelEdit02.Recalculate = True


    End Sub

    Private Sub btnSpurLink_Click(sender As Object, e As EventArgs) Handles btnSpurLink.Click

        Call LinkToCAD()

    End Sub

    Private Sub frmCadEditModelsGTX_FormClosing(sender As Object,  e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Item(1) is the second tab page, so the tab control must hold at least two pages or this
        ' throws.
        If tabEdit.TabPages.Item(1).Enabled = True Then
            objAssemblyDraviRix = myHoldEditAssy
            objActivePosition = myAPHold
        End If

        frmDalnoNex.colGearsRedo()

        Call UpdateTABs()

    End Sub

    Private Sub frmCadEditModelsGTX_Load(sender As Object, e As EventArgs) Handles Me.Load

        myAP.strComponentName = mySpurRevising.strName
        myAPbevel01.strComponentName = myBevelEdit01.strName
        myAPbevel02.strComponentName = myBevelEdit02.strName
        ' This pairs the two bevels by setting the second one's mate to the first one's position
        ' name.
        myAPbevel02.strMate = myAPbevel01.strName

        Call Me.LinkToCAD()

        Me.grdEditSpur.SelectedObject = mySpurRevising

        ' This keeps the spur's crowning type as it was when the form opened.
        enmCrowningHold = mySpurRevising.Crowning_Type

    End Sub


    Private Sub LinkToCAD()

        Call Me.LoadSpurComboBoxes()

        Call Me.LoadBevelComboBoxes()

        Call Me.LoadSplineEXTComboBoxes()

        Call Me.LoadSplineINTComboBoxes()

        Call Me.UpdateTextBoxesRevised()

    End Sub

    Private Sub LoadSplineEXTComboBoxes()


        ' Clearing first keeps repeated LinkToCAD calls, such as from the link button, from
        ' duplicating entries.
        Me.cboSplineEXTStandardRevised.Items.Clear()
        Me.cboSplineEXTRootAndFitRevised.Items.Clear()
        Me.cboSplineEXTManufacturingMethodDINRevised.Items.Clear()

        ' The boxed enum values themselves are added, so each list shows the member names and
        ' SelectedItem returns the enum value.
        For Each tempValue As Object In [Enum].GetValues( _
                GetType(SplineInherit.InternationalStandard))
            Me.cboSplineEXTStandardRevised.Items.Add(tempValue)
        Next

        For Each tempValue As Object In [Enum].GetValues( _
                GetType(SplineInherit.RootAndFit))
            Me.cboSplineEXTRootAndFitRevised.Items.Add(tempValue)
        Next

        For Each tempValue As Object In [Enum].GetValues( _
                GetType(SplineExternal.ManufacturingMethod))
            Me.cboSplineEXTManufacturingMethodDINRevised.Items.Add(tempValue)
        Next


        Call LoadSplineEXTComboBoxesVariable()


    End Sub

    Private Sub LoadSplineINTComboBoxes()

        ' The internal spline lists are filled the same way, except the manufacturing list comes
        ' from SplineInternal's enum.
        Me.cboSplineINTStandardRevised.Items.Clear()
        Me.cboSplineINTRootAndFitRevised.Items.Clear()
        Me.cboSplineINTManufacturingMethodDINRevised.Items.Clear()

        For Each tempValue As Object In [Enum].GetValues( _
              GetType(SplineInherit.InternationalStandard))
            Me.cboSplineINTStandardRevised.Items.Add(tempValue)
        Next

        For Each tempValue As Object In [Enum].GetValues( _
               GetType(SplineInherit.RootAndFit))
            Me.cboSplineINTRootAndFitRevised.Items.Add(tempValue)
        Next

        For Each tempValue As Object In [Enum].GetValues( _
                GetType(SplineInternal.ManufacturingMethod))
            Me.cboSplineINTManufacturingMethodDINRevised.Items.Add(tempValue)
        Next


        Call LoadSplineINTComboBoxesVariable()


    End Sub


End Class
