' Builds reference axes and planes in SolidWorks, and draws computed gear tooth profiles into the
' sketch the user is currently editing. CreateToothEntitiesOnly is the main path. It gets the part
' and its open sketch through GetOpenSketch and picks a unit factor with CadScale. It then saves
' application state, draws entities chosen by component type, rebuilds, and adds a named
' configuration with copied custom properties. The geometry helpers work through the SolidWorks
' selection list: they clear it and select planes by index via strPlane in a fixed order before
' each Insert or Create call. The configuration step leaves its results in the non-local fields
' swConfigMgr, swConfig and objCustPropMgr.
Imports System.Math
Imports SldWorks
Imports SwConst
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Namespace Global.DraviRix

Partial Module CadRoutines
#Region "Drawing Entities"
    ''' <summary>
    ''' Assigns a name to a sketch or feature object; a null object or an empty name leaves it
    ''' unchanged, so callers can pass "" to keep the default name.
    ''' </summary>
    Private Sub SetName(ByVal objSketch As Object, ByVal strName As String)
        If objSketch Is Nothing Or strName = "" Then Return
        objSketch.name = strName
    End Sub
    ''' <summary>
    ''' Builds an axis offset from the origin. A reference plane is inserted myCenterDist times
    ''' Scale away from plane index 2, and the axis is where that new plane meets plane index 1. For
    ''' example, a center distance of 40 with Scale 0.001 puts the plane at 0.04. Returns the newest
    ''' feature when InsertAxis2 succeeds, otherwise Nothing.
    ''' </summary>
    Public Function CreateCadAxisAtWorm(ByVal objCadPart As Object, ByVal myCenterDist As Double,
                               ByVal Scale As Double) As Object
        Dim PartDoc As ModelDoc2
        Dim boolstatus As Boolean
        Dim longstatus As Integer, longwarnings As Integer
        Dim objFeature As Object
        Dim objSelectionMgr As Object
        Dim selectionData As Object
        Dim objectPlane As Object
        Dim strPlane1 As String
        PartDoc = objCadPart
        objSelectionMgr = objCadPart.SelectionManager
        selectionData = Nothing
        objCAD.ActiveDoc.ActiveView.FrameState = 1
        PartDoc.ActivateSelectedFeature()
        ' Clearing here means InsertRefPlane sees only the plane selected next, which is not
        ' appended.
        PartDoc.ClearSelection2(True)
        objCadPart.ClearSelection()
        boolstatus = PartDoc.Extension.SelectByID2(strPlane(objCadPart, 2), "PLANE",
            0, 0, 0, False, 0, Nothing, 0)
        objectPlane = PartDoc.FeatureManager.InsertRefPlane(swRefPlaneReferenceConstraint_e.swRefPlaneReferenceConstraint_Distance, myCenterDist * Scale,
            0, 0, 0, 0)
        ' Selecting the new plane without append replaces the reference plane; the second plane is
        ' then appended, so InsertAxis2 sees exactly these two planes.
        boolstatus = PartDoc.Extension.SelectByID2(objectPlane.name, "PLANE",
                                                   0, 0, 0, False, 0, Nothing, 0)
        strPlane1 = strPlane(objCadPart, 1)
        boolstatus = PartDoc.Extension.SelectByID2(strPlane1, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        boolstatus = objCadPart.InsertAxis2(True)
        objCadPart.ClearSelection2(True)
        ' FeatureByPositionReverse(0) is the last feature in the tree, which after a successful
        ' InsertAxis2 is the new axis.
        If boolstatus Then Return objCadPart.FeatureByPositionReverse(0)
        Return Nothing
    End Function
    ''' <summary>
    ''' Creates an axis through the origin where two default planes meet, chosen from mPlane: Front
    ''' uses planes 3 and 2, Top uses 3 and 1, Right uses 2 and 1. Any other value selects no planes
    ''' before InsertAxis2; a failed insert returns Nothing.
    ''' </summary>
    Public Function CreateCadAxisAt00(ByVal objCadPart As Object, ByVal mPlane As PartFeaturesALL.PlanesCI) _
        As Object
        Dim objFeature As Object
        objCadPart.ClearSelection()
        If mPlane = PartFeaturesALL.PlanesCI.Front Then
            objCadPart.SelectByID(strPlane(objCadPart, 3), "PLANE", 0, 0, 0)
            objCadPart.AndSelectByID(strPlane(objCadPart, 2), "PLANE", 0, 0, 0)
        ElseIf mPlane = PartFeaturesALL.PlanesCI.Top Then
            objCadPart.SelectByID(strPlane(objCadPart, 3), "PLANE", 0, 0, 0)
            objCadPart.AndSelectByID(strPlane(objCadPart, 1), "PLANE", 0, 0, 0)
        ElseIf mPlane = PartFeaturesALL.PlanesCI.Right Then
            objCadPart.SelectByID(strPlane(objCadPart, 2), "PLANE", 0, 0, 0)
            objCadPart.AndSelectByID(strPlane(objCadPart, 1), "PLANE", 0, 0, 0)
        End If
        If Not objCadPart.InsertAxis2(True) Then Return Nothing
        objFeature = objCadPart.FeatureByPositionReverse(0)
        Return objFeature
    End Function
    ''' <summary>
    ''' Creates a plane through objAxis at an angle to one default plane, whose index comes from
    ''' mPlane's hash code. The angle passed is the complement of dblAngle converted to radians:
    ''' dblAngle 20 gives 70 degrees, about 1.2217 radians. Returns Nothing when no plane is
    ''' created.
    ''' </summary>
    Public Function CreatePlaneAtAngle(ByVal objCadPart As Object, ByVal objAxis As Object,
        ByVal mPlane As PartFeaturesALL.PlanesCI,
        ByVal dblAngle As Double, ByVal DirSE As HelixDirection) As Object
        Dim objFeature As Object
        objFeature = Nothing
        objCadPart.ClearSelection()
        objCadPart.SelectByID(strPlane(objCadPart, mPlane.GetHashCode), "PLANE", 0, 0, 0)
        ' Select(True) appends, so the plane chosen above stays selected together with the axis.
        objAxis.Select(True)
        objFeature = objCadPart.CreatePlaneAtAngle3((90 - dblAngle) * 0.017453292519943295, False, False)
        If objFeature Is Nothing Then Return Nothing
        Return objFeature
    End Function
    ''' <summary>
    ''' Offsets a new plane from objPlane by the magnitude of dblDist; only blnFlipDir sets the
    ''' side, so -5 and 5 give the same plane. Returns Nothing when objPlane is Nothing or creation
    ''' fails, and renames the plane only when strName is not empty.
    ''' </summary>
    Public Function CreatePlaneAtOffset(ByVal objCadPart As Object, ByVal objPlane As Object,
        ByVal PlaneCI As PartFeaturesALL.PlanesCI, ByVal dblDist As Double,
        ByVal blnFlipDir As Boolean, ByVal strName As String) As Object
        Dim objFeature As Object
        If objPlane Is Nothing Then Return Nothing
        objFeature = Nothing
        objCadPart.ClearSelection()
        objPlane.Select(True)
        objFeature = objCadPart.CreatePlaneAtOffset3(Abs(dblDist), blnFlipDir, False)
        If objFeature Is Nothing Then Return Nothing
        If Not strName = "" Then objFeature.name = strName
        ' BlankRefGeom hides the reference geometry selected at this point, keeping the new plane
        ' out of view.
        objCadPart.BlankRefGeom()
        Return objFeature
    End Function
    ''' <summary>
    ''' Builds a plane through three points taken from rows 0 to 2 of a 3-by-3 array. Each point is
    ''' scaled and has its Y and Z negated before it is drawn in a 3D sketch: a row (10, 5, 2) with
    ''' Scale 0.001 becomes (0.01, -0.005, -0.002). The plane is created only if all three points
    ''' could be selected; otherwise the function returns Nothing.
    ''' </summary>
    Public Function CreatePlaneBy3Points(ByVal objCadPart As Object, ByVal dblPlanePoints As Array,
        ByVal strName As String, ByVal Scale As Double _
        ) As Object
        Dim objFeature As Object
        Dim boolstatus(2) As Boolean
        Dim objPointArray(2) As SketchPoint
        Dim objSelectionMgr As SelectionMgr
        objFeature = Nothing
        Dim selectionData As SelectData
        objSelectionMgr = objCadPart.SelectionManager
        selectionData = objSelectionMgr.CreateSelectData()
        ' The first Insert3DSketch2 opens the 3D sketch and the second call below closes it, so
        ' the points are created in between.
        objCadPart.Insert3DSketch2(True)
        ' SetAddToDB(True) places the points directly at the given coordinates, without snapping
        ' or inference.
        objCadPart.SetAddToDB(True)
        Dim i As Short
        For i = 0 To 2
            objPointArray(i) =
                objCadPart.CreatePoint2((dblPlanePoints(i, 0) * Scale), (-dblPlanePoints(i, 1) * Scale),
                                        (-dblPlanePoints(i, 2) * Scale))
        Next
        objCadPart.Insert3DSketch2(True)
        objCadPart.ClearSelection2(True)
        ' Each point is appended to the selection; a point that failed to create leaves its flag
        ' False, which blocks plane creation.
        If objPointArray(0) IsNot Nothing Then boolstatus(0) = objPointArray(0).Select4(True, selectionData)
        If objPointArray(1) IsNot Nothing Then boolstatus(1) = objPointArray(1).Select4(True, selectionData)
        If objPointArray(2) IsNot Nothing Then boolstatus(2) = objPointArray(2).Select4(True, selectionData)
        If boolstatus(0) And boolstatus(1) And boolstatus(2) Then objFeature = objCadPart.CreatePlaneThru3Points3(True)
        If objFeature IsNot Nothing Then
            SetName(objFeature, strName)
            Dim blnSelected As Boolean
            Dim myModelDoc As ModelDoc2
            Dim objSketchXZ2 As Object
            Dim objSketchAxis2 As Object
            myModelDoc = objCadPart
            ' Selecting the plane by its new name and blanking it hides the plane; any error here
            ' is swallowed, so the created plane is still returned.
            Try
                blnSelected = myModelDoc.Extension.SelectByID2(strName, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
                objCadPart.BlankRefGeom()
            Catch ex As Exception
            End Try
        End If
        Return objFeature
    End Function
#End Region
#Region "Characterizations"
    ''' <summary>
    ''' Returns the factor that converts component dimensions to model units. Only ciM with a
    ''' component measured in inches gives 0.0254, so 2 inches become 0.0508. Every other branch,
    ''' and any unmatched value, gives 0.001, so 25 becomes 0.025.
    ''' </summary>
    Public Function CadScale(ByVal objComponent As Object, ByVal Units As CadUnits) As Double
        Select Case Units
            Case CadUnits.ciM
                If objComponent.Units = ciUnits.Inches Then
                    Return 0.0254
                Else
                    Return 0.001
                End If
            Case CadUnits.ciMM : Return 0.001
            Case CadUnits.ciCM : Return 0.001
            Case CadUnits.ciIN
                If objComponent.Units = ciUnits.Inches Then
                    Return 0.001
                Else
                    Return 0.001
                End If
            Case CadUnits.ciFtIn
                Return 0.001
            Case CadUnits.ciFT
                Return 0.001
        End Select
        Return 0.001
    End Function
#End Region
#Region "Parts"
    ''' <summary>
    ''' Draws tooth profile entities for the component in myAP into the sketch being edited and
    ''' returns a status code. The codes are: 0 success, 1 no active part sketch, 3 unsupported
    ''' component type, 4 a configuration with the part's name already exists, 91 no configuration
    ''' names, 99 failure for spur or spline, 98 sprocket, 97 bevel. intOption is used only for
    ''' bevel gears, where it picks the sweep sketch.
    ''' </summary>
    Public Function CreateToothEntitiesOnly(ByVal myAP As AssyPosition, ByVal intOption As Short) As Short
        Dim boolstatus As Boolean
        Dim longstatus As Integer, longwarnings As Integer
        Dim objFeature As Object
        Dim strSketch1 As String
        Dim swApp As SldWorks.SldWorks
        Dim swModel As Object
        Dim swPartDoc As Object
        Dim vPartDocTitle As Object
        Dim vPartConfigNames As String()
        Dim strDefault As String
        Dim strPartConfigName As String
        swApp = GetCAD()
        swModel = Nothing
        ' swModel is filled ByRef with the active part document; the returned object is its open
        ' sketch, which DrawSketch draws into.
        Dim objCadPart As Object = GetOpenSketch(swModel)
        ' This return comes before SaveStates, so there is nothing to restore.
        If objCadPart Is Nothing Then Return 1
        Dim objComponent As Object = myAP.objComponent
        Dim Scale As Double = CadScale(objComponent, CadUnits.ciM)
        Dim blnDrewHelicalSketches As Boolean
        blnDrewHelicalSketches = False
        Default1.blnDoNotRecalculate = False
        ' myPart supplies the computed entities and sketch names used by every branch below.
        Dim myPart As PartFeaturesALL = objComponent.PartCAD(myAP, False)
        swPartDoc = swApp.ActiveDoc
        ' SaveStates runs before any drawing; each branch calls RestoreStates both on success and
        ' in its Catch, so settings are put back on every path after this point.
        SaveStates(swApp, swModel, blnDrewHelicalSketches)
        If TypeOf objComponent Is Spur Then
            Dim mySpur As Spur = objComponent
            Try
                ' A helix angle above 0.01 counts as helical; the helical tooth entities are
                ' drawn, but the sketch name passed is still the extrude tooth's.
                If mySpur.dblHelicalAngle > 0.01 Then
                    myPart.HelicalGearTooth.SketchCI.SketchName = "SketchHelix" & mySpur.strName
                    objCadPart = DrawSketch(swModel,
                                            myPart.HelicalGearTooth.SketchCI.Entities,
                                      PartFeaturesALL.PlanesCI.ciSideBySide, objCadPart, Nothing,
                                      myPart.SketchExtrudeTooth.SketchCI.SketchName, Nothing, Scale)
                Else
                    objCadPart = DrawSketch(swModel,
                                          myPart.SketchExtrudeTooth.SketchCI.Entities,
                                      PartFeaturesALL.PlanesCI.ciSideBySide, objCadPart, Nothing,
                                      myPart.SketchExtrudeTooth.SketchCI.SketchName, Nothing, Scale)
                End If
                ReBuildPart(swApp, swModel)
                RestoreStates(swApp, swModel)
                vPartConfigNames = swPartDoc.GetConfigurationNames()
                If vPartConfigNames Is Nothing Then Return 91
                ' Returning 4 skips adding the configuration and, for helical spurs, skips
                ' building the helix.
                For Each strPartConfigName In vPartConfigNames
                    If myPart.PartName = strPartConfigName Then Return 4
                Next strPartConfigName
                strDefault = "Default"
                swConfigMgr = swPartDoc.ConfigurationManager
                ' Adds a configuration named after the part with "Default" as its parent;
                ' swConfigMgr, swConfig and objCustPropMgr are not local, so other code in the
                ' module sees their values.
                swConfig = swConfigMgr.AddConfiguration(myPart.PartName, "Created by DraviRix", myPart.PartName,
                                                        0,
                                                        strDefault, "This is used for annotating the individual component.")
                swConfig = swConfigMgr.ActiveConfiguration
                objCustPropMgr = swConfig.CustomPropertyManager ' Get the custom property manager for the active configuration
                ' carry the custom properties of the parent component to the child part
                ProcessCustomProperty(objComponent, swPartDoc, "", "", "NEW")
            Catch ex As Exception
                RestoreStates(swApp, swModel)
                CreateToothEntitiesOnly = 99
                Return CreateToothEntitiesOnly
            End Try
            ' This runs outside the Try, so an exception from CreateHelix reaches the caller
            ' instead of producing 99.
            If mySpur.dblHelicalAngle > 0.01 Then
                Dim objFeatureLeft As Object = Nothing
                Dim colHelixEntities As Collection
                Dim myHelix As HelixCI
                ' The helix parameters come from a new PartCAD call rather than from myPart.
                myHelix = mySpur.PartCAD(myAP, False).HelicalGearTooth
                colHelixEntities = CreateHelix(swModel, objCadPart, myHelix.dblHelixDiameter,
                                             myHelix.dblYc, 1, myHelix.StartPlane,
                                             myHelix.dblPlaneOffset, myHelix.HelixPlane, myHelix.HelixPlaneName,
                                             myHelix.dblWormLead, myHelix.Reversed, myHelix.Clockwise, myHelix.FlipPlaneDirection,
                                             myHelix.SketchName, myHelix.HelixName,
                                             objFeatureLeft, Scale)
                myHelix = Nothing
            End If
        ElseIf TypeOf objComponent Is SplineExternal Then
            Try
                Dim spli As SplineExternal = objComponent
                objCadPart = DrawSketch(swModel, myPart.SketchExtrudeTooth.SketchCI.Entities,
                                      PartFeaturesALL.PlanesCI.ciSideBySide, objCadPart, Nothing,
                        myPart.SketchExtrudeTooth.SketchCI.SketchName, Nothing, Scale)
                ReBuildPart(swApp, swModel)
                RestoreStates(swApp, swModel)
                vPartConfigNames = swPartDoc.GetConfigurationNames()
                If vPartConfigNames Is Nothing Then Return 91
                For Each strPartConfigName In vPartConfigNames
                    If myPart.PartName = strPartConfigName Then Return 4
                Next strPartConfigName
                strDefault = "Default"
                swConfigMgr = swPartDoc.ConfigurationManager
                swConfig = swConfigMgr.AddConfiguration(myPart.PartName, "Created by DraviRix", myPart.PartName,
                                                        0,
                                                        strDefault, "This is used for annotating the individual component.")
                swConfig = swConfigMgr.ActiveConfiguration
                objCustPropMgr = swConfig.CustomPropertyManager ' Get the custom property manager for the active configuration
                ' carry the custom properties of the parent component to the child part
                ProcessCustomProperty(objComponent, swPartDoc, "", "", "NEW")
            Catch ex As Exception
                RestoreStates(swApp, swModel)
                CreateToothEntitiesOnly = 99
                Return CreateToothEntitiesOnly
            End Try
        ElseIf TypeOf objComponent Is SplineInternal Then
            Try
                Dim spli As SplineInternal = objComponent
                objCadPart = DrawSketch(swModel,
                                        myPart.SketchExtrudeTooth.SketchCI.Entities,
                                      PartFeaturesALL.PlanesCI.ciSideBySide, objCadPart, Nothing,
                      myPart.SketchExtrudeTooth.SketchCI.SketchName, Nothing, Scale)
                ReBuildPart(swApp, swModel)
                RestoreStates(swApp, swModel)
                vPartConfigNames = swPartDoc.GetConfigurationNames()
                If vPartConfigNames Is Nothing Then Return 91
                For Each strPartConfigName In vPartConfigNames
                    If myPart.PartName = strPartConfigName Then Return 4
                Next strPartConfigName
                strDefault = "Default"
                swConfigMgr = swPartDoc.ConfigurationManager
                swConfig = swConfigMgr.AddConfiguration(myPart.PartName, "Created by DraviRix", myPart.PartName,
                                                        0,
                                                        strDefault, "This is used for annotating the individual component.")
                swConfig = swConfigMgr.ActiveConfiguration
                objCustPropMgr = swConfig.CustomPropertyManager ' Get the custom property manager for the active configuration
                ' carry the custom properties of the parent component to the child part
                ProcessCustomProperty(objComponent, swPartDoc, "", "", "NEW")
            Catch ex As Exception
                RestoreStates(swApp, swModel)
                CreateToothEntitiesOnly = 99
                Return CreateToothEntitiesOnly
            End Try
        ElseIf TypeOf objComponent Is Sprocket Then
            Try
                objCadPart = DrawSketch(swModel, myPart.SketchExtrudeTooth.SketchCI.Entities,
                                      PartFeaturesALL.PlanesCI.ciSideBySide, objCadPart, Nothing,
                      myPart.SketchExtrudeTooth.SketchCI.SketchName, Nothing, Scale)
                ' Sprocket and bevel sketches are only drawn; they get no rebuild, configuration
                ' or property step.
                RestoreStates(swApp, swModel)
            Catch ex As Exception
                RestoreStates(swApp, swModel)
                CreateToothEntitiesOnly = 98
                Return CreateToothEntitiesOnly
            End Try
        ElseIf TypeOf objComponent Is Bevel Then
            Try
                ' SketchesCI(intOption) picks the sweep sketch, placed as drawn and with an empty
                ' sketch name.
                objCadPart = DrawSketch(swModel,
                                        myPart.Sweep.SketchesCI(intOption).Entities,
                                      PartFeaturesALL.PlanesCI.ciAsDrawn, objCadPart, Nothing,
                        "",
                        Nothing, Scale)
                RestoreStates(swApp, swModel)
            Catch ex As Exception
                RestoreStates(swApp, swModel)
                CreateToothEntitiesOnly = 97
                Return CreateToothEntitiesOnly
            End Try
        Else
            RestoreStates(swApp, swModel)
            CreateToothEntitiesOnly = 3
            Return CreateToothEntitiesOnly
        End If

        CreateToothEntitiesOnly = 0
    End Function
    ''' <summary>
    ''' Returns the sketch open for editing in the active part document and passes that document
    ''' back through objCadPartRET. When another document type is active, it clears objCadPartRET
    ''' and returns Nothing; when no application is found, objCadPartRET keeps its incoming value.
    ''' </summary>
    Public Function GetOpenSketch(ByRef objCadPartRET As Object) As Object

        Dim swApp As SldWorks.SldWorks
        swApp = GetCAD()
        If swApp Is Nothing Then Return Nothing
        Dim swModel As Object
        swModel = swApp.ActiveDoc
        If TypeOf swModel Is PartDoc Then
            objCadPartRET = swModel
            ' GetActiveSketch2 yields Nothing when no sketch is being edited, which the caller
            ' reports as status 1.
            Dim swsketch As Sketch = objCadPartRET.GetActiveSketch2
            Return swsketch
        Else
            objCadPartRET = Nothing : Return Nothing
        End If

    End Function
#End Region
End Module
End Namespace
