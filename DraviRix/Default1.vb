' Holds shared state and helper routines for the DraviRix namespace. Most read-only properties
' forward to members of DalleRia.Default1 or DalleRia.DefaultGTX, so both namespaces read one set
' of assembly, options and unit settings. The other helpers find settings folders, load
' coefficient sets into a Spur, and find a bevel pair in the assembly. They also rewrite the
' assembly references in stored files through ConvertCI and ConvertFile, and parse numbers typed
' by the user. ExtractLinearValue is the main parser. It sends expressions to SimpleMathAdd, which
' splits them at an operator and calls ExtractLinearValue again for each side, and it relies on
' ciVal and DecimalSeparator to accept either a comma or a dot as the decimal mark.
Imports System.IO
Imports System.Globalization
Namespace Global.DraviRix

Module Default1
    ''' <summary>
    ''' Created when the module is first used, so every caller of this module shares one
    ''' YourGearInterface instance.
    ''' </summary>
    Public myYGI As New YourGearInterface()
    ''' <summary>
    ''' Typed as Object, so member calls on it are late bound and checked only at run time.
    ''' </summary>
    Public objCadAssy As Object
    ''' <summary>
    ''' Forwarded rather than stored: each read returns whatever DalleRia.Default1 holds at that
    ''' moment, so a change made there shows up here at once. The other read-only properties below
    ''' work the same way.
    ''' </summary>
    Public ReadOnly Property objRegistration As Registration
        Get
            Return DalleRia.Default1.objRegistration
        End Get
    End Property
    Public ReadOnly Property colGears As Collection
        Get
            Return DalleRia.Default1.colGears
        End Get
    End Property
    Public ReadOnly Property objAssemblyDraviRix As AssemblyGTX
        Get
            Return DalleRia.Default1.objAssemblyDraviRix
        End Get
    End Property
    ''' <summary>
    ''' Plain fields, unlike the forwarded properties around them, so changing them affects only
    ''' this module's copy.
    ''' </summary>
    Public strPartExtension As String = ".SLDPRT"
    Public strAssemblyExtension As String = ".sldasm"
    Public ReadOnly Property AddingNewComponent As Boolean
        Get
            Return DalleRia.Default1.AddingNewComponent
        End Get
    End Property
    Public ReadOnly Property CreatingNewComponent As Boolean
        Get
            Return DalleRia.Default1.CreatingNewComponent
        End Get
    End Property
    Public ReadOnly Property objOptions As Options
        Get
            Return DalleRia.Default1.objOptions
        End Get
    End Property
    Public ReadOnly Property objEditComp As frmCadEditModels
        Get
            Return DalleRia.Default1.objEditComp
        End Get
    End Property
    Public ReadOnly Property Weight_Units As String
        Get
            Return DalleRia.Default1.Weight_Units
        End Get
    End Property
    Public ReadOnly Property Spring_Units As String
        Get
            Return DalleRia.Default1.Spring_Units
        End Get
    End Property
    Public ReadOnly Property Velocity_Units As String
        Get
            Return DalleRia.Default1.Velocity_Units
        End Get
    End Property
    Public ReadOnly Property Angle_Units As String
        Get
            Return DalleRia.Default1.Angle_Units
        End Get
    End Property
    Public ReadOnly Property um As String
        Get
            Return DalleRia.Default1.um
        End Get
    End Property
    Public Const strDraviRix As String = "DraviRix"
    ''' <summary>
    ''' Millimetres per inch. ExtractLinearValue and SwitchPartScale divide or multiply by it, e.g.
    ''' 50.8 mm / 25.4 = 2 in.
    ''' </summary>
    Public Const m254 As Double = 25.4
    ''' <summary>
    ''' Metres per inch, used for conversions between metres and inches or feet: 1 ft = 12 * 0.0254
    ''' = 0.3048 m.
    ''' </summary>
    Public Const m0254 As Double = 0.0254
    ''' <summary>
    ''' Radians per degree (pi/180); multiply a value in degrees by it, e.g. 20 * Degree is about
    ''' 0.349 rad.
    ''' </summary>
    Public Const Degree As Double = 0.017453292519943295
    ''' <summary>
    ''' One full turn in radians, 2 * pi.
    ''' </summary>
    Public Const PI2 As Double = 6.283185307179586
    Public Const intAlpha As Integer = 120
    ''' <summary>
    ''' The only forwarded property with a setter; writing here updates the DalleRia.Default1 flag
    ''' directly, so both namespaces see the new value.
    ''' </summary>
    Public Property blnDoNotRecalculate As Boolean
        Get
            Return DalleRia.Default1.blnDoNotRecalculate
        End Get
        Set(value As Boolean)
            DalleRia.Default1.blnDoNotRecalculate = value
        End Set
    End Property
    Public ReadOnly Property blnMouseDownSmoothing As Boolean
        Get
            Return DalleRia.Default1.blnMouseDownSmoothing
        End Get
    End Property
    ''' <summary>
    ''' Module-level string; Path_Options_Old declares a local with the same name, which hides this
    ''' field inside that function.
    ''' </summary>
    Public varRetString As String
    Public ReadOnly Property objActiveComponent As Object
        Get
            Return DalleRia.Default1.objActiveComponent
        End Get
    End Property
    Public ReadOnly Property objActivePosition As AssyPosition
        Get
            Return DalleRia.Default1.objActivePosition
        End Get
    End Property
    Public objAddGearBelt As frmAddGearBelt
    Public vbWhite As Color = Color.White
    Public PenHidden As SystemPens
    ''' <summary>
    ''' These three positions and the cycloidal set come from DalleRia.DefaultGTX, while
    ''' objEllipticalGear below comes from DalleRia.Default1.
    ''' </summary>
    Public ReadOnly Property objAPCycloidal As AssyPosition
        Get
            Return DalleRia.DefaultGTX.objAPCycloidal
        End Get
    End Property
    Public ReadOnly Property objCycloidalSet As CycloidalSet
        Get
            Return DalleRia.DefaultGTX.objCycloidalSet
        End Get
    End Property
    Public ReadOnly Property objAPElliptical1 As AssyPosition
        Get
            Return DalleRia.DefaultGTX.objAPElliptical1
        End Get
    End Property
    Public ReadOnly Property objAPElliptical2 As AssyPosition
        Get
            Return DalleRia.DefaultGTX.objAPElliptical2
        End Get
    End Property
    Public ReadOnly Property objEllipticalGear As Elliptical
        Get
            Return DalleRia.Default1.objEllipticalGear
        End Get
    End Property
    ''' <summary>
    ''' Settings live in Documents\DraviRix\&lt;major version&gt; and the folder is created on first
    ''' use, so each major version keeps its own folder. There is no trailing backslash; callers add
    ''' "\" plus the file name.
    ''' </summary>
    Public Function Path_Options() As String
        ' SpecialDirectories.MyDocuments returns the current user's Documents folder, so the
        ' settings are stored per user.
        Dim myString As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments() + "\DraviRix"
        myString = myString + "\" + My.Application.Info.Version.Major.ToString
        ' Directory.CreateDirectory also creates any missing parent folders, so the DraviRix
        ' folder and the version folder are made in one call.
        If Not System.IO.Directory.Exists(myString) Then
            System.IO.Directory.CreateDirectory(myString)
        End If
        Return myString
    End Function
    ''' <summary>
    ''' Gives an older, machine-wide location: a fixed folder under C:\ProgramData whose name ends
    ''' with a space and the major version. It is created when DetermineIfDirectoryExists reports it
    ''' missing and is returned either way, with no trailing backslash.
    ''' </summary>
    Public Function Path_Options_Old() As String
        Dim varRetString As String
        varRetString = "C:\ProgramData\Oblavio, Inc\DraviRix " + My.Application.Info.Version.Major.ToString
        If DetermineIfDirectoryExists(varRetString) Then
            Return varRetString
        Else
            System.IO.Directory.CreateDirectory(varRetString)
            Return varRetString
        End If
    End Function
    ''' <summary>
    ''' Copies one standard's coefficient set into the spur. A CompanyStandard is set to Index,
    ''' ReadCoefficients loads it, and five Double values are copied across. The spur keeps copies
    ''' of those numbers, so later changes to the standard reach it only if this is called again.
    ''' </summary>
    Public Sub AssignCoefficients(ByVal objSpur As Spur, ByVal Index As Short)
        Dim objCoefficient As New CompanyStandard
        objCoefficient.intIndex = Index
        objCoefficient.ReadCoefficients()
        objSpur.dblAddendumCoef = objCoefficient.dblAddendumCoefficient
        objSpur.dblClearanceCoef = objCoefficient.dblClearanceCoefficient
        objSpur.dblClearanceAdditional = objCoefficient.dblClearanceAdditional
        objSpur.dblFilletCoef = objCoefficient.dblFilletCoefficient
        objSpur.dblPressureAngle = objCoefficient.dblPressureAngle
    End Sub
    ''' <summary>
    ''' Returns the first Bevel, in colAssyPositions order, whose parent position also holds a
    ''' Bevel. The child goes to objBevel01 and the parent to objBevel02, and the search stops at
    ''' the first match. If no pair exists, both outputs are set to Nothing, so callers must check
    ''' for Nothing.
    ''' </summary>
    Public Sub GetBevelGearSet(ByRef objBevel01 As Bevel, ByRef objBevel02 As Bevel)
        Dim objAP As AssyPosition
        Dim objParentAP As AssyPosition
        For Each objAP In objAssemblyDraviRix.colAssyPositions
            If TypeOf (objAP.objComponent) Is Bevel Then
                objParentAP = objAP.objParentAssyPosition
                ' A root position has no parent, so the check comes first to avoid reading
                ' objComponent from Nothing.
                If Not objParentAP Is Nothing Then
                    If TypeOf (objParentAP.objComponent) Is Bevel Then
                        objBevel01 = objAP.objComponent
                        objBevel02 = objAP.objParentAssyPosition.objComponent
                        Exit Sub
                    End If
                End If
            End If
        Next
        ' Reached only when no pair was found; clearing the ByRef outputs keeps any values the
        ' caller passed in from looking like a result.
        objBevel01 = Nothing
        objBevel02 = Nothing
    End Sub
    ''' <summary>
    ''' Returns True when the text holds any known marker and writes the rewritten text to strOUT.
    ''' When it returns False, strOUT gets strIN unchanged. Example: text holding a DraviRixSE
    ''' reference is flagged, and that fragment is swapped for the plain DraviRix fragment of the
    ''' current release.
    ''' </summary>
    Public Function ConvertCI(ByVal strIN As String, ByRef strOUT As String) As Boolean
        ConvertCI = False
        ' Any marker sets the flag. The plain DraviRix prefix matches every reference in that
        ' namespace, so text already in the current form also returns True and passes through the
        ' replacements unchanged.
        If 0 <> InStr(strIN, "<m_SortVersion xsi:null=""1""/>") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRix/DraviRix%2C%20Version%3D2012") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRix/DraviRix%2C%20Version%3D2013") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRix/DraviRix%2C%20Version%3D2014") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRix/DraviRix%2C%20Version%3D2015") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRix/DraviRix%2C%20Version%3D2016") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRix/DraviRix%2C%20Version%3D2017") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRix/DraviRix%2C%20Version%3D2018") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRixSE/DraviRixSE%202019%") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRixAI/DraviRixAI%202019%") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRix/DraviRix%202019%") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRix/DraviRix%") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRixSE/DraviRixSE%202020%") Then ConvertCI = True
        If 0 <> InStr(strIN, "/nsassem/DraviRixAI/DraviRixAI%202020%") Then ConvertCI = True
        ' Older assembly references, including the SE and AI variants, are all folded into the
        ' single current DraviRix namespace. strIN is ByVal, so the caller's string is not touched.
        If ConvertCI Then
            ' The null sort-version element is removed outright rather than rewritten.
            strIN = strIN.Replace("<m_SortVersion xsi:null=""1""/>", "")
            strIN = strIN.Replace("/nsassem/DraviRix/DraviRix%2C%20Version%3D2012", "/nsassem/DraviRix/DraviRix%202020%2C%20Version%3D2020")
            strIN = strIN.Replace("/nsassem/DraviRix/DraviRix%2C%20Version%3D2013", "/nsassem/DraviRix/DraviRix%202020%2C%20Version%3D2020")
            strIN = strIN.Replace("/nsassem/DraviRix/DraviRix%2C%20Version%3D2014", "/nsassem/DraviRix/DraviRix%202020%2C%20Version%3D2020")
            strIN = strIN.Replace("/nsassem/DraviRix/DraviRix%2C%20Version%3D2015", "/nsassem/DraviRix/DraviRix%202020%2C%20Version%3D2020")
            strIN = strIN.Replace("/nsassem/DraviRix/DraviRix%2C%20Version%3D2016", "/nsassem/DraviRix/DraviRix%202020%2C%20Version%3D2020")
            strIN = strIN.Replace("/nsassem/DraviRix/DraviRix%2C%20Version%3D2017", "/nsassem/DraviRix/DraviRix%202020%2C%20Version%3D2020")
            strIN = strIN.Replace("/nsassem/DraviRix/DraviRix%2C%20Version%3D2018", "/nsassem/DraviRix/DraviRix%202020%2C%20Version%3D2020")
            ' The SE and AI patterns end at the percent sign, so only the prefix is swapped and
            ' whatever version text follows it is kept.
            strIN = strIN.Replace("/nsassem/DraviRixSE/DraviRixSE%202019%", "/nsassem/DraviRix/DraviRix%202020%")
            strIN = strIN.Replace("/nsassem/DraviRixAI/DraviRixAI%202019%", "/nsassem/DraviRix/DraviRix%202020%")
            strIN = strIN.Replace("/nsassem/DraviRix/DraviRix%202019%", "/nsassem/DraviRix/DraviRix%202020%")
            strIN = strIN.Replace("/nsassem/DraviRixSE/DraviRixSE%202020%", "/nsassem/DraviRix/DraviRix%202020%")
            strIN = strIN.Replace("/nsassem/DraviRixAI/DraviRixAI%202020%", "/nsassem/DraviRix/DraviRix%202020%")
            strIN = strIN.Replace("/nsassem/DraviRix/DraviRix%202019%", "/nsassem/DraviRix/DraviRix%202020%")
        End If
        strOUT = strIN
    End Function
    ''' <summary>
    ''' Reads the whole file, passes it through ConvertCI, and writes the result only when something
    ''' was flagged. A writable file is overwritten in place, and the function returns False. For a
    ''' read-only file the original is left alone, the text goes to temp.gtq (component) or
    ''' temp.gtqasm (otherwise) in the settings folder, and the function returns True to signal that
    ''' the converted copy is in that temp file. It also returns False when the file cannot be
    ''' opened or nothing was flagged.
    ''' </summary>
    Public Function ConvertFile(ByVal myFile As String, ByVal blnComponent As Boolean) As Boolean
        Dim blnConverted As Boolean
        Dim blnExists As Boolean
        Dim blnReadOnly As Boolean
        Dim objStreamReader As StreamReader = Nothing
        Dim objFile As New FileInfo(myFile)
        ' IsReadOnly is read only for an existing file. For a missing file blnReadOnly stays
        ' False, the open below fails, and the function returns False.
        blnExists = objFile.Exists
        If blnExists Then
            blnReadOnly = objFile.IsReadOnly
        End If
        Try
            objStreamReader = My.Computer.FileSystem.OpenTextFileReader(myFile)
        Catch ex As Exception
            If Not objStreamReader Is Nothing Then objStreamReader.Close()
            Return False
        End Try
        ' The reader is closed before any write, so the same path can be opened again for writing
        ' below.
        Dim strInput As String = objStreamReader.ReadToEnd()
        Dim strOut As String = ""
        objStreamReader.Close()
        blnConverted = ConvertCI(strInput, strOut)
        If blnConverted Then
            If blnReadOnly Then
                Dim myTempFile As String
                If blnComponent Then
                    myTempFile = Path_Options() + "\temp.gtq"
                Else
                    myTempFile = Path_Options() + "\temp.gtqasm"
                End If
                ' The second argument (append) is False, so the temp file is replaced each time;
                ' every read-only conversion of one kind shares that single file.
                Dim My_Out_File As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(myTempFile, False)
                My_Out_File.Write(strOut)
                My_Out_File.Close()
                Return True
            Else
                Dim My_Out_File As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(myFile, False)
                My_Out_File.Write(strOut)
                My_Out_File.Close()
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Parses a plain number with no unit, accepting a comma as the decimal mark, and rewrites
    ''' StringInOut in a fixed format. With Places = 2 the pattern is ###0.00, so "-,5" becomes
    ''' "-0,5", then "-0.5", Val gives -0.5, and the text becomes -0.50 written with the current
    ''' culture's separator. When IsNumeric rejects the text, Pass is False and both values are left
    ''' alone.
    ''' </summary>
    Public Sub ExtractSimpleValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, _
                            ByVal Places As Short, _
                            ByRef Pass As Boolean)
        Dim Ending As String
        Dim MaximumLength As Integer
        Dim i As Integer
        Dim objCurrentFormat As CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        Dim strDecimalSeparator As String = objCurrentFormat.NumberFormat.NumberDecimalSeparator
        ' The format pattern always has at least one integer digit, followed by one zero for each
        ' decimal place requested.
        Ending = "###0."
        MaximumLength = Places
        For i = 1 To MaximumLength
            Ending = Ending & "0"
        Next
        If Left(StringInOut, 2) = "-," Then
            StringInOut = "-0," + Strings.Right(StringInOut, Strings.Len(StringInOut) - 2)
        End If
        If Left(StringInOut, 2) = "-." Then
            StringInOut = "-0." + Strings.Right(StringInOut, Strings.Len(StringInOut) - 2)
        End If
        ' IsNumeric checks the text before the comma swap. Val, below, reads only a dot as the
        ' decimal mark, which is why commas are turned into dots first.
        If IsNumeric(StringInOut) Then
            For i = 1 To Strings.Len(StringInOut)
                If Mid(StringInOut, i, 1) = "," Then
                    Mid(StringInOut, i, 1) = "."
                End If
            Next
            ExtractedValue = Val(StringInOut)
            StringInOut = Format(ExtractedValue, Ending)
            Pass = True
        Else
            Pass = False
        End If
    End Sub
    ''' <summary>
    ''' Parses an angle typed with or without a deg suffix and rewrites it as a formatted number
    ''' followed by deg. Partial suffixes are completed first: "30d" and "30de" both become "30deg",
    ''' and "30" gets deg appended. With Places = 1, "30d" gives ExtractedValue 30 and the text
    ''' "30.0deg". Pass is set True only on success; otherwise it keeps the value the caller passed.
    ''' </summary>
    Public Sub ExtractDegreeValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, _
                            ByVal Places As Short, _
                            ByRef Pass As Boolean)
        'added pass to track whether input was successfully extracted
        Dim Ending As String
        Dim MaximumLength As Integer
        Dim i As Integer
        Dim strtest As String
        Dim blnError As Boolean
        Ending = "###0."
        MaximumLength = Places
        For i = 1 To MaximumLength
            Ending = Ending & "0"
        Next
        ' Lower-casing lets DEG, Deg and similar spellings match the suffix checks below.
        StringInOut = LCase(StringInOut)
        If Strings.Right(StringInOut, 1) = "d" Then
            StringInOut = StringInOut + "eg"
        End If
        If Strings.Right(StringInOut, 2) = "de" Then
            StringInOut = StringInOut + "g"
        End If
        If Strings.Right(StringInOut, 3) <> "deg" Then
            StringInOut = StringInOut & "deg"
        End If
        If Left(StringInOut, 2) = "-," Then
            StringInOut = "-0," + Strings.Right(StringInOut, Strings.Len(StringInOut) - 2)
        End If
        ' At least one character must come before the suffix, so "deg" on its own is not parsed.
        If Strings.Len(StringInOut) > 3 Then
            If Strings.Right(StringInOut, 3) = "deg" Then
                If IsNumeric(Strings.Left(StringInOut, Len(StringInOut) - 3)) Then
                    blnError = False
                    ' ciVal("1000,00") is tried under an error trap. If it raises an error, L0
                    ' sets blnError, Resume Next continues after the failing statement, and the
                    ' comma-to-dot branch is taken.
                    On Error GoTo L0
                    strtest = CStr(ciVal("1000,00"))
                    On Error GoTo 0
                    If blnError Then
                        For i = 1 To Strings.Len(StringInOut)
                            If Mid(StringInOut, i, 1) = "," Then
                                Mid(StringInOut, i, 1) = "."
                            End If
                        Next
                        i = 1
                    Else
                        ' ciVal turns the comma into a dot before calling Val, so this test
                        ' normally gives 1000 and takes this branch. Here, only a culture that
                        ' uses a comma, as DecimalSeparator reports, has its dots turned into
                        ' commas.
                        If 1000 = ciVal("1000,00") Then 'DECIMALSEPARATOR is the default.
                            If DecimalSeparator() = "." Then

                            Else ' The decimal separator is the comma.
                                For i = 1 To Strings.Len(StringInOut)
                                    If Mid(StringInOut, i, 1) = "." Then
                                        Mid(StringInOut, i, 1) = ","
                                    End If
                                Next
                                i = 1
                            End If
                        Else    'If DECIMALSEPARATOR is the comma.
                            For i = 1 To Strings.Len(StringInOut)
                                If Mid(StringInOut, i, 1) = "," Then
                                    Mid(StringInOut, i, 1) = "."
                                End If
                            Next
                            i = 1
                        End If
                    End If
                    ' ciVal swaps only the first comma and stops reading at the first space, so
                    ' "2,5" is read as 2.5 whichever branch ran above.
                    ExtractedValue = ciVal(Strings.Left(StringInOut, Strings.Len(StringInOut) - 3))
                    StringInOut = Format(ExtractedValue, Ending) + "deg"
                    Pass = True
                End If
            End If
        End If
        ' Exit Sub keeps normal flow from running into the error handler below.
        Exit Sub
L0:
        blnError = True
        Resume Next
    End Sub
    ''' <summary>
    ''' Evaluates one binary operation of the kind MT names. It splits StringInOut at the last
    ''' occurrence of that operator and parses each side with ExtractLinearValue, so each side may
    ''' carry its own unit and is converted to Length_Units. The two values are then combined, and
    ''' the result is written back with Length_Units appended. With Length_Units "mm" and Places 1,
    ''' "1in+10mm" gives 25.4 + 10 = 35.4 and the text "35.4mm". Pass is False when the operator is
    ''' absent or either side fails to parse.
    ''' </summary>
    Public Sub SimpleMathAdd(ByRef StringInOut As String, ByRef ExtractedValue As Double, _
                            ByVal Places As Short, _
                            ByVal Length_Units As String, _
                            ByRef Pass As Boolean, _
                            ByVal MT As MathType)
        'added pass to track whether input was successfully extracted
        'I need to use InstrRev to locate the last occurence of a math symbol. If there is more than one math symbol, then break it into two strings.
        ' At this time, I am ignoring all but the last math symbol.
        Dim strLHS As String
        Dim strRHS As String
        Dim LHS As Double
        Dim RHS As Double
        Dim sLocation As Short
        Select Case MT
            Case MathType.Plus
                ' InStrRev finds the last operator, so "a+b+c" splits into "a+b" and "c". The left
                ' part is split again when ExtractLinearValue finds its own plus.
                sLocation = InStrRev(StringInOut, "+", , vbBinaryCompare)
            Case MathType.Minus
                sLocation = (InStrRev(StringInOut, "-", , vbBinaryCompare))
            Case MathType.Multiply
                sLocation = (InStrRev(StringInOut, "*", , vbBinaryCompare))
            Case MathType.Divide
                sLocation = InStrRev(StringInOut, "/", , vbBinaryCompare)
        End Select
        If sLocation = 0 Then
            Pass = False
            Exit Sub
        End If
        ' For "2*3" with sLocation 2, the left part is "2" and the right part is "3"; the operator
        ' character itself is dropped.
        strLHS = Strings.Left(StringInOut, sLocation - 1)
        strRHS = Strings.Right(StringInOut, StringInOut.Length - sLocation)
        ExtractLinearValue(strLHS, LHS, Places, Length_Units, Pass)
        If Pass Then
            ExtractLinearValue(strRHS, RHS, Places, Length_Units, Pass)
        End If
        If Pass Then
            Select Case MT
                Case MathType.Plus
                    ExtractedValue = LHS + RHS
                Case MathType.Minus
                    ExtractedValue = LHS - RHS
                Case MathType.Multiply
                    ExtractedValue = LHS * RHS
                Case MathType.Divide
                    ' Dividing Doubles by zero does not raise an error here; a zero right side
                    ' gives infinity or NaN, and that value is then formatted.
                    ExtractedValue = LHS / RHS
            End Select
            Dim Ending As String
            Dim MaximumLength As Short
            Dim i As Short
            Ending = "###0."
            MaximumLength = Places
            For i = 1 To MaximumLength
                Ending = Ending & "0"
            Next
            StringInOut = Format(ExtractedValue, Ending & Length_Units)
        End If
    End Sub
    ''' <summary>
    ''' CStr uses the current culture, so 0.5 becomes "0.5" or "0,5", and the second character is
    ''' that culture's decimal separator.
    ''' </summary>
    Public Function DecimalSeparator() As String
        Return Mid$(CStr(0.5), 2, 1)
    End Function
    ''' <summary>
    ''' Parses a length such as "12.5", "3,2cm" or "1in+5mm", converts it to Length_Units, and
    ''' writes back a formatted number with Length_Units appended (metres are written "m ").
    ''' Expressions go to SimpleMathAdd first, checked in the order plus, minus, multiply, divide,
    ''' so in "2*3+1" the plus is split first. A bare number is taken as already in Length_Units.
    ''' Input that is Nothing returns at once with nothing changed, Pass included.
    ''' </summary>
    Public Sub ExtractLinearValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, _
                        ByVal Places As Short, _
                        ByVal Length_Units As String, _
                        ByRef Pass As Boolean)
        '--------- If Pass returns false then the strings could not be converted.
        '------------------ Length_Units should be "mm", "cm", "m " or "in" or "ft"
        Dim Ending As String
        Dim MaximumLength As Integer
        Dim i As Integer
        Dim strTest As String
        Dim blnError As Boolean
        If StringInOut Is Nothing Then
            Exit Sub
        End If
        ' A plus counts as an operator only when it is neither the first nor the last character,
        ' so a sign in "+5" and a trailing "5+" are not split.
        If InStr(StringInOut, "+", CompareMethod.Binary) > 1 And InStr(StringInOut, "+", CompareMethod.Binary) < StringInOut.Length Then
            SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Plus)
            Exit Sub
        End If
        ' Minus can also be a sign. The last minus must not be first or last, and either the first
        ' minus comes after position 1 or the character before the last minus is not * or /. So
        ' "-3-1" splits into "-3" and "1" (giving -4), while "-3*-2" fails this test and is
        ' handled as a multiply, giving 6.
        If InStrRev(StringInOut, "-", , CompareMethod.Binary) > 1 And InStrRev(StringInOut, "-", , CompareMethod.Binary) < StringInOut.Length AndAlso (InStr(StringInOut, "-", CompareMethod.Binary) > 1 Or InStr("*/", Mid(StringInOut, InStrRev(StringInOut, "-", , CompareMethod.Binary) - 1, 1)) = 0) Then
            SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Minus)
            Exit Sub
        End If
        If InStr(StringInOut, "*", CompareMethod.Binary) > 1 And InStr(StringInOut, "*", CompareMethod.Binary) < StringInOut.Length Then
            SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Multiply)
            Exit Sub
        End If
        If InStr(StringInOut, "/", CompareMethod.Binary) > 1 And InStr(StringInOut, "/", CompareMethod.Binary) < StringInOut.Length Then
            SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Divide)
            Exit Sub
        End If

        Ending = "###0."
        MaximumLength = Places
        For i = 1 To MaximumLength
            Ending = Ending & "0"
        Next
        StringInOut = LCase(StringInOut)
        If Left(StringInOut, 2) = "-," Then
            StringInOut = "-0," + Strings.Right(StringInOut, Strings.Len(StringInOut) - 2)
        End If
        ' Performs the same separator test as ExtractDegreeValue, but with Val. If it raises an
        ' error, L31 resumes at the next statement without setting blnError.
        On Error GoTo L31
        strTest = CStr(Val("1000,00"))
        On Error GoTo 0
        If blnError Then
            For i = 1 To Len(StringInOut)
                If Mid(StringInOut, i, 1) = "," Then
                    Mid(StringInOut, i, 1) = "."
                End If
            Next
            i = 1
        Else
            If 1000 = Val("1000,00") Then 'DECIMALSEPARATOR is the default.
                ' In a culture that uses a comma, dots become commas so that IsNumeric below
                ' accepts "2.5". The comma is turned back into a dot before Val reads the number.
                If DecimalSeparator() = "." Then

                Else ' The decimal separator is the comma.
                    For i = 1 To Strings.Len(StringInOut)
                        If Mid(StringInOut, i, 1) = "." Then
                            Mid(StringInOut, i, 1) = ","
                        End If
                    Next
                    i = 1
                End If
            Else    'If DECIMALSEPARATOR is the comma.
                For i = 1 To Len(StringInOut)
                    If Mid(StringInOut, i, 1) = "," Then
                        Mid(StringInOut, i, 1) = "."
                    End If
                Next
                i = 1
            End If
        End If
        ' A leading separator gets a zero, so ",5" becomes "0,5".
        If Left(StringInOut, 1) = "," Then
            StringInOut = "0" + StringInOut
        End If
        ' Applies the same fix to a negative value: "-,5" becomes "-0,5".
        If Left(StringInOut, 2) = "-," Then
            StringInOut = "-0" + Strings.Right(StringInOut, StringInOut.Length - 1)
        End If
        ' A single m unit is padded to "m " so it matches the two-character unit test below. "12m"
        ' becomes "12m ", while "12mm" and "12cm" are left as they are.
        If Strings.Right(StringInOut, 1) = "m" Then
            If Strings.Right(StringInOut, 2) <> "mm" Then
                If Strings.Right(StringInOut, 2) <> "cm" Then
                    StringInOut = StringInOut & " "
                End If
            End If
        End If
        ' Pass is set True here and cleared only on the failure paths below.
        Pass = True
        ' A bare number has no unit and is taken as already being in Length_Units.
        If IsNumeric(StringInOut) Then
            For i = 1 To Strings.Len(StringInOut)
                If Mid(StringInOut, i, 1) = "," Then
                    Mid(StringInOut, i, 1) = "."
                End If
            Next
            ExtractedValue = Val(StringInOut)
            StringInOut = Format(ExtractedValue, Ending + Length_Units)
        Else
            ' At least three characters are needed: one digit plus a two-character unit.
            If Strings.Len(StringInOut) > 2 Then
                If Left(StringInOut, 1) = "," Then
                    StringInOut = "0" + StringInOut
                End If
                If IsNumeric(Strings.Left(StringInOut, Len(StringInOut) - 2)) Then
                    Select Case Strings.Right(StringInOut, 2)
                        Case "mm"
                            ' This string assignment is overwritten by the conversion below when
                            ' Length_Units is one of the five listed. ciVal reads the whole text
                            ' and stops at the unit because Val stops at the first letter.
                            ' Example: "30cm" in "in" gives 30 / 2.54, about 11.81.
                            ExtractedValue = Strings.Left(StringInOut, Len(StringInOut) - 2)
                            Select Case Length_Units
                                Case "mm"
                                    ExtractedValue = ciVal(StringInOut)
                                Case "cm"
                                    ExtractedValue = ciVal(StringInOut) / 10
                                Case "m "
                                    ExtractedValue = ciVal(StringInOut) / 1000
                                Case "in"
                                    ExtractedValue = ciVal(StringInOut) / m254
                                Case "ft"
                                    ExtractedValue = ciVal(StringInOut) / (12 * m254)
                            End Select
                        Case "cm"
                            ExtractedValue = Strings.Left(StringInOut, Len(StringInOut) - 2)
                            Select Case Length_Units
                                Case "mm"
                                    ExtractedValue = ciVal(StringInOut) * 10
                                Case "cm"
                                    ExtractedValue = ciVal(StringInOut)
                                Case "m "
                                    ExtractedValue = ciVal(StringInOut) / 100
                                Case "in"
                                    ExtractedValue = ciVal(StringInOut) / 2.54
                                Case "ft"
                                    ExtractedValue = ciVal(StringInOut) / (12 * 2.54)
                            End Select
                        ' For "2m ", ciVal cuts the text at the space and reads 2; in inches that
                        ' is 2 / 0.0254, about 78.74.
                        Case "m "
                            ExtractedValue = Strings.Left(StringInOut, Len(StringInOut) - 2)
                            Select Case Length_Units
                                Case "mm"
                                    ExtractedValue = ciVal(StringInOut) * 1000
                                Case "cm"
                                    ExtractedValue = ciVal(StringInOut) * 100
                                Case "m "
                                    ExtractedValue = ciVal(StringInOut)
                                Case "in"
                                    ExtractedValue = ciVal(StringInOut) / m0254
                                Case "ft"
                                    ExtractedValue = ciVal(StringInOut) / (12 * m0254)
                            End Select
                        Case "in"
                            ExtractedValue = ciVal(StringInOut)
                            Select Case Length_Units
                                Case "mm"
                                    ExtractedValue = ciVal(StringInOut) * m254
                                Case "cm"
                                    ExtractedValue = ciVal(StringInOut) * 2.54
                                Case "m "
                                    ExtractedValue = ciVal(StringInOut) * m0254
                                Case "in"
                                    ExtractedValue = ciVal(StringInOut) / 1
                                Case "ft"
                                    ExtractedValue = ciVal(StringInOut) / 12
                            End Select
                        ' Example: "1.5ft" in mm is 1.5 * 12 * 25.4 = 457.2.
                        Case "ft"
                            ExtractedValue = ciVal(StringInOut)
                            Select Case Length_Units
                                Case "mm"
                                    ExtractedValue = ciVal(StringInOut) * (12 * m254)
                                Case "cm"
                                    ExtractedValue = ciVal(StringInOut) * (12 * 2.54)
                                Case "m "
                                    ExtractedValue = ciVal(StringInOut) * (12 * m0254)
                                Case "in"
                                    ExtractedValue = ciVal(StringInOut) * 12
                                Case "ft"
                                    ExtractedValue = ciVal(StringInOut)
                            End Select
                        ' Any other two-character ending keeps the numeric part as it is, with no
                        ' unit conversion, and Pass stays True.
                        Case Else
                            ExtractedValue = Strings.Left(StringInOut, Len(StringInOut) - 2)
                    End Select
                    StringInOut = Format(ExtractedValue, Ending + Length_Units)
                Else
                    Pass = False
                End If
            Else    'String is too short.
                Pass = False
            End If    'Enough characters to check.
        End If      'Otherwise try extraction
        Exit Sub
' Error handler for the separator test; it only resumes, so blnError keeps its current value.
L31:
        Resume Next
    End Sub
    ''' <summary>
    ''' Reads a number without regard to culture. Everything from the first space on is dropped, the
    ''' first comma becomes a dot, and Val reads up to the first character it cannot use. "12,5 mm"
    ''' gives 12.5 and "3.2cm" gives 3.2. Only the first comma is swapped, so "1,000,5" reads as 1.
    ''' </summary>
    Public Function ciVal(ByVal strText As Object) As Double
        Dim Temp As String
        Dim myPos As Long
        Temp = strText
        myPos = InStr(Temp, " ")
        If myPos > 0 Then
            Temp = Left(strText, myPos - 1)
        End If
        myPos = InStr(Temp, ",")
        If myPos > 0 Then
            Mid(Temp, myPos, 1) = "."
            ciVal = Val(Temp)
        Else
            ciVal = Val(Temp)
        End If
    End Function
    ''' <summary>
    ''' myObj is late bound and must expose an inch member. When inch is 1, values go from
    ''' millimetres to inches (/25.4, so a 10 mm bore becomes about 0.3937 in). Otherwise they
    ''' go from inches to millimetres (x25.4). Calling twice without flipping inch applies the same
    ''' factor twice.
    ''' </summary>
    Public Sub SwitchPartScale(ByVal myObj As Object)
        Dim myScale As Double
        If myObj.inch = 1 Then
            myScale = 1 / m254
        Else
            myScale = m254
        End If
        If TypeOf (myObj) Is Spur Then
        ElseIf TypeOf (myObj) Is BeltPulley Then
        ElseIf TypeOf (myObj) Is Sprocket Then
            Dim mySprocket As Sprocket = myObj
        ElseIf TypeOf (myObj) Is GearBelt Then
            Dim myGearBelt As GearBelt = myObj
        ElseIf TypeOf (myObj) Is WormGearSet Then
        ElseIf TypeOf (myObj) Is Bevel Then
        ElseIf TypeOf (myObj) Is SplineInternal Then
        ElseIf TypeOf (myObj) Is SplineExternal Then
        ElseIf TypeOf (myObj) Is Options Then
            myObj.dblDefaultBoreSize = myObj.dblDefaultBoreSize * myScale
        ElseIf TypeOf (myObj) Is PlanetCarrier Then
            Dim myPC As PlanetCarrier = myObj
            ' Only the carrier's outer diameter and thickness are rescaled; a 100 mm outer
            ' diameter becomes about 3.937 in when inch is 1.
            myPC.dblCarrierOD = myPC.dblCarrierOD * myScale
            myPC.dblCarrierThickness = myPC.dblCarrierThickness * myScale
        End If
    End Sub
    ''' <summary>
    ''' Classifies whatever is selected in the property grid reached through
    ''' Startup.objDraviRix.grdData. The branches are tested in order and the first match wins.
    ''' Nothing fails every TypeOf test, so an empty selection returns Other.
    ''' </summary>
    Public Function ComponentActive() As ComponentActiveType
        Dim myObj As Object = Startup.objDraviRix.grdData.SelectedObject
        ' Or, not OrElse, so every TypeOf test runs; each is only a type check and changes
        ' nothing.
        If TypeOf (myObj) Is Spur Or TypeOf (myObj) Is BeltPulley Or _
                    TypeOf (myObj) Is Bevel Or TypeOf (myObj) Is WormGearSet Or TypeOf (myObj) Is Sprocket Or _
                    TypeOf (myObj) Is GearBelt Or TypeOf (myObj) Is SplineExternal Or TypeOf (myObj) Is SplineInternal Or _
                    TypeOf (myObj) Is PlanetCarrier Or TypeOf (myObj) Is ACMEScrewThreadSet Or TypeOf (myObj) Is CycloidalSet Or _
                    TypeOf (myObj) Is Elliptical Then
            Return ComponentActiveType.ComponentActive
        ElseIf TypeOf (myObj) Is Options Then
            Return ComponentActiveType.Options
        ElseIf TypeOf (myObj) Is Registration Then
            Return ComponentActiveType.Registration
        ElseIf TypeOf (myObj) Is AnnotationBeltPulley Or TypeOf (myObj) Is AnnotationBevel Or _
                    TypeOf (myObj) Is AnnotationGearBelt Or TypeOf (myObj) Is AnnotationSplineExternal Or _
                    TypeOf (myObj) Is AnnotationSplineInternal Or TypeOf (myObj) Is AnnotationSprocket Or _
                    TypeOf (myObj) Is AnnotationSpur Or TypeOf (myObj) Is AnnotationWorm Or TypeOf (myObj) Is AnnotationCycloidal Then
            Return ComponentActiveType.AnnotationSelectorActive
        ElseIf TypeOf (myObj) Is AssyPosition Then
            Return ComponentActiveType.AssyPosition
        ElseIf TypeOf (myObj) Is AssemblyGTX Then
            Return ComponentActiveType.Assembly
        Else
            Return ComponentActiveType.Other
        End If
    End Function
    ''' <summary>
    ''' Reads the option on every call, so a change to the setting applies to the next piece of
    ''' annotation text without any other step.
    ''' </summary>
    Public Function CadCase(ByVal strIN As String) As String
        If objOptions.Display_Annotations_in_Upper_Case Then
            Return UCase(strIN)
        Else
            Return strIN
        End If
    End Function
End Module
End Namespace
