' Runs a borderless graphics form whose picture boxes stand in for the window frame: picScreen2
' mouse events provide dragging, edge resizing, toolbar clicks and minimize/maximize hit areas.
' MouseMove flags which edge the pointer is near, MouseDown turns those flags into a ResizeBy mode
' and records screen anchor points, and later MouseMove events apply that mode to the form's
' bounds until MouseUp resets it to Nope. Resizing picScreen rescales the active tab's view values
' in proportion to the size change. OpenSizing guards opening of frmSizing behind option checks
' and a confirmation, and GDI32 exposes BitBlt from gdi32.dll.
Partial Public Class frmDalnoNex
    Inherits System.Windows.Forms.Form

  Public Sub OpenSizing()

    ' With the legacy full involute option active, the method always returns after the message,
    ' whichever button the user presses.
    If objOptions.Tooth_Creation = Options.enmToothCreation.Legacy_Full_Involute Then
      MessageBox.Show("The Legacy Full Involute option is selected. The sizing module will not calculate with this optiopn active.", "DalleRia", MessageBoxButtons.OKCancel)
      Return
    End If

    ' frmSizing opens only when the user answers OK; Cancel leaves it unopened.
    If MessageBox.Show("The Spur/Helical Sizing module is being made available to trial and PRO users during the Beta release. Most likely there will be an upcharge for this module when it is released. The output data has not been fully tested at this time. Please do not rely on this data alone. Any feedback would be greatly appreciated!", "DalleRia", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
      frmSizing.Show()
    End If

  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen_Resize(sender As System.Object, e As System.EventArgs) Handles picScreen.Resize
    ' Static locals keep the last recorded picScreen size across calls; both start at 0, so the
    ' first qualifying event only records a size.
    Static sngWidthOld As Integer, sngHeightOld As Integer

    ' Until DefaultGTX.objDraviRix exists nothing is scaled and no size is recorded.
    If DefaultGTX.objDraviRix Is Nothing Then Exit Sub

    Dim tab As Short = DefaultGTX.tabDalnoNexSelectedIndex
    ' Index 9 is swapped for the last selected tab, so that tab's view is rescaled instead.
    If tab = 9 Then tab = DefaultGTX.tabDalnoNexLastSelectedIndex
    Dim sngWidthNew As Integer = picScreen.Width
    Dim sngHeightNew As Integer = picScreen.Height

    ' Ratio of new to old diagonal, e.g. 300x400 growing to 600x800 gives 1000 / 500 = 2.
    Dim sngArcTan As Single = Math.Sqrt(sngHeightNew ^ 2 + sngWidthNew ^ 2) / Math.Sqrt(sngHeightOld ^ 2 + sngWidthOld ^ 2)

    ' These are computed before the guard below; when an old dimension is 0 the results are not
    ' used.
    Dim sngXStretch As Single = sngWidthNew / sngWidthOld
    Dim sngYStretch As Single = sngHeightNew / sngHeightOld

    If sngWidthOld <> 0 And sngHeightOld <> 0 And tab < 9 Then

      ' The zoom follows the diagonal, while the zero point scales per axis and keeps its relative
      ' spot, e.g. X 200 in a 400-wide box becomes 400 at width 800.
      cI(tab) = cI(tab) * sngArcTan    'zoom size
      sngZeroX(tab) = sngZeroX(tab) * sngXStretch      'X screen locaton of zeor point
      sngZeroY(tab) = sngZeroY(tab) * sngYStretch      'Y screen location of zeor point
      picScreen.Refresh()

    End If
    ' Sizes are saved only for tabs below 9, so a resize on any other tab is folded into the next
    ' qualifying resize, which scales from the older saved size.
    If tab < 9 Then
      sngWidthOld = picScreen.Width  'save width
      sngHeightOld = picScreen.Height  'save height
    End If

  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen2.MouseMove

    ' Pointer position in picScreen2 client coordinates.
    MSX2 = e.X
    MSY2 = e.Y
    OverLeftEdgeGFX = False
    OverRightEdgeGFX = False
    OverTopEdgeGFX = False

    ' An 8-pixel band marks an edge. The right test compares picScreen2's X against the form's
    ' width, and the bottom flag is not updated here.
    If e.X < 8 Then OverLeftEdgeGFX = True
    If e.X > Me.Width - 8 Then OverRightEdgeGFX = True
    If e.Y < 8 Then OverTopEdgeGFX = True

    ' Corners are tested before single edges, and the cursor set is picScreen's.
    If objOptions.Tether_Graphics_Form = False Then
      If OverLeftEdgeGFX = True And OverTopEdgeGFX = True Then
        picScreen.Cursor = Cursors.SizeNWSE
      ElseIf OverRightEdgeGFX = True And OverTopEdgeGFX = True Then
        picScreen.Cursor = Cursors.SizeNESW
      ElseIf OverLeftEdgeGFX = True Then
        picScreen.Cursor = Cursors.SizeWE
      ElseIf OverRightEdgeGFX = True Then
        picScreen.Cursor = Cursors.SizeWE
      ElseIf OverTopEdgeGFX = True Then
        picScreen.Cursor = Cursors.SizeNS
      Else
        picScreen.Cursor = Cursors.Arrow
      End If
    End If

    ' Live resizing and dragging are gated by the tether checkbox on DefaultGTX, not by
    ' objOptions.
    If DefaultGTX.chkTetherGraphicsForm.Checked = False Then
      Dim MousePosX As Short = MousePosition.X
      Dim MousePosY As Short = MousePosition.Y
      ' ResizeBy comes from MouseDown; the south modes leave here without changing bounds or
      ' redrawing.
      Select Case ResizeBy
        Case ResizeGTX.SE
          Exit Sub
        Case ResizeGTX.S
          Exit Sub
        Case ResizeGTX.SW
          Exit Sub
        Case ResizeGTX.N
          ' The bottom is pinned at BottomEdge, e.g. pressing at screen Y 100 with height 500
          ' gives 600, and moving to Y 50 gives height 550 and top 50. Once the height would not
          ' exceed the minimum, control falls through to the redraw instead.
          If Me.MinimumSize.Height < BottomEdge - MousePosY Then
            Me.Height = BottomEdge - MousePosY
            Me.Top = MousePosY
            Exit Sub
          End If
        Case ResizeGTX.NE
          If Me.MinimumSize.Height < BottomEdge - MousePosY Then
            Me.Height = BottomEdge - MousePosY
            Me.Top = MousePosY
          End If
          ' The width grows by the pointer's movement since the last event, e.g. 500 to 510 adds
          ' 10; storing e.X makes each event apply only the new delta.
          Me.Width += e.X - sngMouseDownX
          sngMouseDownX = e.X
          sngMouseDownY = e.Y
          Exit Sub

        Case ResizeGTX.NW
          If Me.MinimumSize.Height < BottomEdge - MousePosY Then
            Me.Height = BottomEdge - MousePosY
            Me.Top = MousePosY
          End If
          ' The right edge stays pinned at RightEdge, and shrinking stops once the width would not
          ' exceed the minimum width.
          If Me.MinimumSize.Width >= RightEdge - MousePosX Then Exit Sub
          Me.Width = RightEdge - MousePosX
          Me.Left = MousePosX
          sngMouseDownX = e.X
          Exit Sub
        Case ResizeGTX.W
          If Me.MinimumSize.Width >= RightEdge - MousePosX Then Exit Sub
          Me.Width = RightEdge - MousePosX
          Me.Left = MousePosX
          sngMouseDownX = e.X
          Exit Sub
        Case ResizeGTX.E
          Me.Width += e.X - sngMouseDownX
          sngMouseDownX = e.X
          Exit Sub
        Case ResizeGTX.Drag
          ' The form moves by the pointer's screen offset since the press, e.g. FormX 200, DragX
          ' 250, pointer 270 gives Left 220.
          Me.Left = FormX + MousePosition.X - DragX
          Me.Top = FormY + MousePosition.Y - DragY
        Case ResizeGTX.Nope

      End Select
    End If

    MSX2 = e.X
    MSY2 = e.Y

    ' The redraw is reached for Drag, Nope, an N resize at its height limit, or when the form is
    ' tethered.
    picScreen2.Refresh()
  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picScreen2.Paint
  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen2.MouseUp
    ' Clearing all button flags ends whatever press began in MouseDown.
    blnMMouseDown = False
    blnRMouseDown = False
    blnLMouseDown = False

    ' Nope stops MouseMove from resizing or dragging any further.
    ResizeBy = ResizeGTX.Nope

    Dim tbr As ToolBarsKC = myToolBars
    ' Strict comparisons mean boundary pixels miss the toolbar, and clicks that end a resize are
    ' ignored.
    If e.Location.X > tbr.Left And e.Location.X < tbr.Left + tbr.Width Then
      If e.Location.Y > tbr.Top And e.Location.Y < tbr.Top + tbr.Height And Not resizing Then
        ' CShort rounds half to even, e.g. Spacing 30 and offset 75 give 2.5 - 0.5 = 2, then 3
        ' after the increment, and ToolBarAction receives 2. The stored index is 1-based, while
        ' ToolBarAction takes a 0-based one.
        Dim ButtonIndex As Short = CShort((e.Location.X - tbr.Left) / tbr.Spacing - 0.5)
        ButtonIndex += 1
        ' Buttons 10 to 14 toggle as the active button, 15 and 16 leave ActiveButton as it is, and
        ' every other index clears it.
        If ButtonIndex <= 6 Then
          tbr.ActiveButton = 0
        ElseIf ButtonIndex = 7 Or ButtonIndex = 8 Then
          If tbr.ActiveButton = ButtonIndex Then
            tbr.ActiveButton = 0
          Else
            tbr.ActiveButton = 0
          End If
        ElseIf ButtonIndex = 9 Then
          tbr.ActiveButton = 0
        ElseIf ButtonIndex >= 10 And ButtonIndex <= 14 Then
          If tbr.ActiveButton = ButtonIndex Then
            tbr.ActiveButton = 0
          Else
            tbr.ActiveButton = ButtonIndex
          End If
        ElseIf Not (ButtonIndex = 15 Or ButtonIndex = 16) Then
          If tbr.ActiveButton = ButtonIndex Then
            tbr.ActiveButton = 0
          Else
            tbr.ActiveButton = 0
          End If
        End If
        If ButtonIndex > 0 Then
          ToolBarAction(ButtonIndex - 1)
        End If
      End If
    End If

    ' The min and max hit areas work only for an untethered form; maximize toggles between
    ' Maximized and Normal.
    If objOptions.Tether_Graphics_Form = False Then
      Dim trb As MaxButton = btnMaxGraphicsScreen
      If e.Location.X > trb.Left And e.Location.X < trb.Left + trb.Width Then
        If e.Location.Y > trb.Top And e.Location.Y < trb.Top + trb.Height Then
          If resizing = False Then
            If Me.WindowState = Windows.Forms.FormWindowState.Maximized Then
              Me.WindowState = System.Windows.Forms.FormWindowState.Normal
            Else
              Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            End If
          End If
        End If
      End If

      Dim trbMin As MinButton = btnMinGraphicsScreen
      If e.Location.X > trbMin.Left And e.Location.X < trbMin.Left + trbMin.Width Then
        If e.Location.Y > trbMin.Top And e.Location.Y < trbMin.Top + trbMin.Height Then
          If resizing = False Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Minimized

          End If
        End If
      End If
    End If

  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picScreen2.MouseEnter
    ' Restores the default cursor on entry, since edge cursors are set on picScreen.
    picScreen2.Cursor = Cursors.Default
  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen2.MouseDown

    ' Resetting first ensures only the flag of the button just pressed is set.
    blnMMouseDown = False
    blnRMouseDown = False
    blnLMouseDown = False

    sngMouseDownX = e.X
    sngMouseDownY = e.Y

    If e.Button = Windows.Forms.MouseButtons.Middle Then
      blnMMouseDown = True
    ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
      blnRMouseDown = True
    ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
      ' Pointer position plus form size gives RightEdge and BottomEdge, which approximate the
      ' opposite edges when the press is near the left or top; the W, NW, N and NE modes pin to
      ' them.
      RightEdge = MousePosition.X + Me.Width
      BottomEdge = MousePosition.Y + Me.Height
      blnLMouseDown = True
      picScreen.Cursor = System.Windows.Forms.Cursors.SizeAll
    End If

    ' The first match wins, so corners take precedence over single edges.
    If blnLMouseDown = True Then
      If OverTopEdgeGFX = True And OverRightEdgeGFX = True Then
        ResizeBy = ResizeGTX.NE
        picScreen.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Exit Sub
      ElseIf OverRightEdgeGFX = True And OverBottomEdgeGFX = True Then
        ResizeBy = ResizeGTX.SE
        picScreen.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Exit Sub
      ElseIf OverBottomEdgeGFX = True And OverLeftEdgeGFX = True Then
        ResizeBy = ResizeGTX.SW
        picScreen.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Exit Sub
      ElseIf OverLeftEdgeGFX = True And OverTopEdgeGFX = True Then
        ResizeBy = ResizeGTX.NW
        picScreen.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Exit Sub
      ElseIf OverTopEdgeGFX = True Then
        ResizeBy = ResizeGTX.N
        picScreen.Cursor = System.Windows.Forms.Cursors.SizeNS
        Exit Sub
      ElseIf OverRightEdgeGFX = True Then
        ResizeBy = ResizeGTX.E
        picScreen.Cursor = System.Windows.Forms.Cursors.SizeWE
        Exit Sub
      ElseIf OverBottomEdgeGFX = True Then
        ResizeBy = ResizeGTX.S
        picScreen.Cursor = System.Windows.Forms.Cursors.SizeNS
        Exit Sub
      ElseIf OverLeftEdgeGFX = True Then
        ResizeBy = ResizeGTX.W
        picScreen.Cursor = System.Windows.Forms.Cursors.SizeWE
        Exit Sub
      Else
        ' The top 25 pixels away from any edge act as a title bar for dragging.
        If e.Y < 25 Then
          ResizeBy = ResizeGTX.Drag
          picScreen.Cursor = System.Windows.Forms.Cursors.Arrow
        Else
          ResizeBy = ResizeGTX.Nope
          picScreen.Cursor = System.Windows.Forms.Cursors.Arrow
        End If

      End If
    Else
      ' Middle and right presses never resize or drag.
      ResizeBy = ResizeGTX.Nope
      picScreen.Cursor = System.Windows.Forms.Cursors.Arrow
    End If

    ' Edge modes exit before this point, so only the Drag and Nope paths refresh these anchors and
    ' FormX/FormY.
    DragX = MousePosition.X
    DragY = MousePosition.Y

    ' Unlike MouseMove, these values are screen coordinates.
    MSX2 = DragX
    MSY2 = DragY

    FormX = Me.Left
    FormY = Me.Top

  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picScreen2.MouseLeave
  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub frmDalnoNex_Move(sender As Object, e As EventArgs) Handles Me.Move

    If objOptions.Tether_Graphics_Form Then
      Dim y As Integer = Me.Top
    End If

  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen_MouseEnter(sender As Object, e As EventArgs) Handles picScreen.MouseEnter

  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen_MouseLeave(sender As Object, e As EventArgs) Handles picScreen.MouseLeave

  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub frmDalnoNex_Click(sender As Object, e As EventArgs) Handles Me.Click

    ' Clicking a tethered form drops TopMost on both Form1 and this form.
    If objOptions.Tether_Graphics_Form Then
      Form1.TopMost = False : Me.TopMost = False
    End If

  End Sub
  '-----------------------------------------------------------------------------------

  Private Sub frmDalnoNex_MinimumSizeChanged(sender As Object, e As EventArgs) Handles Me.MinimumSizeChanged
    If objOptions.Tether_Graphics_Form = True Then Exit Sub
  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen2_Click(sender As Object, e As EventArgs) Handles picScreen2.Click
    If objOptions.Tether_Graphics_Form Then
      Form1.TopMost = False : Me.TopMost = False
    End If
  End Sub
  '-----------------------------------------------------------------------------------
  Private Sub picScreen2_DoubleClick(sender As Object, e As EventArgs) Handles picScreen2.DoubleClick
    ' Height and top before expanding are kept across calls so a second double-click can restore
    ' them.
    Static sngLastHeight As Short, sngLastTop As Short

    If objOptions.Tether_Graphics_Form Then Exit Sub
    ' Acts only for an untethered form and only when double-clicking the top edge band.
    If OverTopEdgeGFX = False Then Exit Sub

    ' Full primary-screen height is treated as expanded. Otherwise the current height and top are
    ' saved and the form stretches from the top of the screen.
    If Me.Height = Screen.PrimaryScreen.Bounds.Height Then
      Me.Height = sngLastHeight
      Me.Top = sngLastTop
    Else
      sngLastHeight = Me.Height
      sngLastTop = Me.Top
      Me.Top = 0
      Me.Height = Screen.PrimaryScreen.Bounds.Height
    End If
  End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Owned components are released only on an explicit dispose, and the base class is always
        ' disposed through Finally.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDalnoNex))
      Me.ImageListTabgs = New System.Windows.Forms.ImageList(Me.components)
      Me.ImageListTab = New System.Windows.Forms.ImageList(Me.components)
      Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
      Me.picScreen = New System.Windows.Forms.PictureBox()
      Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
      Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
      Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
      Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
      Me.picScreen2 = New System.Windows.Forms.PictureBox()
      Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
      Me.FontDialog1 = New System.Windows.Forms.FontDialog()
      CType(Me.picScreen, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.picScreen2, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'ImageListTabgs
      '
      Me.ImageListTabgs.ImageStream = CType(resources.GetObject("ImageListTabgs.ImageStream"), System.Windows.Forms.ImageListStreamer)
      Me.ImageListTabgs.TransparentColor = System.Drawing.Color.White
      Me.ImageListTabgs.Images.SetKeyName(0, "Spur04gs.bmp")
      Me.ImageListTabgs.Images.SetKeyName(1, "Bevel04gs.bmp")
      Me.ImageListTabgs.Images.SetKeyName(2, "Sprocket04gs.bmp")
      Me.ImageListTabgs.Images.SetKeyName(3, "GearBelt04gs.bmp")
      Me.ImageListTabgs.Images.SetKeyName(4, "V Belt04gs.bmp")
      Me.ImageListTabgs.Images.SetKeyName(5, "WormSet04gs.bmp")
      Me.ImageListTabgs.Images.SetKeyName(6, "SplineInt04gs.bmp")
      '
      'ImageListTab
      '
      Me.ImageListTab.ImageStream = CType(resources.GetObject("ImageListTab.ImageStream"), System.Windows.Forms.ImageListStreamer)
      Me.ImageListTab.TransparentColor = System.Drawing.Color.White
      Me.ImageListTab.Images.SetKeyName(0, "Acme02.bmp")
      Me.ImageListTab.Images.SetKeyName(1, "Bevel04.bmp")
      Me.ImageListTab.Images.SetKeyName(2, "GearBelt04.bmp")
      Me.ImageListTab.Images.SetKeyName(3, "SplineInt04.bmp")
      Me.ImageListTab.Images.SetKeyName(4, "Sprocket04.bmp")
      Me.ImageListTab.Images.SetKeyName(5, "Spur04.bmp")
      Me.ImageListTab.Images.SetKeyName(6, "V Belt04.bmp")
      Me.ImageListTab.Images.SetKeyName(7, "WormSet04.bmp")
      '
      'picScreen
      '
      Me.picScreen.BackColor = System.Drawing.Color.WhiteSmoke
      resources.ApplyResources(Me.picScreen, "picScreen")
      Me.picScreen.Name = "picScreen"
      Me.picScreen.TabStop = False
      '
      'OpenFileDialog1
      '
      Me.OpenFileDialog1.FileName = "OpenFileDialog1"
      '
      'picScreen2
      '
      Me.picScreen2.BackColor = System.Drawing.Color.Transparent
      resources.ApplyResources(Me.picScreen2, "picScreen2")
      Me.picScreen2.Name = "picScreen2"
      Me.picScreen2.TabStop = False
      '
      'frmDalnoNex
      '
      resources.ApplyResources(Me, "$this")
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
      Me.ControlBox = False
      Me.Controls.Add(Me.picScreen2)
      Me.Controls.Add(Me.picScreen)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "frmDalnoNex"
      CType(Me.picScreen, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.picScreen2, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

    End Sub

End Class

''' <summary>
''' Declares the Win32 BitBlt call, which copies a rectangle of pixels from one device context to
''' another with the raster operation in dwRop and returns whether it succeeded.
''' </summary>
Public Class GDI32
    Public Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Int32, ByVal nYDest As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, ByVal hdcSrc As IntPtr, ByVal nXSrc As Int32, ByVal nYSrc As Int32, ByVal dwRop As Int32) As Boolean
End Class
