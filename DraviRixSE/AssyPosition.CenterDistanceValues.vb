Imports System.ComponentModel
Imports System.Math
Imports DalleRia.OrderedPropertyGrid
Namespace Global.DraviRixSE

Partial Public Class AssyPosition

#Region "Planetary Role"

    ''' <summary>
    ''' Planetary role of the position. Any role other than Follower makes the position part of
    ''' the planetary set.
    ''' </summary>
    <Category("Planetary"), PropertyOrder(300), Description("Role of this gear in a planetary set: sun, ring, planet or planet carrier, and whether it drives, follows or is fixed. Follower is an ordinary gear.")>
    Public Property Gear_Type As Spur.GearType
        Get
            Return m_intGearType
        End Get
        Set(value As Spur.GearType)
            If value <> m_intGearType Then IsDirty = True
            m_intGearType = value
            m_blnBelongsToPlanetSet = (value <> Spur.GearType.Follower)
        End Set
    End Property

    <Browsable(False)>
    Public Property GearType As Spur.GearType
        Get
            Return Gear_Type
        End Get
        Set(value As Spur.GearType)
            Gear_Type = value
        End Set
    End Property

    <Browsable(False)>
    Public Property blnBelongsToPlanetSet As Boolean
        Get
            Return m_blnBelongsToPlanetSet
        End Get
        Set(value As Boolean)
            m_blnBelongsToPlanetSet = value
        End Set
    End Property

#End Region

#Region "Center Distance"

    <Browsable(False)>
    Public Property blnCenterDistanceLocked As Boolean
        Get
            Return m_blnCenterDistanceLocked
        End Get
        Set(value As Boolean)
            ' Locking keeps the distance the pair runs at now.
            If value And Not m_blnCenterDistanceLocked Then m_dblCenterDistanceLocked = dblCenterDistanceActual
            m_blnCenterDistanceLocked = value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblCenterDistanceExtension As Double
        Get
            Return m_dblCenterDistanceExtension
        End Get
        Set(value As Double)
            m_dblCenterDistanceExtension = value
        End Set
    End Property

    ''' <summary>
    ''' Standard distance to the parent for the kind of mate: the gear centre distance for spur
    ''' gears, the chain, timing-belt or V-belt centre distance for belt mates.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblCenterDistanceCalculated As Double
        Get
            Dim objMe As Object = objComponent
            If objMe Is Nothing Then Return 0
            Select Case intMateType
                Case MateType.Gear
                    If TypeOf objMe Is Spur Then Return dblCenterDistanceSpur
                Case MateType.Belt_or_Chain
                    If TypeOf objMe Is Sprocket Then Return m_dblCenterDistanceChain
                    If TypeOf objMe Is GearBelt Then Return m_dblCenterDistanceGearBelt
                    If TypeOf objMe Is BeltPulley Then Return m_dblCenterDistanceVeeBelt
            End Select
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Distance to the parent used for placement: the locked value when the distance is locked,
    ''' otherwise the calculated distance plus the extension. Setting it stores the locked value,
    ''' or the extension that gives it.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCenterDistanceActual As Double
        Get
            If m_blnCenterDistanceLocked Then Return m_dblCenterDistanceLocked
            Return dblCenterDistanceCalculated + m_dblCenterDistanceExtension
        End Get
        Set(value As Double)
            If m_blnCenterDistanceLocked Then
                m_dblCenterDistanceLocked = value
            Else
                m_dblCenterDistanceExtension = value - dblCenterDistanceCalculated
            End If
        End Set
    End Property

    ''' <summary>
    ''' Operating pitch diameter of this gear (blnMe True) or of its parent (False), in the units of
    ''' that gear: d_w = 2·a·z / (z_parent ± z_me) with the running centre distance a (minus for an
    ''' internal pair). Returns 0 without a spur gear mate.
    ''' </summary>
    <Browsable(False)>
    Default Public ReadOnly Property sngCenterDistance(ByVal blnMe As Boolean) As Double
        Get
            If intMateType <> MateType.Gear Then Return 0
            Dim objMe As Object = objComponent
            Dim objParent As Object = objComponentParent
            If Not TypeOf objMe Is Spur OrElse Not TypeOf objParent Is Spur Then Return 0
            Dim gMe As Spur = CType(objMe, Spur)
            Dim gParent As Spur = CType(objParent, Spur)
            If gMe.External_Internal_Rack = Spur.ExternalInternalRack.Rack Or gParent.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then Return 0
            Dim dblC As Double = dblCenterDistanceActual / gMe.Inch
            If dblC <= 0 Then Return 0
            Dim dblZMe As Double = gMe.intNumberOfTeeth
            Dim dblZParent As Double = gParent.intNumberOfTeeth
            Dim dblDenominator As Double
            If gMe.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or gParent.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                dblDenominator = Abs(dblZMe - dblZParent)
            Else
                dblDenominator = dblZMe + dblZParent
            End If
            If dblDenominator = 0 Then Return 0
            If blnMe Then
                Return 2 * dblC * dblZMe / dblDenominator * gMe.Inch
            Else
                Return 2 * dblC * dblZParent / dblDenominator * gParent.Inch
            End If
        End Get
    End Property

#End Region

#Region "Backlash and Shaft Angle"

    <Browsable(False)>
    Public Property blnBackLashNormalDirection As Boolean
        Get
            Return m_blnBackLashNormalDirection
        End Get
        Set(value As Boolean)
            m_blnBackLashNormalDirection = value
        End Set
    End Property

    ''' <summary>
    ''' Sign of the backlash rotation: +1 in the normal direction, otherwise -1.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property intBackLashDirection As Integer
        Get
            If m_blnBackLashNormalDirection Then Return 1
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Crossed-axis angle in degrees of a helical gear mesh: β1 + β2 for gears of the same hand,
    ''' β1 − β2 for opposite hands (external pair; the reverse for an internal pair), so a parallel
    ''' helical pair gives 0. Shaft mates take the angle of the parent.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblSpurCrossShaftAngle As Double
        Get
            Dim objMe As Object = objComponent
            Dim objParent As Object = objComponentParent
            If intMateType = MateType.Shaft Then
                Dim apParent As AssyPosition = objParentAssyPosition
                If apParent Is Nothing OrElse apParent Is Me Then Return 0
                Return apParent.dblSpurCrossShaftAngle
            End If
            If intMateType <> MateType.Gear Then Return 0
            If Not TypeOf objMe Is Spur OrElse Not TypeOf objParent Is Spur Then Return 0
            Dim gMe As Spur = CType(objMe, Spur)
            Dim gParent As Spur = CType(objParent, Spur)
            If gMe.External_Internal_Rack = Spur.ExternalInternalRack.Rack Or gParent.External_Internal_Rack = Spur.ExternalInternalRack.Rack _
                Or gMe.External_Internal_Rack = Spur.ExternalInternalRack.Face Or gParent.External_Internal_Rack = Spur.ExternalInternalRack.Face Then Return 0
            Dim blnSameHand As Boolean = (gMe.Helix_Direction = gParent.Helix_Direction)
            If gMe.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or gParent.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                blnSameHand = Not blnSameHand
            End If
            If blnSameHand Then
                Return gMe.dblHelicalAngle + gParent.dblHelicalAngle
            Else
                Return gMe.dblHelicalAngle - gParent.dblHelicalAngle
            End If
        End Get
    End Property

#End Region

#Region "Assembly Notes"

    ''' <summary>
    ''' Note lines of the gear pair at this position: this gear and its parent side by side. A
    ''' single empty line when the position holds no spur gear with a gear mate.
    ''' </summary>
    Public Function GetAssemblyNoteText() As String()
        Dim strReturn() As String = {""}
        ' Label and colon fill the first 37 characters: the drawing-note table cuts its cells there.
        Dim padnar As Short = 37
        Dim padwid As Short = 12
        If intMateType <> MateType.Gear Then Return strReturn
        If Not TypeOf objComponent Is Spur OrElse Not TypeOf objComponentParent Is Spur Then Return strReturn
        Dim gMe As Spur = CType(objComponent, Spur)
        Dim gParent As Spur = CType(objComponentParent, Spur)

        ReDim strReturn(10)
        strReturn(0) = Default1.CadCase("Gear:".PadRight(padnar)) & gParent.strName.PadRight(padwid) & gMe.strName
        strReturn(1) = Default1.CadCase("DP, Normal:".PadRight(CInt(padnar + padwid * 0.5))) & gMe.Pitch_Diametral.ToString()
        strReturn(2) = Default1.CadCase("Module, Normal:".PadRight(CInt(padnar + padwid * 0.5))) & gMe.Modular.ToString()
        strReturn(3) = Default1.CadCase("Number of Teeth:".PadRight(padnar)) & gParent.Number_of_teeth.ToString.PadRight(padwid) & gMe.Number_of_teeth.ToString
        strReturn(4) = Default1.CadCase("Pitch Diameter:".PadRight(padnar)) & gParent.Diameter_Pitch.ToString.PadRight(padwid) & gMe.Diameter_Pitch.ToString
        strReturn(5) = Default1.CadCase("Addendum:".PadRight(padnar)) & gParent.Addendum.ToString.PadRight(padwid) & gMe.Addendum.ToString
        strReturn(6) = Default1.CadCase("Dedendum:".PadRight(padnar)) & gParent.Dedendum.ToString.PadRight(padwid) & gMe.Dedendum.ToString
        strReturn(7) = Default1.CadCase("Center Distance:".PadRight(padnar)) & Center_Distance_Actual
        strReturn(8) = Default1.CadCase("Pressure Angle, Working:".PadRight(padnar)) & Pressure_Angle_Working
        strReturn(9) = Default1.CadCase("Contact Ratio:".PadRight(padnar)) & Contact_Ratio
        strReturn(10) = Default1.CadCase("Gear Ratio:".PadRight(padnar)) & Gear_Ratio
        Return strReturn
    End Function

    ''' <summary>
    ''' Note lines of the spline joint at this position: internal and external spline side by side.
    ''' A single empty line when the position holds no spline joined to its mate spline.
    ''' </summary>
    Public Function GetSplineAssemblyNoteText() As String()
        Dim strReturn() As String = {""}
        ' Label and colon fill the first 37 characters: the drawing-note table cuts its cells there.
        Dim padnar As Short = 37
        Dim padwid As Short = 30
        Dim objMe As Object = objComponent
        If Not (TypeOf objMe Is SplineInternal OrElse TypeOf objMe Is SplineExternal) Then Return strReturn
        Dim apMate As AssyPosition = GetMySplineMateAP()
        If apMate Is Nothing Then Return strReturn
        Dim objMate As Object = apMate.objComponent
        Dim objInt As Object
        Dim objExt As Object
        If TypeOf objMe Is SplineInternal AndAlso TypeOf objMate Is SplineExternal Then
            objInt = objMe
            objExt = objMate
        ElseIf TypeOf objMe Is SplineExternal AndAlso TypeOf objMate Is SplineInternal Then
            objInt = objMate
            objExt = objMe
        Else
            Return strReturn
        End If

        ReDim strReturn(7)
        strReturn(0) = Default1.CadCase("Spline:".PadRight(padnar)) & "INTERNAL".PadRight(padwid) & "EXTERNAL"
        strReturn(1) = Default1.CadCase("Standard:".PadRight(padnar)) & objInt.Standard.ToString()
        strReturn(2) = Default1.CadCase("Root and Fit:".PadRight(padnar)) & objInt.Root_and_Fit.ToString().PadRight(padwid) & objExt.Root_and_Fit.ToString()
        strReturn(3) = Default1.CadCase("Number of Teeth:".PadRight(padnar)) & objInt.intNumberOfTeeth.ToString().PadRight(padwid) & objExt.intNumberOfTeeth.ToString()
        strReturn(4) = Default1.CadCase("Diametral Pitch:".PadRight(padnar)) & CStr(objInt.Pitch_Diametral).PadRight(padwid) & CStr(objExt.Pitch_Diametral)
        strReturn(5) = Default1.CadCase("Module:".PadRight(padnar)) & CStr(objInt.Modular).PadRight(padwid) & CStr(objExt.Modular)
        strReturn(6) = Default1.CadCase("Pressure Angle:".PadRight(padnar)) & CStr(objInt.Pressure_Angle).PadRight(padwid) & CStr(objExt.Pressure_Angle)
        strReturn(7) = Default1.CadCase("Pitch Diameter:".PadRight(padnar)) & CStr(objInt.Diameter_Pitch).PadRight(padwid) & CStr(objExt.Diameter_Pitch)
        Return strReturn
    End Function

#End Region

End Class
End Namespace
