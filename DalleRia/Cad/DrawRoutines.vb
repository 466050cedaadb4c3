Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Math

''' <summary>
''' Wire-frame drawing on the graphics screen. The Graphics handed in is in inch page units with
''' its origin at the screen centre. A model point (x, y, z), y already pointing down the screen,
''' is turned by the view angles (sngEW about the screen's vertical axis, then sngNS about its
''' horizontal axis, both in degrees) and multiplied by the scale (inches per model unit).
''' Local geometry is first turned about its own Z axis by the rotation (the program's sense:
''' x' = x cos + y sin, y' = -x sin + y cos), tilted about X, turned by the shaft angle about Y and
''' by the cross-shaft angle about X (degrees), and then moved by the offset (X, Y, Z).
''' </summary>
Public Module DrawRoutines

    ' Alpha of a shaded face.
    Private Const FaceAlpha As Integer = 48

    ''' <summary>
    ''' Local-to-screen mapping of one call.
    ''' </summary>
    Private Class ViewFrame
        Public L(2, 2) As Double
        Public P(2, 2) As Double
        Public OX, OY, OZ As Double
        Public Scale As Double

        Public Sub New(ByVal sngEW As Double, ByVal sngNS As Double, ByVal dblScale As Double)
            Scale = dblScale
            P = ViewMatrix(sngEW, sngNS)
            L = Identity()
        End Sub

        ''' <summary>
        ''' Local rotation: about Z by dblRotRad, then about X by dblTilt, about Y by dblShaft and
        ''' about X by dblCross (degrees).
        ''' </summary>
        Public Sub SetLocal(ByVal dblRotRad As Double, ByVal dblTilt As Double, ByVal dblShaft As Double, ByVal dblCross As Double)
            Dim c As Double = Cos(dblRotRad), s As Double = Sin(dblRotRad)
            Dim Rz(,) As Double = {{c, s, 0}, {-s, c, 0}, {0, 0, 1}}
            L = Mult(RotX(dblCross), Mult(RotY(dblShaft), Mult(RotX(dblTilt), Rz)))
        End Sub

        Public Sub SetOffset(ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
            OX = X : OY = Y : OZ = Z
        End Sub

        ''' <summary>
        ''' View coordinates (x, y on the page before scaling, z into the screen).
        ''' </summary>
        Public Function ToView(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double()
            Dim wx As Double = L(0, 0) * x + L(0, 1) * y + L(0, 2) * z + OX
            Dim wy As Double = L(1, 0) * x + L(1, 1) * y + L(1, 2) * z + OY
            Dim wz As Double = L(2, 0) * x + L(2, 1) * y + L(2, 2) * z + OZ
            Return New Double() {P(0, 0) * wx + P(0, 1) * wy + P(0, 2) * wz,
                                 P(1, 0) * wx + P(1, 1) * wy + P(1, 2) * wz,
                                 P(2, 0) * wx + P(2, 1) * wy + P(2, 2) * wz}
        End Function

        Public Function Map(ByVal x As Double, ByVal y As Double, ByVal z As Double) As PointF
            Dim v() As Double = ToView(x, y, z)
            Return New PointF(CSng(v(0) * Scale), CSng(v(1) * Scale))
        End Function

        ''' <summary>
        ''' Depth (into the screen) of a local direction.
        ''' </summary>
        Public Function DepthOfDirection(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
            Dim wx As Double = L(0, 0) * x + L(0, 1) * y + L(0, 2) * z
            Dim wy As Double = L(1, 0) * x + L(1, 1) * y + L(1, 2) * z
            Dim wz As Double = L(2, 0) * x + L(2, 1) * y + L(2, 2) * z
            Return P(2, 0) * wx + P(2, 1) * wy + P(2, 2) * wz
        End Function
    End Class

    Private Function Identity() As Double(,)
        Return New Double(,) {{1, 0, 0}, {0, 1, 0}, {0, 0, 1}}
    End Function

    Private Function RotX(ByVal dblDeg As Double) As Double(,)
        Dim a As Double = dblDeg * PI / 180
        Return New Double(,) {{1, 0, 0}, {0, Cos(a), -Sin(a)}, {0, Sin(a), Cos(a)}}
    End Function

    Private Function RotY(ByVal dblDeg As Double) As Double(,)
        Dim a As Double = dblDeg * PI / 180
        Return New Double(,) {{Cos(a), 0, Sin(a)}, {0, 1, 0}, {-Sin(a), 0, Cos(a)}}
    End Function

    Private Function Mult(ByVal A(,) As Double, ByVal B(,) As Double) As Double(,)
        Dim C(2, 2) As Double
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                C(i, j) = A(i, 0) * B(0, j) + A(i, 1) * B(1, j) + A(i, 2) * B(2, j)
            Next
        Next
        Return C
    End Function

    ''' <summary>
    ''' Turn by sngEW about the vertical axis, then by sngNS about the horizontal axis.
    ''' </summary>
    Private Function ViewMatrix(ByVal sngEW As Double, ByVal sngNS As Double) As Double(,)
        Return Mult(RotX(-sngNS), RotY(sngEW))
    End Function

    ''' <summary>
    ''' Local point of the in-plane coordinates (u, v) and the axial coordinate w, for the axis
    ''' named by chrAxis (X, Y or Z).
    ''' </summary>
    Private Function AxisPoint(ByVal chrAxis As Char, ByVal u As Double, ByVal v As Double, ByVal w As Double) As Double()
        Select Case Char.ToUpper(chrAxis)
            Case "X"c
                Return New Double() {w, u, v}
            Case "Y"c
                Return New Double() {v, w, u}
            Case Else
                Return New Double() {u, v, w}
        End Select
    End Function

    Private Function CirclePoints(ByVal F As ViewFrame, ByVal chrAxis As Char, ByVal dblDia As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal intSegments As Integer) As PointF()
        If intSegments < 3 Then intSegments = 3
        Dim pts(intSegments - 1) As PointF
        For i As Integer = 0 To intSegments - 1
            Dim t As Double = 2 * PI * i / intSegments
            Dim p() As Double = AxisPoint(chrAxis, dblDia / 2 * Cos(t), dblDia / 2 * Sin(t), 0)
            pts(i) = F.Map(p(0) + x, p(1) + y, p(2) + z)
        Next
        Return pts
    End Function

    Private Sub DrawClosed(ByVal g As Graphics, ByVal myPen As Pen, ByVal pts() As PointF, ByVal sngTension As Single)
        If pts Is Nothing OrElse pts.Length < 2 Then Exit Sub
        If pts.Length = 2 Then
            g.DrawLine(myPen, pts(0), pts(1))
        Else
            Using path As New GraphicsPath(FillMode.Alternate)
                path.AddClosedCurve(pts, sngTension)
                g.DrawPath(myPen, path)
            End Using
        End If
    End Sub

    Private Sub FillClosed(ByVal g As Graphics, ByVal myPen As Pen, ByVal pts() As PointF, ByVal sngTension As Single)
        If pts Is Nothing OrElse pts.Length < 3 Then Exit Sub
        Using br As New SolidBrush(Color.FromArgb(FaceAlpha, myPen.Color))
            g.FillClosedCurve(br, pts, FillMode.Alternate, sngTension)
        End Using
    End Sub

    ''' <summary>
    ''' Lines of the 2-D convex hull that join a point of set A to a point of set B: the
    ''' silhouette edges of the solid spanned by two outlines.
    ''' </summary>
    Private Sub DrawBridgeEdges(ByVal g As Graphics, ByVal myPen As Pen, ByVal A() As PointF, ByVal B() As PointF)
        Dim n As Integer = A.Length + B.Length
        If A.Length = 0 Or B.Length = 0 Then Exit Sub
        Dim pts(n - 1) As PointF
        Dim owner(n - 1) As Integer
        For i As Integer = 0 To A.Length - 1
            pts(i) = A(i) : owner(i) = 0
        Next
        For i As Integer = 0 To B.Length - 1
            pts(A.Length + i) = B(i) : owner(A.Length + i) = 1
        Next
        Dim idx() As Integer = Enumerable.Range(0, n).OrderBy(Function(k) pts(k).X).ThenBy(Function(k) pts(k).Y).ToArray()
        Dim hull As New List(Of Integer)
        For pass As Integer = 0 To 1
            Dim start As Integer = hull.Count
            Dim seq As IEnumerable(Of Integer) = If(pass = 0, idx, idx.Reverse())
            For Each k As Integer In seq
                While hull.Count >= start + 2 AndAlso Cross(pts(hull(hull.Count - 2)), pts(hull(hull.Count - 1)), pts(k)) <= 0
                    hull.RemoveAt(hull.Count - 1)
                End While
                hull.Add(k)
            Next
            hull.RemoveAt(hull.Count - 1)
        Next
        For i As Integer = 0 To hull.Count - 1
            Dim k1 As Integer = hull(i)
            Dim k2 As Integer = hull((i + 1) Mod hull.Count)
            If owner(k1) <> owner(k2) Then g.DrawLine(myPen, pts(k1), pts(k2))
        Next
    End Sub

    Private Function Cross(ByVal o As PointF, ByVal a As PointF, ByVal b As PointF) As Double
        Return CDbl(a.X - o.X) * (b.Y - o.Y) - CDbl(a.Y - o.Y) * (b.X - o.X)
    End Function

    Private Sub DrawPolyline3d(ByVal g As Graphics, ByVal myPen As Pen, ByVal F As ViewFrame, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal intSegments As Integer)
        If intSegments < 1 Then intSegments = 1
        Dim pts(intSegments) As PointF
        For i As Integer = 0 To intSegments
            Dim t As Double = i / intSegments
            pts(i) = F.Map(x1 + (x2 - x1) * t, y1 + (y2 - y1) * t, z1 + (z2 - z1) * t)
        Next
        g.DrawLines(myPen, pts)
    End Sub

#Region " Points "

    ''' <summary>
    ''' Appends (x, y) times sngScale to pts.
    ''' </summary>
    Public Sub AddPoint(ByRef pts() As PointF, ByVal x As Double, ByVal y As Double, ByVal sngScale As Single)
        Dim n As Integer = 0
        If pts IsNot Nothing Then n = pts.Length
        ReDim Preserve pts(n)
        pts(n) = New PointF(CSng(x * sngScale), CSng(y * sngScale))
    End Sub

    ''' <summary>
    ''' Turns (x, y) about (xc, yc) by dblDeg degrees clockwise, in place.
    ''' </summary>
    Public Sub RotatePointDBL(ByRef x As Double, ByRef y As Double, ByVal xc As Double, ByVal yc As Double, ByVal dblDeg As Double)
        Dim a As Double = dblDeg * PI / 180
        Dim dx As Double = x - xc, dy As Double = y - yc
        x = xc + dx * Cos(a) + dy * Sin(a)
        y = yc - dx * Sin(a) + dy * Cos(a)
    End Sub

    ''' <summary>
    ''' Puts the view coordinates of the model point (x, y, z) into x and y. intDirection = -1
    ''' takes a view point (x, y at depth z) back to model coordinates instead.
    ''' </summary>
    Public Sub RotatePoint3d(ByRef x As Single, ByRef y As Single, ByVal z As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal intDirection As Integer)
        Dim M(,) As Double = ViewMatrix(sngEW, sngNS)
        Dim rx, ry As Double
        If intDirection < 0 Then
            ' The inverse of a rotation is its transpose.
            rx = M(0, 0) * x + M(1, 0) * y + M(2, 0) * z
            ry = M(0, 1) * x + M(1, 1) * y + M(2, 1) * z
        Else
            rx = M(0, 0) * x + M(0, 1) * y + M(0, 2) * z
            ry = M(1, 0) * x + M(1, 1) * y + M(1, 2) * z
        End If
        x = CSng(rx)
        y = CSng(ry)
    End Sub

    ''' <summary>
    ''' Curve through the page points with the given tension.
    ''' </summary>
    Public Sub DrawCurveCI(ByVal g As Graphics, ByVal myPen As Pen, ByVal pts() As PointF, ByVal dblTension As Double)
        If pts Is Nothing OrElse pts.Length < 2 Then Exit Sub
        g.DrawCurve(myPen, pts, CSng(dblTension))
    End Sub

#End Region

#Region " Lines and arcs "

    ''' <summary>
    ''' Line from (x1, y1, z1) to (x2, y2, z2), turned by sngRotRad about the local Z axis and moved
    ''' by (X, Y, Z); drawn in intSegments pieces.
    ''' </summary>
    Public Sub DrawLine3dRev1(ByVal g As Graphics, ByVal myPen As Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngRotRad As Single, ByVal sngScale As Single, ByVal intSegments As Integer)
        DrawLine3dRev2(g, myPen, x1, y1, z1, x2, y2, z2, 0, 0, X, Y, Z, sngEW, sngNS, sngRotRad, sngScale, intSegments)
    End Sub

    ''' <summary>
    ''' As DrawLine3dRev1, with a tilt about X and a shaft angle about Y (degrees).
    ''' </summary>
    Public Sub DrawLine3dRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal dblTilt As Double, ByVal dblShaftAngle As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngRotRad As Single, ByVal sngScale As Single, ByVal intSegments As Integer)
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetLocal(sngRotRad, dblTilt, dblShaftAngle, 0)
        F.SetOffset(X, Y, Z)
        DrawPolyline3d(g, myPen, F, x1, y1, z1, x2, y2, z2, intSegments)
    End Sub

    ''' <summary>
    ''' Arc from (xs, ys) to (xe, ye) about (xc, yc) in the plane normal to chrAxis, turned by
    ''' sngRotDeg degrees about that axis and moved by (X, Y, Z). intDirection = 1 runs with rising
    ''' angle from start to end, -1 with falling angle. intSegments pieces (at least 2).
    ''' </summary>
    Public Sub DrawArc3dByCSE(ByVal g As Graphics, ByVal myPen As Pen, ByVal chrAxis As Char, ByVal xs As Double, ByVal ys As Double, ByVal xe As Double, ByVal ye As Double, ByVal xc As Double, ByVal yc As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngRotDeg As Single, ByVal intSegments As Integer, ByVal sngScale As Single, ByVal intDirection As Integer)
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetLocal(sngRotDeg * PI / 180, 0, 0, 0)
        F.SetOffset(X, Y, Z)
        Dim r As Double = Sqrt((xs - xc) ^ 2 + (ys - yc) ^ 2)
        Dim a1 As Double = Atan2(ys - yc, xs - xc)
        Dim a2 As Double = Atan2(ye - yc, xe - xc)
        Dim sweep As Double = a2 - a1
        If intDirection < 0 Then
            If sweep > 0 Then sweep -= 2 * PI
        Else
            If sweep < 0 Then sweep += 2 * PI
        End If
        If intSegments < 2 Then intSegments = 2
        Dim pts(intSegments) As PointF
        For i As Integer = 0 To intSegments
            Dim a As Double = a1 + sweep * i / intSegments
            Dim p() As Double = AxisPoint(chrAxis, xc + r * Cos(a), yc + r * Sin(a), 0)
            pts(i) = F.Map(p(0), p(1), p(2))
        Next
        g.DrawLines(myPen, pts)
    End Sub

    ''' <summary>
    ''' Polyline through the flat x, y list db (a check curve such as the mating tip's
    ''' trochoid), limited to the circle of diameter dblDiameter when that is not 0, mirrored in
    ''' y when blnMirror. The projected points are returned in pts.
    ''' </summary>
    Public Sub DrawSpline2D(ByVal g As Graphics, ByVal myPen As Pen, ByVal db() As Double, ByVal dblDiameter As Double, ByVal x As Double, ByVal y As Double, ByVal dblShaftAngle As Double, ByVal sngPositionAngle As Double, ByVal z As Double, ByVal dblTilt As Double, ByVal X0 As Double, ByVal Y0 As Double, ByVal Z0 As Double, ByVal sngRotRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single, ByVal sngTension As Single, ByRef pts() As PointF, ByVal blnMirror As Boolean)
        pts = New PointF() {}
        If db Is Nothing OrElse db.Length < 4 Then Exit Sub
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetLocal(sngRotRad + sngPositionAngle * PI / 180, dblTilt, dblShaftAngle, 0)
        F.SetOffset(X0, Y0, Z0)
        Dim lst As New List(Of PointF)
        Dim sgn As Double = If(blnMirror, -1, 1)
        For k As Integer = 0 To db.Length - 2 Step 2
            Dim px As Double = db(k) + x
            Dim py As Double = sgn * db(k + 1) + y
            If dblDiameter > 0 AndAlso Sqrt(px * px + py * py) > dblDiameter / 2 Then Continue For
            lst.Add(F.Map(px, py, z))
        Next
        pts = lst.ToArray
        If pts.Length > 1 Then g.DrawCurve(myPen, pts, sngTension)
    End Sub

#End Region

#Region " Circles, ellipses and faces "

    ''' <summary>
    ''' Circle of diameter dblDia about the Z axis at (x, y, z), intSegments points, starting at
    ''' sngRotRad. Filled when blnFill; when intShade is not 0 it is filled only while its +Z side
    ''' faces the viewer.
    ''' </summary>
    Public Sub DrawCircle3d(ByVal g As Graphics, ByVal myPen As Pen, ByVal dblDia As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal sngRotRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal intSegments As Integer, ByVal sngScale As Single, ByVal sngTension As Single, ByVal blnFill As Boolean, ByVal intShade As Integer)
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetLocal(sngRotRad, 0, 0, 0)
        F.SetOffset(x, y, z)
        Dim pts() As PointF = CirclePoints(F, "Z"c, dblDia, 0, 0, 0, intSegments)
        If blnFill Or (intShade <> 0 AndAlso F.DepthOfDirection(0, 0, 1) < 0) Then FillClosed(g, myPen, pts, sngTension)
        DrawClosed(g, myPen, pts, sngTension)
    End Sub

    ''' <summary>
    ''' Circle of diameter dblDia at the local point (x, y, z), tilted about X and turned by the
    ''' shaft angle about Y (degrees), turned by sngRotRad about the part axis and moved by
    ''' (X, Y, Z). The page points are returned in pts.
    ''' </summary>
    Public Sub DrawCircle3dRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal dblDia As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal dblTilt As Double, ByVal dblShaftAngle As Double, ByVal X0 As Double, ByVal Y0 As Double, ByVal Z0 As Double, ByVal sngRotRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal intSegments As Integer, ByVal sngScale As Single, ByVal sngTension As Single, ByRef pts() As PointF)
        DrawCircle3dRev3(g, myPen, dblDia, x, y, z, dblTilt, dblShaftAngle, X0, Y0, Z0, sngRotRad, 0, sngEW, sngNS, intSegments, sngScale, sngTension, pts)
    End Sub

    ''' <summary>
    ''' As DrawCircle3dRev2, with the cross-shaft angle (degrees, about X).
    ''' </summary>
    Public Sub DrawCircle3dRev3(ByVal g As Graphics, ByVal myPen As Pen, ByVal dblDia As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal dblTilt As Double, ByVal dblShaftAngle As Double, ByVal X0 As Double, ByVal Y0 As Double, ByVal Z0 As Double, ByVal sngRotRad As Single, ByVal dblCrossShaftAngle As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal intSegments As Integer, ByVal sngScale As Single, ByVal sngTension As Single, ByRef pts() As PointF)
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetLocal(sngRotRad, dblTilt, dblShaftAngle, dblCrossShaftAngle)
        F.SetOffset(X0, Y0, Z0)
        pts = CirclePoints(F, "Z"c, dblDia, x, y, z, intSegments)
        DrawClosed(g, myPen, pts, sngTension)
    End Sub

    ''' <summary>
    ''' Measuring pin seen in the transverse plane: an ellipse at (x, y, z) whose radial half-axis
    ''' is dblDia / 2 and whose tangential half-axis is dblDia / 2 / cos(helix angle). The frame is
    ''' as in DrawCircle3dRev2; the page points are returned in pts.
    ''' </summary>
    Public Sub DrawEllipse3dRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal dblDia As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal dblHelixAngle As Double, ByVal dblTilt As Double, ByVal dblShaftAngle As Double, ByVal X0 As Double, ByVal Y0 As Double, ByVal Z0 As Double, ByVal sngRotRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal intSegments As Integer, ByVal sngScale As Single, ByVal sngTension As Single, ByRef pts() As PointF)
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetLocal(sngRotRad, dblTilt, dblShaftAngle, 0)
        F.SetOffset(X0, Y0, Z0)
        Dim a As Double = dblDia / 2
        Dim b As Double = dblDia / 2 / Cos(dblHelixAngle * PI / 180)
        Dim r As Double = Sqrt(x * x + y * y)
        Dim ux As Double = 1, uy As Double = 0
        If r > 0 Then ux = x / r : uy = y / r
        If intSegments < 3 Then intSegments = 3
        ReDim pts(intSegments - 1)
        For i As Integer = 0 To intSegments - 1
            Dim t As Double = 2 * PI * i / intSegments
            Dim dr As Double = a * Cos(t), dt As Double = b * Sin(t)
            pts(i) = F.Map(x + dr * ux - dt * uy, y + dr * uy + dt * ux, z)
        Next
        DrawClosed(g, myPen, pts, sngTension)
    End Sub

    ''' <summary>
    ''' Annular face between dblInnerDia at zInner and dblOuterDia at zOuter (local, centred at
    ''' (x, y)). blnFacesNegZ tells which way the face looks: -Z when True, +Z when False. Filled
    ''' when blnFill, or when intShade is not 0 and the face looks at the viewer.
    ''' </summary>
    Public Sub DrawRingFace3dRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal dblInnerDia As Double, ByVal dblOuterDia As Double, ByVal x As Double, ByVal y As Double, ByVal zInner As Double, ByVal zOuter As Double, ByVal blnFacesNegZ As Boolean, ByVal dblTilt As Double, ByVal dblShaftAngle As Double, ByVal X0 As Double, ByVal Y0 As Double, ByVal Z0 As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal intSegments As Integer, ByVal sngScale As Single, ByVal sngTension As Single, ByVal blnFill As Boolean, ByVal intShade As Integer)
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetLocal(0, dblTilt, dblShaftAngle, 0)
        F.SetOffset(X0, Y0, Z0)
        Dim ptsIn() As PointF = CirclePoints(F, "Z"c, dblInnerDia, x, y, zInner, intSegments)
        Dim ptsOut() As PointF = CirclePoints(F, "Z"c, dblOuterDia, x, y, zOuter, intSegments)
        Dim dblNormal As Double = If(blnFacesNegZ, -1, 1)
        If blnFill Or (intShade <> 0 AndAlso F.DepthOfDirection(0, 0, dblNormal) < 0) Then
            Using path As New GraphicsPath(FillMode.Alternate)
                path.AddClosedCurve(ptsOut, sngTension)
                If dblInnerDia > 0 Then path.AddClosedCurve(ptsIn, sngTension)
                Using br As New SolidBrush(Color.FromArgb(FaceAlpha, myPen.Color))
                    g.FillPath(br, path)
                End Using
            End Using
        End If
        If dblInnerDia > 0 Then DrawClosed(g, myPen, ptsIn, sngTension)
        DrawClosed(g, myPen, ptsOut, sngTension)
    End Sub

#End Region

#Region " Cylinders "

    ''' <summary>
    ''' Silhouette edges of the cylinder or cone between the circle dblDia1 at local z1 and the
    ''' circle dblDia2 at local z2 on the axis chrAxis, moved by (X, Y, Z) and turned by sngRotRad.
    ''' </summary>
    Public Sub DrawCylinderEdges(ByVal g As Graphics, ByVal myPen As Pen, ByVal chrAxis As Char, ByVal dblDia1 As Double, ByVal z1 As Double, ByVal dblDia2 As Double, ByVal z2 As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngRotRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single)
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetLocal(sngRotRad, 0, 0, 0)
        F.SetOffset(X, Y, Z)
        Dim c1() As Double = AxisPoint(chrAxis, 0, 0, z1)
        Dim c2() As Double = AxisPoint(chrAxis, 0, 0, z2)
        DrawBridgeEdges(g, myPen, CirclePoints(F, chrAxis, dblDia1, c1(0), c1(1), c1(2), 120), CirclePoints(F, chrAxis, dblDia2, c2(0), c2(1), c2(2), 120))
    End Sub

    ''' <summary>
    ''' Silhouette edges between the circle dblDia1 centred at (x1, y1, z1) and the circle dblDia2
    ''' centred at (x2, y2, z2), both normal to chrAxis, tilted about X and turned by the shaft
    ''' angle about Y (degrees), and moved by (X, Y, Z).
    ''' </summary>
    Public Sub DrawCylinderEdgesRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal chrAxis As Char, ByVal dblDia1 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal dblDia2 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal dblTilt As Double, ByVal dblShaftAngle As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single)
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetLocal(0, dblTilt, dblShaftAngle, 0)
        F.SetOffset(X, Y, Z)
        DrawBridgeEdges(g, myPen, CirclePoints(F, chrAxis, dblDia1, x1, y1, z1, 120), CirclePoints(F, chrAxis, dblDia2, x2, y2, z2, 120))
    End Sub

    ''' <summary>
    ''' Pitch lines: one line per tooth on the cylinder of diameter dblDia from z1 to z2, turned by
    ''' sngRotRad, slanted by the helix angle (degrees) for the given hand. blnNearSideOnly keeps
    ''' the lines on the half facing the viewer; blnEndCircles adds the pitch circles at z1 and z2.
    ''' </summary>
    Public Sub DrawPitchLines(ByVal g As Graphics, ByVal myPen As Pen, ByVal dblDia As Double, ByVal z1 As Double, ByVal z2 As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal dblHelixAngle As Double, ByVal myHand As HelixDirection, ByVal intTeeth As Integer, ByVal sngRotRad As Single, ByVal blnNearSideOnly As Boolean, ByVal blnEndCircles As Boolean, ByVal sngScale As Single)
        If intTeeth < 1 Or dblDia <= 0 Then Exit Sub
        Dim F As New ViewFrame(sngEW, sngNS, sngScale)
        F.SetOffset(X, Y, Z)
        Dim r As Double = dblDia / 2
        Dim dblTwist As Double = (z2 - z1) * Tan(dblHelixAngle * PI / 180) / r
        If myHand = HelixDirection.Left_Hand Then dblTwist = -dblTwist
        Dim intSeg As Integer = If(dblTwist = 0, 1, 12)
        For i As Integer = 0 To intTeeth - 1
            Dim a As Double = 2 * PI * i / intTeeth + sngRotRad
            Dim pts(intSeg) As PointF
            Dim blnNear As Boolean = True
            For k As Integer = 0 To intSeg
                Dim t As Double = k / intSeg
                Dim am As Double = a + dblTwist * t
                ' The program turns by x cos + y sin, so the point at angle am is (cos, -sin).
                pts(k) = F.Map(r * Cos(am), -r * Sin(am), z1 + (z2 - z1) * t)
                If k = intSeg \ 2 Then blnNear = F.DepthOfDirection(Cos(am), -Sin(am), 0) <= 0
            Next
            If blnNearSideOnly And Not blnNear Then Continue For
            g.DrawLines(myPen, pts)
        Next
        If blnEndCircles Then
            DrawClosed(g, myPen, CirclePoints(F, "Z"c, dblDia, 0, 0, z1, 60), 0.25)
            DrawClosed(g, myPen, CirclePoints(F, "Z"c, dblDia, 0, 0, z2, 60), 0.25)
        End If
    End Sub

#End Region

End Module
