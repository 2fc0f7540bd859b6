Imports System.Reflection

' Groups and the Membership edit lists, the attendance summary, classes, volunteering and settings: each job through
' its window's own handlers, the window created as WindowMain creates it, its dialogs answered by the DialogDriver.
Public Class WindowJobTests

    ''' <summary>Signs in on a fresh copy of the empty database, after the seed rows were added.</summary>
    Private Sub SignIn(driver As DialogDriver)
        ' The assert's message joins every dialog message shown, so a failed sign-in says why it
        ' failed.
        Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
    End Sub

    ''' <summary>Appends a row given as header=value pairs; the record stamp and status A are filled in.</summary>
    Private Sub Seed(spreadsheet As String, title As String, ParamArray pairs As String())
        ' The header row gives the column order, so a seeded row follows whatever columns the
        ' copied empty database has.
        Dim headers = TestDatabase.Sheet(spreadsheet, title)(0)
        Dim values = headers.Select(Function(h) "").ToArray()
        ' The stamp pairs come first, so a caller's pair for the same header overwrites them. A
        ' header missing from the sheet gives IndexOf -1, and the assignment then throws
        ' IndexOutOfRangeException. Only the first "=" splits a pair, so later "=" signs stay in
        ' the value.
        For Each pair In {"recordcreateddate=1/1/2025", "recordcreatedby=admin", "lasteditdate=1/1/2025", "editor=admin", "status=A"}.Concat(pairs)
            values(headers.IndexOf(pair.Split("="c)(0))) = pair.Substring(pair.IndexOf("="c) + 1)
        Next
        ' The values are joined with plain commas and nothing is quoted. A value containing a
        ' comma would therefore shift the columns after it.
        TestDatabase.AddRows(spreadsheet, title, String.Join(",", values))
    End Sub

    ''' <summary>The Smiths: John (member, id 1), Mary (affiliation F, id 2) and their child Tim (id 3, grade 3).</summary>
    Private Sub SeedHousehold()
        ' One Households row, then three Individuals rows that share its recordid Smith-J. John's
        ' interests value 1 sets bit 0, which the interests job follows later.
        Seed("RECORDS", "Households", "recordid=Smith-J", "lookupname=Smith John")
        Seed("RECORDS", "Individuals", "recordid=Smith-J", "id=1", "firstname=John", "lastname=Smith", "affiliationtype=M", "primary=Y", "interests=1")
        Seed("RECORDS", "Individuals", "recordid=Smith-J", "id=2", "firstname=Mary", "lastname=Smith", "affiliationtype=F")
        Seed("RECORDS", "Individuals", "recordid=Smith-J", "id=3", "firstname=Tim", "lastname=Smith", "affiliationtype=C", "grade=3")
    End Sub

    ''' <summary>A column of a sheet as the server keeps it, header left out.</summary>
    Private Function Column(spreadsheet As String, title As String, header As String) As String()
        Dim rows = TestDatabase.Sheet(spreadsheet, title)
        ' For a missing header IndexOf gives -1, and r(-1) then throws
        ' ArgumentOutOfRangeException.
        Dim c = rows(0).IndexOf(header)
        Return rows.Skip(1).Select(Function(r) r(c)).ToArray()
    End Function

    ''' <summary>Column n (1-based) of a sheet kept in columns, e.g. the Lists sheet.</summary>
    Private Function ListColumn(title As String, n As Integer) As String()
        ' Rows shorter than n count as empty, and empty cells are dropped. What remains is the
        ' filled entries of the column in row order: appended rows ",,,Music" and ",,,Art" give
        ' Music then Art for n = 4.
        Return TestDatabase.Sheet("RECORDS", title).Select(Function(r) If(r.Count >= n, r(n - 1), "")).Where(Function(v) v <> "").ToArray()
    End Function

    ''' <summary>A click as the user makes it, for controls the test cannot press (labels, hidden windows).</summary>
    Private Sub Click(c As Control)
        ' OnClick is protected, so reflection raises the Click event directly. Unlike
        ' PerformClick, this also works for labels and for controls on a window that is not
        ' visible.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Shows the window, as WindowMain does, and opens one of its tab pages.</summary>
    Private Function Open(Of T As {Form, New})(pageName As String) As T
        Dim w As New T
        w.Show()
        ' The search looks through all child controls for both WinTabPages (the main windows) and
        ' SettingsPages (the settings window). First throws if the window has neither.
        Dim tabs = w.Controls.Find("WinTabPages", True).Concat(w.Controls.Find("SettingsPages", True)).OfType(Of TabControl).First()
        ' TabPages looks the page up by its Name. Setting SelectedTab does not click, so a Click
        ' is raised afterwards to run the tab control's click handler, as a user's click would.
        tabs.SelectedTab = tabs.TabPages(pageName)
        Click(tabs)
        ' DoEvents runs the messages queued by showing the window and changing the page before the
        ' test touches the controls.
        Application.DoEvents()
        Return w
    End Function

    ''' <summary>Answers the InputBox (a plain Form with one TextBox) with the given replies in turn.</summary>
    Private Sub AnswerInputs(driver As DialogDriver, ParamArray replies As String())
        Dim queue As New Queue(Of String)(replies)
        ' The driver matches forms by their exact type. This answer therefore reaches only forms
        ' whose class is Form itself, the InputBox, and not the program's own windows. Each
        ' InputBox takes the next reply; a dialog beyond the replies given makes Dequeue throw. A
        ' later call replaces the whole queue.
        driver.Answer(Of Form)(Sub(f)
                                   f.Controls.OfType(Of TextBox)().First().Text = queue.Dequeue()
                                   f.DialogResult = DialogResult.OK
                               End Sub)
    End Sub

    ''' <summary>
    ''' Runs the steps on the dialog once it shows, from its own message loop (so nested dialogs get answered); an error
    ''' closes the dialog and is recorded with the messages.
    ''' </summary>
    Private Sub OnDialog(Of T As Form)(driver As DialogDriver, steps As Action(Of T))
        ' Without BeginInvoke, the steps would run inside the driver's tick, in the middle of its
        ' loop over open forms. Posted to the dialog, they run from its modal loop, so later ticks
        ' can still answer any dialog the steps open.
        driver.Answer(Of T)(Sub(f) f.BeginInvoke(Sub()
                                                      Try
                                                          steps(f)
                                                      Catch ex As Exception
                                                          ' The exception would otherwise escape into the
                                                          ' dialog's message loop. Recording it and cancelling
                                                          ' the dialog lets the test's asserts fail with the
                                                          ' stack trace in Messages.
                                                          driver.Messages.Add(ex.ToString())
                                                          f.DialogResult = DialogResult.Cancel
                                                      End Try
                                                  End Sub))
    End Sub

    <Fact>
    Public Sub GroupsAreAddedReorderedFilteredRemovedAndRestored()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            ' The category is seeded before sign-in. CategoriesList lists "(none)" first, as the
            ' categories test shows, so Outdoors is at index 1.
            Seed("RECORDS", "GroupCategories", "id=1", "name=Outdoors", "order=1")
            SignIn(driver)
            Dim w = Open(Of WindowMembership)("ItemsPage")
            ' The empty list starts in the add state; a name typed and cleared again is refused.
            w.ItemName.Text = "x" : w.ItemName.Text = ""
            w.SaveButton.PerformClick()
            ' The assert compares the whole message list, so the empty save raised exactly one
            ' message box and nothing else.
            Assert.Equal({"Please enter a value"}, driver.Messages)
            w.ItemName.Text = "Choir" : w.SaveButton.PerformClick()
            ' Hikers is given CategoriesList index 1, Outdoors with id 1, which the categoryid
            ' column then shows.
            Click(w.AddButton) : w.ItemName.Text = "Hikers" : w.CategoriesList.SelectedIndex = 1 : w.SaveButton.PerformClick()
            ' Hikers, just saved and selected, moves above Choir. The sheet keeps its row order
            ' (Choir, Hikers), so the order column reads 2 and 1.
            Click(w.MoveUpButton)
            Assert.Equal({"Choir", "Hikers"}, Column("RECORDS", "Groups", "name"))
            Assert.Equal({"2", "1"}, Column("RECORDS", "Groups", "order"))
            Assert.Equal({"", "1"}, Column("RECORDS", "Groups", "categoryid"))
            ' Cancel drops an unsaved rename; the category filter shows only that category's groups.
            w.ItemName.Text = "Walkers" : w.Cancel_Button.PerformClick()
            ' Cancel reloads the saved record, so the unsaved Walkers is dropped and the text box
            ' shows Hikers again.
            Assert.Equal("Hikers", w.ItemName.Text)
            w.SelectCategoryList.SelectedIndex = 1
            ' With Outdoors chosen as the filter, only Hikers (categoryid 1) is listed. Index 0
            ' shows every group again.
            Assert.Equal({"Hikers"}, w.ItemsList.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            w.SelectCategoryList.SelectedIndex = 0
            ' Remove (answered Yes) archives Choir; Archives restores it at the end of the order.
            w.ItemsList.SelectedIndex = 1
            Click(w.RemoveButton)
            Assert.Equal({"I", "A"}, Column("RECORDS", "Groups", "status"))
            ' Choir, the only archived row, is at index 0 of FormLookup; it is selected and
            ' restored.
            OnDialog(Of FormLookup)(driver, Sub(f)
                                                 f.LookupList.SelectedIndex = 0
                                                 Click(f.RestoreButton)
                                             End Sub)
            w.ArchivesButton.PerformClick()
            Assert.Equal({"A", "A"}, Column("RECORDS", "Groups", "status"))
            ' Read by sheet row: Choir comes back with order 2, after Hikers at 1.
            Assert.Equal({"2", "1"}, Column("RECORDS", "Groups", "order"))
            Assert.Equal({"Hikers", "Choir"}, w.ItemsList.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            ' A user who may only view the groups sees the archive and restores nothing from it.
            Click(w.RemoveButton)
            w.Close()
            ' The viewer row is written straight into the Users sheet with access 802. That is the
            ' same row layout, and the same view-only value, that the rights tests use.
            TestDatabase.AddRows("SETTINGS", "Users", "1/1/2025,admin,1/1/2025,admin,viewer," & Encryption.EncryptPassword("pw", "viewer") &
                                 ",,viewer,,802" & New String(","c, 15))
            ' Signing in again disposes the admin's manager and builds a new one. The window is
            ' then opened afresh, so it takes the viewer's rights.
            Assert.True(TestDatabase.SignIn(driver, "viewer", "pw"), String.Join(" | ", driver.Messages))
            w = Open(Of WindowMembership)("ItemsPage")
            Dim asked = driver.Messages.Count
            w.ArchivesButton.PerformClick()
            Assert.Equal({"I", "A"}, Column("RECORDS", "Groups", "status"))
            Assert.Equal(asked, driver.Messages.Count)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub GroupMembersAndLeadersAreRemovedWithOrWithoutHistory()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SeedHousehold()
            ' Assignment type 1 puts John in Names1List and type 2 puts Mary in Names2List, as the
            ' two asserts that follow show.
            Seed("RECORDS", "Groups", "id=1", "name=Choir", "order=1")
            Seed("RECORDS", "Assignments", "personid=1", "activityid=1", "type=1", "startdate=1/1/2025")
            Seed("RECORDS", "Assignments", "personid=2", "activityid=1", "type=2", "startdate=1/1/2025")
            SignIn(driver)
            Dim w = Open(Of WindowMembership)("ItemsPage")
            Assert.Equal({"John Smith"}, w.Names1List.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            Assert.Equal({"Mary Smith"}, w.Names2List.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            ' Remove? Yes, Save history? Yes for the member; Remove all? Yes, Save history? No for the leaders.
            For Each reply In {DialogResult.Yes, DialogResult.Yes, DialogResult.Yes, DialogResult.No}
                driver.Replies.Enqueue(reply)
            Next
            ' Each list's Edit control is clicked first, as a user would, before that list's
            ' remove button.
            Click(w.EditNames1)
            w.Names1List.SelectedIndex = 0
            Click(w.RemoveName1Button)
            Click(w.EditNames2)
            Click(w.RemoveAllNames2Button)
            Assert.Equal({"I", "D"}, Column("RECORDS", "Assignments", "status"))
            Assert.Equal(Formatted.AsDateShort(Now), Column("RECORDS", "Assignments", "enddate")(0))
            Assert.Empty(w.Names1List.Items)
            Assert.Empty(w.Names2List.Items)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub GroupCategoriesAreEditedAndARemovedOneLeavesItsGroups()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            Seed("RECORDS", "GroupCategories", "id=1", "name=Outdoors", "order=1")
            Seed("RECORDS", "Groups", "id=1", "name=Hikers", "order=1", "categoryid=1")
            SignIn(driver)
            Dim w = Open(Of WindowMembership)("ItemsPage")
            ' This name answers the InputBox that the names editor's Add opens.
            AnswerInputs(driver, "Music")
            ' Add appends Music after Outdoors. Index 0, Outdoors, is then removed before Save.
            OnDialog(Of FormEditNames)(driver, Sub(f)
                                                    Click(f.AddButton)
                                                    f.NamesList.SelectedIndex = 0
                                                    Click(f.RemoveButton)
                                                    f.SaveButton.PerformClick()
                                                End Sub)
            Click(w.EditCategoryList)
            Assert.Equal({"Outdoors", "Music"}, Column("RECORDS", "GroupCategories", "name"))
            ' The removed category stays as a D row, and Hikers has its categoryid emptied.
            Assert.Equal({"D", "A"}, Column("RECORDS", "GroupCategories", "status"))
            Assert.Equal({""}, Column("RECORDS", "Groups", "categoryid"))
            ' CategoriesList starts with "(none)", so saved categories begin at index 1.
            Assert.Equal({"(none)", "Music"}, w.CategoriesList.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MembershipListsAreEditedFromTheAdministrationPage()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SeedHousehold()
            Seed("RECORDS", "AffiliationTypes", "id=F", "name=Friend", "order=1")
            ' The Lists sheet is kept in columns. These two rows fill only column 4, the interests
            ' list, with Music and then Art.
            TestDatabase.AddRows("RECORDS", "Lists", ",,,Music", ",,,Art")
            SignIn(driver)
            Dim w = Open(Of WindowMembership)("AdminPage")
            ' AdminList holds ToolStripItems, and item finds one by its exact text. First throws
            ' if that text ever changes.
            Dim item = Function(text As String) w.AdminList.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = text)

            ' Affiliation types: Friend removed (its member Mary moved to Member), Visitor added as V.
            AnswerInputs(driver, "Visitor", "Treasurer", "Carpentry")
            OnDialog(Of formSimpleSelectList)(driver, Sub(f)
                                                           ' One handler serves both select lists this job
                                                           ' shows. The list titled "Select letter" takes V as
                                                           ' the new type's id; the other takes Member, where
                                                           ' Friend's people are moved.
                                                           f.SelectList.SelectedItem = f.SelectList.Items.Cast(Of Object).First(Function(i) i.ToString() = If(f.Text.StartsWith("Select letter"), "V", "Member"))
                                                           Click(f.ButtonOK)
                                                       End Sub)
            ' Friend at index 0 is removed before Visitor is added. That order is why the
            ' member-move list and then the letter list appear.
            OnDialog(Of FormEditNames)(driver, Sub(f)
                                                    f.NamesList.SelectedIndex = 0
                                                    Click(f.RemoveButton)
                                                    Click(f.AddButton)
                                                    f.SaveButton.PerformClick()
                                                End Sub)
            item("Edit Affiliation Types").PerformClick()
            Assert.Equal({"Friend", "Visitor"}, Column("RECORDS", "AffiliationTypes", "name"))
            Assert.Equal({"D", "A"}, Column("RECORDS", "AffiliationTypes", "status"))
            Assert.Equal("V", Column("RECORDS", "AffiliationTypes", "id")(1))
            ' Mary moved from F to M; John stays M and Tim C.
            Assert.Equal({"M", "M", "C"}, Column("RECORDS", "Individuals", "affiliationtype"))

            ' Position names: one added.
            OnDialog(Of FormEditNames)(driver, Sub(f)
                                                    Click(f.AddButton)
                                                    f.SaveButton.PerformClick()
                                                End Sub)
            item("Edit Position Names").PerformClick()
            Assert.Equal({"Treasurer"}, ListColumn("Lists", 1))

            ' Interests reordered: John's interest (Music, bit 0) follows Music to bit 1.
            OnDialog(Of FormEditNames)(driver, Sub(f)
                                                    ' Index 1 is Art; moving it up makes the order Art,
                                                    ' Music.
                                                    f.NamesList.SelectedIndex = 1
                                                    Click(f.MoveUpButton)
                                                    f.SaveButton.PerformClick()
                                                End Sub)
            item("Edit Interests List").PerformClick()
            Assert.Equal({"Art", "Music"}, ListColumn("Lists", 4))
            ' Music moved from the first place to the second. John's value 1 (bit 0) therefore
            ' becomes 2 (bit 1), so his interest still points at Music.
            Assert.Equal("2", Column("RECORDS", "Individuals", "interests")(0))

            ' Skills: one added.
            OnDialog(Of FormEditNames)(driver, Sub(f)
                                                    Click(f.AddButton)
                                                    f.SaveButton.PerformClick()
                                                End Sub)
            item("Edit Skills List").PerformClick()
            Assert.Equal({"Carpentry"}, ListColumn("Lists", 3))
            w.Close()
        End Using
    End Sub

    ''' <summary>A weekly class from 1/5/2025 to 2/2/2025 (five dates) with Tim as student and John as teacher.</summary>
    Private Sub SeedClass()
        SeedHousehold()
        ' Frequency 3 is the value the schedule jobs store for Weekly. Weekly from 1/5 to 2/2
        ' gives 1/5, 1/12, 1/19, 1/26 and 2/2, and the all-f mask keeps every one.
        Seed("RECORDS", "Classes", "id=1", "name=Sunday School", "order=1", "frequency=3", "startdate=1/5/2025", "enddate=2/2/2025",
             "included=fffffffffffff", "sessions=1")
        ' Type 11 makes Tim a student, listed in Names1List; type 12 makes John a teacher, listed
        ' in Names2List.
        Seed("RECORDS", "Assignments", "personid=3", "activityid=1", "type=11", "startdate=1/1/2025")
        Seed("RECORDS", "Assignments", "personid=1", "activityid=1", "type=12", "startdate=1/1/2025")
    End Sub

    <Fact>
    Public Sub ClassesAndClassCategoriesAreManaged()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SignIn(driver)
            Dim w = Open(Of WindowEducation)("ItemsPage")
            ' The first class is given its schedule before its name; the schedule waits for the class to be saved.
            OnDialog(Of formEditSchedule)(driver, Sub(f)
                                                       f.Frequency.SelectedIndex = ScheduleFrequencies.Weekly
                                                       f.DoneButton.PerformClick()
                                                   End Sub)
            Click(w.EditScheduleButton)
            w.ItemName.Text = "x" : w.ItemName.Text = ""
            w.SaveButton.PerformClick()
            Assert.Equal({"Please enter a value"}, driver.Messages)
            w.ItemName.Text = "Nursery" : w.SaveButton.PerformClick()
            Click(w.AddButton) : w.ItemName.Text = "Youth" : w.SaveButton.PerformClick()
            ' MoveUp raises Youth, the selected class, above Nursery. Read in sheet row order, the
            ' order column is 2 and 1.
            Click(w.MoveUpButton)
            Assert.Equal({"Nursery", "Youth"}, Column("RECORDS", "Classes", "name"))
            Assert.Equal({"2", "1"}, Column("RECORDS", "Classes", "order"))
            ' A class category added with a weekly schedule; the schedule passes to the class put in it.
            AnswerInputs(driver, "Children")
            ' This schedule answer is for the category's own schedule button inside the names
            ' editor. OnDialog lets that nested dialog be answered from the editor's loop.
            OnDialog(Of formEditSchedule)(driver, Sub(f)
                                                       f.Frequency.SelectedIndex = ScheduleFrequencies.Weekly
                                                       f.DoneButton.PerformClick()
                                                   End Sub)
            OnDialog(Of FormEditNames)(driver, Sub(f)
                                                    Click(f.AddButton)
                                                    Click(f.EditScheduleButton)
                                                    f.SaveButton.PerformClick()
                                                End Sub)
            Click(w.EditCategoryList)
            Assert.Equal({"Children"}, Column("RECORDS", "ClassCategories", "name"))
            Assert.Equal({"3"}, Column("RECORDS", "ClassCategories", "frequency"))
            ' Saving with Children, at index 1 after "(none)", puts the selected class Youth into
            ' it and gives Youth the category's weekly schedule.
            w.CategoriesList.SelectedIndex = 1 : w.SaveButton.PerformClick()
            Assert.Equal({"", "1"}, Column("RECORDS", "Classes", "categoryid"))
            Assert.Equal({"3", "3"}, Column("RECORDS", "Classes", "frequency"))
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AClassScheduleIsSavedWithItsFirstDateAndAtMost52Dates()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            Seed("RECORDS", "Classes", "id=1", "name=Sunday School", "order=1")
            SignIn(driver)
            Dim w = Open(Of WindowEducation)("ItemsPage")
            ' Weekly from today, the last date a year and more on: the list stops at the 52nd date.
            OnDialog(Of formEditSchedule)(driver, Sub(f)
                                                       f.Frequency.SelectedIndex = ScheduleFrequencies.Weekly
                                                       ' 400 days holds more weekly dates than the 52 the
                                                       ' list keeps.
                                                       f.LastDate.Value = f.FirstDate.Value.AddDays(400)
                                                       ' Removing index 1, the second weekly date, clears
                                                       ' bit 1 of the saved included mask.
                                                       f.DatesList.SelectedIndex = 1
                                                       Click(f.RemoveButton)
                                                       f.DoneButton.PerformClick()
                                                   End Sub)
            Click(w.EditScheduleButton)
            Assert.Empty(driver.Messages)
            Assert.Equal({"3"}, Column("RECORDS", "Classes", "frequency"))
            Assert.Equal({Formatted.AsDateShort(Now.Date)}, Column("RECORDS", "Classes", "startdate"))
            ' The end date is the 52nd date, 51 weeks after the first, and not the picked date 400
            ' days on.
            Assert.Equal({Formatted.AsDateShort(Now.Date.AddDays(51 * 7))}, Column("RECORDS", "Classes", "enddate"))
            ' Sixteen hex digits, all f except the last d (binary 1101), which leaves bit 1 clear
            ' for the removed date.
            Assert.Equal({"fffffffffffffffd"}, Column("RECORDS", "Classes", "included"))
            ' 52 dates minus the removed one leave 51 in the class's date list.
            Assert.Equal(51, w.ClassDatesList.Items.Count)
            w.Close()
        End Using
    End Sub

    ' A class schedule as Mono runs it: its picker raises no CloseUp, and its closing calendar hands the focus back.
    <Fact>
    Public Sub ADatePickedInTheCalendarIsKeptAndAnEarlierLastDateRefused()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            Seed("RECORDS", "Classes", "id=1", "name=Sunday School", "order=1")
            SignIn(driver)
            Dim w = Open(Of WindowEducation)("ItemsPage")
            Const Hidden = BindingFlags.NonPublic Or BindingFlags.Instance
            OnDialog(Of formEditSchedule)(driver, Sub(f)
                                                       f.Frequency.SelectedIndex = ScheduleFrequencies.Weekly
                                                       ' The picker's private methods open and close its
                                                       ' month calendar. The value set between them is
                                                       ' therefore a date chosen while the calendar is
                                                       ' open.
                                                       GetType(DateTimePicker).GetMethod("DropDownMonthCalendar", Hidden).Invoke(f.LastDate, Nothing)
                                                       ' First date plus 36 days. The weekly dates fall at
                                                       ' 0, 7, 14, 21, 28 and 35 days, so the end date
                                                       ' saved is +35 and six dates are listed.
                                                       f.LastDate.Value = f.FirstDate.Value.AddDays(36)
                                                       GetType(DateTimePicker).GetMethod("HideMonthCalendar", Hidden).Invoke(f.LastDate, Nothing)
                                                       Application.DoEvents()
                                                       ' Refused with a message, and the dialog goes on.
                                                       f.LastDate.Value = f.FirstDate.Value.AddDays(-1)
                                                       Application.DoEvents()
                                                       f.DoneButton.PerformClick()
                                                   End Sub)
            Click(w.EditScheduleButton)
            Assert.Equal({"Cannot be earlier than First Date"}, driver.Messages)
            Assert.Equal({Formatted.AsDateShort(Now.Date.AddDays(35))}, Column("RECORDS", "Classes", "enddate"))
            Assert.Equal(6, w.ClassDatesList.Items.Count)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AttendanceIsTakenForTheSelectedDate()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SeedClass()
            SignIn(driver)
            Dim w = Open(Of WindowEducation)("ItemsPage")
            ' SeedClass's weekly schedule from 1/5 to 2/2 gives five dates.
            Assert.Equal(5, w.ClassDatesList.Items.Count)
            ' Tim present on the first date, John on the second (moving to it saves the first with AutoSave).
            w.Names1List.SetItemChecked(0, True)
            w.AutoSave.Checked = True
            w.ClassDatesList.SelectedIndex = 1
            w.Names2List.SetItemChecked(0, True)
            w.SaveButton.PerformClick()
            ' Attendance holds one bit per date. Tim, present on the first date, has bit 0 and so
            ' 1; John, on the second date, has bit 1 and so 2.
            Assert.Equal({"1", "2"}, Column("RECORDS", "Assignments", "attendance"))
            Assert.Empty(driver.Messages)
            w.Close()
        End Using
    End Sub

    ' The attendance summary by class counts each date's attendance under that date, after an excluded date too.
    <Fact>
    Public Sub AttendanceSummaryCountsUnderTheirDates()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SeedHousehold()
            ' Weekly 1/5 to 2/2 without 1/12; Tim attended on 1/19 (schedule week 2).
            Seed("RECORDS", "Classes", "id=1", "name=Sunday School", "order=1", "frequency=3", "startdate=1/5/2025", "enddate=2/2/2025",
                 "included=ffffffffffffd", "sessions=1")
            ' Attendance 4 is bit 2. Bits count schedule weeks including the excluded 1/12, so bit
            ' 2 marks 1/19.
            Seed("RECORDS", "Assignments", "personid=3", "activityid=1", "type=11", "startdate=1/1/2025", "attendance=4")
            SignIn(driver)
            ' This registers the PDF viewer answer; each report opened adds its words to shown.
            Dim shown = ViewedDocuments(driver)
            ' The report's selection list: the first class is checked, then the PDF button is
            ' pressed.
            driver.Answer(Of FormSelectList)(Sub(f)
                                                 f.SelectList.SetItemChecked(0, True)
                                                 f.ButtonPDF_OK.PerformClick()
                                             End Sub)
            ' The report runs through the same handler the menu uses, with a menu item whose text
            ' is the report's name.
            Lists.Create(New ToolStripMenuItem(Lists.RE_ATTENDANCE_SUMMARY), EventArgs.Empty)
            Assert.Equal(1, shown.Count)
            ' Columns 01/05, 01/19, 01/26, 02/02.
            Assert.Contains("Sunday School - 1 - -", shown(0))
            Assert.Contains("TOTALS - 1 - -", shown(0))
        End Using
    End Sub

    <Fact>
    Public Sub StudentsAndTeachersAreRemovedAtTheClassEnd()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SeedClass()
            SignIn(driver)
            Dim w = Open(Of WindowEducation)("ItemsPage")
            ' The same four answers as the groups job: the student is removed with history, and
            ' all teachers are removed without it.
            For Each reply In {DialogResult.Yes, DialogResult.Yes, DialogResult.Yes, DialogResult.No}
                driver.Replies.Enqueue(reply)
            Next
            Click(w.EditNames1)
            w.Names1List.SelectedIndex = 0
            Click(w.RemoveName1Button)
            Click(w.EditNames2)
            Click(w.RemoveAllNames2Button)
            ' The class has ended, so the kept history ends on its last date.
            Assert.Equal({"I", "D"}, Column("RECORDS", "Assignments", "status"))
            ' 2/2/2025 is the class's seeded enddate; it is used here in place of today.
            Assert.Equal("2/2/2025", Column("RECORDS", "Assignments", "enddate")(0))
            Assert.Empty(w.Names1List.Items)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub GradesAdvanceAndClassEnrollmentsReset()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SeedClass()
            ' Ann starts at grade 12, the top of the grade range.
            Seed("RECORDS", "Individuals", "recordid=Smith-J", "id=4", "firstname=Ann", "lastname=Smith", "affiliationtype=Y", "grade=12")
            SignIn(driver)
            Dim w = Open(Of WindowEducation)("AdminPage")
            Dim item = Function(text As String) w.AdminList.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = text)
            item("Advance Grade Levels").PerformClick()
            ' Only Tim's 3 becomes 4. Ann's 12 becomes empty, and John's and Mary's empty grades
            ' stay empty.
            Assert.Equal({"", "", "4", ""}, Column("RECORDS", "Individuals", "grade"))
            ' The reset asks which classes to reset; the first, Sunday School, is checked.
            OnDialog(Of FormSelectList)(driver, Sub(f)
                                                     f.SelectList.SetItemChecked(0, True)
                                                     Click(f.ButtonPDF_OK)
                                                 End Sub)
            item("Reset Class Enrollments").PerformClick()
            ' The class is replaced by a new one of the same name; its enrollments end with it.
            Assert.Equal({"Sunday School", "Sunday School"}, Column("RECORDS", "Classes", "name"))
            Assert.Equal({"I", "A"}, Column("RECORDS", "Classes", "status"))
            ' Both of the old class's assignments, student and teacher, end with status I.
            Assert.Equal({"I", "I"}, Column("RECORDS", "Assignments", "status"))
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub VolunteeringActivitiesVolunteersAndCategoriesAreEdited()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SeedHousehold()
            Seed("RECORDS", "Volunteering", "id=1", "name=Greeters", "order=1")
            Seed("RECORDS", "Assignments", "personid=1", "activityid=1", "type=21", "startdate=1/1/2025")
            SignIn(driver)
            Dim w = Open(Of WindowVolunteering)("ItemsPage")
            ' John stops greeting, history kept.
            Assert.Equal({"John Smith"}, w.Names1List.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            ' No replies are queued, so both the removal confirmation and the history question get
            ' Yes by default; hence status I.
            Click(w.EditNames1)
            w.Names1List.SelectedIndex = 0
            Click(w.RemoveName1Button)
            Assert.Equal({"I"}, Column("RECORDS", "Assignments", "status"))
            ' A category added, then an activity added in it.
            AnswerInputs(driver, "Sunday")
            OnDialog(Of FormEditNames)(driver, Sub(f)
                                                    Click(f.AddButton)
                                                    f.SaveButton.PerformClick()
                                                End Sub)
            Click(w.EditCategoryList)
            Assert.Equal({"Sunday"}, Column("RECORDS", "VolunteeringCategories", "name"))
            ' CategoriesList index 1 is Sunday, the new category with id 1, listed after "(none)".
            Click(w.AddButton) : w.ItemName.Text = "Ushers" : w.CategoriesList.SelectedIndex = 1 : w.SaveButton.PerformClick()
            Assert.Equal({"Greeters", "Ushers"}, Column("RECORDS", "Volunteering", "name"))
            Assert.Equal({"", "1"}, Column("RECORDS", "Volunteering", "categoryid"))
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MyAccountShowsRightsLocksAndTheDocumentsFolder()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SignIn(driver)
            Dim w = Open(Of WindowSettings)("AccountPage")
            ' The account page lists the signed-in user's rights by name; the admin has the single
            ' entry Administrator.
            Assert.Equal({"Administrator"}, w.AccessList.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            Assert.True(w.ChangePasswordButton.Enabled)
            w.Close()
            ' Another session holding the Users data: no password change meanwhile.
            Databases.Settings.DataLock(DataElements.Users, "test")
            w = Open(Of WindowSettings)("AccountPage")
            Assert.False(w.ChangePasswordButton.Enabled)
            Databases.Settings.DataUnlock(DataElements.Users)
            ' The proposed folder accepted (answered Yes) is kept for the next start.
            Dim folderField = GetType(FileSystemInterface).GetField("pDatabaseFolder", BindingFlags.NonPublic Or BindingFlags.Static)
            Try
                ' The folder question gets Yes by default, which accepts the proposed Database
                ' subfolder of the documents folder.
                Click(w.ChangeDocumentsFolderButton)
                Dim chosen = IO.Path.Combine(TestDatabase.DocumentsFolder, Folders.DATABASE)
                Assert.Equal(chosen, CalsaTor.My.MySettings.Default.Database_Folder)
                Assert.True(IO.Directory.Exists(chosen))
                Assert.Equal(FileSystemInterface.ShortFileName(chosen), w.DocumentsFolderPath.Text)
            Finally
                CalsaTor.My.MySettings.Default.Database_Folder = TestDatabase.DocumentsFolder
                folderField.SetValue(Nothing, TestDatabase.DocumentsFolder)
            End Try
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CongregationFinanceAndBackupSettingsAreSaved()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SignIn(driver)
            Dim w = Open(Of WindowSettings)("AdminPage")
            Try
                w.OrgName.Text = "First Church"
                ' An address without "@" is refused and nothing is saved, so cell A1 of Settings
                ' stays empty.
                w.Org_Email.Text = "office-at-church"
                w.AdminSaveButton.PerformClick()
                Assert.Equal({"Please enter a complete email address"}, driver.Messages)
                Assert.Equal("", TestDatabase.Sheet("SETTINGS", "Settings")(0)(0))
                w.Org_Email.Text = "office@church.org"
                ' Month index 6 is stored as 7.
                w.FirstMonth.SelectedIndex = 6
                w.MinPledge.Text = "100"
                w.BackupEnabled.Checked = True
                w.AdminSaveButton.PerformClick()
                Dim settings = TestDatabase.Sheet("SETTINGS", "Settings")
                ' Settings cells are read as row and column: the name is in A1, the email in A4,
                ' the month in B1 and the minimum pledge in B2.
                Assert.Equal({"First Church", "office@church.org"}, {settings(0)(0), settings(3)(0)})
                Assert.Equal({"7", "100"}, {settings(0)(1), settings(1)(1)})
                Assert.True(CalsaTor.My.MySettings.Default.Database_Backup)
                ' The Setup data is locked while the page is open, and freed when the window closes.
                Assert.Equal("admin", settings(2)(3))
                w.Close()
                Assert.Equal("", TestDatabase.Sheet("SETTINGS", "Settings")(2)(3))
                ' Held by another session: an administrator may override; declined, the page cannot be saved.
                Databases.Settings.DataLock(DataElements.Setup, "test")
                ' No declines the administrator's override, which leaves the page unable to save.
                driver.Replies.Enqueue(DialogResult.No)
                w = Open(Of WindowSettings)("AdminPage")
                Assert.False(w.AdminSaveButton.Enabled)
                Assert.StartsWith("This data is currently being accessed by another user.", driver.Messages.Last())
            Finally
                ' Turns off the backup that the save switched on, even when an assert above fails.
                Databases.DatabaseManager.SetBackup(False)
            End Try
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DatabaseUsersAreAddedCheckedResetAndRemoved()
        Using driver As New DialogDriver
            TestDatabase.Reset()
            SignIn(driver)
            Dim w = Open(Of WindowSettings)("AdminPage")
            OnDialog(Of FormDatabaseUsers)(driver, Sub(f)
                                                        ' Blank id, an id already used (any case), a bad email: each refused.
                                                        Click(f.AddButton)
                                                        f.UserRealName.Text = "Clerk"
                                                        f.SaveButton.PerformClick()
                                                        ' ADMIN differs from admin only in case, and it is
                                                        ' still refused.
                                                        f.UserIDName.Text = "ADMIN"
                                                        f.SaveButton.PerformClick()
                                                        f.UserIDName.Text = "clerk"
                                                        f.Email.Text = "clerk-at-church"
                                                        f.SaveButton.PerformClick()
                                                        f.Email.Text = "clerk@church.org"
                                                        f.EditGeneral.Checked = True
                                                        ' With EditGeneral ticked the clerk is saved; the
                                                        ' access assert below reads 6 for it.
                                                        f.SaveButton.PerformClick()
                                                        ' Reset gives the clerk a second temporary password;
                                                        ' it is the one the sheet keeps.
                                                        Click(f.ResetButton)
                                                        Click(f.AddButton)
                                                        f.UserIDName.Text = "temp"
                                                        f.SaveButton.PerformClick()
                                                        ' An unsaved edit of the user being removed is dropped with it.
                                                        f.UserRealName.Text = "Temp"
                                                        ' Removing temp while its name is being edited asks
                                                        ' the permanent-removal question. That is the last
                                                        ' message, answered Yes by default.
                                                        Click(f.RemoveButton)
                                                        f.CloseButton.PerformClick()
                                                    End Sub)
            w.DatabaseUsersButton.PerformClick()
            Assert.Equal({"Please enter a value", "This User ID is already being used.", "Please enter a complete email address"},
                         driver.Messages.Take(3))
            ' Each new or reset password is shown (no e-mail set up); the last reset one is stored, to be changed at sign-in.
            Dim shown = driver.Messages.Where(Function(m) m.StartsWith("Temporary password: ")).ToList()
            ' The three shown are the clerk's new password, the clerk's reset password and temp's
            ' new password.
            Assert.Equal(3, shown.Count)
            Assert.Equal("PERMANENTLY remove this database user?", driver.Messages.Last())
            Assert.Equal({"admin", "clerk"}, Column("SETTINGS", "Users", "username"))
            ' Substring(20) drops "Temporary password: ", which is twenty characters, leaving the
            ' password. Index 1 is the clerk's reset password, the one stored.
            Assert.Equal(Encryption.EncryptPassword(shown(1).Substring(20), "clerk"), Column("SETTINGS", "Users", "password")(1))
            ' Y marks the clerk to change the password at the next sign-in.
            Assert.Equal({"", "Y"}, Column("SETTINGS", "Users", "reset"))
            Assert.Equal({"1fff", "6"}, Column("SETTINGS", "Users", "access"))
            ' No user name is left in D4 of Settings once the form has closed.
            Assert.Equal("", TestDatabase.Sheet("SETTINGS", "Settings")(3)(3))
            w.Close()
        End Using
    End Sub

End Class
