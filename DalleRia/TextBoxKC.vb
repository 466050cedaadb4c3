''' <summary>
''' Draws a text box whose background depends on the read-only flag, the hover position, a
''' back-color switch and whether the shared assembly collection holds any positions. It then writes
''' Text, either centred or left-inset, and outlines the box. Mouse position and the resize flag
''' come from KCTools, and colors and font come from objOptions.Style. The control reports
''' MouseOverText back to KCTools when the mouse lies inside its rectangle.
''' </summary>
Public Class TextBoxKC
    Inherits DalleRia.BasicInherit

    Private m_strText As String
    Private m_Alignment As System.Drawing.StringAlignment
    Private m_strProperty As String ' setting which property is being accessed for this control
    Private m_blnIsReadOnly As Boolean = False
    Private m_blnOnlyOnce As Boolean = False
    Private m_intTabIndex As Int16 = 0
    Private m_strUniqueName As String ' to help differentiating between front and back rings
    Private m_blnMultiLine As Boolean
    ''' <summary>
    ''' When True, Draw skips the read-only and regular gradients and fills with the inherited
    ''' BackColor, still switching to the hover color under the mouse.
    ''' </summary>
    Private m_blnBackColorPublic As Boolean = False
    ''' <summary>
    ''' Paints in layer order: background, text, border, then the hit test. The corners built from
    ''' the inherited Left, Top, Width and Height are shared by the fill, the outline and the hit
    ''' test.
    ''' </summary>
    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)


        GFX.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim arrPoints() As System.Drawing.PointF
        ReDim arrPoints(3)
        arrPoints(0) = New Point(Left, Top)
        arrPoints(1) = New Point(Left + Width, Top)
        arrPoints(2) = New Point(Left + Width, Top + Height)
        arrPoints(3) = New Point(Left, Top + Height)

        If Not blnBackColorPublic Then
            If IsReadOnly Then

                Using objLB As New Drawing2D.LinearGradientBrush(New System.Drawing.Point(0, Top), New System.Drawing.Point(0, Top + Height), Default1.objOptions.Style.Color_Textbox_Readonly_Upper, Default1.objOptions.Style.Color_Textbox_Readonly_Lower)
                    GFX.FillPolygon(objLB, arrPoints)
                End Using


            Else ' regular rectangle
                ' Uses the same strict-inequality hover test as the back-color branch, suppressed
                ' while KCTools.Resizing is true; the edges of the box count as outside.
                If KCTools.MSX > Me.Left And KCTools.MSX < Me.Left + Me.Width And KCTools.MSY > Me.Top And KCTools.MSY < Me.Top + Me.Height And Not KCTools.Resizing Then


                    Using objHover As New SolidBrush(objOptions.Style.Color_Mouse_Over)
                        GFX.FillPolygon(objHover, arrPoints)
                    End Using
                Else

                    ' The regular gradient is painted only when
                    ' Default1.objAssemblyDraviRix.colAssyPositions holds at least one entry. With
                    ' an empty collection no background is filled here, so whatever is already on
                    ' GFX shows under the text and border.
                    If Default1.objAssemblyDraviRix.colAssyPositions.Count > 0 Then
                        Using objLB As New Drawing2D.LinearGradientBrush(New System.Drawing.Point(0, Top), New System.Drawing.Point(0, Top + Height), Default1.objOptions.Style.Color_Textbox_Upper, Default1.objOptions.Style.Color_Textbox_Lower)
                            GFX.FillPolygon(objLB, arrPoints)
                        End Using
                    End If


                End If
            End If
        Else

            If KCTools.MSX > Me.Left And KCTools.MSX < Me.Left + Me.Width And KCTools.MSY > Me.Top And KCTools.MSY < Me.Top + Me.Height And Not KCTools.Resizing Then ' color change when mouse is over the polygon
                Using objHover As New SolidBrush(objOptions.Style.Color_Mouse_Over)
                    GFX.FillPolygon(objHover, arrPoints)
                End Using
            Else

                Using objBack As New SolidBrush(BackColor)
                    GFX.FillPolygon(objBack, arrPoints)
                End Using

            End If
        End If


        Using objSF As New Drawing.StringFormat
            Using objFont As New Drawing.Font(objOptions.Style.FontTextbox.FontFamily, objOptions.Style.FontTextbox.Size, objOptions.Style.FontTextbox.Style,
            GraphicsUnit.Pixel)
                Using b As SolidBrush = New SolidBrush(objOptions.Style.Color_Font_Textbox)
                    ' Center mode measures the text on every draw and places its left edge half a
                    ' text width left of the box's midpoint. For example, Left 10, Width 100 and a
                    ' 40-pixel text give tHalf 20 and x = 10 - 20 + 50 = 40, so the text spans 40
                    ' to 80 around 60. Only the top is inset, by 2 pixels.
                    If Alignment = Drawing.StringAlignment.Center Then ' this is default alignment
                        Dim tHalf As Int16 = GFX.MeasureString(Text, objFont).Width / 2 ' jic text changes
                        GFX.DrawString(Text, objFont, b, CSng(Left - tHalf + Width / 2), (Top + 2))

                    Else ' left alignment
                        ' Any other alignment value, Near or Far, uses a rectangle inset 2 pixels
                        ' from the left and top and 4 pixels shorter than the box. It is drawn
                        ' with a default StringFormat, so the text starts at the left and wraps
                        ' inside the rectangle.
                        Dim tTop As Int16 = CShort(Top + 2)
                        Dim tHeight As Int16 = CShort(Height - 4)
                        Dim tRect As New Drawing.RectangleF(CSng(Left + 2), tTop, CSng(Width - 2), tHeight)
                        GFX.DrawString(Text, objFont, b, tRect, objSF)
                    End If


                End Using
            End Using

        End Using

        ' The outline is drawn after the text, so the border stays on top of any text touching the
        ' edge.
        Using objSB As New SolidBrush(objOptions.Style.Color_Textbox_Border)
            Using objPen As New Pen(objSB)
                GFX.DrawPolygon(objPen, arrPoints)
            End Using
        End Using

        ' Uses the polygon test on the same four corners to publish MouseOverText to
        ' KCTools.MouseOverName; nothing here resets it when the mouse leaves.
        If KCTools.KCIsSpotWithinPolygon(arrPoints, KCTools.MSX, KCTools.MSY) Then KCTools.MouseOverName = MouseOverText


    End Sub

    Public Property UniqueName() As String
        Get
            Return m_strUniqueName
        End Get
        Set(ByVal value As String)
            m_strUniqueName = value
        End Set
    End Property

    Public Property blnMultiLine() As Boolean
        Get
            Return m_blnMultiLine
        End Get
        Set(ByVal value As Boolean)
            m_blnMultiLine = value
        End Set
    End Property

    Public Property blnBackColorPublic() As Boolean
        Get
            Return m_blnBackColorPublic
        End Get
        Set(ByVal value As Boolean)
            m_blnBackColorPublic = value
        End Set
    End Property


    Public Property Text() As String
        Get
            Return m_strText
        End Get
        Set(ByVal value As String)
            m_strText = value
        End Set
    End Property

    Public Property TabIndex() As Int16
        Get
            Return m_intTabIndex
        End Get
        Set(ByVal value As Int16)
            m_intTabIndex = value
        End Set
    End Property

    Public Property Alignment() As System.Drawing.StringAlignment
        Get
            Return m_Alignment
        End Get
        Set(ByVal value As Drawing.StringAlignment)
            m_Alignment = value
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

    Public Property IsReadOnly() As Boolean
        Get
            Return m_blnIsReadOnly
        End Get
        Set(ByVal value As Boolean)
            m_blnIsReadOnly = value
        End Set
    End Property

    Public Property OnlyOnce() As Boolean
        Get
            Return m_blnOnlyOnce
        End Get
        Set(ByVal value As Boolean)
            m_blnOnlyOnce = value
        End Set
    End Property

End Class
