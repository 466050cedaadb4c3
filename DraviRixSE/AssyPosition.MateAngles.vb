' Computes how an assembly position is angled and paired against the position it mates with. The
' mate compensation angle is worked out recursively: each position finds its parent by matching
' its mate name against names in the shared assembly position collection, then reads the parent's
' compensation. It then adds terms for tooth parity, pitch ratio and backlash, chosen by the gear
' kinds on both sides. For several gear cases the result is stored back into the field before it
' is returned. Bevel pairs get pitch angles, addenda, tooth thickness and face angles from the
' stored sum of pitch angles, and reading several bevel properties reruns that calculation. The
' mate type and shaft angle getters also write state: a face-gear tooth-count warning tag and a
' cached shaft angle.
Imports SolidEdgePart, SolidEdgeFrameworkSupport, SolidEdgeFramework, SolidEdgeAssembly
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Namespace Global.DraviRixSE

Partial Public Class AssyPosition

    ''' <summary>
    ''' The getter derives the angle rather than only returning the field. It reads the parent
    ''' position's compensation, which recurses up the mate chain until a position with no mate
    ''' returns its stored value, and adjusts it by mate kind. Several gear branches write the
    ''' result through the setter and then return it, so a read also changes stored state. Results
    ''' are in radians, and mate angles in degrees are converted with pi/180.
    ''' </summary>
    <Browsable(False)> Public Property sngMateCompensateAngle As Single
        '*** This value is used to implement mate symmetry,its value is stored, defaults to 0
        Get
            '******ignore compensation angle is complex planetary and this component is not the ring
            If Default1.objAssemblyDraviRix.PlanetMode <> 0 And Me.GearType <> 0 And Not Me.GearType = Spur.GearType.Follower Then
                Return m_sngMateCompensateAngle
            Else
                ' A position with no mate ends the recursion, and its stored value seeds the
                ' results of every position mated below it.
                If Me.strMate = "" Or Me.strMate = "None" Or Me.strMate = "n/a" Then
                    Return m_sngMateCompensateAngle
                End If
                ' The components of this position and of the mated parent are fetched once; the
                ' branch taken below depends on their runtime types.
                Dim objComponent As Object = Formulas.GetComponetFromAP(Me)
                Dim objAP As AssyPosition = Me.objParentAssyPosition
                Dim objParentcomponent As Object = Me.objComponentParent
                If Me.intMateType = MateType.Gear Then
                    If TypeOf objParentcomponent Is Spur And TypeOf objComponent Is Spur Then
                        Dim objParentGear As Spur = objParentcomponent
                        Dim objGear As Spur = objComponent
                        '****when gear types are identical use the same value as parent
                        Dim intInstance As Short = Me.intInstance
                        If Me.intMateType = MateType.Gear Then
                            Dim sngA As Single
                            Dim sngDepthCorrection As Single
                            Dim sngReduceRoot As Single
                            ' This gear is a rack. The mate angle is converted from degrees, half
                            ' a parent tooth pitch pi/Np is subtracted, and parent backlash over
                            ' parent pitch diameter is added in the backlash direction, all
                            ' relative to the negated parent compensation. Example: a 20-tooth
                            ' parent, mate angle 0, no backlash and parent compensation 0 give
                            ' -pi/20, about -0.157 rad.
                            If objGear.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                sngReduceRoot = Math.PI / objParentGear.intNumberOfTeeth '***reduce spacing at root
                                sngA = Me.sngMateAngle * 0.017453292519943295 '***this takes a little center distance out of the transration ratio
                                If Not Formulas.IsEven(objParentGear.intNumberOfTeeth) Then
                                    sngDepthCorrection = 0
                                Else
                                    sngDepthCorrection = 0
                                End If
                                Dim sngBk As Single = objParentGear.dblBacklash / objParentGear.dblPitchDiameter
                                Return (-objAP.sngMateCompensateAngle) + sngA + sngDepthCorrection - sngReduceRoot + (sngBk * intBackLashDirection)
                                '************external gear meshed with a rack
                            ElseIf objParentGear.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                '**** External rack was defined as a shaft.add 180/1 to account for 1/2 tooth rotation
                                sngA = objAP.sngMateAngle * 0.017453292519943295
                                ' The parent is a rack. This case uses the parent's mate angle,
                                ' adds half a tooth pitch of this gear, and subtracts 20/N times
                                ' the parent compensation. Example: 25 teeth and a parent
                                ' compensation of 0.5 give a correction of 20/25*0.5 = 0.4.
                                sngReduceRoot = Math.PI / objGear.intNumberOfTeeth
                                sngDepthCorrection = 20 / objGear.intNumberOfTeeth * objAP.sngMateCompensateAngle
                                Dim sngBk As Single = objGear.dblBacklash / objGear.dblPitchDiameter
                                Return sngA + sngReduceRoot - sngDepthCorrection + (sngBk * intBackLashDirection)
                            Else
                                '*******External gear mate updated 1
                                sngA = Me.sngMateAngle / 360 * Math.PI * objParentGear.dblPitchDiameter / objParentGear.Inch * objGear.Inch  '***ignore the rotation of the parent gear. simply project the angle of the mating gear onto it's circumference by using the center distance between the parent and follower gears this angle should also apply to an inserion of the homen gear to the center distance of the follower gear.

                                ' The previous line turned the mate angle into an arc length on
                                ' the parent pitch circle, rescaled by both Inch factors. This
                                ' line turns that arc back into degrees on this gear's pitch
                                ' circle, so the angle scales by the diameter ratio. Example: mate
                                ' angle 30, parent diameter 2, this diameter 1, Inch factors 1:
                                ' the arc is 30/360*pi*2, about 0.5236, and 0.5236/(pi*1)*360 = 60
                                ' degrees.
                                sngA = sngA / (objGear.dblPitchDiameter * Math.PI) * 360

                                ' The raw mate angle in degrees is combined with the projected
                                ' angle below. In the example above, the internal cases get -60 +
                                ' 30 = -30 degrees before conversion to radians.
                                sngDepthCorrection = Me.sngMateAngle
                                ' The parent is an internal ring and this gear is external. The
                                ' whole sum is negated, a fixed half tooth pitch pi/N of this gear
                                ' is included, and the parent's compensation, scaled by the
                                ' pitch-diameter ratio, is subtracted.
                                If objParentGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                    Dim sngRackAdjust As Single = 0
                                    sngA = (-sngA + sngDepthCorrection) * 0.017453292519943295
                                    sngRackAdjust = Math.PI / objGear.intNumberOfTeeth
                                    '**** for internal gears mated with external gears the root space reduction in tooth spaceringwill always add if the internal gear has an even number of teeth
                                    Dim sngReduceRoot2 As Single
                                    Dim sngBcross As Single
                                    Dim sngCompensateAngle As Single
                                    '***create a disengagement by extending centerdistancw and reducing backlash of the internal gear/ it is thus presumed that the user wants some center distance extension dimension to allow a small clearance of the gear required in the container
                                    If Me.sngCenterDistance(True) > 0 Then
                                        Dim dblCenterDistanceAlternative As Double = 2 * dblCenterDistanceExtension * Math.Tan(objGear.dblPressureAngle * 0.017453292519943295)
                                        sngReduceRoot2 = (objGear.dblBacklash + dblCenterDistanceAlternative) / Me.sngCenterDistance(True)
                                    Else
                                        '****in latest release metric conversion factors are now properly applied to dblbacklash. DO NOT include a factor of 1
                                        sngReduceRoot2 = objGear.dblBacklash / objGear.dblPitchDiameter
                                    End If
                                    ' Parent backlash per unit of parent diameter, multiplied by
                                    ' the diameter ratio Dp/Dg with Inch factors applied,
                                    ' expresses the parent's backlash as a rotation of this gear.
                                    sngBcross = objParentGear.dblBacklash / objParentGear.dblPitchDiameter * (objParentGear.dblPitchDiameter / objParentGear.Inch * objGear.Inch / objGear.dblPitchDiameter)
                                    sngCompensateAngle = objAP.sngMateCompensateAngle * (objParentGear.dblPitchDiameter / objParentGear.Inch * objGear.Inch / objGear.dblPitchDiameter)

                                    Me.sngMateCompensateAngle = -(sngA + sngRackAdjust - sngCompensateAngle + (sngBcross + sngReduceRoot2) * intBackLashDirection)
                                ElseIf objGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                    ' This gear is internal and the parent is external. The
                                    ' half-pitch term depends on the tooth parity of both gears:
                                    ' parent odd and this odd give +pi/N, parent even and this
                                    ' even give -pi/N, and mixed parity gives 0. Example: parent
                                    ' 18 and this 60 teeth give -pi/60, about -0.052.
                                    Dim sngRackReduce As Single = 0

                                    '***for internal gears   Set on outside mesh with shaft
                                    sngA = (-sngA + sngDepthCorrection) * 0.017453292519943295
                                    '**** for internal gears mated with external gears the root space reduction in tooth space ringwill always add if the internal gear has an even number of teeth
                                    If Not Formulas.IsEven(objParentGear.intNumberOfTeeth) Then sngRackReduce = Math.PI / objGear.intNumberOfTeeth
                                    If Formulas.IsEven(objGear.intNumberOfTeeth) Then sngRackReduce = sngRackReduce - Math.PI / objGear.intNumberOfTeeth
                                    Dim sngReduceRoot2 As Single
                                    Dim sngBcross As Single
                                    Dim sngCompensateAngle As Single
                                    '***********create a disengagement by extending centerdistancw and reducing backlash of the internal gear
                                    If Me.sngCenterDistance(True) > 0 Then
                                        Dim dblCenterDistanceAlternative As Double = 2 * dblCenterDistanceExtension * Math.Tan(objGear.dblPressureAngle * 0.017453292519943295)
                                        sngReduceRoot2 = (objGear.dblBacklash + dblCenterDistanceAlternative) / Me.sngCenterDistance(True)
                                    Else
                                        '****in latest release metric conversion factors are now properly applied to dblbacklash. DO NOT include a factor of 1
                                        sngReduceRoot2 = objGear.dblBacklash / objGear.dblPitchDiameter
                                    End If
                                    sngBcross = objParentGear.dblBacklash / objParentGear.dblPitchDiameter * (objParentGear.dblPitchDiameter / objParentGear.Inch * objGear.Inch / objGear.dblPitchDiameter)
                                    sngCompensateAngle = objAP.sngMateCompensateAngle * (objParentGear.dblPitchDiameter / objParentGear.Inch * objGear.Inch / objGear.dblPitchDiameter)

                                    ' Unlike the ring-parent case, the sum is not negated and the
                                    ' scaled parent compensation is added rather than subtracted.
                                    Me.sngMateCompensateAngle = sngA + sngRackReduce + sngCompensateAngle + (sngBcross + sngReduceRoot2) * intBackLashDirection
                                Else
                                    '**this routine converts the outside mesh of two pitch circles from one size to the size of the mating pitch
                                    Dim sngDepthTooth As Single = 0
                                    ' Two external gears: sngA stays in degrees here and is
                                    ' converted only in the final formula.
                                    sngA = sngA + sngDepthCorrection

                                    ' A half tooth pitch is added only when this gear has an even
                                    ' tooth count. For example, 24 teeth add pi/24, about 0.131
                                    ' rad, and odd counts add nothing.
                                    If Formulas.IsEven(objGear.intNumberOfTeeth) Then sngDepthTooth = Math.PI / objGear.intNumberOfTeeth
                                    Dim sngReduceRoot2 As Single
                                    If Me.sngCenterDistance(True) > 0 Then
                                        Dim dblCenterDistanceAlternative As Double = 2 * dblCenterDistanceExtension * Math.Tan(objGear.dblPressureAngle * 0.017453292519943295)
                                        sngReduceRoot2 = (objGear.dblBacklash + dblCenterDistanceAlternative) / Me.sngCenterDistance(True)
                                    Else
                                        '****in latest release metric conversion factors are now properly applied to dblbacklash. DO NOT include a factor of 1
                                        sngReduceRoot2 = objGear.dblBacklash / objGear.dblPitchDiameter
                                    End If

                                    If objGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                        Me.sngMateCompensateAngle = sngA + sngDepthTooth - objAP.sngMateCompensateAngle * (objParentGear.dblPitchDiameter / objParentGear.Inch * objGear.Inch / objGear.dblPitchDiameter) + sngReduceRoot2
                                    Else
                                        Dim sngBcross As Single = objParentGear.dblBacklash / objParentGear.dblPitchDiameter * (objParentGear.dblPitchDiameter / objParentGear.Inch * objGear.Inch / objGear.dblPitchDiameter)
                                        Dim sngCompensateAngle As Single = objAP.sngMateCompensateAngle * (objParentGear.dblPitchDiameter / objParentGear.Inch * objGear.Inch / objGear.dblPitchDiameter)
                                        ' Only sngA is converted from degrees. With the 60 and 30
                                        ' degree example, sngA is 90 degrees, or 1.571 rad, before
                                        ' the parity, compensation and backlash terms are applied.
                                        Me.sngMateCompensateAngle = (sngA * 0.017453292519943295) + sngDepthTooth - sngCompensateAngle + (sngBcross + sngReduceRoot2) * intBackLashDirection
                                    End If
                                End If
                                ' The branches above stored their result through the setter, so
                                ' the field now holds the freshly derived angle.
                                Return m_sngMateCompensateAngle
                            End If
                        Else
                            Me.sngMateCompensateAngle = objAP.sngMateCompensateAngle
                        End If
                    ElseIf TypeOf objParentcomponent Is WormGearSet And TypeOf objComponent Is Spur Then
                        If Me.intMateType = MateType.Gear Then
                            ' A spur driven by a worm gets a fixed half tooth pitch that does not
                            ' depend on the parent's compensation; for example, 40 teeth give
                            ' pi/40. The component is late-bound here.
                            Return Math.PI / objComponent.intNumberOfTeeth
                        End If
                    ElseIf TypeOf objParentcomponent Is Bevel And TypeOf objComponent Is Bevel Then
                        Dim objParentBevel As Bevel = objParentcomponent
                        Dim objBevel As Bevel = objComponent
                        If Me.intMateType = MateType.Gear Then
                            ' For a bevel pair, the value starts from half a tooth pitch and is
                            ' doubled to a full pitch when the parent has an odd count. The parent
                            ' compensation, scaled by the tooth ratio Np/N, is then subtracted.
                            ' Example: parent 15, this 30 teeth, parent 0.1 rad: 2*pi/30 is about
                            ' 0.209, minus 0.1*0.5, giving about 0.159 rad, which is stored.
                            Dim dblRackPosition As Double = Math.PI / (objBevel.intNumberOfTeeth)
                            '****for even tooth root space bevel a negative angle causes the root spaces to mesh
                            If Not Formulas.IsEven(objParentBevel.intNumberOfTeeth) Then dblRackPosition += Math.PI / objBevel.intNumberOfTeeth

                            Me.sngMateCompensateAngle = dblRackPosition + objAP.sngMateCompensateAngle * -(objParentBevel.intNumberOfTeeth / objBevel.intNumberOfTeeth)
                        End If
                        Return m_sngMateCompensateAngle
                    ElseIf TypeOf objParentcomponent Is Elliptical And TypeOf objComponent Is Elliptical Then
                        Dim objParentEllipse As Elliptical = objParentcomponent
                        Dim objEllipse As Elliptical = objComponent
                        If Me.intMateType = MateType.Gear Then
                            ' For an elliptical pair, the parent compensation is mapped through
                            ' GetMateEllipticalAngle_deg and negated, and nothing is stored.
                            Return -Me.GetMateEllipticalAngle_deg(objAP.sngMateCompensateAngle)
                        Else
                            Return m_sngMateCompensateAngle
                        End If
                    End If
                Else
                    If Me.intMateType = MateType.Belt_or_Chain Then

                        ' Belt or chain: the result is the stored value plus the parent
                        ' compensation times the tooth ratio Np/N, plus half a pitch when this
                        ' sprocket's tooth count is even. Example: parent 20, this 40 teeth,
                        ' parent 0.2, stored 0: 0.1 + pi/40, about 0.179. Both components are
                        ' late-bound Objects here.
                        Dim intMathPi As Single
                        If Formulas.IsEven(objComponent.intNumberOfTeeth) Then intMathPi = Math.PI / objComponent.intNumberOfTeeth
                        Return m_sngMateCompensateAngle + objAP.sngMateCompensateAngle * (objParentcomponent.intNumberOfTeeth / objComponent.intNumberOfTeeth) + intMathPi
                    ElseIf Me.intMateType = MateType.Shaft Then
                        If TypeOf Me.objComponent Is SplineInternal Or TypeOf Me.objComponent Is SplineExternal Then
                            Return objAP.sngMateCompensateAngle '***splined shaft mating with a spline bore
                        Else

                            ' Parent values outside plus or minus 99999 give 0 instead of being
                            ' passed down the shaft.
                            If objAP.sngMateCompensateAngle > 99999 Then Return 0
                            If objAP.sngMateCompensateAngle < -99999 Then Return 0
                            If TypeOf objAP.objComponent Is Spur Then
                                Dim objRing As Spur = objAP.objComponent
                                ' A shaft under a face gear takes the opposite sign of the parent
                                ' compensation.
                                If objRing.External_Internal_Rack = Spur.ExternalInternalRack.Face Then Return -objAP.sngMateCompensateAngle
                            End If
                            Return objAP.sngMateCompensateAngle
                        End If

                    ElseIf Me.intMateType = MateType.Bore Then
                        ' Bore mates reverse the sign of the parent's value, and the result is 0
                        ' when no parent is found.
                        If objAP IsNot Nothing Then
                            Return -objAP.sngMateCompensateAngle
                        Else
                            Return 0
                        End If

                    Else
                        ' Any other mate type copies the parent's compensation unchanged.
                        If objAP IsNot Nothing Then
                            Return objAP.sngMateCompensateAngle
                        Else
                            Return 0
                        End If
                    End If
                End If
            End If
            ' This is reached when a gear mate pairs component types that none of the branches
            ' above handle.
            Return 0
        End Get
        Set(value As Single)
            ' The stored value is returned as is only for unmated positions and planetary
            ' non-follower gears, and it enters the belt term. Other mated reads derive a fresh
            ' angle.
            m_sngMateCompensateAngle = value

        End Set
    End Property
    ''' <summary>
    ''' Maps a parent angle onto the mating elliptical gear. It uses dblA, dblB and intLobes of the
    ''' shared Default1.objEllipticalGear, not the components of this position.
    ''' </summary>
    <Browsable(False)> Private Function GetMateEllipticalAngle_deg(ByVal sAngle_rad As Single) As Single
        '****this function simply rotates the angle sAngle 180 or 90 degrees based on lobe count
        Dim dblaLocal As Double = Default1.objEllipticalGear.dblA
        Dim dblbLocal As Double = Default1.objEllipticalGear.dblB
        '*** if the ellipse is a circle return the rotation result of 180 or 90 degrees
        If dblaLocal - dblbLocal = 0 Then
            Return sAngle_rad - Math.PI / 2
        Else

            ' The two loops bring the angle strictly inside the range -2pi to 2pi. For example, 7
            ' rad becomes 7 - 2pi, about 0.717. The range tests below assume this interval.
            While Not sAngle_rad < 2 * Math.PI
                sAngle_rad = sAngle_rad - 2 * Math.PI
            End While
            While Not sAngle_rad > -2 * Math.PI
                sAngle_rad = sAngle_rad + 2 * Math.PI
            End While
            Dim dblActualAngle As Double
            If Default1.objEllipticalGear.intLobes = 1 Then
                ' This evaluates 2ab/(a+b-(a-b)cos θ). Example with a = 2, b = 1: θ = 0 gives 4/2
                ' = 2, and θ = pi gives 4/4 = 1.
                dblActualAngle = (2 * dblaLocal * dblbLocal) / (dblaLocal + dblbLocal - (dblaLocal - dblbLocal) * Math.Cos(1 * sAngle_rad))

                Dim dblc As Double = dblaLocal + dblbLocal - dblActualAngle
                ' The value is subtracted from a+b and the same relation is inverted to get a
                ' cosine for ArcCos. With a = 2, b = 1 and θ = 0: c = 1 and (4/1 - 3)/1 = 1, so
                ' ArcCos gives 0. With θ = pi the cosine is -1, so ArcCos gives pi.
                Dim dblRadius_Curvature As Double = ((2 * dblaLocal * dblbLocal / dblc) - dblaLocal - dblbLocal) / (dblaLocal - dblbLocal)
                If dblRadius_Curvature > 1 Then dblRadius_Curvature = 1 '**** can occur near an ellipses major or minor axis
                '*******prevent exceptions
                Dim dblAngleRadiusC As Double = Formulas.ArcCos(dblRadius_Curvature) / 1
                ' For positive angles, the sign of ArcCos and a 2pi offset are chosen by range.
                ' Above pi the result is 2pi minus ArcCos; up to pi it is 2pi plus ArcCos.
                If sAngle_rad > 0 Then
                    If sAngle_rad > 2 * Math.PI * (7 / 8) Then
                        Return -dblAngleRadiusC + 2 * Math.PI
                    ElseIf sAngle_rad > 0.75 * 2 * Math.PI Then
                        Return -dblAngleRadiusC + 2 * Math.PI
                    ElseIf sAngle_rad > Math.PI * 1.25 Then
                        Return -dblAngleRadiusC + 2 * Math.PI
                    ElseIf sAngle_rad > Math.PI Then
                        Return -dblAngleRadiusC + 2 * Math.PI
                    ElseIf sAngle_rad > Math.PI * 0.75 Then
                        Return dblAngleRadiusC + 2 * Math.PI
                    ElseIf sAngle_rad > Math.PI / 2 Then
                        Return dblAngleRadiusC + 2 * Math.PI
                    Else
                        Return dblAngleRadiusC + 2 * Math.PI
                    End If
                Else
                    ' Angles of zero or below take this branch. Below -pi the result is ArcCos
                    ' minus 2pi. Between -pi and -3pi/4, and from -pi/4 up to 0, it is -ArcCos
                    ' minus 2pi. Between -3pi/4 and -pi/4 it is 2pi minus ArcCos.
                    If sAngle_rad < -2 * Math.PI * (7 / 8) Then
                        Return dblAngleRadiusC - 2 * Math.PI
                    ElseIf sAngle_rad < -0.75 * 2 * Math.PI Then
                        Return dblAngleRadiusC - 2 * Math.PI
                    ElseIf sAngle_rad < -Math.PI * 1.25 Then
                        Return dblAngleRadiusC - 2 * Math.PI
                    ElseIf sAngle_rad < -Math.PI Then
                        Return dblAngleRadiusC - 2 * Math.PI
                    ElseIf sAngle_rad < -Math.PI * 0.75 Then
                        Return -dblAngleRadiusC - 2 * Math.PI
                    ElseIf sAngle_rad < -Math.PI / 2 Then
                        Return -dblAngleRadiusC + 2 * Math.PI
                    ElseIf sAngle_rad < -Math.PI / 4 Then
                        Return -dblAngleRadiusC + 2 * Math.PI
                    Else
                        Return -dblAngleRadiusC - 2 * Math.PI
                    End If
                End If
            Else
                ' For any lobe count other than one, the profile uses cos(2θ), ArcCos is halved,
                ' and offsets are plus or minus pi/intLobes; with 2 lobes the offset is pi/2.
                dblActualAngle = (2 * dblaLocal * dblbLocal) / (dblaLocal + dblbLocal - (dblaLocal - dblbLocal) * Math.Cos(2 * sAngle_rad))
                Dim dblc As Double = dblaLocal + dblbLocal - dblActualAngle
                Dim dblRadius_Curvature As Double = ((2 * dblaLocal * dblbLocal / dblc) - dblaLocal - dblbLocal) / (dblaLocal - dblbLocal)
                '*******prevent exceptions
                If dblRadius_Curvature > 1 Then dblRadius_Curvature = 1 '**** can occur near an ellipses major or minor axis
                Dim dblAngleRadiusC As Double = Formulas.ArcCos(dblRadius_Curvature) / 2
                ' Here p = pi/intLobes and C is the halved ArcCos. Above 1.5pi the result is p -
                ' C; from pi to 1.5pi it is p + C; from 0.75pi to pi it is p - C; from pi/2 to
                ' 0.75pi it is -p - C; and up to pi/2 it is p + C.
                If sAngle_rad > 0 Then
                    If sAngle_rad > 2 * Math.PI * (7 / 8) Then
                        Return -dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad > 0.75 * 2 * Math.PI Then
                        Return -dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad > Math.PI * 1.25 Then
                        Return dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad > Math.PI Then
                        Return dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad > Math.PI * 0.75 Then
                        Return -dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad > Math.PI / 2 Then
                        Return -dblAngleRadiusC - Math.PI / Default1.objEllipticalGear.intLobes
                    Else
                        Return dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    End If
                Else
                    ' Below -1.5pi the result is C + p; from -1.5pi to -pi it is p - C; from -pi
                    ' to -0.75pi it is C + p; from -0.75pi to -pi/2 it is C - p; from -pi/2 to
                    ' -pi/4 it is -C - p; and from -pi/4 to 0 it is p - C.
                    If sAngle_rad < -2 * Math.PI * (7 / 8) Then
                        Return dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad < -0.75 * 2 * Math.PI Then
                        Return dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad < -Math.PI * 1.25 Then
                        Return -dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad < -Math.PI Then
                        Return -dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad < -Math.PI * 0.75 Then
                        Return dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad < -Math.PI / 2 Then
                        Return dblAngleRadiusC - Math.PI / Default1.objEllipticalGear.intLobes
                    ElseIf sAngle_rad < -Math.PI / 4 Then
                        Return -dblAngleRadiusC - Math.PI / Default1.objEllipticalGear.intLobes
                    Else
                        Return -dblAngleRadiusC + Math.PI / Default1.objEllipticalGear.intLobes
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' When Mate_Type is Gear and this is an external spur mated to a spur, each read clears the
    ''' parent's Tag entry at intTagMateWarning. If that parent is a face gear whose
    ''' intFaceGearMateTeeth differs from this gear's tooth count, the read writes a mismatch
    ''' message there instead. The value returned is m_intMateType, not Mate_Type.
    ''' </summary>
    <Browsable(False)> Public Property intMateType As MateType
        Get
            Dim intTagMateWarning As Short = 55
            If Mate_Type = MateType.Gear Then
                '********intTagmateWarning is used as an indexing key for the warning color of the item
                If TypeOf objComponent Is Spur Then
                    Dim objRing As Spur = objComponent
                    If objRing.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                        If TypeOf objComponentParent Is Spur Then
                            Dim objFaceGear As Spur = objComponentParent
                            objFaceGear.Tag(intTagMateWarning) = "" '***initializes property as having no warning
                            With objFaceGear
                                If .External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                                    If Not objRing.intNumberOfTeeth = .intFaceGearMateTeeth Then
                                        .Tag(intTagMateWarning) = "The number of teeth for the face gear mate does not match the number of teeth in the mating gear."
                                    Else
                                        .Tag(intTagMateWarning) = "" '***initializes property as having no warning
                                    End If

                                End If
                            End With

                        End If
                    End If
                End If
            End If
            Return m_intMateType

        End Get
        Set(value As MateType)
            m_intMateType = value

        End Set
    End Property
    <Browsable(False)> Public ReadOnly Property intInstance As Short
        Get
            ' This is a one-based count of positions before this one in colAssyPositions that hold
            ' a component with the same strname; the third position using a given component
            ' returns 3. Positions without a component are skipped, and if this position is not in
            ' the collection every match is counted.
            Dim intMyInstance As Short = 1
            For Each objAP As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
                If objAP Is Me Then Exit For
                If Not objAP.objComponent Is Nothing Then
                    If Not Me.objComponent Is Nothing Then
                        If Me.objComponent.strname = objAP.objComponent.strname Then
                            intMyInstance += 1
                        End If
                    End If

                End If
            Next
            Return intMyInstance
        End Get

    End Property
    <Browsable(False)> Public ReadOnly Property objParentAssyPosition As AssyPosition
        Get
            ' This is a linear search for the first position whose strName equals this position's
            ' strMate, returning Nothing when none matches. The compensation and bevel properties
            ' call it on every read, so their cost grows with the collection size.
            For Each objAP As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
                If Me.strMate = objAP.strName Then Return objAP
            Next
            Return Nothing
        End Get

    End Property
    <Browsable(False)> Public Property strMate As String
        Get
            Return m_strMate
        End Get
        Set(value As String)
            ' A position cannot name itself as its mate, otherwise objParentAssyPosition would
            ' return this position and the compensation getter could recurse into itself. Such
            ' assignments are ignored without error.
            If Not value = strName Then
                m_strMate = value
            End If

        End Set
    End Property

    <Category("Bevel Gears"),
        Description("")>
    Public Property Sum_of_Pitch_Angles As String
        Get
            ' The result shows n/a whenever the active component, not this position's component,
            ' is not a bevel gear.
            If TypeOf Default1.objActiveComponent Is Bevel Then
                Return Format(dblSumofPitchAngles, "0.000deg")
            Else
                Return "n/a"
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            ' ExtractDegreeValue parses the text into dblValue and sets blnValid. Values outside
            ' the open range 10 to 180 degrees are dropped without error.
            Default1.ExtractDegreeValue(value, dblValue, 4, blnValid)
            If blnValid Then
                If dblValue > 10 And dblValue < 180 Then
                    ' IsDirty is raised only when the value changes at three-decimal precision,
                    ' but the new value is stored either way.
                    If Not Math.Round(m_dblSumofPitchAngles, 3) = Math.Round(dblValue, 3) Then IsDirty = True
                    dblSumofPitchAngles = dblValue
                End If

            End If
        End Set
    End Property
    <Browsable(False)> Public Property dblSumofPitchAngles As Double
        Get
            Dim objAP As AssyPosition = Me.objParentAssyPosition
            'If member assypostion does not exist or if it is not a bevel gear...
            If TypeOf Me.objComponent Is Bevel AndAlso objAP IsNot Nothing Then
                Dim objBevel As Bevel
                Dim objBevelMate As Bevel
                '***if member is a bevel gear alter the pitch angles in component
                If TypeOf objAP.objComponent Is Bevel Then
                    SetBevelPairProperties(objComponent, objAP.objComponent)

                    objBevel = objComponent
                    objBevelMate = objAP.objComponent


                    Return objBevel.dblPitchAngle + objBevelMate.dblPitchAngle
                Else
                    Dim objBevelSolo As Bevel = objComponent
                    Return objBevelSolo.dblPitchAngle
                End If
            Else
                Return 0
            End If
        End Get
        Set(value As Double)
            ' The setter stores the value that SetBevelPairProperties reads and copies it into the
            ' bevel component.
            m_dblSumofPitchAngles = value
            If TypeOf objComponent Is Bevel Then
                Dim objBevel1 As Bevel = objComponent
                objBevel1.dblSumofPitchAngleComponent = value

            End If

        End Set

    End Property
    <Browsable(False)> Public Property dblSpurShaftAngle As Double
        Get
            ' The shaft angle in degrees is cached in m_dblStream(0). It is 90 under a face gear
            ' or worm, the parent's shaft angle when an external spur meshes a non-face spur (read
            ' recursively up the chain), and 0 for non-gear mates and non-external spurs. Other
            ' parent types return whatever was last stored.
            If Me.Mate_Type = MateType.Gear Then
                Dim objRing As Spur = objComponent
                If objRing.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                    ' With no parent the result is 0, and the cache is left unchanged.
                    If objComponentParent Is Nothing Then Return 0
                    If TypeOf objComponentParent Is Spur Then
                        Dim objFaceGear As Spur = objComponentParent
                        If objFaceGear.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                            m_dblStream(0) = 90
                        Else

                            Dim objAP As AssyPosition = Me.objParentAssyPosition
                            Return objAP.dblSpurShaftAngle
                        End If

                    ElseIf TypeOf objComponentParent Is WormGearSet Then

                        m_dblStream(0) = 90
                    End If
                Else

                    m_dblStream(0) = 0

                End If
            Else

                m_dblStream(0) = 0

            End If
            Return m_dblStream(0)
        End Get
        Set(value As Double)
            m_dblStream(0) = value
        End Set
    End Property
    <Browsable(False)> Public ReadOnly Property dblBevelShaftAngle As Double
        Get
            ' This adds this position's stored sum to the parent's dblSumofPitchAngles getter,
            ' which itself reruns the pitch calculation for the parent's own pair. It returns 0
            ' when either side is not a bevel or no parent is found.
            If TypeOf Me.objComponent Is Bevel Then
                Dim objAP As AssyPosition = Me.objParentAssyPosition
                '***verify member exists
                If objAP IsNot Nothing Then
                    '***if member is a bevel gear alter the pitch angles in componnt
                    If TypeOf objAP.objComponent Is Bevel Then
                        SetBevelPairProperties(objComponent, objAP.objComponent)
                        Return m_dblSumofPitchAngles + objAP.dblSumofPitchAngles

                    Else
                        Return 0
                    End If
                End If
            End If
            Return 0
        End Get

    End Property
    Public Sub SetBevelPair()
        ' This entry point recomputes the bevel pair only when both this component and the
        ' parent's component are bevels.
        If TypeOf Me.objComponent Is Bevel Then
            Dim objAP As AssyPosition = Me.objParentAssyPosition
            '***verify member exists
            If objAP IsNot Nothing Then
                '***if member is a bevel gear alter the pitch angles in componnt
                If TypeOf objAP.objComponent Is Bevel Then SetBevelPairProperties(objComponent, objAP.objComponent)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Derives both pitch angles from this position's m_dblSumofPitchAngles and the tooth counts.
    ''' It then sets addenda, tooth thicknesses, modification coefficients and face angles by
    ''' manufacturing method, and flags both gears for recalculation. Pairs where either gear is
    ''' free-form are left untouched.
    ''' </summary>
    Public Sub SetBevelPairProperties(ByVal objB1 As Bevel, ByVal objB2 As Bevel)
        '***This subroutine is responsible for changing a persons selection in pitch angel to pitch angle one, two and fce angle
        '*******sets sum of pitch angles when a bevel gears ragne changes and the mate is a bevel
        If objB1.Manufacturing_Method = Bevel.ManuFacturingMethod.Free_Form Or objB2.Manufacturing_Method = Bevel.ManuFacturingMethod.Free_Form Then
            Exit Sub
        End If

        Dim dbla As Double
        ' The pitch angle of objB1 comes from tan δ1 = sin Σ / (z2/z1 + cos Σ). Example with Σ =
        ' 90, z1 = 20, z2 = 40: tan δ1 = 1/2, so δ1 is about 26.565 and δ2 is 63.435. If Σ is 90
        ' and a tooth count is zero, dbla stays 0 and objB2 takes all of Σ.
        Select Case Math.Round(m_dblSumofPitchAngles, 5)
            Case 90
                '******must exclude zero which occurs when intinitializing component
                If objB1.intNumberOfTeeth <> 0 And objB2.intNumberOfTeeth <> 0 Then
                    dbla = Math.Sin(m_dblSumofPitchAngles * 0.017453292519943295) / (objB2.intNumberOfTeeth / objB1.intNumberOfTeeth + Math.Cos(m_dblSumofPitchAngles * 0.017453292519943295))
                    dbla = Math.Atan(dbla) / 0.017453292519943295
                End If
            Case Is < 90
                Dim dblb As Double = Math.Sin(m_dblSumofPitchAngles * 0.017453292519943295) / (objB2.intNumberOfTeeth / objB1.intNumberOfTeeth + Math.Cos(m_dblSumofPitchAngles * 0.017453292519943295))
                dbla = Math.Atan(dblb) / 0.017453292519943295
            Case Is > 90
                ' Above 90 the supplement of Σ is used and Atan is taken from pi, which can land
                ' one or two quarter-turns high; the two subtractions bring dbla below Σ. Example
                ' with Σ = 120 and z1 = z2 = 20: the tangent is 0.866 / (0.5 - 1) = -1.732, pi
                ' minus Atan gives 240, then 150, then 60, and δ2 = 60.
                Dim dblb As Double = Math.Sin(Math.PI - m_dblSumofPitchAngles * 0.017453292519943295)
                Dim dblc As Double = Math.Cos(Math.PI - m_dblSumofPitchAngles * 0.017453292519943295) - (objB2.intNumberOfTeeth / objB1.intNumberOfTeeth)
                Dim dblTangent As Double = dblb / dblc
                dbla = (Math.PI - Math.Atan((dblTangent))) / 0.017453292519943295
                If dbla >= m_dblSumofPitchAngles Then dbla -= 90
                If dbla >= m_dblSumofPitchAngles Then dbla -= 90

        End Select
        objB1.dblPitchAngle = dbla
        objB2.dblPitchAngle = m_dblSumofPitchAngles - dbla

        '********this substituion includes bevelgear tags
        Dim objBevel1 As Bevel
        Dim objBevel2 As Bevel
        ' objBevel1 is the gear with fewer teeth and objBevel2 is the other; on a tie objB2
        ' becomes objBevel1. The tooth ratios z2/z1 below are therefore at least 1.
        If objB1.intNumberOfTeeth < objB2.intNumberOfTeeth Then
            objBevel1 = objB1
            objBevel2 = objB2

        Else
            objBevel1 = objB2
            objBevel2 = objB1
        End If

        If objBevel1.Manufacturing_Method = Bevel.ManuFacturingMethod.Gleason Then
            If objBevel2.Bevel_Type = Bevel.BevelType.Straight Then


                ' For straight Gleason gears, the larger gear's addendum is 0.54/P +
                ' 0.46/(P(z2/z1)²), and the smaller gear takes the rest of its working depth. The
                ' Inch factors are applied differently depending on which gears have an Inch value
                ' of 1. Example with P = 10, z1 = 20, z2 = 40: 0.054 + 0.46/40 = 0.0655.
                If objBevel2.Inch = 1 And objBevel1.Inch = 1 Then
                    '**nondimensional addendum of gear 2
                    objBevel2.dblAddendum = (0.54 / objBevel2.dblDiametralPitch + 0.46 / (objBevel2.dblDiametralPitch * Math.Pow(objBevel2.intNumberOfTeeth / objBevel1.intNumberOfTeeth, 2))) * objBevel2.Inch

                    '***nondimensiona addendum of pinion=working depth /machine setttiong factor pinion - machine setting/actor factor ring
                    objBevel1.dblAddendum = objBevel1.dblWorkingDepth / objBevel1.Inch * objBevel2.Inch - objBevel2.dblAddendum / objBevel2.Inch * objBevel1.Inch
                ElseIf objBevel2.Inch = 1 Then
                    objBevel2.dblAddendum = (0.54 / objBevel2.dblDiametralPitch + 0.46 / (objBevel2.dblDiametralPitch * Math.Pow(objBevel2.intNumberOfTeeth / objBevel1.intNumberOfTeeth, 2)))
                    '***nondimensiona addendum of pinion=working depth /machine setttiong factor pinion - machine setting/actor factor ring
                    objBevel1.dblAddendum = objBevel1.dblWorkingDepth - objBevel2.dblAddendum * objBevel1.Inch
                ElseIf objBevel1.Inch = 1 Then
                    objBevel2.dblAddendum = (0.54 / objBevel2.dblDiametralPitch + 0.46 / (objBevel2.dblDiametralPitch * Math.Pow(objBevel2.intNumberOfTeeth / objBevel1.intNumberOfTeeth, 2))) * objBevel2.Inch

                    '***nondimensiona addendum of pinion=working depth /machine setttiong factor pinion - machine setting/actor factor ring
                    objBevel1.dblAddendum = objBevel1.dblWorkingDepth - objBevel2.dblAddendum / objBevel2.Inch
                Else
                    '**nondimensional addendum of gear 2
                    objBevel2.dblAddendum = (0.54 / objBevel2.dblDiametralPitch + 0.46 / (objBevel2.dblDiametralPitch * Math.Pow(objBevel2.intNumberOfTeeth / objBevel1.intNumberOfTeeth, 2))) * objBevel2.Inch

                    '***nondimensiona addendum of pinion=working depth /machine setttiong factor pinion - machine setting/actor factor ring
                    objBevel1.dblAddendum = objBevel1.dblWorkingDepth / objBevel1.Inch * objBevel2.Inch - objBevel2.dblAddendum / objBevel2.Inch * objBevel1.Inch
                End If

                ' The K factors are zeroed before SetToothThicknessStraightGleasonGTX sets the
                ' thickness. Both modification coefficients are then measured against the larger
                ' gear's reference addendum, dblAddendumCoef/P.
                objBevel1.dblKFactor = 0
                objBevel2.dblKFactor = 0

                objBevel1.SetToothThicknessStraightGleasonGTX(objBevel1, objBevel2)
                Dim dblCircularXInch As Double = objBevel2.dblAddendumCoef / objBevel2.dblDiametralPitch * objBevel2.Inch
                objBevel2.dblAddModCoef = objBevel2.dblAddendum / dblCircularXInch - 1
                objBevel1.dblAddModCoef = objBevel1.dblAddendum / dblCircularXInch - 1
            Else

                ' The larger gear's addendum is (0.46 + 0.39(z1/z2)²)/P, using objB1's pitch, and
                ' the smaller gear gets the rest of 1.7/P. Example with P = 10, z1 = 20, z2 = 40:
                ' 0.1(0.46 + 0.0975) = 0.05575, and 0.17 - 0.05575 = 0.11425.
                Dim dblDiametralPitchDefault As Double = 1 / objB1.dblDiametralPitch * 1
                Dim dblDblAdendumStandard As Double = dblDiametralPitchDefault * (0.46 + 0.39 * (Math.Pow(objBevel1.intNumberOfTeeth / objBevel2.intNumberOfTeeth, 2)))
                Dim dblDedendmStandard As Double = 1.7 / objB1.dblDiametralPitch - dblDblAdendumStandard
                '******new style Gleason
                objBevel2.dblAddendum = dblDblAdendumStandard * objBevel2.Inch
                objBevel1.dblAddendum = dblDedendmStandard * objBevel1.Inch

                Dim dblCircularPitch As Double = Math.PI / objBevel1.dblDiametralPitch
                ' K = 3/z1 - (2.7/z2 + 0.1). For 20 and 40 teeth it is 0.15 - 0.1675 = -0.0175,
                ' and both gears share it.
                objBevel1.dblKFactor = 3 / objBevel1.intNumberOfTeeth - (2.7 / objBevel2.intNumberOfTeeth + 0.1)
                objBevel2.dblKFactor = objBevel1.dblKFactor 'setting is compromised for gears with teeth from 30-34

                ' The larger gear's thickness is half the circular pitch, minus the addendum
                ' difference times tan(pressure)/cos(spiral), minus K/P, less backlash. The
                ' smaller gear takes the rest of its circle pitch, less its own backlash.
                Dim dblToothThickness As Double = dblCircularPitch / 2 - (objBevel1.dblAddendum / objBevel1.Inch - objBevel2.dblAddendum / objBevel2.Inch) * Math.Tan(objBevel1.dblPressureAngle * 0.017453292519943295) / Math.Cos(objBevel1.dblSpiralAngle * 0.017453292519943295) - objBevel2.dblKFactor / objBevel1.dblDiametralPitch

                objBevel2.dblToothThickness = dblToothThickness * objBevel2.Inch - objBevel2.dblBacklash
                objBevel1.dblToothThickness = objBevel1.dblCirclePitch - dblToothThickness * objBevel1.Inch - objBevel1.dblBacklash
                Dim dblCircularXInch As Double = objBevel2.dblAddendumCoef / objBevel2.dblDiametralPitch * objBevel2.Inch

                objBevel2.dblAddModCoef = objBevel2.dblAddendum / dblCircularXInch - 1
                objBevel1.dblAddModCoef = objBevel1.dblAddendum / dblCircularXInch - 1

            End If

        ElseIf objBevel1.Manufacturing_Method = Bevel.ManuFacturingMethod.DIN_3971 Then
            ' The ratio is at least 1 here, so the first band catches only equal counts. For
            ' example, 40/20 = 2 selects 0.33, which gives +0.33 to the smaller gear and -0.33 to
            ' the larger.
            Dim dblToothNumberRatio As Double = objBevel2.intNumberOfTeeth / objBevel1.intNumberOfTeeth
            Dim dblModificationFactor As Double
            If dblToothNumberRatio <= 1 Then
                dblModificationFactor = 0
            ElseIf dblToothNumberRatio <= 1.12 Then
                dblModificationFactor = 0.1
            ElseIf dblToothNumberRatio <= 1.25 Then
                dblModificationFactor = 0.19
            ElseIf dblToothNumberRatio <= 1.6 Then
                dblModificationFactor = 0.27
            ElseIf dblToothNumberRatio <= 2 Then
                dblModificationFactor = 0.33
            ElseIf dblToothNumberRatio <= 2.5 Then
                dblModificationFactor = 0.38
            ElseIf dblToothNumberRatio <= 3 Then
                dblModificationFactor = 0.4
            ElseIf dblToothNumberRatio <= 4 Then
                dblModificationFactor = 0.43
            ElseIf dblToothNumberRatio <= 5 Then
                dblModificationFactor = 0.44
            Else
                dblModificationFactor = 0.45
            End If
            '**set addendum
            objBevel2.dblAddModCoef = -dblModificationFactor  'set addModCoef from ratio
            objBevel1.dblAddModCoef = dblModificationFactor  'set addModCoef from ratio
            ' The module is divided by 25.4 to convert millimetres to inches, then scaled by Inch;
            ' module 2 with +0.33 gives 2(1.33)/25.4, about 0.1047 times Inch.
            objBevel2.dblAddendum = objBevel2.dblModule * (1 + objBevel2.dblAddModCoef) * objBevel2.Inch / 25.4
            objBevel1.dblAddendum = objBevel1.dblModule * (1 + objBevel1.dblAddModCoef) * objBevel1.Inch / 25.4
            ' Each gear's thickness is half its circle pitch plus 2 tan(pressure) times
            ' dblAddendumModification, minus its backlash.
            objBevel1.dblToothThickness = objBevel1.dblCirclePitch / 2 + (Math.Tan(objBevel1.dblPressureAngle * 0.017453292519943295) * objBevel1.dblAddendumModification * 2) - objBevel1.dblBacklash
            objBevel2.dblToothThickness = objBevel2.dblCirclePitch / 2 + (Math.Tan(objBevel2.dblPressureAngle * 0.017453292519943295) * objBevel2.dblAddendumModification * 2) - objBevel2.dblBacklash
        ElseIf objBevel1.Manufacturing_Method = Bevel.ManuFacturingMethod.Non_standard Then
            If objBevel2.Bevel_Type = Bevel.BevelType.Straight Then
                ' Non-standard straight gears take their addendum directly from their own
                ' dblAddendumCoef/P. Spiral ones keep their current addenda and K factor and only
                ' get a new thickness.
                objBevel2.dblAddendum = objBevel2.dblAddendumCoef / objBevel2.dblDiametralPitch * objBevel2.Inch
                objBevel1.dblAddendum = objBevel1.dblAddendumCoef / objBevel1.dblDiametralPitch * objBevel1.Inch
                objBevel1.dblToothThickness = objBevel1.dblCirclePitch / 2 + (Math.Tan(objBevel1.dblPressureAngle * 0.017453292519943295) * objBevel1.dblAddendumModification * 2) - objBevel1.dblBacklash
                objBevel2.dblToothThickness = objBevel2.dblCirclePitch / 2 + (Math.Tan(objBevel2.dblPressureAngle * 0.017453292519943295) * objBevel2.dblAddendumModification * 2) - objBevel2.dblBacklash

            Else
                Dim dblCircularPitch As Double = Math.PI / objBevel1.dblDiametralPitch

                Dim dblToothThickness As Double = dblCircularPitch / 2 - (objBevel1.dblAddendum / objBevel1.Inch - objBevel2.dblAddendum / objBevel2.Inch) * Math.Tan(objBevel1.dblPressureAngle * 0.017453292519943295) / Math.Cos(objBevel1.dblSpiralAngle * 0.017453292519943295) - objBevel2.dblKFactor / objBevel1.dblDiametralPitch
                objBevel2.dblToothThickness = dblToothThickness * objBevel2.Inch - objBevel2.dblBacklash
                objBevel1.dblToothThickness = objBevel1.dblCirclePitch - dblToothThickness * objBevel1.Inch - objBevel1.dblBacklash
            End If
        End If
        ' Each face angle is its pitch angle plus the mating gear's dedendum angle; for objB1, a
        ' pitch angle above 90 is first reduced by 90.
        If objB1.dblPitchAngle <= 90 Then
            objB1.dblFaceAngle = objB1.dblPitchAngle + objB2.dblDedendumAngle
        Else
            objB1.dblFaceAngle = objB1.dblPitchAngle - 90 + objB2.dblDedendumAngle
        End If
        objB2.dblFaceAngle = objB2.dblPitchAngle + objB1.dblDedendumAngle
        objBevel1.blnBevelRecalculate = True
        objBevel2.blnBevelRecalculate = True
    End Sub
End Class
End Namespace
