Partial Module DefaultGTX

    ''' <summary>
    ''' Sets the spur assembly up for the planetary figure just picked (PlanetarySetup.intFigure).
    ''' Figure_5: sun SpurGear1 (follower), planet 1 SpurGear2 on it, planet 2 SpurGear3 on planet
    ''' 1's shaft, the fixed internal ring SpurGear4 on planet 2 and the driving carrier, each with
    ''' its planetary role; the planet count stays objSpurAssy.intPlanets. Picking another figure
    ''' takes gear 3, gear 4 and the carrier out again and leaves the pinion and gear as they were.
    ''' Called again after each edit, planet 2 and the ring keep the sun's units, pitch and pressure
    ''' angle, the ring keeps closing the set, and planet 2 and the carrier keep their axial places
    ''' in the sun's units.
    ''' </summary>
    Public Sub SetUpPlanetaryFigure()
        If objAssemblyDraviRix IsNot objSpurAssy Then Exit Sub
        Dim blnSetUp As Boolean = objSpurAssy.colAssyPositions.Contains(objAPSpurGear3.strName)
        Dim blnFigure5 As Boolean = objSpurAssy.PlanetMode = Options.PlanetMode.Figure_5
        ' Planet 2, the ring and the carrier take the sun's units, pitch and pressure angle at each
        ' recalculation; planet 2 sits beside planet 1 and the carrier behind the sun.
        If blnFigure5 Then
            For Each s As Spur In New Spur() {objSpurGear3, objSpurGear4}
                s.Units = objSpurGear1.Units
                s.dblDiametralPitch = objSpurGear1.dblDiametralPitch
                s.dblPressureAngle = objSpurGear1.dblPressureAngle
            Next
            objPlanetCarrier.Units = objSpurGear1.Units
            objAPSpurGear3.dblZ = -(objSpurGear2.dblFaceWidth + objSpurGear3.dblFaceWidth) / 2
            objAPPlanetCarrier.dblZ = (objSpurGear1.dblFaceWidth + objPlanetCarrier.dblCarrierThickness) / 2
        End If
        ' z4 = z1 + z2 + z3, see below
        If blnSetUp And blnFigure5 Then objSpurGear4.intNumberOfTeeth = objSpurGear1.intNumberOfTeeth + objSpurGear2.intNumberOfTeeth + objSpurGear3.intNumberOfTeeth
        If blnSetUp = blnFigure5 Then Exit Sub
        Dim colParts As Collection() = {objSpurAssy.colAssyComponents, colGears}
        If Not blnFigure5 Then
            For Each objPart As Object In New Object() {objSpurGear3, objSpurGear4, objPlanetCarrier}
                For Each col As Collection In colParts
                    col.Remove(objPart.strName)
                Next
            Next
            For Each ap As AssyPosition In New AssyPosition() {objAPSpurGear3, objAPSpurGear4, objAPPlanetCarrier}
                objSpurAssy.colAssyPositions.Remove(ap.strName)
            Next
            objAPSpurGear1.Gear_Type = Spur.GearType.Follower
            objAPSpurGear2.Gear_Type = Spur.GearType.Follower
            Exit Sub
        End If

        ' The ring closes the set: (z1 + z2) / 2P = (z4 - z3) / 2P.
        objSpurGear3.intNumberOfTeeth = objSpurGear1.intNumberOfTeeth
        objSpurGear4.External_Internal_Rack = Spur.ExternalInternalRack.Internal
        objSpurGear4.intNumberOfTeeth = objSpurGear1.intNumberOfTeeth + objSpurGear2.intNumberOfTeeth + objSpurGear3.intNumberOfTeeth

        objAPSpurGear3.strComponentName = objSpurGear3.strName
        objAPSpurGear3.strMate = objAPSpurGear2.strName
        objAPSpurGear3.Mate_Type = MateType.Shaft
        objAPSpurGear4.strComponentName = objSpurGear4.strName
        objAPSpurGear4.strMate = objAPSpurGear3.strName
        objAPSpurGear4.Mate_Type = MateType.Gear
        objAPPlanetCarrier.strComponentName = objPlanetCarrier.strName
        objAPPlanetCarrier.Mate_Type = MateType.None

        objAPSpurGear1.Gear_Type = Spur.GearType.Sun_Follower
        objAPSpurGear2.Gear_Type = Spur.GearType.Planet_Revolving_Follower
        objAPSpurGear3.Gear_Type = Spur.GearType.Revolving_Follower
        objAPSpurGear4.Gear_Type = Spur.GearType.Ring_Gear_Fixed
        objAPPlanetCarrier.Gear_Type = Spur.GearType.Planet_Carrier_Driver

        For Each objPart As Object In New Object() {objSpurGear3, objSpurGear4, objPlanetCarrier}
            For Each col As Collection In colParts
                col.Add(objPart, objPart.strName)
            Next
        Next
        For Each ap As AssyPosition In New AssyPosition() {objAPSpurGear3, objAPSpurGear4, objAPPlanetCarrier}
            objSpurAssy.colAssyPositions.Add(ap, ap.strName)
        Next
    End Sub

End Module
