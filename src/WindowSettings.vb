' Shows a settings window with account, email and administration tabs, trimming the tabs to what
' the signed-in user's access allows. Edits on the email and administration tabs set change flags,
' and CheckSave asks whether to save them before the tab changes, the form closes or the screen
' prints. Entering the email tab takes the shared Users data lock and entering the administration
' tab takes the Setup lock; each save button is enabled only while its lock is held. Every lock is
' released on the next tab change or when the form closes. Option Compare Text makes the string
' comparisons here case-insensitive, including the tab-name Select Case and the username check in
' SaveAdmin.
Option Compare Text

Imports ConstantContactBO
Imports ConstantContactBO.CCFieldTypes
Imports ConstantContactUtility

Public Class WindowSettings
    ''' <summary>
    ''' Set by any email-field handler and cleared by ShowEmailInfo, by a completed SaveEmail, or
    ''' when the user declines the save prompt.
    ''' </summary>
    Private EmailFormChanged As Boolean = False
    ''' <summary>
    ''' Set by every administration and Constant Contact field handler; ShowAdminInfo clears it only
    ''' after it has filled the fields, because filling them fires those handlers.
    ''' </summary>
    Private AdminFormChanged As Boolean = False
    ''' <summary>
    ''' Tells SaveAdmin to re-verify and store the Constant Contact account. Declining the save
    ''' prompt leaves it set; it is cleared only by ShowConstantContactInfo or at the end of a save.
    ''' </summary>
    Private ConstantContactAccountInfoChanged As Boolean = False
    ''' <summary>
    ''' Index of the tab shown before the current click, so the view can be put back while the save
    ''' prompt is open.
    ''' </summary>
    Private lastpage As Integer = 0

    ''' <summary>
    ''' True only while this form holds the lock, so only locks this form took are released.
    ''' </summary>
    Private UsersDataLocked As Boolean = False
    Private SetupDataLocked As Boolean = False

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        Me.Text = "Settings"

        ' Add any initialization after the InitializeComponent() call.
        ShowAccountInfo()
        ' The month order matters: list index plus one is the stored fiscal month, so index 0
        ' ("January") saves as 1.
        If UserAccess(UserAccessTypes.ADMIN) Then
            With FirstMonth.Items
                .AddRange(New String() _
                    {"January",
                     "February",
                     "March",
                     "April",
                     "May",
                     "June",
                     "July",
                     "August",
                     "September",
                     "October",
                     "November",
                     "December"})
            End With
        Else
            ' Tabs are removed rather than disabled, so the Select Case in SettingsPages_Click
            ' never meets them.
            SettingsPages.TabPages.Remove(AdminPage)
        End If

        If UserAccess(UserAccessTypes.SEND_EMAIL) = False Then
            SettingsPages.TabPages.Remove(EmailPage)
        End If
        ' Clear the flags so the form opens with nothing to save.
        EmailFormChanged = False
        AdminFormChanged = False

    End Sub

    ''' <summary>
    ''' Printing waits for pending edits to be saved or discarded; a save that fails validation
    ''' cancels the print.
    ''' </summary>
    Private Sub PrintScreenButton_Click(sender As Object, e As EventArgs) Handles PrintScreenButton2.Click, PrintScreenButton3.Click
        If CheckSave() Then
            PrintScreen(Me)
        End If
    End Sub

    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A hidden form closes without a prompt; a failed save sets Cancel and keeps it open.
        If Me.Visible Then e.Cancel = Not CheckSave()
        ' Locks are released only when the close actually goes ahead.
        If e.Cancel = False Then
            If UsersDataLocked Then Databases.Settings.DataUnlock(DataElements.Users)
            UsersDataLocked = False
            If SetupDataLocked Then Databases.Settings.DataUnlock(DataElements.Setup)
            SetupDataLocked = False

        End If
    End Sub
    ''' <summary>
    ''' The administration save button follows the lock result, so without the Setup lock the data
    ''' can be viewed but not saved.
    ''' </summary>
    Private Sub CheckSetupDataLock()

        SetupDataLocked = Databases.Settings.DataLock(DataElements.Setup, "Administration")
        AdminSaveButton.Enabled = SetupDataLocked

    End Sub
    ''' <summary>
    ''' ShowEmailInfo enables the email save button from this result, and the database-users form
    ''' opens read-only when it is False.
    ''' </summary>
    Private Sub CheckUsersDataLock()

        UsersDataLocked = Databases.Settings.DataLock(DataElements.Users, "User")

    End Sub
    Private Sub SettingsPages_Click(sender As Object, e As EventArgs) Handles SettingsPages.Click

        Dim page As Integer

        With SettingsPages
            page = .SelectedIndex
            ' With unsaved edits, the previous tab is shown again so the prompt's title
            ' (SelectedTab.Text) names the page the edits belong to.
            If AdminFormChanged Or EmailFormChanged Then .SelectedIndex = lastpage
            If CheckSave() Then
                ' Reached only when nothing failed to save; if CheckSave returns False the view
                ' stays on the previous tab.
                .SelectedIndex = page
                lastpage = page
                StatusBarManager.Retrieving()
                ' Locks from the old tab are released before the new tab takes its own, so the
                ' form never holds a lock for a tab that is not shown.
                If UsersDataLocked Then Databases.Settings.DataUnlock(DataElements.Users)
                UsersDataLocked = False
                If SetupDataLocked Then Databases.Settings.DataUnlock(DataElements.Setup)
                SetupDataLocked = False
                Select Case .SelectedTab.Name
                    Case AccountPage.Name
                        ShowAccountInfo()
                    Case EmailPage.Name
                        ' The lock is taken before ShowEmailInfo, which reads UsersDataLocked to
                        ' enable the save button.
                        CheckUsersDataLock()
                        ShowEmailInfo()
                        ' Select(0, 0) leaves the caret at the start with no text highlighted.
                        If EnableEmail.Checked Then SMTPServer.Select(0, 0)
                    Case AdminPage.Name
                        CheckSetupDataLock()
                        ShowAdminInfo()
                        OrgName.Select(0, 0)
                End Select
                StatusBarManager.Clear()
            End If
        End With

    End Sub
    ''' <summary>
    ''' Returns True unless a save the user chose fails. The admin and email sections are checked
    ''' one after the other; answering no discards that section by clearing its flag. Example: admin
    ''' edits with a bad email address and a yes answer make SaveAdmin return False, and CheckSave
    ''' stays False even if the email save then succeeds.
    ''' </summary>
    Public Function CheckSave() As Boolean

        CheckSave = True

        ' Only edits on a tab whose save button is enabled, that is, whose lock is held, are
        ' offered for saving.
        If AdminSaveButton.Enabled And AdminFormChanged Then
            If AskToSaveChanges(SettingsPages.SelectedTab.Text) Then
                CheckSave = SaveAdmin()
            Else
                AdminFormChanged = False
            End If
        End If

        If EmailSaveButton.Enabled And EmailFormChanged Then
            If AskToSaveChanges(SettingsPages.SelectedTab.Text) Then
                ' And-ing keeps a failure from the admin section from being hidden by a successful
                ' email save.
                CheckSave = CheckSave And SaveEmail()
            Else
                EmailFormChanged = False
            End If
        End If

    End Function
    Private Sub ShowAdminInfo()
        With Databases.Settings
            With .Congregation
                OrgName.Text = .Name
                OrgShortName.Text = .ShortName
                OrgAddress.Text = .Address
                OrgPhone.Text = .PhoneNumber
                Org_Email.Text = .EmailAddress
                OrgContact.Text = .ContactPerson
                OrgTaxIDNumber.Text = .TaxIDNumber
            End With
            With .Financial
                ' Stored months are 1-based and the list is 0-based, so a stored 7 selects index
                ' 6, "July".
                FirstMonth.SelectedIndex = .FirstMonthOfFiscalYear - 1
                ' Amounts show thousands separators and two decimals, so 1234.5 becomes
                ' "1,234.50"; the percentage fees below use no separator, so 2.5 becomes "2.50".
                MinPledge.Text = Format(.MinimumPledge, "#,##0.00;-#,##0.00")
                MinUnpaid.Text = Format(.MinimumUnpaidPledge, "#,##0.00;-#,##0.00")
                BDTransFee.Text = Format(.BankDebitTransactionFee, "#,##0.00;-#,##0.00")
                BDPercFee.Text = Format(.BankDebitPercentageFee, "##0.00")
                CCTransFee.Text = Format(.CreditCardTransactionFee, "#,##0.00;-#,##0.00")
                CCPercFee.Text = Format(.CreditCardPercentageFee, "##0.00")
            End With
        End With

        ShowConstantContactInfo()

        ' The backup checkbox reads the application setting, not the database settings.
        BackupEnabled.Checked = My.Settings.Database_Backup

        ' Both lines run after all fields are filled, because filling them fires the change
        ' handlers that set AdminFormChanged.
        AdminSaveButton.Enabled = SetupDataLocked
        AdminFormChanged = False

    End Sub
    Private Sub ShowConstantContactInfo()

        ' Uses the stored enabled state rather than the checkbox.
        ShowConstantContactInfo(ConstantContactCredentials.Enabled)

    End Sub
    ''' <summary>
    ''' The credential fields are editable only when enabled, and resync and default-list choice
    ''' also need the Constant Contact interface to be available.
    ''' </summary>
    Private Sub ShowConstantContactInfo(Enabled As Boolean)

        CCEnabled.Checked = Enabled
        CCInfo.Visible = True
        CCUsername.Text = ConstantContactCredentials.Username
        CCPassword.Text = ConstantContactCredentials.Password
        CCAPIKey.Text = ConstantContactCredentials.APIKey
        CCLastSync.Text = Formatted.AsDateTime(Databases.Settings.LastTimeConstantContactSyncCompleted)
        CCResync.Visible = Enabled AndAlso ConstantContactInterface.Available
        CCUsername.Enabled = Enabled
        CCPassword.Enabled = Enabled
        CCAPIKey.Enabled = Enabled
        CCDefaultList.Enabled = Enabled AndAlso ConstantContactInterface.Available
        ' Cleared last because setting the credential texts above fires CCInfo_Changed.
        ConstantContactAccountInfoChanged = False

    End Sub
    Private Sub AdminSaveButton_Click(sender As Object, e As EventArgs) Handles AdminSaveButton.Click
        ' The result is ignored; a failed validation leaves the flags set so the next prompt
        ' offers the save again.
        SaveAdmin()
    End Sub
    Private Sub AdminCancelButton_Click(sender As Object, e As EventArgs) Handles AdminCancelButton.Click
        ' Reloading from the database discards edits and clears AdminFormChanged.
        ShowAdminInfo()
    End Sub
    ''' <summary>
    ''' Returns True when nothing changed or the save finished, and False when a field fails
    ''' validation or a username change is declined; either way nothing has been written. The checks
    ''' run in field order and stop at the first failure.
    ''' </summary>
    Private Function SaveAdmin() As Boolean

        Dim UpdateConstantContactList As Boolean = False

        SaveAdmin = False
        If AdminFormChanged Then
            If Not ValidateInput.IsEmailAddress(Org_Email) Then Exit Function
            If Not ValidateInput.IsNumber(MinPledge, 0, True) Then Exit Function
            If Not ValidateInput.IsNumber(MinUnpaid, 0, True) Then Exit Function
            If Not ValidateInput.IsNumber(BDTransFee, 0, True) Then Exit Function
            If Not ValidateInput.IsNumber(BDPercFee, 0, True) Then Exit Function
            If Not ValidateInput.IsNumber(CCTransFee, 0, True) Then Exit Function
            If Not ValidateInput.IsNumber(CCPercFee, 0, True) Then Exit Function
            ' Credentials are required only while Constant Contact is enabled.
            If CCEnabled.Checked Then
                If Not ValidateInput.IsNotBlank(CCUsername) Then Exit Function
                If Not ValidateInput.IsNotBlank(CCPassword) Then Exit Function
                If Not ValidateInput.IsNotBlank(CCAPIKey) Then Exit Function
                ' Because of Option Compare Text this comparison ignores case, so "Admin" and
                ' "admin" do not count as a new username.
                If CCUsername.Text <> ConstantContactCredentials.Username Then
                    If MsgBox("Change username?", MsgBoxStyle.YesNo, "Constant Contact") <> MsgBoxResult.Yes Then Exit Function
                    ' A confirmed username change asks for a full-reset sync after the new
                    ' credentials are stored.
                    UpdateConstantContactList = True
                End If
            End If

            StatusBarManager.Updating()
            With Databases.Settings
                With .Congregation
                    .Name = Trim(OrgName.Text)
                    .ShortName = Trim(OrgShortName.Text)
                    ' The address is stored as typed; the other text fields are trimmed.
                    .Address = OrgAddress.Text
                    .PhoneNumber = Trim(OrgPhone.Text)
                    .EmailAddress = Trim(Org_Email.Text)
                    .ContactPerson = Trim(OrgContact.Text)
                    .TaxIDNumber = Trim(OrgTaxIDNumber.Text)
                    .Update()
                End With

                With .Financial
                    ' The inverse of the load mapping: index 0 saves as month 1.
                    .FirstMonthOfFiscalYear = FirstMonth.SelectedIndex + 1
                    .MinimumPledge = ToDecimal(MinPledge.Text)
                    .MinimumUnpaidPledge = ToDecimal(MinUnpaid.Text)
                    .BankDebitTransactionFee = ToDecimal(BDTransFee.Text)
                    ' Percentage fees are stored as Single and money amounts as Decimal.
                    .BankDebitPercentageFee = ToSingle(BDPercFee.Text)
                    .CreditCardTransactionFee = ToDecimal(CCTransFee.Text)
                    .CreditCardPercentageFee = ToSingle(CCPercFee.Text)
                    .Update()
                End With
            End With

            Databases.DatabaseManager.SetBackup(BackupEnabled.Checked)
            StatusBarManager.Clear()

            ' Credentials are re-verified only when a credential field or the enabled checkbox
            ' changed.
            If ConstantContactAccountInfoChanged Then
                If CCEnabled.Checked Then
                    If Not ConstantContactCredentials.SetCredentials(CCUsername.Text, CCPassword.Text, CCAPIKey.Text) Then
                        MsgBox("Username, password and/or API key are incorrect.", , "Constant Contact")
                        CCEnabled.Checked = False
                    Else
                        ConstantContactCredentials.Enabled = CCEnabled.Checked
                    End If
                End If
                ConstantContactCredentials.Enabled = CCEnabled.Checked
                With Databases.Settings
                    .UpdateConstantContactAccountInfo()
                End With
                ' Runs only after a confirmed username change, and only once the account info has
                ' been stored.
                If UpdateConstantContactList Then CCSyncNow(True)
            End If

            AdminFormChanged = False
            ConstantContactAccountInfoChanged = False

        End If

        ' Also reached when nothing had changed, so an unchanged form counts as saved.
        SaveAdmin = True

    End Function
    Private Sub DatabaseUsersButton_Click(sender As Object, e As EventArgs) Handles DatabaseUsersButton.Click

        CheckUsersDataLock()
        ' Without the Users lock the users form opens read-only; the lock is released once the
        ' dialog closes.
        Using frm As New FormDatabaseUsers(Not UsersDataLocked)
            frm.ShowDialog()
        End Using
        If UsersDataLocked Then Databases.Settings.DataUnlock(DataElements.Users)
        UsersDataLocked = False

    End Sub
    ''' <summary>
    ''' FirstMonth uses SelectionChangeCommitted, which fires only on a user's choice, so setting
    ''' SelectedIndex in ShowAdminInfo does not mark the form changed.
    ''' </summary>
    Private Sub AdminInfo_Changed(sender As Object, e As EventArgs) Handles OrgAddress.TextChanged,
                                                                            OrgContact.TextChanged,
                                                                            OrgName.TextChanged,
                                                                            Org_Email.TextChanged,
                                                                            OrgPhone.TextChanged,
                                                                            BDPercFee.TextChanged,
                                                                            BDTransFee.TextChanged,
                                                                            CCPercFee.TextChanged,
                                                                            CCTransFee.TextChanged,
                                                                            FirstMonth.SelectionChangeCommitted,
                                                                            MinPledge.TextChanged,
                                                                            MinUnpaid.TextChanged,
                                                                            BackupEnabled.CheckedChanged,
                                                                            OrgShortName.TextChanged,
                                                                            OrgTaxIDNumber.TextChanged

        AdminFormChanged = True

    End Sub
    ''' <summary>
    ''' Credential edits also mark the admin form, so the save prompt covers them.
    ''' </summary>
    Private Sub CCInfo_Changed(sender As Object, e As EventArgs) Handles CCAPIKey.TextChanged,
                                                                            CCPassword.TextChanged,
                                                                            CCUsername.TextChanged
        AdminFormChanged = True
        ConstantContactAccountInfoChanged = True
    End Sub
    Private Sub CCEnabled_Changed(sender As Object, e As EventArgs) Handles CCEnabled.CheckedChanged
        ' ShowConstantContactInfo clears ConstantContactAccountInfoChanged, so the flags are set
        ' after it.
        ShowConstantContactInfo(CCEnabled.Checked)
        AdminFormChanged = True
        ConstantContactAccountInfoChanged = True
    End Sub
    Private Sub CCDefaultList_Click(sender As Object, e As EventArgs) Handles CCDefaultList.Click

        Dim ContactList As ContactList
        ' The lists collection is keyed by list ID, which the Contains and Item lookups below
        ' depend on.
        Dim Lists As Collection = ConstantContactInterface.Lists

        If Lists.Count > 0 Then
            Using frm As New FormLookup("Set Constant Contact Default List", LookupRecordTypes.OTHER, "Select", False)
                With frm
                    With .LookupList
                        ' Each ContactList is shown by its Name property.
                        .DisplayMember = "Name"

                        .BeginUpdate()
                        For Each ContactList In Lists
                            .Items.Add(ContactList)
                        Next
                        .EndUpdate()
                        .Refresh()

                        ' The current default list is selected in advance only when it is still
                        ' among the retrieved lists.
                        If Lists.Contains(Databases.Settings.ConstantContactDefaultListID) Then
                            .SelectedItem = CType(Lists.Item(Databases.Settings.ConstantContactDefaultListID), ContactList)
                        End If

                    End With

                    If .ShowDialog = DialogResult.OK Then
                        ' The new default is written to settings at once, without the save button
                        ' or the change flags.
                        Databases.Settings.ConstantContactDefaultListID = CType(.LookupList.SelectedItem, ContactList).Id
                    End If

                End With
            End Using
        Else
            MsgBox("No Constant Contact lists retrieved.", , "Constant Contact")
        End If

    End Sub
    Private Sub CCResync_Click(sender As Object, e As EventArgs) Handles CCResync.Click

        ' A manual resync runs without a full reset.
        CCSyncNow(False)

    End Sub
    Private Sub CCSyncNow(FullReset As Boolean)

        StatusBarManager.Synchronizing()

        ' CCSyncNow returns True once the sync has run, and reports a failed sync itself.
        Databases.DatabaseManager.CCSyncNow(FullReset)

        StatusBarManager.Clear()

    End Sub
    ''' <summary>
    ''' With no current database user the fields and EmailFormChanged are left as they were.
    ''' </summary>
    Private Sub ShowEmailInfo()
        Dim OldSettings As objEmailSettings
        Dim CurrentUser As objDatabaseUser = Databases.Settings.CurrentDatabaseUser

        If CurrentUser IsNot Nothing Then
            OldSettings = CurrentUser.EmailSettings
            EnableEmail.Checked = OldSettings.Enabled
            SMTPServer.Text = OldSettings.Server
            SMTPPort.Text = OldSettings.Port
            SenderName.Text = OldSettings.SenderName
            SenderEmail.Text = OldSettings.SenderAddress
            ReplyTo.Text = OldSettings.ReplyToAddress
            SMTPAuthReqd.Checked = OldSettings.AuthReqd
            ' The SMTP user ID and password are loaded only when authentication is required.
            If SMTPAuthReqd.Checked Then
                SMTPUserID.Text = OldSettings.UserID
                SMTPPassword.Text = OldSettings.Password
            End If
            UseSSL.Checked = OldSettings.UseSSL
            SMTPTimeout.Text = OldSettings.Timeout

            SMTPAuthFrame.Enabled = SMTPAuthReqd.Checked
            SMTPEmailFrame.Enabled = EnableEmail.Checked
            EmailTestButton.Enabled = EnableEmail.Checked
            ' The email save button follows the Users lock taken when the tab was entered.
            EmailSaveButton.Enabled = UsersDataLocked

            ' Cleared after filling, since setting the fields fires EmailInfo_TextChanged.
            EmailFormChanged = False
        End If

    End Sub
    Private Sub EmailSaveButton_Click(sender As Object, e As EventArgs) Handles EmailSaveButton.Click
        SaveEmail()
    End Sub
    Private Sub EmailSaveCancel_Click(sender As Object, e As EventArgs) Handles EmailCancelButton.Click
        ' Reloads the stored settings, discarding edits.
        ShowEmailInfo()
    End Sub
    ''' <summary>
    ''' Returns False only when validation fails. Validation runs only when email is enabled, so a
    ''' disabled configuration is saved without checks. The port and timeout must each meet a
    ''' minimum of 1.
    ''' </summary>
    Private Function SaveEmail() As Boolean

        SaveEmail = False
        If EmailFormChanged Then
            If EnableEmail.Checked Then
                If Not ValidateInput.IsNotBlank(SMTPServer) Then Exit Function
                If Not ValidateInput.MeetsMinimum(SMTPPort, 1) Then Exit Function
                If Not ValidateInput.IsNotBlank(SenderName) Then Exit Function
                If Not ValidateInput.IsEmailAddress(SenderEmail) Then Exit Function
                If Not ValidateInput.IsEmailAddress(ReplyTo) Then Exit Function
                If SMTPAuthReqd.Checked Then
                    If Not ValidateInput.IsNotBlank(SMTPUserID) Then Exit Function
                    If Not ValidateInput.IsNotBlank(SMTPPassword) Then Exit Function
                End If
                If Not ValidateInput.MeetsMinimum(SMTPTimeout, 1) Then Exit Function
            End If

            Dim CurrentUser As objDatabaseUser = Databases.Settings.CurrentDatabaseUser
            If CurrentUser IsNot Nothing Then
                StatusBarManager.Updating()
                With CurrentUser.EmailSettings
                    .Enabled = EnableEmail.Checked
                    .Server = Trim(SMTPServer.Text)
                    .Port = ToLong(SMTPPort.Text)
                    .SenderName = Trim(SenderName.Text)
                    .SenderAddress = Trim(SenderEmail.Text)
                    .ReplyToAddress = Trim(ReplyTo.Text)
                    .AuthReqd = SMTPAuthReqd.Checked
                    ' Without authentication the user ID is blanked and the stored password
                    ' cleared rather than kept.
                    If SMTPAuthReqd.Checked Then
                        .UserID = Trim(SMTPUserID.Text)
                        .Password = SMTPPassword.Text
                    Else
                        .UserID = ""
                        .ClearPassword()
                    End If
                    .UseSSL = UseSSL.Checked
                    .Timeout = ToInteger(SMTPTimeout.Text)
                End With
                ' One Update writes all the email settings together.
                CurrentUser.Update()
                StatusBarManager.Clear()
                ' Without a current user nothing is written and the flag stays set, but the
                ' function still returns True.
                EmailFormChanged = False
            End If
        End If
        SaveEmail = True

    End Function
    Private Sub TestEmailButton_Click(sender As Object, e As EventArgs) Handles EmailTestButton.Click
        ' Saving first makes the test use the stored settings rather than unsaved edits.
        If CheckSave() Then
            Dim CurrentUser As objDatabaseUser = Databases.Settings.CurrentDatabaseUser
            If CurrentUser IsNot Nothing Then
                Dim test As String
                Dim tos As New Collection
                With CurrentUser.EmailSettings
                    test = InputBox("Enter email address to receive test message", "Test Email", .SenderAddress)
                    ' A blank address, or cancelling the input box, stops the test.
                    If IsBlank(test) Then Exit Sub
                    Me.Refresh()
                    StatusBarManager.Message("Sending test email message to " & test)
                    tos.Add(test)
                    If SendMessage(Databases.Settings.CurrentDatabaseUser.EmailSettings, tos, "test message", "test message", "", "", False) Then
                        MsgBox("Test email message sent successfully", , test)
                    End If
                    StatusBarManager.Clear()
                End With
                ' Runs whether or not the send succeeded.
                ResetSmtpClient()
            End If
        End If
    End Sub
    Private Sub SMTPAuthReqd_CheckedChanged(sender As Object, e As EventArgs) Handles SMTPAuthReqd.CheckedChanged
        EmailFormChanged = True
        SMTPAuthFrame.Enabled = SMTPAuthReqd.Checked
        ' Turning authentication on moves focus to the user ID field.
        If SMTPAuthReqd.Checked Then SMTPUserID.Select()
    End Sub
    Private Sub EnableEmail_CheckedChanged(sender As Object, e As EventArgs) Handles EnableEmail.CheckedChanged
        EmailFormChanged = True
        SMTPEmailFrame.Enabled = EnableEmail.Checked
        ' The test button is only usable while email is enabled.
        EmailTestButton.Enabled = EnableEmail.Checked
    End Sub
    ''' <summary>
    ''' EnableEmail and SMTPAuthReqd are not listed because their own handlers already set the flag.
    ''' </summary>
    Private Sub EmailInfo_TextChanged(sender As Object, e As EventArgs) Handles SMTPPort.TextChanged,
                                                                                SMTPTimeout.TextChanged,
                                                                                SMTPServer.TextChanged,
                                                                                SenderName.TextChanged,
                                                                                SenderEmail.TextChanged,
                                                                                SMTPUserID.TextChanged,
                                                                                SMTPPassword.TextChanged,
                                                                                UseSSL.CheckedChanged,
                                                                                ReplyTo.TextChanged
        EmailFormChanged = True
    End Sub
    Private Sub ShowAccountInfo()

        ' The password change is offered only when no one holds the Users lock.
        ChangePasswordButton.Enabled = Not Databases.Settings.DataIsLocked(DataElements.Users)
        AccountUsername.Text = SignedInUserID
        With AccessList.Items
            .Clear()
            ' Only the first matching tier is listed; below Owner, Administrator and Full access,
            ' each right is listed separately, with edit rights indented under the view right they
            ' extend.
            If UserAccess(UserAccessTypes.OWNER) Then
                .Add("Owner")
                ' Owners are not offered a password change here.
                ChangePasswordButton.Visible = False
            ElseIf UserAccess(UserAccessTypes.ADMIN) Then
                .Add("Administrator")
            ElseIf UserAccess(UserAccessTypes.FULL) Then
                .Add("View and edit all information")
                If UserAccess(UserAccessTypes.SEND_EMAIL) Then
                    .Add("Send email")
                End If
            Else
                If UserAccess(UserAccessTypes.VIEW_HOUSEHOLDS) Then .Add("View household records")
                If UserAccess(UserAccessTypes.EDIT_GENERAL) Then .Add("  Edit general information")
                If UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Then .Add("  Edit membership information")
                If UserAccess(UserAccessTypes.EDIT_GROUPS_VOLUNTEERING) Then .Add("  Edit groups/volunteering")
                If UserAccess(UserAccessTypes.EDIT_RE) Then .Add("  Edit RE information")
                If UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) Then .Add("View financial contributions")
                If UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) Then .Add("  Edit financial contributions")
                If UserAccess(UserAccessTypes.SEND_EMAIL) Then .Add("Send email")
            End If
        End With

        DocumentsFolderPath.Text = ShortFileName(DatabaseFolder)

        AccountUsername.Select(0, 0)

    End Sub
    Private Sub AccessList_Click(sender As Object, e As EventArgs) Handles AccessList.Click
        ' Clearing any selection keeps the list display-only.
        AccessList.ClearSelected()
    End Sub
    Private Sub ChangePassword_Click(sender As Object, e As EventArgs) Handles ChangePasswordButton.Click
        ' A password change needs the Users lock; it is released after the dialog whether or not a
        ' new password was entered.
        CheckUsersDataLock()
        If UsersDataLocked Then
            Using frm As New FormPassword
                If frm.ShowDialog = DialogResult.OK Then
                    Dim CurrentUser As objDatabaseUser = Databases.Settings.CurrentDatabaseUser
                    If CurrentUser IsNot Nothing Then
                        With CurrentUser
                            ' The session's stored password is updated along with the user record,
                            ' and the forced reset is cleared.
                            SignedInUserPassword = frm.Password.Text
                            .Password = SignedInUserPassword
                            .ResetPassword = False
                            .Update()
                            MsgBox("Your password has been changed.", , SignedInUserID)
                        End With
                    End If
                End If
            End Using
            Databases.Settings.DataUnlock(DataElements.Users)
            UsersDataLocked = False
        Else
            MsgBox("Sorry, unable to change your password.", , SignedInUserID)
        End If
    End Sub

    Private Sub ChangeDatabaseFolderButton_Click(sender As Object, e As EventArgs) Handles ChangeDocumentsFolderButton.Click
        DatabaseFolder(True)
        ' Refreshes the shown path after DatabaseFolder(True) runs.
        DocumentsFolderPath.Text = ShortFileName(DatabaseFolder)
    End Sub
End Class
