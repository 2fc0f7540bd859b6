''' <summary>
''' Collects a user ID and password for signing in, and prefills both when saved credentials exist.
''' When the form is shown, sign-in is disabled if no network is available. Otherwise the stored
''' password is decrypted, with the lowercased saved ID passed to Encryption. Clicking sign-in saves
''' or clears the credentials, then closes the dialog with OK.
''' </summary>
Public Class FormSignIn

    Private Sub FormSignIn_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Me.Text = My.Resources.DatabaseName
        If My.Computer.Network.IsAvailable Then
            Dim AccessId As String = Trim(My.Settings.Access_Email)
            If AccessId.Length > 0 Then
                UserIDName.Text = AccessId
                RememberMe.Checked = True
                ' The ID is lowercased here just as it is when saving, so both Encryption calls
                ' receive the same first argument.
                Password.Text = Encryption.DecryptPassword(AccessId.ToLower, My.Settings.Access_Password)
            End If
            Me.Activate()
            With UserIDName
                .Select()
                .SelectAll()
            End With
        Else
            MsgBox("Network connection is not available.", , My.Resources.DatabaseName)
            SignIn.Enabled = False
        End If
    End Sub

    Private Sub SignInButton_Click(sender As System.Object, e As System.EventArgs) Handles SignIn.Click
        If Not ValidateInput.IsNotBlank(UserIDName) Then Exit Sub
        If Not ValidateInput.IsNotBlank(Password) Then Exit Sub
        Dim AccessId As String
        With My.Settings
            If RememberMe.Checked Then
                AccessId = Trim(UserIDName.Text)
                .Access_Email = AccessId
                .Access_Password = Encryption.EncryptPassword(AccessId.ToLower, Password.Text)
            Else
                .Access_Email = ""
                .Access_Password = ""
            End If
            .Save()
        End With
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ShowHelpButton_Click(sender As Object, e As EventArgs) Handles ShowHelpButton.Click
        PDFViewer.ShowUserGuide()
    End Sub
End Class
