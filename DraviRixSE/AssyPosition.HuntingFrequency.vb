' Works out gear-pair hunting-tooth figures, spline clearance limits and chain or timing-belt
' geometry for one assembly position and the position it is mated to. Gear members find the mate
' through Formulas.GetAPbyName(strMate). They build a sorted list of common tooth factors, and the
' display strings and the frequency calculation both read that list. Spline members read both
' splines' tolerance values and return 999999 when no suitable mate exists; the display properties
' turn that value into "no mating spline". For chains and belts, the stored center distances are
' the only state: length getters derive from them, and length setters solve back for the center
' distance and store it.
Imports SolidEdgeAssembly
Imports SolidEdgeFramework
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeGeometry
Imports System
Imports System.Runtime.InteropServices
Imports SolidEdgeConstants
Namespace Global.DraviRixSE

Partial Public Class AssyPosition

    ''' <summary>
    ''' Returns the common factors of this spur's tooth count and its mate's tooth count, sorted
    ''' ascending, with a leading 0 and then 1. The array always starts as {0}, and it is returned
    ''' unchanged when this part is not a Spur, the mate type is not Gear, the mate is not found, or
    ''' the mate is not a Spur. Callers rely on the last element being the greatest common factor.
    ''' </summary>
    Function GetCommonFactorsSpurINT() As Short()
        ' set up return array
        Dim arrReturn(0) As Short
        Dim objThisAP As Object = Me.objComponent
        If TypeOf objThisAP Is Spur Then
            ' A gear mate is required; any other mate type returns the bare {0}.
            If Me.intMateType <> MateType.Gear Then Return arrReturn
            Dim objThisSpur As Spur = objThisAP

            'check for mesh cycle value (hunting teeth number)
            Dim objMatingAP As AssyPosition = Formulas.GetAPbyName(Me.strMate)
            'what if object has been deleted?  Then the below code would error on intNumberOfTeeth
            If IsNothing(objMatingAP) Then Return arrReturn
            Dim objMatingAPComp As Object = objMatingAP.objComponent
            ' If the mate is not also a Spur, the sort and factor search are skipped and {0} comes
            ' back.
            If TypeOf objMatingAPComp Is Spur Then
                ' Both divisor lists are seeded with 1, so 1 is always a common factor even when a
                ' tooth count is 0 or 1 and the loops below never run.
                Dim arrTheseTeeth(0) As Short
                arrTheseTeeth(0) = 1
                Dim arrMateTeeth(0) As Short
                arrMateTeeth(0) = 1

                Dim intHighTeeth As Short
                Dim intLowTeeth As Short
                ' Read late-bound from an Object, so the mate only needs an intNumberOfTeeth
                ' member at run time.
                Dim xMate As Short = objMatingAPComp.intNumberOfTeeth   '  get the mate's teeth
                Dim xThis As Short = objThisSpur.intNumberOfTeeth       '  get this spur's teeth
                If xMate > xThis Then        '  assign high vs. low
                    intHighTeeth = xMate
                    intLowTeeth = xThis
                Else
                    intHighTeeth = xThis
                    intLowTeeth = xMate
                End If

                ' Collects every divisor of the mate's count from 2 upward into arrTheseTeeth. The
                ' test compares the floating-point quotient with its integer part. For 30 this
                ' gives {1, 2, 3, 5, 6, 10, 15, 30}.
                For i As Short = 2 To xMate
                    '  does that number divide evenly? (check for remainder)
                    If xMate / i = Int(xMate / i) Then
                        '  yes - save those factors
                        ReDim Preserve arrTheseTeeth(arrTheseTeeth.Length)
                        arrTheseTeeth(arrTheseTeeth.Length - 1) = i
                    End If
                Next
                ' Collects this part's divisors into arrMateTeeth, so the array names are the
                ' reverse of their contents. For 20 this gives {1, 2, 4, 5, 10, 20}.
                For i As Short = 2 To xThis
                    If xThis / i = Int(xThis / i) Then
                        ReDim Preserve arrMateTeeth(arrMateTeeth.Length)
                        arrMateTeeth(arrMateTeeth.Length - 1) = i
                    End If
                Next
                ' Intersects the two divisor lists. For 30 and 20 the matches are 1, 2, 5 and 10.
                For i As Short = 1 To arrTheseTeeth.Length
                    For x As Short = 1 To arrMateTeeth.Length
                        If arrTheseTeeth(i - 1) = arrMateTeeth(x - 1) Then
                            '  is this already in the greatests?
                            Dim boolIsMember As Boolean = False         ' assume false
                            ' Skips a factor already in the result. The seed 0 never matches,
                            ' because both divisor lists hold only values of 1 or more.
                            For y As Short = 0 To arrReturn.Length - 1    '  loop thru & find out
                                If arrTheseTeeth(i - 1) = arrReturn(y) Then     '  if this common factor is already 
                                    boolIsMember = True                   '  in the greatest list, true
                                    Exit For
                                End If
                            Next
                            ' Each new common factor grows the result by one slot, keeping
                            ' everything already stored.
                            If boolIsMember = False Then     '  if is not already a known factor, add it
                                ReDim Preserve arrReturn(arrReturn.Length)
                                arrReturn(arrReturn.Length - 1) = arrTheseTeeth(i - 1)
                            End If
                        End If
                    Next
                Next
                ' Sorting keeps 0 first and 1 second and puts the largest factor last. For 30 and
                ' 20 the result is {0, 1, 2, 5, 10}, so the greatest common factor is 10.
                Array.Sort(arrReturn)
            End If
        End If
        Return arrReturn
    End Function
    ''' <summary>
    ''' Same procedure as the spur version, for a Bevel mated to a Bevel. It returns {0} on the same
    ''' kinds of failure and {0, 1, common factors ascending} otherwise.
    ''' </summary>
    Function GetCommonFactorsBevelINT() As Short()
        ' set up return array
        Dim arrReturn(0) As Short
        Dim objThisAP As Object = Me.objComponent
        If TypeOf objThisAP Is Bevel Then
            If Me.intMateType <> MateType.Gear Then Return arrReturn
            Dim objThisBevel As Bevel = objThisAP

            'check for mesh cycle value (hunting teeth number)
            Dim objMatingAP As AssyPosition = Formulas.GetAPbyName(Me.strMate)
            If IsNothing(objMatingAP) Then Return arrReturn
            Dim objMatingAPComp As Object = objMatingAP.objComponent
            ' A mate that is not a Bevel leaves the result as {0}.
            If TypeOf objMatingAPComp Is Bevel Then
                Dim arrTheseTeeth(0) As Short
                arrTheseTeeth(0) = 1
                Dim arrMateTeeth(0) As Short
                arrMateTeeth(0) = 1

                Dim intHighTeeth As Short
                Dim intLowTeeth As Short
                Dim xMate As Short = objMatingAPComp.intNumberOfTeeth   '  get the mate's teeth
                Dim xThis As Short = objThisBevel.intNumberOfTeeth       '  get this bevel's teeth
                If xMate > xThis Then        '  assign high vs. low
                    intHighTeeth = xMate
                    intLowTeeth = xThis
                Else
                    intHighTeeth = xThis
                    intLowTeeth = xMate
                End If

                ' Divisors of the mate's tooth count go into arrTheseTeeth, and this bevel's
                ' divisors go into arrMateTeeth below.
                For i As Short = 2 To xMate
                    '  does that number divide evenly? (check for remainder)
                    If xMate / i = Int(xMate / i) Then
                        '  yes - save those factors
                        ReDim Preserve arrTheseTeeth(arrTheseTeeth.Length)
                        arrTheseTeeth(arrTheseTeeth.Length - 1) = i
                    End If
                Next
                For i As Short = 2 To xThis
                    If xThis / i = Int(xThis / i) Then
                        ReDim Preserve arrMateTeeth(arrMateTeeth.Length)
                        arrMateTeeth(arrMateTeeth.Length - 1) = i
                    End If
                Next
                ' Each value found in both lists is added once to the result.
                For i As Short = 1 To arrTheseTeeth.Length
                    For x As Short = 1 To arrMateTeeth.Length
                        If arrTheseTeeth(i - 1) = arrMateTeeth(x - 1) Then
                            '  is this already in the greatests?
                            Dim boolIsMember As Boolean = False         ' assume false
                            For y As Short = 0 To arrReturn.Length - 1    '  loop thru & find out
                                If arrTheseTeeth(i - 1) = arrReturn(y) Then     '  if this common factor is already 
                                    boolIsMember = True                   '  in the greatest list, true
                                    Exit For
                                End If
                            Next
                            If boolIsMember = False Then     '  if is not already a known factor, add it
                                ReDim Preserve arrReturn(arrReturn.Length)
                                arrReturn(arrReturn.Length - 1) = arrTheseTeeth(i - 1)
                            End If
                        End If
                    Next
                Next
                ' After sorting, the last element is the greatest common factor used by
                ' GetFrequencyBevel.
                Array.Sort(arrReturn)
            End If
        End If
        Return arrReturn
    End Function
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property GetCommonsSpur As String
        Get
            ' Turns the factor list into text such as "1, 2, 5, 10" for a 20/30 pair. When no mate
            ' qualifies, the list is {0} and the text is just "1".
            Dim arrReturn() As Short = GetCommonFactorsSpurINT()
            '  now build a string to hold my return value
            Dim strReturn As String = "1"    '  1 is always returned (divys evenly into all numbers)
            '  this loop will start at position 2 because 1 is already accounted for.
            For i As Short = 2 To arrReturn.Length - 1
                ' Starts at index 2, passing over the seed 0 at index 0 and the 1 at index 1 that
                ' is already in the string.
                strReturn &= ", " & arrReturn(i).ToString
            Next
            Return strReturn
        End Get
    End Property
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property GetCommonsBevel As String
        Get
            ' Same text build as GetCommonsSpur, from the bevel factor list. It also gives "1"
            ' when no bevel mate is found.
            Dim arrReturn() As Short = GetCommonFactorsBevelINT()
            '  now build a string to hold my return value
            Dim strReturn As String = "1"    '  1 is always returned (divys evenly into all numbers)
            '  this loop will start at position 2 because 1 is already accounted for.
            For i As Short = 2 To arrReturn.Length - 1
                strReturn &= ", " & arrReturn(i).ToString
            Next
            Return strReturn
        End Get
    End Property
    <System.ComponentModel.Category("Spur"),
    OrderedPropertyGrid.PropertyOrder(253),
     ComponentModel.Description("Hunting Mesh Cycle Spur.")>
    ReadOnly Property Hunting_Mesh_Cycle_Spur() As String
        Get
            ' Returns "N/A" unless this part is a Spur in a Gear mate whose named mate exists and
            ' is also a Spur.
            Dim objThisAP As Object = Me.objComponent
            If TypeOf objThisAP Is Spur Then
                If Me.intMateType <> MateType.Gear Then Return "N/A"
                Dim objThisSpur As Spur = objThisAP
                'check for mesh cycle value (hunting teeth number)
                Dim objMatingAP As AssyPosition = Formulas.GetAPbyName(Me.strMate)
                If IsNothing(objMatingAP) Then Return "N/A"
                Dim objMatingAPComp As Object = objMatingAP.objComponent
                ' A mate of any other type falls through to the final "N/A".
                If TypeOf objMatingAPComp Is Spur Then
                    Dim intHighTeeth As Short
                    Dim intLowTeeth As Short
                    Dim xMate As Short = objMatingAPComp.intNumberOfTeeth   '  get the mate's teeth
                    Dim xThis As Short = objThisSpur.intNumberOfTeeth       '  get this spur's teeth
                    If xMate > xThis Then        '  assign high vs. low
                        intHighTeeth = xMate
                        intLowTeeth = xThis
                    Else
                        intHighTeeth = xThis
                        intLowTeeth = xMate
                    End If
                    ' Teeth meshing a minute: this part's dblRPM times its own tooth count, the
                    ' same on both sides. 30 rpm on the 20 of a 20/30 pair gives "600.0".
                    Return Format(dblRPM * xThis, "0.0")
                End If
            End If
            Return "N/A"
        End Get
    End Property
    <System.ComponentModel.Category("Bevel Gears"),
    OrderedPropertyGrid.PropertyOrder(253),
     ComponentModel.Description("Hunting Mesh Cycle Bevel.")>
    ReadOnly Property Hunting_Mesh_Cycle_Bevel() As String
        Get
            Dim objThisAP As Object = Me.objComponent
            If TypeOf objThisAP Is Bevel Then
                If Me.intMateType <> MateType.Gear Then Return "N/A"
                Dim objThisBevel As Bevel = objThisAP
                'check for mesh cycle value (hunting teeth number)
                Dim objMatingAP As AssyPosition = Formulas.GetAPbyName(Me.strMate)
                If IsNothing(objMatingAP) Then Return "N/A"
                Dim objMatingAPComp As Object = objMatingAP.objComponent
                If TypeOf objMatingAPComp Is Bevel Then
                    Dim intHighTeeth As Short
                    Dim intLowTeeth As Short
                    Dim xMate As Short = objMatingAPComp.intNumberOfTeeth   '  get the mate's teeth
                    Dim xThis As Short = objThisBevel.intNumberOfTeeth       '  get this bevel's teeth
                    If xMate > xThis Then        '  assign high vs. low
                        intHighTeeth = xMate
                        intLowTeeth = xThis
                    Else
                        intHighTeeth = xThis
                        intLowTeeth = xMate
                    End If
                    ' Same mesh-rate formula as the spur version: dblRPM times this bevel's tooth
                    ' count, formatted with one decimal.
                    Return Format(dblRPM * xThis, "0.0")
                End If
            End If
            Return "N/A"
        End Get
    End Property
    <System.ComponentModel.Category("Spur"),
    OrderedPropertyGrid.PropertyOrder(254),
    ComponentModel.Description("Hunting Tooth Frequency Spur.")>
    ReadOnly Property Hunting_Tooth_Frequency_Spur As String
        Get
            ' Appends "cpm" to the number, so a frequency of 15 shows as "15.0cpm", and the 0
            ' returned on failure shows as "0.0cpm".
            Return Format(GetFrequencySpur(), "0.0cpm")
        End Get
    End Property
    <System.ComponentModel.Category("Bevel Gears"),
    OrderedPropertyGrid.PropertyOrder(254),
    ComponentModel.Description("Hunting Tooth Frequency Bevel.")>
    ReadOnly Property Hunting_Tooth_Frequency_Bevel As String
        Get
            ' Shows GetFrequencyBevel the same way, including "0.0cpm" when no bevel pair is
            ' found.
            Return Format(GetFrequencyBevel(), "0.0cpm")
        End Get
    End Property
    ''' <summary>
    ''' Returns 0 when this part is not a Spur, when the mate type is not Gear (Exit Function
    ''' returns the Double default), or when the mate is not found. Unlike the factor method, it
    ''' does not check that the mate is a Spur. In that case the factor list is {0}, and the result
    ''' is 0 for nonzero tooth counts.
    ''' </summary>
    Public Function GetFrequencySpur() As Double
        Dim objThisAP As Object = Me.objComponent
        If TypeOf objThisAP Is Spur Then
            If Me.intMateType <> MateType.Gear Then Exit Function
            Dim objThisSpur As Spur = objThisAP
            'check for mesh cycle value (hunting teeth number)
            Dim objMatingAP As AssyPosition = Formulas.GetAPbyName(Me.strMate)
            If IsNothing(objMatingAP) Then Return 0
            Dim objMatingAPComp As Object = objMatingAP.objComponent
            Dim intHighTeeth As Short
            Dim intLowTeeth As Short
            Dim LowRPM As Double
            ' Late-bound read, so any mate component with an intNumberOfTeeth member is accepted
            ' here.
            Dim xMate As Short = objMatingAPComp.intNumberOfTeeth   '  get the mate's teeth
            Dim xThis As Short = objThisSpur.intNumberOfTeeth       '  get this spur's teeth
            ' The larger count becomes intHighTeeth. On a tie, this part's count is used for both,
            ' so the denominator is the same either way.
            If xMate > xThis Then        '  assign high vs. low
                intHighTeeth = xMate
                intLowTeeth = xThis
                LowRPM = dblRPM
            Else
                intHighTeeth = xThis
                intLowTeeth = xMate
                LowRPM = objMatingAP.dblRPM
            End If
            Dim arrFactors() As Short
            ' Recomputes the whole factor list; only its last element, the greatest common factor,
            ' is used below.
            arrFactors = GetCommonFactorsSpurINT()
            ' The mesh rate (dblRPM times this part's teeth) over the meshes between two meetings
            ' of the same tooth pair, the product of the tooth counts over their greatest common
            ' factor. At 30 rpm on the 30 of a 20/30 pair the factor is 10, giving 30 * 30 * 10 /
            ' (30 * 20) = 15.0. When the factor list is only {0}, the result is 0.
            Return (dblRPM * xThis * arrFactors(arrFactors.Length - 1)) / (intHighTeeth * intLowTeeth)
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Bevel counterpart of GetFrequencySpur, with the same 0 results for a non-Bevel part, a
    ''' non-gear mate or a missing mate.
    ''' </summary>
    Public Function GetFrequencyBevel() As Double
        Dim objThisAP As Object = Me.objComponent
        If TypeOf objThisAP Is Bevel Then
            If Me.intMateType <> MateType.Gear Then Exit Function
            Dim objThisBevel As Bevel = objThisAP
            'check for mesh cycle value (hunting teeth number)
            Dim objMatingAP As AssyPosition = Formulas.GetAPbyName(Me.strMate)
            If IsNothing(objMatingAP) Then Return 0
            Dim objMatingAPComp As Object = objMatingAP.objComponent
            Dim intHighTeeth As Short
            Dim intLowTeeth As Short
            Dim LowRPM As Double
            Dim xMate As Short = objMatingAPComp.intNumberOfTeeth   '  get the mate's teeth
            Dim xThis As Short = objThisBevel.intNumberOfTeeth       '  get this bevel's teeth
            If xMate > xThis Then        '  assign high vs. low
                intHighTeeth = xMate
                intLowTeeth = xThis
                LowRPM = dblRPM
            Else
                intHighTeeth = xThis
                intLowTeeth = xMate
                LowRPM = objMatingAP.dblRPM
            End If
            Dim arrFactors() As Short
            arrFactors = GetCommonFactorsBevelINT()
            ' For 30 rpm on the 20-tooth bevel of a 20/30 pair, this gives 30 * 20 * 10 / (30 *
            ' 20) = 10.0. A mate that is not a Bevel makes the factor 0, so the result is 0.
            Return (dblRPM * xThis * arrFactors(arrFactors.Length - 1)) / (intHighTeeth * intLowTeeth)
        End If
        Return 0
    End Function

    <System.ComponentModel.Category("Spline Tolerances ANSI"),
    ComponentModel.Description("Defines the Maximum Effective Clearance.  This is a read only value per the selected class.")>
    Public ReadOnly Property Clearance_Effective_Maximum() As String
        Get
            ' The test uses Default1.objActiveComponent, not this position's own component.
            ' Otherwise the result is "n/a".
            If TypeOf Default1.objActiveComponent Is SplineInternal Or TypeOf Default1.objActiveComponent Is SplineExternal Then
                Dim retval As String = Format(dblMaxEffectiveClearance, strDecimals & LengthUnits)
                ' The 999999 sentinel from dblMaxEffectiveClearance shows up as a leading "999999"
                ' in the formatted text and is replaced by "no mating spline".
                If Left(retval, 6) = "999999" Then Return "no mating spline" Else Return retval
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Maximum effective clearance: the internal spline's maximum effective space width minus the
    ''' external spline's minimum effective tooth thickness. The mate comes from GetMySplineMateAP.
    ''' A missing mate, or a mate of the same spline kind, returns 999999. A part that is neither
    ''' spline kind returns 0.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMaxEffectiveClearance() As Double
        Get
            Dim objSplineExt405 As SplineExternal = Nothing
            Dim objSplineInt405 As SplineInternal = Nothing

            Dim objMatingAP As AssyPosition = GetMySplineMateAP()
            If IsNothing(objMatingAP) Then Return 999999
            If TypeOf Me.objComponent Is SplineExternal Then
                objSplineExt405 = Me.objComponent
                If TypeOf objMatingAP.objComponent Is SplineInternal Then
                    objSplineInt405 = objMatingAP.objComponent
                    ' Each value is divided by its own part's Inch factor to put both on one
                    ' scale, and the difference is scaled by the external spline's Inch. With both
                    ' factors at 1, a width of 0.1040 and a thickness of 0.0980 give 0.0060.
                    Return ((objSplineInt405.dblMaxEffectiveSpaceWidth / objSplineInt405.Inch) - (objSplineExt405.dblMinEffectiveToothThickness / objSplineExt405.Inch)) _
               * objSplineExt405.Inch
                Else
                    Return 999999
                End If
            ElseIf TypeOf Me.objComponent Is SplineInternal Then
                objSplineInt405 = Me.objComponent
                If TypeOf objMatingAP.objComponent Is SplineExternal Then
                    objSplineExt405 = objMatingAP.objComponent
                    ' Same formula when this part is the internal spline. The result is still
                    ' scaled by the external spline's Inch, so it does not depend on which side
                    ' holds the property.
                    Return ((objSplineInt405.dblMaxEffectiveSpaceWidth / objSplineInt405.Inch) - (objSplineExt405.dblMinEffectiveToothThickness / objSplineExt405.Inch)) _
              * objSplineExt405.Inch
                Else
                    Return 999999
                End If
            End If
            ' Reached only when this part is neither an internal nor an external spline.
            Return 0
        End Get
    End Property

    '  Actual Maximum Tooth Clearance
    <System.ComponentModel.Category("Spline Tolerances ANSI"),
     ComponentModel.Description("Defines the Maximum Actual Clearance.  This is a read only value per the selected class.")>
    Public ReadOnly Property Clearance_Actual_Maximum() As String
        Get
            If TypeOf Default1.objActiveComponent Is SplineInternal Or TypeOf Default1.objActiveComponent Is SplineExternal Then
                ' Same display rules as Clearance_Effective_Maximum, over the actual-value
                ' clearance.
                Dim retval As String = Format(dblMaxActualToothClearance, strDecimals & LengthUnits)
                If Left(retval, 6) = "999999" Then Return "no mating spline" Else Return retval
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Maximum actual clearance: the internal spline's maximum actual space width minus the
    ''' external spline's minimum actual tooth thickness. It uses the same mate lookup, unit scaling
    ''' and 999999 and 0 results as dblMaxEffectiveClearance.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMaxActualToothClearance() As Double
        Get
            Dim objSplineExt405 As SplineExternal = Nothing
            Dim objSplineInt405 As SplineInternal = Nothing

            Dim objMatingAP As AssyPosition = GetMySplineMateAP()
            If IsNothing(objMatingAP) Then Return 999999
            If TypeOf Me.objComponent Is SplineExternal Then
                objSplineExt405 = Me.objComponent
                If TypeOf objMatingAP.objComponent Is SplineInternal Then
                    objSplineInt405 = objMatingAP.objComponent
                    ' Both values are normalized by their own Inch factor, then scaled by the
                    ' external spline's Inch.
                    Return ((objSplineInt405.dblMaxActualSpaceWidth / objSplineInt405.Inch) - (objSplineExt405.dblMinActualToothThickness / objSplineExt405.Inch)) _
               * objSplineExt405.Inch
                Else
                    Return 999999
                End If
            ElseIf TypeOf Me.objComponent Is SplineInternal Then
                objSplineInt405 = Me.objComponent
                If TypeOf objMatingAP.objComponent Is SplineExternal Then
                    objSplineExt405 = objMatingAP.objComponent
                    Return ((objSplineInt405.dblMaxActualSpaceWidth / objSplineInt405.Inch) - (objSplineExt405.dblMinActualToothThickness / objSplineExt405.Inch)) _
              * objSplineExt405.Inch
                Else
                    Return 999999
                End If
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Effective clearance found without GetMySplineMateAP. The mate is looked up by strMate, and
    ''' only when this position's mate type is Shaft. Returns 919191 when no internal/external pair
    ''' results: another mate type, a missing mate, or a mate of the same spline kind.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblEffectiveClearance() As Double
        Get
            Dim objSplineExt405 As SplineExternal = Nothing
            Dim objSplineInt405 As SplineInternal = Nothing

            If TypeOf Me.objComponent Is SplineExternal Then
                objSplineExt405 = Me.objComponent
                ' For any mate type other than Shaft, objSplineInt405 stays Nothing, and the
                ' method ends in the 919191 return.
                If Me.intMateType = MateType.Shaft Then       'if I am a shaft, find my internal spline to mate with me
                    Dim objMatingAP As AssyPosition = Formulas.GetAPbyName(Me.strMate)
                    If IsNothing(objMatingAP) Then
                        objSplineInt405 = Nothing
                    Else
                        If TypeOf objMatingAP.objComponent Is SplineInternal Then objSplineInt405 = objMatingAP.objComponent
                    End If
                End If
                If objSplineExt405 IsNot Nothing And objSplineInt405 IsNot Nothing Then
                    ' Here the difference is scaled by the internal spline's Inch, which is the
                    ' mate's factor on this branch.
                    Return ((objSplineInt405.dblMaxEffectiveSpaceWidth / objSplineInt405.Inch) - (objSplineExt405.dblMinEffectiveToothThickness / objSplineExt405.Inch)) _
               * objSplineInt405.Inch
                End If
            ElseIf TypeOf Me.objComponent Is SplineInternal Then
                objSplineInt405 = Me.objComponent
                If Me.intMateType = MateType.Shaft Then       'if I am a shaft, find my external spline to mate with me
                    Dim objMatingAP As AssyPosition = Formulas.GetAPbyName(Me.strMate)
                    If IsNothing(objMatingAP) Then
                        objSplineExt405 = Nothing
                    Else
                        If TypeOf objMatingAP.objComponent Is SplineExternal Then objSplineExt405 = objMatingAP.objComponent
                    End If
                End If
                If objSplineExt405 IsNot Nothing And objSplineInt405 IsNot Nothing Then
                    ' On this branch the scaling uses the external spline's Inch, again the mate's
                    ' factor.
                    Return ((objSplineInt405.dblMaxEffectiveSpaceWidth / objSplineInt405.Inch) - (objSplineExt405.dblMinEffectiveToothThickness / objSplineExt405.Inch)) _
               * objSplineExt405.Inch
                End If
            End If
            ' This sentinel is not the 999999 the display properties test for.
            Return 919191
        End Get
    End Property

    <System.ComponentModel.Category("Spline Tolerances ANSI"),
    ComponentModel.Description("Defines the Minimum Actual Clearance.  This is a read only value per the selected standard/class.")>
    Public ReadOnly Property Clearance_Actual_Minimum() As String
        Get
            If TypeOf Default1.objActiveComponent Is SplineInternal Or TypeOf Default1.objActiveComponent Is SplineExternal Then
                ' Same display pattern, over dblMinActualToothClearance.
                Dim retval As String = Format(dblMinActualToothClearance, strDecimals & LengthUnits)
                If Left(retval, 6) = "999999" Then Return "no mating spline" Else Return retval
            Else
                Return "n/a"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Minimum actual clearance: the external spline's default member indexed by its intClassANSI,
    ''' plus the internal spline's GetEffectiveVariation for its intClass. A missing mate leaves by
    ''' Exit Property with 0, so the display shows a formatted zero rather than "no mating spline".
    ''' A mate of the same spline kind gives 999999.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMinActualToothClearance() As Double
        Get
            Dim objSplineExt405 As SplineExternal = Nothing
            Dim objSplineInt405 As SplineInternal = Nothing

            Dim objMatingAP As AssyPosition = GetMySplineMateAP()
            If IsNothing(objMatingAP) Then Exit Property
            If TypeOf Me.objComponent Is SplineExternal Then
                objSplineExt405 = Me.objComponent
                If TypeOf objMatingAP.objComponent Is SplineInternal Then
                    objSplineInt405 = objMatingAP.objComponent
                    ' The order of the two terms is the same whichever side this position holds.
                    Return objSplineExt405(objSplineExt405.intClassANSI) + objSplineInt405.GetEffectiveVariation(objSplineInt405.intClass)
                Else
                    Return 999999
                End If
            ElseIf TypeOf Me.objComponent Is SplineInternal Then
                objSplineInt405 = Me.objComponent
                If TypeOf objMatingAP.objComponent Is SplineExternal Then
                    objSplineExt405 = objMatingAP.objComponent
                    Return objSplineExt405(objSplineExt405.intClassANSI) + objSplineInt405.GetEffectiveVariation(objSplineInt405.intClass)
                Else
                    Return 999999
                End If
            End If
            Return 0
        End Get
    End Property

    <System.ComponentModel.Category("Spline Tolerances ANSI"),
    ComponentModel.Description("Defines the Minimum Effective Clearance.  The value is always 0.00")>
    Public ReadOnly Property Clearance_Effective_Minimum() As String
        Get
            If TypeOf Default1.objActiveComponent Is SplineInternal Or TypeOf Default1.objActiveComponent Is SplineExternal Then
                ' Formats a fixed 0 with the current decimals and units whenever the active
                ' component is a spline.
                Dim retval As String = Format(0, strDecimals & LengthUnits)
                Return retval
            Else
                Return "n/a"
            End If
        End Get
    End Property

    'Chain Center Distance property.
    <System.ComponentModel.Category("Chain Sprocket"),
    ComponentModel.Description("The distance between the centers of a pair of chain sprockets.")>
    Public Property Center_Distance_Chain As String
        Get
            'begin error handling
            '================================================
            If TypeOf Me.objComponent Is Sprocket = False Then
                ' The checks only decide what text is shown. The stored value itself is kept in
                ' dblCenterDistanceChain.
                Return "n/a"
            End If
            Dim objSprocket As Sprocket = Me.objComponent
            Dim objApCurrentAP As AssyPosition = objParentAssyPosition
            Dim objComponentParent As Object = Me.objComponentParent
            ' TypeOf on Nothing is False, so a missing parent also ends here with "n/a".
            If TypeOf objComponentParent Is Sprocket = False Then
                Return "n/a"
            End If
            'check to make sure parent is not nothing
            If objComponentParent Is Nothing Then
                Return "n/a"
            End If
            'check if mate type is Belt_or_Chain
            If intMateType <> MateType.Belt_or_Chain Then
                ' A sprocket pair in any other mate type shows an explanatory message instead of a
                ' distance.
                Return "Mate type is not a Chain type."
            End If
            '====================================================

            Return Format(dblCenterDistanceChain, strDecimals & LengthUnits)

        End Get
        Set(ByVal value As String)
            Dim stDistanceChain As Double
            Dim blnGood As Boolean

            ' Parses the text with the current length units. The stored distance changes only when
            ' the parse reports success, so bad input leaves the old value.
            Default1.ExtractLinearValue(value, stDistanceChain, 4, LengthUnits, blnGood)

            If blnGood = True Then
                dblCenterDistanceChain = stDistanceChain
            End If

        End Set
    End Property

    'Chain Length property.
    <System.ComponentModel.Category("Chain Sprocket"),
    ComponentModel.Description("Defines the length of chain for this component and its parent.")>
    Public Property Chain_Length As String
        Get
            'begin error handling
            '================================================
            If TypeOf Me.objComponent Is Sprocket = False Then
                Return "n/a"
            End If
            ' Same sprocket, parent and mate-type checks as Center_Distance_Chain; the text shown
            ' is dblChainLength with the current decimals and units.
            Dim objSprocket As Sprocket = Me.objComponent
            Dim objApCurrentAP As AssyPosition = objParentAssyPosition
            Dim objComponentParent As Object = Me.objComponentParent
            If TypeOf objComponentParent Is Sprocket = False Then
                Return "n/a"
            End If
            'check to make sure parent is not nothing
            If objComponentParent Is Nothing Then
                Return "n/a"
            End If
            'check if mate type is Belt_or_Chain
            If intMateType <> MateType.Belt_or_Chain Then
                Return "Mate type is not a Chain type."
            End If
            '====================================================

            Return Format(dblChainLength, strDecimals & LengthUnits)

        End Get
        Set(ByVal value As String)
            Dim stLength As Double
            Dim blnGood As Boolean

            ' A successful parse is passed to the dblChainLength setter, which stores a new center
            ' distance rather than a length.
            Default1.ExtractLinearValue(value, stLength, 4, LengthUnits, blnGood)

            If blnGood = True Then
                dblChainLength = stLength
            End If

        End Set
    End Property
    ''' <summary>
    ''' Chain length derived from dblCenterDistanceChain and the two sprockets. Returns 0 unless
    ''' this part and its parent component are both Sprockets in a Belt_or_Chain mate. Only this
    ''' sprocket's chain pitch is used.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public Property dblChainLength As Double
        Get
            'begin error handling
            '================================================
            'check for chain mate
            If TypeOf Me.objComponent Is Sprocket = False Then
                Return 0
            End If
            Dim objSprocket As Sprocket = Me.objComponent
            Dim objApCurrentAP As AssyPosition = objParentAssyPosition
            Dim objComponentParent As Object = Me.objComponentParent
            If TypeOf objComponentParent Is Sprocket = False Then
                Return 0
            End If
            Dim objSprocket2 As Sprocket = objComponentParent
            'check if mate type is Belt_or_Chain
            If intMateType <> MateType.Belt_or_Chain Then
                Return 0
            End If
            '====================================================

            '==================================================================
            'Define sprockets as necessary

            Dim intBigNumberofSprocketTeeth As Short    'define variables
            Dim intSmallNumberofSprocketTeeth As Short
            Dim sngBigSprocketPitchDiameter As Single
            Dim sngSmallSprocketPitchDiameter As Single

            ' The sprocket with more teeth is treated as the big one; on a tie, the parent takes
            ' that role.
            If objSprocket.intNumberofTeeth > objSprocket2.intNumberofTeeth Then

                intBigNumberofSprocketTeeth = objSprocket.intNumberofTeeth     'define variables
                intSmallNumberofSprocketTeeth = objSprocket2.intNumberofTeeth
                sngBigSprocketPitchDiameter = objSprocket.dblPitchDiameter / 2
                ' Halves the pitch diameters to radii. The parent's value is converted into this
                ' sprocket's units through the ratio of their Inch factors, so both radii are on
                ' one scale.
                sngSmallSprocketPitchDiameter = objSprocket2.dblPitchDiameter / 2 / objSprocket2.Inch * objSprocket.Inch
            Else

                intBigNumberofSprocketTeeth = objSprocket2.intNumberofTeeth     'define variables
                intSmallNumberofSprocketTeeth = objSprocket.intNumberofTeeth
                sngBigSprocketPitchDiameter = objSprocket2.dblPitchDiameter / 2 / objSprocket2.Inch * objSprocket.Inch
                sngSmallSprocketPitchDiameter = objSprocket.dblPitchDiameter / 2
            End If
            '====================================================

            '===================================================================
            'Calculate length of chain in inches

            Dim ThetaRad As Double

            ' A zero center distance would divide by zero in the ArcSin ratio, so this sprocket's
            ' pitch circumference is used in place of the angle.
            If dblCenterDistanceChain = 0 Then    '  if Center Distance is zero define dimension somehow
                ThetaRad = objSprocket.dblPitchDiameter * 3.141592653589793
            Else
                ' Half the angle by which the straight runs deviate from parallel. The radius
                ' difference must not exceed the center distance for the ratio to be a valid sine.
                ThetaRad = Formulas.ArcSin((sngBigSprocketPitchDiameter - sngSmallSprocketPitchDiameter) / dblCenterDistanceChain)
            End If

            ' Teeth wrapped on each sprocket, weighted by the share of a turn each one covers,
            ' plus two straight spans. For two 20-tooth sprockets with pitch 0.5 and center
            ' distance 10, theta is 0 and the length is 5 + 5 + 20 = 30.
            Return ((((Math.PI + (2 * ThetaRad)) / (2 * Math.PI)) * intBigNumberofSprocketTeeth * objSprocket.dblChainPitch) + (((Math.PI - (2 * ThetaRad)) / (2 * Math.PI)) * intSmallNumberofSprocketTeeth * objSprocket.dblChainPitch) + (2 * dblCenterDistanceChain * Math.Cos(ThetaRad)))

        End Get
        Set(ByVal value As Double)


            ' Writing a length stores a center distance. It applies only in a chain mate; a
            ' non-sprocket part leaves the distance as it was.
            If Me.intMateType = MateType.Belt_or_Chain Then     'we must be in a chain mate to calculate length
                'begin error handling
                '================================================
                If TypeOf Me.objComponent Is Sprocket = False Then
                    Exit Property
                End If
                Dim objSprocket As Sprocket = Me.objComponent
                Dim objApCurrentAP As AssyPosition = objParentAssyPosition
                Dim objComponentParent As Object = Me.objComponentParent
                If TypeOf objComponentParent Is Sprocket = False Then
                    ' A parent that is not a sprocket resets the stored center distance to 0.
                    dblCenterDistanceChain = 0      '  print chain loop as zero
                    Exit Property
                End If
                'check if mate type is Belt_or_Chain
                If intMateType = MateType.Belt_or_Chain Then
                    Dim dblDistanceChain As Double
                    Dim dblCenterDistanceReference As Double

                    Dim dblLengthOfChain As Double = value

                    Dim dblPD1 As Double = objSprocket.dblPitchDiameter
                    ' Late-bound read of the parent's pitch diameter, taken without unit
                    ' conversion.
                    Dim dblPD2 As Double = objComponentParent.dblPitchDiameter

                    'define input
                    dblCenterDistanceReference = dblLengthOfChain - ((Math.PI * (dblPD1 + dblPD2)) / 2)

                    ' Solves the open-loop approximation L = 2C + π(D1+D2)/2 + (D2−D1)²/(4C) for
                    ' C, using pitch diameters rather than the tooth counts the getter uses. For
                    ' D1 = D2 = 2 and L = 30, B = 23.717 and C = 11.858. Math.Sqrt returns NaN
                    ' when B² is less than 2(D2−D1)².
                    dblDistanceChain = ((dblCenterDistanceReference + Math.Sqrt((dblCenterDistanceReference ^ 2) - 2 * ((dblPD2 - dblPD1) ^ 2))) / 4)

                    ' The new distance is the only stored result. Reading dblChainLength
                    ' afterwards recomputes the length from it.
                    dblCenterDistanceChain = dblDistanceChain    'output
                End If
            End If

        End Set
    End Property

    <System.ComponentModel.Category("Chain Sprocket"),
    ComponentModel.Description("Displays the number of even full pitches for this component and its parent sprocket.")>
    Public Property Even_Full_Pitches As String
        Get
            'begin error handling
            '================================================
            If TypeOf Me.objComponent Is Sprocket = False Then
                Return "n/a"
            End If
            Dim objSprocket As Sprocket = Me.objComponent
            Dim objApCurrentAP As AssyPosition = objParentAssyPosition
            Dim objComponentParent As Object = Me.objComponentParent
            ' A missing parent shows "n/a"; a parent that is not a sprocket or does not share this
            ' sprocket's Chain_Number shows a message instead.
            If objComponentParent Is Nothing Then Return "n/a"
            If TypeOf objComponentParent Is Sprocket = False Then
                Return "Parent mate is not a sprocket."
            End If
            ' When the checks pass, the value shown is the chain length divided by twice the chain
            ' pitch, with two decimals. A length of 30 with pitch 0.5 shows "30.00".
            If Not objSprocket.Chain_Number = objComponentParent.Chain_Number Then
                Return "Parent mate is not the same chain number."
            End If
            'check if mate type is Belt_or_Chain
            If intMateType <> MateType.Belt_or_Chain Then
                Return "Mate type is not a Chain type."
            End If

            '====================================================

            Return Format(dblChainLength / (2 * objSprocket.dblChainPitch), "0.00")

        End Get
        Set(ByVal value As String)
            Dim stEPGS As Double
            Dim blnGood As Boolean

            ' The count is parsed as a plain number, with no length units.
            Default1.ExtractSimpleValue(value, stEPGS, 5, blnGood)

            If blnGood = True Then
                If TypeOf Me.objComponent Is Sprocket = False Then
                    Exit Property
                End If
                Dim objSprocket As Sprocket = Me.objComponent
                Dim objApCurrentAP As AssyPosition = objParentAssyPosition
                Dim objComponentParent As Object = Me.objComponentParent
                ' The same sprocket, parent and Chain_Number checks as the getter apply. When any
                ' fails, nothing changes.
                If TypeOf objComponentParent Is Sprocket = False Then Exit Property
                If Not objSprocket.Chain_Number = objComponentParent.Chain_Number Then
                    Exit Property
                End If
                'check to make sure parent is not nothing
                If objComponentParent Is Nothing Then
                    Exit Property
                End If
                ' Converts the count back to a length, for example 30 with pitch 0.5 gives 30. The
                ' dblChainLength setter then stores the matching center distance.
                dblChainLength = stEPGS * (2 * objSprocket.dblChainPitch)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backing value for the chain center distance. Chain length, its text and the even-pitch count
    ''' are all derived from it.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public Property dblCenterDistanceChain() As Double
        Get
            Return m_dblCenterDistanceChain
        End Get
        Set(ByVal Value As Double)
            m_dblCenterDistanceChain = Value
        End Set
    End Property

    'GearBelt Center Distance property.
    <System.ComponentModel.Category("Gear Belt"),
    ComponentModel.Description("The distance between the centers of a pair of timing belt pulleys.")>
    Public Property Center_Distance_GearBelt As String
        Get
            'begin error handling
            '================================================
            If TypeOf Me.objComponent Is GearBelt = False Then
                ' Only requires this part to be a GearBelt. Unlike the chain version, it does not
                ' check the parent or the mate type before showing the stored distance.
                Return "n/a"
            End If
            '====================================================

            Return Format(dblCenterDistanceGearBelt, strDecimals & LengthUnits)

        End Get
        Set(ByVal value As String)
            Dim stDistanceGearBelt As Double
            Dim blnGood As Boolean

            ' The distance is replaced only when the text parses.
            Default1.ExtractLinearValue(value, stDistanceGearBelt, 4, LengthUnits, blnGood)

            If blnGood = True Then
                dblCenterDistanceGearBelt = stDistanceGearBelt
            End If

        End Set
    End Property

    'GearBelt Length property.
    <System.ComponentModel.Category("Gear Belt"),
    ComponentModel.Description("Currently this defines only the length of a belt for this component and its parent.")>
    Public Property Gear_Belt_Length As String
        Get
            'begin error handling
            '================================================
            'check for belt mate
            If TypeOf Me.objComponent Is GearBelt = False Then
                ' Each failed check shows a message rather than a length.
                Return "n/a"
            End If
            Dim objGearBelt As GearBelt = Me.objComponent
            Dim objApCurrentAP As AssyPosition = objParentAssyPosition
            Dim objComponentParent As Object = Me.objComponentParent

            If TypeOf objComponentParent Is GearBelt = False Then
                Return "Parent mate is not a gear belt pulley."
            End If

            ' The parent is used below through the GearBelt type, so its pitch diameter is read
            ' with early binding.
            Dim objGearBelt2 As GearBelt = objComponentParent
            'check if mate type is Belt_or_Chain
            If intMateType <> MateType.Belt_or_Chain Then
                Return "Mate type is not a belt mate."
            End If

            '====================================================

            'Calculate length of belt in inches
            '======================================
            Dim dblLengthOfBelt As Single

            ' With no center distance, this pulley's pitch circumference is shown instead.
            If dblCenterDistanceGearBelt = 0 Then             '  to protect against a denominator of 0
                dblLengthOfBelt = objGearBelt.dblPitchDiameter * 3.141592653589793
            Else
                ' Open-belt approximation L = 2C + (π/2)(D1+D2) + (D1−D2)²/(4C), with the parent's
                ' diameter converted through the Inch ratio. For D1 = D2 = 2 and C = 10, this
                ' gives 20 + 6.28 + 0 = 26.28. The result is held as a Single and always shown
                ' with two decimals.
                dblLengthOfBelt = 2 * dblCenterDistanceGearBelt + (1.5707963267948966 * (objGearBelt.dblPitchDiameter + objGearBelt2.dblPitchDiameter / objGearBelt2.Inch * objGearBelt.Inch) +
                    ((objGearBelt.dblPitchDiameter - objGearBelt2.dblPitchDiameter / objGearBelt2.Inch * objGearBelt.Inch) ^ 2) / (4 * dblCenterDistanceGearBelt))
            End If
            '=====================================

            Return Format(dblLengthOfBelt, "0.00" & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim stLengthGearBelt As Double
            Dim blnGood As Boolean

            ' A failed parse changes nothing. A successful one is inverted into a center distance
            ' below, and no belt length is stored.
            Default1.ExtractLinearValue(value, stLengthGearBelt, 4, LengthUnits, blnGood)

            If blnGood = True Then
                'begin error handling
                '================================================
                'check for Gear Belt mate
                If TypeOf Me.objComponent Is GearBelt = False Then
                    Exit Property
                End If
                Dim objGearBelt As GearBelt = Me.objComponent
                Dim objApCurrentAP As AssyPosition = objParentAssyPosition
                Dim objComponentParent As Object = Me.objComponentParent
                ' A parent that is not a GearBelt pulley leaves the stored distance untouched,
                ' whereas a wrong mate type resets it to 0.
                If TypeOf objComponentParent Is GearBelt = False Then Exit Property
                If intMateType = MateType.Belt_or_Chain Then

                    Dim dblDistanceGearBelt As Double
                    Dim dblCenterDistanceReference As Double

                    Dim dblLengthOfBelt As Double = stLengthGearBelt

                    Dim dblPD1 As Double = objGearBelt.dblPitchDiameter
                    ' The parent's pitch diameter is read late-bound, with no Inch conversion.
                    Dim dblPD2 As Double = objComponentParent.dblPitchDiameter

                    dblCenterDistanceReference = dblLengthOfBelt - (Math.PI * (dblPD1 + dblPD2) / 2)

                    ' Same inversion as the chain setter. A length of 26.28 with both diameters at
                    ' 2 gives B = 20.0 and C = 10.0, which recovers the distance the getter was
                    ' given.
                    dblDistanceGearBelt = ((dblCenterDistanceReference + Math.Sqrt((dblCenterDistanceReference ^ 2) - 2 * ((dblPD2 - dblPD1) ^ 2))) / 4)

                    dblCenterDistanceGearBelt = dblDistanceGearBelt    'output
                Else
                    ' In any mate other than Belt_or_Chain, the written length clears the center
                    ' distance to 0.
                    dblCenterDistanceGearBelt = 0
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing value for the gear-belt center distance. Gear_Belt_Length derives its length from
    ''' this value, and its setter writes the solved distance back here.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public Property dblCenterDistanceGearBelt() As Double
        Get
            Return m_dblCenterDistanceGearBelt
        End Get
        Set(ByVal Value As Double)
            m_dblCenterDistanceGearBelt = Value
        End Set
    End Property
End Class
End Namespace
