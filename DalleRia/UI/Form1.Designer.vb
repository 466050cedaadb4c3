<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents PIX As System.Windows.Forms.PictureBox
    Friend WithEvents ImageListPlanets As System.Windows.Forms.ImageList
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpenLegacy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSizing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsAddendumModification As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCreateXYExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCreateXYText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCreateXYCSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCreateXYZSurfaceFileText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsReverseAnimationDirection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsInventorTooth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsInventorActive As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsInventorAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCadAssemblyTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCadPartTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSolidWorks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSolidWorksAnnotations As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSaveDefaultAnnotation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsAnnotationSelector As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCAD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDalnoNexPRO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPROEditCADModels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsInventorAnnotations As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsInventorPlanetNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsInventorGearNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsInventorSplineNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSolidWorksPlanetNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSolidWorksGearNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSolidWorksSplineNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSolidWorksDXFTeeth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPROEditCADModelsRevised As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPROShowAlertReadout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPROToolsCreateDXFFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpRegistration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.PIX = New System.Windows.Forms.PictureBox()
        Me.ImageListPlanets = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpenLegacy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSizing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsAddendumModification = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateXYExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateXYText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateXYCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCreateXYZSurfaceFileText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsReverseAnimationDirection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsInventorTooth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsInventorActive = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsInventorAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCadAssemblyTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsCadPartTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSolidWorks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSolidWorksAnnotations = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSaveDefaultAnnotation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsAnnotationSelector = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCAD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDalnoNexPRO = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPROEditCADModels = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsInventorAnnotations = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsInventorPlanetNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsInventorGearNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsInventorSplineNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSolidWorksPlanetNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSolidWorksGearNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSolidWorksSplineNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSolidWorksDXFTeeth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPROEditCADModelsRevised = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPROShowAlertReadout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPROToolsCreateDXFFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpRegistration = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PIX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTools, Me.mnuCAD, Me.mnuDalnoNexPRO, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(450, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileOpenLegacy, Me.mnuFileSave, Me.mnuFileSaveAs, New System.Windows.Forms.ToolStripSeparator(), Me.mnuFileExit})
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.Text = "&Open..."
        Me.mnuFileOpenLegacy.Name = "mnuFileOpenLegacy"
        Me.mnuFileOpenLegacy.Text = "Open &legacy spur file..."
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.Text = "&Save"
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Text = "Save &As..."
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Text = "E&xit"
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsSizing, Me.mnuToolsAddendumModification, New System.Windows.Forms.ToolStripSeparator(), Me.mnuToolsCreateXYExcel, Me.mnuToolsCreateXYText, Me.mnuToolsCreateXYCSV, Me.mnuToolsCreateXYZSurfaceFileText, New System.Windows.Forms.ToolStripSeparator(), Me.mnuToolsReverseAnimationDirection, New System.Windows.Forms.ToolStripSeparator(), Me.mnuToolsInventorTooth, Me.mnuToolsInventorActive, Me.mnuToolsInventorAll, Me.mnuToolsInventorAnnotations, Me.mnuToolsInventorPlanetNote, Me.mnuToolsInventorGearNote, Me.mnuToolsInventorSplineNote, New System.Windows.Forms.ToolStripSeparator(), Me.mnuToolsSolidWorks, Me.mnuToolsSolidWorksAnnotations, Me.mnuToolsSolidWorksPlanetNote, Me.mnuToolsSolidWorksGearNote, Me.mnuToolsSolidWorksSplineNote, Me.mnuToolsSolidWorksDXFTeeth, New System.Windows.Forms.ToolStripSeparator(), Me.mnuToolsSaveDefaultAnnotation})
        Me.mnuToolsSizing.Name = "mnuToolsSizing"
        Me.mnuToolsSizing.Text = "Spur/Helical &Sizing..."
        Me.mnuToolsAddendumModification.Name = "mnuToolsAddendumModification"
        Me.mnuToolsAddendumModification.Text = "&Addendum Modification..."
        Me.mnuToolsCreateXYExcel.Name = "mnuToolsCreateXYExcel"
        Me.mnuToolsCreateXYExcel.Text = "Create XY file (Excel)"
        Me.mnuToolsCreateXYText.Name = "mnuToolsCreateXYText"
        Me.mnuToolsCreateXYText.Text = "Create XY file (Text)"
        Me.mnuToolsCreateXYCSV.Name = "mnuToolsCreateXYCSV"
        Me.mnuToolsCreateXYCSV.Text = "Create XY file (CSV)"
        Me.mnuToolsCreateXYZSurfaceFileText.Name = "mnuToolsCreateXYZSurfaceFileText"
        Me.mnuToolsCreateXYZSurfaceFileText.Text = "Create XYZ surface file (Text)"
        Me.mnuToolsReverseAnimationDirection.Name = "mnuToolsReverseAnimationDirection"
        Me.mnuToolsReverseAnimationDirection.Text = "Reverse animation direction"
        Me.mnuToolsInventorTooth.Name = "mnuToolsInventorTooth"
        Me.mnuToolsInventorTooth.Text = "Inventor: create tooth only"
        Me.mnuToolsInventorActive.Name = "mnuToolsInventorActive"
        Me.mnuToolsInventorActive.Text = "Inventor: create active component"
        Me.mnuToolsInventorAll.Name = "mnuToolsInventorAll"
        Me.mnuToolsInventorAll.Text = "Inventor: create all..."
        Me.mnuToolsCadAssemblyTemplate.Name = "mnuToolsCadAssemblyTemplate"
        Me.mnuToolsCadAssemblyTemplate.Text = "Assembly template file..."
        Me.mnuToolsCadPartTemplate.Name = "mnuToolsCadPartTemplate"
        Me.mnuToolsCadPartTemplate.Text = "Part template file..."
        Me.mnuToolsSolidWorks.Name = "mnuToolsSolidWorks"
        Me.mnuToolsSolidWorks.Text = "SolidWorks: create models..."
        Me.mnuToolsSolidWorksAnnotations.Name = "mnuToolsSolidWorksAnnotations"
        Me.mnuToolsSolidWorksAnnotations.Text = "SolidWorks: insert annotations"
        Me.mnuToolsSaveDefaultAnnotation.Name = "mnuToolsSaveDefaultAnnotation"
        Me.mnuToolsSaveDefaultAnnotation.Text = "Save default annotations"
        Me.mnuCAD.Name = "mnuCAD"
        Me.mnuCAD.Text = "&CAD"
        Me.mnuCAD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsAnnotationSelector, Me.mnuToolsCadAssemblyTemplate, Me.mnuToolsCadPartTemplate})
        Me.mnuToolsAnnotationSelector.Name = "mnuToolsAnnotationSelector"
        Me.mnuToolsAnnotationSelector.Text = "Annotation Selector"
        Me.mnuDalnoNexPRO.Name = "mnuDalnoNexPRO"
        Me.mnuDalnoNexPRO.Text = "&PRO"
        Me.mnuDalnoNexPRO.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPROEditCADModels, Me.mnuPROEditCADModelsRevised, Me.mnuPROShowAlertReadout, Me.mnuPROToolsCreateDXFFile})
        Me.mnuPROEditCADModels.Name = "mnuPROEditCADModels"
        Me.mnuPROEditCADModels.Text = "Edit CAD models..."
        Me.mnuToolsInventorAnnotations.Name = "mnuToolsInventorAnnotations"
        Me.mnuToolsInventorAnnotations.Text = "Inventor: insert annotations"
        Me.mnuToolsInventorPlanetNote.Name = "mnuToolsInventorPlanetNote"
        Me.mnuToolsInventorPlanetNote.Text = "Inventor: planet assembly note"
        Me.mnuToolsInventorGearNote.Name = "mnuToolsInventorGearNote"
        Me.mnuToolsInventorGearNote.Text = "Inventor: gear assembly note"
        Me.mnuToolsInventorSplineNote.Name = "mnuToolsInventorSplineNote"
        Me.mnuToolsInventorSplineNote.Text = "Inventor: spline assembly note"
        Me.mnuToolsSolidWorksPlanetNote.Name = "mnuToolsSolidWorksPlanetNote"
        Me.mnuToolsSolidWorksPlanetNote.Text = "SolidWorks: planet assembly note"
        Me.mnuToolsSolidWorksGearNote.Name = "mnuToolsSolidWorksGearNote"
        Me.mnuToolsSolidWorksGearNote.Text = "SolidWorks: gear assembly note"
        Me.mnuToolsSolidWorksSplineNote.Name = "mnuToolsSolidWorksSplineNote"
        Me.mnuToolsSolidWorksSplineNote.Text = "SolidWorks: spline assembly note"
        Me.mnuToolsSolidWorksDXFTeeth.Name = "mnuToolsSolidWorksDXFTeeth"
        Me.mnuToolsSolidWorksDXFTeeth.Text = "SolidWorks: DXF file of the teeth..."
        Me.mnuPROEditCADModelsRevised.Name = "mnuPROEditCADModelsRevised"
        Me.mnuPROEditCADModelsRevised.Text = "Edit CAD model (revised values)..."
        Me.mnuPROShowAlertReadout.Name = "mnuPROShowAlertReadout"
        Me.mnuPROShowAlertReadout.Text = "Show alert readout"
        Me.mnuPROToolsCreateDXFFile.Name = "mnuPROToolsCreateDXFFile"
        Me.mnuPROToolsCreateDXFFile.Text = "Create DXF file..."
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpRegistration, Me.mnuHelpAbout})
        Me.mnuHelpRegistration.Name = "mnuHelpRegistration"
        Me.mnuHelpRegistration.Text = "&Registration..."
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Text = "&About"
        Me.mnuPROEditCADModels.Enabled = False
        Me.mnuPROShowAlertReadout.Enabled = False
        Me.mnuToolsCreateXYExcel.Enabled = False
        Me.mnuToolsCreateXYText.Enabled = False
        Me.mnuToolsCreateXYCSV.Enabled = False
        Me.mnuPROToolsCreateDXFFile.Enabled = False
        Me.mnuToolsCreateXYZSurfaceFileText.Enabled = False
        Me.mnuToolsReverseAnimationDirection.CheckOnClick = True
        Me.mnuPROShowAlertReadout.CheckOnClick = True
        '
        'PIX
        '
        Me.PIX.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PIX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIX.Location = New System.Drawing.Point(0, 24)
        Me.PIX.Name = "PIX"
        Me.PIX.Size = New System.Drawing.Size(450, 656)
        Me.PIX.TabIndex = 1
        Me.PIX.TabStop = False
        '
        'ImageListPlanets
        '
        Me.ImageListPlanets.ImageStream = CType(resources.GetObject("ImageListPlanets.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListPlanets.TransparentColor = System.Drawing.Color.Transparent
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 680)
        Me.Controls.Add(Me.PIX)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Text = "DalleRia"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PIX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
