Partial Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents txtSplineINTSpaceWidthEffectiveMaximumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineINTSpaceWidthEffectiveMaximum As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents txtSplineINTSpaceWidthEffectiveMinimumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineINTSpaceWidthEffectiveMinimum As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents txtSplineINTSpaceWidthActualMaximumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineINTSpaceWidthActualMaximum As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents txtSplineINTSpaceWidthActualMinimumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineINTSpaceWidthActualMinimum As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents txtSplineEXTDiameterMinorMinimumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineEXTDiameterMinorMinimum As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents txtSplineEXTDiameterMinorMaximumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineEXTDiameterMinorMaximum As System.Windows.Forms.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents txtSplineEXTDiameterMajorMinimumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineEXTDiameterMajorMinimum As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents txtSplineEXTDiameterMajorMaximumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineEXTDiameterMajorMaximum As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents txtSplineEXTToothThicknessEffectiveMaximumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineEXTToothThicknessEffectiveMaximum As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents txtSplineEXTToothThicknessEffectiveMinimumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineEXTToothThicknessEffectiveMinimum As System.Windows.Forms.TextBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents txtSplineEXTToothThicknessActualMaximumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineEXTToothThicknessActualMaximum As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents txtSplineEXTToothThicknessActualMinimumRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtSplineEXTToothThicknessActualMinimum As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Page1 As System.Windows.Forms.TabPage
    Friend WithEvents Page2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents txtHobProtuberanceRevised As System.Windows.Forms.TextBox
    Friend WithEvents txtHobProtuberance As System.Windows.Forms.TextBox
End Class
