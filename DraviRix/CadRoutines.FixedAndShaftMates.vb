' Builds mates in the active SolidWorks assembly to place gear parts. The routines fix a component
' or align it to assembly planes, link two components' axes with gear mates at a tooth-count
' ratio, and can turn a part by half a tooth. The five mate routines share one pattern: get the
' application from GetCAD, take its active document, select two entities by name with SelectByID2,
' call AddMate, AddMate2 or AddMate3, then clear the selection before building the next mate. The
' first select of a pair passes False to start a new selection and the second passes True to
' append, and the mate is built from whatever is selected, so each select-and-mate group must stay
' together and in order. Plane names come from the shared module strings strFrontPlanePart,
' strTopPlanePart, strRightPlanePart and their Assy counterparts.
#Region "Imports"

Option Strict Off
Imports System.Math

Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Windows

Imports System.Reflection

Imports System.Net.Mail
Imports System.Windows.Forms

#End Region ' Imports
Namespace Global.DraviRix

Partial Module CadRoutines

#Region "CAD Assembly routines"

    ''' <summary>
    ''' Grounds strPart1 in the assembly. It adds an optional front-plane distance mate, then either
    ''' gears strPart2 to strPart1 by their axes or, when strPart2 is empty, ties strPart1's top
    ''' plane to the assembly's top plane. Unlike the other routines, it uses strPart1 and strPart2
    ''' as full component names with no trailer appended.
    ''' </summary>
    Public Sub AddCadRingGearFixedMatesFig10(
     ByVal objAssy As Object,
     ByVal dblTeeth1 As Double,
     ByVal dblTeeth2 As Double,
     ByVal blnRotateHalfTooth As Boolean,
     ByVal CenterDistanceMeters As Double,
     ByVal PlaneDistanceMeters As Double,
     ByVal strPart1 As String,
     ByVal strPart2 As String)

        ' objAssy arrives untyped, so this assignment converts it to AssemblyDoc at run time; the
        ' mates are added through Assy, but selections go through the active document Doc.
        Dim Assy As SldWorks.AssemblyDoc = objAssy
        Dim SwView As SldWorks.View
        Dim ModelDocSelMgr As Object
        Dim longstatus As Long
        Dim objMate As Object
        Dim blnretval As Boolean
        Dim SwApp As SldWorks.SldWorks = GetCAD()
        Dim Doc As SldWorks.ModelDoc2 = SwApp.IActiveDoc2
        Dim swModel As SldWorks.ModelDoc2
        swModel = Doc
        ModelDocSelMgr = swModel.SelectionManager

        SwApp.ActiveDoc.ActiveView.FrameState = 1

        ' A plane distance of zero adds no front-plane mate here, so the part keeps whatever
        ' front-plane relation it already has.
        If PlaneDistanceMeters = 0 Then
        Else
            blnretval = Doc.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
            ' With no second part, strPart1's front plane is mated to the assembly's own front
            ' plane instead of another component's.
            If strPart2 = "" Then
                blnretval = Doc.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            Else
                blnretval = Doc.Extension.SelectByID2(strFrontPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            End If
            ' AddMate3 takes the same distance three times, as the value and both limits, so the
            ' gap is held at exactly PlaneDistanceMeters.
            Assy.AddMate3(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, False, PlaneDistanceMeters, PlaneDistanceMeters, PlaneDistanceMeters,
                1, 1, 0, 0,
                0, True, longstatus)
        End If

        ' Clears the plane pair so that the component selection below starts a fresh list for
        ' FixComponent.
        Assy.ClearSelection2(True)
        blnretval = Doc.Extension.SelectByID2(strPart1, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        ' FixComponent acts on the current selection, which the previous line has just set to
        ' strPart1 alone.
        Doc.FixComponent()
        Assy.ClearSelection2(True)

        ' An empty strPart2 means there is no mating gear, so the part is only held by its top
        ' plane.
        If strPart2 <> "" Then
            blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
            blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
            ' The gear ratio is passed as dblTeeth1/1000 to dblTeeth2/1000. For example, 20 and 60
            ' teeth give 0.02 and 0.06, a 1:3 ratio, so only the proportion of the tooth counts
            ' matters.
            objMate = Assy.AddMate2(swMateType_e.swMateGEAR, -1,
            False, 0.001,
                    0, 0,
                    dblTeeth1 / 1000, dblTeeth2 / 1000,
                    0.001, 0.5235987755983, 0.5235987755983, longstatus)
        Else
            Assy.ClearSelection2(True)
            blnretval = Doc.Extension.SelectByID2(strTopPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
            blnretval = Doc.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            ' Coincident top planes, together with the fixed state set above, settle strPart1 when
            ' no second gear is given.
            objMate = Assy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED,
            False, 0, 0, 0,
                1, 1, 0, 0, 0, longstatus)
        End If

    End Sub

    ''' <summary>
    ''' Grounds the sun component and, when a second component name results, gears it to the sun
    ''' through their Axis1 features. The ratio is scaled the same way as in
    ''' AddCadRingGearFixedMatesFig10.
    ''' </summary>
    Public Sub AddCadSunFixedMates(
     ByVal objAssy As Object,
     ByVal dblTeeth1 As Double,
     ByVal dblTeeth2 As Double,
     ByVal CenterDistanceMeters As Double,
     ByVal PlaneDistanceMeters As Double,
     ByVal strPart1 As String,
     ByVal strTrailer1 As String,
     ByVal strPart2 As String,
     ByVal strTrailer2 As String)

        ' Component names are composed here, before any selection, so every SelectByID2 below uses
        ' the combined name and trailer.
        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2

        Dim Assy As SldWorks.AssemblyDoc = objAssy
        Dim ModelDocSelMgr As Object
        Dim longstatus As Long
        Dim objMate As Object
        Dim blnretval As Boolean
        Dim SwApp As SldWorks.SldWorks = GetCAD()
        Dim Doc As SldWorks.ModelDoc2 = SwApp.IActiveDoc2
        Dim swModel As SldWorks.ModelDoc2
        swModel = Doc
        ModelDocSelMgr = swModel.SelectionManager

        Assy.ClearSelection2(True)

        SwApp.ActiveDoc.ActiveView.FrameState = 1
        ' Appending False replaces whatever was selected, so FixComponent on the next line grounds
        ' only this component.
        blnretval = Doc.Extension.SelectByID2(strPart1, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        Doc.FixComponent()
        Assy.ClearSelection2(True)

        ' The test is on the combined name, so a non-empty trailer alone is enough to take the
        ' gear branch.
        If strPart2 <> "" Then
            blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
            blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
            ' Dividing both tooth counts by 1000 keeps their ratio. For example, 24 and 48 teeth
            ' give 0.024 and 0.048, or 1:2.
            objMate = Assy.AddMate2(swMateType_e.swMateGEAR, -1,
            False, 0.001,
                    0, 0,
                    dblTeeth1 / 1000, dblTeeth2 / 1000,
                    0.001, 0.5235987755983, 0.5235987755983, longstatus)
        End If
    End Sub

    ''' <summary>
    ''' Places strPart1 on the assembly origin through its axis, sets the front-plane spacing
    ''' between the two components, and then gears their axes together in the anti-aligned
    ''' direction. sngPlanetAngle is accepted but not read in this routine.
    ''' </summary>
    Public Sub AddCadRingGearFollowerMates(
     ByVal objAssy As Object,
     ByVal dblTeeth1 As Double,
     ByVal dblTeeth2 As Double,
     ByVal CenterDistanceMeters As Double,
     ByVal PlaneDistanceMeters As Double,
     ByVal strPart1 As String,
     ByVal strTrailer1 As String,
     ByVal strPart2 As String,
     ByVal strTrailer2 As String,
     ByVal sngPlanetAngle As Single)

        ' Both component names gain their trailers here, and all axis and plane names below are
        ' built from these combined strings.
        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2

        Dim Assy As SldWorks.AssemblyDoc = objAssy
        Dim ModelDocSelMgr As Object
        Dim longstatus As Long
        Dim objMate As Object
        Dim blnretval As Boolean
        Dim SwApp As SldWorks.SldWorks = GetCAD()
        Dim Doc As SldWorks.ModelDoc2 = SwApp.IActiveDoc2
        Dim swModel As SldWorks.ModelDoc2
        swModel = Doc
        ModelDocSelMgr = swModel.SelectionManager

        SwApp.ActiveDoc.ActiveView.FrameState = 1

        ' The part's Axis1 and the origin sketch point are selected together, so the coincident
        ' mate below puts the axis through the origin.
        blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        blnretval = Doc.Extension.SelectByID2("Point1@Origin", "EXTSKETCHPOINT", 0, 0, 0, True, 0, Nothing, 0)
        ' The third argument is the flip flag, and True here reverses the mate's direction
        ' relative to the aligned setting.
        objMate = Assy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED,
        True, 0,
                0, 0,
                1, 1,
                0, 0, 0, longstatus)
        Assy.ClearSelection2(True)
        blnretval = Doc.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        blnretval = Doc.Extension.SelectByID2(strFrontPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Zero means the two front planes touch. Otherwise a distance mate is added, and the sign
        ' of PlaneDistanceMeters chooses the flip flag, True for positive and False for negative.
        If PlaneDistanceMeters = 0 Then
            objMate = Assy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED,
            False, 0,
                0, 0,
                1, 1,
                0, 0, 0, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            Assy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, True, PlaneDistanceMeters, PlaneDistanceMeters, PlaneDistanceMeters, 1, 1, 0, 0, 0, longstatus)
        Else
            ' In this branch the signed, negative value is passed to AddMate2 as the distance and
            ' as both limits.
            Assy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, False, PlaneDistanceMeters, PlaneDistanceMeters, PlaneDistanceMeters, 1, 1, 0, 0, 0, longstatus)
        End If
        Assy.ClearSelection2(True)

        blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        ' This gear mate uses AddMate3 with anti-aligned direction and flip True, and the ratio is
        ' the scaled tooth counts. For example, 30 and 90 teeth give 0.03 to 0.09.
        objMate = Assy.AddMate3(swMateType_e.swMateGEAR, swMateAlign_e.swMateAlignANTI_ALIGNED,
        True, 0.001,
                0, 0,
                dblTeeth1 / 1000, dblTeeth2 / 1000,
                0.001, 0.5235987755983, 0.5235987755983, False, longstatus)
    End Sub

    ''' <summary>
    ''' Joins two components on one shaft: coaxial axes, then a front-plane coincident or distance
    ''' mate. It then either turns strPart2 by half a tooth and gears the axes, or locks the two
    ''' right planes together so that neither can turn relative to the other.
    ''' </summary>
    Public Sub AddCadShaftMate(
     ByVal objAssy As Object,
     ByVal dblTeeth1 As Double,
     ByVal dblTeeth2 As Double,
     ByVal CenterDistanceMeters As Double,
     ByVal PlaneDistanceMeters As Double,
     ByVal strPart1 As String,
     ByVal strTrailer1 As String,
     ByVal strPart2 As String,
     ByVal strTrailer2 As String,
     blnRotateHalfTooth As Boolean)

        ' Trailers are appended once, at the start, so every later selection refers to the
        ' composed component names.
        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2

        Dim Assy As SldWorks.AssemblyDoc = objAssy
        Dim longstatus As Long
        Dim objMate As Object
        Dim blnretval As Boolean
        Dim SwApp As SldWorks.SldWorks = GetCAD()
        Dim Doc As SldWorks.ModelDoc2 = SwApp.IActiveDoc2
        Dim swModel As SldWorks.ModelDoc2
        swModel = Doc
        Dim ModelDocSelMgr As Object
        ModelDocSelMgr = swModel.SelectionManager

        SwApp.ActiveDoc.ActiveView.FrameState = 1

        '=====================================
        ' select the left sun axis
        '=====================================
        blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)

        '=====================================
        ' select the right sun axis
        '=====================================
        blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

        '===================================================
        ' make coincident connection between the two
        '===================================================
        objMate = _
     Assy.AddMate3(swMateType_e.swMateCOINCIDENT, _
      swMateAlign_e.swMateAlignALIGNED, _
      True, _
      CenterDistanceMeters, _
      CenterDistanceMeters, _
      CenterDistanceMeters, _
      1, 1, 0, 0, _
      0, False, longstatus)

        '===================================================
        ' clear the selection list
        '===================================================
        Assy.ClearSelection2(True)

        '=====================================
        ' select the left sun plane3
        '=====================================
        blnretval = Doc.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)

        '=====================================
        ' select the right sun plane 3
        '=====================================
        blnretval = Doc.Extension.SelectByID2(strFrontPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

        '===================================================
        ' make connection between the two
        '===================================================
        If PlaneDistanceMeters = 0 Then
            ' Zero distance means the two front planes are made coincident instead of spaced
            ' apart.
            objMate = _
          Assy.AddMate2(swMateType_e.swMateCOINCIDENT, _
             swMateAlign_e.swMateAlignALIGNED, _
             False, _
             0, 0, 0, _
             1, 1, 0, 0, _
             0, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            ' A positive distance is applied with flip True.
            Assy.AddMate2(swMateType_e.swMateDISTANCE, _
              swMateAlign_e.swMateAlignALIGNED, _
              True, _
              PlaneDistanceMeters, _
              PlaneDistanceMeters, _
              PlaneDistanceMeters, _
              1, 1, 0, 0, _
              0, longstatus)
        Else
            ' A negative distance is passed as its absolute value with flip False. For example,
            ' -0.005 becomes 0.005 m on the unflipped side.
            Assy.AddMate2(swMateType_e.swMateDISTANCE, _
              swMateAlign_e.swMateAlignALIGNED, _
              False, _
              Abs(PlaneDistanceMeters), _
              Abs(PlaneDistanceMeters), _
              Abs(PlaneDistanceMeters), _
              1, 1, 0, 0, _
              0, longstatus)
        End If
        ' The half-tooth path clears first, and both selections below append, so the angle mate
        ' gets exactly the assembly right plane and strPart2's right plane.
        If blnRotateHalfTooth Then
            Assy.ClearSelection2(True)
            '========================================
            ' select right assembly
            '========================================
            blnretval = Doc.Extension.SelectByID2(strRightPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

            '========================================
            ' select right part
            '========================================
            blnretval = Doc.Extension.SelectByID2(strRightPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

            Dim dblAngle As Double
            ' One tooth pitch is 2π/dblTeeth1 radians, so this is half a pitch. For example, 20
            ' teeth give π/20 ≈ 0.157 rad.
            dblAngle = PI / dblTeeth1
            ' The half-tooth angle goes in the angle slot of AddMate3, and the True before
            ' longstatus is passed to the extra argument that AddMate3 adds over AddMate2.
            objMate = Assy.AddMate3(swMateType_e.swMateANGLE, swMateAlign_e.swMateAlignANTI_ALIGNED, False,
                                                0, 0, 0,
                                                0.001, 0.001,
                                                dblAngle,
                                         0, 0, True, longstatus)
        End If
        ' Clears the right-plane pair so that the axis or plane pair below starts from an empty
        ' selection.
        Assy.ClearSelection2(True)

        If blnRotateHalfTooth Then
            '========================================
            ' select left axis
            '========================================
            blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
            '========================================
            ' select right axis
            '========================================
            blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)

            ' Unlike the other gear mates in this module, this one passes the raw tooth counts,
            ' and only their ratio reaches the mate. For example, 20 and 40 teeth give 1:2.
            objMate = Assy.AddMate2(swMateType_e.swMateGEAR, -1,
            False, 0.001,
                    0, 0,
                    dblTeeth1, dblTeeth2,
                    0.001, 0.5235987755983, 0.5235987755983, longstatus)
        Else
            '========================================
            ' select left assembly
            '========================================
            blnretval = Doc.Extension.SelectByID2(strRightPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            '========================================
            ' select right assembly
            '========================================
            blnretval = Doc.Extension.SelectByID2(strRightPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

            ' Coincident right planes on both parts stop their relative rotation when no
            ' half-tooth offset is wanted.
            objMate = Assy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED,
                False, 0, 0, 0,
                    1, 1, 0, 0, 0, longstatus)
        End If
        Assy.ClearSelection2(True)
    End Sub

    ''' <summary>
    ''' Places one component with no gear partner. It uses a front-plane coincident or distance mate
    ''' against the assembly, then holds the part's axis on both the assembly top plane and the
    ''' assembly right plane.
    ''' </summary>
    Public Sub AddCadNoneMate(
     ByVal objAssy As Object,
     ByVal PlaneDistanceMeters As Double,
     ByVal strPart As String,
     ByVal strTrailer As String)

        ' The component name is composed before use, as in the other routines.
        strPart = strPart & strTrailer

        Dim Assy As SldWorks.AssemblyDoc
        Dim ModelDocSelMgr As Object
        Dim longstatus As Long
        Dim objMate As Object
        Dim blnretval As Boolean
        Dim SwApp As SldWorks.SldWorks
        Dim Doc As SldWorks.ModelDoc2
        Dim swModel As SldWorks.ModelDoc2

        ' If objAssy cannot be converted to AssemblyDoc, the routine quietly returns without
        ' adding any mate.
        Try
            Assy = objAssy
        Catch ex As Exception
            Exit Sub
        End Try

        SwApp = GetCAD()
        Doc = SwApp.IActiveDoc2
        ' With no active document there is nothing to select in, so the routine stops before
        ' touching the view.
        If Doc Is Nothing Then Exit Sub
        swModel = Doc
        ModelDocSelMgr = swModel.SelectionManager

        SwApp.ActiveDoc.ActiveView.FrameState = 1

        blnretval = Doc.Extension.SelectByID2(strFrontPlanePart & "@" & strPart, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        blnretval = Doc.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' Zero distance gives a coincident front-plane mate. Any other value, including a negative
        ' one, goes to the older AddMate call as the distance.
        If PlaneDistanceMeters = 0 Then
            objMate = Assy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED,
            False, 0,
                    0, 0,
                    1, 1,
                    0, 0, 0, longstatus)
        Else
            Assy.AddMate(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, False,
                PlaneDistanceMeters, 0)
        End If

        Assy.ClearSelection2(True)

        ' Making the axis coincident with the top plane here, and with the right plane below,
        ' keeps it on the line where those two assembly planes meet.
        blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        blnretval = Doc.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        objMate = Assy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)

        Assy.ClearSelection2(True)
        blnretval = Doc.Extension.SelectByID2("Axis1@" & strPart, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        blnretval = Doc.Extension.SelectByID2(strRightPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        objMate = Assy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED,
        False, 0,
            0, 0,
            1, 1,
            0, 0, 0, longstatus)

        Assy.ClearSelection2(True)
    End Sub

#End Region ' CAD Assembly routines

    ''' <summary>
    ''' Selects strPart by name in the active document and calls FixComponent on objCadAssy through
    ''' late binding. It returns early when there is no application or no active document.
    ''' </summary>
    Public Sub FixPartCad(ByVal objCadAssy As Object, ByVal strPart As String)

        Dim SwApp As SldWorks.SldWorks = GetCAD()
        If SwApp Is Nothing Then
            Exit Sub
        End If

        Dim Doc As SldWorks.ModelDoc2 = SwApp.IActiveDoc2
        ' The selection is made through the active document, while FixComponent is called on
        ' objCadAssy, so the two must refer to the same assembly for the fix to land on strPart.
        If Doc Is Nothing Then Exit Sub
        Dim ModelDocSelMgr As Object
        ModelDocSelMgr = Doc.SelectionManager
        Dim blnretval As Boolean
        Dim objMate As Object
        '=====================================
        ' selects component 
        '=====================================
        blnretval = Doc.Extension.SelectByID2(strPart, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)

        ' Any failure of the late-bound FixComponent call is caught and dropped, so the caller
        ' gets no sign that the part stayed unfixed. The selection is also left in place
        ' afterwards.
        Try
            objCadAssy.FixComponent()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors FixPartCad: it selects strPart by name in the active document and calls
    ''' UnfixComponent on objCadAssy, returning early when there is no application or no active
    ''' document.
    ''' </summary>
    Public Sub UnfixPartCad(ByVal objCadAssy As Object, ByVal strPart As String)

        Dim SwApp As SldWorks.SldWorks = GetCAD()
        If SwApp Is Nothing Then
            Exit Sub
        End If

        Dim Doc As SldWorks.ModelDoc2 = SwApp.IActiveDoc2
        If Doc Is Nothing Then Exit Sub
        Dim ModelDocSelMgr As Object
        ModelDocSelMgr = Doc.SelectionManager
        Dim blnretval As Boolean
        Dim objMate As Object
        '=====================================
        ' selects component 
        '=====================================
        blnretval = Doc.Extension.SelectByID2(strPart, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)

        ' As in FixPartCad, any exception from the late-bound UnfixComponent call is swallowed,
        ' and the component selection is left in place.
        Try
            objCadAssy.UnfixComponent()
        Catch ex As Exception

        End Try
    End Sub


End Module
End Namespace
