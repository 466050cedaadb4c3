Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

''' <summary>
''' The main input window: its menus lead to the jobs, and the picture box PIX carries the
''' hand-drawn fields of the tab chosen in cboDalnoNexTabs. Each field shows and edits the
''' property named by its PropertyName on the object(s) it is bound to.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Vertical pitch between field rows. Each tab starts its first row at y = 76 and every Add
    ''' call is followed by y += ROW, so the nth row below the header sits at 76 + n*24; the third
    ''' row, for example, is at 148.
    ''' </summary>
    Private Const ROW As Integer = 24
    ''' <summary>
    ''' Left edge of the row labels. The title, the tab combo and the Options tab's check boxes and
    ''' buttons also start at this x.
    ''' </summary>
    Private Const X_LABEL As Integer = 8
    ''' <summary>
    ''' Left edge of the first value column (pinion, internal spline, or the only object).
    ''' Single-width boxes placed here are W_BOX wide, so they end at 320.
    ''' </summary>
    Private Const X_P As Integer = 210
    ''' <summary>
    ''' Left edge of the second value column (gear, external spline). With W_BOX the column ends at
    ''' 435, which is the right edge used for full-width combos, pairs, template buttons and the
    ''' property grid section.
    ''' </summary>
    Private Const X_G As Integer = 325
    ''' <summary>
    ''' Width of one value box. A field spanning both columns is X_G + W_BOX - X_P = 325 + 110 - 210
    ''' = 225 wide.
    ''' </summary>
    Private Const W_BOX As Integer = 110
    ''' <summary>
    ''' Largest height the open property grid may take in PlaceGridSection; a shorter screen gives
    ''' it less, but never under 100.
    ''' </summary>
    Private Const GRID_H As Integer = 320

    ' field -> objects whose property it shows (first) and writes (all)
    Private m_Targets As New Dictionary(Of Object, Func(Of Object)())
    ''' <summary>
    ''' Field now being typed in through txtEdit, or Nothing when no edit is open. CommitEdit clears
    ''' it before writing, so a second commit call finds nothing to do.
    ''' </summary>
    Private m_EditControl As Object
    ''' <summary>
    ''' Combo whose drop-down menu was opened last; mnuDrop_ItemClicked sends the picked item to it.
    ''' </summary>
    Private m_DropControl As ComboBoxKC
    ''' <summary>
    ''' A real TextBox laid over a drawn field only while that field is edited; the drawn fields
    ''' themselves cannot take keystrokes.
    ''' </summary>
    Private WithEvents txtEdit As New TextBox With {.Visible = False, .BorderStyle = BorderStyle.FixedSingle}
    ''' <summary>
    ''' One shared menu, refilled by OpenDropDown each time a drawn combo is clicked.
    ''' </summary>
    Private WithEvents mnuDrop As New ContextMenuStrip
    Private m_ToolTip As New ToolTip
    ''' <summary>
    ''' Tooltip text set last, so SetToolTip runs only when the hovered name changes and not on
    ''' every paint.
    ''' </summary>
    Private m_strLastTip As String = ""
    ' the property grid section below the fields, and the arrow that retracts the window
    Private btnGridSection As New SideButtonKC With {.UniqueName = "btnGridSection", .Text = "Properties", .Width = 16,
        .Alignment = StringFormatFlags.DirectionVertical, .MouseOverText = "Properties of the active part"}
    ''' <summary>
    ''' Arrow that retracts the window to a thin strip and expands it again; RetractOrExpand acts on
    ''' it.
    ''' </summary>
    Private SideRetactor1 As New SideRetactor With {.Top = 26, .Width = 15, .Height = 30}
    ''' <summary>
    ''' 0 while the window is expanded. While retracted it holds the client width to restore, and a
    ''' non-zero value also hides grdData and reduces ShownControls to the arrow.
    ''' </summary>
    Private m_intExpandedWidth As Integer = 0
    ' the active part lists heading the property grid section: the shown assembly's components and its positions
    Private lblActivePart As New LabelKC With {.Left = X_LABEL, .Width = 200, .Height = 20, .Text = "Active Part / Position"}
    ''' <summary>
    ''' Like cboActivePosition, this combo gets no binding in m_Targets, so ResetValue skips it;
    ''' FillActivePartLists fills it, and mnuDrop_ItemClicked handles its picks itself.
    ''' </summary>
    Friend cboActiveComponent As New ComboBoxKC With {.Left = X_P, .Width = W_BOX, .Height = 20, .PropertyName = "cboActiveComponent", .MouseOverText = "Active part"}
    Friend cboActivePosition As New ComboBoxKC With {.Left = X_G, .Width = W_BOX, .Height = 20, .PropertyName = "cboActivePosition", .MouseOverText = "Active assembly position"}
    ' the Options tab's template buttons: what each picks, and on the second line the template file now set
    Friend btnOptionsCadAssemblyTemplate As New ButtonTxtKC With {.UniqueName = "btnOptionsCadAssemblyTemplate", .Text1 = "Assembly Template File", .PropertyName = "strTemplateFileAssembly"}
    ''' <summary>
    ''' Same as the assembly template button, for strTemplateFilePart.
    ''' </summary>
    Friend btnOptionsCadPartTemplate As New ButtonTxtKC With {.UniqueName = "btnOptionsCadPartTemplate", .Text1 = "Part Template File", .PropertyName = "strTemplateFilePart"}
    ''' <summary>
    ''' Object whose property descriptors GridValueChanged is hooked to. It is kept so those
    ''' handlers can be removed when grdData shows another object.
    ''' </summary>
    Private m_objGridPart As Object

    ''' <summary>
    ''' Tab names in index order. tabDalnoNexSelectedIndex indexes this array, TabCollections
    ''' returns the collections in the same order, and mnuDrop_ItemClicked maps a picked name back
    ''' to its index with Array.IndexOf.
    ''' </summary>
    Private Shared ReadOnly m_strTabs() As String = {"Spur_Helical", "Bevel", "Sprocket", "Gear_Belt", "Belt_Pulley", "Worm_Gear_Set", "Splines", "Cycloidal", "Elliptical", "Options"}

    ''' <summary>
    ''' grdData and txtEdit become children of PIX, so their bounds share the coordinates of the
    ''' fields drawn on PIX.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PIX.Controls.Add(txtEdit)
        PIX.Controls.Add(frmDalnoNex.grdData)
        AddHandler frmDalnoNex.grdData.SelectedObjectsChanged, AddressOf grdData_SelectedObjectsChanged
        ' Fields are built only while the spur collection is empty; a second load would otherwise
        ' add every control to the collections twice.
        If colControlsSpur.Count = 0 Then BuildFields()
    End Sub

#Region " Fields "

    ''' <summary>
    ''' Lays out the controls of every tab into its collection and binds each value field to
    ''' lambdas. The lambdas read the module variables when they are called, not when they are
    ''' bound, so a field follows whatever object the slot holds later, for example after
    ''' OpenAssembly replaces objSpurGear1.
    ''' </summary>
    Private Sub BuildFields()
        lblFormTitle.Left = X_LABEL : lblFormTitle.Top = 4 : lblFormTitle.Width = 300
        With cboDalnoNexTabs
            .Left = X_LABEL : .Top = 26 : .Width = 200 : .Height = 20
            .PropertyName = "cboDalnoNexTabs"
            .Items.Clear()
            For Each s As String In m_strTabs
                .Items.Add(s)
            Next
            ' Starts on the first tab; ResetValuesAll later sets the text from
            ' tabDalnoNexSelectedIndex.
            .Text = m_strTabs(0)
        End With

        ' P and G return the two spur gears; fields bound to both write to both.
        Dim P As Func(Of Object) = Function() objSpurGear1
        Dim G As Func(Of Object) = Function() objSpurGear2
        Dim y As Integer = 76
        Dim c As Collection = colControlsSpur
        ' Column headers sit on the first row (y = 76), so value rows start at 100.
        AddHeader(c, y, "Pinion", "Gear") : y += ROW
        ' Tooth counts use arrow fields limited by AddUpDown to 3 through 1000.
        AddUpDown(c, y, "Number of Teeth", "Number_of_teeth", txtSpurNumberOfTeethp, P, txtSpurNumberOfTeethg, G) : y += ROW
        AddCombo(c, y, "Gear Standard", "Gear_Standard", cboSpurStandard, P, G) : y += ROW
        ' A pair field is one wide box that shows the pinion's value and writes to pinion and gear
        ' together, so both gears keep the same pitch.
        AddPair(c, y, "Diametral Pitch Normal", "Pitch_Diametral_Normal", txtSpurDiametralPitchNormal, P, G) : y += ROW
        AddPair(c, y, "Helix Angle", "Helix_Angle", txtSpurHelixAngle, P, G) : y += ROW
        AddPair(c, y, "Pressure Angle", "Pressure_Angle", txtSpurPressureAngle, P, G) : y += ROW
        AddPair(c, y, "Pressure Angle Normal", "Pressure_Angle_Normal", txtSpurPressureAngleNormal, P, G) : y += ROW
        AddRow(c, y, "Major Diameter", "Diameter_Major", txtSpurMajorDiameterp, P, txtSpurMajorDiameterg, G) : y += ROW
        AddRow(c, y, "Minor Diameter", "Diameter_Minor", txtSpurMinorDiameterp, P, txtSpurMinorDiameterg, G) : y += ROW
        AddRow(c, y, "Addendum", "Addendum", txtSpurAddendump, P, txtSpurAddendumg, G) : y += ROW
        AddRow(c, y, "Dedendum", "Dedendum", txtSpurDedendump, P, txtSpurDedendumg, G) : y += ROW
        AddRow(c, y, "Fillet Radius", "Fillet_Radius", txtSpurFilletRadiusp, P, txtSpurFilletRadiusg, G) : y += ROW
        ' The label shown differs from the property name; the tooltip comes from the property
        ' name, so this field's tooltip reads "Tooth Thickness at Major Diameter".
        AddRow(c, y, "Top Land", "Tooth_Thickness_at_Major_Diameter", txtSpurToothThicknessp, P, txtSpurToothThicknessg, G) : y += ROW
        AddRow(c, y, "Tooth Thickness Transverse", "Tooth_Thickness", txtSpurTransversep, P, txtSpurTransverseg, G) : y += ROW
        AddRow(c, y, "Tooth Thickness Normal", "Tooth_Thickness_Normal", txtSpurNormalp, P, txtSpurNormalg, G) : y += ROW
        AddRow(c, y, "Tooth Thickness Normal Min", "Tooth_Thickness_Minimum", txtSpurNormalMinp, P, txtSpurNormalMing, G) : y += ROW
        AddRow(c, y, "Space Width Transverse", "Space_Width", txtTransverseSpaceWidthp, P, txtTransverseSpaceWidthg, G) : y += ROW
        AddRow(c, y, "Space Width Normal", "Space_Width_Normal", txtNormalSpaceWidthp, P, txtNormalSpaceWidthg, G) : y += ROW
        AddRow(c, y, "Space Width Normal Max", "Space_Width_Maximum", txtNormalSpaceWidthMaxp, P, txtNormalSpaceWidthMaxg, G) : y += ROW
        ' The figure goes 6 pixels below the last spur row: 18 rows after the header end at y =
        ' 532, so its top is 538 and its bottom 688.
        With picPlanetaryFigure
            .Left = X_LABEL : .Top = CShort(y + 6) : .Width = 200 : .Height = 150
            ' Upper bound used by PictureIndexerKC_MouseUp when stepping the figure to the right.
            .intHighLimit = 30
            .MouseOverText = "Planetary arrangement"
        End With
        c.Add(picPlanetaryFigure)

        Dim B1 As Func(Of Object) = Function() objBevel01
        Dim B2 As Func(Of Object) = Function() objBevel02
        y = 76 : c = colControlsBevel
        AddHeader(c, y, "Pinion", "Gear") : y += ROW
        AddCombo(c, y, "Manufacturing Method", "Manufacturing_Method", cboBevelManufacturingMethod, B1, B2) : y += ROW
        AddRow(c, y, "Addendum", "Addendum", txtBevelAddendump, B1, txtBevelAddendumg, B2) : y += ROW
        AddRow(c, y, "Dedendum", "Dedendum", txtBevelDedendump, B1, txtBevelDedendumg, B2) : y += ROW
        AddRow(c, y, "Pitch Angle", "Angle_Pitch", txtBevelPitchAnglep, B1, txtBevelPitchAngleg, B2) : y += ROW
        AddRow(c, y, "Face Angle", "Angle_Face", txtBevelFaceAnglep, B1, txtBevelFaceAngleg, B2) : y += ROW

        Dim SP As Func(Of Object) = Function() objSprocket01
        y = 76 : c = colControlsSprocket
        With chkDoublePitchSingleDuty
            .Left = X_LABEL : .Top = CShort(y) : .Width = 300 : .Height = 20
            .Text = "Double_Pitch_Single_Duty" : .PropertyName = "Double_Pitch_Single_Duty"
        End With
        ' The check box draws its own Text, so this row has no separate label.
        Bind(chkDoublePitchSingleDuty, SP)
        c.Add(chkDoublePitchSingleDuty) : y += ROW
        ' With a single target, AddCombo still widens the box across both columns.
        AddCombo(c, y, "Keyway", "Keyway", cboSprocketKeyway, SP) : y += ROW
        AddRow(c, y, "Keyseat Depth", "Keyseat_Depth", txtSprocketKeyseatDepth, SP) : y += ROW
        AddRow(c, y, "Keyseat Width", "Keyseat_Width", txtSprocketKeyseatWidth, SP) : y += ROW

        Dim W As Func(Of Object) = Function() objWorm01
        y = 76 : c = colControlsWorm
        AddCombo(c, y, "Gear Standard", "Gear_Standard", cboWGSStandard, W) : y += ROW
        AddRow(c, y, "Pressure Angle", "Pressure_Angle", txtWGSPressureAngle, W) : y += ROW
        AddRow(c, y, "Pressure Angle Normal", "Pressure_Angle_Normal", txtWGSPressureAngleNormal, W) : y += ROW
        AddRow(c, y, "Coefficient Addendum", "Coefficient_Addendum", txtWGSCoefAdd, W) : y += ROW
        AddRow(c, y, "Coefficient Clearance", "Coefficient_Clearance", txtWGSCoefClear, W) : y += ROW
        AddRow(c, y, "Coefficient Fillet", "Coefficient_Fillet", txtWGSCoefFillet, W) : y += ROW

        Dim SI As Func(Of Object) = Function() objSplineINT
        Dim SE As Func(Of Object) = Function() objSplineEXT
        y = 76 : c = colControlsSplines
        AddHeader(c, y, "Internal", "External") : y += ROW
        AddRow(c, y, "Major Diameter Max", "Diameter_Major_Maximum", txtSplineDiameterMajorMaximumINT, SI, txtSplineDiameterMajorMaximumEXT, SE) : y += ROW
        AddRow(c, y, "Major Diameter Min", "Diameter_Major_Minimum", txtSplineDiameterMajorMinimumINT, SI, txtSplineDiameterMajorMinimumEXT, SE) : y += ROW
        AddRow(c, y, "Minor Diameter Max", "Diameter_Minor_Maximum", txtSplineDiameterMinorMaximumINT, SI, txtSplineDiameterMinorMaximumEXT, SE) : y += ROW
        AddRow(c, y, "Minor Diameter Min", "Diameter_Minor_Minimum", txtSplineDiameterMinorMinimumINT, SI, txtSplineDiameterMinorMinimumEXT, SE) : y += ROW
        AddRow(c, y, "Space Width Actual Max", "Space_Width_Actual_Maximum", txtSplineSpaceWidthActualMaximumINT, SI) : y += ROW
        AddRow(c, y, "Space Width Actual Min", "Space_Width_Actual_Minimum", txtSplineSpaceWidthActualMinimumINT, SI) : y += ROW
        AddRow(c, y, "Space Width Effective Max", "Space_Width_Effective_Maximum", txtSplineSpaceWidthEffectiveMaximumINT, SI) : y += ROW
        AddRow(c, y, "Space Width Effective Min", "Space_Width_Effective_Minimum", txtSplineSpaceWidthEffectiveMinimumINT, SI) : y += ROW
        ' External-only rows leave the left box and target as Nothing and pass the external
        ' property through strPropertyG, because strProperty is empty here and would otherwise be
        ' used for the right box.
        AddRow(c, y, "Tooth Thickness Actual Max", "", Nothing, Nothing, txtSplineSpaceWidthActualMaximumEXT, SE, "Tooth_Thickness_Actual_Maximum") : y += ROW
        AddRow(c, y, "Tooth Thickness Actual Min", "", Nothing, Nothing, txtSplineSpaceWidthActualMinimumEXT, SE, "Tooth_Thickness_Actual_Minimum") : y += ROW
        AddRow(c, y, "Tooth Thickness Effective Max", "", Nothing, Nothing, txtSplineSpaceWidthEffectiveMaximumEXT, SE, "Tooth_Thickness_Effective_Maximum") : y += ROW
        AddRow(c, y, "Tooth Thickness Effective Min", "", Nothing, Nothing, txtSplineSpaceWidthEffectiveMinimumEXT, SE, "Tooth_Thickness_Effective_Minimum") : y += ROW
        AddRow(c, y, "Fillet Radius", "Fillet_Radius", txtFilletRadiusINT, SI, txtFilletRadiusEXT, SE) : y += ROW

        Dim CY As Func(Of Object) = Function() objCycloidalSet
        y = 76 : c = colControlsCycloidal
        AddCombo(c, y, "Type of Set", "Type_of_Set", cboCycloidalTypeOfSet, CY) : y += ROW
        ' A plain label: it is not bound, so ResetValue leaves its text alone.
        lblPitchDiameterofPins.Left = X_LABEL : lblPitchDiameterofPins.Top = CShort(y) : lblPitchDiameterofPins.Width = 300
        lblPitchDiameterofPins.Text = "Pitch Diameter of Pins:"
        c.Add(lblPitchDiameterofPins)

        ' Options fields are bound to the options object held in Default1.
        Dim O As Func(Of Object) = Function() Default1.objOptions
        y = 76 : c = colControlsOptions
        ' Placing and binding come before PropertyName is set at the end of the loop; this works
        ' because Bind keys on the control object, not on its name.
        For Each chk As CheckBoxKC In New CheckBoxKC() {chkTetherGraphicsForm, chkConstrainInvoluteSketch}
            chk.Left = X_LABEL : chk.Top = CShort(y) : chk.Width = 300 : chk.Height = 20
            Bind(chk, O)
            c.Add(chk) : y += ROW
        Next
        chkTetherGraphicsForm.Text = "Tether_Graphics_Form" : chkTetherGraphicsForm.PropertyName = "Tether_Graphics_Form"
        chkConstrainInvoluteSketch.Text = "Constrain_Involute_Sketch" : chkConstrainInvoluteSketch.PropertyName = "Constrain_Involute_Sketch"
        For Each btn As ButtonTxtKC In New ButtonTxtKC() {btnOptionsCadAssemblyTemplate, btnOptionsCadPartTemplate}
            ' Buttons span from the label column to the right edge of the second column, 435 - 8 =
            ' 427 wide. Stepping y by 46 for a 40-high button leaves a 6-pixel gap.
            btn.Left = X_LABEL : btn.Top = CShort(y) : btn.Width = X_G + W_BOX - X_LABEL : btn.Height = 40
            Bind(btn, O)
            c.Add(btn) : y += 46
        Next

        ' Every tab collection holds the same shared control instances. The title is inserted at
        ' position 1 and the tab combo after it, so they are drawn first; the grid section
        ' controls are appended at the end.
        For Each col As Collection In TabCollections()
            col.Add(lblFormTitle, Before:=1)
            col.Add(cboDalnoNexTabs, After:=1)
            col.Add(btnGridSection)
            col.Add(SideRetactor1)
            col.Add(lblActivePart)
            col.Add(cboActiveComponent)
            col.Add(cboActivePosition)
        Next
        ' Marks the grid section's button as the last pushed, so the section starts open.
        btnLastExpansionButtonPushed = btnGridSection.UniqueName
    End Sub

    ''' <summary>
    ''' Builds a new array on each call, in the order of m_strTabs.
    ''' </summary>
    Private Function TabCollections() As Collection()
        Return New Collection() {colControlsSpur, colControlsBevel, colControlsSprocket, colControlsGearBelt, colControlsBeltPulley,
                                 colControlsWorm, colControlsSplines, colControlsCycloidal, colControlsElliptical, colControlsOptions}
    End Function

    ''' <summary>
    ''' An index outside 0 to 9 falls back to the first tab's collection.
    ''' </summary>
    Private Function CurrentCollection() As Collection
        Dim i As Integer = tabDalnoNexSelectedIndex
        If i < 0 Or i > 9 Then i = 0
        Return TabCollections()(i)
    End Function

    ''' <summary>
    ''' The dictionary indexer replaces any earlier binding of the same control. AddPair and
    ''' AddCombo rely on this to overwrite the single target PlaceBox set.
    ''' </summary>
    Private Sub Bind(ByVal ctl As Object, ByVal ParamArray targets() As Func(Of Object))
        m_Targets(ctl) = targets
    End Sub

    ''' <summary>
    ''' Labels are 200 wide. Each call creates a new label, so they are only added during
    ''' BuildFields.
    ''' </summary>
    Private Sub AddLabel(ByVal col As Collection, ByVal y As Integer, ByVal x As Integer, ByVal strText As String)
        Dim lbl As New LabelKC With {.Left = CShort(x), .Top = CShort(y), .Width = 200, .Height = 20, .Text = strText}
        col.Add(lbl)
    End Sub

    Private Sub AddHeader(ByVal col As Collection, ByVal y As Integer, ByVal strP As String, ByVal strG As String)
        AddLabel(col, y, X_P, strP)
        AddLabel(col, y, X_G, strG)
    End Sub

    ''' <summary>
    ''' The box is typed Object, so the same code places text, combo and arrow fields, with members
    ''' resolved at run time. The tooltip is the property name with underscores turned to spaces, so
    ''' Pressure_Angle shows as "Pressure Angle".
    ''' </summary>
    Private Sub PlaceBox(ByVal col As Collection, ByVal box As Object, ByVal x As Integer, ByVal y As Integer, ByVal strProperty As String, ByVal target As Func(Of Object))
        box.Left = CShort(x) : box.Top = CShort(y) : box.Width = CShort(W_BOX) : box.Height = CShort(20)
        box.PropertyName = strProperty
        box.MouseOverText = Replace(strProperty, "_", " ")
        Bind(box, target)
        col.Add(box)
    End Sub

    ''' <summary>A labelled row with a pinion (left) and/or gear (right) field.</summary>
    Private Sub AddRow(ByVal col As Collection, ByVal y As Integer, ByVal strLabel As String, ByVal strProperty As String,
                       ByVal boxP As Object, ByVal tP As Func(Of Object), Optional ByVal boxG As Object = Nothing,
                       Optional ByVal tG As Func(Of Object) = Nothing, Optional ByVal strPropertyG As String = Nothing)
        ' The label is always added; each box is added only when it is given.
        AddLabel(col, y, X_LABEL, strLabel)
        If boxP IsNot Nothing Then PlaceBox(col, boxP, X_P, y, strProperty, tP)
        ' The right box uses strPropertyG when it is supplied, otherwise the same property as the
        ' left box.
        If boxG IsNot Nothing Then PlaceBox(col, boxG, X_G, y, If(strPropertyG, strProperty), tG)
    End Sub

    ''' <summary>A pair value: one field that shows the first object and writes all of them.</summary>
    Private Sub AddPair(ByVal col As Collection, ByVal y As Integer, ByVal strLabel As String, ByVal strProperty As String,
                        ByVal box As TextBoxKC, ByVal ParamArray targets() As Func(Of Object))
        ' PlaceBox binds nothing here; the widening and the Bind that follow replace that with the
        ' full-width box and all the targets.
        AddLabel(col, y, X_LABEL, strLabel)
        PlaceBox(col, box, X_P, y, strProperty, Nothing)
        box.Width = CShort(X_G + W_BOX - X_P)
        Bind(box, targets)
    End Sub

    Private Sub AddCombo(ByVal col As Collection, ByVal y As Integer, ByVal strLabel As String, ByVal strProperty As String,
                         ByVal cbo As ComboBoxKC, ByVal ParamArray targets() As Func(Of Object))
        ' Same layout as AddPair: the combo shows the first target's value and writes every
        ' target.
        AddLabel(col, y, X_LABEL, strLabel)
        PlaceBox(col, cbo, X_P, y, strProperty, Nothing)
        cbo.Width = CShort(X_G + W_BOX - X_P)
        Bind(cbo, targets)
    End Sub

    ''' <summary>
    ''' Arrow-field rows are ordinary rows whose two boxes then get count limits.
    ''' </summary>
    Private Sub AddUpDown(ByVal col As Collection, ByVal y As Integer, ByVal strLabel As String, ByVal strProperty As String,
                          ByVal nudP As NumericUpDownBoxKC, ByVal tP As Func(Of Object), ByVal nudG As NumericUpDownBoxKC, ByVal tG As Func(Of Object))
        AddRow(col, y, strLabel, strProperty, nudP, tP, nudG, tG)
        For Each nud As NumericUpDownBoxKC In New NumericUpDownBoxKC() {nudP, nudG}
            ' These limits also govern typing, because CommitEdit refuses a typed count outside
            ' them.
            nud.intLowLimit = 3 : nud.intHighLimit = 1000 : nud.Increment = 1
        Next
    End Sub

    ''' <summary>
    ''' Calls the control's lambdas now and keeps only the objects that are not Nothing. An unbound
    ''' control gives an empty array, and so does a slot that is still empty; in that case ReadValue
    ''' returns Nothing and WriteValue writes nothing.
    ''' </summary>
    Private Function Targets(ByVal ctl As Object) As Object()
        Dim f() As Func(Of Object) = Nothing
        If Not m_Targets.TryGetValue(ctl, f) OrElse f Is Nothing Then Return New Object() {}
        Dim lst As New List(Of Object)
        For Each fn As Func(Of Object) In f
            Dim o As Object = fn()
            If o IsNot Nothing Then lst.Add(o)
        Next
        Return lst.ToArray
    End Function

    ''' <summary>
    ''' Reads the named property from the first target only. For a pair field this is the pinion's
    ''' value, even though writes go to both gears.
    ''' </summary>
    Private Function ReadValue(ByVal ctl As Object) As Object
        Dim objs() As Object = Targets(ctl)
        If objs.Length = 0 Then Return Nothing
        Return CallByName(objs(0), ctl.PropertyName, CallType.Get)
    End Function

    ''' <summary>Writes a value to the property the field names, on every object it is bound to.</summary>
    Private Sub WriteValue(ByVal ctl As Object, ByVal value As Object)
        ' Every target is written through CallByName. When the property currently holds an enum
        ' and the value is a string, such as a name picked from a drop-down, the string is parsed
        ' to that enum first. Other strings, such as typed numbers, are passed as they are to the
        ' setter. The first failing target ends the loop, and its message is shown.
        Try
            For Each o As Object In Targets(ctl)
                Dim v As Object = value
                Dim cur As Object = CallByName(o, ctl.PropertyName, CallType.Get)
                If cur IsNot Nothing AndAlso cur.GetType.IsEnum AndAlso TypeOf value Is String Then
                    v = [Enum].Parse(cur.GetType, CStr(value))
                End If
                CallByName(o, ctl.PropertyName, CallType.Let, v)
            Next
        Catch ex As Exception
            ' The inner exception's message is shown when there is one, since it usually carries
            ' the setter's own text.
            MessageBox.Show(If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ex.Message), "DalleRia", MessageBoxButtons.OK)
        End Try
        ' Runs after a failure too, so the fields show the values the objects really hold.
        RefreshAll()
    End Sub

    ''' <summary>
    ''' The planetary figure is set up and everything is recalculated before the fields are
    ''' refilled, so derived values show up-to-date numbers. The screens are repainted last.
    ''' </summary>
    Private Sub RefreshAll()
        DefaultGTX.SetUpPlanetaryFigure()
        Default1.RecalculateALL()
        DefaultGTX.UpdateTABs()
        ResetValuesAll()
        frmDalnoNex.grdData.Refresh()
        frmDalnoNex.picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' Watches the values of the part grdData shows: one set there recalculates like a typed field.
    ''' (The property descriptors report every set; Mono's grid raises PropertyValueChanged only
    ''' when the property reads back the very text that was entered.)
    ''' </summary>
    Private Sub grdData_SelectedObjectsChanged(sender As Object, e As EventArgs)
        ' Handlers on the previous object are removed first; otherwise its changes would keep
        ' triggering refreshes after the grid moved on.
        If m_objGridPart IsNot Nothing Then
            For Each pd As ComponentModel.PropertyDescriptor In ComponentModel.TypeDescriptor.GetProperties(m_objGridPart)
                pd.RemoveValueChanged(m_objGridPart, AddressOf GridValueChanged)
            Next
        End If
        ' The grid may show nothing, and then nothing is hooked.
        m_objGridPart = frmDalnoNex.grdData.SelectedObject
        If m_objGridPart Is Nothing Then Exit Sub
        For Each pd As ComponentModel.PropertyDescriptor In ComponentModel.TypeDescriptor.GetProperties(m_objGridPart)
            pd.AddValueChanged(m_objGridPart, AddressOf GridValueChanged)
        Next
    End Sub

    ''' <summary>
    ''' A change made in grdData goes through the same recalculation and refill as a typed field.
    ''' </summary>
    Private Sub GridValueChanged(sender As Object, e As EventArgs)
        RefreshAll()
    End Sub

    ''' <summary>Refills every field of the collection from the property it names.</summary>
    Public Sub ResetValue(ByVal col As Collection)
        ' Controls without a binding, such as labels, headers and the shared controls, are
        ' skipped.
        For Each ctl As Object In col
            If Not m_Targets.ContainsKey(ctl) Then Continue For
            Dim v As Object = Nothing
            ' A property that throws on read is shown as empty rather than stopping the refill of
            ' the other fields.
            Try
                v = ReadValue(ctl)
            Catch
                v = Nothing
            End Try
            If TypeOf ctl Is CheckBoxKC Then
                ' A missing value shows as unchecked.
                CType(ctl, CheckBoxKC).Checked = CBool(If(v, False))
            ElseIf TypeOf ctl Is NumericUpDownBoxKC Then
                ' A missing value shows as "0" in an arrow field.
                CType(ctl, NumericUpDownBoxKC).strValue = If(v Is Nothing, "0", v.ToString)
            ElseIf TypeOf ctl Is ComboBoxKC Then
                CType(ctl, ComboBoxKC).Text = If(v Is Nothing, "", v.ToString)
            ElseIf TypeOf ctl Is ButtonTxtKC Then
                CType(ctl, ButtonTxtKC).Text2 = If(v Is Nothing, "", v.ToString)
            ElseIf TypeOf ctl Is TextBoxKC Then
                CType(ctl, TextBoxKC).Text = If(v Is Nothing, "", v.ToString)
                ' a field whose property has no setter is shown read-only
                Dim objs() As Object = Targets(ctl)
                ' The descriptor is looked up by name on the first target, case-sensitively.
                Dim pd As ComponentModel.PropertyDescriptor = If(objs.Length = 0, Nothing, ComponentModel.TypeDescriptor.GetProperties(objs(0)).Find(ctl.PropertyName, False))
                If pd IsNot Nothing AndAlso pd.IsReadOnly Then CType(ctl, TextBoxKC).IsReadOnly = True
            End If
        Next
        ' The section's position depends on the shown tab's fields, so it is placed again after
        ' every refill.
        PlaceGridSection()
        PIX.Invalidate()
    End Sub

    ''' <summary>
    ''' Puts the property grid section below the shown tab's fields: grdData on the active part with
    ''' its side button on the right, open while that button was the last pushed. The window takes
    ''' the height of the fields and the section, as far as the screen allows.
    ''' </summary>
    Private Sub PlaceGridSection()
        ' Needs objAssemblyDraviRix to be set when nothing is active yet and the grid is empty,
        ' because SetActiveAssembly reads its collections.
        Dim grd As PropertyGrid = frmDalnoNex.grdData
        If objActiveComponent Is Nothing AndAlso grd.SelectedObject Is Nothing Then SetActiveAssembly(objAssemblyDraviRix)
        FillActivePartLists()
        Dim yTop As Integer = 0
        ' yTop becomes the lowest bottom edge among the shown tab's own controls; the section's
        ' own controls are left out because they are moved here. On the spur tab the figure ends
        ' at 688, so the labels go to 696 and the grid to 720.
        For Each ctl As Object In CurrentCollection()
            If ctl IsNot btnGridSection AndAlso ctl IsNot SideRetactor1 AndAlso ctl IsNot lblActivePart AndAlso ctl IsNot cboActiveComponent AndAlso ctl IsNot cboActivePosition Then yTop = Math.Max(yTop, ctl.Top + ctl.Height)
        Next
        yTop += 8
        lblActivePart.Top = CShort(yTop) : cboActiveComponent.Top = CShort(yTop) : cboActivePosition.Top = CShort(yTop)
        yTop += ROW
        Dim blnOpen As Boolean = btnLastExpansionButtonPushed = btnGridSection.UniqueName
        Dim intH As Integer = 100
        ' A closed section is 100 high. An open one takes the screen room left below the fields,
        ' clamped between 100 and GRID_H. Height - PIX.Height removes the border, menu and other
        ' non-PIX parts. If 250 pixels remain, the grid is 250 high; 500 gives 320; 40 gives 100.
        If blnOpen Then intH = Math.Max(intH, Math.Min(GRID_H, Screen.FromControl(Me).WorkingArea.Bottom - Top - (Height - PIX.Height) - yTop - 8))
        ' The button's right edge meets the second column's edge at 435, so it sits at 419 and the
        ' grid is 419 - 4 - 8 = 407 wide.
        btnGridSection.Left = CShort(X_G + W_BOX - btnGridSection.Width)
        btnGridSection.Top = CShort(yTop)
        btnGridSection.Height = CShort(intH)
        grd.SetBounds(X_LABEL, yTop, btnGridSection.Left - 4 - X_LABEL, intH)
        ' The grid shows only while the section is open and the window is not retracted.
        grd.Visible = blnOpen And m_intExpandedWidth = 0
        ' Subtracting PIX.Height keeps the rest of the client area as it is, and adds room for the
        ' fields, the section and an 8-pixel margin.
        ClientSize = New Size(ClientSize.Width, ClientSize.Height - PIX.Height + yTop + intH + 8)
        ' Keeps the arrow 2 pixels in from PIX's right edge after any width change.
        SideRetactor1.Left = CShort(PIX.ClientSize.Width - SideRetactor1.Width - 2)
    End Sub

    ''' <summary>Refills the active part lists from the shown assembly; each shows the active pick.</summary>
    Private Sub FillActivePartLists()
        ' Both lists are rebuilt from the shown assembly on every placement; with no assembly they
        ' stay empty.
        cboActiveComponent.Items.Clear()
        cboActivePosition.Items.Clear()
        If objAssemblyDraviRix Is Nothing Then Exit Sub
        For Each objC As Object In objAssemblyDraviRix.colAssyComponents
            cboActiveComponent.Items.Add(objC.strName)
        Next
        For Each ap As AssyPosition In objAssemblyDraviRix.colAssyPositions
            cboActivePosition.Items.Add(ap.strName)
        Next
        ' The text shows the active pick even when that pick's name is not in the list.
        cboActiveComponent.Text = If(objActiveComponent Is Nothing, "", objActiveComponent.strName)
        cboActivePosition.Text = If(objActivePosition Is Nothing, "", objActivePosition.strName)
    End Sub

    ''' <summary>A part picked in its list becomes the active component, its position the active position; grdData shows it.</summary>
    Private Sub PickComponent(ByVal objC As Object)
        If objC Is Nothing Then Exit Sub
        objActiveComponent = objC
        ' The first position that holds this very object becomes active. If there is none, the
        ' previous active position stays.
        For Each ap As AssyPosition In objAssemblyDraviRix.colAssyPositions
            If ap.objComponent Is objC Then objActivePosition = ap : Exit For
        Next
        ' Setting SelectedObject raises SelectedObjectsChanged, which hooks the grid's value
        ' watchers to this part.
        frmDalnoNex.grdData.SelectedObject = objC
        ResetValuesAll()
        frmDalnoNex.picScreen.Refresh()
    End Sub

    ''' <summary>A position picked in its list becomes the active position, its part the active component; grdData shows the position.</summary>
    Private Sub PickPosition(ByVal ap As AssyPosition)
        ' Picking a position whose component is Nothing keeps the previous active component.
        If ap Is Nothing Then Exit Sub
        objActivePosition = ap
        If ap.objComponent IsNot Nothing Then objActiveComponent = ap.objComponent
        frmDalnoNex.grdData.SelectedObject = ap
        ResetValuesAll()
        frmDalnoNex.picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' All ten tabs are refilled, not only the shown one, and the tab combo's text is then taken
    ''' from the index clamped to 0 through 9.
    ''' </summary>
    Public Sub ResetValuesAll()
        For Each col As Collection In TabCollections()
            ResetValue(col)
        Next
        cboDalnoNexTabs.Text = m_strTabs(Math.Max(0, Math.Min(9, CInt(tabDalnoNexSelectedIndex))))
    End Sub

    ''' <summary>Shows the tab: its assembly becomes the active one.</summary>
    Private Sub SelectTab(ByVal intTab As Short)
        ' The previous index is kept before the new one is set.
        tabDalnoNexLastSelectedIndex = tabDalnoNexSelectedIndex
        tabDalnoNexSelectedIndex = intTab
        Dim assy As AssemblyGTX = Nothing
        Select Case intTab
            Case iSpur : assy = objSpurAssy
            Case iBevel : assy = objBevelAssy
            Case iSprocket : assy = objSprocketAssy
            Case iGearBelt : assy = objGearBeltAssy
            Case iBeltPulley : assy = objPulleyAssy
            Case iWormGear : assy = objWormAssy
            Case iSplines : assy = objSplineAssy
            Case iCycloidal : assy = objCycloidalAssy
            Case iElliptical : assy = objEllipticalAssy
        End Select
        ' An index that matches no case leaves the active assembly unchanged, and the zoom-to-fit
        ' is skipped.
        If assy IsNot Nothing Then SetActiveAssembly(assy)
        DefaultGTX.UpdateTABs()
        ResetValuesAll()
        If assy IsNot Nothing Then frmDalnoNex.subZoomToFit()
        frmDalnoNex.picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' Collections are 1-based, so Item(1) is the first component and the first position. An empty
    ''' collection keeps the previous active component or position, and grdData shows the active
    ''' component.
    ''' </summary>
    Private Sub SetActiveAssembly(ByVal assy As AssemblyGTX)
        objAssemblyDraviRix = assy
        If assy.colAssyComponents.Count > 0 Then objActiveComponent = assy.colAssyComponents.Item(1)
        If assy.colAssyPositions.Count > 0 Then objActivePosition = assy.colAssyPositions.Item(1)
        frmDalnoNex.grdData.SelectedObject = objActiveComponent
    End Sub

#End Region

#Region " PIX: painting and input "

    Private Sub PIX_Paint(sender As Object, e As PaintEventArgs) Handles PIX.Paint
        ' The hover flags are cleared before each paint so a name left from an earlier paint does
        ' not carry over; after all controls are drawn, MouseOverName feeds the tooltip.
        OverADropDownButton = False
        MouseOverName = ""
        For Each ctl As Object In ShownControls()
            If ctl.Visible Then ctl.Draw(e.Graphics)
        Next
        If MouseOverName <> m_strLastTip Then
            m_strLastTip = MouseOverName
            m_ToolTip.SetToolTip(PIX, m_strLastTip)
        End If
    End Sub

    Private Sub PIX_MouseMove(sender As Object, e As MouseEventArgs) Handles PIX.MouseMove
        ' The pointer position goes to the shared MSX and MSY, and the repaint redraws the hover
        ' state.
        MSX = e.X
        MSY = e.Y
        PIX.Invalidate()
    End Sub

    Private Sub PIX_MouseLeave(sender As Object, e As EventArgs) Handles PIX.MouseLeave
        ' -1 lies outside PIX, so no field counts as under the pointer.
        MSX = -1
        MSY = -1
        PIX.Invalidate()
    End Sub

    Private Sub PIX_MouseDown(sender As Object, e As MouseEventArgs) Handles PIX.MouseDown
        ' Only the pressed look is updated here; clicks act on mouse up.
        MouseIsDown = True
        PIX.Invalidate()
    End Sub

    Private Sub PIX_MouseUp(sender As Object, e As MouseEventArgs) Handles PIX.MouseUp
        MouseIsDown = False
        ' An open edit is committed first, so clicking another field saves the typed text.
        CommitEdit()
        Dim hit As Object = Nothing
        For Each ctl As Object In ShownControls()
            ' The loop keeps the last match, so when controls overlap, the one drawn later, which
            ' is on top, receives the click.
            If ctl.Visible AndAlso TypeOf ctl Is BasicInherit AndAlso CType(ctl, BasicInherit).Contains(e.X, e.Y) Then hit = ctl
        Next
        ' A click on empty space only repaints.
        If hit Is Nothing Then PIX.Invalidate() : Exit Sub

        If TypeOf hit Is PictureIndexerKC Then
            PictureIndexerKC_MouseUp(CType(hit, PictureIndexerKC), e)
        ElseIf TypeOf hit Is ComboBoxKC Then
            OpenDropDown(CType(hit, ComboBoxKC))
        ElseIf TypeOf hit Is NumericUpDownBoxKC Then
            StepUpDown(CType(hit, NumericUpDownBoxKC), e)
        ElseIf TypeOf hit Is CheckBoxKC Then
            Dim chk As CheckBoxKC = CType(hit, CheckBoxKC)
            If chk.Enabled Then
                chk.Checked = Not chk.Checked
                WriteValue(chk, chk.Checked)
            End If
        ElseIf TypeOf hit Is TextBoxKC Then
            Dim txt As TextBoxKC = CType(hit, TextBoxKC)
            If Not txt.IsReadOnly AndAlso m_Targets.ContainsKey(txt) Then BeginEdit(txt)
        ElseIf hit Is btnGridSection Then
            ' Toggles the section: an empty name closes it, and the button's own name opens it.
            btnLastExpansionButtonPushed = If(btnLastExpansionButtonPushed = btnGridSection.UniqueName, "", btnGridSection.UniqueName)
            PlaceGridSection()
        ElseIf hit Is SideRetactor1 Then
            RetractOrExpand()
        ElseIf hit Is btnOptionsCadAssemblyTemplate Then
            ' The template buttons start the same jobs as the matching Tools menu items.
            frmDalnoNex.btnOptionsCadAssemblyTemplate_Click()
        ElseIf hit Is btnOptionsCadPartTemplate Then
            frmDalnoNex.btnOptionsCadPartTemplate_Click()
        End If
        PIX.Invalidate()
    End Sub

    ''' <summary>While the window is retracted only its arrow is shown.</summary>
    Private Function ShownControls() As IEnumerable
        ' While the window is retracted, only the arrow can be drawn or clicked.
        If m_intExpandedWidth > 0 Then Return New Object() {SideRetactor1}
        Return CurrentCollection()
    End Function

    ''' <summary>The side arrow: retracts the window to the arrow, and the next click expands it again.</summary>
    Private Sub RetractOrExpand()
        ' Retracting stores the full width and shrinks the client area to the arrow plus 4 pixels
        ' (19 wide).
        If m_intExpandedWidth = 0 Then
            m_intExpandedWidth = ClientSize.Width
            ClientSize = New Size(SideRetactor1.Width + 4, ClientSize.Height)
        Else
            ClientSize = New Size(m_intExpandedWidth, ClientSize.Height)
            m_intExpandedWidth = 0
        End If
        PlaceGridSection()
    End Sub

    ''' <summary>Steps the planetary figure (1, 2, 5 … 12, 30) left or right.</summary>
    Private Sub PictureIndexerKC_MouseUp(ByVal myPI As PictureIndexerKC, ByVal e As MouseEventArgs)
        ' Focus leaves any open edit, and everything is recalculated before the figure changes.
        PIX.Focus()
        Default1.RecalculateALL()
        With myPI
            ' The left sngNUDfactor share of the width steps down, the matching share on the right
            ' steps up, and clicks in the middle do nothing. Counts step by one, except that 3 and
            ' 4 and the range 13 to 29 are skipped: from 5 left gives 2, from 12 right gives 30,
            ' and at 0 or at intHighLimit (30) the step stops.
            If e.X < .Left + .Width * .sngNUDfactor Then
                If .ImageIndex > 0 Then
                    If .ImageIndex = 30 Then
                        .ImageIndex = 12
                    ElseIf .ImageIndex = 5 Then
                        .ImageIndex = 2
                    Else
                        .ImageIndex = CShort(.ImageIndex - 1)
                    End If
                End If
            ElseIf e.X > .Left + .Width * (1 - .sngNUDfactor) And .ImageIndex < .intHighLimit Then
                If .ImageIndex = 2 Then
                    .ImageIndex = 5
                ElseIf .ImageIndex = 12 Then
                    .ImageIndex = 30
                Else
                    .ImageIndex = CShort(.ImageIndex + 1)
                End If
            End If
        End With
        DefaultGTX.UpdateTABs()
        ResetValuesAll()
    End Sub

    Private Sub StepUpDown(ByVal nud As NumericUpDownBoxKC, ByVal e As MouseEventArgs)
        ' The arrows are the rightmost 12 pixels of the field; a click left of them opens typing,
        ' unless the field is read-only.
        If nud.IsReadOnly Or e.X < nud.Left + nud.Width - 12 Then
            If Not nud.IsReadOnly Then BeginEdit(nud)
            Exit Sub
        End If
        Dim intStep As Integer = nud.Increment
        ' The lower half steps down and the upper half steps up.
        If e.Y > nud.Top + nud.Height / 2 Then intStep = -intStep
        ' The result is clamped to the limits: at 1000, a step up stays at 1000.
        Dim intNew As Integer = Math.Max(nud.intLowLimit, Math.Min(nud.intHighLimit, nud.intValue + intStep))
        nud.intValue = CShort(intNew)
        nud.sngValue = CShort(intNew)
        ' The count is written as text; WriteValue passes it to the property setter.
        WriteValue(nud, nud.strValue)
    End Sub

    Private Sub BeginEdit(ByVal ctl As Object)
        m_EditControl = ctl
        ' The edit box covers the field but leaves an arrow field's 12-pixel arrow strip
        ' uncovered.
        txtEdit.SetBounds(ctl.Left, ctl.Top, ctl.Width - If(TypeOf ctl Is NumericUpDownBoxKC, 12, 0), ctl.Height)
        txtEdit.Text = If(TypeOf ctl Is NumericUpDownBoxKC, ctl.strValue, ctl.Text)
        txtEdit.Visible = True
        txtEdit.BringToFront()
        ' Focus makes keys go to txtEdit, and leaving it later commits through LostFocus.
        txtEdit.Focus()
        txtEdit.SelectAll()
    End Sub

    Private Sub CommitEdit()
        If m_EditControl Is Nothing Then Exit Sub
        Dim ctl As Object = m_EditControl
        ' The field is cleared before txtEdit is hidden, because hiding it can raise LostFocus and
        ' call CommitEdit again; that second call then returns at once, so the value is written
        ' once.
        m_EditControl = Nothing
        txtEdit.Visible = False
        Dim strOld As String = If(TypeOf ctl Is NumericUpDownBoxKC, ctl.strValue, ctl.Text)
        ' a typed count obeys the limits of the arrows; outside them it is refused
        If TypeOf ctl Is NumericUpDownBoxKC AndAlso (Val(txtEdit.Text) < ctl.intLowLimit Or Val(txtEdit.Text) > ctl.intHighLimit) Then Exit Sub
        ' Unchanged text is not written, so no recalculation runs.
        If txtEdit.Text <> strOld Then WriteValue(ctl, txtEdit.Text)
    End Sub

    Private Sub txtEdit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEdit.KeyPress
        ' Enter commits and Escape drops the edit; Handled keeps the key from being processed
        ' further.
        If e.KeyChar = Chr(13) Then
            CommitEdit()
            e.Handled = True
        ElseIf e.KeyChar = Chr(27) Then
            m_EditControl = Nothing
            txtEdit.Visible = False
            e.Handled = True
        End If
    End Sub

    Private Sub txtEdit_LostFocus(sender As Object, e As EventArgs) Handles txtEdit.LostFocus
        CommitEdit()
    End Sub

    Private Sub OpenDropDown(ByVal cbo As ComboBoxKC)
        mnuDrop.Items.Clear()
        m_DropControl = cbo
        ' The tab, component and position combos list their own items. Every other combo lists the
        ' names of the enum its bound property holds.
        If cbo Is cboDalnoNexTabs OrElse cbo Is cboActiveComponent OrElse cbo Is cboActivePosition Then
            For Each s As Object In cbo.Items
                ' Underscores show as spaces, while the Tag keeps the raw name, which is what is
                ' parsed or looked up later.
                mnuDrop.Items.Add(Replace(CStr(s), "_", " ")).Tag = s
            Next
        Else
            Dim v As Object = Nothing
            Try
                v = ReadValue(cbo)
            Catch
            End Try
            ' No value, or a value that is not an enum, opens no menu.
            If v Is Nothing OrElse Not v.GetType.IsEnum Then Exit Sub
            For Each s As String In [Enum].GetNames(v.GetType)
                mnuDrop.Items.Add(Replace(s, "_", " ")).Tag = s
            Next
        End If
        ' UsingADropDown stays True until mnuDrop_Closed clears it.
        UsingADropDown = True
        mnuDrop.Show(PIX, New Point(cbo.Left, cbo.Top + cbo.Height))
    End Sub

    Private Sub mnuDrop_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles mnuDrop.ItemClicked
        Dim cbo As ComboBoxKC = m_DropControl
        ' Nothing is done when no combo opened the menu.
        If cbo Is Nothing Then Exit Sub
        Dim s As String = CStr(e.ClickedItem.Tag)
        If cbo Is cboDalnoNexTabs Then
            ' The tag is a name from m_strTabs, so IndexOf returns that tab's index.
            SelectTab(CShort(Array.IndexOf(m_strTabs, s)))
        ElseIf cbo Is cboActiveComponent Then
            PickComponent(GetComponentByName(s))
        ElseIf cbo Is cboActivePosition Then
            PickPosition(GetAPbyName(s))
        Else
            ' The enum name goes to WriteValue, which parses it to the property's enum type.
            WriteValue(cbo, s)
        End If
    End Sub

    Private Sub mnuDrop_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles mnuDrop.Closed
        UsingADropDown = False
        PIX.Invalidate()
    End Sub

    Private Sub Form1_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        ' Resizing is True only between the start and the end of a drag resize.
        Resizing = True
    End Sub

    Private Sub Form1_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Resizing = False
        PIX.Invalidate()
    End Sub

#End Region

#Region " Files "

    ''' <summary>File name of the options file inside Path_Options().</summary>
    Public Function OptionsFileName() As String
        ' Only the file name; the folder is added by the caller.
        Return "DalleRiaOptions.xml"
    End Function

    ''' <summary>Name of the shown assembly, drawn under the tab combo.</summary>
    Public Function GetAssemblyName() As String
        ' An empty string when no assembly is shown.
        If objAssemblyDraviRix Is Nothing Then Return ""
        Return objAssemblyDraviRix.strSimpleAssyName
    End Function

    ''' <summary>Opens a design saved as .gtx (SOAP of the assembly with its positions and components).</summary>
    Public Sub OpenAssembly(ByVal strFile As String)
        ' A missing file gets a message and changes nothing.
        If Not File.Exists(strFile) Then
            MessageBox.Show("Could not find " & strFile, "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' The file is converted before being read.
        Default1.ConvertFile(strFile)
        Dim assy As AssemblyGTX
        ' blnOpeningFile is True only during deserialization and is cleared on both the failure
        ' and success paths.
        blnOpeningFile = True
        Try
            Using fs As New FileStream(strFile, FileMode.Open, FileAccess.Read)
                Dim sf As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
                assy = CType(sf.Deserialize(fs), AssemblyGTX)
            End Using
        Catch ex As Exception
            blnOpeningFile = False
            MessageBox.Show("Could not open " & strFile & vbCrLf & ex.Message, "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End Try
        blnOpeningFile = False
        ' An assembly with no components is dropped silently; TakeOverAssembly needs at least one
        ' component.
        If assy.colAssyComponents.Count = 0 Then Exit Sub

        ' The opened assembly's parts go into the slots of its tab, then the gear list is rebuilt
        ' before its remaining components are added.
        Dim intTab As Short = TakeOverAssembly(assy)
        frmDalnoNex.colGearsRedo()
        ' Its other components (Figure_5's planet 2, ring and carrier, the added ones) are in colGears under their names.
        For Each objPart As Object In assy.colAssyComponents
            ' The test is by reference, so a component already in colGears is not added again; new
            ' ones are keyed by strName.
            If Not colGears.Cast(Of Object).Any(Function(o) o Is objPart) Then colGears.Add(objPart, objPart.strName)
        Next
        ' The folder and full name come from where the file was opened, so a moved file points to
        ' its new folder.
        assy.strAssyPath = Path.GetDirectoryName(strFile)
        assy.strFullAssyName = strFile
        ' Its components are in its folder.
        For Each objComponent As Object In assy.colAssyComponents
            objComponent.strPath = assy.strAssyPath
        Next
        ' Shows the tab, making this the active assembly and refilling the fields.
        SelectTab(intTab)
    End Sub

    ''' <summary>Puts an opened assembly in the slots of its tab; returns the tab.</summary>
    Private Function TakeOverAssembly(ByVal assy As AssemblyGTX) As Short
        ' The type of the first component chooses the tab; the collections are 1-based, and the
        ' first position must exist.
        Dim P As Collection = assy.colAssyPositions
        Dim C As Collection = assy.colAssyComponents
        Dim first As Object = C.Item(1)
        If TypeOf first Is Spur Then
            objSpurAssy = assy
            objSpurGear1 = C.Item(1) : objAPSpurGear1 = P.Item(1)
            ' A second component or position is optional; without it the earlier occupant of the
            ' gear slot stays.
            If C.Count > 1 Then objSpurGear2 = C.Item(2)
            If P.Count > 1 Then objAPSpurGear2 = P.Item(2)
            ' Figure_5 adds planet 2, the ring and the carrier (SetUpPlanetaryFigure) under their names
            If assy.PlanetMode = Options.PlanetMode.Figure_5 Then
                ' Figure_5 expects at least five positions. Components are matched by name against
                ' the objects already in the planet, ring and carrier slots, and each slot takes
                ' the loaded object with the same name.
                objAPSpurGear3 = P.Item(3) : objAPSpurGear4 = P.Item(4) : objAPPlanetCarrier = P.Item(5)
                For Each o As Object In C
                    If o.strName = objSpurGear3.strName Then objSpurGear3 = o
                    If o.strName = objSpurGear4.strName Then objSpurGear4 = o
                    If o.strName = objPlanetCarrier.strName Then objPlanetCarrier = o
                Next
            End If
            ' The first spur gear becomes the active spur.
            objActiveSpur = objSpurGear1
            Return iSpur
        ElseIf TypeOf first Is Bevel Then
            objBevelAssy = assy
            objBevel01 = C.Item(1) : objAPBevel01 = P.Item(1)
            If C.Count > 1 Then objBevel02 = C.Item(2)
            If P.Count > 1 Then objAPBevel02 = P.Item(2)
            Return iBevel
        ElseIf TypeOf first Is Sprocket Then
            objSprocketAssy = assy : objSprocket01 = first : objAPSprocket01 = P.Item(1)
            Return iSprocket
        ElseIf TypeOf first Is GearBelt Then
            objGearBeltAssy = assy : objGearBelt01 = first : objAPGearBelt01 = P.Item(1)
            Return iGearBelt
        ElseIf TypeOf first Is BeltPulley Then
            objPulleyAssy = assy : objPulley01 = first : objAPPulley01 = P.Item(1)
            Return iBeltPulley
        ElseIf TypeOf first Is WormGearSet Then
            objWormAssy = assy : objWorm01 = first : objAPWorm01 = P.Item(1)
            Return iWormGear
        ElseIf TypeOf first Is SplineExternal Or TypeOf first Is SplineInternal Then
            objSplineAssy = assy
            For Each o As Object In C
                If TypeOf o Is SplineExternal Then objSplineEXT = o
                If TypeOf o Is SplineInternal Then objSplineINT = o
            Next
            objAPSplineEXT = P.Item(1)
            If P.Count > 1 Then objAPSplineINT = P.Item(2)
            Return iSplines
        ElseIf TypeOf first Is CycloidalSet Then
            objCycloidalAssy = assy : objCycloidalSet = first : objAPCycloidal = P.Item(1)
            Return iCycloidal
        ElseIf TypeOf first Is Elliptical Then
            objEllipticalAssy = assy : objEllipticalGear = first : objAPElliptical1 = P.Item(1)
            If P.Count > 1 Then objAPElliptical2 = P.Item(2)
            Return iElliptical
        End If
        ' An unrecognised first component only becomes the shown assembly; the tab stays as it is.
        objAssemblyDraviRix = assy
        Return tabDalnoNexSelectedIndex
    End Function

    ''' <summary>
    ''' FileMode.Create replaces an existing file. Any failure is reported, and the repaint runs
    ''' either way.
    ''' </summary>
    Private Sub SaveAssembly(ByVal strFile As String)
        Try
            ' The design takes the file's name and folder only once the file is open for writing.
            Using fs As New FileStream(strFile, FileMode.Create)
                objAssemblyDraviRix.strAssyPath = Path.GetDirectoryName(strFile)
                objAssemblyDraviRix.strFullAssyName = strFile
                ' Its components are saved with it, in its folder.
                For Each objComponent As Object In objAssemblyDraviRix.colAssyComponents
                    objComponent.strPath = objAssemblyDraviRix.strAssyPath
                    ' IsDirty is cleared before serializing, so the saved components carry False.
                    objComponent.IsDirty = False
                Next
                Dim sf As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
                ' Written with the same SOAP formatter and file context that OpenAssembly reads
                ' with.
                sf.Serialize(fs, objAssemblyDraviRix)
            End Using
        Catch ex As Exception
            MessageBox.Show("Could not save " & strFile & vbCrLf & ex.Message, "DalleRia", MessageBoxButtons.OK)
        End Try
        PIX.Invalidate()
    End Sub

#End Region

#Region " Menus "

    Private Sub mnuFileOpen_Click(sender As Object, e As EventArgs) Handles mnuFileOpen.Click
        Using dlg As New OpenFileDialog With {.Filter = "Designs (*.gtx)|*.gtx|All files (*.*)|*.*"}
            ' Only an OK from the dialog opens the file.
            If dlg.ShowDialog(Me) = DialogResult.OK Then OpenAssembly(dlg.FileName)
        End Using
    End Sub

    Private Sub mnuFileOpenLegacy_Click(sender As Object, e As EventArgs) Handles mnuFileOpenLegacy.Click
        Using dlg As New OpenFileDialog With {.Filter = "All files (*.*)|*.*"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' The legacy reader reports success, and only then is the spur tab shown.
                If DefaultGTX.OpenDalnoNexFile(dlg.FileName) Then SelectTab(iSpur)
            End If
        End Using
    End Sub

    ''' <summary>Saves the shown assembly to its own file; one never saved has a name without a folder, and is saved as.</summary>
    Private Sub mnuFileSave_Click(sender As Object, e As EventArgs) Handles mnuFileSave.Click
        ' A name with no folder, such as a bare file name, is not rooted and goes to Save As; a
        ' rooted name is saved in place.
        If Not Path.IsPathRooted(objAssemblyDraviRix.strFullAssyName) Then
            mnuFileSaveAs_Click(sender, e)
        Else
            SaveAssembly(objAssemblyDraviRix.strFullAssyName)
        End If
    End Sub

    Private Sub mnuFileSaveAs_Click(sender As Object, e As EventArgs) Handles mnuFileSaveAs.Click
        Using dlg As New SaveFileDialog With {.Filter = "Designs (*.gtx)|*.gtx", .DefaultExt = "gtx"}
            ' DefaultExt adds .gtx to a name typed without an extension.
            If dlg.ShowDialog(Me) = DialogResult.OK Then SaveAssembly(dlg.FileName)
        End Using
    End Sub

    Private Sub mnuFileExit_Click(sender As Object, e As EventArgs) Handles mnuFileExit.Click
        ' Closing objDraviRix ends the program, as Form1_FormClosing also does.
        objDraviRix.Close()
    End Sub

    Private Sub mnuToolsCreateXYExcel_Click(sender As Object, e As EventArgs) Handles mnuToolsCreateXYExcel.Click
        ' Each XY item differs only in the FileType it passes.
        objDraviRix.CreateInvoluteXYFile(FileType.Excel, Nothing, False, "")
    End Sub

    Private Sub mnuToolsCreateXYText_Click(sender As Object, e As EventArgs) Handles mnuToolsCreateXYText.Click
        objDraviRix.CreateInvoluteXYFile(FileType.TXT, Nothing, False, "")
    End Sub

    Private Sub mnuToolsCreateXYCSV_Click(sender As Object, e As EventArgs) Handles mnuToolsCreateXYCSV.Click
        objDraviRix.CreateInvoluteXYFile(FileType.CSV, Nothing, False, "")
    End Sub

    Private Sub mnuToolsCreateXYZSurfaceFileText_Click(sender As Object, e As EventArgs) Handles mnuToolsCreateXYZSurfaceFileText.Click
        objDraviRix.CreateXYZSurfaceFile()
    End Sub

    Private Sub mnuToolsSizing_Click(sender As Object, e As EventArgs) Handles mnuToolsSizing.Click
        frmDalnoNex.OpenSizing()
    End Sub

    Private Sub mnuToolsAddendumModification_Click(sender As Object, e As EventArgs) Handles mnuToolsAddendumModification.Click
        ' Addendum modification opens only for a spur gear; other active parts are ignored.
        If TypeOf objActiveComponent Is Spur Then
            Using f As New frmAddMod
                f.ShowDialog(Me)
            End Using
        End If
    End Sub

    Private Sub mnuToolsCadAssemblyTemplate_Click(sender As Object, e As EventArgs) Handles mnuToolsCadAssemblyTemplate.Click
        frmDalnoNex.btnOptionsCadAssemblyTemplate_Click()
    End Sub

    Private Sub mnuToolsCadPartTemplate_Click(sender As Object, e As EventArgs) Handles mnuToolsCadPartTemplate.Click
        frmDalnoNex.btnOptionsCadPartTemplate_Click()
    End Sub

    Private Sub mnuToolsSaveDefaultAnnotation_Click(sender As Object, e As EventArgs) Handles mnuToolsSaveDefaultAnnotation.Click
        frmDalnoNex.SaveDefaultAnnotation()
    End Sub

    Private Sub mnuToolsInventorTooth_Click(sender As Object, e As EventArgs) Handles mnuToolsInventorTooth.Click
        ' Needs an active position; without one, nothing happens.
        If objActivePosition IsNot Nothing Then CreateModelsGTX.CreateToothOnly(objActivePosition)
    End Sub

    Private Sub mnuToolsInventorActive_Click(sender As Object, e As EventArgs) Handles mnuToolsInventorActive.Click
        ' The model is created at the path ActivePartFile gives.
        If objActiveComponent IsNot Nothing Then CreateModelsGTX.CreateActiveComponent(objActiveComponent, objActivePosition, ActivePartFile())
    End Sub

    ''' <summary>The active part's file: the design's folder (My Documents while the design is unsaved), its name and the part extension.</summary>
    Friend Function ActivePartFile() As String
        ' An unsaved design has an empty folder, so My Documents is used; a part named Gear1 then
        ' maps to My Documents\Gear1 with strPartExtension.
        Dim strFolder As String = objAssemblyDraviRix.strAssyPath
        If strFolder = "" Then strFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Return Path.Combine(strFolder, objActiveComponent.strName & strPartExtension)
    End Function

    Private Sub mnuToolsInventorAll_Click(sender As Object, e As EventArgs) Handles mnuToolsInventorAll.Click
        Using dlg As New FolderBrowserDialog
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' The assembly name without its extension becomes the base name of the files.
                CreateModelsGTX.CreateAll(dlg.SelectedPath, Path.GetFileNameWithoutExtension(GetAssemblyName()))
            End If
        End Using
    End Sub

    Private Sub mnuToolsSolidWorks_Click(sender As Object, e As EventArgs) Handles mnuToolsSolidWorks.Click
        DraviRix.frmCreateModels.Show()
    End Sub

    Private Sub mnuToolsSolidWorksAnnotations_Click(sender As Object, e As EventArgs) Handles mnuToolsSolidWorksAnnotations.Click
        DraviRix.CadRoutines.InsertAnnotations(False)
    End Sub

    ''' <summary>Puts the active component's annotation in the property grid, where the annotation jobs read it.</summary>
    Private Sub mnuToolsAnnotationSelector_Click(sender As Object, e As EventArgs) Handles mnuToolsAnnotationSelector.Click
        ' The annotation jobs read the annotation from the grid, so it is shown there first.
        If objActiveComponent IsNot Nothing Then frmDalnoNex.grdData.SelectedObject = objActiveComponent.Annotation
    End Sub

    Private Sub mnuPROEditCADModels_Click(sender As Object, e As EventArgs) Handles mnuPROEditCADModels.Click
        ' One editor form is reused until it is disposed, and then a new one is made.
        If Default1.objEditComp Is Nothing OrElse Default1.objEditComp.IsDisposed Then Default1.objEditComp = New frmCadEditModels
        Default1.objEditComp.Show()
    End Sub

    Private Sub mnuPROEditCADModelsRevised_Click(sender As Object, e As EventArgs) Handles mnuPROEditCADModelsRevised.Click
        Dim f As New frmCadEditModelsGTX
        ' The form is shown only when LoadActivePart succeeds; otherwise it is disposed at once.
        If f.LoadActivePart() Then f.Show() Else f.Dispose()
    End Sub

    Private Sub mnuToolsInventorAnnotations_Click(sender As Object, e As EventArgs) Handles mnuToolsInventorAnnotations.Click
        If objActiveComponent Is Nothing Then Exit Sub
        ' Helical annotation applies only to a spur gear whose helix angle exceeds 0.0002, so a
        ' near-zero angle counts as spur.
        CadRoutines.InsertAnnotations(False, objActiveComponent, TypeOf objActiveComponent Is Spur AndAlso objActiveComponent.dblHelicalAngle > 0.0002, False)
    End Sub

    Private Sub mnuToolsInventorPlanetNote_Click(sender As Object, e As EventArgs) Handles mnuToolsInventorPlanetNote.Click
        CadRoutines.InsertAnnotationsPlanetAssemblyNote(False)
    End Sub

    Private Sub mnuToolsInventorGearNote_Click(sender As Object, e As EventArgs) Handles mnuToolsInventorGearNote.Click
        CadRoutines.InsertAnnotationsGearAssemblyNote(False)
    End Sub

    Private Sub mnuToolsInventorSplineNote_Click(sender As Object, e As EventArgs) Handles mnuToolsInventorSplineNote.Click
        CadRoutines.InsertAnnotationsSplineAssembly(False)
    End Sub

    Private Sub mnuToolsSolidWorksPlanetNote_Click(sender As Object, e As EventArgs) Handles mnuToolsSolidWorksPlanetNote.Click
        DraviRix.CadRoutines.InsertAnnotationsPlanetAssemblyNote(False)
    End Sub

    Private Sub mnuToolsSolidWorksGearNote_Click(sender As Object, e As EventArgs) Handles mnuToolsSolidWorksGearNote.Click
        DraviRix.CadRoutines.InsertAnnotationsGearAssemblyNote(False)
    End Sub

    Private Sub mnuToolsSolidWorksSplineNote_Click(sender As Object, e As EventArgs) Handles mnuToolsSolidWorksSplineNote.Click
        DraviRix.CadRoutines.InsertAnnotationsSplineAssembly(False)
    End Sub

    Private Sub mnuToolsSolidWorksDXFTeeth_Click(sender As Object, e As EventArgs) Handles mnuToolsSolidWorksDXFTeeth.Click
        If objActiveComponent Is Nothing Then Exit Sub
        ' The tooth sketch comes from the active part's CAD data at the active position.
        DraviRix.CadRoutines.DrawDXFTeeth(objActiveComponent.PartCAD(objActivePosition, True).SketchExtrudeTooth.SketchCI, objActiveComponent.intNumberOfTeeth, objActiveComponent.Units)
    End Sub

    Private Sub mnuPROShowAlertReadout_Click(sender As Object, e As EventArgs) Handles mnuPROShowAlertReadout.Click
        ' The menu item's check state becomes the readout option, and the screen redraws with it.
        objOptions.Show_Assembly_Readout = mnuPROShowAlertReadout.Checked
        frmDalnoNex.picScreen.Refresh()
    End Sub

    Private Sub mnuPROToolsCreateDXFFile_Click(sender As Object, e As EventArgs) Handles mnuPROToolsCreateDXFFile.Click
        frmDalnoNex.subCreateDXF()
    End Sub

    Private Sub mnuHelpRegistration_Click(sender As Object, e As EventArgs) Handles mnuHelpRegistration.Click
        ' The flag is True only while the registration dialog is open from this menu.
        frmDalnoNex.blnLoadingRegistrationFromMenu = True
        frmRegistration.ShowDialog()
        frmDalnoNex.blnLoadingRegistrationFromMenu = False
    End Sub

    Private Sub mnuHelpAbout_Click(sender As Object, e As EventArgs) Handles mnuHelpAbout.Click
        ' Shows the product name and version from the application.
        MessageBox.Show(Application.ProductName & " " & Application.ProductVersion, "DalleRia", MessageBoxButtons.OK)
    End Sub

    Private Sub mnuDalnoNexPRO_DropDownOpening(sender As Object, e As EventArgs) Handles mnuDalnoNexPRO.DropDownOpening
        ' Before the menu opens, its check mark is synced with the option, and the revised editor
        ' item follows the older item's visibility and enabled state.
        mnuPROShowAlertReadout.Checked = objOptions.Show_Assembly_Readout
        mnuPROEditCADModelsRevised.Visible = mnuPROEditCADModels.Visible
        mnuPROEditCADModelsRevised.Enabled = mnuPROEditCADModels.Enabled
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' the graphics window is the main window: closing the input window ends the program
        If e.CloseReason = CloseReason.UserClosing AndAlso Not objDraviRix.IsDisposed Then
            e.Cancel = True
            objDraviRix.Close()
        End If
    End Sub

#End Region

End Class
