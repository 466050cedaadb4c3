Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Xunit
Imports DalleRia
Imports DraviRixSE

''' <summary>
''' The CAD side, on the default spur pair (pinion SpurGear1: 18 teeth, P = 10 /in, face
''' 1 in; gear SpurGear2: 28 teeth): the pinion's part recipe, the part CreatePartInCad builds from it
''' in the Inventor stand-in, and the pair's screen drawing. Message boxes the code shows are closed
''' and their texts kept, so a test fails instead of waiting.
''' </summary>
<Collection("Default designs")>
Public Class CadTests
    Implements IDisposable

    Private ReadOnly m_strDir As String = Path.Combine(Path.GetTempPath(), "tcad" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Private ReadOnly m_strTemplate As String = Default1.objOptions.strTemplateFilePart
    Private ReadOnly m_objMessages As New MessageBoxCatcher
    Private ReadOnly m_colMessages As List(Of String) = m_objMessages.Texts

    Public Sub New()
        If DefaultGTX.objSpurAssy.colAssyPositions.Count = 0 Then DefaultGTX.CreateAssemblies()
        Directory.CreateDirectory(m_strDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objMessages.Dispose()
        Default1.objOptions.strTemplateFilePart = m_strTemplate
        Directory.Delete(m_strDir, True)
    End Sub

    ''' <summary>Start and end point (x, y) of a sketch entity, in the order it runs.</summary>
    Private Shared Function Ends(ByVal objE As Object) As Double()
        If TypeOf objE Is LineCI Then
            Dim L As LineCI = objE
            Return {L.Xs, L.Ys, L.Xe, L.Ye}
        ElseIf TypeOf objE Is ArcByCSECI Then
            Dim A As ArcByCSECI = objE
            ' Direction only says which way round (1 counter-clockwise); an arc runs from its start.
            Return {A.Xs, A.Ys, A.Xe, A.Ye}
        End If
        Dim d() As Double = CType(objE, SplineCI).DB
        Dim n As Integer = If(CType(objE, SplineCI).Is2d, 2, 3)
        Return {d(0), d(1), d(d.Length - n), d(d.Length - n + 1)}
    End Function

    <Fact>
    Public Sub TheSpurRecipeHasAClosedToothSketchAndAPatternOfItsTeeth()
        Dim C As PartFeaturesALL = DefaultGTX.objSpurGear1.PartCAD(DefaultGTX.objAPSpurGear1, False)
        Dim colE As Collection = C.SketchExtrudeTooth.SketchCI.Entities
        Assert.True(colE.Count >= 2)
        ' Closed: each entity starts where the one before it ends, and the last ends at the first's start.
        For i As Integer = 1 To colE.Count
            Dim a() As Double = Ends(colE(i))
            Dim b() As Double = Ends(colE(If(i = colE.Count, 1, i + 1)))
            Assert.Equal(a(2), b(0), 9)
            Assert.Equal(a(3), b(1), 9)
        Next
        ' The arc closing the tooth space runs on the outside circle: (18 + 2) / 10 / 2 = 1 in.
        Dim arc As ArcByCSECI = colE(colE.Count)
        Assert.Equal(0, arc.Xc, 9) : Assert.Equal(0, arc.Yc, 9)
        Assert.Equal(1, Math.Sqrt(arc.Xs ^ 2 + arc.Ys ^ 2), 6)
        Assert.Equal(1, Math.Sqrt(arc.Xe ^ 2 + arc.Ye ^ 2), 6)
        Assert.Equal(EntitiesCI.PatternType.Circular, C.Pattern.PatternType)
        Assert.Equal(18, C.Pattern.TeethToPattern)
        Assert.Equal(2 * Math.PI / 18, C.Pattern.RepeatIncrement, 9)
    End Sub

    ''' <summary>The part CreatePartInCad makes of s as CreateActiveComponent calls it, as the stand-in saves it.</summary>
    Private Function PartText(ByVal s As Spur, ByVal ap As AssyPosition) As String
        Dim strTemplate As String = Path.Combine(m_strDir, "Standard.ipt")
        File.WriteAllText(strTemplate, "")
        Default1.objOptions.strTemplateFilePart = strTemplate
        Dim strFile As String = Path.Combine(m_strDir, s.strName & ".ipt")
        Assert.True(CadRoutines.CreatePartInCad(s, ap, strFile, 0))
        Return File.ReadAllText(strFile)
    End Function

    <Fact>
    Public Sub CreatingTheSpurPartLeavesItsToothSketchAndFeaturesInInventor()
        Dim strText As String = PartText(DefaultGTX.objSpurGear1, DefaultGTX.objAPSpurGear1)
        ' The tooth sketch, closed by an arc about the axis on the outside circle, 1 in = 2.54 cm.
        Dim strSketch As String = strText.Substring(strText.IndexOf("sketch SketchToothSpurGear1 "))
        strSketch = strSketch.Substring(0, strSketch.IndexOf(vbCrLf & "sketch ") + 2)
        Assert.True(strSketch.Split({vbCrLf & "  arc "}, StringSplitOptions.None).Length > 2)
        Assert.Contains(Regex.Matches(strSketch, "  arc center \(0,0\) start \((\S+),(\S+)\) end \((\S+),(\S+)\)").Cast(Of Match),
                        Function(m) Math.Abs(Math.Sqrt(Val(m.Groups(1).Value) ^ 2 + Val(m.Groups(2).Value) ^ 2) - 2.54) < 0.000001 AndAlso
                                    Math.Abs(Math.Sqrt(Val(m.Groups(3).Value) ^ 2 + Val(m.Groups(4).Value) ^ 2) - 2.54) < 0.000001)
        ' Blank revolved, tooth space cut over the face width (2.54 cm), patterned 18 times by 2π/18.
        Assert.Contains("feature SpurGear1 revolve full sketch=SketchRevolveSpurGear1 ", strText)
        Assert.Matches("feature ToothExtrudeCutSpurGear1 extrude sketch=SketchToothSpurGear1 distance=2\.54 \(\w+\) direction=kSymmetricExtentDirection cut", strText)
        Assert.Matches("feature PatternSpurGear1 circularpattern of ToothExtrudeCutSpurGear1 axis=X Axis count=18 \(\w+\) angle=0\.34906585 ", strText)
        ' The default spur has no hubs: nothing complains about a hub profile.
        Assert.Equal("", String.Join(" | ", m_colMessages))
    End Sub

    <Fact>
    Public Sub AHelicalSpurIsCutByACoilAboutItsAxisAndPatterned()
        Dim strText As String = PartText(New Spur("HelicalSpur") With {.intNumberOfTeeth = 18, .dblHelicalAngle = 20}, New AssyPosition("apHelicalSpur"))
        ' Coil pitch = lead = pi d / tan(psi), d = 18 / (10 cos 20 deg) in, in cm.
        Dim m As Match = Regex.Match(strText, "feature HelixHelicalSpur coil sketch=\S+ axis=X Axis pitch=(\S+) ")
        Assert.True(m.Success, strText)
        Dim psi As Double = 20 * Math.PI / 180
        Assert.InRange(Val(m.Groups(1).Value) - 2.54 * Math.PI * 18 / (10 * Math.Cos(psi)) / Math.Tan(psi), -0.000001, 0.000001)
        Assert.Matches("feature PatternHelicalSpur circularpattern of HelixHelicalSpur axis=X Axis count=18 ", strText)
        Assert.Equal("", String.Join(" | ", m_colMessages))
    End Sub

    <Fact>
    Public Sub EveryDefaultComponentMakesItsPartInInventor()
        Default1.objOptions.strTemplateFilePart = Path.Combine(m_strDir, "Standard.ipt")
        File.WriteAllText(Default1.objOptions.strTemplateFilePart, "")
        For Each objAssy As AssemblyGTX In {DefaultGTX.objSpurAssy, DefaultGTX.objBevelAssy, DefaultGTX.objWormAssy, DefaultGTX.objSplineAssy, DefaultGTX.objSprocketAssy,
                                             DefaultGTX.objCycloidalAssy, DefaultGTX.objEllipticalAssy, DefaultGTX.objGearBeltAssy, DefaultGTX.objPulleyAssy}
            For Each ap As AssyPosition In objAssy.colAssyPositions
                Dim c As Object = ap.objComponent
                Dim strFile As String = Path.Combine(m_strDir, c.strName & ".ipt")
                ' The internal spline's tooth space is closed only when teeth are defined with composites.
                Dim enmCreation As Options.enmToothCreation = Default1.objOptions.Tooth_Creation
                If TypeOf c Is SplineInternal Then Default1.objOptions.Tooth_Creation = Options.enmToothCreation.Defined_With_Composites
                Dim blnMade As Boolean = CadRoutines.CreatePartInCad(c, ap, strFile, 0)
                Default1.objOptions.Tooth_Creation = enmCreation
                Assert.True(blnMade, CStr(c.strName))
                Assert.Matches("feature \S+ (revolve|extrude) ", File.ReadAllText(strFile))
                Assert.Equal(c.strName & ": ", c.strName & ": " & String.Join(" | ", m_colMessages))
            Next
        Next
    End Sub

    ''' <summary>Tooth spaces seen on the outside circle (radius r px about cx, cy): runs of at least 3 degrees without the colour.</summary>
    Private Shared Function Spaces(ByVal bmp As Bitmap, ByVal cx As Double, ByVal cy As Double, ByVal r As Double, ByVal clr As Color) As Integer
        Dim blnInk(719) As Boolean
        For i As Integer = 0 To 719
            Dim x0 As Integer = CInt(Math.Round(cx + (r - 1) * Math.Cos(i * Math.PI / 360)))
            Dim y0 As Integer = CInt(Math.Round(cy + (r - 1) * Math.Sin(i * Math.PI / 360)))
            For x As Integer = x0 - 1 To x0 + 1
                For y As Integer = y0 - 1 To y0 + 1
                    If bmp.GetPixel(x, y).ToArgb() = clr.ToArgb() Then blnInk(i) = True
                Next
            Next
        Next
        Dim i0 As Integer = Array.IndexOf(blnInk, True)
        If i0 < 0 Then Return 0
        Dim n As Integer = 0, intRun As Integer = 0
        For k As Integer = 1 To 720
            If blnInk((i0 + k) Mod 720) Then intRun = 0 Else intRun += 1
            If intRun = 6 Then n += 1
        Next
        Return n
    End Function

    <Fact>
    Public Sub TheScreenDrawingOfTheSpurPairShowsEachGearsTeeth()
        ' As the graphics window paints the spur tab (picScreen_Paint: its clip, inch page units, the
        ' origin moved to sngZeroX, sngZeroY px); an inch of the model is cI inches of the page.
        Dim f As frmDalnoNex = DefaultGTX.objDraviRix
        Assert.Same(DefaultGTX.objSpurAssy, Default1.objAssemblyDraviRix)
        Dim enmQuality As Drawing2D.SmoothingMode = Default1.objOptions.Image_Quality
        Default1.objOptions.Image_Quality = Drawing2D.SmoothingMode.None       ' lines in their own colour
        Using bmp As New Bitmap(f.picScreen.Width, f.picScreen.Height), g As Graphics = Graphics.FromImage(bmp)
            f.picScreen.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
            Default1.objOptions.Image_Quality = enmQuality
            ' Pinion: outside radius (18 + 2) / 10 / 2 = 1 in at the origin; gear: (28 + 2) / 10 / 2
            ' = 1.5 in, (18 + 28) / 10 / 2 = 2.3 in to the right.
            Dim k As Double = f.cI(DefaultGTX.iSpur) * g.DpiX
            Dim x0 As Double = f.sngZeroX(DefaultGTX.iSpur), y0 As Double = f.sngZeroY(DefaultGTX.iSpur)
            Assert.Equal(18, Spaces(bmp, x0, y0, 1 * k, DefaultGTX.objSpurGear1.Part_Color))
            Assert.Equal(28, Spaces(bmp, x0 + 2.3 * k, y0, 1.5 * k, DefaultGTX.objSpurGear2.Part_Color))
        End Using
    End Sub

End Class
