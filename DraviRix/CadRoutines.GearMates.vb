' Builds assembly mates in the active CAD document by selecting named axes and planes of part
' instances and then calling AddMate2, AddMate3 or AddMate on the assembly. Every routine repeats
' one cycle: clear the selection, select two entities by name with SelectByID2 (the second
' appended to the first), then add one mate, which acts on whatever is selected at that moment.
' Entity names are built as entity@component strings, so callers must pass part names, instances
' and trailers that match components in the open assembly. Signed distances become a magnitude
' plus a flip flag, and tooth counts become the ratio pair of the final axis-to-axis mate.
Option Explicit On
Option Strict Off

Imports Microsoft.VisualBasic.FileIO
Imports VB = Microsoft.VisualBasic

Namespace Global.DraviRix

Partial Module CadRoutines

    '09-21-15
    Public Sub AddCadMateToOrigin(ByVal objAssy As Object, ByVal objPart As Object, ByVal strGearName As String, ByVal strTrailer1 As String, ByVal PlaneDistanceMeters As Double)

        '12-02-15
        Dim swAssy As SldWorks.AssemblyDoc = objAssy

        Dim objMateObj As Object, lngErrors As Long
        Dim objMate2Obj As Object
        Dim boolstatus As Boolean
        Dim swSelMgr As Object

        ' Selections go through swModel, the active document, while mates are added through
        ' objAssy, so objAssy has to be that same active assembly or the mates see an empty
        ' selection.
        Dim swApp = GetCAD()
        Dim swModel As SldWorks.ModelDoc2 = swApp.IActiveDoc2
        swSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        ' Clearing first keeps anything left selected by earlier work out of the first mate.
        objAssy.ClearSelection2(True)

        Dim strRef2 As String, strRef1 As String
        Dim boolstatus7 As Boolean
        ' With strGearName "Gear" and strTrailer1 "-1@Assem1" this gives "Axis1@Gear-1@Assem1";
        ' the second SelectByID2 appends the origin point so the pair feeds the mate below.
        strRef2 = "Axis1" & "@" & strGearName & strTrailer1
        boolstatus = swModel.Extension.SelectByID2(strRef2, "AXIS", 0.0#, 0.0#, 0.0#, False, 0, Nothing, 0)
        boolstatus7 = swModel.Extension.SelectByID2("Point1@Origin", "EXTSKETCHPOINT", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)
        objMateObj = swAssy.AddMate2(0, 0, True, 0#, 0#, 0#, 1.0#, 1.0#, 0#, 0#, 0#, lngErrors) 'changed last digit from 1.0# to 0# 07-08-07
        objMate2Obj = objMateObj

        ' Without this clear the axis and point would still be selected and would join the plane
        ' pair in the second mate.
        objAssy.ClearSelection2(True)

        strRef1 = strFrontPlanePart & "@" & strGearName & strTrailer1
        boolstatus = swModel.Extension.SelectByID2(strRef1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus7 = swModel.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        '10-18-15
        If PlaneDistanceMeters = 0 Then
            ' The sign of PlaneDistanceMeters picks the call: zero adds type 0 with flip False,
            ' positive adds type 5 with flip True and the value as distance and both limits,
            ' negative adds type 5 with flip False and the absolute value, so -0.02 gives flip
            ' False and 0.02.
            objMateObj = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1.0#, 1.0#, 0, 0, 0, lngErrors)
            objMate2Obj = objMateObj
        ElseIf PlaneDistanceMeters > 0 Then
            objMateObj = swAssy.AddMate2(5, 0, True, PlaneDistanceMeters, PlaneDistanceMeters, _
                PlaneDistanceMeters, 1.0#, 1.0#, 0, 0, 0, lngErrors)
            objMate2Obj = objMateObj
        Else
            objMateObj = swAssy.AddMate2(5, 0, False, Math.Abs(PlaneDistanceMeters), Math.Abs(PlaneDistanceMeters), _
                Math.Abs(PlaneDistanceMeters), 1.0#, 1.0#, 0, 0, 0, lngErrors)
            objMate2Obj = objMateObj
        End If

    End Sub

    ''' <summary>
    ''' Adds one mate between the two parts' axes using the tooth counts as its ratio pair.
    ''' </summary>
    Public Sub AddCadSimpleGearMate(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal PlaneDistanceMeters As Double, _
            ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strPart2 As String, ByVal strTrailer2 As String, ByVal blnFlipGearDir As Boolean)

        ' The trailers complete the component names; the parameters are ByVal, so the caller's
        ' strings are left as they were.
        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2

        '02-12-09
        Dim swAssy As SldWorks.AssemblyDoc = objAssy

        Dim objMateObj As Object, lngErrors As Long
        Dim objMate2Obj As Object
        Dim boolstatus As Object
        Dim swSelMgr As Object

        Dim swApp = GetCAD()
        Dim swModel As SldWorks.ModelDoc2 = swApp.IActiveDoc2
        swSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        objAssy.ClearSelection2(True)

        Dim blnVal As Boolean, Ref2 As String, Ref1 As String
        Ref2 = "Axis1" & "@" & strPart1

        ' Append False starts a fresh selection with the first axis, and the next call appends the
        ' second axis.
        blnVal = swModel.Extension.SelectByID2(Ref2, _
            "AXIS", 0.0#, 0.0#, 0.0#, False, 0, Nothing, 0)

        blnVal = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        ' Tooth counts are divided by 1000 to form the ratio pair, so 20 and 40 teeth pass 0.02
        ' and 0.04 and keep the 1:2 ratio; blnFlipGearDir goes in as the flip flag.
        objMateObj = swAssy.AddMate2(10, -1, blnFlipGearDir, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 30 * Math.PI / 180, 30 * Math.PI / 180, lngErrors)
        objMate2Obj = objMateObj
    End Sub

    ''' <summary>
    ''' Same axis mate as AddCadSimpleGearMate, but first mates the two parts' front planes to each
    ''' other.
    ''' </summary>
    Public Sub AddCadSimpleGearZMate(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal PlaneDistanceMeters As Double, _
            ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strPart2 As String, ByVal strTrailer2 As String, ByVal blnFlipGearDir As Boolean)

        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2

        '02-20-09
        Dim swAssy As SldWorks.AssemblyDoc = objAssy

        Dim objMateObj As Object, lngErrors As Long
        Dim objMate2Obj As Object
        Dim boolstatus As Object
        Dim mate2obj As Object
        Dim swSelMgr As Object

        Dim swApp = GetCAD()
        Dim swModel As SldWorks.ModelDoc2 = swApp.IActiveDoc2
        swSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        objAssy.ClearSelection2(True)

        Dim blnVal As Boolean, Ref2 As String, Ref1 As String
        Ref1 = strFrontPlanePart & "@" & strPart1
        Ref2 = strFrontPlanePart & "@" & strPart2

        blnVal = swModel.Extension.SelectByID2(Ref1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        blnVal = swModel.Extension.SelectByID2(Ref2, "PLANE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        '10-18-15
        If PlaneDistanceMeters = 0 Then
            objMateObj = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1.0#, 1.0#, 0, 0, 0, lngErrors)
            objMate2Obj = objMateObj
        Else
            ' A nonzero distance uses the older AddMate call, whose flip flag is True only for a
            ' negative distance: -0.005 gives flip True and 0.005, while +0.005 gives flip False.
            ' This is the reverse of the sign rule in AddCadMateToOrigin.
            swAssy.AddMate(5, 0, PlaneDistanceMeters < 0, Math.Abs(PlaneDistanceMeters), 0)
        End If

        ' Clearing here is required, or the two planes would still be selected when the axes are
        ' added.
        objAssy.ClearSelection2(True)

        Ref1 = "Axis1" & "@" & strPart1
        Ref2 = "Axis1" & "@" & strPart2

        blnVal = swModel.Extension.SelectByID2(Ref1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        blnVal = swModel.Extension.SelectByID2(Ref2, "AXIS", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        objMateObj = swAssy.AddMate2(10, -1, blnFlipGearDir, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 30 * Math.PI / 180, 30 * Math.PI / 180, lngErrors)
        objMate2Obj = objMateObj

    End Sub

    '12-04-09
    Public Sub AddCadFaceGearMates(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal XDistanceMeters As Double, _
            ByVal YDistanceMeters As Double, ByVal PlaneDistanceMeters As Double, ByVal sngRotationRAD As Single, ByVal strPart1 As String, ByVal intInstance1 As Short, _
            ByVal strPart2 As String, ByVal intInstance2 As Short, ByVal strAssyName As String)

        ' The trailer is -instance@assembly, so intInstance1 2 and strAssyName "Main" turn "Gear"
        ' into "Gear-2@Main".
        Dim strTrailer1 = "-" & intInstance1.ToString & "@" & strAssyName
        Dim strTrailer2 = "-" & intInstance2.ToString & "@" & strAssyName

        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2

        Dim swAssy As SldWorks.AssemblyDoc = objAssy

        Dim objMateObj As Object, lngErrors As Long
        Dim objMate2Obj As Object
        Dim boolstatus As Boolean
        Dim swSelMgr As Object
        Dim mate2obj As Object


        Dim puv As Single, spiv As Single

        Dim intAnchor As Integer = 3
        Dim blnAlign As Boolean = True

        Dim swApp = GetCAD()
        Dim swModel As SldWorks.ModelDoc2 = swApp.IActiveDoc2
        swSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        Call objAssy.ClearSelection2(True)

        Dim blnVal As Boolean, Ref2 As String, Ref1 As String

        Dim intMateType As Integer

        Dim dblDist3D As Double = Math.Sqrt(XDistanceMeters ^ 2 + YDistanceMeters ^ 2)

        ' Both selections pass Append True; after the clear above, the first one still starts the
        ' set.
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        Dim mate2obj2 As Object
        Dim lngErrors7 As Long

        ' An exception from this first mate is caught and dropped, so the later mates are still
        ' attempted.
        Try
            mate2obj2 = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1.0#, 1.0#, 0#, 0#, 0#, lngErrors7) 'changed last digit from 1.0# to 0# 07-08-07
            mate2obj = mate2obj2
        Catch ex As Exception

        End Try

        Dim boolstatus2 As Boolean
        Call objAssy.ClearSelection2(True)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        boolstatus = swModel.Extension.SelectByID2(strPlane(objAssy, 1), "PLANE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        ' Only the magnitude of YDistanceMeters is used, so -0.03 and 0.03 give the same 0.03
        ' distance from part1's axis to assembly plane 1.
        mate2obj2 = swAssy.AddMate2(5, 0, False, Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), Math.Abs(YDistanceMeters), 1.0#, 1.0#, 0#, 0#, 0#, lngErrors7) 'changed last digit from 1.0# to 0# 07-08-07
        mate2obj = mate2obj2

        Call objAssy.ClearSelection2(True)

        boolstatus2 = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0.0#, 0.0#, 0.0#, False, 0, Nothing, 0)
        boolstatus2 = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)
        ' Unlike the Y offset, XDistanceMeters is passed signed, with flip True, as distance and
        ' both limits between part1's front plane and assembly plane 3.
        swAssy.AddMate2(5, 0, True, XDistanceMeters, XDistanceMeters, XDistanceMeters, 1.0#, 1.0#, 0#, 0#, 0#, lngErrors7) 'changed last digit from 1.0# to 0# 07-08-07

        Call objAssy.ClearSelection2(True)

        boolstatus2 = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strPart2, "PLANE", 0.0#, 0.0#, 0.0#, False, 0, Nothing, 0)
        boolstatus2 = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        ' Part2's right plane is mated to assembly plane 2, the same plane part1's axis was mated
        ' to above, so both parts are tied to it.
        mate2obj2 = swAssy.AddMate3(0, 1, True, 0, 0, 0, 0.001, 0.001, 0, 0, 0, True, lngErrors7)
        mate2obj = mate2obj2

        Call objAssy.ClearSelection2(True)

        Call objAssy.ClearSelection2(True)

        boolstatus2 = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0.0#, 0.0#, 0.0#, False, 0, Nothing, 0)
        boolstatus2 = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        ' Ratio pair as in the simple routines, but with the second term negated: 24 and 12 teeth
        ' pass 0.024 and -0.012, with flip False.
        mate2obj2 = swAssy.AddMate3(10, 2, False, 0.001, 0.001, 0.001, dblTeeth1 / 1000, -dblTeeth2 / 1000, 0.001, 0.001, 0.001, False, lngErrors7)
        mate2obj = mate2obj2

    End Sub

    '09-21-15
    Public Sub AddCadHelicalToWormMates(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal CenterDistanceMeters As Double, _
            ByVal sngRotationRAD As Single, ByVal strPart1 As String, ByVal intInstance1 As Short, ByVal strPart2 As String, ByVal intInstance2 As Short, ByVal strJoinedPart As String, ByVal strAssyName As String, ByVal blnFlipGearMate As Boolean)

        ' Same trailer format as AddCadFaceGearMates, built from the instance number and the
        ' assembly name.
        Dim strTrailer1 = "-" & intInstance1.ToString & "@" & strAssyName
        Dim strTrailer2 = "-" & intInstance2.ToString & "@" & strAssyName

        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2

        Dim swAssy As SldWorks.AssemblyDoc = objAssy

        Dim objMateObj As Object, lngErrors As Long
        Dim objMate2Obj As Object
        Dim boolstatus As Object
        Dim swSelMgr As Object
        Dim mate2obj As Object

        Dim puv As Single, spiv As Single

        Dim intAnchor As Integer = 3
        Dim blnAlign As Boolean = True

        Dim swApp = GetCAD()
        Dim swModel As SldWorks.ModelDoc2 = swApp.IActiveDoc2
        ' Without an active document there is nothing to select in, so the routine returns before
        ' any mate is added.
        If swModel Is Nothing Then Exit Sub 'this was failing in designcenter -08-17-20
        swSelMgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        Call objAssy.ClearSelection2(True)

        Dim blnVal As Boolean, Ref2 As String, Ref1 As String

        Dim intMateType As Integer

        Dim dblDist3D As Double = CenterDistanceMeters

        Dim mate2obj2 As Object
        Dim lngErrors7 As Long

        Dim boolstatus2 As Boolean

        ' Part1's front plane is mated to assembly plane 3 with type 0 and no flip.
        boolstatus2 = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0.0#, 0.0#, 0.0#, False, 0, Nothing, 0)
        boolstatus2 = swModel.Extension.SelectByID2(strPlane(objAssy, 3), "PLANE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        mate2obj2 = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1.0#, 1.0#, 0#, 0#, 0#, lngErrors7) 'changed last digit from 1.0# to 0# 07-08-07
        mate2obj = mate2obj2

        Call objAssy.ClearSelection2(True)

        ' Part1's axis is mated to assembly plane 1, then in the next step to plane 2, so the axis
        ' is placed against two assembly planes.
        boolstatus2 = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)
        boolstatus2 = swModel.Extension.SelectByID2(strPlane(objAssy, 1), "PLANE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        mate2obj2 = swAssy.AddMate2(0, 0, False, 0, 0, 0, 1.0#, 1.0#, 0#, 0#, 0#, lngErrors7) 'changed last digit from 1.0# to 0# 07-08-07
        mate2obj = mate2obj2

        Call objAssy.ClearSelection2(True)

        boolstatus2 = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)
        boolstatus2 = swModel.Extension.SelectByID2(strPlane(objAssy, 2), "PLANE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        ' The center distance enters as its magnitude with flip True, so -0.05 and 0.05 both give
        ' 0.05 as distance and both limits.
        mate2obj2 = swAssy.AddMate2(5, 0, True, Math.Abs(CenterDistanceMeters), Math.Abs(CenterDistanceMeters), _
            Math.Abs(CenterDistanceMeters), 1.0#, 1.0#, 0#, 0#, 0#, lngErrors7) 'changed last digit from 1.0# to 0# 07-08-07
        mate2obj = mate2obj2

        Call objAssy.ClearSelection2(True)

        boolstatus2 = swModel.Extension.SelectByID2(strRightPlanePart & "@" & strPart1, "PLANE", 0.0#, 0.0#, 0.0#, False, 0, Nothing, 0)

        boolstatus2 = swModel.Extension.SelectByID2(strPlane(objAssy, 1), "PLANE", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        ' The rotation's sign is dropped and the Single becomes a Double, so -0.3 and 0.3 rad both
        ' pass 0.3 as angle and both limits of the type 6 mate between part1's right plane and
        ' assembly plane 1.
        Dim sngA As Double = Math.Abs(sngRotationRAD)
        mate2obj2 = swAssy.AddMate3(6, 0, True, 0, 0, 0, 0.001, 0.001, sngA, sngA, sngA, True, lngErrors7)
        mate2obj = mate2obj2

        Call objAssy.ClearSelection2(True)

        boolstatus2 = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0.0#, 0.0#, 0.0#, False, 0, Nothing, 0)
        boolstatus2 = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0.0#, 0.0#, 0.0#, True, 0, Nothing, 0)

        ' The last mate links the two parts' axes with the same teeth/1000 scaling, so 1 and 40
        ' teeth pass 0.001 and 0.04; flip is fixed at False.
        mate2obj2 = swAssy.AddMate2(10, -1, False, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 30 * Math.PI / 180, 30 * Math.PI / 180, lngErrors7)
        mate2obj = mate2obj2

    End Sub

End Module
End Namespace
