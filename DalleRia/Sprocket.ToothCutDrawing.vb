' Computes and draws sprocket tooth-space outlines for roller and silent chain in several profile
' styles. Each style builds one tooth space in a local frame centred on an axis. It then repeats
' that outline once per tooth, rotated in steps of 2π/N, through the 3D helpers with the assembly
' position and view angles. The B29.10M style takes its points from GetASME_B29_10_15_Points, the
' cycloidal style a polyline from myDB, the ANSI style inline expressions, and the silent-chain
' style GetRtXY_SC with dblRt, dblThk, dblBW and dblRb. Those properties chain through
' dblSC_TipRadius, dblOPD, dblPin and dblSC_E, and all are recomputed on every read.
Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Partial Public Class Sprocket
    Inherits HubBore

    ''' <summary>
    ''' Builds one tooth space with the tooth on the +Y axis. The points are chained: pnt3 fixes a1,
    ''' then pnt2, pnt4 and pnt6 each step from the previous one by dblRp, dblWf and dblRt along or
    ''' across direction ang2, so changing one radius moves every later point. Only the ByRef
    ''' outputs are written; nothing on Me changes.
    ''' </summary>
    Private Sub GetASME_B29_10_15_Points(ByRef pnt1 As PointF, ByRef pnt2 As PointF, ByRef pnt3 As PointF, ByRef pnt4 As PointF, ByRef pnt5 As PointF, ByRef pnt6 As PointF, ByRef pnt7 As PointF, ByRef ang2 As Single, ByVal blnForDXF As Boolean)
        'Sprocket reference is 10-15 Master
        'angles in 10-15 are in degrees, not radians
        'outputs pnt1 through 7, at start of arc Rt, end of arc Rt, center of side cord, start of arc Wf, end of arc Wf, end of arc Rf1, and at center of pitch diameter at given ang2

        Dim OD As Double = Me.m_OD
        ' pnt3 lies dblCp/2 off the Y axis on a circle of diameter dblPitchDiameter less 0.06
        ' inch; the square root gives NaN if dblCp exceeds that diameter.
        pnt3.X = dblCp / 2
        pnt3.Y = Math.Sqrt(((((Me.dblPitchDiameter - 0.06 * Me.Inch)) / 2) ^ 2) - (pnt3.X ^ 2)) 'for tooth on Y axis
        ' a1 is the angle of pnt3 measured from the +Y axis toward +X, held in Single precision.
        Dim a1 As Single = Math.Atan(pnt3.X / pnt3.Y)
        ' dblPA is read in degrees and converted here; π/N adds half a tooth pitch, e.g. 15
        ' degrees for N=12, before dblPA is added.
        ang2 = (a1 + Math.PI / Me.intNumberofTeeth) + dblPA * Math.PI / 180     '   (a-s align tooth with another)
        ' pnt1 lies on the dblDb circle along the same ray as pnt3.
        pnt1.X = Math.Sin(a1) * Me.dblDb / 2
        pnt1.Y = Math.Cos(a1) * Me.dblDb / 2
        ' (cos ang2, -sin ang2) and (sin ang2, cos ang2) are perpendicular unit vectors, so the
        ' pnt2-to-pnt4 step is at right angles to the pnt3-to-pnt2 and pnt4-to-pnt6 steps.
        pnt2.X = pnt3.X + Math.Cos(ang2) * Me.dblRp
        pnt2.Y = pnt3.Y - Math.Sin(ang2) * Me.dblRp
        pnt4.X = pnt2.X + Math.Sin(ang2) * Me.dblWf
        pnt4.Y = pnt2.Y + Math.Cos(ang2) * Me.dblWf
        pnt6.X = pnt4.X + Math.Cos(ang2) * Me.dblRt
        pnt6.Y = pnt4.Y - Math.Sin(ang2) * dblRt
        Dim a4 As Single
        ' For DXF, pnt5 sits on the OD circle at the half-pitch angle π/N; otherwise it is placed
        ' on the dblRt circle around pnt6.
        If blnForDXF Then
            a4 = (Math.PI / Me.intNumberofTeeth)
            pnt5.X = Math.Sin(a4) * OD / 2
            pnt5.Y = Math.Cos(a4) * OD / 2
        Else
            ' Relies on enum order: every chain number declared at or below ANSI_35 uses the
            ' smaller slope.
            If Me.Chain_Number <= ChainNumber.ANSI_35__ISO_06C_Chain Then
                ' Empirical angle in radians that falls as tooth count rises; for N=12 it is 1.5 -
                ' 0.2*0.65 = 1.37 here and 1.5 - 0.2*0.95 = 1.31 in the other branch.
                a4 = 1.5 - ((Me.intNumberofTeeth - 6) / 30) * 0.65
            Else
                a4 = 1.5 - ((Me.intNumberofTeeth - 6) / 30) * 0.95
            End If
            pnt5.X = pnt6.X - Math.Cos(a4) * dblRt
            pnt5.Y = pnt6.Y + Math.Sin(a4) * dblRt
        End If
        ' pnt7 is one full tooth pitch past a1 on the pitch circle.
        Dim ang As Single = (a1 + (2 * Math.PI) / Me.intNumberofTeeth)
        pnt7.X = Math.Sin(ang) * (Me.dblPitchDiameter / 2)
        pnt7.Y = Math.Cos(ang) * (Me.dblPitchDiameter / 2)
    End Sub
    ''' <summary>
    ''' Draws every tooth space from the DXF placement of GetASME_B29_10_15_Points, so the outer end
    ''' of each flank lands on the OD circle.
    ''' </summary>
    Private Sub DrawToothCutASME_B29_10M_1997(ByVal g As Graphics, ByVal S As Sprocket, ByVal myAP As AssyPosition, ByVal mInstance As Integer, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim oMe As PointF, oWf As PointF, oPC As PointF, oWe As PointF, oRt As PointF, oEnd As PointF, oRm As PointF, x2 As Single

        If Me.intNumberofTeeth > 36 Then Exit Sub 'because the point won't get set
        If Me.Chain_Number <= ChainNumber.ANSI_35__ISO_06C_Chain Then
            If Me.intNumberofTeeth < 7 Then Exit Sub 'because points 2, 3 & 4 end up getting set at the same place which throws off the drawing routine.
        Else
            If Me.intNumberofTeeth < 6 Then Exit Sub 'because the curve will turn inside out
        End If
        ' Outputs map pnt1 to oRt, pnt2 to oWe, pnt3 to oEnd, pnt4 to oMe, pnt5 to oWf, pnt6 to
        ' oPC, pnt7 to oRm and ang2 to x2.
        Me.GetASME_B29_10_15_Points(oRt, oWe, oEnd, oMe, oWf, oPC, oRm, x2, True)

        Dim a As Single
        Dim i As Integer
        ' Jogs is fixed at 1, so every Scale / Jogs below equals Scale.
        Dim Jogs As Single = 1.0#
        ' The assembly Y is negated before it reaches the drawing helpers, as in the other draw
        ' routines here.
        Dim BoxY As Double = -myAP.dblY

        For i = 0 To S.intNumberofTeeth - 1    '  Cycle thru points and draw the roots using ME, WF, & RoundradiuS instead of Dx, Dy
            ' a is in radians; the arc calls receive it converted to degrees, while DrawLine3dRev1
            ' takes radians directly.
            a = (2 * Math.PI) / S.intNumberofTeeth * i + Rotation

            ' Right half, from the outer end inward: arc oWf to oMe with oPC as third point, flank
            ' line, then arc oWe to oRt with oEnd as third point and the opposite last argument.
            DrawArc3dByCSE(g, myPen, "Z", oWf.X, oWf.Y, oMe.X, oMe.Y, oPC.X, oPC.Y, myAP.dblX, BoxY, z, sngEW, sngNS, a / (Math.PI / 180), S.intNumberofTeeth, Scale / Jogs, 1)
            DrawLine3dRev1(g, myPen, oMe.X, oMe.Y, 0, oWe.X, oWe.Y, 0, myAP.dblX, BoxY, z, sngEW, sngNS, a, Scale / Jogs, 1)    '  Explanation on this routine above
            DrawArc3dByCSE(g, myPen, "Z", oWe.X, oWe.Y, oRt.X, oRt.Y, oEnd.X, oEnd.Y, myAP.dblX, BoxY, z, sngEW, sngNS, a / (Math.PI / 180), S.intNumberofTeeth, Scale / Jogs, -1)

            ' Root arc from oRt across the Y axis to its mirror, with the origin as third point;
            ' the next three calls retrace the right half with X negated and in reverse order, so
            ' each call starts where the last ended.
            DrawArc3dByCSE(g, myPen, "Z", oRt.X, oRt.Y, -oRt.X, oRt.Y, 0, 0, myAP.dblX, BoxY, z, sngEW, sngNS, a / (Math.PI / 180), S.intNumberofTeeth, Scale / Jogs, 1)    'mirror image left side
            DrawArc3dByCSE(g, myPen, "Z", -oRt.X, oRt.Y, -oWe.X, oWe.Y, -oEnd.X, oEnd.Y, myAP.dblX, BoxY, z, sngEW, sngNS, a / (Math.PI / 180), S.intNumberofTeeth, Scale / Jogs, -1)
            DrawLine3dRev1(g, myPen, -oWe.X, oWe.Y, 0, -oMe.X, oMe.Y, 0, myAP.dblX, BoxY, z, sngEW, sngNS, a, Scale / Jogs, 1)    '  Explanation on this routine above
            DrawArc3dByCSE(g, myPen, "Z", -oMe.X, oMe.Y, -oWf.X, oWf.Y, -oPC.X, oPC.Y, myAP.dblX, BoxY, z, sngEW, sngNS, a / (Math.PI / 180), S.intNumberofTeeth, Scale / Jogs, 1)
        Next i
    End Sub

    ''' <summary>
    ''' Returns one tooth space as a flat array x0,y0,x1,y1,... about the +Y axis. It is built in
    ''' stages: involute of the pitch circle, offset by the seat radius and clipped to half a tooth,
    ''' reversed, extended by a seat arc to the root, then mirrored. It reads only s and the global
    ''' Involute_Precision option.
    ''' </summary>
    Public ReadOnly Property myDB(ByVal s As Sprocket) As Double()
        Get
            Dim PD As Double = s.dblPitchDiameter
            Dim PR As Double = s.dblPitchDiameter / 2
            ' Seat radius is half of the roller diameter enlarged by 0.5 percent plus 0.003 inch.
            Dim RR As Double = (1.005 * s.dblRollerDiameter + 0.003 * s.Inch) / 2
            Dim MaxAng As Double
            ' MaxAng sets how far the involute is unrolled; e.g. N=24 gives π/24*12 = π/2. The
            ' 30-to-50 and 50-to-70 bands use the same factor.
            If s.intNumberofTeeth < 20 Then
                MaxAng = Math.PI / s.intNumberofTeeth * 10
            ElseIf s.intNumberofTeeth < 30 Then
                MaxAng = Math.PI / s.intNumberofTeeth * 12
            ElseIf s.intNumberofTeeth < 50 Then
                MaxAng = Math.PI / s.intNumberofTeeth * 14
            ElseIf s.intNumberofTeeth < 70 Then
                MaxAng = Math.PI / s.intNumberofTeeth * 14
            ElseIf s.intNumberofTeeth < 90 Then
                MaxAng = Math.PI / s.intNumberofTeeth * 15
            Else
                MaxAng = Math.PI / s.intNumberofTeeth * 19
            End If
            Dim Curve(1) As Double
            Dim Offset(1) As Double
            ' A higher Involute_Precision shrinks the step; e.g. MaxAng = π/2 with precision 1
            ' gives about 0.0157 rad.
            Dim Stp As Double = MaxAng / 50 / (Default1.objOptions.Involute_Precision + 1)

            'involute of the pitch circle
            For Ang As Double = Stp * 8 To MaxAng Step Stp
                ' Curve starts with room for the first pair and grows by two for each later angle,
                ' so pair k sits at indices 2k and 2k+1.
                If Ang > Stp * 8 Then
                    ReDim Preserve Curve(Curve.Length + 1)
                End If
                ' Arc equals Ang*PR, the unwound length, so each point is the involute of the
                ' circle of radius PR starting at (0, PR).
                Dim Arc As Double = Ang / (2 * Math.PI) * (PD * Math.PI)
                Curve(Curve.Length - 2) = Math.Sin(Ang) * PR - Math.Cos(Ang) * Arc
                Curve(Curve.Length - 1) = Math.Cos(Ang) * PR + Math.Sin(Ang) * Arc
            Next

            'offset the involute by the roller radius, keeping the half tooth
            Dim HalfTooth As Double = Math.PI / s.intNumberofTeeth
            ' Only pairs from index 2 up to the middle of Curve are examined, and each step reads
            ' the following two segments, indices cx+2 to cx+5.
            For cx As Short = 2 To CShort(Curve.Length / 2 - 1) Step 2
                Dim Ang1 As Double = Formulas.CalculateLineAngle(Curve(cx), Curve(cx + 1), Curve(cx + 2), Curve(cx + 3))
                Dim Ang2 As Double = Formulas.CalculateLineAngle(Curve(cx + 2), Curve(cx + 3), Curve(cx + 4), Curve(cx + 5))
                ' The two segment angles are in degrees; their average approximates the tangent,
                ' and the point is pushed RR to the right of it, at 90 degrees clockwise.
                Dim AvgAng As Double = (Ang1 + Ang2) / 2
                Dim OffX As Double = Curve(cx) + Math.Cos((AvgAng - 90) * (Math.PI / 180)) * RR
                Dim OffY As Double = Curve(cx + 1) + Math.Sin((AvgAng - 90) * (Math.PI / 180)) * RR
                ' Keeps a point only if its angle from the +Y axis is below π/N in degrees, e.g.
                ' under 9 degrees for N=20. Stored X is negated, which puts the offset curve on
                ' the -X side.
                If 90 - Formulas.CalculateLineAngle(0, 0, OffX, OffY) < HalfTooth / (Math.PI / 180) Then
                    If cx > 2 Then
                        ReDim Preserve Offset(Offset.Length + 1)
                    End If
                    Offset(cx - 2) = -OffX
                    Offset(cx - 1) = OffY
                End If
            Next

            'reverse the point order
            Dim Res(Offset.Length - 3) As Double
            Dim Idx As Short = CShort(Offset.Length - 3)
            For j As Short = 0 To CShort(Offset.Length - 4) Step 2
                Res(Idx) = Offset(j + 1)
                Res(Idx - 1) = Offset(j)
                Idx -= 2
            Next

            'roller seat arc down to the root
            Dim EndAng As Double = -Formulas.CalculateLineAngle(Res(Res.Length - 2), Res(Res.Length - 1), Res(Res.Length - 2), PR)
            If EndAng = -270 Then
                EndAng = -90
            End If
            EndAng = Math.Abs(EndAng) - 5
            EndAng = EndAng * (Math.PI / 180)
            Stp = EndAng / 20
            ' Points on a circle of radius RR centred at (0, PR), walking from EndAng down toward
            ' 0; e.g. 85 degrees gives steps of 4.25 degrees. The explicit (0, PR - RR) appended
            ' afterwards ensures the root point exists even if floating-point stepping stops short
            ' of 0.
            For Ang As Double = EndAng To 0 Step -Stp
                ReDim Preserve Res(Res.Length + 1)
                Res(Res.Length - 1) = Math.Cos(Ang) * -RR + PR
                Res(Res.Length - 2) = Math.Sin(Ang) * -RR
            Next
            ReDim Preserve Res(Res.Length + 1)
            Res(Res.Length - 1) = PR - RR
            Res(Res.Length - 2) = 0

            'mirror the other side of the tooth space
            Dim LastIdx As Short = CShort(Res.Length - 1)
            ReDim Preserve Res(LastIdx * 2 - 1)
            Dim Mir As Short = 1
            For k As Integer = LastIdx - 2 To 1 Step -2
                Res(LastIdx + Mir) = -Res(k - 1)
                Res(LastIdx + Mir + 1) = Res(k)
                Mir += 2
            Next
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Each tooth rotates the same myDB(s) outline by n/N of a turn plus
    ''' myAP.sngMateCompensateAngle. It then offsets the outline by the assembly position, scales
    ''' it, applies the view rotation and divides by s.Inch before drawing one curve.
    ''' </summary>
    Public Sub DrawToothCutCycloidalTangential(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim pts(-1) As PointF
        Dim y As Double = -myAP.dblY
        Dim x As Single = myAP.dblX
        Dim z As Single = myAP.dblZ
        Dim i As Int16, j As Int32
        Dim TX As Double, TY As Double, X2 As Double, Y2 As Double
        Dim db() As Double = myDB(s)
        Dim TeethMinus1 As Int16
        Dim SC_AssyDegRot As Single

        ' AddPoint is called once per coordinate pair; the loop below overwrites entries 0 to
        ' pts.Length - 1 for every tooth, reading db in step with them.
        For i = 0 To db.Length - 1 Step 2
            AddPoint(pts, db(i), db(i + 1), Scale)
        Next
        SC_AssyDegRot = myAP.sngMateCompensateAngle
        For TeethMinus1 = 0 To s.intNumberofTeeth - 1
            Dim Deg As Double = TeethMinus1 / s.intNumberofTeeth * (Math.PI * 2)
            Deg = Deg + SC_AssyDegRot
            For j = 0 To (pts.Length - 1) * 2 Step 2
                ' Rotates (x, y) clockwise by Deg: x' = x cos + y sin, y' = -x sin + y cos.
                TX = db(j) * Math.Cos(Deg) + db(j + 1) * Math.Sin(Deg)
                TY = -(db(j) * Math.Sin(Deg) - db(j + 1) * Math.Cos(Deg))
                If j = 0 Then
                    X2 = TX : Y2 = TY
                End If
                TX = (TX + x) * Scale
                TY = (TY + y) * Scale
                Dim XX As Single = TX, YY As Single = TY, ZZ As Single = z * Scale
                RotatePoint3d(XX, YY, ZZ, sngEW, sngNS, 1)
                TY = YY : TX = XX
                ' j is always even, so j / 2 is a whole index.
                pts(j / 2).X = TX / s.Inch
                pts(j / 2).Y = TY / s.Inch
            Next
            ' Each tooth's full outline is drawn in a single DrawCurveCI call.
            DrawCurveCI(G, myPen, pts, 0.2)
        Next TeethMinus1
    End Sub

    ''' <summary>
    ''' Builds the outline along the +X axis, symmetric about it, from S's dimension members; angles
    ''' from S.a and S.b are taken in degrees. dbl41Adder shifts every profile X outward, but not
    ''' the OD arc points ox and nx.
    ''' </summary>
    Private Sub DrawToothCutANSI(ByVal g As Graphics, ByVal S As Sprocket, ByVal myAP As AssyPosition, ByVal mInstance As Integer, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim ang2 As Single, ang As Single
        Dim ox As Single, oy As Single
        Dim nx As Single, ny As Single
        Dim n As Integer
        Dim ff As Single
        Dim a4 As Single

        Dim Jogs As Single = 1.0#
        Dim oldY As Double
        Dim I As Single = CSng(Math.Sqrt(S.W ^ 2 + (S.dblPitchDiameter / 2 - S.V) ^ 2))
        ang2 = CSng(ObliqueTriangleSolveA(S.F, S.OD / 2, I))
        a4 = CSng(Math.Asin(S.W / I)) - ang2
        oldY = -myAP.dblY
        ' (ox, oy) is the OD crossing above the X axis; its mirror (ox, -oy) closes the other side
        ' of the space.
        oy = CSng(Math.Sin(a4) * S.OD / 2)
        ox = CSng(Math.Cos(a4) * S.OD / 2)

        For n = 0 To S.intNumberofTeeth - 1
            ff = CSng(((2 * Math.PI) / S.intNumberofTeeth) * n + Rotation)
            ' Seven calls trace one space: arc, flank line, arc, a seat arc symmetric about the X
            ' axis with third point (PD/2 + adder, 0), then arc, line and arc mirrored below the
            ' axis, each starting where the previous one ended.
            DrawArc3dByCSE(g, myPen, "Z", S.dblPitchDiameter / 2 - S.V + S.F * Math.Sin((S.a - S.b) * (Math.PI / 180)) + S.dbl41Adder, S.W - S.F * Math.Cos((S.a - S.b) * (Math.PI / 180)), ox + S.dbl41Adder, oy, S.dblPitchDiameter / 2 - S.V + S.dbl41Adder, S.W, myAP.dblX, oldY, z, sngEW, sngNS, CSng(ff / (Math.PI / 180)), CShort(S.intNumberofTeeth), Scale, 1)
            DrawLine3dRev1(g, myPen, S.dblPitchDiameter / 2 - S.V + S.F * Math.Sin((S.a - S.b) * (Math.PI / 180)) + S.dbl41Adder, S.W - S.F * Math.Cos((S.a - S.b) * (Math.PI / 180)), 0, S.dblPitchDiameter / 2 + S.T - S.E * Math.Sin((S.a - S.b) * (Math.PI / 180)) + S.dbl41Adder, S.E * Math.Cos((S.a - S.b) * (Math.PI / 180)) - S.M, 0, myAP.dblX, oldY, z, sngEW, sngNS, ff, Scale / Jogs, 1)
            DrawArc3dByCSE(g, myPen, "Z", S.dblPitchDiameter / 2 + S.T - S.E * Math.Sin((S.a - S.b) * (Math.PI / 180)) + S.dbl41Adder, S.E * Math.Cos((S.a - S.b) * (Math.PI / 180)) - S.M, S.dblPitchDiameter / 2 - S.dblSeatRadius * Math.Sin(S.a * (Math.PI / 180)) + S.dbl41Adder, S.dblSeatRadius * Math.Cos(S.a * (Math.PI / 180)), S.dblPitchDiameter / 2 + S.T + S.dbl41Adder, -S.M, myAP.dblX, oldY, z, sngEW, sngNS, CSng(ff / (Math.PI / 180)), CShort(S.intNumberofTeeth), Scale / Jogs, 1)
            DrawArc3dByCSE(g, myPen, "Z", S.dblPitchDiameter / 2 - S.dblSeatRadius * Math.Sin(S.a * (Math.PI / 180)) + S.dbl41Adder, S.dblSeatRadius * Math.Cos(S.a * (Math.PI / 180)), S.dblPitchDiameter / 2 - S.dblSeatRadius * Math.Sin(S.a * (Math.PI / 180)) + S.dbl41Adder, -S.dblSeatRadius * Math.Cos(S.a * (Math.PI / 180)), S.dblPitchDiameter / 2 + S.dbl41Adder, 0, myAP.dblX, oldY, z, sngEW, sngNS, CSng(ff / (Math.PI / 180)), CShort(S.intNumberofTeeth), Scale / Jogs, 1)
            DrawArc3dByCSE(g, myPen, "Z", S.dblPitchDiameter / 2 - S.dblSeatRadius * Math.Sin(S.a * (Math.PI / 180)) + S.dbl41Adder, -S.dblSeatRadius * Math.Cos(S.a * (Math.PI / 180)), S.dblPitchDiameter / 2 + S.T - S.E * Math.Sin((S.a - S.b) * (Math.PI / 180)) + S.dbl41Adder, -(S.E * Math.Cos((S.a - S.b) * (Math.PI / 180)) - S.M), S.dblPitchDiameter / 2 + S.T + S.dbl41Adder, S.M, myAP.dblX, oldY, z, sngEW, sngNS, CSng(ff / (Math.PI / 180)), CShort(S.intNumberofTeeth), Scale / Jogs, 1)
            DrawLine3dRev1(g, myPen, S.dblPitchDiameter / 2 + S.T - S.E * Math.Sin((S.a - S.b) * (Math.PI / 180)) + S.dbl41Adder, -S.E * Math.Cos((S.a - S.b) * (Math.PI / 180)) + S.M, 0, S.dblPitchDiameter / 2 - S.V + S.F * Math.Sin((S.a - S.b) * (Math.PI / 180)) + S.dbl41Adder, -S.W + S.F * Math.Cos((S.a - S.b) * (Math.PI / 180)), 0, myAP.dblX, oldY, z, sngEW, sngNS, ff, Scale / Jogs, 1)
            DrawArc3dByCSE(g, myPen, "Z", ox + S.dbl41Adder, -oy, S.dblPitchDiameter / 2 - S.V + S.F * Math.Sin((S.a - S.b) * (Math.PI / 180)) + S.dbl41Adder, -S.W + S.F * Math.Cos((S.a - S.b) * (Math.PI / 180)), S.dblPitchDiameter / 2 - S.V + S.dbl41Adder, -S.W, myAP.dblX, oldY, z, sngEW, sngNS, CSng(ff / (Math.PI / 180)), CShort(S.intNumberofTeeth), Scale / Jogs, 1)

            'Put Left half of outer root cut in here
            ang = CSng(((2 * Math.PI) / S.intNumberofTeeth) - a4)
            ny = CSng(Math.Sin(ang) * S.OD / 2)
            nx = CSng(Math.Cos(ang) * S.OD / 2)
            DrawArc3dByCSE(g, myPen, "Z", ox, oy, nx, ny, 0, 0, myAP.dblX, oldY, z, sngEW, sngNS, CSng(ff / (Math.PI / 180)), CShort(S.intNumberofTeeth), Scale / Jogs, 1)
        Next n

    End Sub

    ''' <summary>
    ''' Silent-chain space: Rt(0) is the centre from GetRtXY_SC, and Rt(1) and Rt(2) lie on the
    ''' dblRt circle around it. Rt(3) is the centre of a dblRb arc whose ends Rt(4) and Rt(5) lie on
    ''' the side line and on the line x = MHD/2 - dblThk.
    ''' </summary>
    Public Shared Sub DrawToothCutASME(ByVal SP As Sprocket, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim Rt(6, 1) As Double
        Dim RtCntX As Double, RtCntY As Double
        Dim n As Int16
        Dim ToothAng As Double
        Dim BoxY As Double = -myAP.dblY
        Dim Jogs As Single = 1.0#

        GetRtXY_SC(SP, RtCntX, RtCntY)
        ToothAng = (Math.PI / SP.intNumberofTeeth)
        Rt(0, 0) = RtCntX
        Rt(0, 1) = RtCntY
        Rt(1, 0) = RtCntX + SP.dblRt * Math.Cos(ToothAng)
        Rt(1, 1) = RtCntY + SP.dblRt * Math.Sin(ToothAng)
        Rt(2, 0) = RtCntX + SP.dblRt * Math.Sin(SP.dblSC_SideAngle_Rad)
        Rt(2, 1) = RtCntY - Math.Cos(SP.dblSC_SideAngle_Rad) * SP.dblRt
        ' v2 is the tangent length of the dblRb arc in the corner between the side line and the
        ' bottom line; e.g. a 30-degree side angle gives tan(30 degrees)*dblRb, about 0.577*dblRb.
        Dim v2 As Double = Math.Tan((Math.PI / 2 - SP.dblSC_SideAngle_Rad) / 2) * SP.dblRb 'offsub for a11Y and a11X
        Rt(3, 1) = SP.dblBW / 2 - v2
        Rt(3, 0) = SP.MHD / 2 - SP.dblThk + SP.dblRb
        Rt(4, 0) = SP.MHD / 2 - SP.dblThk + Math.Cos(SP.dblSC_SideAngle_Rad) * v2
        Rt(4, 1) = SP.dblBW / 2 + Math.Sin(SP.dblSC_SideAngle_Rad) * v2
        Rt(5, 1) = SP.dblBW / 2 - v2
        Rt(5, 0) = SP.MHD / 2 - SP.dblThk
        Dim a As Double
        For n = 0 To SP.intNumberofTeeth - 1    '  Cycle thru points and draw the roots using ME, WF, & RoundradiuS instead of Dx, Dy
            ' a is in degrees here; the line calls convert it back to radians.
            a = (2 * Math.PI) / SP.intNumberofTeeth * n / (Math.PI / 180) + Rotation / (Math.PI / 180)
            DrawArc3dByCSE(G, myPen, "Z", Rt(6, 0), Rt(6, 1), Rt(1, 0), Rt(1, 1), 0, 0, myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, CSng(a), 8, Scale / Jogs, -1)
            DrawArc3dByCSE(G, myPen, "Z", Rt(1, 0), Rt(1, 1), Rt(2, 0), Rt(2, 1), Rt(0, 0), Rt(0, 1), myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, CSng(a), 8, Scale / Jogs, -1)
            DrawLine3dRev1(G, myPen, Rt(2, 0), Rt(2, 1), 0, Rt(4, 0), Rt(4, 1), 0, myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, a * (Math.PI / 180), Scale / Jogs, 1)    '  Explanation on this routine above
            DrawArc3dByCSE(G, myPen, "Z", Rt(4, 0), Rt(4, 1), Rt(5, 0), Rt(5, 1), Rt(3, 0), Rt(3, 1), myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, CSng(a), 8, Scale / Jogs, 1)
            ' Bottom arc from Rt(5) to its mirror across the X axis, with the origin as third
            ' point.
            DrawArc3dByCSE(G, myPen, "Z", Rt(5, 0), Rt(5, 1), Rt(5, 0), -Rt(5, 1), 0, 0, myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, CSng(a), 8, Scale / Jogs, -1)

            ' Odd tooth counts mirror the remaining half across the X axis (Y negated), even
            ' counts across the Y axis (X negated).
            If Formulas.IsOdd(SP.intNumberofTeeth) = True Then
                DrawArc3dByCSE(G, myPen, "Z", Rt(4, 0), -Rt(4, 1), Rt(5, 0), -Rt(5, 1), Rt(3, 0), -Rt(3, 1), myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, CSng(a), 8, Scale / Jogs, -1)
                DrawLine3dRev1(G, myPen, Rt(2, 0), -Rt(2, 1), 0, Rt(4, 0), -Rt(4, 1), 0, myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, a * (Math.PI / 180), Scale / Jogs, 1)    '  Explanation on this routine above
                DrawArc3dByCSE(G, myPen, "Z", Rt(1, 0), -Rt(1, 1), Rt(2, 0), -Rt(2, 1), Rt(0, 0), -Rt(0, 1), myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, CSng(a), 8, Scale / Jogs, 1)
            Else
                DrawArc3dByCSE(G, myPen, "Z", -Rt(4, 0), Rt(4, 1), -Rt(5, 0), Rt(5, 1), -Rt(3, 0), Rt(3, 1), myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, CSng(a), 8, Scale / Jogs, -1)
                DrawLine3dRev1(G, myPen, -Rt(2, 0), Rt(2, 1), 0, -Rt(4, 0), Rt(4, 1), 0, myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, a * (Math.PI / 180), Scale / Jogs, 1)    '  Explanation on this routine above
                DrawArc3dByCSE(G, myPen, "Z", -Rt(1, 0), Rt(1, 1), -Rt(2, 0), Rt(2, 1), -Rt(0, 0), Rt(0, 1), myAP.dblX, BoxY, myAP.dblZ, sngEW, sngNS, CSng(a), 8, Scale / Jogs, 1)
            End If
        Next n
    End Sub
    ''' <summary>
    ''' The Cotan terms cancel in the difference, leaving dblChainPitch*(0.47 + tip radius in inches
    ''' - c), with c = 0.016 for the two silent-chain members and 0.04 otherwise; tooth count enters
    ''' only through dblSC_TipRadius.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblThk() As Double
        Get
            Dim dblShort As Double = (dblChainPitch / Inch) * (Cotan(Math.PI / intNumberofTeeth) - 1.16)
            Dim dblLong As Double = (dblChainPitch / Inch) * (Cotan(Math.PI / intNumberofTeeth) - 0.22)
            If Chain_Number = ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Or Chain_Number = ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch Then
                dblLong = dblLong + ((dblSC_TipRadius(Me) / Inch) - 0.016) * dblChainPitch * 2 / Inch
            Else
                dblLong = dblLong + ((dblSC_TipRadius(Me) / Inch) - 0.04) * dblChainPitch * 2 / Inch
            End If
            dblThk = ((dblLong - dblShort) / 2) * Inch
        End Get
    End Property
    ''' <summary>
    ''' Works in inches. X1 starts from the point half of dblSC_E out at π/N, less dblRt/cos(side
    ''' angle), and Y1 is that point's height above MHD/2 - dblThk. The width is twice X1 -
    ''' Y1*tan(side angle), converted back by Inch.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblBW() As Double
        Get
            Dim InfEnd As Double = dblSC_E(Me) / Inch * 0.5
            Dim dblX1 As Double = InfEnd * Math.Sin(Math.PI / intNumberofTeeth) - (((dblRt / Inch) / Math.Cos(dblSC_SideAngle_Rad)))
            Dim dblY1 As Double = InfEnd * Math.Cos(Math.PI / intNumberofTeeth) - ((MHD / 2 / Inch) - dblThk / Inch)
            dblBW = (dblX1 - (dblY1 * Math.Tan(dblSC_SideAngle_Rad))) * 2 * Inch
        End Get
    End Property
    ''' <summary>
    ''' Relies on ChainNumber order: every member declared from ANSI_25 through the 0.1875-pitch
    ''' silent chain gets half the chain pitch.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblRt() As Double
        Get
            If Chain_Number >= ChainNumber.ANSI_25__ISO_04C_Chain And Chain_Number <= ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Then
                dblRt = 0.5 * dblChainPitch
            Else
                dblRt = dblSC_TipRadius(Me)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Radius of the arc through Rt(3) to Rt(5) in DrawToothCutASME.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property dblRb() As Double
        Get
            dblRb = 0.1 * dblChainPitch
        End Get
    End Property
    ''' <summary>
    ''' Picks t so that the point (b2 + m2*t, b1 + m1*t) lies at distance MHD/2 - dblRt from the
    ''' origin, taking the "+" root of the quadratic. dblPA is read in degrees and halved.
    ''' </summary>
    Public Shared Sub GetRtXY(ByVal SP As Sprocket, ByRef RtCntX As Double, ByRef RtCntY As Double)
        'Make center of Rt out here somewhere using its coordinates along with
        'two generator lines of Rm and Rb to find where they intersect
        Dim b1 As Double, m1 As Double, b2 As Double, m2 As Double, c3 As Double
        Dim dblRt_Angle As Double = SP.dblPA
        b1 = (SP.MHD / 2) - SP.dblThk - ((SP.dblBW / 2) / Math.Tan((dblRt_Angle / 2) * (Math.PI / 180))) - (Math.Sin((dblRt_Angle / 2) * (Math.PI / 180)) * SP.dblRt)
        m1 = Math.Cos((dblRt_Angle / 2) * (Math.PI / 180))
        b2 = Math.Cos((dblRt_Angle / 2) * (Math.PI / 180)) * SP.dblRt
        m2 = Math.Sin((dblRt_Angle / 2) * (Math.PI / 180))
        c3 = (SP.MHD / 2 - SP.dblRt) ^ 2   'Rf MUST MEET THIS LINE

        Dim intOe2 As Double
        On Error Resume Next
        ' Math.Sqrt of a negative discriminant returns NaN rather than raising, so NaN would reach
        ' RtCntX and RtCntY.
        Dim sngOe As Double = -(2 * b1 * m1 + 2 * b2 * m2) + Math.Sqrt(Math.Pow(2 * b1 * m1 + 2 * b2 * m2, CDbl(2)) - 4 * (Math.Pow(m1, 2) + Math.Pow(m2, 2)) * (Math.Pow(b1, 2) + Math.Pow(b2, 2) - c3))
        intOe2 = sngOe / (2 * (Math.Pow(m1, CDbl(2)) + Math.Pow(m2, CDbl(2))))
        On Error GoTo 0
        ' The final placement uses dblSC_SideAngle_Rad, not the m1 and m2 from dblPA.
        RtCntX = intOe2 * Math.Sin(SP.dblSC_SideAngle_Rad) + b2
        RtCntY = b1 + Math.Cos(SP.dblSC_SideAngle_Rad) * intOe2
    End Sub
    Public Shared Function dblSC_E(ByVal SP As Sprocket) As Double
        ' E.g. N=20: cot(9 degrees) is about 6.314, giving about 6.094 chain pitches.
        dblSC_E = SP.dblChainPitch * (Cotan(Math.PI / SP.intNumberofTeeth) - 0.22)
    End Function
    Public Shared Function dblSC_TipRadius(ByVal SP As Sprocket) As Double
        Dim dblRp As Double = (SP.dblOPD - SP.dblPin) / 2
        Dim ang As Double = ((60 * (Math.PI / 180)) - ((2 * Math.PI) / SP.intNumberofTeeth)) / 2
        Dim JogX As Double = dblRp - Math.Sin(ang) * (0.3125 * SP.dblChainPitch)
        Dim JogY As Double = Math.Cos(ang) * (0.3125 * SP.dblChainPitch)
        Dim JogEX As Double = JogX + Math.Cos(ang) * 0.1
        Dim JogEY As Double = JogY + Math.Sin(ang) * 0.1
        Dim CoE As Double = (Math.PI / SP.intNumberofTeeth)
        Dim SCtipRadCenX As Double = dblSC_E(SP) * Math.Cos(CoE) / 2
        Dim SCtipRadCenY As Double = dblSC_E(SP) * Math.Sin(CoE) / 2
        Dim SCntrToSC_EX As Double = SCtipRadCenX + Math.Sin(ang) * 0.1
        Dim SCntrToSC_EY As Double = SCtipRadCenY - Math.Cos(ang) * 0.1
        Dim IX As Double, IY As Double
        Call GetIntersection(JogX, JogY, JogEX, JogEY, SCtipRadCenX, SCtipRadCenY, SCntrToSC_EX, SCntrToSC_EY, IX, IY)
        dblSC_TipRadius = Math.Sqrt((Math.Pow((IX - SCtipRadCenX), CDbl(2))) + (Math.Pow((IY - SCtipRadCenY), CDbl(2))))
    End Function
    ''' <summary>
    ''' Even counts: PD - k*pitch*csc(dblPA in radians - π/N) + dblPin, with k = 0.16 for the
    ''' silent-chain members and 0.125 otherwise. Odd counts first scale the non-pin part by
    ''' cos(π/(2N)), about 0.9972 for N=21. CSC is undefined when dblPA in radians equals π/N.
    ''' </summary>
    Private Function dblOPD() As Double
        'Note a side effect of the following confusing logic is that
        'when this is used for GTAI chains it also results in proper
        'drawing of the relieved tooth profile corresponding to tooth tip radius.
        'This is a package bonus that was unintentional, but appreciated.
        If Chain_Number = ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Or Chain_Number = ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch Then
            If IsEven(intNumberofTeeth) Then
                dblOPD = dblPitchDiameter - (0.16 * dblChainPitch) * (CSC((dblPA * (Math.PI / 180)) - (Math.PI / intNumberofTeeth))) + dblPin()
            Else
                Dim V As Double = Math.Cos(((Math.PI / 2) / intNumberofTeeth))
                Dim RP1 = dblPitchDiameter - ((0.16 * dblChainPitch) * (CSC((dblPA * (Math.PI / 180)) - (Math.PI / intNumberofTeeth))))
                dblOPD = V * RP1 + dblPin()
            End If
        Else
            If IsEven(intNumberofTeeth) Then
                dblOPD = dblPitchDiameter - (0.125 * dblChainPitch) * (CSC((dblPA * (Math.PI / 180)) - (Math.PI / intNumberofTeeth))) + dblPin()
            Else
                Dim V As Double = Math.Cos(((Math.PI / 2) / intNumberofTeeth))
                Dim RP1 = dblPitchDiameter - ((0.125 * dblChainPitch) * (CSC((dblPA * (Math.PI / 180)) - (Math.PI / intNumberofTeeth))))
                dblOPD = V * RP1 + dblPin()
            End If
        End If

    End Function

    ''' <summary>
    ''' dblOPD adds this value and dblSC_TipRadius subtracts it again, so the dblRp used there does
    ''' not depend on it.
    ''' </summary>
    Public Function dblPin() As Double
        If Chain_Number = ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Then
            dblPin = 0.1250625
        ElseIf Chain_Number = ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch Then
            dblPin = 3.1765874999999997
        Else
            dblPin = (dblChainPitch * 0.625)
        End If
    End Function
    ''' <summary>
    ''' Places the Rt centre half of dblSC_E from the origin at angle π/N from +X; dblSC_TRad holds
    ''' the full dblSC_E value.
    ''' </summary>
    Public Shared Sub GetRtXY_SC(ByVal SP As Sprocket, ByRef RtCntX As Double, ByRef RtCntY As Double)
        Dim dblSC_TRad As Double = Sprocket.dblSC_E(SP)
        Dim ToothAng As Double = (Math.PI / SP.intNumberofTeeth)
        RtCntX = ((dblSC_TRad / 2) * Math.Cos(ToothAng))
        RtCntY = ((dblSC_TRad / 2) * Math.Sin(ToothAng))
    End Sub
End Class
