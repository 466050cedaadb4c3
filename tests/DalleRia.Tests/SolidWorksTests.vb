Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports DalleRia
Imports DraviRix

''' <summary>
''' DraviRix's frmCreateModels and CadRoutines build the default designs in the SolidWorks stand-in.
''' The dialog's Load refuses without a licence, so its job routines are called directly, as its buttons call them.
''' Message boxes the jobs show are closed and their texts kept (m_colMessages), so a test fails instead of waiting.
''' </summary>
<Collection("Default designs")>
Public Class SolidWorksTests
    Implements IDisposable

    Private ReadOnly m_strDir As String = Path.Combine(Path.GetTempPath(), "swtest" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Private ReadOnly m_objMessages As New MessageBoxCatcher
    Private ReadOnly m_colMessages As List(Of String) = m_objMessages.Texts
    Private ReadOnly m_objStart As ProgramStart

    Public Sub New(ByVal objStart As ProgramStart)
        m_objStart = objStart
        If DalleRia.DefaultGTX.objSpurAssy.colAssyPositions.Count = 0 Then DalleRia.DefaultGTX.CreateAssemblies()
        Directory.CreateDirectory(m_strDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objMessages.Dispose()
        With DalleRia.DefaultGTX.objSpurAssy
            .strFullAssyName = "SpurAssembly01"
            .strAssyPath = ""
        End With
        DalleRia.DefaultGTX.objSpurGear1.strPath = "File Not Saved" : DalleRia.DefaultGTX.objSpurGear2.strPath = "File Not Saved"
        Directory.Delete(m_strDir, True)
    End Sub

    ''' <summary>Makes objC the active component as the input window does, and opens the dialog (not shown).</summary>
    Private Shared Function Dialog(ByVal objC As Object, ByVal ap As DraviRixSE.AssyPosition) As DraviRix.frmCreateModels
        DalleRia.Default1.objActiveComponent = objC
        DalleRia.Default1.objActivePosition = ap
        DalleRia.DefaultGTX.objDraviRix.grdData.SelectedObject = objC
        Return New DraviRix.frmCreateModels
    End Function

    Private Shared Sub ClickCreate(ByVal frm As DraviRix.frmCreateModels)
        GetType(DraviRix.frmCreateModels).GetMethod("OK_Button_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm.btnOK, EventArgs.Empty})
    End Sub

    ''' <summary>A click on a menu item of the input window: its handler runs.</summary>
    Private Shared Sub ClickMenu(ByVal strHandler As String)
        GetType(Form1).GetMethod(strHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(DalleRia.My.MyProject.Forms.Form1, {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function CAD() As SldWorks.SldWorks
        Return DraviRix.CadRoutines.GetCAD()
    End Function

    ''' <summary>The text the stand-in writes for its active document.</summary>
    Private Function ActiveText(ByVal strName As String) As String
        Dim strFile As String = Path.Combine(m_strDir, strName)
        CAD().ActiveDoc.SaveAs2(strFile, 0, False, True)
        Return File.ReadAllText(strFile)
    End Function

    ''' <summary>Value of "parameter NAME=VALUE" in a stand-in text.</summary>
    Private Shared Function Parameter(ByVal strText As String, ByVal strName As String) As Double
        For Each strLine As String In strText.Split({vbCrLf}, StringSplitOptions.None)
            If strLine.StartsWith("parameter " & strName & "=") Then Return Double.Parse(strLine.Substring(strLine.IndexOf("="c) + 1), Globalization.CultureInfo.InvariantCulture)
        Next
        Throw New Xunit.Sdk.XunitException("no parameter " & strName)
    End Function

    ''' <summary>The designs as a fresh start leaves them: what other tests changed since counts as unchanged.</summary>
    Private Sub FreshStart()
        For Each c As Object In DalleRia.Default1.colGears
            If Not m_objStart.ChangedAtStart.Contains(c) Then c.IsDirty = False
        Next
    End Sub

    ''' <summary>Saves the spur design through the input window's save.</summary>
    Private Sub SaveSpurDesign()
        DalleRia.Default1.objAssemblyDraviRix = DalleRia.DefaultGTX.objSpurAssy
        Dim f1 As Form1 = DalleRia.My.MyProject.Forms.Form1
        GetType(Form1).GetMethod("SaveAssembly", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f1, {Path.Combine(m_strDir, "SpurAssembly01.gtx")})
    End Sub

    ''' <summary>Runs the dialog's create-all with the assembly (existing parts rebuilt); parts go to folder & "\" & name.</summary>
    Private Sub CreateSpurAssembly()
        Dim strPath As String = DalleRia.DefaultGTX.objSpurGear1.strPath
        DalleRia.DefaultGTX.objSpurGear1.strPath = m_strDir & "/"
        DalleRia.DefaultGTX.objSpurGear2.strPath = m_strDir & "/"
        Try
            Dim frm As DraviRix.frmCreateModels = Dialog(DalleRia.DefaultGTX.objSpurGear1, DalleRia.DefaultGTX.objAPSpurGear1)
            frm.optCreateAll.Checked = True
            frm.cboModelCreate.SelectedIndex = 1
            ClickCreate(frm)
        Finally
            DalleRia.DefaultGTX.objSpurGear1.strPath = strPath
            DalleRia.DefaultGTX.objSpurGear2.strPath = strPath
        End Try
    End Sub

    <Fact>
    Public Sub ActiveComponentBuildsTheSpurPart()
        Dim sp As Spur = DalleRia.DefaultGTX.objSpurGear1
        Dim frm As DraviRix.frmCreateModels = Dialog(sp, DalleRia.DefaultGTX.objAPSpurGear1)

        ' Nothing is made while the grid holds no component.
        DalleRia.DefaultGTX.objDraviRix.grdData.SelectedObject = DalleRia.Default1.objOptions
        Assert.False(frm.CreateActiveComponent(sp, DalleRia.DefaultGTX.objAPSpurGear1, ""))

        DalleRia.DefaultGTX.objDraviRix.grdData.SelectedObject = sp
        Assert.True(frm.CreateActiveComponent(sp, DalleRia.DefaultGTX.objAPSpurGear1, ""))
        Assert.Empty(m_colMessages)
        Dim strText As String = ActiveText("active.SLDPRT")
        ' 18 teeth of diametral pitch 10: major diameter (18 + 2) / 10 = 2 in, teeth 360/18 = 20 degrees apart.
        Assert.Contains("feature SpurGear1 revolve ", strText)
        Assert.Contains("circular-pattern count=18 spacing=0.34906585 ", strText)
        Assert.Equal(2 / 2 * 0.0254, Parameter(strText, "OutsideRadius@SketchRevolveSpurGear1"), 9)
        Assert.Equal(0.5 / 2 * 0.0254, Parameter(strText, "BoreRadius@BoreRevolveSketch"), 9)
        Assert.Contains("configuration SpurGear1 ", strText)
        Assert.Contains("  property Number of Teeth=18", strText)
    End Sub

    <Fact>
    Public Sub CreateAllModelsBuildsAPartPerComponent()
        DalleRia.Default1.objAssemblyDraviRix = DalleRia.DefaultGTX.objSpurAssy
        Dim frm As DraviRix.frmCreateModels = Dialog(DalleRia.DefaultGTX.objSpurGear1, DalleRia.DefaultGTX.objAPSpurGear1)
        frm.optCreateAllModels.Checked = True
        ClickCreate(frm)
        Assert.Empty(m_colMessages)

        ' Parts are left open, the last one active: the 28-tooth gear, then the 18-tooth pinion.
        Dim strGear As String = ActiveText("gear.SLDPRT")
        Assert.Contains("configuration SpurGear2 ", strGear)
        Assert.Contains("circular-pattern count=28 ", strGear)
        CAD().CloseDoc(Path.Combine(m_strDir, "gear.SLDPRT"))
        Dim strPinion As String = ActiveText("pinion.SLDPRT")
        Assert.Contains("configuration SpurGear1 ", strPinion)
        Assert.Contains("circular-pattern count=18 ", strPinion)
    End Sub

    <Fact>
    Public Sub CreateAllBuildsTheAssemblyWithMates()
        ' A fresh start, the spur design saved to a folder.
        FreshStart()
        SaveSpurDesign()
        CreateSpurAssembly()
        Assert.Empty(m_colMessages)

        Assert.Contains("circular-pattern count=18 ", File.ReadAllText(m_strDir & "/\SpurGear1.SLDPRT"))
        ' 28 teeth: major diameter (28 + 2) / 10 = 3 in.
        Assert.Equal(3 / 2 * 0.0254, Parameter(File.ReadAllText(m_strDir & "/\SpurGear2.SLDPRT"), "OutsideRadius@SketchRevolveSpurGear2"), 9)
        Dim strAssy As String = File.ReadAllText(m_strDir & "/\SpurAssembly01.SLDASM")
        Assert.Contains("feature SpurGear1-1 component ", strAssy)
        Assert.Contains("feature SpurGear2-1 component ", strAssy)
        ' The gear sits at the centre distance (18 + 28) / (2 x 10) = 2.3 in and turns 18:28 against the pinion.
        Assert.Contains("swMateDISTANCE align=0 distance=0.05842 ", strAssy)
        Assert.Matches("swMateGEAR .* ratio=0\.028:0\.018 .*between Axis1@SpurGear2-1@SpurAssembly01 \+ Axis1@SpurGear1-1@SpurAssembly01", strAssy)
    End Sub

    <Fact>
    Public Sub CreateAllNeedsASavedDesign()
        Dim assy As AssemblyGTX = DalleRia.DefaultGTX.objSpurAssy
        ' A changed component: the user is asked to save, nothing is built.
        FreshStart()
        SaveSpurDesign()
        DalleRia.DefaultGTX.objSpurGear2.IsDirty = True
        CreateSpurAssembly()
        Assert.Equal(1, m_colMessages.Count)
        Assert.Contains("need to be saved", m_colMessages(0))
        Assert.False(File.Exists(m_strDir & "/\SpurGear1.SLDPRT"))

        ' A design never saved to a folder.
        m_colMessages.Clear()
        DalleRia.DefaultGTX.objSpurGear2.IsDirty = False
        assy.strFullAssyName = "SpurAssembly01"
        CreateSpurAssembly()
        Assert.Equal({"Please save the DraviRix assembly before modeling in CAD."}, m_colMessages)
        Assert.Empty(Directory.GetFiles(m_strDir, "*.SLD*"))
    End Sub

    <Fact>
    Public Sub AssemblyStartsFromTheOptionsTemplateOrTheDefault()
        Dim objOptions As Options = DalleRia.Default1.objOptions
        Dim strOld As String = objOptions.strTemplateFileAssembly
        Try
            ' No template in the options: SolidWorks' default one.
            objOptions.strTemplateFileAssembly = ""
            Assert.IsType(Of SldWorks.AssemblyDoc)(DraviRix.CadRoutines.StartNewAssembly(CAD(), "in"))
            Assert.Empty(m_colMessages)
            ' The user's template file.
            objOptions.strTemplateFileAssembly = Path.Combine(m_strDir, "Gears.asmdot")
            File.WriteAllText(objOptions.strTemplateFileAssembly, "")
            Assert.IsType(Of SldWorks.AssemblyDoc)(DraviRix.CadRoutines.StartNewAssembly(CAD(), "in"))
            Assert.Empty(m_colMessages)
            ' A template file that is gone: the user is told, and the default one is used.
            objOptions.strTemplateFileAssembly = Path.Combine(m_strDir, "Gone.asmdot")
            Assert.IsType(Of SldWorks.AssemblyDoc)(DraviRix.CadRoutines.StartNewAssembly(CAD(), "in"))
            Assert.Equal({"Can not find user specified template, attempting to use default template."}, m_colMessages)
        Finally
            objOptions.strTemplateFileAssembly = strOld
        End Try
    End Sub

    <Fact>
    Public Sub ToothEntitiesGoIntoTheOpenSketch()
        Dim frm As DraviRix.frmCreateModels = Dialog(DalleRia.DefaultGTX.objSpurGear1, DalleRia.DefaultGTX.objAPSpurGear1)
        Dim sw As SldWorks.SldWorks = CAD()
        Dim doc As SldWorks.PartDoc = sw.NewDocument(sw.GetDocumentTemplate(1, "", 0, 0, 0), 0, 0, 0)
        ' The cmdSketch button's routine, with the text Load gives the button.
        frm.CreateToothOnly("Insert Tooth Cut Entities")
        doc.SelectByID("Front Plane", "PLANE", 0, 0, 0)
        doc.InsertSketch2(True)
        frm.CreateToothOnly("Insert Tooth Cut Entities")
        ' A second time the component's configuration is there already.
        frm.CreateToothOnly("Insert Tooth Cut Entities")
        Assert.Equal({"The CAD document must have an active sketch to create the tooth cut entities.",
                      "The tooth cut entities were created.",
                      "The CAD document has a configuration with the DraviRix component name.  Delete the configuration or rename the component."}, m_colMessages)

        Dim strText As String = ActiveText("tooth.SLDPRT")
        Assert.Contains("feature SketchToothSpurGear1 sketch on Front Plane", strText)
        Assert.Contains(vbCrLf & "  arc center ", strText)
        Assert.Contains("configuration SpurGear1 ", strText)
    End Sub

    <Fact>
    Public Sub WormWheelCavityIsCutByTheHob()
        Dim ws As WormGearSet = DalleRia.DefaultGTX.objWorm01
        Dialog(ws, DalleRia.DefaultGTX.objAPWorm01)
        Dim enmOld As WormGearSet.CutMethod = ws.Wheel_Cut_Method
        ws.Wheel_Cut_Method = WormGearSet.CutMethod.Cavity
        Try
            Assert.True(DraviRix.CadRoutines.CreateAdvanceWormGearRev1(ws, DalleRia.DefaultGTX.objAPWorm01, "", m_strDir & "/"))
        Finally
            ws.Wheel_Cut_Method = enmOld
        End Try
        Assert.Empty(m_colMessages)
        Assert.Contains("feature WormHelix_hob helix ", File.ReadAllText(m_strDir & "/\Cutter.SLDPRT"))
        ' The wheel is left active; its cavity is cut by 20 copies of the cutter (High precision).
        Dim strWheel As String = ActiveText("wheel.SLDPRT")
        ' The wheel's pitch diameter, not the diametral pitch, is its Pitch Diameter Gear property.
        Assert.Contains("  property Pitch Diameter Gear=" & ws.Diameter_Pitch_Gear & vbCrLf, strWheel)
        Assert.Contains("feature Worm01_wheel revolve ", strWheel)
        Assert.Matches("feature HobSide1 cavity of Cutter-1@InterimAssy( \+ Cutter-\d+@InterimAssy){19}" & vbCrLf, strWheel)
        ' The cut and its copy half a turn round, then that pair for each of the 60 tooth spaces about the wheel's axis.
        Assert.Matches("feature HobSide2 circular-pattern count=2 spacing=3.141592654 of Axis2\(mark 1\) \+ HobSide1\(mark 4\)", strWheel)
        Assert.Matches("feature PatternWorm01 circular-pattern count=60 .*of Axis1 \+ HobSide2\(mark 4\)", strWheel)
    End Sub

    ''' <summary>A new drawing in the stand-in with its view active, as the note jobs want it open.</summary>
    Private Shared Sub NewDrawing()
        Dim sw As SldWorks.SldWorks = CAD()
        sw.NewDocument(sw.GetDocumentTemplate(3, "", 0, 0, 0), 0, 0, 0)
    End Sub

    <Fact>
    Public Sub GearAndSplineNotesGiveTheirTables()
        ' The gear of the spur pair, then the internal spline of the spline joint, each the active position of its tab.
        Try
            NewDrawing()
            ' With no active position the note routines place nothing and do not fail.
            DalleRia.Default1.objActivePosition = Nothing
            DraviRix.CadRoutines.InsertAnnotationsGearAssemblyNote(False)
            DraviRix.CadRoutines.InsertAnnotationsSplineAssembly(False)
            Dialog(DalleRia.DefaultGTX.objSpurGear2, DalleRia.DefaultGTX.objAPSpurGear2)
            DraviRix.CadRoutines.InsertAnnotationsGearAssemblyNote(False)
            DalleRia.Default1.objAssemblyDraviRix = DalleRia.DefaultGTX.objSplineAssy
            Dialog(DalleRia.DefaultGTX.objSplineINT, DalleRia.DefaultGTX.objAPSplineINT)
            DraviRix.CadRoutines.InsertAnnotationsSplineAssembly(False)
        Finally
            DalleRia.Default1.objAssemblyDraviRix = DalleRia.DefaultGTX.objSpurAssy
        End Try
        Assert.Empty(m_colMessages)
        Dim strText As String = ActiveText("notes.SLDDRW")
        ' Label and values side by side: the pinion's 18 teeth against the gear's 28.
        Assert.Contains("table rows=11 columns=2", strText)
        Assert.Matches("(?i)  number of teeth:\t18 +28\r\n", strText)
        Assert.Contains("table rows=8 columns=2", strText)
        Assert.Matches("(?i)  spline:\tINTERNAL +EXTERNAL\r\n", strText)
    End Sub

    <Fact>
    Public Sub DxfTeethHaveTheirFlanks()
        Dim strFile As String = Path.Combine(m_strDir, "teeth.dxf")
        Dim enmTooth = DalleRia.Default1.objOptions.Tooth_Creation
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim dlg As SaveFileDialog = DalleRia.DefaultGTX.objDraviRix.SaveFileDialog1
        ' The save dialog gets the file name typed and Save pressed.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 Dim cbo As ComboBox = GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg)
                                 If cbo Is Nothing OrElse cbo.FindForm() Is Nothing OrElse Not cbo.FindForm().Visible Then Exit Sub
                                 tmr.Stop()
                                 cbo.Text = strFile
                                 CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dlg), Button).PerformClick()
                             End Sub
        Try
            DalleRia.Default1.objOptions.Tooth_Creation = Options.enmToothCreation.With_Arcs
            Dialog(DalleRia.DefaultGTX.objSpurGear1, DalleRia.DefaultGTX.objAPSpurGear1)
            tmr.Start()
            ClickMenu("mnuToolsSolidWorksDXFTeeth_Click")
        Finally
            tmr.Dispose()
            DalleRia.Default1.objOptions.Tooth_Creation = enmTooth
        End Try
        ' 18 teeth, each its tip arc and the arcs of its flank.
        Dim intArcs As Integer = File.ReadAllLines(strFile).Count(Function(l) l = "ARC")
        Assert.Equal(0, intArcs Mod 18)
        Assert.True(intArcs > 18 * 2, intArcs & " arcs")
    End Sub

    <Fact>
    Public Sub AnnotationsOfTheSelectedAnnotationGiveTheTable()
        Dialog(DalleRia.DefaultGTX.objSpurGear1, DalleRia.DefaultGTX.objAPSpurGear1)
        NewDrawing()
        ' CAD > Annotation Selector puts the pinion's annotation in the grid; then Tools > SolidWorks annotations.
        ClickMenu("mnuToolsAnnotationSelector_Click")
        Assert.Same(DalleRia.DefaultGTX.objSpurGear1.Annotation, DalleRia.DefaultGTX.objDraviRix.grdData.SelectedObject)
        ClickMenu("mnuToolsSolidWorksAnnotations_Click")
        Assert.Empty(m_colMessages)
        Assert.Matches("(?i)  number of teeth:?\t\$PRPSHEET:""Number of Teeth""\r\n", ActiveText("annotations.SLDDRW"))
    End Sub

    <Fact>
    Public Sub PlanetsAreMatedOnTheCarrierPlateAxes()
        ' The plate templates are opened beside the running program, the runner's folder here.
        Dim strTemplates As String = Path.Combine(Application.StartupPath, "Documents", "SolidWorks files")
        Dim blnCopied As Boolean = Not Directory.Exists(strTemplates)
        Directory.CreateDirectory(strTemplates)
        For Each strFile As String In Directory.GetFiles(Path.Combine(Path.GetDirectoryName(GetType(frmDalnoNex).Assembly.Location), "Documents", "SolidWorks files"))
            File.Copy(strFile, Path.Combine(strTemplates, Path.GetFileName(strFile)), True)
        Next
        Dim objAssy As AssemblyGTX = DalleRia.DefaultGTX.objSpurAssy
        Dim objPC As PlanetCarrier = DalleRia.DefaultGTX.objPlanetCarrier
        Dim apCarrier As DraviRixSE.AssyPosition = DalleRia.DefaultGTX.objAPPlanetCarrier
        Dim enmType = DalleRia.DefaultGTX.objAPSpurGear2.Gear_Type, enmMode = objAssy.PlanetMode, intPlanets As Integer = objAssy.intPlanets, strCarrier As String = apCarrier.strComponentName
        Dim strGear As String = Path.Combine(m_strDir, "SpurGear2.SLDPRT"), strPlate As String = ""
        ' Four planets (the gear of the pair) round the sun, on a carrier.
        apCarrier.strComponentName = objPC.strName
        DalleRia.Default1.colGears.Add(objPC)
        objAssy.PlanetMode = Options.PlanetMode.Figure_1
        objAssy.intPlanets = 4
        DalleRia.DefaultGTX.objAPSpurGear2.Gear_Type = Spur.GearType.Revolving_Driver
        DalleRia.DefaultGTX.objSpurGear1.strPath = m_strDir & "/"
        Try
            Dialog(DalleRia.DefaultGTX.objSpurGear1, DalleRia.DefaultGTX.objAPSpurGear1).ModifyCarrierPlate(CAD(), Nothing, "", DalleRia.DefaultGTX.objSpurGear1, objPC, DalleRia.DefaultGTX.objAPSpurGear1, 0.0254, strPlate)
            DraviRix.CadRoutines.CreatePartInCad(DalleRia.DefaultGTX.objSpurGear2, DalleRia.DefaultGTX.objAPSpurGear2, strGear, 0)
            Dim objCadAssy As Object = DraviRix.CadRoutines.StartNewAssembly(CAD(), "in")
            DraviRix.CadRoutines.SaveCadAssembly(objCadAssy, Path.Combine(m_strDir, "Planets"))
            DraviRix.CadRoutines.AddComponentToAssembly(CAD(), objCadAssy, Path.Combine(m_strDir, strPlate & ".SLDPRT"), "Default", 0, 0, 0, 0, "Z"c)
            For k As Integer = 1 To 4
                DraviRix.CadRoutines.AddComponentToAssembly(CAD(), objCadAssy, strGear, "Default", 0, 0, 0, 0, "Z"c)
            Next
            DraviRix.CadRoutines.AddCadPlanet1ToCarrierMate(objCadAssy, 0, DalleRia.DefaultGTX.objAPSpurGear2, "Planets", apCarrier, "-1@Planets")
            ' A face 10 mm behind the assembly front plane is held at that distance.
            DraviRix.CadRoutines.AddCadMateToOrigin(objCadAssy, Nothing, "SpurGear2", "-4@Planets", -0.01)
        Finally
            DalleRia.DefaultGTX.objSpurGear1.strPath = ""
            DalleRia.DefaultGTX.objAPSpurGear2.Gear_Type = enmType
            objAssy.intPlanets = intPlanets
            objAssy.PlanetMode = enmMode
            DalleRia.Default1.colGears.Remove(DalleRia.Default1.colGears.Count)
            apCarrier.strComponentName = strCarrier
            If blnCopied Then Directory.Delete(strTemplates, True)
        End Try
        Assert.Empty(m_colMessages)
        ' Planet k on the plate's axis k + 1.
        Dim strText As String = ActiveText("planets.SLDASM")
        For k As Integer = 1 To 4
            Assert.Contains($"between Axis1@SpurGear2-{k}@Planets + Axis{k + 1}@Planet_Carrier-1@Planets" & vbCrLf, strText)
        Next
        Assert.Contains("swMateDISTANCE align=0 distance=0.01 ratio=1:1 angle=0 between Front Plane@SpurGear2-4@Planets + Front Plane" & vbCrLf, strText)
    End Sub
End Class
