Imports System.IO
Imports System.Drawing

' Amount checks and the transaction type names, a child's RE years, moving a congregant, restoring an archived
' household, a checklist assignment, a leader's tick on its own row and the volunteering checklist's title, and a
' password change: each through the window that opens it, the Records window as WindowMain creates it.
Public Class DialogAndRuleTests

    ''' <summary>The Smiths (Ann primary, Bob), the archived Jones household (Carl) and three groups.</summary>
    Private Sub Seed()
        TestDatabase.Reset()
        ' Jones-C is inactive (status I) with a removed date and reason;
        ' ArchivedHouseholdIsRestored expects all three to come back as A, blank and blank.
        TestDatabase.AddRows("RECORDS", "Households",
            Row("Households", "status=A", "recordid=Smith-A", "lookupname=SMITH, Ann & Bob"),
            Row("Households", "status=I", "recordid=Jones-C", "lookupname=JONES, Carl", "removeddate=1/2/2024", "removedreason=Moved"))
        ' Ann is primary and Bob has no primary flag, which CongregantMovesToNewHousehold needs:
        ' Bob must become primary of the new household while Ann keeps Smith-A. Carl is inactive
        ' like his household.
        TestDatabase.AddRows("RECORDS", "Individuals",
            Row("Individuals", "status=A", "recordid=Smith-A", "id=1", "firstname=Ann", "lastname=Smith", "gender=F",
                "affiliationtype=M", "affiliationyear=2020", "primary=Y", "startedmembershipdate=1/5/2020"),
            Row("Individuals", "status=A", "recordid=Smith-A", "id=2", "firstname=Bob", "lastname=Smith", "gender=M",
                "affiliationtype=M", "affiliationyear=2021", "startedmembershipdate=1/5/2021"),
            Row("Individuals", "status=I", "recordid=Jones-C", "id=3", "firstname=Carl", "lastname=Jones", "gender=M",
                "affiliationtype=M", "affiliationyear=2019", "primary=Y", "removeddate=1/2/2024", "removedreason=Moved"))
        ' The order column puts Garden Club (id 2) second, so checklist row 1 maps to activity 2
        ' in both the assignment test and the leader test.
        TestDatabase.AddRows("RECORDS", "Groups",
            Row("Groups", "status=A", "id=1", "name=Choir", "order=1"),
            Row("Groups", "status=A", "id=2", "name=Garden Club", "order=2"),
            Row("Groups", "status=A", "id=3", "name=Hiking", "order=3"))
        ' Settings C5: the last individual id given out.
        Dim fileName = Path.Combine(TestDatabase.DataFolder, CalsaTor.My.Resources.DatabaseName & "-SETTINGS", "Settings.csv")
        Dim lines = File.ReadAllLines(fileName)
        ' lines(4) is the fifth row and cells(2) the third column, which is C5. Splitting on bare
        ' commas works only while no cell on that row holds a quoted comma.
        Dim cells = lines(4).Split(","c)
        ' 3 is the highest seeded individual id (Carl), so the ids given out next are not ones
        ' already used by the seed.
        cells(2) = "3"
        lines(4) = String.Join(",", cells)
        File.WriteAllLines(fileName, lines)
    End Sub

    ''' <summary>
    ''' Builds one CSV line for a RECORDS sheet from "column=value" pairs, laid out in the order of
    ''' that sheet's header row. Columns with no pair stay empty and unquoted.
    ''' </summary>
    Private Shared Function Row(title As String, ParamArray cells As String()) As String
        ' The key is the text before the first "=", and the value is all text after it, so a value
        ' may itself contain "=". A column named twice makes ToDictionary throw.
        Dim values = cells.ToDictionary(Function(c) c.Split("="c)(0), Function(c) c.Substring(c.IndexOf("="c) + 1))
        ' For example, with headers status,recordid,lookupname and pairs status=A and
        ' lookupname=JONES, Carl, this gives "A",,"JONES, Carl". Quotes inside a value are not
        ' doubled.
        Return String.Join(",", TestDatabase.Sheet("RECORDS", title)(0).Select(Function(h) If(values.ContainsKey(h), """" & values(h) & """", "")))
    End Function

    ''' <summary>The Records window's checklist menu entry with this text.</summary>
    Private Shared Function ChecklistItem(w As WindowRecords, text As String) As ToolStripItem
        ' Single throws when no entry, or more than one entry, has this text.
        Return w.CongCheckListMenu.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = text)
    End Function

    ''' <summary>Shows the main window; its Shown handler opens the Records window as the first MDI child.</summary>
    Private Shared Function OpenRecords(main As WindowMain) As WindowRecords
        main.Show()
        Dim started = Now
        ' AndAlso binds tighter than OrElse, so the loop ends when a visible first child exists or
        ' after 60 seconds. On a timeout with no child, the next line fails on the empty
        ' MdiChildren array.
        Do Until main.MdiChildren.Length > 0 AndAlso main.MdiChildren(0).Visible OrElse (Now - started).TotalSeconds > 60
            Application.DoEvents()
        Loop
        Return CType(main.MdiChildren(0), WindowRecords)
    End Function

    <Fact>
    Public Sub TransactionTypeNamesAndAmountChecks()
        TestDatabase.Reset()
        Using driver As New DialogDriver
            ' The assertion message joins every message the driver collected, so a failed sign-in
            ' shows why.
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            ' Keyed by the type's number, as objTransaction, objDepositType and the reports read them.
            Assert.Equal("CHECK", New objDepositType(TransTypes.Check, "").Name)
            ' The key is the number as text: in VB, CStr on an enum value gives its digits, not
            ' the member's name.
            Assert.Equal("CREDIT CARD", CStr(Database_Transactions.TransTypeNames(CStr(TransTypes.CreditCard))))
            Assert.Equal("FEE", CStr(Database_Transactions.TransTypeNames(CStr(-7))))
            Assert.Equal("VOID", CStr(Database_Transactions.TransTypeNames(CStr(TransTypes.VOID))))

            ' FormTransaction's total must not be zero; a fund amount may be, and blank counts as zero.
            Using amount As New TextBox With {.Tag = "Amount"}
                amount.Text = "0"
                Assert.True(ValidateInput.IsNumber(amount, ValueModes.Zero_Allowed, False))
                Assert.False(ValidateInput.IsNumber(amount, ValueModes.Zero_Not_Allowed, False))
                amount.Text = ""
                Assert.True(ValidateInput.IsNumber(amount, ValueModes.Zero_Allowed, False))
                Assert.False(ValidateInput.IsNumber(amount, ValueModes.Zero_Not_Allowed, False))
                amount.Text = "-12.50"
                Assert.True(ValidateInput.IsNumber(amount, ValueModes.Zero_Not_Allowed, False))
                ' With the third argument True, a negative amount is refused even though it is
                ' nonzero.
                Assert.False(ValidateInput.IsNumber(amount, ValueModes.Zero_Not_Allowed, True))
                amount.Text = "ten"
                Assert.False(ValidateInput.IsNumber(amount, ValueModes.Zero_Allowed, False))
            End Using
            ' There is one message for each False above (zero, blank, negative and text), and none
            ' for the True cases.
            Assert.Equal(Enumerable.Repeat("Please enter a valid value", 4), driver.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ChildREYearsAreSavedAndReadBack()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                w.AddChildButton.PerformClick()
                w.ChildFirstName.Text = "Tommy"
                w.ChildLastName.Text = "Smith"
                w.ChildGenderMale.Checked = True
                ' Year 3 is left blank to check that an empty year is kept as empty between filled
                ' ones.
                w.OWLYear1.Text = "2019"
                w.OWLYear2.Text = "2020"
                w.OWLYear3.Text = ""
                w.OWLYear4.Text = "2022"
                w.HH_SaveButton.PerformClick()
            End Using
            Assert.Empty(driver.Messages)
            Dim tommy = Rows("RECORDS", "Individuals").Single(Function(r) r("firstname") = "Tommy")
            ' The child lands in Smith-A, the household the Records window opened on, with
            ' affiliation type C.
            Assert.Equal({"Smith-A", "C", "2019", "2020", "", "2022"},
                         {tommy("recordid"), tommy("affiliationtype"), tommy("owlyear1"), tommy("owlyear2"), tommy("owlyear3"), tommy("owlyear4")})

            ' Signing in again loads the household anew, so the years below come from what was
            ' saved, not from the window.
            Assert.True(TestDatabase.SignIn(driver, password:="secret1"), String.Join(" | ", driver.Messages))
            ' Single also shows that Tommy is the household's only child.
            Dim child As objIndividual = Databases.Households.Record("Smith-A").Children.Cast(Of objIndividual)().Single()
            Assert.Equal({"2019", "2020", "", "2022"}, {child.Year1Code, child.Year2Code, child.Year3Code, child.Year4Code})
        End Using
    End Sub

    <Fact>
    Public Sub CongregantMovesToNewHousehold()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            ' The answer is set before the click that opens FormMove, because the form opens
            ' inside that click.
            driver.Answer(Of FormMove)(Sub(f) f.Button1.PerformClick())
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                ' The list shows "first last", so Bob is picked by that exact text.
                w.CongregantsList.SelectedIndex = w.CongregantsList.FindStringExact("Bob Smith")
                w.MoveCongregantButton.PerformClick()
                ' The window now shows Bob's new household, whose lookup name is "SMITH, Bob".
                Assert.Equal("SMITH, Bob", w.Text)
            End Using
            Assert.Empty(driver.Messages)
        End Using
        Dim bob = Rows("RECORDS", "Individuals").Single(Function(r) r("firstname") = "Bob")
        Assert.NotEqual("Smith-A", bob("recordid"))
        Assert.Equal("Y", bob("primary"))
        ' The new household is looked up by Bob's new record id and must be active.
        Assert.Equal("A", Rows("RECORDS", "Households").Single(Function(r) r("recordid") = bob("recordid"))("status"))
        Assert.Equal("Smith-A", Rows("RECORDS", "Individuals").Single(Function(r) r("firstname") = "Ann")("recordid"))
    End Sub

    <Fact>
    Public Sub ArchivedHouseholdIsRestored()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            driver.Answer(Of FormSelectArchive)(Sub(f) f.HouseholdsButton.PerformClick())
            driver.Answer(Of FormLookup)(Sub(f)
                                             f.LookupList.SelectedIndex = f.LookupList.FindStringExact("JONES, Carl")
                                             ' The button is enabled directly before the click.
                                             f.RestoreButton.Enabled = True
                                             f.RestoreButton.PerformClick()
                                         End Sub)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                w.ArchivesButton.PerformClick()
                Assert.Equal("JONES, Carl", w.Text)
            End Using
            ' The confirmation is the only message shown, and the restore still goes through, as
            ' the rows below show.
            Assert.Equal({"Restore this household?"}, driver.Messages)
        End Using
        Dim jones = Rows("RECORDS", "Households").Single(Function(r) r("recordid") = "Jones-C")
        Assert.Equal({"A", "", ""}, {jones("status"), jones("removeddate"), jones("removedreason")})
        Assert.Equal("A", Rows("RECORDS", "Individuals").Single(Function(r) r("firstname") = "Carl")("status"))
    End Sub

    <Fact>
    Public Sub GroupsChecklistOpensBesideRecordsAndSavesAssignment()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim shownAt As Rectangle
            Dim checkedNextTime As New List(Of String)
            driver.Answer(Of FormChecklist)(Sub(f)
                                                shownAt = f.Bounds
                                                f.CheckList1.SetItemChecked(f.CheckList1.FindStringExact("Garden Club"), True)
                                                f.SaveButton.PerformClick()
                                            End Sub)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                Dim groups = ChecklistItem(w, "Groups")
                groups.PerformClick()
                ' The checklist's right edge at the Records window's top right corner, on screen.
                Dim corner = w.PointToScreen(New Point(w.ClientSize.Width, 0))
                Assert.Equal(corner, New Point(shownAt.Right, shownAt.Top))
                ' The checklist must not be pushed off the left edge of the screen.
                Assert.True(shownAt.Left >= 0, shownAt.ToString())

                ' This answer is set only after the first checklist has saved. Reopening it must
                ' show Garden Club already checked, read from the stored assignment.
                driver.Answer(Of FormChecklist)(Sub(f)
                                                    checkedNextTime.AddRange(f.CheckList1.CheckedItems.Cast(Of Object)().Select(Function(g) g.ToString()))
                                                    f.CloseButton.PerformClick()
                                                End Sub)
                groups.PerformClick()
            End Using
            Assert.Equal({"Garden Club"}, checkedNextTime)
            Assert.Empty(driver.Messages)
        End Using
        Dim assignment = Rows("RECORDS", "Assignments").Single()
        ' The assignment is for Ann (person 1), the window's primary, in Garden Club (activity 2),
        ' with type 1. Its start date is today in the same M/d/yyyy form the seed uses.
        Assert.Equal({"A", "1", "2", "1", Format(Now, "M/d/yyyy")},
                     {assignment("status"), assignment("personid"), assignment("activityid"), assignment("type"), assignment("startdate")})
    End Sub

    <Fact>
    Public Sub LeaderTickIsKeptForItsOwnRow()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim ticked As New List(Of Integer)
            driver.Answer(Of FormChecklist)(Sub(f)
                                                ' Only the leader tick is set on row 1, and nothing
                                                ' in CheckList1, so the saved row comes from the
                                                ' leader column alone.
                                                f.CheckList2.SetItemChecked(1, True)
                                                f.SaveButton.PerformClick()
                                            End Sub)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                Dim groups = ChecklistItem(w, "Groups")
                groups.PerformClick()
                driver.Answer(Of FormChecklist)(Sub(f)
                                                    ' This collects the indexes of every ticked leader
                                                    ' row when the checklist reopens.
                                                    ticked.AddRange(Enumerable.Range(0, f.CheckList2.Items.Count).Where(Function(i) f.CheckList2.GetItemChecked(i)))
                                                    f.CloseButton.PerformClick()
                                                End Sub)
                groups.PerformClick()
            End Using
            Assert.Equal({1}, ticked)
            Assert.Empty(driver.Messages)
        End Using
        Dim lead = Rows("RECORDS", "Assignments").Single()
        ' Activity 2 with type 2 marks a leader, against type 1 for a plain member in the test
        ' above.
        Assert.Equal({"2", "2"}, {lead("activityid"), lead("type")})
    End Sub

    <Fact>
    Public Sub VolunteeringChecklistIsTitledVolunteering()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim title As String = Nothing
            driver.Answer(Of FormChecklist)(Sub(f)
                                                title = f.Text
                                                f.CloseButton.PerformClick()
                                            End Sub)
            Using main As New WindowMain
                ChecklistItem(OpenRecords(main), "Volunteering").PerformClick()
            End Using
            ' The title names Ann, the primary the Records window opens on.
            Assert.Equal("Volunteering - Ann Smith", title)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordChangeIsStoredAndNeededAtNextSignIn()
        TestDatabase.Reset()
        Using driver As New DialogDriver
            ' A mismatched confirmation keeps the dialog open.
            Using f As New FormPassword
                ' The dialog is shown without signing in. The driver already exists, so it catches
                ' the mismatch message that heads the list checked below.
                f.Show()
                f.Password.Text = "newpass2"
                f.ConfirmPassword.Text = "newpass3"
                f.ButtonOK.PerformClick()
                ' DialogResult stays None, so the form does not close.
                Assert.Equal(DialogResult.None, f.DialogResult)
            End Using
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            driver.Answer(Of FormPassword)(Sub(f)
                                               f.Password.Text = "newpass2"
                                               f.ConfirmPassword.Text = "newpass2"
                                               f.ButtonOK.PerformClick()
                                           End Sub)
            Using main As New WindowMain
                OpenRecords(main)
                main.MenuBar.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Settings").PerformClick()
                ' The Settings menu makes WindowSettings the active MDI child, and its button
                ' opens FormPassword, answered above.
                CType(main.ActiveMdiChild, WindowSettings).ChangePasswordButton.PerformClick()
            End Using
            Assert.Equal({"The two passwords do not match. Please enter them again.", "Your password has been changed."}, driver.Messages)
        End Using
        Dim admin = Rows("SETTINGS", "Users").Single(Function(r) r("username") = "admin")
        ' The stored value is EncryptPassword of the new password with the user name, so the same
        ' password under another user gives another value.
        Assert.Equal(Encryption.EncryptPassword("newpass2", "admin"), admin("password"))
        ' The reset column is cleared once the user has chosen a password.
        Assert.Equal("", admin("reset"))

        Using driver As New DialogDriver
            ' A fresh driver shows that signing in with the new password raises no message at all.
            Assert.True(TestDatabase.SignIn(driver, password:="newpass2"), String.Join(" | ", driver.Messages))
            Assert.Empty(driver.Messages)
        End Using
    End Sub

End Class
