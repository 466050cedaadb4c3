' Places gear-assembly information into SOLIDWORKS. One helper writes a custom property, and three
' routines put the active position's note lines on the open drawing, either as one multi-line note
' or as a table. Each insertion routine follows the same path: take the module-level
' objActivePosition, ask it for its note lines, get the application through GetCAD, check for an
' open drawing with an active view, and then either join the lines or cut each fixed-width line
' into table cells. The planet and gear routines save objOptions.Decimal_Places at the start and
' return with it set to that saved value. The table cutting works by character position inside
' each line, so the producers of the note text and these routines must agree on column widths.
Namespace Global.DraviRix
Partial Module CadRoutines

    ''' <summary>
    ''' Writes one custom property through the module-level objCustPropMgr. Action is compared
    ''' without regard to case. "UPDATE" overwrites the value with Set, "SAVE" does nothing, and any
    ''' other action adds a new property with Add2, using a type code chosen from InfoType ("str",
    ''' "num" or "bln"). Only the "num" add passes dblValue; every other path writes strValue. Any
    ''' exception is swallowed, including the null-reference error raised when objCustPropMgr is not
    ''' set, so the caller gets no sign that the write failed.
    ''' </summary>
    Public Sub SetCustomInfo(ByVal objCadPart As Object, ByVal strName As String, ByVal InfoType As String, ByVal strValue As String, ByVal dblValue As Double, ByVal Action As String)
        ' Main code
        Try
            ' intSts starts at 0. When InfoType is "date" or unrecognised, no Add2 runs and the -1
            ' test below cannot fire, so the call ends without writing anything.
            Dim intSts As Integer
            ' UCase makes "update", "Update" and "UPDATE" equivalent. InfoType below is compared
            ' with case, so "Str" or "NUM" match none of its branches and nothing is written.
            If UCase(Action) = "UPDATE" Then
                ' Set takes only strValue, so an update of a numeric property must pass the new
                ' value as text; dblValue is ignored on this path.
                intSts = objCustPropMgr.Set(strName, strValue)
            ElseIf UCase(Action) = "SAVE" Then
            Else
                ' Each Add2 call passes the library's numeric type code before the value. The
                ' "bln" case sends strValue, so a boolean property is given as text.
                If InfoType = "str" Then
                    intSts = objCustPropMgr.Add2(strName, 30, strValue)
                ElseIf InfoType = "num" Then
                    intSts = objCustPropMgr.Add2(strName, 5, dblValue)
                ElseIf InfoType = "bln" Then
                    intSts = objCustPropMgr.Add2(strName, 11, strValue)
                ElseIf InfoType = "date" Then
                End If
                ' The fallback always writes strValue. For InfoType "num", a repeated add
                ' therefore stores the text argument rather than dblValue.
                If intSts = -1 Then
                    'Property must have already existed
                    intSts = objCustPropMgr.Set(strName, strValue)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Places the active position's planet-system note on the active view of the open drawing. If
    ''' AsText is True it goes in as one plain note; otherwise it becomes a table whose column split
    ''' depends on objAssemblyDraviRix.Mode_Planet. It stops with a message if SOLIDWORKS, an open
    ''' drawing or an active view is missing, or if the assembly is not a planet system.
    ''' </summary>
    Public Sub InsertAnnotationsPlanetAssemblyNote(ByVal AsText As Boolean)
        'Update the detail of the system
        Dim DecimalSave As Options.enmDecimalPlaces = objOptions.Decimal_Places
        ' Decimal_Places is set to Normal and restored on the very next line, so by the time the
        ' note text is fetched the option already holds its saved value. The later restores before
        ' each message keep it at that value.
        objOptions.Decimal_Places = Options.enmDecimalPlaces.Normal
        objOptions.Decimal_Places = DecimalSave
        'Load the built-up note text lines
        Dim objAssyPosition As AssyPosition = objActivePosition
        Dim strNoteText As String = ""
        ' When there is no active position the routine returns silently: no message, and
        ' SOLIDWORKS is never touched.
        If objAssyPosition Is Nothing Then Exit Sub
        ' Each element is one fixed-width note line. The table code below cuts lines by character
        ' position: row 0 and the last row are treated as opening and closing lines, rows 2 and 3
        ' get their own layout in every mode, and all other rows share a value layout.
        Dim strAssemblyNote() As String = objAssyPosition.GetPlanetAssemblyNoteText()
        Dim objDrawing, objDrawingView As Object
        Dim objTableAnnotation As SldWorks.TableAnnotation
        Dim swApp As SldWorks.SldWorks = GetCAD()
        ' Characters 1-18 of every line are the title. Value slots are 12 wide, so the first value
        ' is Mid(line, 19, 12), which is characters 19-30. Changing either width shifts every cell
        ' in every mode branch below.
        Dim intTextSpacePerColumn As Short = 18
        Dim intValueSpacePerColumn As Short = 12

        ' A second GetCAD attempt. If it still returns Nothing, setting Visible raises a
        ' null-reference error that both Catch blocks absorb, which leaves swApp Nothing for the
        ' check that follows.
        If swApp Is Nothing Then
            Try
                swApp = GetCAD()
                swApp.Visible = True
            Catch
                Try
                    swApp.Visible = True
                Catch
                End Try
            End Try
        End If

        ' Every early return after the save puts Decimal_Places back first, so the option is never
        ' left changed by a failed check.
        If swApp Is Nothing Then
            MessageBox.Show("SOLIDWORKS is not running.  Start SOLIDWORKS and open the drawing file.", "DraviRix", MessageBoxButtons.OK)
            objOptions.Decimal_Places = DecimalSave
            Exit Sub
        End If

        ' objDrawing is a late-bound Object, so ActiveDrawingView, InsertNewNote3 and
        ' InsertTableAnnotation2 are resolved at run time, and a misspelt member fails only when
        ' it is reached.
        objDrawing = swApp.ActiveDoc
        If objDrawing Is Nothing Then
            MessageBox.Show("There is no document open in SOLIDWORKS.  Open the drawing file in SOLIDWORKS.", "DraviRix", MessageBoxButtons.OK)
            objOptions.Decimal_Places = DecimalSave
            Exit Sub
        End If
        ' The active view is only checked to exist. The note or table is inserted through the
        ' document itself, with the fixed placement arguments 0.1 and 0.1 for tables.
        If TypeOf (objDrawing) Is SldWorks.DrawingDoc Then
            objDrawingView = objDrawing.ActiveDrawingView
            If objDrawingView Is Nothing Then
                MessageBox.Show("A view is not active in the SOLIDWORKS." & vbCrLf & "Click on a view (the view will be outlined to indicate it is active).", "DraviRix", MessageBoxButtons.OK)
                objOptions.Decimal_Places = DecimalSave
                Exit Sub
            End If
        Else
            MessageBox.Show("The current SOLIDWORKS document is not a drawing." & vbCrLf & "Open the drawing file in SOLIDWORKS.", "DraviRix", MessageBoxButtons.OK)
            objOptions.Decimal_Places = DecimalSave
            Exit Sub
        End If

        ' Select Case takes the first matching case. Modes listed in the first case never reach
        ' the range tests. Is < 9 gets the remaining modes below 9, Is < 13 those from 9 to 12,
        ' then come Figure_13 and Figure_14, then anything above Figure_14. Case Else gets
        ' whatever none of these matched. Every branch builds the same plain note; they differ
        ' only in column count and in how each row is cut.
        Select Case objAssemblyDraviRix.Mode_Planet
            Case Options.PlanetMode.None
                'NO system is active, no sun molded or real.
                'Enter No Data
                MessageBox.Show("The active DraviRix assembly is not a planet system.", "DraviRix", MessageBoxButtons.OK)
                objOptions.Decimal_Places = DecimalSave
                Exit Sub

            ' Three-column table: title, one value, and the dimension name, which is the text
            ' after the last space of the line.
            Case Options.PlanetMode.Figure_1, Options.PlanetMode.Figure_2, Options.PlanetMode.Figure_30
                Dim intCtrA As Short
                If AsText = True Then
                    ' Every line, including the last, is followed by vbCrLf, so the note text ends
                    ' with a line break. An empty array gives an empty note.
                    For intCtrA = 0 To strAssemblyNote.Length - 1
                        strNoteText = strNoteText & strAssemblyNote(intCtrA) & vbCrLf
                    Next intCtrA
                    objDrawing.InsertNewNote3(strNoteText, True, False, 1, 0, 0, 0, 0, 0)
                Else
                    'Insert block as table
                    objTableAnnotation = objDrawing.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", strAssemblyNote.Length, 3)
                    objTableAnnotation.BorderLineWeight = 1
                    objTableAnnotation.TextHorizontalJustification = 1 'Center horizontal justification.
                    Dim intCtrC As Short
                    For intCtrC = 0 To strAssemblyNote.Length - 1
                        'First column has the Titles within the textline (located leftmost for intTextSpacePerColumn)
                        Dim strText As String = Microsoft.VisualBasic.Left(strAssemblyNote(intCtrC), intTextSpacePerColumn)
                        Dim booSpaceFound As Boolean = False
                        ' Trailing spaces are removed one at a time. Right of an empty string is
                        ' "" rather than " ", so a title made only of spaces ends as an empty cell
                        ' instead of looping forever.
                        Do Until booSpaceFound = True
                            If Microsoft.VisualBasic.Right(strText, 1) = " " Then
                                strText = Microsoft.VisualBasic.Left(strText, strText.Length - 1)
                            Else
                                booSpaceFound = True
                            End If
                        Loop
                        objTableAnnotation.Item(intCtrC, 0) = strText
                        ' Rows 2 and 3 are tested before the opening/closing test. In a note of
                        ' only 3 or 4 lines, the last row is therefore cut as a row-2/3 value and
                        ' not as the closing line.
                        If intCtrC = 2 Or intCtrC = 3 Then
                            'column 2 of the centerline distance line contains the Value portion of the lines
                            Dim strText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intTextSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Left(strText2, 1) = " " Then
                                    strText2 = Microsoft.VisualBasic.Right(strText2, strText2.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 1) = strText2
                        ElseIf intCtrC = 0 Or intCtrC = strAssemblyNote.Length - 1 Then
                            'column 2 of the NOTE & 'END OF NOTE contains the remainder of the lines
                            objTableAnnotation.Item(intCtrC, 1) = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intTextSpacePerColumn)
                        Else
                            'Second Column has the Value
                            Dim strTextD2 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + 1, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strTextD2, 1) = " " Then
                                    strTextD2 = Microsoft.VisualBasic.Left(strTextD2, strTextD2.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 1) = strTextD2
                            'Last Column has the Dimension Name
                            Dim intPosDimText2 As Short
                            ' InStrRev gives the 1-based position of the last space, and Right
                            ' keeps what follows it. For example, a 40-character line whose last
                            ' space is at 36 yields Right(line, 4), its last four characters. With
                            ' no space the position is 0 and the whole line is copied; a line
                            ' ending in a space gives an empty cell.
                            intPosDimText2 = Microsoft.VisualBasic.InStrRev(strAssemblyNote(intCtrC), " ")
                            Dim strDimText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intPosDimText2)
                            objTableAnnotation.Item(intCtrC, 2) = strDimText2
                        End If
                    Next intCtrC
                End If

            ' Five-column table for the remaining modes below 9: title, three values, and the
            ' dimension name in the last column.
            Case Is < 9
                Dim intCtrA As Short
                If AsText = True Then
                    For intCtrA = 0 To strAssemblyNote.Length - 1
                        strNoteText = strNoteText & strAssemblyNote(intCtrA) & vbCrLf
                    Next intCtrA
                    objDrawing.InsertNewNote3(strNoteText, True, False, 1, 0, 0, 0, 0, 0)
                Else
                    'Insert block as table
                    objTableAnnotation = objDrawing.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", strAssemblyNote.Length, 5)
                    objTableAnnotation.BorderLineWeight = 1
                    objTableAnnotation.TextHorizontalJustification = 1 'Center horizontal justification.
                    Dim intCtrC As Short
                    For intCtrC = 0 To strAssemblyNote.Length - 1
                        'First column has the Titles within the textline (located leftmost for intTextSpacePerColumn)
                        Dim strText As String = Microsoft.VisualBasic.Left(strAssemblyNote(intCtrC), intTextSpacePerColumn)
                        Dim booSpaceFound As Boolean = False
                        Do Until booSpaceFound = True
                            If Microsoft.VisualBasic.Right(strText, 1) = " " Then
                                strText = Microsoft.VisualBasic.Left(strText, strText.Length - 1)
                            Else
                                booSpaceFound = True
                            End If
                        Loop
                        objTableAnnotation.Item(intCtrC, 0) = strText
                        If intCtrC = 2 Or intCtrC = 3 Then
                            'columns 2 and 3 of the centerline distance or gear rotation lines
                            'Second column has the VALUE of the name/value pair on the first line in the string cell
                            Dim strText2 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + intValueSpacePerColumn / 2, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText2, 1) = " " Then
                                    strText2 = Microsoft.VisualBasic.Left(strText2, strText2.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 1) = strText2
                            'Fourth Column has the Dimension Name
                            Dim intPosDimText2 As Short
                            ' The dimension name of rows 2 and 3 goes into column 3, not the last
                            ' column, so it sits where other rows keep their third value.
                            intPosDimText2 = Microsoft.VisualBasic.InStrRev(strAssemblyNote(intCtrC), " ")
                            Dim strDimText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intPosDimText2)
                            objTableAnnotation.Item(intCtrC, 3) = strDimText2
                        ElseIf intCtrC = 0 Or intCtrC = strAssemblyNote.Length - 1 Then
                            'column 2 of the NOTE & 'END OF NOTE contains the remainder of the lines
                            objTableAnnotation.Item(intCtrC, 1) = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intTextSpacePerColumn)
                        Else
                            'Second Column has the first VALUE of the name/value pair on the line in the string cell
                            Dim strText2 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + 1, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText2, 1) = " " Then
                                    strText2 = Microsoft.VisualBasic.Left(strText2, strText2.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 1) = strText2
                            'Third Column has the next VALUE of the name/value pair on the line in the string cell
                            Dim strText3 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + intValueSpacePerColumn, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText3, 1) = " " Then
                                    strText3 = Microsoft.VisualBasic.Left(strText3, strText3.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 2) = strText3
                            'Fourth Column has the next VALUE of the name/value pair on the line in the string cell
                            Dim strText4 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + intValueSpacePerColumn + intValueSpacePerColumn, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                ' This cell is trimmed from both ends. Leading spaces and
                                ' trailing padding are removed from the fourth column.
                                If Microsoft.VisualBasic.Right(strText4, 1) = " " Then
                                    strText4 = Microsoft.VisualBasic.Left(strText4, strText4.Length - 1)
                                ElseIf Microsoft.VisualBasic.Left(strText4, 1) = " " Then
                                    strText4 = Microsoft.VisualBasic.Right(strText4, strText4.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 3) = strText4
                            'Fifth Column has the Dimension Name 
                            Dim intPosDimText2 As Short
                            ' Column 4 is the last of the five, so every non-special row ends with
                            ' its dimension name there.
                            intPosDimText2 = Microsoft.VisualBasic.InStrRev(strAssemblyNote(intCtrC), " ")
                            Dim strDimText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intPosDimText2)
                            objTableAnnotation.Item(intCtrC, 4) = strDimText2
                        End If
                    Next intCtrC
                End If

            ' Four-column table for the remaining modes from 9 to 12: title, two values, and the
            ' dimension name. Rows 2 and 3 carry only a title and a name.
            Case Is < 13
                Dim intCtrA As Short
                If AsText = True Then
                    For intCtrA = 0 To strAssemblyNote.Length - 1
                        strNoteText = strNoteText & strAssemblyNote(intCtrA) & vbCrLf
                    Next intCtrA
                    objDrawing.InsertNewNote3(strNoteText, True, False, 1, 0, 0, 0, 0, 0)
                Else
                    'Insert block as table
                    objTableAnnotation = objDrawing.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", strAssemblyNote.Length, 4)
                    objTableAnnotation.BorderLineWeight = 1
                    objTableAnnotation.TextHorizontalJustification = 1 'Center horizontal justification.
                    Dim intCtrC As Short
                    For intCtrC = 0 To strAssemblyNote.Length - 1
                        'First column has the Titles within the textline (located leftmost for intTextSpacePerColumn)
                        Dim strText As String = Microsoft.VisualBasic.Left(strAssemblyNote(intCtrC), intTextSpacePerColumn)
                        Dim booSpaceFound As Boolean = False
                        Do Until booSpaceFound = True
                            If Microsoft.VisualBasic.Right(strText, 1) = " " Then
                                strText = Microsoft.VisualBasic.Left(strText, strText.Length - 1)
                            Else
                                booSpaceFound = True
                            End If
                        Loop
                        objTableAnnotation.Item(intCtrC, 0) = strText
                        If intCtrC = 2 Or intCtrC = 3 Then
                            'column 2 of the centerline distance or gear rotation line contains the Value portion of the lines
                            'Second Column has the Dimension Name
                            Dim intPosDimText2 As Short
                            ' For rows 2 and 3 the name goes into column 1, and columns 2 and 3
                            ' are not written. None of their value text reaches the table.
                            intPosDimText2 = Microsoft.VisualBasic.InStrRev(strAssemblyNote(intCtrC), " ")
                            Dim strDimText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intPosDimText2)
                            objTableAnnotation.Item(intCtrC, 1) = strDimText2
                        ElseIf intCtrC = 0 Or intCtrC = strAssemblyNote.Length - 1 Then
                            'column 2 of the NOTE & 'END OF NOTE contains the remainder of the lines
                            objTableAnnotation.Item(intCtrC, 1) = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intTextSpacePerColumn)
                        Else
                            'Second Column has the Value in the name/value pair on the line in the string cell
                            Dim strText2 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + 1, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText2, 1) = " " Then
                                    strText2 = Microsoft.VisualBasic.Left(strText2, strText2.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 1) = strText2
                            'Third Column has the Value in the name/value pair on the line in the string cell
                            Dim strText3 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + intValueSpacePerColumn, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText3, 1) = " " Then
                                    strText3 = Microsoft.VisualBasic.Left(strText3, strText3.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 2) = strText3
                            'Last Column has the Dimension Name
                            Dim intPosDimText2 As Short
                            ' The name moves to column 3 here, the last of the four.
                            intPosDimText2 = Microsoft.VisualBasic.InStrRev(strAssemblyNote(intCtrC), " ")
                            Dim strDimText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intPosDimText2)
                            objTableAnnotation.Item(intCtrC, 3) = strDimText2
                        End If
                    Next intCtrC
                End If

            ' Four-column table for Figure_13 and Figure_14. Unlike the other branches, rows 2 and
            ' 3 here carry two values and no dimension name.
            Case Options.PlanetMode.Figure_13, Options.PlanetMode.Figure_14
                Dim intCtrA As Short
                If AsText = True Then
                    For intCtrA = 0 To strAssemblyNote.Length - 1
                        strNoteText = strNoteText & strAssemblyNote(intCtrA) & vbCrLf
                    Next intCtrA
                    objDrawing.InsertNewNote3(strNoteText, True, False, 1, 0, 0, 0, 0, 0)
                Else
                    'Insert block as table
                    objTableAnnotation = objDrawing.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", strAssemblyNote.Length, 4)
                    objTableAnnotation.BorderLineWeight = 1
                    objTableAnnotation.TextHorizontalJustification = 1 'Center horizontal justification.
                    Dim intCtrC As Short
                    For intCtrC = 0 To strAssemblyNote.Length - 1
                        'First column has the Titles within the textline (located leftmost for intTextSpacePerColumn)
                        Dim strText As String = Microsoft.VisualBasic.Left(strAssemblyNote(intCtrC), intTextSpacePerColumn)
                        Dim booSpaceFound As Boolean = False
                        Do Until booSpaceFound = True
                            If Microsoft.VisualBasic.Right(strText, 1) = " " Then
                                strText = Microsoft.VisualBasic.Left(strText, strText.Length - 1)
                            Else
                                booSpaceFound = True
                            End If
                        Loop
                        objTableAnnotation.Item(intCtrC, 0) = strText
                        If intCtrC = 2 Or intCtrC = 3 Then
                            'columns 2 and 3 of the centerline distance or gear rotation line contains the Value1 & Value2 of the lines
                            'First column Value1 portion of the lines
                            Dim strText2 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + intValueSpacePerColumn, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText2, 1) = " " Then
                                    strText2 = Microsoft.VisualBasic.Left(strText2, strText2.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 1) = strText2
                            'Second column Value2 portion of the lines
                            objTableAnnotation.Item(intCtrC, 2) = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + intValueSpacePerColumn + intValueSpacePerColumn, intValueSpacePerColumn)
                        ElseIf intCtrC = 0 Or intCtrC = strAssemblyNote.Length - 1 Then
                            'column 2 of the NOTE & 'END OF NOTE 
                            objTableAnnotation.Item(intCtrC, 1) = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intTextSpacePerColumn)
                        Else
                            'Column 2 The Value in the name/value1 for the row
                            Dim strText4 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + 1, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText4, 1) = " " Then
                                    strText4 = Microsoft.VisualBasic.Left(strText4, strText4.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 1) = strText4
                            'Column 3 The Value in the name/value1 for the row
                            Dim strText5 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + intValueSpacePerColumn, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText5, 1) = " " Then
                                    strText5 = Microsoft.VisualBasic.Left(strText5, strText5.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 2) = strText5
                            'Column 4 The name Name for the row
                            Dim intPosDimText2 As Short
                            intPosDimText2 = Microsoft.VisualBasic.InStrRev(strAssemblyNote(intCtrC), " ")
                            Dim strDimText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intPosDimText2)
                            objTableAnnotation.Item(intCtrC, 3) = strDimText2
                        End If
                    Next intCtrC
                End If

            ' Five-column table for modes above Figure_14. Rows 2 and 3 hold only a title and a
            ' name; other rows hold three values and a name.
            Case Is > Options.PlanetMode.Figure_14
                Dim intCtrA As Short
                If AsText = True Then
                    For intCtrA = 0 To strAssemblyNote.Length - 1
                        strNoteText = strNoteText & strAssemblyNote(intCtrA) & vbCrLf
                    Next intCtrA
                    objDrawing.InsertNewNote3(strNoteText, True, False, 1, 0, 0, 0, 0, 0)
                Else
                    'Insert block as table
                    objTableAnnotation = objDrawing.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", strAssemblyNote.Length, 5)
                    objTableAnnotation.BorderLineWeight = 1
                    objTableAnnotation.TextHorizontalJustification = 1 'Center horizontal justification.
                    Dim intCtrC As Short
                    For intCtrC = 0 To strAssemblyNote.Length - 1
                        'First column has the Titles within the textline (located leftmost for intTextSpacePerColumn)
                        Dim strText As String = Microsoft.VisualBasic.Left(strAssemblyNote(intCtrC), intTextSpacePerColumn)
                        Dim booSpaceFound As Boolean = False
                        Do Until booSpaceFound = True
                            If Microsoft.VisualBasic.Right(strText, 1) = " " Then
                                strText = Microsoft.VisualBasic.Left(strText, strText.Length - 1)
                            Else
                                booSpaceFound = True
                            End If
                        Loop
                        objTableAnnotation.Item(intCtrC, 0) = strText
                        ' For rows 2 and 3 the name after the last space goes into column 1, and
                        ' columns 2 to 4 are not written.
                        If intCtrC = 2 Or intCtrC = 3 Then
                            'Figure 18-25 Arc of Action & Query Gear Turn
                            Dim intPosDimText2 As Short
                            intPosDimText2 = Microsoft.VisualBasic.InStrRev(strAssemblyNote(intCtrC), " ")
                            Dim strDimText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intPosDimText2)
                            objTableAnnotation.Item(intCtrC, 1) = strDimText2

                        ElseIf intCtrC = 0 Or intCtrC = strAssemblyNote.Length - 1 Then
                            'column 2 of the NOTE & 'END OF NOTE contains the remainder of the lines
                            objTableAnnotation.Item(intCtrC, 1) = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intTextSpacePerColumn)
                        Else
                            'Second Column has the first VALUE of the name/value pair on the line in the string cell
                            Dim strText2 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + 1, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText2, 1) = " " Then
                                    strText2 = Microsoft.VisualBasic.Left(strText2, strText2.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 1) = strText2
                            'Third Column has the next VALUE of the name/value pair on the line in the string cell
                            Dim strText3 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + intValueSpacePerColumn, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText3, 1) = " " Then
                                    strText3 = Microsoft.VisualBasic.Left(strText3, strText3.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 2) = strText3
                            'Fourth Column has the next VALUE of the name/value pair on the line in the string cell
                            Dim strText4 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + intValueSpacePerColumn + intValueSpacePerColumn, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText4, 1) = " " Then
                                    strText4 = Microsoft.VisualBasic.Left(strText4, strText4.Length - 1)
                                ElseIf Microsoft.VisualBasic.Left(strText4, 1) = " " Then
                                    strText4 = Microsoft.VisualBasic.Right(strText4, strText4.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 3) = strText4
                            'Last Column has the Dimension Name
                            Dim intPosDimText2 As Short
                            ' The name fills column 4, the last of the five.
                            intPosDimText2 = Microsoft.VisualBasic.InStrRev(strAssemblyNote(intCtrC), " ")
                            Dim strDimText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intPosDimText2)
                            objTableAnnotation.Item(intCtrC, 4) = strDimText2
                        End If
                    Next intCtrC
                End If

            ' Any mode not matched above gets four columns, cut exactly as in the 9-12 branch:
            ' rows 2 and 3 get a title and a name, and other rows get two values and a name.
            Case Else
                Dim intCtrA As Short
                If AsText = True Then
                    For intCtrA = 0 To strAssemblyNote.Length - 1
                        strNoteText = strNoteText & strAssemblyNote(intCtrA) & vbCrLf
                    Next intCtrA
                    objDrawing.InsertNewNote3(strNoteText, True, False, 1, 0, 0, 0, 0, 0)
                Else
                    'Insert block as table
                    objTableAnnotation = objDrawing.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", strAssemblyNote.Length, 4)
                    objTableAnnotation.BorderLineWeight = 1
                    objTableAnnotation.TextHorizontalJustification = 1 'Center horizontal justification.
                    Dim intCtrC As Short
                    For intCtrC = 0 To strAssemblyNote.Length - 1
                        'First column has the Titles within the textline (located leftmost for intTextSpacePerColumn)
                        Dim strText As String = Microsoft.VisualBasic.Left(strAssemblyNote(intCtrC), intTextSpacePerColumn)
                        Dim booSpaceFound As Boolean = False
                        Do Until booSpaceFound = True
                            If Microsoft.VisualBasic.Right(strText, 1) = " " Then
                                strText = Microsoft.VisualBasic.Left(strText, strText.Length - 1)
                            Else
                                booSpaceFound = True
                            End If
                        Loop
                        objTableAnnotation.Item(intCtrC, 0) = strText
                        If intCtrC = 2 Or intCtrC = 3 Then
                            'column 2 of the centerline distance or gear rotation lines contains the Value portion of the lines
                            'Second column has the Dimension Name
                            Dim intPosDimText2 As Short
                            intPosDimText2 = Microsoft.VisualBasic.InStrRev(strAssemblyNote(intCtrC), " ")
                            Dim strDimText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intPosDimText2)
                            ' Columns 2 and 3 of rows 2 and 3 are not written.
                            objTableAnnotation.Item(intCtrC, 1) = strDimText2
                        ElseIf intCtrC = 0 Or intCtrC = strAssemblyNote.Length - 1 Then
                            'column 2 of the NOTE & 'END OF NOTE only
                            objTableAnnotation.Item(intCtrC, 1) = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intTextSpacePerColumn)
                        Else
                            'Column 2 contains the name/value pair for the row
                            Dim strText4 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + 1, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText4, 1) = " " Then
                                    strText4 = Microsoft.VisualBasic.Left(strText4, strText4.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 1) = strText4
                            'Column 3 The Value in the name/value for the row
                            Dim strText5 As String = Microsoft.VisualBasic.Mid(strAssemblyNote(intCtrC), intTextSpacePerColumn + intValueSpacePerColumn, intValueSpacePerColumn)
                            booSpaceFound = False
                            Do Until booSpaceFound = True
                                If Microsoft.VisualBasic.Right(strText5, 1) = " " Then
                                    strText5 = Microsoft.VisualBasic.Left(strText5, strText5.Length - 1)
                                Else
                                    booSpaceFound = True
                                End If
                            Loop
                            objTableAnnotation.Item(intCtrC, 2) = strText5
                            'Column 4 The name Name for the row
                            Dim intPosDimText2 As Short
                            intPosDimText2 = Microsoft.VisualBasic.InStrRev(strAssemblyNote(intCtrC), " ")
                            Dim strDimText2 As String = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intPosDimText2)
                            objTableAnnotation.Item(intCtrC, 3) = strDimText2
                        End If
                    Next intCtrC
                End If
        End Select
        ' Leaves the option at its saved value after a successful insert.
        objOptions.Decimal_Places = DecimalSave
    End Sub

    ''' <summary>
    ''' Puts the active position's gear note on the active drawing view, either as one note or as a
    ''' two-column table. The title cell is cut at the first colon and the value cell after
    ''' character 37. Checks run in this order: position, note length, application, open drawing,
    ''' active view. A missing position returns silently; every other failure shows a message and
    ''' returns with Decimal_Places at its saved value.
    ''' </summary>
    Public Sub InsertAnnotationsGearAssemblyNote(ByVal AsText As Boolean)
        'Update the detail of the system
        Dim DecimalSave As Options.enmDecimalPlaces = objOptions.Decimal_Places
        ' As in the planet routine, the option is set and restored at once, so the note text is
        ' fetched with the saved setting.
        objOptions.Decimal_Places = Options.enmDecimalPlaces.Normal
        objOptions.Decimal_Places = DecimalSave
        'Load the built-up note text lines
        Dim objAssyPosition As AssyPosition = objActivePosition
        Dim strNoteText As String = ""
        If objAssyPosition Is Nothing Then Exit Sub
        Dim strAssemblyNote() As String = objAssyPosition.GetAssemblyNoteText()
        ' A note of zero or one line is treated as having no gear content, so a note with only a
        ' heading never reaches SOLIDWORKS.
        If strAssemblyNote.Length <= 1 Then
            MessageBox.Show("The active assembly position does not contain a spur component with a gear mate.", "DraviRix", MessageBoxButtons.OK)
            objOptions.Decimal_Places = DecimalSave
            Exit Sub
        End If

        Dim objDrawing, objDrawingView As Object
        Dim objTableAnnotation As SldWorks.TableAnnotation
        Dim swApp As SldWorks.SldWorks = GetCAD()
        ' The same two-step GetCAD retry as in the planet routine. A null swApp survives it, and
        ' the check below reports it.
        If swApp Is Nothing Then
            Try
                swApp = GetCAD()
                swApp.Visible = True
            Catch
                Try
                    swApp.Visible = True
                Catch
                End Try
            End Try
        End If

        If swApp Is Nothing Then
            MessageBox.Show("SOLIDWORKS is not running.  Start SOLIDWORKS and open the drawing file.", "DraviRix", MessageBoxButtons.OK)
            objOptions.Decimal_Places = DecimalSave
            Exit Sub
        End If

        objDrawing = swApp.ActiveDoc
        If objDrawing Is Nothing Then
            MessageBox.Show("There is no document open in SOLIDWORKS.  Open the drawing file in SOLIDWORKS.", "DraviRix", MessageBoxButtons.OK)
            objOptions.Decimal_Places = DecimalSave
            Exit Sub
        End If
        If TypeOf (objDrawing) Is SldWorks.DrawingDoc Then
            objDrawingView = objDrawing.ActiveDrawingView
            If objDrawingView Is Nothing Then
                MessageBox.Show("A view is not active in the SOLIDWORKS." & vbCrLf & "Click on a view (the view will be outlined to indicate it is active).", "DraviRix", MessageBoxButtons.OK)
                objOptions.Decimal_Places = DecimalSave
                Exit Sub
            End If
        Else
            MessageBox.Show("The current SOLIDWORKS document is not a drawing." & vbCrLf & "Open the drawing file in SOLIDWORKS.", "DraviRix", MessageBoxButtons.OK)
            objOptions.Decimal_Places = DecimalSave
            Exit Sub
        End If

        ' The plain-note path is identical to the planet routine: lines joined with vbCrLf,
        ' including a break after the last line.
        If AsText = True Then
            Dim intCtrA As Short
            For intCtrA = 0 To strAssemblyNote.Length - 1
                strNoteText = strNoteText & strAssemblyNote(intCtrA) & vbCrLf
            Next intCtrA
            objDrawing.InsertNewNote3(strNoteText, True, False, 1, 0, 0, 0, 0, 0)
        Else
            'Insert block as table
            Dim intTextSpacePerColumn As Short = 37
            Dim intRowCount As Short = strAssemblyNote.Length
            ' Two columns, with one row per note line.
            objTableAnnotation = objDrawing.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", intRowCount, 2)
            intRowCount = 0
            Dim intPosColSepRow As Short = -2
            objTableAnnotation.BorderLineWeight = 1
            objTableAnnotation.TextHorizontalJustification = 1 'Center horizontal justification.
            Dim intCtrC As Short
            Dim intPosFirstColSep As Short
            For intCtrC = 0 To strAssemblyNote.Length - 1
                'First column has the Titles within the textline (located leftmost for intTextSpacePerColumn)
                intPosFirstColSep = InStr(strAssemblyNote(intCtrC), ":")
                intPosColSepRow = InStrRev(strAssemblyNote(intCtrC), " ")
                objTableAnnotation.Item(intCtrC, 0) = Microsoft.VisualBasic.Left(strAssemblyNote(intCtrC), intPosFirstColSep)
                objTableAnnotation.Item(intCtrC, 1) = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intTextSpacePerColumn)
            Next intCtrC
        End If
        ' Restores the saved decimal setting after the insert.
        objOptions.Decimal_Places = DecimalSave
    End Sub

    ''' <summary>
    ''' Puts the active position's spline note on the active drawing view, as one note or as a
    ''' two-column table. The checks and the cutting rule match the gear routine, but the lines come
    ''' from GetSplineAssemblyNoteText and objOptions.Decimal_Places is never read or changed. A
    ''' missing position returns silently, and each other failed check shows a message and returns.
    ''' </summary>
    Public Sub InsertAnnotationsSplineAssembly(ByVal AsText As Boolean)
        'Load the built-up note text lines
        Dim objAssyPosition As AssyPosition = objActivePosition
        Dim strNoteText As String = ""
        If objAssyPosition Is Nothing Then Exit Sub
        Dim strAssemblyNote() As String = objAssyPosition.GetSplineAssemblyNoteText()
        ' A note of zero or one line ends the call with a message before SOLIDWORKS is reached.
        If strAssemblyNote.Length <= 1 Then
            MessageBox.Show("The active assembly position does not contain a spur component with a gear mate.", "DraviRix", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim objDrawing, objDrawingView As Object
        Dim objTableAnnotation As SldWorks.TableAnnotation
        ' The same two-step GetCAD retry. A still-null swApp is caught by the check that follows.
        Dim swApp As SldWorks.SldWorks = GetCAD()
        If swApp Is Nothing Then
            Try
                swApp = GetCAD()
                swApp.Visible = True
            Catch
                Try
                    swApp.Visible = True
                Catch
                End Try
            End Try
        End If

        If swApp Is Nothing Then
            MessageBox.Show("SOLIDWORKS is not running.  Start SOLIDWORKS and open the drawing file.", "DraviRix", MessageBoxButtons.OK)
            Exit Sub
        End If

        objDrawing = swApp.ActiveDoc
        If objDrawing Is Nothing Then
            MessageBox.Show("There is no document open in SOLIDWORKS.  Open the drawing file in SOLIDWORKS.", "DraviRix", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' The drawing and active view must both be present. The view is only checked to exist;
        ' insertion goes through the document.
        If TypeOf (objDrawing) Is SldWorks.DrawingDoc Then
            objDrawingView = objDrawing.ActiveDrawingView
            If objDrawingView Is Nothing Then
                MessageBox.Show("A view is not active in the SOLIDWORKS." & vbCrLf & "Click on a view (the view will be outlined to indicate it is active).", "DraviRix", MessageBoxButtons.OK)
                Exit Sub
            End If
        Else
            MessageBox.Show("The current SOLIDWORKS document is not a drawing." & vbCrLf & "Open the drawing file in SOLIDWORKS.", "DraviRix", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Lines are joined with vbCrLf, with a break after each one, and placed as a single note.
        If AsText = True Then
            Dim intCtrA As Short
            For intCtrA = 0 To strAssemblyNote.Length - 1
                strNoteText = strNoteText & strAssemblyNote(intCtrA) & vbCrLf
            Next intCtrA
            objDrawing.InsertNewNote3(strNoteText, True, False, 1, 0, 0, 0, 0, 0)
        Else
            'Insert block as table
            Dim intTextSpacePerColumn As Short = 37
            Dim intRowCount As Short = strAssemblyNote.Length
            ' One row per note line, two columns.
            objTableAnnotation = objDrawing.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", intRowCount, 2)
            objTableAnnotation.BorderLineWeight = 1
            objTableAnnotation.TextHorizontalJustification = 1 'Center horizontal justification.
            Dim intCtrC As Short
            Dim intPosFirstColSep As Short
            For intCtrC = 0 To strAssemblyNote.Length - 1
                'First column has the Titles within the textline (located leftmost for intTextSpacePerColumn)
                intPosFirstColSep = InStr(strAssemblyNote(intCtrC), ":")
                objTableAnnotation.Item(intCtrC, 0) = Microsoft.VisualBasic.Left(strAssemblyNote(intCtrC), intPosFirstColSep)
                objTableAnnotation.Item(intCtrC, 1) = Microsoft.VisualBasic.Right(strAssemblyNote(intCtrC), strAssemblyNote(intCtrC).Length - intTextSpacePerColumn)
            Next intCtrC
        End If
    End Sub

End Module
End Namespace
