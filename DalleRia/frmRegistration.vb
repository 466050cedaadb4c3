Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Globalization

''' <summary>
''' Decides whether the application may run, either through a registration bitmap whose pixels are
''' slightly raised above a reference image chosen by the major version, or through a typed trial
''' code tied to a serial number. LoadRegistration restores the SOAP-serialized objRegistration from
''' My Documents and loads the bitmap. It then reads the registration type, email and company by
''' subtracting reference pixels from registration pixels. OK_to_Run compares the serial encoded in
''' the image with the generated one, and otherwise takes the trial path, which checks a stored day
''' stamp and an expiration date rebuilt from the code and serial digits. Handlers change
''' objRegistration and then call SaveRegistration, usually before reloading, rechecking or closing.
''' File names, the data file and the reference picture all depend on the major version number.
''' </summary>
Public Class frmRegistration

    ''' <summary>
    ''' Selects which color channel of each pixel carries data when DecodeText and
    ''' DecodeSerialNumber subtract the reference image from the registration image.
    ''' </summary>
    Enum eLayer
        Blue
        Green
        Red
    End Enum

    ''' <summary>
    ''' Flat_Horizontal and Flat_Vertical are handled only by DecodeSerialNumber, which sums blocks
    ''' of pixels. Horizontal and Vertical are handled only by DecodeText, which reads one character
    ''' per pixel pair. Any other pairing yields an empty result.
    ''' </summary>
    Enum eOrientation
        Flat_Horizontal
        Flat_Vertical
        Horizontal
        Vertical
    End Enum

    Enum eCodedType
        CompanyName
        Email
        SerialNumber
        RegType
    End Enum

    'Reg type
    Enum eRegType6
        ''' <summary>
        ''' Member names are six characters each and are matched by Enum.Parse against the text
        ''' decoded from the registration-type area in LoadRegistration. Renaming a member stops
        ''' images carrying the old name from being recognized.
        ''' </summary>
        INVENT
        AINETH
        AISNEA
        AICOMP
        AI_PRO
        AISPRO
        AINPRO
        AICPRO
    End Enum

    ''' <summary>
    ''' Holds the most recent screen capture of this form. CaptureForm1 disposes the previous bitmap
    ''' before replacing it, and both clipboard buttons copy this one.
    ''' </summary>
    Private m_Image As Bitmap
    ''' <summary>
    ''' Days remaining on a valid trial code. OK_to_Run sets it to -99 until the range test passes,
    ''' and btn10Day_Click shows it in its prompt.
    ''' </summary>
    Private m_intDaysLeft As Int16
    ''' <summary>
    ''' Scrambled day stamp written by SetHiddenDate and unpacked by GetHiddendate. Its digits sit
    ''' at fixed character positions 9, 13, 17, 21 and 25, so the two methods must change together.
    ''' </summary>
    Private m_strRecycleCost As String
    ''' <summary>
    ''' Supplies position, channel, orientation and length for each coded region. The .p*, .l*, .o*
    ''' and .i* members are passed straight into DecodeText or DecodeSerialNumber as coordinates,
    ''' layer, orientation and maximum length.
    ''' </summary>
    Public myArea As New CodedArea

    ''' <summary>
    ''' Decodes the email region and writes the result both to objRegistration and to the email text
    ''' box. A failed decode puts the error text "Bad decode 13695." into both.
    ''' </summary>
    Private Sub GetEmailTextFromPicture()
        With myArea
            Dim strRegFieldEmail As String = DecodeText(.pEM.X, .pEM.Y, .lEM, .oEM, .iEM)
            objRegistration.Email = strRegFieldEmail
            txtEmailAddress.Text = strRegFieldEmail
        End With
    End Sub

    ''' <summary>
    ''' Works like GetEmailTextFromPicture for the company-name region, writing to Company_Name and
    ''' to the company text box.
    ''' </summary>
    Private Sub GetCompanyNameFromPicture()
        With myArea
            Dim strRegFieldCompanyName As String = DecodeText(.pCN.X, .pCN.Y, .lCN, .oCN, .iCN)
            objRegistration.Company_Name = strRegFieldCompanyName
            txtComanyName.Text = strRegFieldCompanyName
        End With
    End Sub

    ''' <summary>
    ''' Returns True when the serial encoded in the registration image agrees with the text in
    ''' txtGeneratedSerialNumber. OK_to_Run, the form load and the serial-type handler all use it to
    ''' decide whether full registration is active.
    ''' </summary>
    Private Function SerialNumberMatch() As Boolean
        With myArea
            'NOTE: BEST TO GET II MATCH WHAT IS GENERATED FOR THE INVENTOR APPLICATION 
            'JUST USE THE LAST 16 CHARCTERS, CUT OUT THE FIRST 9.  YOU ONLY NEED 16
            Dim DecodedSerialNumber As String = Microsoft.VisualBasic.Left(DecodeSerialNumber(.pSN.X, .pSN.Y, .lSN, .oSN), 16)
            ' Spaces are stripped from the displayed serial before comparing, so a serial shown
            ' with spacing still matches a decoded run of digits. Left above keeps at most 16
            ' characters, so even the 17-character error text from DecodeSerialNumber is cut to 16
            ' and compared like a serial.
            If DecodedSerialNumber = Replace(txtGeneratedSerialNumber.Text, " ", "") Then
                Return True
            End If
            'IF NOT a match, then convert ---- to 0000
            'EX: 6488-2674-6226-3203
            'convert to 64880000267400006226320300000
            Dim strLookForThis As String = ""
            ' The second comparison differs from the first only by turning dashes into zeros, with
            ' four extra zeros appended when the decode filled all 16 characters.
            If DecodedSerialNumber.Length = 16 Then
                strLookForThis = Replace(txtGeneratedSerialNumber.Text, "-", "0") + "0000"
            Else
                strLookForThis = Replace(txtGeneratedSerialNumber.Text, "-", "0")
            End If
            If DecodedSerialNumber = strLookForThis Then
                Return True
            End If
        End With
        Return False
    End Function

    Private Sub SetCADGroupBoxText()
    End Sub

    ''' <summary>
    ''' Rebuilds a date string from the last nine characters of a 19-character trial code and
    ''' serial. Each output digit is a code letter's offset from "A" minus one serial digit, placed
    ''' in the order of the current culture's short date pattern. Returns "" when either input is
    ''' not 19 characters, and "Invalid Date Format" when the pattern matches none of the layouts
    ''' below.
    ''' </summary>
    Public Function ExtractExpirationDate(RegCode As String, Serial As String) As String
        Dim expirationDate As String

        If RegCode.Length = 19 Then
            ' Only characters 1–4 and 6–9 of each nine-character tail are read below; position 5
            ' and index 0 of both arrays stay unused.
            RegCode = Microsoft.VisualBasic.Right(RegCode, 9)
        Else
            Return ""
        End If
        If Serial.Length = 19 Then
            Serial = Microsoft.VisualBasic.Right(Serial, 9)
        Else
            Return ""
        End If

        Dim Reg(9) As Integer  'Create 10 digits, starting at 0
        Dim Ser(9) As Integer

        ' Letters map to 0..25 by subtracting 65, the code of "A"; for example "H" (72) gives 7.
        Reg(1) = Asc(Mid(RegCode, 1, 1)) - 65
        Reg(2) = Asc(Mid(RegCode, 2, 1)) - 65
        Reg(3) = Asc(Mid(RegCode, 3, 1)) - 65
        Reg(4) = Asc(Mid(RegCode, 4, 1)) - 65
        Reg(6) = Asc(Mid(RegCode, 6, 1)) - 65
        Reg(7) = Asc(Mid(RegCode, 7, 1)) - 65
        Reg(8) = Asc(Mid(RegCode, 8, 1)) - 65
        Reg(9) = Asc(Mid(RegCode, 9, 1)) - 65

        ' Val turns each serial character into its digit value, and a non-digit character gives 0.
        Ser(1) = Val(Mid(Serial, 1, 1))
        Ser(2) = Val(Mid(Serial, 2, 1))
        Ser(3) = Val(Mid(Serial, 3, 1))
        Ser(4) = Val(Mid(Serial, 4, 1))
        Ser(6) = Val(Mid(Serial, 6, 1))
        Ser(7) = Val(Mid(Serial, 7, 1))
        Ser(8) = Val(Mid(Serial, 8, 1))
        Ser(9) = Val(Mid(Serial, 9, 1))

        'Get the current date format, then decompose the settings date
        Dim strDateFormat As String = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern  'in XP, this reads mm-dd-yyyy

        ' Mid used as a statement replaces characters inside an existing string and never
        ' lengthens it, so the ten spaces give positions 1–10 a slot to overwrite.
        expirationDate = "          "   'Enough space is needed at least temporarily

        'mm-dd-yyyy or this variations
        If (UCase(Mid(strDateFormat, 1, 2) = "MM") And UCase(Mid(strDateFormat, 4, 2)) = "DD" And
        (UCase(Mid(strDateFormat, 7, 4)) = "YYYY" Or UCase(Mid(strDateFormat, 7, 2) = "YY"))) Then
            ' Each digit is Chr(letter offset − serial digit + 48), and 48 is the code of "0":
            ' code letter "H" (7) with serial digit 3 gives Chr(52), which is "4". The pairs (8,9)
            ' and (4,6) always form the month, (2,1) and (9,7) the day, and (7,3), (3,2), (1,4),
            ' (6,8) the four year digits. The branches below only move these pairs around.
            Mid(expirationDate, 1, 1) = Chr(Reg(8) - Ser(9) + 48)
            Mid(expirationDate, 2, 1) = Chr(Reg(4) - Ser(6) + 48)
            Mid(expirationDate, 3, 1) = "-"
            Mid(expirationDate, 4, 1) = Chr(Reg(2) - Ser(1) + 48)
            Mid(expirationDate, 5, 1) = Chr(Reg(9) - Ser(7) + 48)
            Mid(expirationDate, 6, 1) = "-"
            Mid(expirationDate, 7, 1) = Chr(Reg(7) - Ser(3) + 48)
            Mid(expirationDate, 8, 1) = Chr(Reg(3) - Ser(2) + 48)
            Mid(expirationDate, 9, 1) = Chr(Reg(1) - Ser(4) + 48)
            Mid(expirationDate, 10, 1) = Chr(Reg(6) - Ser(8) + 48)

            'dd-mm-yyyy or this variations
        ElseIf UCase(Mid(strDateFormat, 1, 2)) = "DD" And UCase(Mid(strDateFormat, 4, 2)) = "MM" And
        (UCase(Mid(strDateFormat, 7, 4) = "YYYY") Or UCase(Mid(strDateFormat, 7, 2)) = "YY") Then
            ' Day-first layouts put the day pair at positions 1–2 and the month pair at 4–5,
            ' keeping the same digit sources as the month-first branch.
            Mid(expirationDate, 4, 1) = Chr(Reg(8) - Ser(9) + 48)
            Mid(expirationDate, 5, 1) = Chr(Reg(4) - Ser(6) + 48)
            Mid(expirationDate, 3, 1) = "-"
            Mid(expirationDate, 1, 1) = Chr(Reg(2) - Ser(1) + 48)
            Mid(expirationDate, 2, 1) = Chr(Reg(9) - Ser(7) + 48)
            Mid(expirationDate, 6, 1) = "-"
            Mid(expirationDate, 7, 1) = Chr(Reg(7) - Ser(3) + 48)
            Mid(expirationDate, 8, 1) = Chr(Reg(3) - Ser(2) + 48)
            Mid(expirationDate, 9, 1) = Chr(Reg(1) - Ser(4) + 48)
            Mid(expirationDate, 10, 1) = Chr(Reg(6) - Ser(8) + 48)

            'd-m-year
        ElseIf UCase(Mid(strDateFormat, 1, 1)) = "D" And UCase(Mid(strDateFormat, 3, 1)) = "M" And
        (UCase(Mid(strDateFormat, 5, 4) = "YYYY") Or UCase(Mid(strDateFormat, 5, 2)) = "YY") Then
            ' Patterns with a single-letter day or month still receive two-digit fields, so the
            ' output is always ten characters in the dd-mm-yyyy shape whatever the pattern's own
            ' field widths.
            Mid(expirationDate, 4, 1) = Chr(Reg(8) - Ser(9) + 48)
            Mid(expirationDate, 5, 1) = Chr(Reg(4) - Ser(6) + 48)
            Mid(expirationDate, 3, 1) = "-"
            Mid(expirationDate, 1, 1) = Chr(Reg(2) - Ser(1) + 48)
            Mid(expirationDate, 2, 1) = Chr(Reg(9) - Ser(7) + 48)
            Mid(expirationDate, 6, 1) = "-"
            Mid(expirationDate, 7, 1) = Chr(Reg(7) - Ser(3) + 48)
            Mid(expirationDate, 8, 1) = Chr(Reg(3) - Ser(2) + 48)
            Mid(expirationDate, 9, 1) = Chr(Reg(1) - Ser(4) + 48)
            Mid(expirationDate, 10, 1) = Chr(Reg(6) - Ser(8) + 48)

            'd-mm-year
        ElseIf UCase(Mid(strDateFormat, 1, 1)) = "D" And UCase(Mid(strDateFormat, 3, 2)) = "MM" And
        (UCase(Mid(strDateFormat, 6, 4) = "YYYY") Or UCase(Mid(strDateFormat, 6, 2)) = "YY") Then
            ' Same placement as the other day-first branches; only the pattern test differs.
            Mid(expirationDate, 4, 1) = Chr(Reg(8) - Ser(9) + 48)
            Mid(expirationDate, 5, 1) = Chr(Reg(4) - Ser(6) + 48)
            Mid(expirationDate, 3, 1) = "-"
            Mid(expirationDate, 1, 1) = Chr(Reg(2) - Ser(1) + 48)
            Mid(expirationDate, 2, 1) = Chr(Reg(9) - Ser(7) + 48)
            Mid(expirationDate, 6, 1) = "-"
            Mid(expirationDate, 7, 1) = Chr(Reg(7) - Ser(3) + 48)
            Mid(expirationDate, 8, 1) = Chr(Reg(3) - Ser(2) + 48)
            Mid(expirationDate, 9, 1) = Chr(Reg(1) - Ser(4) + 48)
            Mid(expirationDate, 10, 1) = Chr(Reg(6) - Ser(8) + 48)

            'm-d-year
        ElseIf UCase(Mid(strDateFormat, 1, 1)) = "M" And UCase(Mid(strDateFormat, 3, 1)) = "D" And
        (UCase(Mid(strDateFormat, 5, 4) = "YYYY") Or UCase(Mid(strDateFormat, 5, 2)) = "YY") Then
            ' Month-first patterns with single-letter fields reuse the mm-dd-yyyy placement.
            Mid(expirationDate, 1, 1) = Chr(Reg(8) - Ser(9) + 48)
            Mid(expirationDate, 2, 1) = Chr(Reg(4) - Ser(6) + 48)
            Mid(expirationDate, 3, 1) = "-"
            Mid(expirationDate, 4, 1) = Chr(Reg(2) - Ser(1) + 48)
            Mid(expirationDate, 5, 1) = Chr(Reg(9) - Ser(7) + 48)
            Mid(expirationDate, 6, 1) = "-"
            Mid(expirationDate, 7, 1) = Chr(Reg(7) - Ser(3) + 48)
            Mid(expirationDate, 8, 1) = Chr(Reg(3) - Ser(2) + 48)
            Mid(expirationDate, 9, 1) = Chr(Reg(1) - Ser(4) + 48)
            Mid(expirationDate, 10, 1) = Chr(Reg(6) - Ser(8) + 48)

            'm-dd-year
        ElseIf UCase(Mid(strDateFormat, 1, 1)) = "M" And UCase(Mid(strDateFormat, 3, 2)) = "DD" And
        (UCase(Mid(strDateFormat, 6, 4) = "YYYY") Or UCase(Mid(strDateFormat, 6, 2)) = "YY") Then
            Mid(expirationDate, 1, 1) = Chr(Reg(8) - Ser(9) + 48)
            Mid(expirationDate, 2, 1) = Chr(Reg(4) - Ser(6) + 48)
            Mid(expirationDate, 3, 1) = "-"
            Mid(expirationDate, 4, 1) = Chr(Reg(2) - Ser(1) + 48)
            Mid(expirationDate, 5, 1) = Chr(Reg(9) - Ser(7) + 48)
            Mid(expirationDate, 6, 1) = "-"
            Mid(expirationDate, 7, 1) = Chr(Reg(7) - Ser(3) + 48)
            Mid(expirationDate, 8, 1) = Chr(Reg(3) - Ser(2) + 48)
            Mid(expirationDate, 9, 1) = Chr(Reg(1) - Ser(4) + 48)
            Mid(expirationDate, 10, 1) = Chr(Reg(6) - Ser(8) + 48)

            'YY-MM-DD
        ElseIf UCase(Mid(strDateFormat, 1, 2)) = "YY" And UCase(Mid(strDateFormat, 4, 2)) = "MM" And UCase(Mid(strDateFormat, 7, 2)) = "DD" Then
            ' Year-first layouts write the four year digits first, then month and day. This gives
            ' yyyy-mm-dd even when the pattern starts with only two Y characters.
            Mid(expirationDate, 1, 1) = Chr(Reg(7) - Ser(3) + 48)
            Mid(expirationDate, 2, 1) = Chr(Reg(3) - Ser(2) + 48)
            Mid(expirationDate, 3, 1) = Chr(Reg(1) - Ser(4) + 48)
            Mid(expirationDate, 4, 1) = Chr(Reg(6) - Ser(8) + 48)
            Mid(expirationDate, 5, 1) = "-"
            Mid(expirationDate, 6, 1) = Chr(Reg(8) - Ser(9) + 48)
            Mid(expirationDate, 7, 1) = Chr(Reg(4) - Ser(6) + 48)
            Mid(expirationDate, 8, 1) = "-"
            Mid(expirationDate, 9, 1) = Chr(Reg(2) - Ser(1) + 48)
            Mid(expirationDate, 10, 1) = Chr(Reg(9) - Ser(7) + 48)
            ' yyyy-mm-dd
        ElseIf UCase(Mid(strDateFormat, 1, 4)) = "YYYY" And UCase(Mid(strDateFormat, 6, 2)) = "MM" And UCase(Mid(strDateFormat, 9, 2)) = "DD" Then
            Mid(expirationDate, 1, 1) = Chr(Reg(7) - Ser(3) + 48)
            Mid(expirationDate, 2, 1) = Chr(Reg(3) - Ser(2) + 48)
            Mid(expirationDate, 3, 1) = Chr(Reg(1) - Ser(4) + 48)
            Mid(expirationDate, 4, 1) = Chr(Reg(6) - Ser(8) + 48)
            Mid(expirationDate, 5, 1) = "-"
            Mid(expirationDate, 6, 1) = Chr(Reg(8) - Ser(9) + 48)
            Mid(expirationDate, 7, 1) = Chr(Reg(4) - Ser(6) + 48)
            Mid(expirationDate, 8, 1) = "-"
            Mid(expirationDate, 9, 1) = Chr(Reg(2) - Ser(1) + 48)
            Mid(expirationDate, 10, 1) = Chr(Reg(9) - Ser(7) + 48)
            'dd-mmm-yyyy
        ElseIf UCase(Mid(strDateFormat, 1, 2)) = "DD" And UCase(Mid(strDateFormat, 4, 3)) = "MMM" And
        (UCase(Mid(strDateFormat, 8, 4) = "YYYY") Or UCase(Mid(strDateFormat, 8, 2)) = "YY") Then
            ' A pattern with a three-letter month still gets a numeric month here, so the text
            ' handed to Convert.ToDateTime holds only digits and dashes.
            Mid(expirationDate, 4, 1) = Chr(Reg(8) - Ser(9) + 48)
            Mid(expirationDate, 5, 1) = Chr(Reg(4) - Ser(6) + 48)
            Mid(expirationDate, 3, 1) = "-"
            Mid(expirationDate, 1, 1) = Chr(Reg(2) - Ser(1) + 48)
            Mid(expirationDate, 2, 1) = Chr(Reg(9) - Ser(7) + 48)
            Mid(expirationDate, 6, 1) = "-"
            Mid(expirationDate, 7, 1) = Chr(Reg(7) - Ser(3) + 48)
            Mid(expirationDate, 8, 1) = Chr(Reg(3) - Ser(2) + 48)
            Mid(expirationDate, 9, 1) = Chr(Reg(1) - Ser(4) + 48)
            Mid(expirationDate, 10, 1) = Chr(Reg(6) - Ser(8) + 48)
            'YYYY-M-D
        ElseIf UCase(Mid(strDateFormat, 1, 4)) = "YYYY" And UCase(Mid(strDateFormat, 5, 1)) = "M" And UCase(Mid(strDateFormat, 7, 1)) = "D" Then
            ' Only positions 5 and 7 of the pattern are tested for M and D here, after a
            ' four-letter year.
            Mid(expirationDate, 1, 1) = Chr(Reg(7) - Ser(3) + 48)
            Mid(expirationDate, 2, 1) = Chr(Reg(3) - Ser(2) + 48)
            Mid(expirationDate, 3, 1) = Chr(Reg(1) - Ser(4) + 48)
            Mid(expirationDate, 4, 1) = Chr(Reg(6) - Ser(8) + 48)
            Mid(expirationDate, 5, 1) = "-"
            Mid(expirationDate, 6, 1) = Chr(Reg(8) - Ser(9) + 48)
            Mid(expirationDate, 7, 1) = Chr(Reg(4) - Ser(6) + 48)
            Mid(expirationDate, 8, 1) = "-"
            Mid(expirationDate, 9, 1) = Chr(Reg(2) - Ser(1) + 48)
            Mid(expirationDate, 10, 1) = Chr(Reg(9) - Ser(7) + 48)
        Else
            ' Any pattern not matched above ends here, and OK_to_Run treats this exact text as a
            ' failure.
            expirationDate = "Invalid Date Format"
        End If
        expirationDate = expirationDate
        Return expirationDate
    End Function

    ''' <summary>
    ''' Reassembles the seven-digit year-and-day number stored by SetHiddenDate, or returns 0 when
    ''' m_strRecycleCost is empty.
    ''' </summary>
    Function GetHiddendate() As Integer
        ' The leading "20" is fixed because SetHiddenDate keeps only the last five digits;
        ' positions 3–7 are overwritten below.
        Dim strReCycleCostCopy As String = "2000000"

        'get date from filed C
        Dim dateValue As String = m_strRecycleCost
        If dateValue <> "" Then
            ' Reading positions 21, 13, 9, 25, 17 in that order undoes SetHiddenDate's placement.
            ' If the stored digits are d1..d5, position 21 holds d1, 13 holds d2, 9 holds d3, 25
            ' holds d4 and 17 holds d5, so the rebuilt text is "20" followed by d1 d2 d3 d4 d5.
            Mid(strReCycleCostCopy, 3, 1) = Mid(dateValue, 21, 1)
            Mid(strReCycleCostCopy, 4, 1) = Mid(dateValue, 13, 1)
            Mid(strReCycleCostCopy, 5, 1) = Mid(dateValue, 9, 1)
            Mid(strReCycleCostCopy, 6, 1) = Mid(dateValue, 25, 1)
            Mid(strReCycleCostCopy, 7, 1) = Mid(dateValue, 17, 1)
            GetHiddendate = Convert.ToSingle(strReCycleCostCopy)
        Else
            GetHiddendate = 0
        End If
    End Function
    '-----Hidden date file c
    Public Function SetHiddenDate(SetDate As Date) As Boolean

        ' The scrambler text is a fixed carrier; only characters 9, 13, 17, 21 and 25 are
        ' replaced, so its length must stay at least 25.
        Dim strScrambler As String = "ljdou7-78 25t a92 2-0 26q 28b"
        ' Year times 1000 plus day of year leaves the day (1–366) in the last three digits, so a
        ' later day always gives a larger number.
        Dim strcopy As String = ((SetDate.Year * 1000) + SetDate.DayOfYear).ToString

        ' For a four-digit year the value has seven digits, and Right keeps five: the last two
        ' year digits and the three-digit day.
        If Len(strcopy) > 5 Then
            strcopy = Microsoft.VisualBasic.Right(strcopy, 5)
            Mid(strScrambler, 9, 1) = Mid(strcopy, 3, 1)
            Mid(strScrambler, 13, 1) = Mid(strcopy, 2, 1)
            Mid(strScrambler, 17, 1) = Mid(strcopy, 5, 1)
            Mid(strScrambler, 21, 1) = Mid(strcopy, 1, 1)
            Mid(strScrambler, 25, 1) = Mid(strcopy, 4, 1)
        End If

        'set date to field C
        m_strRecycleCost = strScrambler

        Return False
    End Function

    ''' <summary>
    ''' Decides whether the application may start. It tries the full-registration path through the
    ''' registration image first, then the trial path through the typed code, and colors controls to
    ''' show which check failed. It returns True only at those two success points.
    ''' </summary>
    Function OK_to_Run() As Boolean

        ' The stored folder, or My Documents, is preferred; the Common Documents copy is used only
        ' when the first location has no image.
        If RegImagePresent() Or RegImagePresentAlternative() Then
            If RegImagePresent() Then
                ' Loading is skipped when a picture is already shown, so an image placed by
                ' LoadRegistration or by a drop is not reread from disk.
                If picRegistrationImage.Image Is Nothing Then
                    LoadRegImage()
                End If
            Else
                If picRegistrationImage.Image Is Nothing Then
                    LoadRegImageAlternative()
                End If
            End If
            ' These decodes run before the serial check, so the text boxes and objRegistration
            ' show email and company even when the serial does not match.
            GetEmailTextFromPicture() 'Populate the text in the reg picture
            GetCompanyNameFromPicture() 'Populate the text in the reg picture
            'Check Serial Number
            If SerialNumberMatch() And objRegistration.License_Accepted = True Then
                'Show trial disabled
                boxTrialRegistration.Enabled = False
                btn10Day.Text = "Full Registration Active"
                cboSerialNumberType.Enabled = False
                btnAcceptLicense.BackColor = SystemColors.Control
                SetCADGroupBoxText()
                Return True
            Else
                'Serial number does not match - for all 
                If SerialNumberMatch() = False Then
                    ' Yellow marks the serial box when the image's serial differs. When the serial
                    ' matches, only license acceptance is missing, and the accept button is
                    ' highlighted instead.
                    txtGeneratedSerialNumber.BackColor = Color.Yellow
                Else
                    txtGeneratedSerialNumber.BackColor = SystemColors.Control
                End If
                If SerialNumberMatch() And objRegistration.License_Accepted = False Then
                    btnAcceptLicense.BackColor = Color.Yellow
                    btnAcceptLicense.Enabled = True
                End If
            End If
        End If

        'Check for a true false response from the reg object then return true
        If objRegistration.RegDemoSerialMatch(txt10DaySerialNumber.Text, txt10DayCode.Text) Then
            ' A code already marked as killed is reported as expired without reading any dates.
            If objRegistration.Killed Then
                objRegistration.Registration_Code = "EXPIRED: Code 6913"
                Return False
            Else
                'Set a hidden date so the 10 day code cannot be run after it expires
                Dim datevalue As Long = (Date.Now.Year * 1000) + Date.Now.DayOfYear
                'Check if a hidden date is present, if it is later than the current date - KILL it.
                Dim HiddenDate As Long = objRegistration.GetHiddendate
                ' The stored stamp uses the same year*1000+day scheme. A stamp later than today
                ' means the clock now reads earlier than on an earlier successful check, and the
                ' code is then marked killed.
                If HiddenDate > datevalue Then
                    objRegistration.KillUsage() 'set killstatus to true
                    objRegistration.Registration_Code = "EXPIRED: Code 6913"
                    Return False
                End If
                ' The stamp is refreshed and saved before the expiration test, so a run that later
                ' fails the date test still records today.
                objRegistration.SetHiddenDate(Date.Now)
                SaveRegistration()
                ' Argument order matters: the 10-day code is the first parameter and the serial
                ' the second.
                Dim strExpired As String = ExtractExpirationDate(txt10DayCode.Text, txt10DaySerialNumber.Text)
                ' An empty result means one of the inputs was not 19 characters, and the method
                ' falls through to return False.
                If strExpired <> "" Then ' If retrieving is not successful, exit
                    If strExpired = "Invalid Date Format" Then
                        Return False
                    End If
                    Dim dtExp As Date      'This is the Variable we will try to convert to Date
                    'Variables for reporting
                    Dim dtExpYear As Double
                    Dim DtTodayYEarAndDay As Integer
                    Dim dtDiff As Double
                    Try
                        ' Convert.ToDateTime parses with the current culture, which is why
                        ' ExtractExpirationDate arranges the digits to match the short date
                        ' pattern.
                        dtExp = Convert.ToDateTime(strExpired + " 00:00:00 AM")
                    Catch ex As Exception
                        strExpired = "Invalid Date Format code 2453."
                        Return False
                    End Try

                    'COMPARE DATES 
                    dtExpYear = dtExp.Year * 365 + dtExp.DayOfYear
                    ' Both sides use year*365 plus day of year. For a code expiring on day 5 of
                    ' next year, checked on day 360 of a 365-day year, this gives (Y+1)*365+5 −
                    ' (Y*365+360) = 10.
                    DtTodayYEarAndDay = (Date.Now.Year) * 365 + (Date.Now.DayOfYear)
                    dtDiff = (dtExpYear - DtTodayYEarAndDay)
                    ' -99 marks that no valid remaining-day count was found, until the range test
                    ' below passes.
                    m_intDaysLeft = -99
                    ' Only 1 to 34 remaining days count as valid. A difference of 0, a negative
                    ' value, or 35 or more is rejected, and the difference is shown on the button
                    ' instead.
                    If dtDiff > 0 And dtDiff < 35 Then
                        m_intDaysLeft = dtDiff
                        btn10Day.BackColor = Color.PaleGreen
                        SetCADGroupBoxText()
                        Return True
                    Else
                        btn10Day.BackColor = Color.LightYellow
                        btn10Day.Text = dtDiff.ToString + " days left"
                        Dim intPause As Integer
                        Dim RndNumber As New Random
                        ' A random value from 50 to 399 is passed to WAIT before the method
                        ' returns False.
                        intPause = CSng(RndNumber.Next(50, 400))
                        WAIT(intPause)
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Reads hidden text by comparing the registration image with the reference image for the
    ''' running major version, one character per pixel pair. For each position it takes the channel
    ''' difference at the start pixel and at its neighbor: the pixel below for Horizontal, the pixel
    ''' to the right for Vertical.
    ''' </summary>
    Public Function DecodeText(W As Int16, H As Int16, myLayer As eLayer, myOrientation As eOrientation, iTextLengthMax As Int16) As String
        Dim colVirgin, colRegistration As Color
        Dim strChar As String = ""
        Dim colExtracted1, colExtracted2 As Color
        Dim intExtractBlue As Int16
        Dim intExtractByte1, intExtractByte2 As Int16
        Dim imgSecurity As Bitmap
        ' The reference image depends on the major version. Any other number shows a message and
        ' leaves imgSecurity unset, so the pixel reads inside the Try fail and the error text is
        ' returned.
        Select Case My.Application.Info.Version.Major
            Case 2014
                imgSecurity = Me.picSecurityImage2014.Image
            Case 2015
                imgSecurity = Me.picSecurityImage2015.Image
            Case 2016
                imgSecurity = Me.picSecurityImage2016.Image
            Case 2017
                imgSecurity = Me.picSecurityImage2017.Image
            Case 2018
                imgSecurity = Me.picSecurityImage2018.Image
            Case 2019
                imgSecurity = Me.picSecurityImage2019.Image
            Case 2020
                imgSecurity = Me.picSecurityImage2020.Image
            Case 2021
                imgSecurity = Me.picSecurityImage2021.Image
            Case Else
                MessageBox.Show("Pic missing")
        End Select
        Dim imgRegistration As Bitmap = picRegistrationImage.Image

        Try
            Select Case myOrientation
                Case eOrientation.Horizontal
                    ' The loop covers iTextLengthMax pixels starting at W, so the result has at
                    ' most that many characters.
                    For X As Int16 = W To (W + iTextLengthMax) - 1
                        colVirgin = imgSecurity.GetPixel(X, H)
                        colRegistration = imgRegistration.GetPixel(X, H)
                        colExtracted1 = imgSecurity.GetPixel(X, H + 1)
                        colExtracted2 = imgRegistration.GetPixel(X, H + 1)

                        Select Case myLayer
                            Case eLayer.Blue
                                intExtractByte1 = colRegistration.B - colVirgin.B
                                intExtractByte2 = colExtracted2.B - colExtracted1.B
                            Case eLayer.Green
                                intExtractByte1 = colRegistration.G - colVirgin.G
                                intExtractByte2 = colExtracted2.G - colExtracted1.G
                            Case eLayer.Red
                                intExtractByte1 = colRegistration.R - colVirgin.R
                                intExtractByte2 = colExtracted2.R - colExtracted1.R
                        End Select

                        ' The first difference is the tens and the second the units: differences
                        ' of 6 and 5 give 65, which Chr turns into "A".
                        intExtractBlue = intExtractByte1 * 10 + intExtractByte2
                        ' Codes of 30 or less and 227 or more are dropped rather than stored, so
                        ' unmarked pixels with a difference of 0 shorten the text instead of
                        ' adding control characters.
                        If intExtractBlue > 30 And intExtractBlue < 227 Then
                            strChar = strChar & Chr(intExtractBlue)
                        End If
                    Next

                Case eOrientation.Vertical
                    For Y As Int16 = H To (H + iTextLengthMax) - 1
                        colRegistration = imgRegistration.GetPixel(W, Y)
                        colVirgin = imgSecurity.GetPixel(W, Y)
                        colExtracted2 = imgRegistration.GetPixel(W + 1, Y)
                        colExtracted1 = imgSecurity.GetPixel(W + 1, Y)

                        Select Case myLayer
                            Case eLayer.Blue
                                intExtractByte1 = colRegistration.B - colVirgin.B
                                intExtractByte2 = colExtracted2.B - colExtracted1.B
                            Case eLayer.Green
                                intExtractByte1 = colRegistration.G - colVirgin.G
                                intExtractByte2 = colExtracted2.G - colExtracted1.G
                            Case eLayer.Red
                                intExtractByte1 = colRegistration.R - colVirgin.R
                                intExtractByte2 = colExtracted2.R - colExtracted1.R
                        End Select

                        intExtractBlue = intExtractByte1 * 10 + intExtractByte2
                        If intExtractBlue > 30 And intExtractBlue < 227 Then
                            strChar = strChar & Chr(intExtractBlue)
                        End If
                    Next


            End Select

            Return strChar

        Catch ex As Exception
            ' Callers look for the leading "Bad" of this text, as LoadRegistration does before
            ' parsing the registration type.
            Return "Bad decode 13695."
        End Try
    End Function

    ''' <summary>
    ''' Builds the serial as decimal text from a 19-by-11 block of pixels. For each of 19 columns
    ''' (Flat_Horizontal) or rows (Flat_Vertical) it sums the channel differences of 11 pixels and
    ''' appends that sum.
    ''' </summary>
    Public Function DecodeSerialNumber(W As Int16, H As Int16, myLayer As eLayer, myOrientation As eOrientation) As String
        Dim colVirgin, colRegistration As Color

        Dim strEvalString As String = ""
        Dim intEvaluate As Int16
        Dim imgSecurity As Bitmap

        ' Chooses the reference image the same way as DecodeText, so both decoders must be kept to
        ' the same version list.
        Select Case My.Application.Info.Version.Major
            Case 2014
                imgSecurity = Me.picSecurityImage2014.Image
            Case 2015
                imgSecurity = Me.picSecurityImage2015.Image
            Case 2016
                imgSecurity = Me.picSecurityImage2016.Image
            Case 2017
                imgSecurity = Me.picSecurityImage2017.Image
            Case 2018
                imgSecurity = Me.picSecurityImage2018.Image
            Case 2019
                imgSecurity = Me.picSecurityImage2019.Image
            Case 2020
                imgSecurity = Me.picSecurityImage2020.Image
            Case 2021
                imgSecurity = Me.picSecurityImage2021.Image
            Case Else
                MessageBox.Show("Pic missing")
        End Select

        Dim imgRegistration As Bitmap = picRegistrationImage.Image
        Dim strDecodeSerialNumber = ""

        Try
            If myOrientation = eOrientation.Flat_Horizontal Then
                Select Case myLayer
                    Case eLayer.Blue
                        For X As Int16 = W To W + 18
                            For Y As Int16 = H To H + 10
                                ' Despite the names, colVirgin here comes from the registration
                                ' image and colRegistration from the reference image. The sum is
                                ' therefore registration minus reference, the same direction as
                                ' DecodeText.
                                colVirgin = imgRegistration.GetPixel(X, Y)
                                colRegistration = imgSecurity.GetPixel(X, Y)
                                ' CInt widens the byte channels before subtracting, so a darker
                                ' pixel contributes a negative amount to the sum.
                                intEvaluate += CInt(colVirgin.B) - CInt(colRegistration.B)
                            Next
                            ' Each sum becomes its decimal text, so a column summing to 6 adds "6"
                            ' while one summing to 12 adds "12". The string therefore has at least
                            ' 19 characters, and SerialNumberMatch keeps only the first 16.
                            strDecodeSerialNumber += intEvaluate.ToString
                            ' The accumulator is reset after each column so sums do not carry into
                            ' the next one.
                            intEvaluate = 0
                        Next
                    Case eLayer.Green
                        For X As Int16 = W To W + 18
                            For Y As Int16 = H To H + 10
                                colVirgin = imgRegistration.GetPixel(X, Y)
                                colRegistration = imgSecurity.GetPixel(X, Y)
                                intEvaluate += CInt(colVirgin.G) - CInt(colRegistration.G)
                            Next
                            strDecodeSerialNumber += intEvaluate.ToString
                            intEvaluate = 0
                        Next
                    Case eLayer.Red
                        For X As Int16 = W To W + 18
                            For Y As Int16 = H To H + 10
                                colVirgin = imgRegistration.GetPixel(X, Y)
                                colRegistration = imgSecurity.GetPixel(X, Y)
                                intEvaluate += CInt(colVirgin.R) - CInt(colRegistration.R)
                            Next
                            strDecodeSerialNumber += intEvaluate.ToString
                            intEvaluate = 0
                        Next
                End Select
            ElseIf myOrientation = eOrientation.Flat_Vertical Then
                Select Case myLayer
                    Case eLayer.Blue
                        For Y As Int16 = H To H + 18
                            For X As Int16 = W To W + 10
                                colVirgin = imgRegistration.GetPixel(X, Y)
                                colRegistration = imgSecurity.GetPixel(X, Y)
                                intEvaluate += CInt(colVirgin.B) - CInt(colRegistration.B)
                            Next
                            strDecodeSerialNumber += intEvaluate.ToString
                            intEvaluate = 0
                        Next
                    Case eLayer.Green
                        For Y As Int16 = H To H + 18
                            For X As Int16 = W To W + 10
                                colVirgin = imgRegistration.GetPixel(X, Y)
                                colRegistration = imgSecurity.GetPixel(X, Y)
                                intEvaluate += CInt(colVirgin.G) - CInt(colRegistration.G)
                            Next
                            strDecodeSerialNumber += intEvaluate.ToString
                            intEvaluate = 0
                        Next
                    Case eLayer.Red
                        For Y As Int16 = H To H + 18
                            For X As Int16 = W To W + 10
                                colVirgin = imgRegistration.GetPixel(X, Y)
                                colRegistration = imgSecurity.GetPixel(X, Y)
                                intEvaluate += CInt(colVirgin.R) - CInt(colRegistration.R)
                            Next
                            strDecodeSerialNumber += intEvaluate.ToString
                            intEvaluate = 0
                        Next
                End Select
            End If

            With myArea
                DecodeText(.pRT.X, .pRT.Y, .lRT, .oRT, .iRT)
            End With
            Return strDecodeSerialNumber

        Catch ex As Exception
            Return "Bad decode 98537."
        End Try

    End Function

    ''' <summary>
    ''' The image name embeds the major version, so each version looks for its own registration
    ''' bitmap.
    ''' </summary>
    Public Function RegImageName() As String
        Dim strImageRevision As String = My.Application.Info.Version.Major.ToString
        Return "DalleRia" + strImageRevision + "Registration.bmp"
    End Function

    ''' <summary>
    ''' An empty stored location falls back to My Documents; otherwise the folder saved by the drop
    ''' or browse handler is used.
    ''' </summary>
    Public Function RegImageFilePath() As String
        If objRegistration.strPictureLocation = "" Then
            Return System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & Path.DirectorySeparatorChar & RegImageName()
        Else
            Return objRegistration.strPictureLocation & Path.DirectorySeparatorChar & RegImageName()
        End If
    End Function
    ''' <summary>
    ''' Common Documents is the second place OK_to_Run and RegImagePresentAlternative look when the
    ''' primary path has no image.
    ''' </summary>
    Public Function RegImageFilePathAlternative() As String
        Return System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & Path.DirectorySeparatorChar & RegImageName()
    End Function

    Function RegImagePresent() As Boolean
        Return DetermineIfFileExists(RegImageFilePath)
    End Function

    Function RegImagePresentAlternative() As Boolean
        Return DetermineIfFileExists(RegImageFilePathAlternative)
    End Function


    ''' <summary>
    ''' Sets up drop targets and combo lists and restores saved state. When full registration
    ''' already checks out, it enables the main form and closes itself, unless it was opened from
    ''' the menu.
    ''' </summary>
    Private Sub frmRegistration_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Both the picture box and the form accept drops, so a registration bitmap can be dragged
        ' onto the picture.
        picRegistrationImage.AllowDrop = True
        Me.AllowDrop = True
        Me.Text = System.Windows.Forms.Application.ProductName & " " &
                  System.Windows.Forms.Application.ProductVersion & " Registration"

        'Fill the combobox with serial number type(s)
        cboSerialNumberType.Items.Clear()
        ' Combos are filled from the enum values, so their texts are the member names that
        ' GenerateSerialNumber and Enum.Parse compare against.
        For Each Value As Object In System.Enum.GetValues(GetType(Registration.SerialNumberType))
            cboSerialNumberType.Items.Add(Value)
        Next
        cboSerialNumberType.Text = "Please select"

        'Fill the combobox with 10 day code type(s)
        cbo10DayCodeType.Items.Clear()
        For Each Value As Object In System.Enum.GetValues(GetType(Registration.TrialType))
            cbo10DayCodeType.Items.Add(Value)
        Next
        ' With the list filled, setting SelectedItem changes the selection and raises
        ' cbo10DayCodeType_SelectedIndexChanged. That handler saves objRegistration before
        ' LoadRegistration below reads the file.
        cbo10DayCodeType.SelectedItem = objRegistration.TrialType10day

        If objRegistration.Registration_Code <> "" Then
            txt10DayCode.Text = objRegistration.Registration_Code
        End If
        ' LoadRegistration replaces objRegistration from disk and loads the image, so the checks
        ' below use the saved state.
        LoadRegistration()

        If Not objRegistration Is Nothing Then
            'All is well
            If SerialNumberMatch() And objRegistration.License_Accepted = True Then
                ' Tab index 1 is brought forward when full registration is active.
                TabControl1.SelectTab(1)
                boxTrialRegistration.Enabled = False
                btn10Day.Text = "Full Registration Active"
                cboSerialNumberType.Enabled = False
                txtGeneratedSerialNumber.BackColor = SystemColors.Control
                btnAcceptLicense.BackColor = SystemColors.Control
                SetCADGroupBoxText()
                ' When opened from the menu the form stays open so the status remains visible;
                ' otherwise it closes as soon as registration is confirmed.
                If frmDalnoNex.blnLoadingRegistrationFromMenu = False Then
                    frmDalnoNex.EnableDalnoNex(True)
                    Me.Close()
                Else
                    frmDalnoNex.EnableDalnoNex(True)
                End If
                btnAcceptLicense.Text = "License Accepted"
                btnAcceptLicense.Enabled = False
            Else
                'Reg pic is valid but the license is not accepted.
                If Microsoft.VisualBasic.Left(txt10DaySerialNumber.Text, 4) = "321-" Then
                    ' A trial serial beginning with "321-" selects the second trial type in the
                    ' list, which raises the combo's change handler.
                    cbo10DayCodeType.SelectedIndex = 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the bitmap from the primary path only after RoughCheckImage accepts it. A missing file
    ''' is silent, and a rejected one gets a message.
    ''' </summary>
    Sub LoadRegImage()
        Dim strFilePath As String = RegImageFilePath()
        If DetermineIfFileExists(strFilePath) Then
            If RoughCheckImage(strFilePath) Then
                picRegistrationImage.Image = System.Drawing.Bitmap.FromFile(strFilePath)
            Else
                MessageBox.Show("The registration picture is present but invalid.",
                                "DalleRia", MessageBoxButtons.OK)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like LoadRegImage for the Common Documents copy.
    ''' </summary>
    Sub LoadRegImageAlternative()
        Dim strFilePath As String = RegImageFilePathAlternative()
        If DetermineIfFileExists(strFilePath) Then
            If RoughCheckImage(strFilePath) Then
                picRegistrationImage.Image = System.Drawing.Bitmap.FromFile(strFilePath)
            Else
                MessageBox.Show("The registration picture is present but invalid.",
                                "DalleRia", MessageBoxButtons.OK)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Accepts a candidate only if, for every column of the reference image and rows 0 to 400, its
    ''' A, R, G and B values each equal the reference value or exceed it by at most 10. The first
    ''' value outside that band rejects the file at once.
    ''' </summary>
    Private Function RoughCheckImage(strPath As String) As Boolean
        Dim bmp2Check As Bitmap = System.Drawing.Bitmap.FromFile(strPath)
        Dim colImage, colCheck As Color
        Dim imgCAD As Bitmap
        Select Case My.Application.Info.Version.Major

            Case 2014 : imgCAD = Me.picSecurityImage2014.Image
            Case 2015 : imgCAD = Me.picSecurityImage2015.Image
            Case 2016 : imgCAD = Me.picSecurityImage2016.Image
            Case 2017 : imgCAD = Me.picSecurityImage2017.Image
            ' Major version 2050 is checked against the 2017 reference image.
            Case 2050 : imgCAD = Me.picSecurityImage2017.Image
            Case 2018 : imgCAD = Me.picSecurityImage2018.Image
            Case 2019 : imgCAD = Me.picSecurityImage2019.Image
            Case 2020 : imgCAD = Me.picSecurityImage2020.Image
            Case 2021 : imgCAD = Me.picSecurityImage2021.Image

            Case Else
                MessageBox.Show("Pic missing")
        End Select

        For X As Int16 = 0 To imgCAD.Width - 1
            Dim Y As Int16 = 0
            Do
                colImage = imgCAD.GetPixel(X, Y)
                colCheck = bmp2Check.GetPixel(X, Y)

                ' A reference value of 120 admits candidate values 120 through 130; anything below
                ' or above fails.
                If colCheck.A >= colImage.A And colCheck.A < colImage.A + 11 Then
                Else
                    Return False
                End If
                If colCheck.R >= colImage.R And colCheck.R < colImage.R + 11 Then
                Else
                    Return False
                End If
                If colCheck.G >= colImage.G And colCheck.G < colImage.G + 11 Then
                Else
                    Return False
                End If
                If colCheck.B >= colImage.B And colCheck.B < colImage.B + 11 Then
                Else
                    Return False
                End If
                Y += 1

            Loop While Y <= 400
        Next

        Return True
    End Function

    ''' <summary>
    ''' The data file name also embeds the major version, so each version keeps separate saved
    ''' registration state.
    ''' </summary>
    Public Function RegistrationFileName() As String
        Dim strRevision As String = My.Application.Info.Version.Major.ToString
        Return "DalleRia" + strRevision + "Registration.dat"
    End Function

    ''' <summary>
    ''' Restores objRegistration from the SOAP file in My Documents and loads the primary image. It
    ''' then reads the registration type from the image to set the licensing mode, PRO mode and the
    ''' serial fields.
    ''' </summary>
    Sub LoadRegistration()
        Dim strRegFileName As String = RegistrationFileName() 'get the regfilename
        ' The formatter is built with a File streaming context, the same construction
        ' SaveRegistration uses, so both sides agree.
        Dim objSerializer As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        Dim strRegFilePath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & strRegFileName
        If DetermineIfFileExists(strRegFilePath) Then
            Dim strStream As New FileStream(strRegFilePath, FileMode.Open)
            ' A file that cannot be deserialized is ignored, and objRegistration keeps its current
            ' value.
            Try
                'Gets Registration Information
                objRegistration = CType(objSerializer.Deserialize(strStream), Registration)
            Catch
            End Try
            strStream.Close()
        End If

        ' The primary image is reloaded on every call; the Common Documents copy is loaded only
        ' through OK_to_Run.
        LoadRegImage()

        If Not objRegistration Is Nothing Then
            If objRegistration.Registration_Code <> "" Then
                txt10DayCode.Text = objRegistration.Registration_Code
            End If

            Dim strDecodeText As String
            With myArea
                strDecodeText = DecodeText(.pRT.X, .pRT.Y, .lRT, .oRT, .iRT)
            End With
            'Note: regardless of the encoded end result, something will always be returned the first time 
            'note:  the application is run because the picture embedded with the access is in place.  But if this picture is removed, 
            '       Then the decoded text will always be bad.
            If Microsoft.VisualBasic.Left(strDecodeText, 3) <> "Bad" Then
                ' Enum.Parse throws for text that is not a member name. That skips the rest of
                ' this block, including the email, company and serial updates.
                Try
                    Dim eRegType As eRegType6
                    eRegType = [Enum].Parse(GetType(eRegType6), (strDecodeText))
                    Dim blnAllCapsCode As Boolean = True
                    Select Case eRegType
                        ' Each recognized type fixes objRegistration.Licensing and the combo text,
                        ' and the three types ending in PRO also set PROMode.
                        Case eRegType6.AINETH '  = "2013-PRO-8-NETHASP"
                            objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
                            cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_NetHASP.ToString
                            cboSerialNumberType.Enabled = False
                        Case eRegType6.AISNEA '"2013-PRO-8-SNEAKERNET" 
                            objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
                            cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_SneakerNetHASP.ToString
                            cboSerialNumberType.Enabled = False
                        Case eRegType6.AICOMP '"2013-PRO-8-COMP" 
                            objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                            cboSerialNumberType.Text = Registration.SerialNumberType.Create_an_ID_for_this_computer.ToString
                            cboSerialNumberType.Enabled = False

                        Case eRegType6.AISPRO ' "2013-PRO-8-SNEAKERNET-PRO" 
                            objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
                            cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_SneakerNetHASP.ToString
                            PROMode = True
                        Case eRegType6.AINPRO '  = "2013-PRO-8-NETHASP-PRO"
                            objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
                            cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_NetHASP.ToString
                            PROMode = True
                        Case eRegType6.AICPRO '  = "2013-PRO-8-COMP-PRO"
                            objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                            cboSerialNumberType.Text = Registration.SerialNumberType.Create_an_ID_for_this_computer.ToString
                            cboSerialNumberType.Enabled = False
                            PROMode = True
                        ' INVENT and AI_PRO are accepted without changing licensing or PROMode,
                        ' but still lead to serial generation below.
                        Case eRegType6.INVENT ' = "2006-STD-V9"
                        Case eRegType6.AI_PRO ' = "2006-PRO-V9"
                        Case Else
                            ' Any other parsed value skips serial generation below.
                            blnAllCapsCode = False
                    End Select

                    GetEmailTextFromPicture()
                    GetCompanyNameFromPicture()
                    ' The combo is locked for every parsed type once the image has been read.
                    cboSerialNumberType.Enabled = False
                    ' Both serials are regenerated, so txtGeneratedSerialNumber is filled before
                    ' OK_to_Run compares it with the image.
                    If blnAllCapsCode = True Then
                        GenerateSerialNumber(False)
                        GenerateSerialNumber(True)
                    End If

                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Regenerates the serial for the newly chosen type and recolors its box at once by comparing
    ''' it with the image serial.
    ''' </summary>
    Private Sub cboSerialNumberType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSerialNumberType.SelectedIndexChanged
        GenerateSerialNumber(False)
        If SerialNumberMatch() = False Then
            txtGeneratedSerialNumber.BackColor = Color.Yellow
        Else
            txtGeneratedSerialNumber.BackColor = SystemColors.Control
        End If
    End Sub

    ''' <summary>
    ''' The answer is saved either way. On acceptance, OK_to_Run runs again so the main form is
    ''' enabled only when a check passes, and the form then closes.
    ''' </summary>
    Private Sub btnAcceptLicense_Click(sender As Object, e As EventArgs) Handles btnAcceptLicense.Click
        If MessageBox.Show("Do you accept the terms and conditions of the license agreement?",
                           "DalleRia", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            objRegistration.License_Accepted = True
            If OK_to_Run() = True Then
                frmDalnoNex.EnableDalnoNex(True)
            End If
            SaveRegistration()
            Me.Close()
        Else
            objRegistration.License_Accepted = False
            SaveRegistration()
        End If
    End Sub

    ''' <summary>
    ''' Fills one of two serial boxes. For the trial serial (True), only the computer-ID type writes
    ''' the Windows ID, and other trial types leave the box as it is. For the full serial, the combo
    ''' text picks the licensing mode stored in objRegistration, and the box gets
    ''' Fingerprint.SerialNumber.
    ''' </summary>
    Sub GenerateSerialNumber(blnFor10DayCode As Boolean)
        Dim Finger As New Fingerprint
        If blnFor10DayCode Then
            If cbo10DayCodeType.Text = Registration.TrialType.Create_an_ID_for_this_computer.ToString Then
                txt10DaySerialNumber.Text = Finger.GetWindowsID
            End If
        Else
            ' The combo text is compared with DefaultGTX member names; text that matches none of
            ' them leaves txtGeneratedSerialNumber unchanged.
            Select Case cboSerialNumberType.Text
                Case DefaultGTX.SerialNumberType.Please_Select.ToString
                    txtGeneratedSerialNumber.Text = ""
                Case DefaultGTX.SerialNumberType.Use_a_SneakerNetHASP.ToString
                    objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
                    txtGeneratedSerialNumber.Text = Finger.SerialNumber
                Case DefaultGTX.SerialNumberType.Use_a_NetHASP.ToString
                    objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
                    txtGeneratedSerialNumber.Text = Finger.SerialNumber
                Case DefaultGTX.SerialNumberType.Create_an_ID_for_this_computer.ToString
                    objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                    txtGeneratedSerialNumber.Text = Finger.SerialNumber
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Writes the current objRegistration to the data file in My Documents; FileMode.Create
    ''' replaces any existing file.
    ''' </summary>
    Sub SaveRegistration()
        Dim objSerializer As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        Dim strRegFilePath As String
        Dim strRegFileName As String = RegistrationFileName() 'get the regfilename
        strRegFilePath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & strRegFileName
        Dim strStream = New FileStream(strRegFilePath, FileMode.Create)
        objSerializer.Serialize(strStream, objRegistration)
        strStream.Close()
    End Sub

    ''' <summary>
    ''' Opens the license text file next to the executable with whatever program the shell
    ''' associates with it.
    ''' </summary>
    Private Sub btnReadLicense_Click(sender As Object, e As EventArgs) Handles btnReadLicense.Click
        'Read license from textfile
        Dim strFilePath As String = Application.StartupPath & "\LicenseGTX.txt"
        If System.IO.File.Exists(strFilePath) Then
            Try
                System.Diagnostics.Process.Start(strFilePath)
            Catch ex As Exception
                MessageBox.Show("The DalnoNex license could not be displayed.",
                                "DalleRia", MessageBoxButtons.OK)
            End Try
        Else
            MessageBox.Show("The " & Application.StartupPath & "\LicenseGTX.txt" & " license file could not be located.",
                            "DalleRia", MessageBoxButtons.OK)

        End If

    End Sub

    Private Sub cbo10DayCodeType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo10DayCodeType.SelectedIndexChanged
        ' The combo text must be a TrialType member name, or Enum.Parse throws. The chosen type is
        ' stored and saved, and the trial serial is regenerated.
        Dim eTrialType As Registration.TrialType = [Enum].Parse(GetType(Registration.TrialType), (sender.text))

        objRegistration.TrialType10day = eTrialType
        GenerateSerialNumber(True)
        SaveRegistration()

    End Sub

    Private Sub txt10DayCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt10DayCode.KeyPress
        ' Enter runs the same work as leaving the box, so the code is stored and checked without
        ' moving focus.
        If e.KeyChar = ChrW(Keys.Return) Then
            txt10DayCode_LostFocus(sender, e)
        End If
    End Sub

    Private Sub txt10DayCode_LostFocus(sender As Object, e As EventArgs) Handles txt10DayCode.LostFocus
        ' The code is saved before the check runs, so it is kept even when the check fails.
        objRegistration.Registration_Code = sender.text
        SaveRegistration()
        btn10Day_Click(sender, e)
        ' This text replaces whatever btn10Day_Click or OK_to_Run put on the button, including a
        ' days-left message.
        btn10Day.Text = "Click Me to Continue"
    End Sub

    Private Sub txt10DayCode_TextChanged(sender As Object, e As EventArgs) Handles txt10DayCode.TextChanged
    End Sub

    ''' <summary>
    ''' Set to True when a trial check succeeds in btn10Day_Click and to False when it fails.
    ''' </summary>
    Public blnRunning10DayCode As Boolean
    ''' <summary>
    ''' Runs OK_to_Run. On success it offers PRO mode, enables the main form and hides this form. On
    ''' failure it disables the main form and either explains the problem or opens the request
    ''' dialog.
    ''' </summary>
    Private Sub btn10Day_Click(sender As Object, e As EventArgs) Handles btn10Day.Click
        Me.Cursor = Cursors.WaitCursor
        If OK_to_Run() Then
            'Successful - exit
            blnRunning10DayCode = True
            ' The day count comes from m_intDaysLeft as set by OK_to_Run.
            If MessageBox.Show("The standard version is being initiated.  There are " +
                m_intDaysLeft.ToString + " days left." + vbCrLf +
                "Would you like to enable the PRO version?",
                                "DalleRia", MessageBoxButtons.YesNo) = vbYes Then
                PROMode = True
            End If
            frmDalnoNex.EnableDalnoNex(True)
            ' Hide keeps this form instance and its state rather than closing it.
            Me.Hide()
        Else
            frmDalnoNex.EnableDalnoNex(False)
            ' The placeholder text means no code was entered, so the user is sent to request one,
            ' unless the serial text starts with "Invalid".
            If txt10DayCode.Text = "Enter 10 Day Code Here" Then
                If Microsoft.VisualBasic.Left(txt10DaySerialNumber.Text, 7) = "Invalid" Then
                    MessageBox.Show("A 10 day code cannot be requested with an invalid serial number.",
                                    "DalleRia", MessageBoxButtons.OK)
                Else
                    frmRequest10DayCode.ShowDialog()
                End If
            Else
                MessageBox.Show("Expired or invalid registration code for the serial number type." + vbCrLf +
                    "Please use copy and paste to enter the code." + vbCrLf +
                                  "Registration type: " + cbo10DayCodeType.Text + vbCrLf +
                                  "Serial number: " + txt10DaySerialNumber.Text + vbCrLf +
                                  "Date: " + DateTime.Now.ToShortDateString + vbCrLf +
                                  "10 day code:" + objRegistration.Registration_Code.ToString,
                                  "DalleRia", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            blnRunning10DayCode = False
            Dim intPause As Integer
            Dim RndNumber As New Random
            intPause = CSng(RndNumber.Next(50, 400))
            ' Same random pause as OK_to_Run uses after a failed trial check.
            WAIT(intPause)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub txtGeneratedSerialNumber_TextChanged(sender As Object, e As EventArgs) Handles txtGeneratedSerialNumber.TextChanged
    End Sub

    Private Sub picRegistrationImage_Click(sender As Object, e As EventArgs) Handles picRegistrationImage.Click
    End Sub

    ''' <summary>
    ''' Only the first dropped file is used, and its name must end with the version's image name.
    ''' Its folder is then saved, the registration reloaded, and OK_to_Run decides whether to enable
    ''' the main form.
    ''' </summary>
    Private Sub picRegistrationImage_DragDrop(sender As Object, e As DragEventArgs) Handles picRegistrationImage.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim iFiles As String() = e.Data.GetData(DataFormats.FileDrop)
            If iFiles.Length > 0 Then
                Dim strAbsoluteFilePath As String = iFiles(0)
                ' Right compares only the ending, so any path whose last characters equal the
                ' expected name passes.
                If Microsoft.VisualBasic.Right(strAbsoluteFilePath, RegImageName.Length) = RegImageName() Then
                    objRegistration.strPictureLocation = Path.GetDirectoryName(strAbsoluteFilePath)
                    SaveRegistration()
                    LoadRegistration()
                    If OK_to_Run() = True Then
                        'All is Well!!!
                        frmDalnoNex.EnableDalnoNex(True)
                        If PROMode Then
                            MessageBox.Show("The PRO version is being initiated, click OK to continue",
                                            "DalleRia - Registration")
                        Else
                            MessageBox.Show("The standard version is being initiated, click OK to continue",
                                            "DalleRia - Registration")
                        End If
                        Me.Close()
                    Else
                        frmDalnoNex.EnableDalnoNex(False)
                    End If
                Else
                    MessageBox.Show("The image must be placed in a folder and be named " + RegImageName(),
                                    "DalleRia - Registration")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Without setting Effect the drop would be refused and DragDrop would not be raised.
    ''' </summary>
    Private Sub picRegistrationImage_DragEnter(sender As Object, e As DragEventArgs) Handles picRegistrationImage.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private m_MouseIsDown As Boolean
    ''' <summary>
    ''' Starts dragging the shown image out on the first move after a press. The flag is cleared on
    ''' every move, so each press starts at most one drag.
    ''' </summary>
    Private Sub picRegistrationImage_MouseMove(sender As Object, e As MouseEventArgs) Handles picRegistrationImage.MouseMove
        If m_MouseIsDown = True Then
            Me.picRegistrationImage.DoDragDrop(Me.picRegistrationImage.Image, DragDropEffects.Move Or DragDropEffects.Copy)
        End If
        m_MouseIsDown = False
    End Sub

    ''' <summary>
    ''' A press arms a drag only when there is an image to drag.
    ''' </summary>
    Private Sub picRegistrationImage_MouseDown(sender As Object, e As MouseEventArgs) Handles picRegistrationImage.MouseDown
        If (Me.picRegistrationImage.Image IsNot Nothing) Then
            m_MouseIsDown = True
        End If
    End Sub
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Captures the form and puts the bitmap on the clipboard.
    ''' </summary>
    Private Sub btnClipboardRegistration_Click(sender As Object, e As EventArgs) Handles btnClipboardRegistration.Click
        CaptureForm1()
        Clipboard.SetDataObject(m_Image)
        MessageBox.Show("The image was saved to the clipboard.",
                        "DalleRia - Capture to clipboard")
    End Sub

    ''' <summary>
    ''' Copies the form's on-screen pixels into a bitmap through device contexts with BitBlt, then
    ''' keeps a clone in m_Image.
    ''' </summary>
    Private Sub CaptureForm1()
        exitFlag = False
        Pause(500)

        Using myGraphics As Graphics = Me.CreateGraphics()
            Dim bmpCapture As New Bitmap(Me.Width, Me.Height, myGraphics)

            Using memoryGraphics As Graphics = Graphics.FromImage(bmpCapture)
                ' Each GetHdc locks its Graphics until ReleaseHdc, so both handles are released
                ' before the Graphics objects are disposed.
                Dim Daddy As IntPtr = myGraphics.GetHdc
                Dim memoryGraphicsHDC As IntPtr = memoryGraphics.GetHdc

                GDI32.BitBlt(memoryGraphicsHDC, 0, 0, Me.Width, Me.Height,
                       Daddy, 0, 0, 13369376)

                If m_Image IsNot Nothing Then m_Image.Dispose()
                ' A clone is kept because bmpCapture is disposed at the end of this method.
                m_Image = CType(bmpCapture.Clone, Bitmap)

                myGraphics.ReleaseHdc(Daddy)
                memoryGraphics.ReleaseHdc(memoryGraphicsHDC)

                myGraphics.Dispose()
                memoryGraphics.Dispose()
            End Using
            bmpCapture.Dispose()
        End Using
    End Sub


    Private Sub btnVideo_Click(sender As Object, e As EventArgs) Handles btnVideo.Click
        Try
            System.Diagnostics.Process.Start("http://www.vendor.example/videos/dalnonex/Registration01.mp4")
        Catch ex As Exception
            MessageBox.Show("The video could not be started.",
                            "DalleRia", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks the request when the trial serial text starts with "Invalid"; otherwise the request
    ''' dialog is shown modally.
    ''' </summary>
    Private Sub btnRequest10DayCode_Click(sender As Object, e As EventArgs) Handles btnRequest10DayCode.Click
        'obtain the serial number and the screen capture image file.
        'present the screen capture image file.
        'click. all files are opened up for attachment to the email.
        If Microsoft.VisualBasic.Left(txt10DaySerialNumber.Text, 7) = "Invalid" Then
            MessageBox.Show("A 10 day code cannot be requested with an invalid serial number.",
                            "DalleRia", MessageBoxButtons.OK)
            Exit Sub
        End If

        frmRequest10DayCode.ShowDialog()
    End Sub

    Private Sub picRegistrationImage_DoubleClick(sender As Object, e As EventArgs) Handles picRegistrationImage.DoubleClick
        System.Diagnostics.Process.Start("explorer.exe", 5)
    End Sub

    Private Sub txtEmailAddress_TextChanged(sender As Object, e As EventArgs) Handles txtEmailAddress.TextChanged
    End Sub

    ''' <summary>
    ''' Lets the user pick the image. The filter shows only files with the exact expected name, and
    ''' a chosen file is accepted only if its name ends with that name. The folder is then saved and
    ''' the registration reloaded and checked.
    ''' </summary>
    Private Sub btnBrowseFileLocation_Click(sender As Object, e As EventArgs) Handles btnBrowseFileLocation.Click

        OpenFileDialog1.DefaultExt = "bmp"
        OpenFileDialog1.FileName = RegImageName()
        If objRegistration.strPictureLocation = "" Then
            OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Else
            OpenFileDialog1.InitialDirectory = objRegistration.strPictureLocation
        End If
        OpenFileDialog1.Filter = "Registration File|" & RegImageName()

        Dim DialogResult As DialogResult = OpenFileDialog1.ShowDialog()
        If DialogResult = DialogResult.OK Then
            If RegImageName() = Microsoft.VisualBasic.Right(OpenFileDialog1.FileName, RegImageName.Length) Then
                objRegistration.strPictureLocation = Path.GetDirectoryName(OpenFileDialog1.FileName)
                SaveRegistration()
                LoadRegistration()
                OK_to_Run()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same capture-and-copy as btnClipboardRegistration_Click.
    ''' </summary>
    Private Sub btnClipboardRegistration2_Click(sender As Object, e As EventArgs) Handles btnClipboardRegistration2.Click
        CaptureForm1()
        Clipboard.SetDataObject(m_Image)
        MessageBox.Show("The image was saved to the clipboard.",
                        "DalleRia - Capture to clipboard")
    End Sub
End Class
