' Computes mesh geometry for a spur gear pair held by an assembly position and exposes its
' center-distance settings as ordered property-grid entries. dblLPSTC_2 works from base radii, the
' operating pressure angle and points along the line of action to return a diameter, while
' dblLPSTC uses the parent position's spur. The string properties display values with strDecimals
' and LengthUnits and parse input through Default1.ExtractLinearValue. They set IsDirty only when
' a stored value changes. Both backlash entries are views of dblCenterDistanceExtension, so
' setting either one rewrites that extension.
Imports System.ComponentModel
Imports SolidEdgeAssembly
Imports SolidEdgeFrameworkSupport
Imports SolidEdgePart
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Collections.ObjectModel
Imports DalleRia.OrderedPropertyGrid
Namespace Global.DraviRixSE


Partial Public Class AssyPosition

    ''' <summary>
    ''' Returns twice the distance from the chosen gear's center to a point on the line of action.
    ''' It also fills C1–C6 and Z, which are distances along that line measured from the pinion's
    ''' tangency point. For the pinion, the point is C2, one base pitch short of where the pinion
    ''' tip circle meets the line. For the gear, it is C4, one base pitch beyond where contact
    ''' starts (C1).
    ''' </summary>
    Public Function dblLPSTC_2(objAPSpurGear As AssyPosition, objSpurGear As Spur, objAPSpurPinion As AssyPosition, objSpurPinion As Spur, blnPinion As Boolean, ByRef C1 As Double, ByRef C2 As Double, ByRef C3 As Double, ByRef C4 As Double, ByRef C5 As Double, ByRef C6 As Double, ByRef Z As Double) As Double
        Dim dblWorkingAngle As Double = objAPSpurGear.dblWorkingPressureAngle(objAPSpurGear, objAPSpurPinion)
        Dim intPinionTeeth As Short = CShort(objSpurPinion.intNumberOfTeeth)
        Dim intGearTeeth As Short = CShort(objSpurGear.intNumberOfTeeth)
        ' The gear's pitch and base radii are scaled from the pinion's by the tooth ratio, not
        ' read from the gear. For example, a 20-tooth pinion of pitch diameter 2 and a 60-tooth
        ' gear give ratio 3, radii 1 and 3. Tooth counts pass through CShort, so a count above
        ' 32767 overflows.
        Dim dblRatio As Double = CDbl(intGearTeeth) / CDbl(intPinionTeeth)
        Dim dblPinionPitchRadius As Double = objSpurPinion.dblPitchDiameter / 2
        Dim dblGearPitchRadius As Double = dblPinionPitchRadius * dblRatio
        Dim dblPressureAngleRad As Double = objSpurGear.dblPressureAngle * 0.017453292519943295
        ' Atan(Tan(x)/1) gives back x for any angle between -90 and 90 degrees, so the transverse
        ' angle equals the nominal pressure angle.
        Dim dblTransverseAngle As Double = Atan(Tan(dblPressureAngleRad) / 1)
        Dim dblPinionBaseRadius As Double = dblPinionPitchRadius * Cos(dblTransverseAngle)
        Dim dblGearBaseRadius As Double = dblPinionBaseRadius * dblRatio
        Dim dblCenterDistance As Double = objAPSpurGear.dblCenterDistanceActual
        ' Falls back to the pinion position's actual center distance when the gear position holds
        ' zero.
        If dblCenterDistance = 0 Then dblCenterDistance = objAPSpurPinion.dblCenterDistanceActual
        Dim dblOperatingAngle As Double
        ' Only an external–external pair uses the sum of base radii. Any internal or rack
        ' combination uses their difference. Example: base radii 0.9397 and 2.8191 at center
        ' distance 4 give cos = 0.9397, an operating angle of 20°.
        If objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.External And objSpurPinion.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            dblOperatingAngle = Formulas.ArcCos((dblGearBaseRadius + dblPinionBaseRadius) / dblCenterDistance)
        Else
            dblOperatingAngle = Formulas.ArcCos((dblGearBaseRadius - dblPinionBaseRadius) / dblCenterDistance)
        End If
        ' Circular base pitch, 2π·rb/N. With rb = 0.9397 and 20 teeth this is 0.2952, which
        ' matches π·cos20°/10 on the next line for diametral pitch 10.
        Dim dblBasePitch As Double = 6.283185307179586 * dblPinionBaseRadius / intPinionTeeth
        Dim dblNormalBasePitch As Double = PI * Cos(dblPressureAngleRad) / objSpurGear.dblDiametralPitch
        Dim dblPitchAngle As Double = Formulas.ArcCos(dblNormalBasePitch / dblBasePitch)
        Dim dblGearOuterRadius As Double
        ' The tooth tips of an internal gear lie on its minor diameter, so that diameter bounds
        ' the line of action in place of the major one.
        If objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            dblGearOuterRadius = objSpurGear.dblMajorDiameterForLineOfAction / 2
        Else
            dblGearOuterRadius = objSpurGear.dblMinorDiameter / 2
        End If
        Dim dblPinionOuterRadius As Double = objSpurPinion.dblMajorDiameterForLineOfAction / 2
        ' C3 is the pitch point, C5 the pinion tip intersection and C6 the distance between the
        ' two tangency points. In the 20°, center-distance-4 example, C3 ≈ 0.342 and C6 ≈ 1.368.
        C3 = dblPinionBaseRadius * Tan(dblOperatingAngle)
        C5 = (dblPinionOuterRadius ^ 2 - dblPinionBaseRadius ^ 2) ^ 0.5
        C2 = C5 - dblBasePitch
        C6 = dblCenterDistance * Sin(dblOperatingAngle)
        If objSpurGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            ' C1 is where the gear tip circle crosses the line of action, measured from the pinion
            ' side. For a non-external gear the sign is flipped.
            C1 = C6 - (dblGearOuterRadius ^ 2 - dblGearBaseRadius ^ 2) ^ 0.5
        Else
            C1 = -(C6 - (dblGearOuterRadius ^ 2 - dblGearBaseRadius ^ 2) ^ 0.5)
        End If
        C4 = C1 + dblBasePitch
        ' Z is the length of contact between the gear tip crossing (C1) and the pinion tip
        ' crossing (C5).
        Z = C5 - C1
        Dim dblRadius As Double = 0
        If blnPinion Then
            dblRadius = Sqrt(dblPinionBaseRadius ^ 2 + C2 ^ 2)
        Else
            dblRadius = Sqrt(dblGearBaseRadius ^ 2 + (C6 - C4) ^ 2)
        End If
        Return dblRadius * 2
    End Function

    ''' <summary>
    ''' Gives 0 unless both this and the parent position hold a Spur. Within that, a result is
    ''' produced only for MateType.Gear with Index 0 (this spur) or 1 (the parent). N·cosφ/P is the
    ''' base diameter, and dividing by cos of the angle from dblTanC gives the diameter where that
    ''' angle applies. The result is scaled by objSpur.Inch.
    ''' </summary>
    Public ReadOnly Property dblLPSTC(Index As Integer) As Double
        Get
            Dim dblResult As Double = 0
            Dim objParent As AssyPosition = objParentAssyPosition
            If objParent IsNot Nothing And TypeOf objComponent Is Spur Then
                If TypeOf objParent.objComponent Is Spur Then
                    Dim objSpur As Spur = CType(objComponent, Spur)
                    Dim objSpurParent As Spur = CType(objParent.objComponent, Spur)
                    If intMateType = MateType.Gear Then
                        If Index = 0 Then
                            dblResult = objSpur.intNumberOfTeeth * Cos(objSpur.dblPressureAngle * 0.017453292519943295) / (objSpur.dblDiametralPitch * Cos(dblTanC(objSpur, objSpurParent, Index)))
                        ElseIf Index = 1 Then
                            dblResult = objSpurParent.intNumberOfTeeth * Cos(objSpurParent.dblPressureAngle * 0.017453292519943295) / (objSpurParent.dblDiametralPitch * Cos(dblTanC(objSpur, objSpurParent, Index)))
                        End If
                    End If
                    Return dblResult * objSpur.Inch
                End If
            End If
            Return 0
        End Get
    End Property

    <Category("Spur"), PropertyOrder(200), Description("The theoretical distance between the centers of a pair of gears accounting for any change to the addendum modification.")>
    Public Property Center_Distance_Locked As Boolean
        Get
            ' The getter reports the lock only for a Spur component, but the setter stores the
            ' flag for any component.
            If TypeOf objComponent Is Spur Then
                Return blnCenterDistanceLocked
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            blnCenterDistanceLocked = value
        End Set
    End Property

    <Category("Spur"), PropertyOrder(202), Description("Center Distance Extension is a manually added value that extends the center distance of a pair of gears.  This does not effect the geometry of either gear in the pair.  The mesh may not be displayed precisely.")>
    Public Property Center_Distance_Extension As String
        Get
            If TypeOf objComponent Is Spur Then
                ' Non-spur components show "n/a" instead of a number.
                Return Format(dblCenterDistanceExtension, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            ' Input that fails to parse leaves the stored extension untouched.
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then
                If dblCenterDistanceExtension <> dblValue Then IsDirty = True
                dblCenterDistanceExtension = dblValue
            End If
        End Set
    End Property

    <Category("Spur"), PropertyOrder(201), Description("Center Distance Actual is the sum of the Center Distance and the Center Distance Extension.")>
    Public Property Center_Distance_Actual As String
        Get
            If TypeOf objComponent Is Spur Then
                Return Format(dblCenterDistanceActual, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then
                ' The prior value is kept because the branches below may change the actual
                ' distance indirectly. IsDirty is then decided once at the end.
                Dim dblCenterDistanceBefore As Double = dblCenterDistanceActual
                ' The lock is read from the globally active position, not from this instance. When
                ' it is set, the typed value is stored directly with no geometry changes.
                If Default1.objActivePosition.blnCenterDistanceLocked Then
                    dblCenterDistanceActual = dblValue
                Else
                    If TypeOf objComponent Is Spur Then
                        Dim objSpur As Spur = CType(objComponent, Spur)
                        Dim objParent As Object = Default1.objActivePosition.objComponentParent
                        If objParent IsNot Nothing Then
                            If TypeOf objParent Is Spur Then
                                Dim colItems As New Collection
                                Dim objSpurParent As Spur = CType(objParent, Spur)
                                ' The updating flag is raised during the change and lowered on
                                ' every exit path below.
                                objSpur.blnUpdatingCenterDistance = True
                                If Not blnValid Or objSpurParent Is Nothing Then
                                    objSpur.blnUpdatingCenterDistance = False
                                    Return
                                End If
                                ' Converts the requested distance into the addendum modification
                                ' coefficient it would need. Anything outside ±1.5 is rejected
                                ' with a message.
                                Dim dblAddMod As Double = Formulas.TestCenterDistance(objSpur, objSpurParent, dblValue)
                                If dblAddMod < -1.5 Or dblAddMod > 1.5 Then
                                    MessageBox.Show("Value is too large or too small for current settings.", "DraviRixSE", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                    objSpur.dblAddModCoef = objSpur.dblAddModCoef
                                    objSpur.blnUpdatingCenterDistance = False
                                    Return
                                End If
                                ' A modal dialog asks how to absorb the change. Select Case True
                                ' acts on the first checked option, and rbKeep changes nothing.
                                Dim frm As New frmCenterDistance
                                frm.ShowDialog()
                                Select Case True
                                    Case frm.rbKeep.Checked
                                    Case frm.rbBalance.Checked
                                        Dim dblRatio As Double
                                        ' The total is this spur's required coefficient plus the
                                        ' parent's current one, rounded to Single. Both branches
                                        ' keep the pair's sum equal to it.
                                        Dim sngTotal As Single = CSng(dblAddMod + objSpurParent.dblAddModCoef)
                                        ' The gear with fewer teeth gets (1/3)(1−1/ratio) +
                                        ' total/(1+ratio), and the other gets the remainder.
                                        ' Example: this spur has 60 teeth, the parent 20 and the
                                        ' total is 0.5. Ratio 3 gives the parent 0.2222 + 0.125 =
                                        ' 0.3472 and this spur 0.1528. Equal counts take the Else
                                        ' branch with ratio 1, splitting the total evenly.
                                        If objSpur.intNumberOfTeeth > objSpurParent.intNumberOfTeeth Then
                                            dblRatio = CDbl(objSpur.intNumberOfTeeth) / CDbl(objSpurParent.intNumberOfTeeth)
                                            objSpurParent.dblAddModCoef = 0.3333333333333333 * (1 - 1 / dblRatio) + sngTotal / (1 + dblRatio)
                                            objSpur.dblAddModCoef = sngTotal - objSpurParent.dblAddModCoef
                                        Else
                                            dblRatio = CDbl(objSpurParent.intNumberOfTeeth) / CDbl(objSpur.intNumberOfTeeth)
                                            objSpur.dblAddModCoef = 0.3333333333333333 * (1 - 1 / dblRatio) + sngTotal / (1 + dblRatio)
                                            objSpurParent.dblAddModCoef = sngTotal - objSpur.dblAddModCoef
                                        End If
                                    Case frm.rbAddModOnly.Checked
                                        ' Only this spur's coefficient moves; the parent keeps its
                                        ' own.
                                        objSpur.dblAddModCoef = dblAddMod
                                    Case frm.rbCDE.Checked
                                        ' Gear geometry stays as is. With this position locked,
                                        ' the value goes to the locked store. Otherwise the
                                        ' extension becomes the gap to the spur's own distance, so
                                        ' a request of 4.010 against 4.000 gives an extension of
                                        ' 0.010.
                                        If blnCenterDistanceLocked Then
                                            m_dblCenterDistanceLocked = dblValue
                                        Else
                                            dblCenterDistanceExtension = dblValue - dblCenterDistanceSpur
                                        End If
                                End Select
                                ' The dialog is closed and disposed only after its choice has been
                                ' read.
                                frm.Close()
                                frm.Dispose()
                            End If
                        End If
                        objSpur.blnUpdatingCenterDistance = False
                    End If
                End If
                If dblCenterDistanceActual <> dblCenterDistanceBefore Then IsDirty = True
            End If
        End Set
    End Property

    <Category("Spur"), PropertyOrder(205), Description("Center Distance Standard is the calculated center distance for a pair of gears not including any center distance extension.")>
    Public ReadOnly Property Center_Distance_Standard As String
        Get
            If TypeOf objComponent Is Spur Then
                ' Read-only, so the property grid shows it without allowing edits.
                Return Format(dblCenterDistanceCalculated, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Category("Spur"), PropertyOrder(203), Description("Center Distance Extension Backlash is the result of adding a value to the Center Distance Extension.  The backlash value is approximate.")>
    Public Property Center_Distance_Extension_Backlash As String
        Get
            If TypeOf objComponent Is Spur Then
                Return Format(dblCenterDistanceExtensionBacklash, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then
                Dim objSpur As Spur = CType(objComponent, Spur)
                ' Backlash is converted to extension as backlash/(2·tanφ). Example: 0.002 at 20°
                ' gives 0.002/0.364/2 ≈ 0.00275.
                Dim dblExtension As Double = dblValue / Tan(objSpur.dblPressureAngle * 0.017453292519943295) / 2
                If m_dblCenterDistanceExtension <> dblExtension Then IsDirty = True
                dblCenterDistanceExtension = dblExtension
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid; holds the numeric value behind the formatted backlash entry.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblCenterDistanceExtensionBacklash As Double
        Get
            If TypeOf objComponent Is Spur Then
                Dim objSpur As Spur = CType(objComponent, Spur)
                ' This is the inverse of the setter: 0.00275 × tan20° × 2 ≈ 0.002.
                Return dblCenterDistanceExtension * Tan(objSpur.dblPressureAngle * 0.017453292519943295) * 2
            Else
                Return 0
            End If
        End Get
    End Property

    <Category("Spur"), PropertyOrder(204), Description("Backlash Arc Minute from assembly. One arc minute = 1/60 of a degree.  The backlash value is approximate.")>
    Public Property Center_Distance_Extension_Backlash_Arc_Minute As String
        Get
            If TypeOf objComponent Is Spur Then
                ' Formatted without LengthUnits because the value is a count of arc minutes.
                Return Format(dblCenterDistanceExtensionBacklashArcMinute, strDecimals)
            Else
                Return "n/a"
            End If
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then
                Dim objSpur As Spur = CType(objComponent, Spur)
                ' Arc minutes divided by 120 give half the angle in degrees. Its tangent times the
                ' pitch diameter is the backlash. Example: 60 arc minutes on diameter 2 gives
                ' tan(0.5°)·2 ≈ 0.01745, which then goes through the same backlash-to-extension
                ' step.
                Dim dblBacklash As Double = Tan(dblValue / 120 * 0.017453292519943295) * objSpur.dblPitchDiameter
                Dim dblExtension As Double = dblBacklash / Tan(objSpur.dblPressureAngle * 0.017453292519943295) / 2
                If dblCenterDistanceExtension <> dblExtension Then IsDirty = True
                dblCenterDistanceExtension = dblExtension
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblCenterDistanceExtensionBacklashArcMinute As Double
        Get
            If TypeOf objComponent Is Spur Then
                Dim objSpur As Spur = CType(objComponent, Spur)
                If objSpur.dblPitchDiameter > 0 Then
                    ' The inverse of the setter. A backlash of 0.01745 on diameter 2 gives
                    ' atan(0.008727) = 0.5°, and ×120 gives 60 arc minutes. A zero pitch diameter
                    ' returns 0 instead of dividing.
                    Return Atan(dblCenterDistanceExtensionBacklash / objSpur.dblPitchDiameter) / 0.017453292519943295 * 120
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        End Get
    End Property

End Class
End Namespace
