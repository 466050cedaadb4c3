Partial Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtBevelPressureAngle As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtBevelAGMAClass As System.Windows.Forms.TextBox
    Friend WithEvents cboBevelTypeRevised As System.Windows.Forms.ComboBox
    Friend WithEvents nudBevelTeethMeRevised As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtBevelType As System.Windows.Forms.TextBox
    Friend WithEvents txtBevelToothThickness As System.Windows.Forms.TextBox
    Friend WithEvents txtBevelModuleRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtBevelModule As System.Windows.Forms.TextBox
    Friend WithEvents txtBevelFaceWidthRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtBevelFaceWidth As System.Windows.Forms.TextBox
    Friend WithEvents txtBevelTeethMe As System.Windows.Forms.TextBox
    Friend WithEvents txtBevelDiametralPitchRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtBevelDiametralPitch As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txtBevelActivePart As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtBevelKFactorRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtBevelKFactor As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txtBevelPitchAngleRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtBevelPitchAngle As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents cboSpurCrowningTypeRevised As System.Windows.Forms.ComboBox
    Friend WithEvents txtSpurCrowningType As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents txtSpurCrowningDropRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSpurCrowningDrop As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents txtSpurBlankODRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSpurBlankOD As System.Windows.Forms.TextBox
    Friend WithEvents chkSpurUpdateToothExtrusion As System.Windows.Forms.CheckBox
    Friend WithEvents chkSpurUpdateBase As System.Windows.Forms.CheckBox
    Friend WithEvents chkSpurUpdateToothSketch As System.Windows.Forms.CheckBox
    Friend WithEvents chkSpurUpdateToothPattern As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents txtSplineINTDiameterMinorMinimumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineINTDiameterMinorMinimum As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txtSplineINTDiameterMinorMaximumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineINTDiameterMinorMaximum As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents txtSplineINTDiameterMajorMinimumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineINTDiameterMajorMinimum As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents txtSplineINTDiameterMajorMaximumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineINTDiameterMajorMaximum As System.Windows.Forms.TextBox

End Class
