' Paints the gear-assembly view onto the form with GDI+. It first draws a gradient background and
' the toolbar controls. Then, only when ResizeBy is zero, it draws every position of
' Default1.objAssemblyDraviRix in inches, using a per-tab origin, scale and pair of view angles
' (sngZeroX/Y, sngArrayScale, sngEW, sngNS). Each position's component is matched by type and
' drawn through the shared 3D drawing helpers: spur, internal, face and rack teeth, splines and
' the other part kinds, along with pitch, base and root circles, hubs, cylinders, over-pin markers
' and lines of action. The field g, the flag blnWaitForRefresh and several method-level variables
' (xc/yc, gx1/gY1, dblTWHP, sng6Circle, apPlanet1/2) carry state from one step or loop pass to the
' next. Pens are made once per paint, recoloured per part and disposed, and the onscreen text is
' drawn last.
Imports System.Drawing.Drawing2D
Imports System.Math

Partial Public Class frmDalnoNex
    Inherits Form

    ''' <summary>
    ''' The signature has no Handles clause, so this runs only when attached with AddHandler. It
    ''' reads the view state for the current tab and keeps sngArrayScale, sngZeroX/Y and sngNS/EW in
    ''' range as it goes, so the writes it makes to those arrays persist into the next paint.
    ''' </summary>
    Private Sub picScreen_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        '------------------------------------------------
        'Purpose: Paints the picScreen object on the form, 
        'using GDI+ graphics,
        '
        'Inputs:  Object as provided by Windows OS
        '         PaintEventArgs, e, ByVal
        '
        'Returns: NA
        '------------------------------------------------

        REM form may or may not be filled when called

        'declarations

        Dim j As Double
        ' gx1/gY1 and gx2/gY2 keep the outer end points of the first and last tooth for the
        ' closing arc. xa/ya, xb/yb and xc/yc pass the end of one tooth to the arc drawn at the
        ' next. They are method-level and not cleared per position, so every tooth branch sets
        ' them before reading them.
        Dim gx1, gY1, gx2, gY2 As Single
        Dim xa, ya, xb, yb, xc, yc As Single
        ' These hold the first sketch entity's end points from the inner face-gear pass (suffix a,
        ' face offset 0) and the outer pass (suffix b, face offset FaceWidth). The connecting
        ' lines at the end of the face branch join these a and b points.
        Dim gx1a, gY1a, gx2a, gY2a As Single
        Dim gx1b, gY1b, gx2b, gY2b As Single
        ' sngRackStartX/Y capture the start of the first rack tooth and xa1/ya1 the end of the
        ' last one, so the frame and pitch lines drawn after the tooth loop span the whole rack
        ' length.
        Dim sngRackStartX, sngRackStartY, xa1, ya1 As Single
        Dim dblPitchLineX As Double
        ' Set by the external-spline branch to each circle diameter it draws. Because it is
        ' method-level, the last value is still present when a later spur position reads it.
        Dim sng6Circle As Single
        Dim intCTR2 As Short
        ' Angular offset in radians applied to every internal tooth, derived from backlash and the
        ' position's backlash direction; the face-gear branch sets it to 0.
        Dim ArcTrn As Double
        Dim sngLineX1, sngLineY1, sngLineX2, sngLineY2 As Single
        Dim dblPlanetX, dblPlanetY As Double
        ' apPlanet1/apPlanet2 are assigned only in the Figure_5 planet mode. Once assigned they
        ' keep their values for every later position in the same paint, together with the Spur
        ' references taken from them.
        Dim spPlanet1, spPlanet2 As Spur
        Dim apPlanet1, apPlanet2 As AssyPosition
        ' Positive and negative axial extents passed to DrawPitchLines for an internal spline
        ' mated on a bore. They are set in the worm-parent step or in the bore-mate block;
        ' otherwise they keep the value from the last assignment in this paint.
        Dim dblTWHP, dblTWHP2 As Double

        ' The selected tab picks which slot of the per-tab view arrays is used. Any index other
        ' than 9 is stored as the last selection, and index 9 borrows that stored slot. Example:
        ' moving from tab 3 to tab 9 keeps drawing with sngArrayScale(3), sngZeroX(3) and the
        ' angles of tab 3.
        Dim intTabNum As Short = DefaultGTX.tabDalnoNexSelectedIndex
        If DefaultGTX.tabDalnoNexSelectedIndex <> 9 Then
            DefaultGTX.tabDalnoNexLastSelectedIndex = intTabNum
        End If
        If intTabNum = 9 Then
            intTabNum = DefaultGTX.tabDalnoNexLastSelectedIndex
        End If
        ' Every drawn coordinate is multiplied by this scale, so a zero would collapse the whole
        ' drawing onto the origin; an unset slot is therefore forced to 1 first.
        If sngArrayScale(intTabNum) = 0 Then
            sngArrayScale(intTabNum) = 1
        End If

        ' Both frame objects take the full form size on each paint, so the controls drawn from
        ' their collections below match the current window.
        FormFrameGraphicsScreen.Height = Me.Height
        FormFrameGraphicsScreen.Width = Me.Width

        FormFrameGraphicsScreenTopless.Width = Me.Width
        FormFrameGraphicsScreenTopless.Height = Me.Height

        ' The vertical gradient runs from the style's upper colour at the top to its lower colour
        ' at the bottom. It is filled only when the assembly has at least one position. The Using
        ' block disposes the brush right after the fill.
        If Default1.objAssemblyDraviRix.colAssyPositions.Count > 0 Then
            Using LGB As New LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height), Default1.objOptions.Style.Color_Graphics_Screen_Upper, Default1.objOptions.Style.Color_Graphics_Screen_Lower)
                e.Graphics.FillRectangle(LGB, 0, 0, Me.Width, Me.Height)
            End Using
        End If

        ' In tethered mode the toolbar is pinned 5 pixels from the top and the topless control
        ' collection is drawn; otherwise the full collection is drawn. Entries are typed Object,
        ' so Visible and draw are resolved late-bound at run time, and an entry that lacks either
        ' member throws an exception.
        If Default1.objOptions.Tether_Graphics_Form Then

            myToolBars.Top = 5

            For Each ctrlControlEntry As Object In colControlsGraphicsScreenTopless
                If ctrlControlEntry.Visible = True Then
                    ctrlControlEntry.draw(e.Graphics)
                End If
            Next
        Else
            For Each ctrlControlEntry As Object In colControlsGraphicsScreen
                If ctrlControlEntry.Visible = True Then ctrlControlEntry.draw(e.Graphics)
            Next
        End If

        ' Parts are drawn only when ResizeBy is zero; otherwise this paint shows only the
        ' background and controls. blnWaitForRefresh stays True from here until the end of the
        ' block, which marks a paint in progress to other code.
        If ResizeBy = 0 Then
            Call SetMenuEnables()
            blnWaitForRefresh = True
            ' The paint Graphics is kept in the form field g so the helper routines (such as
            ' DisplayOnscreenTextGTX) draw on the same surface. It is valid only while this event
            ' runs.
            g = e.Graphics 'Create Graphics object

            ' The clip leaves a 5-pixel margin on the left and right. Example for an 800 × 600
            ' form: tethered gives (5, 0, 790, 595), a 5-pixel bottom margin; untethered gives (5,
            ' 26, 790, 566), which skips 26 pixels at the top and leaves 8 at the bottom.
            Dim rectClip As Rectangle
            If Default1.objOptions.Tether_Graphics_Form Then
                rectClip = New Rectangle(5, 0, Me.Width - 10, Me.Height - 5)
            Else
                rectClip = New Rectangle(5, 26, Me.Width - 10, Me.Height - 34)
            End If
            ' These set the form-level sngX and sngY to the screen DPI. Inside the part loop,
            ' locals of the same names shadow them, so part positions never overwrite these
            ' values.
            sngX = g.DpiX
            sngY = g.DpiY

            ' Start index handed to every DrawCurve call, so each tooth curve begins at its first
            ' point.
            Dim sngndx As Integer
            sngndx = 0

            'SmoothingMode can be: Default, HighQuality, HighSpeed, 
            '                         HighQualityBilinear, HighQualityBicubic
            g.SmoothingMode = Default1.objOptions.Image_Quality
            ' After this call every coordinate and pen width is in inches, which is why pixel
            ' values from here on are divided by DpiX or DpiY.
            g.PageUnit = GraphicsUnit.Inch
            ' The pixel clip is converted to inches before it is intersected with the existing
            ' clip. Example at 96 DPI: a rectangle at (5, 26) starts at (0.052, 0.271) inches.
            g.SetClip(New RectangleF(rectClip.X / g.DpiX, rectClip.Y / g.DpiY, rectClip.Width / g.DpiX, rectClip.Height / g.DpiY), CombineMode.Intersect)
            ' Moves the origin to the tab's stored zero point, converted from pixels to inches.
            ' Example: at 96 DPI, a zero point of (320, 240) puts the origin at (3.333, 2.5)
            ' inches. Every later drawing call is offset by this.
            g.TranslateTransform(sngZeroX(intTabNum) / g.DpiX, sngZeroY(intTabNum) / g.DpiX)


            Dim aryMyPoints() As PointF 'PointF stores Single Values
            Dim intNumberOfPoints As Integer 'Number of Points to Draw
            Dim k As Integer


            Dim pn As Pen
            Dim pnRed As Pen
            Dim pnAQ As Pen
            Dim pnBlue As Pen
            Dim pnMagenta As Pen
            Dim pnBlack As Pen
            Dim pnPink As Pen
            Dim pnBackPic As Pen
            Dim pnBackPic2 As Pen
            Dim pnDottedGray As Pen
            Dim pnArc As Pen

            ' Because widths are in inches, n / DpiX gives an n-pixel line. Example: at 96 DPI, 2
            ' / 96 ≈ 0.0208 inch draws 2 pixels wide.
            pn = New System.Drawing.Pen(System.Drawing.Color.Black, 2 / g.DpiX)
            pnBlue = New System.Drawing.Pen(System.Drawing.Color.Blue, 1 / g.DpiX)
            pnRed = New System.Drawing.Pen(System.Drawing.Color.Red, 1 / g.DpiX)
            pnMagenta = New System.Drawing.Pen(System.Drawing.Color.Magenta, 1 / g.DpiX)

            ' pnAQ is the main outline pen. The hash code of Line_Weight serves as its width in
            ' pixels, and its colour is replaced by each part's Part_Color inside the loop.
            pnAQ = New System.Drawing.Pen(System.Drawing.Color.Black, Default1.objOptions.Line_Weight.GetHashCode / g.DpiX)

            pnBlack = New System.Drawing.Pen(System.Drawing.Color.Black, 1 / g.DpiX)
            pnBlack.DashPattern = sngArray1

            ' The pitch-line pen takes its alpha from the hash code of the intensity option and
            ' its RGB from the style colour. Color.FromArgb throws unless that alpha is between 0
            ' and 255.
            pnPink = New System.Drawing.Pen(System.Drawing.Color.FromArgb(Default1.objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, Default1.objOptions.Style.Color_Pitch_Line), 1 / g.DpiX)
            pnPink.DashPattern = sngArray2

            ' The two back-picture pens are recoloured before use: gray for spur circles and light
            ' gray for external-spline circles.
            pnBackPic = New System.Drawing.Pen(System.Drawing.Color.Black, 1 / g.DpiX)
            pnBackPic.DashPattern = sngArray5

            pnBackPic2 = New System.Drawing.Pen(System.Drawing.Color.Black, 1 / g.DpiX)
            pnBackPic2.DashPattern = sngArray6

            pnDottedGray = New System.Drawing.Pen(System.Drawing.Color.FromArgb(Default1.objOptions.Style.Color_Base_Line_Intensity.GetHashCode, Default1.objOptions.Style.Color_Base_Line), 1 / g.DpiX)
            pnDottedGray.DashPattern = sngArray3

            pnArc = New System.Drawing.Pen(System.Drawing.Color.LightGray, 1 / g.DpiX)
            pnArc.DashPattern = sngArray4


            'set inital scale if value = 0
            If sngArrayScale(intTabNum) = 0 Then
                sngArrayScale(intTabNum) = 1
                sngZeroX(intTabNum) = picScreen.Width / 2
                sngZeroY(intTabNum) = picScreen.Height / 2
            End If

            ' A zero point of exactly (0, 0) counts as unset, so a view panned to that exact point
            ' is re-centred on the next paint.
            If sngZeroX(intTabNum) = 0 And sngZeroY(intTabNum) = 0 Then 'initialize center position
                sngZeroX(intTabNum) = picScreen.Width / 2
                sngZeroY(intTabNum) = picScreen.Height / 2
            End If

            ' Each view angle is wrapped by one turn at most. For example, 370 becomes 10 and -30
            ' becomes 330; a value more than one turn out of range, such as 730, only comes back
            ' to 370.
            If sngNS(intTabNum) > 360 Then sngNS(intTabNum) -= 360
            If sngNS(intTabNum) < 0 Then sngNS(intTabNum) += 360
            If sngEW(intTabNum) > 360 Then sngEW(intTabNum) -= 360
            If sngEW(intTabNum) < 0 Then sngEW(intTabNum) += 360

            Dim objComp As Object
            Dim TempAP As AssyPosition

            ' Positions are drawn in collection order, each against the same transform, clip and
            ' pens set above.
            For Each Def_Element As AssyPosition In Default1.objAssemblyDraviRix.colAssyPositions
                ' Each position is drawn inside its own Try. An exception is caught and dropped,
                ' and the loop continues with the next position; any part of the failed one
                ' already drawn stays on screen.
                Try
                    Dim sngX, sngY, sngZ As Single
                    Dim strName As String

                    objComp = Def_Element.objComponent
                    ' A position without a component ends the loop, so no position after it is
                    ' drawn in this paint.
                    If objComp Is Nothing Then Exit For

                    ' If no active component or position is set yet, the first position reached
                    ' becomes the active one. The triad at the end of the paint is drawn at the
                    ' active position.
                    If Default1.objActiveComponent Is Nothing Or Default1.objActivePosition Is Nothing Then 'getting over flow error
                        Default1.objActiveComponent = objComp
                        Default1.objActivePosition = Def_Element
                    End If

                    ' Model Y is negated because GDI+ Y grows downward, so a positive model Y
                    ' appears above the origin.
                    sngX = Def_Element.dblX
                    sngY = -Def_Element.dblY
                    sngZ = Def_Element.dblZ

                    ' Recolours the shared outline pen for this part; late binding reads
                    ' Part_Color from whatever type objComp has.
                    pnAQ.Color = objComp.Part_Color

                    strName = objComp.strName

                    ' The parent position, or Nothing for a root position. Rack tooth offsets,
                    ' pulley placement and internal-spline mounting depend on it.
                    TempAP = Def_Element.objParentAssyPosition

                    'This Section Calc's APExternal for each pinion.
                    If TypeOf objComp Is Spur Then
                        Dim p79S As Spur
                        p79S = objComp

                        If p79S.blnVisible Then
                            ' Resets the point buffer to an empty array of length 0, so points
                            ' from the previous part are never reused.
                            ReDim aryMyPoints(-1)
                            intCTR2 = intCTR2 + 1
                            Dim myDB() As Double
                            ' myDB is a flat array of alternating x, y values. Every loop below
                            ' reads it in pairs (k, k+1), so its length must be even.
                            myDB = p79S.myDB(False, True)

                            ' The rack branch reads indices 0 to 9, so a profile with fewer than
                            ' 10 values is rebuilt with Recalculate set before it is used.
                            If myDB.Count < 10 Then
                                p79S.Recalculate = True
                                myDB = p79S.myDB(False, True)
                            End If


                            ' For every type except a rack, each profile pair is added to
                            ' aryMyPoints. Its resulting length sets how many points the
                            ' internal-tooth loop rewrites for each tooth.
                            If p79S.External_Internal_Rack <> Spur.ExternalInternalRack.Rack Then 'Begining of Draw Spur

                                For k = 0 To myDB.Length - 1 Step 2
                                    AddPoint(aryMyPoints, myDB(k), myDB(k + 1), sngArrayScale(intTabNum))
                                Next

                            End If

                            ' In planet mode the planetary positions are recomputed for every
                            ' visible spur, before any of its geometry is placed.
                            If Default1.objAssemblyDraviRix.PlanetMode Then
                                Default1.objAssemblyDraviRix.SetPlanetaryAPs()
                            End If


                            ' The parabola overlay needs the option on and the sizing form's
                            ' handle created, because it reads geometry from
                            ' objSpurSizingp/objSpurSizingg. The pinion side uses gear 1 and the
                            ' other side uses gear 2, each only when that gear is external.
                            If Default1.objOptions.blnShowParabolic And frmSizingIsHandleCreated Then
                                If p79S.blnIsMePinion Then
                                    If DefaultGTX.objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                        Dim ParaboidAPs() As PointF = Nothing
                                        Dim MyToothThickness, MyTip, MyRootRadius, MyPrimeRadius, MyTipRadius, MyTipdiameter As Double
                                        objSpurSizingp.GetToothThicknessAtCriticalPoint(True, MyToothThickness, MyTip, MyRootRadius, MyPrimeRadius, MyTipRadius, MyTipdiameter, DefaultGTX.objAPSpurGear2.intSpurSizingMethod)
                                        ' The overlay is drawn only when the tip diameter, tooth
                                        ' thickness and tip returned by the sizing call are all
                                        ' non-zero.
                                        If MyTipdiameter <> 0 And MyToothThickness <> 0 And MyTip <> 0 Then
                                            Dim MateAngle As Single
                                            Dim ParabaloidBacklash As Single
                                            ' The start angle is half a tooth pitch. When a mate
                                            ' angle is set, a quarter of the teeth is added,
                                            ' rounded by CShort to the nearest even integer.
                                            ' Example: 18 teeth gives π/18, c = CShort(4.5) = 4,
                                            ' and the total is π/18 + 4/18·2π ≈ 1.571 rad.
                                            MateAngle = System.Math.PI / DefaultGTX.objSpurGear1.intNumberOfTeeth
                                            If DefaultGTX.objAPSpurGear2.sngMateAngle Then
                                                Dim c As Short
                                                c = CShort(DefaultGTX.objSpurGear1.intNumberOfTeeth / 4)
                                                MateAngle = MateAngle + c / DefaultGTX.objSpurGear1.intNumberOfTeeth * 2 * System.Math.PI
                                            End If
                                            ' Arc-minutes become degrees (/60), are halved,
                                            ' converted to radians and signed by the position's
                                            ' backlash direction. Example: 6 arc-minutes gives
                                            ' 0.1°, halved to 0.05°, which is ≈ 0.000873 rad.
                                            ParabaloidBacklash = DefaultGTX.objSpurGear1.dblBacklashArcMin / 60 / 2 / 180 * PI * Def_Element.intBackLashDirection
                                            ' Two magenta splines are drawn at the same placement:
                                            ' first the overshoot curve (final flag False), then
                                            ' the parabola itself (final flag True). Scale is
                                            ' divided by the gear's Inch.
                                            DrawSpline2D(g, pnMagenta, objSpurSizingp.dblMyParabolaOvershoot, MyTipdiameter, 0, 0, 0, DefaultGTX.objAPSpurGear2.sngMateAngle, 0, 0, DefaultGTX.objAPSpurGear1.dblX, DefaultGTX.objAPSpurGear1.dblY, DefaultGTX.objAPSpurGear1.dblZ, DefaultGTX.objAPSpurGear1.sngMateCompensateAngle + MateAngle + ParabaloidBacklash, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum) / DefaultGTX.objSpurGear1.Inch, 0.25, ParaboidAPs, False)
                                            DrawSpline2D(g, pnMagenta, objSpurSizingp.dblMyParabola, MyTipdiameter, 0, 0, 0, DefaultGTX.objAPSpurGear2.sngMateAngle, 0, 0, DefaultGTX.objAPSpurGear1.dblX, DefaultGTX.objAPSpurGear1.dblY, DefaultGTX.objAPSpurGear1.dblZ, DefaultGTX.objAPSpurGear1.sngMateCompensateAngle + MateAngle + ParabaloidBacklash, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum) / DefaultGTX.objSpurGear1.Inch, 0.25, ParaboidAPs, True)
                                        End If
                                    End If
                                Else
                                    If DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                        Dim ParaboaldAPs() As PointF = Nothing
                                        Dim MyToothThickness, MyTip, MyRootRadius, MyPrimeRadius, MyTipRadius, MyTipdiameter As Double
                                        objSpurSizingg.GetToothThicknessAtCriticalPoint(True, MyToothThickness, MyTip, MyRootRadius, MyPrimeRadius, MyTipRadius, MyTipdiameter, DefaultGTX.objAPSpurGear2.intSpurSizingMethod)
                                        If MyTipdiameter <> 0 And MyToothThickness <> 0 And MyTip <> 0 Then
                                            Dim MateAngle As Single
                                            Dim ParabolaBacklash As Single

                                            MateAngle = 0

                                            ' With no mate angle, an odd tooth count turns the
                                            ' overlay by exactly π; an even count uses π − π/N.
                                            ' Example: 40 teeth gives π − π/40 ≈ 3.063 rad.
                                            If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                                                MateAngle = System.Math.PI / DefaultGTX.objSpurGear2.intNumberOfTeeth
                                                If Formulas.IsOdd(DefaultGTX.objSpurGear2.intNumberOfTeeth) Then
                                                    MateAngle = System.Math.PI
                                                Else
                                                    MateAngle = -MateAngle + PI
                                                End If
                                            Else
                                                ' With a mate angle, the start is −π/N2 plus c whole
                                                ' tooth pitches, where c = CShort(N2/2 − N1/4).
                                                ' Example: N2 = 40 and N1 = 20 give c = 15, so the
                                                ' angle is −π/40 + 15/40·2π ≈ 2.278 rad.
                                                MateAngle = -System.Math.PI / DefaultGTX.objSpurGear2.intNumberOfTeeth
                                                Dim c As Short
                                                c = CShort(DefaultGTX.objSpurGear2.intNumberOfTeeth / 2 - DefaultGTX.objSpurGear1.intNumberOfTeeth / 4)
                                                MateAngle = MateAngle + c / DefaultGTX.objSpurGear2.intNumberOfTeeth * 2 * System.Math.PI
                                            End If

                                            'Check to see if Cusps are pronounced.
                                            ParabolaBacklash = DefaultGTX.objSpurGear2.dblBacklashArcMin / 60 / 2 / 180 * PI * Def_Element.intBackLashDirection

                                            If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                                                DrawSpline2D(g, pnMagenta, objSpurSizingg.dblMyParabolaOvershoot, MyTipdiameter, 0, 0, DefaultGTX.objAPSpurGear2.dblSpurShaftAngle, 0, 0, 0, DefaultGTX.objAPSpurGear2.dblX, -DefaultGTX.objAPSpurGear2.dblY, DefaultGTX.objAPSpurGear2.dblZ, DefaultGTX.objAPSpurGear2.sngMateCompensateAngle + MateAngle + ParabolaBacklash, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum) / DefaultGTX.objSpurGear2.Inch, 0.25, ParaboaldAPs, False)
                                                DrawSpline2D(g, pnMagenta, objSpurSizingg.dblMyParabola, MyTipdiameter, 0, 0, DefaultGTX.objAPSpurGear2.dblSpurShaftAngle, 0, 0, 0, DefaultGTX.objAPSpurGear2.dblX, -DefaultGTX.objAPSpurGear2.dblY, DefaultGTX.objAPSpurGear2.dblZ, DefaultGTX.objAPSpurGear2.sngMateCompensateAngle + MateAngle + ParabolaBacklash, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum) / DefaultGTX.objSpurGear2.Inch, 0.25, ParaboaldAPs, True)
                                            Else
                                                DrawSpline2D(g, pnMagenta, objSpurSizingg.dblMyParabolaOvershoot, MyTipdiameter, 0, 0, DefaultGTX.objAPSpurGear2.dblSpurShaftAngle, 0, 0, 0, DefaultGTX.objAPSpurGear2.dblX, -DefaultGTX.objAPSpurGear2.dblY, DefaultGTX.objAPSpurGear2.dblZ, DefaultGTX.objAPSpurGear2.sngMateCompensateAngle + MateAngle + ParabolaBacklash, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum) / DefaultGTX.objSpurGear2.Inch, 0.25, ParaboaldAPs, False)
                                                DrawSpline2D(g, pnMagenta, objSpurSizingg.dblMyParabola, MyTipdiameter, 0, 0, DefaultGTX.objAPSpurGear2.dblSpurShaftAngle, 0, 0, 0, DefaultGTX.objAPSpurGear2.dblX, -DefaultGTX.objAPSpurGear2.dblY, DefaultGTX.objAPSpurGear2.dblZ, DefaultGTX.objAPSpurGear2.sngMateCompensateAngle + MateAngle + ParabolaBacklash, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum) / DefaultGTX.objSpurGear2.Inch, 0.25, ParaboaldAPs, True)
                                            End If
                                        End If
                                    End If
                                End If
                            End If


                            ' External teeth go to DrawSpurExternalTeeth with the profile and
                            ' buffer built above. Internal, face and rack teeth are drawn inline
                            ' in the branches that follow.
                            If p79S.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                DrawSpurExternalTeeth(g, p79S, Def_Element, pnAQ, aryMyPoints, myDB, sngX, sngY, sngZ,
                                              "Z"c, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum))
                            ElseIf p79S.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                ' The backlash becomes an angle by dividing by the position's
                                ' default-property value when that value is positive, and by the
                                ' pitch diameter otherwise. Example: backlash 0.004 on a 2.0 pitch
                                ' diameter gives 0.002 rad, signed by the backlash direction.
                                If Def_Element(True) > 0 Then
                                    ArcTrn = p79S.dblBacklash / 1 / (Def_Element(True)) * Def_Element.intBackLashDirection
                                Else
                                    ArcTrn = p79S.dblBacklash / p79S.dblPitchDiameter * Def_Element.intBackLashDirection
                                End If

                                Dim MateAngle As Single
                                Dim h As Integer
                                ' Teeth are placed clockwise. Tooth h sits at −h/N·2π, minus the
                                ' mate compensation, plus ArcTrn; for N = 20, tooth 5 sits at −π/2
                                ' before the offsets.
                                For h = 0 To p79S.intNumberOfTeeth - 1
                                    MateAngle = -h / p79S.intNumberOfTeeth * System.Math.PI * 2
                                    MateAngle = MateAngle - Def_Element.sngMateCompensateAngle + ArcTrn
                                    Dim ii As Double
                                    Dim jjj As Short
                                    ' Point count minus one. The inner loop reads pairs up to
                                    ' index jjj·2 + 1, which is exactly the pairs added from myDB
                                    ' above.
                                    jjj = CShort(aryMyPoints.Length - 1)
                                    For k = 0 To jjj * 2 Step 2
                                        ' Rotates the profile point by −MateAngle: x' = x·cos a +
                                        ' y·sin a and y' = −x·sin a + y·cos a. Example: (1, 0) at
                                        ' a = 90° becomes (0, −1). The position offset is added
                                        ' after the rotation.
                                        ii = myDB(k) * Math.Cos(MateAngle) + myDB(k + 1) * Sin(MateAngle)
                                        j = -(myDB(k) * Sin(MateAngle) - myDB(k + 1) * Math.Cos(MateAngle))
                                        ii = ii + sngX
                                        j = j + sngY
                                        ' The last point of tooth 0 and the first point of the
                                        ' last tooth become the ends of the closing arc. xa/ya
                                        ' keep each tooth's last point and xb/yb its first, both
                                        ' in model units before the view rotation.
                                        If h = 0 And k = jjj * 2 Then
                                            gx1 = ii
                                            gY1 = j
                                        End If

                                        If h = p79S.intNumberOfTeeth - 1 And k = 0 Then
                                            gx2 = ii
                                            gY2 = j
                                        End If

                                        If k = jjj * 2 Then
                                            xa = ii
                                            ya = j
                                        End If

                                        If k = 0 Then
                                            xb = ii
                                            yb = j
                                        End If

                                        Dim xxx As Single
                                        Dim yyy As Single

                                        xxx = ii
                                        yyy = j
                                        ' Applies the tab's two view angles, then scales and
                                        ' divides by Inch so that the points land in the page's
                                        ' inch units.
                                        RotatePoint3d(xxx, yyy, sngZ, sngEW(intTabNum), sngNS(intTabNum), 1)
                                        j = yyy
                                        ii = xxx

                                        aryMyPoints(k / 2).X = ii * sngArrayScale(intTabNum) / p79S.Inch
                                        aryMyPoints(k / 2).Y = j * sngArrayScale(intTabNum) / p79S.Inch
                                    Next
                                    intNumberOfPoints = UBound(aryMyPoints)
                                    ' Tension 0 makes DrawCurve join the points with straight
                                    ' segments. UBound gives the segment count, which is one less
                                    ' than the point count.
                                    If aryMyPoints.Length > 1 Then g.DrawCurve(pnAQ, aryMyPoints, sngndx, intNumberOfPoints, 0)
                                    ' From the second tooth on, an arc about the part centre joins
                                    ' this tooth's last point to the previous tooth's first point
                                    ' (xc/yc), which fills the land between them.
                                    If h <> 0 Then DrawArc3dByCSE(g, pnAQ, "Z"c, xa, ya, xc, yc, sngX, sngY, 0, 0, sngZ, sngEW(intTabNum), sngNS(intTabNum), 0, 5, sngArrayScale(intTabNum) / p79S.Inch, -1)
                                    xc = xb
                                    yc = yb
                                Next
                                ' The arc from the last point of tooth 0 to the first point of the
                                ' last tooth closes the ring.
                                DrawArc3dByCSE(g, pnAQ, "Z"c, gx1, gY1, gx2, gY2,
                                               sngX, sngY, 0, 0, sngZ, sngEW(intTabNum), sngNS(intTabNum), 0, 5, sngArrayScale(intTabNum) / p79S.Inch, -1)
                            ElseIf p79S.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                                'Draws Face Teeth
                                Dim colFaceGearSketchEntities As Collection
                                ' Face teeth get no backlash offset, and their rotation adds the
                                ' mate compensation, the opposite sign to the internal branch.
                                ArcTrn = 0

                                Dim InitialAngle As Single

                                ' The sketch for the inner edge of the face (offset 0, addendum
                                ' depth). Its entities are rotated about the pitch radius for each
                                ' tooth.
                                colFaceGearSketchEntities = p79S.colFaceGearSketchEntities(0, p79S.dblAddendum, False)
                                Dim dblpitchRadius As Double
                                dblpitchRadius = p79S.dblPitchDiameter / 2
                                Dim h As Integer

                                ' Tooth h sits at −h/N·2π; with N = 24, tooth 6 is at −π/2.
                                For h = 0 To p79S.intNumberOfTeeth - 1
                                    'h is index corresponding to tooth number
                                    'InitialAngle corresponds to current angle of rotation of current tooth h
                                    InitialAngle = -h / p79S.intNumberOfTeeth * System.Math.PI * 2 'this is angular position of current tooth h in radians

                                    InitialAngle = InitialAngle + Def_Element.sngMateCompensateAngle + ArcTrn

                                    Dim kEnt As Short 'storing index for segments forming current tooth
                                    kEnt = 0
                                    ' The first entity of each tooth is not drawn. Its end points
                                    ' are kept in gx1a..gY2a and used for the connecting lines at
                                    ' the end of this branch; every later entity is drawn.
                                    For Each m2Entity As LineCI In colFaceGearSketchEntities
                                        'r is x coordinate for beginning point of the entity
                                        'r2 is x coordinate for ending point of the entity
                                        'X1 and X2 are the y coordinates for beginning and ending points of the entity
                                        If kEnt > 0 Then

                                            'draws current tooth
                                            Dim r As Double
                                            Dim r2 As Double

                                            Dim X1 As Double
                                            Dim X2 As Double

                                            ' The entity's X and the pitch radius are rotated
                                            ' together. The rotated pair is passed to
                                            ' DrawLine3dRev2 in the order (X1, r, −Ys), and the
                                            ' mate angle is converted from degrees to radians for
                                            ' that call.
                                            r = m2Entity.Xs * Cos(InitialAngle) + dblpitchRadius * Sin(InitialAngle)
                                            X1 = -(m2Entity.Xs * Sin(InitialAngle) - dblpitchRadius * Cos(InitialAngle))
                                            r2 = m2Entity.Xe * Cos(InitialAngle) + dblpitchRadius * Sin(InitialAngle)
                                            X2 = -(m2Entity.Xe * Sin(InitialAngle) - dblpitchRadius * Cos(InitialAngle))

                                            DrawLine3dRev2(g,
                                                           pnAQ,
                                                           X1, r, -m2Entity.Ys, X2, r2, -m2Entity.Ye,
                                                           0,
                                                           0,
                                                           sngX,
                                                           sngY,
                                                           sngZ,
                                                           sngEW(intTabNum),
                                                           sngNS(intTabNum),
                                                           Def_Element.sngMateAngle * (PI / 180),
                                                           sngArrayScale(intTabNum) / p79S.Inch,
                                                           1)
                                        Else
                                            Dim r As Double
                                            Dim r2 As Double

                                            Dim X1 As Double
                                            Dim X2 As Double

                                            r = m2Entity.Xs * Cos(InitialAngle) + dblpitchRadius * Sin(InitialAngle)
                                            X1 = -(m2Entity.Xs * Sin(InitialAngle) - dblpitchRadius * Cos(InitialAngle))
                                            r2 = m2Entity.Xe * Cos(InitialAngle) + dblpitchRadius * Sin(InitialAngle)
                                            X2 = -(m2Entity.Xe * Sin(InitialAngle) - dblpitchRadius * Cos(InitialAngle))
                                            gx1a = r
                                            gY1a = X1
                                            gx2a = r2
                                            gY2a = X2
                                        End If
                                        kEnt = 1
                                    Next
                                Next


                                'Draws Face Teeth
                                colFaceGearSketchEntities = p79S.colFaceGearSketchEntities(p79S.dblFaceWidth, p79S.dblAddendum, False)

                                ' The outer edge repeats the tooth pass with the sketch built at
                                ' full face width, on a pitch radius increased by the face width,
                                ' and keeps its first entity in gx1b..gY2b.
                                dblpitchRadius = (p79S.dblPitchDiameter / 2) + p79S.dblFaceWidth


                                For h = 0 To p79S.intNumberOfTeeth - 1
                                    InitialAngle = -h / p79S.intNumberOfTeeth * System.Math.PI * 2
                                    InitialAngle = InitialAngle + Def_Element.sngMateCompensateAngle + ArcTrn
                                    Dim kEnt As Short
                                    kEnt = 0
                                    For Each m2Entity As LineCI In colFaceGearSketchEntities
                                        If kEnt > 0 Then

                                            Dim r As Double
                                            Dim r2 As Double

                                            Dim X1 As Double
                                            Dim X2 As Double

                                            r = m2Entity.Xs * Cos(InitialAngle) + dblpitchRadius * Sin(InitialAngle)
                                            X1 = -(m2Entity.Xs * Sin(InitialAngle) - dblpitchRadius * Cos(InitialAngle))
                                            r2 = m2Entity.Xe * Cos(InitialAngle) + dblpitchRadius * Sin(InitialAngle)
                                            X2 = -(m2Entity.Xe * Sin(InitialAngle) - dblpitchRadius * Cos(InitialAngle))


                                            DrawLine3dRev2(g,
                                                           pnAQ,
                                                           X1, r, -m2Entity.Ys, X2, r2, -m2Entity.Ye,
                                                           0,
                                                           0,
                                                           sngX,
                                                           sngY,
                                                           sngZ,
                                                           sngEW(intTabNum),
                                                           sngNS(intTabNum),
                                                           Def_Element.sngMateAngle * (PI / 180),
                                                           sngArrayScale(intTabNum) / p79S.Inch,
                                                           1)

                                        Else

                                            Dim r As Double
                                            Dim r2 As Double

                                            Dim X1 As Double
                                            Dim X2 As Double

                                            r = m2Entity.Xs * Cos(InitialAngle) + dblpitchRadius * Sin(InitialAngle)
                                            X1 = -(m2Entity.Xs * Sin(InitialAngle) - dblpitchRadius * Cos(InitialAngle))
                                            r2 = m2Entity.Xe * Cos(InitialAngle) + dblpitchRadius * Sin(InitialAngle)
                                            X2 = -(m2Entity.Xe * Sin(InitialAngle) - dblpitchRadius * Cos(InitialAngle))

                                            gx1b = r
                                            gY1b = X1
                                            gx2b = r2
                                            gY2b = X2
                                        End If

                                        kEnt = 1
                                    Next
                                Next

                                Dim TempAngle As Single

                                TempAngle = Def_Element.sngMateCompensateAngle + ArcTrn

                                ' Seven extra sections are drawn between the inner and outer edges
                                ' at h/8 of the face width. Example: a face width of 0.8 gives
                                ' offsets 0.1 to 0.7, each added to the pitch radius before
                                ' rotation.
                                For h = 1 To 7
                                    'This code creates intermediate sets of points to catch parabolic cusps of face gear teeth.
                                    'Previous to this code, if face gears had parabolic they would not appear
                                    Dim entitydraw As LineCI

                                    Dim dblZJ As Double
                                    dblZJ = h / 8 * p79S.dblFaceWidth
                                    colFaceGearSketchEntities = p79S.colFaceGearSketchEntities(dblZJ, p79S.dblAddendum, False)
                                    dblZJ = dblZJ + (p79S.dblPitchDiameter / 2)
                                    Dim kEnt As Short = 0
                                    For Each m2Entity As LineCI In colFaceGearSketchEntities
                                        If kEnt > 0 Then
                                            entitydraw = m2Entity
                                            Dim r As Double
                                            Dim r2 As Double

                                            Dim X1 As Double
                                            Dim X2 As Double

                                            ' These sections use a single angle (mate compensation
                                            ' plus ArcTrn), so they appear only at the tooth-0
                                            ' position, not on every tooth.
                                            r = entitydraw.Xs * Cos(TempAngle) + dblZJ * Sin(TempAngle)
                                            X1 = -(entitydraw.Xs * Sin(TempAngle) - dblZJ * Cos(TempAngle))
                                            r2 = entitydraw.Xe * Cos(TempAngle) + dblZJ * Sin(TempAngle)
                                            X2 = -(entitydraw.Xe * Sin(TempAngle) - dblZJ * Cos(TempAngle))


                                            DrawLine3dRev2(g,
                                                           pnAQ,
                                                           X1, r, -entitydraw.Ys, X2, r2, -entitydraw.Ye,
                                                           0,
                                                           0,
                                                           sngX,
                                                           sngY,
                                                           sngZ,
                                                           sngEW(intTabNum),
                                                           sngNS(intTabNum),
                                                           Def_Element.sngMateAngle * (PI / 180),
                                                           sngArrayScale(intTabNum) / p79S.Inch,
                                                           1)
                                        End If
                                        kEnt = 1

                                    Next
                                Next
                                ' For each tooth, the stored inner and outer first-entity end
                                ' points are rotated to that tooth's angle and joined by two lines
                                ' at the addendum height. The stored values come from the last
                                ' tooth of each pass.
                                For h = 0 To p79S.intNumberOfTeeth - 1
                                    InitialAngle = -h / p79S.intNumberOfTeeth * System.Math.PI * 2
                                    Dim ang As Single
                                    ang = p79S.dblAddendum
                                    Dim Hx1 As Double
                                    Dim Hy1 As Double
                                    Dim Hx2 As Double
                                    Dim Hy2 As Double

                                    Hx1 = gx1a * Cos(InitialAngle) + gY1a * Sin(InitialAngle)
                                    Hy1 = -(gx1a * Sin(InitialAngle) - gY1a * Cos(InitialAngle))
                                    Hx2 = gx1b * Cos(InitialAngle) + gY1b * Sin(InitialAngle)
                                    Hy2 = -(gx1b * Sin(InitialAngle) - gY1b * Cos(InitialAngle))
                                    DrawLine3dRev2(g,
                                                   pnAQ,
                                                   Hy1, Hx1, ang, Hy2, Hx2, ang,
                                                   0,
                                                   0,
                                                   sngX,
                                                   sngY,
                                                   sngZ,
                                                   sngEW(intTabNum),
                                                   sngNS(intTabNum),
                                                   Def_Element.sngMateAngle * (PI / 180),
                                                   sngArrayScale(intTabNum) / p79S.Inch,
                                                   1)
                                    Hx1 = gx2a * Cos(InitialAngle) + gY2a * Sin(InitialAngle)
                                    Hy1 = -(gx2a * Sin(InitialAngle) - gY2a * Cos(InitialAngle))
                                    Hx2 = gx2b * Cos(InitialAngle) + gY2b * Sin(InitialAngle)
                                    Hy2 = -(gx2b * Sin(InitialAngle) - gY2b * Cos(InitialAngle))
                                    DrawLine3dRev2(g,
                                                   pnAQ,
                                                   Hy1, Hx1, ang, Hy2, Hx2, ang,
                                                   0,
                                                   0,
                                                   sngX,
                                                   sngY,
                                                   sngZ,
                                                   sngEW(intTabNum),
                                                   sngNS(intTabNum),
                                                   Def_Element.sngMateAngle * (PI / 180),
                                                   sngArrayScale(intTabNum) / p79S.Inch,
                                                   1)
                                Next


                            ElseIf p79S.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then

                                ' Rack branch: each tooth is drawn as a closed outline from myDB
                                ' points 0 to 9, mirrored about the tooth centre line and shifted
                                ' along Y by SkTrn. The frame, pitch lines and the 3D rack body
                                ' follow.
                                Dim sngRackX1, sngRackY1, sngRackX2, sngRackY2 As Single
                                Dim arcctr1, arcctr2 As Single
                                Dim PressureLine As Double
                                ' Half the backlash projected through the pressure angle. Example:
                                ' backlash 0.004 at 20° gives 0.002 × 0.9397 ≈ 0.00188.
                                PressureLine = p79S.dblBacklash / 2 * Cos(p79S.dblPressureAngle * (PI / 180))
                                Dim RackScale As Single
                                RackScale = p79S.Inch
                                For k = 0 To p79S.intNumberOfTeeth - 1
                                    Dim SkTrn As Single
                                    ' Each tooth is shifted by one circular pitch per index.
                                    ' Example: a pitch of 0.3142 puts tooth 3 at 0.9425.
                                    SkTrn = k * p79S.dblCirclePitch
                                    If Not TempAP Is Nothing Then
                                        ' With a parent, the compensation angle is turned into
                                        ' travel along the rack by the parent's pitch radius, then
                                        ' converted from the parent's units through its inch value
                                        ' into this rack's Inch.
                                        SkTrn = SkTrn + Def_Element.sngMateCompensateAngle * TempAP.objComponent.dblPitchDiameter / 2 / TempAP.objComponent.inch * p79S.Inch
                                    Else
                                        ' Without a parent, the travel is the angle times
                                        ' 20·pitch/π/2, times Inch. Example: a pitch of 0.3142
                                        ' gives a factor of about 1.0.
                                        SkTrn = SkTrn + Def_Element.sngMateCompensateAngle * (20 * p79S.dblCirclePitch / System.Math.PI / 2 * p79S.Inch)
                                    End If


                                    ' Leaves the whole paint handler, so no later position, triad
                                    ' or onscreen text is drawn and blnWaitForRefresh stays set.
                                    If myDB Is Nothing Then Exit Sub


                                    ' The outline starts at −pitch/2 on x = myDB(0), rises to
                                    ' point (0, 1) and then runs along the flank to point (6, 7),
                                    ' all shifted by SkTrn.
                                    sngRackX1 = myDB(0)
                                    sngRackY1 = -p79S.dblCirclePitch / 2 + SkTrn
                                    sngRackX2 = myDB(0)
                                    sngRackY2 = myDB(1) + SkTrn
                                    If k = 0 Then
                                        sngRackStartX = sngRackX1
                                        sngRackStartY = sngRackY1
                                    End If
                                    DrawLine3dRev2(g,
                                                   pnAQ,
                                                   sngRackX1, sngRackY1, 0,
                                                   sngRackX2, sngRackY2, 0,
                                                   0,
                                                   0,
                                                   sngX,
                                                   sngY,
                                                   sngZ,
                                                   sngEW(intTabNum),
                                                   sngNS(intTabNum),
                                                   Def_Element.sngMateAngle * (PI / 180),
                                                   sngArrayScale(intTabNum) / RackScale,
                                                   1)
                                    sngRackX1 = sngRackX2
                                    sngRackY1 = sngRackY2
                                    sngRackX2 = myDB(6)
                                    sngRackY2 = myDB(7) + SkTrn
                                    DrawLine3dRev2(g,
                                                   pnAQ,
                                                   sngRackX1, sngRackY1, 0,
                                                   sngRackX2, sngRackY2, 0,
                                                   0,
                                                   0,
                                                   sngX,
                                                   sngY,
                                                   sngZ,
                                                   sngEW(intTabNum),
                                                   sngNS(intTabNum),
                                                   Def_Element.sngMateAngle * (PI / 180),
                                                   sngArrayScale(intTabNum) / RackScale,
                                                   1)
                                    ' An arc centred at point (4, 5) rounds from (6, 7) to (8, 9).
                                    ' This call receives the mate angle unconverted, unlike the
                                    ' line calls.
                                    arcctr1 = myDB(4)
                                    arcctr2 = myDB(5) + SkTrn
                                    sngRackX1 = myDB(6)
                                    sngRackY1 = myDB(7) + SkTrn
                                    sngRackX2 = myDB(8)
                                    sngRackY2 = myDB(9) + SkTrn
                                    DrawArc3dByCSE(g, pnAQ, "Z"c, sngRackX1, sngRackY1, sngRackX2, sngRackY2, arcctr1, arcctr2,
                                                   sngX, sngY, sngZ,
                                                   sngEW(intTabNum), sngNS(intTabNum), Def_Element.sngMateAngle, 5,
                                                   sngArrayScale(intTabNum) / RackScale, 1)
                                    ' The tip line at x = myDB(8) runs from −y to +y, which makes
                                    ' the outline symmetric about the tooth centre.
                                    sngRackX1 = myDB(8)
                                    sngRackY1 = -myDB(9) + SkTrn
                                    sngRackX2 = myDB(8)
                                    sngRackY2 = myDB(9) + SkTrn
                                    DrawLine3dRev2(g,
                                                   pnAQ,
                                                   sngRackX1, sngRackY1, 0,
                                                   sngRackX2, sngRackY2, 0,
                                                   0,
                                                   0,
                                                   sngX,
                                                   sngY,
                                                   sngZ,
                                                   sngEW(intTabNum),
                                                   sngNS(intTabNum),
                                                   Def_Element.sngMateAngle * (PI / 180),
                                                   sngArrayScale(intTabNum) / RackScale,
                                                   1)
                                    ' The mirrored corner uses the same points with Y negated:
                                    ' centre (4, −5), from (8, −9) to (6, −7).
                                    arcctr1 = myDB(4)
                                    arcctr2 = -myDB(5) + SkTrn
                                    sngRackX1 = myDB(8)
                                    sngRackY1 = -myDB(9) + SkTrn
                                    sngRackX2 = myDB(6)
                                    sngRackY2 = -myDB(7) + SkTrn
                                    DrawArc3dByCSE(g, pnAQ, "Z"c, sngRackX1, sngRackY1, sngRackX2, sngRackY2, arcctr1, arcctr2,
                                                   sngX, sngY, sngZ,
                                                   sngEW(intTabNum), sngNS(intTabNum), Def_Element.sngMateAngle, 5,
                                                   sngArrayScale(intTabNum) / RackScale, 1)

                                    ' The mirrored flank returns to x = myDB(0) and then climbs to
                                    ' +pitch/2. That end point is kept in xa1/ya1 as the end of
                                    ' the last tooth.
                                    sngRackX1 = myDB(6)
                                    sngRackY1 = -myDB(7) + SkTrn
                                    sngRackX2 = myDB(0)
                                    sngRackY2 = -myDB(1) + SkTrn
                                    DrawLine3dRev2(g,
                                                   pnAQ,
                                                   sngRackX1, sngRackY1, 0,
                                                   sngRackX2, sngRackY2, 0,
                                                   0,
                                                   0,
                                                   sngX,
                                                   sngY,
                                                   sngZ,
                                                   sngEW(intTabNum),
                                                   sngNS(intTabNum),
                                                   Def_Element.sngMateAngle * (PI / 180),
                                                   sngArrayScale(intTabNum) / RackScale,
                                                   1)
                                    sngRackX1 = sngRackX2
                                    sngRackY1 = sngRackY2
                                    sngRackX2 = myDB(0)
                                    sngRackY2 = p79S.dblCirclePitch / 2 + SkTrn
                                    xa1 = sngRackX2
                                    ya1 = sngRackY2
                                    DrawLine3dRev2(g,
                                                   pnAQ,
                                                   sngRackX1, sngRackY1, 0,
                                                   sngRackX2, sngRackY2, 0,
                                                   0,
                                                   0,
                                                   sngX,
                                                   sngY,
                                                   sngZ,
                                                   sngEW(intTabNum),
                                                   sngNS(intTabNum),
                                                   Def_Element.sngMateAngle * (PI / 180),
                                                   sngArrayScale(intTabNum) / RackScale,
                                                   1)
                                Next

                                sngRackX1 = sngRackStartX
                                sngRackY1 = sngRackStartY

                                ' With dblPitchLineX at its default of zero, the rack frame lines
                                ' run from x = PitchDepthRack to x = −Addendum. They are drawn at
                                ' the first tooth's start, and again at the last tooth's end after
                                ' the closing side.
                                sngRackX2 = (Def_Element.dblCenterDistanceActual + p79S.dblPitchDepthRack)
                                sngRackY2 = sngRackStartY
                                DrawLine3dRev2(g,
                                               pnAQ,
                                               dblPitchLineX + p79S.dblPitchDepthRack, sngRackY1, 0, dblPitchLineX - p79S.dblAddendum, sngRackY1, 0,
                                               0,
                                               0,
                                               sngX,
                                               sngY,
                                               sngZ,
                                               sngEW(intTabNum),
                                               sngNS(intTabNum),
                                               Def_Element.sngMateAngle * (PI / 180),
                                               sngArrayScale(intTabNum) / RackScale,
                                               1)

                                sngRackX1 = xa1
                                sngRackY1 = ya1

                                arcctr1 = (Def_Element.dblCenterDistanceActual + p79S.dblPitchDepthRack)
                                arcctr2 = ya1
                                DrawLine3dRev2(g,
                                               pnAQ,
                                               dblPitchLineX + p79S.dblPitchDepthRack, sngRackY1, 0, dblPitchLineX + p79S.dblPitchDepthRack, sngRackY2, 0,
                                               0,
                                               0,
                                               sngX,
                                               sngY,
                                               sngZ,
                                               sngEW(intTabNum),
                                               sngNS(intTabNum),
                                               Def_Element.sngMateAngle * (PI / 180),
                                               sngArrayScale(intTabNum) / RackScale,
                                               1)
                                DrawLine3dRev2(g,
                                               pnAQ,
                                               dblPitchLineX + p79S.dblPitchDepthRack, arcctr2, 0, dblPitchLineX - p79S.dblAddendum, arcctr2, 0,
                                               0,
                                               0,
                                               sngX,
                                               sngY,
                                               sngZ,
                                               sngEW(intTabNum),
                                               sngNS(intTabNum),
                                               Def_Element.sngMateAngle * (PI / 180),
                                               sngArrayScale(intTabNum) / RackScale,
                                               1)


                                sngRackY1 = sngRackStartY
                                sngRackY2 = ya1

                                ' The pitch line is drawn at dblPitchLineX and a second line is
                                ' offset by the addendum modification, both spanning from the rack
                                ' start to the last tooth's end. The pen colour is reset between
                                ' them.
                                DrawLine3dRev2(g,
                                               pnPink,
                                               dblPitchLineX, sngRackY1, 0, dblPitchLineX, sngRackY2, 0,
                                               0,
                                               0,
                                               sngX,
                                               sngY,
                                               sngZ,
                                               sngEW(intTabNum),
                                               sngNS(intTabNum),
                                               Def_Element.sngMateAngle * (PI / 180),
                                               sngArrayScale(intTabNum) / RackScale,
                                               1)

                                pnPink.Color = System.Drawing.Color.FromArgb(Default1.objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, Default1.objOptions.Style.Color_Pitch_Line)


                                sngRackY1 = sngRackStartY
                                sngRackY2 = ya1

                                DrawLine3dRev2(g,
                                               pnPink,
                                               dblPitchLineX - p79S.dblAddendumModification, sngRackY1, 0,
                                               dblPitchLineX - p79S.dblAddendumModification, sngRackY2, 0,
                                               0,
                                               0,
                                               sngX,
                                               sngY,
                                               sngZ,
                                               sngEW(intTabNum),
                                               sngNS(intTabNum),
                                               Def_Element.sngMateAngle * (PI / 180),
                                               sngArrayScale(intTabNum) / RackScale,
                                               1)


                                Dim RackPth As Pen
                                ' The 3D rack body uses a pen at alpha 120 in the part colour. Its
                                ' length is the tooth count times the circular pitch, and the pen
                                ' is disposed right after the call.
                                RackPth = New System.Drawing.Pen(System.Drawing.Color.FromArgb(120, pnAQ.Color), 1 / g.DpiX)
                                DrawRack3dRev2(g, RackPth, RackPth,
                                               "Z"c,
                                               CType(p79S.dblFaceWidth / 2, Single),
                                               CType(-p79S.dblFaceWidth / 2, Single),
                                               p79S.dblPitchDepthRack + p79S.dblAddendum,
                                               p79S.intNumberOfTeeth * p79S.dblCirclePitch,
                                               -p79S.dblAddendum,
                                               sngRackStartY - PressureLine * 0,
                                               sngZ,
                                               sngX, sngY, sngZ,
                                               sngEW(intTabNum), sngNS(intTabNum),
                                               CShort(p79S.intNumberOfTeeth),
                                               dblPitchLineX,
                                               p79S.dblCirclePitch,
                                               p79S.dblHelicalAngle,
                                               p79S.Helix_Direction, Def_Element.sngMateAngle,
                                               sngArrayScale(intTabNum) / p79S.Inch)
                                RackPth.Dispose()


                            End If

                            ' Reference circles are drawn for external, internal and face teeth
                            ' only. Face gears get just the pitch circle, scaled through
                            ' DrawCircle3d with scale/Inch.
                            If Not (p79S.External_Internal_Rack = Spur.ExternalInternalRack.Rack Or p79S.External_Internal_Rack = Spur.ExternalInternalRack.None) Then
                                If p79S.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                                    DrawCircle3d(g, pnPink, p79S.dblPitchDiameter, sngX, sngY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, False, 0)
                                Else
                                    Dim aryCircle() As PointF = Nothing
                                    ' This variant takes diameter and position already divided by
                                    ' Inch and the raw scale, and it applies the shaft and
                                    ' cross-shaft angles. Pitch, outside, root and base circles
                                    ' use pink, two gray dashed pens and the dotted base pen.
                                    DrawCircle3dRev3(g, pnPink, p79S.dblPitchDiameter / p79S.Inch, 0, 0, 0, 0, Def_Element.dblSpurShaftAngle, sngX / p79S.Inch, sngY / p79S.Inch, sngZ / p79S.Inch, 0, Def_Element.dblSpurCrossShaftAngle, sngEW(intTabNum), sngNS(intTabNum), 180, sngArrayScale(intTabNum), 0.25, aryCircle)
                                    pnBackPic.Color = System.Drawing.Color.Gray
                                    pnBackPic2.Color = System.Drawing.Color.Gray
                                    DrawCircle3dRev3(g, pnBackPic, p79S.dblMajorDiameter / p79S.Inch, 0, 0, 0, 0, Def_Element.dblSpurShaftAngle, sngX / p79S.Inch, sngY / p79S.Inch, sngZ / p79S.Inch, 0, Def_Element.dblSpurCrossShaftAngle, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum), 0.25, aryCircle)
                                    DrawCircle3dRev3(g, pnBackPic2, p79S.dblMinorDiameter / p79S.Inch, 0, 0, 0, 0, Def_Element.dblSpurShaftAngle, sngX / p79S.Inch, sngY / p79S.Inch, sngZ / p79S.Inch, 0, Def_Element.dblSpurCrossShaftAngle, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum), 0.25, aryCircle)
                                    DrawCircle3dRev3(g, pnDottedGray, p79S.dblBaseDiameter / p79S.Inch, 0, 0, 0, 0, Def_Element.dblSpurShaftAngle, sngX / p79S.Inch, sngY / p79S.Inch, sngZ / p79S.Inch, 0, Def_Element.dblSpurCrossShaftAngle, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum), 0.25, aryCircle)

                                    ' In planet mode with more than one planet, copies of the
                                    ' planet circles are drawn at the remaining carrier positions.
                                    ' Only the Figure_5 case selects which positions are planets 1
                                    ' and 2.
                                    If Default1.objAssemblyDraviRix.PlanetMode AndAlso Default1.objAssemblyDraviRix.intPlanets > 1 Then
                                        Select Case Default1.objAssemblyDraviRix.PlanetMode
                                            Case Options.PlanetMode.Figure_5
                                                apPlanet1 = DefaultGTX.objAPSpurGear2
                                                apPlanet2 = DefaultGTX.objAPSpurGear3
                                        End Select
                                        Dim sngPlanetCD1 As Single = 0
                                        If apPlanet1 IsNot Nothing Then
                                            sngPlanetCD1 = apPlanet1.dblCenterDistanceActual
                                            spPlanet1 = apPlanet1.objComponent
                                        End If
                                        Dim sngPlanetCD2 As Single = 0
                                        If apPlanet2 IsNot Nothing Then
                                            ' Planet 2 reuses planet 1's centre distance, so both
                                            ' blocks run whenever planet 1 has a positive
                                            ' distance.
                                            sngPlanetCD2 = sngPlanetCD1
                                            spPlanet2 = apPlanet2.objComponent
                                        End If
                                        Dim sngCarrierAngle As Single
                                        ' The carrier angle is the direction from the origin to
                                        ' planet 1, converted to radians. Each extra planet is
                                        ' offset from it by its stored position angle.
                                        If apPlanet1 IsNot Nothing Then sngCarrierAngle = Formulas.CalculateLineAngle(0, 0, apPlanet1.dblX, apPlanet1.dblY) * (PI / 180)
                                        ' The copies are drawn only while the current position is
                                        ' planet 1 itself (matched by name), so each extra planet
                                        ' is drawn once per paint.
                                        If apPlanet1 IsNot Nothing AndAlso Def_Element.strName = apPlanet1.strName Then
                                            For intPlanet As Short = 2 To CShort(Default1.objAssemblyDraviRix.dblPlanetPositions.Length)
                                                Dim sngPlanetAngle As Single
                                                sngPlanetAngle = Default1.objAssemblyDraviRix.dblPlanetPositions(intPlanet - 1) * (PI / 180)
                                                If sngPlanetCD1 > 0 Then
                                                    ' Example: distance 2, carrier angle 0 and planet
                                                    ' angle 120° give (−1.0, −1.732); Y is negated to
                                                    ' match the flipped screen axis.
                                                    dblPlanetX = sngPlanetCD1 * Cos(sngCarrierAngle + sngPlanetAngle)
                                                    dblPlanetY = sngPlanetCD1 * -Sin(sngCarrierAngle + sngPlanetAngle)
                                                    DrawCircle3d(g, pnPink, spPlanet1.dblBore(spPlanet1), dblPlanetX, dblPlanetY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, False, 0)
                                                    DrawCircle3d(g, pnDottedGray, spPlanet1.dblMajorDiameter, dblPlanetX, dblPlanetY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, False, 0)
                                                    DrawCircle3d(g, pnPink, spPlanet1.dblPitchDiameter, dblPlanetX, dblPlanetY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, False, 0)
                                                    DrawCircle3d(g, pnDottedGray, spPlanet1.dblMinorDiameter, dblPlanetX, dblPlanetY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, False, 0)
                                                End If
                                                If sngPlanetCD2 > 0 Then
                                                    DrawCircle3d(g, pnPink, spPlanet2.dblBore(spPlanet2), dblPlanetX, dblPlanetY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, False, 0)
                                                    DrawCircle3d(g, pnDottedGray, spPlanet2.dblMajorDiameter, dblPlanetX, dblPlanetY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, False, 0)
                                                    DrawCircle3d(g, pnPink, spPlanet2.dblPitchDiameter, dblPlanetX, dblPlanetY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, False, 0)
                                                    DrawCircle3d(g, pnDottedGray, spPlanet2.dblMinorDiameter, dblPlanetX, dblPlanetY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, False, 0)
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            End If


                            xa = sng6Circle * Sin(Def_Element.sngMateCompensateAngle * (PI / 180)) - sng6Circle * Cos(Def_Element.sngMateCompensateAngle * (PI / 180))
                            ya = sng6Circle * Cos(Def_Element.sngMateCompensateAngle * (PI / 180)) + sng6Circle * Sin(Def_Element.sngMateCompensateAngle * (PI / 180))


                            Dim pnBlueT As Pen
                            ' A pen at alpha 120 in the part colour for the tooth cylinder.
                            ' External gears use the Rev1 routine, internal and face gears use the
                            ' other one, and the pen is disposed afterwards.
                            pnBlueT = New System.Drawing.Pen(System.Drawing.Color.FromArgb(120, pnAQ.Color), 1 / g.DpiX)

                            If p79S.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                DrawSpurCyclinder3dRev1(g, p79S, Def_Element, pnBlueT, pnBlueT, "Z"c, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum))
                            ElseIf p79S.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                DrawSpurCyclinder3d(g, p79S, Def_Element, pnBlueT, pnBlueT, "Z"c, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum))
                            ElseIf p79S.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                                DrawSpurCyclinder3d(g, p79S, Def_Element, pnBlueT, pnBlueT, "Z"c, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum))
                            End If
                            pnBlueT.Dispose()


                            ' Only external spurs get a hub.
                            If p79S.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                DrawHub(g, p79S, Def_Element, 0, 0, 0, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum), pnAQ, 0)
                            End If


                            ' Over-pin markers are skipped for racks and face gears. The internal
                            ' flag passed to GetPinCentreRadius selects the internal case for the
                            ' pin-centre radius.
                            If Default1.objOptions.Show_Over_Under_Pins And Not (p79S.External_Internal_Rack = Spur.ExternalInternalRack.Rack) And Not (p79S.External_Internal_Rack = Spur.ExternalInternalRack.Face) Then
                                With p79S
                                    Dim j2 As Double
                                    j2 = GetPinCentreRadius(.dblPressureAngle, .intNumberOfTeeth,
                                                               .dblPitchDiameter, .dblPinDiameter,
                                                               .dblToothThickness, .dblNormalPitch,
                                                               .dblNormalPressureAngle, .dblHelicalAngle,
                                                               .dblCirclePitch,
                                                               (p79S.External_Internal_Rack = Spur.ExternalInternalRack.Internal),
                                                               True, p79S.dblPitchDepthRack)

                                    Dim pin() As PointF = Nothing 'Pin points

                                    Dim BacklashAP As Double

                                    ' The pin's offset across the tooth is half the
                                    ' tooth-thickness allowance for DIN 867 (divided by 1000,
                                    ' halved, divided by 25.4 and multiplied by Inch), and half
                                    ' the backlash otherwise. Example: an allowance of 50 gives ≈
                                    ' 0.000984 × Inch. The normal-direction flag makes the DIN
                                    ' value positive but the other value negative.
                                    If p79S.Gear_Standard = Spur.Standards.DIN_867 Then
                                        If Def_Element.blnBackLashNormalDirection Then
                                            BacklashAP = .intDINUpperToothThicknessAllowance / 1000 / 2 / 25.4 * .Inch
                                        Else
                                            BacklashAP = -(.intDINUpperToothThicknessAllowance / 1000 / 2) / 25.4 * .Inch
                                        End If
                                    Else
                                        If Def_Element.blnBackLashNormalDirection Then
                                            BacklashAP = -.dblBacklash / 2
                                        Else
                                            BacklashAP = .dblBacklash / 2
                                        End If
                                    End If

                                    ' Internal gears draw the pin ellipse at +sngZ, with the shaft
                                    ' angle and positive compensation. A 0.001-diameter circle
                                    ' marks the pin centre in every case.
                                    If p79S.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

                                        DrawEllipse3dRev2(g, pnRed, .dblPinDiameter, j2, BacklashAP, 0, .dblHelicalAngle, 0, Def_Element.dblSpurShaftAngle,
                                                   sngX, sngY, sngZ,
                                                   Def_Element.sngMateCompensateAngle,
                                                   sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, pin)

                                        DrawCircle3dRev2(g, pnRed, 0.001, j2, BacklashAP, 0, 0, 0, sngX, sngY, sngZ,
                                                      Def_Element.sngMateCompensateAngle,
                                                      sngEW(intTabNum), sngNS(intTabNum), 6, sngArrayScale(intTabNum) / p79S.Inch, 0.25, pin)

                                    Else
                                        ' External gears draw at −sngZ. A non-zero shaft angle
                                        ' also reverses the sign of the compensation angle for
                                        ' both the ellipse and the centre mark.
                                        If Def_Element.dblSpurShaftAngle = 0 Then
                                            DrawEllipse3dRev2(g, pnRed, .dblPinDiameter, j2, BacklashAP, 0, .dblHelicalAngle, 0, 0, sngX, sngY, -sngZ,
                                                           Def_Element.sngMateCompensateAngle,
                                                           sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, pin)
                                            DrawCircle3dRev2(g, pnRed, 0.001, j2, BacklashAP, 0, 0, 0, sngX, sngY, sngZ,
                                                          Def_Element.sngMateCompensateAngle,
                                                          sngEW(intTabNum), sngNS(intTabNum), 6, sngArrayScale(intTabNum) / p79S.Inch, 0.25, pin)
                                        Else
                                            DrawEllipse3dRev2(g, pnRed, .dblPinDiameter, j2, BacklashAP, 0, .dblHelicalAngle, 0, Def_Element.dblSpurShaftAngle, sngX, sngY, -sngZ,
                                                           -Def_Element.sngMateCompensateAngle,
                                                           sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p79S.Inch, 0.25, pin)
                                            DrawCircle3dRev2(g, pnRed, 0.001, j2, BacklashAP, 0, 0, 0, sngX, sngY, sngZ,
                                                          -Def_Element.sngMateCompensateAngle,
                                                          sngEW(intTabNum), sngNS(intTabNum), 6, sngArrayScale(intTabNum) / p79S.Inch, 0.25, pin)
                                        End If
                                    End If

                                End With
                            End If 'If Default1.objOptions.Show_Over_Under_Pins = True Then

                            ' The line of action is drawn in Figure_30 planet mode with its flag
                            ' True. Otherwise it is drawn only while spur gear 1 is visible, with
                            ' the flag False.
                            If Default1.objAssemblyDraviRix.PlanetMode = Options.PlanetMode.Figure_30 Then
                                DrawLineOfAction(g, Def_Element, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum), True, sngLineX1, sngLineY1, sngLineX2, sngLineY2)
                            ElseIf DefaultGTX.objSpurGear1.blnVisible Then
                                DrawLineOfAction(g, Def_Element, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum), False, sngLineX1, sngLineY1, sngLineX2, sngLineY2)
                            End If

                        End If 'End of Draw Spur

                    End If

                    ' The type tests below are separate Ifs rather than ElseIf, so every test runs
                    ' for each component. The draw routines for these part types draw them from
                    ' the position and view angles.
                    If TypeOf objComp Is PlanetCarrier Then
                        Dim p791 As PlanetCarrier
                        p791 = objComp
                        PlanetCarrier.RevolveCarrier(Default1.objAssemblyDraviRix, Def_Element, p791, 999, g, pnAQ, sngEW(intTabNum), sngNS(intTabNum), 0, sngArrayScale(intTabNum))
                    End If

                    If TypeOf objComp Is BeltPulley Then
                        Dim p791 As BeltPulley
                        p791 = objComp
                        If TempAP Is Nothing Then
                            sngX = 0
                            sngY = 0
                            sngZ = 0
                        End If
                        BeltPulley.DrawPulley(p791, Def_Element, g, pnAQ, sngEW(intTabNum), sngNS(intTabNum), 0, sngArrayScale(intTabNum))
                        DrawHub(g, p791, Def_Element, 0, 0, 0, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum), pnAQ, 0)
                    End If

                    If TypeOf objComp Is Bevel Then
                        Dim p791 As Bevel
                        p791 = objComp
                        If p791.blnVisible Then
                            Bevel.DrawBevel(p791, Def_Element, g, pnAQ, sngEW(intTabNum), sngNS(intTabNum), Def_Element.sngMateCompensateAngle, sngArrayScale(intTabNum))

                            DrawHub(g, p791, Def_Element, 0, 0, 0, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum), pnAQ, 0)

                        End If
                    End If

                    ' Sprockets dispatch first on the cycloidal/tangential flag and then on chain
                    ' number. Special ASA and 1 to 28 go to ANSI, below 45 to ASME, 45 to 66 to
                    ' DIN, 67 to 83 to B92.10/15, and 84 and up to ANSI. Example: 30 uses ASME, 70
                    ' uses B92, and 0 falls to ASME.
                    If TypeOf objComp Is Sprocket Then

                        Dim p791 As Sprocket
                        p791 = objComp

                        'Do not indent.  Draw by cycloidal/tan first then chain number.
                        If p791.Cycloidal_Tangential Then
                            Sprocket.RevolveSprocketCycloidalTangential(p791, Def_Element,
                                                                    999, g, pnAQ, sngEW(intTabNum),
                                                                    sngNS(intTabNum),
                                                                    Def_Element.sngMateCompensateAngle,
                                                                    sngArrayScale(intTabNum))
                        Else
                            If p791.Chain_Number = Sprocket.ChainNumber.Special_geometry_ASA Then
                                Sprocket.RevolveSprocketANSI(p791, Def_Element,
                                                                     999, g, pnAQ, sngEW(intTabNum),
                                                                     sngNS(intTabNum),
                                                                     Def_Element.sngMateCompensateAngle,
                                                                     sngArrayScale(intTabNum))

                            ElseIf p791.Chain_Number > 0 And p791.Chain_Number <= 28 Then
                                Sprocket.RevolveSprocketANSI(p791, Def_Element,
                                                                     999, g, pnAQ, sngEW(intTabNum),
                                                                     sngNS(intTabNum),
                                                                     Def_Element.sngMateCompensateAngle,
                                                                     sngArrayScale(intTabNum))
                            ElseIf p791.Chain_Number < 45 Then
                                Sprocket.RevolveSprocketASME(p791, Def_Element,
                                                                     999, g, pnAQ, sngEW(intTabNum),
                                                                     sngNS(intTabNum),
                                                                     Def_Element.sngMateCompensateAngle,
                                                                     sngArrayScale(intTabNum))
                            ElseIf p791.Chain_Number >= 45 And p791.Chain_Number < 67 Then
                                Sprocket.RevolveSprocketDIN(p791, Def_Element,
                                                                     999, g, pnAQ, sngEW(intTabNum),
                                                                     sngNS(intTabNum),
                                                                     Def_Element.sngMateCompensateAngle,
                                                                     sngArrayScale(intTabNum))
                            ElseIf p791.Chain_Number >= 67 And p791.Chain_Number <= 74 Then
                                Sprocket.RevolveSprocketASME_B92_10_15(p791, Def_Element,
                                                                     999, g, pnAQ, sngEW(intTabNum),
                                                                     sngNS(intTabNum),
                                                                     Def_Element.sngMateCompensateAngle,
                                                                     sngArrayScale(intTabNum))
                            ElseIf p791.Chain_Number >= 75 And p791.Chain_Number <= 83 Then

                                Sprocket.RevolveSprocketASME_B92_10_15(p791, Def_Element,
                                                                     999, g, pnAQ, sngEW(intTabNum),
                                                                     sngNS(intTabNum),
                                                                     Def_Element.sngMateCompensateAngle,
                                                                     sngArrayScale(intTabNum))
                            ElseIf p791.Chain_Number >= 84 Then

                                Sprocket.RevolveSprocketANSI(p791, Def_Element,
                                                                     999, g, pnAQ, sngEW(intTabNum),
                                                                     sngNS(intTabNum),
                                                                     Def_Element.sngMateCompensateAngle,
                                                                     sngArrayScale(intTabNum))
                            End If
                        End If

                        DrawHub(g, p791, Def_Element, 0, 0, 0, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum), pnAQ, 0)
                    End If


                    If TypeOf objComp Is GearBelt Then
                        Dim p791 As GearBelt

                        p791 = objComp

                        GearBelt.DrawGearBelt(p791, Def_Element, g, pnAQ, sngEW(intTabNum), sngNS(intTabNum), Def_Element.sngMateCompensateAngle, sngArrayScale(intTabNum))


                        DrawHub(g, p791, Def_Element, 0, 0, 0, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum), pnAQ, 0)

                    End If

                    If TypeOf objComp Is WormGearSet Then
                        Dim p791 As WormGearSet
                        p791 = objComp
                        p791.DrawWormGearSet(p791, Def_Element, g, pnAQ, sngEW(intTabNum), sngNS(intTabNum), Def_Element.sngMateCompensateAngle, sngArrayScale(intTabNum))
                    End If


                    If TypeOf objComp Is ACMEScrewThreadSet Then
                        ACMEScrewThreadSet.DrawACMESet(objComp, Def_Element, g, pnAQ, sngEW(intTabNum), sngNS(intTabNum), Def_Element.sngMateCompensateAngle, sngArrayScale(intTabNum))
                    End If

                    If TypeOf objComp Is CycloidalSet Then
                        CycloidalSet.DrawCycloidalSet(objComp, Def_Element, g, pnAQ, sngEW(intTabNum), sngNS(intTabNum), Def_Element.sngMateCompensateAngle, sngArrayScale(intTabNum))
                    End If

                    If TypeOf objComp Is Elliptical Then
                        Dim p791 As Elliptical
                        p791 = objComp
                        ' Sets the pen colour again from Part_Color before the elliptical set
                        ' draws.
                        pnAQ.Color = objComp.Part_Color
                        p791.DrawEllipticalSet(Def_Element, g, pnAQ, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum))
                    End If

                    ' External spline: the teeth are rotated counter-clockwise from myDB, joined
                    ' by arcs and closed, then circles, cylinder, hub and optional pins are drawn.
                    If TypeOf objComp Is SplineExternal Then
                        Dim p789 As SplineExternal
                        p789 = objComp
                        ' A missing profile triggers a full recalculation before myDB is read
                        ' again.
                        If p789.myDB Is Nothing Then
                            RecalculateALL()
                        End If

                        Dim myDB() As Double
                        myDB = p789.myDB
                        ReDim aryMyPoints(-1)

                        intCTR2 = intCTR2 + 1

                        ' Points are added at scale 1 only to size the buffer, because every point
                        ' is rewritten in the tooth loop.
                        For k = 0 To myDB.Length - 1 Step 2
                            AddPoint(aryMyPoints, myDB(k), myDB(k + 1), 1)
                        Next

                        Dim MateAngle As Single
                        Dim h As Integer
                        For h = 0 To p789.intNumberOfTeeth - 1
                            ' Tooth h sits at +h/N·2π plus compensation; for N = 12, tooth 3 is at
                            ' π/2.
                            MateAngle = h / p789.intNumberOfTeeth * System.Math.PI * 2
                            MateAngle = MateAngle + Def_Element.sngMateCompensateAngle
                            Dim ii As Double
                            For k = 0 To CShort(aryMyPoints.Length - 1) * 2 Step 2
                                ii = myDB(k) * Math.Cos(MateAngle) + myDB(k + 1) * Sin(MateAngle)
                                j = -(myDB(k) * Sin(MateAngle) - myDB(k + 1) * Math.Cos(MateAngle))

                                ' The first point of each tooth goes to gx1/gY1 and the last to
                                ' xb/yb. During tooth 0, xa/ya end up holding that tooth's last
                                ' point. All of these are centre-relative, so the arcs below add
                                ' sngX/sngY back.
                                If k = 0 Then
                                    gx1 = ii
                                    gY1 = j
                                Else
                                    xb = ii
                                    yb = j
                                    If h = 0 Then
                                        xa = ii
                                        ya = j
                                    End If
                                End If
                                ii = ii + sngX
                                j = j + sngY


                                Dim xxx As Single
                                Dim yyy As Single

                                xxx = ii
                                yyy = j
                                RotatePoint3d(xxx, yyy, sngZ, sngEW(intTabNum), sngNS(intTabNum), 1)
                                j = yyy
                                ii = xxx

                                aryMyPoints((k / 2)).X = ii * sngArrayScale(intTabNum) / p789.Inch
                                aryMyPoints((k / 2)).Y = j * sngArrayScale(intTabNum) / p789.Inch
                            Next
                            intNumberOfPoints = UBound(aryMyPoints)
                            ' Fewer than two points would make DrawCurve throw, so the tooth loop
                            ' stops; the closing arc is still drawn.
                            If aryMyPoints.Length < 2 Then Exit For


                            g.DrawCurve(pnAQ, aryMyPoints, sngndx, intNumberOfPoints, 0)


                            'Ending of Draw Spline External
                            If h <> 0 Then
                                ' From the second tooth on, an arc joins this tooth's last point
                                ' to the previous tooth's first point, which the loop stores in
                                ' xc/yc.
                                DrawArc3dByCSE(g, pnAQ, "Z"c, xb + sngX, yb + sngY, xc + sngX, yc + sngY, sngX, sngY, 0, 0, sngZ, sngEW(intTabNum), sngNS(intTabNum), 0, 5, sngArrayScale(intTabNum) / p789.Inch, 1)
                            End If

                            xc = gx1
                            yc = gY1

                        Next
                        ' The closing arc joins the last point of tooth 0 to the first point of
                        ' the final tooth.
                        DrawArc3dByCSE(g, pnAQ, "Z"c, xa + sngX, ya + sngY, xc + sngX, yc + sngY, sngX, sngY, 0, 0, sngZ, sngEW(intTabNum), sngNS(intTabNum), 0, 5, sngArrayScale(intTabNum) / p789.Inch, 1)

                        ' Reference circles are skipped for SAE splines. The outside diameter is
                        ' pitch + 2·addendum and the root is pitch − 2·dedendum. Example: 1.0
                        ' pitch, 0.05 addendum and 0.06 dedendum give 1.1 and 0.88.
                        If p789.Standard <> SplineInherit.InternationalStandard.SAE Then
                            sng6Circle = p789.dblPitchDiameter
                            DrawCircle3d(g, pnPink, sng6Circle, sngX, sngY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p789.Inch, 0.25, False, 0)

                            sng6Circle = p789.dblBaseDiameter
                            DrawCircle3d(g, pnDottedGray, sng6Circle, sngX, sngY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p789.Inch, 0.25, False, 0)

                            pnBackPic.Color = System.Drawing.Color.LightGray
                            pnBackPic2.Color = System.Drawing.Color.LightGray
                            sng6Circle = p789.dblPitchDiameter + (p789.dblAddendum * 2) 'OD
                            DrawCircle3d(g, pnBackPic, sng6Circle, sngX, sngY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p789.Inch, 0.25, False, 0)

                            sng6Circle = p789.dblPitchDiameter - (p789.dblDedendum * 2)
                            DrawCircle3d(g, pnBackPic2, sng6Circle, sngX, sngY, sngZ, 0, sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p789.Inch, 0.25, False, 0)

                        End If

                        DrawExtSplineCyclinder3d(g, p789, Def_Element, pnAQ, pnAQ, "Z"c, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum))
                        DrawHub(g, p789, Def_Element, 0, 0, 0, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum), pnAQ, 0)

                        ' Pins use the spline's pressure angle for both angle arguments, a zero
                        ' helix and the external case; the centre mark is 0.0021 across.
                        If Default1.objOptions.Show_Over_Under_Pins = True Then
                            Dim j1 As Double
                            With p789
                                j1 = GetPinCentreRadius(.dblPressureAngle, .intNumberOfTeeth, .dblPitchDiameter, .dblPinDiameter,
                                                               .dblToothThickness, .dblNormalPitch, .dblPressureAngle, 0, .dblCirclePitch,
                                                               False, True, 0)


                                Dim pin() As PointF = Nothing 'Pin points
                                DrawEllipse3dRev2(g, pnRed, p789.dblPinDiameter, j1, 0, 0, 0, 0, Def_Element.dblSpurShaftAngle,
                                               sngX, sngY, -sngZ,
                                               Def_Element.sngMateCompensateAngle,
                                               sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p789.Inch, 0.25, pin)
                                DrawCircle3dRev2(g, pnRed, 0.0021, j1, 0, 0, 0, 0, sngX, sngY, sngZ, Def_Element.sngMateCompensateAngle,
                                              sngEW(intTabNum), sngNS(intTabNum), 6, sngArrayScale(intTabNum) / p789.Inch, 0.25, pin)

                            End With
                        End If

                    End If

                    ' Internal spline: teeth are placed with the half-tooth offset for non-SAE
                    ' standards, mounted relative to a bore parent, and drawn with circles, pitch
                    ' lines or a cylinder, plus optional pins.
                    If TypeOf objComp Is SplineInternal Then
                        Dim p790 As SplineInternal
                        p790 = objComp
                        If p790.myDB Is Nothing Then
                            RecalculateALL()
                        End If
                        Dim myDB() As Double
                        myDB = p790.myDB
                        ReDim aryMyPoints(-1)
                        intCTR2 = intCTR2 + 1

                        For k = 0 To p790.myDB.Length - 1 Step 2
                            AddPoint(aryMyPoints, myDB(k), myDB(k + 1), sngArrayScale(intTabNum))
                        Next

                        Dim Z_AngData As Double
                        Z_AngData = 0
                        ' A bore mate takes its depth from the parent. For a bevel, Z_AngData is
                        ' set to the bevel's sum of pitch angles, and it is later subtracted from
                        ' the EW view angle for the arcs and circles.
                        If Def_Element.intMateType = MateType.Bore Then
                            If Not TempAP Is Nothing Then

                                If TypeOf TempAP.objComponent Is Bevel Then
                                    Dim t As Bevel
                                    t = TempAP.objComponent

                                    Z_AngData = TempAP.dblSumofPitchAngles
                                    ' Mid-point between apex-to-face and mounting distance.
                                    ' Example: 1.0 and 1.6 give sngZ = 1.3.
                                    sngZ = t.dblApexToFace + (t.dblMountingDistance - t.dblApexToFace) / 2


                                ElseIf TypeOf TempAP.objComponent Is WormGearSet Then
                                    Dim b As WormGearSet
                                    b = TempAP.objComponent
                                    ' A worm parent sets the half-length extents and moves the
                                    ' spline to the parent's position, with Y negated as for other
                                    ' positions.
                                    dblTWHP = (b.dblWormLength / 2)
                                    dblTWHP2 = -dblTWHP
                                    sngX = TempAP.dblX
                                    sngY = -TempAP.dblY
                                    sngZ = TempAP.dblZ
                                Else
                                    sngZ = TempAP.dblZ
                                End If
                            End If
                        End If

                        Dim MateAngle As Single
                        Dim h As Integer
                        For h = 0 To p790.intNumberOfTeeth - 1

                            ' SAE teeth start at h/N of a turn; other standards are shifted half a
                            ' tooth. Example: 24 teeth, tooth 0 sits at 0.5/24·2π = 7.5°.
                            If p790.Standard = SplineInherit.InternationalStandard.SAE Then
                                MateAngle = h / p790.intNumberOfTeeth * System.Math.PI * 2
                            Else
                                MateAngle = (h + 0.5) / p790.intNumberOfTeeth * System.Math.PI * 2
                            End If
                            MateAngle = MateAngle + Def_Element.sngMateCompensateAngle

                            Dim jjj As Short


                            jjj = CShort(aryMyPoints.Length - 1)


                            For k = 0 To jjj * 2 Step 2
                                Dim ii As Double
                                ii = myDB(k) * Math.Cos(MateAngle) + myDB(k + 1) * Sin(MateAngle)
                                j = -(myDB(k) * Sin(MateAngle) - myDB(k + 1) * Math.Cos(MateAngle))
                                ' The first point of tooth 0 and the last point of the final tooth
                                ' are kept for the closing arc. xa/ya keep each tooth's first
                                ' point and xb/yb its last.
                                If h = 0 And k = 0 Then
                                    gx1 = ii
                                    gY1 = j
                                End If

                                If h = p790.intNumberOfTeeth - 1 And k = jjj * 2 Then
                                    gx2 = ii
                                    gY2 = j
                                End If
                                If k = 0 Then
                                    xa = ii
                                    ya = j
                                End If
                                xb = ii
                                yb = j
                                ' Unlike the external branch, position and depth are scaled before
                                ' RotatePoint3d and divided by Inch afterwards. The tooth rotation
                                ' uses sngEW without Z_AngData.
                                ii = (ii + sngX) * sngArrayScale(intTabNum)
                                j = (j + sngY) * sngArrayScale(intTabNum)

                                Dim xxx As Single
                                Dim yyy As Single

                                xxx = ii
                                yyy = j
                                Dim sngZtmp As Single
                                sngZtmp = sngZ * sngArrayScale(intTabNum)
                                RotatePoint3d(xxx, yyy, sngZtmp, sngEW(intTabNum), sngNS(intTabNum), 1)
                                j = yyy
                                ii = xxx

                                aryMyPoints((k / 2)).X = ii / p790.Inch
                                aryMyPoints((k / 2)).Y = j / p790.Inch


                            Next
                            intNumberOfPoints = UBound(aryMyPoints)
                            g.DrawCurve(pnAQ, aryMyPoints, sngndx, intNumberOfPoints, 0)

                            If h <> 0 Then
                                ' From the second tooth on, an arc joins this tooth's first point
                                ' to the previous tooth's last point (xc/yc), with Z_AngData
                                ' removed from the EW angle.
                                DrawArc3dByCSE(g, pnAQ, "Z"c, xa, ya, xc, yc, 0, 0, sngX, sngY, sngZ,
                                           sngEW(intTabNum) - Z_AngData, sngNS(intTabNum), 0, 5, sngArrayScale(intTabNum) / p790.Inch, 1)
                            End If

                            xc = xb
                            yc = yb

                        Next

                        ' Pitch and base circles are left out while blnMouseDownSmoothing is set.
                        If Not Default1.blnMouseDownSmoothing Then
                            'Draw Pitch Line and Base Circle
                            DrawCircle3d(g, pnPink, p790.dblPitchDiameter, sngX, sngY, sngZ, 0, sngEW(intTabNum) - Z_AngData, sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p790.Inch, 0.25, False, 0)

                            DrawCircle3d(g, pnDottedGray, p790.dblBaseDiameter, sngX, sngY, sngZ, 0, sngEW(intTabNum) - Z_AngData, sngNS(intTabNum), 60, sngArrayScale(intTabNum) / p790.Inch, 0.25, False, 0)
                        End If

                        'Ending of DrawArc3dByCSE

                        DrawArc3dByCSE(g, pnAQ, "Z"c, gx1, gY1, gx2, gY2, 0, 0, sngX, sngY, sngZ,
                                   sngEW(intTabNum) - Z_AngData, sngNS(intTabNum), 0, 5, sngArrayScale(intTabNum) / p790.Inch, 1)

                        ' With no parent, or with a parent that is not a bore mate, the spline
                        ' body is drawn as a cylinder. A bore mate instead gets pitch lines
                        ' bounded by dblTWHP/dblTWHP2.
                        If TempAP Is Nothing Then
                            DrawIntSplineCyclinder3d(g, p790, Def_Element, pnAQ, pnAQ, "Z"c, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum))
                        Else
                            If Def_Element.intMateType = MateType.Bore Then
                                If TypeOf TempAP.objComponent Is SplineExternal Or TypeOf TempAP.objComponent Is SplineInternal Then
                                    dblTWHP = 0
                                    dblTWHP2 = 0
                                Else
                                    If TypeOf TempAP.objComponent Is Bevel Then
                                        Dim timeToTurn As Bevel
                                        timeToTurn = TempAP.objComponent

                                        ' For a bevel parent the extent is half of (mounting
                                        ' distance − apex to face), in both directions.
                                        dblTWHP = (timeToTurn.dblMountingDistance - timeToTurn.dblApexToFace) / 2
                                        dblTWHP2 = -dblTWHP
                                    ElseIf Not (TypeOf TempAP.objComponent Is WormGearSet) AndAlso Not (TypeOf TempAP.objComponent Is PlanetCarrier) Then
                                        ' For other parents except worms and carriers, the extent
                                        ' is the hub projection on each side plus half the face
                                        ' width. It is converted from the parent's units through
                                        ' its inch value into the spline's Inch. Example: hub 0.25
                                        ' and face 0.5 give +0.5 and, with a hub of 0.3 on the
                                        ' other side, −0.55.
                                        dblTWHP = ((TempAP.objComponent.dblHubProjectionSide(1) + (TempAP.objComponent.dblFaceWidth / 2)) / TempAP.objComponent.inch) * p790.Inch
                                        dblTWHP2 = (-(TempAP.objComponent.dblHubProjectionSide(2) + (TempAP.objComponent.dblFaceWidth / 2))) / TempAP.objComponent.Inch * p790.Inch
                                    End If
                                    If Not (TypeOf TempAP.objComponent Is PlanetCarrier) Then
                                        ' Painting writes the parent's bore here: it is set to
                                        ' this spline's minor diameter, converted into the
                                        ' parent's units.
                                        TempAP.objComponent.dblbore(TempAP.objComponent) = (p790.dblMinorDiameter / p790.Inch) * TempAP.objComponent.inch
                                    End If
                                End If


                                ' SAE splines draw their pitch lines on the nominal diameter and
                                ' other standards on the pitch diameter, both divided by Inch.
                                If p790.Standard = SplineInherit.InternationalStandard.SAE Then
                                    DrawPitchLines(g, pnAQ, p790.dblDiameterNominalSAE, dblTWHP, dblTWHP2, sngEW(intTabNum) - Z_AngData, sngNS(intTabNum), sngX / p790.Inch, sngY / p790.Inch, sngZ, 0, HelixDirection.Right_Hand, p790.intNumberOfTeeth, Def_Element.sngMateCompensateAngle, True, False, sngArrayScale(intTabNum) / p790.Inch)
                                Else
                                    DrawPitchLines(g, pnAQ, p790.dblPitchDiameter, dblTWHP, dblTWHP2, sngEW(intTabNum) - Z_AngData, sngNS(intTabNum), sngX / p790.Inch, sngY / p790.Inch, sngZ, 0, HelixDirection.Right_Hand, p790.intNumberOfTeeth, Def_Element.sngMateCompensateAngle, True, False, sngArrayScale(intTabNum) / p790.Inch)

                                End If
                            Else
                                DrawIntSplineCyclinder3d(g, p790, Def_Element, pnAQ, pnAQ, "Z"c, sngEW(intTabNum), sngNS(intTabNum), sngArrayScale(intTabNum))
                            End If
                        End If


                        ' The pins are turned half a tooth pitch past the compensation angle (π/N;
                        ' 7.5° for 24 teeth), with a 0.002 centre mark.
                        If Default1.objOptions.Show_Over_Under_Pins = True Then

                            With p790
                                Dim j0 As Double

                                j0 = GetPinCentreRadius(.dblPressureAngle, .intNumberOfTeeth, .dblPitchDiameter, .dblPinDiameter,
                                                           .dblToothThickness, .dblNormalPitch, .dblPressureAngle, 0, .dblCirclePitch,
                                                           True, True, 0)

                                Dim pin() As PointF = Nothing 'Pin points
                                DrawEllipse3dRev2(g, pnRed, .dblPinDiameter, j0, 0, 0, 0, 0, Def_Element.dblSpurShaftAngle,
                                               sngX, sngY, -sngZ,
                                               CType(Def_Element.sngMateCompensateAngle + (System.Math.PI / .intNumberOfTeeth), Single),
                                               sngEW(intTabNum), sngNS(intTabNum), 60, sngArrayScale(intTabNum) / .Inch, 0.25, pin)

                                DrawCircle3dRev2(g, pnRed, 0.002, j0, 0, 0, 0, 0, sngX, sngY, sngZ,
                                              CType(Def_Element.sngMateCompensateAngle + (System.Math.PI / .intNumberOfTeeth), Single),
                                              sngEW(intTabNum), sngNS(intTabNum), 6, sngArrayScale(intTabNum) / .Inch, 0.25, pin)

                            End With 'Draw Internal Spline Over/Under Pins
                        End If
                    End If

                Catch ex As Exception

                End Try

            Next

            ' The triad is drawn at the active position in inches (each coordinate divided by the
            ' active component's Inch), with size 0.35 and the tab's angles and scale.
            If Not Default1.objActivePosition Is Nothing And Not Default1.objActiveComponent Is Nothing Then
                DrawXYZTriad(g, Default1.objActivePosition.dblX / Default1.objActiveComponent.Inch,
                                 Default1.objActivePosition.dblY / Default1.objActiveComponent.Inch,
                                 Default1.objActivePosition.dblZ / Default1.objActiveComponent.Inch,
                             sngEW(intTabNum),
                             sngNS(intTabNum), 0.35, sngArrayScale(intTabNum))
            End If
            ' The pens made for this paint are disposed here; the bevel, rack and cylinder pens
            ' were already disposed where they were created.
            pnAQ.Dispose()
            pnBlack.Dispose()
            pnBlue.Dispose()
            pnPink.Dispose()
            pnBackPic.Dispose()
            pnBackPic2.Dispose()
            pnDottedGray.Dispose()
            pnRed.Dispose()
            pnMagenta.Dispose()
            pnArc.Dispose()
            pn.Dispose()
            ' The onscreen text is drawn over the parts, and only then is the in-progress flag
            ' cleared.
            Call DisplayOnscreenTextGTX(g)
            blnWaitForRefresh = False
        End If

    End Sub

End Class
