' Handles the main form's view toolbar, the picture box's mouse-up and wheel zooming, template
' file selection and DXF export. Each view action works on per-tab arrays (sngEW, sngNS, sngZeroX,
' sngZeroY, cI) indexed by the selected tab, and index 9 is replaced by the last selected index.
' Five drag modes are kept exclusive by ToolBarAction, and picScreen_MouseUp reads them to restore
' the cursor and to record or apply a zoom. Animation buttons call VCRIndex in loops that yield
' with DoEvents, so a Pause can set blnStop, and bn keeps one play from starting inside another.
' subCreateDXF chooses what to export from the selected tab and a frmDXF dialog.
Imports DalleRia.clsPoint3Small
Imports DalleRia.frmIntermediateGraphics
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Drawing.Drawing2D

Partial Public Class frmDalnoNex
    Inherits System.Windows.Forms.Form
#Region "Menu button events"

#Region "Tool bar and view changes"

    ''' <summary>
    ''' Guard set while an animation step or play loop runs. A nested toolbar call that arrives
    ''' through DoEvents sees it True and skips its own VCRIndex work. Every animation case sets it
    ''' back to False when it finishes.
    ''' </summary>
    Private bn As Boolean
#Region "Tool Bar Management"

    ''' <summary>
    ''' Applies one toolbar button to the current tab's view. View buttons write fixed angles into
    ''' sngEW and sngNS. Mode buttons toggle one of five drag modes (zoom area, zoom in/out, rotate,
    ''' pan, drive), clear the others and set a matching cursor. Animation buttons step or loop
    ''' VCRIndex. The picture box is refreshed once after whichever case ran.
    ''' </summary>
    Private Sub ToolBarAction(ByVal iI As ToolBarButtonsKC)



        'Stop Tool bar exceptions
        Dim shtI As Short = DefaultGTX.tabDalnoNexSelectedIndex
        ' For selected index 9, the per-tab view arrays are addressed with the last selected index
        ' instead. The mouse handlers make the same substitution, so all of them touch the same
        ' slot.
        If shtI = 9 Then
            shtI = DefaultGTX.tabDalnoNexLastSelectedIndex
        End If


        ' Every fixed-view case clears both the normal-to-cutter and the transverse toggles, so
        ' neither stays checked after the view has been set to a fixed angle.
        Select Case iI
            Case ToolBarButtonsKC.Front
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                ' Angles are in degrees and kept per tab: front is EW 0, back is EW 180, right is
                ' EW 270 and left is EW 90, all with NS 0. Only Top changes NS, setting it to 270.
                sngEW(shtI) = 0
                sngNS(shtI) = 0

            Case ToolBarButtonsKC.Back
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                sngEW(shtI) = 180
                sngNS(shtI) = 0
            Case ToolBarButtonsKC.Right
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                sngEW(shtI) = 270
                sngNS(shtI) = 0
            Case ToolBarButtonsKC.Left
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                sngEW(shtI) = 90
                sngNS(shtI) = 0
            Case ToolBarButtonsKC.Top
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                sngEW(shtI) = 0
                sngNS(shtI) = 270
            Case ToolBarButtonsKC.Isometric
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                ' Isometric passes the angle setup to IsometricCI instead of writing sngEW and
                ' sngNS here.
                IsometricCI()

            ' Toggle: the first press checks it and calls NormalToCutter once, and a second press
            ' only unchecks it and leaves the view unchanged. In both cases all five drag modes
            ' and the transverse toggle are cleared first.
            Case ToolBarButtonsKC.Zoom_Normal_to_Cutter
                tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsPanCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsDriveCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                If tlsNormalToCutterChecked = CheckState.Unchecked Then
                    tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Checked
                    NormalToCutter()
                Else
                    tlsNormalToCutterChecked = CheckState.Unchecked
                End If

            ' Same toggle pattern as normal-to-cutter, with the two view toggles clearing each
            ' other. NormalToTransverseView runs only on the press that checks it.
            Case ToolBarButtonsKC.Zoom_to_Transverse_View
                tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsPanCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsDriveCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                If tlsTransverseViewChecked = CheckState.Unchecked Then
                    tlsTransverseViewChecked = CheckState.Checked
                    NormalToTransverseView()
                Else
                    tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                End If

            ' Zoom to fit is a one-shot command, not a mode. It clears every toggle, fits and
            ' refreshes, then shows the idle cursor.
            Case ToolBarButtonsKC.Zoom_to_Fit
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsPanCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsDriveCheckState = System.Windows.Forms.CheckState.Unchecked
                subZoomToFit()
                If picScreen IsNot Nothing Then picScreen.Refresh()
                ' Idle cursor rule used throughout: Arrow when the assembly holds no positions,
                ' Cross otherwise.
                If Default1.objAssemblyDraviRix.colAssyPositions.Count = 0 Then
                    picScreen.Cursor = Cursors.Arrow
                Else
                    picScreen.Cursor = System.Windows.Forms.Cursors.Cross
                End If

            ' Each drag mode clears the other drag modes and both view toggles, then flips its own
            ' state. While checked, the cursor marks the mode: Hand here, SizeNS for zoom in/out,
            ' SizeNWSE for rotate and drive, SizeAll for pan. When switched off, the idle cursor
            ' rule applies, and picScreen_MouseUp restores the same cursors from these states.
            Case ToolBarButtonsKC.Zoom_Area
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsPanCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsDriveCheckState = System.Windows.Forms.CheckState.Unchecked
                If tlsZoomAreaCheckState = CheckState.Unchecked Then
                    tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Checked
                Else
                    tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                If tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Checked Then
                    picScreen.Cursor = System.Windows.Forms.Cursors.Hand
                Else
                    If Default1.objAssemblyDraviRix.colAssyPositions.Count = 0 Then
                        picScreen.Cursor = Cursors.Arrow
                    Else
                        picScreen.Cursor = System.Windows.Forms.Cursors.Cross
                    End If

                End If

            Case ToolBarButtonsKC.Zoom_In_Out
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsPanCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsDriveCheckState = System.Windows.Forms.CheckState.Unchecked
                If tlsZoomInOutCheckState = CheckState.Unchecked Then
                    tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Checked
                Else
                    tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                If tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Checked Then
                    picScreen.Cursor = System.Windows.Forms.Cursors.SizeNS
                Else
                    If Default1.objAssemblyDraviRix.colAssyPositions.Count = 0 Then
                        picScreen.Cursor = Cursors.Arrow
                    Else
                        picScreen.Cursor = System.Windows.Forms.Cursors.Cross
                    End If
                End If

            Case ToolBarButtonsKC.Rotate_the_View
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsPanCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsDriveCheckState = System.Windows.Forms.CheckState.Unchecked
                If tlsRotateTheViewCheckState = CheckState.Unchecked Then
                    tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Checked
                Else
                    tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                If tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Checked Then
                    picScreen.Cursor = System.Windows.Forms.Cursors.SizeNWSE
                Else
                    If Default1.objAssemblyDraviRix.colAssyPositions.Count = 0 Then
                        picScreen.Cursor = Cursors.Arrow
                    Else
                        picScreen.Cursor = System.Windows.Forms.Cursors.Cross
                    End If
                End If

            Case ToolBarButtonsKC.Pan
                tlsNormalToCutterChecked = System.Windows.Forms.CheckState.Unchecked
                tlsTransverseViewChecked = System.Windows.Forms.CheckState.Unchecked
                tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsDriveCheckState = System.Windows.Forms.CheckState.Unchecked
                If tlsPanCheckState = CheckState.Unchecked Then
                    tlsPanCheckState = System.Windows.Forms.CheckState.Checked
                Else
                    tlsPanCheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                If tlsPanCheckState = System.Windows.Forms.CheckState.Checked Then
                    picScreen.Cursor = System.Windows.Forms.Cursors.SizeAll
                Else
                    If Default1.objAssemblyDraviRix.colAssyPositions.Count = 0 Then
                        picScreen.Cursor = Cursors.Arrow
                    Else
                        picScreen.Cursor = System.Windows.Forms.Cursors.Cross
                    End If
                End If

            ' Unlike the other drag modes, Drive leaves the normal-to-cutter and transverse
            ' toggles unchanged.
            Case ToolBarButtonsKC.Drive

                tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Unchecked
                tlsPanCheckState = System.Windows.Forms.CheckState.Unchecked
                If tlsDriveCheckState = CheckState.Unchecked Then
                    tlsDriveCheckState = System.Windows.Forms.CheckState.Checked
                Else
                    tlsDriveCheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                If tlsDriveCheckState = System.Windows.Forms.CheckState.Checked Then
                    picScreen.Cursor = System.Windows.Forms.Cursors.SizeNWSE
                Else
                    If Default1.objAssemblyDraviRix.colAssyPositions.Count = 0 Then
                        picScreen.Cursor = Cursors.Arrow
                    Else
                        picScreen.Cursor = System.Windows.Forms.Cursors.Cross
                    End If
                End If

            ' The orientation buttons only set the mate angle, 90 for vertical and 0 for
            ' horizontal. The refresh at the end of the method shows the change.
            Case ToolBarButtonsKC.Vertical_Orientation
                '   Name "Vertical Orientation"
                DefaultGTX.objAPSpurGear2.sngMateAngle = 90


            Case ToolBarButtonsKC.Horizontal_Orientation
                '   Name "Horizontal Orientation"
                DefaultGTX.objAPSpurGear2.sngMateAngle = 0



            ' Pause only raises blnStop, and a running play loop sees it on its next iteration,
            ' reached through DoEvents. If nothing is playing, it stays True until a play loop
            ' reads it, so the next play stops at its first iteration and then clears it.
            Case ToolBarButtonsKC.Pause
                '   Name "Stop"
                blnStop = True

            ' Step Back passes the menu's reverse flag unchanged and Step Forward passes it
            ' negated, so the reverse-direction menu swaps what both buttons do. Steps do not
            ' check blnStop.
            Case ToolBarButtonsKC.Step_Back
                '   Name "Previous Animation Frames"
                If Not bn Then
                    bn = True
                    VCRIndex(Form1.mnuToolsReverseAnimationDirection.Checked)
                End If
                bn = False

            Case ToolBarButtonsKC.Play_Reverse
                '   Name "Previous Animation Frames"

                If Not bn Then
                    bn = True
                    ' Counts 0 to 360 inclusive, so at most 361 frames; the forward loop runs at
                    ' most 3601. DoEvents between frames keeps the form responsive and lets a
                    ' Pause click set blnStop.
                    For sngLoop As Single = 0 To 360 Step 1
                        If blnStop Then Exit For
                        VCRIndex(Form1.mnuToolsReverseAnimationDirection.Checked)
                        System.Windows.Forms.Application.DoEvents()
                    Next
                    ' Cleared after the loop so the next play is not stopped at once by the same
                    ' Pause.
                    blnStop = False
                End If
                bn = False
            Case ToolBarButtonsKC.Play_Foward
                If Not bn Then
                    bn = True
                    For sngLoop As Single = 0 To 3600 Step 1
                        If blnStop Then Exit For

                        ' Forward play negates the reverse-direction menu flag, the opposite of
                        ' Play Reverse.
                        VCRIndex(Not Form1.mnuToolsReverseAnimationDirection.Checked)
                        System.Windows.Forms.Application.DoEvents()
                    Next
                    blnStop = False
                End If
                bn = False
            Case ToolBarButtonsKC.Step_Forward
                If Not bn Then
                    bn = True
                    VCRIndex(Not Form1.mnuToolsReverseAnimationDirection.Checked)

                End If
                bn = False

        End Select
        'Show inventor model
        If picScreen IsNot Nothing Then picScreen.Refresh()
    End Sub
#End Region
#End Region

#Region "Feed back variables"

#End Region

#Region "Picturebox Events"
#Region "Mouse Decryption"


    ''' <summary>
    ''' Ends a drag on the picture box. It resets the resize, smoothing and zoom-box flags, restores
    ''' the cursor of the active drag mode and records the view after pan, rotate or zoom drags. In
    ''' zoom-area mode it zooms to the dragged rectangle. The mouse-button flags are cleared last
    ''' because the branches above read blnLMouseDown.
    ''' </summary>
    Private Sub picScreen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen.MouseUp
        Dim shtI As Short = DefaultGTX.tabDalnoNexSelectedIndex
        'stop gear optimization 
        If shtI = 9 Then shtI = DefaultGTX.tabDalnoNexLastSelectedIndex
        ResizeBy = ResizeGTX.Nope
        'End working magnet axis
        Default1.blnMouseDownSmoothing = False
        blnZoomBox = False

        'Set it to the active tool bar
        Select Case CheckState.Checked
            ' Each case is compared in order against Checked, so the first checked state listed
            ' wins. Since ToolBarAction keeps the drag modes exclusive, at most one of them
            ' matches.
            Case tlsZoomInOutCheckState
                picScreen.Cursor = Cursors.SizeNS
            Case tlsZoomAreaCheckState
                picScreen.Cursor = Cursors.Hand
            Case tlsRotateTheViewCheckState
                picScreen.Cursor = Cursors.SizeNWSE

            Case tlsDriveCheckState
                picScreen.Cursor = Cursors.SizeNWSE
            Case tlsPanCheckState
                picScreen.Cursor = Cursors.SizeAll
            Case Else
                If Default1.objAssemblyDraviRix.colAssyPositions.Count = 0 Then
                    picScreen.Cursor = Cursors.Arrow
                Else
                    picScreen.Cursor = System.Windows.Forms.Cursors.Cross
                End If
        End Select

        ' After a left-button drag in zoom in/out, rotate or pan mode, the current origin, angles
        ' and scale are copied into the sngLast fields and lastCI, so they hold the view as it
        ' stands when the drag ends.
        If blnLMouseDown And (tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Checked Or
            tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Checked Or
            tlsPanCheckState = System.Windows.Forms.CheckState.Checked) Then
            sngLastX = sngZeroX(shtI)
            sngLastY = sngZeroY(shtI)
            sngLastNS = sngNS(shtI)
            sngLastEW = sngEW(shtI)
            lastCI = cI(shtI)
        End If
        blnRMouseDown = False
        If blnLMouseDown And tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Checked Then
            Dim sngDeltaX, sngDeltaY As Single
            Dim sngProportionateImageCenterX, sngProportionateImageCenterY As Single
            Dim sngMouseDiagonal, sngImageDiagonal As Single
            sngDeltaX = Math.Abs(sngMouseDownX - e.X)
            sngDeltaY = Math.Abs(sngMouseDownY - e.Y)
            ' A drag whose X and Y extents sum to less than 20 pixels is ignored; for example, 10
            ' by 9 gives 19. This also keeps sngMouseDiagonal from being zero below. The early
            ' exit skips the refresh and the final flag resets, apart from clearing the
            ' left-button flag.
            If sngDeltaX + sngDeltaY < 20 Then blnLMouseDown = False : Exit Sub
            ' The midpoint of the press and release points is the centre of the chosen rectangle.
            sngProportionateImageCenterX = Math.Abs(sngMouseDownX + e.X) / 2
            sngProportionateImageCenterY = Math.Abs(sngMouseDownY + e.Y) / 2
            sngMouseDiagonal = Math.Sqrt((sngDeltaX ^ 2 + sngDeltaY ^ 2))
            sngImageDiagonal = Math.Sqrt(picScreen.Width ^ 2 + picScreen.Height ^ 2)
            sngLastX = sngZeroX(shtI)
            sngLastY = sngZeroY(shtI)
            sngLastNS = sngNS(shtI)
            sngLastEW = sngEW(shtI)
            lastCI = cI(shtI)

            ' Scale grows by the screen diagonal over the box diagonal. Example: an 800 by 600
            ' picture box has diagonal 1000 and an 80 by 60 drag has diagonal 100, so cI is
            ' multiplied by 10, then clamped to the range 0.002 to 500.
            cI(shtI) = cI(shtI) * (sngImageDiagonal / sngMouseDiagonal)
            If cI(shtI) < 0.002 Then cI(shtI) = 0.002
            If cI(shtI) > 500 Then cI(shtI) = 500
            ' Picture box size divided by the zoom ratio, giving a box with the screen's aspect.
            ' With ratio 10 on an 800 by 600 box this is 80 by 60, and half of each is added to
            ' the origin below.
            sngDeltaX = picScreen.Width / (sngImageDiagonal / sngMouseDiagonal)
            sngDeltaY = picScreen.Height / (sngImageDiagonal / sngMouseDiagonal)
            Dim sngDX, sngDY As Single
            sngDX = ((picScreen.Width / 2) - sngProportionateImageCenterX) + (sngDeltaX / 2)
            sngDY = ((picScreen.Height / 2) - sngProportionateImageCenterY) + (sngDeltaY / 2)
            ' New origin: the old origin relative to the box centre, plus half the rescaled size,
            ' times the actual change in cI. That change is read after clamping, so a clamped zoom
            ' moves the origin by the clamped ratio rather than the full one.
            sngZeroX(shtI) = ((sngZeroX(shtI) - sngProportionateImageCenterX) + (sngDeltaX / 2)) * cI(shtI) / lastCI
            sngZeroY(shtI) = ((sngZeroY(shtI) - sngProportionateImageCenterY) + (sngDeltaY / 2)) * cI(shtI) / lastCI

        End If
        'Show inventor model
        If picScreen IsNot Nothing Then picScreen.Refresh()
        blnMMouseDown = False
        blnRMouseDown = False
        blnLMouseDown = False
    End Sub

    ''' <summary>
    ''' Zooms by a factor of 1.2 per wheel event about the cursor position, changing cI and both
    ''' origins of the current tab.
    ''' </summary>
    Private Sub picScreen_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen.MouseWheel
        Dim sngZoom, sngSTD As Single
        Dim shtI As Short = DefaultGTX.tabDalnoNexSelectedIndex
        'stop gear optimization 
        If shtI = 9 Then shtI = DefaultGTX.tabDalnoNexLastSelectedIndex
        sngZoom = 1.2
        ' The Reversed wheel option inverts the factor, so the same wheel direction zooms the
        ' other way.
        If objOptions.Mouse_Wheel_Direction = Options.MouseWheelDirection.Reversed Then sngZoom = 1 / sngZoom
        ' With the default direction, a positive delta divides cI and a negative one multiplies
        ' it: cI 10 becomes about 8.33 or 12.
        If e.Delta > 0 Then
            sngSTD = cI(shtI) / sngZoom
        Else
            sngSTD = cI(shtI) * sngZoom
        End If
        Dim pntMP As Point = MousePosition
        Dim pntControl, pntControlContainer As Point
        Dim intsetX, intsetY As Integer
        With picScreen
            pntControl = .Location
            pntControlContainer = Location
        End With

        ' Cursor position relative to the picture box: screen coordinates minus the form and
        ' control locations and fixed offsets of 9 and 32 pixels.
        intsetX = pntMP.X - pntControlContainer.X - pntControl.X - (9)
        intsetY = pntMP.Y - pntControlContainer.Y - pntControl.Y - (32)
        ' Acts only when the cursor is strictly inside the picture box, which also keeps intsetX
        ' and intsetY from being zero in the divisions below. Outside the box the wheel does
        ' nothing, not even a refresh.
        If intsetX > 0 And intsetX < picScreen.Width And intsetY > 0 And intsetY < picScreen.Height Then
            With picScreen
                'y center point from form corner
                Dim sngGapYzoom As Single = .Height / intsetY
                Dim sngGapXzoom As Single = .Width / intsetX
                ' Height divided by sngGapYzoom equals intsetY, so the new origin is the cursor
                ' minus (cursor minus old origin) times new over old scale. Example: cursor y 100,
                ' origin 40, cI from 10 to 8.33 gives 100 - 60 × 0.833 = 50.
                sngZeroY(shtI) = (picScreen.Height / sngGapYzoom) - (((picScreen.Height / sngGapYzoom) - sngZeroY(shtI)) * (sngSTD / cI(shtI)))
                sngZeroX(shtI) = (picScreen.Width / sngGapXzoom) - (((picScreen.Width / sngGapXzoom) - sngZeroX(shtI)) * (sngSTD / cI(shtI)))
                ' cI is replaced only after both origins have used the old value in their ratio.
                cI(shtI) = sngSTD
                .Refresh()
            End With

        End If

    End Sub
#End Region
    ''' <summary>
    ''' Lets the user pick the assembly template. The start folder is built from this application's
    ''' major version number. Options are saved even when the dialog is cancelled, and the Options
    ''' tab's button shows the template now set.
    ''' </summary>
    Public Sub btnOptionsCadAssemblyTemplate_Click()
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ShowReadOnly = False
        OpenFileDialog1.Filter = "Inventor Assembly Template *.iam|*.iam"
        OpenFileDialog1.FilterIndex = 2
        Dim strV As String = My.Application.Info.Version.Major.ToString
        OpenFileDialog1.InitialDirectory = "C:\Users\Public\Documents\Autodesk\Inventor " & strV & "\Templates\"
        OpenFileDialog1.FileName = "Standard.iam"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            objOptions.strTemplateFileAssembly = OpenFileDialog1.FileName
        End If
        SaveOptionsGTX()
        Form1.ResetValue(colControlsOptions)
    End Sub
    ''' <summary>
    ''' Part-template counterpart of the assembly template picker. It uses the same version-based
    ''' start folder and a .ipt filter, writes strTemplateFilePart only when the dialog returns OK,
    ''' and still saves the options and resets the Options controls when it is cancelled.
    ''' </summary>
    Public Sub btnOptionsCadPartTemplate_Click()
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ShowReadOnly = False
        OpenFileDialog1.Filter = "Inventor Part Template *.ipt|*.ipt"
        OpenFileDialog1.FilterIndex = 2
        Dim strV As String = My.Application.Info.Version.Major.ToString
        OpenFileDialog1.InitialDirectory = "C:\Users\Public\Documents\Autodesk\Inventor " & strV & "\Templates\"
        OpenFileDialog1.FileName = "Standard.ipt"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            objOptions.strTemplateFilePart = OpenFileDialog1.FileName
        End If
        SaveOptionsGTX()
        Form1.ResetValue(colControlsOptions)
    End Sub
    ''' <summary>
    ''' Exports sketch data to DXF for the component on the selected tab. Most tabs show frmDXF with
    ''' its two check boxes relabelled for the two exportable items and export each checked item.
    ''' Tabs 4 and 5 export their single sketch without a dialog, and selected indexes with no case
    ''' export nothing. blnCreatingModel is True while the method runs, and the dialog is disposed
    ''' at the end.
    ''' </summary>
    Public Sub subCreateDXF()

        Dim f As New frmDXF
        blnCreatingModel = True
        Select Case DefaultGTX.tabDalnoNexSelectedIndex
            Case 0
                f.chkPinion.Text = "Pinion"
                f.chkGear.Text = "Gear"

                If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    If f.chkPinion.Checked Then
                        ' Spur gears and splines pass the rbArcs choice to CreateInvoluteXYFile,
                        ' while tab 3 passes True regardless of the dialog.
                        CreateInvoluteXYFile(FileType.DXF, objSpurGear1, f.rbArcs.Checked, objSpurGear1.strName)
                    End If
                    If f.chkGear.Checked Then
                        CreateInvoluteXYFile(FileType.DXF, objSpurGear2, f.rbArcs.Checked, objSpurGear2.strName)
                    End If
                End If
            Case 1
                f.chkPinion.Text = "Pinion"
                f.chkGear.Text = "Gear"

                If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    If f.chkPinion.Checked Then
                        Dim objPartCAD = objBevel01.PartCAD(objAPBevel01, False)
                        ' Bevel, sprocket, pulley and worm exports draw the revolve base sketch of
                        ' a newly built PartCAD with DrawDXFSketch, passing 1 and 1 as the last
                        ' two arguments.
                        DrawDXFSketch(objBevel01.PartCAD(objAPBevel01, False).SketchRevolveBase.SketchCI, objBevel01.strName, objBevel01.Units, 1, 1)
                    End If
                    If f.chkGear.Checked Then
                        Dim objPartCAD = objBevel02.PartCAD(objAPBevel02, False)
                        DrawDXFSketch(objBevel02.PartCAD(objAPBevel02, False).SketchRevolveBase.SketchCI, objBevel02.strName, objBevel01.Units, 1, 1)
                    End If
                End If
            Case 2
                f.chkPinion.Text = "Revolve Sketch"
                f.chkGear.Text = "Sprocket teeth"

                If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    If f.chkPinion.Checked Then
                        ' The added suffixes (Revolve, Teeth, Lobes, Pins) give the two exports
                        ' from one tab distinct names.
                        DrawDXFSketch(objSprocket01.PartCAD(objAPSprocket01, True).SketchRevolveBase.SketchCI, objSprocket01.strName & "Revolve", objSprocket01.Units, 1, 1)
                    End If
                    If f.chkGear.Checked Then
                        ' Teeth are exported from the tooth extrude sketch together with the tooth
                        ' count through DrawDXFTeeth.
                        DrawDXFTeeth(objSprocket01.PartCAD(objAPSprocket01, True).SketchExtrudeTooth.SketchCI,
                                     objSprocket01.intNumberofTeeth,
                                     objSprocket01.strName & "Teeth",
                                     objSprocket01.Units)
                    End If
                End If
            Case 3
                f.chkPinion.Text = "Revolve Sketch"
                f.chkGear.Text = "Pulley teeth"

                If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    If f.chkPinion.Checked Then
                        DrawDXFSketch(objGearBelt01.PartCAD(objAPGearBelt01, True).SketchRevolveBase.SketchCI, objGearBelt01.strName & "Revolve", objGearBelt01.Units, 1, 1)
                    End If
                    If f.chkGear.Checked Then
                        CreateInvoluteXYFile(FileType.DXF, objGearBelt01, True, objGearBelt01.strName & "Teeth")
                    End If
                End If
            Case 4
                Dim vb = objPulley01.PartCAD(objAPPulley01, False)

                DrawDXFSketch(objPulley01.PartCAD(objAPPulley01, False).SketchRevolveBase.SketchCI,
                          objPulley01.strName, objPulley01.Units, 1, 1)
            Case 5
                'worm gear
                Dim objPartCADGear = objWorm01.PartCADGear(objAPWorm01)

                DrawDXFSketch(objWorm01.PartCADGear(objAPWorm01).SketchRevolveBase.SketchCI, objWorm01.strName, objWorm01.Units, 1, 1)


            Case 6
                f.chkPinion.Text = "Internal Spline (Hub)"
                f.chkGear.Text = "External Spline (Shaft)"

                If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    If f.chkPinion.Checked Then
                        CreateInvoluteXYFile(FileType.DXF, objSplineINT, f.rbArcs.Checked, objSplineINT.strName)
                    End If
                    If f.chkGear.Checked Then
                        CreateInvoluteXYFile(FileType.DXF, objSplineEXT, f.rbArcs.Checked, objSplineEXT.strName)
                    End If
                End If

            Case 8
                f.chkPinion.Text = "Full tooth pattern"
                f.chkGear.Text = "Not used"
                If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    blnCreatingModel = True
                    ' The tooth sketch is built once, before the check boxes are read, and reused
                    ' by each of the three calls below.
                    Dim ccic As SketchCI = objEllipticalGear.PartCAD(Nothing, True).SketchExtrudeTooth.SketchCI


                    ' The last two DrawDXFSketch arguments depend on the choice: 1, -1 for a
                    ' single lobe and -1, -1 for more lobes when the first box is checked, and 1,
                    ' 1 when it is not.
                    If f.chkPinion.Checked Then
                        If objEllipticalGear.intLobes = 1 Then
                            DrawDXFSketch(ccic, objEllipticalGear.strName, objEllipticalGear.Units, 1, -1)
                        Else
                            DrawDXFSketch(ccic, objEllipticalGear.strName, objEllipticalGear.Units, -1, -1)
                        End If
                    Else

                        DrawDXFSketch(ccic, objEllipticalGear.strName, objEllipticalGear.Units, 1, 1)
                    End If


                End If

            Case 7


                f.chkPinion.Text = "Lobes"
                f.chkGear.Text = "Pins"
                If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ' CType throws InvalidCastException when the active component is not a
                    ' CycloidalSet. This case leaves blnCreatingModel as it was set before the
                    ' Select.
                    Dim objCycloidalSet As CycloidalSet = CType(objActiveComponent, CycloidalSet)

                    If f.chkPinion.Checked Then

                        DrawDXFSketch(objCycloidalSet.PartCADLobes.SketchExtrudeBase.SketchCI, objCycloidalSet.strName & "Lobes", objCycloidalSet.Units, 1, 1)
                    End If
                    If f.chkGear.Checked Then
                        DrawDXFSketch(objCycloidalSet.PartCADPins(True).SketchExtrudeTooth.SketchCI, objCycloidalSet.strName & "Pins", objCycloidalSet.Units, 1, 1)
                    End If
                End If

        End Select

        ' Needed because a form shown with ShowDialog is not disposed when it closes.
        f.Dispose()
        blnCreatingModel = False
    End Sub
#End Region
#End Region

End Class
