' Sets how the picture box picScreen is framed for the selected tab, using per-tab arrays (cI,
' sngZeroX, sngZeroY, sngEW, sngNS) indexed by the tab number, with tab 9 redirected to
' tabDalnoNexLastSelectedIndex. Each zoom routine first calls a fit helper that fills ByRef bounds
' in drawing units and writes a value into the tab's cI entry. It then places sngZeroX/sngZeroY,
' which are pixel positions measured from picScreen's size, so the chosen centre lands in the
' middle of the picture. NormalToTransverseView and NormalToCutter pick a zoom routine by tab.
' Other helpers rebuild colGears, map the active component to the form's gear instance, and apply
' DIN 5480 spline reference diameters.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Drawing.Color
Imports System.Drawing.Point
Imports System.Drawing.Printing

Partial Public Class frmDalnoNex
    Inherits Form

    ''' <summary>
    ''' Frames the spur mesh for the given view (True for transverse, False for normal to cutter).
    ''' The fit helper must run before cI is scaled and before the origin is placed, because both
    ''' origin formulas multiply by the already-reduced cI entry.
    ''' </summary>
    Public Sub subZoomToLineOfActionSpur(ByVal blnTransverse As Boolean)
        DefaultGTX.objAPSpurGear1.sngMateCompensateAngle = 0

        Dim Xmin, Xmax, Ymin, Ymax As Single
        Dim _tabDalnoNexSelectedIndex As Short = tabDalnoNexSelectedIndex
        ' Tab 9 has no view state of its own, so every array below is read and written at the last
        ' selected tab instead.
        If _tabDalnoNexSelectedIndex = 9 Then _tabDalnoNexSelectedIndex = tabDalnoNexLastSelectedIndex

        GetFitScaleLineOfActionSpur(cI(_tabDalnoNexSelectedIndex), Xmin, Xmax, Ymin, Ymax)
        ' Leaves a margin around the fitted span. For example, a fitted value of 2.5 becomes 2.0.
        cI(_tabDalnoNexSelectedIndex) = cI(_tabDalnoNexSelectedIndex) * 0.8

        ' With mate angle 0 the mesh lies along X, and only Xc is used to shift the origin.
        ' Otherwise the roles of the two bounds pairs swap, and the origin is moved in Y by the
        ' pitch radius instead.
        Dim Xc, Yc As Single
        If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
            Xc = (Xmax + Xmin) / 2
            Yc = (Ymax + Abs(Ymin)) / 2
        Else
            Yc = (Xmax + Xmin) / 2
            Xc = (Ymax + Abs(Ymin)) / 2
        End If

        ' This clamp runs before the branches, which then overwrite sngZeroY in every path.
        If sngZeroY(_tabDalnoNexSelectedIndex) < 0 Then sngZeroY(_tabDalnoNexSelectedIndex) = 0
        ' A face gear is centred exactly in the picture with EW 90 and NS 0, and no offset is
        ' taken from the fitted bounds.
        If objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
            sngZeroX(_tabDalnoNexSelectedIndex) = picScreen.Width / 2
            sngZeroY(_tabDalnoNexSelectedIndex) = picScreen.Height / 2
            sngEW(_tabDalnoNexSelectedIndex) = 90
            sngNS(_tabDalnoNexSelectedIndex) = 0
        Else
            sngEW(_tabDalnoNexSelectedIndex) = 0
            If blnTransverse = True Then
                If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                        ' Xc equals the gear 1 pitch radius here, because the fit helper sets Xmin
                        ' and Xmax to the same value. Shifting the origin left by Xc pixels-worth
                        ' puts the pitch point at the horizontal centre.
                        sngZeroX(_tabDalnoNexSelectedIndex) = picScreen.Width / 2 - (Xc) * cI(_tabDalnoNexSelectedIndex) * sngX
                        sngZeroY(_tabDalnoNexSelectedIndex) = picScreen.Height / 2
                    Else
                        sngZeroX(_tabDalnoNexSelectedIndex) = picScreen.Width / 2
                        ' For an internal mate the origin moves up by the pitch radius in screen
                        ' pixels, since WinForms Y grows downward. The external case below adds
                        ' the same amount instead, moving it down.
                        sngZeroY(_tabDalnoNexSelectedIndex) = picScreen.Height / 2 - (objSpurGear1.dblPitchDiameter / objSpurGear1.Inch / 2) * cI(_tabDalnoNexSelectedIndex) * sngX
                    End If
                Else 'Spur Gear
                    If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                        sngZeroX(_tabDalnoNexSelectedIndex) = picScreen.Width / 2 - (Xc) * cI(_tabDalnoNexSelectedIndex) * sngX
                        sngZeroY(_tabDalnoNexSelectedIndex) = picScreen.Height / 2
                    Else
                        sngZeroX(_tabDalnoNexSelectedIndex) = picScreen.Width / 2
                        sngZeroY(_tabDalnoNexSelectedIndex) = picScreen.Height / 2 + (objSpurGear1.dblPitchDiameter / objSpurGear1.Inch / 2) * cI(_tabDalnoNexSelectedIndex) * sngX
                    End If
                End If
                sngNS(_tabDalnoNexSelectedIndex) = 0
            Else 'Normal to Cutter
                If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                        sngZeroX(_tabDalnoNexSelectedIndex) = picScreen.Width / 2 - (Xc) * cI(_tabDalnoNexSelectedIndex) * sngX
                        sngZeroY(_tabDalnoNexSelectedIndex) = picScreen.Height / 2
                    Else
                        sngZeroX(_tabDalnoNexSelectedIndex) = picScreen.Width / 2
                        ' In the normal view the pitch-radius offset is foreshortened by the
                        ' cosine of the helix angle. For example, 30 degrees gives a factor of
                        ' about 0.866.
                        sngZeroY(_tabDalnoNexSelectedIndex) = picScreen.Height / 2 + (objSpurGear1.dblPitchDiameter / objSpurGear1.Inch / 2) * cI(_tabDalnoNexSelectedIndex) * sngX * Cos(objSpurGear1.dblHelicalAngle * PI / 180)
                    End If
                Else
                    If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                        sngZeroX(_tabDalnoNexSelectedIndex) = picScreen.Width / 2 - (Xc) * cI(_tabDalnoNexSelectedIndex) * sngX
                        sngZeroY(_tabDalnoNexSelectedIndex) = picScreen.Height / 2
                    Else
                        sngZeroX(_tabDalnoNexSelectedIndex) = picScreen.Width / 2
                        sngZeroY(_tabDalnoNexSelectedIndex) = picScreen.Height / 2 + (objSpurGear1.dblPitchDiameter / objSpurGear1.Inch / 2) * cI(_tabDalnoNexSelectedIndex) * sngX
                    End If
                End If

                ' The helix angle becomes a view tilt, positive for Helix_Direction 0 and negative
                ' otherwise. It goes into NS when the mate angle is 0 and into EW when it is not,
                ' and the other angle is zeroed.
                If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                    If objSpurGear2.Helix_Direction = 0 Then
                        sngNS(_tabDalnoNexSelectedIndex) = objSpurGear2.dblHelicalAngle
                    Else
                        sngNS(_tabDalnoNexSelectedIndex) = -objSpurGear2.dblHelicalAngle
                    End If
                    sngEW(_tabDalnoNexSelectedIndex) = 0
                Else
                    If objSpurGear2.Helix_Direction = 0 Then
                        sngEW(_tabDalnoNexSelectedIndex) = objSpurGear2.dblHelicalAngle
                    Else
                        sngEW(_tabDalnoNexSelectedIndex) = -objSpurGear2.dblHelicalAngle
                    End If
                    sngNS(_tabDalnoNexSelectedIndex) = 0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Frames the bevel mesh. The view angle is set before fitting, and the 0.8 margin is applied
    ''' before the origin is derived from the scaled value.
    ''' </summary>
    Public Sub subZoomToLineOfActionBevel()

        Dim Xmin, Xmax, Ymin, Ymax, Xc, Yc As Single
        Dim _tabDalnoNexSelectedIndex As Short = tabDalnoNexSelectedIndex
        If _tabDalnoNexSelectedIndex = 9 Then _tabDalnoNexSelectedIndex = tabDalnoNexLastSelectedIndex

        ' EW is the bevel's normal-to-cutter angle turned a further 90 degrees.
        sngEW(_tabDalnoNexSelectedIndex) = objBevel02.sngNormalToCutter(objBevel02) + 90
        sngNS(_tabDalnoNexSelectedIndex) = 0

        GetFitScaleLineOfActionBevel(cI(_tabDalnoNexSelectedIndex), Xmin, Xmax, Ymin, Ymax)

        cI(_tabDalnoNexSelectedIndex) = cI(_tabDalnoNexSelectedIndex) * 0.8

        Xc = (Xmax + Xmin) / 2
        Yc = (Ymax + Abs(Ymin)) / 2

        ' X is shifted by subtracting the centre and Y by adding it, so positive drawing Y maps
        ' upward on screen.
        sngZeroX(_tabDalnoNexSelectedIndex) = picScreen.Width / 2 - (Xc) * cI(_tabDalnoNexSelectedIndex) * sngX
        sngZeroY(_tabDalnoNexSelectedIndex) = (Yc) * cI(_tabDalnoNexSelectedIndex) * sngY + picScreen.Height / 2
        ' The clamp follows the origin calculation, so a centre that would push the origin above
        ' the picture pins it to the top edge.
        If sngZeroY(_tabDalnoNexSelectedIndex) < 0 Then sngZeroY(_tabDalnoNexSelectedIndex) = 0

        ' When objActivePosition is set, the mate compensate angle on Default1's active position
        ' is reset, for the same reason as in subZoomToFit.
        If objActivePosition IsNot Nothing Then Default1.objActivePosition.sngMateCompensateAngle = 0

    End Sub

    ''' <summary>
    ''' Fits all assembly positions into picScreen and records the resulting value in sngFitScale
    ''' before the origin is placed.
    ''' </summary>
    Public Sub subZoomToFit()

        Dim Xmin, Xmax, Ymin, Ymax As Single
        Dim _tabDalnoNexSelectedIndex As Short = tabDalnoNexSelectedIndex
        If _tabDalnoNexSelectedIndex = 9 Then _tabDalnoNexSelectedIndex = tabDalnoNexLastSelectedIndex

        GetFitScale(cI(_tabDalnoNexSelectedIndex), Xmin, Xmax, Ymin, Ymax)
        sngFitScale = cI(_tabDalnoNexSelectedIndex)

        Dim Xc, Yc As Single
        If _tabDalnoNexSelectedIndex = 8 Then
            ' On tab 8 the right bound is replaced by half of (dblA + dblB) converted by the
            ' elliptical gear's Inch, and the centre is taken between that value and the magnitude
            ' of Xmin.
            Xc = (Abs(objEllipticalGear.dblA + objEllipticalGear.dblB) / 2 / objEllipticalGear.Inch + Abs(Xmin)) / 2
            Yc = (Abs(Ymax) + Abs(Ymin)) / 2 + Ymin
        Else
            ' This gives the midpoint for bounds that straddle zero. For example, Xmin -2 and Xmax
            ' 4 give (4 + 2) / 2 - 2 = 1.
            Xc = (Abs(Xmax) + Abs(Xmin)) / 2 + Xmin
            Yc = (Abs(Ymax) + Abs(Ymin)) / 2 + Ymin
        End If

        ' The bounds' centre maps to the middle of picScreen. X is negated and Y is not, so
        ' drawing Y points up on screen.
        sngZeroX(_tabDalnoNexSelectedIndex) = -(Xc) * cI(_tabDalnoNexSelectedIndex) * sngX + picScreen.Width / 2
        sngZeroY(_tabDalnoNexSelectedIndex) = (Yc) * cI(_tabDalnoNexSelectedIndex) * sngY + picScreen.Height / 2

        If objActivePosition IsNot Nothing Then Default1.objActivePosition.sngMateCompensateAngle = 0

    End Sub

    ''' <summary>
    ''' Fills Ymin and Ymax with plus or minus 0.8 circular pitch of bevel 1 in drawing units, and
    ''' sets m_Scale so that this 1.6-pitch band fills the picture height. Both X bounds are 0.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionBevel(ByRef m_Scale As Single,
                                             ByRef Xmin As Single, ByRef Xmax As Single,
                                             ByRef Ymin As Single, ByRef Ymax As Single)

        'Calculate Center of bevel gears

        'Define the max and min
        Xmin = 0
        Xmax = Xmin

        ' For example, a circular pitch of 0.5 with Inch 1 gives Ymin 0.4 and Ymax -0.4, a span of
        ' 0.8.
        Ymin = objBevel01.dblCirclePitch * 0.8 / objBevel01.Inch
        Ymax = -Ymin

        'Calculate the max scale
        cIx = (Xmax + Xmin) / 2 * picScreen.Width / sngX
        cIy = (Abs(Ymax) + Abs(Ymin)) * sngY / picScreen.Height

        m_Scale = 1 / cIy

    End Sub

    ''' <summary>
    ''' Same Y band as the bevel helper, taken from spur gear 1. The X bounds are set equal to a
    ''' single pitch radius, so the caller's Xc is that radius.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionSpur(ByRef m_Scale As Single,
                                            ByRef Xmin As Single, ByRef Xmax As Single,
                                            ByRef Ymin As Single, ByRef Ymax As Single)

        ' Against an internal mate the radius is negated, which places the pitch point on the
        ' other side of the origin. For a face gear 1, gear 2's pitch diameter is used, still
        ' divided by gear 1's Inch.
        If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            Xmin = -objSpurGear1.dblPitchDiameter / 2 / objSpurGear1.Inch
            Xmax = Xmin
        Else
            If objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                Xmin = objSpurGear2.dblPitchDiameter / 2 / objSpurGear1.Inch
                Xmax = Xmin
            Else
                Xmin = objSpurGear1.dblPitchDiameter / 2 / objSpurGear1.Inch
                Xmax = Xmin
            End If
        End If


        ' A circular pitch of 0.5 with Inch 1 gives a 0.8-unit band. cIy is then 0.8 × sngY /
        ' picScreen.Height, and m_Scale is its reciprocal.
        Ymin = objSpurGear1.dblCirclePitch * 0.8 / objSpurGear1.Inch
        Ymax = -Ymin

        'Calculate the max scale
        cIx = (Xmax + Xmin) / 2 * picScreen.Width / sngX
        cIy = (Abs(Ymax) + Abs(Ymin)) * sngY / picScreen.Height

        m_Scale = 1 / cIy

    End Sub

    ''' <summary>
    ''' Grows the ByRef bounds over the positions in colAssyPositions, starting from whatever values
    ''' the caller passed (the callers here pass fresh locals at 0). It then derives cIx and cIy and
    ''' keeps the tighter fit in m_Scale.
    ''' </summary>
    Private Sub GetFitScale(ByRef m_Scale As Single,
                              ByRef Xmin As Single, ByRef Xmax As Single,
                              ByRef Ymin As Single, ByRef Ymax As Single)
        Dim objBaseComponent As Object
        Dim intNumberOfTeeth As Single

        'Define the max and min X and Y
        For Each objAssyPosition As AssyPosition In objAssemblyDraviRix.colAssyPositions
            objBaseComponent = objAssyPosition.objComponent

            ' The loop stops at the first position with no component, so positions after it do not
            ' affect the bounds.
            If objBaseComponent Is Nothing Then Exit For

            ' Every extent below is divided by this value from the component's inch member.
            intNumberOfTeeth = objBaseComponent.inch

            ' Each position widens the box by its centre plus or minus half the pitch diameter.
            ' For example, dblX 10, diameter 4 and inch 1 give X from 8 to 12.
            If Xmax < (objAssyPosition.dblX + objBaseComponent.dblpitchDiameter / 2) / intNumberOfTeeth Then
                Xmax = (objAssyPosition.dblX + objBaseComponent.dblpitchDiameter / 2) / intNumberOfTeeth
            End If
            If Xmin > (objAssyPosition.dblX - objBaseComponent.dblpitchDiameter / 2) / intNumberOfTeeth Then
                Xmin = (objAssyPosition.dblX - objBaseComponent.dblpitchDiameter / 2) / intNumberOfTeeth
            End If

            If Ymax < (objAssyPosition.dblY + objBaseComponent.dblpitchDiameter / 2) / intNumberOfTeeth Then
                Ymax = (objAssyPosition.dblY + objBaseComponent.dblpitchDiameter / 2) / intNumberOfTeeth
            End If
            If Ymin > (objAssyPosition.dblY - objBaseComponent.dblpitchDiameter / 2) / intNumberOfTeeth Then
                Ymin = (objAssyPosition.dblY - objBaseComponent.dblpitchDiameter / 2) / intNumberOfTeeth
            End If

            If TypeOf (objBaseComponent) Is Spur Then
                Dim objSpur As Spur = CType(objBaseComponent, Spur)
                'Crude check for rack

                If objSpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                    ' For a rack, the X reach is sin(mate angle) times the circular pitch over
                    ' Inch, times the tooth count enlarged by the compensate angle's share of a
                    ' full turn, plus the position's X. The Y bounds are then copied from X.
                    If Xmax < Sin(objAssyPosition.sngMateAngle * PI / 180) * (objSpur.dblCirclePitch / objSpur.Inch * (objSpur.intNumberOfTeeth + objSpur.intNumberOfTeeth * objAssyPosition.sngMateCompensateAngle / (2 * PI))) + (objAssyPosition.dblX / objSpur.Inch) Then
                        Xmax = Sin(objAssyPosition.sngMateAngle * PI / 180) * objSpur.dblCirclePitch / objSpur.Inch * (objSpur.intNumberOfTeeth + objSpur.intNumberOfTeeth * objAssyPosition.sngMateCompensateAngle / (2 * PI)) + (objAssyPosition.dblX / objSpur.Inch)
                    End If

                    If Xmin > Sin(objAssyPosition.sngMateAngle * PI / 180) * (objSpur.dblCirclePitch / objSpur.Inch * (objSpur.intNumberOfTeeth + objSpur.intNumberOfTeeth * objAssyPosition.sngMateCompensateAngle / (2 * PI))) + (objAssyPosition.dblX / objSpur.Inch) Then
                        Xmin = Sin(objAssyPosition.sngMateAngle * PI / 180) * objSpur.dblCirclePitch / objSpur.Inch * (objSpur.intNumberOfTeeth + objSpur.intNumberOfTeeth * objAssyPosition.sngMateCompensateAngle / (2 * PI)) + (objAssyPosition.dblX / objSpur.Inch)
                    End If
                    Ymax = Xmax
                    Ymin = Xmin
                Else
                    'Do nothing
                End If
            ElseIf TypeOf (objBaseComponent) Is Bevel Then
                ' The type-specific factors multiply the bounds gathered so far, including those
                ' from earlier positions, so the order of positions changes the result. The factor
                ' 1 branches leave the bounds as they are.
                Dim scalingX As Single = 1.3
                Xmax *= scalingX
                Xmin *= scalingX
                Ymax *= scalingX
                Ymin *= scalingX
            ElseIf TypeOf (objBaseComponent) Is WormGearSet Then
                Dim objWormGearSet As WormGearSet = CType(objBaseComponent, WormGearSet)
                ' Worm sets rescale X by a quarter of the pitch diameter. Ymin uses a sixteenth of
                ' the pitch diameter plus the centre distance, and Ymax uses a sixteenth of the
                ' worm pitch diameter, each over Inch.
                Xmax = Xmax * objWormGearSet.dblPitchDiameter / 4 / CDbl(objWormGearSet.Inch)
                Xmin = Xmin * objWormGearSet.dblPitchDiameter / 4 / CDbl(objWormGearSet.Inch)
                Ymin = Ymin * (objWormGearSet.dblPitchDiameter / 16 + objWormGearSet.dblCenterDistance) / CDbl(objWormGearSet.Inch)
                Ymax = Ymax * objWormGearSet.dblWormPitchDiameter / 16 / CDbl(objWormGearSet.Inch)
            ElseIf TypeOf (objBaseComponent) Is ACMEScrewThreadSet Then
                Dim objACMEScrewThreadSet As ACMEScrewThreadSet = CType(objBaseComponent, ACMEScrewThreadSet)
                Dim scalingX As Single = objACMEScrewThreadSet.dblScrewLength * objACMEScrewThreadSet.Inch
                Xmax *= scalingX
                Xmin *= scalingX
                Ymax *= scalingX
                Ymin *= scalingX
            ElseIf TypeOf (objBaseComponent) Is CycloidalSet Then
                Dim scalingX As Single = 1
                Xmax *= scalingX
                Xmin *= scalingX
                Ymax *= scalingX
                Ymin *= scalingX
            ElseIf TypeOf (objBaseComponent) Is Elliptical Then
                Dim scalingX As Single = 1
                Xmax *= scalingX
                Xmin *= scalingX
                Ymax *= scalingX
                Ymin *= scalingX
            End If
        Next

        'If everything returned 0 in the above then use the default scale and return.
        If Xmax = 0 And Xmin = 0 And Ymax = 0 And Ymin = 0 Then
            cIx = 1
            cIy = 1
            m_Scale = 1
            Exit Sub
        End If

        'Calculate the max scale
        cIx = (Abs(Xmax) + Abs(Xmin)) * sngX / picScreen.Width
        cIy = (Abs(Ymax) + Abs(Ymin)) * sngY / picScreen.Height

        'Take the smallest of the two for best fit
        If cIx < cIy Then
            m_Scale = 1 / cIy
        Else
            m_Scale = 1 / (cIx)
        End If

        'Let's set as 75% of full scale
        m_Scale *= 0.75

        ' A huge scale (from an almost zero span) is reset to 1.
        If m_Scale > 1000000.0 Then m_Scale = 1

        ' After this step cIx and cIy hold the per-axis reciprocals. In the example they become 1
        ' and 0.5.
        cIx = 1 / cIx
        cIy = 1 / cIy

    End Sub

    ''' <summary>
    ''' Empties colGears and refills it with the form's twelve gear objects. The order of the adds
    ''' sets each object's position in the collection.
    ''' </summary>
    Public Sub colGearsRedo()
        'Clean up collection
        colGears.Clear()
        colGears.Add(objSpurGear1)
        colGears.Add(objSpurGear2)
        colGears.Add(objBevel01)
        colGears.Add(objBevel02)
        colGears.Add(objSprocket01)
        colGears.Add(objGearBelt01)
        colGears.Add(objPulley01)
        colGears.Add(objWorm01)
        colGears.Add(objSplineEXT)
        colGears.Add(objSplineINT)
        colGears.Add(objCycloidalSet)
        colGears.Add(objEllipticalGear)
    End Sub

    ''' <summary>
    ''' Maps the runtime type of objActiveComponent to the form's primary instance of that kind.
    ''' Type equality is exact, so derived types and unlisted types such as CycloidalSet or
    ''' Elliptical return Nothing.
    ''' </summary>
    Public Function ActiveObject()
        'this function checks for the active object and returns nothing if not found

        If objActiveComponent Is Nothing Then
            ActiveObject = Nothing
        Else
            Select Case objActiveComponent.GetType()
                Case GetType(Spur)
                    ActiveObject = objSpurGear1
                Case GetType(Bevel)
                    ActiveObject = objBevel01
                Case GetType(Sprocket)
                    ActiveObject = objSprocket01
                Case GetType(GearBelt)
                    ActiveObject = objGearBelt01
                Case GetType(BeltPulley)
                    ActiveObject = objPulley01
                Case GetType(WormGearSet)
                    ActiveObject = objWorm01
                Case GetType(SplineExternal)
                    ActiveObject = objSplineEXT
                Case GetType(SplineInternal)
                    ActiveObject = objSplineINT
                Case Else
                    ActiveObject = Nothing
            End Select
        End If
    End Function

    ''' <summary>
    ''' Validates the module and tooth count, lets the user choose among up to three reference
    ''' diameters, and then writes the matching addendum modification coefficient, tooth count and
    ''' diametral pitch to both splines.
    ''' </summary>
    Public Sub SetDIN5480_Ref_Dia_and_Modification(ByVal myModule As Double, ByVal myTeeth As Int16)
        Dim DINRef_Diam() As Integer
        Dim intResponse As Integer
        Dim my_AMC As Double

        If blnDINTeethCheck(myModule, myTeeth) = True Then
            DINRef_Diam = dblDINRefDiaByTeeth(myModule, myTeeth)
            ' If the lookup returns a length other than 1 to 3, intResponse stays 0 and is passed
            ' on as the diameter.
            Select Case DINRef_Diam.Length
                Case 1
                    intResponse = DINRef_Diam(0)
                Case 2
                    If MessageBox.Show("For " & myTeeth.ToString & " teeth there are two (2) optional reference diameters. " & " Select YES for " & DINRef_Diam(0) & " or NO for " & DINRef_Diam(1), "DalleRia", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        intResponse = DINRef_Diam(0)
                    Else
                        intResponse = DINRef_Diam(1)
                    End If
                Case 3
                    Dim mb As DialogResult = MessageBox.Show("For " & myTeeth.ToString & " teeth there are three (3) optional reference diameters. " & " Select YES for " & DINRef_Diam(0) & " or NO for " & DINRef_Diam(1) & " or CANCEL for " & DINRef_Diam(2), "DalleRia", MessageBoxButtons.YesNoCancel)
                    If mb = DialogResult.Yes Then
                        intResponse = DINRef_Diam(0)
                    ElseIf mb = DialogResult.No Then
                        intResponse = DINRef_Diam(1)
                    Else
                        ' Cancel, or closing the dialog, selects the third diameter.
                        intResponse = DINRef_Diam(2)
                    End If
            End Select

            my_AMC = dblDINShaftAddModCoef(myModule, intResponse, myTeeth)
            objSplineEXT.dblAddModCoef = my_AMC
            ' The external and internal splines receive opposite signs of the same coefficient.
            objSplineINT.dblAddModCoef = -my_AMC

            objSplineEXT.intNumberOfTeeth = myTeeth
            objSplineINT.intNumberOfTeeth = myTeeth

            ' Converts the module in millimetres to diametral pitch per inch. For example, module
            ' 2 gives 12.7.
            objSplineEXT.dblDiametralPitch = 25.4 / myModule
            objSplineINT.dblDiametralPitch = 25.4 / myModule

            ' A zero coefficient is stored all the same, and the message only reports it.
            If my_AMC = 0 Then
                MessageBox.Show("DalleRia calculated the AMC as 0.  Please contact Oblavio with the module and number of teeth.", "DalleRia")
            End If

        Else
            MessageBox.Show("Value is outside of the preferred series.", "DalleRia")
        End If

    End Sub

    ''' <summary>
    ''' The base method is not called, so the form's MouseWheel event is not raised either.
    ''' Where the wheel reaches the window with the focus (a plain MouseEventArgs) instead of the
    ''' picture under the mouse, it is passed to the picture's zoom.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        ' Prevent Zooming.
        If TypeOf e Is HandledMouseEventArgs Then DirectCast(e, HandledMouseEventArgs).Handled = True Else picScreen_MouseWheel(picScreen, e)
    End Sub

    Public Sub IsometricCI()
        Dim _tabDalnoNexSelectedIndex As Short = tabDalnoNexSelectedIndex
        If _tabDalnoNexSelectedIndex = 9 Then _tabDalnoNexSelectedIndex = tabDalnoNexLastSelectedIndex

        ' Both view angles go to 330, and the picture is redrawn only if it exists.
        sngEW(_tabDalnoNexSelectedIndex) = 330
        sngNS(_tabDalnoNexSelectedIndex) = 330
        If picScreen Is Nothing Then
            'Do nothing
        Else
            picScreen.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Runs the line-of-action zoom for the tab, using the transverse view for spur gears. Tab 7 is
    ''' left as it is.
    ''' </summary>
    Public Sub NormalToTransverseView()
        Dim _tabDalnoNexSelectedIndex As Short = tabDalnoNexSelectedIndex
        If _tabDalnoNexSelectedIndex = 9 Then _tabDalnoNexSelectedIndex = tabDalnoNexLastSelectedIndex

        Select Case _tabDalnoNexSelectedIndex
            Case 0
                subZoomToLineOfActionSpur(True)
            Case 1
                subZoomToLineOfActionBevel()
            Case 2
                subZoomToLineOfActionSprocket()
            Case 3
                subZoomToLineOfActionGearBelt()
            Case 4
                subZoomToLineOfActionBeltPulley()
            Case 5
                subZoomToLineOfActionWGS()
            Case 6
                subZoomToLineOfActionSpline()
            Case 8
                subZoomToLineOfActionEllipse()
            Case 7
                'Input editor, move only, do nothing
            Case Else
                ' Case Else is reached only for indexes outside 0 to 8. It writes the active
                ' component's normal-to-cutter angle at the raw tab index, not the remapped one.
                sngEW(tabDalnoNexSelectedIndex) = objActiveComponent.sngNormalToCutter(objActiveComponent)
                sngNS(tabDalnoNexSelectedIndex) = 0
        End Select
    End Sub

    Public Sub NormalToCutter()
        Dim _tabDalnoNexSelectedIndex As Short = tabDalnoNexSelectedIndex
        If _tabDalnoNexSelectedIndex = 9 Then _tabDalnoNexSelectedIndex = tabDalnoNexLastSelectedIndex

        Select Case _tabDalnoNexSelectedIndex
            Case 0
                ' The spur view here is the normal one, and both toolbar check states are cleared
                ' afterwards. Other tabs behave exactly as in NormalToTransverseView.
                subZoomToLineOfActionSpur(False)
                tlsNormalToCutterChecked = CheckState.Unchecked
                tlsTransverseViewChecked = CheckState.Unchecked
            Case 1
                subZoomToLineOfActionBevel()
            Case 2
                subZoomToLineOfActionSprocket()
            Case 3
                subZoomToLineOfActionGearBelt()
            Case 4
                subZoomToLineOfActionBeltPulley()
            Case 5
                subZoomToLineOfActionWGS()
            Case 6
                subZoomToLineOfActionSpline()
            Case 8
                subZoomToLineOfActionEllipse()
            Case 7
                'Input editor, move only, do nothing
            Case Else
                sngEW(tabDalnoNexSelectedIndex) = objActiveComponent.sngNormalToCutter(objActiveComponent)
                sngNS(tabDalnoNexSelectedIndex) = 0
        End Select
    End Sub
End Class
