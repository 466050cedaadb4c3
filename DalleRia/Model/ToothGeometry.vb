Option Explicit On

Imports System.Math

''' <summary>
''' Tooth outline generators for Spur, SplineInternal and SplineExternal. An outline is a flat
''' x, y list of one tooth space centred on the +X axis: it starts at the tip circle on the −Y
''' flank, runs down that flank and its root fillet to the middle of the root (the middle point of
''' the list, y = 0) and back up the mirrored flank to the tip circle on +Y (internal teeth run
''' the other way round, except in the sizing outline, blnDense). The point count is therefore odd. Racks and face gears get the five-point rack layout instead (root corner,
''' pitch point, tip-round centre, tip-round start, tip corner; pitch line at x = 0, tip towards −x).
''' </summary>
Public Module ToothGeometry

    Private Structure ToothData
        Dim z As Integer
        Dim rp As Double        ' pitch radius
        Dim rb As Double        ' base radius
        Dim alpha As Double     ' transverse pressure angle, rad
        Dim s As Double         ' tooth thickness at the pitch circle (of the internal teeth for internal parts)
        Dim rTip As Double      ' tip circle: outside radius (external), inner radius (internal)
        Dim rRoot As Double     ' root circle: inner radius (external), outer radius (internal)
        Dim rho As Double       ' root fillet radius
        Dim internal As Boolean
        Dim fullFillet As Boolean
    End Structure

    ''' <summary>Points per involute flank for the current Options.Involute_Precision.</summary>
    Private Function FlankPoints(ByVal blnDense As Boolean, ByVal blnPreview As Boolean) As Integer
        Dim n As Integer = 15
        Try
            Select Case Default1.objOptions.Involute_Precision
                Case Options.InvolutePrecision.Very_High : n = 40
                Case Options.InvolutePrecision.High : n = 25
                Case Options.InvolutePrecision.Medium : n = 15
                Case Options.InvolutePrecision.Low : n = 8
            End Select
        Catch ex As Exception
            n = 15
        End Try
        If blnPreview Then n = Min(n, 12)
        If blnDense Then n = Max(n, 40)
        Return n
    End Function

    ''' <summary>
    ''' Fills db with the outline of one tooth space of obj (Spur, SplineInternal or SplineExternal;
    ''' anything else gives an empty array).
    ''' blnDense asks for a fine fillet and the reversed order SpurSizing reads (sizing), sngRotate
    ''' turns the result by that many degrees,
    ''' dblFlankOffset thins every flank by that arc length (crowning sections), blnMinimum uses the
    ''' minimum tooth thickness, blnGenerated makes the root fillet the trochoid a rack cutter leaves
    ''' (otherwise a circular fillet), blnPreview keeps the point count low for the screen.
    ''' </summary>
    Public Sub CreateToothArray(ByVal obj As Object, ByRef db() As Double, ByVal blnDense As Boolean, ByVal sngRotate As Single,
                                ByVal dblFlankOffset As Double, ByVal blnMinimum As Boolean, ByVal blnGenerated As Boolean,
                                ByVal blnPreview As Boolean)
        Dim T As New ToothData
        If TypeOf obj Is Spur Then
            Dim S As Spur = CType(obj, Spur)
            If S.External_Internal_Rack = Spur.ExternalInternalRack.Rack Or S.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                db = RackArray(S, blnMinimum, dblFlankOffset)
                RotateArray(db, sngRotate)
                Exit Sub
            End If
            T.z = S.intNumberOfTeeth
            T.rp = S.dblPitchDiameter / 2
            T.rb = S.dblBaseDiameter / 2
            T.alpha = S.dblPressureAngle * Formulas.Deg2Rad
            If blnMinimum Then T.s = S.dblToothThicknessMinimum Else T.s = S.dblToothThickness
            T.internal = (S.External_Internal_Rack = Spur.ExternalInternalRack.Internal)
            If T.internal Then
                T.rTip = S.dblMinorDiameter / 2
                T.rRoot = S.dblMajorDiameter / 2
            Else
                T.rTip = S.dblMajorDiameter / 2
                T.rRoot = S.dblMinorDiameter / 2
            End If
            T.rho = S.dblFilletRadius
            T.fullFillet = (S.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius)
        ElseIf TypeOf obj Is SplineInternal Then
            Dim SI As SplineInternal = CType(obj, SplineInternal)
            T.z = SI.intNumberOfTeeth
            T.rp = SI.dblPitchDiameter / 2
            T.rb = SI.dblBaseDiameter / 2
            T.alpha = SI.dblPressureAngle * Formulas.Deg2Rad
            ' Max material is the smallest space; blnMinimum asks for the thinnest internal tooth.
            If blnMinimum Then
                T.s = SI.dblCirclePitch - SI.dblMaxActualSpaceWidth
            Else
                T.s = SI.dblCirclePitch - SI.dblMinActualSpaceWidth
            End If
            T.internal = True
            T.rTip = SI.dblMinorDiameterMin / 2
            T.rRoot = SI.dblMajorDiameterMax / 2
            T.rho = SI.dblFilletRadius
        ElseIf TypeOf obj Is SplineExternal Then
            Dim SE As SplineExternal = CType(obj, SplineExternal)
            T.z = SE.intNumberOfTeeth
            T.rp = SE.dblPitchDiameter / 2
            T.rb = SE.dblBaseDiameter / 2
            T.alpha = SE.dblPressureAngle * Formulas.Deg2Rad
            If blnMinimum Then T.s = SE.dblMinActualToothThickness Else T.s = SE.dblMaxActualToothThickness
            If T.s <= 0 Then T.s = SE.dblToothThickness
            T.internal = False
            T.rTip = SE.dblMajorDiameterMax / 2
            T.rRoot = SE.dblMinorDiameterMin / 2
            T.rho = SE.dblFilletRadius
        Else
            ReDim db(-1)
            Exit Sub
        End If
        T.s -= 2 * dblFlankOffset
        If T.z < 1 Or T.rp <= 0 Or T.rb <= 0 Then
            ReDim db(-1)
            Exit Sub
        End If
        If T.rb > T.rp Then T.rb = T.rp * Cos(T.alpha)

        Dim nFlank As Integer = FlankPoints(blnDense, blnPreview)
        Dim nFillet As Integer
        If blnDense Then nFillet = 40 Else If blnPreview Then nFillet = 5 Else nFillet = 10
        Dim nRoot As Integer = If(blnPreview, 2, 4)

        Dim half As List(Of Double()) = Nothing
        If blnGenerated And Not T.internal Then half = GeneratedHalf(T, nFlank, nFillet, nRoot)
        If half Is Nothing Then half = CircularFilletHalf(T, nFlank, nFillet, nRoot)

        ' half runs from the root middle to the tip on the +x side of a space centred on +Y.
        ' Turned by −90° (x, y) → (y, −x) it is the −Y flank of a space centred on +X.
        ' The outline lists that flank from the tip down, then the mirrored +Y flank up: the DXF
        ' export turns each space a pitch on and joins its first point to the previous space's
        ' last by the top land; SpurSizing turns it half a pitch clockwise and reads the second
        ' half as the flank of the tooth then centred on +X, the +Y flank. Internal teeth outside
        ' sizing start on +Y, the order the DXF export and the screen read for them.
        Dim sgn As Double = If(blnDense Or Not T.internal, -1.0#, 1.0#)
        Dim n As Integer = half.Count
        ReDim db((2 * n - 1) * 2 - 1)
        Dim k As Integer = 0
        For i As Integer = n - 1 To 1 Step -1
            db(k) = half(i)(1) : db(k + 1) = sgn * half(i)(0)
            k += 2
        Next
        For i As Integer = 0 To n - 1
            db(k) = half(i)(1) : db(k + 1) = -sgn * half(i)(0)
            k += 2
        Next
        RotateArray(db, sngRotate)
    End Sub

    Private Sub RotateArray(ByRef db() As Double, ByVal deg As Single)
        If deg = 0 Or db Is Nothing Then Exit Sub
        Dim a As Double = deg * Formulas.Deg2Rad
        Dim c As Double = Cos(a), sn As Double = Sin(a)
        For i As Integer = 0 To db.Length - 2 Step 2
            Dim x As Double = db(i), y As Double = db(i + 1)
            db(i) = x * c - y * sn
            db(i + 1) = x * sn + y * c
        Next
    End Sub

    ''' <summary>Half-angle of the space at radius R (from the space centre line to the flank).</summary>
    Private Function SpaceAngle(ByRef T As ToothData, ByVal R As Double) As Double
        Dim rr As Double = Max(R, T.rb)
        Dim invR As Double = Tan(Acos(Min(1.0#, T.rb / rr))) - Acos(Min(1.0#, T.rb / rr))
        Dim invA As Double = Tan(T.alpha) - T.alpha
        If T.internal Then
            Return PI / T.z - T.s / (2 * T.rp) + invA - invR
        Else
            Return PI / T.z - T.s / (2 * T.rp) - invA + invR
        End If
    End Function

    Private Function FlankPoint(ByRef T As ToothData, ByVal R As Double) As Double()
        Dim th As Double = SpaceAngle(T, R)
        Return New Double() {R * Sin(th), R * Cos(th)}
    End Function

    ''' <summary>Flank points from radius r1 to the tip, spaced evenly in roll angle.</summary>
    Private Sub AddFlank(ByRef T As ToothData, ByVal half As List(Of Double()), ByVal r1 As Double, ByVal n As Integer)
        Dim r2 As Double = T.rTip
        Dim a1 As Double = Sqrt(Max(0, r1 * r1 - T.rb * T.rb))
        Dim a2 As Double = Sqrt(Max(0, r2 * r2 - T.rb * T.rb))
        For i As Integer = 1 To n
            Dim u As Double = a1 + (a2 - a1) * i / n
            Dim R As Double = Sqrt(T.rb * T.rb + u * u)
            If i = n Then R = r2
            half.Add(FlankPoint(T, R))
        Next
    End Sub

    Private Sub AddRootArc(ByRef T As ToothData, ByVal half As List(Of Double()), ByVal angle As Double, ByVal n As Integer)
        For i As Integer = 0 To n - 1
            Dim a As Double = angle * i / n
            half.Add(New Double() {T.rRoot * Sin(a), T.rRoot * Cos(a)})
        Next
    End Sub

    ''' <summary>
    ''' External teeth cut by a rack cutter (hob): root arc, the trochoid the cutter's tip round
    ''' leaves, then the involute. Nothing when the cutter geometry does not close.
    ''' </summary>
    Private Function GeneratedHalf(ByRef T As ToothData, ByVal nFlank As Integer, ByVal nFillet As Integer, ByVal nRoot As Integer) As List(Of Double())
        Dim hf As Double = T.rp - T.rRoot
        If hf <= 0 Then Return Nothing
        Dim ca As Double = Cos(T.alpha), sa As Double = Sin(T.alpha), ta As Double = Tan(T.alpha)
        ' Cutter tooth width at the rolling line = gear space width there.
        Dim e As Double = 2 * PI * T.rp / T.z - T.s
        If e <= 0 Then Return Nothing
        Dim rho As Double = Max(0, T.rho)
        Dim rhoFull As Double = (e / 2 * ca - hf * sa) / (1 - sa)
        If T.fullFillet Or rho > rhoFull Then rho = Max(0, rhoFull)
        Dim bc As Double = hf - rho
        If bc <= 0 Then Return Nothing
        ' The flanks are the finished ones: a protuberance hob leaves that much stock on them, so the
        ' fillet lies where a plain hob of the finished tooth puts it.
        Dim ac As Double = (e / 2 - bc * ta) - rho / ca
        If ac < 0 Then ac = 0

        Dim half As New List(Of Double())
        Dim phi0 As Double = ac / T.rp
        AddRootArc(T, half, phi0, nRoot)
        Dim tEnd As Double = PI / 2 - T.alpha
        Dim lastR As Double = T.rRoot
        ' The cutter's straight flank makes involute from the form circle up (from the base circle
        ' when the cutter reaches below the interference point).
        Dim u As Double = T.rp * sa - (bc + rho * sa) / sa
        Dim rInv As Double = T.rb
        If u > 0 Then rInv = Sqrt(T.rb * T.rb + u * u)
        For i As Integer = 0 To nFillet
            Dim tt As Double = tEnd * i / nFillet
            Dim phi As Double = (ac - bc * Tan(tt)) / T.rp
            Dim qx As Double = bc * Tan(tt) + rho * Sin(tt)
            Dim qy As Double = T.rp - bc - rho * Cos(tt)
            Dim gx As Double = qx * Cos(phi) + qy * Sin(phi)
            Dim gy As Double = -qx * Sin(phi) + qy * Cos(phi)
            Dim R As Double = Sqrt(gx * gx + gy * gy)
            If R >= T.rTip Then Exit For
            ' Undercut teeth: the trochoid ends where it meets the involute.
            If R > rInv AndAlso Atan2(gx, gy) < SpaceAngle(T, R) - 0.0000000001 Then Exit For
            half.Add(New Double() {gx, gy})
            lastR = R
        Next
        ' The involute starts where the cutter's straight flank takes over (not below the base
        ' circle).
        Dim rStart As Double = Max(lastR, T.rb)
        If rStart < T.rTip Then AddFlank(T, half, rStart, nFlank)
        Return half
    End Function

    ''' <summary>Root arc, a circular fillet tangent to root circle and flank, then the flank.</summary>
    Private Function CircularFilletHalf(ByRef T As ToothData, ByVal nFlank As Integer, ByVal nFillet As Integer, ByVal nRoot As Integer) As List(Of Double())
        Dim half As New List(Of Double())
        ' Flank polyline from root to tip (radial below the base circle).
        Dim poly As New List(Of Double())
        Dim m As Integer = 200
        For i As Integer = 0 To m
            Dim R As Double = T.rRoot + (T.rTip - T.rRoot) * i / m
            poly.Add(FlankPoint(T, R))
        Next
        Dim sgn As Double = If(T.internal, -1.0#, 1.0#)
        Dim rho As Double = Max(0, T.rho)
        Dim beta As Double
        Dim foot() As Double = Nothing
        If rho > 0 Then
            ' Largest fillet that fits: at beta = 0 the distance to the flank must reach rho.
            Dim rLo As Double = 0, rHi As Double = rho
            If DistToPoly(poly, T.rRoot + sgn * rho, 0, Nothing) < rho Then
                For it As Integer = 1 To 50
                    Dim rm As Double = (rLo + rHi) / 2
                    If DistToPoly(poly, T.rRoot + sgn * rm, 0, Nothing) < rm Then rHi = rm Else rLo = rm
                Next
                rho = rLo
                beta = 0
            Else
                Dim bLo As Double = 0, bHi As Double = SpaceAngle(T, T.rRoot + sgn * rho)
                If bHi < 0 Then bHi = 0
                For it As Integer = 1 To 60
                    Dim bm As Double = (bLo + bHi) / 2
                    If DistToPoly(poly, T.rRoot + sgn * rho, bm, Nothing) > rho Then bLo = bm Else bHi = bm
                Next
                beta = bLo
            End If
        End If
        If rho <= 0 Then
            beta = SpaceAngle(T, T.rRoot)
            AddRootArc(T, half, beta, nRoot)
            AddFlank(T, half, Max(T.rRoot, T.rb), nFlank)
            Return half
        End If
        Dim Rc As Double = T.rRoot + sgn * rho
        Dim cx As Double = Rc * Sin(beta), cy As Double = Rc * Cos(beta)
        DistToPoly(poly, Rc, beta, foot)
        If beta > 0 Then AddRootArc(T, half, beta, nRoot) ' at beta = 0 the fillet starts on the root middle
        ' Arc around the centre from the root contact to the flank contact, the short way.
        Dim a0 As Double = Atan2(T.rRoot * Cos(beta) - cy, T.rRoot * Sin(beta) - cx)
        Dim a1 As Double = Atan2(foot(1) - cy, foot(0) - cx)
        Dim da As Double = a1 - a0
        Do While da > PI : da -= 2 * PI : Loop
        Do While da < -PI : da += 2 * PI : Loop
        For i As Integer = 0 To nFillet
            Dim a As Double = a0 + da * i / nFillet
            half.Add(New Double() {cx + rho * Cos(a), cy + rho * Sin(a)})
        Next
        Dim rFoot As Double = Sqrt(foot(0) ^ 2 + foot(1) ^ 2)
        ' Radial flank below the base circle (external teeth deeper than the base circle).
        If Not T.internal And rFoot < T.rb Then
            Dim th As Double = SpaceAngle(T, T.rb)
            For i As Integer = 1 To 4
                Dim R As Double = rFoot + (T.rb - rFoot) * i / 5
                half.Add(New Double() {R * Sin(th), R * Cos(th)})
            Next
        End If
        If T.internal Then
            If rFoot > T.rTip Then AddFlank(T, half, Min(rFoot, Max(T.rRoot, T.rb)), nFlank)
        Else
            If rFoot < T.rTip Then AddFlank(T, half, Max(rFoot, T.rb), nFlank)
        End If
        Return half
    End Function

    ''' <summary>Distance from the point at radius Rc, angle beta (from +Y towards +x) to the polyline; foot returns the nearest point.</summary>
    Private Function DistToPoly(ByVal poly As List(Of Double()), ByVal Rc As Double, ByVal beta As Double, ByRef foot() As Double) As Double
        Dim px As Double = Rc * Sin(beta), py As Double = Rc * Cos(beta)
        Dim best As Double = Double.MaxValue
        For i As Integer = 0 To poly.Count - 2
            Dim ax As Double = poly(i)(0), ay As Double = poly(i)(1)
            Dim bx As Double = poly(i + 1)(0), by As Double = poly(i + 1)(1)
            Dim vx As Double = bx - ax, vy As Double = by - ay
            Dim l2 As Double = vx * vx + vy * vy
            Dim t As Double = 0
            If l2 > 0 Then t = Max(0, Min(1, ((px - ax) * vx + (py - ay) * vy) / l2))
            Dim fx As Double = ax + t * vx, fy As Double = ay + t * vy
            Dim d As Double = Sqrt((px - fx) ^ 2 + (py - fy) ^ 2)
            If d < best Then
                best = d
                foot = New Double() {fx, fy}
            End If
        Next
        Return best
    End Function

    ''' <summary>
    ''' Rack (and face-gear reference) tooth: (0,1) root corner, (2,3) pitch point of the flank,
    ''' (4,5) centre of the tip round, (6,7) where the round leaves the flank, (8,9) where it meets
    ''' the tip line. Pitch line at x = 0, the tooth points to −x and lies on the −y side of its
    ''' centre line.
    ''' </summary>
    Private Function RackArray(ByVal S As Spur, ByVal blnMinimum As Boolean, ByVal dblFlankOffset As Double) As Double()
        Dim a As Double = S.dblPressureAngle * Formulas.Deg2Rad
        Dim ta As Double = Tan(a), ca As Double = Cos(a), sa As Double = Sin(a)
        Dim sThk As Double
        If blnMinimum Then sThk = S.dblToothThicknessMinimum Else sThk = S.dblToothThickness
        sThk -= 2 * dblFlankOffset
        Dim ha As Double = S.dblAddendum
        Dim hf As Double = S.dblDedendum
        Dim r As Double = Max(0, S.dblFilletRadius)
        ' The round cannot be wider than the tip land.
        Dim halfTip As Double = sThk / 2 - ha * ta
        Dim rMax As Double = 0
        If halfTip > 0 Then rMax = halfTip * ca / (1 - sa)
        If r > rMax Then r = rMax
        Dim xc As Double = -ha + r
        Dim yc As Double = r / ca - sThk / 2 - xc * ta
        Dim db(9) As Double
        db(0) = hf : db(1) = -(sThk / 2 + hf * ta)
        db(2) = 0 : db(3) = -sThk / 2
        db(4) = xc : db(5) = yc
        db(6) = xc - r * sa : db(7) = yc - r * ca
        db(8) = -ha : db(9) = yc
        Return db
    End Function

    ''' <summary>
    ''' SAE straight-sided internal spline: the key slot of width dblMaxActualSpaceWidth from the
    ''' minor circle to the major circle, with the major arc across its end, same layout as
    ''' CreateToothArray (tip points first and last, root middle in the centre).
    ''' </summary>
    Public Sub CreateToothArraySAE(ByVal obj As SplineInternal, ByRef db() As Double)
        Dim w As Double = obj.dblMaxActualSpaceWidth / 2
        Dim rMinor As Double = obj.dblMinorDiameterMin / 2
        Dim rMajor As Double = obj.dblMajorDiameterMax / 2
        If w <= 0 Or rMajor <= w Then
            ReDim db(-1)
            Exit Sub
        End If
        Dim pts As New List(Of Double())
        Dim xMinor As Double = Sqrt(Max(0, rMinor * rMinor - w * w))
        Dim xMajor As Double = Sqrt(rMajor * rMajor - w * w)
        Dim aEnd As Double = Asin(w / rMajor)
        pts.Add(New Double() {xMinor, w})
        pts.Add(New Double() {xMajor, w})
        For i As Integer = 1 To 3
            Dim ang As Double = aEnd * (1 - i / 4.0#)
            pts.Add(New Double() {rMajor * Cos(ang), rMajor * Sin(ang)})
        Next
        pts.Add(New Double() {rMajor, 0})
        For i As Integer = pts.Count - 2 To 0 Step -1
            pts.Add(New Double() {pts(i)(0), -pts(i)(1)})
        Next
        ReDim db(pts.Count * 2 - 1)
        For i As Integer = 0 To pts.Count - 1
            db(2 * i) = pts(i)(0)
            db(2 * i + 1) = pts(i)(1)
        Next
    End Sub

    ''' <summary>
    ''' Lewis parabola y² = 4·f·x inscribed in the tooth: vertex at the load point on the tooth centre
    ''' line, reaching the half thickness at the critical section (depth h = t²/(16·f)); dblScale
    ''' draws it that much deeper (1.1 = overshoot). x is measured from the vertex towards the root:
    ''' negative for external teeth (root nearer the gear centre), positive for internal teeth.
    ''' Points run from the +y branch through the vertex to the −y branch.
    ''' </summary>
    Public Sub GetParabolic(ByRef db() As Double, ByVal dblFocal As Double, ByVal dblThickness As Double,
                            ByVal dblScale As Double, ByVal blnExternal As Boolean)
        If dblFocal <= 0 Or dblThickness <= 0 Then
            ReDim db(-1)
            Exit Sub
        End If
        Dim h As Double = dblThickness ^ 2 / (16 * dblFocal) * dblScale
        Dim n As Integer = 20
        Dim sgn As Double = If(blnExternal, -1.0#, 1.0#)
        ReDim db((2 * n + 1) * 2 - 1)
        Dim k As Integer = 0
        For i As Integer = -n To n
            Dim x As Double = h * (i / n) ^ 2
            Dim y As Double = Sqrt(4 * dblFocal * x) * Sign(i)
            db(k) = sgn * x
            db(k + 1) = -y
            k += 2
        Next
    End Sub

End Module
