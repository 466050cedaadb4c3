' Turns a sprocket's dimensions into the feature description that a CAD or DXF export consumes.
' PartCAD fills one PartFeaturesALL: a 360-degree base revolve on the Right plane, a tooth cut
' extruded both ways from the Front plane and repeated in a circular pattern, two hub revolves, a
' bore revolve cut, an auxiliary sketch and a keyway. The chain number and the cycloidal flag
' decide which revolve and tooth entity collections it takes. Each collection property below
' builds a fresh Collection of LineCI, ArcByCSECI or SplineCI entities from the current dimensions
' on every read. The revolve half-profiles are closed outlines between Y = 0 and the outside
' radius.
Imports System
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Math
Imports System.ComponentModel
Imports System.Drawing

Imports System.Windows.Forms
Partial Public Class Sprocket
    Inherits DalleRia.HubBore


#Region "Member Variables"


    ''' <summary>
    ''' Kept out of serialization, like m_colRevolveEntities below.
    ''' </summary>
    <NonSerializedAttribute()> Private m_colToothEntities As Collection
    ''' <summary>
    ''' Shared by all three revolve-entity properties. Each setter stores the given Collection here.
    ''' Each getter then removes every item from that same Collection object before building and
    ''' returning a new one, so a collection handed to a setter is emptied by the next read of any
    ''' of the three getters.
    ''' </summary>
    <NonSerializedAttribute()> Private m_colRevolveEntities As Collection


#End Region

#Region "IDualReducers"

    ''' <summary>
    ''' Builds a new feature set on every read. myAP may be Nothing, and then no mate offset is
    ''' applied. blnForDXF goes to the profile-based tooth getters; in
    ''' colASME_B92_10M_15M_ToothEntities it drops the two lines that close the tooth outline. The
    ''' cycloidal tooth getter takes no such flag.
    ''' </summary>
    Public ReadOnly Property PartCAD(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get

            ' Every revolve below uses this value, so each sketch sweeps a full turn into a solid
            ' of revolution.
            Dim sngDegrees As Single = 360
            Dim m_CADFeatures As New PartFeaturesALL
            ' Units and part name come from this sprocket. strName also suffixes several sketch
            ' and feature names below, so those names change with the part name.
            m_CADFeatures.Units = Me.Inch

            m_CADFeatures.PartName = Me.strName

            ' A unit line along X serves as the revolve axis for both the base revolve and the
            ' bore cut. The revolve profiles below put their bottom edge on Y = 0, which lies
            ' along this line.
            Dim lineAxis As New LineCI

            lineAxis.Xs = 0
            lineAxis.Ys = 0
            lineAxis.Xe = 1
            lineAxis.Ye = 0
            ' Fixed and construction-only, so the axis constrains the sketch without becoming part
            ' of the revolved outline.
            lineAxis.Restraint(0) = EntitiesCI.Restraints.Fixed
            lineAxis.Construction = True


            'Revolve Sketch (this is the main housing itself and the webs):

            m_CADFeatures.SketchRevolveBase.Axis = lineAxis
            m_CADFeatures.SketchRevolveBase.Name = Me.strName
            m_CADFeatures.SketchRevolveBase.Degrees = sngDegrees
            m_CADFeatures.SketchRevolveBase.IsCut = False
            m_CADFeatures.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right


            'Extrusion Cut Sketch (teeth):
            m_CADFeatures.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            ' The cut goes half the total width to each side of the sketch plane (intSideSE = 2).
            ' For example, a total width of 1.0 gives 0.5 each way, a span equal to
            ' dblSprocketWidthTotal before Offset shifts it.
            m_CADFeatures.SketchExtrudeTooth.Depth1 = Me.dblSprocketWidthTotal / 2
            m_CADFeatures.SketchExtrudeTooth.Depth2 = Me.dblSprocketWidthTotal / 2
            m_CADFeatures.SketchExtrudeTooth.IsCut = True
            m_CADFeatures.SketchExtrudeTooth.intSideSE = 2 'Both Sides

            ' Cycloidal_Tangential overrides the chain number: when it is set, the ANSI revolve
            ' and the cycloidal tooth are used whatever Chain_Number holds.
            If Not Me.Cycloidal_Tangential Then 'Circular Arc Profile

                ' Select Case takes the first branch that matches, so the order of these tests
                ' over the ChainNumber enum values decides which profile a number gets. Every
                ' value below the silent-chain entry is caught by the first branch before the
                ' ranges are tried.
                Select Case Me.Chain_Number
                    Case Is < Sprocket.ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch 'ANSI profile

                        m_CADFeatures.SketchRevolveBase.SketchCI.Entities = Me.colANSIRevolveEntities
                        m_CADFeatures.SketchExtrudeTooth.SketchCI.Entities = Me.colANSIToothEntities(blnForDXF)

                    ' Numbers from the silent-chain entry up to just below DIN_03_8187_1 get the
                    ' plain ASME rectangle revolve with the silent-chain tooth.
                    Case Is < Sprocket.ChainNumber.DIN_03_8187_1

                        m_CADFeatures.SketchRevolveBase.SketchCI.Entities = Me.colASMERevolveEntities
                        m_CADFeatures.SketchExtrudeTooth.SketchCI.Entities = Me.colASMESilentChainToothEntities(blnForDXF)

                    ' The B29.10M and B29.15M ranges keep the ANSI revolve but share one tooth
                    ' builder, which returns an empty collection for more than 36 teeth.
                    Case Sprocket.ChainNumber.ASME_B29_10M_1997_No_2010 To Sprocket.ChainNumber.ASME_B29_10M_1997_No_5628

                        m_CADFeatures.SketchRevolveBase.SketchCI.Entities = Me.colANSIRevolveEntities
                        m_CADFeatures.SketchExtrudeTooth.SketchCI.Entities = Me.colASME_B92_10M_15M_ToothEntities(blnForDXF)


                    Case Sprocket.ChainNumber.ASME_B29_15M_1997_No_2915_10 To Sprocket.ChainNumber.ASME_B29_15M_1997_No_2915_90

                        m_CADFeatures.SketchRevolveBase.SketchCI.Entities = Me.colANSIRevolveEntities
                        m_CADFeatures.SketchExtrudeTooth.SketchCI.Entities = Me.colASME_B92_10M_15M_ToothEntities(blnForDXF)


                    ' The DIN range ends one below the first ASME_B29_10M value, so it stops just
                    ' where the branch above begins.
                    Case Sprocket.ChainNumber.DIN_03_8187_1 To (ChainNumber.ASME_B29_10M_1997_No_2010 - 1) 'DIN profile
                        m_CADFeatures.SketchRevolveBase.SketchCI.Entities = Me.colDINRevolveEntities
                        m_CADFeatures.SketchExtrudeTooth.SketchCI.Entities = Me.colDINToothEntities(blnForDXF)

                    ' Non-standard chains reuse both the ANSI revolve and the ANSI tooth.
                    Case Sprocket.ChainNumber.Non_standard_Bicycle_with_Deraileur To ChainNumber.Non_standard_630 'BTB profile
                        m_CADFeatures.SketchRevolveBase.SketchCI.Entities = Me.colANSIRevolveEntities
                        m_CADFeatures.SketchExtrudeTooth.SketchCI.Entities = Me.colANSIToothEntities(blnForDXF)

                End Select

            Else 'Cycloidal Profile

                m_CADFeatures.SketchRevolveBase.SketchCI.Entities = Me.colANSIRevolveEntities
                ' This getter takes no blnForDXF, so DXF and CAD output get the same cycloidal
                ' tooth.
                m_CADFeatures.SketchExtrudeTooth.SketchCI.Entities = Me.colCycloidalTangentialToothEntities

            End If

            ' These names get the same strName suffix as the base revolve name above.
            m_CADFeatures.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & Me.strName
            m_CADFeatures.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & Me.strName
            m_CADFeatures.SketchExtrudeTooth.Name = "ToothExtrudeCut" & Me.strName


            ' mateOffset stays 0 unless one of the joined mate types below applies. The tooth cut
            ' is therefore not shifted for other mate types, or when no assembly position or
            ' component is given.
            Dim mateOffset As Double
            Dim mypartASM As Object = Nothing

            If Not myAP Is Nothing Then
                ' objComponent is the mated part whose mid plane feeds the offset below.
                mypartASM = myAP.objComponent

            End If


            'intMateType=1 is standard mate.  In this case, no offset is needed as in this case there are two flat surfaces that
            'mate and there is no need to offset the parts.  With mate types 2 and 3, these involve concentric mate types that became
            'out of plane due to flaw with the first part, which had part of the parts bolting surface being within the revolve and a separate sketch being from the bolt circle itself.  When
            'modified, the revolve allowed for the bolt circle to be flush with the surface of the part.  The original reason for mate types 2 and 3 was to locate the bolt circle further in the
            'revolve so that the returned mid plane from the first part was not constantly being positioned inside the revolve, giving 
            'an erroneous mid plane (a mid plane which was actually outside of the part but was positioned inside the sketch itself.

            If Not mypartASM Is Nothing Then

                ' Only the two joined-part mate types shift the teeth; any other intMateType
                ' leaves the offset at 0.
                If (myAP).intMateType = MateType.Joined_Part_Side_1 Or (myAP).intMateType = MateType.Joined_Part_Side_2 Then

                    Dim mychild As Object

                    ' The component is held as Object, so its members are resolved by late binding
                    ' at run time. It must expose dblMidPlane and Inch, or this line fails with a
                    ' missing-member error.
                    mychild = mypartASM
                    ' The child's mid plane is brought into this part's units by dividing by the
                    ' child's Inch and multiplying by this part's Inch, then added to this part's
                    ' mid plane. Example: Me.dblMidPlane 0.5, child dblMidPlane 2, child Inch 2,
                    ' Me.Inch 1 gives 0.5 + 2 / 2 * 1 = 1.5.
                    mateOffset = Me.dblMidPlane + mychild.dblMidPlane / mychild.Inch * Me.Inch


                    ' Side 2 uses the same distance toward the opposite side, so 1.5 becomes -1.5.
                    If (myAP).intMateType = MateType.Joined_Part_Side_2 Then
                        mateOffset = -mateOffset
                    End If

                End If

            End If

            ' Only the tooth extrusion cut receives this offset; the revolves and the pattern set
            ' up here are not shifted by it.
            m_CADFeatures.SketchExtrudeTooth.Offset = mateOffset


            ' The pattern repeats the tooth cut around the sprocket axis on the same Front plane
            ' as the tooth sketch.
            m_CADFeatures.Pattern.Name = "Pattern" & Me.strName
            m_CADFeatures.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            ' Angular step between teeth in radians: a full turn divided by the tooth count. For
            ' example, 20 teeth give 2π / 20 ≈ 0.314 (18 degrees). The division is floating-point,
            ' so a tooth count of 0 gives infinity rather than an exception.
            m_CADFeatures.Pattern.RepeatIncrement = 2 * Pi / Me.intNumberofTeeth 'circular pattern so repeat variable stays the same.
            ' Half the pitch diameter, the radius at which the teeth are repeated.
            m_CADFeatures.Pattern.dblPatternRadius = Me.dblPitchDiameter / 2
            m_CADFeatures.Pattern.PatternType = EntitiesCI.PatternType.Circular
            ' TeethToPattern is copied as stored, so the pattern can cover fewer positions than
            ' intNumberofTeeth.
            m_CADFeatures.Pattern.TeethToPattern = Me.intTeethToPattern

            ' These are the same two ASME ranges used for tooth selection above. The test reads
            ' only Chain_Number, so a cycloidal sprocket whose number falls in these ranges also
            ' gets False.
            If Me.Chain_Number >= Sprocket.ChainNumber.ASME_B29_10M_1997_No_2010 And Me.Chain_Number <= Sprocket.ChainNumber.ASME_B29_15M_1997_No_2915_90 Then
                m_CADFeatures.Pattern.blnGeoPattern = False 'try linear repeats due to issues with sk_tool.
            Else
                m_CADFeatures.Pattern.blnGeoPattern = True
            End If


            ' Each hub sketch is built for its side number (1 or 2) relative to dblMidPlane. The
            ' axis is not set here, unlike the base and bore revolves.
            m_CADFeatures.HubRevolve1.SketchCI.Entities = Me.colHubRevolveEntities(1, Me.dblMidPlane)
            m_CADFeatures.HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            m_CADFeatures.HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
            m_CADFeatures.HubRevolve1.Name = "HubRevolve1"
            m_CADFeatures.HubRevolve1.Degrees = sngDegrees

            ' A positive Length on side 1 makes this revolve add material; a zero or negative
            ' Length turns the same sketch into a cut.
            If Me.Length(1) > 0 Then
                m_CADFeatures.HubRevolve1.IsCut = False
            Else 'only bolt circles for side1
                m_CADFeatures.HubRevolve1.IsCut = True
            End If


            ' Mirrors the side 1 setup with side number 2 and its own sketch and feature names.
            m_CADFeatures.HubRevolve2.SketchCI.Entities = Me.colHubRevolveEntities(2, Me.dblMidPlane)
            m_CADFeatures.HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            m_CADFeatures.HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
            m_CADFeatures.HubRevolve2.Name = "HubRevolve2"

            m_CADFeatures.HubRevolve2.Degrees = sngDegrees
            ' The same rule as side 1, decided by Length(2).
            If Me.Length(2) > 0 Then
                m_CADFeatures.HubRevolve2.IsCut = False
            Else 'only bolt circles for side2
                m_CADFeatures.HubRevolve2.IsCut = True
            End If

            'Bore Revolve
            m_CADFeatures.TaperBoreRevolve.SketchCI.Entities = colBoreCutRevolveEntities(Me, 0)
            ' The bore profile is revolved about the same fixed axis as the base revolve and is
            ' always a cut.
            m_CADFeatures.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            m_CADFeatures.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
            m_CADFeatures.TaperBoreRevolve.Axis = lineAxis

            m_CADFeatures.TaperBoreRevolve.Degrees = sngDegrees
            m_CADFeatures.TaperBoreRevolve.IsCut = True
            m_CADFeatures.TaperBoreRevolve.Name = "BoreRevolveCut"
            ' The bore object travels with the features alongside the bore revolve sketch.
            m_CADFeatures.objBore = GetChildBoreObject(Me)


            m_CADFeatures.AuxiliarySketch.SketchCI.Entities = Me.colAuxiliarySketch
            m_CADFeatures.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & Me.strName
            m_CADFeatures.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            ' Zero depth on both sides: the auxiliary sketch goes into the feature set without any
            ' extrusion thickness.
            m_CADFeatures.AuxiliarySketch.Depth1 = 0
            m_CADFeatures.AuxiliarySketch.Depth2 = 0


            ' The keyway is sketched on the Front plane and always cut.
            m_CADFeatures.Keyway.SketchCI.Entities = colKeyway(Me, 0)
            m_CADFeatures.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            m_CADFeatures.Keyway.SketchCI.SketchName = "KeywaySketch"
            m_CADFeatures.Keyway.Name = "Keyway"
            m_CADFeatures.Keyway.IsCut = True

            ' A new PartFeaturesALL is returned on each read; nothing is cached between calls.
            Return m_CADFeatures

        End Get
    End Property

    ''' <summary>
    ''' Builds the revolve half-profile for one or more strands. Each strand is a flat-topped band
    ''' with sloped corners, placed every p(intSeries) along X, with a step down to MHD/2 between
    ''' strands. Each line starts where the previous one ends, and a bottom line on Y = 0 closes the
    ''' loop. Example, one strand with total width 1.0, dblSprocketWidth 1.0, OD 4, h1 0.1 and g
    ''' 0.05: (-0.5,0), then (-0.5,1.9), (-0.45,2), (0.45,2), (0.5,1.9), (0.5,0), and back to
    ''' (-0.5,0).
    ''' </summary>
    <Browsable(False)> Public Property colANSIRevolveEntities() As Collection
        Get
            Dim intIndex As Short
            Dim i As Short 'index of line number
            Dim sngPitchIncrement As Single
            Dim myLine As LineCI
            Dim sngSprocketWidth As Single
            Dim OuterDiameter As Double
            Dim HubSeparation As Double
            Dim SprocketWidthMiddle As Double 'total width of sprocket at middle


            Dim colRevolveEntities As Collection


            sngSprocketWidth = dblSprocketWidthTotal / 2 'this is the offset distance from the mid plane.
            OuterDiameter = Me.OD / 2

            ' Half of MHD is the height that the outline drops to between neighbouring strands.
            SprocketWidthMiddle = Me.MHD / 2
            ' h1 is how far the top of each side line sits below the outside radius; the sloped
            ' corner lines cover that height.
            HubSeparation = Me.h1

            If Not Me.m_colRevolveEntities Is Nothing Then
                For intIndex = Me.m_colRevolveEntities.Count To 1 Step -1
                    Me.m_colRevolveEntities.Remove(intIndex)
                Next

            End If

            myLine = New LineCI
            'The lines are defined from the top going clockwise.
            colRevolveEntities = New Collection
            ' One pass per strand. Every strand except the last adds 6 entities: side, sloped
            ' line, top, sloped line, step down and gap line. The last adds 5, because it drops
            ' straight to Y = 0. The partner value 6 used by later strands equals this per-strand
            ' count, pairing each entity with its counterpart one strand earlier.
            For i = 0 To Me.intNumberOfStrands - 1

                ' Every X of strand i is shifted by i times p(intSeries). With 1.2, for example,
                ' strand 2 lies 2.4 further along X than strand 0.
                sngPitchIncrement = Me.p(Me.intSeries) * i

                If i = 0 Then 'this is for the first line which is the starting line and has no plate width to extend it.
                    colRevolveEntities.Add(New LineCI)
                    myLine = colRevolveEntities(colRevolveEntities.Count)
                    myLine.Xs = -sngSprocketWidth + sngPitchIncrement
                    myLine.Ys = 0
                    myLine.Xe = -sngSprocketWidth + sngPitchIncrement
                    myLine.Ye = OuterDiameter - HubSeparation
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical

                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "SprocketSide1"
                    ' These dimension placement values are taken from the line's own coordinates
                    ' (half its end Y, twice its end X), so they move with the geometry.
                    myLine.DimX(0) = myLine.Ye / 2
                    myLine.DimY(0) = myLine.Xe * 2

                Else
                    ' Later strands start their side line at MHD/2 rather than 0, because the
                    ' previous strand's gap line arrives at that height.
                    colRevolveEntities.Add(New LineCI)
                    myLine = colRevolveEntities(colRevolveEntities.Count)
                    myLine.Xs = -sngSprocketWidth + sngPitchIncrement
                    myLine.Ys = SprocketWidthMiddle
                    myLine.Xe = -sngSprocketWidth + sngPitchIncrement
                    myLine.Ye = OuterDiameter - HubSeparation
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    myLine.DimensionPartner(0) = 2
                End If

                ' Sloped line from the top of the side (OD/2 - h1) up to the outside radius,
                ' moving g inward. Its end is where the top line begins.
                colRevolveEntities.Add(New LineCI)
                myLine = colRevolveEntities(colRevolveEntities.Count)
                myLine.Xs = -sngSprocketWidth + sngPitchIncrement
                myLine.Ys = OuterDiameter - HubSeparation
                myLine.Xe = -sngSprocketWidth + Me.g + sngPitchIncrement
                myLine.Ye = OuterDiameter
                If i = 0 Then
                    ' Only strand 0 gets named free-length dimensions for this corner; later
                    ' strands tie theirs to it through the Equal and Parallel partners.
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    myLine.DimensionName(0) = "SprocketChamferX"
                    myLine.DimX(0) = myLine.Ye * 2
                    myLine.DimY(0) = (myLine.Xe + myLine.Xs) / 2
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    myLine.DimensionName(1) = "SprocketChamferY"
                    myLine.DimX(1) = (myLine.Ys + myLine.Ye) / 2
                    myLine.DimY(1) = myLine.Xs * 4

                Else

                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    myLine.DimensionPartner(0) = 6
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Parallel
                    myLine.DimensionPartner(1) = 6


                End If

                colRevolveEntities.Add(New LineCI)
                myLine = colRevolveEntities(colRevolveEntities.Count)
                myLine.Xs = -sngSprocketWidth + Me.g + sngPitchIncrement
                myLine.Ys = OuterDiameter
                ' The top spans dblSprocketWidth less g at each end; for example, 1.0 - 2 × 0.05 =
                ' 0.9.
                myLine.Xe = -sngSprocketWidth + Me.dblSprocketWidth - Me.g + sngPitchIncrement
                myLine.Ye = OuterDiameter
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal

                If i = 0 Then
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "SprocketOutsideRadius"
                    myLine.DimX(0) = myLine.Ye * 6
                    myLine.DimY(0) = myLine.Xs / 2
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    myLine.DimensionName(1) = "SprocketTipLength"
                    myLine.DimX(1) = 0
                    myLine.DimY(1) = myLine.Ys * 2
                Else

                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    myLine.DimensionPartner(0) = 6
                    myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                End If

                ' The mirror of the first sloped line, coming back down to the side height at the
                ' strand's right edge.
                colRevolveEntities.Add(New LineCI)
                myLine = colRevolveEntities(colRevolveEntities.Count)
                myLine.Xs = -sngSprocketWidth + Me.dblSprocketWidth - Me.g + sngPitchIncrement
                myLine.Ys = OuterDiameter
                myLine.Xe = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                myLine.Ye = OuterDiameter - HubSeparation
                If i = 0 Then
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    myLine.DimensionPartner(0) = 2
                Else
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    myLine.DimensionPartner(0) = 6
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Parallel
                    myLine.DimensionPartner(1) = 6
                End If

                ' Only the last strand drops all the way to Y = 0. Earlier strands drop to MHD/2
                ' and run across to the next strand.
                If i = Me.intNumberOfStrands - 1 Then
                    colRevolveEntities.Add(New LineCI)
                    myLine = colRevolveEntities(colRevolveEntities.Count)
                    myLine.Xs = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                    myLine.Ys = OuterDiameter - HubSeparation
                    myLine.Xe = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                    myLine.Ye = 0
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    ' A single-strand sprocket is the only case where this edge is named
                    ' SprocketSide2.
                    If Me.intNumberOfStrands = 1 Then
                        myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                        myLine.DimensionPartner(0) = 0
                        myLine.DimensionName(0) = "SprocketSide2"
                        myLine.DimX(0) = myLine.Ye / 2
                        myLine.DimY(0) = myLine.Xe * 2
                    End If

                Else
                    ' A strand that is not the last steps down only as far as MHD/2, leaving room
                    ' for the gap line.
                    colRevolveEntities.Add(New LineCI)
                    myLine = colRevolveEntities(colRevolveEntities.Count)
                    myLine.Xs = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                    myLine.Ys = OuterDiameter - HubSeparation
                    myLine.Xe = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                    myLine.Ye = SprocketWidthMiddle
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    If i = 0 Then
                        myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                        myLine.DimensionPartner(0) = 4
                        myLine.DimensionName(0) = "SprocketPlateWidth"
                    End If

                    ' The gap line ends at -sngSprocketWidth + p(intSeries) × (i + 1). That is
                    ' exactly the X where the next strand's side line starts, so the outline stays
                    ' connected.
                    colRevolveEntities.Add(New LineCI)
                    myLine = colRevolveEntities(colRevolveEntities.Count)
                    myLine.Xs = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                    myLine.Ys = SprocketWidthMiddle
                    myLine.Xe = -sngSprocketWidth + Me.p(Me.intSeries) + sngPitchIncrement
                    myLine.Ye = SprocketWidthMiddle
                    myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    If i = 0 Then
                        myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                        myLine.DimensionPartner(0) = 0
                        myLine.DimensionName(0) = "SprocketReliefRadius"
                        myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        myLine.DimensionName(1) = "SprocketReliefWidth"
                    Else
                        myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Colinear
                        myLine.DimensionPartner(0) = 6

                        myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                        myLine.DimensionPartner(1) = 6
                    End If
                End If
            Next
            ' Closes the loop along the axis from the last strand's right edge back to the start.
            ' sngPitchIncrement still holds its last loop value, (intNumberOfStrands - 1) ×
            ' p(intSeries). With zero strands the loop never runs, and this line is the only
            ' entity returned.
            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
            myLine.Ys = 0
            myLine.Xe = -sngSprocketWidth
            myLine.Ye = 0
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            ' The second restraint fixes this bottom line, anchoring the whole profile on the
            ' axis.
            myLine.Restraint(1) = EntitiesCI.Restraints.Fixed

            Return colRevolveEntities
        End Get

        Set(ByVal Value As Collection)
            Me.m_colRevolveEntities = Value
        End Set

    End Property

    ''' <summary>
    ''' Returns a plain rectangle without tip, corner or strand detail: right side, top, left side
    ''' and bottom. X runs from minus to plus half the total width, and Y from 0 to MHD/2. For
    ''' example, a total width of 0.5 with MHD 3 gives corners (±0.25, 0) and (±0.25, 1.5). OD, h1,
    ''' chain pitch and strand count play no part here.
    ''' </summary>
    <BrowsableAttribute(False)> Public Property colASMERevolveEntities() As Collection
        Get
            Dim intIndex As Short
            Dim myLine As LineCI

            Dim sngSprocketWidth As Single
            Dim colRevolveEntities As Collection

            sngSprocketWidth = dblSprocketWidthTotal / 2 'this is the offset distance from the mid plane.

            If Not Me.m_colRevolveEntities Is Nothing Then
                For intIndex = Me.m_colRevolveEntities.Count To 1 Step -1
                    Me.m_colRevolveEntities.Remove(intIndex)
                Next
            End If

            myLine = New LineCI
            'The lines are defined from the top going clockwise.
            colRevolveEntities = New Collection

            'The original code draws tangent lines and derived from an illustration from ANSI catalog which is fundamentally wrong.
            'The new code does not draw the lines.
            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = sngSprocketWidth
            myLine.Ys = 0
            myLine.Xe = sngSprocketWidth
            myLine.Ye = Me.MHD / 2

            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = sngSprocketWidth
            myLine.Ys = Me.MHD / 2
            myLine.Xe = -sngSprocketWidth
            myLine.Ye = Me.MHD / 2
            ' The top is the only edge with a restraint here; the other three edges carry none.
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal

            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = -sngSprocketWidth
            myLine.Ys = Me.MHD / 2
            myLine.Xe = -sngSprocketWidth
            myLine.Ye = 0

            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = -sngSprocketWidth
            myLine.Ys = 0
            myLine.Xe = sngSprocketWidth
            myLine.Ye = 0

            Return colRevolveEntities
        End Get

        Set(ByVal Value As Collection)
            Me.m_colRevolveEntities = Value
        End Set
    End Property

    ''' <summary>
    ''' Same strand layout and entity order as colANSIRevolveEntities, except that each strand's two
    ''' sloped corner lines become arcs. Each strand therefore still adds 6 entities, or 5 for the
    ''' last, and the partner value 6 again matches that count. The closing bottom line and the
    ''' MHD/2 step between strands work the same way.
    ''' </summary>
    <BrowsableAttribute(False)> Public Property colDINRevolveEntities() As Collection
        Get
            Dim intIndex As Short
            Dim i As Short 'index of line number
            Dim sngPitchIncrement As Single
            Dim myLine As LineCI

            Dim sngSprocketWidth As Single
            Dim OuterDiameter As Double
            Dim HubSeparation As Double

            sngSprocketWidth = dblSprocketWidthTotal / 2 'this is the offset distance from the mid plane.
            OuterDiameter = Me.OD / 2
            HubSeparation = Me.h1
            If Not Me.m_colRevolveEntities Is Nothing Then
                For intIndex = Me.m_colRevolveEntities.Count To 1 Step -1
                    Me.m_colRevolveEntities.Remove(intIndex)
                Next
            End If

            myLine = New LineCI
            'The lines are defined from the top going clockwise.
            Dim myArc As New ArcByCSECI
            Dim colRevolveEntities As New Collection
            For i = 0 To (Me.intNumberOfStrands - 1)

                sngPitchIncrement = Me.p(Me.intSeries) * i
                ' Strand 0 gets its side line from Y = 0 and carries the named side and face
                ' dimensions; later strands start at MHD/2.
                If i = 0 Then 'this is for the first line which is the starting line and has no plate width to extend it.

                    colRevolveEntities.Add(New LineCI)
                    myLine = colRevolveEntities(colRevolveEntities.Count)
                    myLine.Xs = -sngSprocketWidth + sngPitchIncrement
                    myLine.Ys = 0
                    myLine.Xe = -sngSprocketWidth + sngPitchIncrement
                    myLine.Ye = OuterDiameter - HubSeparation
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical

                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "SprocketSide1"
                    myLine.DimX(0) = myLine.Ye / 2
                    myLine.DimY(0) = myLine.Xe * 2
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    myLine.DimensionName(1) = "SprocketFaceRadius"
                    myLine.DimX(1) = myLine.Ye / 2
                    myLine.DimY(1) = myLine.Xe * 2
                Else
                    colRevolveEntities.Add(New LineCI)
                    myLine = colRevolveEntities(colRevolveEntities.Count)
                    myLine.Xs = -sngSprocketWidth + sngPitchIncrement
                    myLine.Ys = Me.MHD / 2
                    myLine.Xe = -sngSprocketWidth + sngPitchIncrement
                    myLine.Ye = OuterDiameter - HubSeparation
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    myLine.DimensionPartner(0) = 2
                End If

                'The original code draws tangent arcs and derived from an illustration from ANSI catalog which is fundamentally wrong.
                'The new code draws arcs
                colRevolveEntities.Add(New ArcByCSECI)
                ' The centre shares the start point's Y and lies dblChainPitch to its right, so
                ' the radius is dblChainPitch. The end point, g inward at OD/2, lies on that
                ' circle only when (dblChainPitch - g)² + h1² equals dblChainPitch². For example,
                ' chain pitch 0.5, g 0.1 and h1 0.3 give 0.16 + 0.09 = 0.25 = 0.5².
                myArc = colRevolveEntities(colRevolveEntities.Count)
                myArc.Xc = -sngSprocketWidth + dblChainPitch + sngPitchIncrement
                myArc.Yc = OuterDiameter - HubSeparation
                myArc.Xs = -sngSprocketWidth + sngPitchIncrement
                myArc.Ys = OuterDiameter - HubSeparation
                myArc.Xe = -sngSprocketWidth + Me.g + sngPitchIncrement
                myArc.Ye = OuterDiameter
                myArc.Direction = -1
                myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Tangent
                myArc.DimensionPartner(0) = 1

                ' Only strand 0 names the arc's diameter; later arcs are tied to their counterpart
                ' by the Equal partner.
                If i = 0 Then
                    myArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Diameter
                    myArc.DimensionName(1) = "SprocketTipRadius"
                    myArc.DimX(1) = myArc.Ye / 2
                    myArc.DimY(1) = myArc.Xe * 2
                Else

                    myArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                    myArc.DimensionPartner(1) = 6


                End If

                ' The flat top between the two arcs spans dblSprocketWidth less g at each end.
                colRevolveEntities.Add(New LineCI)
                myLine = colRevolveEntities(colRevolveEntities.Count)
                myLine.Xs = -sngSprocketWidth + Me.g + sngPitchIncrement
                myLine.Ys = OuterDiameter
                myLine.Xe = -sngSprocketWidth + Me.dblSprocketWidth - Me.g + sngPitchIncrement
                myLine.Ye = OuterDiameter
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal

                If i = 0 Then
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "SprocketOutsideRadius"
                    myLine.DimX(0) = myLine.Ye / 2
                    myLine.DimY(0) = myLine.Xe * 2
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    myLine.DimensionName(1) = "SprocketTipLength"
                    myLine.DimX(1) = myLine.Ye / 2
                    myLine.DimY(1) = myLine.Xe * 2
                Else

                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    myLine.DimensionPartner(0) = 6
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Colinear
                    myLine.DimensionPartner(1) = 6
                End If

                colRevolveEntities.Add(New ArcByCSECI)
                myArc = colRevolveEntities(colRevolveEntities.Count)
                ' Mirror of the first arc about the strand centre: its centre sits dblChainPitch
                ' left of the strand's right edge, and it ends back at height OD/2 - h1.
                myArc.Xc = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement - dblChainPitch
                myArc.Yc = OuterDiameter - HubSeparation
                myArc.Xs = -sngSprocketWidth + Me.dblSprocketWidth - Me.g + sngPitchIncrement
                myArc.Ys = OuterDiameter
                myArc.Xe = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                myArc.Ye = OuterDiameter - HubSeparation
                myArc.Direction = -1
                If i = 0 Then
                    myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    myArc.DimensionPartner(0) = 2
                Else

                    myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    myArc.DimensionPartner(0) = 6
                End If


                ' The last strand drops to Y = 0; earlier strands drop to MHD/2 and add a gap
                ' line.
                If i = (Me.intNumberOfStrands - 1) Then
                    colRevolveEntities.Add(New LineCI)
                    myLine = colRevolveEntities(colRevolveEntities.Count)
                    myLine.Xs = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                    myLine.Ys = OuterDiameter - HubSeparation
                    myLine.Xe = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                    myLine.Ye = 0
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    myLine.DimensionPartner(1) = 1
                    myLine.DimensionOrient(2) = EntitiesCI.DimensionOrient.Equal
                    ' Counts the entries before this line. Each earlier strand added 6 and this
                    ' strand has added 4, so (n - 1) × 6 + 4 is the one-based index of the arc
                    ' just added. One strand gives 4 (line, arc, line, arc); two strands give 10.
                    myLine.DimensionPartner(2) = (Me.intNumberOfStrands - 1) * 6 + 4 'ascending tangent arc.

                Else
                    colRevolveEntities.Add(New LineCI)
                    myLine = colRevolveEntities(colRevolveEntities.Count)
                    myLine.Xs = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                    myLine.Ys = OuterDiameter - HubSeparation
                    myLine.Xe = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                    myLine.Ye = Me.MHD / 2
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Tangent
                    myLine.DimensionPartner(0) = 1
                    If i = 0 Then
                        myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Horizontal
                        myLine.DimensionPartner(1) = 4
                        myLine.DimensionName(1) = "SprocketPlateWidth"
                    Else
                        myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                        myLine.DimensionPartner(1) = 6
                    End If

                    colRevolveEntities.Add(New LineCI)
                    myLine = colRevolveEntities(colRevolveEntities.Count)
                    myLine.Xs = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
                    myLine.Ys = Me.MHD / 2
                    ' The gap line ends where the next strand's side line starts, at
                    ' -sngSprocketWidth + p(intSeries) × (i + 1).
                    myLine.Xe = -sngSprocketWidth + Me.p(Me.intSeries) + sngPitchIncrement
                    myLine.Ye = Me.MHD / 2
                    myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    If i = 0 Then
                        myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                        myLine.DimensionPartner(0) = 0
                        myLine.DimensionName(0) = "SprocketReliefRadius"
                        myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        myLine.DimensionName(1) = "SprocketReliefWidth"
                    Else


                        myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Colinear
                        myLine.DimensionPartner(0) = 6
                        myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                        myLine.DimensionPartner(1) = 6
                    End If
                End If


            Next

            ' Closes the loop along the axis, exactly as in the ANSI profile, using the last
            ' strand's sngPitchIncrement.
            colRevolveEntities.Add(New LineCI)
            myLine = colRevolveEntities(colRevolveEntities.Count)
            myLine.Xs = -sngSprocketWidth + Me.dblSprocketWidth + sngPitchIncrement
            myLine.Ys = 0
            myLine.Xe = -sngSprocketWidth
            myLine.Ye = 0
            myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            myLine.Restraint(1) = EntitiesCI.Restraints.Fixed

            Return colRevolveEntities
        End Get

        Set(ByVal Value As Collection)
            Me.m_colRevolveEntities = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds one tooth-space outline for the ASME B29.10M and B29.15M chains, symmetric about the
    ''' Y axis. The left half uses the points with X negated, the right half the points as given.
    ''' The order is: arc from ptArcEndK to ptArcEndQ about ptArcEndQQ, line to ptArcStartR, arc to
    ''' ptArcStartK about ptArcEndR, then an origin-centred arc across to the right side, and the
    ''' same pieces mirrored back out.
    ''' </summary>
    Public Property colASME_B92_10M_15M_ToothEntities(ByVal blnForDXF As Boolean) As Collection

        Get
            Dim colTooth_B92_10M_15M As New Collection

            ' For more than 36 teeth no entities are added, and the empty collection is returned.
            If Me.intNumberofTeeth <= 36 Then

                Dim myLine As New LineCI
                Dim myCurve As New ArcByCSECI


                Dim ptArcStartK As New PointF
                Dim ptArcStartR As New PointF
                Dim ptArcEndR As New PointF
                Dim ptArcEndQ As New PointF
                Dim ptArcEndK As New PointF
                Dim ptArcEndQQ As New PointF
                Dim ptArcStartQQ As New PointF

                Dim sngToothAngle As Single
                ' The seven points and sngToothAngle go to GetASME_B29_10_15_Points. Every
                ' coordinate below is read from these points after the call, each used once as
                ' given and once with X negated.
                Call GetASME_B29_10_15_Points(ptArcStartK, ptArcStartR, ptArcEndR, ptArcEndQ, ptArcEndK, _
                                              ptArcEndQQ, ptArcStartQQ, sngToothAngle, blnForDXF)

                ' Fixed restraints on the arcs pin the outline in place; the straight lines carry
                ' no restraint of their own.
                colTooth_B92_10M_15M.Add(New ArcByCSECI)
                myCurve = colTooth_B92_10M_15M(colTooth_B92_10M_15M.Count)
                myCurve.Xs = -ptArcEndK.X
                myCurve.Ys = ptArcEndK.Y
                myCurve.Xe = -ptArcEndQ.X
                myCurve.Ye = ptArcEndQ.Y
                myCurve.Xc = -ptArcEndQQ.X
                myCurve.Yc = ptArcEndQQ.Y
                myCurve.Direction = -1
                myCurve.Restraint(0) = EntitiesCI.Restraints.Fixed


                colTooth_B92_10M_15M.Add(New LineCI)
                myLine = colTooth_B92_10M_15M(colTooth_B92_10M_15M.Count)
                myLine.Xs = -ptArcEndQ.X
                myLine.Ys = ptArcEndQ.Y
                myLine.Xe = -ptArcStartR.X
                myLine.Ye = ptArcStartR.Y

                colTooth_B92_10M_15M.Add(New ArcByCSECI)
                myCurve = colTooth_B92_10M_15M(colTooth_B92_10M_15M.Count)
                myCurve.Xs = -ptArcStartR.X
                myCurve.Ys = ptArcStartR.Y
                myCurve.Xe = -ptArcStartK.X
                myCurve.Ye = ptArcStartK.Y
                myCurve.Xc = -ptArcEndR.X
                myCurve.Yc = ptArcEndR.Y
                myCurve.Direction = 1
                myCurve.Restraint(0) = EntitiesCI.Restraints.Fixed

                colTooth_B92_10M_15M.Add(New ArcByCSECI)
                myCurve = colTooth_B92_10M_15M(colTooth_B92_10M_15M.Count)
                myCurve.Xs = -ptArcStartK.X
                myCurve.Ys = ptArcStartK.Y
                myCurve.Xe = ptArcStartK.X
                myCurve.Ye = ptArcStartK.Y
                ' Centred on the sketch origin, this arc joins the two mirrored ptArcStartK points
                ' across the middle of the outline.
                myCurve.Xc = 0
                myCurve.Yc = 0
                myCurve.Direction = -1

                colTooth_B92_10M_15M.Add(New ArcByCSECI)
                myCurve = colTooth_B92_10M_15M(colTooth_B92_10M_15M.Count)
                myCurve.Xs = ptArcStartK.X
                myCurve.Ys = ptArcStartK.Y
                myCurve.Xe = ptArcStartR.X
                myCurve.Ye = ptArcStartR.Y
                myCurve.Xc = ptArcEndR.X
                myCurve.Yc = ptArcEndR.Y
                myCurve.Direction = 1
                myCurve.Restraint(0) = EntitiesCI.Restraints.Fixed

                ' Mirror of the left-side line, from ptArcStartR to ptArcEndQ.
                colTooth_B92_10M_15M.Add(New LineCI)
                myLine = colTooth_B92_10M_15M(colTooth_B92_10M_15M.Count)
                myLine.Xs = ptArcStartR.X
                myLine.Ys = ptArcStartR.Y
                myLine.Xe = ptArcEndQ.X
                myLine.Ye = ptArcEndQ.Y

                colTooth_B92_10M_15M.Add(New ArcByCSECI)
                myCurve = colTooth_B92_10M_15M(colTooth_B92_10M_15M.Count)
                myCurve.Xs = ptArcEndQ.X
                myCurve.Ys = ptArcEndQ.Y
                myCurve.Xe = ptArcEndK.X
                myCurve.Ye = ptArcEndK.Y
                myCurve.Xc = ptArcEndQQ.X
                myCurve.Yc = ptArcEndQQ.Y
                myCurve.Direction = -1
                myCurve.Restraint(0) = EntitiesCI.Restraints.Fixed
                ' Outside DXF output, two lines close the outline above ptArcEndK. They meet at X
                ' = 0, Y = ptArcEndK.Y + ptArcEndK.X, a rise equal to the run. For example,
                ' ptArcEndK at (0.3, 1.2) puts the apex at (0, 1.5). For DXF the outline is
                ' returned without these two lines.
                If Not blnForDXF Then

                    colTooth_B92_10M_15M.Add(New LineCI)
                    myLine = colTooth_B92_10M_15M(colTooth_B92_10M_15M.Count)
                    myLine.Xs = ptArcEndK.X
                    myLine.Ys = ptArcEndK.Y
                    myLine.Xe = 0
                    myLine.Ye = ptArcEndK.Y + ptArcEndK.X
                    myLine.Restraint(0) = EntitiesCI.Restraints.Fixed

                    colTooth_B92_10M_15M.Add(New LineCI)
                    myLine = colTooth_B92_10M_15M(colTooth_B92_10M_15M.Count)
                    myLine.Xs = 0
                    myLine.Ys = ptArcEndK.Y + ptArcEndK.X
                    myLine.Xe = -ptArcEndK.X
                    myLine.Ye = ptArcEndK.Y
                    myLine.Restraint(0) = EntitiesCI.Restraints.Fixed
                End If
            End If

            Return colTooth_B92_10M_15M
        End Get
        Set(ByVal Value As Collection)
            Me.m_colToothEntities = Value
        End Set
    End Property


    ''' <summary>
    ''' Builds two entities: a 2-D spline whose data comes from myDB(Me), and an arc about the
    ''' origin. The arc joins the point stored in the first two array values to its mirror across
    ''' the Y axis. For example, DB(0) = 0.4 and DB(1) = 2.0 give an arc from (0.4, 2.0) to (-0.4,
    ''' 2.0).
    ''' </summary>
    <BrowsableAttribute(False)> Public Property colCycloidalTangentialToothEntities() As Collection
        Get
            Dim colTooth As New Collection
            Dim myCurve As New ArcByCSECI 'arc
            Dim mycurveCycloidal As SplineCI
            Dim DBArray As Double()

            colTooth.Add(New SplineCI)
            mycurveCycloidal = colTooth(colTooth.Count)

            ' The spline takes the whole array as its data and is marked as real, 2-D geometry
            ' rather than construction.
            mycurveCycloidal.DB = myDB(Me)
            mycurveCycloidal.Construction = False
            mycurveCycloidal.Is2d = True

            'Cycloidal Tangential
            colTooth.Add(New ArcByCSECI)
            myCurve = colTooth(colTooth.Count)
            'Get tooth start and end points from generated entities.
            DBArray = myDB(Me)
            ' Only the first two values are read, as the X and Y of the arc's start; the end point
            ' negates X.
            myCurve.Xs = DBArray(0)
            myCurve.Ys = DBArray(1)
            myCurve.Xe = -DBArray(0)
            myCurve.Ye = DBArray(1)
            myCurve.Xc = 0
            myCurve.Yc = 0
            ' Direction depends on the sign of the start height: -1 when Ys is above zero, 1 when
            ' it is zero or below.
            If myCurve.Ys > 0 Then
                myCurve.Direction = -1
            Else
                myCurve.Direction = 1
            End If
            ' Concentric with partner 0.
            myCurve.DimensionOrient(0) = EntitiesCI.DimensionOrient.Concentric
            myCurve.DimensionPartner(0) = 0
            Return colTooth

        End Get
        Set(ByVal Value As Collection)

        End Set

    End Property


#End Region
End Class
