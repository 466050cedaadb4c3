''' <summary>
''' Sketch-entity and screen helpers shared by the pulley classes (GearBelt, BeltPulley), the
''' planet carrier and the bevel, worm and ACME classes.
''' </summary>
Friend Module PulleyProfile

    Friend Function NewLineCI(ByVal xs As Double, ByVal ys As Double, ByVal xe As Double, ByVal ye As Double) As LineCI
        Dim L As New LineCI
        L.Xs = xs
        L.Ys = ys
        L.Xe = xe
        L.Ye = ye
        Return L
    End Function

    ''' <summary>Line with restraint r, added to colE.</summary>
    Friend Function NewLineCI(ByVal colE As Collection, ByVal xs As Double, ByVal ys As Double, ByVal xe As Double, ByVal ye As Double, ByVal r As EntitiesCI.Restraints) As LineCI
        Dim L As LineCI = NewLineCI(xs, ys, xe, ye)
        L.Restraint(0) = r
        colE.Add(L)
        Return L
    End Function

    ''' <summary>
    ''' L with dimension slot i measured from its start point to the origin (Horizontal or
    ''' Vertical) and named strName, as the edit window finds it.
    ''' </summary>
    Friend Function NamedLineCI(ByVal L As LineCI, ByVal i As Integer, ByVal orient As EntitiesCI.DimensionOrient, ByVal strName As String) As LineCI
        L.DimOrient(i) = orient
        L.DimensionPartner(i) = 0
        L.DimensionName(i) = strName
        L.DimX(i) = (L.Xs + L.Xe) / 2 * 1.2
        L.DimY(i) = (L.Ys + L.Ye) / 2 * 1.2
        Return L
    End Function

    ''' <summary>
    ''' Arc about (xc, yc) from (xs, ys) to (xe, ye); intDirection 1 = counter-clockwise.
    ''' </summary>
    Friend Function NewArcCI(ByVal xc As Double, ByVal yc As Double, ByVal xs As Double, ByVal ys As Double, ByVal xe As Double, ByVal ye As Double, ByVal intDirection As Integer) As ArcByCSECI
        Dim A As New ArcByCSECI
        A.Xc = xc
        A.Yc = yc
        A.Xs = xs
        A.Ys = ys
        A.Xe = xe
        A.Ye = ye
        A.Direction = intDirection
        Return A
    End Function

    ''' <summary>
    ''' Revolve axis along X used by every revolve profile (Y is the radius).
    ''' </summary>
    Friend Function NewRevolveAxis() As LineCI
        Dim lineAxis As LineCI = NewLineCI(0, 0, 1, 0)
        lineAxis.Restraint(0) = EntitiesCI.Restraints.Fixed
        lineAxis.Construction = True
        Return lineAxis
    End Function

    ''' <summary>
    ''' Draws the closed x, y outline db (flat pairs, part units) in the plane z of a part at
    ''' (X, Y, Z), turned by sngRotRad about the part axis.
    ''' </summary>
    Friend Sub DrawOutline3d(ByVal g As Graphics, ByVal myPen As Pen, ByVal db() As Double, ByVal z As Double, ByVal X As Double, ByVal Y As Double, ByVal Z0 As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngRotRad As Single, ByVal sngScale As Single)
        If db Is Nothing OrElse db.Length < 4 Then Exit Sub
        Dim n As Integer = db.Length \ 2
        For i As Integer = 0 To n - 1
            Dim j As Integer = (i + 1) Mod n
            DrawRoutines.DrawLine3dRev2(g, myPen, db(2 * i), db(2 * i + 1), z, db(2 * j), db(2 * j + 1), z, 0, 0, X, Y, Z0, sngEW, sngNS, sngRotRad, sngScale, 1)
        Next
    End Sub

    ''' <summary>
    ''' Dash-dot centre line of a part along its axis, overshooting the faces at ±dblHalfWidth by a
    ''' quarter.
    ''' </summary>
    Friend Sub DrawCenterLine(ByVal g As Graphics, ByVal myPen As Pen, ByVal dblHalfWidth As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single)
        Using myPenH As New Pen(myPen.Color, 1.0F / g.DpiX)
            myPenH.DashPattern = New Single() {8.0F, 4.0F, 2.0F, 4.0F}
            DrawRoutines.DrawLine3dRev2(g, myPenH, 0, 0, -dblHalfWidth / 0.8, 0, 0, dblHalfWidth / 0.8, 0, 0, X, Y, Z, sngEW, sngNS, 0, sngScale, 1)
        End Using
    End Sub

End Module
