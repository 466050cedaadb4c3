''' <summary>
''' The hand-drawn fields of the input window (Form1 lays them out, binds and paints them).
''' UpdateTABs and the component classes set their read-only state by name.
''' </summary>
Public Module Module1

    ''' <summary>
    ''' Each field is created once with the module, and every form and class that names it shares
    ''' that one instance. Assigning a New control to a field later would leave anything already
    ''' holding the old one, such as a tab's collection, still holding the old one. UpdateTABs and
    ''' the component classes set read-only state by name, so keep each name exactly as spelled.
    ''' </summary>
    Public lblFormTitle As New LabelKC
    Public objPlanetarySetup As New PlanetarySetup
    Public cboDalnoNexTabs As New ComboBoxKC

    ' tab 0: spur / helical (p = pinion objSpurGear1, g = gear objSpurGear2)
    Public txtSpurNumberOfTeethp As New NumericUpDownBoxKC
    ''' <summary>
    ''' The two tooth counts are the only NumericUpDownBoxKC fields in the module; every other
    ''' numeric input on tab 0 is a TextBoxKC.
    ''' </summary>
    Public txtSpurNumberOfTeethg As New NumericUpDownBoxKC
    Public cboSpurStandard As New ComboBoxKC
    Public txtSpurDiametralPitchNormal As New TextBoxKC
    Public txtSpurHelixAngle As New TextBoxKC
    Public txtSpurPressureAngle As New TextBoxKC
    Public txtSpurPressureAngleNormal As New TextBoxKC
    ''' <summary>
    ''' From here through the space widths, each tooth dimension has a p field for the pinion
    ''' followed by its g field for the gear.
    ''' </summary>
    Public txtSpurMajorDiameterp As New TextBoxKC
    Public txtSpurMajorDiameterg As New TextBoxKC
    Public txtSpurMinorDiameterp As New TextBoxKC
    Public txtSpurMinorDiameterg As New TextBoxKC
    Public txtSpurAddendump As New TextBoxKC
    Public txtSpurAddendumg As New TextBoxKC
    Public txtSpurDedendump As New TextBoxKC
    Public txtSpurDedendumg As New TextBoxKC
    Public txtSpurFilletRadiusp As New TextBoxKC
    Public txtSpurFilletRadiusg As New TextBoxKC
    Public txtSpurToothThicknessp As New TextBoxKC
    Public txtSpurToothThicknessg As New TextBoxKC
    Public txtSpurTransversep As New TextBoxKC
    Public txtSpurTransverseg As New TextBoxKC
    Public txtSpurNormalp As New TextBoxKC
    Public txtSpurNormalg As New TextBoxKC
    Public txtSpurNormalMinp As New TextBoxKC
    Public txtSpurNormalMing As New TextBoxKC
    ''' <summary>
    ''' The space-width fields lack the Spur prefix of their neighbours, but they are declared in
    ''' the tab 0 group.
    ''' </summary>
    Public txtTransverseSpaceWidthp As New TextBoxKC
    Public txtTransverseSpaceWidthg As New TextBoxKC
    Public txtNormalSpaceWidthp As New TextBoxKC
    Public txtNormalSpaceWidthg As New TextBoxKC
    Public txtNormalSpaceWidthMaxp As New TextBoxKC
    Public txtNormalSpaceWidthMaxg As New TextBoxKC
    Public picPlanetaryFigure As New PictureIndexerKC

    ' tab 1: bevel (p = objBevel01, g = objBevel02)
    Public cboBevelManufacturingMethod As New ComboBoxKC
    Public txtBevelAddendump As New TextBoxKC
    Public txtBevelAddendumg As New TextBoxKC
    Public txtBevelDedendump As New TextBoxKC
    Public txtBevelDedendumg As New TextBoxKC
    Public txtBevelPitchAnglep As New TextBoxKC
    Public txtBevelPitchAngleg As New TextBoxKC
    Public txtBevelFaceAnglep As New TextBoxKC
    Public txtBevelFaceAngleg As New TextBoxKC

    ' tab 2: sprocket
    Public chkDoublePitchSingleDuty As New CheckBoxKC
    Public cboSprocketKeyway As New ComboBoxKC
    Public txtSprocketKeyseatDepth As New TextBoxKC
    Public txtSprocketKeyseatWidth As New TextBoxKC

    ' tab 5: worm gear set
    Public cboWGSStandard As New ComboBoxKC
    Public txtWGSPressureAngle As New TextBoxKC
    Public txtWGSPressureAngleNormal As New TextBoxKC
    Public txtWGSCoefAdd As New TextBoxKC
    Public txtWGSCoefClear As New TextBoxKC
    Public txtWGSCoefFillet As New TextBoxKC

    ' tab 6: splines (EXT = shaft objSplineEXT, INT = hub objSplineINT)
    Public txtSplineDiameterMajorMaximumEXT As New TextBoxKC
    Public txtSplineDiameterMajorMinimumEXT As New TextBoxKC
    Public txtSplineDiameterMinorMaximumEXT As New TextBoxKC
    Public txtSplineDiameterMinorMinimumEXT As New TextBoxKC
    Public txtSplineSpaceWidthActualMaximumEXT As New TextBoxKC
    Public txtSplineSpaceWidthActualMinimumEXT As New TextBoxKC
    Public txtSplineSpaceWidthEffectiveMaximumEXT As New TextBoxKC
    Public txtSplineSpaceWidthEffectiveMinimumEXT As New TextBoxKC
    Public txtFilletRadiusEXT As New TextBoxKC
    Public txtSplineDiameterMajorMaximumINT As New TextBoxKC
    Public txtSplineDiameterMajorMinimumINT As New TextBoxKC
    Public txtSplineDiameterMinorMaximumINT As New TextBoxKC
    Public txtSplineDiameterMinorMinimumINT As New TextBoxKC
    Public txtSplineSpaceWidthActualMaximumINT As New TextBoxKC
    Public txtSplineSpaceWidthActualMinimumINT As New TextBoxKC
    Public txtSplineSpaceWidthEffectiveMaximumINT As New TextBoxKC
    Public txtSplineSpaceWidthEffectiveMinimumINT As New TextBoxKC
    Public txtFilletRadiusINT As New TextBoxKC

    ' tab 7: cycloidal
    Public cboCycloidalTypeOfSet As New ComboBoxKC
    Public lblPitchDiameterofPins As New LabelKC

    ' one collection of drawn controls per tab (index = tabDalnoNexSelectedIndex)
    Public colControlsSpur As New Collection
    Public colControlsBevel As New Collection
    Public colControlsSprocket As New Collection
    Public colControlsGearBelt As New Collection
    Public colControlsBeltPulley As New Collection
    Public colControlsWorm As New Collection
    Public colControlsSplines As New Collection
    Public colControlsCycloidal As New Collection
    Public colControlsElliptical As New Collection
    Public colControlsOptions As New Collection

End Module
