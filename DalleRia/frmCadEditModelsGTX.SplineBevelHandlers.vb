' Connects the spline and bevel gear editing controls on the form to the objects that hold their
' design data, and clears geometry from an Inventor sketch. Each handler reads the control's text
' or value and writes it into mySplineEXT, mySplineINT or the bevel pair
' myBevelEdit01/myBevelEdit02, then calls UpdateTextBoxesRevised so the dependent fields are
' recalculated. Text boxes commit on Enter or when focus leaves, and both routes go through the
' same LostFocus handler. For bevels, the shared flag blnBevelPinionActive decides which of the
' two edit objects is the gear being edited and which is its mate. DeleteSketchEntities empties a
' sketch, optionally keeping one dash-dotted axis line.
Imports System.Math
Imports Inventor
Imports System.Runtime.InteropServices

Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

#Region " Global Variable Declarations & Subroutines "
#End Region

#Region " Spline Form Initialization Routine - Call from PreviewSpline "

#End Region

    ''' <summary>
    ''' The new standard is written to mySplineINT before LoadSplineINTComboBoxesVariable runs, so
    ''' the standard-dependent lists are reloaded for the new standard. The combo text must match an
    ''' InternationalStandard member name exactly, because Enum.Parse is case-sensitive here and
    ''' throws ArgumentException on any other text.
    ''' </summary>
    Private Sub cboSplineINTStandardRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSplineINTStandardRevised.SelectedIndexChanged
        Dim strStandardAbbr As SplineInherit.InternationalStandard = [Enum].Parse(GetType(SplineInherit.InternationalStandard), sender.text)

        'Set the Standard to the choosen one.
        mySplineINT.Standard = strStandardAbbr
        LoadSplineINTComboBoxesVariable()
    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only if it is attached to a button with AddHandler.
    ''' It just hands off to LinkToCAD.
    ''' </summary>
    Private Sub btnSplineEXTLink_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LinkToCAD()
    End Sub

    ''' <summary>
    ''' The NumericUpDown's Decimal value reaches the tooth count through late binding, and then
    ''' every displayed result is recalculated from it.
    ''' </summary>
    Private Sub nudSplineEXTNumberofTeethRevised_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSplineEXTNumberofTeethRevised.ValueChanged
        mySplineEXT.intNumberOfTeeth = sender.value
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Enum.Parse turns the displayed item back into a RootAndFit member, so the list items must be
    ''' spelled exactly as the enum names.
    ''' </summary>
    Private Sub cboSplineEXTRootAndFitRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSplineEXTRootAndFitRevised.SelectedIndexChanged
        Dim strRootAndFit As SplineInherit.RootAndFit = [Enum].Parse(GetType(SplineInherit.RootAndFit), sender.text)

        mySplineEXT.Root_and_Fit = strRootAndFit
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' This parses into SplineExternal's own ManufacturingMethod enum, not the SplineInternal one
    ''' used by the internal spline handler.
    ''' </summary>
    Private Sub cboSplineEXTManufacturingMethodDINRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSplineEXTManufacturingMethodDINRevised.SelectedIndexChanged
        Dim enumManufacturingMethod As SplineExternal.ManufacturingMethod = [Enum].Parse(GetType(SplineExternal.ManufacturingMethod), sender.text)

        mySplineEXT.Manufacturing_Method_DIN = enumManufacturingMethod
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Enter (character 13) commits the entry at once by taking the same path as leaving the box,
    ''' so the pitch is applied without moving focus. The KeyPressEventArgs is passed on as the
    ''' plain EventArgs that the LostFocus handler takes.
    ''' </summary>
    Private Sub txtSplineEXTDiametralPitchRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTDiametralPitchRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTDiametralPitchRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The box text is handed to the external spline's diametral pitch through late binding, so any
    ''' conversion happens in that assignment, before the refresh.
    ''' </summary>
    Private Sub txtSplineEXTDiametralPitchRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiametralPitchRevised.LostFocus
        mySplineEXT.Pitch_Diametral = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSplineEXTDiametralPitchRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTDiametralPitchRevised.TextChanged
    End Sub

    ''' <summary>
    ''' Enter commits the module the same way as leaving the box.
    ''' </summary>
    Private Sub txtSplineEXTModuleRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTModuleRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTModuleRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The module text goes into the external spline's Modular property, and then dependent values
    ''' are recalculated.
    ''' </summary>
    Private Sub txtSplineEXTModuleRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTModuleRevised.LostFocus
        mySplineEXT.Modular = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSplineEXTModuleRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTModuleRevised.TextChanged
    End Sub

    ''' <summary>
    ''' Enter commits the pressure angle through the LostFocus path.
    ''' </summary>
    Private Sub txtSplineEXTPressureAngleRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTPressureAngleRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTPressureAngleRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The pressure angle text is stored on the external spline, and then the form is refreshed.
    ''' </summary>
    Private Sub txtSplineEXTPressureAngleRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTPressureAngleRevised.LostFocus
        mySplineEXT.Pressure_Angle = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSplineEXTPressureAngleRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTPressureAngleRevised.TextChanged
    End Sub

    ''' <summary>
    ''' This one combo means something different for each standard. ANSI diametral or module stores
    ''' an enumTolerance_Class, DIN 5480 or 5482 stores a numeric grade, and JIS B 1603 stores a JIS
    ''' tolerance class. For X_None nothing is stored, but the refresh still runs.
    ''' </summary>
    Private Sub cboSplineEXTTolClassOrGradeRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSplineEXTTolClassOrGradeRevised.SelectedIndexChanged

        If mySplineEXT.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Or mySplineEXT.Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
            Dim enumTolerance_Class As SplineExternal.enumTolerance_Class = [Enum].Parse(GetType(SplineExternal.enumTolerance_Class), sender.Text)
            mySplineEXT.Tolerance_Class = enumTolerance_Class
        ElseIf mySplineEXT.Standard = SplineInherit.InternationalStandard.DIN_5480 Or mySplineEXT.Standard = SplineInherit.InternationalStandard.DIN_5482 Then
            ' Val reads the leading number and never throws: "7" gives 7, "7 fine" gives 7, and
            ' text with no leading digits gives 0.
            mySplineEXT.intDINToleranceGrade = Val(sender.Text)
        ElseIf mySplineEXT.Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
            Dim enumTolerance_Class As SplineExternal.enumTolerance_ClassJIS = [Enum].Parse(GetType(SplineExternal.enumTolerance_ClassJIS), sender.Text)
            mySplineEXT.Tolerance_Class_JIS = enumTolerance_Class
        ElseIf mySplineEXT.Standard = SplineInherit.InternationalStandard.X_None Then
        End If
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' The meaning of this combo also depends on the standard. ANSI diametral stores nothing, ANSI
    ''' module stores a fit class, DIN stores a tolerance position in Deviation, and JIS stores a
    ''' JIS fit class. The refresh runs in every case.
    ''' </summary>
    Private Sub cboSplineEXTTolFitOrDeviationRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSplineEXTTolFitOrDeviationRevised.SelectedIndexChanged

        If mySplineEXT.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
        ElseIf mySplineEXT.Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
            Dim enumSplineFitClass As SplineExternal.enmSplineFitClass = [Enum].Parse(GetType(SplineExternal.enmSplineFitClass), sender.Text)
            mySplineEXT.Spline_Fit_Class = enumSplineFitClass
        ElseIf mySplineEXT.Standard = SplineInherit.InternationalStandard.DIN_5480 Or mySplineEXT.Standard = SplineInherit.InternationalStandard.DIN_5482 Then
            Dim enmTolerance_Position As SplineExternal.enmTolerance_Position = [Enum].Parse(GetType(SplineExternal.enmTolerance_Position), sender.Text)
            mySplineEXT.Deviation = DirectCast(enmTolerance_Position, SplineExternal.enmTolerance_Position)
        ElseIf mySplineEXT.Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
            Dim enmSplineFitClassJIS As SplineExternal.enmSplineFitClassJIS = [Enum].Parse(GetType(SplineExternal.enmSplineFitClassJIS), sender.Text)
            mySplineEXT.Spline_Fit_Class_JIS = enmSplineFitClassJIS
        ElseIf mySplineEXT.Standard = SplineInherit.InternationalStandard.X_None Then
        End If

        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Enter commits the length through the LostFocus path.
    ''' </summary>
    Private Sub txtSplineEXTLengthRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineEXTLengthRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineEXTLengthRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The length box sets Face_Width on the external spline.
    ''' </summary>
    Private Sub txtSplineEXTLengthRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTLengthRevised.LostFocus
        mySplineEXT.Face_Width = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSplineEXTLengthRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineEXTLengthRevised.TextChanged
    End Sub

    ''' <summary>
    ''' Like the external link button, this has no Handles clause and only calls LinkToCAD once it
    ''' has been attached.
    ''' </summary>
    Private Sub btnSplineINTLink_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LinkToCAD()
    End Sub

    ''' <summary>
    ''' The internal spline tooth count comes from its own NumericUpDown, and then all fields are
    ''' recalculated.
    ''' </summary>
    Private Sub nudSplineINTNumberofTeethRevised_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSplineINTNumberofTeethRevised.ValueChanged
        mySplineINT.intNumberOfTeeth = sender.value
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' The root and fit item text must match a SplineInherit.RootAndFit member name for Enum.Parse
    ''' to succeed.
    ''' </summary>
    Private Sub cboSplineINTRootAndFitRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSplineINTRootAndFitRevised.SelectedIndexChanged
        Dim strRootAndFit As SplineInherit.RootAndFit = [Enum].Parse(GetType(SplineInherit.RootAndFit), sender.text)

        mySplineINT.Root_and_Fit = strRootAndFit
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' This parses into SplineInternal.ManufacturingMethod, the internal counterpart of the
    ''' external spline's enum.
    ''' </summary>
    Private Sub cboSplineINTManufacturingMethodDINRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSplineINTManufacturingMethodDINRevised.SelectedIndexChanged
        Dim enumManufacturingMethod As SplineInternal.ManufacturingMethod = [Enum].Parse(GetType(SplineInternal.ManufacturingMethod), sender.text)

        mySplineINT.Manufacturing_Method_DIN = enumManufacturingMethod
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Enter commits the internal diametral pitch through the LostFocus path.
    ''' </summary>
    Private Sub txtSplineINTDiametralPitchRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTDiametralPitchRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTDiametralPitchRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The text goes to mySplineINT.Pitch_Diametral through late binding, and then the form is
    ''' refreshed.
    ''' </summary>
    Private Sub txtSplineINTDiametralPitchRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiametralPitchRevised.LostFocus
        mySplineINT.Pitch_Diametral = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSplineINTDiametralPitchRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTDiametralPitchRevised.TextChanged
    End Sub

    ''' <summary>
    ''' Enter commits the internal module through the LostFocus path.
    ''' </summary>
    Private Sub txtSplineINTModuleRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTModuleRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTModuleRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The internal module is stored from the box text, and then dependent values are recalculated.
    ''' </summary>
    Private Sub txtSplineINTModuleRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTModuleRevised.LostFocus
        mySplineINT.Modular = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSplineINTModuleRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTModuleRevised.TextChanged
    End Sub

    ''' <summary>
    ''' Enter commits the internal pressure angle through the LostFocus path.
    ''' </summary>
    Private Sub txtSplineINTPressureAngleRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTPressureAngleRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTPressureAngleRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The pressure angle text is stored on the internal spline before the refresh.
    ''' </summary>
    Private Sub txtSplineINTPressureAngleRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTPressureAngleRevised.LostFocus
        mySplineINT.Pressure_Angle = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSplineINTPressureAngleRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTPressureAngleRevised.TextChanged
    End Sub

    ''' <summary>
    ''' This follows the same per-standard choice as the external handler: an enum class for ANSI, a
    ''' Val-parsed grade for DIN 5480 or 5482, and a JIS class for JIS B 1603.
    ''' </summary>
    Private Sub cboSplineINTTolClassOrGradeRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSplineINTTolClassOrGradeRevised.SelectedIndexChanged

        If mySplineINT.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Or mySplineINT.Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
            Dim enumTolerance_Class As SplineInternal.enumTolerance_Class = [Enum].Parse(GetType(SplineInternal.enumTolerance_Class), sender.Text)
            mySplineINT.Tolerance_Class = enumTolerance_Class
        ElseIf mySplineINT.Standard = SplineInherit.InternationalStandard.DIN_5480 Or mySplineINT.Standard = SplineInherit.InternationalStandard.DIN_5482 Then
            mySplineINT.intDINToleranceGrade = Val(sender.Text)
        ElseIf mySplineINT.Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
            ' The JIS text is parsed with SplineExternal's enum and then converted by CType, which
            ' maps by underlying integer value. The internal and external JIS enums therefore need
            ' the same members with the same values, or the stored class will differ from the one
            ' shown.
            Dim enumTolerance_Class As SplineExternal.enumTolerance_ClassJIS = [Enum].Parse(GetType(SplineExternal.enumTolerance_ClassJIS), sender.Text)
            mySplineINT.Tolerance_Class_JIS = CType(enumTolerance_Class, SplineInternal.enumTolerance_ClassJIS)
        ElseIf mySplineINT.Standard = SplineInherit.InternationalStandard.X_None Then
        End If
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' On the internal side only the DIN standards store anything from this combo, as a tolerance
    ''' position in Deviation. Every other standard just refreshes.
    ''' </summary>
    Private Sub cboSplineINTTolFitOrDeviationRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSplineINTTolFitOrDeviationRevised.SelectedIndexChanged

        If mySplineINT.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
        ElseIf mySplineINT.Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
        ElseIf mySplineINT.Standard = SplineInherit.InternationalStandard.DIN_5480 Or mySplineINT.Standard = SplineInherit.InternationalStandard.DIN_5482 Then
            Dim enmTolerance_Position As SplineInternal.enmTolerance_Position = [Enum].Parse(GetType(SplineInternal.enmTolerance_Position), sender.Text)
            mySplineINT.Deviation = DirectCast(enmTolerance_Position, SplineInternal.enmTolerance_Position)
        ElseIf mySplineINT.Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
        ElseIf mySplineINT.Standard = SplineInherit.InternationalStandard.X_None Then
        End If
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Enter commits the internal length through the LostFocus path.
    ''' </summary>
    Private Sub txtSplineINTLengthRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTLengthRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtSplineINTLengthRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The length box sets Face_Width on the internal spline.
    ''' </summary>
    Private Sub txtSplineINTLengthRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTLengthRevised.LostFocus
        mySplineINT.Face_Width = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtSplineINTLengthRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTLengthRevised.TextChanged
    End Sub

    Private Sub txtSplineINTToothThicknessRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTToothThicknessRevised.TextChanged
    End Sub

    ''' <summary>
    ''' This box is the internal spline's blank diameter, as the Handles clause shows. Enter commits
    ''' it.
    ''' </summary>
    Private Sub txtBlankDiameterRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSplineINTBlankDiameterRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtBlankDiameterRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Blank_Diameter is set only on mySplineINT here, and then the dependent fields are
    ''' recalculated.
    ''' </summary>
    Private Sub txtBlankDiameterRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTBlankDiameterRevised.LostFocus
        mySplineINT.Blank_Diameter = sender.text
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBlankDiameterRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplineINTBlankDiameterRevised.TextChanged
    End Sub

#Region " Bevel Form Initialization Routine - Call from PreviewBevel "
#End Region

    ''' <summary>
    ''' The bevel type belongs to the whole pair, so both edit objects get it whichever gear is
    ''' active.
    ''' </summary>
    Private Sub cboBevelTypeRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBevelTypeRevised.SelectedIndexChanged
        Dim enumBevelType As Bevel.BevelType = [Enum].Parse(GetType(Bevel.BevelType), sender.text)

        myBevelEdit01.Bevel_Type = enumBevelType
        myBevelEdit02.Bevel_Type = enumBevelType
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' The manufacturing method is likewise written to both gears of the pair.
    ''' </summary>
    Private Sub cboBevelManufacturingMethodRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBevelManufacturingMethodRevised.SelectedIndexChanged
        Dim enumManufacturingMethod As Bevel.ManuFacturingMethod = [Enum].Parse(GetType(Bevel.ManuFacturingMethod), sender.text)

        myBevelEdit01.Manufacturing_Method = enumManufacturingMethod
        myBevelEdit02.Manufacturing_Method = enumManufacturingMethod

        If blnBevelPinionActive Then
        Else
        End If

        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' The active gear gets the chosen hand and its mate always gets the opposite. If the parsed
    ''' value is 0, the active gear (myBevelEdit01 when blnBevelPinionActive is set, otherwise
    ''' myBevelEdit02) becomes Right_Hand. Any other value makes the active gear Left_hand.
    ''' </summary>
    Private Sub cboBevelHandofSpiralRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBevelHandofSpiralRevised.SelectedIndexChanged
        Dim enmSpiralDirection As Bevel.SpiralDirection = [Enum].Parse(GetType(Bevel.SpiralDirection), sender.text)

        If blnBevelPinionActive Then
            If enmSpiralDirection = 0 Then
                myBevelEdit01.Spiral_Direction = Bevel.SpiralDirection.Right_Hand
                myBevelEdit02.Spiral_Direction = Bevel.SpiralDirection.Left_hand
            Else
                myBevelEdit01.Spiral_Direction = Bevel.SpiralDirection.Left_hand
                myBevelEdit02.Spiral_Direction = Bevel.SpiralDirection.Right_Hand
            End If
        Else
            If enmSpiralDirection = 0 Then
                myBevelEdit01.Spiral_Direction = Bevel.SpiralDirection.Left_hand
                myBevelEdit02.Spiral_Direction = Bevel.SpiralDirection.Right_Hand
            Else
                myBevelEdit01.Spiral_Direction = Bevel.SpiralDirection.Right_Hand
                myBevelEdit02.Spiral_Direction = Bevel.SpiralDirection.Left_hand
            End If
        End If

        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' The AGMA class applies only to the active gear: myBevelEdit01 when the pinion is active,
    ''' otherwise myBevelEdit02. The mate keeps its class.
    ''' </summary>
    Private Sub cboBevelAGMAClassRevised_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBevelAGMAClassRevised.SelectedIndexChanged
        Dim enumAGMA As Bevel.AGMA = [Enum].Parse(GetType(Bevel.AGMA), sender.text)

        If blnBevelPinionActive Then
            myBevelEdit01.AGMA_Class = enumAGMA
        Else
            myBevelEdit02.AGMA_Class = enumAGMA
        End If
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' The "Me" count always goes to the active gear. For example, with the pinion active, 15 here
    ''' sets myBevelEdit01 to 15 teeth.
    ''' </summary>
    Private Sub nudBevelTeethMeRevised_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudBevelTeethMeRevised.ValueChanged
        If blnBevelPinionActive Then
            myBevelEdit01.intNumberOfTeeth = sender.value
        Else
            myBevelEdit02.intNumberOfTeeth = sender.value
        End If
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' This mirrors the "Me" handler: the mate's count goes to whichever edit object is not active.
    ''' </summary>
    Private Sub nudBevelTeethMateRevised_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudBevelTeethMateRevised.ValueChanged
        If blnBevelPinionActive Then
            myBevelEdit02.intNumberOfTeeth = sender.value
        Else
            myBevelEdit01.intNumberOfTeeth = sender.value
        End If
        UpdateTextBoxesRevised()
    End Sub

    ''' <summary>
    ''' Enter commits the spiral angle through the LostFocus path.
    ''' </summary>
    Private Sub txtBevelSpiralAngleRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelSpiralAngleRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtBevelSpiralAngleRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Only the active gear's angle is taken from the box. It is written only when the text differs
    ''' from the current value after implicit conversion, so an unchanged entry leaves the property
    ''' untouched. The refresh runs either way.
    ''' </summary>
    Private Sub txtBevelSpiralAngleRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelSpiralAngleRevised.LostFocus
        If blnBevelPinionActive Then
            If myBevelEdit01.Spiral_Angle <> sender.text Then
                myBevelEdit01.Spiral_Angle = sender.text
            End If
        Else
            If myBevelEdit02.Spiral_Angle <> sender.text Then
                myBevelEdit02.Spiral_Angle = sender.text
            End If
        End If
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBevelSpiralAngleRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelSpiralAngleRevised.TextChanged
    End Sub

    ''' <summary>
    ''' Enter commits the bevel diametral pitch through the LostFocus path.
    ''' </summary>
    Private Sub txtBevelDiametralPitchRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelDiametralPitchRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtBevelDiametralPitchRevised_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The pitch is shared by the pair, so both gears get it first. Only then does
    ''' SetBevelPairProperties receive the matching pair, and the refresh runs after that.
    ''' </summary>
    Private Sub txtBevelDiametralPitchRevised_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelDiametralPitchRevised.LostFocus
        myBevelEdit01.Diametral_Pitch = sender.text
        myBevelEdit02.Diametral_Pitch = sender.text
        myAPbevel02.SetBevelPairProperties(myBevelEdit01, myBevelEdit02)
        UpdateTextBoxesRevised()
    End Sub

    Private Sub txtBevelDiametralPitchRevised_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBevelDiametralPitchRevised.TextChanged
    End Sub

    ''' <summary>
    ''' Enter commits the bevel module by calling the module box's LostFocus handler.
    ''' </summary>
    Private Sub txtBevelModuleRevised_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBevelModuleRevised.KeyPress
        If e.KeyChar = Chr(13) Then
            txtBevelModuleRevised_LostFocus(sender, e)
        End If
    End Sub

#Region " Bevel CAD Routine - Uses Bevel Form Functions"

    ''' <summary>
    ''' Deletes the lines, arcs, splines, circles and points of an Inventor sketch. If blnLeaveAxis
    ''' is set, one line survives and is given the dash-dotted style, so it can act as an axis. The
    ''' function returns False only when no sketch is given.
    ''' </summary>
    Public Function DeleteSketchEntities(ByVal objCadEditPart As Object,
                                         ByVal objSketch As Object,
                                         ByVal blnLeaveAxis As Boolean) As Boolean

        ' A Nothing sketch returns False without touching anything.
        If objSketch Is Nothing Then DeleteSketchEntities = False : Exit Function
        ' The late-bound argument is converted to Inventor.Sketch here, so an object of any other
        ' type raises before anything is deleted.
        Dim myActiveSketch As Inventor.Sketch = objSketch

        Dim mySketchLines As SketchLines = myActiveSketch.SketchLines
        Dim shtLine As SketchLine
        Dim shtLineNum As Short = 0
        Dim shtLineCount As Short = mySketchLines.Count - 1
        ' The kept position defaults to the line count. If no dash-dotted line is found, the last
        ' line is the one kept. The Short counters limit this to 32767 lines.
        Dim shtLineCountRevised As Short = mySketchLines.Count

        ' The first pass records the 1-based position of the first dash-dotted line, if there is
        ' one.
        If blnLeaveAxis Then
            For Each shtLine In mySketchLines
                shtLineNum = shtLineNum + 1
                If shtLine.LineType = LineTypeEnum.kDashDottedLineType Then
                    shtLineCountRevised = shtLineNum
                    Exit For
                End If
            Next
        End If

        ' The counter is reset so the second pass numbers lines from 1 again, matching the
        ' positions from the first pass.
        shtLineNum = 0

        For Each shtLine In mySketchLines
            shtLineNum = shtLineNum + 1
            If blnLeaveAxis = True And shtLineNum = shtLineCountRevised Then 'had to change to not use sketchlinenum as it was returning zero
                ' This re-applies the dash-dotted style, which matters for the fallback case: a
                ' plain last line kept because no axis was found becomes axis-styled.
                shtLine.LineType = LineTypeEnum.kDashDottedLineType
            Else
                shtLine.Delete()
            End If
        Next

        ' The remaining curve types are deleted after the lines, whatever blnLeaveAxis is set to.
        Dim mySketchArcs As SketchArcs = myActiveSketch.SketchArcs
        Dim shtArc As SketchArc
        For Each shtArc In mySketchArcs
            shtArc.Delete()
        Next

        Dim mySketchBSplines As SketchSplines = myActiveSketch.SketchSplines
        Dim shtBspline As SketchSpline
        For Each shtBspline In mySketchBSplines
            shtBspline.Delete()
        Next

        Dim mySketchCircles As SketchCircles = myActiveSketch.SketchCircles
        Dim skCircle As SketchCircle
        For Each skCircle In mySketchCircles
            skCircle.Delete()
        Next

        ' Points are cleared last, after the curves that use them.
        Dim mySketchPoints As SketchPoints = myActiveSketch.SketchPoints
        Dim skPoint As SketchPoint
        For Each skPoint In mySketchPoints
            ' Each point deletion is guarded, so a point that refuses deletion is left in place
            ' and the loop moves on to the next.
            Try
                skPoint.Delete()
            Catch ex As Exception
            End Try
        Next

        ' True is returned even when some points could not be deleted.
        Return True
    End Function

#End Region

End Class
