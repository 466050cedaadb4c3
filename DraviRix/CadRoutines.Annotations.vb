' Places gear and drive annotation data on the active view of an open SOLIDWORKS drawing, either
' as one note or as a two-column table. InsertAnnotations checks in turn that the CAD session, a
' drawing document and an active view exist. It then uses AnnotationType to confirm that the
' grid's selected object is an annotation selector. It asks that object for an annotation string,
' choosing the call by the type of the active component, and for a table splits the string into
' rows at each "$PRPSHEET:" marker. swRevisionNumber separately reads the major release number
' from the CAD object.
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Namespace Global.DraviRix
Partial Module CadRoutines

    Public Enum swCustomInfoType_e
        swCustomInfoUnknown = 0
        swCustomInfoText = 30
        swCustomInfoDate = 64
        swCustomInfoNumber = 3
        swCustomInfoDouble = 5
        swCustomInfoYesOrNo = 11
    End Enum

    Public Enum swMateType_e
        swMateCOINCIDENT = 0
        swMateCONCENTRIC = 1
        swMatePERPENDICULAR = 2
        swMatePARALLEL = 3
        swMateTANGENT = 4
        swMateDISTANCE = 5
        swMateANGLE = 6
        swMateUNKNOWN = 7
        swMateSYMMETRIC = 8
        swMateCAMFOLLOWER = 9
        swMateGEAR = 10
        swMateScrew = 17
    End Enum

    Public Enum swMateAlign_e
        swMateAlignALIGNED = 0
        swMateAlignANTI_ALIGNED = 1
        swMateAlignCLOSEST = 2
    End Enum

    Public Enum swUserPreferenceStringValue_e
        swDefaultTemplatePart = 8
    End Enum

    ''' <summary>
    ''' AsText True inserts the whole string as one note, and False builds a table. Each failed
    ''' check shows a message box and exits without changing the drawing.
    ''' </summary>
    Public Sub InsertAnnotations(AsText As Boolean)
        Dim strPrpSheet As String = ""
        Dim objDoc As Object
        Dim objView As Object
        Dim objCAD = GetCAD()

        strPrpSheet = "$PRPSHEET:"   'This is the text used to indicate use of the Property Sheet. The format is "$PRPSHEET:" followed by the text that appears in the cell (usually a $PRP: text string)

        ' This is a second attempt with a cast. Any error while making the session visible is
        ' swallowed, so the Nothing check that follows decides whether to stop.
        If objCAD Is Nothing Then
            Try
                objCAD = CType(GetCAD(), SldWorks.SldWorks)
                objCAD.Visible = True
            Catch
                Try
                    objCAD.Visible = True
                Catch

                End Try
            End Try
        End If

        If objCAD Is Nothing Then
            MessageBox.Show("SOLIDWORKS is not running.  Start SOLIDWORKS and open the drawing file.", "DraviRix", MessageBoxButtons.OK)
            Exit Sub
        End If

        objDoc = objCAD.ActiveDoc
        If objDoc Is Nothing Then
            MessageBox.Show("There is no document open in SOLIDWORKS.  Open the drawing file in SOLIDWORKS.", "DraviRix", MessageBoxButtons.OK)
            Exit Sub
        ElseIf TypeOf objDoc Is SldWorks.DrawingDoc Then
            objView = objDoc.ActiveDrawingView
            If objView Is Nothing Then
                MessageBox.Show("A view is not active in the SOLIDWORKS." & vbCrLf & "Click on a view (the view will be outlined to indicate it is active).", "DraviRix", MessageBoxButtons.OK)
                Exit Sub
            End If
        Else
            MessageBox.Show("The current SOLIDWORKS document is not a drawing." & vbCrLf & "Open the drawing file in SOLIDWORKS.", "DraviRix", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' The selected grid object is late bound, so it must expose the CreateAnnotationString
        ' methods called below; AnnotationType only checks its type.
        Dim objDatum As Object = Startup.objDraviRix.grdData.SelectedObject

        If AnnotationType(objDatum) = False Then
            MessageBox.Show("The 'Annotation Selector' for the DraviRix component must be active." & vbCrLf & "Activate the DraviRix component and select from the menu CAD>Annotation Selector.", "DraviRix", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim strLine As String = ""
        ' The Spur call also passes whether the gear counts as helical, using a small tolerance:
        ' an angle of 0.0001 is treated as straight and 0.0003 as helical. If no listed component
        ' type matches, strLine stays empty.
        If TypeOf Default1.objActiveComponent Is Spur Then
            Dim objSpur As Spur = Default1.objActiveComponent
            strLine = objDatum.CreateAnnotationString(strPrpSheet, objSpur.dblHelicalAngle > 0.0002, objSpur.External_Internal_Rack)
        ElseIf TypeOf Default1.objActiveComponent Is Bevel Then
            strLine = objDatum.CreateAnnotationString(strPrpSheet)
        ElseIf TypeOf Default1.objActiveComponent Is Sprocket Then
            strLine = objDatum.CreateAnnotationString(strPrpSheet)
        ElseIf TypeOf Default1.objActiveComponent Is BeltPulley Then
            strLine = objDatum.CreateAnnotationString(strPrpSheet)
        ElseIf TypeOf Default1.objActiveComponent Is GearBelt Then
            strLine = objDatum.CreateAnnotationString(strPrpSheet)
        ElseIf TypeOf Default1.objActiveComponent Is WormGearSet Then
            strLine = objDatum.CreateAnnotationString(strPrpSheet)
        ElseIf TypeOf Default1.objActiveComponent Is SplineExternal Then
            strLine = objDatum.CreateAnnotationStringEXT(strPrpSheet)
        ElseIf TypeOf Default1.objActiveComponent Is SplineInternal Then
            strLine = objDatum.CreateAnnotationStringINT(strPrpSheet)
        ElseIf TypeOf Default1.objActiveComponent Is ACMEScrewThreadSet Then
            strLine = objDatum.CreateAnnotationString(strPrpSheet)
        ElseIf TypeOf Default1.objActiveComponent Is CycloidalSet Then
            strLine = objDatum.CreateAnnotationString(strPrpSheet)
        End If

        If AsText = True Then
            objDoc.InsertNewNote3(strLine, True, False, CType(1, Object), 0, 0, 0, 0, 0)
        Else
            Dim cc As Short
            Dim cd As Short
            Dim strChr1 As String
            strChr1 = "$PRPSHEET:"
            Dim i As Short
            ' Counts markers to size the table. After a match the index jumps past the marker so
            ' the same text is not counted twice, so two markers give two rows.
            For i = 1 To strLine.Length - strChr1.Length - 1
                If Mid(strLine, i, strChr1.Length) = strChr1 Then
                    cd += 1
                    i = i + (strChr1.Length)
                End If
            Next
            Dim objAnnotationTable As SldWorks.TableAnnotation
            objAnnotationTable = objDoc.InsertTableAnnotation2(False, 0.1, 0.1, CType(1, Object), "", cd, 2)
            cd = 0
            i = 0
            ' Starting a at -2 makes the first start2 equal 1, so the first row's label starts at
            ' the string's first character.
            Dim a As Short = -2
            Dim start1, start2, start3, c1, c2 As Short
            If objAnnotationTable Is Nothing = False Then
                objAnnotationTable.BorderLineWeight = 1
                objAnnotationTable.TextHorizontalJustification = 1
                ' Each pass builds one row. Column 0 takes the text from start2 up to the next
                ' colon, and column 1 takes the text from the next marker after that colon through
                ' the second following double quote, inclusive. The next row begins after skipping
                ' the two characters that follow that closing quote.
                Do While i + 5 < strLine.Length
                    start2 = a + 3
                    start3 = InStr(start2 + 1, strLine, ":")
                    start1 = InStr(start3 + 1, strLine, strChr1)
                    i = InStr(i + 1, strLine, """")
                    a = InStr(i + 1, strLine, """")
                    cd += 1
                    c1 = InStr(start2 + 1, strLine, ":")
                    ' With no further colon or quote, the end of the string is used so Mid still
                    ' returns the rest of the text.
                    If c1 = 0 Then c1 = strLine.Length
                    If a = 0 Then a = strLine.Length 'Happens when annotation is truncated while class is being updated
                    objAnnotationTable(c2, 0) = Mid(strLine, start2, c1 - start2)
                    objAnnotationTable(c2, 1) = Mid(strLine, start1, a - start1 + 1)
                    c2 += 1
                    ' Moving i past the closing quote drives the loop condition, which stops once
                    ' i comes within five characters of the end.
                    i = a + 1
                Loop
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True for exactly the ten annotation selector types listed. The empty branches only
    ''' serve to fall through to the True return.
    ''' </summary>
    Public Function AnnotationType(objIN As Object) As Boolean
        If TypeOf objIN Is AnnotationBeltPulley Then
        ElseIf TypeOf objIN Is AnnotationBevel Then
        ElseIf TypeOf objIN Is AnnotationGearBelt Then
        ElseIf TypeOf objIN Is AnnotationSplineExternal Then
        ElseIf TypeOf objIN Is AnnotationSplineInternal Then
        ElseIf TypeOf objIN Is AnnotationSprocket Then
        ElseIf TypeOf objIN Is AnnotationSpur Then
        ElseIf TypeOf objIN Is AnnotationWorm Then
        ElseIf TypeOf objIN Is AnnotationACME Then
        ElseIf TypeOf objIN Is AnnotationCycloidal Then
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns 0 when the session is Nothing, when RevisionNumber cannot be read, or when the text
    ''' is too short or has no dot in the second or third place.
    ''' </summary>
    Public Function swRevisionNumber(objCAD As Object) As Integer
        Dim strRevNumber As String
        If objCAD Is Nothing = True Then Exit Function
        On Error Resume Next
        strRevNumber = objCAD.RevisionNumber
        On Error GoTo 0
        ' Takes the digits before the first dot: "9.0.1" gives 9 and "25.1.0" gives 25.
        If Len(strRevNumber) > 3 Then
            If Mid(strRevNumber, 2, 1) = "." Then
                swRevisionNumber = Val(Left(strRevNumber, 1))
            ElseIf Mid(strRevNumber, 3, 1) = "." Then
                swRevisionNumber = Val(Left(strRevNumber, 2))
            End If
        End If
    End Function

End Module
End Namespace
