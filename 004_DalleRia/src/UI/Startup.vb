Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

''' <summary>Start-up holder named by 001: its objDraviRix is the graphics window.</summary>
Public NotInheritable Class Startup

    Public Shared ReadOnly Property objDraviRix() As frmDalnoNex
        Get
            Return DefaultGTX.objDraviRix
        End Get
    End Property

    ''' <summary>
    ''' Reads the saved options (SOAP, see SaveOptionsGTX) before the default designs are built,
    ''' which read objOptions. A missing or unreadable file keeps the defaults.
    ''' </summary>
    Friend Shared Sub LoadOptions()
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
