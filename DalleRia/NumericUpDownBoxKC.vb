''' <summary>
''' Draws a numeric value in a bordered box with a button column on its right, and stores the value,
''' its step and its limits as properties. Draw picks the background from the read-only flag and
''' from the mouse position and resize flag shared through KCTools. It then writes strValue and
''' draws the border, the divider and two chevrons. Last, it reports MouseOverText to KCTools when
''' the mouse is inside the box. strValue reads and writes either the Int16 or the Single backing
''' field, chosen by blnUseSingleValue, so that flag must be set before the text is used.
''' </summary>
Public Class NumericUpDownBoxKC
    Inherits DalleRia.BasicInherit

    Private m_strText As String
    Private m_Font As System.Drawing.Font
    Private m_FontStyle As Drawing.FontStyle
    Private m_Alignment As System.Drawing.StringAlignment
    Private m_strProperty As String ' setting which property is being accessed for this control
    Private m_blnIsReadOnly As Boolean = False
    Private m_intTabIndex As Int16 = 0
    ''' <summary>
    ''' Defaults to 0.85; it is only stored and returned through sngNUDfactor.
    ''' </summary>
    Private m_sngNUDfactor As Single = 0.85
    ''' <summary>
    ''' Exposed as Increment with a default of 1; it is an Int16, so a fractional step cannot be
    ''' stored in it.
    ''' </summary>
    Private m_intStep As Int16 = 1
    Private m_intValue As Int16 ' In really fractional low gear assemblies the values can increment by 0.5 so we want ...
    Private m_sngValue As Single ' ... to have this value as floating point to still be able to count incremental values of 0.5
    Private m_intLowLimit As Int16 = 0 ' when counting down
    Private m_intHighLimit As Int16 = 1000 ' when counting up
    Private m_blnUseSingleValue As Boolean = False ' default = False so use the intValue. For Assembly Engineering use True so m_sngValue is used

    ''' <summary>
    ''' Paints in layer order: background fill, value text, border with the button column, then the
    ''' mouse-over name; each layer covers the earlier ones, so reordering would hide the text or
    ''' the border. The four corners come from the inherited Left, Top, Width and Height and are
    ''' reused for the fill, the outline and the hit test.
    ''' </summary>
    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)
        GFX.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim arrPoints() As System.Drawing.PointF
        ReDim arrPoints(3)
        arrPoints(0) = New Point(Left, Top)
        arrPoints(1) = New Point(Left + Width, Top)
        arrPoints(2) = New Point(Left + Width, Top + Height)
        arrPoints(3) = New Point(Left, Top + Height)

        ' Read-only takes precedence over hover, so a read-only box never shows the mouse-over
        ' color; both gradient points share x 0, which makes the gradient run vertically from Top
        ' to Top+Height.
        If IsReadOnly Then
            Using objLB As New Drawing2D.LinearGradientBrush(New System.Drawing.Point(0, Top), New System.Drawing.Point(0, Top + Height), Default1.objOptions.Style.Color_Textbox_Readonly_Upper, Default1.objOptions.Style.Color_Textbox_Readonly_Lower)
                GFX.FillPolygon(objLB, arrPoints)
            End Using

        Else ' regular rectangle
            ' The hover test uses strict comparisons, so a mouse exactly on the border counts as
            ' outside, and it is suppressed while KCTools.Resizing is true.
            If KCTools.MSX > Me.Left And KCTools.MSX < Me.Left + Me.Width And KCTools.MSY > Me.Top And KCTools.MSY < Me.Top + Me.Height And Not KCTools.Resizing Then
                Using objSB As New SolidBrush(objOptions.Style.Color_Mouse_Over)
                    GFX.FillPolygon(objSB, arrPoints)
                End Using
            Else
                Using objLB As New Drawing2D.LinearGradientBrush(New System.Drawing.Point(0, Top), New System.Drawing.Point(0, Top + Height), Default1.objOptions.Style.Color_Textbox_Upper, Default1.objOptions.Style.Color_Textbox_Lower)
                    GFX.FillPolygon(objLB, arrPoints)
                End Using

            End If
        End If

        ' header
        Using objFont As New Drawing.Font(objOptions.Style.FontTextbox.FontFamily, objOptions.Style.FontTextbox.Size,
            objOptions.Style.FontTextbox.Style, GraphicsUnit.Pixel)
            Using objSF As New Drawing.StringFormat
                ' The text rectangle is inset 2 pixels from the top and left and is 4 pixels
                ' shorter than the control; with Top 100 and Height 20 it spans y 102 to 118.
                Dim tTop As Int16 = CShort(Top + 2)
                Dim tHeight As Int16 = CShort(Height - 4)
                Dim tRect As New Drawing.RectangleF(CSng(Left + 2), tTop, CSng(Width - 2), tHeight)
                Using b As SolidBrush = New SolidBrush(objOptions.Style.Color_Font_Textbox)
                    GFX.DrawString(strValue, objFont, b, tRect, objSF)
                End Using

            End Using
        End Using

        ' The border and all button graphics share one pen in the border color.
        Using objPen As New Pen(objOptions.Style.Color_Textbox_Border)
            GFX.DrawPolygon(objPen, arrPoints)

            'Draw the line that divides the header into two
            GFX.DrawLine(objPen, New Point(Left + Width - 12, Top), New Point(Left + Width - 12, Top + Height))

            ' Sets the horizontal split of the button column. CShort rounds half to even, so
            ' Height 20 gives 19 / 2 = 9.5, which rounds to 10, and the line sits at Top + 10.
            Dim tHeight As Int16 = CShort((Me.Height - 1) / 2) ' 1 = size of line
            GFX.DrawLine(objPen, New Point(Left + Width - 12, Top + tHeight), New Point(Left + Width, Top + tHeight))

            ' draw triangle pointing upwards
            GFX.DrawLine(objPen, New Point(Left + Me.Width - 10, Top + Me.Height / 2 - 3), New Point(Left + Me.Width - 6, Top + Me.Height / 2 - 7))
            ' Together with the line above it, this forms an upward chevron. With Left 10, Width
            ' 80, Top 100 and Height 20 it runs from (80,107) up to the apex (84,103) and down to
            ' (88,107), right of the divider at x 78.
            GFX.DrawLine(objPen, New Point(Left + Me.Width - 6, Top + Me.Height / 2 - 7), New Point(Left + Me.Width - 2, Top + Me.Height / 2 - 3))

            ' bottom triangle
            GFX.DrawLine(objPen, New Point(Left + Me.Width - 10, Top + Me.Height / 2 + 3), New Point(Left + Me.Width - 6, Top + Me.Height / 2 + 7))
            ' Mirrors the upward chevron below the split; for the same box it runs from (80,113)
            ' down to (84,117) and back to (88,113).
            GFX.DrawLine(objPen, New Point(Left + Me.Width - 6, Top + Me.Height / 2 + 7), New Point(Left + Me.Width - 2, Top + Me.Height / 2 + 3))

        End Using


        ' Runs after painting and uses the polygon test rather than the strict rectangle test
        ' above to publish this control's MouseOverText; nothing here resets the name when the
        ' mouse leaves.
        If KCTools.KCIsSpotWithinPolygon(arrPoints, KCTools.MSX, KCTools.MSY) Then KCTools.MouseOverName = MouseOverText
    End Sub


    Public Property intValue() As Int16
        Get
            Return m_intValue
        End Get
        Set(ByVal value As Int16)
            m_intValue = value
        End Set
    End Property

    Public Property sngValue() As Single
        Get
            Return m_sngValue
        End Get
        Set(ByVal value As Single)
            m_sngValue = value
        End Set
    End Property

    Public Property sngNUDfactor() As Single
        Get
            Return m_sngNUDfactor
        End Get
        Set(ByVal value As Single)
            m_sngNUDfactor = value
        End Set
    End Property

    ''' <summary>
    ''' Upper bound for counting up, default 1000. Like intLowLimit it is only stored here, and the
    ''' strValue setter does not compare against either limit.
    ''' </summary>
    Public Property intHighLimit() As Int16
        Get
            Return m_intHighLimit
        End Get
        Set(ByVal value As Short)
            m_intHighLimit = value
        End Set
    End Property

    Public Property intLowLimit() As Int16
        Get
            Return m_intLowLimit
        End Get
        Set(ByVal value As Short)
            m_intLowLimit = value
        End Set
    End Property

    Public Property Increment() As Int16
        Get
            Return m_intStep
        End Get
        Set(ByVal value As Short)
            m_intStep = value
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so this is an Object property; the setter converts the assigned
    ''' value to Boolean when storing it, and strValue tests the result.
    ''' </summary>
    Public Property blnUseSingleValue
        Get
            Return m_blnUseSingleValue
        End Get
        Set(ByVal value)
            m_blnUseSingleValue = value
        End Set
    End Property

    'strValue property looks at the blnUseSingleValue property to know if it has to use m_intValue or m_sngValue
    Public Property strValue() As String
        Get
            If blnUseSingleValue Then
                ' Single mode always shows one decimal place: 7 becomes "7.0" and 0.5 becomes
                ' "0.5", because the 0 before the point forces a leading digit.
                Return Format(sngValue, "##0.0")
            Else ' use intValue
                Return intValue.ToString
            End If
        End Get
        Set(ByVal value As String)
            ' The flag decides which backing field receives the parsed number; the other field
            ' keeps its previous value.
            If blnUseSingleValue Then
                ' Val(string to convert) will pick the right numbers from whatever is combined with text; "abba464.64 water" returns 464.64
                ' we have to fix those, though, e.g. ",." to "."
                sngValue = CSng(Val(value))
            Else ' use intValue
                ' Val reads leading numeric characters with a period as the decimal separator and
                ' returns 0 when none parse. CShort then rounds half to even, so "2.5" stores 2
                ' and "3.5" stores 4, and values outside the Int16 range raise an overflow error.
                intValue = CShort(Val(value))

            End If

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

    Public Property Font() As System.Drawing.Font
        Get
            Return m_Font
        End Get
        Set(ByVal value As Drawing.Font)
            m_Font = value
        End Set
    End Property

    Public Property FontStyle() As Drawing.FontStyle
        Get
            Return m_FontStyle
        End Get
        Set(ByVal value As Drawing.FontStyle)
            m_FontStyle = value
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


End Class
