' Draws a sprocket's side (revolved) view onto a GDI+ surface, with one routine for each tooth
' standard. Each Revolve routine makes two pens from the caller's pen: a dashed one for the axis
' centerline and a translucent one for construction edges. For each chain strand it draws the hub
' faces and rim edges, offset along Z by one pitch per strand, then calls a DrawToothCut routine
' for the tooth outline. After the strands it draws pitch lines and the centerline. The ANSI,
' cycloidal and ASME routines also write thickness and cut depth back onto the sprocket.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Partial Public Class Sprocket
    Inherits HubBore

#Region " Properties "

    Private Sub SetAllMateChainNumbers(ByVal objMe As Object)
        Dim colA As New Collection
        Dim objAddingNewComponent = AddingNewComponent
    End Sub
    Public Sub FindChildrenBeltChainMateUntilShaftMate(ByVal myObj As Object, ByVal myInstance As Short, ByRef colC As Collection)

    End Sub
    Public Sub FindParentBeltChainMateUntilOtherMate(ByVal objMe As Object, ByVal myInstance As Short, ByRef colC As Collection)

    End Sub

    ''' <summary>
    ''' When Chain_Number is DIN_04_8187_1 or any later member in the enum's order, the getter
    ''' returns 1 whatever was stored. The setter still stores the value, so a stored count comes
    ''' back if the chain number moves below that member. Every strand loop below uses this getter,
    ''' so DIN chains draw one strand.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Property intNumberOfStrands() As Integer
        Get
            If Me.Chain_Number >= ChainNumber.DIN_04_8187_1 Then
                Return 1
            Else
                Return m_intNumberOfStrands
            End If
        End Get
        Set(ByVal Value As Integer)
            m_intNumberOfStrands = Value
        End Set
    End Property
    ''' <summary>
    ''' Gives how many teeth to pattern. First_10 caps the tooth count at 10: 24 teeth gives 10, 8
    ''' teeth gives 8. Maximum returns the full tooth count, and any other setting returns 0.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> ReadOnly Property intTeethToPattern() As Int16
        Get
            If Me.Teeth_To_Pattern = TeethToPattern.First_10 Then
                If Me.intNumberofTeeth > 10 Then
                    Return 10
                Else
                    Return Me.intNumberofTeeth
                End If
            ElseIf Me.Teeth_To_Pattern = TeethToPattern.Maximum Then
                Return Me.intNumberofTeeth
            Else
                Return 0
            End If
        End Get
    End Property
#End Region 'Properties
#Region " Functions "
    ''' <summary>
    ''' Draws a DIN sprocket strand by strand, using the Rev2 cylinder-edge routine for the rim. It
    ''' leaves dblSprocketThickness and dblCutDepth as they were and draws no pitch lines.
    ''' </summary>
    Public Shared Sub RevolveSprocketDIN(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        ' The width comes from the device's horizontal DPI. GDI+ reads DashPattern lengths as
        ' multiples of pen width, so 8-4-2-4 gives a long dash, a gap, a short dash and a gap: the
        ' usual centerline style.
        Dim myPenH As Pen = New Pen(myPen.Color, 1.0F / G.DpiX)
        Dim myPattern() As Single = {8.0F, 4.0F, 2.0F, 4.0F}
        myPenH.DashPattern = myPattern
        Dim MissingCuts As Double = 0
        Dim intCtr As Integer
        Dim sngHubWidth As Single
        Dim dblPDiameter As Double
        Dim dblTh As Double
        Dim sngNeckHt As Single
        Dim myPenC As New System.Drawing.Pen(myPen.Color, 1 / G.DpiX)
        ' Alpha 120 of 255 makes the hub and rim edges semi-transparent, so the tooth outlines
        ' drawn with the caller's full-strength pen stand out over them.
        myPenC.Color = System.Drawing.Color.FromArgb(120, myPen.Color)
        ' All Z offsets below are measured from -sngHubWidth, which centres the whole multi-strand
        ' body on myAP.dblZ.
        sngHubWidth = s.dblSprocketWidthTotal / 2
        dblPDiameter = s.OD / 2 - s.h1

        Dim dblBore As Double
        Dim sngInch As Single = s.Inch
        ' Y is negated once and passed to every draw call. The centerline call at the end negates
        ' myAP.dblY inline, which gives the same result.
        Dim dblY As Double = -myAP.dblY
        ' If the strand count is zero or negative, the loop body never runs and only the
        ' centerline is drawn.
        For intCtr = 0 To s.intNumberOfStrands - 1
            ' This is the Z shift of the current strand from the first one. For example, with a
            ' pitch of 15.875, strand index 2 starts 31.75 further along Z.
            MissingCuts = s.pitch(s.intSeries) * intCtr
            'Draw Hub
            dblBore = s.dblBore(s)
            ' Only the outermost near face gets a full ring from the bore out to the root diameter
            ' (OD - 2*h1). Inner strands only need a root circle, because the spacer joins them to
            ' the previous strand.
            If intCtr = 0 Then
                DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, s.OD - s.h1 * 2, 0, 0, -sngHubWidth + MissingCuts, -sngHubWidth + MissingCuts, True, 0, 0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawRoutines.DrawCircle3d(G, myPenC, s.OD - s.h1 * 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            End If

            ' The rim rises from the root diameter at the strand face to OD at an axial distance
            ' of s.g. It then stays at OD until s.g before the far face, which the next circle and
            ' edge pair draw.
            DrawRoutines.DrawCircle3d(G, myPenC, s.OD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.g + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            DrawRoutines.DrawCylinderEdgesRev2(G, myPenC, "Z"c, s.OD - s.h1 * 2, 0, 0, -sngHubWidth + MissingCuts, s.OD, 0, 0, -sngHubWidth + s.g + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, 0, sngEW, sngNS, Scale / sngInch)

            DrawRoutines.DrawCircle3d(G, myPenC, s.OD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            DrawRoutines.DrawCylinderEdgesRev2(G, myPenC, "Z"c, s.OD, 0, 0, -sngHubWidth + s.g + MissingCuts, s.OD, 0, 0, -sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, 0, sngEW, sngNS, Scale / sngInch)

            dblBore = s.dblBore(s)
            ' This mirrors the near-face rule. Only the last strand closes the body with a ring
            ' face, drawn with the opposite side flag (False rather than True).
            If intCtr = s.intNumberOfStrands - 1 Then
                DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, s.OD - s.h1 * 2, 0, 0, -sngHubWidth + s.dblSprocketWidth + MissingCuts, -sngHubWidth + s.dblSprocketWidth + MissingCuts, False, 0, 0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawRoutines.DrawCircle3d(G, myPenC, s.OD - s.h1 * 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            End If

            DrawRoutines.DrawCylinderEdgesRev2(G, myPenC, "Z"c, s.OD, 0, 0, -sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, s.OD - s.h1 * 2, 0, 0, -sngHubWidth + s.dblSprocketWidth + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, 0, sngEW, sngNS, Scale / sngInch)

            'Center Plane
            If intCtr <> s.intNumberOfStrands - 1 Then
                ' Between two strands, a cylinder of diameter MHD bridges the gap. The gap runs
                ' from this strand's far face at dblSprocketWidth to the next strand's near face
                ' at one pitch.
                DrawRoutines.DrawCircle3d(G, myPenC, s.MHD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
                DrawRoutines.DrawCircle3d(G, myPenC, s.MHD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.pitch(s.intSeries) + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
                ' The cylinder is centred in the gap, and its two ends sit at plus and minus half
                ' the gap. For example, with pitch 15.875 and width 8.5, the gap is 7.375, and its
                ' centre is 8.5 + 3.6875 = 12.1875 from the strand's start.
                DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.MHD, (s.pitch(s.intSeries) - s.dblSprocketWidth) / 2, s.MHD, -(s.pitch(s.intSeries) - s.dblSprocketWidth) / 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + (s.pitch(s.intSeries) - s.dblSprocketWidth) / 2 + MissingCuts, 0, sngEW, sngNS, Scale / sngInch)
            End If
            ' The tooth outline is placed at the middle of the strand's width. Scale is divided by
            ' sngInch, as in the body calls, so the outline matches the rim.
            s.DrawToothCutDIN(G, s, myPen, sngEW, sngNS, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth / 2 + MissingCuts, Rotation, Scale / sngInch)
        Next
        If s.intNumberOfStrands > 1 Then
            MissingCuts = s.pitch(s.intSeries) * (s.intNumberOfStrands - 1)
        Else
            MissingCuts = 0
        End If
        ' The centerline runs from -sngHubWidth/0.8 to +sngHubWidth/0.8, which is 1.25 times the
        ' half width. For example, a half width of 10 gives a line from -12.5 to 12.5, reaching
        ' 2.5 past each face.
        DrawRoutines.DrawLine3dRev2(G, myPenH, 0, 0, -sngHubWidth / 0.8, 0, 0, sngHubWidth / 0.8, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 0, Scale / sngInch, 1)
        ' Only myPenH and myPenC are created and disposed here. myPen belongs to the caller.
        myPenH.Dispose()
        myPenC.Dispose()
    End Sub
    ''' <summary>
    ''' Builds one tooth gap as points in a local 2D frame: column 1 is the radial coordinate and
    ''' column 2 is the tangential one, and row 0 is not used. It then draws three arcs from these
    ''' points at every tooth angle. The second flank is drawn by negating the tangential
    ''' coordinates.
    ''' </summary>
    Private Sub DrawToothCutDIN(g As Graphics, S As Sprocket, myPen As Pen, sngEW As Single, sngNS As Single, x As Single, y As Single, z As Single, Rotation As Single, Scale As Single)
        Dim sngA As Single
        Dim sngX1 As Single, sngY1 As Single
        Dim sngX2 As Single, sngY2 As Single
        Dim sngX3 As Single, sngY3 As Single
        Dim intCounter, intQty As Int16
        Dim sngHandleLength, sngBaseLineToCenterHt, sngAngP As Single
        Dim sngRg, sngMH As Single
        Dim sngDA As Single
        Dim arrPts(,) As Double
        ReDim arrPts(5, 2)
        ' Both lengths scale with the roller diameter. For example, a roller diameter of 10 with
        ' 20 teeth gives a handle length of 5.05 and a baseline height of 0.12 * 10 * 22 = 26.4.
        sngHandleLength = 0.505 * S.dblRollerDiameter
        sngBaseLineToCenterHt = 0.12 * S.dblRollerDiameter * ((S.intNumberofTeeth) + 2)
        ' VB's / operator always divides as floating point, so 90/z keeps its fraction. With 20
        ' teeth the angle is (140 - 4.5)/2 = 67.75 degrees, converted here to radians.
        sngAngP = CSng(140 - (90 / S.intNumberofTeeth)) / 2 * (Math.PI / 180)
        arrPts(4, 2) = (sngHandleLength + sngBaseLineToCenterHt) * Math.Sin(sngAngP)
        ' Point 4 lies on the ray from point 1 at angle sngAngP, at distance handle length +
        ' baseline height from point 1. Because the ray is measured from point 1 back toward the
        ' centre, the cosine term is subtracted from the radial coordinate.
        arrPts(4, 1) = S.dblSprocketRootDiameter / 2 + sngHandleLength - (sngHandleLength + sngBaseLineToCenterHt) * Math.Cos(sngAngP)
        Dim myY As Double
        myY = arrPts(4, 1)
        Dim d As Double = Math.Tan(Math.PI / S.intNumberofTeeth)

        Dim sngToothAng As Single

        ' sngRg is point 4's distance from the sprocket centre. It feeds ObliqueTriangleSolveA
        ' together with the baseline height and the outer radius.
        sngRg = Math.Sqrt(Math.Pow(arrPts(4, 2), 2) + Math.Pow(arrPts(4, 1), 2))
        sngDA = Formulas.ObliqueTriangleSolveA(sngBaseLineToCenterHt, S.OD / 2, sngRg)
        ' Point 4's polar angle, minus the triangle angle, gives the angle at which point 5 sits
        ' on the outer diameter. sngA is used again in the loop for the tooth angle, so point 5
        ' must be worked out before the loop starts.
        sngA = CSng(Math.Atan(arrPts(4, 2) / arrPts(4, 1))) - sngDA
        sngY1 = Math.Sin(sngA) * S.OD / 2
        sngX1 = Math.Cos(sngA) * S.OD / 2

        sngToothAng = 140 - (90 / S.intNumberofTeeth)

        arrPts(1, 2) = 0
        ' Point 1 sits on the symmetry axis, one handle length outside the root radius. Point 2 is
        ' on the root circle itself.
        arrPts(1, 1) = S.dblSprocketRootDiameter / 2 + sngHandleLength

        arrPts(2, 2) = 0
        arrPts(2, 1) = S.dblSprocketRootDiameter / 2

        ' Point 3 lies on the same ray as point 4, but only one handle length from point 1. Flank
        ' arcs and the seat arc meet at this point.
        arrPts(3, 2) = sngHandleLength * Math.Sin(sngAngP)
        arrPts(3, 1) = S.dblSprocketRootDiameter / 2 + sngHandleLength - sngHandleLength * Math.Cos(sngAngP)

        arrPts(5, 2) = sngY1
        arrPts(5, 1) = sngX1

        ' Tooth gaps are spaced 2*pi/z apart, starting from Rotation in radians. Each angle is
        ' converted to degrees for the draw call. With 20 teeth, the gaps fall every 18 degrees.
        For intCounter = 0 To S.intNumberofTeeth - 1
            sngA = 2 * Math.PI / S.intNumberofTeeth * intCounter + Rotation

            ' This draws three arcs: one flank using points 3, 5 and 4; the seat, joining point 3
            ' to its mirror through point 1; and the mirrored flank. The mirrored flank has its
            ' tangential coordinates negated and its last argument flipped to -1.
            DrawRoutines.DrawArc3dByCSE(g, myPen, "Z"c, arrPts(3, 1), arrPts(3, 2), arrPts(5, 1), arrPts(5, 2), arrPts(4, 1), arrPts(4, 2), x, y, z, sngEW, sngNS, sngA / (Math.PI / 180), S.intNumberofTeeth, Scale, 1)

            DrawRoutines.DrawArc3dByCSE(g, myPen, "Z"c, arrPts(3, 1), arrPts(3, 2), arrPts(3, 1), -arrPts(3, 2), arrPts(1, 1), arrPts(1, 2), x, y, z, sngEW, sngNS, sngA / (Math.PI / 180), S.intNumberofTeeth, Scale, 1)

            DrawRoutines.DrawArc3dByCSE(g, myPen, "Z"c, arrPts(3, 1), -arrPts(3, 2), arrPts(5, 1), -arrPts(5, 2), arrPts(4, 1), -arrPts(4, 2), x, y, z, sngEW, sngNS, sngA / (Math.PI / 180), S.intNumberofTeeth, Scale, -1)
        Next
    End Sub
    ''' <summary>
    ''' Draws an ANSI sprocket with the same strand layout as the DIN routine, but uses
    ''' DrawCylinderEdges, which takes a single Z per edge. Afterwards it draws pitch lines along
    ''' the full width and stores the thickness on the sprocket.
    ''' </summary>
    Public Shared Sub RevolveSprocketANSI(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim myPenH As Pen = New Pen(myPen.Color, 1.0F / G.DpiX)
        Dim myPattern() As Single = {8.0F, 4.0F, 2.0F, 4.0F}
        myPenH.DashPattern = myPattern
        Dim MissingCuts As Single
        Dim intCtr As Integer
        Dim sngHubWidth As Single
        Dim dblPDiameter As Double
        Dim dblTh As Double
        Dim sngNeckHt As Single
        Dim sngSpaceBetweenTeeth As Single
        Dim myPenC As New System.Drawing.Pen(myPen.Color, 1 / G.DpiX)
        myPenC.Color = System.Drawing.Color.FromArgb(120, myPen.Color)
        Dim sngInch As Single = s.Inch
        Dim dblY As Double = -myAP.dblY
        sngHubWidth = s.dblSprocketWidthTotal / 2
        dblPDiameter = s.OD / 2 - s.h1
        sngSpaceBetweenTeeth = s.dblChainPitch

        MissingCuts = 0
        Dim intPitch As Double
        Dim dblBore As Double
        For intCtr = 0 To s.intNumberOfStrands - 1
            intPitch = s.pitch(s.intSeries)
            MissingCuts = s.pitch(s.intSeries) * intCtr
            'Draw Hub
            dblBore = s.dblBore(s)
            If intCtr = 0 Then
                DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, s.OD - s.h1 * 2, 0, 0, -sngHubWidth + MissingCuts, -sngHubWidth + MissingCuts, True, 0, 0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawRoutines.DrawCircle3d(G, myPenC, s.OD - s.h1 * 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            End If

            DrawRoutines.DrawCircle3d(G, myPenC, s.OD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.g + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.OD - s.h1 * 2, -sngHubWidth + MissingCuts, s.OD, -sngHubWidth + s.g + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, sngEW, sngNS, Scale / sngInch)

            DrawRoutines.DrawCircle3d(G, myPenC, s.OD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.OD, -sngHubWidth + s.g + MissingCuts, s.OD, -sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, sngEW, sngNS, Scale / sngInch)

            If intCtr = s.intNumberOfStrands - 1 Then
                DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, s.OD - s.h1 * 2, 0, 0, -sngHubWidth + s.dblSprocketWidth + MissingCuts, -sngHubWidth + s.dblSprocketWidth + MissingCuts, False, 0, 0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawRoutines.DrawCircle3d(G, myPenC, s.OD - s.h1 * 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            End If

            DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.OD, -sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, s.OD - s.h1 * 2, -sngHubWidth + s.dblSprocketWidth + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, sngEW, sngNS, Scale / sngInch)

            'Center Plane
            If intCtr <> s.intNumberOfStrands - 1 Then
                DrawRoutines.DrawCircle3d(G, myPenC, s.MHD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
                DrawRoutines.DrawCircle3d(G, myPenC, s.MHD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.pitch(s.intSeries) + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
                DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.MHD, (s.pitch(s.intSeries) - s.dblSprocketWidth) / 2, s.MHD, -(s.pitch(s.intSeries) - s.dblSprocketWidth) / 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + (s.pitch(s.intSeries) - s.dblSprocketWidth) / 2 + MissingCuts, 0, sngEW, sngNS, Scale / sngInch)
            End If
            ' Unlike the DIN tooth cut, this call also passes the assembly position and instance.
            s.DrawToothCutANSI(G, s, myAP, myInstance, myPen, sngEW, sngNS, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth / 2 + MissingCuts, Rotation, Scale / sngInch)
        Next

        ' Pitch lines are drawn at the pitch diameter, from -sngHubWidth to +sngHubWidth around
        ' myAP.dblZ, with one line per tooth placed by Rotation.
        DrawRoutines.DrawPitchLines(G, myPenC, s.dblPitchDiameter, myAP.dblZ - sngHubWidth, myAP.dblZ + sngHubWidth, sngEW, sngNS, myAP.dblX, dblY, 0, 0, HelixDirection.Left_Hand, s.intNumberofTeeth, Rotation, False, False, Scale / sngInch)

        ' After the loop, MissingCuts holds the last strand's offset, pitch*(n-1), or 0 if the
        ' loop never ran. For example, with a half width of 15, 3 strands and pitch 10, the
        ' thickness is 15 + 20 = 35. These fields change only when this routine runs.
        s.dblSprocketThickness = (sngHubWidth + MissingCuts)
        s.dblCutDepth = s.dblSprocketThickness
        ' The translucent pen can be released at this point, because the pitch lines were its last
        ' use and the centerline uses only the dashed pen.
        myPenC.Dispose()

        DrawRoutines.DrawLine3dRev2(G, myPenH, 0, 0, -sngHubWidth / 0.8, 0, 0, sngHubWidth / 0.8, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 0, Scale / sngInch, 1)
        myPenH.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a cycloidal-tangential sprocket. It uses the same hub and rim layout as the ANSI
    ''' routine and stores thickness the same way.
    ''' </summary>
    Public Shared Sub RevolveSprocketCycloidalTangential(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim myPenH As Pen = New Pen(myPen.Color, 1.0F / G.DpiX)
        Dim myPattern() As Single = {8.0F, 4.0F, 2.0F, 4.0F}
        myPenH.DashPattern = myPattern
        Dim MissingCuts As Single
        Dim intCtr As Integer
        Dim sngHubWidth As Single
        Dim dblPDiameter As Double
        Dim dblTh As Double
        Dim sngNeckHt As Single
        Dim sngSpaceBetweenTeeth As Single
        Dim myPenC As New System.Drawing.Pen(myPen.Color, 1 / G.DpiX)
        myPenC.Color = System.Drawing.Color.FromArgb(120, myPen.Color)
        Dim sngInch As Single = s.Inch
        Dim dblY As Double = -myAP.dblY
        sngHubWidth = s.dblSprocketWidthTotal / 2
        dblPDiameter = s.OD / 2 - s.h1
        sngSpaceBetweenTeeth = s.dblChainPitch

        MissingCuts = 0
        Dim intPitch As Double
        Dim dblBore As Double
        For intCtr = 0 To s.intNumberOfStrands - 1
            intPitch = s.pitch(s.intSeries)
            MissingCuts = s.pitch(s.intSeries) * intCtr
            'Draw Hub
            dblBore = s.dblBore(s)
            If intCtr = 0 Then
                DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, s.OD - s.h1 * 2, 0, 0, -sngHubWidth + MissingCuts, -sngHubWidth + MissingCuts, True, 0, 0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawRoutines.DrawCircle3d(G, myPenC, s.OD - s.h1 * 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            End If

            DrawRoutines.DrawCircle3d(G, myPenC, s.OD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.g + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.OD - s.h1 * 2, -sngHubWidth + MissingCuts, s.OD, -sngHubWidth + s.g + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, sngEW, sngNS, Scale / sngInch)

            DrawRoutines.DrawCircle3d(G, myPenC, s.OD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.OD, -sngHubWidth + s.g + MissingCuts, s.OD, -sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, sngEW, sngNS, Scale / sngInch)

            If intCtr = s.intNumberOfStrands - 1 Then
                DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, s.OD - s.h1 * 2, 0, 0, -sngHubWidth + s.dblSprocketWidth + MissingCuts, -sngHubWidth + s.dblSprocketWidth + MissingCuts, False, 0, 0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawRoutines.DrawCircle3d(G, myPenC, s.OD - s.h1 * 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            End If

            DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.OD, -sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, s.OD - s.h1 * 2, -sngHubWidth + s.dblSprocketWidth + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, sngEW, sngNS, Scale / sngInch)

            'Center Plane
            If intCtr <> s.intNumberOfStrands - 1 Then
                DrawRoutines.DrawCircle3d(G, myPenC, s.MHD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
                DrawRoutines.DrawCircle3d(G, myPenC, s.MHD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.pitch(s.intSeries) + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
                DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.MHD, (s.pitch(s.intSeries) - s.dblSprocketWidth) / 2, s.MHD, -(s.pitch(s.intSeries) - s.dblSprocketWidth) / 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + (s.pitch(s.intSeries) - s.dblSprocketWidth) / 2 + MissingCuts, 0, sngEW, sngNS, Scale / sngInch)
            End If
            ' The tooth cut gets no per-strand Z offset, so it is drawn from the same arguments on
            ' every pass. It receives the fixed instance 999, myAP.sngMateCompensateAngle in place
            ' of Rotation, and Scale without the sngInch division.
            s.DrawToothCutCycloidalTangential(s, myAP, 999, G, myPen, sngEW, sngNS, myAP.sngMateCompensateAngle, Scale)
        Next

        DrawRoutines.DrawPitchLines(G, myPenC, s.dblPitchDiameter, myAP.dblZ - sngHubWidth, myAP.dblZ + sngHubWidth, sngEW, sngNS, myAP.dblX, dblY, 0, 0, HelixDirection.Left_Hand, s.intNumberofTeeth, Rotation, False, False, Scale / sngInch)

        s.dblSprocketThickness = (sngHubWidth + MissingCuts)
        s.dblCutDepth = s.dblSprocketThickness
        myPenC.Dispose()

        DrawRoutines.DrawLine3dRev2(G, myPenH, 0, 0, -sngHubWidth / 0.8, 0, 0, sngHubWidth / 0.8, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 0, Scale, 1)
        myPenH.Dispose()
    End Sub
    ''' <summary>
    ''' Draws an ASME sprocket strand by strand, with the same rim, spacer, pitch-line and thickness
    ''' steps as the ANSI routine. The tooth outline comes from DrawToothCutASME_B29_10M_1997.
    ''' </summary>
    Public Shared Sub RevolveSprocketASME_B92_10_15(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim myPenH As Pen = New Pen(myPen.Color, 1.0F / G.DpiX)
        Dim myPattern() As Single = {8.0F, 4.0F, 2.0F, 4.0F}
        myPenH.DashPattern = myPattern
        Dim MissingCuts As Single
        Dim intCtr As Integer
        Dim sngHubWidth As Single
        Dim dblPDiameter As Double
        Dim dblTh As Double
        Dim sngNeckHt As Single
        Dim sngSpaceBetweenTeeth As Single
        Dim myPenC As New System.Drawing.Pen(myPen.Color, 1 / G.DpiX)
        myPenC.Color = System.Drawing.Color.FromArgb(120, myPen.Color)
        Dim sngInch As Single = s.Inch
        Dim dblY As Double = -myAP.dblY
        sngHubWidth = s.dblSprocketWidthTotal / 2
        dblPDiameter = s.OD / 2 - s.h1
        sngSpaceBetweenTeeth = s.dblChainPitch

        MissingCuts = 0
        Dim intPitch As Double
        Dim dblBore As Double
        For intCtr = 0 To s.intNumberOfStrands - 1
            intPitch = s.pitch(s.intSeries)
            MissingCuts = s.pitch(s.intSeries) * intCtr
            'Draw Hub
            dblBore = s.dblBore(s)
            If intCtr = 0 Then
                DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, s.OD - s.h1 * 2, 0, 0, -sngHubWidth + MissingCuts, -sngHubWidth + MissingCuts, True, 0, 0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawRoutines.DrawCircle3d(G, myPenC, s.OD - s.h1 * 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            End If

            DrawRoutines.DrawCircle3d(G, myPenC, s.OD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.g + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.OD - s.h1 * 2, -sngHubWidth + MissingCuts, s.OD, -sngHubWidth + s.g + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, sngEW, sngNS, Scale / sngInch)

            DrawRoutines.DrawCircle3d(G, myPenC, s.OD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.OD, -sngHubWidth + s.g + MissingCuts, s.OD, -sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, sngEW, sngNS, Scale / sngInch)

            If intCtr = s.intNumberOfStrands - 1 Then
                DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, s.OD - s.h1 * 2, 0, 0, -sngHubWidth + s.dblSprocketWidth + MissingCuts, -sngHubWidth + s.dblSprocketWidth + MissingCuts, False, 0, 0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawRoutines.DrawCircle3d(G, myPenC, s.OD - s.h1 * 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
            End If

            DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.OD, -sngHubWidth + s.dblSprocketWidth - s.g + MissingCuts, s.OD - s.h1 * 2, -sngHubWidth + s.dblSprocketWidth + MissingCuts, myAP.dblX, dblY, myAP.dblZ, 0, sngEW, sngNS, Scale / sngInch)

            'Center Plane
            If intCtr <> s.intNumberOfStrands - 1 Then
                DrawRoutines.DrawCircle3d(G, myPenC, s.MHD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
                DrawRoutines.DrawCircle3d(G, myPenC, s.MHD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.pitch(s.intSeries) + MissingCuts, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)
                DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.MHD, (s.pitch(s.intSeries) - s.dblSprocketWidth) / 2, s.MHD, -(s.pitch(s.intSeries) - s.dblSprocketWidth) / 2, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth + (s.pitch(s.intSeries) - s.dblSprocketWidth) / 2 + MissingCuts, 0, sngEW, sngNS, Scale / sngInch)
            End If
            ' Both branches of this chain-number test make the same call with the same arguments.
            If s.Chain_Number <= ChainNumber.ANSI_240__ISO_48A_Chain Then
                s.DrawToothCutASME_B29_10M_1997(G, s, myAP, myInstance, myPen, sngEW, sngNS, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth / 2 + MissingCuts, Rotation, Scale / sngInch)
            Else
                s.DrawToothCutASME_B29_10M_1997(G, s, myAP, myInstance, myPen, sngEW, sngNS, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth / 2 + MissingCuts, Rotation, Scale / sngInch)
            End If
        Next

        DrawRoutines.DrawPitchLines(G, myPenC, s.dblPitchDiameter, myAP.dblZ - sngHubWidth, myAP.dblZ + sngHubWidth, sngEW, sngNS, myAP.dblX, dblY, 0, 0, HelixDirection.Left_Hand, s.intNumberofTeeth, Rotation, False, False, Scale / sngInch)

        s.dblSprocketThickness = (sngHubWidth + MissingCuts)
        s.dblCutDepth = s.dblSprocketThickness

        DrawRoutines.DrawLine3dRev2(G, myPenH, 0, 0, -sngHubWidth / 0.8, 0, 0, sngHubWidth / 0.8, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 0, Scale, 1)
        myPenH.Dispose()
        myPenC.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a single-body ASME sprocket with no strand loop. There is a ring face from the bore to
    ''' MHD at the near face, an MHD cylinder between the s.g offsets, and an MHD circle at the far
    ''' face. The tooth outline is drawn once.
    ''' </summary>
    Public Shared Sub RevolveSprocketASME(ByVal s As Sprocket, ByVal myAP As AssyPosition, ByVal myInstance As Integer, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim myPenH As Pen = New Pen(myPen.Color, 1.0F / G.DpiX)
        Dim myPattern() As Single = {8.0F, 4.0F, 2.0F, 4.0F}
        myPenH.DashPattern = myPattern
        Dim sngHubWidth As Single
        Dim dblPDiameter As Double
        Dim sngInch As Single = s.Inch
        Dim dblY As Double = -myAP.dblY
        sngHubWidth = s.dblSprocketWidthTotal / 2
        dblPDiameter = s.OD / 2 - s.h1
        Dim myPenC As New System.Drawing.Pen(myPen.Color, 1 / G.DpiX)
        myPenC.Color = System.Drawing.Color.FromArgb(120, myPen.Color)
        Dim dblBore As Double = s.dblBore(s)
        DrawRoutines.DrawRingFace3dRev2(G, myPenC, dblBore, s.MHD, 0, 0, -sngHubWidth, -sngHubWidth, True, 0, 0, myAP.dblX, dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
        DrawRoutines.DrawCylinderEdges(G, myPenC, "Z"c, s.MHD, -sngHubWidth + s.g, s.MHD, -sngHubWidth + s.dblSprocketWidth - s.g, myAP.dblX, dblY, myAP.dblZ, 0, sngEW, sngNS, Scale / sngInch)
        DrawRoutines.DrawCircle3d(G, myPenC, s.MHD, myAP.dblX, dblY, myAP.dblZ - sngHubWidth + s.dblSprocketWidth, 0, sngEW, sngNS, 60, Scale / sngInch, 0.25, False, 0)

        ' This call has no instance qualifier inside a Shared method, so DrawToothCutASME must
        ' itself be Shared. It gets its centre from myAP rather than from a Z passed in.
        DrawToothCutASME(s, myAP, G, myPen, sngEW, sngNS, Rotation, Scale / sngInch)

        DrawRoutines.DrawPitchLines(G, myPenC, s.dblPitchDiameter, myAP.dblZ - sngHubWidth, myAP.dblZ + sngHubWidth, sngEW, sngNS, myAP.dblX, dblY, 0, 0, HelixDirection.Left_Hand, s.intNumberofTeeth, Rotation, False, False, Scale / sngInch)


        ' With no strands to add, the stored thickness is just the half width. For example, a
        ' total width of 30 stores 15 in both fields.
        s.dblSprocketThickness = (sngHubWidth)
        s.dblCutDepth = s.dblSprocketThickness
        myPenC.Dispose()

        DrawRoutines.DrawLine3dRev2(G, myPenH, 0, 0, -sngHubWidth / 0.8, 0, 0, sngHubWidth / 0.8, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 0, Scale, 1)
        myPenH.Dispose()
    End Sub
#End Region 'Functions
End Class
