Option Explicit On
Imports System.Math
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Security
Imports System.ComponentModel

Partial Public Class frmDalnoNex
    Inherits System.Windows.Forms.Form

#Region "Windowing"

#End Region

#Region "Graphics Private Variables"


#End Region

    ''' <summary>
    ''' Handles every mouse move over the drawing. The order matters: edge resizing and the
    ''' right-button measure both leave early, so the zoom, drive and pan steps run only when
    ''' neither is active. The zero-scale and missing-position guards also end the whole call, so
    ''' they block rotation and panning too.
    ''' </summary>
    Private Sub picScreen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen.MouseMove
        'this  procedure gets called a lot!
        Dim sngZoomWidth As Single
        Dim sngZoomHeight As Single
        Dim sngZoomLeft As Single
        Dim sngZoomTop As Single
        ' Static so the last zoom frame survives between calls. It is drawn again in XOR to erase
        ' it before the new frame is drawn.
        Static sngNewLeft As Single
        Static sngNewTop As Single
        Static sngNewWidth As Single
        Static sngNewHeight As Single

        Dim strText1 As String 'used to draw the status bar text
        Dim strText2 As String 'used to draw the status bar text

        Dim GraphicsObject As Object 'the active component, used for the measuring units

        'regardless of code status, this code sets the cursor and reads the pictures screen
        If objAssemblyDraviRix.colAssyPositions.Count = 0 Then picScreen.Cursor = System.Windows.Forms.Cursors.Arrow

        Dim intRead As Short = tabDalnoNexSelectedIndex 'Read the active view index for pan, zoom, and rotation
        ' Index 9 is replaced by the last selected index, so the per-view arrays are always read
        ' for a view that has entries.
        If intRead = 9 Then intRead = tabDalnoNexLastSelectedIndex 'keep from breaking the array by reading code not in the list
        If picScreen.Cursor Is System.Windows.Forms.Cursors.No Then
            picScreen.Cursor = System.Windows.Forms.Cursors.Cross
        End If

        If objOptions.Tether_Graphics_Form = False Then

            ' Corners are tested before single edges. Otherwise a corner would show only the
            ' one-edge cursor.
            If OverLeftEdgeGFX = True And OverBottomEdgeGFX = True Then
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNESW
            ElseIf OverRightEdgeGFX = True And OverBottomEdgeGFX = True Then
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNWSE
            ElseIf OverLeftEdgeGFX = True Then
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeWE
            ElseIf OverRightEdgeGFX = True Then
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeWE
            ElseIf OverBottomEdgeGFX = True Then
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNS
            ElseIf e.Y <= 50 Then 'check to see if in the little tool box above the screen
                picScreen.Cursor = System.Windows.Forms.Cursors.Arrow
            Else
                picScreen.Cursor = System.Windows.Forms.Cursors.Cross
            End If
            'it is now time to resize the graphic editing form
            Dim intNewDatumX As Short = Cursor.Position.X
            Dim intNewDatumY As Short = Cursor.Position.Y
            ' Each resize case leaves the sub, so no readout, rotation or pan happens while
            ' dragging an edge. Top-side cases leave without resizing.
            Select Case ResizeBy

                Case ResizeGTX.NW, ResizeGTX.N, ResizeGTX.NE
                    Exit Sub
                ' Width grows by the move since the last event, and the baseline is then reset.
                ' Baseline 300 and e.X 310 add 10, and the next event starts from 310.
                Case ResizeGTX.SE
                    Dim sz As Size = MinimumSize
                    Width = Width + e.X - sngMouseDownX
                    sngMouseDownX = e.X
                    Height = Height + e.Y - sngMouseDownY
                    sngMouseDownY = e.Y
                    Exit Sub
                ' The right edge stays at RightEdge and the left edge follows the screen cursor.
                ' With RightEdge 900 and cursor 600, Width is 300 and Left is 600. If that is not
                ' wider than MinimumSize, the width is set to the minimum and Left is left
                ' unchanged.
                Case ResizeGTX.SW
                    Dim sz As Size = MinimumSize
                    If sz.Width < RightEdge - intNewDatumX Then
                        Width = RightEdge - intNewDatumX
                        Left = intNewDatumX
                        sngMouseDownX = e.X
                    Else
                        Width = sz.Width
                    End If
                    Height = Height + e.Y - sngMouseDownY
                    sngMouseDownY = e.Y
                    Exit Sub
                Case ResizeGTX.E
                    Width = Width + e.X - sngMouseDownX
                    sngMouseDownX = e.X
                    Exit Sub
                Case ResizeGTX.S
                    Height = Height + e.Y - sngMouseDownY
                    sngMouseDownY = e.Y
                    Exit Sub
                Case ResizeGTX.W
                    Dim sz As Size = MinimumSize
                    If sz.Width < RightEdge - intNewDatumX Then
                        Left = intNewDatumX
                        Width = RightEdge - intNewDatumX
                        sngMouseDownX = e.X
                    Else
                        Width = sz.Width
                    End If
                    Exit Sub
            End Select
            'are we there yet on the resize??
            If e.X < 8 Then OverLeftEdgeGFX = True Else OverLeftEdgeGFX = False
            If e.X > Width - 8 Then OverRightEdgeGFX = True Else OverRightEdgeGFX = False
            If e.Y > Height - 8 Then OverBottomEdgeGFX = True Else OverBottomEdgeGFX = False
            If blnLMouseDown = True And Not (OverRightEdgeGFX And OverBottomEdgeGFX) And Not (OverLeftEdgeGFX And OverBottomEdgeGFX) And Not OverRightEdgeGFX And Not OverBottomEdgeGFX And Not OverLeftEdgeGFX And Not OverTopEdgeGFX Then

            End If

        End If 'End of window resizing

        'store the cursor position for use in dimension verification
        MSX2 = e.X : MSY2 = e.Y
        'update the x,y position in the window status bar

        If Not blnRMouseDown Then
            If objOptions.Show_XY_Readout Then 'show the status bar readout
                Dim objActiveComp As Object
                objActiveComp = objActiveComponent
                ' The divisor below is sngX * cI(intRead), so a zero would divide by zero.
                If sngX = 0 Or sngY = 0 Or cI(intRead) = 0 Then Exit Sub 'Invalid drawing once again
                If objActivePosition Is Nothing Then Exit Sub
                ' Model units are the pixel offset from the view zero, less the active position's
                ' offset, over pixels per unit. With e.X 250, zero 200, dblX 0 and sngX*cI 10, the
                ' result is 5. Y is shown negated because screen Y grows downward, and d is twice
                ' r.
                Dim sngT_X As Single = (e.X - sngZeroX(intRead) - (objActivePosition.dblX * sngX * cI(intRead))) / (sngX * cI(intRead))
                Dim sngT_Y As Single = (e.Y - sngZeroY(intRead) - (objActivePosition.dblY * sngY * cI(intRead))) / (sngY * cI(intRead))
                Dim sngR As Single = CSng(Math.Sqrt(sngT_X ^ 2 + sngT_Y ^ 2)) 'distance as the crow flies
                strText1 = "x:" & Format(sngT_X * objActiveComp.INCH, objActiveComp.strDecimals) & "  y:" & Format(-sngT_Y * objActiveComp.INCH, objActiveComp.strDecimals) & "  r:" & Format(sngR * objActiveComp.INCH, objActiveComp.strDecimals) & "  d:" & Format(sngR * objActiveComp.INCH * 2, objActiveComp.strDecimals)
                strText2 = ""
                DrawStatusText(strText1)
            End If
        End If

        ' The middle button always rotates. The step is the drag divided by Mouse_Drag_Speed and
        ' rounded to whole numbers. With the middle button alone (no left button, pan off) the
        ' baseline of an axis moves only when its angle changes, so a slow drag adds up until it
        ' turns the view. Otherwise it moves each time, and the pan below adds zero.
        If (tlsRotateTheViewCheckState = CheckState.Checked And blnLMouseDown = True) Or blnMMouseDown = True Then
            'Rotate the Viewing Axis?
            Dim sngNSWas As Single = sngNS(intRead), sngEWWas As Single = sngEW(intRead)
            sngNS(intRead) = sngNS(intRead) + (sngMouseDownY - e.Y) / objOptions.Mouse_Drag_Speed
            sngEW(intRead) = sngEW(intRead) - (sngMouseDownX - e.X) / objOptions.Mouse_Drag_Speed
            sngNS(intRead) = Math.Round(sngNS(intRead), 0) 'Whole integers for now to make life simple
            sngEW(intRead) = Math.Round(sngEW(intRead), 0)
            Dim blnKeepBaseline As Boolean = Not blnLMouseDown And tlsPanCheckState <> CheckState.Checked
            If sngEW(intRead) <> sngEWWas Or Not blnKeepBaseline Then sngMouseDownX = e.X
            If sngNS(intRead) <> sngNSWas Or Not blnKeepBaseline Then sngMouseDownY = e.Y
            ' No redraw while blnWaitForRefresh is set.
            If Not (picScreen Is Nothing) Then If blnWaitForRefresh = False Then picScreen.Refresh() 'Force an entire drawing refresh
        End If

        ' With no active component, everything below is skipped through LosePicture.
        If ComponentActive() = ComponentActiveType.ComponentActive Then 'Get the active part object in the class library to run code
            GraphicsObject = objActiveComponent 'incase the part is changed in the class library
        ElseIf objActiveComponent IsNot Nothing Then
            GraphicsObject = objActiveComponent 'Exclude temporary Mating Components that share the active parts datum
        Else
            GoTo LosePicture
        End If

RemindUsers:
        Using gfx As Graphics = picScreen.CreateGraphics() 'defining drawing area for the measuring text

            ' Refreshes first to clear the last text, then draws straight onto the screen. The
            ' baseline is not reset here, so lengths are measured from the press point.
            If blnRMouseDown Then 'If Right Mouse down then draw the distance, current line length and angle
                If Not (picScreen Is Nothing) Then picScreen.Refresh() 'Force an entire drawing refresh
                Dim Dist As Object = GraphicsObject 'For the Mouse Button Measuring Units
                If sngX = 0 Or sngY = 0 Or cI(intRead) = 0 Then Exit Sub 'Invalid drawing
                Dim sngNewDeltaX As Single = CSng((e.X - sngMouseDownX) / (sngX * cI(intRead)))
                Dim sngNewDeltaY As Single = CSng((e.Y - sngMouseDownY) / (sngY * cI(intRead)))
                Dim sngImagineR As Single = CSng(Math.Sqrt(sngNewDeltaX ^ 2 + sngNewDeltaY ^ 2)) 'distance as the crow flies
                ' Y values are negated so the angle counts upward as positive.
                Dim sngNewAngle As Double = Formulas.CalculateLineAngle(m_pntMouseDown.X, -m_pntMouseDown.Y, MousePosition.X, -MousePosition.Y)
                strText1 = " X:" & Format(sngNewDeltaX * Dist.INCH, Dist.strDecimals) & Dist.LengthUnits & " Y:" & Format(-sngNewDeltaY * Dist.INCH, Dist.strDecimals) & Dist.LengthUnits
                strText2 = " Length:" & Format(sngImagineR * Dist.INCH, Dist.strDecimals) & Dist.LengthUnits & " Angle:" & Format(sngNewAngle, "0.000")

                Using sb As New SolidBrush(ForeColor), f As New Font("Lucida Console", 9, FontStyle.Bold), sf As New StringFormat
                    gfx.DrawString(strText1 & "   " & strText2, f, sb, 20, picScreen.Height - 20, sf)

                End Using

                ' Paired with MousePosition, so m_pntMouseDown must hold screen coordinates.
                ControlPaint.DrawReversibleLine(m_pntMouseDown, MousePosition, Color.Green)

                gfx.Dispose()
                Exit Sub

                'just exit the sub if coding is not active
            ElseIf objAssemblyDraviRix.colAssyPositions.Count = 0 Then
                GoTo LosePicture
            End If

            Dim Objecttxt As Object = objAssemblyDraviRix.colAssyPositions.Item(1)
            If Objecttxt Is Nothing Then Exit Sub

            ' Corners are sorted so width and height are never negative. With x0 100 and x1 40,
            ' left is 40 and width is 60.
            If tlsZoomAreaCheckState = CheckState.Checked Then 'Zoom in on an area
                Dim x0 As Integer = MousePosition.X
                Dim y0 As Integer = MousePosition.Y
                Dim x1 As Integer = m_pntMouseDown.X
                Dim y1 As Integer = m_pntMouseDown.Y

                If blnLMouseDown = True Then
                    If x1 > x0 Then
                        sngZoomLeft = x0
                        sngZoomWidth = x1 - x0
                    Else
                        sngZoomLeft = x1
                        sngZoomWidth = (0 - x1) + x0
                    End If
                    If y1 > y0 Then
                        sngZoomTop = y0
                        sngZoomHeight = y1 - y0
                    Else
                        sngZoomTop = y1
                        sngZoomHeight = (0 - y1) + y0
                    End If
                    Dim point As Point = MousePosition
                    If blnZoomBox = True Then
                        ControlPaint.DrawReversibleFrame(New Rectangle(sngNewLeft, sngNewTop, sngNewWidth, sngNewHeight), Color.Gray, FrameStyle.Thick)
                    End If
                    ControlPaint.DrawReversibleFrame(New Drawing.Rectangle(sngZoomLeft, sngZoomTop, sngZoomWidth, sngZoomHeight), Color.Gray, System.Windows.Forms.FrameStyle.Thick)

                    sngNewLeft = sngZoomLeft
                    sngNewTop = sngZoomTop
                    sngNewWidth = sngZoomWidth
                    sngNewHeight = sngZoomHeight
                    blnZoomBox = True
                End If
            End If

            If tlsZoomInOutCheckState = CheckState.Checked And blnLMouseDown = True Then 'Zoom in and out on the drawing

                Dim dblCurrentZoom As Single = cI(intRead)
                Dim dblDistanceBefore As Single
                Dim dblDistanceAfter As Single

                ' Zoom changes by the ratio of distances before and after the move. A zero
                ' after-distance gives an infinite ratio, which the clamp caps at 1000.
                dblDistanceBefore = Math.Sqrt((-objActivePosition.dblX + sngMouseDownX) ^ 2 + (-objActivePosition.dblY + sngMouseDownY) ^ 2)
                dblDistanceAfter = Math.Sqrt((-objActivePosition.dblX + e.X) ^ 2 + (-objActivePosition.dblY + e.Y) ^ 2)
                cI(intRead) = cI(intRead) * ((dblDistanceBefore / dblDistanceAfter) * 1)
                If cI(intRead) < 0.001 Then cI(intRead) = 0.001 'Max zoom out
                If cI(intRead) > 1000 Then cI(intRead) = 1000  'Max zoom in
                ' Rescales the zero point about the window centre so the centre stays put. With
                ' height 400, zero Y 100 and zoom doubled, the result is 200 - 100*2 = 0.
                sngZeroY(intRead) = picScreen.Height / 2 - (((picScreen.Height / 2) - sngZeroY(intRead)) * (cI(intRead) / dblCurrentZoom))
                sngZeroX(intRead) = picScreen.Width / 2 - (((picScreen.Width / 2) - sngZeroX(intRead)) * (cI(intRead) / dblCurrentZoom))
                sngMouseDownX = e.X
                sngMouseDownY = e.Y
                If Not (picScreen Is Nothing) Then picScreen.Refresh()

            ElseIf blnLMouseDown = True Then
                'Multiple Zoom?
            End If

            If tlsDriveCheckState = CheckState.Checked And blnLMouseDown = True Then 'Rotate Edit
                'Drive the part view with a user defined angle using the sngMateCompensateAngle variable
                Dim dblNewCompensate As Single = ((sngMouseDownX - e.X) + (sngMouseDownY - e.Y)) / 800 / cI(intRead)
                Objecttxt.sngMateCompensateAngle -= dblNewCompensate
                sngMouseDownX = e.X
                sngMouseDownY = e.Y
                If Not (picScreen Is Nothing) Then If blnWaitForRefresh = False Then picScreen.Refresh() 'Force an entire drawing refresh

            End If

            ' A plain left drag pans whenever zoom-area is off. The earlier steps reset
            ' sngMouseDownX/Y to e.X/e.Y, so when one of them ran, this adds zero.
            If (tlsPanCheckState = CheckState.Checked And (blnLMouseDown Or blnMMouseDown)) Or (blnLMouseDown And tlsZoomAreaCheckState = CheckState.Unchecked) Then 'Pan around the Drawing Space
                sngZeroX(intRead) = sngZeroX(intRead) - sngMouseDownX + e.X
                sngZeroY(intRead) = sngZeroY(intRead) - sngMouseDownY + e.Y
                sngMouseDownX = e.X
                sngMouseDownY = e.Y
                If Not (picScreen Is Nothing) Then If blnWaitForRefresh = False Then picScreen.Refresh() 'Force an entire drawing refresh
            End If

            'Write the x y coords to the window status bar here...

            If Not blnRMouseDown Then 'don't update the window status bar when using the right mouse button
                ' Repeated after pan and zoom so the readout matches the redrawn view.
                If objOptions.Show_XY_Readout Then 'show the status bar readout

                    Dim Objecttxt2 As Object = objActiveComponent 'For the Mouse Button Measuring Units for the status bar

                    If sngX = 0 Or sngY = 0 Or cI(intRead) = 0 Then Exit Sub 'Invalid drawing once again
                    If objActivePosition Is Nothing Then Exit Sub
                    Dim sngT_X As Single = (e.X - sngZeroX(intRead) - (objActivePosition.dblX * sngX * cI(intRead))) / (sngX * cI(intRead))
                    Dim sngT_Y As Single = (e.Y - sngZeroY(intRead) - (objActivePosition.dblY * sngY * cI(intRead))) / (sngY * cI(intRead))
                    Dim sngR As Single = CSng(Math.Sqrt(sngT_X ^ 2 + sngT_Y ^ 2)) 'distance as the crow flies
                    strText1 = "x:" & Format(sngT_X * Objecttxt2.INCH, Objecttxt2.strDecimals) & "  y:" & Format(-sngT_Y * Objecttxt2.INCH, Objecttxt2.strDecimals) & "  r:" & Format(sngR * Objecttxt2.INCH, Objecttxt2.strDecimals) & "  d:" & Format(sngR * Objecttxt2.INCH * 2, Objecttxt2.strDecimals)
                    strText2 = ""
                    DrawStatusText(strText1)

                End If
            End If

            gfx.Dispose()

            ToolTip1.SetToolTip(picScreen, "")

        End Using
' Reached when there is no component or no assembly positions.
LosePicture:    'in case the part is deleted 

    End Sub

#Region " Windows Form Designer generated code "

#End Region

End Class
