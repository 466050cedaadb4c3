Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports DalleRia.OrderedPropertyGrid

''' <summary>
''' Program settings. Saved by SOAP (DefaultGTX.SaveOptionsGTX), so every field is serializable and
''' renaming a field changes the stored form.
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Public Class Options

#Region "Enums"

    ''' <summary>
    ''' Display precision: Normal shows three decimal places for inches and two for millimetres;
    ''' the value is the number of places added to that.
    ''' </summary>
    Public Enum enmDecimalPlaces
        ''' <summary>
        ''' Each member is an offset added to the normal count of places. For example, One_Less with
        ''' millimetres gives 2 - 1 = 1 place, and Three_More with inches gives 3 + 3 = 6 places.
        ''' </summary>
        One_Less = -1
        Normal = 0
        One_More = 1
        Two_More = 2
        Three_More = 3
    End Enum

    ''' <summary>
    ''' No values are given, so the members take 0, 1 and 2 in declaration order. Inserting a member
    ''' before the end shifts the numbers of the ones after it.
    ''' </summary>
    Public Enum enmToothCreation
        Legacy_Full_Involute
        With_Arcs
        Defined_With_Composites
    End Enum

    ''' <summary>
    ''' Declaration order gives Very_High the value 0 and Low the value 3, so a larger number means
    ''' fewer involute points. Any numeric comparison must read in that direction.
    ''' </summary>
    Public Enum InvolutePrecision
        Very_High
        High
        Medium
        Low
    End Enum

    ''' <summary>
    ''' Use_Average_Actual_Space_Width is first, so it is the value 0 and matches the field default
    ''' below.
    ''' </summary>
    Public Enum MMCint
        Use_Average_Actual_Space_Width
        Use_Maximum_Actual_Space_Width
        Use_Minimum_Actual_Space_Width
    End Enum

    ''' <summary>
    ''' Specified_From_Standard_Shifted_By_Provided is the value 0 and is the default held in
    ''' m_enmMMCminorDia.
    ''' </summary>
    Public Enum MMCminorDia
        Specified_From_Standard_Shifted_By_Provided
        Use_Maximum_Minor_Diameter
        Use_Minimum_Minor_Diameter
    End Enum

    ''' <summary>
    ''' Normal is 0 and Reversed is 1; the stored setting defaults to Normal.
    ''' </summary>
    Public Enum MouseWheelDirection
        Normal
        Reversed
    End Enum

    ''' <summary>
    ''' Planetary arrangement; the value is the figure number.
    ''' </summary>
    Public Enum PlanetMode
        ''' <summary>
        ''' None = 0 stands for no planetary arrangement. The values jump from 14 to 30, so the enum
        ''' cannot serve as a contiguous index. An integer such as 15 can still be cast to it but
        ''' matches no named member.
        ''' </summary>
        None = 0
        Figure_1 = 1
        Figure_2 = 2
        Figure_3 = 3
        Figure_4 = 4
        Figure_5 = 5
        Figure_6 = 6
        Figure_7 = 7
        Figure_8 = 8
        Figure_9 = 9
        Figure_10 = 10
        Figure_11 = 11
        Figure_12 = 12
        Figure_13 = 13
        Figure_14 = 14
        Figure_30 = 30
    End Enum

    ''' <summary>
    ''' Last_Session is 0 and is the default of m_enmCADVersion. The releases follow in order, so
    ''' SolidWorks2006 is 1 and SOLIDWORKS2020 is 15. Adding a release anywhere but the end shifts
    ''' the values of the later ones.
    ''' </summary>
    Public Enum SWVersion
        Last_Session
        SolidWorks2006
        SolidWorks2007
        SolidWorks2008
        SolidWorks2009
        SolidWorks2010
        SolidWorks2011
        SolidWorks2012
        SolidWorks2013
        SolidWorks2014
        SolidWorks2015
        SOLIDWORKS2016
        SOLIDWORKS2017
        SOLIDWORKS2018
        SOLIDWORKS2019
        SOLIDWORKS2020
    End Enum

    ''' <summary>
    ''' Pen width of the graphics screen in pixels.
    ''' </summary>
    Public Enum LineWeight
        ''' <summary>
        ''' The member value is used directly as the pen width, so Thin draws 1 pixel and Heavy
        ''' draws 4.
        ''' </summary>
        Thin = 1
        Medium = 2
        Thick = 3
        Heavy = 4
    End Enum

#End Region

#Region "Member Variables"

    ''' <summary>
    ''' These initializers supply the defaults of a newly constructed Options. An instance read back
    ''' by the formatter takes its values from the stored fields instead, because the formatter does
    ''' not run constructors or initializers.
    ''' </summary>
    Private m_enmDecimalPlaces As enmDecimalPlaces = enmDecimalPlaces.Normal
    Private m_enmToothCreation As enmToothCreation = enmToothCreation.With_Arcs
    Private m_enmInvolutePrecision As InvolutePrecision = InvolutePrecision.High
    Private m_enmMMCint As MMCint = MMCint.Use_Average_Actual_Space_Width
    Private m_enmMMCminorDia As MMCminorDia = MMCminorDia.Specified_From_Standard_Shifted_By_Provided
    Private m_enmMouseWheelDirection As MouseWheelDirection = MouseWheelDirection.Normal
    Private m_enmCADVersion As SWVersion = SWVersion.Last_Session
    Private m_enmLineWeight As LineWeight = LineWeight.Thin
    ''' <summary>
    ''' AntiAlias is the starting smoothing. The Image_Quality setter refuses SmoothingMode.Invalid,
    ''' so this field only changes to a valid mode through the property.
    ''' </summary>
    Private m_enmImageQuality As SmoothingMode = SmoothingMode.AntiAlias
    ''' <summary>
    ''' With the default Inches, the inch property below returns 1, so lengths are used unscaled
    ''' until Units becomes Metric.
    ''' </summary>
    Private m_intUnits As ciUnits = ciUnits.Inches
    Private m_blnResetWhichCadVersion As Boolean = False
    Private m_blnShowParabolic As Boolean = False
    Private m_blnConstrainInvoluteSketch As Boolean = False
    Private m_blnUpperCase As Boolean = False
    Private m_blnShadedNearSide As Boolean = True
    Private m_blnShowAssemblyReadout As Boolean = True
    Private m_blnShowOverUnderPins As Boolean = True
    Private m_blnShowXYReadout As Boolean = True
    Private m_blnTether As Boolean = True
    ''' <summary>
    ''' Defaults to 400. The intMaxNumTeeth setter keeps the value at 3 or more.
    ''' </summary>
    Private m_intMaxNumTeeth As Integer = 400
    ''' <summary>
    ''' Two pixels of drag per degree of rotation; the setter keeps this above zero.
    ''' </summary>
    Private m_sngMouseDragSpeed As Single = 2
    ''' <summary>
    ''' Half a unit in whatever Units holds. Changing Units leaves this number as it is, so 0.5 inch
    ''' becomes 0.5 mm after a switch to Metric unless a caller rescales it.
    ''' </summary>
    Private m_dblDefaultBoreSize As Double = 0.5
    Private m_strTemplateFileAssembly As String = ""
    Private m_strTemplateFilePart As String = ""
    ''' <summary>
    ''' Starts empty rather than Nothing. UpdateRecentFileList replaces the whole array each time,
    ''' newest first, with at most intRecentFilesMax entries.
    ''' </summary>
    Private m_strRecentFiles As String() = New String() {}
    ''' <summary>
    ''' Style and Language are created with their own defaults. Their setters ignore Nothing, so
    ''' through the properties these fields never become null.
    ''' </summary>
    Private m_Style As New Style
    Private m_Language As New LanguageGTX

    ''' <summary>
    ''' A Const is not an instance field, so the limit is not part of the stored settings. Changing
    ''' it takes effect on the next UpdateRecentFileList call.
    ''' </summary>
    Private Const intRecentFilesMax As Integer = 10

#End Region

    ''' <summary>
    ''' The field initializers run inside this constructor before its empty body, so every Options
    ''' made with New starts from the defaults above.
    ''' </summary>
    Public Sub New()
    End Sub

#Region "Display"

    ''' <summary>
    ''' The PropertyOrder numbers run 0–11 for Display, 20–24 for Components and 40–44 for CAD. They
    ''' are unique within the class, and the gaps leave room for new entries in each category.
    ''' </summary>
    <Category("Display"), PropertyOrder(0), Description("Number of decimal places shown for lengths: Normal shows three for inches and two for millimetres.")>
    Public Property Decimal_Places As enmDecimalPlaces
        Get
            Return m_enmDecimalPlaces
        End Get
        Set(value As enmDecimalPlaces)
            ' No range check: an integer outside -1..3 cast to the enum is stored as given.
            m_enmDecimalPlaces = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(1), Description("Smoothing of the lines drawn on the graphics screen.")>
    Public Property Image_Quality As SmoothingMode
        Get
            Return m_enmImageQuality
        End Get
        Set(value As SmoothingMode)
            ' Invalid is a member of SmoothingMode, so the grid offers it in the list. Choosing it
            ' returns without error and keeps the previous mode.
            If value = SmoothingMode.Invalid Then Exit Property
            m_enmImageQuality = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(2), Description("Width in pixels of the lines drawn on the graphics screen.")>
    Public Property Line_Weight As LineWeight
        Get
            Return m_enmLineWeight
        End Get
        Set(value As LineWeight)
            ' Stored without a check, so a cast value outside 1..4 passes through as the pen
            ' width.
            m_enmLineWeight = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(3), Description("Shades the faces on the near side of hubs and rings.")>
    Public Property Shaded_Display_Near_Side As Boolean
        Get
            Return m_blnShadedNearSide
        End Get
        Set(value As Boolean)
            m_blnShadedNearSide = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(4), Description("Shows the assembly read-out on the graphics screen.")>
    Public Property Show_Assembly_Readout As Boolean
        Get
            Return m_blnShowAssemblyReadout
        End Get
        Set(value As Boolean)
            m_blnShowAssemblyReadout = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(5), Description("Draws the measuring pins or balls on the graphics screen.")>
    Public Property Show_Over_Under_Pins As Boolean
        Get
            Return m_blnShowOverUnderPins
        End Get
        Set(value As Boolean)
            m_blnShowOverUnderPins = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(6), Description("Shows the X and Y position of the cursor on the graphics screen.")>
    Public Property Show_XY_Readout As Boolean
        Get
            Return m_blnShowXYReadout
        End Get
        Set(value As Boolean)
            m_blnShowXYReadout = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(7), Description("Draws the Lewis parabola of the sizing calculation on the teeth.")>
    Public Property blnShowParabolic As Boolean
        Get
            Return m_blnShowParabolic
        End Get
        Set(value As Boolean)
            m_blnShowParabolic = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(8), Description("Keeps the graphics window docked to the input window.")>
    Public Property Tether_Graphics_Form As Boolean
        Get
            Return m_blnTether
        End Get
        Set(value As Boolean)
            m_blnTether = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(9), Description("Pixels of mouse travel per degree of view rotation while dragging.")>
    Public Property Mouse_Drag_Speed As Single
        Get
            Return m_sngMouseDragSpeed
        End Get
        Set(value As Single)
            ' Zero and negative speeds are dropped silently. For example, entering 0 leaves the
            ' previous value, 2 by default, in place.
            If value <= 0 Then Exit Property
            m_sngMouseDragSpeed = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(10), Description("Direction of the mouse wheel zoom.")>
    Public Property Mouse_Wheel_Direction As MouseWheelDirection
        Get
            Return m_enmMouseWheelDirection
        End Get
        Set(value As MouseWheelDirection)
            m_enmMouseWheelDirection = value
        End Set
    End Property

    <Category("Display"), PropertyOrder(11), Description("Colors and fonts of the input window and the graphics screen.")>
    Public Property Style As Style
        Get
            Return m_Style
        End Get
        Set(value As Style)
            ' A Nothing assignment is ignored, so readers of Style can use the returned object
            ' without a null test.
            If value IsNot Nothing Then m_Style = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid but still saved, because serialization works on the backing field, not
    ''' on this attribute.
    ''' </summary>
    <Browsable(False)>
    Public Property Language As LanguageGTX
        Get
            Return m_Language
        End Get
        Set(value As LanguageGTX)
            ' Same rule as Style: Nothing is ignored and the current LanguageGTX stays.
            If value IsNot Nothing Then m_Language = value
        End Set
    End Property

#End Region

#Region "Components"

    <Category("Components"), PropertyOrder(20), Description("Largest number of teeth accepted for a component.")>
    Public Property intMaxNumTeeth As Integer
        Get
            Return m_intMaxNumTeeth
        End Get
        Set(value As Integer)
            ' Values below 3 are rejected without error. For example, entering 2 keeps 400.
            If value < 3 Then Exit Property
            m_intMaxNumTeeth = value
        End Set
    End Property

    <Category("Components"), PropertyOrder(21), Description("Number of points used along each involute.")>
    Public Property Involute_Precision As InvolutePrecision
        Get
            Return m_enmInvolutePrecision
        End Get
        Set(value As InvolutePrecision)
            m_enmInvolutePrecision = value
        End Set
    End Property

    <Category("Components"), PropertyOrder(22), Description("How the tooth outline is built: full involute, involute replaced by arcs, or composite curves.")>
    Public Property Tooth_Creation As enmToothCreation
        Get
            Return m_enmToothCreation
        End Get
        Set(value As enmToothCreation)
            m_enmToothCreation = value
        End Set
    End Property

    <Category("Components"), PropertyOrder(23), Description("Which actual space width of an internal spline is modelled.")>
    Public Property Component_Creation_Internal_Space_Width As MMCint
        Get
            Return m_enmMMCint
        End Get
        Set(value As MMCint)
            m_enmMMCint = value
        End Set
    End Property

    <Category("Components"), PropertyOrder(24), Description("Which minor diameter of an internal spline is modelled.")>
    Public Property Component_Creation_Minor_Diameter_Int As MMCminorDia
        Get
            Return m_enmMMCminorDia
        End Get
        Set(value As MMCminorDia)
            m_enmMMCminorDia = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid, so units are changed through other code that assigns this property.
    ''' The inch factor and dblDefaultBoreSize read it.
    ''' </summary>
    <Browsable(False)>
    Public Property Units As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(value As ciUnits)
            m_intUnits = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property inch As Double
        Get
            ' Returns the number of current units in one inch. Under Metric, 0.5 inch × 25.4 gives
            ' 12.7. Any ciUnits value other than Metric returns 1.
            If m_intUnits = ciUnits.Metric Then
                Return 25.4
            Else
                Return 1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Default bore diameter in the units of Units.
    ''' </summary>
    <Browsable(False)>
    Public Property dblDefaultBoreSize As Double
        Get
            Return m_dblDefaultBoreSize
        End Get
        Set(value As Double)
            ' Negative diameters are ignored; zero is accepted.
            If value < 0 Then Exit Property
            m_dblDefaultBoreSize = value
        End Set
    End Property

#End Region

#Region "CAD"

    <Category("CAD"), PropertyOrder(40), Description("Fixes the involute curves in the CAD sketches.")>
    Public Property Constrain_Involute_Sketch As Boolean
        Get
            Return m_blnConstrainInvoluteSketch
        End Get
        Set(value As Boolean)
            m_blnConstrainInvoluteSketch = value
        End Set
    End Property

    <Category("CAD"), PropertyOrder(41), Description("Writes the annotation notes in upper case.")>
    Public Property Display_Annotations_in_Upper_Case As Boolean
        Get
            Return m_blnUpperCase
        End Get
        Set(value As Boolean)
            m_blnUpperCase = value
        End Set
    End Property

    <Category("CAD"), PropertyOrder(42), Description("Template file for new CAD assemblies. Empty uses the default template.")>
    Public Property strTemplateFileAssembly As String
        Get
            Return m_strTemplateFileAssembly
        End Get
        Set(value As String)
            ' Nothing is stored as "", so callers can test for an empty template with a plain
            ' comparison to "" instead of a null check.
            If value Is Nothing Then value = ""
            m_strTemplateFileAssembly = value
        End Set
    End Property

    <Category("CAD"), PropertyOrder(43), Description("Template file for new CAD parts. Empty uses the default template.")>
    Public Property strTemplateFilePart As String
        Get
            Return m_strTemplateFilePart
        End Get
        Set(value As String)
            ' Same normalization as the assembly template: Nothing becomes "".
            If value Is Nothing Then value = ""
            m_strTemplateFilePart = value
        End Set
    End Property

    <Category("CAD"), PropertyOrder(44), Description("Release of the CAD program to start. Last Session connects to the running one.")>
    Public Property CAD_Version As SWVersion
        Get
            Return m_enmCADVersion
        End Get
        Set(value As SWVersion)
            ' The flag is raised only when the release actually changes, so choosing the same
            ' release again leaves it as it was. This setter never clears the flag; only
            ' blnResetWhichCadVersion does.
            If value <> m_enmCADVersion Then m_blnResetWhichCadVersion = True
            m_enmCADVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Set by CAD_Version on a real change and lowered by whichever code acts on the new release.
    ''' Because the backing field is serialized, a raised flag survives a save and reload.
    ''' </summary>
    <Browsable(False)>
    Public Property blnResetWhichCadVersion As Boolean
        Get
            Return m_blnResetWhichCadVersion
        End Get
        Set(value As Boolean)
            m_blnResetWhichCadVersion = value
        End Set
    End Property

#End Region

#Region "Recent Files"

    ''' <summary>
    ''' Puts the design file of the current assembly at the head of the list, drops files that no
    ''' longer exist and keeps the newest intRecentFilesMax entries.
    ''' </summary>
    Public Sub UpdateRecentFileList()
        ' The new list is built here, with the current file first and the old entries after it,
        ' then copied back into m_strRecentFiles.
        Dim colFiles As New List(Of String)
        Dim strCurrent As String = ""
        ' With no current assembly, strCurrent stays "" and the call only prunes and trims the
        ' existing list.
        If Default1.objAssemblyDraviRix IsNot Nothing Then
            With Default1.objAssemblyDraviRix
                ' When both a folder and a name are present, a rooted name is used alone and a
                ' relative one is joined to the folder. For example, folder "Designs" and name
                ' "A.dat" give "Designs\A.dat".
                If .strAssyPath <> "" AndAlso .strFullAssyName <> "" Then
                    If System.IO.Path.IsPathRooted(.strFullAssyName) Then
                        strCurrent = .strFullAssyName
                    Else
                        strCurrent = System.IO.Path.Combine(.strAssyPath, .strFullAssyName)
                    End If
                ' With a folder but no name, the folder value itself is treated as the file to
                ' record.
                ElseIf .strAssyPath <> "" Then
                    strCurrent = .strAssyPath
                End If
            End With
        End If
        ' The current file is added only when it exists on disk, which puts it at the head of the
        ' list.
        If strCurrent <> "" AndAlso System.IO.File.Exists(strCurrent) Then colFiles.Add(strCurrent)
        If m_strRecentFiles IsNot Nothing Then
            For Each strFile As String In m_strRecentFiles
                ' Blank entries and files that have been deleted or moved are dropped here, so the
                ' list only holds paths that existed at the time of the call.
                If String.IsNullOrEmpty(strFile) OrElse Not System.IO.File.Exists(strFile) Then Continue For
                ' Duplicates are tested case-insensitively against the entries kept so far, so the
                ' first occurrence wins. The current file therefore moves to the front instead of
                ' appearing twice.
                If colFiles.Exists(Function(s) String.Equals(s, strFile, StringComparison.OrdinalIgnoreCase)) Then Continue For
                colFiles.Add(strFile)
            Next
        End If
        ' Keeps the first intRecentFilesMax entries. With 13 paths, RemoveRange(10, 3) removes the
        ' three oldest.
        If colFiles.Count > intRecentFilesMax Then colFiles.RemoveRange(intRecentFilesMax, colFiles.Count - intRecentFilesMax)
        ' The whole array is replaced, so the previous array is no longer referenced by this
        ' Options.
        m_strRecentFiles = colFiles.ToArray
    End Sub

#End Region

End Class

''' <summary>
''' Colors and fonts of the hand-drawn controls and of the graphics screen (Options.Style).
''' </summary>
<Serializable>
<TypeConverter(GetType(PropertySorter))>
Public Class Style

    ''' <summary>
    ''' Alpha of a screen line color.
    ''' </summary>
    Public Enum LineIntensity
        ''' <summary>
        ''' The member value is an alpha from 0 to 255. Full = 255 is opaque and Light = 64 is about
        ''' a quarter opacity.
        ''' </summary>
        Light = 64
        Medium = 128
        Strong = 192
        Full = 255
    End Enum

    ''' <summary>
    ''' Both default to 8.25-point regular text. The font setters ignore Nothing, so these fields
    ''' never become null through the properties.
    ''' </summary>
    Private m_FontTextbox As Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular)
    Private m_FontLabel As Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular)
    Private m_ColorMouseOver As Color = Color.FromArgb(255, 200, 120)
    Private m_ColorTextbox As Color = Color.White
    Private m_ColorTextboxBorder As Color = Color.FromArgb(127, 157, 185)
    Private m_ColorTextboxUpper As Color = Color.White
    Private m_ColorTextboxLower As Color = Color.FromArgb(225, 232, 242)
    Private m_ColorTextboxReadonlyUpper As Color = Color.FromArgb(240, 240, 240)
    Private m_ColorTextboxReadonlyLower As Color = Color.FromArgb(205, 205, 205)
    Private m_ColorFontTextbox As Color = Color.Black
    Private m_ColorFontTypicalLabel As Color = Color.FromArgb(30, 57, 91)
    Private m_ColorScreenUpper As Color = Color.White
    Private m_ColorScreenLower As Color = Color.FromArgb(200, 212, 230)
    ''' <summary>
    ''' The pitch and base colors are paired with an intensity that supplies the alpha. For example,
    ''' DeepPink with Medium gives alpha 128, roughly half opaque.
    ''' </summary>
    Private m_ColorPitchLine As Color = Color.DeepPink
    Private m_ColorBaseLine As Color = Color.Gray
    ''' <summary>
    ''' Both intensities start at Medium, which is 128.
    ''' </summary>
    Private m_enmPitchLineIntensity As LineIntensity = LineIntensity.Medium
    Private m_enmBaseLineIntensity As LineIntensity = LineIntensity.Medium

    <Category("Fonts"), PropertyOrder(0), Description("Font of the text boxes.")>
    Public Property FontTextbox As Font
        Get
            Return m_FontTextbox
        End Get
        Set(value As Font)
            ' Font is a class, so a Nothing from the grid is possible and is ignored. The Color
            ' setters below need no such test, because Color is a structure.
            If value IsNot Nothing Then m_FontTextbox = value
        End Set
    End Property

    <Category("Fonts"), PropertyOrder(1), Description("Font of the labels.")>
    Public Property FontLabel As Font
        Get
            Return m_FontLabel
        End Get
        Set(value As Font)
            If value IsNot Nothing Then m_FontLabel = value
        End Set
    End Property

    <Category("Controls"), PropertyOrder(10), Description("Color of a control under the mouse.")>
    Public Property Color_Mouse_Over As Color
        Get
            Return m_ColorMouseOver
        End Get
        Set(value As Color)
            ' Colors are stored as given, including Color.Empty and partly transparent values.
            m_ColorMouseOver = value
        End Set
    End Property

    <Category("Controls"), PropertyOrder(11), Description("Background color of the text boxes.")>
    Public Property Color_Textbox As Color
        Get
            Return m_ColorTextbox
        End Get
        Set(value As Color)
            m_ColorTextbox = value
        End Set
    End Property

    <Category("Controls"), PropertyOrder(12), Description("Border color of the text boxes.")>
    Public Property Color_Textbox_Border As Color
        Get
            Return m_ColorTextboxBorder
        End Get
        Set(value As Color)
            m_ColorTextboxBorder = value
        End Set
    End Property

    <Category("Controls"), PropertyOrder(13), Description("Upper gradient color of the text boxes.")>
    Public Property Color_Textbox_Upper As Color
        Get
            Return m_ColorTextboxUpper
        End Get
        Set(value As Color)
            m_ColorTextboxUpper = value
        End Set
    End Property

    <Category("Controls"), PropertyOrder(14), Description("Lower gradient color of the text boxes.")>
    Public Property Color_Textbox_Lower As Color
        Get
            Return m_ColorTextboxLower
        End Get
        Set(value As Color)
            m_ColorTextboxLower = value
        End Set
    End Property

    <Category("Controls"), PropertyOrder(15), Description("Upper gradient color of the read-only text boxes.")>
    Public Property Color_Textbox_Readonly_Upper As Color
        Get
            Return m_ColorTextboxReadonlyUpper
        End Get
        Set(value As Color)
            m_ColorTextboxReadonlyUpper = value
        End Set
    End Property

    <Category("Controls"), PropertyOrder(16), Description("Lower gradient color of the read-only text boxes.")>
    Public Property Color_Textbox_Readonly_Lower As Color
        Get
            Return m_ColorTextboxReadonlyLower
        End Get
        Set(value As Color)
            m_ColorTextboxReadonlyLower = value
        End Set
    End Property

    <Category("Controls"), PropertyOrder(17), Description("Text color of the text boxes.")>
    Public Property Color_Font_Textbox As Color
        Get
            Return m_ColorFontTextbox
        End Get
        Set(value As Color)
            m_ColorFontTextbox = value
        End Set
    End Property

    <Category("Controls"), PropertyOrder(18), Description("Text color of the labels.")>
    Public Property Color_Font_TypicalLabel As Color
        Get
            Return m_ColorFontTypicalLabel
        End Get
        Set(value As Color)
            m_ColorFontTypicalLabel = value
        End Set
    End Property

    <Category("Graphics Screen"), PropertyOrder(20), Description("Upper background color of the graphics screen.")>
    Public Property Color_Graphics_Screen_Upper As Color
        Get
            Return m_ColorScreenUpper
        End Get
        Set(value As Color)
            ' Together with Color_Graphics_Screen_Lower, this forms the background gradient of the
            ' graphics screen.
            m_ColorScreenUpper = value
        End Set
    End Property

    <Category("Graphics Screen"), PropertyOrder(21), Description("Lower background color of the graphics screen.")>
    Public Property Color_Graphics_Screen_Lower As Color
        Get
            Return m_ColorScreenLower
        End Get
        Set(value As Color)
            m_ColorScreenLower = value
        End Set
    End Property

    <Category("Graphics Screen"), PropertyOrder(22), Description("Color of the pitch circles.")>
    Public Property Color_Pitch_Line As Color
        Get
            Return m_ColorPitchLine
        End Get
        Set(value As Color)
            ' The color set here keeps its own alpha; how it is combined with
            ' Color_Pitch_Line_Intensity is left to the drawing code.
            m_ColorPitchLine = value
        End Set
    End Property

    <Category("Graphics Screen"), PropertyOrder(23), Description("Opacity of the pitch circles.")>
    Public Property Color_Pitch_Line_Intensity As LineIntensity
        Get
            Return m_enmPitchLineIntensity
        End Get
        Set(value As LineIntensity)
            ' No range check, so an integer cast to LineIntensity outside the four members is
            ' stored unchanged.
            m_enmPitchLineIntensity = value
        End Set
    End Property

    <Category("Graphics Screen"), PropertyOrder(24), Description("Color of the base circles.")>
    Public Property Color_Base_Line As Color
        Get
            Return m_ColorBaseLine
        End Get
        Set(value As Color)
            m_ColorBaseLine = value
        End Set
    End Property

    <Category("Graphics Screen"), PropertyOrder(25), Description("Opacity of the base circles.")>
    Public Property Color_Base_Line_Intensity As LineIntensity
        Get
            Return m_enmBaseLineIntensity
        End Get
        Set(value As LineIntensity)
            ' Same rule as the pitch intensity: any cast value is kept as given.
            m_enmBaseLineIntensity = value
        End Set
    End Property

End Class

''' <summary>
''' Texts of the user interface (Options.Language).
''' </summary>
<Serializable>
Public Class LanguageGTX

    ''' <summary>
    ''' The English text is the default until a saved setting replaces it.
    ''' </summary>
    Private m_strPitchDiameterOfPins As String = "Pitch Diameter of Pins"

    Public Property Pitch_Diameter_of_Pins As String
        Get
            Return m_strPitchDiameterOfPins
        End Get
        Set(value As String)
            ' Unlike the template paths in Options, this setter stores Nothing as given, so
            ' readers of Pitch_Diameter_of_Pins may receive Nothing.
            m_strPitchDiameterOfPins = value
        End Set
    End Property

End Class
