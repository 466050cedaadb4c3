Option Explicit On

Imports System.Math

''' <summary>
''' Trigonometry, involute and lookup helpers shared by the components, the assembly positions and
''' the CAD/DXF writers. Called both qualified (Formulas.ArcCos) and unqualified.
''' </summary>
Public Module Formulas

    ''' <summary>π/180, multiplied to turn degrees into radians.</summary>
    Public Const Deg2Rad As Double = PI / 180.0#

#Region " Trigonometry "

    ''' <summary>Inverse cosine in radians; arguments a rounding step outside ±1 are clamped.</summary>
    Public Function ArcCos(ByVal x As Double) As Double
        If x > 1.0# Then x = 1.0#
        If x < -1.0# Then x = -1.0#
        Return Acos(x)
    End Function

    ''' <summary>Inverse sine in radians; arguments a rounding step outside ±1 are clamped.</summary>
    Public Function ArcSin(ByVal x As Double) As Double
        If x > 1.0# Then x = 1.0#
        If x < -1.0# Then x = -1.0#
        Return Asin(x)
    End Function

    Public Function Secant(ByVal x As Double) As Double
        Return 1.0# / Cos(x)
    End Function

    Public Function Cotan(ByVal x As Double) As Double
        Return 1.0# / Tan(x)
    End Function

    Public Function Cosecant(ByVal x As Double) As Double
        Return 1.0# / Sin(x)
    End Function

    Public Function CSC(ByVal x As Double) As Double
        Return Cosecant(x)
    End Function

    ''' <summary>Involute function inv φ = tan φ − φ (φ in radians).</summary>
    Public Function InvoluteFunction(ByVal phi As Double) As Double
        Return Tan(phi) - phi
    End Function

    ''' <summary>
    ''' Inverse involute: the angle φ in radians with tan φ − φ = inv. Newton iteration from the
    ''' cube-root start value, good to 1e-14 for pressure angles up to about 80°.
    ''' </summary>
    Public Function Involute(ByVal inv As Double) As Double
        If inv <= 0 Then Return 0.0#
        Dim phi As Double = (3.0# * inv) ^ (1.0# / 3.0#)
        If phi > 1.4 Then phi = 1.4
        For i As Integer = 1 To 50
            Dim t As Double = Tan(phi)
            Dim f As Double = t - phi - inv
            Dim df As Double = t * t
            If df = 0 Then Exit For
            Dim stp As Double = f / df
            phi -= stp
            If phi <= 0 Then phi = 0.000001
            If phi >= PI / 2 Then phi = PI / 2 - 0.000001
            If Abs(stp) < 0.000000000000001 Then Exit For
        Next
        Return phi
    End Function

    Public Function IsEven(ByVal n As Object) As Boolean
        Return CLng(n) Mod 2 = 0
    End Function

    Public Function IsOdd(ByVal n As Object) As Boolean
        Return CLng(n) Mod 2 <> 0
    End Function

    ''' <summary>Angle of the line (x1, y1) → (x2, y2) in degrees, −180 … 180.</summary>
    Public Function CalculateLineAngle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Return Atan2(y2 - y1, x2 - x1) / Deg2Rad
    End Function

    ''' <summary>Angle of the line (x1, y1) → (x2, y2) in degrees, −180 … 180.</summary>
    Public Function GetLineAngle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Return CalculateLineAngle(x1, y1, x2, y2)
    End Function

    Public Function CalculateLineLength(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Return Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function

    ''' <summary>
    ''' Intersection of the line through (x1, y1), (x2, y2) with the line through (x3, y3), (x4, y4).
    ''' Parallel lines leave ix, iy unchanged.
    ''' </summary>
    Public Sub GetIntersection(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double,
                               ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double,
                               ByRef ix As Double, ByRef iy As Double)
        Dim den As Double = (x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4)
        If Abs(den) < 1.0E-300 Then Exit Sub
        Dim a As Double = x1 * y2 - y1 * x2
        Dim b As Double = x3 * y4 - y3 * x4
        ix = (a * (x3 - x4) - (x1 - x2) * b) / den
        iy = (a * (y3 - y4) - (y1 - y2) * b) / den
    End Sub

    ''' <summary>Angle in radians opposite side a of the triangle with sides a, b, c (law of cosines).</summary>
    Public Function ObliqueTriangleSolveA(ByVal a As Double, ByVal b As Double, ByVal c As Double) As Single
        Return CSng(ArcCos((b * b + c * c - a * a) / (2.0# * b * c)))
    End Function

    ''' <summary>
    ''' Arc through three points for a DXF ARC: {xc, yc, r, start angle, end angle}, angles in
    ''' degrees counter-clockwise from start to end (the DXF direction). The arc runs from p1 over p2
    ''' to p3; when that way is clockwise the start and end are swapped.
    ''' </summary>
    Public Function ArcForDXFfrom3Points(ByVal p1 As PointF, ByVal p2 As PointF, ByVal p3 As PointF) As Double()
        Dim r(4) As Double
        Dim ax As Double = p1.X, ay As Double = p1.Y
        ' p2 and p3 measured from p1, so that nearly collinear points keep their digits and the
        ' centre comes out on the side they turn to.
        Dim bx As Double = p2.X - ax, by As Double = p2.Y - ay
        Dim cx As Double = p3.X - ax, cy As Double = p3.Y - ay
        ' d is twice the signed area p1→p2→p3: its sign tells the turning direction.
        Dim d As Double = 2.0# * (bx * cy - by * cx)
        If Abs(d) < 1.0E-300 Then Return r
        Dim b2 As Double = bx * bx + by * by, c2 As Double = cx * cx + cy * cy
        Dim xc As Double = ax + (cy * b2 - by * c2) / d
        Dim yc As Double = ay + (bx * c2 - cx * b2) / d
        r(0) = xc
        r(1) = yc
        r(2) = Sqrt((ax - xc) ^ 2 + (ay - yc) ^ 2)
        Dim a1 As Double = CalculateLineAngle(xc, yc, ax, ay)
        Dim a3 As Double = CalculateLineAngle(xc, yc, p3.X, p3.Y)
        If d > 0 Then
            r(3) = a1
            r(4) = a3
        Else
            r(3) = a3
            r(4) = a1
        End If
        If r(3) < 0 Then r(3) += 360.0#
        If r(4) < 0 Then r(4) += 360.0#
        Return r
    End Function

#End Region

#Region " Gear pair "

    ''' <summary>
    ''' Profile-shift coefficient objSpur needs so that it runs with objParent at centre distance cd
    ''' (part units of objSpur). The parent keeps its coefficient: inv α_w = inv α_t + 2 tan α_n
    ''' (x1 + x2) / (z1 ± z2), with α_w from cos α_w = a·cos α_t / a_w. Internal pairs use the tooth
    ''' difference.
    ''' </summary>
    Public Function TestCenterDistance(ByVal objSpur As Spur, ByVal objParent As Spur, ByVal cd As Double) As Double
        Dim alphaT As Double = objSpur.dblPressureAngle * Deg2Rad
        Dim alphaN As Double = objSpur.dblNormalPressureAngle * Deg2Rad
        Dim z1 As Double = objSpur.intNumberOfTeeth
        Dim z2 As Double = objParent.intNumberOfTeeth
        Dim r1 As Double = objSpur.dblPitchDiameter / objSpur.Inch / 2.0#
        Dim r2 As Double = objParent.dblPitchDiameter / objParent.Inch / 2.0#
        Dim aw As Double = cd / objSpur.Inch
        If aw <= 0 Then Return objSpur.dblAddModCoef
        Dim internalPair As Boolean = (objSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or
                                       objParent.External_Internal_Rack = Spur.ExternalInternalRack.Internal)
        If objParent.External_Internal_Rack = Spur.ExternalInternalRack.Rack Or
           objSpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
            ' A rack pair has no working pressure angle change: the shift is the extra distance
            ' divided by the normal module.
            Dim mn As Double = objSpur.dblNormalModule / 25.4#
            Dim aRack As Double
            If objSpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                aRack = r2 + objParent.dblAddModCoef * mn
                Return (aw - aRack) / mn
            Else
                Return (aw - r1) / mn
            End If
        End If
        Dim a As Double
        Dim zSum As Double
        If internalPair Then
            a = Abs(r2 - r1)
            zSum = Abs(z2 - z1)
        Else
            a = r1 + r2
            zSum = z1 + z2
        End If
        Dim cosW As Double = a * Cos(alphaT) / aw
        If cosW > 1.0# Or cosW < -1.0# Then Return 99.0#
        Dim alphaW As Double = Acos(cosW)
        Dim xSum As Double = (InvoluteFunction(alphaW) - InvoluteFunction(alphaT)) * zSum / (2.0# * Tan(alphaN))
        If internalPair Then
            ' x_internal − x_external = xSum.
            If objSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                Return xSum + objParent.dblAddModCoef
            Else
                Return objParent.dblAddModCoef - xSum
            End If
        End If
        Return xSum - objParent.dblAddModCoef
    End Function

#End Region

#Region " Assembly look-ups "

    ''' <summary>The position of that name in the active assembly, or Nothing.</summary>
    Public Function GetAPbyName(ByVal name As String) As AssyPosition
        If Default1.objAssemblyDraviRix Is Nothing Then Return Nothing
        For Each ap As Object In Default1.objAssemblyDraviRix.colAssyPositions
            If TypeOf ap Is AssyPosition AndAlso CType(ap, AssyPosition).strName = name Then Return CType(ap, AssyPosition)
        Next
        Return Nothing
    End Function

    ''' <summary>The component named by the position's strComponentName.</summary>
    Public Function GetComponetFromAP(ByVal ap As AssyPosition) As Object
        If ap Is Nothing Then Return Nothing
        Return GetComponentByName(ap.strComponentName)
    End Function

    ''' <summary>The component of that strName in colGears, or Nothing.</summary>
    Public Function GetComponentByName(ByVal name As String) As Object
        If Default1.colGears Is Nothing Then Return Nothing
        For Each obj As Object In Default1.colGears
            If obj IsNot Nothing AndAlso CStr(obj.strName) = name Then Return obj
        Next
        Return Nothing
    End Function

    ''' <summary>True when ap2 is found walking up the mate chain of ap1 (its parent, grandparent …).</summary>
    Public Function isParent(ByVal ap1 As AssyPosition, ByVal ap2 As AssyPosition) As Boolean
        If ap1 Is Nothing Or ap2 Is Nothing Then Return False
        Dim ap As AssyPosition = ap1.objParentAssyPosition
        Dim guard As Integer = 0
        Do While ap IsNot Nothing And guard < 256
            If ap Is ap2 Then Return True
            ap = ap.objParentAssyPosition
            guard += 1
        Loop
        Return False
    End Function

#End Region

#Region " Files, waiting "

    Public Function DetermineIfFileExists(ByVal path As String) As Boolean
        If String.IsNullOrEmpty(path) Then Return False
        Return System.IO.File.Exists(path)
    End Function

    Public Function DetermineIfDirectoryExists(ByVal path As String) As Boolean
        If String.IsNullOrEmpty(path) Then Return False
        Return System.IO.Directory.Exists(path)
    End Function

    ''' <summary>Waits ms milliseconds while the window keeps processing its messages.</summary>
    Public Sub Pause(ByVal ms As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do While sw.ElapsedMilliseconds < ms
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Sub WAIT(ByVal ms As Integer)
        Pause(ms)
    End Sub

#End Region

#Region " ISO 286 and DIN 5480 "

    ' ISO 286 nominal size steps (mm); the tolerance unit uses the geometric mean of the step.
    Private ReadOnly ISO286Steps() As Double = {0, 3, 6, 10, 18, 30, 50, 80, 120, 180, 250, 315, 400, 500, 630, 800, 1000, 1250, 1600, 2000, 2500, 3150}

    ''' <summary>ISO 286 standard tolerance factor i in µm for a nominal size D in mm.</summary>
    Public Function ToleranceUnit_um(ByVal D As Double) As Double
        Dim Dm As Double = D
        For k As Integer = 1 To ISO286Steps.Length - 1
            If D <= ISO286Steps(k) Then
                Dm = Sqrt(Max(1, ISO286Steps(k - 1)) * ISO286Steps(k))
                Exit For
            End If
        Next
        If Dm < 1 Then Dm = 1
        Return 0.45 * Dm ^ (1.0# / 3.0#) + 0.001 * Dm
    End Function

    ''' <summary>ISO 286 standard tolerance IT(grade) in µm (grades 5 … 16: 7i, 10i, 16i, 25i, 40i …).</summary>
    Public Function ITGrade_um(ByVal D As Double, ByVal grade As Integer) As Double
        Dim k As Double
        Select Case grade
            Case Is <= 5 : k = 7
            Case 6 : k = 10
            Case Else : k = 10 * 10 ^ ((grade - 6) / 5.0#) ' R5 series: 16, 25, 40, 64, 100, 160 …
        End Select
        Return k * ToleranceUnit_um(D)
    End Function

    ''' <summary>
    ''' ISO 286 upper deviation in µm of a bore of size d (part size in mm) for a fit such as "H7"
    ''' or "H11": for H holes the lower deviation is 0, so the upper deviation is the IT value.
    ''' </summary>
    Public Function ISOBoreTolerance(ByVal d As Double, ByVal fit As String) As Double
        Dim grade As Integer = 7
        Dim digits As String = ""
        For Each ch As Char In fit
            If Char.IsDigit(ch) Then digits &= ch
        Next
        If digits <> "" Then grade = CInt(digits)
        Return Round(ITGrade_um(d, grade), 0)
    End Function

    ' DIN 5480 reference diameters (mm) and modules.
    Private ReadOnly DIN5480Diameters() As Integer = {6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 20, 22, 25, 28, 30, 32, 35, 37, 38, 40, 42,
        45, 47, 48, 50, 52, 55, 58, 60, 62, 65, 68, 70, 72, 75, 78, 80, 82, 85, 88, 90, 92, 95, 98, 100, 105, 110, 120, 130,
        140, 150, 160, 170, 180, 190, 200, 210, 220, 240, 250, 260, 280, 300, 320, 340, 360, 380, 400, 420, 440, 450, 460, 480, 500}
    Private ReadOnly DIN5480Modules() As Double = {0.5, 0.6, 0.75, 0.8, 1, 1.25, 1.5, 1.75, 2, 2.5, 3, 4, 5, 6, 8, 10}
    ' Shaft profile shift allowed by the standard's series: −0.05 … +0.45.
    Private Const DINxMin As Double = -0.05
    Private Const DINxMax As Double = 0.45

    Private Function IsDIN5480Module(ByVal m As Double) As Boolean
        For Each mm As Double In DIN5480Modules
            If Abs(mm - m) < 0.0001 Then Return True
        Next
        Return False
    End Function

    ''' <summary>Shaft coefficient x = (d_B − m·z − 1.1·m) / (2·m); 0 when outside the series range.</summary>
    Public Function dblDINShaftAddModCoef(ByVal m As Double, ByVal dRef As Double, ByVal z As Integer) As Double
        If m <= 0 Then Return 0
        Dim x As Double = (dRef - m * z - 1.1 * m) / (2.0# * m)
        x = Round(x, 4)
        If x < DINxMin - 0.00001 Or x > DINxMax + 0.00001 Then Return 0
        Return x
    End Function

    ''' <summary>True when module m is a DIN 5480 module and some series diameter fits z teeth.</summary>
    Public Function blnDINTeethCheck(ByVal m As Double, ByVal z As Short) As Boolean
        If Not IsDIN5480Module(m) Or z < 6 Then Return False
        Return dblDINRefDiaByTeeth(m, z).Length > 0
    End Function

    ''' <summary>The series reference diameters (1 to 3) whose shaft coefficient for m, z is in range.</summary>
    Public Function dblDINRefDiaByTeeth(ByVal m As Double, ByVal z As Short) As Integer()
        Dim lst As New List(Of Integer)
        For Each dB As Integer In DIN5480Diameters
            Dim x As Double = (dB - m * z - 1.1 * m) / (2.0# * m)
            If x >= DINxMin - 0.00001 And x <= DINxMax + 0.00001 Then lst.Add(dB)
        Next
        Return lst.ToArray
    End Function

    ''' <summary>
    ''' Tooth count for a reference diameter; when two counts are possible (x at both ends of the
    ''' range) it returns the half-way value, e.g. 18.5, and 0 when none.
    ''' </summary>
    Public Function dblDINTeethByRefDia(ByVal m As Double, ByVal dRef As Short) As Single
        If m <= 0 Then Return 0
        Dim found As New List(Of Integer)
        Dim zHigh As Integer = CInt(Floor((dRef - 1.1 * m - 2 * DINxMin * m) / m + 0.00001))
        For z As Integer = zHigh - 2 To zHigh
            If z < 1 Then Continue For
            Dim x As Double = (dRef - m * z - 1.1 * m) / (2.0# * m)
            If x >= DINxMin - 0.00001 And x <= DINxMax + 0.00001 Then found.Add(z)
        Next
        If found.Count = 0 Then Return 0
        If found.Count = 1 Then Return found(0)
        Return CSng((found(0) + found(found.Count - 1)) / 2.0#)
    End Function

    ''' <summary>The series reference diameter nearest to dRef.</summary>
    Public Function dblDINReferenceIncrement(ByVal dRef As Double, ByVal m As Double) As Double
        Dim best As Double = dRef
        Dim bestDiff As Double = Double.MaxValue
        For Each dB As Integer In DIN5480Diameters
            If Abs(dB - dRef) < bestDiff Then
                bestDiff = Abs(dB - dRef)
                best = dB
            End If
        Next
        Return best
    End Function

    ''' <summary>
    ''' DIN 5480 total space-width / tooth-thickness tolerance T_G in mm for reference diameter d (mm),
    ''' module m and tolerance grade 4 … 12: T_G = K·(i_d + i_E) with the ISO 286 tolerance unit of
    ''' the diameter and of the basic space width E = π·m/2; K grows in the R5 series (grade 5 = 10).
    ''' </summary>
    Public Function GetDimensionalTolerance_T_mm(ByVal d As Double, ByVal m As Double, ByVal grade As Short) As Double
        If grade < 4 Then grade = 4
        If grade > 12 Then grade = 12
        Dim K As Double = 10.0# * 1.6 ^ (grade - 5)
        Dim E As Double = PI * m / 2.0#
        Dim t_um As Double = K * (ToleranceUnit_um(d) + ToleranceUnit_um(E))
        Return Round(t_um, 0) / 1000.0#
    End Function

    ''' <summary>
    ''' DIN 5480 effective tolerance (share of T_G taken by the form deviations λ) in mm:
    ''' λ = 0.6·√(f_p² + f_f² + F_β²) with the ISO 1328 single pitch, profile form and helix
    ''' deviations of the grade one step finer, face width taken as d/2.
    ''' </summary>
    Public Function GetDimensionalTolerance_TE_mm(ByVal d As Double, ByVal m As Double, ByVal grade As Short) As Double
        Dim q As Integer = grade - 1
        Dim fp As Double = ISO1328_fpt_um(d, m, q)
        Dim ff As Double = ISO1328_ffa_um(d, m, q)
        Dim Fb As Double = ISO1328_Fb_um(d, d / 2.0#, q)
        Dim lambda As Double = 0.6 * Sqrt(fp * fp + ff * ff + Fb * Fb)
        Dim t As Double = GetDimensionalTolerance_T_mm(d, m, grade) * 1000.0#
        If lambda > t Then lambda = t
        Return Round(lambda, 0) / 1000.0#
    End Function

    ''' <summary>
    ''' Go-gauge (fundamental) deviation of the hub space width in mm for a tolerance position
    ''' (M = 4, K = 5, J = 6, H = 7, G = 8, F = 9): the ISO 286 fundamental deviation of the
    ''' reference diameter (F = 5.5·d^0.41, G = 2.5·d^0.34 µm, J/K/M mirror G/F) taken onto the
    ''' flank through tan 30°.
    ''' </summary>
    Public Function GetGOGaugeDeviations_mm(ByVal d As Double, ByVal m As Double, ByVal position As Short) As Double
        Dim dev As Double
        Select Case position
            Case 9 : dev = 5.5 * d ^ 0.41
            Case 8 : dev = 2.5 * d ^ 0.34
            Case 7 : dev = 0
            Case 6 : dev = -0.5 * 2.5 * d ^ 0.34
            Case 5 : dev = -2.5 * d ^ 0.34
            Case 4 : dev = -5.5 * d ^ 0.41
            Case Else : dev = 0
        End Select
        Return Round(dev * Tan(30 * Deg2Rad), 0) / 1000.0#
    End Function

#End Region

#Region " ISO 1328 "

    ' ISO 1328-1/-2 deviations in µm for grade Q (formulas at grade 5, step factor √2 per grade),
    ' reference diameter d, module m and face width b in mm.

    Private Function ISOFactor(ByVal q As Integer) As Double
        Return 2.0# ^ ((q - 5) / 2.0#)
    End Function

    ''' <summary>ISO rounding: above 10 µm to whole µm, 5 … 10 µm to 0.5 µm, below 5 µm to 0.1 µm.</summary>
    Public Function ISORound(ByVal v As Double) As Double
        If v >= 10 Then Return Round(v, 0)
        If v >= 5 Then Return Round(v * 2, 0) / 2.0#
        Return Round(v, 1)
    End Function

    Public Function ISO1328_fpt_um(ByVal d As Double, ByVal m As Double, ByVal q As Integer) As Double
        Return ISORound((0.3 * (m + 0.4 * Sqrt(d)) + 4) * ISOFactor(q))
    End Function

    Public Function ISO1328_Fpk_um(ByVal d As Double, ByVal m As Double, ByVal k As Integer, ByVal q As Integer) As Double
        If k < 1 Then k = 1
        Return ISORound((0.3 * (m + 0.4 * Sqrt(d)) + 4 + 1.6 * Sqrt((k - 1) * m)) * ISOFactor(q))
    End Function

    Public Function ISO1328_Fp_um(ByVal d As Double, ByVal m As Double, ByVal q As Integer) As Double
        Return ISORound((0.3 * m + 1.25 * Sqrt(d) + 7) * ISOFactor(q))
    End Function

    Public Function ISO1328_Fa_um(ByVal d As Double, ByVal m As Double, ByVal q As Integer) As Double
        Return ISORound((3.2 * Sqrt(m) + 0.22 * Sqrt(d) + 0.7) * ISOFactor(q))
    End Function

    Public Function ISO1328_ffa_um(ByVal d As Double, ByVal m As Double, ByVal q As Integer) As Double
        Return ISORound((2.5 * Sqrt(m) + 0.17 * Sqrt(d) + 0.5) * ISOFactor(q))
    End Function

    Public Function ISO1328_fHa_um(ByVal d As Double, ByVal m As Double, ByVal q As Integer) As Double
        Return ISORound((2 * Sqrt(m) + 0.14 * Sqrt(d) + 0.5) * ISOFactor(q))
    End Function

    Public Function ISO1328_Fb_um(ByVal d As Double, ByVal b As Double, ByVal q As Integer) As Double
        Return ISORound((0.1 * Sqrt(d) + 0.63 * Sqrt(Max(b, 4)) + 4.2) * ISOFactor(q))
    End Function

    Public Function ISO1328_ffb_um(ByVal d As Double, ByVal b As Double, ByVal q As Integer) As Double
        Return ISORound((0.07 * Sqrt(d) + 0.45 * Sqrt(Max(b, 4)) + 3) * ISOFactor(q))
    End Function

    Public Function ISO1328_Fi2_um(ByVal d As Double, ByVal m As Double, ByVal q As Integer) As Double
        Return ISORound((3.2 * m + 1.01 * Sqrt(d) + 6.4) * ISOFactor(q))
    End Function

    Public Function ISO1328_fi2_t2t_um(ByVal d As Double, ByVal m As Double, ByVal q As Integer) As Double
        Return ISORound((2.96 * m + 0.01 * Sqrt(d) + 0.8) * ISOFactor(q))
    End Function

    Public Function ISO1328_Fr_um(ByVal d As Double, ByVal m As Double, ByVal q As Integer) As Double
        Return ISORound(0.8 * (0.3 * m + 1.25 * Sqrt(d) + 7) * ISOFactor(q))
    End Function

    ''' <summary>Single flank tooth-to-tooth composite f_i' = K·(4.3 + f_pt + F_α), K = 0.4 (ε_γ below 4).</summary>
    Public Function ISO1328_fi1_um(ByVal d As Double, ByVal m As Double, ByVal q As Integer) As Double
        Return ISORound(0.4 * (4.3 * ISOFactor(q) + ISO1328_fpt_um(d, m, q) + ISO1328_Fa_um(d, m, q)))
    End Function

#End Region

End Module
