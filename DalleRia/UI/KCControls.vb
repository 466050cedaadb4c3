Imports System.Drawing.Drawing2D

''' <summary>
''' Base of the hand-drawn (KC) controls: a rectangle on the parent's Graphics. Nothing here is a
''' real window; the host paints each control and tests the mouse against these bounds.
''' </summary>
Public Class BasicInherit
    Private m_intLeft As Short
    Private m_intTop As Short
    ''' <summary>
    ''' Defaults give a 100 by 20 pixel control until the host sets the size, and Short keeps every
    ''' coordinate within -32768 to 32767.
    ''' </summary>
    Private m_intWidth As Short = 100
    Private m_intHeight As Short = 20
    Private m_BackColor As Color = Color.White
    Private m_strMouseOverText As String = ""
    Private m_blnVisible As Boolean = True

    Public Property Left() As Short
        Get
            Return m_intLeft
        End Get
        Set(ByVal value As Short)
            m_intLeft = value
        End Set
    End Property

    Public Property Top() As Short
        Get
            Return m_intTop
        End Get
        Set(ByVal value As Short)
            m_intTop = value
        End Set
    End Property

    Public Property Width() As Short
        Get
            Return m_intWidth
        End Get
        Set(ByVal value As Short)
            m_intWidth = value
        End Set
    End Property

    Public Property Height() As Short
        Get
            Return m_intHeight
        End Get
        Set(ByVal value As Short)
            m_intHeight = value
        End Set
    End Property

    Public Property BackColor() As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal value As Color)
            m_BackColor = value
        End Set
    End Property

    Public Property MouseOverText() As String
        Get
            Return m_strMouseOverText
        End Get
        Set(ByVal value As String)
            m_strMouseOverText = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return m_blnVisible
        End Get
        Set(ByVal value As Boolean)
            m_blnVisible = value
        End Set
    End Property

    ''' <summary>True when the point lies strictly inside the control's rectangle.</summary>
    Public Function Contains(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' Edges count as outside because every comparison is strict. With Left = 10 and Width =
        ' 100, x = 10 and x = 110 both fail, and only x from 11 to 109 passes.
        Return x > Left And x < Left + Width And y > Top And y < Top + Height
    End Function

End Class

''' <summary>
''' Mouse and state shared by the KC controls and the windows that paint them.
''' </summary>
Public Module KCTools

    ' mouse on the input window's picture box (Form1.PIX)
    Public MSX As Integer
    Public MSY As Integer
    ' mouse on the graphics window (frmDalnoNex)
    Public MSX2 As Integer
    Public MSY2 As Integer
    ' screen mouse and window origin at the start of a drag of the graphics window
    Public DragX As Integer
    Public DragY As Integer
    Public FormX As Integer
    Public FormY As Integer

    ''' <summary>
    ''' While true, the hover fill of CheckBoxKC, the window buttons and the toolbar is suppressed,
    ''' so controls passed over mid-resize are not highlighted.
    ''' </summary>
    Public Resizing As Boolean = False
    Public AmScrolling As Boolean = False
    Public MouseIsDown As Boolean = False
    Public UsingADropDown As Boolean = False
    Public OverADropDownButton As Boolean = False
    Public btnLastExpansionButtonPushed As String = ""
    ''' <summary>
    ''' Draw methods only overwrite this when the mouse is over their control, and none clears it,
    ''' so the last control drawn under the mouse decides the value.
    ''' </summary>
    Public MouseOverName As String = ""

    ''' <summary>Even-odd ray test of a point against a closed polygon.</summary>
    Public Function KCIsSpotWithinPolygon(ByVal pts() As PointF, ByVal x As Single, ByVal y As Single) As Boolean
        ' Null input, or fewer than three vertices, cannot enclose an area, so the point counts as
        ' outside.
        If pts Is Nothing OrElse pts.Length < 3 Then Return False
        Dim blnInside As Boolean = False
        ' j trails i by one vertex and starts at the last one, so the first edge tested is the
        ' closing edge from the last point back to the first.
        Dim j As Integer = pts.Length - 1
        For i As Integer = 0 To pts.Length - 1
            ' An edge counts only when its ends lie on opposite sides of the horizontal line
            ' through y. A vertex exactly on that line is counted with one of its two edges, and
            ' horizontal edges never pass, so the division below never has a zero divisor.
            If (pts(i).Y > y) <> (pts(j).Y > y) Then
                ' Gives the x where the edge meets the line through y. For i = (10,10), j = (0,0)
                ' and y = 5: (0-10)*(5-10)/(0-10)+10 = 5.
                Dim xCross As Single = (pts(j).X - pts(i).X) * (y - pts(i).Y) / (pts(j).Y - pts(i).Y) + pts(i).X
                ' Each crossing to the right of the point flips the state, so an odd count means
                ' inside. For the square (0,0),(10,0),(10,10),(0,10) and the point (5,5), only the
                ' edge at x = 10 lies to the right, giving one flip and True.
                If x < xCross Then blnInside = Not blnInside
            End If
            j = i
        Next
        Return blnInside
    End Function

End Module

''' <summary>Grab handles of the borderless graphics window: Nope = 0 means no resize.</summary>
Public Enum ResizeGTX
    ''' <summary>
    ''' Zero is the default of an unset variable, so an unset value means no resize. N through NW
    ''' run clockwise as 1 to 8, and Drag is 9.
    ''' </summary>
    Nope = 0
    N
    NE
    E
    SE
    S
    SW
    W
    NW
    Drag
End Enum

''' <summary>Buttons of the graphics-window toolbar, in toolbar order.</summary>
Public Enum ToolBarButtonsKC
    ''' <summary>
    ''' ToolBarsKC casts its zero-based button index to this enum for hover names, so these values
    ''' must stay in the same order and number (21) as its caption array. Front = 0 matches index 0.
    ''' </summary>
    Front = 0
    Back
    Right
    Left
    Top
    Isometric
    Zoom_Normal_to_Cutter
    Zoom_to_Transverse_View
    Zoom_to_Fit
    Zoom_Area
    Zoom_In_Out
    Rotate_the_View
    Pan
    Drive
    Vertical_Orientation
    Horizontal_Orientation
    Pause
    Step_Back
    Play_Reverse
    Play_Foward
    Step_Forward
End Enum

''' <summary>Check box drawn on a Graphics; a click toggles Checked while Enabled.</summary>
Public Class CheckBoxKC
    Inherits BasicInherit
    Private m_strText As String = ""
    ''' <summary>
    ''' Unchecked by default.
    ''' </summary>
    Private m_blnChecked As Boolean
    Private m_blnEnabled As Boolean = True
    ''' <summary>
    ''' Stored for the host only; Draw never reads it.
    ''' </summary>
    Private m_strProperty As String = ""

    Public Sub Draw(ByVal GFX As Graphics)
        GFX.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        ' The box is Height minus 4, capped at 14. Height 20 gives 14 (16 capped), and Height 12
        ' gives 8.
        Dim intBox As Integer = Math.Min(CInt(Height) - 4, 14)
        ' Centres the box vertically: Height 20 with a 14-pixel box puts it at Top + 3, two pixels
        ' in from Left.
        Dim rBox As New Rectangle(Left + 2, Top + (Height - intBox) \ 2, intBox, intBox)
        ' Hover uses MSX/MSY from the input window, unlike the window buttons and toolbar, which
        ' use MSX2/MSY2. A disabled box, or one drawn during a resize, gets the normal fill.
        If Contains(MSX, MSY) And Enabled And Not Resizing Then
            Using b As New SolidBrush(Default1.objOptions.Style.Color_Mouse_Over)
                GFX.FillRectangle(b, rBox)
            End Using
        Else
            ' A disabled box takes the system control colour instead of the textbox style colour.
            Using b As New SolidBrush(If(Enabled, Default1.objOptions.Style.Color_Textbox, SystemColors.Control))
                GFX.FillRectangle(b, rBox)
            End Using
        End If
        Using p As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
            GFX.DrawRectangle(p, rBox)
        End Using
        If Checked Then
            Using p As New Pen(If(Enabled, Color.Black, Color.Gray), 2)
                ' The tick is two strokes, from mid-left down to the bottom centre and then up to
                ' the top right. With Left = 10, Top = 0 and a 14-pixel box: (15,10) to (19,14),
                ' then (19,14) to (24,5).
                GFX.DrawLine(p, rBox.Left + 3, rBox.Top + intBox \ 2, rBox.Left + intBox \ 2, rBox.Bottom - 3)
                GFX.DrawLine(p, rBox.Left + intBox \ 2, rBox.Bottom - 3, rBox.Right - 2, rBox.Top + 2)
            End Using
        End If
        ' The style font is rebuilt in pixel units on every call, so its size means pixels
        ' whatever unit the style font uses. Using disposes it each time.
        Using objFont As New Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
            Using b As New SolidBrush(If(Enabled, Default1.objOptions.Style.Color_Font_TypicalLabel, Color.Gray))
                ' Underscores in Text are shown as spaces. The text area starts 4 pixels right of
                ' the box and is narrowed by the box width plus 6 so it stays inside the control.
                GFX.DrawString(Replace(Text, "_", " "), objFont, b, New RectangleF(rBox.Right + 4, Top + 2, Width - intBox - 6, Height - 2))
            End Using
        End Using
        ' Unlike LabelKC, this writes even an empty MouseOverText and ignores Enabled, so hovering
        ' an untitled check box blanks the shared name.
        If Contains(MSX, MSY) Then MouseOverName = MouseOverText
    End Sub

    Public Property Text() As String
        Get
            Return m_strText
        End Get
        Set(ByVal value As String)
            m_strText = value
        End Set
    End Property

    Public Property Checked() As Boolean
        Get
            Return m_blnChecked
        End Get
        Set(ByVal value As Boolean)
            m_blnChecked = value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return m_blnEnabled
        End Get
        Set(ByVal value As Boolean)
            m_blnEnabled = value
        End Set
    End Property

    Public Property PropertyName() As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal value As String)
            m_strProperty = value
        End Set
    End Property
End Class

''' <summary>Caption drawn on a Graphics.</summary>
Public Class LabelKC
    Inherits BasicInherit
    Private m_strText As String = ""
    ''' <summary>
    ''' Near means left-aligned for left-to-right text.
    ''' </summary>
    Private m_Alignment As StringAlignment = StringAlignment.Near

    Public Sub Draw(ByVal GFX As Graphics)
        GFX.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Using objFont As New Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
            Using objSF As New StringFormat
                ' Only horizontal alignment is set; LineAlignment keeps its default, so text sits
                ' at the top of the area, offset by 2 pixels.
                objSF.Alignment = Alignment
                Using b As New SolidBrush(Default1.objOptions.Style.Color_Font_TypicalLabel)
                    ' The layout area starts at Top + 2 but keeps the full Height, so it reaches 2
                    ' pixels past the control's bottom edge.
                    GFX.DrawString(Replace(Text, "_", " "), objFont, b, New RectangleF(Left, Top + 2, Width, Height), objSF)
                End Using
            End Using
        End Using
        ' Only a label with mouse-over text replaces the shared name, so plain captions leave the
        ' hover text of whatever lies under them.
        If Contains(MSX, MSY) AndAlso MouseOverText <> "" Then MouseOverName = MouseOverText
    End Sub

    Public Property Text() As String
        Get
            Return m_strText
        End Get
        Set(ByVal value As String)
            m_strText = value
        End Set
    End Property

    Public Property Alignment() As StringAlignment
        Get
            Return m_Alignment
        End Get
        Set(ByVal value As StringAlignment)
            m_Alignment = value
        End Set
    End Property
End Class

''' <summary>
''' Border of a borderless window; with a title strip of TitleHeight pixels unless Topless.
''' </summary>
Public Class FrameKC
    Inherits BasicInherit
    Private m_blnTopless As Boolean
    ''' <summary>
    ''' Default title strip of 25 pixels.
    ''' </summary>
    Private m_intTitleHeight As Short = 25

    Public Sub Draw(ByVal GFX As Graphics)
        ' A 2-pixel pen is centred on its path, so inset by 1 the border covers the outermost two
        ' pixels and stays inside the bounds.
        Using p As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 2)
            GFX.DrawRectangle(p, Left + 1, Top + 1, Width - 2, Height - 2)
            If Not Topless Then
                ' Both gradient points have x = 0, so colour varies only with y, from the upper
                ' colour at Top to the lower colour just below the strip.
                Using b As New LinearGradientBrush(New Point(0, Top), New Point(0, Top + TitleHeight + 1), Default1.objOptions.Style.Color_Textbox_Upper, Default1.objOptions.Style.Color_Textbox_Lower)
                    ' The fill sits inside the 2-pixel border and ends at Top + TitleHeight, where
                    ' the separator is drawn.
                    GFX.FillRectangle(b, Left + 2, Top + 2, Width - 4, TitleHeight - 2)
                End Using
                ' The separator uses the same 2-pixel border pen and spans the full width, closing
                ' the title strip off from the body.
                GFX.DrawLine(p, Left, Top + TitleHeight, Left + Width, Top + TitleHeight)
            End If
        End Using
    End Sub

    Public Property Topless() As Boolean
        Get
            Return m_blnTopless
        End Get
        Set(ByVal value As Boolean)
            m_blnTopless = value
        End Set
    End Property

    Public Property TitleHeight() As Short
        Get
            Return m_intTitleHeight
        End Get
        Set(ByVal value As Short)
            m_intTitleHeight = value
        End Set
    End Property
End Class

''' <summary>Maximize/restore box of the borderless graphics window.</summary>
Public Class MaxButton
    Inherits BasicInherit

    Public Sub Draw(ByVal GFX As Graphics)
        ' False selects the square glyph used for maximize/restore.
        DrawWindowButton(GFX, Me, False)
    End Sub

    ''' <summary>
    ''' Shared and typed on BasicInherit so MinButton reuses the same look. Hover is tested against
    ''' the graphics-window mouse, and no hover name is published.
    ''' </summary>
    Friend Shared Sub DrawWindowButton(ByVal GFX As Graphics, ByVal btn As BasicInherit, ByVal blnMin As Boolean)
        Dim r As New Rectangle(btn.Left, btn.Top, btn.Width, btn.Height)
        Dim blnOver As Boolean = btn.Contains(MSX2, MSY2) And Not Resizing
        Using b As New SolidBrush(If(blnOver, Default1.objOptions.Style.Color_Mouse_Over, Default1.objOptions.Style.Color_Textbox))
            GFX.FillRectangle(b, r)
        End Using
        Using p As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
            GFX.DrawRectangle(p, r)
        End Using
        Using p As New Pen(Color.Black, 2)
            Dim cx As Integer = r.Left + r.Width \ 2
            Dim cy As Integer = r.Top + r.Height \ 2
            If blnMin Then
                ' The minimize bar is 12 pixels wide, 4 below centre. For a 20 by 20 button at
                ' (0,0): (4,14) to (16,14).
                GFX.DrawLine(p, cx - 6, cy + 4, cx + 6, cy + 4)
            Else
                ' A 12 by 10 square centred on the button.
                GFX.DrawRectangle(p, cx - 6, cy - 5, 12, 10)
            End If
        End Using
    End Sub
End Class

''' <summary>Minimize box of the borderless graphics window.</summary>
Public Class MinButton
    Inherits BasicInherit

    Public Sub Draw(ByVal GFX As Graphics)
        MaxButton.DrawWindowButton(GFX, Me, True)
    End Sub
End Class

''' <summary>
''' Row of toolbar buttons, one per ToolBarButtonsKC value, each Spacing pixels wide. ActiveButton
''' (1-based, 0 = none) is drawn pressed.
''' </summary>
Public Class ToolBarsKC
    Inherits BasicInherit
    ''' <summary>
    ''' Width of each button in pixels.
    ''' </summary>
    Private m_intSpacing As Short = 30
    Private m_intActiveButton As Short = 0

    ''' <summary>
    ''' The array's length sets the button count and the toolbar width, and its order must follow
    ''' ToolBarButtonsKC.
    ''' </summary>
    Private Shared ReadOnly m_strCaptions() As String = {"F", "Bk", "R", "L", "T", "Iso", "NC", "Tv", "Fit", "ZA", "Z", "Rot", "Pan", "Drv", "V", "H", "||", "|<", "<", ">", ">|"}

    Public Sub New()
        Height = 24
        ' Field initializers have already run, so Spacing is 30 here: 21 captions * 30 = 630
        ' pixels.
        Width = CShort(m_strCaptions.Length * m_intSpacing)
    End Sub

    Public Sub Draw(ByVal GFX As Graphics)
        GFX.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Using objFont As New Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
            Using objSF As New StringFormat
                objSF.Alignment = StringAlignment.Center
                objSF.LineAlignment = StringAlignment.Center
                For i As Integer = 0 To m_strCaptions.Length - 1
                    ' Button i spans Left + i*Spacing to the next multiple; with Spacing 30,
                    ' button 2 covers Left+60 to Left+90.
                    Dim r As New Rectangle(Left + i * Spacing, Top, Spacing, Height)
                    ' Strict bounds, as in Contains, so the shared edge between two buttons
                    ' highlights neither.
                    Dim blnOver As Boolean = MSX2 > r.Left And MSX2 < r.Right And MSY2 > r.Top And MSY2 < r.Bottom And Not Resizing
                    Dim colFill As Color
                    ' ActiveButton is one-based with 0 meaning none, hence i + 1. ActiveButton = 3
                    ' marks index 2, caption "R", and the pressed colour wins over hover.
                    If ActiveButton = i + 1 Then
                        colFill = Color.LightBlue
                    ElseIf blnOver Then
                        colFill = Default1.objOptions.Style.Color_Mouse_Over
                    Else
                        colFill = Default1.objOptions.Style.Color_Textbox
                    End If
                    Using b As New SolidBrush(colFill)
                        GFX.FillRectangle(b, r)
                    End Using
                    Using p As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
                        GFX.DrawRectangle(p, r)
                    End Using
                    Using b As New SolidBrush(Default1.objOptions.Style.Color_Font_Textbox)
                        GFX.DrawString(m_strCaptions(i), objFont, b, r, objSF)
                    End Using
                    ' Hover text comes from the enum name with underscores as spaces, so index 6
                    ' gives "Zoom Normal to Cutter".
                    If blnOver Then MouseOverName = Replace(CType(i, ToolBarButtonsKC).ToString, "_", " ")
                Next
            End Using
        End Using
    End Sub

    Public Property Spacing() As Short
        Get
            Return m_intSpacing
        End Get
        Set(ByVal value As Short)
            m_intSpacing = value
            ' Width follows Spacing: Spacing 40 gives 21 * 40 = 840. A spacing above 1560 makes
            ' the product exceed a Short, and CShort throws OverflowException.
            Width = CShort(m_strCaptions.Length * value)
        End Set
    End Property

    Public Property ActiveButton() As Short
        Get
            Return m_intActiveButton
        End Get
        Set(ByVal value As Short)
            m_intActiveButton = value
        End Set
    End Property
End Class

''' <summary>
''' The planetary arrangement shown by the figure stepper: intFigure is the figure number of the
''' active assembly's planet mode. No planet mode shows as figure 1, so the picture's write-back
''' of figure 0 as 1 (PictureIndexerKC.Image, on every paint) leaves an ordinary gear train as it is.
''' </summary>
Public Class PlanetarySetup
    Public Property intFigure() As Short
        Get
            ' Mode_Planet is taken as an integer and floored at 1: mode 0 reads as 1, and mode 3
            ' reads as 3.
            Return CShort(Math.Max(1, CInt(Default1.objAssemblyDraviRix.Mode_Planet)))
        End Get
        Set(ByVal value As Short)
            ' Stores the mode first and then calls SetUpPlanetaryFigure, so every assignment
            ' triggers that call, even one that writes back the current value.
            Default1.objAssemblyDraviRix.Mode_Planet = CType(value, Options.PlanetMode)
            DefaultGTX.SetUpPlanetaryFigure()
        End Set
    End Property
End Class
