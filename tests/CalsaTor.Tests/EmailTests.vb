Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports ConstantContactBO
Imports ConstantContactUtility

' Constant Contact through the stand-in account file (stubs/ConstantContact).
' E-mail sent for real to a local SMTP server (Debian's python3-aiosmtpd).
Public Class EmailTests

    ''' <summary>
    ''' Saving the Admin page with Constant Contact switched on runs a first sync against the
    ''' account file, and the driver records every message box the save raises.
    ''' </summary>
    <Fact>
    Public Sub ConstantContactSyncCreatesContactsAndTakesUnsubscribes()
        ' The database is reset before the members are seeded, so the sync below sees exactly the
        ' four seeded people.
        TestDatabase.Reset()
        SeedMembers()
        ' The driver collects each message text in Messages, and SignIn has to succeed before any
        ' window is opened.
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver))
            Using w As New WindowSettings
                w.Show()
                ' OpenPage is used rather than just selecting the tab, so the page's lock is taken
                ' as a real click would take it.
                OpenPage(w, w.AdminPage)
                w.CCEnabled.Checked = True
                w.CCUsername.Text = "church"
                w.CCPassword.Text = "pw"
                w.CCAPIKey.Text = "key"
                w.AdminSaveButton.PerformClick()
                ' Comparing against a one-element array also proves that the save raised no other
                ' message, errors included.
                Assert.Equal({"Change username?"}, driver.Messages)

                ' Members with an address became contacts, on the default list, and their ids were saved.
                Dim contacts = AccountContacts()
                Dim addresses = contacts.Select(Function(c) c.EmailAddress).ToList()
                Assert.Contains("ann@example.org", addresses)
                Assert.Contains("bob@example.org", addresses)
                ' No empty address among the contacts means the member without an email was
                ' skipped rather than sent as a blank contact.
                Assert.DoesNotContain("", addresses)
                ' Single throws if a contact sits on no list or on several, so each contact must
                ' be on list "1" and on that list alone.
                Assert.All(contacts, Sub(c) Assert.Equal("1", c.ContactLists.Single().ContactList.Id))
                Dim ann = Individual("Ann")
                ' Single also fails if the sync created two contacts with this first name.
                Dim annId = contacts.Single(Function(c) c.FirstName = "Ann").Id
                ' The id the account gave the contact is written back into the member's
                ' constantcontactid column.
                Assert.Equal(annId, ann(Column("Individuals", "constantcontactid")))
                Dim settings = TestDatabase.Sheet("SETTINGS", "Settings")
                ' Rows are zero-based and column 6 is G, so this is the username cell, stored as
                ' typed.
                Assert.Equal("church", settings(1)(6))
                ' A non-empty G7 shows that the sync stamped its time.
                Assert.NotEqual("", settings(6)(6))

                ' An unsubscribe in the account shows on the member after the next sync (Resync).
                Utility.UnsubscribeContact(ConstantContactCredentials.AuthenticationData, annId)
                ' The page is opened again before Resync so that its lock is taken afresh.
                OpenPage(w, w.AdminPage)
                w.CCResync.PerformClick()
                ' CStr of the enum gives its numeric text, the same form SeedMembers writes with
                ' CInt, so the opt-out in the account has reached the member's row.
                Assert.Equal(CStr(ContactStatus.OptOut), Individual("Ann")(Column("Individuals", "constantcontactstatus")))

                ' A new password is saved without losing the default list and sync times (G5-G7).
                w.CCPassword.Text = "pw2"
                ' Only the password changes in this second save.
                w.AdminSaveButton.PerformClick()
                settings = TestDatabase.Sheet("SETTINGS", "Settings")
                ' Comparing against a fresh EncryptPassword call needs the encryption to give the
                ' same output for the same username and password.
                Assert.Equal(Encryption.EncryptPassword("church", "pw2"), settings(2)(6))
                Assert.Equal("1", settings(4)(6))
                Assert.NotEqual("", settings(6)(6))
                ' The count is still one, so a password-only save does not ask the username
                ' question again.
                Assert.Equal(1, driver.Messages.Count)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Ticking Newsletter in the email-lists checklist makes a contact whose only list is the
    ''' Newsletter.
    ''' </summary>
    <Fact>
    Public Sub EmailListsChecklistStoresSubscriptionInAccount()
        TestDatabase.Reset()
        ' The account file is replaced with two lists, only the first opted in by default, and no
        ' contacts.
        File.WriteAllText(Utility.AccountFile,
            "<ConstantContactAccount><Lists>" &
            "<ContactList><Id>1</Id><Name>General Interest</Name><OptInDefault>true</OptInDefault></ContactList>" &
            "<ContactList><Id>2</Id><Name>Newsletter</Name><OptInDefault>false</OptInDefault></ContactList>" &
            "</Lists><Contacts /></ConstantContactAccount>")
        SeedMembers()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver))
            ' Credentials are set directly instead of through the Settings window, so no sync runs
            ' and the account gains only what the checklist adds.
            Assert.True(ConstantContactCredentials.SetCredentials("church", "pw", "key"))
            ConstantContactCredentials.Enabled = True
            ' The handler is registered before the window opens and runs when the checklist dialog
            ' appears; FindStringExact finds the Newsletter row by its exact text.
            driver.Answer(Of FormChecklist)(Sub(f)
                                                With f.CheckList1
                                                    .SetItemChecked(.FindStringExact("Newsletter"), True)
                                                End With
                                                f.SaveButton.PerformClick()
                                            End Sub)
            Using w As New WindowRecords
                w.Show()
                ' The first item of the menu is clicked to open the checklist for the member.
                w.CongCheckListMenu.Items(0).PerformClick()
            End Using
            Assert.Empty(driver.Messages)
        End Using
        ' Single proves that just one contact exists, the one for the member whose checklist was
        ' saved.
        Dim contact = AccountContacts().Single()
        Assert.Equal("ann@example.org", contact.EmailAddress)
        ' The contact is on list 2 alone, so the default list 1 is not added alongside the ticked
        ' list.
        Assert.Equal("2", contact.ContactLists.Single().ContactList.Id)
    End Sub

    <Fact>
    Public Sub TestMessageFromSettingsArrives()
        ' The SMTP server runs for the whole test and is stopped when the Using block ends, after
        ' its messages have been read.
        Using smtp As New LocalSmtpServer
            TestDatabase.Reset()
            Using driver As New DialogDriver
                Assert.True(TestDatabase.SignIn(driver))
                ' The recipient prompt is a plain Form with a single TextBox; Single throws if the
                ' form has none or several.
                driver.Answer(Of Form)(Sub(f)
                                           f.Controls.OfType(Of TextBox)().Single().Text = "ann@example.org"
                                           f.DialogResult = DialogResult.OK
                                       End Sub)
                Using w As New WindowSettings
                    w.Show()
                    OpenPage(w, w.EmailPage)
                    w.EnableEmail.Checked = True
                    w.SMTPServer.Text = "127.0.0.1"
                    ' Port 0 fails the minimum check, so the first save stops with "Please enter a
                    ' value of at least 1".
                    w.SMTPPort.Text = "0"
                    w.SenderName.Text = "Church Office"
                    ' An address without a dot in its domain is rejected with the second message
                    ' once the port is valid.
                    w.SenderEmail.Text = "office@example"
                    w.SMTPTimeout.Text = "10"
                    ' Each check stops the save with its message until the field is mended.
                    w.EmailSaveButton.PerformClick()
                    ' With the real port in place, the next save is stopped only by the sender
                    ' address.
                    w.SMTPPort.Text = CStr(smtp.Port)
                    w.EmailSaveButton.PerformClick()
                    w.SenderEmail.Text = "office@example.org"
                    ' The test button first asks to save the pending changes, then sends to the
                    ' address the prompt handler types in.
                    w.EmailTestButton.PerformClick()
                    w.Close()
                End Using
                ' The messages come in click order: two validation stops, the save question, then
                ' the success notice.
                Assert.Equal({"Please enter a value of at least 1", "Please enter a complete email address", "Save your changes?",
                              "Test email message sent successfully"}, driver.Messages)
            End Using
            ' Row 1 of Users is the signed-in admin, and its emailserver column shows that the
            ' answer to the save question stored the settings.
            Dim admin = TestDatabase.Sheet("SETTINGS", "Users")(1)
            Assert.Equal("127.0.0.1", admin(Column("Users", "emailserver", "SETTINGS")))
            Dim message = smtp.Messages().Single()
            ' The aiosmtpd Mailbox handler adds an X-RcptTo header listing the envelope
            ' recipients.
            Assert.Contains("X-RcptTo: ann@example.org", message)
            Assert.Contains("Subject: test message", message)
        End Using
    End Sub

    ''' <summary>
    ''' A contributions statement for a household with a gift goes out as one mail to every
    ''' household address, with the PDF attached.
    ''' </summary>
    <Fact>
    Public Sub StatementIsEmailedToDonor()
        Using smtp As New LocalSmtpServer
            TestDatabase.Reset()
            SeedMembers()
            Using driver As New DialogDriver
                Assert.True(TestDatabase.SignIn(driver))
                ' The email settings are written straight to the user record instead of through
                ' the Settings window.
                UseSmtpServer(smtp.Port)
                ' The congregation name is saved because it appears in the subject line.
                Databases.Settings.Congregation.Name = "First Church"
                Databases.Settings.Congregation.Update()
                With Databases.Transactions.NewFund()
                    .Name = "General"
                    .IsTaxDeductible = True
                    .Order = 1
                    .Update()
                End With
                ' The funds are reset after the new fund is saved and before the gift below uses
                ' fund 1.
                Databases.Transactions.ResetFunds()
                Dim household As objHousehold = Databases.Households.Record("H1")
                With Databases.Transactions.Add(household)
                    ' Type 1 is the type FinanceTests seeds for its cash gifts.
                    .TransType = 1
                    With .AddSplitEntry
                        .Fund = 1
                        .Amount = 100
                    End With
                    .Update()
                End With
                ' The options dialog is answered by ticking Send Email and pressing its PDF OK
                ' button.
                driver.Answer(Of FormOptions)(Sub(f)
                                                  f.SendEmail.Checked = True
                                                  f.ButtonPDF_OK.PerformClick()
                                              End Sub)
                driver.Answer(Of formNote)(Sub(f) f.ButtonOK.PerformClick())
                ' The statement is created for this one household only, so exactly one mail is
                ' expected.
                Statements.Create(Statements.CONTRIBUTIONS, household)
                Assert.Empty(driver.Messages)
            End Using
            Dim message = smtp.Messages().Single()
            ' Both addresses of the household go on a single mail.
            Assert.Contains("X-RcptTo: ann@example.org, bob@example.org", message)
            Assert.Contains("Subject: Contributions Statement from First Church", message)
            ' The match ignores case because the header name's case can vary.
            Assert.Contains("content-disposition: attachment; filename=""A.Adams_Contributions Statement", message, StringComparison.OrdinalIgnoreCase)
            Assert.Contains("JVBERi0", message)   ' base64 of "%PDF-"
        End Using
    End Sub

    ''' <summary>
    ''' The broadcast list file holds one address per line, only for members who have an address and
    ''' have not opted out.
    ''' </summary>
    <Fact>
    Public Sub BroadcastListHoldsMembersAddresses()
        TestDatabase.Reset()
        SeedMembers()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver))
            ' The handler is called as a menu click, with a sender item whose text is the list
            ' name.
            EmailLists.CreateBulk(New ToolStripMenuItem(EmailLists.BROADCAST), EventArgs.Empty)
            ' StartsWith is used because the message may go on past the count.
            Assert.StartsWith(EmailLists.BROADCAST & ": 2 addresses", driver.Messages.Single())
        End Using
        ' Carl has no address and Dee unsubscribed.
        Assert.Equal({"ann@example.org", "bob@example.org"},
                     File.ReadAllLines(FileSystemInterface.DefaultFilename(Folders.LISTS, EmailLists.BROADCAST & ".txt")))
    End Sub

    ''' <summary>Households Adams (Ann, Bob) and Baker (Carl without an address, Dee unsubscribed), all members.</summary>
    Private Shared Sub SeedMembers()
        ' SeedMembers runs after Reset, so these rows are the only households and people.
        TestDatabase.AddRows("RECORDS", "Households",
            Row("Households", "status=A", "recordid=H1", "lookupname=Adams", "address=1 Main St", "city=Town", "state=MA", "zip=01234"),
            Row("Households", "status=A", "recordid=H2", "lookupname=Baker", "address=2 Main St", "city=Town", "state=MA", "zip=01234"))
        ' Dee's opt-out is stored as the enum's integer text, the same form the sync writes.
        TestDatabase.AddRows("RECORDS", "Individuals",
            Row("Individuals", "status=A", "recordid=H1", "id=1", "firstname=Ann", "lastname=Adams", "gender=F", "affiliationtype=M", "email=ann@example.org", "primary=Y"),
            Row("Individuals", "status=A", "recordid=H1", "id=2", "firstname=Bob", "lastname=Adams", "gender=M", "affiliationtype=M", "email=bob@example.org", "primary=Y"),
            Row("Individuals", "status=A", "recordid=H2", "id=3", "firstname=Carl", "lastname=Baker", "gender=M", "affiliationtype=M", "primary=Y"),
            Row("Individuals", "status=A", "recordid=H2", "id=4", "firstname=Dee", "lastname=Baker", "gender=F", "affiliationtype=M", "email=dee@example.org",
                "constantcontactstatus=" & CInt(ContactStatus.OptOut)))
    End Sub

    ''' <summary>A CSV line in the sheet's header order from name=value pairs; other fields are blank.</summary>
    Private Shared Function Row(title As String, ParamArray fields As String()) As String
        ' Row 0 of the sheet is its header, which gives the column order.
        Dim header = TestDatabase.Sheet("RECORDS", title)(0)
        ' The first four columns get a date, "admin", a date and "admin", and the rest start
        ' blank; a header with 10 columns gives 4 filled values plus 6 blanks, and a header
        ' shorter than 4 makes Repeat throw.
        Dim values = {"1/1/2025", "admin", "1/1/2025", "admin"}.Concat(Enumerable.Repeat("", header.Count - 4)).ToArray()
        For Each f In fields
            ' The name runs up to the first "=" and the value is everything after it, so
            ' "zip=01234" keeps its leading zero as text; an unknown name gives index -1 and
            ' throws.
            values(header.IndexOf(f.Split("="c)(0))) = f.Substring(f.IndexOf("="c) + 1)
        Next
        ' Values are joined without quoting, so no value may contain a comma.
        Return String.Join(",", values)
    End Function

    ''' <summary>
    ''' IndexOf returns -1 when the name is absent, which makes any later indexing with the result
    ''' throw.
    ''' </summary>
    Private Shared Function Column(title As String, name As String, Optional spreadsheet As String = "RECORDS") As Integer
        Return TestDatabase.Sheet(spreadsheet, title)(0).IndexOf(name)
    End Function

    Private Shared Function Individual(firstName As String) As List(Of String)
        ' Single fails if no row or more than one row has this first name.
        Return TestDatabase.Sheet("RECORDS", "Individuals").Single(Function(r) r(Column("Individuals", "firstname")) = firstName)
    End Function

    Private Shared Function AccountContacts() As List(Of Contact)
        Return Utility.GetContactCollection(ConstantContactCredentials.AuthenticationData, "")
    End Function

    ''' <summary>Opens a Settings page as a click on its tab does (taking the page's lock).</summary>
    Private Shared Sub OpenPage(w As WindowSettings, page As TabPage)
        ' Setting SelectedTab does not raise the tab control's Click event, so the private handler
        ' is invoked through reflection afterwards.
        w.SettingsPages.SelectedTab = page
        w.GetType().GetMethod("SettingsPages_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, {w.SettingsPages, EventArgs.Empty})
    End Sub

    ''' <summary>The signed-in user's e-mail settings as the Settings window's Email page saves them.</summary>
    Private Shared Sub UseSmtpServer(port As Integer)
        With Databases.Settings.CurrentDatabaseUser
            With .EmailSettings
                .Enabled = True
                .Server = "127.0.0.1"
                .Port = port
                .SenderName = "Church Office"
                .SenderAddress = "office@example.org"
                .Timeout = 10
            End With
            ' Update stores the changed email settings on the user record.
            .Update()
        End With
    End Sub

    ''' <summary>
    ''' Debian's python3-aiosmtpd on a free port of 127.0.0.1, keeping each message it receives in a Maildir.
    ''' </summary>
    Private Class LocalSmtpServer
        Implements IDisposable
        ''' <summary>
        ''' Tests read the port to point the program and their assertions at this server.
        ''' </summary>
        Public ReadOnly Port As Integer
        Private ReadOnly Folder As String = Path.Combine(TestDatabase.WorkFolder, "mail")
        Private ReadOnly Server As Process

        Public Sub New()
            ' Binding to port 0 lets the system pick a free port, which is read and released so
            ' that the Python server can bind to it.
            Dim listener As New TcpListener(IPAddress.Loopback, 0)
            listener.Start()
            Port = CType(listener.LocalEndpoint, IPEndPoint).Port
            listener.Stop()
            ' Mail left over from an earlier run is removed, so Messages returns only this test's
            ' mail.
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
            ' Only the parent work folder is created here; the Maildir itself is left to the
            ' server.
            Directory.CreateDirectory(TestDatabase.WorkFolder)
            ' -n keeps the server from changing user, -l gives the listen address, and -c picks
            ' the Mailbox handler with the folder as its argument.
            Server = Process.Start(New ProcessStartInfo("/usr/bin/python3",
                "-m aiosmtpd -n -l 127.0.0.1:" & Port & " -c aiosmtpd.handlers.Mailbox " & Folder) With {.UseShellExecute = False})
            ' The loop polls up to 100 times at 100 ms, about ten seconds, until a connection
            ' succeeds; if none does, the constructor still returns and the later asserts fail.
            For i = 1 To 100
                Try
                    Using client As New TcpClient("127.0.0.1", Port)
                    End Using
                    Exit For
                Catch ex As SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
        End Sub

        Public Function Messages() As List(Of String)
            ' Maildir puts finished deliveries in its "new" subfolder; if that folder is missing,
            ' no mail has arrived.
            Dim received = Path.Combine(Folder, "new")
            If Not Directory.Exists(received) Then Return New List(Of String)
            Return Directory.GetFiles(received).Select(Function(f) File.ReadAllText(f)).ToList()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' WaitForExit after Kill ensures that the process has ended before the next test
            ' starts its own server.
            Server.Kill()
            Server.WaitForExit()
        End Sub
    End Class
End Class
