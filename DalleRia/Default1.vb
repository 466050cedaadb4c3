' Shared helpers and global state for the add-in: unit and angle constants, shared option,
' registration and assembly objects, and per-user folder paths. ConvertFile reads a text file and
' passes it through ConvertCI, which rewrites old product path tokens, and writes it back only
' when something changed. ExtractLinearValue turns user-typed lengths, with optional unit suffixes
' and simple arithmetic, into numbers in the requested unit and rewrites the typed text in a fixed
' format. For arithmetic it hands off to SimpleMathAdd, which splits at an operator and calls
' ExtractLinearValue again on each side. ExtractSimpleValue and ExtractDegreeValue do the same for
' plain numbers and angles, and ciVal does the final locale-independent read.
Imports Inventor
Imports System.Math
Imports System.Globalization

Module Default1
    Public Const Registration_Code As String = "Registration_CodeAI"
    Public Const strDalnoNex As String = "DalleRia"
    ''' <summary>
    ''' m254 is millimetres per inch and m0254 is metres per inch; the length conversions below
    ''' multiply or divide by them, with 12 inches to the foot.
    ''' </summary>
    Public Const m254 As Double = 25.4
    Public Const m0254 As Double = 0.0254
    ''' <summary>
    ''' Degree is pi/180, the radians in one degree (90 * Degree is about 1.5708); PI2 is 2*pi, one
    ''' full turn in radians.
    ''' </summary>
    Public Const Degree As Double = 0.017453292519943295
    Public Const PI2 As Double = 6.283185307179586
    Public Const intAlpha As Integer = 120
    Public blnMouseDownSmoothing As Boolean
    Public varRetString As String
    Public PenHidden As SystemPens
    Public blnCAD_Functions_Disabled As Boolean = False
    Public objRegistration As New Registration
    Public colGears As New Collection
    Public objAssemblyDraviRix As New AssemblyGTX
    Public strPartExtension As String = ".ipt"
    Public strAssemblyExtension As String = ".iam"
    ''' <summary>
    ''' Declared with upper bound 6, so it holds seven untyped elements at indexes 0 through 6.
    ''' </summary>
    Public objSpiralPoints(6)
    Public objCadAssy As AssemblyDocument
    Public objCustomPropertySet As PropertySet
    Public intInventorVersion As Integer
    Public AddingNewComponent As Boolean = False
    Public CreatingNewComponent As Boolean = False
    Public objOptions As New Options
    Public objEditComp As New frmCadEditModels

    Public objActiveComponent As Object
    Public objActivePosition As AssyPosition

    Public Weight_Units As String = "gram"
    Public Spring_Units As String = "gram/mm"
    Public Velocity_Units As String = "mm/sec"
    Public Angle_Units As String = "deg"
    ''' <summary>
    ''' um builds the micro sign from its Unicode code point, while _Micro and _Diameter use Chr,
    ''' which maps codes above 127 through the current ANSI code page.
    ''' </summary>
    Public um As String = Convert.ToChar(181) & "m"
    Public vbWhite As System.Drawing.Color = System.Drawing.Color.White
    Public _Micro As String = Chr(181)
    Public _Diameter As String = Chr(248)

    ''' <summary>
    ''' This is the per-user options folder under Documents, one per major version, for example
    ''' "...\Documents\DalnoNex\12" for version 12.x. It is created if absent.
    ''' </summary>
    Public Function Path_Options() As String

        Path_Options = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\DalnoNex"
        Path_Options = Path_Options + "\" + My.Application.Info.Version.Major.ToString()

        ' CreateDirectory also creates any missing parent folder, so the first call creates both
        ' levels.
        If Not System.IO.Directory.Exists(Path_Options) Then System.IO.Directory.CreateDirectory(Path_Options)


    End Function


    Public Function Path_Options_Old() As String

        ' CommonAppDataPath is the shared application-data folder, ending in company, product and
        ' version segments.
        Path_Options_Old = System.Windows.Forms.Application.CommonAppDataPath
        ' Drops the trailing period from the company segment, so the returned path uses that
        ' folder name without it.
        Path_Options_Old = Replace(Path_Options_Old, "Oblavio, Inc.", "Oblavio, Inc")

        ' Everything from the first "\20" onward is replaced by the major version, so a folder
        ' like "...\App\20.1.3" becomes "...\App\" plus the major version; without a match the
        ' path is returned as it came.
        If InStr(Path_Options_Old, "\20") <> 0 Then
            Path_Options_Old = Left(Path_Options_Old, InStr(Path_Options_Old, "\20") - 1)
            Path_Options_Old = Path_Options_Old + "\" + My.Application.Info.Version.Major.ToString()
        End If

        If Not System.IO.Directory.Exists(Path_Options_Old) Then System.IO.Directory.CreateDirectory(Path_Options_Old)


    End Function

    ''' <summary>
    ''' Only raises flags: each listed object gets Recalculate set, and the first two spur gears
    ''' also get RecalculateMTT. Nothing is computed here.
    ''' </summary>
    Public Sub RecalculateALL()

        objBevel01.Recalculate = True
        objBevel02.Recalculate = True
        objGearBelt01.Recalculate = True
        objSplineEXT.Recalculate = True
        objSplineINT.Recalculate = True
        objSpurGear1.Recalculate = True
        objSpurGear2.Recalculate = True
        objSpurGear3.Recalculate = True
        objSpurGear4.Recalculate = True
        objSpurGear2.RecalculateMTT = True
        objSpurGear1.RecalculateMTT = True
        objWormHelical.Recalculate = True
        objCycloidalSet.Recalculate = True
    End Sub


    ''' <summary>
    ''' Returns True when at least one rewrite happened; strOUT is set on every call, to the
    ''' unchanged text when nothing matched. strIN is ByVal, so the caller's string is not altered.
    ''' </summary>
    Public Function ConvertCI(ByVal strIN As String, ByRef strOUT As String) As Boolean

        ConvertCI = False

        ' Removes every empty null SortVersion element from the text.
        If InStr(strIN, "<m_SortVersion xsi:null=" & Chr(34) & "1" & Chr(34) & "/>") <> 0 Then

            strIN = strIN.Replace("<m_SortVersion xsi:null=" & Chr(34) & "1" & Chr(34) & "/>", "")
            ConvertCI = True

        End If

        ' Each block runs on the text already rewritten by the blocks above, so the order of the
        ' blocks decides which target a token ends up with.
        If InStr(strIN, "/DalnoNex/") <> 0 Then

            strIN = strIN.Replace("/DalnoNex/", "/DalleRia/")
            ConvertCI = True

        End If


        If InStr(strIN, "/DalnoNexSE/") <> 0 Then

            strIN = strIN.Replace("/DalnoNexSE/", "/DalleRia/")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNex-2020%") <> 0 Then

            strIN = strIN.Replace("/DalnoNex-2020%", "/DalleRia-2020%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNexSE-2020%") <> 0 Then

            strIN = strIN.Replace("/DalnoNexSE-2020%", "/DalleRia-2020%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNex%") <> 0 Then

            strIN = strIN.Replace("/DalnoNex%", "/DalleRia-2020%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNexSE%") <> 0 Then

            strIN = strIN.Replace("/DalnoNexSE%", "/DalleRia-2020%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNex-2019%") <> 0 Then

            strIN = strIN.Replace("/DalnoNex-2019%", "/DalleRia-2020%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNexSE-2019%") <> 0 Then

            strIN = strIN.Replace("/DalnoNexSE-2019%", "/DalleRia-2020%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalleRia-2019%") <> 0 Then

            strIN = strIN.Replace("/DalleRia-2019%", "/DalleRia-2020%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNex%") <> 0 Then

            strIN = strIN.Replace("/DalnoNex%", "/DalleRia-2021%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNex-2020%") <> 0 Then

            strIN = strIN.Replace("/DalnoNex-2020%", "/DalleRia-2021%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNexSE-2020%") <> 0 Then

            strIN = strIN.Replace("/DalnoNexSE-2020%", "/DalleRia-2021%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNexSE-2021%") <> 0 Then

            strIN = strIN.Replace("/DalnoNexSE-2021%", "/DalleRia-2021%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNex%") <> 0 Then

            strIN = strIN.Replace("/DalnoNex%", "/DalleRia-2021%")
            ConvertCI = True

        End If

        If InStr(strIN, "/DalnoNex-2021%") <> 0 Then

            strIN = strIN.Replace("/DalnoNex-2021%", "/DalleRia-2021%")
            ConvertCI = True

        End If

        ' strOUT is assigned only here, after all the replacements.
        strOUT = strIN

    End Function

    ''' <summary>
    ''' If the file can't be opened the sub returns silently. Otherwise the whole file is read and
    ''' closed before any write, because the writer reopens the same path in overwrite mode.
    ''' </summary>
    Public Sub ConvertFile(ByVal myFile As String)

        Dim sr As System.IO.StreamReader = Nothing
        Dim strText, strNewText As String

        Try

            sr = My.Computer.FileSystem.OpenTextFileReader(myFile)

        Catch ex As Exception

            If sr IsNot Nothing Then sr.Close()
            Exit Sub

        End Try

        strText = sr.ReadToEnd()
        strNewText = ""
        sr.Close()

        ' The file is rewritten only when ConvertCI reports a change, so a file without old tokens
        ' is not written at all.
        If ConvertCI(strText, strNewText) Then

            Dim sw As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(myFile, False)
            sw.Write(strNewText)
            sw.Close()

        End If

    End Sub


    ''' <summary>
    ''' Copies five values from the company standard at Index onto the gear: addendum, clearance,
    ''' additional clearance, fillet and pressure angle. The values are whatever ReadCoefficients
    ''' leaves on objCS for that index.
    ''' </summary>
    Public Sub AssignCoefficients(ByVal objSpur As Spur, ByVal Index As Short)

        Dim objCS As New CompanyStandard

        objCS.intIndex = Index
        objCS.ReadCoefficients()

        'Assign coefficients to spur gear

        objSpur.dblAddendumCoef = objCS.dblAddendumCoefficient
        objSpur.dblClearanceCoef = objCS.dblClearanceCoefficient
        objSpur.dblClearanceAdditional = objCS.dblClearanceAdditional
        objSpur.dblFilletCoef = objCS.dblFilletCoefficient
        objSpur.dblPressureAngle = objCS.dblPressureAngle

    End Sub

    ''' <summary>
    ''' On success StringInOut becomes the number rewritten with Places decimals and Pass is True;
    ''' on failure StringInOut is left as typed and Pass is False.
    ''' </summary>
    Public Sub ExtractSimpleValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, _
                                  ByVal Places As Short, ByRef Pass As Boolean)

        Dim DecimalSeparatorString As String
        DecimalSeparatorString = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        Dim FormatString As String
        ' The format has one zero per decimal place: Places = 2 gives "###0.00", so 3.14159 is
        ' shown as 3.14 with the current culture's separator.
        FormatString = "###0."
        Dim i As Integer
        For i = 1 To Places
            FormatString = FormatString & "0"
        Next


        ' A leading zero is inserted so the sign is followed by a digit: "-.5" becomes "-0.5".
        If Left(StringInOut, 2) = "-," Then StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)
        If Left(StringInOut, 2) = "-." Then StringInOut = "-0." & Right(StringInOut, Len(StringInOut) - 2)

        If IsNumeric(StringInOut) Then

            ' Commas become dots because Val reads only a dot as the decimal point: "1,5" gives
            ' 1.5 rather than 1.
            For i = 1 To Len(StringInOut)

                If Mid(StringInOut, i, 1) = ",".ToString Then

                    Mid(StringInOut, i, 1) = "."

                End If

            Next i

            ExtractedValue = Val(StringInOut)
            StringInOut = Format(ExtractedValue, FormatString)
            Pass = True

            Exit Sub


        End If
        Pass = False


    End Sub

    ''' <summary>
    ''' Accepts a number with an optional "d", "de" or "deg" suffix in any letter case and returns
    ''' it with Places decimals plus "deg". If the check fails, the sub exits without setting Pass,
    ''' so the caller keeps whatever value it passed in.
    ''' </summary>
    Public Sub ExtractDegreeValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, _
                                 ByVal Places As Short, ByRef Pass As Boolean)

        Dim blnEMF_Current As Boolean
        Dim FormatString As String
        FormatString = "###0."
        Dim i As Integer
        For i = 1 To Places
            FormatString = FormatString & "0"
        Next

        StringInOut = LCase(StringInOut)

        ' Suffix completion: "30d" and "30de" both become "30deg", and a bare "30" also becomes
        ' "30deg" through the test below.
        If Right(StringInOut, 1) = "d" Then

            StringInOut = StringInOut + "eg"

        End If

        If Right(StringInOut, 2) = "de" Then

            StringInOut = StringInOut + "g"

        End If

        If Right(StringInOut, 3) <> "deg" Then

            StringInOut = StringInOut + "deg"

        End If

        If Left(StringInOut, 2) = "-," Then StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)

        ' A bare "deg", or a text whose part before "deg" isn't numeric, falls through to the exit
        ' below with ExtractedValue and Pass unchanged.
        If Len(StringInOut) > 3 Then

            If Right(StringInOut, 3) = "deg" Then

                If IsNumeric(Left(StringInOut, Len(StringInOut) - 3)) Then

                    blnEMF_Current = False

                    ' A probe call under On Error: if ciVal raises, the handler sets
                    ' blnEMF_Current and execution resumes on the next line, which picks the
                    ' comma-to-dot branch.
                    On Error GoTo ErrorCase1
                    Dim strNothing As String
                    strNothing = ciVal("1000,00")
                    On Error GoTo 0

                    If blnEMF_Current Then

                        For i = 1 To Len(StringInOut)

                            If Mid(StringInOut, i, 1) = ",".ToString Then Mid(StringInOut, i, 1) = "."

                        Next i

                    ElseIf 1000.0# = ciVal("1000,00") Then

                        ' In a culture whose separator is a comma, "1.5deg" becomes "1,5deg";
                        ' ciVal then turns the first comma back into a dot and reads 1.5.
                        If DecimalSeparator() <> "." Then

                            For i = 1 To Len(StringInOut)

                                If Mid(StringInOut, i, 1) = ".".ToString Then Mid(StringInOut, i, 1) = ","

                            Next i

                        End If

                    Else

                        For i = 1 To Len(StringInOut)

                            If Mid(StringInOut, i, 1) = ",".ToString Then Mid(StringInOut, i, 1) = "."

                        Next i

                    End If

                    ' ciVal reads only the part before "deg"; the result is written back in fixed
                    ' form, e.g. 30 with Places 2 becomes "30.00deg".
                    ExtractedValue = ciVal(Left(StringInOut, Len(StringInOut) - 3))
                    StringInOut = Format(ExtractedValue, FormatString) & "deg"
                    Pass = True

                    Exit Sub


                End If

            End If

        End If

        Exit Sub

ErrorCase1:

        blnEMF_Current = True
        Resume Next


    End Sub

    ''' <summary>
    ''' Evaluates one operator by splitting at its last occurrence and parsing each side as a length
    ''' in Length_Units. With mm units, "1in+5mm" gives 25.4 + 5 = 30.4.
    ''' </summary>
    Public Sub SimpleMathAdd(ByRef StringInOut As String, ByRef ExtractedValue As Double, _
                                 ByVal Places As Short, ByVal Length_Units As String, _
                                 ByRef Pass As Boolean, ByVal MT As MathType)

        Dim SplitString1, SplitString2 As String
        Dim SplitValue1, SplitValue2 As Double

        Dim MathCharAt As Short
        Select Case MT
            Case MathType.Plus
                MathCharAt = InStrRev(StringInOut, "+")
            Case MathType.Minus
                MathCharAt = InStrRev(StringInOut, "-")
            Case MathType.Multiply
                MathCharAt = InStrRev(StringInOut, "*")
            Case MathType.Divide
                MathCharAt = InStrRev(StringInOut, "/")
        End Select
        ' No operator character found: Pass is False and both ByRef values keep what they had.
        If MathCharAt = 0 Then
            Pass = False
            Exit Sub

        End If

        SplitString1 = Left(StringInOut, MathCharAt - 1)
        SplitString2 = Right(StringInOut, StringInOut.Length - MathCharAt)

        ' The left side can still hold operators, so ExtractLinearValue splits it again. Splitting
        ' at the last operator makes runs evaluate left to right: "10-4-3" becomes "10-4" and "3",
        ' so 6 - 3 = 3.
        ExtractLinearValue(SplitString1, SplitValue1, Places, Length_Units, Pass)
        If Pass Then ExtractLinearValue(SplitString2, SplitValue2, Places, Length_Units, Pass)
        If Pass Then
            Select Case MT
                Case MathType.Plus
                    ExtractedValue = SplitValue1 + SplitValue2
                Case MathType.Minus
                    ExtractedValue = SplitValue1 - SplitValue2
                Case MathType.Multiply
                    ExtractedValue = SplitValue1 * SplitValue2
                Case MathType.Divide
                    ' Dividing by zero raises no error here; the Double division gives infinity or
                    ' NaN.
                    ExtractedValue = SplitValue1 / SplitValue2
            End Select

            Dim FormatString As String
            FormatString = "###0."
            Dim i As Short
            For i = 1 To Places
                FormatString = FormatString & "0"
            Next

            ' The units text is appended to the format string, so the result reads like "30.40mm".
            StringInOut = Format(ExtractedValue, FormatString & Length_Units)

        End If

    End Sub

    ''' <summary>
    ''' Converts 0.5 to text in the current culture and takes its second character, e.g. "." from
    ''' "0.5" or "," from "0,5".
    ''' </summary>
    Public Function DecimalSeparator() As String
        DecimalSeparator = Mid(CType(0.5, String), 2, 1)
    End Function

    ''' <summary>
    ''' Parses a typed length, with an optional mm, cm, m, in or ft suffix or one arithmetic
    ''' operator, into ExtractedValue in Length_Units. On success the text is rewritten with Places
    ''' decimals plus Length_Units. Meters must be passed as "m " with a trailing space.
    ''' </summary>
    Public Sub ExtractLinearValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, _
                                  ByVal Places As Short, ByVal Length_Units As String, _
                                  ByRef Pass As Boolean)


        Dim i As Integer, blnEMF_Current As Boolean
        Dim FormatString As String


        ' Nothing returns at once without setting Pass or ExtractedValue.
        If StringInOut Is Nothing Then Exit Sub

        ' Plus is checked first and minus second, so they bind loosest: "2+3*4" splits into "2"
        ' and "3*4" and gives 14, and "2*3+4" gives 10. An operator in the first or last position
        ' is not treated as arithmetic.
        If InStr(StringInOut, "+") > 1 And InStr(StringInOut, "+") < StringInOut.Length Then
            SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Plus)
            Exit Sub
        End If

        ' An operator counts only when its first occurrence (for minus, its last) is neither the
        ' first nor the last character, so a leading minus stays a sign: "-5" is read as a number.
        ' After a leading minus, a minus right behind * or / is a sign too: "-5*-3" is 15.
        If InStrRev(StringInOut, "-") > 1 And InStrRev(StringInOut, "-") < StringInOut.Length AndAlso (InStr(StringInOut, "-") > 1 Or InStr("*/", Mid(StringInOut, InStrRev(StringInOut, "-") - 1, 1)) = 0) Then
            SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Minus)
            Exit Sub
        End If

        ' Multiply is checked before divide and splits at its last "*": "8/2*2" becomes "8/2" and
        ' "2", giving 8.
        If InStr(StringInOut, "*") > 1 And InStr(StringInOut, "*") < StringInOut.Length Then
            SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Multiply)
            Exit Sub
        End If

        If InStr(StringInOut, "/") > 1 And InStr(StringInOut, "/") < StringInOut.Length Then
            SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Divide)
            Exit Sub
        End If

        FormatString = "###0."
        For i = 1 To Places
            FormatString = FormatString & "0"
        Next

        StringInOut = LCase(StringInOut)
        If Left(StringInOut, 2) = "-," Then StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)

        ' Same probe pattern as in ExtractDegreeValue, but with Val: if it raises, blnEMF_Current
        ' switches the text to the comma-to-dot branch.
        On Error GoTo ErrorCase1
        Dim strNothing As String

        strNothing = Val("1000,00")
        On Error GoTo 0

        If blnEMF_Current Then

            For i = 1 To Len(StringInOut)

                If Mid(StringInOut, i, 1) = ",".ToString Then Mid(StringInOut, i, 1) = "."

            Next i

        ElseIf 1000.0# = Val("1000,00") Then

            ' Where the culture separator isn't a dot, dots become commas, so "2.5mm" becomes
            ' "2,5mm" for the culture-aware IsNumeric and CDbl checks below.
            If DecimalSeparator() <> "." Then

                For i = 1 To Len(StringInOut)

                    If Mid(StringInOut, i, 1) = ".".ToString Then Mid(StringInOut, i, 1) = ","

                Next i

            End If

        Else

            For i = 1 To Len(StringInOut)

                If Mid(StringInOut, i, 1) = ",".ToString Then Mid(StringInOut, i, 1) = "."

            Next i

        End If

        ' A bare leading comma gets a zero in front: ",5" becomes "0,5".
        If Left(StringInOut, 1) = ",".ToString Then StringInOut = "0" & StringInOut
        If Left(StringInOut, 2) = "-," Then StringInOut = "-0" & Right(StringInOut, StringInOut.Length - 1)

        ' A single "m" suffix is padded to "m " so that meters have a two-character suffix like
        ' mm, cm, in and ft: "3m" becomes "3m ".
        If Right(StringInOut, 1) = "m" Then

            If Right(StringInOut, 2) <> "mm" Then

                If Right(StringInOut, 2) <> "cm" Then

                    StringInOut = StringInOut & " "

                End If

            End If

        End If

        ' Pass is set before the checks; each branch that fails sets it back to False.
        Pass = True

        ' A plain number without a suffix is taken as already in Length_Units: "12" with mm units
        ' becomes 12 and "12.00mm" for Places 2.
        If IsNumeric(StringInOut) Then

            For i = 1 To Len(StringInOut)

                If Mid(StringInOut, i, 1) = ",".ToString Then Mid(StringInOut, i, 1) = "."

            Next i

            ExtractedValue = Val(StringInOut)
            StringInOut = Format(ExtractedValue, FormatString & Length_Units)

            Exit Sub


        ElseIf Len(StringInOut) > 2 Then

            If Left(StringInOut, 1) = ",".ToString Then StringInOut = "0" & StringInOut

            ' The last two characters are the unit; everything before them must be numeric. "5mm"
            ' qualifies, while "5 mm" does not.
            If IsNumeric(Left(StringInOut, StringInOut.Length - 2)) Then

                Select Case Right(StringInOut, 2)

                    Case "mm"

                        'From millimeters
                        ExtractedValue = CDbl(Left(StringInOut, Len(StringInOut) - 2))

                        ' ciVal reads the leading number and stops at the unit letters, so "5mm"
                        ' gives 5; converted to inches that is 5 / 25.4, about 0.197.
                        Select Case Length_Units

                            Case "mm"

                                'To millimeters

                                ExtractedValue = ciVal(StringInOut)

                            Case "cm"

                                'To centimeters

                                ExtractedValue = ciVal(StringInOut) / 10

                            Case "m "

                                'To meters

                                ExtractedValue = ciVal(StringInOut) / 1000

                            Case "in"

                                'To inches

                                ExtractedValue = ciVal(StringInOut) / m254

                            Case "ft"

                                'To feet

                                ExtractedValue = ciVal(StringInOut) / (m254 * 12)


                            ' An unknown target unit keeps the number as typed, without
                            ' conversion.
                            Case Else

                        End Select


                    Case "cm"

                        'From centimeters
                        ExtractedValue = CDbl(Left(StringInOut, Len(StringInOut) - 2))

                        Select Case Length_Units

                            Case "mm"

                                'To millimeters

                                ExtractedValue = ciVal(StringInOut) * 10

                            Case "cm"

                                'To centimeters

                                ExtractedValue = ciVal(StringInOut)

                            Case "m "

                                'To meters

                                ExtractedValue = ciVal(StringInOut) / 100

                            Case "in"

                                'To inches

                                ExtractedValue = ciVal(StringInOut) / 2.54

                            Case "ft"

                                'To feet

                                ExtractedValue = ciVal(StringInOut) / 30.48


                            Case Else

                        End Select

                    Case "m "

                        'From meters
                        ExtractedValue = CDbl(Left(StringInOut, Len(StringInOut) - 2))

                        Select Case Length_Units

                            Case "mm"

                                'To millimeters

                                ExtractedValue = ciVal(StringInOut) * 1000

                            Case "cm"

                                'To centimeters

                                ExtractedValue = ciVal(StringInOut) * 100

                            Case "m "

                                'To meters

                                ExtractedValue = ciVal(StringInOut)

                            Case "in"

                                'To inches

                                ExtractedValue = ciVal(StringInOut) / m0254

                            Case "ft"

                                'To feet

                                ExtractedValue = ciVal(StringInOut) / (m0254 * 12) ' 0.0254 * 12


                            Case Else

                        End Select

                    Case "in"

                        'From inches
                        ExtractedValue = ciVal(StringInOut)

                        Select Case Length_Units

                            Case "mm"

                                'To millimeters

                                ExtractedValue = ciVal(StringInOut) * m254

                            Case "cm"

                                'To centimeters

                                ExtractedValue = ciVal(StringInOut) * 2.54

                            Case "m "

                                'To meters

                                ExtractedValue = ciVal(StringInOut) * m0254

                            Case "in"

                                'To inches

                                ExtractedValue = ciVal(StringInOut) / 1#

                            Case "ft"

                                'To feet

                                ExtractedValue = ciVal(StringInOut) / 12


                            Case Else

                        End Select


                    Case "ft"

                        'From feet
                        ExtractedValue = ciVal(StringInOut)

                        Select Case Length_Units

                            ' Worked case: "2ft" to mm is 2 * 25.4 * 12 = 609.6.
                            Case "mm"

                                'To millimeters

                                ExtractedValue = ciVal(StringInOut) * (m254 * 12)

                            Case "cm"

                                'To centimeters

                                ExtractedValue = ciVal(StringInOut) * 30.48

                            Case "m "

                                'To meters

                                ExtractedValue = ciVal(StringInOut) * (m0254 * 12)

                            Case "in"

                                'To inches

                                ExtractedValue = ciVal(StringInOut) * 12

                            Case "ft"

                                'To feet

                                ExtractedValue = ciVal(StringInOut)


                            Case Else

                        End Select


                    ' Any other two-character suffix on a numeric value is read as a bare number,
                    ' with no conversion.
                    Case Else


                        ExtractedValue = CDbl(Left(StringInOut, Len(StringInOut) - 2))


                End Select

                ' The result is rewritten in the target unit, whatever unit was typed: "3m " with
                ' mm units becomes "3000.00mm" for Places 2.
                StringInOut = Format(ExtractedValue, FormatString & Length_Units)
                Exit Sub

            Else


                Pass = False
                Exit Sub

            End If


        End If


        Pass = False
        Exit Sub

ErrorCase1:
        blnEMF_Current = True
        Resume Next

    End Sub

    Public Function ciVal(ByVal strText As Object) As Double
        'This function behaves like VAL, except that it will correctly read
        'floating point, and double number strings in any locale

        Dim iiString As String
        Dim iiLoc As Long

        iiString = strText

        iiLoc = InStr(iiString, " ")  'Rescue Inches' value from converted string 23 4/5
        If iiLoc > 0 Then
            iiString = Left(strText, iiLoc - 1)
        End If

        ' Only the first comma becomes a dot, then Val reads the longest leading number and
        ' ignores the rest: "1,5mm" gives 1.5, "2ft" gives 2 and "7 1/2" gives 7.
        iiLoc = InStr(iiString, ",")

        If iiLoc > 0 Then Mid(iiString, iiLoc, 1) = "."

        If iiLoc > 0 Then
            ciVal = Val(iiString)
        Else

            ciVal = Val(iiString)
        End If

    End Function


    ''' <summary>
    ''' The object must expose an inch member, read late-bound. When it is 1, lengths are divided by
    ''' 25.4 (25.4 becomes 1); otherwise they are multiplied by 25.4.
    ''' </summary>
    Public Sub SwitchPartScale(ByVal myObj As Object)

        Dim dblMetricJumper As Double

        If myObj.inch = 1 Then

            'Adjustments in English

            dblMetricJumper = 1 / m254

        Else

            'Adjustments in Metric

            dblMetricJumper = m254

        End If

        ' Of the listed types, only Options and PlanetCarrier have values scaled; the other
        ' branches leave the object unchanged.
        If TypeOf myObj Is Spur Then


        ElseIf TypeOf myObj Is BeltPulley Then

        ElseIf TypeOf myObj Is Sprocket Then

            Dim sptProc As Sprocket
            sptProc = myObj

        ElseIf TypeOf myObj Is GearBelt Then

            Dim gbObj As GearBelt
            gbObj = myObj

        ElseIf TypeOf myObj Is WormGearSet Then


        ElseIf TypeOf myObj Is Bevel Then

        ElseIf TypeOf myObj Is SplineInternal Then


        ElseIf TypeOf myObj Is SplineExternal Then


        ElseIf TypeOf myObj Is Options Then

            myObj.dblDefaultBoreSize = myObj.dblDefaultBoreSize * dblMetricJumper

        ElseIf TypeOf myObj Is PlanetCarrier Then

            With CType(myObj, PlanetCarrier)
                .dblCarrierOD = .dblCarrierOD * dblMetricJumper
                .dblCarrierThickness = .dblCarrierThickness * dblMetricJumper
            End With

        Else

        End If


    End Sub


    ''' <summary>
    ''' Classifies objDraviRix.ActiveObject. Nothing matches no TypeOf test and returns Other.
    ''' </summary>
    Public Function ComponentActive() As ComponentActiveType

        Dim objActive As Object
        objActive = objDraviRix.ActiveObject

        ' Gear, pulley, spline, carrier and thread-set objects all map to the same ComponentActive
        ' value, so this result can't tell them apart.
        If TypeOf objActive Is Spur Or TypeOf objActive Is BeltPulley Or TypeOf objActive Is Bevel _
            Or TypeOf objActive Is WormGearSet Or TypeOf objActive Is Sprocket _
            Or TypeOf objActive Is GearBelt _
            Or TypeOf objActive Is SplineExternal _
            Or TypeOf objActive Is SplineInternal Or TypeOf objActive Is PlanetCarrier _
            Or TypeOf objActive Is ACMEScrewThreadSet Then

            ComponentActive = ComponentActiveType.ComponentActive

        ElseIf TypeOf objActive Is Options Then

            ComponentActive = ComponentActiveType.Options

        ElseIf TypeOf objActive Is Registration Then

            ComponentActive = ComponentActiveType.Registration

        ElseIf TypeOf objActive Is AnnotationBeltPulley Or TypeOf objActive Is AnnotationBevel _
            Or TypeOf objActive Is AnnotationGearBelt Or TypeOf objActive Is AnnotationSplineExternal _
            Or TypeOf objActive Is AnnotationSplineInternal Or TypeOf objActive Is AnnotationSprocket _
            Or TypeOf objActive Is AnnotationSpur Or TypeOf objActive Is AnnotationWorm _
            Or TypeOf objActive Is AnnotationCycloidal Or TypeOf objActive Is AnnotationElliptical Then


            ComponentActive = ComponentActiveType.AnnotationSelectorActive

        ElseIf TypeOf objActive Is AssyPosition Then

            ComponentActive = ComponentActiveType.AssyPosition

        ElseIf TypeOf objActive Is AssemblyGTX Then

            ComponentActive = ComponentActiveType.Assembly

        Else

            ComponentActive = ComponentActiveType.Other

        End If

    End Function


    ''' <summary>
    ''' Annotation text is upper-cased when the Display_Annotations_in_Upper_Case option is set;
    ''' otherwise it is returned unchanged.
    ''' </summary>
    Public Function CadCase(ByVal strIN As String) As String

        If objOptions.Display_Annotations_in_Upper_Case Then

            CadCase = UCase(strIN)

        Else

            CadCase = strIN

        End If


    End Function


End Module
