' Stand-in for the Windows Script Host shell object (ProgId "WScript.Shell"): only the member this program calls,
' RegRead, which reads the value through Microsoft.Win32.Registry. Not the real product.
Imports Microsoft.Win32

Namespace WScript

    <System.Runtime.InteropServices.ProgId("WScript.Shell")>
    Public Class Shell

        ''' Reads a registry value named like "HKLM\SOFTWARE\Key\ValueName" (a trailing "\" reads the key's default value).
        ''' A missing key or value raises an error, as the real RegRead does.
        Public Function RegRead(ByVal Name As String) As Object
            Dim intSlash As Integer = Name.IndexOf("\"c)
            If intSlash < 0 Then Throw New ArgumentException("Invalid root in registry key """ & Name & """.")
            Dim objRoot As RegistryKey = RootKey(Name.Substring(0, intSlash))
            Dim strRest As String = Name.Substring(intSlash + 1)
            Dim intLast As Integer = strRest.LastIndexOf("\"c)
            Dim strKey As String = If(intLast < 0, "", strRest.Substring(0, intLast))
            Dim strValue As String = strRest.Substring(intLast + 1)
            Using objKey As RegistryKey = If(strKey = "", objRoot, objRoot.OpenSubKey(strKey))
                If objKey Is Nothing Then Throw New ArgumentException("Unable to open registry key """ & Name & """ for reading.")
                Dim objResult As Object = objKey.GetValue(strValue)
                If objResult Is Nothing Then Throw New ArgumentException("Unable to open registry key """ & Name & """ for reading.")
                Return objResult
            End Using
        End Function

        Private Shared Function RootKey(ByVal strRoot As String) As RegistryKey
            Select Case strRoot.ToUpperInvariant()
                Case "HKLM", "HKEY_LOCAL_MACHINE" : Return Registry.LocalMachine
                Case "HKCU", "HKEY_CURRENT_USER" : Return Registry.CurrentUser
                Case "HKCR", "HKEY_CLASSES_ROOT" : Return Registry.ClassesRoot
                Case "HKU", "HKEY_USERS" : Return Registry.Users
                Case "HKCC", "HKEY_CURRENT_CONFIG" : Return Registry.CurrentConfig
            End Select
            Throw New ArgumentException("Invalid root in registry key """ & strRoot & """.")
        End Function

    End Class

End Namespace
