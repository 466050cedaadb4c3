' Draws numbered alert messages over the component graphics and sets the zoom and pan state for
' the line-of-action views. It also saves and loads one default annotation object per annotation
' type as SOAP files under the user's application-data folder. The zoom routines share per-tab
' arrays indexed by tab: cI is the scale, sngZeroX and sngZeroY are the screen origin, and sngEW
' and sngNS are view angles. Tab 9 writes into the slot of the previously selected tab. Each
' subZoomToLineOfAction* routine first calls its fit helper, which sets the cIx and cIy fields and
' returns a base scale by reference. The caller then adjusts that scale and recentres the origin.
' The save and load routines build the same file name from the annotation's runtime type.
Option Strict Off
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization
Imports System.Drawing.Drawing2D
Imports System.IO


Partial Public Class frmDalnoNex
    Inherits System.Windows.Forms.Form

#Region " DISPLAY ALERTS ON THE GRAPHICS SCREEN "
    ''' <summary>
    ''' Lists each non-empty alert of the component or components on the current tab, one row per
    ''' alert, in Lucida Console 8. Each position is offset by the negated tab origin so the text
    ''' stays at the top-left of the view however the drawing has been panned. Pixel offsets are
    ''' divided by the Graphics DPI before being passed to DrawString. Returns at once when the
    ''' assembly readout option is off.
    ''' </summary>
    Private Sub DisplayOnscreenTextGTX(ByVal g As Graphics)
        If objOptions.Show_Assembly_Readout = False Then Exit Sub
        Dim intX As Short = 8
        Dim i As Short
        Dim blnFirst As Boolean = False
        ' intX is the running vertical offset in pixels, not a horizontal one. Its starting row
        ' depends on whether the graphics form is tethered.
        If objOptions.Tether_Graphics_Form = True Then
            intX = 20
        Else
            intX = 40
        End If
        With g
            Using f As New System.Drawing.Font("Lucida Console", 8)
                Using sb As New System.Drawing.SolidBrush(Color.DarkSalmon)
                    ' Tabs 0 to 6 each map to one or two components. Any other index draws no
                    ' alert rows, so only the closing "no alerts" check below can draw anything.
                    Select Case tabDalnoNexSelectedIndex
                        Case 0  'spur
                            With objSpurGear1
                                ' Scans alert slots 1 to 109 and never reads slot 0. Nothing and
                                ' empty strings are skipped, and each shown alert keeps its slot
                                ' number as its label, so the numbering can have gaps.
                                For i = 1 To 109
                                    If .strAlert(i) IsNot Nothing AndAlso .strAlert(i) <> "" Then
                                        intX += 12
                                        ' The header is drawn once, just before the first alert of
                                        ' this component. intX is then advanced again so the
                                        ' header and the alert get separate rows. For example,
                                        ' starting at 20, the header lands at 32 and the first
                                        ' alert at 44.
                                        If blnFirst = False Then
                                            g.DrawString("Pinion alerts:", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                        End If
                                        g.DrawString(i & ") " & .strAlert(i), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        blnFirst = True
                                    End If
                                Next
                            End With
                            ' Resets the header flag so the second component gets its own heading.
                            ' intX is not reset, so the second list continues below the first.
                            blnFirst = False
                            With objSpurGear2
                                For i = 1 To 109
                                    If .strAlert(i) IsNot Nothing AndAlso .strAlert(i) <> "" Then
                                        intX += 12
                                        If blnFirst = False Then
                                            g.DrawString("Gear alerts:", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                        End If
                                        Dim s As String = .strAlert(i)
                                        Dim k As Integer = 75
                                        ' Only the spur-gear loop wraps long alerts. Any alert
                                        ' over 75 characters is cut at the first space found at or
                                        ' after character 70, or at 75 if there is none. For
                                        ' example, a 90-character alert with a space at position
                                        ' 72 prints characters 1 to 72 after the "n) " label. The
                                        ' remaining 18 characters go on the next row, indented
                                        ' four spaces. The remainder is never split again.
                                        If s.Length > k Then
                                            'it's too wide: split it up
                                            k = InStr(70, s, " ")
                                            If k = 0 Then k = 75
                                            g.DrawString(i & ") " & Microsoft.VisualBasic.Left(s, k), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                            s = Microsoft.VisualBasic.Right(s, s.Length - k)
                                            g.DrawString("    " & s, f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        Else
                                            g.DrawString(i & ") " & .strAlert(i), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        End If
                                        blnFirst = True
                                    End If
                                Next
                            End With
                        Case 1  'bevel
                            With objBevel01
                                For i = 1 To 109
                                    If .strAlert(i) IsNot Nothing AndAlso .strAlert(i) <> "" Then
                                        intX += 12
                                        If blnFirst = False Then
                                            g.DrawString("Bevel pinion alerts:", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                        End If
                                        g.DrawString(i & ") " & .strAlert(i), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        blnFirst = True
                                    End If
                                Next
                            End With
                            blnFirst = False
                            With objBevel02
                                For i = 1 To 109
                                    If .strAlert(i) IsNot Nothing AndAlso .strAlert(i) <> "" Then
                                        intX += 12
                                        If blnFirst = False Then
                                            g.DrawString("Bevel gear alerts:", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                        End If
                                        g.DrawString(i & ") " & .strAlert(i), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        blnFirst = True
                                    End If
                                Next
                            End With
                        Case 2  'sprockets
                            With objSprocket01
                                For i = 1 To 109
                                    If .strAlert(i) IsNot Nothing AndAlso .strAlert(i) <> "" Then
                                        intX += 12
                                        If blnFirst = False Then
                                            g.DrawString("Sprocket alerts:", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                        End If
                                        g.DrawString(i & ") " & .strAlert(i), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        blnFirst = True
                                    End If
                                Next
                            End With
                        Case 3  'gear belt
                            With objGearBelt01
                                For i = 1 To 109
                                    If .strAlert(i) IsNot Nothing AndAlso .strAlert(i) <> "" Then
                                        intX += 12
                                        If blnFirst = False Then
                                            g.DrawString("Gear belt pulley alerts:", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                        End If
                                        g.DrawString(i & ") " & .strAlert(i), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        blnFirst = True
                                    End If
                                Next
                            End With
                        Case 4  'pulleys
                            With objPulley01
                                For i = 1 To 109
                                    If .strAlert(i) IsNot Nothing AndAlso .strAlert(i) <> "" Then
                                        intX += 12
                                        If blnFirst = False Then
                                            g.DrawString("Belt pulley alerts:", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                        End If
                                        g.DrawString(i & ") " & .strAlert(i), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        blnFirst = True
                                    End If
                                Next
                            End With
                        Case 5 'worm
                            With objWorm01
                                For i = 1 To 109
                                    If .strAlert(i) IsNot Nothing AndAlso .strAlert(i) <> "" Then
                                        intX += 12
                                        If blnFirst = False Then
                                            g.DrawString("Worm gear alerts:", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                        End If
                                        g.DrawString(i & ") " & .strAlert(i), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        blnFirst = True
                                    End If
                                Next
                            End With
                        Case 6 'spline
                            With objSplineINT
                                For i = 1 To 109
                                    If .strAlert(i) IsNot Nothing AndAlso .strAlert(i) <> "" Then
                                        intX += 12
                                        If blnFirst = False Then
                                            g.DrawString("Internal spline alerts:", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                        End If
                                        g.DrawString(i & ") " & .strAlert(i), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        blnFirst = True
                                    End If
                                Next
                            End With
                            blnFirst = False
                            With objSplineEXT
                                For i = 1 To 109
                                    If .strAlert(i) IsNot Nothing AndAlso .strAlert(i) <> "" Then
                                        intX += 12
                                        If blnFirst = False Then
                                            g.DrawString("External spline alerts:", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                            intX += 12
                                        End If
                                        g.DrawString(i & ") " & .strAlert(i), f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 20) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                                        blnFirst = True
                                    End If
                                Next
                            End With
                    End Select
                    ' blnFirst holds whether the last component scanned drew any alert, because it
                    ' is reset between the two components of a tab. The brush is switched to green
                    ' only after all alert rows have been drawn.
                    If blnFirst = False And objActiveComponent IsNot Nothing Then
                        intX += 12
                        sb.Color = Color.MediumSeaGreen
                        g.DrawString("No alerts are available for " & objActiveComponent.strname & ".", f, sb, New PointF((-sngZeroX(tabDalnoNexSelectedIndex) + 10) / g.DpiX, (-sngZeroY(tabDalnoNexSelectedIndex) + intX) / g.DpiY))
                    End If
                End Using
            End Using
        End With
    End Sub
#End Region


    ''' <summary>
    ''' Serializes the active component's Annotation object with a SoapFormatter to
    ''' GTXai_&lt;type&gt;.dat in a folder under ApplicationData. The type is tested in order and
    ''' the first match wins, since TypeOf also matches derived types. For an unrecognized type, a
    ''' message is shown and nothing is written, although the folder may already have been created.
    ''' FileMode.Create overwrites any earlier default for that type.
    ''' </summary>
    Public Sub SaveDefaultAnnotation()
        Dim pCalloutTemp As Object = objActiveComponent.Annotation
        Dim strFileSpec As String = ""
        Dim strFileName As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Oblavio, Inc"
        Dim s As IO.FileStream
        ' The streaming context marks this as file persistence. The same settings are used when
        ' reading the file back, so the two sides match.
        Dim h As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        If Formulas.DetermineIfDirectoryExists(strFileName) = False Then System.IO.Directory.CreateDirectory(strFileName)
        strFileSpec = strFileSpec & "\GTXai_"
        If TypeOf pCalloutTemp Is AnnotationBeltPulley Then
            strFileSpec = strFileSpec & "AnnotationBeltPulley.dat"
        ElseIf TypeOf pCalloutTemp Is AnnotationBevel Then
            strFileSpec = strFileSpec & "AnnotationBevel.dat"
        ElseIf TypeOf pCalloutTemp Is AnnotationGearBelt Then
            strFileSpec = strFileSpec & "AnnotationGearBelt.dat"
        ElseIf TypeOf pCalloutTemp Is AnnotationSplineExternal Then
            strFileSpec = strFileSpec & "AnnotationSplineExternal.dat"
        ElseIf TypeOf pCalloutTemp Is AnnotationSplineInternal Then
            strFileSpec = strFileSpec & "AnnotationSplineInternal.dat"
        ElseIf TypeOf pCalloutTemp Is AnnotationSprocket Then
            strFileSpec = strFileSpec & "AnnotationSprocket.dat"
        ElseIf TypeOf pCalloutTemp Is AnnotationSpur Then
            strFileSpec = strFileSpec & "AnnotationSpur.dat"
        ElseIf TypeOf pCalloutTemp Is AnnotationWorm Then
            strFileSpec = strFileSpec & "AnnotationWorm.dat"
        ElseIf TypeOf pCalloutTemp Is AnnotationACME Then
            strFileSpec = strFileSpec & "AnnotationACME.dat"
        ElseIf TypeOf pCalloutTemp Is AnnotationElliptical Then
            strFileSpec = strFileSpec & "AnnotationElliptical.dat"
        ElseIf TypeOf pCalloutTemp Is AnnotationCycloidal Then
            strFileSpec = strFileSpec & "AnnotationCycloidal.dat"
        Else
            MessageBox.Show("The 'Annotation Selector' for the DraviRix component must be active." & vbCrLf & "Activate the DraviRix component and select from the menu CAD>Annotation Selector.", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' strFileSpec begins with a backslash, so appending it to the folder path yields a full
        ' file path.
        strFileName += strFileSpec
        ' Any failure to create or write the file is reported with its exception message instead
        ' of being thrown. Closing a FileStream that is already closed in Finally has no further
        ' effect.
        Try
            s = New IO.FileStream(strFileName, IO.FileMode.Create)
            h.Serialize(s, pCalloutTemp)
            s.Close()
            MessageBox.Show(strFileName + " has been saved.", "DalleRia", MessageBoxButtons.OK)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "DalleRia")
        Finally
            If s IsNot Nothing Then s.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Reads back the default annotation saved for objIN's type. objIN is used only to choose the
    ''' file name by its runtime type, checked in the same order as in SaveDefaultAnnotation.
    ''' Returns the deserialized object as Object, so callers must cast it. Returns Nothing when the
    ''' file does not exist or when reading fails. The folder is never created here.
    ''' </summary>
    Public Function GetDefaultAnnotation(objIN As Object) As Object
        Dim pCalloutTemp As Object
        Dim h As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        Dim strFileSpec As String = "\Oblavio, Inc"
        pCalloutTemp = Nothing
        strFileSpec = strFileSpec & "\GTXai_"
        If TypeOf objIN Is AnnotationBeltPulley Then
            strFileSpec = strFileSpec & "AnnotationBeltPulley.dat"
        ElseIf TypeOf objIN Is AnnotationBevel Then
            strFileSpec = strFileSpec & "AnnotationBevel.dat"
        ElseIf TypeOf objIN Is AnnotationGearBelt Then
            strFileSpec = strFileSpec & "AnnotationGearBelt.dat"
        ElseIf TypeOf objIN Is AnnotationSplineExternal Then
            strFileSpec = strFileSpec & "AnnotationSplineExternal.dat"
        ElseIf TypeOf objIN Is AnnotationSplineInternal Then
            strFileSpec = strFileSpec & "AnnotationSplineInternal.dat"
        ElseIf TypeOf objIN Is AnnotationSprocket Then
            strFileSpec = strFileSpec & "AnnotationSprocket.dat"
        ElseIf TypeOf objIN Is AnnotationSpur Then
            strFileSpec = strFileSpec & "AnnotationSpur.dat"
        ElseIf TypeOf objIN Is AnnotationWorm Then
            strFileSpec = strFileSpec & "AnnotationWorm.dat"
        ElseIf TypeOf objIN Is AnnotationACME Then
            strFileSpec = strFileSpec & "AnnotationACME.dat"
        ElseIf TypeOf objIN Is AnnotationElliptical Then
            strFileSpec = strFileSpec & "AnnotationElliptical.dat"
        ElseIf TypeOf objIN Is AnnotationCycloidal Then
            strFileSpec = strFileSpec & "AnnotationCycloidal.dat"
        End If
        Dim strFileName As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & strFileSpec
        If Formulas.DetermineIfFileExists(strFileName) = True Then
            Dim s As FileStream = Nothing
            ' A failed open is swallowed and leaves s as Nothing. The Deserialize call below then
            ' fails inside its own Try, so pCalloutTemp stays Nothing.
            Try
                s = New FileStream(strFileName, FileMode.Open)
            Catch
            End Try
            Try
                pCalloutTemp = h.Deserialize(s)
            Catch
            End Try
            ' The stream is closed before returning, whether or not deserialization succeeded.
            If s IsNot Nothing Then s.Close()
            Return pCalloutTemp
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Fits the gear-belt line of action to the view and resets both view angles to zero. When tab
    ''' 9 is selected, the state is written to the slot of the last selected tab; otherwise it goes
    ''' to the current tab's slot. Both branches are otherwise identical.
    ''' </summary>
    Public Sub subZoomToLineOfActionGearBelt()

        Dim Xmin, Ymin As Single
        Dim Xmax, Ymax As Single
        Select Case tabDalnoNexSelectedIndex
            Case 9 : Dim t As Short = tabDalnoNexLastSelectedIndex
                GetFitScaleLineOfActionGearBelt(cI(t), Xmin, Xmax, Ymin, Ymax)
                'for now Gear Belt uses pitch diameter only
                cI(t) = cI(t) * 0.8
                Dim midx As Single = Xmin
                If sngZeroY(t) < 0 Then sngZeroY(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2 - midx * cI(t) * sngX)
                ' The vertical origin is always placed at mid-height, whatever value it held
                ' before.
                sngZeroY(t) = CSng((picScreen.Height / 2))
                sngEW(t) = 0
                sngNS(t) = 0
            Case Else : Dim t As Short = tabDalnoNexSelectedIndex
                GetFitScaleLineOfActionGearBelt(cI(t), Xmin, Xmax, Ymin, Ymax)
                'for now Gear Belt uses pitch diameter only
                cI(t) = cI(t) * 0.8
                Dim midx As Single = Xmin
                If sngZeroY(t) < 0 Then sngZeroY(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2 - midx * cI(t) * sngX)
                sngZeroY(t) = CSng((picScreen.Height / 2))
                sngEW(t) = 0
                sngNS(t) = 0
        End Select


    End Sub
    ''' <summary>
    ''' Works like the gear-belt zoom, with two differences. Xmin is 0, so the horizontal origin
    ''' lands exactly at mid-screen. sngEW is set to 90 instead of 0, turning the view.
    ''' </summary>
    Public Sub subZoomToLineOfActionBeltPulley()
        Dim Xmin, Ymin As Single
        Dim Xmax, Ymax As Single
        Select Case tabDalnoNexSelectedIndex
            Case 9 : Dim t As Short = tabDalnoNexLastSelectedIndex
                GetFitScaleLineOfActionBeltPulley(cI(t), Xmin, Xmax, Ymin, Ymax)
                cI(t) = cI(t) * 0.8
                Dim midx As Single = Xmin
                If sngZeroY(t) < 0 Then sngZeroY(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2 - midx * cI(t) * sngX)
                sngZeroY(t) = CSng((picScreen.Height / 2))
                sngEW(t) = 90
                sngNS(t) = 0
            Case Else : Dim t As Short = tabDalnoNexSelectedIndex
                GetFitScaleLineOfActionBeltPulley(cI(t), Xmin, Xmax, Ymin, Ymax)
                cI(t) = cI(t) * 0.8
                Dim midx As Single = Xmin
                If sngZeroY(t) < 0 Then sngZeroY(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2 - midx * cI(t) * sngX)
                sngZeroY(t) = CSng((picScreen.Height / 2))
                sngEW(t) = 90
                sngNS(t) = 0
        End Select
    End Sub
    ''' <summary>
    ''' X is collapsed to the single value of the pitch radius. Y spans plus and minus one belt
    ''' pitch, and both are divided by Inch. The returned scale is 1/cIy, which is picScreen.Height
    ''' / (2·pitch/Inch·sngY). For example, with pitch/Inch 0.2, sngY 96 and height 480, cIy is
    ''' 0.4·96/480 = 0.08 and the scale is 12.5. The caller reduces this to 10.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionGearBelt(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Xmin = CSng(objGearBelt01.dblPitchDiameter / 2 / objGearBelt01.Inch)
        Xmax = Xmin
        Ymin = CSng(-objGearBelt01.dblPitch / objGearBelt01.Inch)
        Ymax = CSng(objGearBelt01.dblPitch / objGearBelt01.Inch)
        ' cIx and cIy are form fields, so this call also overwrites any values other code left in
        ' them.
        cIx = (System.Math.Abs(Xmax) + System.Math.Abs(Xmin)) * sngX / picScreen.Height
        cIy = (System.Math.Abs(Ymax) + System.Math.Abs(Ymin)) * sngY / picScreen.Height

        m_Scale = 1.0F / cIy

    End Sub
    ''' <summary>
    ''' Y runs from the pitch radius minus the face width to the pitch radius plus the face width.
    ''' The height being fitted is the sum of their absolute values. When the radius exceeds the
    ''' face width, that sum equals the pitch diameter. For example, radius 2 and face 0.5 give 1.5
    ''' + 2.5 = 4.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionBeltPulley(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Xmin = CSng(0)
        Xmax = Xmin
        Ymin = CSng((objPulley01.dblPitchDiameter / 2 - objPulley01.dblFaceWidth) / objPulley01.Inch)
        Ymax = CSng((objPulley01.dblPitchDiameter / 2 + objPulley01.dblFaceWidth) / objPulley01.Inch)
        cIx = (System.Math.Abs(Xmax) + System.Math.Abs(Xmin)) * sngX / picScreen.Height
        cIy = (System.Math.Abs(Ymax) + System.Math.Abs(Ymin)) * sngY / picScreen.Height

        m_Scale = 1.0F / cIy

    End Sub
    ''' <summary>
    ''' Same fit-and-centre steps as the gear-belt zoom, using the sprocket's pitch radius and chain
    ''' pitch. The scale is shrunk to 80% and both view angles are reset to zero.
    ''' </summary>
    Public Sub subZoomToLineOfActionSprocket()

        Dim Xmin, Ymin As Single
        Dim Xmax, Ymax As Single
        Select Case tabDalnoNexSelectedIndex
            Case 9 : Dim t As Short = tabDalnoNexLastSelectedIndex
                GetFitScaleLineOfActionSprocket(cI(t), Xmin, Xmax, Ymin, Ymax)
                'for now Sprocket uses pitch diameter only
                cI(t) = cI(t) * 0.8
                Dim midx As Single = Xmin
                If sngZeroY(t) < 0 Then sngZeroY(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2 - midx * cI(t) * sngX)
                sngZeroY(t) = CSng((picScreen.Height / 2))
                sngEW(t) = 0
                sngNS(t) = 0
            Case Else : Dim t As Short = tabDalnoNexSelectedIndex
                GetFitScaleLineOfActionSprocket(cI(t), Xmin, Xmax, Ymin, Ymax)
                'for now Sprocket uses pitch diameter only
                cI(t) = cI(t) * 0.8
                Dim midx As Single = Xmin
                If sngZeroY(t) < 0 Then sngZeroY(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2 - midx * cI(t) * sngX)
                sngZeroY(t) = CSng((picScreen.Height / 2))
                sngEW(t) = 0
                sngNS(t) = 0
        End Select
    End Sub
    ''' <summary>
    ''' Fits two chain pitches to the view height, the same way the gear-belt helper fits two belt
    ''' pitches. Xmin becomes the sprocket pitch radius, which the caller uses to centre
    ''' horizontally.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionSprocket(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Xmin = CSng(objSprocket01.dblPitchDiameter / 2 / objSprocket01.Inch)
        Xmax = Xmin
        Ymin = CSng(-objSprocket01.dblChainPitch / objSprocket01.Inch)
        Ymax = CSng(objSprocket01.dblChainPitch / objSprocket01.Inch)
        cIx = (System.Math.Abs(Xmax) + System.Math.Abs(Xmin)) * sngX / picScreen.Height
        cIy = (System.Math.Abs(Ymax) + System.Math.Abs(Ymin)) * sngY / picScreen.Height
        m_Scale = 1.0F / cIy
    End Sub
    ''' <summary>
    ''' Centres the worm view horizontally. The vertical origin is shifted by midy, which is Ymax,
    ''' the negative worm pitch radius, so it moves up by radius·cI·sngX pixels. There is no 80%
    ''' shrink here. sngEW is 90 plus the worm helix angle for a right-hand gear thread and 90 minus
    ''' it otherwise. The first assignment of 90 is always replaced.
    ''' </summary>
    Public Sub subZoomToLineOfActionWGS()

        Dim Xmin, Ymin As Single
        Dim Xmax, Ymax As Single
        Select Case tabDalnoNexSelectedIndex
            Case 9 : Dim t As Short = tabDalnoNexLastSelectedIndex
                GetFitScaleLineOfActionWGS(cI(t), Xmin, Xmax, Ymin, Ymax)
                Dim midy As Single = Ymax
                If sngZeroY(t) < 0 Then sngZeroY(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2)
                ' The vertical shift is multiplied by sngX, not sngY. For example, with height
                ' 480, radius 1, cI 2.5 and sngX 96, the result is 240 − 1·2.5·96 = 0.
                sngZeroY(t) = CSng(picScreen.Height / 2 + midy * cI(t) * sngX)
                sngEW(t) = 90
                If objWorm01.Direction_Gear = enumThreadDirection.Right Then
                    sngEW(t) = 90 + objWorm01.dblWormHelixAngle
                Else
                    sngEW(t) = 90 - objWorm01.dblWormHelixAngle
                End If
                sngNS(t) = 0
            Case Else : Dim t As Short = tabDalnoNexSelectedIndex
                GetFitScaleLineOfActionWGS(cI(t), Xmin, Xmax, Ymin, Ymax)
                Dim midy As Single = Ymax
                If sngZeroY(t) < 0 Then sngZeroY(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2)
                sngZeroY(t) = CSng(picScreen.Height / 2 + midy * cI(t) * sngX)
                sngEW(t) = 90
                If objWorm01.Direction_Gear = enumThreadDirection.Right Then
                    sngEW(t) = 90 + objWorm01.dblWormHelixAngle
                Else
                    sngEW(t) = 90 - objWorm01.dblWormHelixAngle
                End If
                sngNS(t) = 0
        End Select

    End Sub
    ''' <summary>
    ''' Ymin and Ymax are both minus the worm pitch radius. Adding their absolute values therefore
    ''' gives the full worm pitch diameter, and the returned scale fits that diameter to the view
    ''' height. For example, radius 1, Inch 1, sngY 96 and height 480 give cIy 0.4 and a scale of
    ''' 2.5.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionWGS(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Xmin = CSng(objWorm01.dblCirclePitch / objWorm01.Inch)
        Xmax = Xmin
        Ymin = CSng(-objWorm01.dblWormPitchDiameter / 2 / objWorm01.Inch)
        Ymax = Ymin
        cIx = (System.Math.Abs(Xmax) + System.Math.Abs(Xmin)) * sngX / picScreen.Height
        cIy = (System.Math.Abs(Ymax) + System.Math.Abs(Ymin)) * sngY / picScreen.Height
        m_Scale = 1.0F / cIy

    End Sub
    ''' <summary>
    ''' Same pattern as the gear-belt zoom, with one difference: the spline fit helper works in the
    ''' spline's own units without dividing by Inch. The caller therefore multiplies the scale by
    ''' Inch and divides Xmin by Inch. The two factors cancel in midx·cI, so the pitch-radius point
    ''' still lands at mid-screen.
    ''' </summary>
    Public Sub subZoomToLineOfActionSpline()

        Dim Xmin, Ymin As Single
        Dim Xmax, Ymax As Single
        Select Case tabDalnoNexSelectedIndex
            Case 9 : Dim t As Short = tabDalnoNexLastSelectedIndex

                GetFitScaleLineOfActionSpline(cI(t), Xmin, Xmax, Ymin, Ymax)
                'for now Gear uses pitch diameter only, and fit in 80% of the height
                cI(t) = cI(t) * 0.8 * objSplineEXT.Inch
                Dim midx As Single = Xmin / objSplineEXT.Inch
                If sngZeroY(t) < 0 Then sngZeroY(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2 - midx * cI(t) * sngX)
                sngZeroY(t) = CSng((picScreen.Height / 2))
                sngEW(t) = 0
                sngNS(t) = 0
            Case Else : Dim t As Short = tabDalnoNexSelectedIndex
                GetFitScaleLineOfActionSpline(cI(t), Xmin, Xmax, Ymin, Ymax)
                'for now Gear uses pitch diameter only, and fit in 80% of the height
                cI(t) = cI(t) * 0.8 * objSplineEXT.Inch
                Dim midx As Single = Xmin / objSplineEXT.Inch
                If sngZeroY(t) < 0 Then sngZeroY(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2 - midx * cI(t) * sngX)
                sngZeroY(t) = CSng((picScreen.Height / 2))
                sngEW(t) = 0
                sngNS(t) = 0
        End Select

    End Sub
    ''' <summary>
    ''' Fits two circular pitches of the external spline to the view height. Xmin is set to the raw
    ''' pitch radius, not divided by Inch.
    ''' </summary>
    Private Sub GetFitScaleLineOfActionSpline(ByRef m_Scale As Single, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        Xmin = CSng(objSplineEXT.dblPitchDiameter / 2)
        Xmax = Xmin
        Ymin = CSng(-objSplineEXT.dblCirclePitch)
        Ymax = CSng(objSplineEXT.dblCirclePitch)
        cIx = (System.Math.Abs(Xmax) + System.Math.Abs(Xmin)) * sngX / picScreen.Height
        cIy = (System.Math.Abs(Ymax) + System.Math.Abs(Ymin)) * sngY / picScreen.Height
        m_Scale = 1.0F / cIy
    End Sub
    ''' <summary>
    ''' Clears the mate compensation angle on the elliptical gear before fitting. It uses the
    ''' general GetFitScale and then doubles its scale instead of shrinking it. The horizontal
    ''' origin is shifted left by the mean of dblA and dblB times sngX, and that shift is not
    ''' multiplied by cI. The vertical origin goes to mid-height, and both view angles are reset to
    ''' zero.
    ''' </summary>
    Public Sub subZoomToLineOfActionEllipse()
        objAPElliptical1.sngMateCompensateAngle = 0
        Dim Xmin, Ymin As Single
        Dim Xmax, Ymax As Single
        Select Case tabDalnoNexSelectedIndex
            ' As in the other zoom routines, tab 9 stores the state in the previously selected
            ' tab's slot, and the two branches differ only in which index they use.
            Case 9 : Dim t As Short = tabDalnoNexLastSelectedIndex
                GetFitScale(cI(t), Xmin, Xmax, Ymin, Ymax)
                cI(t) = cI(t) * 2
                sngEW(t) = 0
                sngNS(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2 - (objEllipticalGear.dblA + objEllipticalGear.dblB) / 2 * sngX)
                sngZeroY(t) = CSng((picScreen.Height / 2))
            Case Else : Dim t As Short = tabDalnoNexSelectedIndex
                GetFitScale(cI(t), Xmin, Xmax, Ymin, Ymax)
                cI(t) = cI(t) * 2
                sngEW(t) = 0
                sngNS(t) = 0
                sngZeroX(t) = CSng(picScreen.Width / 2 - (objEllipticalGear.dblA + objEllipticalGear.dblB) / 2 * sngX)
                sngZeroY(t) = CSng((picScreen.Height / 2))
        End Select
    End Sub
End Class
