' Places gear-design annotation text into a running Inventor session and writes custom properties
' onto Inventor part documents. InsertAnnotations chooses the annotation source by the component's
' type and gets the text from that component's Annotation object. It then either drops the text on
' the active drawing as a note, or passes it through a temporary Excel workbook that is embedded
' as a sheet table. SetCustomInfo stores the property set returned by GetCustomPropOBJ in the
' module-level objCustomPropertySet and writes through it. The assembly-note routines build their
' text from objActivePosition and keep objOptions.Decimal_Places unchanged across the call.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Math
Imports Inventor
Imports System.Runtime.InteropServices

Partial Module CadRoutines
	
	Public Enum swUserPreferenceStringValue_e
		swDefaultTemplatePart = 8
	 
	 
	 
	End Enum
	
    ''' <summary>
    ''' Action and InfoType are compared case-insensitively. NEW and UPDATE behave identically: both
    ''' try to add the property first and fall back to overwriting it. dblValue is used only for
    ''' NUM, and strValue only for BLN and STR.
    ''' </summary>
    Public Sub SetCustomInfo(ByVal objCadPart As Object, ByVal strName As String, ByVal InfoType As String, ByVal strValue As String, ByVal dblValue As Double, ByVal Action As String)
        'Note: Connector_CAD_Interface is used to set custom values for ALL
        '  drawing items.  Each item streams data into Inventor through here.

        'Save custom property values.
        Dim oCustomProp As [Property]
        Dim oTempVar As Object = Nothing
        Dim blnBln As Boolean
        ' SAVE returns before the part is even looked up, so it never touches
        ' objCustomPropertySet.
        If UCase(Action) = "SAVE" Then Exit Sub

        ' The result is kept in the module-level objCustomPropertySet, so it holds the set of the
        ' last part passed here.
        objCustomPropertySet = GetCustomPropOBJ(objCadPart)
        If objCustomPropertySet Is Nothing Then
            MessageBox.Show("Error saving custom properties, objCustomPropertySet Is Nothing.", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If

        Select Case UCase(Action)
            Case "NEW", "UPDATE"
                If objCustomPropertySet Is Nothing Then
                    MessageBox.Show("Error setting new or update custom properties, objCustomPropertySet Is Nothing.", "DalleRia", MessageBoxButtons.OK)
                    Exit Sub
                End If
                Try
                    ' An InfoType other than NUM, BLN or STR adds nothing and raises nothing.
                    Select Case UCase(InfoType)
                        Case "NUM"
                            oTempVar = dblValue
                            objCustomPropertySet.Add(oTempVar, strName, Type.Missing)
                        Case "BLN"
                            ' Any casing of "yes" gives True; every other text, including an empty
                            ' one, gives False.
                            If UCase(strValue) = "YES" Then
                                blnBln = True
                            Else
                                blnBln = False
                            End If
                            objCustomPropertySet.Add(blnBln, strName, Type.Missing)
                        Case "STR"      '--Will convert all values to text strings
                            objCustomPropertySet.Add(strValue, strName, Type.Missing)
                    End Select
                Catch ex As Exception
                    ' Any exception from Add is treated as the property already existing: it is
                    ' fetched by name and its value replaced. For BLN, blnBln was already
                    ' converted before Add ran, so the fallback writes the same value.
                    oCustomProp = objCustomPropertySet.Item(strName)
                    Select Case UCase(InfoType)
                        Case "NUM" : oCustomProp.Value = dblValue
                        Case "BLN" : oCustomProp.Value = blnBln
                        Case "STR" : oCustomProp.Value = strValue      '--Will convert all values to text strings
                    End Select
                End Try

            Case "READ"

            Case "DELETE"

        End Select
    End Sub
	
	
    Public Sub GetCustomInfoByActiveConfig(ByVal objCadPart As Object, ByVal strName As String, ByRef strValOut As String, ByRef strResolvedValOut As String)

    End Sub

	
    ''' <summary>
    ''' With Option Strict Off, DocumentType is read late-bound, so an object without it raises
    ''' inside the Try and yields Nothing. Only part documents return a set; assemblies and drawings
    ''' get Nothing. Also leaves the document's PropertySets in the module-level oPropsets.
    ''' </summary>
    Public Function GetCustomPropOBJ(ByVal objPartCad As Object) As PropertySet
        If objPartCad Is Nothing Then Return Nothing
        Try
            If objPartCad.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                If Not objPartCad Is Nothing Then
                    oPropsets = objPartCad.PropertySets
                    ' The set is looked up by its format ID string rather than by its display
                    ' name.
                    Return oPropsets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
	
	
    Public Sub InsertAnnotationsPlanetAssemblyNote(ByVal AsText As Boolean)

        '  '--- Gets current units and resets value so that all units can be set
        '  '--- independently within DalleRia
        Dim OutputDecmialPlaces As Options.enmDecimalPlaces
        ' The setting is switched to Normal and immediately back, so it ends the call with its
        ' saved value.
        OutputDecmialPlaces = objOptions.Decimal_Places
        objOptions.Decimal_Places = Options.enmDecimalPlaces.Normal
        objOptions.Decimal_Places = OutputDecmialPlaces

        Dim strNote As String = ""

        Dim ap As AssyPosition = objActivePosition

        If Not ap Is Nothing Then

            ' Each element of the returned array becomes one line of the note.
            strNote = Join(ap.GetPlanetAssemblyNoteText(), vbCrLf)

            MessageBox.Show("Sorry, this function is not available for the Inventor version at this time.", "DalleRia", MessageBoxButtons.OK)

            objOptions.Decimal_Places = OutputDecmialPlaces
            Exit Sub
        End If
    End Sub
	
    Public Sub InsertAnnotationsGearAssemblyNote(ByVal AsText As Boolean)

        '--- Gets current units and resets value so that all units can be set
        '--- independently within DalleRia
        Dim OutputDecmialPlaces As Options.enmDecimalPlaces
        OutputDecmialPlaces = objOptions.Decimal_Places
        objOptions.Decimal_Places = Options.enmDecimalPlaces.Normal
        objOptions.Decimal_Places = OutputDecmialPlaces

        If objActivePosition Is Nothing Then Exit Sub
        Dim strNote As String = Join(objActivePosition.GetAssemblyNoteText, vbCrLf)

        ' An empty array joins to "", length 0, so the user gets this message; a one-character
        ' result counts as empty too.
        If strNote.Length <= 1 Then
            MessageBox.Show("The active assembly position does not contain a spur component with a gear mate.", "DalleRia", MessageBoxButtons.OK)
            objOptions.Decimal_Places = OutputDecmialPlaces
            Exit Sub
        End If

        MessageBox.Show("Sorry, this function is not available for the Inventor version at this time.", "DalleRia", MessageBoxButtons.OK)
        objOptions.Decimal_Places = OutputDecmialPlaces
        Exit Sub
    End Sub

    Public Sub InsertAnnotationsSplineAssembly(ByVal AsText As Boolean)

        If objActivePosition Is Nothing Then Exit Sub
        Dim strNote As String = Join(objActivePosition.GetSplineAssemblyNoteText, vbCrLf)

        If strNote.Length <= 1 Then
            MessageBox.Show("The active assembly position does not contain a spur component with a gear mate.", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If

        MessageBox.Show("Sorry, this function is not available for the Inventor version at this time.", "DalleRia", MessageBoxButtons.OK)

        Exit Sub

    End Sub
	
    ''' <summary>
    ''' Needs a running Inventor with a drawing as the active document. myComp only selects the
    ''' branch; the annotation text comes from the module-level object for that component type,
    ''' or from myComp itself for an ACME or cycloidal set.
    ''' </summary>
    Public Sub InsertAnnotations(ByVal AsText As Boolean, ByVal myComp As Object, ByVal blnHelical As Boolean, ByVal blnLegacyDalnoNex As Boolean)
        Dim strdata As String
        Dim vOperator As String
        Dim strRange As String
        Dim i As Integer
        Dim iSelect As Integer
        Dim StrFileName As String

        Dim CAD As Inventor.Application = GetCAD()

        ' GetCAD gives Nothing when no Inventor session is available, and the routine stops before
        ' touching myComp.
        If CAD Is Nothing Then
            MessageBox.Show("Inventor is not running.  Start Inventor and open the drawing file.", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim oActiveDoc As Object = CAD.ActiveDocument

        If oActiveDoc Is Nothing Then
            MessageBox.Show("There is no document open in Inventor.  Open the drawing file in Inventor.", "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        Else
            ' Only drawings are accepted, because both the note and the custom table are placed on
            ' a drawing sheet.
            If Not TypeOf oActiveDoc Is DrawingDocument Then
                MessageBox.Show("The current Inventor document is not a drawing." & vbCrLf & "Open the drawing file in Inventor.", "DalleRia", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If

        Dim oDrgDoc As DrawingDocument = oActiveDoc

        vOperator = ""

        strdata = ""

        ' For an unrecognized type, strdata stays empty and that empty text is still placed
        ' below.
        If TypeOf myComp Is Spur Then

            With objSpurGear1
                ' Only the spur branch passes the helical flag, the external/internal/rack setting
                ' and the legacy flag into the text builder.
                strdata = .Annotation.CreateAnnotationString(vOperator, blnHelical, .External_Internal_Rack, blnLegacyDalnoNex)
            End With

        ElseIf TypeOf myComp Is Bevel Then

            With objBevel01
                strdata = .Annotation.CreateAnnotationString(vOperator)
            End With

        ElseIf TypeOf myComp Is Sprocket Then

            With objSprocket01
                strdata = .Annotation.CreateAnnotationString(vOperator)
            End With

        ElseIf TypeOf myComp Is BeltPulley Then

            With objPulley01
                strdata = .Annotation.CreateAnnotationString(vOperator)
            End With

        ElseIf TypeOf myComp Is GearBelt Then

            With objGearBelt01
                strdata = .Annotation.CreateAnnotationString(vOperator)
            End With

        ElseIf TypeOf myComp Is WormGearSet Then

            With objWorm01
                strdata = .Annotation.CreateAnnotationString(vOperator)
            End With

        ElseIf TypeOf myComp Is SplineExternal Then

            With objSplineEXT
                strdata = .Annotation.CreateAnnotationStringEXT(vOperator, blnLegacyDalnoNex)
            End With

        ElseIf TypeOf myComp Is SplineInternal Then

            With objSplineINT
                strdata = .Annotation.CreateAnnotationStringINT(vOperator, blnLegacyDalnoNex)
            End With

        ElseIf TypeOf myComp Is ACMEScrewThreadSet Or TypeOf myComp Is CycloidalSet Then

            ' These two types build their text from myComp itself through a late-bound call, not
            ' from a module-level object.
            strdata = myComp.Annotation.CreateAnnotationString(vOperator)

        ElseIf TypeOf myComp Is Elliptical Then

            With objEllipticalGear
                strdata = .Annotation.CreateAnnotationString(vOperator)
            End With
        Else
            'unknown type
        End If

        ' '--- Add annotations to the Inventor part or assembly.  (Enter as excel
        ' '--- table or as separate notes.)
        If AsText Then
            ' In text mode the whole multi-line string becomes one note, and Excel is never
            ' started.
            oDrgDoc.InsertNewNote3(strdata, True, False, 1, 0, 0, 0, 0, 0)
            Exit Sub
        End If


        ' A fixed file name in the user's Documents folder is reused on each call and deleted at
        ' the end.
        StrFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\TempList.xls"

        ' '----------------------------------------------------------------------
        ' '-- Annotations are entered as an Excel Table
        ' '----------------------------------------------------------------------

        Dim xlContinuous As Short = 1
        Dim xlThin As Short = 2
        Dim xlThick As Short = 4
        Dim xlEdgeLeft As Short = 7
        Dim xlEdgeTop As Short = 8
        Dim xlEdgeBottom As Short = 9
        Dim xlEdgeRight As Short = 10
        Dim xlInsideVertical As Short = 11
        Dim xlAutomatic As Short = -4105
        Dim APPXL As Object
        Dim numcols As Short
        ' Indexes 0 to 50 give 51 rows by 2 columns. The two-dimensional array is assigned to
        ' Range.Value, filling label and value cells row by row.
        Dim data(50, 1) As Object
        Dim Finalrow As Integer

        ' One row a line: the label up to its colon, then the property that holds its value.
        For Each strLine As String In Split(strdata, vbCrLf)
            ' Lines without a colon are skipped. For "Teeth: 24", iSelect is 6, the label is
            ' "Teeth:" with its colon, and Mid from 7 gives " 24", trimmed to "24".
            iSelect = InStr(strLine, ":")
            If iSelect > 0 And i <= 50 Then
                data(i, 0) = Left(strLine, iSelect)
                data(i, 1) = Trim(Mid(strLine, iSelect + 1))
                i += 1
            End If
        Next
        ' i counts the lines kept. Because the rows start at A2, the data ends at row Finalrow +
        ' 1.
        Finalrow = i
        'Create an instance of Excel Add-in Code

        numcols = 2
        strRange = "a2:b51"
        ' Excel is driven late-bound through COM and shown to the user while the table is built.
        APPXL = CreateObject("Excel.Application")
        APPXL.Visible = True
        APPXL.Workbooks.Add()
        APPXL.Worksheets(1).Range(strRange).Value = data
        ' With 3 kept lines Finalrow is 3 and the range is a1:b4, the header row plus the data
        ' rows; the borders below frame this block.
        strRange = "a1:b" & Finalrow + 1
        APPXL.Worksheets(1).Range(strRange).Select()
        APPXL.Selection.Columns.AutoFit()
        With APPXL.Selection.Borders(xlEdgeLeft)
            .LineStyle = xlContinuous
            .Weight = xlThick
            .ColorIndex = xlAutomatic
        End With
        With APPXL.Selection.Borders(xlEdgeLeft)
            .LineStyle = xlContinuous
            .Weight = xlThick
        End With
        With APPXL.Selection.Borders(xlEdgeTop)
            .LineStyle = xlContinuous
            .Weight = xlThick
        End With
        With APPXL.Selection.Borders(xlEdgeBottom)
            .LineStyle = xlContinuous
            .Weight = xlThick
        End With
        With APPXL.Selection.Borders(xlEdgeRight)
            .LineStyle = xlContinuous
            .Weight = xlThick
        End With
        With APPXL.Selection.Borders(xlInsideVertical)
            .LineStyle = xlContinuous
            .Weight = xlThin
        End With
        APPXL.Worksheets(1).Range("A1:B1").Select()
        ' The header cell gets the full annotation text, which is then bolded and merged across
        ' A1:B1.
        APPXL.ActiveCell.FormulaR1C1 = strdata
        APPXL.Selection.Font.Bold = True
        With APPXL.Selection.Borders(xlEdgeBottom)
            .LineStyle = xlContinuous
            .Weight = xlThick
        End With
        APPXL.Worksheets(1).Range("A1:B1").Select()
        With APPXL.Selection
            .HorizontalAlignment = 3
            .VerticalAlignment = 3
            .WrapText = False
            .Orientation = 0
            .ShrinkToFit = False
            .MergeCells = True
        End With
        Try
            ' The workbook must be saved and closed before Inventor reads the file. Errors are
            ' swallowed here, so any failure surfaces in the placement step below.
            APPXL.Workbooks(1).SaveAs(StrFileName)
            APPXL.Workbooks(1).Close(False)
            APPXL.Application.Quit()
        Catch ex As Exception
        End Try


        Try
            Dim sheet As Inventor.Sheet

            ' '-- Add it to the bottom left corner of the sheet.
            sheet = oDrgDoc.ActiveSheet
            ' The table's placement point is given in Inventor sheet coordinates, not Excel cells.
            Dim objPoint As Point2d = CAD.TransientGeometry.CreatePoint2d(25, 25)

            ' Place it on the drawing.
            sheet.CustomTables.AddExcelTable(StrFileName, objPoint, False, "A2", 1)
            MsgBox("The annotation was embedded into the part as an Excel spread sheet", MsgBoxStyle.Information)
        Catch ex As Exception
            MessageBox.Show("The annotation table could not be placed on the sheet. " & ex.Message, "DalleRia", MessageBoxButtons.OK)
        End Try
        ' The temporary workbook is removed whether or not placement succeeded.
        Kill(StrFileName)

    End Sub


    ''' <summary>
    ''' Returns True when objIN is one of the eleven annotation classes tested below.
    ''' </summary>
    Public Function AnnotationType(ByVal objIN As Object) As Boolean

        '  '------------------------------------------------
        '  '-- Test to determine gear assembly or strip
        '  '------------------------------------------------

        If TypeOf objIN Is AnnotationBeltPulley Then
            Return True

        ElseIf TypeOf objIN Is AnnotationBevel Then
            Return True

        ElseIf TypeOf objIN Is AnnotationGearBelt Then
            Return True

        ElseIf TypeOf objIN Is AnnotationSplineExternal Then
            Return True

        ElseIf TypeOf objIN Is AnnotationSplineInternal Then
            Return True

        ElseIf TypeOf objIN Is AnnotationSprocket Then
            Return True
        ElseIf TypeOf objIN Is AnnotationSpur Then
            Return True

        ElseIf TypeOf objIN Is AnnotationWorm Then
            Return True

        ElseIf TypeOf objIN Is AnnotationACME Then
            Return True

        ElseIf TypeOf objIN Is AnnotationCycloidal Then
            Return True

        ElseIf TypeOf objIN Is AnnotationElliptical Then
            Return True

        End If
        ' Nothing and any other type fall through to False, because TypeOf never matches Nothing.
        Return False

    End Function
	
	Function swRevisionNumber(ByVal objCAD As Object) As Integer
		
	End Function
	
    Private Sub dummy()

    End Sub

End Module
