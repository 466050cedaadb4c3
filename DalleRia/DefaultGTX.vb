' Holds the program-wide state of the gear designer as module fields: one assembly object per gear
' family, with its assembly positions and component objects, plus option flags, shared text boxes,
' and paired undo and redo collections for each family. CreateAssemblies fills these objects with
' default designs. It links each component to a position, sets default tooth counts, colours and
' bores chosen by units, names each assembly and adds every component to colGears. It then applies
' default annotations, clears every dirty flag and zooms the main form to fit. SaveOptionsGTX
' writes objOptions to the options file with a SOAP formatter, except while options are being
' loaded.
#Region " Imports "

Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization
Imports System.IO

#End Region

Partial Module DefaultGTX

#Region " Declarations "

    ''' <summary>
    ''' Rack line-of-action length held at module level, so any code using this module reads and
    ''' writes the same value.
    ''' </summary>
    Public dblRackLineOfActionLength As Double

    Public lngEnglishDefault As New LanguageGTX

    ''' <summary>
    ''' Current and previous selected indexes for tabDalnoNex, both starting at the first tab, index
    ''' 0.
    ''' </summary>
    Public tabDalnoNexSelectedIndex As Short = 0
    Public tabDalnoNexLastSelectedIndex As Short = 0

    Public chkTetherGraphicsForm As New CheckBoxKC

    Public chkConstrainInvoluteSketch As New CheckBoxKC

    ''' <summary>
    ''' Joined-spline check states for pinion and gear start unchecked. They are stored as plain
    ''' Booleans rather than as check box objects.
    ''' </summary>
    Public chkPinionSplineJoined_Checked As Boolean = False
    Public chkGearSplineJoined_Checked As Boolean = False
    ''' <summary>
    ''' These text box objects are created when the module initialises, so they exist before any
    ''' form code fills them.
    ''' </summary>
    Public txtToothSafeLoadp As New TextBoxKC
    Public txtToothSafeLoadg As New TextBoxKC
    Public txtToothThicknessPSIActualp As New TextBoxKC
    Public txtToothThicknessPSIActualg As New TextBoxKC
    Public txtSafeHPp As New TextBoxKC
    Public txtSafeHPg As New TextBoxKC

    ''' <summary>
    ''' PRO mode starts off, and so does the minimum tooth thickness menu state below it.
    ''' </summary>
    Public PROMode As Boolean = False

    Public mnuPROShowMinimumToothThicknessChecked As Boolean = False

    ' Indicates if the file currently open is an "Open" operation or not, i.e. running
    ' and makeing a new dalnonex file.
    Public blnOpeningFile As Boolean = False


    'Added for Advance Manual Creation of Spur Gears (Previously Pinion and Gear = 2)
    'Added to set up Spinner For Dual Spur Gears and Planetary gear sets
    Public objSpurAssy As New AssemblyGTX
    ''' <summary>
    ''' Four spur positions and four spur components are created, but CreateAssemblies adds only
    ''' gear 1 and gear 2 to objSpurAssy. Gears 3 and 4 only receive colours there.
    ''' </summary>
    Public objAPSpurGear1 As New AssyPosition("apSpurGear1")
    Public objAPSpurGear2 As New AssyPosition("apSpurGear2")
    Public objAPSpurGear3 As New AssyPosition("apSpurGear3")
    Public objAPSpurGear4 As New AssyPosition("apSpurGear4")
    Public objAPPlanetCarrier As New AssyPosition("apPlanetCarrier")
    Public objSpurGear1 As New Spur("SpurGear1")
    Public objSpurGear2 As New Spur("SpurGear2")
    Public objSpurGear3 As New Spur("SpurGear3")
    Public objSpurGear4 As New Spur("SpurGear4")
    Public objPlanetCarrier As New PlanetCarrier("Planet_Carrier")
    ''' <summary>
    ''' The active spur starts as objSpurGear1.
    ''' </summary>
    Public objActiveSpur As Spur = objSpurGear1

    'Added to set Up Bevel Spinner
    Public objBevelAssy As New AssemblyGTX
    Public objAPBevel01 As New AssyPosition("apBevel01")
    Public objAPBevel02 As New AssyPosition("apBevel02")
    Public objBevel01 As New Bevel("Bevel01")
    ''' <summary>
    ''' Same construction as objBevel01, written with an explicit type and New.
    ''' </summary>
    Public objBevel02 As Bevel = New Bevel("Bevel02")

    Public objSprocketAssy As New AssemblyGTX
    Public objAPSprocket01 As New AssyPosition("apSprocket01")
    Public objSprocket01 As New Sprocket("Sprocket01")

    'Added to set Up Gear Belt
    Public objGearBeltAssy As New AssemblyGTX
    Public objAPGearBelt01 As New AssyPosition("apGearBelt01")
    Public objGearBelt01 As New GearBelt("GearBelt01")

    ''' <summary>
    ''' Family indexes run from 0 (spur) to 8 (elliptical). iOptions is one past the last family,
    ''' which gives 9. Each family, and the options, has its own undo and redo collection pair
    ''' below.
    ''' </summary>
    Public Const iSpur As Short = 0
    Public Const iBevel As Short = 1
    Public Const iSprocket As Short = 2
    Public Const iGearBelt As Short = 3
    Public Const iBeltPulley As Short = 4
    Public Const iWormGear As Short = 5
    Public Const iSplines As Short = 6
    Public Const iCycloidal As Short = 7
    Public Const iElliptical As Short = 8
    Public Const iOptions As Short = iElliptical + 1


    Public objPulleyAssy As New AssemblyGTX
    Public objAPPulley01 As New AssyPosition("apPulley01")
    Public objPulley01 As New BeltPulley("Pulley01")

    'Added to set up Worm Gear and Helical Gear sets
    Public objWormAssy As New AssemblyGTX
    Public objAPWorm01 As New AssyPosition("apWorm01")
    Public objWorm01 As New WormGearSet("Worm01")
    Public objAPWormHelical As New AssyPosition("apWormHelical")
    ''' <summary>
    ''' The helical gear is a Spur object. CreateAssemblies adds only objAPWorm01 and objWorm01 to
    ''' objWormAssy, not this position or component.
    ''' </summary>
    Public objWormHelical As New Spur("Helical01")

    'Added to set up Spline Joint
    Public objSplineAssy As New AssemblyGTX
    Public objAPSplineEXT As New AssyPosition("apSplineEXT")
    Public objAPSplineINT As New AssyPosition("apSplineINT")
    Public objSplineEXT As New SplineExternal("SplineEXT")
    Public objSplineINT As New SplineInternal("SplineINT")

    'Added to set up Cycloidal Drives
    Public objCycloidalAssy As New AssemblyGTX
    Public objAPCycloidal As New AssyPosition("apCycloidal")
    Public objCycloidalSet As New CycloidalSet("Cycloidal01")

    'Added to set up Elliptical Gears
    Public objEllipticalAssy As New AssemblyGTX
    ''' <summary>
    ''' CreateAssemblies gives both elliptical positions the name of the same objEllipticalGear
    ''' component and mates the second position to the first.
    ''' </summary>
    Public objAPElliptical1 As New AssyPosition("apElliptical1")
    Public objAPElliptical2 As New AssyPosition("apElliptical2")

    ''' <summary>
    ''' Single main form instance; CreateAssemblies calls its subZoomToFit as its last step.
    ''' </summary>
    Public objDraviRix As New frmDalnoNex

    ''' <summary>
    ''' No Go/No-Go CAD creation is in progress at start.
    ''' </summary>
    Public enmGoNoGo As SplineInternal.CADCreatingGoNoGo = SplineInternal.CADCreatingGoNoGo.NotCreatingGoNoGo

    ''' <summary>
    ''' Undo and redo collections, one pair per gear family plus options, all starting empty.
    ''' </summary>
    Public colUndoSpur As New Collection
    Public colRedoSpur As New Collection
    Public colUndoBevel As New Collection
    Public colRedoBevel As New Collection
    Public colUndoSprockets As New Collection
    Public colRedoSprockets As New Collection
    Public colUndoGearBelt As New Collection
    Public colRedoGearBelt As New Collection
    Public colUndoBeltPulleys As New Collection
    Public colRedoBeltPulleys As New Collection
    Public colUndoWGS As New Collection
    Public colRedoWGS As New Collection
    Public colUndoSplines As New Collection
    Public colRedoSplines As New Collection
    Public colUndoCycloidal As New Collection
    Public colRedoCycloidal As New Collection
    Public colUndoElliptical As New Collection
    Public colRedoElliptical As New Collection
    Public colUndoOptions As New Collection
    Public colRedoOptions As New Collection

#End Region

#Region " Options Handling "

    ''' <summary>
    ''' Serialises objOptions to the options file in Path_Options. Nothing is returned, and a
    ''' failure is only reported to the user.
    ''' </summary>
    Public Sub SaveOptionsGTX()

        'Was Loading Options True? - If Yes then don't save Options
        If frmDalnoNex.m_blnLoadingOptions Then Exit Sub
        'Alter Method 14 Feb 2011
        Dim strOptionName As String = Path_Options() & "\" & Form1.OptionsFileName()

        ' SOAP formatter with no surrogate selector and a File streaming context, so any type that
        ' checks the context during serialisation sees a file target.
        Dim sf As SoapFormatter = New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))

        Try
            ' FileMode.Create creates the file or truncates an existing one, so the saved options
            ' fully replace the old contents. Using closes the stream even if Serialize throws.
            Using f2 As New FileStream(strOptionName, FileMode.Create)
                sf.Serialize(f2, objOptions)
            End Using

        Catch ex As Exception

            ' Any exception, such as a missing folder, a denied file or a type that cannot be
            ' serialised, is shown in a message box and not rethrown, so the caller carries on.
            MessageBox.Show(ex.Message, "DalleRia")

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Fills the module's assemblies with default designs. Each family follows the same order: link
    ''' position to component, set the mate, add to the assembly, set colour and bore, name the
    ''' assembly, add to colGears. Annotations and dirty flags are handled after all families.
    ''' </summary>
    Public Sub CreateAssemblies()

        'Basic Spur SetUp for Pinion/Gear and Dual Spur Gears Mounted Inline
        objAPSpurGear1.strComponentName = objSpurGear1.strName
        ' The first gear is the base with no mate. The second is mated to it by Gear type through
        ' strMate, which holds the first position's name.
        objAPSpurGear1.Mate_Type = MateType.None
        objAPSpurGear2.strComponentName = objSpurGear2.strName
        objAPSpurGear2.Mate_Type = MateType.Gear
        ' Default pair is an 18-tooth pinion with a 28-tooth gear, giving a ratio of 28/18, about
        ' 1.56.
        objSpurGear2.intNumberOfTeeth = 28
        objSpurGear1.intNumberOfTeeth = 18
        objAPSpurGear2.strMate = objAPSpurGear1.strName
        objSpurAssy.colAssyPositions.Add(objAPSpurGear1)
        objSpurAssy.colAssyPositions.Add(objAPSpurGear2)
        objSpurAssy.colAssyComponents.Add(objSpurGear1)
        objSpurAssy.colAssyComponents.Add(objSpurGear2)
        objSpurGear1.Part_Color = Color.DarkBlue
        objSpurGear2.Part_Color = Color.DarkRed
        objSpurGear3.Part_Color = Color.DarkCyan
        objSpurGear4.Part_Color = Color.DarkViolet
        objSpurGear2.Helix_Direction = HelixDirection.Left_Hand

        ' Gear 1's units decide the values for both gears. In inch units only the bore is set, to
        ' 0.5. In any other unit the module, face width and bore are all set.
        If objSpurGear1.Units = UnitTypeGTX.Inches_HP Then
            objSpurGear1.dblBore = 0.5
            objSpurGear2.dblBore = 0.5
        Else
            objSpurGear1.dblModule = 2
            objSpurGear2.dblModule = 2
            objSpurGear1.dblFaceWidth = 20
            objSpurGear2.dblFaceWidth = 20
            objSpurGear1.dblBore = 10
            objSpurGear2.dblBore = 10
        End If

        objSpurAssy.strFullAssyName = "SpurAssembly01"

        ' colGears collects every default component, and the loop at the end of this method clears
        ' IsDirty over it.
        colGears.Add(objSpurGear1)
        colGears.Add(objSpurGear2)
        ' Makes the spur assembly the current assembly once setup finishes.
        objAssemblyDraviRix = objSpurAssy

        'Basic Sprocket Set Up
        objAPSprocket01.strComponentName = objSprocket01.strName
        objAPSprocket01.Mate_Type = MateType.None
        objSprocketAssy.colAssyPositions.Add(objAPSprocket01)
        objSprocketAssy.colAssyComponents.Add(objSprocket01)

        objSprocket01.Part_Color = Color.DarkBlue
        ' Same unit rule as the spurs: a 0.5 bore in inch units, otherwise 10.
        If objSprocket01.Units = UnitTypeGTX.Inches_HP Then
            objSprocket01.dblBore = 0.5
        Else
            objSprocket01.dblBore = 10
        End If
        objSprocketAssy.strFullAssyName = "Sprocket01"

        colGears.Add(objSprocket01)

        'Basic GearBelt Set Up
        objAPGearBelt01.strComponentName = objGearBelt01.strName
        objAPGearBelt01.Mate_Type = MateType.None
        objGearBeltAssy.colAssyPositions.Add(objAPGearBelt01)
        objGearBeltAssy.colAssyComponents.Add(objGearBelt01)

        objGearBelt01.Part_Color = Color.DarkBlue

        ' Same unit rule applied to the gear belt, which has a single position and no mate.
        If objGearBelt01.Units = UnitTypeGTX.Inches_HP Then
            objGearBelt01.dblBore = 0.5
        Else
            objGearBelt01.dblBore = 10
        End If

        objGearBeltAssy.strFullAssyName = "GearBelt01"

        colGears.Add(objGearBelt01)


        ' The belt pulley follows the single-component pattern of the sprocket and gear belt.
        objAPPulley01.strComponentName = objPulley01.strName
        objAPPulley01.Mate_Type = MateType.None
        objPulleyAssy.colAssyPositions.Add(objAPPulley01)
        objPulleyAssy.colAssyComponents.Add(objPulley01)

        objPulley01.Part_Color = Color.DarkBlue
        If objPulley01.Units = UnitTypeGTX.Inches_HP Then
            objPulley01.dblBore = 0.5
        Else
            objPulley01.dblBore = 10
        End If
        objPulleyAssy.strFullAssyName = "Pulley01"

        colGears.Add(objPulley01)

        'Basic Worm Gear Set Up
        objAPWorm01.strComponentName = objWorm01.strName
        objAPWorm01.Mate_Type = MateType.None
        objWormAssy.colAssyPositions.Add(objAPWorm01)
        objWormAssy.colAssyComponents.Add(objWorm01)
        ' 60 wheel teeth driven by a 2-thread worm gives a 30:1 reduction.
        objWorm01.intNumberOfTeeth = 60
        objWorm01.intThreads = 2
        objWorm01.Wheel_Cut_Method = WormGearSet.CutMethod.Loft
        objWorm01.dblAdvancedTweek = 1.4 ' Default(Beta) 
        objWorm01.Part_Color = Color.DarkBlue
        ' The worm gear's bore follows the same unit rule.
        If objWorm01.Units = UnitTypeGTX.Inches_HP Then
            objWorm01.dblBore = 0.5
        Else
            objWorm01.dblBore = 10
        End If

        objWormAssy.strFullAssyName = "WormGearAssembly01"

        colGears.Add(objWorm01)

        'Basic Bevel Gear Set Up
        objAPBevel01.strComponentName = objBevel01.strName
        objAPBevel01.Mate_Type = MateType.None
        objAPBevel02.strComponentName = objBevel02.strName
        objAPBevel02.Mate_Type = MateType.Gear
        ' The second bevel position mates to the first by Gear type, as in the spur pair.
        objAPBevel02.strMate = objAPBevel01.strName
        objBevelAssy.colAssyPositions.Add(objAPBevel01)
        objBevelAssy.colAssyPositions.Add(objAPBevel02)
        objBevelAssy.colAssyComponents.Add(objBevel01)
        objBevelAssy.colAssyComponents.Add(objBevel02)
        objBevel01.Part_Color = Color.DarkBlue
        objBevel02.Part_Color = Color.DarkRed


        ' Bevel 1's units decide the bore for both bevels.
        If objBevel01.Units = UnitTypeGTX.Inches_HP Then
            objBevel01.dblBore = 0.5
            objBevel02.dblBore = 0.5
        Else
            objBevel01.dblBore = 10
            objBevel02.dblBore = 10
        End If

        ' The web is scaled by the part's Inch value, while the bores above are bare numbers
        ' picked by unit type.
        objBevel02.dblWeb = 0.25 * objBevel02.Inch
        objBevelAssy.strFullAssyName = "BevelAssembly01"
        ' The mating bevels get opposite spiral hands, right on the first and left on the second.
        objBevel01.Spiral_Direction = Bevel.SpiralDirection.Right_Hand
        objBevel02.Spiral_Direction = Bevel.SpiralDirection.Left_hand
        colGears.Add(objBevel01)
        colGears.Add(objBevel02)

        'Added to Set up Spline Joint
        objAPSplineEXT.strComponentName = objSplineEXT.strName
        objAPSplineEXT.Mate_Type = MateType.None
        objAPSplineINT.strComponentName = objSplineINT.strName
        ' The internal spline mates to the external spline by Shaft type rather than Gear type.
        objAPSplineINT.Mate_Type = MateType.Shaft
        objAPSplineINT.strMate = objAPSplineEXT.strName
        objSplineAssy.colAssyPositions.Add(objAPSplineEXT)
        objSplineAssy.colAssyPositions.Add(objAPSplineINT)
        objSplineAssy.colAssyComponents.Add(objSplineEXT)
        objSplineAssy.colAssyComponents.Add(objSplineINT)

        objSplineEXT.Part_Color = Color.DarkBlue
        objSplineINT.Part_Color = Color.DarkRed

        ' External face width 3 times Inch, internal face width 1 times Inch, and the internal
        ' blank diameter 1.5 times Inch, all scaled by each part's Inch value.
        objSplineEXT.dblFaceWidth = 3 * objSplineEXT.Inch
        objSplineINT.dblFaceWidth = 1 * objSplineINT.Inch
        objSplineINT.dblBlankDiameter = 1.5 * objSplineINT.Inch

        objSplineAssy.strFullAssyName = "SplineAssembly01"
        colGears.Add(objSplineEXT)
        colGears.Add(objSplineINT)

        'Basic Cycloidal Set Up
        objAPCycloidal.strComponentName = objCycloidalSet.strName
        objAPCycloidal.Mate_Type = MateType.None
        objCycloidalAssy.colAssyPositions.Add(objAPCycloidal)
        objCycloidalAssy.colAssyComponents.Add(objCycloidalSet)
        objCycloidalAssy.strFullAssyName = "Cycloidal01"
        colGears.Add(objCycloidalSet)
        ' Each cycloidal lobe is built from 40 points.
        objCycloidalSet.intPointsPerLobes = 40
        objCycloidalSet.Part_Color = Color.DarkBlue

        'Basic Elliptical Set Up
        objAPElliptical1.strComponentName = objEllipticalGear.strName
        objAPElliptical1.Mate_Type = MateType.None
        objEllipticalAssy.colAssyPositions.Add(objAPElliptical1)
        ' Both positions name the same elliptical component, but it is added once to the assembly
        ' and once to colGears.
        objAPElliptical2.strComponentName = objEllipticalGear.strName
        objAPElliptical2.Mate_Type = MateType.Gear
        objAPElliptical2.strMate = objAPElliptical1.strName
        objEllipticalAssy.colAssyPositions.Add(objAPElliptical2)

        objEllipticalGear.Part_Color = Color.DarkBlue
        objEllipticalAssy.colAssyComponents.Add(objEllipticalGear)
        objEllipticalAssy.strFullAssyName = "Elliptical01"
        colGears.Add(objEllipticalGear)

        Dim annot As AnnotationSpur

        ' GetDefaultAnnotation receives the current annotation. When its cast result is Nothing,
        ' the current annotation stays. The spur pair, and likewise the bevel pair, end up sharing
        ' one annotation object.
        annot = CType(frmDalnoNex.GetDefaultAnnotation(objSpurGear2.Annotation), 
                             AnnotationSpur)
        If annot IsNot Nothing Then
            objSpurGear2.Annotation = annot
            objSpurGear1.Annotation = annot
        End If
        Dim aBevel As AnnotationBevel
        aBevel = CType(frmDalnoNex.GetDefaultAnnotation(objBevel01.Annotation),
                                    AnnotationBevel)
        If aBevel IsNot Nothing Then
            objBevel01.Annotation = aBevel
            objBevel02.Annotation = aBevel
        End If

        Dim aSprocket As AnnotationSprocket
        ' The remaining families repeat the same pattern, each keeping its current annotation when
        ' no default comes back.
        aSprocket = CType(frmDalnoNex.GetDefaultAnnotation(objSprocket01.Annotation),
                                    AnnotationSprocket)
        If aSprocket IsNot Nothing Then
            objSprocket01.Annotation = aSprocket
        End If
        Dim aBelt As AnnotationGearBelt
        aBelt = CType(frmDalnoNex.GetDefaultAnnotation(objGearBelt01.Annotation),
                                    AnnotationGearBelt)
        If aBelt IsNot Nothing Then
            objGearBelt01.Annotation = aBelt
        End If
        Dim aPulley As AnnotationBeltPulley
        aPulley = CType(frmDalnoNex.GetDefaultAnnotation(objPulley01.Annotation),
                                    AnnotationBeltPulley)
        If aPulley IsNot Nothing Then
            objPulley01.Annotation = aPulley
        End If

        Dim aWorm As AnnotationWorm
        aWorm = CType(frmDalnoNex.GetDefaultAnnotation(objWorm01.Annotation),
                                    AnnotationWorm)
        If aWorm IsNot Nothing Then
            objWorm01.Annotation = aWorm
        End If
        Dim aSplineEXT As AnnotationSplineExternal
        aSplineEXT = CType(frmDalnoNex.GetDefaultAnnotation(objSplineEXT.Annotation),
                                    AnnotationSplineExternal)
        If aSplineEXT IsNot Nothing Then
            objSplineEXT.Annotation = aSplineEXT
        End If
        Dim aSplineINT As AnnotationSplineInternal
        aSplineINT = CType(frmDalnoNex.GetDefaultAnnotation(objSplineINT.Annotation),
                                    AnnotationSplineInternal)
        If aSplineINT IsNot Nothing Then
            objSplineINT.Annotation = aSplineINT
        End If
        Dim aElliptical As AnnotationElliptical
        aElliptical = CType(frmDalnoNex.GetDefaultAnnotation(objEllipticalGear.Annotation),
                                    AnnotationElliptical)
        If aElliptical IsNot Nothing Then
            objEllipticalGear.Annotation = aElliptical
        End If
        Dim aCycloidal As AnnotationCycloidal
        aCycloidal = CType(frmDalnoNex.GetDefaultAnnotation(objCycloidalSet.Annotation),
                                    AnnotationCycloidal)
        If aCycloidal IsNot Nothing Then
            objCycloidalSet.Annotation = aCycloidal
        End If

        ' The default designs start unchanged: only what the user changes counts as unsaved.
        For Each objComponent As Object In colGears
            ' Late-bound call on Object, so every item in colGears must expose IsDirty or this
            ' fails at run time. It sits after all default and annotation assignments, so only
            ' edits made later mark a component.
            objComponent.IsDirty = False
        Next

        ' Fits the main form's view once every default component is in place.
        objDraviRix.subZoomToFit()

    End Sub

End Module
