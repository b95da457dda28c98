''' <summary>
''' Splash form showing the product name and a loading status.
''' </summary>
Public Class frmSplashScreen

    Private Sub frmSplashScreen_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblHeader.Text = Application.ProductName
        lblStatus.Text = "Loading..."
    End Sub

End Class
