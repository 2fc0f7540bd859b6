' Start against the stand-in server, sign in, forced password change.
Public Class SignInTests

    <Fact>
    Public Sub FirstUserSignsInAndMustChooseNewPassword()
        ' The fresh copy holds only the admin account, whose password must be changed at first
        ' sign-in. SignIn answers the new-password form with its default, secret1.
        TestDatabase.Reset()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
        End Using
        Dim users = TestDatabase.Sheet("SETTINGS", "Users")
        Dim admin = users(1)
        ' The reset flag is now empty and the password column holds secret1 encrypted with the
        ' user name, so one sign-in both used up the starting password and replaced it.
        Assert.Equal("", admin(users(0).IndexOf("reset")))
        Assert.Equal(Encryption.EncryptPassword("secret1", "admin"), admin(users(0).IndexOf("password")))
        Assert.NotEqual("", admin(users(0).IndexOf("lastsignin")))
        Assert.True(Database_MANAGER.UserAccess(UserAccessTypes.ADMIN))

        ' The old password is refused from now on.
        Using driver As New DialogDriver
            ' Sign In is clicked only while no message has been shown. If the sign-in form comes
            ' up again after the refusal message, it is cancelled, so Initialize can return False.
            driver.Answer(Of FormSignIn)(Sub(f)
                                             f.UserIDName.Text = "admin"
                                             f.Password.Text = "admin"
                                             If driver.Messages.Count = 0 Then f.SignIn.PerformClick() Else f.DialogResult = DialogResult.Cancel
                                         End Sub)
            Databases.DatabaseManager = New Database_MANAGER
            Assert.False(Databases.DatabaseManager.Initialize())
            Assert.Contains("The username or password you entered is incorrect.", driver.Messages)
        End Using
    End Sub

End Class
