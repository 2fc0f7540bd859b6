' The rights a user has after sign-in (Database_MANAGER.UserAccess, as the windows test them) from the rights
' stored for the user (access, hex bits in UserAccessTypes order, as FormDatabaseUsers saves them).
Public Class RightsTests

    ''' <summary>Signs in as the user and gives the UserAccess numbers that hold, e.g. "1,2,3".</summary>
    Private Function RightsOf(user As String) As String
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver, user, "pw"), String.Join(" | ", driver.Messages))
        End Using
        Return String.Join(",", Enumerable.Range(0, Database_MANAGER.UserAccess.Length).Where(Function(i) Database_MANAGER.UserAccess(i)))
    End Function

    <Fact>
    Public Sub SignInGivesTheRightsTheUserWasGranted()
        TestDatabase.Reset()
        Dim rows = {"boss,203", "viewer,802", "clerk,e", "treasurer,62", "manager,3"}.Select(
            Function(r) "1/1/2025,admin,1/1/2025,admin," & r.Split(","c)(0) & "," & Encryption.EncryptPassword("pw", r.Split(","c)(0)) &
                        ",," & r.Split(","c)(0) & ",," & r.Split(","c)(1) & New String(","c, 15))
        TestDatabase.AddRows("SETTINGS", "Users", rows.ToArray())

        ' Administrator (the form ticks Full Access with it): everything the block gives, Send email included.
        Assert.Equal("0,1,2,3,4,5,6,9,10,11", RightsOf("boss"))
        ' View only; groups/volunteering stays stored when Edit general is unticked, but needs it.
        Assert.Equal("1", RightsOf("viewer"))
        ' Records editor: general and membership.
        Assert.Equal("1,2,3", RightsOf("clerk"))
        ' Finance editor.
        Assert.Equal("1,5,6", RightsOf("treasurer"))
        ' Full access ticked on a new user stores no limited right; it still gives them all (the check for an
        ' administrator's records and finance editing lets it pass) but not ADMIN or Send email.
        Assert.Equal("0,1,2,3,4,5,6,11", RightsOf("manager"))
    End Sub

End Class
