Imports System.Math
Imports Xunit
Imports DalleRia
Imports DraviRixSE

''' <summary>
''' The design rules the jobs rest on, checked on the default designs that CreateAssemblies builds,
''' with the inputs set the way the input window sets them. Each test puts back what it changed.
''' </summary>
<Collection("Default designs")>
Public Class ModelTests

    Private Const Deg As Double = PI / 180

    Public Sub New()
        If DefaultGTX.objSpurAssy.colAssyPositions.Count = 0 Then DefaultGTX.CreateAssemblies()
    End Sub

    Private Shared Function Inv(ByVal a As Double) As Double
        Return Tan(a) - a
    End Function

    <Fact>
    Public Sub SpurPairDiametersAndCentreDistanceFollowTeethModuleAndProfileShift()
        Dim g1 As Spur = DefaultGTX.objSpurGear1, g2 As Spur = DefaultGTX.objSpurGear2
        Dim u1 = g1.Units, u2 = g2.Units, p1 = g1.dblDiametralPitch, p2 = g2.dblDiametralPitch
        Dim x1 = g1.dblAddModCoef, x2 = g2.dblAddModCoef, z1 = g1.intNumberOfTeeth, z2 = g2.intNumberOfTeeth
        Dim ap2 As AssyPosition = DefaultGTX.objAPSpurGear2, ext = ap2.dblCenterDistanceExtension, dirty = ap2.IsDirty
        Dim k1 = g1.External_Internal_Rack, k2 = g2.External_Internal_Rack, ang As Single = ap2.sngMateAngle, off As Short = ap2.Rack_Teeth_Offset
        Dim active = Default1.objAssemblyDraviRix
        Default1.objAssemblyDraviRix = DefaultGTX.objSpurAssy
        Try
            g1.Units = ciUnits.Metric : g2.Units = ciUnits.Metric
            g1.Number_of_teeth = "18" : g2.Number_of_teeth = "28"
            g1.Modular = "2" : g2.Modular = "2"
            g1.Addendum_Modification_Coefficient = "0.3" : g2.Addendum_Modification_Coefficient = "0"

            ' 18 and 28 teeth, m = 2, x1 = 0.3, x2 = 0, 20° full depth (ha* = 1, c* = 0.25).
            Assert.Equal(18 * 2.0, g1.dblPitchDiameter, 9)
            Assert.Equal(36 + 2 * 2 * (1 + 0.3), g1.dblMajorDiameter, 9)
            Assert.Equal(36 - 2 * 2 * (1.25 - 0.3), g1.dblMinorDiameter, 9)
            Assert.Equal(56 + 2 * 2 * 1.0, g2.dblMajorDiameter, 9)
            Assert.Equal(36 * Cos(20 * Deg), g1.dblBaseDiameter, 9)

            ' inv αw = inv α + 2 tan α (x1 + x2) / (z1 + z2); a = (z1 + z2) m / 2 · cos α / cos αw.
            Dim target As Double = Inv(20 * Deg) + 2 * Tan(20 * Deg) * 0.3 / 46
            Dim lo As Double = 0, hi As Double = 1.2
            For i As Integer = 1 To 100
                If Inv((lo + hi) / 2) < target Then lo = (lo + hi) / 2 Else hi = (lo + hi) / 2
            Next
            Dim aw As Double = 46 * 2 / 2 * Cos(20 * Deg) / Cos(lo)
            Assert.Equal(aw, DefaultGTX.objAPSpurGear2.dblCenterDistanceActual, 6)   ' 46.574 mm

            ' an extension typed as a negative length less another: -2 mm - 1 mm
            ap2.Center_Distance_Extension = "-2-1"
            Assert.Equal(-3.0, ap2.dblCenterDistanceExtension, 9)
            ap2.dblCenterDistanceExtension = ext

            ' The 18 made a rack (no shift): the 28 sits its own pitch radius off it, 28 · 2 / 2 = 28 mm.
            g1.Addendum_Modification_Coefficient = "0"
            g1.External_Internal_Rack = Spur.ExternalInternalRack.Rack
            Assert.Equal(28.0, ap2.dblCenterDistanceActual, 6)
            ' The 28 on the rack at 90°, slid one tooth: 28 mm up and π · 2 mm along the rack.
            ap2.Rack_Teeth_Offset = 1
            ap2.sngMateAngle = 90
            Assert.Equal(2 * PI, ap2.dblXdelta, 6)
            Assert.Equal(28.0, ap2.dblYdelta, 6)
            ' The 28 made the rack instead, slid one tooth: it moves one circular pitch, π · 2 mm,
            ' across the mate direction.
            g1.External_Internal_Rack = k1
            g2.External_Internal_Rack = Spur.ExternalInternalRack.Rack
            ap2.Rack_Teeth_Offset = 1
            ap2.sngMateAngle = 90
            Assert.Equal(-2 * PI, ap2.dblXdelta, 6)
            ap2.sngMateAngle = 0
            Assert.Equal(2 * PI, ap2.dblYdelta, 6)
        Finally
            g1.External_Internal_Rack = k1 : g2.External_Internal_Rack = k2
            ap2.Rack_Teeth_Offset = off : ap2.sngMateAngle = ang
            g1.dblAddModCoef = x1 : g2.dblAddModCoef = x2
            g1.intNumberOfTeeth = z1 : g2.intNumberOfTeeth = z2
            g1.Units = u1 : g2.Units = u2
            g1.dblDiametralPitch = p1 : g2.dblDiametralPitch = p2
            ap2.dblCenterDistanceExtension = ext : ap2.IsDirty = dirty
            Default1.objAssemblyDraviRix = active
        End Try
    End Sub

    <Fact>
    Public Sub SpurToothOutlineFlankIsTheInvoluteOfTheBaseCircle()
        Dim g As Spur = DefaultGTX.objSpurGear1
        Dim u = g.Units, p = g.dblDiametralPitch, x = g.dblAddModCoef, z = g.intNumberOfTeeth
        Try
            g.Units = ciUnits.Metric
            g.Number_of_teeth = "18"
            g.Modular = "2"
            g.Addendum_Modification_Coefficient = "0.3"
            Dim db() As Double = g.myDB

            ' One tooth space centred on +X; the list starts on the tip circle, on the −Y flank.
            Dim rb As Double = 18 * 2 / 2 * Cos(20 * Deg)
            Dim s As Double = (PI / 2 + 2 * 0.3 * Tan(20 * Deg)) * 2
            Dim theta0 As Double = PI / 18 - s / 36 - Inv(20 * Deg)   ' half the space, on the base circle
            Assert.Equal(41.2 / 2, Sqrt(db(0) ^ 2 + db(1) ^ 2), 6)
            Dim n As Integer = 0
            For k As Integer = 0 To db.Length \ 2 - 1 Step 2
                Dim r As Double = Sqrt(db(k) ^ 2 + db(k + 1) ^ 2)
                If r < g.dblFormDiameter / 2 - 0.000001 Then Exit For
                ' x = rb(cos t + t sin t), y = rb(sin t − t cos t), turned by theta0.
                Dim t As Double = Sqrt((r / rb) ^ 2 - 1)
                Dim xi As Double = rb * (Cos(t) + t * Sin(t)), yi As Double = rb * (Sin(t) - t * Cos(t))
                Assert.Equal(xi * Cos(theta0) - yi * Sin(theta0), db(k), 5)
                Assert.Equal(-(xi * Sin(theta0) + yi * Cos(theta0)), db(k + 1), 5)
                n += 1
            Next
            Assert.True(n >= 8, "flank points above the form circle: " & n)
        Finally
            g.dblAddModCoef = x
            g.intNumberOfTeeth = z
            g.Units = u
            g.dblDiametralPitch = p
        End Try
    End Sub

    <Fact>
    Public Sub InternalSplineOutlineRepeatsNoPoint()
        Dim SI As SplineInternal = DefaultGTX.objSplineINT
        SI.Recalculate = True
        Dim db() As Double = SI.myDB
        ' The default spline's fillet meets the root in its middle, where the root arc has no length.
        For k As Integer = 2 To db.Length - 2 Step 2
            Assert.False(db(k) = db(k - 2) AndAlso db(k + 1) = db(k - 1), "point " & k \ 2 & " repeats the one before")
        Next
    End Sub

    <Fact>
    Public Sub BevelPitchAnglesSplitTheShaftAngleByTheToothRatio()
        Dim b1 As Bevel = DefaultGTX.objBevel01, b2 As Bevel = DefaultGTX.objBevel02
        Dim ap2 As AssyPosition = DefaultGTX.objAPBevel02
        Dim z1 = b1.intNumberOfTeeth, z2 = b2.intNumberOfTeeth, bt1 = b1.Bevel_Type, bt2 = b2.Bevel_Type
        Dim active = Default1.objAssemblyDraviRix
        Default1.objAssemblyDraviRix = DefaultGTX.objBevelAssy
        Try
            b1.intNumberOfTeeth = 40
            b2.intNumberOfTeeth = 30
            ' tan δ2 = sin Σ / (z1/z2 + cos Σ), δ1 = Σ − δ2, for a right, an acute and an obtuse shaft angle.
            For Each sigma As Double In {90.0, 60.0, 120.0}
                ap2.Sum_of_Pitch_Angles = sigma.ToString(Globalization.CultureInfo.InvariantCulture)
                Assert.Equal(sigma, ap2.dblSumofPitchAngles, 9)
                Dim d2 As Double = Atan2(Sin(sigma * Deg), 40 / 30 + Cos(sigma * Deg)) / Deg
                Assert.Equal(d2, b2.dblPitchAngle, 6)
                Assert.Equal(sigma - d2, b1.dblPitchAngle, 6)
                ' face angle: pitch angle plus the mate's dedendum angle at the addenda just set
                Assert.Equal(b2.dblPitchAngle + b1.dblDedendumAngle, b2.dblFaceAngle, 6)
            Next

            ' Gleason spiral pair, ψ = 35°: the 40-tooth gear takes t = p/2 − (a1 − a2) tan φ / cos ψ − K/P,
            ' a2 = (0.46 + 0.39 (30/40)²)/P, a1 = 1.7/P − a2, K = 3/30 − (2.7/40 + 0.1).
            b1.Bevel_Type = Bevel.BevelType.Spiral : b2.Bevel_Type = Bevel.BevelType.Spiral
            b2.Spiral_Angle = "35"
            ap2.SetBevelPair()
            Dim pd As Double = b2.dblDiametralPitch
            Dim a2 As Double = (0.46 + 0.39 * (30 / 40.0) ^ 2) / pd, a1 As Double = 1.7 / pd - a2
            Dim t As Double = PI / pd / 2 - (a1 - a2) * Tan(20 * Deg) / Cos(35 * Deg) - (3 / 30.0 - (2.7 / 40 + 0.1)) / pd
            Assert.Equal(t * b1.Inch - b1.dblBacklash, b1.dblToothThickness, 9)
        Finally
            b1.Bevel_Type = bt1 : b2.Bevel_Type = bt2
            ap2.Sum_of_Pitch_Angles = "90"
            b1.intNumberOfTeeth = z1 : b2.intNumberOfTeeth = z2
            ap2.SetBevelPair()
            Default1.objAssemblyDraviRix = active
        End Try
    End Sub

    <Fact>
    Public Sub WormLeadAngleIsLeadOverPitchCircumference()
        Dim w As WormGearSet = DefaultGTX.objWorm01
        Dim dw0 As Double = w.dblWormPitchDiameter
        Try
            ' The default set: 60 teeth, 2 threads, P = 8 (inch); worm diameter by the AGMA proportion
            ' d = C^0.875 / 2.2 with C = (d + 60/8) / 2.
            Assert.Equal(dw0, ((dw0 + 7.5) / 2) ^ 0.875 / 2.2, 6)
            Assert.Equal(2 * PI / 8, w.dblWormLead, 9)
            Assert.Equal(Atan(2 * PI / 8 / (PI * dw0)) / Deg, w.dblWormHelixAngle, 9)

            ' A typed worm diameter: tan γ = (2 · π/8) / (π · 1.5) = 1/6.
            w.Diameter_Pitch_Worm = "1.5"
            Assert.Equal(Atan(1 / 6.0) / Deg, w.dblWormHelixAngle, 9)
        Finally
            w.Diameter_Pitch_Worm = dw0.ToString("R", Globalization.CultureInfo.InvariantCulture)
        End Try
    End Sub

    <Fact>
    Public Sub AnsiB92SplineDiametersInEachFit()
        Dim se As SplineExternal = DefaultGTX.objSplineEXT, si As SplineInternal = DefaultGTX.objSplineINT
        Dim pe = se.dblDiametralPitch, zE = se.intNumberOfTeeth, zI = si.intNumberOfTeeth
        Dim active = Default1.objAssemblyDraviRix
        Default1.objAssemblyDraviRix = DefaultGTX.objSplineAssy
        Try
            Assert.Equal(SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996, se.Standard)
            Assert.Equal(SplineInherit.RootAndFit.Flat_Root_Side_Fit, se.Root_and_Fit)
            se.Number_of_teeth = 24
            si.Number_of_teeth = 24
            se.Pitch_Diametral = "12"      ' the joint's pitch goes to the mating hub too
            Assert.Equal(12.0, si.dblDiametralPitch, 9)

            ' ANSI B92.1, 30°, flat root side fit, N = 24, P = 12.
            Assert.Equal(24 / 12.0, se.dblPitchDiameter, 9)
            Assert.Equal((24 + 1) / 12.0, se.dblMajorDiameterMax, 9)      ' Do = (N + 1)/P
            Assert.Equal((24 - 1.35) / 12.0, se.dblMinorDiameterMax, 9)   ' Dre = (N − 1.35)/P
            Assert.Equal((24 - 1) / 12.0, si.dblMinorDiameterMin, 9)      ' Di = (N − 1)/P
            Assert.Equal((24 + 1.35) / 12.0, si.dblMajorDiameterMin, 9)   ' Dri = (N + 1.35)/P

            ' N = 30, P = 8: the shaft's minor diameter per fit, fillet root (N − 1.8)/P, flat root side
            ' and major diameter fit (N − 1.35)/P, below the hub's minor diameter; both take one fillet,
            ' and the hub's dedendum reaches its major diameter.
            se.Number_of_teeth = 30
            si.Number_of_teeth = 30
            se.Pitch_Diametral = "8"
            For Each t In {Tuple.Create(SplineInherit.RootAndFit.Fillet_Root_Side_Fit, 3.525),
                           Tuple.Create(SplineInherit.RootAndFit.Flat_Root_Side_Fit, 3.58125),
                           Tuple.Create(SplineInherit.RootAndFit.Flat_Root_Major_Diameter_Fit, 3.58125)}
                se.Root_and_Fit = t.Item1
                si.Root_and_Fit = t.Item1
                Assert.Equal(t.Item2, se.dblMinorDiameterMax, 9)
                Assert.True(se.dblMinorDiameterMax < si.dblMinorDiameterMin, t.Item1.ToString)
                Assert.Equal(si.dblFilletCoef, se.dblFilletCoef, 9)
                Assert.Equal(si.dblMajorDiameterMin, si.dblPitchDiameter + 2 * si.dblDedendum, 9)
            Next

            ' A 25° hub in millimetres (no rounding case): 20 teeth, P = 16, form clearance 0.002 in.
            Dim si25 As New SplineInternal("SplineINT25") With {.dblPressureAngle = 25}
            si25.Units = ciUnits.Metric
            Assert.Equal((21 / 16.0 + 2 * 0.002) * 25.4, si25.dblFormDiameter, 6)
        Finally
            se.Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Side_Fit
            si.Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Side_Fit
            se.Pitch_Diametral = pe.ToString(Globalization.CultureInfo.InvariantCulture)
            se.Number_of_teeth = zE
            si.Number_of_teeth = zI
            Default1.objAssemblyDraviRix = active
        End Try
    End Sub

    <Fact>
    Public Sub InternalSplineActualSpaceWidthLimits()
        ' DIN 5482, position G: the largest actual space width is the smallest effective one plus T.
        Dim siD As New SplineInternal("SplineINT5482") With {.Standard = SplineInherit.InternationalStandard.DIN_5482,
                                                             .Deviation = SplineInternal.enmTolerance_Position.G}
        Assert.Equal(siD.dblDINT, siD.dblMaxActualSpaceWidth - siD.dblMinEffectiveSpaceWidth, 9)

        ' SAE, 6 teeth on the default 1 in nominal, class 5: widest 0.25 in, narrowest 0.002 in less,
        ' read before the widest.
        Dim siS As New SplineInternal("SplineINTSAE") With {.Standard = SplineInherit.InternationalStandard.SAE}
        siS.Number_of_teeth = 6
        Assert.Equal(0.25 - 0.002, siS.dblMinActualSpaceWidth, 9)

        ' The go and not-go composite plug measurements keep their own limits whichever gage is chosen.
        Dim siG As New SplineInternal("SplineINTGage") With {.Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.Go_Composite_Plug_Gage}
        Dim dblGo As Double = siG.dblMeasurementOverPinsGoCompositePlug
        siG.Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.NotGo_Composite_Plug_Gage
        Assert.Equal(dblGo, siG.dblMeasurementOverPinsGoCompositePlug, 9)
        Assert.NotEqual(dblGo, siG.dblMeasurementOverPinsNotGoCompositePlug)
    End Sub

    <Fact>
    Public Sub ChainSprocketPitchDiameterIsThePitchOverTheSineOfHalfTheToothAngle()
        Dim sp As Sprocket = DefaultGTX.objSprocket01
        Dim chain = sp.Chain_Number, z = sp.Number_of_Teeth, oneDuty = sp.Double_Pitch_Single_Duty, u = sp.Units
        Dim active = Default1.objAssemblyDraviRix
        Default1.objAssemblyDraviRix = DefaultGTX.objSprocketAssy
        Try
            sp.Chain_Number = Sprocket.ChainNumber.ANSI_40__ISO_08A_Chain
            sp.Number_of_Teeth = 21
            Assert.Equal(0.5 / Sin(180 / 21 * Deg), sp.dblPitchDiameter, 9)

            ' Double-pitch chain (p = 1 in): a single-duty sprocket has one tooth a pitch, a
            ' double-duty one two, so 30 teeth span 15 pitches.
            sp.Chain_Number = Sprocket.ChainNumber.ANSI_2040_C2040_Double_Pitch_Chain
            sp.Number_of_Teeth = 30
            sp.Double_Pitch_Single_Duty = True
            Assert.Equal(1.0 / Sin(180 / 30 * Deg), sp.dblPitchDiameter, 9)
            sp.Double_Pitch_Single_Duty = False
            Assert.Equal(1.0 / Sin(180 / 15 * Deg), sp.dblPitchDiameter, 9)

            ' The tooth dimension F ends in - 0.0015 in, so in millimetres it is 25.4 times its inch value.
            For Each enmChain As Sprocket.ChainNumber In {Sprocket.ChainNumber.ANSI_40__ISO_08A_Chain, Sprocket.ChainNumber.ANSI_41__ISO_085_Chain}
                sp.Chain_Number = enmChain
                Dim dblInch As Double = sp.F
                sp.Units = ciUnits.Metric
                Assert.Equal(25.4 * dblInch, sp.F, 9)
                sp.Units = u
            Next
        Finally
            If sp.Units <> u Then sp.Units = u
            sp.Chain_Number = chain
            sp.Number_of_Teeth = z
            sp.Double_Pitch_Single_Duty = oneDuty
            Default1.objAssemblyDraviRix = active
        End Try
    End Sub

    ''' <summary>Adds objC to assy and to the design, belt-mated to apParent.</summary>
    Private Shared Function BeltMate(ByVal assy As AssemblyGTX, ByVal objC As Object, ByVal apParent As AssyPosition) As AssyPosition
        Default1.colGears.Add(objC)
        assy.colAssyComponents.Add(objC)
        Dim ap As New AssyPosition("ap" & objC.strName)
        ap.strComponentName = objC.strName
        ap.Mate_Type = MateType.Belt_or_Chain
        ap.strMate = apParent.strName
        assy.colAssyPositions.Add(ap)
        Return ap
    End Function

    Private Shared Sub DropLastMate(ByVal assy As AssemblyGTX)
        assy.colAssyPositions.Remove(assy.colAssyPositions.Count)
        assy.colAssyComponents.Remove(assy.colAssyComponents.Count)
        Default1.colGears.Remove(Default1.colGears.Count)
    End Sub

    <Fact>
    Public Sub TimingBeltPitchLengthOfAnOpenDrive()
        Dim assy As AssemblyGTX = DefaultGTX.objGearBeltAssy
        Dim p1 As GearBelt = DefaultGTX.objGearBelt01
        Dim z1 = p1.Number_of_Teeth
        Dim active = Default1.objAssemblyDraviRix
        Default1.objAssemblyDraviRix = assy
        Dim p2 As New GearBelt("GearBeltTest02")
        Dim ap2 As AssyPosition = BeltMate(assy, p2, DefaultGTX.objAPGearBelt01)
        Try
            p1.Number_of_Teeth = 20
            p2.Number_of_Teeth = 40
            ' XL belt, p = 0.2 in: pitch diameters z·p/π.
            Dim d As Double = 20 * 0.2 / PI, dd As Double = 40 * 0.2 / PI
            Assert.Equal(d, p1.dblPitchDiameter, 9)
            Assert.Equal(dd, p2.dblPitchDiameter, 9)

            ' L = 2C + π(D + d)/2 + (D − d)²/4C, with C = 10 in: 26.04 in (shown to two decimals).
            ap2.Center_Distance_GearBelt = "10"
            Dim L As Double = 2 * 10 + PI * (dd + d) / 2 + (dd - d) ^ 2 / (4 * 10)
            Assert.Equal(L, Val(ap2.Gear_Belt_Length), 2)

            ' A typed belt length gives back the centre distance that solves the same formula.
            ap2.Gear_Belt_Length = "30"
            Dim c As Double = ap2.dblCenterDistanceGearBelt
            Assert.Equal(30.0, 2 * c + PI * (dd + d) / 2 + (dd - d) ^ 2 / (4 * c), 6)

            ' Typed offsets put the pulley where they point: 10 in left of the driver (a zero Y
            ' keeps it there), then straight above it when X is typed 0.
            ap2.X_Delta = "-10"
            Assert.Equal(-10.0, ap2.dblXdelta, 4)
            ap2.Y_Delta = "0"
            Assert.Equal(-10.0, ap2.dblXdelta, 4)
            ap2.Y_Delta = "5"
            ap2.X_Delta = "0"
            Assert.Equal(0.0, ap2.dblXdelta, 4)
            Assert.Equal(5.0, ap2.dblYdelta, 4)
        Finally
            DropLastMate(assy)
            p1.Number_of_Teeth = z1
            Default1.objAssemblyDraviRix = active
        End Try
    End Sub

    <Fact>
    Public Sub VeeBeltLengthGivesBackItsCentreDistanceWhateverThePulleysUnits()
        Dim assy As AssemblyGTX = DefaultGTX.objPulleyAssy
        Dim p1 As BeltPulley = DefaultGTX.objPulley01
        Dim d1 As Double = p1.dblPitchDiameter
        Dim active = Default1.objAssemblyDraviRix
        Default1.objAssemblyDraviRix = assy
        Dim p2 As New BeltPulley("PulleyTest02")
        p2.Units = ciUnits.Metric
        Dim ap2 As AssyPosition = BeltMate(assy, p2, DefaultGTX.objAPPulley01)
        Try
            ' A 4 in driver and a 152.4 mm pulley: the typed length (mm) is the length the centre distance gives.
            p1.dblPitchDiameter = 4 * p1.Inch
            p2.dblPitchDiameter = 152.4
            ap2.Vee_Belt_Length = "1000"
            Assert.Equal(1000.0, Val(ap2.Vee_Belt_Length), 2)
        Finally
            DropLastMate(assy)
            p1.dblPitchDiameter = d1
            Default1.objAssemblyDraviRix = active
        End Try
    End Sub

End Class
