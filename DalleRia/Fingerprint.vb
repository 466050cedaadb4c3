' Produces a licence identifier for this machine in one of several ways, chosen by the Licensing
' mode of the shared registration object: a serial derived from the Windows product ID, or an ID
' built from a HASP key found through a local or network license manager. A separate lookup reads
' a stored serial from two registry locations and screens it against built-in reject lists.
' SerialNumber is the entry point. It calls GetWindowsID, which feeds ConvertToSerialNumber2020,
' or it logs in to a HASP and passes the session XML through GetHaspID. Network login state lives
' on Default1.objRegistration rather than on Me, so a session opened by SerialNumber stays open
' until HASPNetLogout runs on that same instance. Successful results are four groups of four
' characters separated by spaces; failures come back as "" or as message text.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports Aladdin.HASP

''' <summary>
''' Every field is NonSerialized, so a serialized instance carries none of this state, and after
''' deserialization these fields hold their type defaults rather than their initialisers.
''' </summary>
<Serializable>
Public Class Fingerprint
    <NonSerialized>
    Private m_blnGetCPUID As Boolean
    <NonSerialized>
    Private m_strCPUID As String
    <NonSerialized>
    Private m_blnGetCPUBiosID As Boolean
    <NonSerialized>
    Private m_strCPUBiosID As String

    <NonSerialized>
    Private m_blnNetLogin As Boolean = False
    <NonSerialized>
    Private m_blnLocalLogin As Boolean = False
    ''' <summary>
    ''' Handle for the network HASP session. SerialNumber and HASPNetLogout set and clear it only
    ''' through the objNetHasp property of the shared registration instance, and it stays open
    ''' between SerialNumber calls.
    ''' </summary>
    <NonSerialized>
    Private m_objNetHasp As Hasp
    ''' <summary>
    ''' Last formatted network serial or failure text from the NetHASP branch of SerialNumber; it is
    ''' also the value that branch returns.
    ''' </summary>
    <NonSerialized>
    Protected statSNnet As String = "0"
    <NonSerialized>
    Protected statSNlocal As String = "0"


    ''' <summary>
    ''' Returns a serial derived from the Windows product ID in the registry, or "" when the ID
    ''' can't be read or yields too few digits to convert.
    ''' </summary>
    Public Function GetWindowsID() As String
        'found that microsoft was making some changes to the check_win_id vbs file. In July 2017 they started using the ProductKey which is at the following (excluding first succeeding 6 characters.
        'HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProductId
        Dim strProdID As String
        ' A separate instance is created only to reach ConvertToSerialNumber2020; it carries no
        ' state into the conversion.
        Dim clsFinger As New Fingerprint
        Dim objWSH As Object

        ' The registry is read through the late-bound WScript.Shell COM object (allowed by Option
        ' Strict Off), so a missing value surfaces as an exception rather than as Nothing.
        objWSH = CreateObject("WScript.Shell")
        'check the new location - as of 2017
        Try
            ' The raw ProductId text is not returned as is; it is condensed into a grouped
            ' 16-character serial.
            strProdID = clsFinger.ConvertToSerialNumber2020(objWSH.RegRead("HKLM\SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProductId"))
        Catch ex As Exception
            ' A read failure yields "", the same value the converter returns for input that is too
            ' short, so callers can't tell the two cases apart.
            strProdID = ""
        End Try

        'This function returns the product ID or blank if no ID was obtained
        Return strProdID

    End Function
    ''' <summary>
    '''convert from computer key to SolidWorks Serial number
    ''' </summary>
    ''' <param name="Key"></param>
    ''' <returns></returns>
    ''' <remarks>This routine converts a computer fingerprint to a licence number - much of this was copied from 
    ''' vbs such as the list of bad serial numbers</remarks>
        Public Function ConvertToSerialNumber2020(ByVal Key As String) As String
            ' Builds a digit string from the decimal character codes of the key. Each character
            ' with a code from 49 to 99 contributes the two digits of its code, and a digit is
            ' dropped when it equals the digit appended just before it. Example: "AB-" gives codes
            ' 65, 66 and 45. That appends 6 and 5, then 6, skips the second 6 as a repeat, and
            ' ignores '-', leaving "656".
            Dim chrNthCharacter As Char
            Dim iNthCharacterSequential As Short       ' used for looping thru string
            Dim chrPrevCard As Char = "0"           '
            Dim strHolder As String = ""          ' strHolder seems too appropriate
            Dim iCounter As Short
            Dim h1, h2 As String

            For iNthCharacterSequential = 1 To Key.Length - 1
                chrNthCharacter = Mid(Key, iNthCharacterSequential, 1)
                ' If the character code is between 49 and 99 then
                If Asc(chrNthCharacter) > 48 And Asc(chrNthCharacter) < 100 Then
                    'split this number into two different numbers
                    h1 = Left(Asc(chrNthCharacter).ToString, 1)
                    ' h1 and h2 are the tens and units digits of a two-digit code, e.g. 'A' (65)
                    ' gives "6" and "5". The comparisons below mix these strings with the Char
                    ' marker through implicit conversion.
                    h2 = Right(Asc(chrNthCharacter).ToString, 1)
                    ' Repeat suppression also runs across characters: the units digit of one
                    ' character is compared with the tens digit of the next.
                    If h1 <> chrPrevCard Then
                        strHolder = strHolder & h1
                        chrPrevCard = h1
                    End If

                    If h2 <> chrPrevCard Then
                        strHolder = strHolder & h2
                        chrPrevCard = h2
                    End If

                End If
            Next iNthCharacterSequential
            ' Not enough characters to form key. Add on more.
            iCounter = 5
            ' Padding repeats characters starting at position 5. Each pass appends the character
            ' at iCounter and advances it by one, so a string of five to sixteen digits grows to
            ' exactly 17. With fewer than five digits the condition fails at once. Example:
            ' "12345" becomes "12345555555555555".
            While strHolder.Length <= 16 AndAlso iCounter <= strHolder.Length 'make sure that SerialNumbers of the right length are produced.
                strHolder = strHolder & Mid(strHolder, iCounter, 1)
                iCounter += 1
            End While
            ' A string still under 17 here had fewer than five usable digits and never padded, so
            ' "" is returned.
            If strHolder.Length < 17 Then
                Return ""
            End If
            ' Only the first 16 characters are used, so the example above returns "1234 5555 5555
            ' 5555"; longer digit strings are cut off.
            Return Left(strHolder, 4) & " " & Mid(strHolder, 5, 4) & " " & Mid(strHolder, 9, 4) & " " & Mid(strHolder, 13, 4)
        End Function
    ''' <summary>
    ''' Variant that starts from the fixed prefix "3000" and keeps the characters '1' through '9'
    ''' themselves, skipping any that equals the last appended one. Example: "0012-3x" collects 1, 2
    ''' and 3 into "3000123", pads it to "3000123123123123" and returns "3000 1231 2312 3123".
    ''' </summary>
    Public Function ConvertToSerialNumber2020save(ByVal Key As String) As String
        Dim chrNthCharacter As Char
        Dim iNthCharacterSequential As Short       ' used for looping thru string
        Dim chrPrevCard As Char = "0"           '
        Dim strHolder As String = "3000"          ' strHolder seems too appropriate
        Dim iCounter As Short

        For iNthCharacterSequential = 1 To Key.Length - 1
            chrNthCharacter = Mid(Key, iNthCharacterSequential, 1)
            ' If the character is an ASCII 1-9 then
            If Asc(chrNthCharacter) > 48 And Asc(chrNthCharacter) < 58 Then
                If chrPrevCard <> chrNthCharacter Then
                    strHolder = strHolder & chrNthCharacter.ToString
                    chrPrevCard = chrNthCharacter
                End If
            End If
        Next iNthCharacterSequential
        ' Not enough characters to form key. Add on more.
        iCounter = 5
        ' Padding starts only once at least one digit follows the "3000" prefix (length 5). From
        ' there it always grows the string to 16.
        While strHolder.Length <= 15 AndAlso iCounter <= strHolder.Length
            strHolder = strHolder & Mid(strHolder, iCounter, 1)
            iCounter += 1
        End While
        ' Because any padded result is 16 long, this check only rejects a key that supplied no
        ' digits 1-9.
        If strHolder.Length < 13 Then
            Return ""
        End If
        Return Left(strHolder, 4) & " " & Mid(strHolder, 5, 4) & " " & Mid(strHolder, 9, 4) & " " & Mid(strHolder, 13, 4)
    End Function

    ''' <summary>
    ''' this is the installed serial number SolidWorks query function
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSWSerialNumber() As String
        ' Looks up a stored serial in two registry locations, regroups it into four
        ' space-separated groups and screens it against two reject lists. Returns the 19-character
        ' serial or a status message.
        Dim RegMe As RegistryKey
        Dim strSWSN As String = ""

        'Always checks at the following locations
        ' \\HKEY_LOCAL_MACHINE\SOFTWARE\SolidWorks\Licenses\Serial Numbers
        ' "SolidWorks"

        Try
            ' The key is opened for reading. If the key exists but the value is missing, GetValue
            ' returns Nothing and ToString throws, which the Catch turns into "".
            RegMe = Registry.LocalMachine.OpenSubKey("SOFTWARE\SolidWorks\Licenses\Serial Numbers", RegistryKeyPermissionCheck.Default, Security.AccessControl.RegistryRights.ExecuteKey)
            If RegMe Is Nothing = False Then
                strSWSN = RegMe.GetValue("SolidWorks").ToString()
                RegMe.Close()
            End If
        Catch
            strSWSN = ""
        End Try
        ' The expected form is 19 characters ("xxxx xxxx xxxx xxxx"); anything shorter triggers
        ' the second location.
        If strSWSN.Length < 19 Then
            Try
                ' At this location an exception yields a fixed placeholder of full length. A
                ' missing key leaves strSWSN as the first lookup left it.
                RegMe = Registry.LocalMachine.OpenSubKey("SOFTWARE\SolidWorks\Security", RegistryKeyPermissionCheck.Default, Security.AccessControl.RegistryRights.ExecuteKey)
                If Not RegMe Is Nothing Then
                    strSWSN = RegMe.GetValue("Serial Number").ToString()
                    RegMe.Close()
                End If
            Catch
                'technically not a license number
                strSWSN = "1234 4321 5678 8765"
            End Try
        End If
        ' A value longer than 15 characters with no space at index 4 is treated as ungrouped and
        ' regrouped from its first 16 characters, e.g. "1234567890123456" becomes "1234 5678 9012
        ' 3456".
        If strSWSN.Length > 15 Then
            If strSWSN(4) <> " " Then strSWSN = Left(strSWSN, 4) & " " & Mid(strSWSN, 5, 4) & " " & Mid(strSWSN, 9, 4) & " " & Mid(strSWSN, 13, 4)
        End If
        ' Empty means neither lookup produced a value. A length under 19 after regrouping means
        ' the value was too short or separated some other way.
        If strSWSN = "" Then
            Return "SOLIDWORKS is not installed"
        ElseIf strSWSN.Length < 19 Then
            Return "Invalid Number"
        Else
            ' continue with testing of the serial number to see if it will work
            Dim strTest As String = ""
            ' Underscores, spaces and hyphens are stripped so the checks below see only the bare
            ' characters.
            strTest = Replace(strSWSN, "_", "")
            strTest = Replace(strTest, " ", "")
            strTest = Replace(strTest, "-", "")
            ' The first 16 bare characters are encoded by SNconvertered and compared with the
            ' encoded entries below; a match rejects the number.
            Select Case SNconvertered(Left(strTest, 16))
                Case "OFFFFFFFFFHNLNMG"
                    Return "Invalid Number"
                Case "OFFFFFFFFFGLOLMK"
                    ' Only two entries have a side effect: they call KillUsage on the shared
                    ' registration object before reporting "Disabled Number".
                    Default1.objRegistration.KillUsage() 'not currently KNOWN to be changing - will probably change
                    Return "Disabled Number"
                Case "FFFFFFHNNJIKFJGO"
                    Default1.objRegistration.KillUsage() 'not currently KNOWN to be changing - will probably change
                    Return "Disabled Number"
                Case "OFFFFFFFFFHKIGNI"
                    Return "Invalid Number"
                Case "OFFFFFFFFFFIIGFM"
                    Return "Invalid Number"
                Case "OFFFFFFFFFFGNFJI"
                    Return "Invalid Number"
                Case "FGFGFFFFGHNOGJNN"
                    Return "Invalid Number"
                Case "OOGLKMGOLNNNGJIH"
                    Return "Invalid Number"
                Case "FFFFFFJLNJFIKMJJ"
                    Return "Invalid Number"
                Case "FFFFFFFJMNNOHNJH"
                    Return "Invalid Number"
                Case "FFFGFFFJNGGHFFKH" 'multipliers
                    Return "Invalid Number"
                Case "OOFFFFFFMIHLJHJL" 'matlabs
                    Return "Invalid Number"
                Case "OOJFFNHLKLMJLKOI" 'only pdmworks
                    Return "Invalid Number"
                Case "OOJFFOOONNNNMMGI" 'only works
                    Return "Invalid Number"
                Case "FFFGFFFGGJKLGGFH" 'simulations
                    Return "Invalid Number"
                Case "OONFFOOOOGOGMOKG"
                    Return "Invalid Number"
                Case "FFFGFFHJJONOIHFJ"
                    Return "Invalid Number"
                Case "FIFGFFFFMMNKMOMM"
                    Return "Invalid Number"
                Case "FFFGFFFGFMILFILG"
                    Return "Invalid Number"
                Case "FFFGFFFGFMLGFILH"
                    Return "Invalid Number"
                Case "NNGNNNNNNNNNMLIM"
                    Return "Invalid Number"
                Case "LOFLFLJGJKIJOMNK"
                    Return "Invalid Number"
                Case "FFFFFFJKKHGHIMFI"
                    Return "Invalid Number"
                Case "FFFGFFGOGJOLIKMG"
                    Return "Invalid Number"
                Case "IGNFFFIHOKHIGMKF"
                    Return "Invalid Number"
                Case "MLFLFOFKIOFMMOLI"
                    Return "Invalid Number"
                Case "OOGFLOLOLJLNLHHJ"
                    Return "Invalid Number"
                Case "OOFFLFNMLHHILHIF"
                    Return "Invalid Number"
                Case "FFFGFFIMFLMOFMNH"
                    Return "Invalid Number"
                Case "OOGLKMGOLNNOGJII"
                    Return "Invalid Number"
                Case "FFFMFFGHIFFLMJHI"
                    Return "Invalid Number"
                Case "FFFFFFFNKGFOMOJK"
                    Return "Invalid Number"
                Case "FFFFFFFNKGFOMLJK"
                    Return "Invalid Number"
                Case "OFFFFFMIOMHNNJLM"
                    Return "Invalid Number"
                Case "FFFFFFFFFFFFIJNL"
                    Return "Invalid Number"
                Case "OFFFFFMHIOHHNFMM"
                    Return "Invalid Number"
                Case "OFFFFFMNLFMGMIIG"
                    Return "Invalid Number"
                Case "OFFFFFKIMLJGFGFF"
                    Return "Invalid Number"
                Case "OFFFFFNJLMNJOFNM"
                    Return "Invalid Number"
                Case "FFFGGHIJKLMNNFGH"
                    Return "Invalid Number"
                Case "HHFFFJFJHIJGOGLG"
                    Return "Invalid Number"
                Case "OOGLFLKMFHGOJMJH"
                    Return "Invalid Number"

                Case Else
                    'check for nulls
                    If InStr(strTest, "000000000") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0101000012891488") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0001000107360361") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9916571968881432") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0000004684035744") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0000000478892842") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0001000481120052") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9900000073264246") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9940082656746593") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9940099988887713") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0001000114561102") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9980099991917951") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0001002449893204") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0301000077857977") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0001000107360361") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0001000107610362") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0101000012891488") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "8818888888887637") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "6906064145349785") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0000004552123703") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0001001914963571") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "3180003295231750") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "7606090539077963") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0001001914963571") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9910696964686224") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9900608762236230") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0001003706790782") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9916571968881432") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9916571968891433") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0007001230067423") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0000000851097945") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0000000851097645") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9000007397288467") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0000000000003486") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9000007239228077") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9000007860717331") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9000005376410100") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9000008467849087") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "0001123456788012") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "2200040423419161") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9916065702194742") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9000000000286871") <> 0 Then Return "Invalid Number"
                    If InStr(strTest, "9000000000169675") <> 0 Then Return "Invalid Number"
                    ' A number that passes every check is returned as its first 19 characters, the
                    ' grouped form built above.
                    Return Left(strSWSN, 19)


            End Select

        End If
    End Function
    ''' <summary>
    ''' 20+ from vbs
    ''' </summary>
    ''' <param name="strIN"></param>
    ''' <returns></returns>
    ''' <remarks>This function encodes the SerialNumber, so that it can't be modified in the registry</remarks>
    Private Function SNconvertered(ByVal strIN As String) As String
        Dim rICounter As Integer
        Dim rStrOut As String = ""

        ' Shifts each character code up by 22, e.g. "AB" becomes "WX". The output has the same
        ' length as the input.
        For rICounter = 1 To Len(strIN)
            ' Mid without a length returns the rest of the string, and Asc reads only its first
            ' character, so each pass handles one character.
            rStrOut = rStrOut & Chr(Asc(Mid(strIN, rICounter)) + 22)
        Next rICounter
        Return rStrOut
    End Function

    ''' <summary>
    ''' Reads the Licensing mode and network state from Default1.objRegistration and returns a
    ''' grouped serial or a status message.
    ''' </summary>
    Public Function SerialNumber() As String
        Dim strSerial As String = "0000 0000 0000 0000"

        'logout from network if Hasp is being used
        If Default1.objRegistration.Licensing <> Registration.SerialNumberType.Use_a_NetHASP Then
            ' In any mode other than network HASP, a network session left open by an earlier call
            ' is released here. The message appears only when the logout reports success.
            If Default1.objRegistration.objNetHasp IsNot Nothing Then
                If Default1.objRegistration.HASPNetLogout() Then
                    MessageBox.Show("Logout successful.  A network license is now available for other users.", "DalleRia", MessageBoxButtons.OK)
                End If
            End If
        End If

        Select Case Default1.objRegistration.Licensing
            ' The registry mode does nothing here and falls through to the final Return "".
            Case Registration.SerialNumberType.Look_in_registry_for_a_current_number

            Case Registration.SerialNumberType.Create_an_ID_for_this_computer
                Return GetWindowsID()

            Case Registration.SerialNumberType.Use_a_SneakerNetHASP
                'Sneakernet
                Dim SneakerInitCode As String = "<HASP vendor code>"
                ' SneakerNet logs in only to the license manager on localhost, as the XML scope
                ' specifies, and this Hasp object exists only for the duration of the call.
                Dim SneakerNetHasp As Aladdin.HASP.Hasp = New Aladdin.HASP.Hasp(HaspFeature.Default)
                Dim strLocalScope As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" + " <haspscope> " + "   <license_manager hostname =""localhost"" /> " + "</haspscope>"
                Dim statLogin As Aladdin.HASP.HaspStatus = SneakerNetHasp.Login(SneakerInitCode, strLocalScope)
                ' Statuses are compared by enum name: the Select takes StatusOk's text and uses
                ' the returned status text as the case, so only an OK result takes the first
                ' branch.
                Select Case HaspStatus.StatusOk.ToString
                    Case statLogin.ToString
                        Dim SessionInfo As String = Nothing
                        Dim statSessionInfo As Aladdin.HASP.HaspStatus = SneakerNetHasp.GetSessionInfo(Hasp.KeyInfo, SessionInfo)
                        Select Case HaspStatus.StatusOk.ToString
                            Case statSessionInfo.ToString
                                ' The haspid is left-padded with zeros to 16 characters and its
                                ' fourth character replaced by "7". Example: "123456789" becomes
                                ' "0000000123456789" and then "0007 0001 2345 6789".
                                Dim strHasp As String = GetHaspID(SessionInfo, "haspid")
                                strHasp = strHasp.PadLeft(16, CChar("0"))
                                strSerial = Mid(strHasp, 1, 3) & "7 " & Mid(strHasp, 5, 4) & " " & Mid(strHasp, 9, 4) & " " & Mid(strHasp, 13, 4)
                            Case Else
                                strSerial = "SneakerNet not found (session)."
                        End Select
                        Return strSerial
                    Case Else
                        Return "SneakerNet not found (login)."
                End Select


            Case Registration.SerialNumberType.Use_a_NetHASP
                ' statLogin is Static, so it keeps its value across calls. Once the Hasp object
                ' exists, no new login happens and the Select below acts on the stored status. An
                ' uninitialised Static starts at 0, the value the Select treats as success.
                Static statLogin As HaspStatus
                Dim NetFeature As HaspFeature = HaspFeature.FromProgNum(1)
                NetFeature.SetOptions(FeatureOptions.Classic, 0)

                Dim NetInitCode As String = "<HASP vendor code>"
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Dim SessionInfo As String = Nothing
                ' The login runs only when no session object exists yet. An exception from it is
                ' swallowed, leaving statLogin at its earlier value.
                If Default1.objRegistration.objNetHasp Is Nothing Then
                    Default1.objRegistration.objNetHasp = New Hasp(NetFeature)
                    Try
                        statLogin = Default1.objRegistration.objNetHasp.Login(System.Text.Encoding.Default.GetBytes(NetInitCode))
                    Catch ex As Exception
                    End Try
                End If
                'test against the problem HASP IDs
                If statLogin = 22 Then
                    ' Status 22 triggers one retry with a second vendor code on the same Hasp
                    ' object.
                    NetInitCode = "<HASP alternate vendor code>"
                    statLogin = Default1.objRegistration.objNetHasp.Login(System.Text.Encoding.Default.GetBytes(NetInitCode))
                End If
                Select Case statLogin
                    Case 0
                        ' The session-info status overwrites the Static statLogin, so the next
                        ' call's Select sees that status instead of the login result. If GetHaspID
                        ' finds no id, padding gives all zeros and the serial "0008 0000 0000
                        ' 0000".
                        statLogin = Default1.objRegistration.objNetHasp.GetSessionInfo(Hasp.KeyInfo.ToString(), SessionInfo)
                        Dim strHasp As String = GetHaspID(SessionInfo, "haspid")
                        strHasp = strHasp.PadLeft(16, CChar("0"))
                        ' Same layout as the SneakerNet serial, with "8" as the fourth character.
                        ' blnNetLogin is set on the shared instance so HASPNetLogout knows a
                        ' session is open.
                        statSNnet = Mid(strHasp, 1, 3) & "8 " & Mid(strHasp, 5, 4) & " " & Mid(strHasp, 9, 4) & " " & Mid(strHasp, 13, 4)
                        Default1.objRegistration.blnNetLogin = True
                        strSerial = statSNnet
                    ' On each failure the message or the status text becomes the returned serial
                    ' and blnNetLogin is cleared. The Hasp object stays in place, so later calls
                    ' reuse it without logging in again.
                    Case 7      'an issue with the network and problem with license manager - sometimes timing, sometimes the local service
                        statSNnet = "A license may not be available, the license manager or HASP device not found - " & statLogin.ToString
                        strSerial = statSNnet
                        Default1.objRegistration.blnNetLogin = False
                    Case 9
                        statSNnet = "License manager or HASP device not found - " & statLogin.ToString
                        strSerial = statSNnet
                        Default1.objRegistration.blnNetLogin = False
                    Case HaspStatus.FeatureNotFound
                        statSNnet = statLogin.ToString
                        strSerial = statSNnet
                        Default1.objRegistration.blnNetLogin = False
                    Case Else
                        statSNnet = statLogin.ToString
                        strSerial = statSNnet
                        Default1.objRegistration.blnNetLogin = False
                End Select
                Return strSerial


        End Select
        ' Reached only in the registry mode or with a Licensing value no case handles.
        Return ""
    End Function
    Protected Function GetHaspID(ByVal strText As String, ByVal strKey As String) As String
        Dim strSplit() As String
        Dim iCounter As Short
        Dim strReturnID As String = ""

        ' The session XML is split with "<" & strKey as the separator argument. Pieces after the
        ' first are scanned for one that begins with the key name.
        strSplit = strText.Split("<" & strKey)
        For iCounter = 1 To strSplit.Length - 1
            If Left(strSplit(iCounter), strKey.Length) = strKey Then
                ' The first 7 characters of the matching piece are dropped, which equals the
                ' length of "haspid>" for the key SerialNumber passes. With no matching piece the
                ' result stays "".
                strReturnID = Right(strSplit(iCounter), strSplit(iCounter).Length - 7)
                Exit For
            End If
        Next
        Return strReturnID

    End Function
    ''' <summary>
    ''' Browsable(False) hides these properties from design-time property grids. Their backing
    ''' fields are NonSerialized.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property objNetHasp As Hasp
        Get
            Return m_objNetHasp
        End Get
        Set(ByVal value As Hasp)
            m_objNetHasp = value
        End Set
    End Property
    ''' <summary>
    ''' SerialNumber sets this true only after a network login and session read, and clears it on
    ''' every network failure; HASPNetLogout also resets it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property blnNetLogin As Boolean
        Get
            Return m_blnNetLogin
        End Get
        Set(ByVal value As Boolean)
            m_blnNetLogin = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property blnLocalLogin As Boolean
        Get
            Return m_blnLocalLogin
        End Get
        Set(ByVal value As Boolean)
            m_blnLocalLogin = value
        End Set
    End Property

    Public Function HASPNetLogout() As Boolean
        ' Acts on the shared registration instance. When a session is marked open, logout is
        ' attempted, and whatever the result the Hasp object is disposed, cleared and blnNetLogin
        ' reset. True means only that the logout returned StatusOk.
        If Default1.objRegistration.blnNetLogin And Default1.objRegistration.objNetHasp IsNot Nothing Then
            'need to logout
            Dim statLogout As HaspStatus = Nothing
            statLogout = Default1.objRegistration.objNetHasp.Logout
            If statLogout = HaspStatus.StatusOk Then
                Default1.objRegistration.objNetHasp.Dispose()
                Default1.objRegistration.objNetHasp = Nothing
                Default1.objRegistration.blnNetLogin = False
                Return True
            Else
                Default1.objRegistration.objNetHasp.Dispose()
                Default1.objRegistration.objNetHasp = Nothing
                Default1.objRegistration.blnNetLogin = False
                Return False
            End If
        ElseIf Default1.objRegistration.objNetHasp Is Nothing Then

        Else
            ' Reached when a Hasp object exists but no login is recorded, and that object is left
            ' in place. When no object exists, the empty branch above lets the function end with
            ' its default value, False.
            Return False
        End If

    End Function

End Class
