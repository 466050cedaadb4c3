Partial Public Class frmDalnoNex

    ' hand-drawn parts of the graphics window (frmDalnoNex.ScreenPaint.vb paints them, frmDalnoNex.SecondScreen.vb hit-tests them)
    Public myToolBars As New ToolBarsKC
    Public btnMaxGraphicsScreen As New MaxButton With {.Top = 2, .Width = 36, .Height = 21}
    Public btnMinGraphicsScreen As New MinButton With {.Top = 2, .Width = 36, .Height = 21}
    Public lblFormTitleGraphicsScreen As New LabelKC With {.Top = 3, .Width = 300, .Height = 20}
    Public FormFrameGraphicsScreen As New FrameKC
    Public FormFrameGraphicsScreenTopless As New FrameKC With {.Topless = True}

    Private m_colControlsGraphicsScreen As Collection
    Private m_colControlsGraphicsScreenTopless As Collection
    Private m_grdData As PropertyGrid

    ''' <summary>Controls drawn on the free-standing (untethered) graphics window.</summary>
    Public ReadOnly Property colControlsGraphicsScreen() As Collection
        Get
            If m_colControlsGraphicsScreen Is Nothing Then
                m_colControlsGraphicsScreen = New Collection
                m_colControlsGraphicsScreen.Add(FormFrameGraphicsScreen)
                m_colControlsGraphicsScreen.Add(lblFormTitleGraphicsScreen)
                m_colControlsGraphicsScreen.Add(myToolBars)
                m_colControlsGraphicsScreen.Add(btnMinGraphicsScreen)
                m_colControlsGraphicsScreen.Add(btnMaxGraphicsScreen)
            End If
            ' below the title strip while untethered; the tethered paint puts it at 5
            myToolBars.Top = FormFrameGraphicsScreen.TitleHeight + 3
            Return m_colControlsGraphicsScreen
        End Get
    End Property

    ''' <summary>Controls drawn on the graphics window while it is tethered to the input window.</summary>
    Public ReadOnly Property colControlsGraphicsScreenTopless() As Collection
        Get
            If m_colControlsGraphicsScreenTopless Is Nothing Then
                m_colControlsGraphicsScreenTopless = New Collection
                m_colControlsGraphicsScreenTopless.Add(FormFrameGraphicsScreenTopless)
                m_colControlsGraphicsScreenTopless.Add(myToolBars)
            End If
            Return m_colControlsGraphicsScreenTopless
        End Get
    End Property

    ''' <summary>Per-tab zoom used by the paint; the same array the zoom tools write (cI).</summary>
    Public ReadOnly Property sngArrayScale() As Single()
        Get
            Return cI
        End Get
    End Property

    ''' <summary>Property grid kept on the active component.</summary>
    Public ReadOnly Property grdData() As PropertyGrid
        Get
            If m_grdData Is Nothing Then
                m_grdData = New PropertyGrid With {.PropertySort = PropertySort.Categorized, .ToolbarVisible = False}
                m_grdData.SelectedObject = Default1.objActiveComponent
            End If
            Return m_grdData
        End Get
    End Property

    ''' <summary>True while the sizing window is open (reading this never creates it).</summary>
    Public ReadOnly Property frmSizingIsHandleCreated() As Boolean
        Get
            For Each f As Form In Application.OpenForms
                If TypeOf f Is DraviRixSE.frmSizing Then Return f.IsHandleCreated
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property objSpurSizingp() As SpurSizing
        Get
            Return GetOpenSizingForm().mySpurSizingp
        End Get
    End Property

    Public ReadOnly Property objSpurSizingg() As SpurSizing
        Get
            Return GetOpenSizingForm().mySpurSizingg
        End Get
    End Property

    Private Function GetOpenSizingForm() As DraviRixSE.frmSizing
        For Each f As Form In Application.OpenForms
            If TypeOf f Is DraviRixSE.frmSizing Then Return CType(f, DraviRixSE.frmSizing)
        Next
        Return DraviRixSE.frmSizing
    End Function

    ''' <summary>
    ''' Refills the input window's active part lists after a component or mate change, keeping the
    ''' pick: "CURRENT" keeps a picked position in the grid, with its component active, and else
    ''' puts the active component there; "ACTIVEASSEMBLYPOSITION" puts the active position there.
    ''' </summary>
    Public Sub UpdateActivePartLists(ByVal strMode As String)
        Select Case UCase(strMode)
            Case "ACTIVEASSEMBLYPOSITION"
                grdData.SelectedObject = Default1.objActivePosition
            Case Else
                If Default1.objActivePosition IsNot Nothing AndAlso grdData.SelectedObject Is Default1.objActivePosition Then
                    If Default1.objActivePosition.objComponent IsNot Nothing Then Default1.objActiveComponent = Default1.objActivePosition.objComponent
                Else
                    grdData.SelectedObject = Default1.objActiveComponent
                End If
        End Select
        grdData.Refresh()
        Form1.ResetValuesAll()
        picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' One animation frame: the driving (first) position of the assembly turns one degree, its
    ''' mates follow on the next paint.
    ''' </summary>
    Public Sub VCRIndex(ByVal blnReverse As Boolean)
        If Default1.objAssemblyDraviRix.colAssyPositions.Count = 0 Then Exit Sub
        Dim apDriver As Object = Default1.objAssemblyDraviRix.colAssyPositions.Item(1)
        Dim sngStep As Single = CSng(Math.PI / 180)
        If blnReverse Then sngStep = -sngStep
        apDriver.sngMateCompensateAngle = apDriver.sngMateCompensateAngle + sngStep
        picScreen.Refresh()
    End Sub

    Private Sub picScreen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen.MouseDown
        blnLMouseDown = False
        blnMMouseDown = False
        blnRMouseDown = False

        sngMouseDownX = e.X
        sngMouseDownY = e.Y
        ' screen point: the measure line is drawn with ControlPaint from here to MousePosition
        m_pntMouseDown = MousePosition
        RightEdge = CShort(Me.Left + Me.Width)

        Select Case e.Button
            Case MouseButtons.Left
                blnLMouseDown = True
            Case MouseButtons.Middle
                blnMMouseDown = True
            Case MouseButtons.Right
                blnRMouseDown = True
        End Select

        ResizeBy = ResizeGTX.Nope
        If blnLMouseDown And Not objOptions.Tether_Graphics_Form Then
            If OverRightEdgeGFX And OverBottomEdgeGFX Then
                ResizeBy = ResizeGTX.SE
            ElseIf OverLeftEdgeGFX And OverBottomEdgeGFX Then
                ResizeBy = ResizeGTX.SW
            ElseIf OverRightEdgeGFX Then
                ResizeBy = ResizeGTX.E
            ElseIf OverLeftEdgeGFX Then
                ResizeBy = ResizeGTX.W
            ElseIf OverBottomEdgeGFX Then
                ResizeBy = ResizeGTX.S
            End If
        End If

        If (blnLMouseDown Or blnMMouseDown) And ResizeBy = ResizeGTX.Nope Then
            Default1.blnMouseDownSmoothing = True
        End If
    End Sub

End Class
