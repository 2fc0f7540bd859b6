''' <summary>
''' Shows the database name as the splash title and sets LoadFinished when the form loads.
''' </summary>
Public NotInheritable Class FormSplashScreen

    Private Sub FormSplashScreen_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        SplashTitle.Text = My.Resources.DatabaseName
        My.Settings.LoadFinished = True
    End Sub
End Class
