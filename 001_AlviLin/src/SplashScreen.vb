Public Class SplashScreen

    ''' <summary>
    ''' Shown by the application framework while Main is created; Main_Closing closes it.
    ''' </summary>
    Private Sub SplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MLBL_Version.Text = String.Format(MLBL_Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
    End Sub
End Class
