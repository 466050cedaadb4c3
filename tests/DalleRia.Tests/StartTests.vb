Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports DalleRia
Imports DalnoNex

''' <summary>
''' Starts the program once, as DalleRia.exe does: the start-up steps of My.Application, then the
''' start-up window frmDalnoNex is shown, whose Load checks the licence, builds the default designs
''' and shows the input window Form1.
''' </summary>
Public Class ProgramStart
    ''' <summary>The components that count as changed right after the start.</summary>
    Public ReadOnly ChangedAtStart As New List(Of Object)

    Public Sub New()
        ' Under the test runner the entry assembly is the runner; the program reads its own version
        ' (licence files, registration pictures) through My.Application.Info.
        Dim app As Object = DalleRia.My.MyProject.Application
        For Each fi As FieldInfo In GetType(Microsoft.VisualBasic.ApplicationServices.ApplicationBase).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            If fi.FieldType Is GetType(Microsoft.VisualBasic.ApplicationServices.AssemblyInfo) Then
                fi.SetValue(app, New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(frmDalnoNex).Assembly))
            End If
        Next
        app.GetType.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        ' With the registration window's handle in place, Load takes its "already open" branch
        ' instead of ShowDialog, which would block the test.
        Dim h As IntPtr = DalleRia.My.MyProject.Forms.frmRegistration.Handle
        DalleRia.My.MyProject.Forms.frmDalnoNex.Show()
        Application.DoEvents()
        For Each c As Object In Default1.colGears
            If c.IsDirty Then ChangedAtStart.Add(c)
        Next
    End Sub
End Class

''' <summary>
''' The designs are built once per run, by the start: tests that work on the default designs join
''' this collection (CreateAssemblies adds every part again when called twice).
''' </summary>
<CollectionDefinition("Default designs")>
Public Class DefaultDesigns
    Implements ICollectionFixture(Of ProgramStart)
End Class

<Collection("Default designs")>
Public Class StartTests

    Private ReadOnly Property Main As Form1
        Get
            Return DalleRia.My.MyProject.Forms.Form1
        End Get
    End Property

    Private Shared Sub Raise(ByVal ctl As Control, ByVal strOn As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(strOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {e})
    End Sub

    ''' <summary>A left click on PIX at (x, y), as the window passes it on.</summary>
    Private Sub ClickPIX(ByVal x As Integer, ByVal y As Integer)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        Raise(Main.PIX, "OnMouseDown", e)
        Raise(Main.PIX, "OnMouseUp", e)
    End Sub

    <Fact>
    Public Sub StartBuildsTheDefaultDesignOfEveryTab()
        ' every tab's assembly with its parts and positions, each part in colGears once
        Dim expected As New Dictionary(Of AssemblyGTX, Integer()) From {
            {DefaultGTX.objSpurAssy, {2, 2}}, {DefaultGTX.objBevelAssy, {2, 2}}, {DefaultGTX.objSprocketAssy, {1, 1}},
            {DefaultGTX.objGearBeltAssy, {1, 1}}, {DefaultGTX.objPulleyAssy, {1, 1}}, {DefaultGTX.objWormAssy, {1, 1}},
            {DefaultGTX.objSplineAssy, {2, 2}}, {DefaultGTX.objCycloidalAssy, {1, 1}}, {DefaultGTX.objEllipticalAssy, {1, 2}}}
        Dim intParts As Integer = 0
        For Each kv In expected
            Assert.Equal(kv.Value(0), kv.Key.colAssyComponents.Count)
            Assert.Equal(kv.Value(1), kv.Key.colAssyPositions.Count)
            intParts += kv.Value(0)
            For Each c As Object In kv.Key.colAssyComponents
                Assert.Single(Default1.colGears.Cast(Of Object).Where(Function(g) g Is c))
            Next
        Next
        Assert.Equal(intParts, Default1.colGears.Count)
        Assert.Same(DefaultGTX.objSpurAssy, Default1.objAssemblyDraviRix)

        ' the second gear of each pair is placed against the first
        Assert.Equal(DefaultGTX.objAPSpurGear1.strName, DefaultGTX.objAPSpurGear2.strMate)
        Assert.Equal(MateType.Gear, DefaultGTX.objAPSpurGear2.Mate_Type)
        Assert.Equal(DefaultGTX.objAPBevel01.strName, DefaultGTX.objAPBevel02.strMate)
        Assert.Equal(MateType.Shaft, DefaultGTX.objAPSplineINT.Mate_Type)

        ' 18 : 28 spur pair, inch, diametral pitch P, full depth: major (z + 2) / P, minor (z - 2.5) / P
        Dim p1 As Spur = DefaultGTX.objSpurGear1, p2 As Spur = DefaultGTX.objSpurGear2
        Assert.Equal(18, p1.intNumberOfTeeth)
        Assert.Equal(28, p2.intNumberOfTeeth)
        Dim P As Double = Val(p1.Pitch_Diametral_Normal)
        Assert.Equal(10, P, 6)
        Assert.Equal(20 / P, Val(p1.Diameter_Major), 3)
        Assert.Equal(30 / P, Val(p2.Diameter_Major), 3)
        Assert.Equal(15.5 / P, Val(p1.Diameter_Minor), 3)
        Assert.Equal(25.5 / P, Val(p2.Diameter_Minor), 3)
        ' 60-tooth wheel on a 2-start worm
        Assert.Equal(60, DefaultGTX.objWorm01.intNumberOfTeeth)
        Assert.Equal(2, DefaultGTX.objWorm01.intThreads)
        ' shown on the screen, the spur pair stays an ordinary pair: no planetary figure, ratio 28 / 18
        Assert.Equal(Options.PlanetMode.None, DefaultGTX.objSpurAssy.PlanetMode)
        Assert.Equal(28 / 18, DefaultGTX.objAPSpurGear2.sngGearRatio, 5)
        ' and the input window shows the spur design it opened on
        Assert.Equal(p1.Diameter_Major, Module1.txtSpurMajorDiameterp.Text)
        Assert.Equal(p2.Diameter_Major, Module1.txtSpurMajorDiameterg.Text)
    End Sub

    <Fact>
    Public Sub UnlicensedStartLocksTheInput()
        ' no registration picture or code on this machine
        Assert.False(DalleRia.My.MyProject.Forms.frmRegistration.OK_to_Run())
        Assert.False(Main.PIX.Enabled)
        Assert.False(Main.mnuFile.Enabled)
        Assert.False(Main.mnuTools.Enabled)
        Assert.False(Main.mnuCAD.Enabled)
        Assert.False(Main.mnuDalnoNexPRO.Enabled)
        ' the registration stays reachable
        Assert.True(Main.mnuHelp.Enabled)
    End Sub

    <Fact>
    Public Sub TypedValueLandsInThePropertyTheFieldNames()
        Dim txt As TextBoxKC = Module1.txtSpurHelixAngle
        DefaultGTX.objDraviRix.EnableDalnoNex(True)       ' what a licensed start does
        Try
            Assert.Equal(DefaultGTX.iSpur, DefaultGTX.tabDalnoNexSelectedIndex)
            ClickPIX(txt.Left + txt.Width \ 2, txt.Top + txt.Height \ 2)
            Dim box As TextBox = Main.PIX.Controls.OfType(Of TextBox).Single
            Assert.True(box.Visible)
            box.SelectedText = "15"                          ' typed over the selected old value
            Raise(box, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))

            Assert.False(box.Visible)
            Assert.Equal(15, Val(DefaultGTX.objSpurGear1.Helix_Angle), 3)
            Assert.Equal(15, Val(DefaultGTX.objSpurGear2.Helix_Angle), 3)
            ' the design is recalculated and shown: transverse pitch P cos 15°, major 18 / (P cos 15°) + 2 / P
            Dim dblMajor As Double = 18 / (10 * Math.Cos(15 * Math.PI / 180)) + 2 / 10
            Assert.Equal(dblMajor, Val(DefaultGTX.objSpurGear1.Diameter_Major), 3)
            Assert.Equal(DefaultGTX.objSpurGear1.Diameter_Major, Module1.txtSpurMajorDiameterp.Text)
        Finally
            DefaultGTX.objSpurGear1.Helix_Angle = "0"
            DefaultGTX.objSpurGear2.Helix_Angle = "0"
            Default1.RecalculateALL()
            Main.ResetValuesAll()
            DefaultGTX.objDraviRix.EnableDalnoNex(False)
        End Try
    End Sub

    <Fact>
    Public Sub EditsThatMustNotLand()
        Dim txt As TextBoxKC = Module1.txtSpurHelixAngle
        Dim box As TextBox = Main.PIX.Controls.OfType(Of TextBox).Single
        DefaultGTX.objDraviRix.EnableDalnoNex(True)
        Try
            ' Esc drops what was typed
            ClickPIX(txt.Left + txt.Width \ 2, txt.Top + txt.Height \ 2)
            box.SelectedText = "15"
            Raise(box, "OnKeyPress", New KeyPressEventArgs(ChrW(27)))
            Assert.False(box.Visible)
            Assert.Equal(0, Val(DefaultGTX.objSpurGear1.Helix_Angle), 6)
            ' text that is no angle leaves the angle as it was, and the field shows it again
            DefaultGTX.objSpurGear1.Helix_Angle = "10"
            DefaultGTX.objSpurGear2.Helix_Angle = "10"
            Main.ResetValuesAll()
            ClickPIX(txt.Left + txt.Width \ 2, txt.Top + txt.Height \ 2)
            box.SelectedText = "abc"
            Raise(box, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
            Assert.Equal(10, Val(DefaultGTX.objSpurGear1.Helix_Angle), 6)
            Assert.Equal(10, Val(DefaultGTX.objSpurGear2.Helix_Angle), 6)
            Assert.Equal(DefaultGTX.objSpurGear1.Helix_Angle, txt.Text)
            ' a field the full-depth standard computes opens no edit
            Dim ro As TextBoxKC = Module1.txtSpurMajorDiameterp
            Assert.True(ro.IsReadOnly)
            ClickPIX(ro.Left + ro.Width \ 2, ro.Top + ro.Height \ 2)
            Assert.False(box.Visible)
            ' a tooth count outside the arrows' limits (3 .. 1000) is refused, without an exception
            Dim nud As NumericUpDownBoxKC = Module1.txtSpurNumberOfTeethp
            For Each strTyped As String In New String() {"2", "99999"}
                ClickPIX(nud.Left + 5, nud.Top + nud.Height \ 2)
                box.SelectedText = strTyped
                Raise(box, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
                Assert.Equal(18, DefaultGTX.objSpurGear1.intNumberOfTeeth)
                Assert.Equal("18", nud.strValue)
            Next
        Finally
            DefaultGTX.objSpurGear1.Helix_Angle = "0"
            DefaultGTX.objSpurGear2.Helix_Angle = "0"
            DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
            Main.ResetValuesAll()
            DefaultGTX.objDraviRix.EnableDalnoNex(False)
        End Try
    End Sub

    <Fact>
    Public Sub ValueSetInThePropertyGridLandsInTheModel()
        Dim grd As PropertyGrid = DefaultGTX.objDraviRix.grdData
        DefaultGTX.objDraviRix.EnableDalnoNex(True)
        Try
            ' below the spur fields, on the active pinion
            Assert.Same(Main.PIX, grd.Parent)
            Assert.True(grd.Visible)
            Assert.True(grd.Top > Module1.picPlanetaryFigure.Top + Module1.picPlanetaryFigure.Height)
            Assert.Same(DefaultGTX.objSpurGear1, grd.SelectedObject)
            ' the grid commits a typed entry through its item's SetValue
            Dim ItemOf = Function(strLabel As String) As GridItem
                               Dim root As GridItem = grd.SelectedGridItem
                               While root.Parent IsNot Nothing
                                   root = root.Parent
                               End While
                               Return root.GridItems.Cast(Of GridItem).SelectMany(Function(c) c.GridItems.Cast(Of GridItem)).Single(Function(i) i.Label = strLabel)
                           End Function
            Dim item As GridItem = ItemOf("Pitch_Diametral_Normal")
            item.GetType.GetMethod("SetValue").Invoke(item, New Object() {"8", Nothing})
            Assert.Equal(8, Val(DefaultGTX.objSpurGear1.Pitch_Diametral_Normal), 6)
            ' recalculated and shown in the fields: major (18 + 2) / 8
            Assert.Equal(2.5, Val(DefaultGTX.objSpurGear1.Diameter_Major), 3)
            Assert.Equal(DefaultGTX.objSpurGear1.Diameter_Major, Module1.txtSpurMajorDiameterp.Text)

            ' the second part picked in the active part list: the 28-tooth gear, active on its position, in the grid
            Dim cbo As ComboBoxKC = Main.cboActiveComponent
            Assert.True(cbo.Top < grd.Top)
            ClickPIX(cbo.Left + cbo.Width \ 2, cbo.Top + cbo.Height \ 2)
            Dim mnuDrop As ContextMenuStrip = GetType(Form1).GetProperty("mnuDrop", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main)
            Assert.Equal({"SpurGear1", "SpurGear2"}, mnuDrop.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mnuDrop, {New ToolStripItemClickedEventArgs(mnuDrop.Items(1))})
            Assert.Same(DefaultGTX.objSpurGear2, Default1.objActiveComponent)
            Assert.Same(DefaultGTX.objAPSpurGear2, Default1.objActivePosition)
            Assert.Same(DefaultGTX.objSpurGear2, grd.SelectedObject)
            Assert.Equal("28", CStr(ItemOf("Number_of_teeth").Value))
            Assert.Equal(DefaultGTX.objAPSpurGear2.strName, Main.cboActivePosition.Text)

            ' a new shaft's and hub's standard picked in their rows: DIN 5480 makes them metric, both
            ' m 2, 16 teeth; the hub's minor m z - 2 x m - 0.9 m with x = -0.45
            Dim se As New SplineExternal("SplineEXT"), si As New SplineInternal("SplineINT")
            For Each s As SplineInherit In {se, si}
                grd.SelectedObject = s
                item = ItemOf("Standard")
                item.GetType.GetMethod("SetValue").Invoke(item, New Object() {"DIN_5480", Nothing})
                Assert.Equal(ciUnits.Metric, s.Units)
            Next
            Assert.Equal("DIN 5480-N35x2x30x16x8H", si.Designation)
            Assert.Equal("DIN 5480-W35x2x30x16x8f", se.Designation)
            Assert.Equal(32, si.dblMinorDiameterMin, 9)
            ' the hub's face width follows its units: 1 in is 25.4 mm
            Assert.Equal(25.4, si.dblFaceWidth, 4)
            ' a 3 in blank picked to DIN 5482 is 76.2 mm, not rescaled after the standard's floor for a small blank
            Dim si2 As New SplineInternal("SplineINT2") With {.dblBlankDiameter = 3}
            grd.SelectedObject = si2 : item = ItemOf("Standard") : item.GetType.GetMethod("SetValue").Invoke(item, New Object() {"DIN_5482", Nothing})
            Assert.Equal(76.2, si2.dblBlankDiameter, 4)
        Finally
            Default1.objActiveComponent = DefaultGTX.objSpurGear1
            Default1.objActivePosition = DefaultGTX.objAPSpurGear1
            grd.SelectedObject = DefaultGTX.objSpurGear1
            DefaultGTX.objSpurGear1.Pitch_Diametral_Normal = "10"
            Default1.RecalculateALL()
            Main.ResetValuesAll()
            DefaultGTX.objDraviRix.EnableDalnoNex(False)
        End Try
    End Sub

    <Fact>
    Public Sub SideArrowRetractsAndExpandsTheInputWindow()
        Dim intWidth As Integer = Main.ClientSize.Width
        DefaultGTX.objDraviRix.EnableDalnoNex(True)
        Try
            ClickPIX(Main.PIX.ClientSize.Width - 5, 40)
            Assert.True(Main.PIX.ClientSize.Width < Module1.txtSpurHelixAngle.Left)
            ClickPIX(Main.PIX.ClientSize.Width - 5, 40)
            Assert.Equal(intWidth, Main.ClientSize.Width)
        Finally
            DefaultGTX.objDraviRix.EnableDalnoNex(False)
        End Try
    End Sub

    <Fact>
    Public Sub ASlowMiddleButtonDragTurnsTheView()
        Dim f As frmDalnoNex = DefaultGTX.objDraviRix
        Dim intTab As Integer = DefaultGTX.tabDalnoNexSelectedIndex
        Dim sngEW As Single = f.sngEW(intTab)
        Try
            ' One pixel a step, 2 pixels a degree (the default drag speed): 4 pixels turn the view 2 degrees.
            Raise(f.picScreen, "OnMouseDown", New MouseEventArgs(MouseButtons.Middle, 1, 100, 100, 0))
            For x As Integer = 101 To 104
                Raise(f.picScreen, "OnMouseMove", New MouseEventArgs(MouseButtons.Middle, 0, x, 100, 0))
            Next
            Raise(f.picScreen, "OnMouseUp", New MouseEventArgs(MouseButtons.Middle, 1, 104, 100, 0))
            Assert.Equal(sngEW + 2, f.sngEW(intTab))
        Finally
            f.sngEW(intTab) = sngEW
        End Try
    End Sub

    <Fact>
    Public Sub OptionsTabTemplateButtonShowsTheTemplateAndAClickPicksAnother()
        Dim btn As ButtonTxtKC = Main.btnOptionsCadPartTemplate
        Dim strOld As String = Default1.objOptions.strTemplateFilePart, strFile As String = Path.Combine(Path.GetTempPath(), "DalleRiaPart.ipt")
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim dlg As OpenFileDialog = DefaultGTX.objDraviRix.OpenFileDialog1
        Dim tmrDialog As New Timer With {.Interval = 50}
        ' the file dialog: the template's name typed and Open pressed
        AddHandler tmrDialog.Tick, Sub()
                                       Dim cbo As ComboBox = GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg)
                                       If cbo.FindForm() Is Nothing OrElse Not cbo.FindForm().Visible Then Exit Sub
                                       cbo.Text = strFile
                                       CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dlg), Button).PerformClick()
                                   End Sub
        Dim SelectTab = Sub(intTab As Short) GetType(Form1).GetMethod("SelectTab", flags).Invoke(Main, New Object() {intTab})
        DefaultGTX.objDraviRix.EnableDalnoNex(True)
        Try
            File.WriteAllText(strFile, "")
            Default1.objOptions.strTemplateFilePart = "Old.ipt"
            SelectTab(DefaultGTX.iOptions)
            Assert.Equal({"Part Template File", "Old.ipt"}, {btn.Text1, btn.Text2})
            Assert.Contains(Main.btnOptionsCadAssemblyTemplate, Module1.colControlsOptions.Cast(Of Object))
            tmrDialog.Start()
            ClickPIX(btn.Left + btn.Width \ 2, btn.Top + btn.Height \ 2)
            Assert.Equal(strFile, Default1.objOptions.strTemplateFilePart)      ' the template the next part starts from
            Assert.Equal(strFile, btn.Text2)
        Finally
            tmrDialog.Dispose()
            Default1.objOptions.strTemplateFilePart = strOld
            DefaultGTX.SaveOptionsGTX()
            SelectTab(DefaultGTX.iSpur)
            DefaultGTX.objDraviRix.EnableDalnoNex(False)
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub ClickOnThePlanetaryPictureStepsTheFigure()
        Dim pic As PictureIndexerKC = Module1.picPlanetaryFigure
        Dim y As Integer = pic.Top + pic.Height \ 2
        Dim xLeft As Integer = pic.Left + 10, xRight As Integer = pic.Left + pic.Width - 10, xMid As Integer = pic.Left + pic.Width \ 2
        ' figure before the click, where the click lands, figure after it
        Dim steps()() As Integer = {
            New Integer() {3, xRight, 4}, New Integer() {4, xLeft, 3},
            New Integer() {2, xRight, 5}, New Integer() {5, xLeft, 2},
            New Integer() {12, xRight, 30}, New Integer() {30, xLeft, 12},
            New Integer() {30, xRight, 30}, New Integer() {7, xMid, 7}}
        Dim oldMode As Options.PlanetMode = DefaultGTX.objSpurAssy.PlanetMode
        DefaultGTX.objDraviRix.EnableDalnoNex(True)
        Try
            For Each s As Integer() In steps
                Module1.objPlanetarySetup.intFigure = CShort(s(0))
                ClickPIX(s(1), y)
                Assert.True(s(2) = Module1.objPlanetarySetup.intFigure, $"figure {s(0)}, click at x {s(1)}: {Module1.objPlanetarySetup.intFigure}, expected {s(2)}")
            Next
        Finally
            DefaultGTX.objSpurAssy.PlanetMode = oldMode
            DefaultGTX.objDraviRix.EnableDalnoNex(False)
        End Try
    End Sub

    <Fact>
    Public Sub PickingFigure5PlacesTheWholePlanetarySet()
        Dim pic As PictureIndexerKC = Module1.picPlanetaryFigure
        Dim assy As AssemblyGTX = DefaultGTX.objSpurAssy
        Dim grd As PropertyGrid = DefaultGTX.objDraviRix.grdData
        DefaultGTX.objDraviRix.EnableDalnoNex(True)
        Try
            Module1.objPlanetarySetup.intFigure = 2
            ClickPIX(pic.Left + pic.Width - 10, pic.Top + pic.Height \ 2)        ' 2 → 5
            Assert.Equal(Options.PlanetMode.Figure_5, assy.PlanetMode)
            ' sun, planet 1 on it, planet 2 on planet 1's shaft, the fixed ring about the sun, the carrier
            Assert.Same(DefaultGTX.objAPSpurGear1, assy.apSun)
            Assert.Same(DefaultGTX.objAPSpurGear2, assy.apPlanet_1)
            Assert.Same(DefaultGTX.objAPSpurGear3, assy.apPlanet_2)
            Assert.Same(DefaultGTX.objAPSpurGear4, assy.apRing)
            Assert.Same(DefaultGTX.objAPPlanetCarrier, assy.apPlanet_Carrier)
            Assert.Equal(2.3, DefaultGTX.objAPSpurGear3.dblX, 6)
            Assert.Equal(0, DefaultGTX.objAPSpurGear4.dblX, 6)
            ' the ring meshes planet 2 at the sun's centre distance: (64 - 18) / 10 / 2 = (18 + 28) / 10 / 2
            Assert.Equal(Spur.ExternalInternalRack.Internal, DefaultGTX.objSpurGear4.External_Internal_Rack)
            Assert.Equal(64, DefaultGTX.objSpurGear4.intNumberOfTeeth)
            Assert.Equal(3, assy.dblPlanetPositions.Length)
            Assert.Equal(9, DefaultGTX.objAPSpurGear1.GetPlanetAssemblyNoteText().Length)
            ' pitch 12 typed on the sun: planet 2 and the ring follow, the ring meshes it at (64 - 18) / 12 / 2
            Dim txt As TextBoxKC = Module1.txtSpurDiametralPitchNormal
            ClickPIX(txt.Left + txt.Width \ 2, txt.Top + txt.Height \ 2)
            Dim box As TextBox = Main.PIX.Controls.OfType(Of TextBox).Single
            box.SelectedText = "12"
            Raise(box, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
            Assert.Equal(46 / 24, DefaultGTX.objAPSpurGear4.dblCenterDistanceActual, 6)
            ' sun and planet 1 set to mm in the property grid, then back to inches: all four mesh, planet 2
            ' and the ring beside planet 1 at -(1 + 1) / 2 in, the carrier behind the sun at (1 + 0.25) / 2 in
            Dim SetUnits = Sub(strUnits As String)
                               For Each g As Spur In {DefaultGTX.objSpurGear1, DefaultGTX.objSpurGear2}
                                   grd.SelectedObject = g
                                   Dim root As GridItem = grd.SelectedGridItem
                                   While root.Parent IsNot Nothing
                                       root = root.Parent
                                   End While
                                   Dim item As GridItem = root.GridItems.Cast(Of GridItem).SelectMany(Function(c) c.GridItems.Cast(Of GridItem)).Single(Function(i) i.Label = "Units")
                                   item.GetType.GetMethod("SetValue").Invoke(item, New Object() {strUnits, Nothing})
                               Next
                           End Sub
            For Each k As Double In {25.4, 1}
                SetUnits(If(k = 1, "Inches", "Metric"))
                Assert.Equal(46 / 24 * k, DefaultGTX.objAPSpurGear2.dblCenterDistanceActual, 6)
                Assert.Equal(46 / 24 * k, DefaultGTX.objAPSpurGear4.dblCenterDistanceActual, 6)
                Assert.Equal(-k, DefaultGTX.objAPSpurGear3.dblZ, 6)
                Assert.Equal(-k, DefaultGTX.objAPSpurGear4.dblZ, 6)
                Assert.Equal(0.625 * k, DefaultGTX.objAPPlanetCarrier.dblZ, 6)
            Next
            ' back to figure 2: the pair alone
            ClickPIX(pic.Left + 10, pic.Top + pic.Height \ 2)
            Assert.Equal(2, assy.colAssyPositions.Count)
            Assert.Null(assy.apSun)
            ' Figure_5 picked with metric gears: the carrier in mm, behind the sun
            SetUnits("Metric")
            ClickPIX(pic.Left + pic.Width - 10, pic.Top + pic.Height \ 2)        ' 2 → 5
            Assert.Equal(0.625 * 25.4, DefaultGTX.objAPPlanetCarrier.dblZ, 6)
        Finally
            For Each o As Object In {DefaultGTX.objSpurGear1, DefaultGTX.objSpurGear2, DefaultGTX.objSpurGear3, DefaultGTX.objSpurGear4, DefaultGTX.objPlanetCarrier}
                o.Units = ciUnits.Inches
            Next
            grd.SelectedObject = DefaultGTX.objSpurGear1
            DefaultGTX.objSpurGear1.dblDiametralPitch = 10 : DefaultGTX.objSpurGear2.dblDiametralPitch = 10
            Module1.objPlanetarySetup.intFigure = 0
            DefaultGTX.objDraviRix.EnableDalnoNex(False)
        End Try
    End Sub

    ''' <summary>Puts the default spur pair back in its slots after a job replaced it.</summary>
    Private Sub RestoreSpurPair(ByVal keep() As Object)
        DefaultGTX.objSpurAssy = keep(0) : DefaultGTX.objSpurGear1 = keep(1) : DefaultGTX.objSpurGear2 = keep(2)
        DefaultGTX.objAPSpurGear1 = keep(3) : DefaultGTX.objAPSpurGear2 = keep(4)
        DefaultGTX.objSpurGear1.intNumberOfTeeth = 18
        DefaultGTX.objSpurAssy.colAssyComponents.Clear()
        DefaultGTX.objSpurAssy.colAssyComponents.Add(keep(1)) : DefaultGTX.objSpurAssy.colAssyComponents.Add(keep(2))
        DefaultGTX.objAPSpurGear1.strComponentName = "SpurGear1" : DefaultGTX.objAPSpurGear2.strComponentName = "SpurGear2"
        DefaultGTX.objSpurAssy.strFullAssyName = "SpurAssembly01" : DefaultGTX.objSpurAssy.strAssyPath = ""
        DefaultGTX.objSpurGear1.strPath = "File Not Saved" : DefaultGTX.objSpurGear2.strPath = "File Not Saved"
        DefaultGTX.objDraviRix.colGearsRedo()
        Default1.objAssemblyDraviRix = DefaultGTX.objSpurAssy
        DefaultGTX.tabDalnoNexSelectedIndex = DefaultGTX.iSpur
        Main.ResetValuesAll()
        DefaultGTX.objDraviRix.EnableDalnoNex(False)
    End Sub

    <Fact>
    Public Sub OpenShowsAndSavesTheSavedDesign()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "DalleRiaOpen.gtx")
        Dim strWorm As String = Path.Combine(Path.GetTempPath(), "DalleRiaWorm.gtx")
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "DalleRiaFolder.gtx")
        Dim keep() As Object = {DefaultGTX.objSpurAssy, DefaultGTX.objSpurGear1, DefaultGTX.objSpurGear2, DefaultGTX.objAPSpurGear1, DefaultGTX.objAPSpurGear2}
        Dim save As MethodInfo = GetType(Form1).GetMethod("SaveAssembly", BindingFlags.NonPublic Or BindingFlags.Instance)
        DefaultGTX.objDraviRix.EnableDalnoNex(True)
        Try
            DefaultGTX.objSpurGear1.Number_of_teeth = "22"
            save.Invoke(Main, New Object() {strFile})           ' what File > Save As writes
            ' saved again unchanged, the file stays the same: it holds its own name and folder
            Dim bytes() As Byte = File.ReadAllBytes(strFile)
            Main.mnuFileSave.PerformClick()
            Assert.Equal(bytes, File.ReadAllBytes(strFile))
            DefaultGTX.objSpurGear1.Number_of_teeth = "19"
            ' a save that fails (the name is a folder) leaves the design's name and its change unsaved
            Directory.CreateDirectory(strFolder)
            Using mb As New MessageBoxCatcher
                save.Invoke(Main, New Object() {strFolder})
                Assert.Single(mb.Texts)
            End Using
            Assert.Equal(strFile, DefaultGTX.objSpurAssy.strFullAssyName)
            Assert.True(DefaultGTX.objSpurGear1.IsDirty)
            Main.OpenAssembly(strFile)

            ' the saved 22 : 28 pair is the active design, with no pending change, on the input window and on the screen at (22 + 28) / 2P
            Assert.NotSame(keep(1), DefaultGTX.objSpurGear1)
            Assert.False(DefaultGTX.objSpurGear1.IsDirty)
            Assert.Same(DefaultGTX.objSpurAssy, Default1.objAssemblyDraviRix)
            Assert.Same(DefaultGTX.objSpurGear1, Default1.objActiveComponent)
            Assert.Equal("22", Module1.txtSpurNumberOfTeethp.strValue)
            Assert.Equal("28", Module1.txtSpurNumberOfTeethg.strValue)
            Assert.Same(DefaultGTX.objSpurGear2, DefaultGTX.objAPSpurGear2.objComponent)
            Assert.Equal(50 / 20, DefaultGTX.objAPSpurGear2.dblCenterDistanceActual, 6)
            ' three spurs added, the last one at position 2: File > Save writes it, not the 19-tooth pinion it
            ' replaced, and the opened design holds all five, its 20-tooth spur at (22 + 20) / 2P
            For i As Integer = 1 To 3
                Dim sp As New Spur("Spur0" & i) With {.intNumberOfTeeth = 20}
                Default1.colGears.Add(sp) : DefaultGTX.objSpurAssy.colAssyComponents.Add(sp)
                DefaultGTX.objAPSpurGear2.strComponentName = sp.strName
            Next
            Main.mnuFileSave.PerformClick()
            Main.OpenAssembly(strFile)
            Assert.Equal(22, DefaultGTX.objSpurGear1.intNumberOfTeeth)
            Assert.Equal(28, DefaultGTX.objSpurGear2.intNumberOfTeeth)
            Assert.Equal(5, DefaultGTX.objSpurAssy.colAssyComponents.Count)
            Assert.Equal("Spur03", DefaultGTX.objAPSpurGear2.objComponent.strName)
            Assert.Equal(42 / 20, DefaultGTX.objAPSpurGear2.dblCenterDistanceActual, 6)
            ' its parts are in its folder, where their XY files go
            Assert.Equal(Path.GetDirectoryName(strFile), DefaultGTX.objSpurGear2.strPath)

            ' the worm tab shown, File > Save writes the worm set to its own file and leaves the spur design's as it was
            Dim strSpur As String = File.ReadAllText(strFile)
            DefaultGTX.objWormAssy.strFullAssyName = strWorm             ' saved there before
            GetType(Form1).GetMethod("SelectTab", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, New Object() {DefaultGTX.iWormGear})
            Assert.Equal("DalleRiaWorm", Main.GetAssemblyName())
            Main.mnuFileSave.PerformClick()
            Assert.Equal(strSpur, File.ReadAllText(strFile))
            Assert.Contains("WormGearSet", File.ReadAllText(strWorm))
        Finally
            DefaultGTX.objWormAssy.strFullAssyName = "WormGearAssembly01" : DefaultGTX.objWormAssy.strAssyPath = ""
            DefaultGTX.objWorm01.strPath = "File Not Saved"
            RestoreSpurPair(keep)
            File.Delete(strFile) : File.Delete(strWorm) : Directory.Delete(strFolder)
        End Try
    End Sub

    <Fact>
    Public Sub AComponentAddedAtAPositionWithOKIsTakenAndCountsAsChanged()
        Dim ap = DefaultGTX.objAPSpurGear2
        Dim intParts As Integer = Default1.colGears.Count
        Dim strAnswer As String = "Cancel"
        Default1.objAssemblyDraviRix = DefaultGTX.objSpurAssy
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     For Each f As frmAddNewComponent In Application.OpenForms.OfType(Of frmAddNewComponent).Where(Function(x) x.Visible).ToList()
                                         If strAnswer = "OK" Then f.btnOK.PerformClick() Else f.btnCancel.PerformClick()
                                     Next
                                 End Sub
            tmr.Start()
            ' cancelled, the position keeps its part
            ap.Component_at_this_location = ComponentList.strAddNew
            Assert.Equal(DefaultGTX.objSpurGear2.strName, ap.strComponentName)
            Assert.Equal(intParts, Default1.colGears.Count)
            strAnswer = "OK"
            ap.Component_at_this_location = ComponentList.strAddNew
        End Using
        Dim objNew As Object = Default1.colGears(intParts + 1)
        Try
            Assert.Equal(objNew.strName, ap.strComponentName)
            Assert.Same(objNew, DefaultGTX.objSpurAssy.colAssyComponents(DefaultGTX.objSpurAssy.colAssyComponents.Count))
            ' not in the design file until the design is saved
            Assert.True(objNew.IsDirty)
        Finally
            ap.strComponentName = DefaultGTX.objSpurGear2.strName
            Default1.colGears.Remove(intParts + 1)
            DefaultGTX.objSpurAssy.colAssyComponents.Remove(DefaultGTX.objSpurAssy.colAssyComponents.Count)
        End Try
    End Sub

    <Fact>
    Public Sub LegacySpurFileBecomesTheSpurPair()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "DalleRiaLegacy.txt")
        Dim keep() As Object = {DefaultGTX.objSpurAssy, DefaultGTX.objSpurGear1, DefaultGTX.objSpurGear2, DefaultGTX.objAPSpurGear1, DefaultGTX.objAPSpurGear2}
        Try
            ' name and value a line, "mg" for the mating gear, the product type on the third line
            File.WriteAllLines(strFile, {"DalnoNex Version" & vbTab & "2.1", "Name" & vbTab & "pair", "ProductType" & vbTab & "Spur/Helical",
                                         "Number of Teeth" & vbTab & "21", "mgNumber of Teeth" & vbTab & "40", "Normal Diametral Pitch" & vbTab & "8"})
            Assert.True(DefaultGTX.OpenDalnoNexFile(strFile))
            Assert.Equal(21, DefaultGTX.objSpurGear1.intNumberOfTeeth)
            Assert.Equal(40, DefaultGTX.objSpurGear2.intNumberOfTeeth)
            ' the pair Save writes and the screen draws, at (21 + 40) / 2P
            Assert.Same(DefaultGTX.objSpurGear1, DefaultGTX.objSpurAssy.colAssyComponents(1))
            Assert.Same(DefaultGTX.objSpurGear2, DefaultGTX.objSpurAssy.colAssyComponents(2))
            Assert.Same(DefaultGTX.objSpurGear1, DefaultGTX.objAPSpurGear1.objComponent)
            Assert.Same(DefaultGTX.objSpurGear2, DefaultGTX.objAPSpurGear2.objComponent)
            Assert.Equal(61 / 16, DefaultGTX.objAPSpurGear2.dblCenterDistanceActual, 6)
            Assert.False(DefaultGTX.blnOpeningFile)

            ' a file of another product stops with a message and leaves the screen updating
            File.WriteAllLines(strFile, {"DalnoNex Version" & vbTab & "2.1", "Name" & vbTab & "chain", "ProductType" & vbTab & "Sprocket"})
            Using mb As New MessageBoxCatcher
                Assert.False(DefaultGTX.OpenDalnoNexFile(strFile))
                Assert.Equal({"Only spur gear files can be converted."}, mb.Texts)
            End Using
            Assert.False(DefaultGTX.blnOpeningFile)

            ' a file of one line has no third line to name a product: nothing to convert, and no crash
            File.WriteAllLines(strFile, {"DalnoNex Version" & vbTab & "2.1"})
            Assert.True(DefaultGTX.OpenDalnoNexFile(strFile))
        Finally
            RestoreSpurPair(keep)
            File.Delete(strFile)
        End Try
    End Sub
End Class

''' <summary>Closes the message boxes a job opens (each runs its own loop) and keeps their texts, so a test fails instead of waiting.</summary>
Public Class MessageBoxCatcher
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private WithEvents m_tmrMessages As New Timer With {.Interval = 50}

    Public Sub New()
        m_tmrMessages.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_tmrMessages.Dispose()
    End Sub

    Private Sub CloseMessages(sender As Object, e As EventArgs) Handles m_tmrMessages.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name <> "MessageBoxForm" Then Continue For
            Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Texts.Add(If(fi Is Nothing, f.Text, CStr(fi.GetValue(f))))
            f.Close()
        Next
    End Sub
End Class
