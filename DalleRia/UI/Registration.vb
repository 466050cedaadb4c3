''' <summary>
''' Licence record saved next to the registration picture (SOAP). The login state of a HASP key
''' comes from Fingerprint. Only the registration dialog decides whether the program may run.
''' </summary>
<Serializable>
Public Class Registration
    Inherits Fingerprint

    Public Enum SerialNumberType
        Look_in_registry_for_a_current_number
        Create_an_ID_for_this_computer
        Use_a_NetHASP
        Use_a_SneakerNetHASP
    End Enum

    Public Enum TrialType
        Create_an_ID_for_this_computer
        Request_a_code_by_email
    End Enum

    Private m_Licensing As SerialNumberType = SerialNumberType.Look_in_registry_for_a_current_number
    Private m_strRegistration_Code As String = ""
    Private m_blnLicense_Accepted As Boolean = False
    Private m_strPictureLocation As String = ""
    Private m_TrialType10day As TrialType = TrialType.Create_an_ID_for_this_computer
    Private m_strCompany_Name As String = ""
    Private m_strEmail As String = ""
    Private m_strSerial_Number As String = ""
    Private m_blnKilled As Boolean = False
    Private m_strRecycleCost As String = ""

    Public Property Licensing() As SerialNumberType
        Get
            Return m_Licensing
        End Get
        Set(ByVal value As SerialNumberType)
            m_Licensing = value
        End Set
    End Property

    Public Property Registration_Code() As String
        Get
            Return m_strRegistration_Code
        End Get
        Set(ByVal value As String)
            m_strRegistration_Code = value
        End Set
    End Property

    Public Property License_Accepted() As Boolean
        Get
            Return m_blnLicense_Accepted
        End Get
        Set(ByVal value As Boolean)
            m_blnLicense_Accepted = value
        End Set
    End Property

    Public Property strPictureLocation() As String
        Get
            Return m_strPictureLocation
        End Get
        Set(ByVal value As String)
            m_strPictureLocation = value
        End Set
    End Property

    Public Property TrialType10day() As TrialType
        Get
            Return m_TrialType10day
        End Get
        Set(ByVal value As TrialType)
            m_TrialType10day = value
        End Set
    End Property

    Public Property Company_Name() As String
        Get
            Return m_strCompany_Name
        End Get
        Set(ByVal value As String)
            m_strCompany_Name = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return m_strEmail
        End Get
        Set(ByVal value As String)
            m_strEmail = value
        End Set
    End Property

    ''' <summary>The serial generated for this licence (computer ID or HASP id).</summary>
    Public Property Serial_Number() As String
        Get
            If m_strSerial_Number = "" Then m_strSerial_Number = SerialNumber()
            Return m_strSerial_Number
        End Get
        Set(ByVal value As String)
            m_strSerial_Number = value
        End Set
    End Property

    Public ReadOnly Property Killed() As Boolean
        Get
            Return m_blnKilled
        End Get
    End Property

    ''' <summary>Ends the trial for good: a killed record never passes again.</summary>
    Public Sub KillUsage()
        m_blnKilled = True
        m_strRegistration_Code = ""
    End Sub

    ''' <summary>Last day the trial ran, as year * 1000 + day of year (0 when never set).</summary>
    Public Function GetHiddendate() As Long
        Dim strCopy As String = "2000000"
        If m_strRecycleCost = "" Then Return 0
        Mid(strCopy, 3, 1) = Mid(m_strRecycleCost, 21, 1)
        Mid(strCopy, 4, 1) = Mid(m_strRecycleCost, 13, 1)
        Mid(strCopy, 5, 1) = Mid(m_strRecycleCost, 9, 1)
        Mid(strCopy, 6, 1) = Mid(m_strRecycleCost, 25, 1)
        Mid(strCopy, 7, 1) = Mid(m_strRecycleCost, 17, 1)
        Return CLng(Val(strCopy))
    End Function

    Public Sub SetHiddenDate(ByVal SetDate As Date)
        Dim strScrambler As String = "ljdou7-78 25t a92 2-0 26q 28b"
        Dim strCopy As String = ((SetDate.Year * 1000) + SetDate.DayOfYear).ToString
        If Len(strCopy) > 5 Then
            strCopy = Microsoft.VisualBasic.Right(strCopy, 5)
            Mid(strScrambler, 9, 1) = Mid(strCopy, 3, 1)
            Mid(strScrambler, 13, 1) = Mid(strCopy, 2, 1)
            Mid(strScrambler, 17, 1) = Mid(strCopy, 5, 1)
            Mid(strScrambler, 21, 1) = Mid(strCopy, 1, 1)
            Mid(strScrambler, 25, 1) = Mid(strCopy, 4, 1)
        End If
        m_strRecycleCost = strScrambler
    End Sub

    ''' <summary>
    ''' Whether a 10-day code belongs to a trial serial. The pairing rule is issued with the codes
    ''' and is not part of this program, so no code is accepted here.
    ''' </summary>
    Public Function RegDemoSerialMatch(ByVal strSerial As String, ByVal strCode As String) As Boolean
        Return False
    End Function

    ''' <summary>The licence check of the registration dialog.</summary>
    Public Function VerifySerialNumber() As Boolean
        If Killed Then Return False
        Return frmRegistration.OK_to_Run()
    End Function

End Class

''' <summary>
''' Where and how each licence field sits in the registration picture. The places are issued with
''' the registration pictures and are not part of this program; all stay empty.
''' </summary>
Public Class CodedArea
    Public pRT, pCN, pEM, pSN As Point
    Public lRT, lCN, lEM, lSN As frmRegistration.eLayer
    Public oRT, oCN, oEM, oSN As frmRegistration.eOrientation
    Public iRT, iCN, iEM As Short
End Class

Partial Public Class frmRegistration
    ' set False before a Pause of the screen capture
    Private exitFlag As Boolean
End Class
