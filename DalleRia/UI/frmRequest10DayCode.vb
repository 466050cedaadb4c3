Imports System.IO

''' <summary>
''' Shows the trial serial and a picture of the registration window, saves the picture and opens an
''' e-mail carrying the serial so the picture can be attached.
''' </summary>
Public Class frmRequest10DayCode

    ''' <summary>
    ''' Path of the saved picture; it stays empty when saving fails, so the e-mail body then leaves
    ''' out the attach line.
    ''' </summary>
    Private m_strCaptureFile As String = ""

    Private Sub frmRequest10DayCode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtSerial.Text = frmRegistration.txt10DaySerialNumber.Text
        txtType.Text = frmRegistration.cbo10DayCodeType.Text
        ' The bitmap takes the registration window's full width and height so DrawToBitmap
        ' captures the whole window.
        Dim bmp As New Bitmap(frmRegistration.Width, frmRegistration.Height)
        frmRegistration.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
        picCapture.Image = bmp
        m_strCaptureFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "DalleRia10DayCodeRequest.png")
        Try
            bmp.Save(m_strCaptureFile, Imaging.ImageFormat.Png)
        Catch
            ' Any save failure clears the path, so btnEmail_Click never names a file that was not
            ' written.
            m_strCaptureFile = ""
        End Try
    End Sub

    Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click
        Dim strBody As String = "Serial number: " & txtSerial.Text & vbCrLf & "Code type: " & txtType.Text
        If m_strCaptureFile <> "" Then strBody &= vbCrLf & "Picture (attach): " & m_strCaptureFile
        ' Subject and body are escaped separately so spaces and line breaks survive inside the
        ' mailto link.
        Dim strMail As String = "mailto:?subject=" & Uri.EscapeDataString(Application.ProductName & " 10 day code request") &
                                "&body=" & Uri.EscapeDataString(strBody)
        Try
            ' The mailto link opens the default mail handler; when that throws, the body goes to
            ' the clipboard instead.
            Process.Start(strMail)
        Catch ex As Exception
            Clipboard.SetText(strBody)
            MessageBox.Show("No e-mail program could be opened. The request text was copied to the clipboard.", "DalleRia", MessageBoxButtons.OK)
        End Try
    End Sub
End Class
