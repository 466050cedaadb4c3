Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Math

Partial Public Module DrawRoutines

#Region " Components "

    ''' <summary>
    ''' Teeth of an external spur: the flat x, y tooth profile db drawn once per tooth, tooth h
    ''' turned by h / N · 2π plus the mate compensation, each root joined to the previous tooth by
    ''' an arc about the centre. (X, Y, Z) is the gear centre (Y down the screen) and sngScale the
    ''' screen scale per inch; pts holds the page points of the last tooth.
    ''' </summary>
    Public Sub DrawSpurExternalTeeth(ByVal g As Graphics, ByVal objSpur As Object, ByVal myAP As AssyPosition, ByVal myPen As Pen, ByRef pts() As PointF, ByVal db() As Double, ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal chrAxis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single)
        If db Is Nothing OrElse db.Length < 4 Then Exit Sub
        Dim intTeeth As Integer = objSpur.intNumberOfTeeth
        Dim dblScale As Double = sngScale / objSpur.Inch
        Dim F As New ViewFrame(sngEW, sngNS, dblScale)
        F.SetOffset(X, Y, Z)
        Dim intPts As Integer = db.Length \ 2
        ReDim pts(intPts - 1)
        Dim xFirst, yFirst, xLast, yLast, xPrev, yPrev, x0Last, y0Last As Double
        For h As Integer = 0 To intTeeth - 1
            Dim a As Double = h / intTeeth * PI * 2 + myAP.sngMateCompensateAngle
            For k As Integer = 0 To intPts - 1
                Dim tx As Double = db(2 * k) * Cos(a) + db(2 * k + 1) * Sin(a)
                Dim ty As Double = -(db(2 * k) * Sin(a) - db(2 * k + 1) * Cos(a))
                If k = 0 Then xFirst = tx : yFirst = ty
                If k = intPts - 1 Then xLast = tx : yLast = ty
                Dim p() As Double = AxisPoint(chrAxis, tx, ty, 0)
                pts(k) = F.Map(p(0), p(1), p(2))
            Next
            If pts.Length > 1 Then g.DrawCurve(myPen, pts, 0)
            ' Tooth h - 1 lies 2π / N further on (the rotation above is by -a), so the arc runs up
            ' from this tooth's last point (its +Y tip) to the previous tooth's first point.
            If h = 0 Then
                x0Last = xLast : y0Last = yLast
            Else
                DrawArc3dByCSE(g, myPen, chrAxis, xLast + X, yLast + Y, xPrev + X, yPrev + Y, X, Y, 0, 0, Z, sngEW, sngNS, 0, 5, dblScale, 1)
            End If
            xPrev = xFirst : yPrev = yFirst
        Next
        If intTeeth > 1 Then DrawArc3dByCSE(g, myPen, chrAxis, x0Last + X, y0Last + Y, xPrev + X, yPrev + Y, X, Y, 0, 0, Z, sngEW, sngNS, 0, 5, dblScale, 1)
    End Sub

    ''' <summary>
    ''' Blank of a spur: tip and root circles on both faces (penEdge) and the silhouette of the
    ''' larger of the two (penSide), centred on the position.
    ''' </summary>
    Public Sub DrawSpurCyclinder3d(ByVal g As Graphics, ByVal objSpur As Object, ByVal myAP As AssyPosition, ByVal penEdge As Pen, ByVal penSide As Pen, ByVal chrAxis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single)
        DrawBlank(g, myAP, penEdge, penSide, chrAxis, objSpur.dblMajorDiameter, objSpur.dblMinorDiameter, objSpur.dblFaceWidth, 0, 0, sngEW, sngNS, sngScale / objSpur.Inch)
    End Sub

    ''' <summary>
    ''' As DrawSpurCyclinder3d, turned by the position's shaft and cross-shaft angles.
    ''' </summary>
    Public Sub DrawSpurCyclinder3dRev1(ByVal g As Graphics, ByVal objSpur As Object, ByVal myAP As AssyPosition, ByVal penEdge As Pen, ByVal penSide As Pen, ByVal chrAxis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single)
        DrawBlank(g, myAP, penEdge, penSide, chrAxis, objSpur.dblMajorDiameter, objSpur.dblMinorDiameter, objSpur.dblFaceWidth, myAP.dblSpurShaftAngle, myAP.dblSpurCrossShaftAngle, sngEW, sngNS, sngScale / objSpur.Inch)
    End Sub

    ''' <summary>
    ''' Blank of an internal spline: the blank (outside) circle and the minor circle on both faces
    ''' and the silhouette of the blank.
    ''' </summary>
    Public Sub DrawIntSplineCyclinder3d(ByVal g As Graphics, ByVal objSpline As Object, ByVal myAP As AssyPosition, ByVal penEdge As Pen, ByVal penSide As Pen, ByVal chrAxis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single)
        DrawBlank(g, myAP, penEdge, penSide, chrAxis, objSpline.dblBlankDiameter, objSpline.dblMinorDiameter, objSpline.dblFaceWidth, 0, 0, sngEW, sngNS, sngScale / objSpline.Inch)
    End Sub

    ''' <summary>
    ''' Blank of an external spline: major and minor circles on both faces and the silhouette of
    ''' the major cylinder.
    ''' </summary>
    Public Sub DrawExtSplineCyclinder3d(ByVal g As Graphics, ByVal objSpline As Object, ByVal myAP As AssyPosition, ByVal penEdge As Pen, ByVal penSide As Pen, ByVal chrAxis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single)
        DrawBlank(g, myAP, penEdge, penSide, chrAxis, objSpline.dblMajorDiameterMax, objSpline.dblMinorDiameter, objSpline.dblFaceWidth, 0, 0, sngEW, sngNS, sngScale / objSpline.Inch)
    End Sub

    Private Sub DrawBlank(ByVal g As Graphics, ByVal myAP As AssyPosition, ByVal penEdge As Pen, ByVal penSide As Pen, ByVal chrAxis As Char, ByVal dblDia1 As Double, ByVal dblDia2 As Double, ByVal dblFaceWidth As Double, ByVal dblShaftAngle As Double, ByVal dblCrossShaftAngle As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal dblScale As Double)
        Dim F As New ViewFrame(sngEW, sngNS, dblScale)
        F.SetLocal(0, 0, dblShaftAngle, dblCrossShaftAngle)
        F.SetOffset(myAP.dblX, -myAP.dblY, myAP.dblZ)
        Dim w As Double = dblFaceWidth / 2
        Dim c1() As Double = AxisPoint(chrAxis, 0, 0, -w)
        Dim c2() As Double = AxisPoint(chrAxis, 0, 0, w)
        Dim dblOuter As Double = Max(dblDia1, dblDia2)
        Dim o1() As PointF = CirclePoints(F, chrAxis, dblOuter, c1(0), c1(1), c1(2), 120)
        Dim o2() As PointF = CirclePoints(F, chrAxis, dblOuter, c2(0), c2(1), c2(2), 120)
        DrawClosed(g, penEdge, o1, 0.25)
        DrawClosed(g, penEdge, o2, 0.25)
        DrawBridgeEdges(g, penSide, o1, o2)
        Dim dblInner As Double = Min(dblDia1, dblDia2)
        If dblInner > 0 Then
            DrawClosed(g, penEdge, CirclePoints(F, chrAxis, dblInner, c1(0), c1(1), c1(2), 120), 0.25)
            DrawClosed(g, penEdge, CirclePoints(F, chrAxis, dblInner, c2(0), c2(1), c2(2), 120), 0.25)
        End If
    End Sub

    ''' <summary>
    ''' Hubs of a component on side 1 (-Z) and side 2 (+Z): from the face (half the face width
    ''' off the centre) out by the hub projection, at the hub diameter, with the bore at the hub
    ''' end. (x, y, z) moves the hubs off the position; a hub end is shaded when intShade is not 0
    ''' and it faces the viewer.
    ''' </summary>
    Public Sub DrawHub(ByVal g As Graphics, ByVal objComp As Object, ByVal myAP As AssyPosition, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single, ByVal myPen As Pen, ByVal intShade As Integer)
        ' An external spline is a shaft: it has no hub to draw.
        If Not TypeOf objComp Is HubBore Then Exit Sub
        Dim dblScale As Double = sngScale / objComp.Inch
        Dim w As Double = objComp.dblFaceWidth / 2
        Dim dblBore As Double = objComp.dblBore(objComp)
        Dim F As New ViewFrame(sngEW, sngNS, dblScale)
        F.SetOffset(myAP.dblX + x, -myAP.dblY + y, myAP.dblZ + z)
        For intSide As Integer = 1 To 2
            Dim dblDia As Double = objComp.dblHubDiameterSide(intSide)
            Dim dblProj As Double = objComp.dblHubProjectionSide(intSide)
            If dblDia <= 0 Or dblProj <= 0 Then Continue For
            Dim sgn As Double = If(intSide = 1, -1, 1)
            Dim p1() As PointF = CirclePoints(F, "Z"c, dblDia, 0, 0, sgn * w, 60)
            Dim p2() As PointF = CirclePoints(F, "Z"c, dblDia, 0, 0, sgn * (w + dblProj), 60)
            If intShade <> 0 AndAlso F.DepthOfDirection(0, 0, sgn) < 0 Then
                Using path As New GraphicsPath(FillMode.Alternate)
                    path.AddClosedCurve(p2, 0.25)
                    If dblBore > 0 Then path.AddClosedCurve(CirclePoints(F, "Z"c, dblBore, 0, 0, sgn * (w + dblProj), 60), 0.25)
                    Using br As New SolidBrush(Color.FromArgb(FaceAlpha, myPen.Color))
                        g.FillPath(br, path)
                    End Using
                End Using
            End If
            DrawClosed(g, myPen, p1, 0.25)
            DrawClosed(g, myPen, p2, 0.25)
            DrawBridgeEdges(g, myPen, p1, p2)
            If dblBore > 0 Then DrawClosed(g, myPen, CirclePoints(F, "Z"c, dblBore, 0, 0, sgn * (w + dblProj), 60), 0.25)
        Next
    End Sub

    ''' <summary>
    ''' Line of action of the mesh between the spur at myAP and the spur of its parent position:
    ''' the common tangent of the base circles through the pitch point at the operating pressure
    ''' angle. blnFull draws it between the two base-circle tangent points; otherwise only the
    ''' path of contact between the tip circles is drawn. The page end points are returned.
    ''' </summary>
    Public Sub DrawLineOfAction(ByVal g As Graphics, ByVal myAP As AssyPosition, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single, ByVal blnFull As Boolean, ByRef sngX1 As Single, ByRef sngY1 As Single, ByRef sngX2 As Single, ByRef sngY2 As Single)
        Dim apParent As AssyPosition = myAP.objParentAssyPosition
        If apParent Is Nothing Then Exit Sub
        If Not (TypeOf myAP.objComponent Is Spur AndAlso TypeOf apParent.objComponent Is Spur) Then Exit Sub
        Dim s1 As Object = myAP.objComponent
        Dim s2 As Object = apParent.objComponent
        If s1.External_Internal_Rack = Spur.ExternalInternalRack.Rack Or s2.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then Exit Sub
        ' Everything in inches.
        Dim x1 As Double = myAP.dblX / s1.Inch, y1 As Double = -myAP.dblY / s1.Inch, z As Double = myAP.dblZ / s1.Inch
        Dim x2 As Double = apParent.dblX / s2.Inch, y2 As Double = -apParent.dblY / s2.Inch
        Dim rb1 As Double = s1.dblBaseDiameter / 2 / s1.Inch
        Dim rb2 As Double = s2.dblBaseDiameter / 2 / s2.Inch
        Dim blnInt1 As Boolean = (s1.External_Internal_Rack = Spur.ExternalInternalRack.Internal)
        Dim blnInt2 As Boolean = (s2.External_Internal_Rack = Spur.ExternalInternalRack.Internal)
        Dim ra1 As Double = If(blnInt1, s1.dblMinorDiameter, s1.dblMajorDiameterForLineOfAction) / 2 / s1.Inch
        Dim ra2 As Double = If(blnInt2, s2.dblMinorDiameter, s2.dblMajorDiameterForLineOfAction) / 2 / s2.Inch
        Dim a As Double = Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
        If a <= 0 Then Exit Sub
        Dim ux As Double = (x2 - x1) / a, uy As Double = (y2 - y1) / a
        Dim dblCos As Double
        If blnInt1 Or blnInt2 Then
            dblCos = Abs(rb2 - rb1) / a
        Else
            dblCos = (rb1 + rb2) / a
        End If
        If dblCos > 1 Then Exit Sub
        Dim dblAlpha As Double = Acos(dblCos)
        ' Pitch point on the centre line.
        Dim px, py As Double
        If blnInt1 Or blnInt2 Then
            Dim rIn As Double = If(blnInt1, rb2, rb1)
            Dim rOut As Double = If(blnInt1, rb1, rb2)
            Dim dblRp As Double = rOut * a / Abs(rOut - rIn)
            If blnInt1 Then
                px = x1 + ux * dblRp : py = y1 + uy * dblRp
            Else
                px = x2 - ux * dblRp : py = y2 - uy * dblRp
            End If
        Else
            px = x1 + ux * a * rb1 / (rb1 + rb2) : py = y1 + uy * a * rb1 / (rb1 + rb2)
        End If
        ' Direction of the line: the common tangent (normal to the centre line) turned by the
        ' operating pressure angle.
        Dim tx As Double = -uy, ty As Double = ux
        Dim dx As Double = tx * Cos(dblAlpha) + ux * Sin(dblAlpha)
        Dim dy As Double = ty * Cos(dblAlpha) + uy * Sin(dblAlpha)
        Dim t1 As Double = (x1 - px) * dx + (y1 - py) * dy
        Dim t2 As Double = (x2 - px) * dx + (y2 - py) * dy
        Dim tA As Double = t1, tB As Double = t2
        If Not blnFull Then
            Dim sg As Double = Sign(t2 - t1)
            Dim e1 As Double = t1 + sg * Sqrt(Max(0, ra1 ^ 2 - rb1 ^ 2))
            Dim e2 As Double = t2 - sg * Sqrt(Max(0, ra2 ^ 2 - rb2 ^ 2))
            tA = e2 : tB = e1
            If sg * (tA - t1) < 0 Then tA = t1
            If sg * (tB - t2) > 0 Then tB = t2
        End If
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        Dim pA As PointF = F.Map(px + dx * tA, py + dy * tA, z)
        Dim pB As PointF = F.Map(px + dx * tB, py + dy * tB, z)
        Using myPen As New Pen(Color.Red, 1 / g.DpiX)
            g.DrawLine(myPen, pA, pB)
        End Using
        sngX1 = pA.X : sngY1 = pA.Y
        sngX2 = pB.X : sngY2 = pB.Y
    End Sub

    ''' <summary>
    ''' Rack body and tooth lines. The body spans x from xTip to xBack, y from yStart over
    ''' dblLength and the face width from zFace1 to zFace2 (local, about chrAxis). One line per
    ''' tooth runs on the pitch line across the face width, slanted by the helix angle for the
    ''' given hand and crossing the tooth centre at zPitch. The rack is turned by sngMateAngle
    ''' degrees and moved by (X, Y, Z).
    ''' </summary>
    Public Sub DrawRack3dRev2(ByVal g As Graphics, ByVal penBody As Pen, ByVal penTeeth As Pen, ByVal chrAxis As Char, ByVal zFace1 As Single, ByVal zFace2 As Single, ByVal xBack As Double, ByVal dblLength As Double, ByVal xTip As Double, ByVal yStart As Double, ByVal zPitch As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal intTeeth As Short, ByVal dblPitchLineX As Double, ByVal dblCirclePitch As Double, ByVal dblHelixAngle As Double, ByVal myHand As HelixDirection, ByVal sngMateAngle As Single, ByVal sngScale As Single)
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetLocal(sngMateAngle * PI / 180, 0, 0, 0)
        F.SetOffset(X, Y, Z)
        Dim xs() As Double = {xTip, xBack, xBack, xTip}
        Dim ys() As Double = {yStart, yStart, yStart + dblLength, yStart + dblLength}
        Dim f1(3), f2(3) As PointF
        For i As Integer = 0 To 3
            Dim p() As Double = AxisPoint(chrAxis, xs(i), ys(i), zFace1)
            f1(i) = F.Map(p(0), p(1), p(2))
            p = AxisPoint(chrAxis, xs(i), ys(i), zFace2)
            f2(i) = F.Map(p(0), p(1), p(2))
        Next
        g.DrawPolygon(penBody, f1)
        g.DrawPolygon(penBody, f2)
        For i As Integer = 0 To 3
            g.DrawLine(penBody, f1(i), f2(i))
        Next
        Dim dblTan As Double = Tan(dblHelixAngle * PI / 180)
        If myHand = HelixDirection.Left_Hand Then dblTan = -dblTan
        Dim zc As Double = zPitch - Z
        For i As Integer = 0 To intTeeth - 1
            Dim yc As Double = yStart + dblCirclePitch / 2 + i * dblCirclePitch
            Dim pa() As Double = AxisPoint(chrAxis, dblPitchLineX, yc + (zFace1 - zc) * dblTan, zFace1)
            Dim pb() As Double = AxisPoint(chrAxis, dblPitchLineX, yc + (zFace2 - zc) * dblTan, zFace2)
            g.DrawLine(penTeeth, F.Map(pa(0), pa(1), pa(2)), F.Map(pb(0), pb(1), pb(2)))
        Next
    End Sub

    ''' <summary>
    ''' X, Y and Z axes of length dblLength (page inches) at the model point (x, y, z) in inches.
    ''' </summary>
    Public Sub DrawXYZTriad(ByVal g As Graphics, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal dblLength As Double, ByVal sngScale As Single)
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        ' Model Y points up; the page Y points down.
        Dim o As PointF = F.Map(x, -y, z)
        Dim U As New ViewFrame(sngEW, sngNS, dblLength)
        Dim dirs()() As Double = {New Double() {1, 0, 0}, New Double() {0, -1, 0}, New Double() {0, 0, 1}}
        Dim cols() As Color = {Color.Red, Color.Green, Color.Blue}
        Dim names() As String = {"X", "Y", "Z"}
        Using myFont As New Font(FontFamily.GenericSansSerif, 7.0F)
            For i As Integer = 0 To 2
                Dim d As PointF = U.Map(dirs(i)(0), dirs(i)(1), dirs(i)(2))
                Dim e As New PointF(o.X + d.X, o.Y + d.Y)
                Using myPen As New Pen(cols(i), 1 / g.DpiX), br As New SolidBrush(cols(i))
                    g.DrawLine(myPen, o, e)
                    g.DrawString(names(i), myFont, br, e)
                End Using
            Next
        End Using
    End Sub

#End Region

End Module
