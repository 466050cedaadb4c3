' Works out, for a gear in an assembly position, the operating center distance to its named mate
' and whether the two tooth counts form a hunting pair, for display in the property grid. The mate
' is looked up by name through Formulas.GetAPbyName, and its component must be a Spur or a Bevel
' before any gear data is read; mate members are read late-bound through Object. The center
' distance getter recomputes from involute geometry and caches the result in
' m_dblCenterDistanceSpur, which the setter and the blnUpdatingCenterDistance flag also use. The
' hunting checks return the codes 0, 1 or 2, which the string properties turn into display text.
#If Not IsPostCompile Then
Imports SolidEdgeAssembly
Imports SolidEdgeFramework
Imports SolidEdgeGeometry


#End If
Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports DraviRixSE.Enumerations
Imports DalleRia.OrderedPropertyGrid
Namespace Global.DraviRixSE

Partial Public Class AssyPosition
#If Not IsPostCompile Then
#Region "Public Properties"

    ''' <summary>
    ''' Recomputed on each read only when this component and its mate are both Spur and the mate
    ''' type is Gear. It returns 0 for no mate, a mate that is not found, a mate that is not a Spur,
    ''' or another mate type. A component that is not a Spur gets the stored field.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCenterDistanceSpur As Double
        Get
            If TypeOf objComponent Is Spur Then
                ' While the update flag is set, the cached value comes back unchanged, so a value
                ' written through the setter is not replaced by a recomputed one.
                If blnUpdatingCenterDistance Then Return m_dblCenterDistanceSpur
                Dim dblPressureAngleRad, dblInvPressureAngle, dblInvOperatingAngle, dblOperatingAngle, dblStdCenter, dblCenter As Double
                Dim myGear As Spur = DirectCast(objComponent, Spur)
                Dim objMate As Object = Nothing
                ' Both an empty name and "None" mean no mate, and this early return leaves the
                ' cache untouched.
                If strMate = "" Or strMate = "None" Then Return 0
                Dim apMate As AssyPosition = Formulas.GetAPbyName(strMate)
                If apMate Is Nothing Then
                    objMate = Nothing
                Else
                    objMate = apMate.objComponent
                End If
                If objMate Is Nothing Then Return 0
                If Not TypeOf objMate Is Spur Then Return 0
                ' Degrees to radians; every branch below reassigns it from the gear that branch
                ' treats as the reference.
                dblPressureAngleRad = myGear.dblPressureAngle * 0.017453292519943295
                If intMateType = MateType.Gear Then
                    ' This gear is a rack meshing with an external mate, so only the mate's tooth
                    ' count and pitch give the standard center, that is, the mate's pitch radius.
                    If objMate.External_Internal_Rack = Spur.ExternalInternalRack.External And myGear.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                        dblPressureAngleRad = objMate.dblPressureAngle * 0.017453292519943295
                        ' Involute function of the pressure angle: inv(a) = tan(a) - a.
                        dblInvPressureAngle = Math.Tan(dblPressureAngleRad) - dblPressureAngleRad
                        Dim dblMateThickness, dblThickness As Double
                        If myGear.Gear_Standard = Spur.Standards.DIN_867 Then
                            ' Under DIN 867 the upper tooth thickness allowance, divided by 1000
                            ' and by the cosine of the helix angle, is added to thickness plus
                            ' backlash. Dividing by Inch puts both thicknesses on the scale that
                            ' diametral pitch uses.
                            dblMateThickness = (objMate.dblToothThickness + objMate.dblBacklash + objMate.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(objMate.dblhelicalangle * 0.017453292519943295)) / objMate.inch
                            dblThickness = (myGear.dblToothThickness + myGear.dblBacklash + myGear.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(myGear.dblHelicalAngle * 0.017453292519943295)) / myGear.Inch
                        Else
                            dblMateThickness = (objMate.dblToothThickness + objMate.dblBacklash) / objMate.inch
                            dblThickness = (myGear.dblToothThickness + myGear.dblBacklash) / myGear.Inch
                        End If
                        ' Operating involute = inv(a) + (P(s1 + s2) - pi) / N. When P(s1 + s2)
                        ' equals pi, the added term is zero and the operating angle equals the
                        ' pressure angle, so the center stays at the standard value.
                        dblInvOperatingAngle = dblInvPressureAngle + (myGear.dblDiametralPitch * (dblMateThickness + dblThickness) - Math.PI) / objMate.intNumberOfTeeth
                        dblStdCenter = objMate.intNumberOfTeeth / (2 * objMate.dblDiametralPitch)
                        ' The result of Formulas.Involute is used below as the operating angle in
                        ' radians.
                        dblOperatingAngle = Formulas.Involute(dblInvOperatingAngle)
                        ' Center = cos(a) / cos(a') times the standard center, multiplied by Inch
                        ' to return to the units of the thickness inputs.
                        dblCenter = Math.Cos(objMate.dblPressureAngle * 0.017453292519943295) / Math.Cos(dblOperatingAngle) * dblStdCenter * myGear.Inch
                    ElseIf objMate.External_Internal_Rack = Spur.ExternalInternalRack.Rack And myGear.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                        dblPressureAngleRad = objMate.dblPressureAngle * 0.017453292519943295
                        dblInvPressureAngle = Math.Tan(dblPressureAngleRad) - dblPressureAngleRad
                        Dim dblMateThickness, dblThickness As Double
                        If myGear.Gear_Standard = Spur.Standards.DIN_867 Then
                            dblMateThickness = (objMate.dblToothThickness + objMate.dblBacklash + objMate.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(objMate.dblhelicalangle * 0.017453292519943295)) / objMate.inch
                            dblThickness = (myGear.dblToothThickness + myGear.dblBacklash + myGear.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(myGear.dblHelicalAngle * 0.017453292519943295)) / myGear.Inch
                        Else
                            dblMateThickness = (objMate.dblToothThickness + objMate.dblBacklash) / objMate.inch
                            dblThickness = (myGear.dblToothThickness + myGear.dblBacklash) / myGear.Inch
                        End If
                        dblInvOperatingAngle = dblInvPressureAngle + (myGear.dblDiametralPitch * (dblMateThickness + dblThickness) - Math.PI) / myGear.intNumberOfTeeth
                        dblStdCenter = myGear.intNumberOfTeeth / (2 * myGear.dblDiametralPitch)
                        dblOperatingAngle = Formulas.Involute(dblInvOperatingAngle)
                        dblCenter = Math.Cos(objMate.dblPressureAngle * 0.017453292519943295) / Math.Cos(dblOperatingAngle) * dblStdCenter * myGear.Inch
                    ElseIf objMate.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or myGear.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                        Dim dblExtThickness, dblIntThickness As Double
                        Dim intExtTeeth, intIntTeeth As Short
                        ' The mate is internal, so this gear fills the external thickness and
                        ' tooth count.
                        If objMate.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            If myGear.Gear_Standard = Spur.Standards.DIN_867 Then
                                dblExtThickness = (myGear.dblToothThickness + myGear.dblBacklash + myGear.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(objMate.dblhelicalangle * 0.017453292519943295)) / myGear.Inch
                                dblIntThickness = (objMate.dblToothThickness + objMate.dblBacklash + objMate.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(myGear.dblHelicalAngle * 0.017453292519943295)) / objMate.inch
                            Else
                                dblExtThickness = (myGear.dblToothThickness + myGear.dblBacklash) / myGear.Inch
                                dblIntThickness = (objMate.dblToothThickness + objMate.dblBacklash) / objMate.inch
                            End If
                            intExtTeeth = CShort(myGear.intNumberOfTeeth)
                            intIntTeeth = CShort(objMate.intNumberOfTeeth)
                        Else
                            ' This gear is internal, so the roles swap.
                            If myGear.Gear_Standard = Spur.Standards.DIN_867 Then
                                dblIntThickness = (myGear.dblToothThickness + myGear.dblBacklash + myGear.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(objMate.dblhelicalangle * 0.017453292519943295)) / myGear.Inch
                                dblExtThickness = (objMate.dblToothThickness + objMate.dblBacklash + objMate.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(myGear.dblHelicalAngle * 0.017453292519943295)) / objMate.inch
                            Else
                                dblIntThickness = (myGear.dblToothThickness + myGear.dblBacklash) / myGear.Inch
                                dblExtThickness = (objMate.dblToothThickness + objMate.dblBacklash) / objMate.inch
                            End If
                            intIntTeeth = CShort(myGear.intNumberOfTeeth)
                            intExtTeeth = CShort(objMate.intNumberOfTeeth)
                        End If
                        dblPressureAngleRad = objMate.dblPressureAngle * 0.017453292519943295
                        dblInvPressureAngle = Math.Tan(dblPressureAngleRad) - dblPressureAngleRad
                        ' For an internal pair the thickness term is subtracted and divided by the
                        ' tooth difference N_int - N_ext, with pitch taken from the mate.
                        dblInvOperatingAngle = dblInvPressureAngle - (objMate.dblDiametralPitch * (dblIntThickness + dblExtThickness) - Math.PI) / (intIntTeeth - intExtTeeth)
                        dblOperatingAngle = Formulas.Involute(dblInvOperatingAngle)
                        ' Standard center for an internal pair: for example 60 and 20 teeth at P =
                        ' 10 give (60 - 20) / 20 = 2.
                        dblStdCenter = (intIntTeeth - intExtTeeth) / (2 * objMate.dblDiametralPitch)
                        dblCenter = Math.Cos(objMate.dblPressureAngle * 0.017453292519943295) / Math.Cos(dblOperatingAngle) * dblStdCenter * myGear.Inch
                    Else
                        dblPressureAngleRad = objMate.dblPressureAngle * 0.017453292519943295
                        dblInvPressureAngle = Math.Tan(dblPressureAngleRad) - dblPressureAngleRad
                        Dim dblMateThickness, dblThickness As Double
                        If myGear.Gear_Standard = Spur.Standards.DIN_867 Then
                            ' Only this branch also divides the DIN allowance by 25.4 / Inch
                            ' before applying the helix cosine.
                            Dim dblMateAllowance As Double = objMate.intDINUpperToothThicknessAllowance / 1000 / (25.4 / objMate.Inch)
                            dblMateThickness = (objMate.dblToothThickness + objMate.dblBacklash + dblMateAllowance / Math.Cos(objMate.dblhelicalangle * 0.017453292519943295)) / objMate.inch
                            Dim dblAllowance As Double = myGear.intDINUpperToothThicknessAllowance / 1000 / (25.4 / myGear.Inch)
                            dblThickness = (myGear.dblToothThickness + myGear.dblBacklash + dblAllowance / Math.Cos(myGear.dblHelicalAngle * 0.017453292519943295)) / myGear.Inch
                        Else
                            dblMateThickness = (objMate.dblToothThickness + objMate.dblBacklash) / objMate.inch
                            dblThickness = (myGear.dblToothThickness + myGear.dblBacklash) / myGear.Inch
                        End If
                        dblInvOperatingAngle = dblInvPressureAngle + (myGear.dblDiametralPitch * (dblMateThickness + dblThickness) - Math.PI) / (objMate.intNumberOfTeeth + myGear.intNumberOfTeeth)
                        dblStdCenter = (objMate.intNumberOfTeeth + myGear.intNumberOfTeeth) / (2 * myGear.dblDiametralPitch)
                        dblOperatingAngle = Formulas.Involute(dblInvOperatingAngle)
                        ' This branch takes the pressure angle from this gear, while the other
                        ' branches take the mate's.
                        dblCenter = Math.Cos(myGear.dblPressureAngle * 0.017453292519943295) / Math.Cos(dblOperatingAngle) * dblStdCenter * myGear.Inch
                    End If
                Else
                    ' Mate types other than Gear give 0 and leave the cache untouched.
                    Return 0
                End If
                ' Only a computed branch reaches here. The result is stored so that reads made
                ' while the update flag is set return it.
                m_dblCenterDistanceSpur = dblCenter
            End If
            Return m_dblCenterDistanceSpur
        End Get
        Set(value As Double)
            ' Stored directly. The next read on a Spur component outside an update replaces it.
            m_dblCenterDistanceSpur = value
        End Set
    End Property

#End Region
#Region "Public Read-Only Properties"


    ''' <summary>
    ''' Code 0 shows "Not Hunting" and 1 shows "Hunting". Any other code, 2 when no determination
    ''' was made, shows "N/A".
    ''' </summary>
    <Category("Spur")>
    <PropertyOrder(250)>
    <Description("Hunting Determination.")>
    Public ReadOnly Property Hunting_Determination_Spur As String
        Get
            Select Case IsSpurHunting
                Case 0
                    Return "Not Hunting"
                Case 1
                    Return "Hunting"
            End Select
            Return "N/A"
        End Get
    End Property

    ''' <summary>
    ''' Same mapping as the spur text, driven by IsBevelHunting.
    ''' </summary>
    <Category("Bevel Gears")>
    <PropertyOrder(250)>
    <Description("Hunting Determination.")>
    Public ReadOnly Property Hunting_Determination_Bevel As String
        Get
            Select Case IsBevelHunting
                Case 0
                    Return "Not Hunting"
                Case 1
                    Return "Hunting"
            End Select
            Return "N/A"
        End Get
    End Property


    ''' <summary>
    ''' Returns 1 when the two tooth counts share no factor above 1, 0 when they do, and 2
    ''' otherwise. A mate name that is not found returns 0, so it shows as "Not Hunting", not "N/A".
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property IsSpurHunting As Short
        Get
            Dim objTmp As Object = objComponent
            If TypeOf objTmp Is Spur Then
                If intMateType = MateType.Gear Then

                    Dim myGear As Spur = DirectCast(objTmp, Spur)
                    Dim apMate As AssyPosition = Formulas.GetAPbyName(strMate)
                    If apMate Is Nothing Then
                        Return 0
                    End If
                    Dim objMateTemp As Object = apMate.objComponent

                    If TypeOf objMateTemp Is Spur Then

                        Dim icnt, jcnt, z As Short
                        Dim iPrevious As Short
                        Dim yTeethB As Short = CShort(objMateTemp.intNumberOfTeeth)   'Dont Remember why it was converted to Shorts but there must have been reasons
                        Dim yTeeth As Short = CShort(myGear.intNumberOfTeeth)
                        ' The larger count becomes the dividend. Equal counts fall to Else and
                        ' give a zero remainder on the first pass, so they count as not hunting.
                        If yTeethB > yTeeth Then
                            jcnt = yTeeth
                            iPrevious = yTeethB
                        Else
                            jcnt = yTeethB
                            iPrevious = yTeeth
                        End If

                        ' Euclid's algorithm on successive remainders, capped at 100 passes.
                        ' Running out of passes falls through to code 2.
                        For i = 1 To 100
                            icnt = CShort(System.Math.Truncate(iPrevious / jcnt))
                            ' The remainder is the fractional part of the quotient times the
                            ' divisor. Assigning it to a Short rounds it, which absorbs floating
                            ' error. For example, with 40 and 17, 40 / 17 = 2.35..., icnt = 2 and
                            ' z = 6.
                            z = (iPrevious / jcnt - icnt) * jcnt
                            ' A zero remainder means the current divisor, still above 1, divides
                            ' both counts. For example 18 and 12 give z = 6, then 12 / 6 leaves 0,
                            ' so they are not hunting.
                            If z = 0 Then
                                'not hunting teeth
                                Return 0
                            End If
                            ' A remainder of 1 means the greatest common divisor is 1. For example
                            ' 40 and 17 go through remainders 6, 5 and then 1, so they are
                            ' hunting.
                            If z = 1 Then
                                Return 1
                            End If
                            ' Shift to the next pair, divisor to dividend and remainder to
                            ' divisor.
                            iPrevious = jcnt
                            jcnt = z
                        Next i
                    End If
                End If
            End If

            ' Reached when the component is not a Spur, the mate type is not Gear, the mate is not
            ' a Spur, or the loop runs out.
            Return 2 'not spur gear
        End Get

    End Property

#Region "Common Hunting factors Only for Relative"

    ''' <summary>
    ''' Same remainder algorithm and codes as IsSpurHunting, applied when both this component and
    ''' its mate are Bevel.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property IsBevelHunting As Short
        Get
            Dim objTmp As Object = objComponent
            If TypeOf objTmp Is Bevel Then
                If intMateType = MateType.Gear Then

                    Dim myGear As Bevel = DirectCast(objTmp, Bevel)
                    Dim apMate As AssyPosition = Formulas.GetAPbyName(strMate)
                    If apMate Is Nothing Then
                        Return 0
                    End If
                    Dim objMateTemp As Object = apMate.objComponent

                    If TypeOf objMateTemp Is Bevel Then

                        Dim icnt, jcnt, z As Short
                        Dim iPrevious As Short
                        Dim yTeethB As Short = CShort(objMateTemp.intNumberOfTeeth)   'Dont Remember why it was converted to Shorts but there must have been reasons
                        Dim yTeeth As Short = CShort(myGear.intNumberOfTeeth)
                        If yTeethB > yTeeth Then
                            jcnt = yTeeth
                            iPrevious = yTeethB
                        Else
                            jcnt = yTeethB
                            iPrevious = yTeeth
                        End If

                        ' Capped at 100 passes like the spur loop; falling out also yields 2.
                        For i = 1 To 100
                            icnt = CShort(System.Math.Truncate(iPrevious / jcnt))
                            z = (iPrevious / jcnt - icnt) * jcnt
                            If z = 0 Then
                                'not hunting teeth
                                Return 0
                            End If
                            If z = 1 Then
                                Return 1
                            End If
                            iPrevious = jcnt
                            jcnt = z
                        Next i
                    End If
                End If
            End If

            ' Reached for a component that is not a Bevel, a mate type that is not Gear, a mate
            ' that is not a Bevel, or a loop that runs out.
            Return 2 'not bevel gear
        End Get

    End Property

    ''' <summary>
    ''' The text comes from GetCommonsSpur and is evaluated on every read.
    ''' </summary>
    <Category("Spur")>
    <PropertyOrder(252)>
    <Description("Commons.")>
    Public ReadOnly Property Hunting_Common_Factors_Spur As String
        Get
            Return GetCommonsSpur
        End Get
    End Property

    ''' <summary>
    ''' The text comes from GetCommonsBevel and is evaluated on every read.
    ''' </summary>
    <Category("Bevel Gears")>
    <PropertyOrder(252)>
    <Description("Commons.")>
    Public ReadOnly Property Hunting_Common_Factors_Bevel As String
        Get
            Return GetCommonsBevel
        End Get
    End Property

#End Region
#End Region
#End If
End Class
End Namespace
