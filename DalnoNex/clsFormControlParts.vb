' Paints a set of custom controls (a combo box, a side retract arrow, a side expansion button, a
' text button and an image stepper) straight onto a Graphics object instead of using Windows Forms
' controls. Each class has a Draw method that takes its bounds from Left, Top, Width and Height
' and its colours and fonts from Default1.objOptions.Style. On every call, Draw tests the
' coordinates MSX and MSY against those bounds and chooses the hover or normal look, so the hover
' state is worked out again on each paint. ComboBoxKC and SideButtonKC also set the shared
' OverADropDownButton flag when the point is in their right-hand 15 px zone. PictureIndexerKC
' keeps its current figure in objPlanetarySetup.intFigure rather than in a field of its own.
Imports System.Drawing.Drawing2D
Namespace Global.DalnoNex

''' <summary>
''' Read-only looking combo box drawn as a rectangle with its text and a down chevron at the right.
''' It can be highlighted, but this class opens no list.
''' </summary>
Public Class ComboBoxKC
    'This is the KC copy/version of the combobox. It only draws what is visible on the parent
    'form
    Inherits BasicInherit
    ''' <summary>
    ''' Font, style and alignment are stored by their properties, but Draw builds its font from the
    ''' shared style each time rather than reading these fields.
    ''' </summary>
    Dim m_Font As Font
    Dim m_FontStyle As System.Drawing.FontStyle
    Dim m_Alignment As StringAlignment

    ''' <summary>
    ''' Raw display text; underscores are kept here and replaced by spaces only when drawn.
    ''' </summary>
    Dim m_strText As String
    Dim m_intTabIndex As Short = 0
    ''' <summary>
    ''' Each instance starts with its own empty Collection, so Items is never Nothing unless a
    ''' caller assigns Nothing.
    ''' </summary>
    Dim m_colItems As New Collection
    Dim m_strProperty As String
    Dim m_blnIsReadOnly As Boolean = False

    Sub Draw(GFX As Graphics)

        ' GraphicsUnit.Pixel makes the style's font Size count as pixels rather than points, so
        ' text keeps the same pixel height whatever the screen DPI.
        Using myFont As New Font(Default1.objOptions.Style.FontTextbox.FontFamily, Default1.objOptions.Style.FontTextbox.Size, Default1.objOptions.Style.FontTextbox.Style, GraphicsUnit.Pixel)
            Using myFormat As New System.Drawing.StringFormat
                ' The rendering hint is set on the caller's Graphics and is still in effect after
                ' Draw returns.
                GFX.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                ' Four corners, clockwise from top-left, shared by the fill, the hover fill and
                ' the border, so all three cover the same area.
                Dim points() As Point = {New Point(Left, Top), New Point(Left + Width, Top), New Point(Left + Width, Top + Height), New Point(Left, Top + Height)}

                ' A working copy, so the stored Text keeps its underscores.
                Dim mystring As String = Replace(Text, "_", " ")
                ' Strict inequalities mean a point exactly on an edge does not count as hovering,
                ' and no highlight is drawn while Resizing is True.
                If MSX > Left And MSX < Left + Width And MSY > Top And MSY < Top + Height And Resizing = False Then
                    Using hoverBrush As New SolidBrush(Default1.objOptions.Style.Color_Mouse_Over)
                        GFX.FillPolygon(hoverBrush, points)
                    End Using

                    ' Only the box named "cboDalnoNexTabs" gets the assembly name drawn under it.
                    ' The label is placed 24 px below Top, outside the box.
                    If PropertyName = "cboDalnoNexTabs" Then

                        Const CUSTOM_BTN_HEIGHT As Byte = 1

                        ' x is a Short, so Left must fit in the Int16 range here.
                        Dim x As Short = Left
                        Dim outputString As String

                        Using mybrush As New SolidBrush(Default1.objOptions.Style.Color_Mouse_Over)
                            GFX.FillRectangle(mybrush, x + 1, Top + 1, -2, Height - 2)
                        End Using

                        Using mypen As New Pen(Brushes.Black, 1)
                            GFX.DrawRectangle(mypen, CInt(x), CInt(Top), 0, CInt(Height))
                        End Using

                        ' Underscores in the assembly name are shown as spaces, the same as the
                        ' box text.
                        outputString = Form1.GetAssemblyName
                        outputString = Replace(outputString, "_", " ")

                        Using myFont3 As New Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                            Using myFormatLabels As New System.Drawing.StringFormat
                                Dim mySizeLabel As SizeF = GFX.MeasureString(outputString, myFont3)
                                Using mysolidbrush As New SolidBrush(Default1.objOptions.Style.Color_Font_TypicalLabel)

                                    ' DrawString with a point origin does not wrap, so a long name
                                    ' runs past the box's right edge.
                                    GFX.DrawString(outputString, myFont3, mysolidbrush, x + 0, CInt(Top + 24), myFormatLabels)

                                End Using

                            End Using
                        End Using
                    End If

                Else

                    ' Without hover, the box is filled only when it is not transparent and
                    ' colAssyPositions has entries. Otherwise whatever was painted beneath shows
                    ' through.
                    If Me.BackColor <> Color.Transparent Then

                        If Default1.objAssemblyDraviRix.colAssyPositions.Count > 0 Then
                            ' Both gradient end points have x = 0, so the blend runs only from Top
                            ' to Top+Height, giving the same vertical shading whatever the box's
                            ' Left.
                            Using linearGrad As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, Top), New Point(0, Top + Height), Default1.objOptions.Style.Color_Textbox_Upper, Default1.objOptions.Style.Color_Textbox_Lower)
                                GFX.FillPolygon(linearGrad, points)
                            End Using
                        End If
                    End If
                End If
                Dim vSize As SizeF
                ' The checks run after underscores become spaces, so a stored "Spur_Helical"
                ' reaches here as "Spur Helical" and is shown as "Spur/Helical".
                If mystring = "Spur Helical" Then
                    mystring = "Spur/Helical"
                ElseIf mystring = "Approximate equality of ratios of specific sliding or slide roll ratio" Then
                    mystring = "Approx equality of ratios.....sliding or slide roll ratio"

                End If
                vSize = GFX.MeasureString(mystring, myFont)
                Dim StringY As Short = Top + 2
                Dim StringHeight As Short = Height - 4
                ' The text area starts 2 px in and is 12 px narrower than the box, leaving the
                ' right end for the chevron. For Width 100 it is 88 px wide, and DrawString wraps
                ' or clips anything longer.
                Dim myrectf As New RectangleF(Left + 2, StringY, Me.Width - 12, StringHeight)
                Using mybrush As New SolidBrush(Default1.objOptions.Style.Color_Font_Textbox)
                    GFX.DrawString(mystring, myFont, mybrush, myrectf, myFormat)
                End Using
                ' The border is drawn after the fill and text so it stays on top of them.
                Using mypen As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
                    GFX.DrawPolygon(mypen, points)
                End Using

                Using mybrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
                    ' The drop-down zone is the rightmost 15 px. Draw only ever sets
                    ' OverADropDownButton to True, and does not set it when UsingADropDown is
                    ' True.
                    If MSX > Left + Width - 15 And MSX < Left + Width And MSY > Top And MSY < Top + Height Then
                        mybrush.Color = System.Drawing.Color.Gray
                        If UsingADropDown = False Then
                            OverADropDownButton = True
                        End If
                    Else
                        mybrush.Color = System.Drawing.Color.Black
                    End If
                    Using mypen As New Pen(Color.Black, 1)
                        ' The two lines form a downward chevron 8 px wide: with Top 0 and Height
                        ' 20 it runs (W-12, 8) to (W-8, 12) to (W-4, 8), measured from Left.
                        ' Height/2 is floating point, and CInt rounds .5 values to the nearest
                        ' even integer.
                        GFX.DrawLine(mypen, New Point(Left + Width - 12, CInt(Top + Height / 2 - 2)), New Point(CInt(Left + Width - 8), CInt(Top + Height / 2 + 2)))
                        GFX.DrawLine(mypen, New Point(CInt(Left + Width - 8), CInt(Top + Height / 2 + 2)), New Point(CInt(Left + Width - 4), CInt(Top + Height / 2 - 2)))
                    End Using
                End Using

            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Setting this changes only what the next Draw call shows; nothing repaints at once.
    ''' </summary>
    Property Text() As String
        'This property is like a DataSource variable. This is the value that will be
        'set to the value being displayed by the parent form
        Get
            Return m_strText
        End Get
        Set(ByVal Value As String)
            m_strText = Value
        End Set
    End Property

    Property TabIndex() As Int16
        Get
            Return m_intTabIndex
        End Get
        Set(ByVal value As Int16)
            m_intTabIndex = value
        End Set
    End Property

    Property Font() As System.Drawing.Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            m_Font = Value
        End Set
    End Property

    Property FontStyle() As System.Drawing.FontStyle
        Get
            Return m_FontStyle
        End Get
        Set(ByVal Value As System.Drawing.FontStyle)
            m_FontStyle = Value
        End Set
    End Property

    Property Alignment() As System.Drawing.StringAlignment
        Get
            Return m_Alignment
        End Get
        Set(ByVal Value As System.Drawing.StringAlignment)
            m_Alignment = Value
        End Set
    End Property
    ''' <summary>
    ''' Draw compares this name to pick the one box that gets the extra label.
    ''' </summary>
    Property PropertyName() As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal value As String)
            m_strProperty = value
        End Set
    End Property

    ''' <summary>
    ''' The setter swaps in the caller's Collection reference instead of copying its items.
    ''' </summary>
    Property Items() As Collection
        Get
            Return m_colItems
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            m_colItems = Value
        End Set
    End Property
    Property IsReadOnly() As Boolean
        Get
            Return m_blnIsReadOnly
        End Get
        Set(value As Boolean)
            m_blnIsReadOnly = value
        End Set
    End Property

End Class

''' <summary>
''' Narrow triangle on the right side of a form that acts as a click target. It is drawn highlighted
''' when the point is near its right edge.
''' </summary>
Public Class SideRetactor
    Inherits BasicInherit
    Dim m_strProperty As String
    ''' <summary>
    ''' Three points give a triangle with its apex at the middle of the left edge and its base on
    ''' the right edge, so it points left. Height*0.5 is a Double converted to Integer, with .5
    ''' rounding to even.
    ''' </summary>
    Sub Draw(GFX As Graphics)

        'this arrow exists only on the right hand side of each form. It retracts the form by clicking on it

        Dim points() As PointF = {New Point(Left, Top + Height * 0.5), New Point(Left + Width, Top), New Point(Left + Width, Top + Height)}


        ' Only the rightmost 15 px count as hovering, not the whole triangle; a control narrower
        ' than 15 px is hovered across its full width.
        If MSX > Left + Width - 15 And MSX < Left + Width And MSY > Top And MSY < Top + Height Then

            'mouse is over this control. Highlight it to show this is an active control
            Using mybrush As New SolidBrush(Default1.objOptions.Style.Color_Mouse_Over)
                GFX.FillPolygon(mybrush, points)
            End Using
        Else
            Using mybrush As New SolidBrush(Default1.objOptions.Style.Color_Textbox)
                GFX.FillPolygon(mybrush, points)
            End Using
        End If

        Using myPen As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)

            ' The vertical line runs at x = Left+Width from y = 26 down to 4 px above Form1's
            ' Height, whatever this control's own Top and Height are.
            GFX.DrawLine(myPen, New Point(CInt(Left + Width), CInt(26)), New Point(CInt(Left + Width), Form1.Height - 4)) 'these lines extend the arrow past this scope's limit vertically
            GFX.DrawPolygon(myPen, points)
        End Using

    End Sub
    Property PropertyName() As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal value As String)
            m_strProperty = value
        End Set
    End Property
End Class

''' <summary>
''' Vertical side button with a chevron and optional rotated caption. It has a selected look when
''' its UniqueName matches btnLastExpansionButtonPushed.
''' </summary>
Public Class SideButtonKC
    Inherits BasicInherit

    Dim m_Font As Font
    Dim m_FontStyle As System.Drawing.FontStyle
    Dim m_Alignment As StringFormatFlags

    Dim m_strText As String
    Dim m_intTabIndex As Short = 0
    Dim m_colItems As New Collection
    Dim m_strUniqueName As String
    ''' <summary>
    ''' False puts the chevron 4 to 12 px below Top; True centres it vertically.
    ''' </summary>
    Dim m_ArrowInCenter As Boolean = False
    ''' <summary>
    ''' When False and the button is not selected, no background is painted, only the chevron and
    ''' text.
    ''' </summary>
    Dim m_blnUseGradiantFill As Boolean = True
    Dim m_strProperty As String


    Sub Draw(GFX As Graphics)

        ' Pixel units again, so the label font's Size is taken as a pixel height.
        Using mFont As New System.Drawing.Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
            Using myFormat As New System.Drawing.StringFormat
                GFX.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                Using mybrush As New System.Drawing.SolidBrush(Color.Honeydew)
                    Dim points() As PointF = {New Point(Left, Top), New Point(Left + Width, Top), New Point(Left + Width, Top + Height), New Point(Left, Top + Height)}
                    ' Only an exact match with DirectionVertical is used; any other value,
                    ' including one that merely contains that flag, keeps horizontal text.
                    If Alignment = StringFormatFlags.DirectionVertical Then
                        myFormat.FormatFlags = StringFormatFlags.DirectionVertical
                    End If
                    ' Selected look: border, highlight fill and a left-pointing chevron. The else
                    ' branch draws a right-pointing chevron, so the arrow direction shows which
                    ' button was pushed last.
                    If UniqueName = btnLastExpansionButtonPushed Then
                        Using mypen As New System.Drawing.Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
                            GFX.DrawRectangle(mypen, Left, Top, Width, Height)
                        End Using
                        ' Same strict bounds test as the other controls: edge pixels do not count
                        ' as hovering, and nothing is highlighted while Resizing is True.
                        If MSX > Left And MSX < Left + Width And MSY > Top And MSY < Top + Height And Resizing = False Then
                            Using hoverBrush As New SolidBrush(Default1.objOptions.Style.Color_Mouse_Over)
                                GFX.FillPolygon(hoverBrush, points)
                            End Using
                        Else
                            Using linearGrad As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(Left + Width, Top), New Point(Left, Top), Default1.objOptions.Style.Color_Mouse_Over, Default1.objOptions.Style.Color_Mouse_Over)
                                GFX.FillPolygon(linearGrad, points)
                            End Using
                        End If
                        Using mybrush2 As New System.Drawing.SolidBrush(Default1.objOptions.Style.Color_Textbox_Border)

                            ' As in the combo box, the rightmost 15 px mark the drop-down zone and
                            ' only set OverADropDownButton to True, never back to False.
                            If MSX > Left + Width - 15 And MSX < Left + Width And MSY > Top And MSY < Top + Height Then
                                mybrush2.Color = Color.Gray
                                If UsingADropDown = False Then
                                    OverADropDownButton = True
                                End If
                            Else
                                mybrush2.Color = Default1.objOptions.Style.Color_Textbox_Border
                            End If
                            Using mypen As New System.Drawing.Pen(mybrush2, 1)
                                If ArrowInCenter = False Then
                                    ' Apex at Left+Width/2-2, Top+8, with arms to x+2 at Top+4 and
                                    ' Top+12, giving a 4 px wide "<".
                                    GFX.DrawLine(mypen, New Point(CInt(Left + Width / 2 + 2), Top + 4), New Point(CInt(Left + Width / 2 - 2), Top + 8))
                                    GFX.DrawLine(mypen, New Point(CInt(Left + Width / 2 + 2), Top + 12), New Point(CInt(Left + Width / 2 - 2), Top + 8))
                                Else
                                    ' Centred form of the same "<", spanning Height/2 ± 4 around
                                    ' the middle.
                                    GFX.DrawLine(mypen, New Point(CInt(Left + Width / 2 + 2), CInt(Top + Height / 2 - 4)), New Point(CInt(Left + Width / 2 - 2), CInt(Top + Height / 2)))
                                    GFX.DrawLine(mypen, New Point(CInt(Left + Width / 2 - 2), CInt(Top + Height / 2)), New Point(CInt(Left + Width / 2 + 2), CInt(Top + Height / 2 + 4)))
                                End If
                            End Using
                        End Using
                    Else
                        If UseGradiantFill Then
                            ' With a non-empty MouseOverText, the hover look grows leftwards into
                            ' a label. Otherwise it is a plain highlighted rectangle with a
                            ' border.
                            If MSX > Left And MSX < Left + Width And MSY > Top And MSY < Top + Height And Resizing = False Then
                                'cursor was over this arrow
                                If MouseOverText <> "" Then
                                    Using mFont1 As New System.Drawing.Font(Default1.objOptions.Style.FontLabel.FontFamily, Default1.objOptions.Style.FontLabel.Size, Default1.objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                                        Using myFormat1 As New System.Drawing.StringFormat
                                            Dim Rectf As SizeF = GFX.MeasureString(MouseOverText, mFont1)
                                            Using myPen As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
                                                ' The box extends left of Left by the measured text
                                                ' width plus 10. For text 60 px wide and Left 500,
                                                ' it spans from x = 430 to Left+Width.
                                                GFX.DrawRectangle(myPen, Left - Rectf.Width - 10, Top, Width + Rectf.Width + 10, Height)
                                            End Using
                                            ' CInt rounds the Single text width, so the fill edge
                                            ' can differ from the outline drawn just above by
                                            ' under a pixel.
                                            Dim points2() As PointF = {New Point(CInt(Left - Rectf.Width - 10), Top), New Point(Left + Width, Top), New Point(Left + Width, Top + Height), New Point(CInt(Left - Rectf.Width - 10), Top + Height)}
                                            Using hoverBrush As New SolidBrush(Default1.objOptions.Style.Color_Mouse_Over)
                                                GFX.FillPolygon(hoverBrush, points2)
                                            End Using

                                            Using mybrush2 As New System.Drawing.SolidBrush(Default1.objOptions.Style.Color_Font_Textbox)
                                                ' Text starts 5 px inside the widened box and is
                                                ' centred vertically: Top + (Height - text height) /
                                                ' 2.
                                                GFX.DrawString(MouseOverText, mFont1, mybrush2, Left - Rectf.Width - 5, Top + (Height - Rectf.Height) * 0.5, myFormat1)
                                            End Using
                                        End Using
                                    End Using
                                Else
                                    Using hoverBrush As New SolidBrush(Default1.objOptions.Style.Color_Mouse_Over)
                                        GFX.FillPolygon(hoverBrush, points)
                                    End Using
                                    Using myPen As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
                                        GFX.DrawPolygon(myPen, points)
                                    End Using
                                End If
                            Else
                                Using mypen As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
                                    GFX.DrawRectangle(mypen, Left, Top, Width, Height)
                                End Using
                                ' This gradient is horizontal, from Left to Left+Width, unlike the
                                ' vertical gradients in the combo box and text button.
                                Using linearGrad As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(Left, Top), New Point(Left + Width, Top), Default1.objOptions.Style.Color_Textbox_Upper, Default1.objOptions.Style.Color_Textbox_Lower)
                                    GFX.FillPolygon(linearGrad, points)
                                End Using
                            End If

                        End If
                        Using mypen As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
                            If ArrowInCenter = False Then
                                ' Mirror of the selected chevron: apex at Left+Width/2+2, Top+8,
                                ' pointing right.
                                GFX.DrawLine(mypen, New Point(CInt(Left + Width / 2 - 2), Top + 4), New Point(CInt(Left + Width / 2 + 2), Top + 8))
                                GFX.DrawLine(mypen, New Point(CInt(Left + Width / 2 - 2), Top + 12), New Point(CInt(Left + Width / 2 + 2), Top + 8))
                            Else
                                GFX.DrawLine(mypen, New Point(CInt(Left + Width / 2 - 2), CInt(Top + Height / 2 - 4)), New Point(CInt(Left + Width / 2 + 2), CInt(Top + Height / 2)))
                                GFX.DrawLine(mypen, New Point(CInt(Left + Width / 2 + 2), CInt(Top + Height / 2)), New Point(CInt(Left + Width / 2 - 2), CInt(Top + Height / 2 + 4)))
                            End If
                        End Using
                    End If

                    ' A Nothing caption draws nothing, but an empty string still draws the single
                    ' padding space.
                    If Text IsNot Nothing Then
                        Using mybrush2 As New System.Drawing.SolidBrush(Default1.objOptions.Style.Color_Font_Textbox)
                            ' The caption starts Width pixels below Top, i.e. just under a square
                            ' at the top of the button where the non-centred chevron sits.
                            GFX.DrawString(" " & Replace(Text, "_", " "), mFont, mybrush2, Left - 1, Top + Width, myFormat)
                        End Using
                    End If
                End Using
            End Using
        End Using
    End Sub

    Property PropertyName() As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal value As String)
            m_strProperty = value
        End Set
    End Property

    Property Text() As String
        'This property is like a DataSource variable. This is the value that will be
        'set to the value being displayed by the parent form
        Get
            Return m_strText
        End Get
        Set(ByVal Value As String)
            m_strText = Value
        End Set
    End Property

    Property TabIndex() As Int16
        Get
            Return m_intTabIndex
        End Get
        Set(ByVal value As Int16)
            m_intTabIndex = value
        End Set
    End Property

    Property Font() As System.Drawing.Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            m_Font = Value
        End Set
    End Property

    Property FontStyle() As System.Drawing.FontStyle
        Get
            Return m_FontStyle
        End Get
        Set(ByVal Value As System.Drawing.FontStyle)
            m_FontStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Only StringFormatFlags.DirectionVertical changes drawing; see the test in Draw.
    ''' </summary>
    Property Alignment() As System.Drawing.StringFormatFlags
        Get
            Return m_Alignment
        End Get
        Set(ByVal Value As System.Drawing.StringFormatFlags)
            m_Alignment = Value
        End Set
    End Property

    ''' <summary>
    ''' Compared with btnLastExpansionButtonPushed to choose the selected look, so two buttons with
    ''' the same name would both show as selected.
    ''' </summary>
    Property UniqueName() As String
        Get
            Return m_strUniqueName
        End Get
        Set(ByVal Value As String)
            m_strUniqueName = Value
        End Set
    End Property

    Property Items() As Collection
        Get
            Return m_colItems
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            m_colItems = Value
        End Set
    End Property

    Property ArrowInCenter() As Boolean
        Get
            Return m_ArrowInCenter
        End Get
        Set(ByVal value As Boolean)
            m_ArrowInCenter = value
        End Set
    End Property

    Property UseGradiantFill() As Boolean
        Get
            Return m_blnUseGradiantFill
        End Get
        Set(value As Boolean)
            m_blnUseGradiantFill = value
        End Set
    End Property

End Class

''' <summary>
''' Rectangular button with one centred line of text, or two lines stacked about its vertical
''' middle. It has a pressed colour while the mouse is down over it.
''' </summary>
Public Class ButtonTxtKC
    Inherits BasicInherit
    Dim m_strText1 As String
    Dim m_strText2 As String
    Dim m_strUniqueName As String 'Each button is given a unique name when it is expanded
    Dim m_strProperty As String
    Sub Draw(GFX As Graphics)

        Dim blnMouseDown As Boolean = MouseIsDown

        Dim points() As Point = {New Point(Left, Top), New Point(Left + Width, Top), New Point(Left + Width, Top + Height), New Point(Left, Top + Height)}

        'mouse is over this control. Highlight it to show this is an active control
        If MSX > Left And MSX < Left + Width And MSY > Top And MSY < Top + Height And Resizing = False Then
            ' While hovering, MouseIsDown switches the fill to LightBlue, giving a pressed look;
            ' without hover the state of the mouse button is ignored.
            If MouseIsDown Then
                Using mybrush As New SolidBrush(Color.LightBlue)
                    GFX.FillPolygon(mybrush, points)
                End Using
            Else
                Using mybrush As New SolidBrush(Default1.objOptions.Style.Color_Mouse_Over)
                    GFX.FillPolygon(mybrush, points)
                End Using
            End If
        Else
            ' Vertical gradient from the upper to the lower textbox colour, independent of Left.
            Using linearGrad As New Drawing2D.LinearGradientBrush(New Point(0, Top), New Point(0, Top + Height), Default1.objOptions.Style.Color_Textbox_Upper, Default1.objOptions.Style.Color_Textbox_Lower)
                GFX.FillPolygon(linearGrad, points)
            End Using
        End If
        Using mypen As New Pen(Default1.objOptions.Style.Color_Textbox_Border, 1)
            GFX.DrawPolygon(mypen, points)
        End Using
        Using mybrush As New SolidBrush(Default1.objOptions.Style.Color_Font_Textbox)

            Using mFont As New Font(Default1.objOptions.Style.FontTextbox.FontFamily, Default1.objOptions.Style.FontTextbox.Size, Default1.objOptions.Style.FontTextbox.Style, GraphicsUnit.Pixel)

                Using myFormat As New System.Drawing.StringFormat

                    ' In VB a Nothing string equals "", so an unset Text2 also takes the
                    ' single-line path.
                    If Text2 = "" Then
                        'there is only one text string associated with this control
                        Dim vSize As SizeF
                        vSize = GFX.MeasureString(Text1, mFont)
                        Dim StringY As Short
                        ' Assigning the Single result to a Short rounds it. For Height 30 and text
                        ' height 15, (30-15)/2 = 7.5 becomes 8.
                        StringY = (Height - vSize.Height) / 2
                        ' Centred horizontally, then nudged 2 px to the right.
                        GFX.DrawString(Text1, mFont, mybrush, Left + (Width / 2) - vSize.Width / 2 + 2, Top + StringY, myFormat)
                    Else
                        'there are two text strings associated with this control
                        Dim vSize As SizeF
                        vSize = GFX.MeasureString(Text1, mFont)
                        ' Text1 is placed so its bottom sits on the vertical middle and Text2
                        ' starts there. For Top 0, Height 40 and text height 15, the lines are at
                        ' y = 5 and y = 20.
                        GFX.DrawString(Text1, mFont, mybrush, Left + (Width / 2) - vSize.Width / 2, Top + Height / 2 - vSize.Height, myFormat)
                        Dim vSize2 As SizeF
                        vSize2 = GFX.MeasureString(Text2, mFont)
                        GFX.DrawString(Text2, mFont, mybrush, Left + (Width / 2) - vSize2.Width / 2, Top + Height / 2, myFormat)
                    End If
                End Using

            End Using
        End Using
    End Sub
    Property UniqueName() As String
        Get
            Return m_strUniqueName
        End Get
        Set(ByVal value As String)
            m_strUniqueName = value
        End Set
    End Property

    Property PropertyName() As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal value As String)
            m_strProperty = value
        End Set
    End Property

    ''' <summary>
    ''' Shown alone when Text2 is empty or Nothing; otherwise shown as the upper line.
    ''' </summary>
    Property Text1() As String
        'This property is like a DataSource variable. This is the value that will be
        'set to the value being displayed by the parent form
        Get
            Return m_strText1
        End Get
        Set(ByVal Value As String)
            m_strText1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Leaving this empty or Nothing selects the single-line layout.
    ''' </summary>
    Property Text2() As String
        'This property is like a DataSource variable. This is the value that will be
        'set to the value being displayed by the parent form
        Get
            Return m_strText2
        End Get
        Set(ByVal Value As String)
            m_strText2 = Value
        End Set
    End Property

End Class
''' <summary>
''' Shows one image from Form1.ImageListPlanets stretched over its bounds, with left and right
''' arrows drawn while hovering. The arrows are shown only when the index can still move in that
''' direction.
''' </summary>
Public Class PictureIndexerKC
    Inherits BasicInherit
    Dim m_intImageIndex As Short = 0
    Dim m_blnWithBorder As Boolean = True
    ''' <summary>
    ''' Colour of the 4 px wide hover arrows.
    ''' </summary>
    Dim m_ArrowColor As Color = Color.Aquamarine
    Dim m_sngNUDfactor As Single = 0.25
    Dim m_intStep As Short = 1
    ''' <summary>
    ''' Limits used by Draw to decide whether each arrow is shown; the defaults allow indices up to
    ''' 100.
    ''' </summary>
    Dim m_intLowLimit As Short = 0
    Dim m_intHighLimit As Short = 100

    Sub Draw(GFX As Graphics)

        'draw the arrow. This is drawn anytime the mouse is over this control
        Dim points() As Point = {New Point(Left, Top), New Point(Left + Width, Top), New Point(Left, Top + Height)}

        ' Any exception from reading Image or drawing it is swallowed, for example an index past
        ' the end of the image list. The hover arrows below are still drawn.
        Try
            ' With three points DrawImage maps the image's top-left, top-right and bottom-left
            ' corners there, stretching it to Width by Height.
            GFX.DrawImage(Image, points)
        Catch ex As Exception
            'if an error occured, don't draw until the image has been selected
        End Try

        ' Besides the usual bounds and Resizing tests, no arrows are drawn while AmScrolling is
        ' True.
        If MSX > Left And MSX < Left + Width And MSY > Top And MSY < Top + Height And Resizing = False And AmScrolling = False Then
            Using mypen As New Pen(m_ArrowColor, 4)
                'draw the arrow at the left
                If (ImageIndex - 1) > intLowLimit Then
                    ' The arrow tip is 10 px in from the left edge, with 20 px arms reaching up
                    ' and down to x = Left+20.
                    GFX.DrawLine(mypen, New Point(Left + 10, CInt(Top + Height / 2)), New Point(Left + 20, CInt(Top + Height / 2 - 20)))
                    GFX.DrawLine(mypen, New Point(Left + 10, CInt(Top + Height / 2)), New Point(Left + 20, CInt(Top + Height / 2 + 20)))
                End If
                ' Right arrow while ImageIndex is below the high limit, so at 100 with the default
                ' limit it is hidden.
                If ImageIndex < intHighLimit Then
                    GFX.DrawLine(mypen, New Point(CInt(Left + Width - 10), CInt(Top + Height / 2)), New Point(CInt(Left + Width - 20), CInt(Top + Height / 2 - 20)))
                    GFX.DrawLine(mypen, New Point(CInt(Left + Width - 10), CInt(Top + Height / 2)), New Point(CInt(Left + Width - 20), CInt(Top + Height / 2 + 20)))
                End If

            End Using
        End If


    End Sub


    ''' <summary>
    ''' Reads and writes objPlanetarySetup.intFigure directly, so this value is shared with any
    ''' other code using that member rather than held per instance.
    ''' </summary>
    Property ImageIndex() As Int16
        Get
            Return objPlanetarySetup.intFigure
        End Get
        Set(ByVal value As Int16)
            objPlanetarySetup.intFigure = value
        End Set
    End Property

    ReadOnly Property Image() As System.Drawing.Image
        Get
            ' Reading Image can write ImageIndex: a value of 0 is stored back as 1 before the
            ' lookup.
            If ImageIndex = 0 Then ImageIndex = 1
            'The figure number is converted into an image index (which is simply a zero-indexed figure number)

            'determine the index of the figure
            Dim intIndexNumber As Short = ImageIndex - 1
            ' ImageIndex 3 or 4 both map to list index 4, and ImageIndex 30 maps to 12. Every
            ' other value is simply ImageIndex - 1.
            If intIndexNumber = 2 Or intIndexNumber = 3 Then intIndexNumber = 4
            'there are some absent figures in the list. Therefore, skip over these absent figures
            If intIndexNumber = 29 Then intIndexNumber = 12
            ' An index outside the image list raises an exception here, which Draw catches.
            Return Form1.ImageListPlanets.Images(intIndexNumber)
        End Get

    End Property
    Property intHighLimit() As Int16
        Get
            Return m_intHighLimit
        End Get
        Set(value As Int16)
            m_intHighLimit = value
        End Set
    End Property

    Property intLowLimit() As Int16
        Get
            Return m_intLowLimit
        End Get
        Set(value As Int16)
            m_intLowLimit = value
        End Set
    End Property

    ''' <summary>
    ''' Step size kept with the limits; Draw does not read it.
    ''' </summary>
    Property Increment() As Int16
        Get
            Return m_intStep
        End Get
        Set(value As Int16)
            m_intStep = value
        End Set
    End Property
    ''' <summary>
    ''' Default 0.25; nothing in Draw reads this factor.
    ''' </summary>
    Property sngNUDfactor() As Single
        Get
            Return m_sngNUDfactor
        End Get
        Set(value As Single)
            m_sngNUDfactor = value
        End Set
    End Property

End Class
End Namespace
