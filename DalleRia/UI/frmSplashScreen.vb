''' <summary>Shown while the program starts; frmDalnoNex_Load hides it.</summary>
Public Class frmSplashScreen
    Private Sub frmSplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitle.Text = Application.ProductName
        lblVersion.Text = "Version " & Application.ProductVersion
    End Sub
End Class
