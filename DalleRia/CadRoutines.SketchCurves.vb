' Builds Inventor sketch geometry and a lofted tooth cut from point data, and finds the running
' Inventor session. CreateDoubleEnvelopingToothCut turns five point collections into 3D splines
' through CreateGuideCurveCI. It then lays four-sided sections across four of those splines at
' every tenth point and cuts a loft through the sections, with the same four splines as rails.
' CreateSplineCI, CreateArcCI and CreateCircleCI place scaled 2D entities in an existing sketch
' and pass each result to ConstructionCI. GetCAD caches one Inventor application object in a
' static variable that the sketch helpers reuse, while GetCadScaling and StartNewAssembly handle
' length units.
Imports System.Math
Imports System.Reflection
Imports Inventor
Imports VB = Microsoft.VisualBasic

Partial Module CadRoutines

#Region "Root Parameters"

#End Region

#Region "Subroutines"

    ''' <summary>
    ''' Returns a collection holding one item: the loft feature named ToothCutSweep, or Nothing when
    ''' Inventor rejects the loft. RotateRad is not used here.
    ''' </summary>
    Public Function CreateDoubleEnvelopingToothCut(ByVal myCAD As Object, ByVal objCadPart As Object, ByVal colGuideCurves As GuideCurveSetCI, ByVal mUnits As Double, RotateRad As Single) As Collection 'TraxX.Application,TraxX.Document
        Dim objLoftDef As LoftDefinition

        Dim colSketchSplines As New Microsoft.VisualBasic.Collection

        Dim objGuideCurveSpline(4) As SketchSpline3D

        'objObjects must be passed into loft function
        Dim objObjects As ObjectCollection
        Dim CADCompDef As PartComponentDefinition
        ' Each guide curve gets its own 3D sketch, so each spline can later become a separate open
        ' Profile3D rail.
        Dim CADSketches3D(4) As Sketch3D
        Dim objWorkPlane As WorkPlane
        Dim objSketch As PlanarSketch
        CADCompDef = objCadPart.ComponentDefinition

        CADSketches3D(0) = CADCompDef.Sketches3D.Add
        CADSketches3D(1) = CADCompDef.Sketches3D.Add
        CADSketches3D(2) = CADCompDef.Sketches3D.Add
        CADSketches3D(3) = CADCompDef.Sketches3D.Add
        CADSketches3D(4) = CADCompDef.Sketches3D.Add

        ' Index 0 holds the path spline. It is only hidden at the end and is never used as a rail,
        ' although the path collection's count sets the section loop range.
        objGuideCurveSpline(0) = CreateGuideCurveCI(myCAD, objCadPart, CADSketches3D(0), colGuideCurves.Path, "Path01", mUnits)
        objGuideCurveSpline(1) = CreateGuideCurveCI(myCAD, objCadPart, CADSketches3D(1), colGuideCurves.GuideCurve1, "Curve01", mUnits)
        objGuideCurveSpline(2) = CreateGuideCurveCI(myCAD, objCadPart, CADSketches3D(2), colGuideCurves.GuideCurve2, "Curve02", mUnits)
        ' GuideCurve4 goes to index 3 and GuideCurve3 to index 4, so the quad corners drawn below
        ' run in the order GuideCurve1, GuideCurve2, GuideCurve4, GuideCurve3.
        objGuideCurveSpline(3) = CreateGuideCurveCI(myCAD, objCadPart, CADSketches3D(3), colGuideCurves.GuideCurve4, "Curve03", mUnits)
        objGuideCurveSpline(4) = CreateGuideCurveCI(myCAD, objCadPart, CADSketches3D(4), colGuideCurves.GuideCurve3, "Curve04", mUnits)

        ' Collects the section profiles in order, and the loft definition takes this collection as
        ' its sections.
        objObjects = myCAD.TransientObjects.CreateObjectCollection

        ' Countg steps by 10 from 1. With 25 path points, sections are built at 1, 11 and 21, and
        ' after the loop Countg holds 31.
        Dim Countg As Short

        'From the first point to the next to last point
        For Countg = 1 To colGuideCurves.Path.Count - 1 Step 10

            Dim objP02d(3) As Point2d
            Dim objProfiles(3) As Profile
            Dim objLine(3) As SketchLine
            ' The section plane passes through the Countg-th item of guide splines 1 to 3, and the
            ' fourth corner is projected into that plane below.
            objWorkPlane = CADCompDef.WorkPlanes.AddByThreePoints(objGuideCurveSpline(1)(Countg), objGuideCurveSpline(2)(Countg), objGuideCurveSpline(3)(Countg))
            objWorkPlane.Visible = False

            Dim ll1 As Short
            objSketch = CADCompDef.Sketches.Add(objWorkPlane)
            For ll1 = 0 To 3
                ' Each corner is converted from model space into this sketch's 2D space before any
                ' lines are drawn.
                objP02d(ll1) = objSketch.ModelToSketchSpace(objGuideCurveSpline(ll1 + 1)(Countg).Geometry)
            Next ll1

            ' Each line starts at the previous line's end sketch point, and the last line closes
            ' on the first start point. The four lines therefore share endpoints and form one
            ' closed loop that AddForSolid can turn into a profile.
            objLine(0) = objSketch.SketchLines.AddByTwoPoints(objP02d(0), objP02d(1))
            objLine(1) = objSketch.SketchLines.AddByTwoPoints(objLine(0).EndSketchPoint, objP02d(2))
            objLine(2) = objSketch.SketchLines.AddByTwoPoints(objLine(1).EndSketchPoint, objP02d(3))
            objLine(3) = objSketch.SketchLines.AddByTwoPoints(objLine(2).EndSketchPoint, objLine(0).StartSketchPoint)


            ' A section whose loop yields no profile is left out of the loft instead of stopping
            ' the run.
            objProfiles(0) = objSketch.Profiles.AddForSolid(True, Missing.Value, Missing.Value)
            If Not objProfiles(0) Is Nothing Then
                objObjects.Add(objProfiles(0))
                objSketch.Visible = False

            End If
        Next

        ' Adds a closing section at the spline end points unless the last looped section already
        ' sat at or past the next-to-last point. With 25 points the last section was at 21, which
        ' is below 23, so the end section is added. With 23 points, 21 reaches 21 and the end
        ' section is skipped.
        If Not Countg - 10 >= colGuideCurves.Path.Count - 2 Then

            Dim objWp As WorkPlane
            Dim objLastPt2d(3) As Point2d
            Dim objSketch3 As PlanarSketch
            ' The end plane uses the end sketch points of splines 1 to 3, matching the loop's
            ' choice of plane points.
            objWp = CADCompDef.WorkPlanes.AddByThreePoints(objGuideCurveSpline(1).EndSketchPoint, objGuideCurveSpline(2).EndSketchPoint, objGuideCurveSpline(3).EndSketchPoint)
            objWp.Visible = False

            objSketch3 = CADCompDef.Sketches.Add(objWp)
            With objSketch3

                objLastPt2d(0) = .ModelToSketchSpace(objGuideCurveSpline(1).EndSketchPoint.Geometry)
                objLastPt2d(1) = .ModelToSketchSpace(objGuideCurveSpline(2).EndSketchPoint.Geometry)
                objLastPt2d(2) = .ModelToSketchSpace(objGuideCurveSpline(3).EndSketchPoint.Geometry)
                objLastPt2d(3) = .ModelToSketchSpace(objGuideCurveSpline(4).EndSketchPoint.Geometry)

                Dim objLastLine(3) As SketchLine
                Dim objProfiles(3) As Profile
                objLastLine(0) = .SketchLines.AddByTwoPoints(objLastPt2d(0), objLastPt2d(1))
                objLastLine(1) = .SketchLines.AddByTwoPoints(objLastLine(0).EndSketchPoint, objLastPt2d(2))
                objLastLine(2) = .SketchLines.AddByTwoPoints(objLastLine(1).EndSketchPoint, objLastPt2d(3))
                .SketchLines.AddByTwoPoints(objLastLine(2).EndSketchPoint, objLastLine(0).StartSketchPoint)

                objProfiles(0) = .Profiles.AddForSolid(True, Missing.Value, Missing.Value)
                If Not objProfiles(0) Is Nothing Then
                    objObjects.Add(objProfiles(0))
                    objSketch3.Visible = False
                End If


            End With
        End If

        ' All sections must be collected before the definition is created, and the cut operation
        ' removes the lofted volume from the part.
        objLoftDef = CADCompDef.Features.LoftFeatures.CreateLoftDefinition(objObjects, PartFeatureOperationEnum.kCutOperation)

        Dim collLoftProfiles(3) As Profile3D
        ' Rails come only from guide sketches 1 to 4, each as an open 3D profile.
        collLoftProfiles(0) = CADSketches3D(1).Profiles3D.AddOpen
        collLoftProfiles(1) = CADSketches3D(2).Profiles3D.AddOpen
        collLoftProfiles(2) = CADSketches3D(3).Profiles3D.AddOpen
        collLoftProfiles(3) = CADSketches3D(4).Profiles3D.AddOpen
        objLoftDef.LoftRails.Add(collLoftProfiles(0))
        objLoftDef.LoftRails.Add(collLoftProfiles(1))
        objLoftDef.LoftRails.Add(collLoftProfiles(2))
        objLoftDef.LoftRails.Add(collLoftProfiles(3))

        Dim objLoft As Object

        objLoft = Nothing

        ' A failed loft is swallowed: objLoft stays Nothing and is still added to the returned
        ' collection.
        Try
            objLoft = CADCompDef.Features.LoftFeatures.Add(objLoftDef)

        Catch ex As Exception
        End Try

        If objLoft IsNot Nothing Then objLoft.Name = aiStripIllegalCharacters("ToothCutSweep")
        objLoftDef = Nothing
        ' All five guide sketches are hidden whether or not the loft succeeded.
        CADSketches3D(0).Visible = False
        CADSketches3D(1).Visible = False
        CADSketches3D(2).Visible = False
        CADSketches3D(3).Visible = False
        CADSketches3D(4).Visible = False

        colSketchSplines.Add(objLoft)
        Return colSketchSplines

    End Function
    ''' <summary>
    ''' Builds one 3D spline in objSketch3D through every point of colPoints and returns it. Each
    ''' point is an indexable triple whose items are written in reverse order: item 2 becomes X,
    ''' item 1 becomes Y and item 0 becomes Z, each multiplied by mUnits. For example, (1, 2, 3)
    ''' with mUnits 0.1 gives the model point (0.3, 0.2, 0.1).
    ''' </summary>
    Public Function CreateGuideCurveCI(ByVal myCAD As Object, ByVal objCadPart As Object, ByVal objSketch3D As Sketch3D, ByVal colPoints As Collection, ByVal myName As String, ByVal mUnits As Double) As Object
        Dim objNewSketch As Object
        Dim objCADTG As Inventor.TransientGeometry = objCAD.TransientGeometry
        Dim objPartDoc As Inventor.PartDocument
        Dim objCompDef As PartComponentDefinition
        Dim objPoint As Inventor.Point
        Dim objPoints As ObjectCollection

        objCompDef = objCadPart.ComponentDefinition
        objPartDoc = objCadPart
        objPoints = myCAD.TransientObjects.CreateObjectCollection

        For Each myPoint As Object In colPoints
            objPoint = Nothing
            objPoint = objCADTG.CreatePoint(myPoint(2) * mUnits, myPoint(1) * mUnits, myPoint(0) * mUnits)
            objPoints.Add(objPoint)
        Next

        'sketchPoints as model points.
        objNewSketch = objSketch3D.SketchSplines3D.Add(objPoints, SplineFitMethodEnum.kSweetSplineFit)

        Return objNewSketch

    End Function
    ''' <summary>
    ''' Adds a spline to objSketch from a flat array, read as x,y pairs when Is2d is True and as
    ''' x,y,z triples otherwise. Returns Nothing when objSketch is Nothing.
    ''' </summary>
    Public Function CreateSplineCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal myArray() As Double, ByVal objLastLinePoint As Inventor.SketchPoint, ByVal mUnits As Double, ByVal Is2d As Boolean, ByVal Construction As Boolean, ByVal Fixed As Boolean, RotateRad As Single) As Object
        'mUnits adjusts for system of measure: Vpc x y
        'Created for Classic Worm Milling of Gleason format Cone
        'xy is 2d arrays for pitch line
        'xyz is 3d array for root line

        Dim objSpline22 As Object 'SketchSpline
        Dim objApp As Inventor.Application
        Dim objSpline2 As Object 'SketchSpline
        Dim objPartDoc As PartDocument
        Dim objPoints As ObjectCollection
        Dim objCompDef As PartComponentDefinition
        Dim I As Short
        Dim objPoint As Inventor.Point
        Dim objPoint2d As Inventor.Point2d
        Dim objPlanarSketch As PlanarSketch
        Dim Upper As Short
        Dim LastPtX As Double, LastPtY As Double, LastPtZ As Double
        Dim xf As Double, yf As Double

        If objSketch Is Nothing Then Exit Function

        Dim eq As Boolean = False
        objApp = GetCAD()
        objSpline2 = Nothing
        ' Pair count minus one, so an array of 8 values gives Upper 3, which is four points.
        Upper = CShort(myArray.Length / 2 - 1)
        Dim points402d(Upper) As Point2d

        objPoints = objApp.TransientObjects.CreateObjectCollection
        If Is2d = True Then
            For I = 0 To Upper

                ' Rotates each pair by RotateRad before scaling, using x' = x cos + y sin and y' =
                ' -x sin + y cos. With RotateRad = π/2, the point (1, 0) becomes (0, -1).
                Dim DimX As Double = myArray((I * 2)) * Cos(RotateRad) + myArray((I * 2) + 1) * Sin(RotateRad)
                Dim DimY As Double = -myArray((I * 2)) * Sin(RotateRad) + myArray((I * 2) + 1) * Cos(RotateRad)
                ' Skips a point that matches the previous rotated point to six decimals, so
                ' repeated points never reach the spline fit. Because xf and yf start at zero, a
                ' first point that rounds to the origin is not added.
                If Not (Round(xf, 6) = Round(DimX, 6) And Round(yf, 6) = Round(DimY, 6)) Then
                    ' When a sketch point is passed, it replaces the first array point so the
                    ' spline starts on existing geometry, and the computed first point goes
                    ' unused.
                    If I = 0 And Not objLastLinePoint Is Nothing Then
                        objPoints.Add(objLastLinePoint)

                    Else
                        points402d(I) = objApp.TransientGeometry.CreatePoint2d(DimX * mUnits, DimY * mUnits)
                        objPoints.Add(points402d(I))
                    End If
                End If

                xf = DimX
                yf = DimY
            Next I
            objSpline22 = objSketch.SketchSplines.Add(objPoints, SplineFitMethodEnum.kACADSplineFit)
            ConstructionCI(objSpline22, Construction)

            ' When this option is set, the spline is grounded so later constraints cannot move it.
            If Default1.objOptions.Constrain_Involute_Sketch = True Then objSketch.GeometricConstraints.AddGround(objSpline22)

            CreateSplineCI = objSpline22
            Exit Function

        End If


        Dim TG As Inventor.TransientGeometry

        TG = objApp.TransientGeometry
        objCompDef = objCadPart.ComponentDefinition
        objPoint = Nothing
        objPartDoc = objCadPart


        objPoint2d = Nothing

        ' Triple count minus one, so 9 values give Upper 2.
        Upper = CShort(myArray.Length / 3 - 1)
        objPlanarSketch = objSketch
        Dim objSpline2a As SketchSpline

        For I = 0 To Upper

            If Not I = 0 Then

                'Helps to delete duplicate points 
                eq = False
                ' Compares against the last point kept, to four decimals, so a run of repeated
                ' points collapses to one.
                If Round(LastPtX, 4) = Round(myArray((I * 3) + 0), 4) _
                                     AndAlso Round(LastPtY, 4) = Round(myArray((I * 3) + 1), 4) _
                                     AndAlso Round(LastPtZ, 4) = Round(myArray((I * 3) + 2), 4) Then

                    eq = True

                End If
            End If

            If eq = False Then

                ' Y and Z are negated and all three coordinates are scaled before the model point
                ' is projected into the planar sketch. Neither RotateRad nor objLastLinePoint is
                ' used in this branch.
                objPoint = TG.CreatePoint(myArray((I * 3) + 0) * mUnits, -myArray((I * 3) + 1) * mUnits, -myArray((I * 3) + 2) * mUnits)
                objPoint2d = objPlanarSketch.ModelToSketchSpace(objPoint)
                objPoints.Add(objPoint2d)

                LastPtX = myArray((I * 3) + 0)
                LastPtY = myArray((I * 3) + 1)
                LastPtZ = myArray((I * 3) + 2)
            End If

            eq = False

        Next I
        objSpline2a = Nothing

        ' A failed fit is swallowed and leaves objSpline2a as Nothing.
        Try
            objSpline2a = objPlanarSketch.SketchSplines.Add(objPoints, SplineFitMethodEnum.kACADSplineFit)
        Catch ex As Exception
        End Try

        If Not objSpline2a Is Nothing Then

            Dim StartPt22 As Object = objSpline2a.StartSketchPoint
            Dim EndPt22 As Object = objSpline2a.EndSketchPoint
            Dim objSketchLine7 As SketchLine
            ' A chord from the spline's start point to its end point closes the curve into a
            ' region. The chord exists only when the spline was created, and it is not made
            ' construction.
            objSketchLine7 = objSketch.SketchLines.AddByTwoPoints(StartPt22, EndPt22)

        End If

        ' ConstructionCI ignores Nothing, so a failed fit returns Nothing without an error.
        ConstructionCI(objSpline2a, Construction)
        CreateSplineCI = objSpline2a

    End Function
    ''' <summary>
    ''' Adds an arc by center, start and end. Any end given as an existing point object is used
    ''' directly so the arc joins that geometry, and any missing end is built from the scaled
    ''' coordinates. The Z values are not used.
    ''' </summary>
    Private Function CreateArcCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal Xs As Double, ByVal Ys As Double, ByVal Zs As Double, ByVal objStartPoint As Object, ByVal Xe As Double, ByVal Ye As Double, ByVal Ze As Double, ByVal objEndPoint As Object, ByVal mUnits As Double, ByVal Construction As Boolean, ByVal Direction As Short) As Object
        'mUnits adjusts for system of measure
        Dim objArc As Object
        Dim objApp As Inventor.Application
        Dim objArc2 As Object
        objApp = GetCAD()

        Dim Dir As Boolean
        ' A positive Direction sets the counterclockwise argument to True, while zero or a
        ' negative value gives False.
        If Direction > 0 Then
            Dir = True
        Else
            Dir = False
        End If

        'Just created, get start and end points set
        If objStartPoint Is Nothing And objEndPoint Is Nothing Then
            objArc2 = objSketch.SketchArcs.AddByCenterStartEndPoint(objApp.TransientGeometry.CreatePoint2d(Xc * mUnits, Yc * mUnits), objApp.TransientGeometry.CreatePoint2d(Xs * mUnits, Ys * mUnits), objApp.TransientGeometry.CreatePoint2d(Xe * mUnits, Ye * mUnits), Dir)
        ElseIf objEndPoint Is Nothing Then
            'Just created, get End points set
            objArc2 = objSketch.SketchArcs.AddByCenterStartEndPoint(objApp.TransientGeometry.CreatePoint2d(Xc * mUnits, Yc * mUnits), objStartPoint, objApp.TransientGeometry.CreatePoint2d(Xe * mUnits, Ye * mUnits), Dir)
        ElseIf objStartPoint Is Nothing Then
            objArc2 = objSketch.SketchArcs.AddByCenterStartEndPoint(objApp.TransientGeometry.CreatePoint2d(Xc * mUnits, Yc * mUnits), objApp.TransientGeometry.CreatePoint2d(Xs * mUnits, Ys * mUnits), objEndPoint, Dir)
        Else
            objArc2 = objSketch.SketchArcs.AddByCenterStartEndPoint(objApp.TransientGeometry.CreatePoint2d(Xc * mUnits, Yc * mUnits), objStartPoint, objEndPoint, Dir)
        End If
        objArc = objArc2
        ConstructionCI(objArc, Construction)
        CreateArcCI = objArc

    End Function
    ''' <summary>
    ''' Places a circle by center and radius, halving dblDiameter after scaling: a diameter of 10
    ''' with mUnits 0.1 gives a radius of 0.5. Zc is not used.
    ''' </summary>
    Private Function CreateCircleCI(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal dblDiameter As Double, ByVal mUnits As Double, ByVal Construction As Boolean) As Object
        'mUnits adjusts for system of measure
        Dim objCircle As Object
        Dim objApp As Inventor.Application

        objApp = GetCAD()

        objCircle = objSketch.SketchCircles.AddByCenterRadius(objApp.TransientGeometry.CreatePoint2d(Xc * mUnits, Yc * mUnits), dblDiameter * mUnits / 2)
        If Not objCircle Is Nothing Then ConstructionCI(objCircle, Construction)
        CreateCircleCI = objCircle

    End Function
    ''' <summary>
    ''' Only ever sets Construction to True. Passing False leaves the entity as it was, and Nothing
    ''' is ignored.
    ''' </summary>
    Private Sub ConstructionCI(ByVal Line As Object, ByVal IsConstruction As Boolean)
        If Not Line Is Nothing Then
            If IsConstruction Then
                Line.Construction = IsConstruction
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the cached Inventor application, attaching to a running session first and starting a
    ''' new one only if none is found.
    ''' </summary>
    Public Function GetCAD() As Object 'TraxX.Application
        ' Static keeps the object between calls, so the session lookup runs only while it is
        ' Nothing. The version checks below run on every call.
        Static objCAD As Object 'TraxX.Application

        If objCAD Is Nothing Then
            Try
                objCAD = GetObject(, "Inventor.Application")
            Catch ex As Exception
                Try
                    objCAD = CreateObject("Inventor.Application")
                Catch ex2 As Exception
                    ' On failure the cache stays Nothing, so the next call tries again.
                    MsgBox("Could not invoke Inventor.  " & Err.Description, MsgBoxStyle.Critical)
                    GetCAD = Nothing
                    Exit Function
                End Try
                ' Gives a newly started session time to initialise before it is used.
                Pause(1000)
                WAIT(1000)
            End Try
        End If

        'forced in the following line as minor was not coming up with present security setup
        If Not objCAD Is Nothing Then
            ' Compares Inventor's major version with this application's minor version number. A
            ' greater value shows an error and clears the cache, so the caller gets Nothing.
            If objCAD.SoftwareVersion.Major > My.Application.Info.Version.Minor Then
                MsgBox("This version of DalleRia is not compatible with this version of Inventor." & vbCr & "Close Inventor and restart a compatible version or " & vbCr & "check our web site (www.gearvendor.example) for a compatible version of DalleRia.", MsgBoxStyle.Critical)
                objCAD = Nothing
            End If

            If Not objCAD Is Nothing Then
                ' A smaller value only shows a warning and keeps the object.
                If objCAD.SoftwareVersion.Major < My.Application.Info.Version.Minor Then
                    MsgBox("This version of DalleRia may not be compatible with earlier versions of Inventor.", MsgBoxStyle.Exclamation)
                End If
            End If

        End If

        GetCAD = objCAD
    End Function
    ''' <summary>
    ''' Maps the length unit name of objC to a factor that converts values into centimetres,
    ''' Inventor's internal length unit. For example, 25 mm × 0.1 = 2.5 and 2 in × 2.54 = 5.08, and
    ''' any other name gives 1.
    ''' </summary>
    Public Function GetCadScaling(ByVal objC) As Double
        Dim ObjCadScaling As Double

        objCAD = objCAD
        Dim myCADUnits As String
        myCADUnits = objC.LengthUnits.ToString
        '1 inch = 2.54 cm
        Select Case myCADUnits
            Case "mm"
                ObjCadScaling = 0.1
            Case "in"
                'conversion of inches to cm
                ObjCadScaling = 2.54
            Case Else
                ObjCadScaling = 1
        End Select
        Return ObjCadScaling
    End Function
    Public Function CloseCadDoc(ByVal objCad As Object, ByVal strName As String) As Boolean
        Return False

    End Function
    ''' <summary>
    ''' Creates a visible assembly from the template stored in options and sets its length units and
    ''' display precision from myUnits.
    ''' </summary>
    Public Function StartNewAssembly(ByVal objCAD As Object, ByVal myUnits As String) As Object 'TraxX.Document
        Dim TemplateName As String
        Dim doc As AssemblyDocument
        TemplateName = ""
        ' With no template set, a fixed standard template path is tried and, if it exists, stored
        ' in options so later calls reuse it. Otherwise the user is told and Nothing is returned.
        If Default1.objOptions.strTemplateFileAssembly = "" Then
            TemplateName = "C:\Users\Public\Documents\Autodesk\Inventor 2014\Templates\Standard.iam"
            If DetermineIfFileExists(TemplateName) Then
                Default1.objOptions.strTemplateFileAssembly = TemplateName
            Else
                MessageBox.Show("Template for the assembly is empty. Specify a template in the DalnoNex Options tab.", "DalleRia", MessageBoxButtons.OK)
                Return Nothing
            End If
        Else
            TemplateName = Default1.objOptions.strTemplateFileAssembly
        End If

        If Not objCAD Is Nothing Then
            'create an assembly object
            doc = objCAD.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject, Default1.objOptions.strTemplateFileAssembly, True)
            Dim objUOM As UnitsOfMeasure
            objUOM = doc.UnitsOfMeasure
            'set the default unit of measure in assembly options from DalnoNex tab in options
            If Not doc Is Nothing Then
                ' LCase makes the match case-insensitive, and anything other than mm or in falls
                ' back to centimetres with precision 5.
                Select Case LCase(myUnits)
                    Case "mm"
                        objUOM.LengthUnits = UnitsTypeEnum.kMillimeterLengthUnits
                        objUOM.LengthDisplayPrecision = 4
                    Case "in"
                        objUOM.LengthUnits = UnitsTypeEnum.kInchLengthUnits
                        objUOM.LengthDisplayPrecision = 5
                    Case Else
                        objUOM.LengthUnits = UnitsTypeEnum.kCentimeterLengthUnits
                        objUOM.LengthDisplayPrecision = 5
                End Select
            End If
            objUOM = Nothing
            StartNewAssembly = doc
        Else
            MessageBox.Show("Cad is empty.", "DalleRia", MessageBoxButtons.OK)
            Return Nothing
        End If


    End Function
    Private Sub SetPlaneNames(ByVal objAnyThing As Object, ByVal blnAssy As Boolean)

    End Sub
#End Region

End Module
