' Fills the tolerance, fit, standard and type combo boxes of the model edit form from enum values
' and from the current spline, spur and bevel objects, and reads custom property values by name.
' The two spline loaders clear their pair of boxes and branch on the spline's standard to choose
' the item set. They then preselect the value stored on the spline and relabel the captions, so
' that one pair of boxes shows either class and fit or grade and deviation. The spur and bevel
' loaders fill their lists straight from enums. The spline loaders read mySplineINT and
' mySplineEXT, so those objects must be set before either loader is called.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Partial Class frmCadEditModelsGTX

    Inherits System.Windows.Forms.Form

#Region " Variables "

#End Region
#Region " Load Combo Boxes Variable for Splines "

    ''' <summary>
    ''' Rebuilds the internal spline's class/grade and fit/deviation boxes for its current standard.
    ''' Both lists are cleared first, so calling this again after the standard changes does not pile
    ''' up duplicate items.
    ''' </summary>
    Private Sub LoadSplineINTComboBoxesVariable()
        cboSplineINTTolClassOrGradeRevised.Items.Clear()
        cboSplineINTTolFitOrDeviationRevised.Items.Clear()

        Select Case mySplineINT.Standard
            Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                For Each itm As Object In [Enum].GetValues(GetType(SplineInternal.enumTolerance_Class))
                    cboSplineINTTolClassOrGradeRevised.Items.Add(itm)
                Next
                ' Enum items display their names, so setting Text to the stored class's name shows
                ' the entry that matches the enum item added above.
                cboSplineINTTolClassOrGradeRevised.Text = mySplineINT.Tolerance_Class.ToString
                ' ANSI internal splines use only the "H" fit, so the box holds that single value
                ' and is locked.
                cboSplineINTTolFitOrDeviationRevised.Items.Add("H")
                cboSplineINTTolFitOrDeviationRevised.Text = "H"
                cboSplineINTTolFitOrDeviationRevised.Enabled = False
                lblINTFitClass_Deviation.Text = "Fit Class"
                lblINTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                For Each itm As Object In [Enum].GetValues(GetType(SplineInternal.enumTolerance_Class))
                    cboSplineINTTolClassOrGradeRevised.Items.Add(itm)
                Next
                cboSplineINTTolClassOrGradeRevised.Text = mySplineINT.Tolerance_Class.ToString
                cboSplineINTTolFitOrDeviationRevised.Items.Add("H")
                cboSplineINTTolFitOrDeviationRevised.Text = "H"
                cboSplineINTTolFitOrDeviationRevised.Enabled = False
                lblINTFitClass_Deviation.Text = "Fit Class"
                lblINTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482
                ' DIN grades run from 4 to 12, which gives nine items. The list position is the
                ' grade minus 4, so grade 7 sits at index 3. A stored grade outside 4 to 12 makes
                ' SelectedIndex throw ArgumentOutOfRangeException.
                For i As Short = 4 To 12
                    cboSplineINTTolClassOrGradeRevised.Items.Add(i)
                Next
                cboSplineINTTolClassOrGradeRevised.SelectedIndex = mySplineINT.intDINToleranceGrade - 4
                For Each itm As Object In [Enum].GetValues(GetType(SplineInternal.enmTolerance_Position))
                    cboSplineINTTolFitOrDeviationRevised.Items.Add(itm)
                Next
                cboSplineINTTolFitOrDeviationRevised.Enabled = True
                ' SelectedItem picks the entry equal to the stored deviation. If no entry is
                ' equal, nothing is selected, because the list was just rebuilt empty.
                cboSplineINTTolFitOrDeviationRevised.SelectedItem = mySplineINT.Deviation
                ' From here on, the same two boxes mean tolerance grade and deviation rather than
                ' class and fit.
                lblINTFitClass_Deviation.Text = "Deviation"
                lblINTTolClass_TolGrade.Text = "Tolerance Grade"
            Case SplineInherit.InternationalStandard.JIS_B_1603
                For Each itm As Object In [Enum].GetValues(GetType(SplineInternal.enumTolerance_ClassJIS))
                    cboSplineINTTolClassOrGradeRevised.Items.Add(itm)
                Next
                cboSplineINTTolClassOrGradeRevised.SelectedItem = mySplineINT.Tolerance_Class_JIS
                cboSplineINTTolFitOrDeviationRevised.Items.Add("H")
                cboSplineINTTolFitOrDeviationRevised.Text = "H"
                cboSplineINTTolFitOrDeviationRevised.Enabled = False
                lblINTFitClass_Deviation.Text = "Fit Class"
                lblINTTolClass_TolGrade.Text = "Tolerance Class"
            ' SAE has no class or fit choices, so each box gets a single "n/a" placeholder. The
            ' captions keep whatever text the previous standard left.
            Case SplineInherit.InternationalStandard.SAE
                cboSplineINTTolClassOrGradeRevised.Items.Add("n/a")
                cboSplineINTTolFitOrDeviationRevised.Items.Add("n/a")
                cboSplineINTTolFitOrDeviationRevised.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Works like the internal loader but for the external spline, with different fit handling.
    ''' ANSI diametral gets an "n_a" fit entry, while ANSI module and JIS list the fit class enums.
    ''' The fit box is never disabled here.
    ''' </summary>
    Private Sub LoadSplineEXTComboBoxesVariable()
        cboSplineEXTTolClassOrGradeRevised.Items.Clear()
        cboSplineEXTTolFitOrDeviationRevised.Items.Clear()

        Select Case mySplineEXT.Standard
            Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                For Each itm As Object In [Enum].GetValues(GetType(SplineExternal.enumTolerance_Class))
                    cboSplineEXTTolClassOrGradeRevised.Items.Add(itm)
                Next
                cboSplineEXTTolClassOrGradeRevised.Text = mySplineEXT.Tolerance_Class.ToString
                cboSplineEXTTolFitOrDeviationRevised.Items.Add("n_a")
                ' Selects the only item, so the fit box never shows blank for this standard.
                cboSplineEXTTolFitOrDeviationRevised.SelectedIndex = 0
                lblEXTFitClass_Deviation.Text = "Fit Class"
                lblEXTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                For Each itm As Object In [Enum].GetValues(GetType(SplineExternal.enumTolerance_Class))
                    cboSplineEXTTolClassOrGradeRevised.Items.Add(itm)
                Next
                cboSplineEXTTolClassOrGradeRevised.Text = mySplineEXT.Tolerance_Class.ToString
                For Each itm As Object In [Enum].GetValues(GetType(SplineExternal.enmSplineFitClass))
                    cboSplineEXTTolFitOrDeviationRevised.Items.Add(itm)
                Next
                cboSplineEXTTolFitOrDeviationRevised.Text = mySplineEXT.intClassFitANSI.ToString
                lblEXTFitClass_Deviation.Text = "Fit Class"
                lblEXTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482
                For i As Short = 4 To 12
                    cboSplineEXTTolClassOrGradeRevised.Items.Add(i)
                Next
                ' Same rule as the internal side: index is grade minus 4, so grade 12 is index 8.
                cboSplineEXTTolClassOrGradeRevised.SelectedIndex = mySplineEXT.intDINToleranceGrade - 4
                For Each itm As Object In [Enum].GetValues(GetType(SplineExternal.enmTolerance_Position))
                    cboSplineEXTTolFitOrDeviationRevised.Items.Add(itm)
                Next
                ' The deviation's numeric value is used as a list position. It therefore picks the
                ' item at that position, for example value 2 selects the third enum entry.
                cboSplineEXTTolFitOrDeviationRevised.SelectedIndex = mySplineEXT.Deviation
                lblEXTFitClass_Deviation.Text = "Deviation"
                lblEXTTolClass_TolGrade.Text = "Tolerance Grade"
            Case SplineInherit.InternationalStandard.JIS_B_1603
                For Each itm As Object In [Enum].GetValues(GetType(SplineExternal.enumTolerance_ClassJIS))
                    cboSplineEXTTolClassOrGradeRevised.Items.Add(itm)
                Next
                cboSplineEXTTolClassOrGradeRevised.SelectedItem = mySplineEXT.intClassToleranceJIS
                For Each itm As Object In [Enum].GetValues(GetType(SplineExternal.enmSplineFitClassJIS))
                    cboSplineEXTTolFitOrDeviationRevised.Items.Add(itm)
                Next
                cboSplineEXTTolFitOrDeviationRevised.SelectedItem = mySplineEXT.intClassFitJIS
                lblEXTFitClass_Deviation.Text = "Fit Class"
                lblEXTTolClass_TolGrade.Text = "Tolerance Class"
            Case SplineInherit.InternationalStandard.SAE
                cboSplineEXTTolClassOrGradeRevised.Items.Add("n/a")
                cboSplineEXTTolFitOrDeviationRevised.Items.Add("n/a")
        End Select
    End Sub

#End Region
#Region " Load Combo Boxes for Spur "

    ''' <summary>
    ''' Fills the spur standard, helix hand, crowning, DIN allowance, DIN tolerance and ISO accuracy
    ''' boxes from their enums and fixed ranges.
    ''' </summary>
    Private Sub LoadSpurComboBoxes()

        cboSpurStandardRevised.Items.Clear()
        cboSpurHandofHelixRevised.Items.Clear()
        cboSpurCrowningTypeRevised.Items.Clear()

        For Each Item As Object In [Enum].GetValues(GetType(Spur.Standards))
            cboSpurStandardRevised.Items.Add(Item)
        Next

        For Each Item As Object In [Enum].GetValues(GetType(HelixDirection))
            cboSpurHandofHelixRevised.Items.Add(Item)
        Next

        For Each Item As Object In [Enum].GetValues(GetType(Spur.Crowning))
            cboSpurCrowningTypeRevised.Items.Add(Item)
        Next
        ' Both statements after Then are conditional. In PRO mode the crowning type and drop
        ' become editable; otherwise they keep their designer settings.
        If DefaultGTX.PROMode = True Then cboSpurCrowningTypeRevised.Enabled = True : txtSpurCrowningDropRevised.ReadOnly = False

        For Each Item As Object In [Enum].GetValues(GetType(Spur.DINAllowanceSeries))
            ' Only allowance series values below 200 are offered. The comparison uses each enum
            ' member's underlying number.
            If Item < 200 Then cboSpurDINSeriesAllowanceRevised.Items.Add(Item)
        Next
        ' Index 0 is "none" and index k holds 20 + k, so series 25 sits at index 5.
        cboSpurDINSeriesToleranceRevised.Items.Add("none")
        For i As Short = 21 To 30
            cboSpurDINSeriesToleranceRevised.Items.Add(i.ToString)
        Next
        For Each Item As Object In [Enum].GetValues(GetType(Spur.ISO1328))
            cboISOAccuracyGradeRevised.Items.Add(Item)
        Next
    End Sub

#End Region
#Region " Load Combo Boxes for Bevel "

    ''' <summary>
    ''' Fills the bevel AGMA class, spiral hand, manufacturing method and bevel type boxes with
    ''' every member of their enums, clearing each box first.
    ''' </summary>
    Private Sub LoadBevelComboBoxes()

        cboBevelAGMAClassRevised.Items.Clear()
        cboBevelHandofSpiralRevised.Items.Clear()
        cboBevelManufacturingMethodRevised.Items.Clear()
        cboBevelTypeRevised.Items.Clear()

        For Each Item As Object In [Enum].GetValues(GetType(Bevel.AGMA))
            cboBevelAGMAClassRevised.Items.Add(Item)
        Next

        For Each Item As Object In [Enum].GetValues(GetType(Bevel.SpiralDirection))
            cboBevelHandofSpiralRevised.Items.Add(Item)
        Next

        For Each Item As Object In [Enum].GetValues(GetType(Bevel.ManuFacturingMethod))
            cboBevelManufacturingMethodRevised.Items.Add(Item)
        Next

        For Each Item As Object In [Enum].GetValues(GetType(Bevel.BevelType))
            cboBevelTypeRevised.Items.Add(Item)
        Next
    End Sub

#End Region
#Region " Retrieve Custom Info Values "

    'Retrieve STRING based Custom data
    Function RetStrCustomInfo(ByVal InfoName As String) As String
        ' Looks up the named entry in the shared custom property set and returns its Value. Any
        ' exception, such as one from a name that is not present, yields an empty string instead.
        Try
            Return Default1.objCustomPropertySet(InfoName).Value
        Catch ex As Exception
            Return ""
        End Try
    End Function

    'Retrieve DOUBLE based Custom data
    Function RetDblCustomInfo(ByVal InfoName As String) As Double
        Return 0
    End Function

#End Region
End Class
