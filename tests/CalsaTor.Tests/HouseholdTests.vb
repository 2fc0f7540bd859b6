Imports System.IO
Imports System.Reflection

' The main window and menu, exit, due automatic payments, households, contributions and organizations: each job
' through the Records window as WindowMain opens it, its buttons pressed and its dialogs answered by the
' DialogDriver, then read back from the stand-in server; then the rules those jobs rest on.
Public Class HouseholdTests

    ''' <summary>
    ''' Formatted once, when the class is first used, as month/day/year without leading zeros (for
    ''' example 3/7/2025, not 03/07/2025), because the date cells compared against it are written
    ''' that way.
    ''' </summary>
    Private Shared ReadOnly Today As String = Format(Now, "M/d/yyyy")

    ''' <summary>Signs in on a fresh copy of the empty database, after the seed rows were added.</summary>
    Private Sub SignIn(driver As DialogDriver)
        ' When sign-in fails, the assertion text joins every message the driver caught, so the
        ' failure shows what the program said.
        Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
    End Sub

    ''' <summary>Appends a row given as header=value pairs; the record stamp is filled in.</summary>
    Private Sub Seed(spreadsheet As String, title As String, ParamArray pairs As String())
        ' Row 0 of the sheet is its header row; each pair's header is looked up there to find the
        ' column that receives its value.
        Dim headers = TestDatabase.Sheet(spreadsheet, title)(0)
        Dim values = headers.Select(Function(h) "").ToArray()
        ' The four record-stamp pairs come first, so a caller's pair with the same header
        ' overwrites them; the later assignment wins.
        For Each pair In {"recordcreateddate=1/1/2025", "recordcreatedby=admin", "lasteditdate=1/1/2025", "editor=admin"}.Concat(pairs)
            ' The line splits at the first "=" only, so a value that itself holds "=" is kept
            ' whole. The value is wrapped in double quotes as the CSV field.
            values(headers.IndexOf(pair.Split("="c)(0))) = """" & pair.Substring(pair.IndexOf("="c) + 1) & """"
        Next
        ' The quoted fields are joined into one comma-separated line and appended as a single new
        ' row.
        TestDatabase.AddRows(spreadsheet, title, String.Join(",", values))
    End Sub

    ''' <summary>
    ''' The Smiths (Smith-J): John (member, primary, staff Minister, id 1), Mary Brown (member, primary, id 2) and their
    ''' child Tim (id 3); the Joneses (Jones-A): Ann (member, id 4); the funds General (pledge) and Building.
    ''' </summary>
    Private Sub SeedHouseholds()
        ' Resetting first means each test starts from the empty database plus the same seed rows,
        ' whatever an earlier test left behind.
        TestDatabase.Reset()
        ' A contribslink of 0 is the head of an empty contributions chain. Later tests rewrite the
        ' text "Jones-A","0" in the file to point the household at seeded entries, and the
        ' reassign test expects it back at 0.
        Seed("RECORDS", "Households", "status=A", "recordid=Smith-J", "lookupname=SMITH, John & BROWN, Mary", "contribslink=0")
        Seed("RECORDS", "Households", "status=A", "recordid=Jones-A", "lookupname=JONES, Ann", "contribslink=0")
        ' John carries the staff term and the Minister position; the rules test later checks that
        ' his Staff box does not carry over to a new member.
        Seed("RECORDS", "Individuals", "status=A", "recordid=Smith-J", "id=1", "firstname=John", "lastname=Smith", "gender=M",
             "affiliationtype=M", "affiliationyear=2020", "primary=Y", "reprimarycontact=Y", "startedmembershipdate=1/5/2020",
             "position=Minister", "term=staff")
        Seed("RECORDS", "Individuals", "status=A", "recordid=Smith-J", "id=2", "firstname=Mary", "lastname=Brown", "gender=F",
             "affiliationtype=M", "affiliationyear=2020", "primary=Y", "startedmembershipdate=1/5/2020")
        Seed("RECORDS", "Individuals", "status=A", "recordid=Smith-J", "id=3", "firstname=Tim", "lastname=Smith", "gender=M",
             "affiliationtype=C", "birthdate=5/5/2015")
        Seed("RECORDS", "Individuals", "status=A", "recordid=Jones-A", "id=4", "firstname=Ann", "lastname=Jones", "gender=F",
             "affiliationtype=M", "affiliationyear=2021", "primary=Y", "startedmembershipdate=1/5/2021")
        ' Added as a raw line holding the position named on John's row.
        TestDatabase.AddRows("RECORDS", "Lists", "Minister")
        ' General is the only pledge fund. The contribution test pledges to it through list index
        ' 1, and its summary shows the pledge columns only on General's line.
        Seed("FINANCE", "Funds", "status=A", "id=1", "name=General", "order=1", "pledge=Y", "taxded=Y")
        Seed("FINANCE", "Funds", "status=A", "id=2", "name=Building", "order=2", "taxded=Y")
        ' This cell is read back as zero-based (4,2), the shared individual-id counter. With 4
        ' here, the next individual gets id 5, as Bob's row shows in the rules test.
        SetSetting(5, 3, "4")
        SetSetting(6, 3, "2")
    End Sub

    Private Function Person(firstName As String) As Dictionary(Of String, String)
        ' Single throws unless exactly one individual has this first name, so every person a test
        ' creates must have a distinct first name.
        Return Rows("RECORDS", "Individuals").Single(Function(r) r("firstname") = firstName)
    End Function

    ''' <summary>Shows the main window; its Shown handler posts due payments and opens the Records window.</summary>
    Private Function OpenRecords(main As WindowMain) As WindowRecords
        ' Show raises the window's Shown handler, which posts due automatic payments and then
        ' opens the Records window as an MDI child.
        main.Show()
        Dim started = Now
        ' AndAlso binds tighter than OrElse, so the loop ends when the first child exists and is
        ' visible, or after 60 seconds. DoEvents pumps messages so the Shown work can run.
        Do Until main.MdiChildren.Length > 0 AndAlso main.MdiChildren(0).Visible OrElse (Now - started).TotalSeconds > 60
            Application.DoEvents()
        Loop
        ' After a timeout with no child, MdiChildren(0) throws IndexOutOfRangeException, which
        ' fails the test there.
        Return CType(main.MdiChildren(0), WindowRecords)
    End Function

    ''' <summary>Clicks the main menu item with this text.</summary>
    Private Sub Menu(main As WindowMain, text As String)
        ' Only top-level menu items are searched. Single fails if no item, or more than one item,
        ' has this text.
        main.MenuBar.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = text).PerformClick()
        ' Pumping messages lets the work queued by the click run before the test asserts on its
        ' result.
        Application.DoEvents()
    End Sub

    ''' <summary>A click as the user makes it, for controls the test cannot press (tab strips).</summary>
    Private Sub Click(c As Control)
        ' OnClick is protected on Control, so it is reached through reflection. Raising the Click
        ' event this way runs the same handlers a mouse click on a tab strip does.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Picks the list's item with this text, as the user's choice does (it raises SelectionChangeCommitted).</summary>
    Private Sub Choose(list As ComboBox, text As String)
        ' FindStringExact returns -1 when no item matches, which clears the selection rather than
        ' failing.
        list.SelectedIndex = list.FindStringExact(text)
        ' Setting SelectedIndex in code raises only SelectedIndexChanged. The window's handlers
        ' react to SelectionChangeCommitted, so its protected raiser is invoked by reflection.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {EventArgs.Empty})
    End Sub

    ''' <summary>Opens the Contributions tab as a click on it does.</summary>
    Private Sub OpenContributions(w As WindowRecords)
        ' The tab is selected before the click so that the window's click handler finds the
        ' Contributions page already current.
        w.RecordPages.SelectedTab = w.ContributionsPage
        Click(w.RecordPages)
    End Sub

    ''' <summary>Runs the steps on the dialog once it shows, from its own message loop (so nested dialogs get answered).</summary>
    Private Sub OnDialog(Of T As Form)(driver As DialogDriver, steps As Action(Of T))
        ' The driver calls back when a form of type T appears. The steps are posted with
        ' BeginInvoke so they run inside that form's modal loop, where message boxes and dialogs
        ' they raise can be answered in turn.
        driver.Answer(Of T)(Sub(f) f.BeginInvoke(Sub() steps(f)))
    End Sub

    ''' <summary>Selects the history rows of transaction id, as a click on one does.</summary>
    Private Sub SelectTransaction(w As WindowRecords, id As String)
        For Each item As ListViewItem In w.ContribsHistory.Items
            ' Every row's selection is set, so rows selected earlier are cleared. The row Tag
            ' holds the transaction id as text.
            item.Selected = CStr(item.Tag) = id
        Next
    End Sub

    ''' <summary>Answers the reason-for-ending-membership list with the line at index.</summary>
    Private Sub AnswerReason(driver As DialogDriver, index As Integer)
        ' The index picks a line of the reason list. In these tests, index 2 is stored as Moved, 3
        ' as Deceased and 5 as Other, as the final assertions show.
        driver.Answer(Of formSimpleSelectList)(Sub(f)
                                                   f.SelectList.SelectedIndex = index
                                                   f.ButtonOK.PerformClick()
                                               End Sub)
    End Sub

    ''' <summary>Selects the lookup list's line with this text and presses Select (or Restore).</summary>
    Private Sub AnswerLookup(driver As DialogDriver, text As String, Optional restore As Boolean = False)
        driver.Answer(Of FormLookup)(Sub(f)
                                         f.LookupList.SelectedIndex = f.LookupList.FindStringExact(text)
                                         Dim pressed As Button = If(restore, f.RestoreButton, f.SelectButton)
                                         ' PerformClick does nothing on a disabled button, so the
                                         ' chosen button is enabled before it is pressed.
                                         pressed.Enabled = True
                                         pressed.PerformClick()
                                     End Sub)
    End Sub

    ' On the empty database the Records window opens on a new record; the menu leaves and comes back
    ' to it, and Exit asks about an unsaved change.
    <Fact>
    Public Sub MenuOnEmptyDatabaseAndExitAskingToSave()
        TestDatabase.Reset()
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                ' On an empty database there is no household to show, so the window opens on an
                ' unsaved new record.
                Assert.Equal("(New Record)", w.Text)
                ' Leaving the unsaved new record cancels it (this crashed removing it from the households).
                Menu(main, "Membership")
                Assert.IsType(Of WindowMembership)(main.ActiveMdiChild)
                ' Switching to Membership hides the Records window instead of closing it, so the
                ' same instance w comes back under Households.
                Assert.False(w.Visible)
                Menu(main, "Households")
                Assert.True(w.Visible)
                Assert.Equal("(New Record)", w.Text)
                Assert.Empty(driver.Messages)
                ' A name typed and not saved: Exit asks, No leaves it unsaved and the program closes.
                w.FirstName.Text = "Ann"
                ' The reply is queued before Exit because the save question is asked while the
                ' click is being handled; No is taken from the queue.
                driver.Replies.Enqueue(DialogResult.No)
                Menu(main, "Exit")
                ' Either a closed or a hidden main window counts as the program having exited.
                Assert.True(main.IsDisposed OrElse Not main.Visible)
            End Using
            ' Messages are checked after the main window's Using block ends, so anything shown
            ' while it was disposed is included.
            Assert.Equal({"Save your changes?"}, driver.Messages)
        End Using
        ' Because the answer was No, neither the typed name nor the new record reached the sheets.
        Assert.Empty(Rows("RECORDS", "Households"))
        Assert.Empty(Rows("RECORDS", "Individuals"))
    End Sub

    ' At start the payments due since the last check are posted, each on its own date, and the schedule moves on.
    <Fact>
    Public Sub DueAutomaticPaymentsArePostedAtStart()
        SeedHouseholds()
        ' DateSerial rolls month 0 back into the previous year. Run in January, this gives
        ' December 1 of last year; run on 15 March, it gives 1 February.
        Dim lastMonth = DateSerial(Year(Now), Month(Now) - 1, 1)
        ' A schedule for Jones-A that first fell due on the first of last month.
        Seed("FINANCE", "AutoPay", "id=1", "recordid=Jones-A", "type=3", "fund1=1", "amount1=25",
             "startdate=" & Format(lastMonth, "M/d/yyyy"), "nextdate=" & Format(lastMonth, "M/d/yyyy"))
        ' A payee no longer in the database ends its schedule.
        Seed("FINANCE", "AutoPay", "id=2", "recordid=Gone-X", "type=4", "fund1=2", "amount1=10",
             "startdate=" & Format(lastMonth, "M/d/yyyy"), "nextdate=" & Format(lastMonth, "M/d/yyyy"))
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                OpenRecords(main)
            End Using
            ' Ending the unknown payee's schedule raises no message.
            Assert.Empty(driver.Messages)
        End Using
        Dim posted = Rows("TRANSACTIONS1", "Sheet 1")
        ' Each due date is posted separately. Run on 15 March, that is 1 February and 1 March; 1
        ' April is not yet due and becomes the next date.
        Assert.Equal({Format(lastMonth, "M/d/yyyy"), Format(DateAdd("m", 1, lastMonth), "M/d/yyyy")}, posted.Select(Function(t) t("date")))
        ' Amounts pass through Value.ToDecimal, so "25" and "25.00" compare as equal.
        Assert.All(posted, Sub(t) Assert.Equal({"Jones-A", "3", "1", "25", "AutoPay", "AutoPayPost"},
                                               {t("recordid"), t("type"), t("fund1"), CStr(Value.ToDecimal(t("amount1"))), t("reference"), t("editor")}))
        ' The household's chain: the newest first, each linking to the one before.
        Assert.Equal({"1", "2"}, posted.Select(Function(t) t("id")))
        ' Entry 2 links back to entry 1, and entry 1, the oldest, has an empty link.
        Assert.Equal({"", "1"}, posted.Select(Function(t) t("nextlink")))
        ' The household's contribslink points at the newest entry, 2, which is the head of its
        ' chain.
        Assert.Equal("2", Rows("RECORDS", "Households").Single(Function(h) h("recordid") = "Jones-A")("contribslink"))
        ' The Jones schedule moves two months past lastMonth, and the unknown payee's schedule has
        ' its next date cleared.
        Assert.Equal({Format(DateAdd("m", 2, lastMonth), "M/d/yyyy"), ""}, Rows("FINANCE", "AutoPay").Select(Function(a) a("nextdate")))
        ' Zero-based cell (3,2) holds the time of the last payment check, and it is filled in at
        ' start.
        Assert.NotEqual("", TestDatabase.Sheet("SETTINGS", "Settings")(3)(2))
    End Sub

    ' A household added from the empty database with its first member, a second member and a child.
    <Fact>
    Public Sub NewHouseholdWithMembersAndChild()
        TestDatabase.Reset()
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                w.FirstName.Text = "Jane"
                ' Saving with only a first name is refused with "Please enter a value"; the later
                ' saves fill in what is missing.
                w.HH_SaveButton.PerformClick()
                w.LastName.Text = "Smith"
                w.CongGenderFemale.Checked = True
                Choose(w.Affiliation, "Youth")
                ' Youth is refused for the household's sole congregant, so Member is chosen before
                ' the next save.
                w.HH_SaveButton.PerformClick()
                Choose(w.Affiliation, "Member")
                w.SignedBook.Text = "1/5/2024"
                ' Lower-case city and state are stored as "Springfield" and "MA", as the household
                ' assertion below expects.
                w.Address.Text = "12 Elm St" : w.City.Text = "springfield" : w.State.Text = "ma" : w.Zip.Text = "01101"
                w.HH_SaveButton.PerformClick()
                ' The title is the last name in capitals, then a comma, then the first name.
                Assert.Equal("SMITH, Jane", w.Text)

                w.AddCongregantButton.PerformClick()
                w.FirstName.Text = "Jim" : w.LastName.Text = "Smith" : w.CongGenderMale.Checked = True
                Choose(w.Affiliation, "Member")
                w.SignedBook.Text = "1/5/2024"
                w.HH_SaveButton.PerformClick()
                ' A second member with the same last name joins as "& Jim". Compare the seeded
                ' lookup name "SMITH, John & BROWN, Mary", where the last names differ.
                Assert.Equal("SMITH, Jane & Jim", w.Text)

                w.AddChildButton.PerformClick()
                w.ChildFirstName.Text = "Tim" : w.ChildLastName.Text = "Smith" : w.ChildGenderMale.Checked = True
                w.ChildBirthDate.Text = "5/5/2015"
                w.HH_SaveButton.PerformClick()
                Assert.Equal({"Tim Smith"}, w.ChildrenList.Items.Cast(Of Object).Select(Function(c) c.ToString()))
            End Using
            Assert.Equal({"Please enter a value", "Youth affiliation may not be used for a primary congregant or the sole congregant in a household."},
                         driver.Messages)
        End Using
        ' Exactly one household was made, and its id Smith-J comes from Jane's last name and first
        ' initial.
        Dim household = Rows("RECORDS", "Households").Single()
        Assert.Equal({"Smith-J", "SMITH, Jane & Jim", "12 Elm St", "Springfield", "MA", "01101"},
                     {household("recordid"), household("lookupname"), household("address"), household("city"), household("state"), household("zip")})
        Assert.Equal({"1", "Smith-J", "Y", "M", "1/5/2024"},
                     {Person("Jane")("id"), Person("Jane")("recordid"), Person("Jane")("primary"), Person("Jane")("affiliationtype"), Person("Jane")("startedmembershipdate")})
        Assert.Equal({"2", "Smith-J", "Y"}, {Person("Jim")("id"), Person("Jim")("recordid"), Person("Jim")("primary")})
        Assert.Equal({"3", "Smith-J", "C", "5/5/2015"}, {Person("Tim")("id"), Person("Tim")("recordid"), Person("Tim")("affiliationtype"), Person("Tim")("birthdate")})
        ' Three individuals were added to the empty database, so the individual-id counter stands
        ' at 3.
        Assert.Equal("3", TestDatabase.Sheet("SETTINGS", "Settings")(4)(2))
    End Sub

    ' Browsing with an unsaved change, the household's details, a member's details saved on leaving
    ' them, and renaming the household after its other primary member.
    <Fact>
    Public Sub HouseholdDetailsRenameAndUnsavedChanges()
        SeedHouseholds()
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                ' The window opens on JONES, Ann, and Next then reaches the Smiths.
                Assert.Equal("JONES, Ann", w.Text)
                w.HouseholdPhone.Text = "555-0000"
                ' No to "Save your changes?" on leaving discards the phone typed for the Joneses,
                ' as the empty phone at the end shows.
                driver.Replies.Enqueue(DialogResult.No)
                w.NextRecordButton.PerformClick()
                Assert.Equal("SMITH, John & BROWN, Mary", w.Text)

                ' Zip "123" is refused with "Please enter a valid Zip Code" on save; the second
                ' save, with "01101", stores the address and notes.
                w.Address.Text = "12 Elm St" : w.City.Text = "Springfield" : w.State.Text = "MA" : w.Zip.Text = "123"
                w.HouseholdNotes.Text = "Gate code 12"
                w.HH_SaveButton.PerformClick()
                w.Zip.Text = "01101"
                w.HH_SaveButton.PerformClick()

                Assert.Equal("John Smith", w.CongregantsList.SelectedItem.ToString())
                w.PersonalPhone.Text = "555-0101"
                ' Leaving John with the unsaved phone raises the second "Save your changes?". No
                ' reply is queued, and the driver's answer keeps the change, as John's stored
                ' phone shows.
                w.CongregantsList.SelectedIndex = 1
                Assert.Equal("Mary Brown", w.FirstName.Text & " " & w.LastName.Text)

                ' Choosing BROWN as the household name asks "Change to BROWN?" and puts Mary first
                ' in the lookup name.
                w.HouseholdName.SelectedIndex = w.HouseholdName.FindStringExact("BROWN")
                Assert.Equal("BROWN, Mary & SMITH, John", w.Text)
                w.PreviousRecordButton.PerformClick()
                ' The title is unchanged after Previous, and the renamed household keeps its new
                ' lookup name in the sheet.
                Assert.Equal("BROWN, Mary & SMITH, John", w.Text)
            End Using
            Assert.Equal({"Save your changes?", "Please enter a valid Zip Code", "Save your changes?", "Change to BROWN?"}, driver.Messages)
        End Using
        Dim jones = Rows("RECORDS", "Households").Single(Function(h) h("recordid") = "Jones-A")
        Assert.Equal("", jones("phone"))
        Dim smith = Rows("RECORDS", "Households").Single(Function(h) h("recordid") = "Smith-J")
        Assert.Equal({"12 Elm St", "Springfield", "MA", "01101", "Gate code 12", "BROWN, Mary & SMITH, John"},
                     {smith("address"), smith("city"), smith("state"), smith("zip"), smith("notes"), smith("lookupname")})
        Assert.Equal("555-0101", Person("John")("phone"))
    End Sub

    ' A member's affiliation changed with the reason asked, a member removed, a child removed.
    <Fact>
    Public Sub MemberAffiliationChangeAndRemovals()
        SeedHouseholds()
        ' Friend is added with id F, so John's affiliation is stored as F.
        Seed("RECORDS", "AffiliationTypes", "status=A", "id=F", "name=Friend", "order=1")
        ' Mary is both a member and the leader of one group.
        Seed("RECORDS", "Groups", "status=A", "id=1", "name=Choir", "order=1")
        ' Two assignments of Mary to group 1, with types 1 and 2. Removing her ends both with
        ' today's date.
        Seed("RECORDS", "Assignments", "status=A", "personid=2", "activityid=1", "type=1", "startdate=1/1/2020")
        Seed("RECORDS", "Assignments", "status=A", "personid=2", "activityid=1", "type=2", "startdate=1/1/2020")
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                w.NextRecordButton.PerformClick()
                Assert.Equal("John Smith", w.CongregantsList.SelectedItem.ToString())
                Choose(w.Affiliation, "Friend")
                ' The answer is registered before Save, which asks for confirmation and then shows
                ' the reason list. Index 2 stores Moved as John's ended-membership reason.
                AnswerReason(driver, 2)
                w.HH_SaveButton.PerformClick()

                w.CongregantsList.SelectedIndex = w.CongregantsList.FindStringExact("Mary Brown")
                ' Index 3 stores Deceased as both the removed and the ended-membership reason, and
                ' clears Mary's primary flag.
                AnswerReason(driver, 3)
                w.DeleteCongregantButton.PerformClick()
                ' Once Mary is removed, the lookup name drops her.
                Assert.Equal("SMITH, John", w.Text)

                w.ChildrenList.SelectedIndex = 0
                ' Removing a child shows no reason list, and the child's removed reason is stored
                ' as Deleted.
                w.DeleteChildButton.PerformClick()
                Assert.Equal(0, w.ChildrenList.Items.Count)
            End Using
            Assert.Equal({"Change the affiliation of this Member?", "Remove this congregant?", "Remove this child?"}, driver.Messages)
        End Using
        ' Changing John's affiliation keeps him active (A), with today as his membership end date.
        Assert.Equal({"F", Today, "Moved", "A"},
                     {Person("John")("affiliationtype"), Person("John")("endedmembershipdate"), Person("John")("endedmembershipreason"), Person("John")("status")})
        Assert.Equal({"D", "Deceased", "Deceased", ""},
                     {Person("Mary")("status"), Person("Mary")("removedreason"), Person("Mary")("endedmembershipreason"), Person("Mary")("primary")})
        Assert.Equal({"D", "Deleted"}, {Person("Tim")("status"), Person("Tim")("removedreason")})
        Assert.Equal({Today, Today}, Rows("RECORDS", "Assignments").Select(Function(a) a("enddate")))
        Assert.Equal("SMITH, John", Rows("RECORDS", "Households").Single(Function(h) h("recordid") = "Smith-J")("lookupname"))
    End Sub

    ' Looking a household up (a search with no match first), then archiving the first household.
    <Fact>
    Public Sub LookupThenArchiveFirstHousehold()
        SeedHouseholds()
        Using driver As New DialogDriver
            SignIn(driver)
            ' Registered before the window opens, so it answers the lookup opened by the button.
            ' The search "xyz" gives "No match found", then "smi" finds the Smiths.
            OnDialog(Of FormLookup)(driver, Sub(f)
                                                f.SearchBox.Text = "xyz" : f.FindButton.PerformClick()
                                                f.SearchBox.Text = "smi" : f.FindButton.PerformClick()
                                                f.SelectButton.PerformClick()
                                            End Sub)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                w.LookupRecordButton.PerformClick()
                Assert.Equal("SMITH, John & BROWN, Mary", w.Text)
                w.PreviousRecordButton.PerformClick()
                Assert.Equal("JONES, Ann", w.Text)
                ' The household shown next is the one now in the archived one's place.
                AnswerReason(driver, 5)
                w.RemoveRecordButton.PerformClick()
                ' After archiving the Joneses, the window shows the Smiths.
                Assert.Equal("SMITH, John & BROWN, Mary", w.Text)
            End Using
            Assert.Equal({"No match found", "Archive this household to the inactive database?"}, driver.Messages)
        End Using
        Dim jones = Rows("RECORDS", "Households").Single(Function(h) h("recordid") = "Jones-A")
        Assert.Equal({"I", "Other", Today}, {jones("status"), jones("removedreason"), jones("removeddate")})
        Assert.Equal({"I", "Other"}, {Person("Ann")("status"), Person("Ann")("endedmembershipreason")})
    End Sub

    ' A contribution split between two funds (the split first not adding up), a pledge and a minimum
    ' pledge exemption; the fund summary shows pledged, paid and unpaid.
    <Fact>
    Public Sub ContributionPledgeAndExemption()
        SeedHouseholds()
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                OpenContributions(w)
                ' The first save splits 100 as 60 + 30 = 90 and is refused because it does not add
                ' up; changing the second amount to 40 makes 100 and saves. List index 1 is fund 1
                ' (General) and index 2 is fund 2 (Building).
                OnDialog(Of FormTransaction)(driver, Sub(f)
                                                         f.TotalAmt.Text = "100"
                                                         f.Fund_1.SelectedIndex = 1 : f.FundAmt_1.Text = "60"
                                                         f.Fund_2.SelectedIndex = 2 : f.FundAmt_2.Text = "30"
                                                         f.CK.Checked = True : f.Reference.Text = "1234"
                                                         f.SaveButton.PerformClick()
                                                         f.FundAmt_2.Text = "40"
                                                         f.SaveButton.PerformClick()
                                                     End Sub)
                w.ContribButton.PerformClick()
                OnDialog(Of FormTransaction)(driver, Sub(f)
                                                         ' The pledge sets only General's amount, 1200.
                                                         f.Fund_1.SelectedIndex = 1 : f.FundAmt_1.Text = "1200"
                                                         f.SaveButton.PerformClick()
                                                     End Sub)
                w.PledgeButton.PerformClick()
                OnDialog(Of FormTransaction)(driver, Sub(f)
                                                         ' Checking Exemption leads to the question "Enter a
                                                         ' minimum pledge exemption?".
                                                         f.Fund_1.SelectedIndex = 1 : f.Exemption.Checked = True
                                                         f.SaveButton.PerformClick()
                                                     End Sub)
                w.PledgeButton.PerformClick()
                Dim summary = w.ContribsSummary.Items.Cast(Of ListViewItem)().Select(
                    Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Take(5).Select(Function(s) s.Text)))
                ' General shows 1200 pledged, 60 paid and 1200 - 60 = 1140 unpaid, marked Exempt.
                ' Building has no pledge, only 40 paid.
                Assert.Equal({"General|$1,200.00|$60.00|$1,140.00|Exempt", "Building||$40.00||"}, summary)
            End Using
            Assert.Equal({"Amounts allocated to Funds must add up to Total Amount", "Enter a minimum pledge exemption?"}, driver.Messages)
        End Using
        Dim entries = Rows("TRANSACTIONS1", "Sheet 1")
        ' The gift has an empty subrecordid because it belongs to the household rather than a
        ' member, and an empty nextlink because it is the first entry.
        Assert.Equal({"1", "Jones-A", "", "2", "1", "60", "2", "40", "1234", ""},
                     {entries(0)("id"), entries(0)("recordid"), entries(0)("subrecordid"), entries(0)("type"), entries(0)("fund1"),
                      CStr(Value.ToDecimal(entries(0)("amount1"))), entries(0)("fund2"), CStr(Value.ToDecimal(entries(0)("amount2"))), entries(0)("reference"), entries(0)("nextlink")})
        ' The pledge is type 7 and links to the gift; the exemption, type 10, links to the pledge,
        ' so the chain runs 3 -> 2 -> 1.
        Assert.Equal({"2", "7", "1", "1200", "1"}, {entries(1)("id"), entries(1)("type"), entries(1)("fund1"), CStr(Value.ToDecimal(entries(1)("amount1"))), entries(1)("nextlink")})
        Assert.Equal({"3", "10", "1", "2"}, {entries(2)("id"), entries(2)("type"), entries(2)("fund1"), entries(2)("nextlink")})
        Assert.Equal("3", Rows("RECORDS", "Households").Single(Function(h) h("recordid") = "Jones-A")("contribslink"))
        ' Zero-based Settings cell (6,2) ends at 3, the id given to the last of the three entries.
        Assert.Equal("3", TestDatabase.Sheet("SETTINGS", "Settings")(6)(2))
    End Sub

    ' A donor's new automatic payment, after one was removed (ids 1 and 3 left); the due ones are posted when
    ' the form closes.
    <Fact>
    Public Sub AutomaticPaymentAddedAndPosted()
        SeedHouseholds()
        ' Schedule 1 ended in the past, and schedule 3 falls due today. With ids 1 and 3 present,
        ' the new schedule gets 4, one past the highest id rather than the count plus one, which
        ' would collide with 3.
        Seed("FINANCE", "AutoPay", "id=1", "recordid=Jones-A", "type=3", "fund1=2", "amount1=15", "startdate=1/1/2025", "enddate=6/1/2025")
        Seed("FINANCE", "AutoPay", "id=3", "recordid=Jones-A", "type=3", "fund1=2", "amount1=20", "startdate=" & Today, "nextdate=" & Today)
        ' Checked a moment ago, so the start posts nothing.
        SetSetting(4, 3, Format(Now, "MM/dd/yyyy H:mm:ss"))
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                OpenContributions(w)
                Dim tabs As String() = Nothing
                OnDialog(Of FormTransaction)(driver, Sub(f)
                                                         ' The tab texts are copied while the form is open,
                                                         ' since they are asserted after it has closed.
                                                         tabs = f.AutoPayTabBar.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text).ToArray()
                                                         ' Index 2 is the NEW tab, after Expired and Active.
                                                         f.AutoPayTabBar.SelectedIndex = 2
                                                         f.NoEndDate.Checked = True
                                                         f.TotalAmt.Text = "50"
                                                         f.Fund_1.SelectedIndex = 1 : f.FundAmt_1.Text = "50"
                                                         f.AD.Checked = True
                                                         f.SaveButton.PerformClick()
                                                         ' On close, both due payments are posted: schedule
                                                         ' 3's 20 and the new schedule's 50, both dated
                                                         ' today.
                                                         f.CloseButton.PerformClick()
                                                     End Sub)
                w.AutoPayButton.PerformClick()
                Assert.Equal({"Expired", "Active", "NEW"}, tabs)
                Assert.Equal("Automatic Payment is Active", w.AutoPayMessage.Text)
            End Using
            Assert.Empty(driver.Messages)
        End Using
        Dim schedules = Rows("FINANCE", "AutoPay")
        Assert.Equal({"1", "3", "4"}, schedules.Select(Function(a) a("id")))
        ' The expected next date comes from the program's own Finance.GetNextDate for a payment
        ' starting and last paid today.
        Dim nextMonth = Format(Finance.GetNextDate(Now.Date, Now.Date), "M/d/yyyy")
        Assert.Equal({"Jones-A", "3", "1", "50", Today, "", nextMonth},
                     {schedules(2)("recordid"), schedules(2)("type"), schedules(2)("fund1"), CStr(Value.ToDecimal(schedules(2)("amount1"))),
                      schedules(2)("startdate"), schedules(2)("enddate"), schedules(2)("nextdate")})
        ' Posting schedule 3 moves its next date to the same date as the new schedule's.
        Assert.Equal(nextMonth, schedules(1)("nextdate"))
        Dim posted = Rows("TRANSACTIONS1", "Sheet 1")
        Assert.Equal({"20", "50"}, posted.Select(Function(t) CStr(Value.ToDecimal(t("amount1")))))
        Assert.All(posted, Sub(t) Assert.Equal({"Jones-A", "AutoPay", Today}, {t("recordid"), t("reference"), t("date")}))
    End Sub

    ' A gift edited, an undeposited gift voided, a deposited one reversed out, and the household's
    ' gifts reassigned to a member.
    <Fact>
    Public Sub TransactionsEditedVoidedReversedAndReassigned()
        SeedHouseholds()
        ' Gift 1 is not deposited. Gift 2 is deposited (depositid 1) and links to gift 1.
        Seed("TRANSACTIONS1", "Sheet 1", "id=1", "recordid=Jones-A", "type=2", "fund1=1", "amount1=100", "date=" & Today, "reference=500")
        Seed("TRANSACTIONS1", "Sheet 1", "id=2", "recordid=Jones-A", "type=1", "fund1=2", "amount1=30", "date=" & Today, "depositid=1", "nextlink=1")
        ' Set to the highest seeded transaction id, so the reversal gets id 3.
        SetSetting(7, 3, "2")
        Dim fileName = Path.Combine(TestDatabase.DataFolder, CalsaTor.My.Resources.DatabaseName & "-RECORDS", "Households.csv")
        ' Setting the household's chain head to 2 edits the CSV text directly. This relies on
        ' recordid and contribslink being adjacent fields, written as "Jones-A","0".
        File.WriteAllText(fileName, File.ReadAllText(fileName).Replace("""Jones-A"",""0""", """Jones-A"",""2"""))
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                OpenContributions(w)
                SelectTransaction(w, "1")
                OnDialog(Of FormTransaction)(driver, Sub(f)
                                                         f.TotalAmt.Text = "120" : f.FundAmt_1.Text = "120"
                                                         f.SaveButton.PerformClick()
                                                     End Sub)
                ' The edit dialog opens from the history's popup menu on the selected gift; total
                ' and fund amount both become 120.
                w.TransactionsPopup_ViewEdit.PerformClick()
                Assert.Equal("120", CStr(Value.ToDecimal(Rows("TRANSACTIONS1", "Sheet 1")(0)("amount1"))))

                SelectTransaction(w, "1")
                ' Voiding the undeposited gift keeps its row but sets its type to 9 and empties
                ' its fund and amount.
                w.TransactionsPopup_Remove.PerformClick()

                SelectTransaction(w, "2")
                ' The memo prompt is an ordinary Form. Its first TextBox gets "bounced", and
                ' setting DialogResult closes it with OK.
                driver.Answer(Of Form)(Sub(f)
                                           f.Controls.OfType(Of TextBox)().First().Text = "bounced"
                                           f.DialogResult = DialogResult.OK
                                       End Sub)
                ' Because gift 2 is deposited, it is reversed out by a new entry rather than
                ' changed.
                w.TransactionsPopop_ReverseOut.PerformClick()

                AnswerLookup(driver, "Ann Jones")
                ' Reassigning moves every household entry to Ann. Her contribslink becomes the
                ' head, 3, and the household's goes back to 0.
                w.ReassignTransactionsButton.PerformClick()
                Assert.Equal("Ann Jones", w.SelectDonor.SelectedItem.ToString())
            End Using
            Assert.Equal({"PERMANENTLY void this item?", "Reverse out this item?"}, driver.Messages)
        End Using
        Dim entries = Rows("TRANSACTIONS1", "Sheet 1")
        Assert.Equal({"9", "", ""}, {entries(0)("type"), entries(0)("fund1"), entries(0)("amount1")})
        ' The reversal is entry 3, for -30 on fund 2. It links to entry 2, is dated today and has
        ' no deposit.
        Assert.Equal({"3", "1", "2", "-30", "bounced", "2", Today, ""},
                     {entries(2)("id"), entries(2)("type"), entries(2)("fund1"), CStr(Value.ToDecimal(entries(2)("amount1"))), entries(2)("memo"),
                      entries(2)("nextlink"), entries(2)("date"), entries(2)("depositid")})
        Assert.All(entries, Sub(t) Assert.Equal({"Jones-A", "4"}, {t("recordid"), t("subrecordid")}))
        Assert.Equal("3", Person("Ann")("contribslink"))
        Assert.Equal("0", Rows("RECORDS", "Households").Single(Function(h) h("recordid") = "Jones-A")("contribslink"))
    End Sub

    ' The donor's saved automatic payment shows when the form opens; Save changes it and Remove removes it.
    <Fact>
    Public Sub SavedAutomaticPaymentIsShownChangedAndRemoved()
        SeedHouseholds()
        Seed("FINANCE", "AutoPay", "id=1", "recordid=Jones-A", "type=3", "fund1=2", "amount1=20", "startdate=1/1/2025",
             "nextdate=" & Format(Now.AddMonths(1), "M/d/yyyy"))
        ' Set to the current time, and with the next date a month away, nothing is posted at
        ' start.
        SetSetting(4, 3, Format(Now, "MM/dd/yyyy H:mm:ss"))
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                OpenContributions(w)
                Dim shown As String = Nothing
                Dim saved As List(Of Dictionary(Of String, String)) = Nothing
                OnDialog(Of FormTransaction)(driver, Sub(f)
                                                         shown = f.TotalAmt.Text
                                                         ' Nothing to change when no payment shows.
                                                         If shown <> "" Then
                                                             f.TotalAmt.Text = "35" : f.FundAmt_1.Text = "35"
                                                             ' Because the start date, 1/1/2025, is already past,
                                                             ' Save asks "Start Date has already passed.  Enter
                                                             ' this automatic payment?".
                                                             f.SaveButton.PerformClick()
                                                             ' The rows are read between Save and Remove, so the
                                                             ' change can be checked even though Remove deletes
                                                             ' the row.
                                                             saved = Rows("FINANCE", "AutoPay")
                                                             f.RemoveButton.PerformClick()
                                                         End If
                                                         f.CloseButton.PerformClick()
                                                     End Sub)
                w.AutoPayButton.PerformClick()
                ' The form shows the seeded amount 20 with two decimals.
                Assert.Equal("20.00", shown)
                Assert.Equal({"1"}, saved.Select(Function(a) a("id")))
                Assert.Equal("35", CStr(Value.ToDecimal(saved(0)("amount1"))))
            End Using
            Assert.Equal({"Start Date has already passed.  Enter this automatic payment?", "PERMANENTLY remove this automatic payment?"}, driver.Messages)
        End Using
        Assert.Empty(Rows("FINANCE", "AutoPay"))
    End Sub

    ' A household's only gift reassigned to a member who has gifts of her own hangs after her oldest one.
    <Fact>
    Public Sub ReassignedGiftJoinsTheEndOfTheMembersChain()
        SeedHouseholds()
        ' Ann's own chain is 2 -> 1; gift 3 belongs to the household alone.
        Seed("TRANSACTIONS1", "Sheet 1", "id=1", "recordid=Jones-A", "subrecordid=4", "type=1", "fund1=1", "amount1=10", "date=1/5/2026")
        Seed("TRANSACTIONS1", "Sheet 1", "id=2", "recordid=Jones-A", "subrecordid=4", "type=1", "fund1=1", "amount1=20", "date=2/5/2026", "nextlink=1")
        Seed("TRANSACTIONS1", "Sheet 1", "id=3", "recordid=Jones-A", "type=1", "fund1=1", "amount1=30", "date=" & Today)
        SetSetting(7, 3, "3")
        ' The household's chain is gift 3; Ann's is 2 -> 1.
        Dim records = Path.Combine(TestDatabase.DataFolder, CalsaTor.My.Resources.DatabaseName & "-RECORDS")
        ' Sets the household's chain head to 3 through the same adjacent-field replacement used in
        ' the earlier test.
        File.WriteAllText(Path.Combine(records, "Households.csv"), File.ReadAllText(Path.Combine(records, "Households.csv")).Replace("""Jones-A"",""0""", """Jones-A"",""3"""))
        ' Ann's unset contribslink is an empty unquoted field between recordid and id, so it is
        ' rewritten to "2".
        File.WriteAllText(Path.Combine(records, "Individuals.csv"), File.ReadAllText(Path.Combine(records, "Individuals.csv")).Replace("""Jones-A"",,""4""", """Jones-A"",""2"",""4"""))
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                OpenContributions(w)
                AnswerLookup(driver, "Ann Jones")
                w.ReassignTransactionsButton.PerformClick()
            End Using
            Assert.Empty(driver.Messages)
        End Using
        Dim entries = Rows("TRANSACTIONS1", "Sheet 1")
        Assert.All(entries, Sub(t) Assert.Equal({"Jones-A", "4"}, {t("recordid"), t("subrecordid")}))
        ' Val turns an empty link into 0, the end of a chain. Gift 3 now follows gift 1, the
        ' oldest, giving the chain 2 -> 1 -> 3.
        Assert.Equal({"3", "1", "0"}, entries.Select(Function(t) CStr(Val(t("nextlink")))))
        ' Ann's chain head stays 2, because the reassigned gift was added at the end of her chain.
        Assert.Equal("2", Person("Ann")("contribslink"))
    End Sub

    ' An organization added (a blank name refused first), a second one, browsing, an edit, archiving the first
    ' and restoring it.
    <Fact>
    Public Sub OrganizationAddedEditedArchivedAndRestored()
        TestDatabase.Reset()
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                Menu(main, "Organizations")
                Assert.Equal("(New Record)", w.Text)
                w.OrgContact.Text = "Jane Doe"
                ' With no name, the save is refused with "Please enter a value"; the contact typed
                ' is kept for the later save.
                w.ORG_SaveButton.PerformClick()
                w.OrgName.Text = "Food Bank"
                w.OrgAddress.Text = "1 Main St" : w.OrgCity.Text = "Springfield" : w.OrgState.Text = "MA" : w.OrgZip.Text = "01102"
                w.ORG_SaveButton.PerformClick()
                Assert.Equal("Food Bank", w.Text)

                w.NewRecordButton.PerformClick()
                w.OrgName.Text = "Arts Council"
                ' Non-Profit is stored as type NON; Food Bank, saved without a chosen type, is
                ' stored as ORG.
                w.OrgType.SelectedIndex = w.OrgType.FindStringExact("Non-Profit")
                w.ORG_SaveButton.PerformClick()
                Assert.Equal("Arts Council", w.Text)
                w.NextRecordButton.PerformClick()
                Assert.Equal("Food Bank", w.Text)
                ' Previous goes back to Arts Council, so the phone change is saved on Arts
                ' Council.
                w.PreviousRecordButton.PerformClick()
                w.OrgPhone.Text = "555-0000"
                w.ORG_SaveButton.PerformClick()

                ' Archiving Arts Council sets its status to I, and Food Bank is shown next.
                w.RemoveRecordButton.PerformClick()
                Assert.Equal("Food Bank", w.Text)
                Assert.Equal("I", Rows("RECORDS", "Organizations").Single(Function(o) o("name") = "Arts Council")("status"))
                ' The archived organization is found in the lookup opened by Archives, and Restore
                ' sets it back to A.
                AnswerLookup(driver, "Arts Council", restore:=True)
                w.ArchivesButton.PerformClick()
                Assert.Equal("Arts Council", w.Text)
            End Using
            Assert.Equal({"Please enter a value", "Archive this organization to the inactive database?", "Restore this organization?"}, driver.Messages)
        End Using
        Dim organizations = Rows("RECORDS", "Organizations")
        ' Each organization's recordid is its name with a leading "*". The joined check takes the
        ' address where one is stored, and the phone otherwise.
        Assert.Equal({"*Food Bank|Food Bank|ORG|Jane Doe|1 Main St|A", "*Arts Council|Arts Council|NON||555-0000|A"},
                     organizations.Select(Function(o) String.Join("|", o("recordid"), o("name"), o("type"), o("contact"),
                                                                   If(o("address") <> "", o("address"), o("phone")), o("status"))))
    End Sub

    ' The rules the household jobs rest on: household ids LastName-F[n] and individual ids from the shared counter;
    ' at least one and at most two primary members, a new member made primary only when asked, and a removed
    ' household's only primary member replaced.
    <Fact>
    Public Sub HouseholdIdsAndPrimaryMemberRules()
        SeedHouseholds()
        Using driver As New DialogDriver
            SignIn(driver)
            Using main As New WindowMain
                Dim w = OpenRecords(main)
                Assert.Equal("JONES, Ann", w.Text)
                ' Ann is the only primary member, so unchecking her Primary box is refused and the
                ' box is checked again.
                w.Primary.Checked = False
                Assert.True(w.Primary.Checked)
                ' A new member of a household with one primary member is asked about; No keeps it a member only.
                w.AddCongregantButton.PerformClick()
                w.Primary.Checked = False
                w.FirstName.Text = "Bob" : w.LastName.Text = "Jones" : w.CongGenderMale.Checked = True
                ' Youth is chosen for Bob, and saving asks "Should this be a primary congregant?";
                ' the queued No leaves his primary flag empty.
                Choose(w.Affiliation, "Youth")
                driver.Replies.Enqueue(DialogResult.No)
                w.HH_SaveButton.PerformClick()
                Assert.Equal("", Person("Bob")("primary"))
                ' Removing the only primary member makes the next one primary.
                w.CongregantsList.SelectedIndex = w.CongregantsList.FindStringExact("Ann Jones")
                ' Removing Ann, the only primary member, makes Bob primary, so the lookup name
                ' becomes "JONES, Bob".
                AnswerReason(driver, 0)
                w.DeleteCongregantButton.PerformClick()
                Assert.Equal("JONES, Bob", w.Text)
                ' A household with two primary members takes no third; the new one is not staff like John shown before.
                w.NextRecordButton.PerformClick()
                ' John, shown after Next, is staff; the new member's Staff box is cleared rather
                ' than kept from him.
                Assert.True(w.Staff.Checked)
                w.AddCongregantButton.PerformClick()
                Assert.False(w.Primary.Checked)
                Assert.False(w.Staff.Checked)
                ' The Smiths already have two primary members, so checking a third is refused with
                ' a message and unchecked again.
                w.Primary.Checked = True
                Assert.False(w.Primary.Checked)
            End Using
            Assert.Equal({"There must be at least one primary congregant in a household.", "Should this be a primary congregant?",
                          "Remove this congregant?", "There cannot be more than two primary congregants in a household."}, driver.Messages)
            ' Bob got id 5, one past the counter value 4 set in SeedHouseholds.
            Assert.Equal({"Y", "5"}, {Person("Bob")("primary"), Person("Bob")("id")})
            Assert.Equal("JONES, Bob", Rows("RECORDS", "Households").Single(Function(h) h("recordid") = "Jones-A")("lookupname"))

            ' Household ids: last name and first initial, numbered from 1 while taken; individual ids from Settings C5.
            Dim ids As New List(Of String)
            For Each name In {"Jane Smith", "Joe Smith", "Lee Wong"}
                With Databases.Households
                    ' This path runs without the window: a member is added to a new household,
                    ' then the member is saved before the household.
                    Dim household = .NewHousehold()
                    Dim member = .NewIndividual("")
                    member.FirstName = name.Split(" "c)(0) : member.LastName = name.Split(" "c)(1) : member.IsPrimary = True
                    .AddCongregant(household, member)
                    member.Update()
                    household.Update()
                    ids.Add(household.RecordID & "/" & member.ID)
                End With
            Next
            ' Smith-J is taken, so the numbered ids Smith-J1 and Smith-J2 follow; Wong-L is free
            ' and needs no number. Individual ids continue 6, 7, 8 after Bob's 5.
            Assert.Equal({"Smith-J1/6", "Smith-J2/7", "Wong-L/8"}, ids)
        End Using
        ' The shared counter ends at 8, the last individual id handed out.
        Assert.Equal("8", TestDatabase.Sheet("SETTINGS", "Settings")(4)(2))
    End Sub

End Class

