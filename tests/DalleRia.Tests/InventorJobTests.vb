Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Xunit
Imports DalleRia
Imports DraviRixSE

''' <summary>
''' The Inventor jobs on the default designs: the tooth cut into the active sketch, the carrier
''' plate from its template, editing a part, the XY and XYZ files and the annotation note. Each job runs
''' through the routine its menu or button calls; what the Inventor stand-in saves or the file written is
''' read back. Message boxes are answered (OK, or the answer a test queues) and their texts kept.
''' </summary>
<Collection("Default designs")>
Public Class InventorJobTests
    Implements IDisposable

    Private ReadOnly m_strDir As String = Path.Combine(Path.GetTempPath(), "tinv" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Private ReadOnly m_strTemplate As String = Default1.objOptions.strTemplateFilePart
    Private ReadOnly m_intTab As Short = DefaultGTX.tabDalnoNexSelectedIndex
    Private ReadOnly m_colMessages As New List(Of String)
    Private ReadOnly m_colAnswers As New Queue(Of String)
    Private WithEvents m_tmrMessages As New Timer With {.Interval = 50}
    Private ReadOnly m_objCad As Inventor.Application
    ''' <summary>The file name the next save dialog gets, or "".</summary>
    Private m_strSaveAs As String = ""

    Public Sub New()
        Directory.CreateDirectory(m_strDir)
        Dim strTemplate As String = Path.Combine(m_strDir, "Standard.ipt")
        File.WriteAllText(strTemplate, "")
        Default1.objOptions.strTemplateFilePart = strTemplate
        m_tmrMessages.Start()
        m_objCad = CadRoutines.GetCAD()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_tmrMessages.Dispose()
        Default1.objOptions.strTemplateFilePart = m_strTemplate
        DefaultGTX.tabDalnoNexSelectedIndex = m_intTab
        Directory.Delete(m_strDir, True)
    End Sub

    ''' <summary>Answers each open message box: the next queued button text, else its first button.</summary>
    Private Sub AnswerMessages(sender As Object, e As EventArgs) Handles m_tmrMessages.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name <> "MessageBoxForm" Then Continue For
            Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            m_colMessages.Add(If(fi Is Nothing, f.Text, CStr(fi.GetValue(f))))
            Dim strAnswer As String = If(m_colAnswers.Count > 0, m_colAnswers.Dequeue(), "")
            Dim colButtons = f.Controls.OfType(Of Button)().OrderBy(Function(b) b.Left).ToList()
            Dim btn As Button = colButtons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = strAnswer)
            If btn Is Nothing AndAlso colButtons.Count > 0 Then btn = colButtons(0)
            If btn IsNot Nothing Then btn.PerformClick() Else f.Close()
        Next
        ' The DXF choice: the pinion only, as lines or arcs as the dialog offers.
        For Each f As frmDXF In Application.OpenForms.OfType(Of frmDXF).ToList()
            If Not f.Visible Then Continue For
            f.chkGear.Checked = False
            f.btnOK.PerformClick()
        Next
        ' The save dialog of the graphics window: the file name is typed and Save pressed.
        Dim dlg As SaveFileDialog = DefaultGTX.objDraviRix.SaveFileDialog1
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim cbo As ComboBox = GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg)
        If m_strSaveAs <> "" AndAlso cbo IsNot Nothing AndAlso cbo.FindForm() IsNot Nothing AndAlso cbo.FindForm().Visible Then
            cbo.Text = m_strSaveAs
            m_strSaveAs = ""
            CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dlg), Button).PerformClick()
        End If
    End Sub

    ''' <summary>Saves the document as the stand-in's text and reads it back.</summary>
    Private Function Saved(ByVal objDoc As Inventor.Document, ByVal strName As String) As String
        Dim strFile As String = Path.Combine(m_strDir, strName)
        objDoc.SaveAs(strFile, True)
        Return File.ReadAllText(strFile)
    End Function

    Private Shared Function Prop(ByVal strText As String, ByVal strName As String) As String
        Dim m As Match = Regex.Match(strText, "property \S+ " & Regex.Escape(strName) & "=(.*)\r\n")
        Assert.True(m.Success, strName & " missing")
        Return m.Groups(1).Value
    End Function

    Private Shared Function Dimension(ByVal strText As String, ByVal strName As String) As Double
        Dim m As Match = Regex.Match(strText, "  dimension " & Regex.Escape(strName) & "=(\S+)")
        Assert.True(m.Success, strName & " missing")
        Return Val(m.Groups(1).Value)
    End Function

    <Fact>
    Public Sub TheToothCutGoesIntoTheSketchInEditWithThePinionsPropertiesAndNeedsOne()
        Dim objDoc As Inventor.PartDocument = m_objCad.Documents.Add(Inventor.DocumentTypeEnum.kPartDocumentObject)
        Dim objSketch As Inventor.PlanarSketch = objDoc.ComponentDefinition.Sketches.Add(objDoc.ComponentDefinition.WorkPlanes(3))
        ' No sketch in edit: code 1, nothing drawn.
        Assert.Equal(1S, CadRoutines.CreateToothEntitiesOnly(DefaultGTX.objAPSpurGear1, 0, "", False, True))
        Assert.Equal(0, objSketch.SketchArcs.Count)
        objSketch.Edit()
        m_objCad.SilentOperation = False
        Assert.Equal(0S, CadRoutines.CreateToothEntitiesOnly(DefaultGTX.objAPSpurGear1, 0, "", False, True))
        ' Inventor's silent mode is put back as it was.
        Assert.False(m_objCad.SilentOperation)
        Dim strText As String = Saved(objDoc, "Tooth.ipt")
        ' 18 teeth, P = 10 /in: pitch diameter 1.8 in, outside 2.0 in; the space is closed by an arc on
        ' the outside circle, radius 1 in = 2.54 cm, about the axis.
        Assert.Matches("  arc center \(0,0\) start \(2\.\d+,-?0\.\d+\) end ", strText)
        Assert.Contains(Regex.Matches(strText, "  arc center \(0,0\) start \((\S+),(\S+)\) end").Cast(Of Match),
                        Function(m) Math.Abs(Math.Sqrt(Val(m.Groups(1).Value) ^ 2 + Val(m.Groups(2).Value) ^ 2) - 2.54) < 0.000001)
        Assert.True(Regex.Matches(strText, "  arc ").Count > 2)
        Assert.Equal("18", Prop(strText, "Number of Teeth"))
        Assert.Equal("1.800in", Prop(strText, "Pitch Diameter"))
        Assert.Equal("2.000in", Prop(strText, "Major Diameter"))
        Assert.Equal("", String.Join(" | ", m_colMessages))
    End Sub

    <Fact>
    Public Sub TheCarrierPlateComesFromTheTemplateForThePlanetCountWithItsRadiusDiameterAndAngles()
        ' The program opens its templates from Documents\Inventor files beside the running program;
        ' under the test runner that is the runner's folder, so the shipped ones are put there.
        Dim strShipped As String = Path.Combine(Path.GetDirectoryName(GetType(frmDalnoNex).Assembly.Location), "Documents", "Inventor files")
        Dim strStartup As String = Path.Combine(Application.StartupPath, "Documents", "Inventor files")
        Dim blnCopied As Boolean = Not Directory.Exists(strStartup)
        If blnCopied Then
            Directory.CreateDirectory(strStartup)
            For Each strFile As String In Directory.GetFiles(strShipped, "*.ipt")
                File.Copy(strFile, Path.Combine(strStartup, Path.GetFileName(strFile)))
            Next
        End If
        Dim objAssy As AssemblyGTX = DefaultGTX.objSpurAssy, objActive As AssemblyGTX = Default1.objAssemblyDraviRix
        Dim objPC As PlanetCarrier = DefaultGTX.objPlanetCarrier
        Dim enmMode = objAssy.PlanetMode, intPlanets = objAssy.intPlanets, enmType = DefaultGTX.objAPSpurGear2.Gear_Type
        Dim strLocation As String = CreateModelsGTX.m_strCadFileLocation
        Try
            Default1.objAssemblyDraviRix = objAssy
            objAssy.PlanetMode = Options.PlanetMode.Figure_1
            objAssy.intPlanets = 4
            DefaultGTX.objAPSpurGear2.Gear_Type = Spur.GearType.Revolving_Driver
            objPC.dblCarrierOD = 6
            CreateModelsGTX.m_strCadFileLocation = m_strDir
            Dim strName As String = ""
            Dim objPlate As Object = CreateModelsGTX.ModifyCarrierPlate(m_objCad, Nothing, "", DefaultGTX.objSpurGear1, objPC, DefaultGTX.objAPSpurGear1, 0.0254, strName)
            Assert.IsType(Of Inventor.PartDocument)(objPlate)
            Assert.Equal(objPC.strNameFromFullPathName, strName)
            Assert.True(File.Exists(Path.Combine(m_strDir, strName & ".ipt")))
            Dim strText As String = Saved(objPlate, "Plate.ipt")
            ' Planet 1 sits at the pair's centre distance, (18 + 28) / (2 · 10) = 2.3 in; the plate is
            ' 6 in across; four planets 90° apart. Lengths in cm.
            Assert.Equal(2.3 * 2.54, Dimension(strText, "PlanetRadius"), 6)
            Assert.Equal(6 * 2.54, Dimension(strText, "BlankDiameter"), 6)
            For k As Integer = 1 To 3
                Assert.Equal(Math.PI / 2, Dimension(strText, "Angle" & k), 6)
            Next
            Assert.Equal("", String.Join(" | ", m_colMessages))
        Finally
            CreateModelsGTX.m_strCadFileLocation = strLocation
            objPC.dblCarrierOD = 0
            DefaultGTX.objAPSpurGear2.Gear_Type = enmType
            objAssy.intPlanets = intPlanets
            objAssy.PlanetMode = enmMode
            Default1.objAssemblyDraviRix = objActive
            If blnCopied Then Directory.Delete(Path.Combine(Application.StartupPath, "Documents"), True)
        End Try
    End Sub

    ''' <summary>Makes the part, opens the edit window on it, changes the component and presses Update (then Reload, Change2 and Update again where given); the part as saved.</summary>
    Private Function UpdatedPart(ByVal objC As Object, ByVal ap As AssyPosition, ByVal Change As Action, ByVal Undo As Action, Optional ByVal Change2 As Action = Nothing) As String
        Dim f As New frmCadEditModels
        Try
            Assert.True(CadRoutines.CreatePartInCad(objC, ap, Path.Combine(m_strDir, objC.strName & ".ipt"), 0))
            f.Show()
            Application.DoEvents()
            Assert.Same(objC, f.grdEditModels.SelectedObject)
            Change()
            f.btnUpdateCAD.PerformClick()
            If Change2 IsNot Nothing Then
                f.btnReload.PerformClick()
                Change2()
                f.btnUpdateCAD.PerformClick()
            End If
            Return Saved(m_objCad.ActiveDocument, "Edited.ipt")
        Finally
            Undo()
            f.Close()
        End Try
    End Function

    <Fact>
    Public Sub UpdatingAPinionSprocketSplineOrGearBeltPulleyPartWritesTheNewValuesIntoItsSketch()
        Dim enmTooth = Default1.objOptions.Tooth_Creation
        Dim g As Spur = DefaultGTX.objSpurGear1, s As Sprocket = DefaultGTX.objSprocket01, e As SplineExternal = DefaultGTX.objSplineEXT
        Dim strFace As String = g.Face_Width, intSprocket As Integer = s.Number_of_Teeth, intSpline As Integer = e.intNumberOfTeeth
        Dim b As GearBelt = DefaultGTX.objGearBelt01, enmFlange As GearBelt.FlangeCreation = b.Flange_Creation, strPitch As String = b.Belt_Pitch, intBelt As Integer = b.Number_of_Teeth
        Try
            ' The editor reads the tooth flank back as one spline.
            Default1.objOptions.Tooth_Creation = Options.enmToothCreation.Legacy_Full_Involute
            Dim Tooth = Function() CType(m_objCad.ActiveDocument, Inventor.PartDocument).ComponentDefinition.Sketches.Item("SketchTooth" & g.strName)
            ' In Inventor the flank was fixed, then made tangent to the tip arc, and one of its points dragged: the tooth is rebuilt.
            Dim strText As String = UpdatedPart(g, DefaultGTX.objAPSpurGear1,
                Sub()
                    g.Face_Width = "1.5"
                    Dim sk As Inventor.Sketch = Tooth()
                    sk.GeometricConstraints.AddGround(sk.SketchSplines(1))
                    sk.GeometricConstraints.AddTangent(sk.SketchSplines(1), sk.SketchArcs(1))
                    sk.SketchSplines(1).FitPoints(CShort(sk.SketchSplines(1).FitPointCount / 4)).MoveTo(m_objCad.TransientGeometry.CreatePoint2d(0, 0))
                End Sub, Sub() g.Face_Width = strFace)
            ' The rebuilt tooth sketch is recomputed again, its flank no longer fixed.
            Assert.False(Tooth().DeferUpdates)
            Assert.Equal("kTangentSketchConstraintObject", String.Join(" ", Tooth().SketchSplines(1).Constraints.Cast(Of Inventor.GeometricConstraint).Select(Function(c) c.Type.ToString)))
            ' Faces 0.75 in either side of the origin, outside radius 1 in; in cm.
            Assert.Equal(0.75 * 2.54, Dimension(strText, "Side1"), 6)
            Assert.Equal(0.75 * 2.54, Dimension(strText, "Side2"), 6)
            Assert.Equal(1 * 2.54, Dimension(strText, "OutsideRadius"), 6)
            Assert.Equal("1.500in", Prop(strText, "Face Width"))
            ' The sprocket's sketch is redrawn: 25 teeth of 1/4 in pitch reach 0.25 (0.6 + cot 7.2°) / 2 = 1.0645 in.
            strText = UpdatedPart(s, DefaultGTX.objAPSprocket01, Sub() s.Number_of_Teeth = 25, Sub() s.Number_of_Teeth = intSprocket)
            Assert.Equal(0.25 * (0.6 + 1 / Math.Tan(Math.PI / 25)) / 2 * 2.54, Dimension(strText, "SprocketOutsideRadius"), 6)
            ' 30 spline teeth of pitch 16/32: major diameter (30 + 1) / 16 in.
            strText = UpdatedPart(e, DefaultGTX.objAPSplineEXT, Sub() e.intNumberOfTeeth = 30, Sub() e.intNumberOfTeeth = intSpline)
            Assert.Equal(31 / 16 / 2 * 2.54, Dimension(strText, "OutsideRadius"), 6)
            ' A pulley of each flange type updated XL 20 -> L 20, reloaded, -> H 24: the revolve sketch of a fresh H 24 part, its axis first.
            Dim Revolve = Function(strPart As String) String.Join(vbCrLf, Regex.Matches(Regex.Match(strPart, "sketch SketchRevolve" & b.strName & " .*?\r\n(?=\S)", RegexOptions.Singleline).Value, "  (line|dimension) .*").Cast(Of Match).Select(Function(m) m.Value.TrimEnd))
            For Each enm As GearBelt.FlangeCreation In [Enum].GetValues(GetType(GearBelt.FlangeCreation))
                b.Flange_Creation = enm : b.Belt_Pitch = "H" : b.Number_of_Teeth = 24
                Assert.True(CadRoutines.CreatePartInCad(b, DefaultGTX.objAPGearBelt01, Path.Combine(m_strDir, "Fresh.ipt"), 0))
                Dim strFresh As String = Revolve(Saved(m_objCad.ActiveDocument, "Fresh.ipt"))
                Assert.StartsWith("  line (0,0)-(2.54,0) construction", strFresh)
                b.Belt_Pitch = "XL" : b.Number_of_Teeth = 20
                strText = UpdatedPart(b, DefaultGTX.objAPGearBelt01, Sub() b.Belt_Pitch = "L", Sub() b.Belt_Pitch = strPitch,
                                      Sub()
                                          b.Belt_Pitch = "H" : b.Number_of_Teeth = 24
                                      End Sub)
                Assert.Equal(strFresh, Revolve(strText))
            Next
            Assert.Equal("", String.Join(" | ", m_colMessages))
        Finally
            Default1.objOptions.Tooth_Creation = enmTooth
            b.Flange_Creation = enmFlange : b.Belt_Pitch = strPitch : b.Number_of_Teeth = intBelt
        End Try
    End Sub

    <Fact>
    Public Sub TheActivePartIsSavedInTheDesignsFolderWithThePartExtension()
        Dim objAssy As AssemblyGTX = Default1.objAssemblyDraviRix, objC As Object = Default1.objActiveComponent
        Try
            Default1.objAssemblyDraviRix = DefaultGTX.objSpurAssy
            DefaultGTX.objSpurAssy.strAssyPath = m_strDir
            Default1.objActiveComponent = DefaultGTX.objSpurGear1
            ' The file the menu job names; the part made as the job makes it behind its licence check.
            Assert.True(CadRoutines.CreatePartInCad(DefaultGTX.objSpurGear1, DefaultGTX.objAPSpurGear1, DalleRia.My.MyProject.Forms.Form1.ActivePartFile(), 0))
            Assert.True(File.Exists(Path.Combine(m_strDir, "SpurGear1.ipt")))
        Finally
            DefaultGTX.objSpurAssy.strAssyPath = ""
            Default1.objAssemblyDraviRix = objAssy
            Default1.objActiveComponent = objC
        End Try
    End Sub

    <Fact>
    Public Sub FreeFormValuesTypedInTheRevisedEditLandInTheRevisingSpur()
        Dim p As Spur = DefaultGTX.objSpurGear1, enmStandard As Spur.Standards = p.Gear_Standard, strHelix As String = p.Helix_Angle
        Dim f As New frmCadEditModelsGTX
        Dim Enter = Sub(t As TextBox, strTyped As String)
                        Assert.False(t.ReadOnly, t.Name)
                        t.Text = strTyped
                        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, New Object() {New KeyPressEventArgs(ChrW(13))})
                    End Sub
        Try
            ' a Free_Form part with a 20° helix, from a design since turned back to spur teeth
            p.Gear_Standard = Spur.Standards.Free_Form
            p.Helix_Angle = "20"
            Dim dblPart As Double = p.dblToothThickness
            Assert.True(CadRoutines.CreatePartInCad(p, DefaultGTX.objAPSpurGear1, Path.Combine(m_strDir, "FreeForm.ipt"), 0))
            p.Helix_Angle = "0"
            Assert.True(f.LoadActivePart())
            f.Show()
            Application.DoEvents()
            Dim s As Spur = f.grdEditSpur.SelectedObject
            Assert.NotSame(p, s)
            Assert.Equal(dblPart, s.dblToothThickness, 3)
            ' 18 teeth on a 2 in pitch circle: transverse pitch 9, normal pitch 9 / cos 20°
            Dim c As Double = Math.Cos(20 * Math.PI / 180), pt As Double = Math.PI / 9
            Enter(f.txtPitchDiameterRevised, "2")
            Assert.Equal(2, s.dblPitchDiameter, 6)
            Assert.Equal(9 / c, s.dblNormalPitch, 6)
            Assert.Equal(s.Pitch_Diametral_Normal, f.txtSpurDPnRevised.Text)
            ' each box sets the transverse tooth thickness, and the other boxes show it
            Dim tol As Double = s.dblToothThicknessTolerance
            For Each t As Tuple(Of TextBox, String, Double) In {
                    Tuple.Create(f.txtToothThicknessNormalRevised, "0.16", 0.16 / c),
                    Tuple.Create(f.txtToothThicknessMinimumRevised, "0.15", 0.15 + tol),
                    Tuple.Create(f.txtSpaceWidthTransverseRevised, "0.2", pt - 0.2),
                    Tuple.Create(f.txtSpaceWidthNormalRevised, "0.19", pt - 0.19 / c),
                    Tuple.Create(f.txtSpaceWidthMaximumRevised, "0.18", pt - 0.18 + tol)}
                Enter(t.Item1, t.Item2)
                Assert.True(Math.Abs(t.Item3 - s.dblToothThickness) < 0.000001, $"{t.Item1.Name}: {s.dblToothThickness}, expected {t.Item3}")
                Assert.Equal(s.Tooth_Thickness, f.txtToothThicknessTransverseRevised.Text)
                Assert.Equal(s.Space_Width, f.txtSpaceWidthTransverseRevised.Text)
            Next
            ' the design's pinion stays as it was
            Assert.Equal(10, Val(p.Pitch_Diametral_Normal), 6)
            Assert.Equal("", String.Join(" | ", m_colMessages))
        Finally
            f.Close()
            p.Helix_Angle = strHelix
            p.Gear_Standard = enmStandard
        End Try
    End Sub

    <Fact>
    Public Sub TheWormWheelXyzFileHoldsEveryToothAsTheFirstTurnedAboutTheWheelAxis()
        Dim strPath As String = DefaultGTX.objWorm01.strPath
        Try
            DefaultGTX.objWorm01.strPath = m_strDir
            DefaultGTX.tabDalnoNexSelectedIndex = 5
            DefaultGTX.objDraviRix.CreateXYZSurfaceFile()
        Finally
            DefaultGTX.objWorm01.strPath = strPath
        End Try
        Dim strLines() As String = File.ReadAllLines(Path.Combine(m_strDir, DefaultGTX.objWorm01.strName & "_XYZ.txt"))
        Dim n As Integer = DefaultGTX.objWorm01.intNumberOfTeeth
        Assert.True(strLines.Length > n)
        Assert.Equal(0, strLines.Length Mod n)
        Dim intPer As Integer = strLines.Length \ n
        Dim p0() As Double = strLines(0).Split(" "c).Select(Function(s) Val(s)).ToArray
        Dim p1() As Double = strLines(intPer).Split(" "c).Select(Function(s) Val(s)).ToArray
        ' The next tooth: 360° / n further about X, the wheel axis.
        Dim a As Double = 2 * Math.PI / n
        Assert.Equal(p0(0), p1(0), 9)
        Assert.Equal(p0(1) * Math.Cos(a) - p0(2) * Math.Sin(a), p1(1), 9)
        Assert.Equal(p0(1) * Math.Sin(a) + p0(2) * Math.Cos(a), p1(2), 9)
    End Sub

    <Fact>
    Public Sub TheCycloidalXyFileGoesToExcelTextAndCsvAfterTheCoarsePointsQuestion()
        Dim objSet As CycloidalSet = DefaultGTX.objCycloidalSet
        Dim strPath As String = objSet.strPath
        Dim intPoints As Integer = objSet.intLobes * objSet.intPointsPerLobes
        Try
            objSet.strPath = m_strDir
            DefaultGTX.tabDalnoNexSelectedIndex = 7
            ' Fewer than 100 points per lobe asks first; No writes nothing.
            m_colAnswers.Enqueue("No")
            DefaultGTX.objDraviRix.CreateInvoluteXYFile(FileType.CSV, Nothing, False, "")
            Assert.Empty(Directory.GetFiles(m_strDir, "*.csv"))
            m_colAnswers.Enqueue("Yes")
            DefaultGTX.objDraviRix.CreateInvoluteXYFile(FileType.CSV, Nothing, False, "")
            m_colAnswers.Enqueue("Yes")
            DefaultGTX.objDraviRix.CreateInvoluteXYFile(FileType.TXT, Nothing, False, "")
            m_colAnswers.Enqueue("Yes") : m_colAnswers.Enqueue("Yes")
            DefaultGTX.objDraviRix.CreateInvoluteXYFile(FileType.Excel, Nothing, False, "")
        Finally
            objSet.strPath = strPath
        End Try
        Dim strCsv() As String = File.ReadAllLines(Path.Combine(m_strDir, objSet.strName & ".csv"))
        Dim strTxt() As String = File.ReadAllLines(Path.Combine(m_strDir, objSet.strName & ".txt"))
        Dim objBook As Object = Excel.Application.Running.Workbooks(1)
        objBook.SaveAs(Path.Combine(m_strDir, "XY.xls"))
        Dim strXls() As String = File.ReadAllLines(Path.Combine(m_strDir, "XY.xls")).Where(Function(s) Not s.StartsWith("sheet ")).ToArray
        ' One row per point (lobes × points per lobe); the CSV after five comment lines, each x,y,0.0.
        Assert.Equal("' Name: " & objSet.strName, strCsv(0))
        Assert.Equal(5 + intPoints, strCsv.Length)
        Assert.Equal(intPoints, strTxt.Length)
        Assert.Equal(intPoints, strXls.Length)
        For j As Integer = 0 To intPoints - 1 Step 37
            Dim c() As String = strCsv(5 + j).Split(","c)
            Dim t() As String = strTxt(j).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim x() As String = strXls(j).Split(vbTab(0))
            Assert.Equal("0.0", c(2))
            Assert.Equal(Val(c(0)), Val(t(0)), 5) : Assert.Equal(Val(c(1)), Val(t(1)), 5)
            Assert.Equal(Val(c(0)), Val(x(0)), 5) : Assert.Equal(Val(c(1)), Val(x(1)), 5)
        Next
        Assert.Equal(5, m_colMessages.Count)
    End Sub

    <Fact>
    Public Sub TheXyFileOfAnUnsavedDesignGoesToMyDocuments()
        Dim strFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), DefaultGTX.objSpurGear1.strName & ".txt")
        DefaultGTX.tabDalnoNexSelectedIndex = 0
        m_colAnswers.Enqueue("Yes")
        Try
            DefaultGTX.objDraviRix.CreateInvoluteXYFile(FileType.TXT, Nothing, False, "")
            Assert.Equal(DefaultGTX.objSpurGear1.myDB.Length \ 2, File.ReadAllLines(strFile).Length)
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub SetCustomInfoAddsAPropertyOnceAndOverwritesItAfterwards()
        Dim objDoc As Inventor.PartDocument = m_objCad.Documents.Add(Inventor.DocumentTypeEnum.kPartDocumentObject)
        CadRoutines.SetCustomInfo(objDoc, "Face Width", "str", "1.000in", 0, "New")
        CadRoutines.SetCustomInfo(objDoc, "Face Width", "str", "1.500in", 0, "UPDATE")
        CadRoutines.SetCustomInfo(objDoc, "Teeth", "num", "", 18, "NEW")
        CadRoutines.SetCustomInfo(objDoc, "Crowned", "bln", "yes", 0, "NEW")
        CadRoutines.SetCustomInfo(objDoc, "Hub", "bln", "", 0, "NEW")
        CadRoutines.SetCustomInfo(objDoc, "Saved", "str", "x", 0, "Save")
        Dim strText As String = Saved(objDoc, "Props.ipt")
        Assert.Equal(1, Regex.Matches(strText, " Face Width=").Count)
        Assert.Equal("1.500in", Prop(strText, "Face Width"))
        Assert.Equal("18", Prop(strText, "Teeth"))
        Assert.Equal("True", Prop(strText, "Crowned"))
        Assert.Equal("False", Prop(strText, "Hub"))
        Assert.DoesNotContain(" Saved=", strText)
        ' An assembly holds no part's properties: the message, and nothing thrown.
        CadRoutines.SetCustomInfo(m_objCad.Documents.Add(Inventor.DocumentTypeEnum.kAssemblyDocumentObject), "Teeth", "num", "", 18, "NEW")
        Assert.Equal("Error saving custom properties, objCustomPropertySet Is Nothing.", String.Join(" | ", m_colMessages))
    End Sub

    <Fact>
    Public Sub NamedPlanesAreTheRecipesPlanesAndAFlippedOffsetLiesOnTheOtherSide()
        Dim objDoc As Inventor.PartDocument = m_objCad.Documents.Add(Inventor.DocumentTypeEnum.kPartDocumentObject)
        ' Front, Top and Right are work planes 1, 2 and 3, by name as by index.
        For Each p As PartFeaturesALL.PlanesCI In {PartFeaturesALL.PlanesCI.Front, PartFeaturesALL.PlanesCI.Top, PartFeaturesALL.PlanesCI.Right}
            Assert.Same(objDoc.ComponentDefinition.WorkPlanes(CInt(p)), CadRoutines.GetPlaneObjectByName(objDoc, CadRoutines.strPlane(objDoc, p)))
        Next
        CadRoutines.CreatePlaneAtOffset(objDoc, Nothing, PartFeaturesALL.PlanesCI.Front, 1, False, "Plain")
        CadRoutines.CreatePlaneAtOffset(objDoc, Nothing, PartFeaturesALL.PlanesCI.Front, 1, True, "Flipped")
        Dim strText As String = Saved(objDoc, "Planes.ipt")
        Assert.Contains("workplane Plain offset from YZ Plane distance=1 hidden", strText)
        Assert.Contains("workplane Flipped offset from YZ Plane distance=-1 hidden", strText)
    End Sub

    <Fact>
    Public Sub TheSpurAnnotationGoesIntoTheActiveDrawingAsANoteAndOnlyThere()
        Dim objPart As Inventor.PartDocument = m_objCad.Documents.Add(Inventor.DocumentTypeEnum.kPartDocumentObject)
        CadRoutines.InsertAnnotations(True, DefaultGTX.objSpurGear1, False, False)
        Assert.Contains("not a drawing", String.Join(" | ", m_colMessages))
        Assert.DoesNotContain("note ", Saved(objPart, "NoNote.ipt"))
        Dim objDrg As Inventor.DrawingDocument = m_objCad.Documents.Add(Inventor.DocumentTypeEnum.kDrawingDocumentObject)
        CadRoutines.InsertAnnotations(True, DefaultGTX.objSpurGear1, False, False)
        CadRoutines.InsertAnnotations(True, New ACMEScrewThreadSet("ACME01"), False, False)
        CadRoutines.InsertAnnotations(True, DefaultGTX.objCycloidalSet, False, False)
        Dim strNotes() As String = Saved(objDrg, "Note.idw").Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(s) s.StartsWith("note ")).ToArray
        Assert.Equal(3, strNotes.Length)
        ' One line per field, each naming the part's property that holds its value.
        Assert.Matches("Number of Teeth: +""Number of Teeth""", strNotes(0))
        Assert.Matches("Pitch Diameter: +""Pitch Diameter""", strNotes(0))
        Assert.Matches("Number of Starts: +""Number of Starts""", strNotes(1))
        Assert.Matches("Lobes: +""Lobes""", strNotes(2))
        ' As a table: a row a line, the label beside the property.
        CadRoutines.InsertAnnotations(False, DefaultGTX.objSpurGear1, False, False)
        Assert.Contains(vbCrLf & "  Number of Teeth:" & vbTab & """Number of Teeth""" & vbCrLf, Saved(objDrg, "Table.idw"))
    End Sub

    ''' <summary>The entities of the DXF file strName as group code / value pairs.</summary>
    Private Function DxfEntities(ByVal strName As String) As List(Of Dictionary(Of String, String))
        Dim strLines() As String = File.ReadAllLines(Path.Combine(m_strDir, strName))
        Assert.Equal({" 0", "SECTION", " 2", "ENTITIES"}, strLines.Take(4).ToArray)
        Assert.Equal({" 0", "ENDSEC", " 0", "EOF"}, strLines.Where(Function(l) l <> "").Reverse.Take(4).Reverse.ToArray)
        Dim colEntities As New List(Of Dictionary(Of String, String))
        For j As Integer = 4 To strLines.Length - 2 Step 2
            Dim strCode As String = strLines(j).Trim, strValue As String = strLines(j + 1).Trim
            If strCode = "0" Then
                colEntities.Add(New Dictionary(Of String, String) From {{"0", strValue}})
            ElseIf colEntities.Count > 0 AndAlso Not colEntities(colEntities.Count - 1).ContainsKey(strCode) Then
                colEntities(colEntities.Count - 1)(strCode) = strValue
            End If
        Next
        Return colEntities
    End Function

    ''' <summary>The tooth outline is one closed chain: each entity ends where the next one starts.</summary>
    Private Shared Sub AssertClosedChain(ByVal colTooth As List(Of Dictionary(Of String, String)))
        Assert.DoesNotContain(colTooth, Function(e) e("0") = "ARC" AndAlso Val(e("40")) = 0)
        Dim Ends = Function(e As Dictionary(Of String, String)) As Double()
                       If e("0") = "LINE" Then Return {Val(e("10")), Val(e("20")), Val(e("11")), Val(e("21"))}
                       Dim r As Double = Val(e("40")), a As Double = Val(e("50")) * Math.PI / 180, b As Double = Val(e("51")) * Math.PI / 180
                       Return {Val(e("10")) + r * Math.Cos(a), Val(e("20")) + r * Math.Sin(a), Val(e("10")) + r * Math.Cos(b), Val(e("20")) + r * Math.Sin(b)}
                   End Function
        For i As Integer = 0 To colTooth.Count - 1
            Dim p = Ends(colTooth(i)), q = Ends(colTooth((i + 1) Mod colTooth.Count))
            Dim dblGap As Double = {0, 2}.Min(Function(m) {0, 2}.Min(Function(n) Math.Sqrt((p(m) - q(n)) ^ 2 + (p(m + 1) - q(n + 1)) ^ 2)))
            Assert.True(dblGap < 0.00001, "gap " & dblGap & " after entity " & i)
        Next
    End Sub

    <Fact>
    Public Sub ThePinionDxfHoldsTheBoreAndEveryToothBetweenRootAndTipCircles()
        DefaultGTX.tabDalnoNexSelectedIndex = 0
        m_strSaveAs = Path.Combine(m_strDir, "Pinion.dxf")
        m_colAnswers.Enqueue("No")
        DefaultGTX.objDraviRix.subCreateDXF()
        Dim colEntities = DxfEntities("Pinion.dxf")
        ' The 0.5 in bore about the axis.
        Dim objBore = colEntities.Single(Function(e) e("0") = "CIRCLE")
        Assert.Equal("Bore", objBore("8"))
        Assert.Equal(0.25, Val(objBore("40")), 9)
        ' 18 equal teeth; every flank point between the root (1.55 in) and tip (2.0 in) circles.
        Dim colTooth = colEntities.Where(Function(e) e.ContainsKey("8") AndAlso e("8") = "Tooth").ToList
        Assert.NotEmpty(colTooth)
        Assert.Equal(0, colTooth.Count Mod 18)
        For Each e In colTooth.Where(Function(t) t("0") = "ARC")
            For Each strAngle As String In {"50", "51"}
                Dim a As Double = Val(e(strAngle)) * Math.PI / 180
                Dim x As Double = Val(e("10")) + Val(e("40")) * Math.Cos(a), y As Double = Val(e("20")) + Val(e("40")) * Math.Sin(a)
                Dim r As Double = Math.Sqrt(x * x + y * y)
                Assert.InRange(r, 0.775 - 0.0001, 1.0 + 0.0001)
            Next
        Next
        ' Between the spaces, 18 arcs about the axis on the tip circle, each over the top land:
        ' 2 (s / d + inv α − inv α_a) with s = π / 20, d = 1.8 in, α = 20° and cos α_a = 0.9 cos α / 1.
        Dim Inv = Function(a As Double) Math.Tan(a) - a
        Dim dblLand As Double = 2 * (Math.PI / 20 / 1.8 + Inv(Math.PI / 9) - Inv(Math.Acos(0.9 * Math.Cos(Math.PI / 9)))) * 180 / Math.PI
        Dim colTip = colTooth.Where(Function(e) e("0") = "ARC" AndAlso Val(e("10")) = 0 AndAlso Val(e("20")) = 0).ToList
        Assert.Equal(18, colTip.Count)
        For Each e In colTip
            Assert.Equal(1.0, Val(e("40")), 6)
            Assert.InRange((Val(e("51")) - Val(e("50")) + 360) Mod 360, dblLand - 0.001, dblLand + 0.001)
        Next
        Assert.Contains("was created", String.Join(" | ", m_colMessages))
        AssertClosedChain(colTooth)

        ' The pulley outline has one row per point (8 per groove): the export reads no row past it,
        ' and with 91 grooves the 4·91² = 33124 entities number past 32767.
        Dim gb As GearBelt = DefaultGTX.objGearBelt01, zB As Integer = gb.intNumberOfTeeth
        Try
            For Each z As Integer In {zB, 91}
                gb.Number_of_Teeth = z
                m_strSaveAs = Path.Combine(m_strDir, "Belt" & z & ".dxf")
                m_colAnswers.Enqueue("No")
                DefaultGTX.objDraviRix.CreateInvoluteXYFile(FileType.DXF, gb, True, gb.strName & "Teeth")
                Assert.Equal(4 * z * z, DxfEntities("Belt" & z & ".dxf").Where(Function(e) e.ContainsKey("8") AndAlso e("8") = "Tooth").Count)
            Next
        Finally
            gb.Number_of_Teeth = zB
        End Try

        ' An 8-tooth shaft (P 16, 30°) has flank points that turn collinear as Single: the writer
        ' takes its line there, so its outline too is one closed chain.
        Dim se As SplineExternal = DefaultGTX.objSplineEXT, zE As Integer = se.intNumberOfTeeth
        Try
            se.Number_of_teeth = 8
            m_strSaveAs = Path.Combine(m_strDir, "Shaft.dxf")
            m_colAnswers.Enqueue("No")
            DefaultGTX.objDraviRix.CreateInvoluteXYFile(FileType.DXF, se, True, se.strName)
        Finally
            se.Number_of_teeth = zE
        End Try
        AssertClosedChain(DxfEntities("Shaft.dxf").Where(Function(e) e.ContainsKey("8") AndAlso e("8") = "Tooth").ToList)
    End Sub

    <Fact>
    Public Sub TheSprocketRevolveDxfPutsItsLinesOnLayerZero()
        DefaultGTX.tabDalnoNexSelectedIndex = 2
        m_strSaveAs = Path.Combine(m_strDir, "Revolve.dxf")
        m_colAnswers.Enqueue("No")
        DefaultGTX.objDraviRix.subCreateDXF()
        Dim strLines() As String = File.ReadAllLines(Path.Combine(m_strDir, "Revolve.dxf"))
        ' Group code 8 names an entity's layer; DXF's default layer is "0".
        Dim colLayers = Enumerable.Range(0, strLines.Length \ 2).Where(Function(i) strLines(2 * i).Trim = "8").Select(Function(i) strLines(2 * i + 1)).ToList
        Assert.NotEmpty(colLayers)
        Assert.All(colLayers, Sub(l) Assert.Equal("0", l))
    End Sub
    ''' <summary>
    ''' CreateAll behind its licence check, for a default pair: each part made and saved, the
    ''' assembly started in the units of colGears(2) (the component CreateAll takes them from) and
    ''' saved, each part placed at its position × the CAD scaling and freed, then the mates CreateAll
    ''' adds (given the assembly, the scaling and the assembly name); the assembly saved and read back.
    ''' </summary>
    Private Function AssemblyText(ByVal objAssy As AssemblyGTX, ByVal AddMates As Action(Of Object, Double, String)) As String
        Dim objActive As AssemblyGTX = Default1.objAssemblyDraviRix
        Dim strAssyTemplate As String = Default1.objOptions.strTemplateFileAssembly
        Dim strAssyName As String = objAssy.strFullAssyName
        Try
            Default1.objAssemblyDraviRix = objAssy
            Default1.objOptions.strTemplateFileAssembly = Path.Combine(m_strDir, "Standard.iam")
            File.WriteAllText(Default1.objOptions.strTemplateFileAssembly, "")
            Default1.RecalculateALL()
            For Each ap As AssyPosition In objAssy.colAssyPositions
                Assert.True(CadRoutines.CreatePartInCad(ap.objComponent, ap, Path.Combine(m_strDir, ap.objComponent.strName & ".ipt"), 0))
            Next
            Dim objC As Object = Default1.colGears(2)
            Dim objCadAssy As Object = CadRoutines.StartNewAssembly(m_objCad, objC.LengthUnits.ToString)
            CadRoutines.SaveCadAssembly(objCadAssy, Path.Combine(m_strDir, strAssyName))
            Dim f As Double = CadRoutines.GetCadScaling(objC)
            For Each ap As AssyPosition In objAssy.colAssyPositions
                Dim strName As String = ap.objComponent.strName
                CadRoutines.AddComponentToAssembly(m_objCad, objCadAssy, Path.Combine(m_strDir, strName & ".ipt"), strName,
                                                   ap.dblX * f, ap.dblY * f, ap.dblZ * f, ap.sngMateCompensateAngle, "Z"c)
                CadRoutines.UnfixPartCad(objCadAssy, strName & "-1@" & strAssyName)
            Next
            AddMates(objCadAssy, f, strAssyName)
            Assert.True(CadRoutines.SaveCadAssembly(objCadAssy, Path.Combine(m_strDir, strAssyName)))
            Return File.ReadAllText(Path.Combine(m_strDir, strAssyName & ".iam"))
        Finally
            Default1.objOptions.strTemplateFileAssembly = strAssyTemplate
            Default1.objAssemblyDraviRix = objActive
        End Try
    End Function

    <Fact>
    Public Sub TheSpurPairIsPlacedAtItsCentreDistanceAndGearMatedByItsToothRatio()
        Dim ap1 As AssyPosition = DefaultGTX.objAPSpurGear1, ap2 As AssyPosition = DefaultGTX.objAPSpurGear2
        Dim g1 As Spur = DefaultGTX.objSpurGear1, g2 As Spur = DefaultGTX.objSpurGear2
        ' The pinion has no partner (MateType.None); the gear is gear-mated to it.
        Dim strText As String = AssemblyText(DefaultGTX.objSpurAssy,
            Sub(objCadAssy, f, strAssyName)
                CadRoutines.AddCadNoneMate(objCadAssy, ap1.dblZ * f, g1.strName, ap1.intInstance.ToString)
                CadRoutines.AddCadGearMates(objCadAssy, g2.intNumberOfTeeth, g1.intNumberOfTeeth, ap2.dblX * f, ap2.dblY * f, (ap1.dblZ - ap2.dblZ) * f,
                                            ap2.sngMateCompensateAngle, g2.strName, ap2.intInstance, g1.strName, ap1.intInstance, "", strAssyName)
            End Sub)
        ' Centre distance (18 + 28) / (2 · 10) = 2.3 in = 5.842 cm; the program's X is the
        ' assembly's -Z. Both parts free (not grounded).
        Assert.Contains("units kInchLengthUnits ", strText)
        Assert.Matches("occurrence SpurGear1:1 file=\S+SpurGear1\.ipt matrix=\[[^;]*,0;[^;]*,0;[^;]*,0\]\r\n", strText)
        Assert.Matches("occurrence SpurGear2:1 file=\S+SpurGear2\.ipt matrix=\[[^;]*,0;[^;]*,0;[^;]*,-5\.842\]\r\n", strText)
        ' Pinion: face on the front plane, axis on the origin line. Gear: axis 2.3 in off, faces
        ' flush, and the pinion turns 28/18 turns the other way per turn of the gear.
        For Each strConstraint As String In {"flush YZ Plane to SpurGear1:1/YZ Plane offset=0", "mate SpurGear1:1/X Axis to XZ Plane offset=0",
                                             "mate SpurGear1:1/X Axis to XY Plane offset=0", "mate SpurGear2:1/X Axis to XZ Plane offset=0",
                                             "mate SpurGear2:1/X Axis to XY Plane offset=-?5\.842", "flush SpurGear2:1/YZ Plane to SpurGear1:1/YZ Plane offset=0",
                                             "rotate-rotate SpurGear2:1/X Axis to SpurGear1:1/X Axis ratio=1\.5555\d* reverse"}
            Assert.Matches("constraint \S+ " & strConstraint & "\r\n", strText)
        Next
        Assert.Equal(7, Regex.Matches(strText, "constraint ").Count)
        Assert.Equal("", String.Join(" | ", m_colMessages))
    End Sub

    <Fact>
    Public Sub TheSplineIsShaftMatedInItsHubHalfAToothPitchRound()
        Dim apE As AssyPosition = DefaultGTX.objAPSplineEXT, apI As AssyPosition = DefaultGTX.objAPSplineINT
        Dim sE As SplineExternal = DefaultGTX.objSplineEXT, sI As SplineInternal = DefaultGTX.objSplineINT
        ' The shaft has no partner and goes to the origin; the hub is shaft-mated to it.
        Dim strText As String = AssemblyText(DefaultGTX.objSplineAssy,
            Sub(objCadAssy, f, strAssyName)
                CadRoutines.AddCadMateToOrigin(objCadAssy, Nothing, sE.strName, apE.intInstance.ToString, apE.dblZ * f)
                CadRoutines.AddCadSplineMate(objCadAssy, sI.intNumberOfTeeth, sI.intNumberOfTeeth, apI.dblCenterDistanceActual * f, apI.dblZ * f,
                                             sI.strName, "-" & apI.intInstance.ToString & "@" & strAssyName, sE.strName, "-1@" & strAssyName)
            End Sub)
        ' The hub's tooth spaces are cut and patterned with the default tooth option.
        Assert.Matches("feature \S+ circularpattern of ToothExtrudeCutSplineINT ", File.ReadAllText(Path.Combine(m_strDir, "SplineINT.ipt")))
        Assert.Matches("occurrence SplineEXT:1 file=\S+SplineEXT\.ipt matrix=\[[^;]*,0;[^;]*,0;[^;]*,0\]\r\n", strText)
        Assert.Matches("occurrence SplineINT:1 file=\S+SplineINT\.ipt matrix=\[[^;]*,0;[^;]*,0;[^;]*,0\]\r\n", strText)
        ' One axis, faces flush, the hub turned π / 20 = 0.15707963 rad so its spaces take the
        ' shaft's teeth.
        For Each strConstraint As String In {"mate SplineEXT:1/X Axis to Center Point offset=0", "flush YZ Plane to SplineEXT:1/YZ Plane offset=0",
                                             "mate SplineINT:1/X Axis to SplineEXT:1/X Axis offset=0", "flush SplineINT:1/YZ Plane to SplineEXT:1/YZ Plane offset=0",
                                             "angle SplineINT:1/XY Plane to SplineEXT:1/XY Plane angle=0\.1570796\d*"}
            Assert.Matches("constraint \S+ " & strConstraint & "\r\n", strText)
        Next
        Assert.Equal(5, Regex.Matches(strText, "constraint ").Count)
        Assert.Equal("", String.Join(" | ", m_colMessages))
    End Sub
End Class
