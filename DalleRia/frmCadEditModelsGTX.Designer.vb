Partial Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCadEditModelsGTX))
        Me.tabEdit = New System.Windows.Forms.TabControl()
        Me.tabSpur = New System.Windows.Forms.TabPage()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Page1 = New System.Windows.Forms.TabPage()
        Me.boxFeaturestoEdit = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkSpurUpdateBase = New System.Windows.Forms.CheckBox()
        Me.chkSpurUpdateToothPattern = New System.Windows.Forms.CheckBox()
        Me.chkSpurUpdateToothSketch = New System.Windows.Forms.CheckBox()
        Me.chkSpurUpdateToothExtrusion = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtSpurBlankODRevised = New System.Windows.Forms.TextBox()
        Me.txtSpurBlankOD = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtSpurCrowningDropRevised = New System.Windows.Forms.TextBox()
        Me.txtSpurCrowningDrop = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.cboSpurCrowningTypeRevised = New System.Windows.Forms.ComboBox()
        Me.txtSpurCrowningType = New System.Windows.Forms.TextBox()
        Me.lblSpurHandofHelix = New System.Windows.Forms.Label()
        Me.lblSpurHelicalAngle = New System.Windows.Forms.Label()
        Me.lblSpurFaceWidth = New System.Windows.Forms.Label()
        Me.lblSpurBacklash = New System.Windows.Forms.Label()
        Me.lblSpurAddMod = New System.Windows.Forms.Label()
        Me.lblSpurAddModCoef = New System.Windows.Forms.Label()
        Me.lblSpurNumberofTeeth = New System.Windows.Forms.Label()
        Me.lblSpurModuleNormal = New System.Windows.Forms.Label()
        Me.lblSpurDPn = New System.Windows.Forms.Label()
        Me.lblStandard = New System.Windows.Forms.Label()
        Me.txtSpurAddModRevised = New System.Windows.Forms.TextBox()
        Me.txtSpurAddMod = New System.Windows.Forms.TextBox()
        Me.lblRevisedValue = New System.Windows.Forms.Label()
        Me.lblCurrentValue = New System.Windows.Forms.Label()
        Me.cboSpurHandofHelixRevised = New System.Windows.Forms.ComboBox()
        Me.txtSpurFaceWidthRevised = New System.Windows.Forms.TextBox()
        Me.txtSpurFaceWidth = New System.Windows.Forms.TextBox()
        Me.cboSpurStandardRevised = New System.Windows.Forms.ComboBox()
        Me.nudSpurNumberofTeethRevised = New System.Windows.Forms.NumericUpDown()
        Me.txtSpurBacklashRevised = New System.Windows.Forms.TextBox()
        Me.txtSpurBacklash = New System.Windows.Forms.TextBox()
        Me.txtSpurStandard = New System.Windows.Forms.TextBox()
        Me.txtSpurHandofHelix = New System.Windows.Forms.TextBox()
        Me.txtSpurModuleNormalRevised = New System.Windows.Forms.TextBox()
        Me.txtSpurModuleNormal = New System.Windows.Forms.TextBox()
        Me.txtSpurHelicalAngleRevised = New System.Windows.Forms.TextBox()
        Me.txtSpurHelicalAngle = New System.Windows.Forms.TextBox()
        Me.txtSpurAddModCoefRevised = New System.Windows.Forms.TextBox()
        Me.txtSpurAddModCoef = New System.Windows.Forms.TextBox()
        Me.txtSpurNumberofTeeth = New System.Windows.Forms.TextBox()
        Me.txtSpurDPnRevised = New System.Windows.Forms.TextBox()
        Me.txtSpurDPn = New System.Windows.Forms.TextBox()
        Me.Page2 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.txtCoefficientAddendum = New System.Windows.Forms.TextBox()
        Me.txtCoefficientFilletRevised = New System.Windows.Forms.TextBox()
        Me.txtCoefficientAddendumRevised = New System.Windows.Forms.TextBox()
        Me.txtCoefficientFillet = New System.Windows.Forms.TextBox()
        Me.txtCoefficientClearance = New System.Windows.Forms.TextBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.txtCoefficientClearanceRevised = New System.Windows.Forms.TextBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.txtHobProtuberanceRevised = New System.Windows.Forms.TextBox()
        Me.txtHobProtuberance = New System.Windows.Forms.TextBox()
        Me.txtToppingAdjustmentRevised = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.txtToppingAdjustment = New System.Windows.Forms.TextBox()
        Me.txtToothTipRadiusRevised = New System.Windows.Forms.TextBox()
        Me.txtToothTipRadius = New System.Windows.Forms.TextBox()
        Me.txtTopLandRevised = New System.Windows.Forms.TextBox()
        Me.txtTopLand = New System.Windows.Forms.TextBox()
        Me.Page3 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.txtToothThicknessTransverse = New System.Windows.Forms.TextBox()
        Me.txtSpaceWidthMaximumRevised = New System.Windows.Forms.TextBox()
        Me.txtToothThicknessTransverseRevised = New System.Windows.Forms.TextBox()
        Me.txtSpaceWidthMaximum = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtToothThicknessMinimumRevised = New System.Windows.Forms.TextBox()
        Me.txtToothThicknessNormal = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.txtToothThicknessNormalRevised = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.txtSpaceWidthTransverse = New System.Windows.Forms.TextBox()
        Me.txtToothThicknessMinimum = New System.Windows.Forms.TextBox()
        Me.txtSpaceWidthTransverseRevised = New System.Windows.Forms.TextBox()
        Me.txtSpaceWidthNormalRevised = New System.Windows.Forms.TextBox()
        Me.txtSpaceWidthNormal = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtDedendumRevised = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.txtDedendum = New System.Windows.Forms.TextBox()
        Me.txtFilletRadiusRevised = New System.Windows.Forms.TextBox()
        Me.txtFilletRadius = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.txtAddendumRevised = New System.Windows.Forms.TextBox()
        Me.txtAddendum = New System.Windows.Forms.TextBox()
        Me.txtPitchDiameterRevised = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.txtPitchDiameter = New System.Windows.Forms.TextBox()
        Me.txtMinorDiameterRevised = New System.Windows.Forms.TextBox()
        Me.txtMinorDiameter = New System.Windows.Forms.TextBox()
        Me.txtMajorDiameterRevised = New System.Windows.Forms.TextBox()
        Me.txtMajorDiameter = New System.Windows.Forms.TextBox()
        Me.Tolerances = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.txtSpurISOPitchesRevised = New System.Windows.Forms.TextBox()
        Me.txtISOPitches = New System.Windows.Forms.TextBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.txtDINToleranceSeries = New System.Windows.Forms.TextBox()
        Me.txtDINAllowanceSeries = New System.Windows.Forms.TextBox()
        Me.cboSpurDINSeriesToleranceRevised = New System.Windows.Forms.ComboBox()
        Me.cboSpurDINSeriesAllowanceRevised = New System.Windows.Forms.ComboBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.txtANSIToleranceCode = New System.Windows.Forms.TextBox()
        Me.cboSpurAGMAToleranceCodeRevised = New System.Windows.Forms.ComboBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.PropertyGrid = New System.Windows.Forms.TabPage()
        Me.grdEditSpur = New System.Windows.Forms.PropertyGrid()
        Me.lblActiveConfiguration = New System.Windows.Forms.Label()
        Me.txtSpurActivePart = New System.Windows.Forms.TextBox()
        Me.tabBevel = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txtBevelPitchAngleRevised = New System.Windows.Forms.TextBox()
        Me.txtBevelPitchAngle = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtBevelKFactorRevised = New System.Windows.Forms.TextBox()
        Me.txtBevelKFactor = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtBevelSpiralAngleRevised = New System.Windows.Forms.TextBox()
        Me.txtBevelSpiralAngle = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtBevelSumOfPitchAnglesRevised = New System.Windows.Forms.TextBox()
        Me.txtBevelSumOfPitchAngles = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtBevelCrowntoBackRevised = New System.Windows.Forms.TextBox()
        Me.txtBevelCrowntoBack = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.nudBevelTeethMateRevised = New System.Windows.Forms.NumericUpDown()
        Me.txtBevelTeethMate = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBevelBacklashRevised = New System.Windows.Forms.TextBox()
        Me.txtBevelBacklash = New System.Windows.Forms.TextBox()
        Me.cboBevelHandofSpiralRevised = New System.Windows.Forms.ComboBox()
        Me.txtBevelHandofSpiral = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboBevelAGMAClassRevised = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cboBevelManufacturingMethodRevised = New System.Windows.Forms.ComboBox()
        Me.txtBevelManufacturingMethod = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtBevelToothThicknessRevised = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtBevelPressureAngleRevised = New System.Windows.Forms.TextBox()
        Me.txtBevelPressureAngle = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtBevelAGMAClass = New System.Windows.Forms.TextBox()
        Me.cboBevelTypeRevised = New System.Windows.Forms.ComboBox()
        Me.nudBevelTeethMeRevised = New System.Windows.Forms.NumericUpDown()
        Me.txtBevelType = New System.Windows.Forms.TextBox()
        Me.txtBevelToothThickness = New System.Windows.Forms.TextBox()
        Me.txtBevelModuleRevised = New System.Windows.Forms.TextBox()
        Me.txtBevelModule = New System.Windows.Forms.TextBox()
        Me.txtBevelFaceWidthRevised = New System.Windows.Forms.TextBox()
        Me.txtBevelFaceWidth = New System.Windows.Forms.TextBox()
        Me.txtBevelTeethMe = New System.Windows.Forms.TextBox()
        Me.txtBevelDiametralPitchRevised = New System.Windows.Forms.TextBox()
        Me.txtBevelDiametralPitch = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtBevelActivePart = New System.Windows.Forms.TextBox()
        Me.tabSplineEXT = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.txtSplineEXTDiameterMinorMinimumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTDiameterMinorMinimum = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtSplineEXTDiameterMinorMaximumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTDiameterMinorMaximum = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtSplineEXTDiameterMajorMinimumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTDiameterMajorMinimum = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtSplineEXTDiameterMajorMaximumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTDiameterMajorMaximum = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txtSplineEXTToothThicknessEffectiveMaximumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTToothThicknessEffectiveMaximum = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.txtSplineEXTToothThicknessEffectiveMinimumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTToothThicknessEffectiveMinimum = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.txtSplineEXTToothThicknessActualMaximumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTToothThicknessActualMaximum = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.txtSplineEXTToothThicknessActualMinimumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTToothThicknessActualMinimum = New System.Windows.Forms.TextBox()
        Me.cboSplineEXTManufacturingMethodDINRevised = New System.Windows.Forms.ComboBox()
        Me.txtSplineEXTManufacturingMethodDIN = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboSplineEXTTolFitOrDeviationRevised = New System.Windows.Forms.ComboBox()
        Me.cboSplineEXTTolClassOrGradeRevised = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblEXTFitClass_Deviation = New System.Windows.Forms.Label()
        Me.lblEXTTolClass_TolGrade = New System.Windows.Forms.Label()
        Me.cboSplineEXTRootAndFitRevised = New System.Windows.Forms.ComboBox()
        Me.txtSplineEXTRootAndFit = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSplineEXTToothThicknessRevised = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSplineEXTPressureAngleRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTPressureAngle = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboSplineEXTTolFitOrDeviation = New System.Windows.Forms.TextBox()
        Me.cboSplineEXTStandardRevised = New System.Windows.Forms.ComboBox()
        Me.nudSplineEXTNumberofTeethRevised = New System.Windows.Forms.NumericUpDown()
        Me.cboSplineEXTTolClassOrGrade = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTStandard = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTToothThickness = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTModuleRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTModule = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTLengthRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTLength = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTNumberofTeeth = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTDiametralPitchRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineEXTDiametralPitch = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtSplineEXTActivePart = New System.Windows.Forms.TextBox()
        Me.tabSplineINT = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtSplineINTDiameterMinorMinimumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTDiameterMinorMinimum = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtSplineINTDiameterMinorMaximumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTDiameterMinorMaximum = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtSplineINTDiameterMajorMinimumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTDiameterMajorMinimum = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txtSplineINTDiameterMajorMaximumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTDiameterMajorMaximum = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtSplineINTSpaceWidthEffectiveMaximumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTSpaceWidthEffectiveMaximum = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtSplineINTSpaceWidthEffectiveMinimumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTSpaceWidthEffectiveMinimum = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtSplineINTSpaceWidthActualMaximumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTSpaceWidthActualMaximum = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtSplineINTSpaceWidthActualMinimumRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTSpaceWidthActualMinimum = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSplineINTBlankDiameterRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTBlankDiameter = New System.Windows.Forms.TextBox()
        Me.cboSplineINTManufacturingMethodDINRevised = New System.Windows.Forms.ComboBox()
        Me.txtSplineINTManufacturingMethodDIN = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboSplineINTTolFitOrDeviationRevised = New System.Windows.Forms.ComboBox()
        Me.cboSplineINTTolClassOrGradeRevised = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblINTFitClass_Deviation = New System.Windows.Forms.Label()
        Me.lblINTTolClass_TolGrade = New System.Windows.Forms.Label()
        Me.cboSplineINTRootAndFitRevised = New System.Windows.Forms.ComboBox()
        Me.txtSplineINTRootAndFit = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtSplineINTToothThicknessRevised = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtSplineINTPressureAngleRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTPressureAngle = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtSplineINTTolFitOrDeviation = New System.Windows.Forms.TextBox()
        Me.cboSplineINTStandardRevised = New System.Windows.Forms.ComboBox()
        Me.nudSplineINTNumberofTeethRevised = New System.Windows.Forms.NumericUpDown()
        Me.txtSplineINTTolClassOrGrade = New System.Windows.Forms.TextBox()
        Me.txtSplineINTStandard = New System.Windows.Forms.TextBox()
        Me.txtSplineINTToothThickness = New System.Windows.Forms.TextBox()
        Me.txtSplineINTModuleRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTModule = New System.Windows.Forms.TextBox()
        Me.txtSplineINTLengthRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTLength = New System.Windows.Forms.TextBox()
        Me.txtSplineINTNumberofTeeth = New System.Windows.Forms.TextBox()
        Me.txtSplineINTDiametralPitchRevised = New System.Windows.Forms.TextBox()
        Me.txtSplineINTDiametralPitch = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtSplineINTActivePart = New System.Windows.Forms.TextBox()
        Me.btnSpurLink = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnUpdateAll = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtISOAccuracyGrade = New System.Windows.Forms.TextBox()
        Me.cboISOAccuracyGradeRevised = New System.Windows.Forms.ComboBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.tabEdit.SuspendLayout()
        Me.tabSpur.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Page1.SuspendLayout()
        Me.boxFeaturestoEdit.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.nudSpurNumberofTeethRevised, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Page2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Page3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Tolerances.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.PropertyGrid.SuspendLayout()
        Me.tabBevel.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudBevelTeethMateRevised, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBevelTeethMeRevised, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSplineEXT.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudSplineEXTNumberofTeethRevised, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSplineINT.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nudSplineINTNumberofTeethRevised, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabEdit
        '
        Me.tabEdit.Controls.Add(Me.tabSpur)
        Me.tabEdit.Controls.Add(Me.tabBevel)
        Me.tabEdit.Controls.Add(Me.tabSplineEXT)
        Me.tabEdit.Controls.Add(Me.tabSplineINT)
        resources.ApplyResources(Me.tabEdit, "tabEdit")
        Me.tabEdit.Name = "tabEdit"
        Me.tabEdit.SelectedIndex = 0
        '
        'tabSpur
        '
        Me.tabSpur.Controls.Add(Me.TabControl1)
        Me.tabSpur.Controls.Add(Me.lblActiveConfiguration)
        Me.tabSpur.Controls.Add(Me.txtSpurActivePart)
        resources.ApplyResources(Me.tabSpur, "tabSpur")
        Me.tabSpur.Name = "tabSpur"
        Me.tabSpur.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Page1)
        Me.TabControl1.Controls.Add(Me.Page2)
        Me.TabControl1.Controls.Add(Me.Page3)
        Me.TabControl1.Controls.Add(Me.Tolerances)
        Me.TabControl1.Controls.Add(Me.PropertyGrid)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'Page1
        '
        Me.Page1.Controls.Add(Me.boxFeaturestoEdit)
        resources.ApplyResources(Me.Page1, "Page1")
        Me.Page1.Name = "Page1"
        Me.Page1.UseVisualStyleBackColor = True
        '
        'boxFeaturestoEdit
        '
        Me.boxFeaturestoEdit.Controls.Add(Me.GroupBox4)
        Me.boxFeaturestoEdit.Controls.Add(Me.Label48)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurBlankODRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurBlankOD)
        Me.boxFeaturestoEdit.Controls.Add(Me.Label47)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurCrowningDropRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurCrowningDrop)
        Me.boxFeaturestoEdit.Controls.Add(Me.Label46)
        Me.boxFeaturestoEdit.Controls.Add(Me.cboSpurCrowningTypeRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurCrowningType)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblSpurHandofHelix)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblSpurHelicalAngle)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblSpurFaceWidth)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblSpurBacklash)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblSpurAddMod)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblSpurAddModCoef)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblSpurNumberofTeeth)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblSpurModuleNormal)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblSpurDPn)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblStandard)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurAddModRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurAddMod)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblRevisedValue)
        Me.boxFeaturestoEdit.Controls.Add(Me.lblCurrentValue)
        Me.boxFeaturestoEdit.Controls.Add(Me.cboSpurHandofHelixRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurFaceWidthRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurFaceWidth)
        Me.boxFeaturestoEdit.Controls.Add(Me.cboSpurStandardRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.nudSpurNumberofTeethRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurBacklashRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurBacklash)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurStandard)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurHandofHelix)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurModuleNormalRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurModuleNormal)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurHelicalAngleRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurHelicalAngle)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurAddModCoefRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurAddModCoef)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurNumberofTeeth)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurDPnRevised)
        Me.boxFeaturestoEdit.Controls.Add(Me.txtSpurDPn)
        resources.ApplyResources(Me.boxFeaturestoEdit, "boxFeaturestoEdit")
        Me.boxFeaturestoEdit.Name = "boxFeaturestoEdit"
        Me.boxFeaturestoEdit.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkSpurUpdateBase)
        Me.GroupBox4.Controls.Add(Me.chkSpurUpdateToothPattern)
        Me.GroupBox4.Controls.Add(Me.chkSpurUpdateToothSketch)
        Me.GroupBox4.Controls.Add(Me.chkSpurUpdateToothExtrusion)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'chkSpurUpdateBase
        '
        resources.ApplyResources(Me.chkSpurUpdateBase, "chkSpurUpdateBase")
        Me.chkSpurUpdateBase.Name = "chkSpurUpdateBase"
        Me.chkSpurUpdateBase.UseVisualStyleBackColor = True
        '
        'chkSpurUpdateToothPattern
        '
        resources.ApplyResources(Me.chkSpurUpdateToothPattern, "chkSpurUpdateToothPattern")
        Me.chkSpurUpdateToothPattern.Name = "chkSpurUpdateToothPattern"
        Me.chkSpurUpdateToothPattern.UseVisualStyleBackColor = True
        '
        'chkSpurUpdateToothSketch
        '
        resources.ApplyResources(Me.chkSpurUpdateToothSketch, "chkSpurUpdateToothSketch")
        Me.chkSpurUpdateToothSketch.Name = "chkSpurUpdateToothSketch"
        Me.chkSpurUpdateToothSketch.UseVisualStyleBackColor = True
        '
        'chkSpurUpdateToothExtrusion
        '
        resources.ApplyResources(Me.chkSpurUpdateToothExtrusion, "chkSpurUpdateToothExtrusion")
        Me.chkSpurUpdateToothExtrusion.Name = "chkSpurUpdateToothExtrusion"
        Me.chkSpurUpdateToothExtrusion.UseVisualStyleBackColor = True
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'txtSpurBlankODRevised
        '
        resources.ApplyResources(Me.txtSpurBlankODRevised, "txtSpurBlankODRevised")
        Me.txtSpurBlankODRevised.Name = "txtSpurBlankODRevised"
        Me.txtSpurBlankODRevised.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.txtSpurBlankODRevised, resources.GetString("txtSpurBlankODRevised.ToolTip"))
        '
        'txtSpurBlankOD
        '
        resources.ApplyResources(Me.txtSpurBlankOD, "txtSpurBlankOD")
        Me.txtSpurBlankOD.Name = "txtSpurBlankOD"
        Me.txtSpurBlankOD.ReadOnly = True
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'txtSpurCrowningDropRevised
        '
        resources.ApplyResources(Me.txtSpurCrowningDropRevised, "txtSpurCrowningDropRevised")
        Me.txtSpurCrowningDropRevised.Name = "txtSpurCrowningDropRevised"
        Me.txtSpurCrowningDropRevised.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.txtSpurCrowningDropRevised, resources.GetString("txtSpurCrowningDropRevised.ToolTip"))
        '
        'txtSpurCrowningDrop
        '
        resources.ApplyResources(Me.txtSpurCrowningDrop, "txtSpurCrowningDrop")
        Me.txtSpurCrowningDrop.Name = "txtSpurCrowningDrop"
        Me.txtSpurCrowningDrop.ReadOnly = True
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'cboSpurCrowningTypeRevised
        '
        resources.ApplyResources(Me.cboSpurCrowningTypeRevised, "cboSpurCrowningTypeRevised")
        Me.cboSpurCrowningTypeRevised.FormattingEnabled = True
        Me.cboSpurCrowningTypeRevised.Name = "cboSpurCrowningTypeRevised"
        Me.ToolTip1.SetToolTip(Me.cboSpurCrowningTypeRevised, resources.GetString("cboSpurCrowningTypeRevised.ToolTip"))
        '
        'txtSpurCrowningType
        '
        resources.ApplyResources(Me.txtSpurCrowningType, "txtSpurCrowningType")
        Me.txtSpurCrowningType.Name = "txtSpurCrowningType"
        Me.txtSpurCrowningType.ReadOnly = True
        '
        'lblSpurHandofHelix
        '
        resources.ApplyResources(Me.lblSpurHandofHelix, "lblSpurHandofHelix")
        Me.lblSpurHandofHelix.Name = "lblSpurHandofHelix"
        '
        'lblSpurHelicalAngle
        '
        resources.ApplyResources(Me.lblSpurHelicalAngle, "lblSpurHelicalAngle")
        Me.lblSpurHelicalAngle.Name = "lblSpurHelicalAngle"
        '
        'lblSpurFaceWidth
        '
        resources.ApplyResources(Me.lblSpurFaceWidth, "lblSpurFaceWidth")
        Me.lblSpurFaceWidth.Name = "lblSpurFaceWidth"
        '
        'lblSpurBacklash
        '
        resources.ApplyResources(Me.lblSpurBacklash, "lblSpurBacklash")
        Me.lblSpurBacklash.Name = "lblSpurBacklash"
        '
        'lblSpurAddMod
        '
        resources.ApplyResources(Me.lblSpurAddMod, "lblSpurAddMod")
        Me.lblSpurAddMod.Name = "lblSpurAddMod"
        '
        'lblSpurAddModCoef
        '
        resources.ApplyResources(Me.lblSpurAddModCoef, "lblSpurAddModCoef")
        Me.lblSpurAddModCoef.Name = "lblSpurAddModCoef"
        '
        'lblSpurNumberofTeeth
        '
        resources.ApplyResources(Me.lblSpurNumberofTeeth, "lblSpurNumberofTeeth")
        Me.lblSpurNumberofTeeth.Name = "lblSpurNumberofTeeth"
        '
        'lblSpurModuleNormal
        '
        resources.ApplyResources(Me.lblSpurModuleNormal, "lblSpurModuleNormal")
        Me.lblSpurModuleNormal.Name = "lblSpurModuleNormal"
        '
        'lblSpurDPn
        '
        resources.ApplyResources(Me.lblSpurDPn, "lblSpurDPn")
        Me.lblSpurDPn.Name = "lblSpurDPn"
        '
        'lblStandard
        '
        resources.ApplyResources(Me.lblStandard, "lblStandard")
        Me.lblStandard.Name = "lblStandard"
        '
        'txtSpurAddModRevised
        '
        resources.ApplyResources(Me.txtSpurAddModRevised, "txtSpurAddModRevised")
        Me.txtSpurAddModRevised.Name = "txtSpurAddModRevised"
        '
        'txtSpurAddMod
        '
        resources.ApplyResources(Me.txtSpurAddMod, "txtSpurAddMod")
        Me.txtSpurAddMod.Name = "txtSpurAddMod"
        Me.txtSpurAddMod.ReadOnly = True
        '
        'lblRevisedValue
        '
        resources.ApplyResources(Me.lblRevisedValue, "lblRevisedValue")
        Me.lblRevisedValue.Name = "lblRevisedValue"
        '
        'lblCurrentValue
        '
        resources.ApplyResources(Me.lblCurrentValue, "lblCurrentValue")
        Me.lblCurrentValue.Name = "lblCurrentValue"
        '
        'cboSpurHandofHelixRevised
        '
        Me.cboSpurHandofHelixRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSpurHandofHelixRevised, "cboSpurHandofHelixRevised")
        Me.cboSpurHandofHelixRevised.Name = "cboSpurHandofHelixRevised"
        '
        'txtSpurFaceWidthRevised
        '
        resources.ApplyResources(Me.txtSpurFaceWidthRevised, "txtSpurFaceWidthRevised")
        Me.txtSpurFaceWidthRevised.Name = "txtSpurFaceWidthRevised"
        '
        'txtSpurFaceWidth
        '
        resources.ApplyResources(Me.txtSpurFaceWidth, "txtSpurFaceWidth")
        Me.txtSpurFaceWidth.Name = "txtSpurFaceWidth"
        Me.txtSpurFaceWidth.ReadOnly = True
        '
        'cboSpurStandardRevised
        '
        Me.cboSpurStandardRevised.DropDownWidth = 200
        Me.cboSpurStandardRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSpurStandardRevised, "cboSpurStandardRevised")
        Me.cboSpurStandardRevised.Name = "cboSpurStandardRevised"
        '
        'nudSpurNumberofTeethRevised
        '
        resources.ApplyResources(Me.nudSpurNumberofTeethRevised, "nudSpurNumberofTeethRevised")
        Me.nudSpurNumberofTeethRevised.Name = "nudSpurNumberofTeethRevised"
        '
        'txtSpurBacklashRevised
        '
        resources.ApplyResources(Me.txtSpurBacklashRevised, "txtSpurBacklashRevised")
        Me.txtSpurBacklashRevised.Name = "txtSpurBacklashRevised"
        '
        'txtSpurBacklash
        '
        resources.ApplyResources(Me.txtSpurBacklash, "txtSpurBacklash")
        Me.txtSpurBacklash.Name = "txtSpurBacklash"
        Me.txtSpurBacklash.ReadOnly = True
        '
        'txtSpurStandard
        '
        resources.ApplyResources(Me.txtSpurStandard, "txtSpurStandard")
        Me.txtSpurStandard.Name = "txtSpurStandard"
        Me.txtSpurStandard.ReadOnly = True
        '
        'txtSpurHandofHelix
        '
        resources.ApplyResources(Me.txtSpurHandofHelix, "txtSpurHandofHelix")
        Me.txtSpurHandofHelix.Name = "txtSpurHandofHelix"
        Me.txtSpurHandofHelix.ReadOnly = True
        '
        'txtSpurModuleNormalRevised
        '
        resources.ApplyResources(Me.txtSpurModuleNormalRevised, "txtSpurModuleNormalRevised")
        Me.txtSpurModuleNormalRevised.Name = "txtSpurModuleNormalRevised"
        '
        'txtSpurModuleNormal
        '
        resources.ApplyResources(Me.txtSpurModuleNormal, "txtSpurModuleNormal")
        Me.txtSpurModuleNormal.Name = "txtSpurModuleNormal"
        Me.txtSpurModuleNormal.ReadOnly = True
        '
        'txtSpurHelicalAngleRevised
        '
        resources.ApplyResources(Me.txtSpurHelicalAngleRevised, "txtSpurHelicalAngleRevised")
        Me.txtSpurHelicalAngleRevised.Name = "txtSpurHelicalAngleRevised"
        '
        'txtSpurHelicalAngle
        '
        resources.ApplyResources(Me.txtSpurHelicalAngle, "txtSpurHelicalAngle")
        Me.txtSpurHelicalAngle.Name = "txtSpurHelicalAngle"
        Me.txtSpurHelicalAngle.ReadOnly = True
        '
        'txtSpurAddModCoefRevised
        '
        resources.ApplyResources(Me.txtSpurAddModCoefRevised, "txtSpurAddModCoefRevised")
        Me.txtSpurAddModCoefRevised.Name = "txtSpurAddModCoefRevised"
        '
        'txtSpurAddModCoef
        '
        resources.ApplyResources(Me.txtSpurAddModCoef, "txtSpurAddModCoef")
        Me.txtSpurAddModCoef.Name = "txtSpurAddModCoef"
        Me.txtSpurAddModCoef.ReadOnly = True
        '
        'txtSpurNumberofTeeth
        '
        resources.ApplyResources(Me.txtSpurNumberofTeeth, "txtSpurNumberofTeeth")
        Me.txtSpurNumberofTeeth.Name = "txtSpurNumberofTeeth"
        Me.txtSpurNumberofTeeth.ReadOnly = True
        '
        'txtSpurDPnRevised
        '
        resources.ApplyResources(Me.txtSpurDPnRevised, "txtSpurDPnRevised")
        Me.txtSpurDPnRevised.Name = "txtSpurDPnRevised"
        '
        'txtSpurDPn
        '
        resources.ApplyResources(Me.txtSpurDPn, "txtSpurDPn")
        Me.txtSpurDPn.Name = "txtSpurDPn"
        Me.txtSpurDPn.ReadOnly = True
        '
        'Page2
        '
        Me.Page2.Controls.Add(Me.GroupBox7)
        Me.Page2.Controls.Add(Me.GroupBox5)
        resources.ApplyResources(Me.Page2, "Page2")
        Me.Page2.Name = "Page2"
        Me.Page2.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label85)
        Me.GroupBox7.Controls.Add(Me.txtCoefficientAddendum)
        Me.GroupBox7.Controls.Add(Me.txtCoefficientFilletRevised)
        Me.GroupBox7.Controls.Add(Me.txtCoefficientAddendumRevised)
        Me.GroupBox7.Controls.Add(Me.txtCoefficientFillet)
        Me.GroupBox7.Controls.Add(Me.txtCoefficientClearance)
        Me.GroupBox7.Controls.Add(Me.Label86)
        Me.GroupBox7.Controls.Add(Me.txtCoefficientClearanceRevised)
        Me.GroupBox7.Controls.Add(Me.Label87)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Label85
        '
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.Name = "Label85"
        '
        'txtCoefficientAddendum
        '
        resources.ApplyResources(Me.txtCoefficientAddendum, "txtCoefficientAddendum")
        Me.txtCoefficientAddendum.Name = "txtCoefficientAddendum"
        Me.txtCoefficientAddendum.ReadOnly = True
        '
        'txtCoefficientFilletRevised
        '
        resources.ApplyResources(Me.txtCoefficientFilletRevised, "txtCoefficientFilletRevised")
        Me.txtCoefficientFilletRevised.Name = "txtCoefficientFilletRevised"
        Me.txtCoefficientFilletRevised.ReadOnly = True
        '
        'txtCoefficientAddendumRevised
        '
        resources.ApplyResources(Me.txtCoefficientAddendumRevised, "txtCoefficientAddendumRevised")
        Me.txtCoefficientAddendumRevised.Name = "txtCoefficientAddendumRevised"
        Me.txtCoefficientAddendumRevised.ReadOnly = True
        '
        'txtCoefficientFillet
        '
        resources.ApplyResources(Me.txtCoefficientFillet, "txtCoefficientFillet")
        Me.txtCoefficientFillet.Name = "txtCoefficientFillet"
        Me.txtCoefficientFillet.ReadOnly = True
        '
        'txtCoefficientClearance
        '
        resources.ApplyResources(Me.txtCoefficientClearance, "txtCoefficientClearance")
        Me.txtCoefficientClearance.Name = "txtCoefficientClearance"
        Me.txtCoefficientClearance.ReadOnly = True
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Name = "Label86"
        '
        'txtCoefficientClearanceRevised
        '
        resources.ApplyResources(Me.txtCoefficientClearanceRevised, "txtCoefficientClearanceRevised")
        Me.txtCoefficientClearanceRevised.Name = "txtCoefficientClearanceRevised"
        Me.txtCoefficientClearanceRevised.ReadOnly = True
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Name = "Label87"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label70)
        Me.GroupBox5.Controls.Add(Me.txtHobProtuberanceRevised)
        Me.GroupBox5.Controls.Add(Me.txtHobProtuberance)
        Me.GroupBox5.Controls.Add(Me.txtToppingAdjustmentRevised)
        Me.GroupBox5.Controls.Add(Me.Label65)
        Me.GroupBox5.Controls.Add(Me.Label66)
        Me.GroupBox5.Controls.Add(Me.Label67)
        Me.GroupBox5.Controls.Add(Me.Label68)
        Me.GroupBox5.Controls.Add(Me.Label69)
        Me.GroupBox5.Controls.Add(Me.txtToppingAdjustment)
        Me.GroupBox5.Controls.Add(Me.txtToothTipRadiusRevised)
        Me.GroupBox5.Controls.Add(Me.txtToothTipRadius)
        Me.GroupBox5.Controls.Add(Me.txtTopLandRevised)
        Me.GroupBox5.Controls.Add(Me.txtTopLand)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"
        '
        'txtHobProtuberanceRevised
        '
        resources.ApplyResources(Me.txtHobProtuberanceRevised, "txtHobProtuberanceRevised")
        Me.txtHobProtuberanceRevised.Name = "txtHobProtuberanceRevised"
        '
        'txtHobProtuberance
        '
        resources.ApplyResources(Me.txtHobProtuberance, "txtHobProtuberance")
        Me.txtHobProtuberance.Name = "txtHobProtuberance"
        Me.txtHobProtuberance.ReadOnly = True
        '
        'txtToppingAdjustmentRevised
        '
        resources.ApplyResources(Me.txtToppingAdjustmentRevised, "txtToppingAdjustmentRevised")
        Me.txtToppingAdjustmentRevised.Name = "txtToppingAdjustmentRevised"
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.Name = "Label65"
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.Name = "Label67"
        '
        'Label68
        '
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.Name = "Label68"
        '
        'Label69
        '
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        '
        'txtToppingAdjustment
        '
        resources.ApplyResources(Me.txtToppingAdjustment, "txtToppingAdjustment")
        Me.txtToppingAdjustment.Name = "txtToppingAdjustment"
        Me.txtToppingAdjustment.ReadOnly = True
        '
        'txtToothTipRadiusRevised
        '
        resources.ApplyResources(Me.txtToothTipRadiusRevised, "txtToothTipRadiusRevised")
        Me.txtToothTipRadiusRevised.Name = "txtToothTipRadiusRevised"
        '
        'txtToothTipRadius
        '
        resources.ApplyResources(Me.txtToothTipRadius, "txtToothTipRadius")
        Me.txtToothTipRadius.Name = "txtToothTipRadius"
        Me.txtToothTipRadius.ReadOnly = True
        '
        'txtTopLandRevised
        '
        resources.ApplyResources(Me.txtTopLandRevised, "txtTopLandRevised")
        Me.txtTopLandRevised.Name = "txtTopLandRevised"
        Me.txtTopLandRevised.ReadOnly = True
        '
        'txtTopLand
        '
        resources.ApplyResources(Me.txtTopLand, "txtTopLand")
        Me.txtTopLand.Name = "txtTopLand"
        Me.txtTopLand.ReadOnly = True
        '
        'Page3
        '
        Me.Page3.Controls.Add(Me.GroupBox8)
        Me.Page3.Controls.Add(Me.GroupBox6)
        resources.ApplyResources(Me.Page3, "Page3")
        Me.Page3.Name = "Page3"
        Me.Page3.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label81)
        Me.GroupBox8.Controls.Add(Me.txtToothThicknessTransverse)
        Me.GroupBox8.Controls.Add(Me.txtSpaceWidthMaximumRevised)
        Me.GroupBox8.Controls.Add(Me.txtToothThicknessTransverseRevised)
        Me.GroupBox8.Controls.Add(Me.txtSpaceWidthMaximum)
        Me.GroupBox8.Controls.Add(Me.Label78)
        Me.GroupBox8.Controls.Add(Me.txtToothThicknessMinimumRevised)
        Me.GroupBox8.Controls.Add(Me.txtToothThicknessNormal)
        Me.GroupBox8.Controls.Add(Me.Label82)
        Me.GroupBox8.Controls.Add(Me.txtToothThicknessNormalRevised)
        Me.GroupBox8.Controls.Add(Me.Label83)
        Me.GroupBox8.Controls.Add(Me.Label77)
        Me.GroupBox8.Controls.Add(Me.Label84)
        Me.GroupBox8.Controls.Add(Me.txtSpaceWidthTransverse)
        Me.GroupBox8.Controls.Add(Me.txtToothThicknessMinimum)
        Me.GroupBox8.Controls.Add(Me.txtSpaceWidthTransverseRevised)
        Me.GroupBox8.Controls.Add(Me.txtSpaceWidthNormalRevised)
        Me.GroupBox8.Controls.Add(Me.txtSpaceWidthNormal)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Name = "Label81"
        '
        'txtToothThicknessTransverse
        '
        resources.ApplyResources(Me.txtToothThicknessTransverse, "txtToothThicknessTransverse")
        Me.txtToothThicknessTransverse.Name = "txtToothThicknessTransverse"
        Me.txtToothThicknessTransverse.ReadOnly = True
        '
        'txtSpaceWidthMaximumRevised
        '
        resources.ApplyResources(Me.txtSpaceWidthMaximumRevised, "txtSpaceWidthMaximumRevised")
        Me.txtSpaceWidthMaximumRevised.Name = "txtSpaceWidthMaximumRevised"
        Me.txtSpaceWidthMaximumRevised.ReadOnly = True
        '
        'txtToothThicknessTransverseRevised
        '
        resources.ApplyResources(Me.txtToothThicknessTransverseRevised, "txtToothThicknessTransverseRevised")
        Me.txtToothThicknessTransverseRevised.Name = "txtToothThicknessTransverseRevised"
        Me.txtToothThicknessTransverseRevised.ReadOnly = True
        '
        'txtSpaceWidthMaximum
        '
        resources.ApplyResources(Me.txtSpaceWidthMaximum, "txtSpaceWidthMaximum")
        Me.txtSpaceWidthMaximum.Name = "txtSpaceWidthMaximum"
        Me.txtSpaceWidthMaximum.ReadOnly = True
        '
        'Label78
        '
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.Name = "Label78"
        '
        'txtToothThicknessMinimumRevised
        '
        resources.ApplyResources(Me.txtToothThicknessMinimumRevised, "txtToothThicknessMinimumRevised")
        Me.txtToothThicknessMinimumRevised.Name = "txtToothThicknessMinimumRevised"
        Me.txtToothThicknessMinimumRevised.ReadOnly = True
        '
        'txtToothThicknessNormal
        '
        resources.ApplyResources(Me.txtToothThicknessNormal, "txtToothThicknessNormal")
        Me.txtToothThicknessNormal.Name = "txtToothThicknessNormal"
        Me.txtToothThicknessNormal.ReadOnly = True
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        '
        'txtToothThicknessNormalRevised
        '
        resources.ApplyResources(Me.txtToothThicknessNormalRevised, "txtToothThicknessNormalRevised")
        Me.txtToothThicknessNormalRevised.Name = "txtToothThicknessNormalRevised"
        Me.txtToothThicknessNormalRevised.ReadOnly = True
        '
        'Label83
        '
        resources.ApplyResources(Me.Label83, "Label83")
        Me.Label83.Name = "Label83"
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.Name = "Label77"
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Name = "Label84"
        '
        'txtSpaceWidthTransverse
        '
        resources.ApplyResources(Me.txtSpaceWidthTransverse, "txtSpaceWidthTransverse")
        Me.txtSpaceWidthTransverse.Name = "txtSpaceWidthTransverse"
        Me.txtSpaceWidthTransverse.ReadOnly = True
        '
        'txtToothThicknessMinimum
        '
        resources.ApplyResources(Me.txtToothThicknessMinimum, "txtToothThicknessMinimum")
        Me.txtToothThicknessMinimum.Name = "txtToothThicknessMinimum"
        Me.txtToothThicknessMinimum.ReadOnly = True
        '
        'txtSpaceWidthTransverseRevised
        '
        resources.ApplyResources(Me.txtSpaceWidthTransverseRevised, "txtSpaceWidthTransverseRevised")
        Me.txtSpaceWidthTransverseRevised.Name = "txtSpaceWidthTransverseRevised"
        Me.txtSpaceWidthTransverseRevised.ReadOnly = True
        '
        'txtSpaceWidthNormalRevised
        '
        resources.ApplyResources(Me.txtSpaceWidthNormalRevised, "txtSpaceWidthNormalRevised")
        Me.txtSpaceWidthNormalRevised.Name = "txtSpaceWidthNormalRevised"
        Me.txtSpaceWidthNormalRevised.ReadOnly = True
        '
        'txtSpaceWidthNormal
        '
        resources.ApplyResources(Me.txtSpaceWidthNormal, "txtSpaceWidthNormal")
        Me.txtSpaceWidthNormal.Name = "txtSpaceWidthNormal"
        Me.txtSpaceWidthNormal.ReadOnly = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtDedendumRevised)
        Me.GroupBox6.Controls.Add(Me.Label79)
        Me.GroupBox6.Controls.Add(Me.Label80)
        Me.GroupBox6.Controls.Add(Me.txtDedendum)
        Me.GroupBox6.Controls.Add(Me.txtFilletRadiusRevised)
        Me.GroupBox6.Controls.Add(Me.txtFilletRadius)
        Me.GroupBox6.Controls.Add(Me.Label71)
        Me.GroupBox6.Controls.Add(Me.txtAddendumRevised)
        Me.GroupBox6.Controls.Add(Me.txtAddendum)
        Me.GroupBox6.Controls.Add(Me.txtPitchDiameterRevised)
        Me.GroupBox6.Controls.Add(Me.Label72)
        Me.GroupBox6.Controls.Add(Me.Label73)
        Me.GroupBox6.Controls.Add(Me.Label74)
        Me.GroupBox6.Controls.Add(Me.Label75)
        Me.GroupBox6.Controls.Add(Me.Label76)
        Me.GroupBox6.Controls.Add(Me.txtPitchDiameter)
        Me.GroupBox6.Controls.Add(Me.txtMinorDiameterRevised)
        Me.GroupBox6.Controls.Add(Me.txtMinorDiameter)
        Me.GroupBox6.Controls.Add(Me.txtMajorDiameterRevised)
        Me.GroupBox6.Controls.Add(Me.txtMajorDiameter)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'txtDedendumRevised
        '
        resources.ApplyResources(Me.txtDedendumRevised, "txtDedendumRevised")
        Me.txtDedendumRevised.Name = "txtDedendumRevised"
        Me.txtDedendumRevised.ReadOnly = True
        '
        'Label79
        '
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.Name = "Label79"
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.Name = "Label80"
        '
        'txtDedendum
        '
        resources.ApplyResources(Me.txtDedendum, "txtDedendum")
        Me.txtDedendum.Name = "txtDedendum"
        Me.txtDedendum.ReadOnly = True
        '
        'txtFilletRadiusRevised
        '
        resources.ApplyResources(Me.txtFilletRadiusRevised, "txtFilletRadiusRevised")
        Me.txtFilletRadiusRevised.Name = "txtFilletRadiusRevised"
        Me.txtFilletRadiusRevised.ReadOnly = True
        '
        'txtFilletRadius
        '
        resources.ApplyResources(Me.txtFilletRadius, "txtFilletRadius")
        Me.txtFilletRadius.Name = "txtFilletRadius"
        Me.txtFilletRadius.ReadOnly = True
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        '
        'txtAddendumRevised
        '
        resources.ApplyResources(Me.txtAddendumRevised, "txtAddendumRevised")
        Me.txtAddendumRevised.Name = "txtAddendumRevised"
        Me.txtAddendumRevised.ReadOnly = True
        '
        'txtAddendum
        '
        resources.ApplyResources(Me.txtAddendum, "txtAddendum")
        Me.txtAddendum.Name = "txtAddendum"
        Me.txtAddendum.ReadOnly = True
        '
        'txtPitchDiameterRevised
        '
        resources.ApplyResources(Me.txtPitchDiameterRevised, "txtPitchDiameterRevised")
        Me.txtPitchDiameterRevised.Name = "txtPitchDiameterRevised"
        Me.txtPitchDiameterRevised.ReadOnly = True
        '
        'Label72
        '
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.Name = "Label72"
        '
        'Label73
        '
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.Name = "Label73"
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Name = "Label74"
        '
        'Label75
        '
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.Name = "Label75"
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Name = "Label76"
        '
        'txtPitchDiameter
        '
        resources.ApplyResources(Me.txtPitchDiameter, "txtPitchDiameter")
        Me.txtPitchDiameter.Name = "txtPitchDiameter"
        Me.txtPitchDiameter.ReadOnly = True
        '
        'txtMinorDiameterRevised
        '
        resources.ApplyResources(Me.txtMinorDiameterRevised, "txtMinorDiameterRevised")
        Me.txtMinorDiameterRevised.Name = "txtMinorDiameterRevised"
        Me.txtMinorDiameterRevised.ReadOnly = True
        '
        'txtMinorDiameter
        '
        resources.ApplyResources(Me.txtMinorDiameter, "txtMinorDiameter")
        Me.txtMinorDiameter.Name = "txtMinorDiameter"
        Me.txtMinorDiameter.ReadOnly = True
        '
        'txtMajorDiameterRevised
        '
        resources.ApplyResources(Me.txtMajorDiameterRevised, "txtMajorDiameterRevised")
        Me.txtMajorDiameterRevised.Name = "txtMajorDiameterRevised"
        Me.txtMajorDiameterRevised.ReadOnly = True
        '
        'txtMajorDiameter
        '
        resources.ApplyResources(Me.txtMajorDiameter, "txtMajorDiameter")
        Me.txtMajorDiameter.Name = "txtMajorDiameter"
        Me.txtMajorDiameter.ReadOnly = True
        '
        'Tolerances
        '
        Me.Tolerances.Controls.Add(Me.GroupBox11)
        Me.Tolerances.Controls.Add(Me.GroupBox10)
        Me.Tolerances.Controls.Add(Me.GroupBox9)
        resources.ApplyResources(Me.Tolerances, "Tolerances")
        Me.Tolerances.Name = "Tolerances"
        Me.Tolerances.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.txtISOAccuracyGrade)
        Me.GroupBox11.Controls.Add(Me.cboISOAccuracyGradeRevised)
        Me.GroupBox11.Controls.Add(Me.Label89)
        Me.GroupBox11.Controls.Add(Me.txtSpurISOPitchesRevised)
        Me.GroupBox11.Controls.Add(Me.txtISOPitches)
        Me.GroupBox11.Controls.Add(Me.Label93)
        resources.ApplyResources(Me.GroupBox11, "GroupBox11")
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.TabStop = False
        '
        'txtSpurISOPitchesRevised
        '
        resources.ApplyResources(Me.txtSpurISOPitchesRevised, "txtSpurISOPitchesRevised")
        Me.txtSpurISOPitchesRevised.Name = "txtSpurISOPitchesRevised"
        '
        'txtISOPitches
        '
        resources.ApplyResources(Me.txtISOPitches, "txtISOPitches")
        Me.txtISOPitches.Name = "txtISOPitches"
        Me.txtISOPitches.ReadOnly = True
        '
        'Label93
        '
        resources.ApplyResources(Me.Label93, "Label93")
        Me.Label93.Name = "Label93"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.txtDINToleranceSeries)
        Me.GroupBox10.Controls.Add(Me.txtDINAllowanceSeries)
        Me.GroupBox10.Controls.Add(Me.cboSpurDINSeriesToleranceRevised)
        Me.GroupBox10.Controls.Add(Me.cboSpurDINSeriesAllowanceRevised)
        Me.GroupBox10.Controls.Add(Me.Label91)
        Me.GroupBox10.Controls.Add(Me.Label90)
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
        '
        'txtDINToleranceSeries
        '
        resources.ApplyResources(Me.txtDINToleranceSeries, "txtDINToleranceSeries")
        Me.txtDINToleranceSeries.Name = "txtDINToleranceSeries"
        Me.txtDINToleranceSeries.ReadOnly = True
        '
        'txtDINAllowanceSeries
        '
        resources.ApplyResources(Me.txtDINAllowanceSeries, "txtDINAllowanceSeries")
        Me.txtDINAllowanceSeries.Name = "txtDINAllowanceSeries"
        Me.txtDINAllowanceSeries.ReadOnly = True
        '
        'cboSpurDINSeriesToleranceRevised
        '
        Me.cboSpurDINSeriesToleranceRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSpurDINSeriesToleranceRevised, "cboSpurDINSeriesToleranceRevised")
        Me.cboSpurDINSeriesToleranceRevised.Name = "cboSpurDINSeriesToleranceRevised"
        '
        'cboSpurDINSeriesAllowanceRevised
        '
        Me.cboSpurDINSeriesAllowanceRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSpurDINSeriesAllowanceRevised, "cboSpurDINSeriesAllowanceRevised")
        Me.cboSpurDINSeriesAllowanceRevised.Name = "cboSpurDINSeriesAllowanceRevised"
        '
        'Label91
        '
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.Name = "Label91"
        '
        'Label90
        '
        resources.ApplyResources(Me.Label90, "Label90")
        Me.Label90.Name = "Label90"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.txtANSIToleranceCode)
        Me.GroupBox9.Controls.Add(Me.cboSpurAGMAToleranceCodeRevised)
        Me.GroupBox9.Controls.Add(Me.Label88)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'txtANSIToleranceCode
        '
        resources.ApplyResources(Me.txtANSIToleranceCode, "txtANSIToleranceCode")
        Me.txtANSIToleranceCode.Name = "txtANSIToleranceCode"
        Me.txtANSIToleranceCode.ReadOnly = True
        '
        'cboSpurAGMAToleranceCodeRevised
        '
        Me.cboSpurAGMAToleranceCodeRevised.FormattingEnabled = True
        Me.cboSpurAGMAToleranceCodeRevised.Items.AddRange(New Object() {resources.GetString("cboSpurAGMAToleranceCodeRevised.Items"), resources.GetString("cboSpurAGMAToleranceCodeRevised.Items1"), resources.GetString("cboSpurAGMAToleranceCodeRevised.Items2"), resources.GetString("cboSpurAGMAToleranceCodeRevised.Items3")})
        resources.ApplyResources(Me.cboSpurAGMAToleranceCodeRevised, "cboSpurAGMAToleranceCodeRevised")
        Me.cboSpurAGMAToleranceCodeRevised.Name = "cboSpurAGMAToleranceCodeRevised"
        '
        'Label88
        '
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.Name = "Label88"
        '
        'PropertyGrid
        '
        Me.PropertyGrid.Controls.Add(Me.grdEditSpur)
        resources.ApplyResources(Me.PropertyGrid, "PropertyGrid")
        Me.PropertyGrid.Name = "PropertyGrid"
        Me.PropertyGrid.UseVisualStyleBackColor = True
        '
        'grdEditSpur
        '
        resources.ApplyResources(Me.grdEditSpur, "grdEditSpur")
        Me.grdEditSpur.Name = "grdEditSpur"
        '
        'lblActiveConfiguration
        '
        resources.ApplyResources(Me.lblActiveConfiguration, "lblActiveConfiguration")
        Me.lblActiveConfiguration.Name = "lblActiveConfiguration"
        '
        'txtSpurActivePart
        '
        resources.ApplyResources(Me.txtSpurActivePart, "txtSpurActivePart")
        Me.txtSpurActivePart.Name = "txtSpurActivePart"
        Me.txtSpurActivePart.ReadOnly = True
        '
        'tabBevel
        '
        Me.tabBevel.Controls.Add(Me.GroupBox3)
        Me.tabBevel.Controls.Add(Me.Label40)
        Me.tabBevel.Controls.Add(Me.txtBevelActivePart)
        resources.ApplyResources(Me.tabBevel, "tabBevel")
        Me.tabBevel.Name = "tabBevel"
        Me.tabBevel.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label45)
        Me.GroupBox3.Controls.Add(Me.txtBevelPitchAngleRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelPitchAngle)
        Me.GroupBox3.Controls.Add(Me.Label44)
        Me.GroupBox3.Controls.Add(Me.txtBevelKFactorRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelKFactor)
        Me.GroupBox3.Controls.Add(Me.Label43)
        Me.GroupBox3.Controls.Add(Me.txtBevelSpiralAngleRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelSpiralAngle)
        Me.GroupBox3.Controls.Add(Me.Label42)
        Me.GroupBox3.Controls.Add(Me.txtBevelSumOfPitchAnglesRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelSumOfPitchAngles)
        Me.GroupBox3.Controls.Add(Me.Label41)
        Me.GroupBox3.Controls.Add(Me.txtBevelCrowntoBackRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelCrowntoBack)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.nudBevelTeethMateRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelTeethMate)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txtBevelBacklashRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelBacklash)
        Me.GroupBox3.Controls.Add(Me.cboBevelHandofSpiralRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelHandofSpiral)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.cboBevelAGMAClassRevised)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.cboBevelManufacturingMethodRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelManufacturingMethod)
        Me.GroupBox3.Controls.Add(Me.Label32)
        Me.GroupBox3.Controls.Add(Me.Label33)
        Me.GroupBox3.Controls.Add(Me.txtBevelToothThicknessRevised)
        Me.GroupBox3.Controls.Add(Me.Label34)
        Me.GroupBox3.Controls.Add(Me.Label35)
        Me.GroupBox3.Controls.Add(Me.Label36)
        Me.GroupBox3.Controls.Add(Me.Label37)
        Me.GroupBox3.Controls.Add(Me.txtBevelPressureAngleRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelPressureAngle)
        Me.GroupBox3.Controls.Add(Me.Label38)
        Me.GroupBox3.Controls.Add(Me.Label39)
        Me.GroupBox3.Controls.Add(Me.txtBevelAGMAClass)
        Me.GroupBox3.Controls.Add(Me.cboBevelTypeRevised)
        Me.GroupBox3.Controls.Add(Me.nudBevelTeethMeRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelType)
        Me.GroupBox3.Controls.Add(Me.txtBevelToothThickness)
        Me.GroupBox3.Controls.Add(Me.txtBevelModuleRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelModule)
        Me.GroupBox3.Controls.Add(Me.txtBevelFaceWidthRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelFaceWidth)
        Me.GroupBox3.Controls.Add(Me.txtBevelTeethMe)
        Me.GroupBox3.Controls.Add(Me.txtBevelDiametralPitchRevised)
        Me.GroupBox3.Controls.Add(Me.txtBevelDiametralPitch)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'txtBevelPitchAngleRevised
        '
        resources.ApplyResources(Me.txtBevelPitchAngleRevised, "txtBevelPitchAngleRevised")
        Me.txtBevelPitchAngleRevised.Name = "txtBevelPitchAngleRevised"
        Me.txtBevelPitchAngleRevised.ReadOnly = True
        '
        'txtBevelPitchAngle
        '
        resources.ApplyResources(Me.txtBevelPitchAngle, "txtBevelPitchAngle")
        Me.txtBevelPitchAngle.Name = "txtBevelPitchAngle"
        Me.txtBevelPitchAngle.ReadOnly = True
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'txtBevelKFactorRevised
        '
        resources.ApplyResources(Me.txtBevelKFactorRevised, "txtBevelKFactorRevised")
        Me.txtBevelKFactorRevised.Name = "txtBevelKFactorRevised"
        Me.txtBevelKFactorRevised.ReadOnly = True
        '
        'txtBevelKFactor
        '
        resources.ApplyResources(Me.txtBevelKFactor, "txtBevelKFactor")
        Me.txtBevelKFactor.Name = "txtBevelKFactor"
        Me.txtBevelKFactor.ReadOnly = True
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        '
        'txtBevelSpiralAngleRevised
        '
        resources.ApplyResources(Me.txtBevelSpiralAngleRevised, "txtBevelSpiralAngleRevised")
        Me.txtBevelSpiralAngleRevised.Name = "txtBevelSpiralAngleRevised"
        '
        'txtBevelSpiralAngle
        '
        resources.ApplyResources(Me.txtBevelSpiralAngle, "txtBevelSpiralAngle")
        Me.txtBevelSpiralAngle.Name = "txtBevelSpiralAngle"
        Me.txtBevelSpiralAngle.ReadOnly = True
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'txtBevelSumOfPitchAnglesRevised
        '
        resources.ApplyResources(Me.txtBevelSumOfPitchAnglesRevised, "txtBevelSumOfPitchAnglesRevised")
        Me.txtBevelSumOfPitchAnglesRevised.Name = "txtBevelSumOfPitchAnglesRevised"
        '
        'txtBevelSumOfPitchAngles
        '
        resources.ApplyResources(Me.txtBevelSumOfPitchAngles, "txtBevelSumOfPitchAngles")
        Me.txtBevelSumOfPitchAngles.Name = "txtBevelSumOfPitchAngles"
        Me.txtBevelSumOfPitchAngles.ReadOnly = True
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'txtBevelCrowntoBackRevised
        '
        resources.ApplyResources(Me.txtBevelCrowntoBackRevised, "txtBevelCrowntoBackRevised")
        Me.txtBevelCrowntoBackRevised.Name = "txtBevelCrowntoBackRevised"
        '
        'txtBevelCrowntoBack
        '
        resources.ApplyResources(Me.txtBevelCrowntoBack, "txtBevelCrowntoBack")
        Me.txtBevelCrowntoBack.Name = "txtBevelCrowntoBack"
        Me.txtBevelCrowntoBack.ReadOnly = True
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'nudBevelTeethMateRevised
        '
        resources.ApplyResources(Me.nudBevelTeethMateRevised, "nudBevelTeethMateRevised")
        Me.nudBevelTeethMateRevised.Name = "nudBevelTeethMateRevised"
        '
        'txtBevelTeethMate
        '
        resources.ApplyResources(Me.txtBevelTeethMate, "txtBevelTeethMate")
        Me.txtBevelTeethMate.Name = "txtBevelTeethMate"
        Me.txtBevelTeethMate.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtBevelBacklashRevised
        '
        resources.ApplyResources(Me.txtBevelBacklashRevised, "txtBevelBacklashRevised")
        Me.txtBevelBacklashRevised.Name = "txtBevelBacklashRevised"
        '
        'txtBevelBacklash
        '
        resources.ApplyResources(Me.txtBevelBacklash, "txtBevelBacklash")
        Me.txtBevelBacklash.Name = "txtBevelBacklash"
        Me.txtBevelBacklash.ReadOnly = True
        '
        'cboBevelHandofSpiralRevised
        '
        Me.cboBevelHandofSpiralRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboBevelHandofSpiralRevised, "cboBevelHandofSpiralRevised")
        Me.cboBevelHandofSpiralRevised.Name = "cboBevelHandofSpiralRevised"
        '
        'txtBevelHandofSpiral
        '
        resources.ApplyResources(Me.txtBevelHandofSpiral, "txtBevelHandofSpiral")
        Me.txtBevelHandofSpiral.Name = "txtBevelHandofSpiral"
        Me.txtBevelHandofSpiral.ReadOnly = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'cboBevelAGMAClassRevised
        '
        Me.cboBevelAGMAClassRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboBevelAGMAClassRevised, "cboBevelAGMAClassRevised")
        Me.cboBevelAGMAClassRevised.Name = "cboBevelAGMAClassRevised"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'cboBevelManufacturingMethodRevised
        '
        Me.cboBevelManufacturingMethodRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboBevelManufacturingMethodRevised, "cboBevelManufacturingMethodRevised")
        Me.cboBevelManufacturingMethodRevised.Name = "cboBevelManufacturingMethodRevised"
        '
        'txtBevelManufacturingMethod
        '
        resources.ApplyResources(Me.txtBevelManufacturingMethod, "txtBevelManufacturingMethod")
        Me.txtBevelManufacturingMethod.Name = "txtBevelManufacturingMethod"
        Me.txtBevelManufacturingMethod.ReadOnly = True
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'txtBevelToothThicknessRevised
        '
        resources.ApplyResources(Me.txtBevelToothThicknessRevised, "txtBevelToothThicknessRevised")
        Me.txtBevelToothThicknessRevised.Name = "txtBevelToothThicknessRevised"
        Me.txtBevelToothThicknessRevised.ReadOnly = True
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'txtBevelPressureAngleRevised
        '
        resources.ApplyResources(Me.txtBevelPressureAngleRevised, "txtBevelPressureAngleRevised")
        Me.txtBevelPressureAngleRevised.Name = "txtBevelPressureAngleRevised"
        '
        'txtBevelPressureAngle
        '
        resources.ApplyResources(Me.txtBevelPressureAngle, "txtBevelPressureAngle")
        Me.txtBevelPressureAngle.Name = "txtBevelPressureAngle"
        Me.txtBevelPressureAngle.ReadOnly = True
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'txtBevelAGMAClass
        '
        resources.ApplyResources(Me.txtBevelAGMAClass, "txtBevelAGMAClass")
        Me.txtBevelAGMAClass.Name = "txtBevelAGMAClass"
        Me.txtBevelAGMAClass.ReadOnly = True
        '
        'cboBevelTypeRevised
        '
        Me.cboBevelTypeRevised.DropDownWidth = 200
        Me.cboBevelTypeRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboBevelTypeRevised, "cboBevelTypeRevised")
        Me.cboBevelTypeRevised.Name = "cboBevelTypeRevised"
        '
        'nudBevelTeethMeRevised
        '
        resources.ApplyResources(Me.nudBevelTeethMeRevised, "nudBevelTeethMeRevised")
        Me.nudBevelTeethMeRevised.Name = "nudBevelTeethMeRevised"
        '
        'txtBevelType
        '
        resources.ApplyResources(Me.txtBevelType, "txtBevelType")
        Me.txtBevelType.Name = "txtBevelType"
        Me.txtBevelType.ReadOnly = True
        '
        'txtBevelToothThickness
        '
        resources.ApplyResources(Me.txtBevelToothThickness, "txtBevelToothThickness")
        Me.txtBevelToothThickness.Name = "txtBevelToothThickness"
        Me.txtBevelToothThickness.ReadOnly = True
        '
        'txtBevelModuleRevised
        '
        resources.ApplyResources(Me.txtBevelModuleRevised, "txtBevelModuleRevised")
        Me.txtBevelModuleRevised.Name = "txtBevelModuleRevised"
        '
        'txtBevelModule
        '
        resources.ApplyResources(Me.txtBevelModule, "txtBevelModule")
        Me.txtBevelModule.Name = "txtBevelModule"
        Me.txtBevelModule.ReadOnly = True
        '
        'txtBevelFaceWidthRevised
        '
        resources.ApplyResources(Me.txtBevelFaceWidthRevised, "txtBevelFaceWidthRevised")
        Me.txtBevelFaceWidthRevised.Name = "txtBevelFaceWidthRevised"
        '
        'txtBevelFaceWidth
        '
        resources.ApplyResources(Me.txtBevelFaceWidth, "txtBevelFaceWidth")
        Me.txtBevelFaceWidth.Name = "txtBevelFaceWidth"
        Me.txtBevelFaceWidth.ReadOnly = True
        '
        'txtBevelTeethMe
        '
        resources.ApplyResources(Me.txtBevelTeethMe, "txtBevelTeethMe")
        Me.txtBevelTeethMe.Name = "txtBevelTeethMe"
        Me.txtBevelTeethMe.ReadOnly = True
        '
        'txtBevelDiametralPitchRevised
        '
        resources.ApplyResources(Me.txtBevelDiametralPitchRevised, "txtBevelDiametralPitchRevised")
        Me.txtBevelDiametralPitchRevised.Name = "txtBevelDiametralPitchRevised"
        '
        'txtBevelDiametralPitch
        '
        resources.ApplyResources(Me.txtBevelDiametralPitch, "txtBevelDiametralPitch")
        Me.txtBevelDiametralPitch.Name = "txtBevelDiametralPitch"
        Me.txtBevelDiametralPitch.ReadOnly = True
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'txtBevelActivePart
        '
        resources.ApplyResources(Me.txtBevelActivePart, "txtBevelActivePart")
        Me.txtBevelActivePart.Name = "txtBevelActivePart"
        Me.txtBevelActivePart.ReadOnly = True
        '
        'tabSplineEXT
        '
        Me.tabSplineEXT.Controls.Add(Me.GroupBox1)
        Me.tabSplineEXT.Controls.Add(Me.Label13)
        Me.tabSplineEXT.Controls.Add(Me.txtSplineEXTActivePart)
        resources.ApplyResources(Me.tabSplineEXT, "tabSplineEXT")
        Me.tabSplineEXT.Name = "tabSplineEXT"
        Me.tabSplineEXT.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label57)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTDiameterMinorMinimumRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTDiameterMinorMinimum)
        Me.GroupBox1.Controls.Add(Me.Label58)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTDiameterMinorMaximumRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTDiameterMinorMaximum)
        Me.GroupBox1.Controls.Add(Me.Label59)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTDiameterMajorMinimumRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTDiameterMajorMinimum)
        Me.GroupBox1.Controls.Add(Me.Label60)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTDiameterMajorMaximumRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTDiameterMajorMaximum)
        Me.GroupBox1.Controls.Add(Me.Label61)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTToothThicknessEffectiveMaximumRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTToothThicknessEffectiveMaximum)
        Me.GroupBox1.Controls.Add(Me.Label62)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTToothThicknessEffectiveMinimumRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTToothThicknessEffectiveMinimum)
        Me.GroupBox1.Controls.Add(Me.Label63)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTToothThicknessActualMaximumRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTToothThicknessActualMaximum)
        Me.GroupBox1.Controls.Add(Me.Label64)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTToothThicknessActualMinimumRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTToothThicknessActualMinimum)
        Me.GroupBox1.Controls.Add(Me.cboSplineEXTManufacturingMethodDINRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTManufacturingMethodDIN)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.cboSplineEXTTolFitOrDeviationRevised)
        Me.GroupBox1.Controls.Add(Me.cboSplineEXTTolClassOrGradeRevised)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblEXTFitClass_Deviation)
        Me.GroupBox1.Controls.Add(Me.lblEXTTolClass_TolGrade)
        Me.GroupBox1.Controls.Add(Me.cboSplineEXTRootAndFitRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTRootAndFit)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTToothThicknessRevised)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTPressureAngleRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTPressureAngle)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.cboSplineEXTTolFitOrDeviation)
        Me.GroupBox1.Controls.Add(Me.cboSplineEXTStandardRevised)
        Me.GroupBox1.Controls.Add(Me.nudSplineEXTNumberofTeethRevised)
        Me.GroupBox1.Controls.Add(Me.cboSplineEXTTolClassOrGrade)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTStandard)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTToothThickness)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTModuleRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTModule)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTLengthRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTLength)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTNumberofTeeth)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTDiametralPitchRevised)
        Me.GroupBox1.Controls.Add(Me.txtSplineEXTDiametralPitch)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.Name = "Label57"
        '
        'txtSplineEXTDiameterMinorMinimumRevised
        '
        resources.ApplyResources(Me.txtSplineEXTDiameterMinorMinimumRevised, "txtSplineEXTDiameterMinorMinimumRevised")
        Me.txtSplineEXTDiameterMinorMinimumRevised.Name = "txtSplineEXTDiameterMinorMinimumRevised"
        '
        'txtSplineEXTDiameterMinorMinimum
        '
        resources.ApplyResources(Me.txtSplineEXTDiameterMinorMinimum, "txtSplineEXTDiameterMinorMinimum")
        Me.txtSplineEXTDiameterMinorMinimum.Name = "txtSplineEXTDiameterMinorMinimum"
        Me.txtSplineEXTDiameterMinorMinimum.ReadOnly = True
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Name = "Label58"
        '
        'txtSplineEXTDiameterMinorMaximumRevised
        '
        resources.ApplyResources(Me.txtSplineEXTDiameterMinorMaximumRevised, "txtSplineEXTDiameterMinorMaximumRevised")
        Me.txtSplineEXTDiameterMinorMaximumRevised.Name = "txtSplineEXTDiameterMinorMaximumRevised"
        '
        'txtSplineEXTDiameterMinorMaximum
        '
        resources.ApplyResources(Me.txtSplineEXTDiameterMinorMaximum, "txtSplineEXTDiameterMinorMaximum")
        Me.txtSplineEXTDiameterMinorMaximum.Name = "txtSplineEXTDiameterMinorMaximum"
        Me.txtSplineEXTDiameterMinorMaximum.ReadOnly = True
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'txtSplineEXTDiameterMajorMinimumRevised
        '
        resources.ApplyResources(Me.txtSplineEXTDiameterMajorMinimumRevised, "txtSplineEXTDiameterMajorMinimumRevised")
        Me.txtSplineEXTDiameterMajorMinimumRevised.Name = "txtSplineEXTDiameterMajorMinimumRevised"
        '
        'txtSplineEXTDiameterMajorMinimum
        '
        resources.ApplyResources(Me.txtSplineEXTDiameterMajorMinimum, "txtSplineEXTDiameterMajorMinimum")
        Me.txtSplineEXTDiameterMajorMinimum.Name = "txtSplineEXTDiameterMajorMinimum"
        Me.txtSplineEXTDiameterMajorMinimum.ReadOnly = True
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        '
        'txtSplineEXTDiameterMajorMaximumRevised
        '
        resources.ApplyResources(Me.txtSplineEXTDiameterMajorMaximumRevised, "txtSplineEXTDiameterMajorMaximumRevised")
        Me.txtSplineEXTDiameterMajorMaximumRevised.Name = "txtSplineEXTDiameterMajorMaximumRevised"
        '
        'txtSplineEXTDiameterMajorMaximum
        '
        resources.ApplyResources(Me.txtSplineEXTDiameterMajorMaximum, "txtSplineEXTDiameterMajorMaximum")
        Me.txtSplineEXTDiameterMajorMaximum.Name = "txtSplineEXTDiameterMajorMaximum"
        Me.txtSplineEXTDiameterMajorMaximum.ReadOnly = True
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Name = "Label61"
        '
        'txtSplineEXTToothThicknessEffectiveMaximumRevised
        '
        resources.ApplyResources(Me.txtSplineEXTToothThicknessEffectiveMaximumRevised, "txtSplineEXTToothThicknessEffectiveMaximumRevised")
        Me.txtSplineEXTToothThicknessEffectiveMaximumRevised.Name = "txtSplineEXTToothThicknessEffectiveMaximumRevised"
        '
        'txtSplineEXTToothThicknessEffectiveMaximum
        '
        resources.ApplyResources(Me.txtSplineEXTToothThicknessEffectiveMaximum, "txtSplineEXTToothThicknessEffectiveMaximum")
        Me.txtSplineEXTToothThicknessEffectiveMaximum.Name = "txtSplineEXTToothThicknessEffectiveMaximum"
        Me.txtSplineEXTToothThicknessEffectiveMaximum.ReadOnly = True
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Name = "Label62"
        '
        'txtSplineEXTToothThicknessEffectiveMinimumRevised
        '
        resources.ApplyResources(Me.txtSplineEXTToothThicknessEffectiveMinimumRevised, "txtSplineEXTToothThicknessEffectiveMinimumRevised")
        Me.txtSplineEXTToothThicknessEffectiveMinimumRevised.Name = "txtSplineEXTToothThicknessEffectiveMinimumRevised"
        '
        'txtSplineEXTToothThicknessEffectiveMinimum
        '
        resources.ApplyResources(Me.txtSplineEXTToothThicknessEffectiveMinimum, "txtSplineEXTToothThicknessEffectiveMinimum")
        Me.txtSplineEXTToothThicknessEffectiveMinimum.Name = "txtSplineEXTToothThicknessEffectiveMinimum"
        Me.txtSplineEXTToothThicknessEffectiveMinimum.ReadOnly = True
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.Name = "Label63"
        '
        'txtSplineEXTToothThicknessActualMaximumRevised
        '
        resources.ApplyResources(Me.txtSplineEXTToothThicknessActualMaximumRevised, "txtSplineEXTToothThicknessActualMaximumRevised")
        Me.txtSplineEXTToothThicknessActualMaximumRevised.Name = "txtSplineEXTToothThicknessActualMaximumRevised"
        '
        'txtSplineEXTToothThicknessActualMaximum
        '
        resources.ApplyResources(Me.txtSplineEXTToothThicknessActualMaximum, "txtSplineEXTToothThicknessActualMaximum")
        Me.txtSplineEXTToothThicknessActualMaximum.Name = "txtSplineEXTToothThicknessActualMaximum"
        Me.txtSplineEXTToothThicknessActualMaximum.ReadOnly = True
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Name = "Label64"
        '
        'txtSplineEXTToothThicknessActualMinimumRevised
        '
        resources.ApplyResources(Me.txtSplineEXTToothThicknessActualMinimumRevised, "txtSplineEXTToothThicknessActualMinimumRevised")
        Me.txtSplineEXTToothThicknessActualMinimumRevised.Name = "txtSplineEXTToothThicknessActualMinimumRevised"
        '
        'txtSplineEXTToothThicknessActualMinimum
        '
        resources.ApplyResources(Me.txtSplineEXTToothThicknessActualMinimum, "txtSplineEXTToothThicknessActualMinimum")
        Me.txtSplineEXTToothThicknessActualMinimum.Name = "txtSplineEXTToothThicknessActualMinimum"
        Me.txtSplineEXTToothThicknessActualMinimum.ReadOnly = True
        '
        'cboSplineEXTManufacturingMethodDINRevised
        '
        Me.cboSplineEXTManufacturingMethodDINRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSplineEXTManufacturingMethodDINRevised, "cboSplineEXTManufacturingMethodDINRevised")
        Me.cboSplineEXTManufacturingMethodDINRevised.Name = "cboSplineEXTManufacturingMethodDINRevised"
        '
        'txtSplineEXTManufacturingMethodDIN
        '
        resources.ApplyResources(Me.txtSplineEXTManufacturingMethodDIN, "txtSplineEXTManufacturingMethodDIN")
        Me.txtSplineEXTManufacturingMethodDIN.Name = "txtSplineEXTManufacturingMethodDIN"
        Me.txtSplineEXTManufacturingMethodDIN.ReadOnly = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'cboSplineEXTTolFitOrDeviationRevised
        '
        Me.cboSplineEXTTolFitOrDeviationRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSplineEXTTolFitOrDeviationRevised, "cboSplineEXTTolFitOrDeviationRevised")
        Me.cboSplineEXTTolFitOrDeviationRevised.Name = "cboSplineEXTTolFitOrDeviationRevised"
        '
        'cboSplineEXTTolClassOrGradeRevised
        '
        Me.cboSplineEXTTolClassOrGradeRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSplineEXTTolClassOrGradeRevised, "cboSplineEXTTolClassOrGradeRevised")
        Me.cboSplineEXTTolClassOrGradeRevised.Name = "cboSplineEXTTolClassOrGradeRevised"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lblEXTFitClass_Deviation
        '
        resources.ApplyResources(Me.lblEXTFitClass_Deviation, "lblEXTFitClass_Deviation")
        Me.lblEXTFitClass_Deviation.Name = "lblEXTFitClass_Deviation"
        '
        'lblEXTTolClass_TolGrade
        '
        resources.ApplyResources(Me.lblEXTTolClass_TolGrade, "lblEXTTolClass_TolGrade")
        Me.lblEXTTolClass_TolGrade.Name = "lblEXTTolClass_TolGrade"
        '
        'cboSplineEXTRootAndFitRevised
        '
        Me.cboSplineEXTRootAndFitRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSplineEXTRootAndFitRevised, "cboSplineEXTRootAndFitRevised")
        Me.cboSplineEXTRootAndFitRevised.Name = "cboSplineEXTRootAndFitRevised"
        '
        'txtSplineEXTRootAndFit
        '
        resources.ApplyResources(Me.txtSplineEXTRootAndFit, "txtSplineEXTRootAndFit")
        Me.txtSplineEXTRootAndFit.Name = "txtSplineEXTRootAndFit"
        Me.txtSplineEXTRootAndFit.ReadOnly = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtSplineEXTToothThicknessRevised
        '
        resources.ApplyResources(Me.txtSplineEXTToothThicknessRevised, "txtSplineEXTToothThicknessRevised")
        Me.txtSplineEXTToothThicknessRevised.Name = "txtSplineEXTToothThicknessRevised"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtSplineEXTPressureAngleRevised
        '
        resources.ApplyResources(Me.txtSplineEXTPressureAngleRevised, "txtSplineEXTPressureAngleRevised")
        Me.txtSplineEXTPressureAngleRevised.Name = "txtSplineEXTPressureAngleRevised"
        '
        'txtSplineEXTPressureAngle
        '
        resources.ApplyResources(Me.txtSplineEXTPressureAngle, "txtSplineEXTPressureAngle")
        Me.txtSplineEXTPressureAngle.Name = "txtSplineEXTPressureAngle"
        Me.txtSplineEXTPressureAngle.ReadOnly = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'cboSplineEXTTolFitOrDeviation
        '
        resources.ApplyResources(Me.cboSplineEXTTolFitOrDeviation, "cboSplineEXTTolFitOrDeviation")
        Me.cboSplineEXTTolFitOrDeviation.Name = "cboSplineEXTTolFitOrDeviation"
        Me.cboSplineEXTTolFitOrDeviation.ReadOnly = True
        '
        'cboSplineEXTStandardRevised
        '
        Me.cboSplineEXTStandardRevised.DropDownWidth = 200
        Me.cboSplineEXTStandardRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSplineEXTStandardRevised, "cboSplineEXTStandardRevised")
        Me.cboSplineEXTStandardRevised.Name = "cboSplineEXTStandardRevised"
        '
        'nudSplineEXTNumberofTeethRevised
        '
        resources.ApplyResources(Me.nudSplineEXTNumberofTeethRevised, "nudSplineEXTNumberofTeethRevised")
        Me.nudSplineEXTNumberofTeethRevised.Name = "nudSplineEXTNumberofTeethRevised"
        '
        'cboSplineEXTTolClassOrGrade
        '
        resources.ApplyResources(Me.cboSplineEXTTolClassOrGrade, "cboSplineEXTTolClassOrGrade")
        Me.cboSplineEXTTolClassOrGrade.Name = "cboSplineEXTTolClassOrGrade"
        Me.cboSplineEXTTolClassOrGrade.ReadOnly = True
        '
        'txtSplineEXTStandard
        '
        resources.ApplyResources(Me.txtSplineEXTStandard, "txtSplineEXTStandard")
        Me.txtSplineEXTStandard.Name = "txtSplineEXTStandard"
        Me.txtSplineEXTStandard.ReadOnly = True
        '
        'txtSplineEXTToothThickness
        '
        resources.ApplyResources(Me.txtSplineEXTToothThickness, "txtSplineEXTToothThickness")
        Me.txtSplineEXTToothThickness.Name = "txtSplineEXTToothThickness"
        Me.txtSplineEXTToothThickness.ReadOnly = True
        '
        'txtSplineEXTModuleRevised
        '
        resources.ApplyResources(Me.txtSplineEXTModuleRevised, "txtSplineEXTModuleRevised")
        Me.txtSplineEXTModuleRevised.Name = "txtSplineEXTModuleRevised"
        '
        'txtSplineEXTModule
        '
        resources.ApplyResources(Me.txtSplineEXTModule, "txtSplineEXTModule")
        Me.txtSplineEXTModule.Name = "txtSplineEXTModule"
        Me.txtSplineEXTModule.ReadOnly = True
        '
        'txtSplineEXTLengthRevised
        '
        resources.ApplyResources(Me.txtSplineEXTLengthRevised, "txtSplineEXTLengthRevised")
        Me.txtSplineEXTLengthRevised.Name = "txtSplineEXTLengthRevised"
        '
        'txtSplineEXTLength
        '
        resources.ApplyResources(Me.txtSplineEXTLength, "txtSplineEXTLength")
        Me.txtSplineEXTLength.Name = "txtSplineEXTLength"
        Me.txtSplineEXTLength.ReadOnly = True
        '
        'txtSplineEXTNumberofTeeth
        '
        resources.ApplyResources(Me.txtSplineEXTNumberofTeeth, "txtSplineEXTNumberofTeeth")
        Me.txtSplineEXTNumberofTeeth.Name = "txtSplineEXTNumberofTeeth"
        Me.txtSplineEXTNumberofTeeth.ReadOnly = True
        '
        'txtSplineEXTDiametralPitchRevised
        '
        resources.ApplyResources(Me.txtSplineEXTDiametralPitchRevised, "txtSplineEXTDiametralPitchRevised")
        Me.txtSplineEXTDiametralPitchRevised.Name = "txtSplineEXTDiametralPitchRevised"
        '
        'txtSplineEXTDiametralPitch
        '
        resources.ApplyResources(Me.txtSplineEXTDiametralPitch, "txtSplineEXTDiametralPitch")
        Me.txtSplineEXTDiametralPitch.Name = "txtSplineEXTDiametralPitch"
        Me.txtSplineEXTDiametralPitch.ReadOnly = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'txtSplineEXTActivePart
        '
        resources.ApplyResources(Me.txtSplineEXTActivePart, "txtSplineEXTActivePart")
        Me.txtSplineEXTActivePart.Name = "txtSplineEXTActivePart"
        Me.txtSplineEXTActivePart.ReadOnly = True
        '
        'tabSplineINT
        '
        Me.tabSplineINT.Controls.Add(Me.GroupBox2)
        Me.tabSplineINT.Controls.Add(Me.Label29)
        Me.tabSplineINT.Controls.Add(Me.txtSplineINTActivePart)
        resources.ApplyResources(Me.tabSplineINT, "tabSplineINT")
        Me.tabSplineINT.Name = "tabSplineINT"
        Me.tabSplineINT.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label53)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTDiameterMinorMinimumRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTDiameterMinorMinimum)
        Me.GroupBox2.Controls.Add(Me.Label54)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTDiameterMinorMaximumRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTDiameterMinorMaximum)
        Me.GroupBox2.Controls.Add(Me.Label55)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTDiameterMajorMinimumRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTDiameterMajorMinimum)
        Me.GroupBox2.Controls.Add(Me.Label56)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTDiameterMajorMaximumRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTDiameterMajorMaximum)
        Me.GroupBox2.Controls.Add(Me.Label52)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTSpaceWidthEffectiveMaximumRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTSpaceWidthEffectiveMaximum)
        Me.GroupBox2.Controls.Add(Me.Label51)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTSpaceWidthEffectiveMinimumRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTSpaceWidthEffectiveMinimum)
        Me.GroupBox2.Controls.Add(Me.Label50)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTSpaceWidthActualMaximumRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTSpaceWidthActualMaximum)
        Me.GroupBox2.Controls.Add(Me.Label49)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTSpaceWidthActualMinimumRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTSpaceWidthActualMinimum)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTBlankDiameterRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTBlankDiameter)
        Me.GroupBox2.Controls.Add(Me.cboSplineINTManufacturingMethodDINRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTManufacturingMethodDIN)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.cboSplineINTTolFitOrDeviationRevised)
        Me.GroupBox2.Controls.Add(Me.cboSplineINTTolClassOrGradeRevised)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.lblINTFitClass_Deviation)
        Me.GroupBox2.Controls.Add(Me.lblINTTolClass_TolGrade)
        Me.GroupBox2.Controls.Add(Me.cboSplineINTRootAndFitRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTRootAndFit)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTToothThicknessRevised)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTPressureAngleRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTPressureAngle)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTTolFitOrDeviation)
        Me.GroupBox2.Controls.Add(Me.cboSplineINTStandardRevised)
        Me.GroupBox2.Controls.Add(Me.nudSplineINTNumberofTeethRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTTolClassOrGrade)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTStandard)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTToothThickness)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTModuleRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTModule)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTLengthRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTLength)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTNumberofTeeth)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTDiametralPitchRevised)
        Me.GroupBox2.Controls.Add(Me.txtSplineINTDiametralPitch)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.Name = "Label53"
        '
        'txtSplineINTDiameterMinorMinimumRevised
        '
        resources.ApplyResources(Me.txtSplineINTDiameterMinorMinimumRevised, "txtSplineINTDiameterMinorMinimumRevised")
        Me.txtSplineINTDiameterMinorMinimumRevised.Name = "txtSplineINTDiameterMinorMinimumRevised"
        '
        'txtSplineINTDiameterMinorMinimum
        '
        resources.ApplyResources(Me.txtSplineINTDiameterMinorMinimum, "txtSplineINTDiameterMinorMinimum")
        Me.txtSplineINTDiameterMinorMinimum.Name = "txtSplineINTDiameterMinorMinimum"
        Me.txtSplineINTDiameterMinorMinimum.ReadOnly = True
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Name = "Label54"
        '
        'txtSplineINTDiameterMinorMaximumRevised
        '
        resources.ApplyResources(Me.txtSplineINTDiameterMinorMaximumRevised, "txtSplineINTDiameterMinorMaximumRevised")
        Me.txtSplineINTDiameterMinorMaximumRevised.Name = "txtSplineINTDiameterMinorMaximumRevised"
        '
        'txtSplineINTDiameterMinorMaximum
        '
        resources.ApplyResources(Me.txtSplineINTDiameterMinorMaximum, "txtSplineINTDiameterMinorMaximum")
        Me.txtSplineINTDiameterMinorMaximum.Name = "txtSplineINTDiameterMinorMaximum"
        Me.txtSplineINTDiameterMinorMaximum.ReadOnly = True
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Name = "Label55"
        '
        'txtSplineINTDiameterMajorMinimumRevised
        '
        resources.ApplyResources(Me.txtSplineINTDiameterMajorMinimumRevised, "txtSplineINTDiameterMajorMinimumRevised")
        Me.txtSplineINTDiameterMajorMinimumRevised.Name = "txtSplineINTDiameterMajorMinimumRevised"
        '
        'txtSplineINTDiameterMajorMinimum
        '
        resources.ApplyResources(Me.txtSplineINTDiameterMajorMinimum, "txtSplineINTDiameterMajorMinimum")
        Me.txtSplineINTDiameterMajorMinimum.Name = "txtSplineINTDiameterMajorMinimum"
        Me.txtSplineINTDiameterMajorMinimum.ReadOnly = True
        '
        'Label56
        '
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.Name = "Label56"
        '
        'txtSplineINTDiameterMajorMaximumRevised
        '
        resources.ApplyResources(Me.txtSplineINTDiameterMajorMaximumRevised, "txtSplineINTDiameterMajorMaximumRevised")
        Me.txtSplineINTDiameterMajorMaximumRevised.Name = "txtSplineINTDiameterMajorMaximumRevised"
        '
        'txtSplineINTDiameterMajorMaximum
        '
        resources.ApplyResources(Me.txtSplineINTDiameterMajorMaximum, "txtSplineINTDiameterMajorMaximum")
        Me.txtSplineINTDiameterMajorMaximum.Name = "txtSplineINTDiameterMajorMaximum"
        Me.txtSplineINTDiameterMajorMaximum.ReadOnly = True
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'txtSplineINTSpaceWidthEffectiveMaximumRevised
        '
        resources.ApplyResources(Me.txtSplineINTSpaceWidthEffectiveMaximumRevised, "txtSplineINTSpaceWidthEffectiveMaximumRevised")
        Me.txtSplineINTSpaceWidthEffectiveMaximumRevised.Name = "txtSplineINTSpaceWidthEffectiveMaximumRevised"
        '
        'txtSplineINTSpaceWidthEffectiveMaximum
        '
        resources.ApplyResources(Me.txtSplineINTSpaceWidthEffectiveMaximum, "txtSplineINTSpaceWidthEffectiveMaximum")
        Me.txtSplineINTSpaceWidthEffectiveMaximum.Name = "txtSplineINTSpaceWidthEffectiveMaximum"
        Me.txtSplineINTSpaceWidthEffectiveMaximum.ReadOnly = True
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'txtSplineINTSpaceWidthEffectiveMinimumRevised
        '
        resources.ApplyResources(Me.txtSplineINTSpaceWidthEffectiveMinimumRevised, "txtSplineINTSpaceWidthEffectiveMinimumRevised")
        Me.txtSplineINTSpaceWidthEffectiveMinimumRevised.Name = "txtSplineINTSpaceWidthEffectiveMinimumRevised"
        '
        'txtSplineINTSpaceWidthEffectiveMinimum
        '
        resources.ApplyResources(Me.txtSplineINTSpaceWidthEffectiveMinimum, "txtSplineINTSpaceWidthEffectiveMinimum")
        Me.txtSplineINTSpaceWidthEffectiveMinimum.Name = "txtSplineINTSpaceWidthEffectiveMinimum"
        Me.txtSplineINTSpaceWidthEffectiveMinimum.ReadOnly = True
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'txtSplineINTSpaceWidthActualMaximumRevised
        '
        resources.ApplyResources(Me.txtSplineINTSpaceWidthActualMaximumRevised, "txtSplineINTSpaceWidthActualMaximumRevised")
        Me.txtSplineINTSpaceWidthActualMaximumRevised.Name = "txtSplineINTSpaceWidthActualMaximumRevised"
        '
        'txtSplineINTSpaceWidthActualMaximum
        '
        resources.ApplyResources(Me.txtSplineINTSpaceWidthActualMaximum, "txtSplineINTSpaceWidthActualMaximum")
        Me.txtSplineINTSpaceWidthActualMaximum.Name = "txtSplineINTSpaceWidthActualMaximum"
        Me.txtSplineINTSpaceWidthActualMaximum.ReadOnly = True
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'txtSplineINTSpaceWidthActualMinimumRevised
        '
        resources.ApplyResources(Me.txtSplineINTSpaceWidthActualMinimumRevised, "txtSplineINTSpaceWidthActualMinimumRevised")
        Me.txtSplineINTSpaceWidthActualMinimumRevised.Name = "txtSplineINTSpaceWidthActualMinimumRevised"
        '
        'txtSplineINTSpaceWidthActualMinimum
        '
        resources.ApplyResources(Me.txtSplineINTSpaceWidthActualMinimum, "txtSplineINTSpaceWidthActualMinimum")
        Me.txtSplineINTSpaceWidthActualMinimum.Name = "txtSplineINTSpaceWidthActualMinimum"
        Me.txtSplineINTSpaceWidthActualMinimum.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtSplineINTBlankDiameterRevised
        '
        resources.ApplyResources(Me.txtSplineINTBlankDiameterRevised, "txtSplineINTBlankDiameterRevised")
        Me.txtSplineINTBlankDiameterRevised.Name = "txtSplineINTBlankDiameterRevised"
        '
        'txtSplineINTBlankDiameter
        '
        resources.ApplyResources(Me.txtSplineINTBlankDiameter, "txtSplineINTBlankDiameter")
        Me.txtSplineINTBlankDiameter.Name = "txtSplineINTBlankDiameter"
        Me.txtSplineINTBlankDiameter.ReadOnly = True
        '
        'cboSplineINTManufacturingMethodDINRevised
        '
        Me.cboSplineINTManufacturingMethodDINRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSplineINTManufacturingMethodDINRevised, "cboSplineINTManufacturingMethodDINRevised")
        Me.cboSplineINTManufacturingMethodDINRevised.Name = "cboSplineINTManufacturingMethodDINRevised"
        '
        'txtSplineINTManufacturingMethodDIN
        '
        resources.ApplyResources(Me.txtSplineINTManufacturingMethodDIN, "txtSplineINTManufacturingMethodDIN")
        Me.txtSplineINTManufacturingMethodDIN.Name = "txtSplineINTManufacturingMethodDIN"
        Me.txtSplineINTManufacturingMethodDIN.ReadOnly = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'cboSplineINTTolFitOrDeviationRevised
        '
        Me.cboSplineINTTolFitOrDeviationRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSplineINTTolFitOrDeviationRevised, "cboSplineINTTolFitOrDeviationRevised")
        Me.cboSplineINTTolFitOrDeviationRevised.Name = "cboSplineINTTolFitOrDeviationRevised"
        '
        'cboSplineINTTolClassOrGradeRevised
        '
        Me.cboSplineINTTolClassOrGradeRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSplineINTTolClassOrGradeRevised, "cboSplineINTTolClassOrGradeRevised")
        Me.cboSplineINTTolClassOrGradeRevised.Name = "cboSplineINTTolClassOrGradeRevised"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'lblINTFitClass_Deviation
        '
        resources.ApplyResources(Me.lblINTFitClass_Deviation, "lblINTFitClass_Deviation")
        Me.lblINTFitClass_Deviation.Name = "lblINTFitClass_Deviation"
        '
        'lblINTTolClass_TolGrade
        '
        resources.ApplyResources(Me.lblINTTolClass_TolGrade, "lblINTTolClass_TolGrade")
        Me.lblINTTolClass_TolGrade.Name = "lblINTTolClass_TolGrade"
        '
        'cboSplineINTRootAndFitRevised
        '
        Me.cboSplineINTRootAndFitRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSplineINTRootAndFitRevised, "cboSplineINTRootAndFitRevised")
        Me.cboSplineINTRootAndFitRevised.Name = "cboSplineINTRootAndFitRevised"
        '
        'txtSplineINTRootAndFit
        '
        resources.ApplyResources(Me.txtSplineINTRootAndFit, "txtSplineINTRootAndFit")
        Me.txtSplineINTRootAndFit.Name = "txtSplineINTRootAndFit"
        Me.txtSplineINTRootAndFit.ReadOnly = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'txtSplineINTToothThicknessRevised
        '
        resources.ApplyResources(Me.txtSplineINTToothThicknessRevised, "txtSplineINTToothThicknessRevised")
        Me.txtSplineINTToothThicknessRevised.Name = "txtSplineINTToothThicknessRevised"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtSplineINTPressureAngleRevised
        '
        resources.ApplyResources(Me.txtSplineINTPressureAngleRevised, "txtSplineINTPressureAngleRevised")
        Me.txtSplineINTPressureAngleRevised.Name = "txtSplineINTPressureAngleRevised"
        '
        'txtSplineINTPressureAngle
        '
        resources.ApplyResources(Me.txtSplineINTPressureAngle, "txtSplineINTPressureAngle")
        Me.txtSplineINTPressureAngle.Name = "txtSplineINTPressureAngle"
        Me.txtSplineINTPressureAngle.ReadOnly = True
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'txtSplineINTTolFitOrDeviation
        '
        resources.ApplyResources(Me.txtSplineINTTolFitOrDeviation, "txtSplineINTTolFitOrDeviation")
        Me.txtSplineINTTolFitOrDeviation.Name = "txtSplineINTTolFitOrDeviation"
        Me.txtSplineINTTolFitOrDeviation.ReadOnly = True
        '
        'cboSplineINTStandardRevised
        '
        Me.cboSplineINTStandardRevised.DropDownWidth = 200
        Me.cboSplineINTStandardRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboSplineINTStandardRevised, "cboSplineINTStandardRevised")
        Me.cboSplineINTStandardRevised.Name = "cboSplineINTStandardRevised"
        '
        'nudSplineINTNumberofTeethRevised
        '
        resources.ApplyResources(Me.nudSplineINTNumberofTeethRevised, "nudSplineINTNumberofTeethRevised")
        Me.nudSplineINTNumberofTeethRevised.Name = "nudSplineINTNumberofTeethRevised"
        '
        'txtSplineINTTolClassOrGrade
        '
        resources.ApplyResources(Me.txtSplineINTTolClassOrGrade, "txtSplineINTTolClassOrGrade")
        Me.txtSplineINTTolClassOrGrade.Name = "txtSplineINTTolClassOrGrade"
        Me.txtSplineINTTolClassOrGrade.ReadOnly = True
        '
        'txtSplineINTStandard
        '
        resources.ApplyResources(Me.txtSplineINTStandard, "txtSplineINTStandard")
        Me.txtSplineINTStandard.Name = "txtSplineINTStandard"
        Me.txtSplineINTStandard.ReadOnly = True
        '
        'txtSplineINTToothThickness
        '
        resources.ApplyResources(Me.txtSplineINTToothThickness, "txtSplineINTToothThickness")
        Me.txtSplineINTToothThickness.Name = "txtSplineINTToothThickness"
        Me.txtSplineINTToothThickness.ReadOnly = True
        '
        'txtSplineINTModuleRevised
        '
        resources.ApplyResources(Me.txtSplineINTModuleRevised, "txtSplineINTModuleRevised")
        Me.txtSplineINTModuleRevised.Name = "txtSplineINTModuleRevised"
        '
        'txtSplineINTModule
        '
        resources.ApplyResources(Me.txtSplineINTModule, "txtSplineINTModule")
        Me.txtSplineINTModule.Name = "txtSplineINTModule"
        Me.txtSplineINTModule.ReadOnly = True
        '
        'txtSplineINTLengthRevised
        '
        resources.ApplyResources(Me.txtSplineINTLengthRevised, "txtSplineINTLengthRevised")
        Me.txtSplineINTLengthRevised.Name = "txtSplineINTLengthRevised"
        '
        'txtSplineINTLength
        '
        resources.ApplyResources(Me.txtSplineINTLength, "txtSplineINTLength")
        Me.txtSplineINTLength.Name = "txtSplineINTLength"
        Me.txtSplineINTLength.ReadOnly = True
        '
        'txtSplineINTNumberofTeeth
        '
        resources.ApplyResources(Me.txtSplineINTNumberofTeeth, "txtSplineINTNumberofTeeth")
        Me.txtSplineINTNumberofTeeth.Name = "txtSplineINTNumberofTeeth"
        Me.txtSplineINTNumberofTeeth.ReadOnly = True
        '
        'txtSplineINTDiametralPitchRevised
        '
        resources.ApplyResources(Me.txtSplineINTDiametralPitchRevised, "txtSplineINTDiametralPitchRevised")
        Me.txtSplineINTDiametralPitchRevised.Name = "txtSplineINTDiametralPitchRevised"
        '
        'txtSplineINTDiametralPitch
        '
        resources.ApplyResources(Me.txtSplineINTDiametralPitch, "txtSplineINTDiametralPitch")
        Me.txtSplineINTDiametralPitch.Name = "txtSplineINTDiametralPitch"
        Me.txtSplineINTDiametralPitch.ReadOnly = True
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'txtSplineINTActivePart
        '
        resources.ApplyResources(Me.txtSplineINTActivePart, "txtSplineINTActivePart")
        Me.txtSplineINTActivePart.Name = "txtSplineINTActivePart"
        Me.txtSplineINTActivePart.ReadOnly = True
        '
        'btnSpurLink
        '
        resources.ApplyResources(Me.btnSpurLink, "btnSpurLink")
        Me.btnSpurLink.Name = "btnSpurLink"
        Me.ToolTip1.SetToolTip(Me.btnSpurLink, resources.GetString("btnSpurLink.ToolTip"))
        Me.btnSpurLink.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.ToolTip1.SetToolTip(Me.btnClose, resources.GetString("btnClose.ToolTip"))
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnUpdateAll
        '
        resources.ApplyResources(Me.btnUpdateAll, "btnUpdateAll")
        Me.btnUpdateAll.Name = "btnUpdateAll"
        Me.ToolTip1.SetToolTip(Me.btnUpdateAll, resources.GetString("btnUpdateAll.ToolTip"))
        Me.btnUpdateAll.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSpurLink)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnUpdateAll)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'txtISOAccuracyGrade
        '
        resources.ApplyResources(Me.txtISOAccuracyGrade, "txtISOAccuracyGrade")
        Me.txtISOAccuracyGrade.Name = "txtISOAccuracyGrade"
        Me.txtISOAccuracyGrade.ReadOnly = True
        '
        'cboISOAccuracyGradeRevised
        '
        Me.cboISOAccuracyGradeRevised.FormattingEnabled = True
        resources.ApplyResources(Me.cboISOAccuracyGradeRevised, "cboISOAccuracyGradeRevised")
        Me.cboISOAccuracyGradeRevised.Name = "cboISOAccuracyGradeRevised"
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.Name = "Label89"
        '
        'frmCadEditModelsGTX
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabEdit)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmCadEditModelsGTX"
        Me.tabEdit.ResumeLayout(False)
        Me.tabSpur.ResumeLayout(False)
        Me.tabSpur.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.Page1.ResumeLayout(False)
        Me.boxFeaturestoEdit.ResumeLayout(False)
        Me.boxFeaturestoEdit.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.nudSpurNumberofTeethRevised, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Page2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.Page3.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Tolerances.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.PropertyGrid.ResumeLayout(False)
        Me.tabBevel.ResumeLayout(False)
        Me.tabBevel.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.nudBevelTeethMateRevised, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBevelTeethMeRevised, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSplineEXT.ResumeLayout(False)
        Me.tabSplineEXT.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudSplineEXTNumberofTeethRevised, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSplineINT.ResumeLayout(False)
        Me.tabSplineINT.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nudSplineINTNumberofTeethRevised, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
