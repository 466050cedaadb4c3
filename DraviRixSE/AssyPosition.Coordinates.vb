' Computes where a component sits in the assembly. X and Y come from its parent's position, its
' mate type, its mate angle and a centre distance chosen by component type; Z comes from the
' parent's Z and stored offsets. The getters call the parent's getters through
' objParentAssyPosition, so unless positions are locked, a child moves when its parent moves. For
' gear and belt or chain mates, the X and Y setters store no coordinate: they turn an offset from
' the parent into a centre distance, plus a mate angle for belts or chains, which the getters read
' back. The delta properties work with offsets from the parent, and the mate angle is available
' both raw and as a degree string.
Option Strict Off
Option Explicit On

Imports SolidEdgePart
Imports SolidEdgeConstants
Imports SolidEdgeGeometry
Imports SolidEdgeAssembly
Imports SolidEdgeFramework
Imports SolidEdgeDraft
Imports System.ComponentModel
Imports System.Math
Namespace Global.DraviRixSE

Partial Public Class AssyPosition

    <Browsable(False)>
    Public Property dblX As Double
        Get
            ' When positions are locked, the stored value is returned as it stands and none of the
            ' mate geometry below is worked out.
            If blnXYLocked Then
                Return m_dblX
            ElseIf Me.GearType = Spur.GearType.Ring_Gear_Driver Or Me.GearType = Spur.GearType.Ring_Gear_Fixed Or Me.GearType = Spur.GearType.Ring_Gear_Follower Or
                Me.GearType = Spur.GearType.Planet_Carrier_Driver Or
                Me.GearType = Spur.GearType.Sun_Driver Or Me.GearType = Spur.GearType.Sun_Fixed Or Me.GearType = Spur.GearType.Sun_Follower Or
                Me.GearType = Spur.GearType.Planet_Carrier_Follower Then
                ' Ring gears, suns and planet carriers sit on the assembly origin, whatever their
                ' parent or mate.
                Return 0
            End If
            Dim objMe As Object = Me.objComponent
            If objMe Is Nothing Then Return 0
            ' A missing parent position gives Nothing here, so the component falls through to its
            ' stored m_dblX at the end of the getter.
            Dim objParent As Object = Me.objParentAssyPosition?.objComponent
            If objParent IsNot Nothing Then
                If TypeOf objParent Is Spur Then
                    If Me.intMateType = MateType.Gear Then
                        If TypeOf objMe Is Spur Then
                            ' A rack meshed with another rack gets no X offset of its own and
                            ' stays at zero.
                            If objParent.External_Internal_Rack = Spur.ExternalInternalRack.Rack And objMe.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then 'rack on rack
                                Return 0
                            ElseIf objMe.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then  'rack on Spur
                                ' A rack slides along its length by whole teeth: offset teeth
                                ' × circular pitch, taken at right angles to the mate
                                ' direction. Example: at 90°, 2 teeth and pitch 3.1416 move X
                                ' by -6.283; the circular pitch is already in part units.
                                Return Me.dblCenterDistanceActual * Cos((Me.sngMateAngle) * (PI / 180)) + Me.objParentAssyPosition.dblX - Me.intRackTeethOffset * objMe.dblCirclePitch * Sin((Me.sngMateAngle) * (PI / 180))
                            ElseIf objParent.External_Internal_Rack = Spur.ExternalInternalRack.Rack And
                                   objMe.External_Internal_Rack = Spur.ExternalInternalRack.External Then  'spur on rack spur is outside rack
                                ' An external spur uses its own mate angle and tooth offset, as in dblY.
                                Return Me.dblCenterDistanceActual * Cos((Me.sngMateAngle) * (PI / 180)) + Me.objParentAssyPosition.dblX + Me.intRackTeethOffset * objMe.dblCirclePitch * Sin((Me.sngMateAngle) * (PI / 180))
                            ElseIf objParent.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then  'spur on rack
                                ' Any other spur on a rack is placed using the rack's mate angle
                                ' turned by 180°, not its own angle.
                                Return Me.dblCenterDistanceActual * Cos((Me.objParentAssyPosition.sngMateAngle + 180) * (PI / 180)) + Me.objParentAssyPosition.dblX
                            ElseIf objParent.External_Internal_Rack = Spur.ExternalInternalRack.Face Then  'Bevel on Spur
                                ' A bevel meshed with a face-type spur sits half the parent's
                                ' pitch diameter plus half its face width out, rescaled by
                                ' objMe.inch / objParent.inch, and ignores the parent's X.
                                ' Example: pitch diameter 40 and face width 10 with equal inch
                                ' factors give X = 25.
                                Return ((objParent.dblpitchdiameter / 2 + objParent.dblfacewidth / 2) / objParent.inch) * objMe.inch
                            Else
                                ' Polar placement of an ordinary spur mesh. The parent's X is
                                ' first divided by the parent's inch factor, and the sum is then
                                ' multiplied by the component's, so only the parent's term is
                                ' rescaled. Example: inch factors 1 and 2, parent X 3 and centre
                                ' distance 4 at 0° give (4/2 + 3/1) * 2 = 10.
                                Dim xe As Double = ((Me.dblCenterDistanceActual * Cos((Me.sngMateAngle) * (PI / 180))) / objMe.inch) +
                                        (Me.objParentAssyPosition.dblX / objParent.inch)
                                Return (xe * objMe.inch)
                            End If
                        End If
                    ElseIf Me.intMateType = MateType.Shaft Then
                        ' Components on a shared shaft keep the parent's X, and only Z can differ.
                        Return Me.objParentAssyPosition.dblX

                    Else 'unknown mate type
                        Return Me.objParentAssyPosition.dblX
                    End If
                    ' Reached when a gear mate's own component is not a Spur; it then shares the
                    ' parent's X.
                    Return Me.objParentAssyPosition.dblX
                ElseIf TypeOf objParent Is Bevel Then
                    If Me.intMateType = MateType.Shaft Then
                        ' Bevel children take the parent's X for both shaft and gear mates, and
                        ' any offset is left to Y and Z.
                        Return Me.objParentAssyPosition.dblX
                    ElseIf Me.intMateType = MateType.Gear Then
                        Return Me.objParentAssyPosition.dblX
                    Else
                        Return m_dblX
                    End If
                ElseIf TypeOf objParent Is Sprocket Then
                    If Me.intMateType = MateType.Belt_or_Chain Then
                        ' Chain centre distance at the mate angle from the parent. Example:
                        ' distance 10 at 90° gives parent X + 0, since cos 90° is zero.
                        Return Me.dblCenterDistanceChain * Cos((Me.sngMateAngle) * (PI / 180)) + Me.objParentAssyPosition.dblX
                    ElseIf Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblX
                    Else
                        Return m_dblX
                    End If
                ElseIf TypeOf objParent Is BeltPulley Then
                    If Me.intMateType = MateType.Belt_or_Chain Then
                        Return Me.dblCenterDistanceVeeBelt * Cos((Me.sngMateAngle) * (PI / 180)) + Me.objParentAssyPosition.dblX
                    ElseIf Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblX
                    Else
                        Return m_dblX
                    End If
                ElseIf TypeOf objParent Is GearBelt Then
                    If Me.intMateType = MateType.Belt_or_Chain Then
                        Return Me.dblCenterDistanceGearBelt * Cos((Me.sngMateAngle) * (PI / 180)) + Me.objParentAssyPosition.dblX
                    ElseIf Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblX
                    Else
                        Return m_dblX
                    End If
                ElseIf TypeOf objMe Is SplineInternal Then
                    If Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblX
                    Else
                        Return m_dblX
                    End If
                ElseIf TypeOf objMe Is SplineExternal Then
                    If Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblX
                    Else
                        Return m_dblX
                    End If
                ElseIf TypeOf objParent Is Elliptical Then
                    If Me.intMateType = MateType.Gear Then
                        If TypeOf objMe Is Elliptical Then
                            Dim objParentElliptical As Elliptical = CType(objMe, Elliptical)
                            ' An elliptical child sits to the right of its parent at parent X +
                            ' the component's dblA + the parent's dblB.
                            Return Me.objParentAssyPosition.dblX + (objParentElliptical.dblA) + objParent.dblB
                        End If
                    Else
                        Return m_dblX
                    End If
                ElseIf TypeOf objParent Is WormGearSet Then
                    ' Worm-set children share the worm's X; the dblY getter supplies their offset.
                    Return Me.objParentAssyPosition.dblX
                End If
            Else
                ' With no parent component, the stored m_dblX is the absolute X.
                Return m_dblX
            End If
        End Get
        Set(ByVal Value As Double)
            ' Belt or chain mates store X as polar data: Value is the X offset from the parent,
            ' and the current Y offset is read back through dblYdelta so the other axis stays
            ' where it is.
            If Me.intMateType = MateType.Belt_or_Chain Then
                Dim dblDX As Double = Value
                Dim dblDY As Double = dblYdelta
                Dim sngReduction As Single = 0
                ' Atan gives an angle between -90° and 90°, so the quadrant is repaired. A
                ' negative X adds 180, and a positive X with a negative Y adds 360. Example: X -3,
                ' Y 4 gives atan(-4/3) = -53.13 + 180 = 126.87°, with a centre distance of 5.
                If (dblDX < 0 And dblDY > 0) Then
                    sngReduction = 180
                ElseIf (dblDX < 0 And dblDY <= 0) Then
                    sngReduction = 180
                ElseIf (dblDX > 0 And dblDY < 0) Then
                    sngReduction = 360
                End If
                If TypeOf Me.objComponent Is Sprocket Then
                    ' Only the centre distance matching this component's type is written, which is
                    ' the one the dblX/dblY getters read for that parent type.
                    Me.dblCenterDistanceChain = Sqrt((Value ^ 2) + (dblDY ^ 2))
                ElseIf TypeOf Me.objComponent Is BeltPulley Then
                    Me.dblCenterDistanceVeeBelt = Sqrt((Value ^ 2) + (dblDY ^ 2))
                ElseIf TypeOf Me.objComponent Is GearBelt Then
                    Me.dblCenterDistanceGearBelt = Sqrt((Value ^ 2) + (dblDY ^ 2))
                End If
                ' A zero X offset sets the angle to 90 or 270 from the sign of the Y offset, or 0 when both are zero.
                If Value <> 0 Then
                    ' Converts radians to degrees before the quadrant correction is added.
                    Me.sngMateAngle = (Atan(dblDY / Value) / (PI / 180)) + sngReduction
                ElseIf dblDY > 0 Then
                    Me.sngMateAngle = 90
                ElseIf dblDY < 0 Then
                    Me.sngMateAngle = 270
                Else
                    Me.sngMateAngle = 0
                End If
            Else
                ' For gear mates only a spur's centre distance changes, and the mate angle is
                ' kept. Here Y is the offset from the parent, like the value. Other gear components ignore
                ' the value.
                If Me.intMateType = MateType.Gear Then
                    Dim dblDY As Double = dblYdelta
                    If TypeOf Me.objComponent Is Spur Then
                        ' Distance to the parent is the hypotenuse of the two offsets. Example:
                        ' offsets 3 and 4 give a centre distance of 5.
                        Me.dblCenterDistanceSpur = Sqrt((Value ^ 2) + (dblDY ^ 2))
                    End If
                Else
                    ' For other mate types the value is stored directly. The getter returns it
                    ' only when there is no parent component or the parent/mate combination has no
                    ' formula.
                    m_dblX = Value
                End If
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property dblXdelta As Double
        Get
            Dim objPrent As AssyPosition = Me.objParentAssyPosition
            If objPrent IsNot Nothing Then
                ' The offset is taken between the two computed X values, so it reflects the
                ' parent's own mate geometry too.
                Return Me.dblX - objPrent.dblX
            Else
                Return Me.dblX
            End If
        End Get
        Set(ByVal value As Double)
            ' Forwards unchanged, because the dblX setter already treats its value as an offset
            ' from the parent for gear and belt or chain mates.
            Me.dblX = value
        End Set

    End Property

    <Browsable(False)>
    Public Property dblY As Double
        Get
            ' Same lock and origin rules as dblX, so X and Y are locked or centred together.
            If blnXYLocked Then
                Return m_dblY
            ElseIf Me.GearType = Spur.GearType.Ring_Gear_Driver Or Me.GearType = Spur.GearType.Ring_Gear_Fixed Or Me.GearType = Spur.GearType.Ring_Gear_Follower Or
                Me.GearType = Spur.GearType.Planet_Carrier_Driver Or
                Me.GearType = Spur.GearType.Sun_Driver Or Me.GearType = Spur.GearType.Sun_Fixed Or Me.GearType = Spur.GearType.Sun_Follower Or
                Me.GearType = Spur.GearType.Planet_Carrier_Follower Then
                Return 0
            End If
            Dim objMe As Object = Me.objComponent
            If objMe Is Nothing Then Return 0
            Dim objParent As Object = Me.objParentAssyPosition?.objComponent
            If objParent IsNot Nothing Then
                If TypeOf objParent Is Spur Then
                    If Me.intMateType = MateType.Gear Then
                        If objParent.External_Internal_Rack = Spur.ExternalInternalRack.Rack And objMe.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then 'rack on rack
                            Return 0
                        ElseIf objMe.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then  'rack on Spur
                            ' The rack slides along its length with the tooth offset,
                            ' perpendicular to the mate direction. Example: at 0°, 2 teeth and
                            ' pitch 3 add 6 to Y.
                            Return Me.dblCenterDistanceActual * Sin((Me.sngMateAngle) * (PI / 180)) + Me.objParentAssyPosition.dblY +
                                  Me.intRackTeethOffset * objMe.dblCirclePitch * Cos((Me.sngMateAngle) * (PI / 180))
                        ElseIf objParent.External_Internal_Rack = Spur.ExternalInternalRack.Rack And
                               objMe.External_Internal_Rack = Spur.ExternalInternalRack.External Then  'spur on rack spur is outside rack
                            ' Tooth offset is subtracted here, mirroring the added term in dblX,
                            ' so an external spur moves along a rack the opposite way to a rack on
                            ' a spur.
                            Return Me.dblCenterDistanceActual * Sin((Me.sngMateAngle) * (PI / 180)) + Me.objParentAssyPosition.dblY -
                                  Me.intRackTeethOffset * objMe.dblCirclePitch * Cos((Me.sngMateAngle) * (PI / 180))

                        ElseIf objParent.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then  'spur on rack
                            ' Uses the rack's mate angle turned by 180°. Example: rack angle 90°
                            ' gives 270°, so Y = parent Y - centre distance.
                            Return Me.dblCenterDistanceActual * Sin((Me.objParentAssyPosition.sngMateAngle + 180) * (PI / 180)) + Me.objParentAssyPosition.dblY
                        ElseIf objParent.External_Internal_Rack = Spur.ExternalInternalRack.Face Then  'Bevel on Spur
                            'Detect difference in y axis
                            Return 0
                        Else
                            ' Same rescaling as in dblX: only the parent's Y is converted by the
                            ' ratio of inch factors.
                            Dim xe As Double = ((Me.dblCenterDistanceActual * Sin((Me.sngMateAngle) * (PI / 180))) / objMe.inch) +
                                    (Me.objParentAssyPosition.dblY / objParent.inch)
                            Return (xe * objMe.inch)
                        End If
                    ElseIf Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblY
                    Else
                        Return Me.objParentAssyPosition.dblY
                    End If
                ElseIf TypeOf objParent Is Bevel Then
                    If Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblY
                    ElseIf Me.intMateType = MateType.Gear Then
                        Return Me.objParentAssyPosition.dblY
                    Else
                        Return m_dblY
                    End If
                ElseIf TypeOf objParent Is Sprocket Then
                    If Me.intMateType = MateType.Belt_or_Chain Then
                        Return Me.dblCenterDistanceChain * Sin((Me.sngMateAngle) * (PI / 180)) + Me.objParentAssyPosition.dblY
                    ElseIf Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblY
                    Else
                        Return m_dblY
                    End If
                ElseIf TypeOf objParent Is GearBelt Then
                    If Me.intMateType = MateType.Belt_or_Chain Then
                        Return Me.dblCenterDistanceGearBelt * Sin((Me.sngMateAngle) * (PI / 180)) + Me.objParentAssyPosition.dblY
                    ElseIf Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblY
                    Else
                        Return m_dblY
                    End If
                ElseIf TypeOf objParent Is BeltPulley Then
                    If Me.intMateType = MateType.Belt_or_Chain Then
                        Return Me.dblCenterDistanceVeeBelt * Sin((Me.sngMateAngle) * (PI / 180)) + Me.objParentAssyPosition.dblY
                    ElseIf Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblY
                    Else
                        Return m_dblY
                    End If
                ElseIf TypeOf objMe Is SplineInternal Then
                    If Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblY
                    Else
                        Return m_dblY
                    End If
                ElseIf TypeOf objMe Is SplineExternal Then
                    If Me.intMateType = MateType.Shaft Then
                        Return Me.objParentAssyPosition.dblY
                    Else
                        Return m_dblY
                    End If

                ElseIf TypeOf objParent Is Elliptical Then
                    If Me.intMateType = MateType.Gear Then
                        If TypeOf objMe Is Elliptical Then
                            ' Elliptical gears share the parent's Y; their offset is carried only
                            ' in X.
                            Return Me.objParentAssyPosition.dblY
                        End If
                    Else
                        Return m_dblY
                    End If
                ElseIf TypeOf objParent Is WormGearSet Then
                    Dim objParentWG As WormGearSet = CType(objParent, WormGearSet)
                    If TypeOf objMe Is Spur Then
                        Dim objMeSpur As Spur = CType(objMe, Spur)
                        ' A spur driven by a worm sits below it by half the sum of the worm pitch
                        ' diameter, rescaled into the spur's inch factor, and the spur pitch
                        ' diameter, less its addendum modification. Example: worm 20, spur 60,
                        ' equal factors and modification 0 give parent Y - 40.
                        Return Me.objParentAssyPosition.dblY - ((objParentWG.dblWormPitchDiameter / objParentWG.Inch * objMeSpur.Inch) + objMeSpur.dblPitchDiameter) / 2 - objMe.dblAddendumModification
                    Else
                        Return Me.objParentAssyPosition.dblY
                    End If
                End If
            Else
                If TypeOf objMe Is Spur Then
                    If objMe.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                        ' A rack without a parent is shifted along Y by whole teeth. Example: 3
                        ' teeth at circular pitch 2 add 6.
                        Return m_dblY + intRackTeethOffset * objMe.dblCirclePitch
                    Else
                        Return m_dblY
                    End If
                Else
                    Return m_dblY
                End If
            End If
        End Get

        Set(ByVal Value As Double)
            ' Mirror of the dblX setter: Value is the Y offset, and the X offset is read back
            ' through dblXdelta.
            If Me.intMateType = MateType.Belt_or_Chain Then
                Dim dblDX As Double = dblXdelta
                Dim dblDY As Double = Value
                Dim sngReduction As Single = 0
                ' Same quadrant repair as in dblX. Example: X 3, Y -4 gives atan(-4/3) = -53.13 +
                ' 360 = 306.87°.
                If (dblDX < 0 And dblDY > 0) Then
                    sngReduction = 180
                ElseIf (dblDX < 0 And dblDY < 0) Then
                    sngReduction = 180
                ElseIf (dblDX > 0 And dblDY < 0) Then
                    sngReduction = 360
                End If
                If TypeOf Me.objComponent Is Sprocket Then
                    Me.dblCenterDistanceChain = Sqrt((Value ^ 2) + (dblDX ^ 2))
                ElseIf TypeOf Me.objComponent Is BeltPulley Then
                    Me.dblCenterDistanceVeeBelt = Sqrt((Value ^ 2) + (dblDX ^ 2))
                ElseIf TypeOf Me.objComponent Is GearBelt Then
                    Me.dblCenterDistanceGearBelt = Sqrt((Value ^ 2) + (dblDX ^ 2))
                End If
                ' A zero Y offset sets the angle to 180 when the X offset is negative, otherwise 0.
                If Value <> 0 Then
                    Me.sngMateAngle = (Atan(dblDY / dblDX) / (PI / 180)) + sngReduction
                ElseIf dblDX < 0 Then
                    Me.sngMateAngle = 180
                Else
                    Me.sngMateAngle = 0
                End If
            Else
                If Me.intMateType = MateType.Gear Then
                    ' Offset from the parent's X.
                    Dim dblDX As Double = dblXdelta
                    If TypeOf Me.objComponent Is Spur Then
                        ' Only a spur's centre distance changes; other gear components ignore the
                        ' value.
                        Me.dblCenterDistanceSpur = Sqrt((Value ^ 2) + (dblDX ^ 2))
                    End If
                Else
                    ' Stored as given. The dblY getter reads m_dblY only where there is no parent
                    ' component or no formula applies.
                    m_dblY = Value
                End If
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property dblYdelta As Double
        Get
            Dim objPrent As AssyPosition = Me.objParentAssyPosition
            If objPrent IsNot Nothing Then
                ' Offset between computed Y values, used by the dblX setter to keep Y fixed while
                ' X changes.
                Return Me.dblY - objPrent.dblY
            Else
                Return Me.dblY
            End If
        End Get
        Set(ByVal value As Double)
            Me.dblY = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblZ As Double
        Get
            Dim objParentPosition As AssyPosition = Me.objParentAssyPosition
            If objParentPosition IsNot Nothing Then
                ' Joined parts stack along Z by the sum of both mid-planes. Example: parent Z 10,
                ' mid-planes 2 and 3 give 15 on side 1 and 5 on side 2.
                If Me.intMateType = MateType.Joined_Part_Side_1 Then
                    Dim ParentComponent As Object = objParentPosition.objComponent
                    Dim MeComponent As Object = Me.objComponent
                    If MeComponent Is Nothing Then Return 0
                    Return objParentPosition.dblZ + ParentComponent.dblMidPlane + MeComponent.dblMidPlane         'Here we add it because the statement of x1 contains a minus sign and x2 contains a plus sign.
                ElseIf Me.intMateType = MateType.Joined_Part_Side_2 Then
                    Dim ParentComponent As Object = objParentPosition.objComponent
                    Dim MeComponent As Object = Me.objComponent
                    If MeComponent Is Nothing Then Return 0
                    Return objParentPosition.dblZ - ParentComponent.dblMidPlane - MeComponent.dblMidPlane         'Here we add it because the statement of x1 contains a minus sign and x2 contains a plus sign.
                Else
                    Dim ParentComponent As Object = Nothing
                    If objParentPosition Is Nothing Then
                        ParentComponent = Nothing
                    Else
                        ParentComponent = objParentPosition.objComponent
                    End If
                    Dim MeComponent As Object = Me.objComponent
                    If MeComponent Is Nothing Then Return 0

                    If TypeOf ParentComponent Is Spur Then
                        If Me.intMateType = MateType.Gear Then
                            If ParentComponent.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                                ' A gear meshed with a face-type spur gets an absolute Z of its
                                ' own half pitch diameter plus addendum modification plus centre
                                ' distance extension, not added to the parent's Z.
                                Return (MeComponent.dblpitchdiameter / 2 + MeComponent.dblAddendumModification + Me.dblCenterDistanceExtension)
                            End If
                        End If
                    End If

                    ' With a parent, m_dblZ acts as an offset from the parent's Z. Without one
                    ' (next branch) it is the absolute Z.
                    Return objParentPosition.dblZ + m_dblZ
                End If
            Else
                Return m_dblZ
            End If
        End Get
        Set(ByVal Value As Double)
            ' Writes the same field as dblZdelta, so setting either changes both.
            m_dblZ = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblZdelta As Double
        Get
            ' Returns the raw stored offset, not dblZ minus the parent's Z, so for joined parts
            ' and face-spur gears it differs from the real Z difference.
            Return m_dblZ
        End Get
        Set(ByVal Value As Double)
            m_dblZ = Value
        End Set
    End Property

    <CategoryAttribute("a Mating Component")>
    <Description("Mating Angle defines the angular position of the part relative to " &
        "it's parent part. Specifing 90 degrees would put the component at 12:00 relative to " &
        "the parent component.")>
    <OrderedPropertyGrid.PropertyOrder(102)>
    Public Property Mate_Angle As String
        Get
            ' Shown to three decimals with a "deg" suffix for the property grid.
            Return Format(sngMateAngle, "0.000deg")
        End Get
        Set(ByVal Value As String)
            Dim dblTmp As Double
            Dim blnTempYN As Boolean
            ' blnTempYN reports whether the text could be parsed, and only then is dblTmp used.
            ExtractDegreeValue(Value, dblTmp, 4, blnTempYN)
            If blnTempYN Then
                ' Values at or beyond ±360 are dropped without an error, and the old angle stays.
                If dblTmp < 360 And dblTmp > -360 Then
                    ' The form is marked dirty only when the angle changes at three-decimal
                    ' precision, so re-entering the shown text does not mark it.
                    If Math.Round(CDbl(m_sngMateAngle), 3) <> Math.Round(dblTmp, 3) Then
                        IsDirty = True
                    End If
                    ' The Double is narrowed into the Single field, allowed because Option Strict
                    ' is off.
                    m_sngMateAngle = dblTmp
                End If
            End If
        End Set
    End Property

    <CategoryAttribute("a Mating Component")>
    <Description("Mate Type is the type of mate a component has to its parent component. " &
        " Each component can have only one parent while a component may have many child components.")>
    <OrderedPropertyGrid.PropertyOrder(101)>
    Public Property Mate_Type As MateType
        Get
            Return m_intMateType
        End Get
        Set(ByVal sngX As MateType)
            ' Changing the mate type switches which branch the dblX, dblY and dblZ getters take,
            ' so a component can jump position without its stored values changing.
            m_intMateType = sngX
        End Set
    End Property

    <Browsable(False)>
    Public Property sngMateAngle As Single
        Get
            Return m_sngMateAngle
        End Get
        Set(ByVal value As Single)
            ' Raw access with no range check and no dirty flag; the belt or chain setters above
            ' write through here with angles up to 360.
            m_sngMateAngle = value
        End Set
    End Property

End Class
End Namespace
