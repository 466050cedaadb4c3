Imports System.ComponentModel
Imports System.Math

Partial Public Class GearBelt

    ''' <summary>
    ''' Cached outline built by mydb; NonSerialized keeps it out of saved data, so after loading it
    ''' is Nothing and gets rebuilt on first read.
    ''' </summary>
    <NonSerialized> Private m_dblDB() As Double

#Region "Tooth Outline"

    ''' <summary>
    ''' Corners of one groove centred on +Y: top left, bottom left, bottom right, top right (x, y
    ''' pairs), top corners on the outside circle.
    ''' </summary>
    Private Function GrooveCorners() As Double()
        ' Uses only the pulley dimensions, so the same four corners serve mydb, which rotates them
        ' per tooth, and colToothEntities, which closes them into a cut profile.
        Dim R As Double = dblOutsideDiameter / 2
        Dim bt As Double = dblGrooveTopWidth / 2
        Dim bb As Double = dblGrooveBottomWidth / 2
        ' Puts the top corners exactly on the outside circle, e.g. R = 20 and bt = 3 give yTop =
        ' Sqrt(391) ≈ 19.774; Max clamps to 0 when the groove top is wider than the outside
        ' diameter.
        Dim yTop As Double = Sqrt(Max(R * R - bt * bt, 0))
        ' The groove floor is flat, at depth measured on the centre line (R = 20, depth 2 gives
        ' 18), not on a circle.
        Dim yBottom As Double = R - dblGrooveDepth
        Return New Double() {-bt, yTop, -bb, yBottom, bb, yBottom, bt, yTop}
    End Function

    ''' <summary>
    ''' Outline of the whole pulley in the plane of its teeth as flat x, y pairs: for each tooth
    ''' the groove corners and four points along the land on the outside circle, starting with the
    ''' groove on +Y and going clockwise.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property mydb As Double()
        Get
            ' Returns the cached array unless it is still Nothing or Recalculate has been set, so
            ' a dimension change only shows after Recalculate is raised.
            If m_dblDB IsNot Nothing AndAlso Not Recalculate Then Return m_dblDB
            Dim c() As Double = GrooveCorners()
            Dim R As Double = dblOutsideDiameter / 2
            Dim dblStep As Double = 2 * PI / m_intNumberOfTeeth
            ' Angle of the top right corner from +X, e.g. (3, 19.774) gives about 1.4202 rad; the
            ' top left corner sits at PI minus this by symmetry.
            Dim dblLand0 As Double = Atan2(c(7), c(6))
            Dim intLand As Integer = 4
            Dim db As New List(Of Double)
            For k As Integer = 0 To m_intNumberOfTeeth - 1
                ' Negative angle turns each following groove clockwise, so tooth k sits k pitches
                ' clockwise from +Y.
                Dim dblRot As Double = -k * dblStep
                For p As Integer = 0 To 3
                    ' Standard 2D rotation of each of the four corners; each tooth adds 4 corner
                    ' points plus 4 land points, 16 doubles in all, so the array holds 16 × teeth
                    ' values.
                    db.Add(c(2 * p) * Cos(dblRot) - c(2 * p + 1) * Sin(dblRot))
                    db.Add(c(2 * p) * Sin(dblRot) + c(2 * p + 1) * Cos(dblRot))
                Next
                ' land from this groove's right corner to the next groove's left corner
                Dim dblA1 As Double = dblLand0 + dblRot
                ' Left corner of the next groove: the mirrored angle PI - dblLand0, turned one
                ' more pitch clockwise, so A2 < A1 and the land runs clockwise; with 12 teeth, A1
                ' = 1.4202 and A2 = 3.1416 - 1.4202 - 0.5236 = 1.1978.
                Dim dblA2 As Double = PI - dblLand0 + dblRot - dblStep
                For p As Integer = 1 To intLand
                    ' Fractions 1/5 to 4/5 give interior points only, because both land ends are
                    ' already groove corners; in the example the first point is at 1.4202 - 0.2224
                    ' / 5 = 1.3757 rad.
                    Dim a As Double = dblA1 + (dblA2 - dblA1) * p / (intLand + 1)
                    db.Add(R * Cos(a))
                    db.Add(R * Sin(a))
                Next
            Next
            m_dblDB = db.ToArray
            ' Clears the shared Recalculate flag, so later reads reuse m_dblDB until something
            ' sets it again.
            Recalculate = False
            Return m_dblDB
        End Get
    End Property

    ''' <summary>
    ''' Closed cut profile of one groove on +Y for the tooth extrusion, closed above the outside
    ''' circle.
    ''' </summary>
    Private Function colToothEntities() As Collection
        Dim c() As Double = GrooveCorners()
        ' The closing edge lies half a groove depth above the rim because the chord between the
        ' top corners falls below the curved outside circle; closing at yTop would leave a sliver
        ' of rim uncut.
        Dim yOut As Double = dblOutsideDiameter / 2 + dblGrooveDepth / 2
        Dim colT As New Collection
        colT.Add(NewLineCI(c(0), c(1), c(2), c(3)))
        colT.Add(NewLineCI(c(2), c(3), c(4), c(5)))
        colT.Add(NewLineCI(c(4), c(5), c(6), c(7)))
        ' Goes up from the top right corner, across, then back down to the top left corner, ending
        ' where the first line starts so the loop is closed.
        colT.Add(NewLineCI(c(6), c(7), c(6), yOut))
        colT.Add(NewLineCI(c(6), yOut, c(0), yOut))
        colT.Add(NewLineCI(c(0), yOut, c(0), c(1)))
        Return colT
    End Function

#End Region

#Region "Revolve Profile"

    ''' <summary>
    ''' Closed half profile of the pulley body (X along the axis from the mid plane, Y the radius)
    ''' for the base revolve. No flange: 4 lines; single cast flange: 6 lines and 1 arc; cast
    ''' flanges: 8 lines and 2 arcs; standard (plate) flanges with a relief groove at each flange:
    ''' 16 lines. The toothed face lies at the outside radius between ±dblToothWidth/2.
    ''' </summary>
    Private Function colRevolveEntities() As Collection
        Dim col As New Collection
        Dim rb As Double = dblBore(Me) / 2
        Dim R As Double = dblOutsideDiameter / 2
        Dim Rf As Double = dblFlangeDiameter / 2
        Dim t As Double = dblFlangeThickness
        Dim tw As Double = dblToothWidth / 2
        Dim W As Double = dblFaceWidth / 2
        ' Fillet radius is tied to flange thickness, e.g. t = 3 gives 0.6; the cast cases need
        ' rFillet smaller than both the flange height Rf - R and the flange width.
        Dim rFillet As Double = 0.2 * t
        Select Case m_enmFlangeCreation
            Case FlangeCreation.No_Flange
                col.Add(NamedLineCI(NewLineCI(-W, rb, -W, R), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltSide1"))
                col.Add(NamedLineCI(NewLineCI(-W, R, W, R), 0, EntitiesCI.DimensionOrient.Vertical, "GearBeltOutsideDiameter"))
                col.Add(NamedLineCI(NewLineCI(W, R, W, rb), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltSide2"))
                col.Add(NewLineCI(W, rb, -W, rb))
            Case FlangeCreation.Single_Cast_Flange
                ' The single cast flange sits on the -W side with thickness t; the toothed face
                ' then runs from xi to W instead of between ±tw.
                Dim xi As Double = -W + t
                col.Add(NamedLineCI(NewLineCI(-W, rb, -W, Rf), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltSide1"))
                col.Add(NewLineCI(-W, Rf, xi - rFillet, Rf))
                ' Rounds the flange's inner rim corner at (xi, Rf) with a quarter arc centred
                ' rFillet in from both edges, from the top point to the side point.
                col.Add(NewArcCI(xi - rFillet, Rf - rFillet, xi - rFillet, Rf, xi, Rf - rFillet, -1))
                col.Add(NewLineCI(xi, Rf - rFillet, xi, R))
                col.Add(NamedLineCI(NamedLineCI(NewLineCI(xi, R, W, R), 0, EntitiesCI.DimensionOrient.Vertical, "GearBeltOutsideDiameter"), 1, EntitiesCI.DimensionOrient.Horizontal, "GearBeltToothWidth1"))
                col.Add(NamedLineCI(NewLineCI(W, R, W, rb), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltSide2"))
                col.Add(NewLineCI(W, rb, -W, rb))
            Case FlangeCreation.Cast_Flange
                col.Add(NamedLineCI(NewLineCI(-W, rb, -W, Rf), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltSide1"))
                ' Here the flanges fill the space from ±tw out to ±W, so their width comes from
                ' the face and tooth widths rather than from t, while the fillet still uses t.
                col.Add(NewLineCI(-W, Rf, -tw - rFillet, Rf))
                col.Add(NewArcCI(-tw - rFillet, Rf - rFillet, -tw - rFillet, Rf, -tw, Rf - rFillet, -1))
                col.Add(NewLineCI(-tw, Rf - rFillet, -tw, R))
                col.Add(NamedLineCI(NamedLineCI(NewLineCI(-tw, R, tw, R), 0, EntitiesCI.DimensionOrient.Vertical, "GearBeltOutsideDiameter"), 1, EntitiesCI.DimensionOrient.Horizontal, "GearBeltToothWidth1"))
                ' Mirror of the left flange: the arc runs from the side point up to the top point,
                ' keeping the loop direction consistent.
                col.Add(NamedLineCI(NewLineCI(tw, R, tw, Rf - rFillet), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltToothWidth2"))
                col.Add(NewArcCI(tw + rFillet, Rf - rFillet, tw, Rf - rFillet, tw + rFillet, Rf, -1))
                col.Add(NewLineCI(tw + rFillet, Rf, W, Rf))
                col.Add(NamedLineCI(NewLineCI(W, Rf, W, rb), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltSide2"))
                col.Add(NewLineCI(W, rb, -W, rb))
            Case Else 'Standard_Flange: flange plates with a bent lip, relief grooves under the belt edges
                ' Lip offset s equals t, so the flange outside edge of length t runs from -W - t
                ' to -W, outside the face width.
                Dim s As Double = t
                ' Lip root radius two thicknesses below the flange rim, e.g. Rf = 25 and t = 2
                ' give Rl = 21; the sloped lines reach from Rl up to Rf.
                Dim Rl As Double = Rf - 2 * s
                Dim dg As Double = 0.5 * dblGrooveDepth
                Dim g As Double = 0.5 * t
                ' This case starts with the bore line rather than ending with it, but every edge
                ' still starts where the previous one ended, so the loop stays closed.
                col.Add(NewLineCI(W, rb, -W, rb))
                col.Add(NamedLineCI(NewLineCI(-W, rb, -W, Rl), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltSide1"))
                col.Add(NewLineCI(-W, Rl, -W - s, Rf))
                col.Add(NamedLineCI(NewLineCI(-W - s, Rf, -W - s + t, Rf), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltFlange1OutsideWidth"))
                col.Add(NewLineCI(-W - s + t, Rf, -tw, Rl))
                col.Add(NewLineCI(-tw, Rl, -tw, R - dg))
                ' Relief groove under each belt edge: g = t/2 wide and half a groove depth deep,
                ' e.g. t = 2 and depth 2 give a 1 × 1 notch at each end of the toothed face.
                col.Add(NamedLineCI(NewLineCI(-tw, R - dg, -tw + g, R - dg), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltToothWidth1"))
                col.Add(NewLineCI(-tw + g, R - dg, -tw + g, R))
                col.Add(NamedLineCI(NewLineCI(-tw + g, R, tw - g, R), 0, EntitiesCI.DimensionOrient.Vertical, "GearBeltOutsideDiameter"))
                col.Add(NewLineCI(tw - g, R, tw - g, R - dg))
                col.Add(NewLineCI(tw - g, R - dg, tw, R - dg))
                col.Add(NamedLineCI(NewLineCI(tw, R - dg, tw, Rl), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltToothWidth2"))
                col.Add(NewLineCI(tw, Rl, W + s - t, Rf))
                col.Add(NewLineCI(W + s - t, Rf, W + s, Rf))
                col.Add(NamedLineCI(NewLineCI(W + s, Rf, W, Rl), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltFlange2OutsideWidth"))
                col.Add(NamedLineCI(NewLineCI(W, Rl, W, rb), 0, EntitiesCI.DimensionOrient.Horizontal, "GearBeltSide2"))
        End Select
        Return col
    End Function

#End Region

#Region "CAD"

    ''' <summary>
    ''' CAD recipe of the pulley: body revolve, one groove cut through the toothed width and
    ''' patterned around the axis, hubs, bore and keyway. A joined part (side 1/2) shifts the
    ''' groove cut by the mid planes of both parts.
    ''' </summary>
    Public ReadOnly Property PartCAD(Optional ByVal myAP As AssyPosition = Nothing, Optional ByVal blnForDXF As Boolean = False) As PartFeaturesALL
        Get
            ' A full turn, shared by the body revolve and the hub and bore features added at the
            ' end.
            Dim sngDegrees As Single = 360
            Dim m_CADFeatures As New PartFeaturesALL
            m_CADFeatures.Units = Me.Units
            m_CADFeatures.PartName = Me.strName
            Dim lineAxis As LineCI = NewRevolveAxis()

            With m_CADFeatures.SketchRevolveBase
                .Axis = lineAxis
                .Name = "Revolve" & Me.strName
                .Degrees = sngDegrees
                .IsCut = False
                .SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                .SketchCI.SketchName = "SketchRevolve" & Me.strName
                .SketchCI.Entities = colRevolveEntities()
            End With

            With m_CADFeatures.SketchExtrudeTooth
                .SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                .SketchCI.SketchName = "SketchTooth" & Me.strName
                .SketchCI.Entities = colToothEntities()
                .Name = "ToothExtrudeCut" & Me.strName
                ' Equal depths on both sides of the Front plane make the groove cut span exactly
                ' the toothed width ±tw from the revolve profile.
                .Depth1 = dblToothWidth / 2
                .Depth2 = dblToothWidth / 2
                .IsCut = True
                .intSideSE = 2
            End With

            Dim mateOffset As Double = 0
            If myAP IsNot Nothing Then
                Dim mychild As Object = myAP.objComponent
                ' Only joined parts with a component present shift the cut; any other mate, or no
                ' position at all, leaves the offset at 0.
                If mychild IsNot Nothing AndAlso (myAP.intMateType = MateType.Joined_Part_Side_1 Or myAP.intMateType = MateType.Joined_Part_Side_2) Then
                    ' The child's mid plane is converted by dividing by its Inch and multiplying
                    ' by this part's Inch, e.g. 10 + 254 / 25.4 × 1 = 20; the call is late bound
                    ' because mychild is an Object.
                    mateOffset = Me.dblMidPlane + mychild.dblMidPlane / mychild.Inch * Me.Inch
                    ' Side 2 mirrors the shift, giving -20 in the example.
                    If myAP.intMateType = MateType.Joined_Part_Side_2 Then mateOffset = -mateOffset
                End If
            End If
            m_CADFeatures.SketchExtrudeTooth.Offset = mateOffset

            ' Repeats the single groove cut N times at 2π/N radians about the axis, so the cut
            ' sketch needs only one groove on +Y.
            With m_CADFeatures.Pattern
                .Name = "Pattern" & Me.strName
                .Plane = PartFeaturesALL.PlanesCI.Front
                .RepeatIncrement = 2 * PI / m_intNumberOfTeeth
                .dblPatternRadius = dblPitchDiameter / 2
                .PatternType = EntitiesCI.PatternType.Circular
                .TeethToPattern = m_intNumberOfTeeth
                .blnGeoPattern = True
            End With

            ' Receives the same axis and degrees as the body revolve so the hubs, bore and keyway
            ' line up with it.
            AddHubsBoreAndKeyway(m_CADFeatures, lineAxis, sngDegrees, dblMidPlane)

            Return m_CADFeatures
        End Get
    End Property

#End Region

#Region "Graphics Screen"

    ''' <summary>
    ''' Wireframe of the pulley on the graphics screen: the toothed outline on both faces of the
    ''' toothed width, the body faces from the bore to the groove bottoms, the flanges and the
    ''' centre line.
    ''' </summary>
    Public Shared Sub DrawGearBelt(ByVal objGB As GearBelt, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim sngInch As Single = CSng(objGB.Inch)
        ' Dividing by the part's Inch makes the drawing scale work on the part's own length
        ' values.
        Dim sngScale As Single = Scale / sngInch
        Dim X As Double = myAP.dblX
        Dim Y As Double = -myAP.dblY
        Dim Z As Double = myAP.dblZ
        Dim tw As Double = objGB.dblToothWidth / 2
        Dim dblBore As Double = objGB.dblBore(objGB)
        ' Turns the near side shading option into the integer the DrawRoutines calls take.
        Dim intShade As Integer = objOptions.Shaded_Display_Near_Side.GetHashCode
        ' Faint pen at alpha 120 and one pixel width for the body, flanges and faces; Using
        ' disposes it, while the caller's pen is used for the outline and the centre line.
        Using myPenC As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)
            Dim db() As Double = objGB.mydb
            ' The same cached outline is drawn on both faces of the toothed width, at -tw and +tw.
            DrawOutline3d(G, myPen, db, -tw, X, Y, Z, sngEW, sngNS, Rotation, sngScale)
            DrawOutline3d(G, myPen, db, tw, X, Y, Z, sngEW, sngNS, Rotation, sngScale)
            ' Body faces only reach the root diameter, so they stay clear of the toothed outline
            ' drawn above.
            DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, objGB.dblRootDiameter, 0, 0, -tw, -tw, True, 0, 0, X, Y, Z, sngEW, sngNS, 60, sngScale, 0.25, False, intShade)
            DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, objGB.dblRootDiameter, 0, 0, tw, tw, False, 0, 0, X, Y, Z, sngEW, sngNS, 60, sngScale, 0.25, False, intShade)
            DrawRoutines.DrawCylinderEdgesRev2(G, myPenC, "Z"c, objGB.dblOutsideDiameter, 0, 0, -tw, objGB.dblOutsideDiameter, 0, 0, tw, X, Y, Z, 0, 0, sngEW, sngNS, sngScale)
            Dim t As Double = objGB.dblFlangeThickness
            Select Case objGB.Flange_Creation
                Case FlangeCreation.Standard_Flange, FlangeCreation.Cast_Flange
                    DrawFlange(G, myPenC, objGB, -tw - t, -tw, X, Y, Z, sngEW, sngNS, sngScale, intShade)
                    DrawFlange(G, myPenC, objGB, tw, tw + t, X, Y, Z, sngEW, sngNS, sngScale, intShade)
                Case FlangeCreation.Single_Cast_Flange
                    ' A single flange is placed from the mid plane offset, not from ±tw, and spans
                    ' one thickness t.
                    DrawFlange(G, myPenC, objGB, -objGB.dblMidPlane, -objGB.dblMidPlane + t, X, Y, Z, sngEW, sngNS, sngScale, intShade)
            End Select
        End Using
        ' Drawn after the Using block because it needs only the caller's pen.
        DrawCenterLine(G, myPen, objGB.dblMidPlane, X, Y, Z, sngEW, sngNS, sngScale)
    End Sub

    ''' <summary>
    ''' One flange between axial positions z1 and z2: two ring faces from the outside diameter to
    ''' the flange diameter, joined by the rim edges at the flange diameter.
    ''' </summary>
    Private Shared Sub DrawFlange(ByVal G As Graphics, ByVal myPen As Pen, ByVal objGB As GearBelt, ByVal z1 As Double, ByVal z2 As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngScale As Single, ByVal intShade As Integer)
        DrawRoutines.DrawRingFace3dRev2(G, myPen, objGB.dblOutsideDiameter, objGB.dblFlangeDiameter, 0, 0, z1, z1, True, 0, 0, X, Y, Z, sngEW, sngNS, 60, sngScale, 0.25, False, intShade)
        DrawRoutines.DrawRingFace3dRev2(G, myPen, objGB.dblOutsideDiameter, objGB.dblFlangeDiameter, 0, 0, z2, z2, False, 0, 0, X, Y, Z, sngEW, sngNS, 60, sngScale, 0.25, False, intShade)
        DrawRoutines.DrawCylinderEdgesRev2(G, myPen, "Z"c, objGB.dblFlangeDiameter, 0, 0, z1, objGB.dblFlangeDiameter, 0, 0, z2, X, Y, Z, 0, 0, sngEW, sngNS, sngScale)
    End Sub

#End Region

End Class
