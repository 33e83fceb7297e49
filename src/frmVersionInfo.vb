''' <summary>
''' Fills the version label with the application's product version when the form loads.
''' </summary>
Public Class frmVersionInfo

    Private Sub frmVersionInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblVersion.Text = Application.ProductVersion
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs)
        System.Diagnostics.Process.Start("https://www.vendor.example/")
    End Sub

End Class
