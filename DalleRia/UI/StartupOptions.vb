Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

Friend NotInheritable Class StartupOptions

    ''' <summary>
    ''' Reads the saved options (SOAP, see SaveOptionsGTX) before the default designs are built,
    ''' which read objOptions. A missing or unreadable file keeps the defaults.
    ''' </summary>
    Friend Shared Sub Load()
        Dim strFile As String = Path_Options() & "\" & Form1.OptionsFileName()
        If Not File.Exists(strFile) Then Exit Sub
        frmDalnoNex.m_blnLoadingOptions = True
        Try
            Default1.ConvertFile(strFile)
            Using fs As New FileStream(strFile, FileMode.Open, FileAccess.Read)
                Dim sf As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
                Dim o As Options = TryCast(sf.Deserialize(fs), Options)
                If o IsNot Nothing Then Default1.objOptions = o
            End Using
        Catch ex As Exception
        Finally
            frmDalnoNex.m_blnLoadingOptions = False
        End Try
    End Sub

End Class
