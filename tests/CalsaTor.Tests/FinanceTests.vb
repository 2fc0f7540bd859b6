Imports System.IO

' The directories (Directories.Create, as the Membership and Education windows call it) and the Finance window's own
' entries. Documents are read back from the PDF the viewer shows.
Public Class FinanceTests

    ''' <summary>
    ''' Today is built once, in the M/d/yyyy form used for the seeded dates, so the test data and
    ''' the reports agree on the day.
    ''' </summary>
    Private Shared ReadOnly Today As String = Format(Now, "M/d/yyyy")

    ''' <summary>
    ''' Smiths (two members; Mary teaches the Kindergarten class Tommy is in), Jones (a youth, no member), Browns (inactive);
    ''' a tax-deductible fund and one that is not; Smiths give a $100 check and $30 cash (the latter to the second fund),
    ''' Jones $40 cash.
    ''' </summary>
    Private Sub Seed()
        ' Seed starts from a reset database, so every test that calls it sees the same rows and
        ' ids.
        TestDatabase.Reset()
        ' contribslink holds the id of one of the household's transactions (Smiths 3, Jones 2);
        ' transaction 3's nextlink then leads to 1, which chains both Smith gifts.
        TestDatabase.AddRows("RECORDS", "Households",
            Row("RECORDS", "Households", "status=A", "recordid=Smith-F1", "contribslink=3", "address=12 Elm St", "city=Springfield",
                "state=MA", "zip=01101", "phone=555-0101", "lookupname=Smith John and Mary"),
            Row("RECORDS", "Households", "status=A", "recordid=Jones-F1", "contribslink=2", "address=9 Oak Ave", "city=Shelbyville",
                "state=MA", "zip=01102", "lookupname=Jones Ann"),
            Row("RECORDS", "Households", "status=I", "recordid=Brown-F1", "address=1 Gone Rd", "city=Springfield", "state=MA",
                "zip=01101", "lookupname=Brown Bob"))
        TestDatabase.AddRows("RECORDS", "Individuals",
            Row("RECORDS", "Individuals", "status=A", "recordid=Smith-F1", "id=1", "firstname=John", "lastname=Smith",
                "affiliationtype=M", "affiliationyear=2020", "primary=Y", "email=john@example.org"),
            Row("RECORDS", "Individuals", "status=A", "recordid=Smith-F1", "id=2", "firstname=Mary", "lastname=Smith",
                "affiliationtype=M", "affiliationyear=2020", "primary=Y", "phone=555-0199"),
            Row("RECORDS", "Individuals", "status=A", "recordid=Smith-F1", "id=3", "firstname=Tommy", "lastname=Smith",
                "affiliationtype=C", "birthdate=5/1/2015"),
            Row("RECORDS", "Individuals", "status=A", "recordid=Jones-F1", "id=4", "firstname=Ann", "lastname=Jones",
                "affiliationtype=Y", "primary=Y"),
            Row("RECORDS", "Individuals", "status=I", "recordid=Brown-F1", "id=5", "firstname=Bob", "lastname=Brown",
                "affiliationtype=M", "affiliationyear=2001", "primary=Y"))
        TestDatabase.AddRows("RECORDS", "Classes", Row("RECORDS", "Classes", "status=A", "id=K", "name=Kindergarten", "order=1"))
        ' Tommy (person 3) has type 11 and Mary (person 2) type 12; the RE directories rely on
        ' this split, with Mary listed as the teacher and Tommy as the starred student.
        TestDatabase.AddRows("RECORDS", "Assignments",
            Row("RECORDS", "Assignments", "status=A", "personid=3", "activityid=K", "type=11", "startdate=9/1/2026"),
            Row("RECORDS", "Assignments", "status=A", "personid=2", "activityid=K", "type=12", "startdate=9/1/2026"))
        ' The last fund code and transaction id given out (Settings C6, C7).
        SetSetting(6, 3, "2")
        ' With the last id at 3, the next transaction gets id 4, following the seeded ids 1 to 3.
        SetSetting(7, 3, "3")
        ' Only the General Fund has taxded=Y, so the Social Fund counts as not tax-deductible.
        TestDatabase.AddRows("FINANCE", "Funds",
            Row("FINANCE", "Funds", "status=A", "id=1", "name=General Fund", "order=1", "taxded=Y"),
            Row("FINANCE", "Funds", "status=A", "id=2", "name=Social Fund", "order=2"))
        ' Type 2 is the check, with reference 101, and type 1 is cash; the later reports show
        ' these as CHECK 101 and CASH.
        TestDatabase.AddRows("TRANSACTIONS1", "Sheet 1",
            Row("TRANSACTIONS1", "Sheet 1", "id=1", "recordid=Smith-F1", "type=2", "fund1=1", "amount1=100", "date=" & Today, "reference=101"),
            Row("TRANSACTIONS1", "Sheet 1", "id=2", "recordid=Jones-F1", "type=1", "fund1=1", "amount1=40", "date=" & Today),
            Row("TRANSACTIONS1", "Sheet 1", "id=3", "recordid=Smith-F1", "type=1", "fund1=2", "amount1=30", "date=" & Today, "nextlink=1"))
    End Sub

    ''' <summary>
    ''' Signs in and returns the documents the viewer is handed; the funds load (pumping messages) before the options
    ''' dialog does, as once a window has shown them.
    ''' </summary>
    Private Function SignInForDocuments(driver As DialogDriver) As List(Of String)
        ' If sign-in fails, the assertion message lists every message box it raised.
        Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
        ' The viewer is hooked before anything is shown, so the returned list collects every
        ' document that follows.
        Dim shown = ViewedDocuments(driver)
        ' Reading Funds here makes the two seeded funds load before any options dialog opens.
        Assert.Equal(2, Databases.Transactions.Funds.Count)
        Return shown
    End Function

    ''' <summary>Clicks the window's entry with this text, in whichever of its lists holds it.</summary>
    Private Sub Choose(window As WindowFinance, text As String)
        ' The entry is searched in all four lists in order; First throws if no entry has that
        ' text.
        Dim lists = {window.ReportsList1, window.ReportsList2, window.ReportsList3, window.AdminList}
        lists.SelectMany(Function(l) l.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = text).PerformClick()
    End Sub

    <Fact>
    Public Sub DirectoriesListTheirHouseholdsAndPeople()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim shown = ViewedDocuments(driver)
            ' The four kinds are created in this order, which matches the indexes 0 to 3 checked
            ' below.
            For Each kind In {Directories.CONGREGATION, Directories.MEMBERS, Directories.RE_FAMILIES, Directories.RE_TEACHERS}
                Directories.Create(New ToolStripMenuItem(kind), EventArgs.Empty)
            Next
            Assert.Equal(4, shown.Count)
            Assert.Empty(driver.Messages)

            ' Every active household with its people; the inactive one left out.
            Assert.Contains("Congregation Households Directory (2 total)", shown(0))
            ' The household line runs the upper-case name, the head's name, then the address.
            Assert.Contains("JONES, Ann Ann Jones 9 Oak Ave Shelbyville MA 01102", shown(0))
            Assert.Contains("John Smith john@example.org", shown(0))
            Assert.Contains("Mary Smith 555-0199", shown(0))
            Assert.Contains("Tommy Smith", shown(0))
            Assert.Contains("Home: 555-0101", shown(0))
            Assert.DoesNotContain("Brown", shown(0))

            ' Only households with a member in them.
            Assert.Contains("Member Households Directory (1 total)", shown(1))
            Assert.Contains("Mary Smith", shown(1))
            Assert.DoesNotContain("Jones", shown(1))

            ' Only households with a child in class, the student starred.
            Assert.Contains("RE Families Directory (1 total)", shown(2))
            Assert.Contains("Tommy Smith*", shown(2))
            Assert.DoesNotContain("Jones", shown(2))

            ' One row per teacher with the classes taught.
            Assert.Contains("RE Teachers Directory (1 total)", shown(3))
            ' The teacher's row carries the class name and the household's address and home phone.
            Assert.Contains("Smith, Mary Kindergarten 12 Elm St 555-0101", shown(3))
            Assert.DoesNotContain("John", shown(3))
        End Using
    End Sub

    <Fact>
    Public Sub ContributionsSummaryTotalsTheGifts()
        Seed()
        Using driver As New DialogDriver
            Dim shown = SignInForDocuments(driver)
            ' The options dialog is accepted as it opens, which for the summary means
            ' tax-deductible funds only.
            driver.Answer(Of FormOptions)(Sub(f) f.ButtonPDF_OK.PerformClick())
            Using w As New WindowFinance
                Choose(w, Reports.CONTRIBUTIONS_SUMMARY)
                Choose(w, Reports.PAYMENTS_SUMMARY)
            End Using
            Assert.Equal(2, shown.Count)
            ' Tax-deductible funds only, as the dialog starts: the $30 to the Social Fund is left out.
            Assert.Contains("Smith,J (M); Smith,M (M) General Fund $100.00", shown(0))
            Assert.Contains("Jones,A (Y) General Fund $40.00", shown(0))
            Assert.Contains("Grand Total $140.00", shown(0))
            Assert.DoesNotContain("Social", shown(0))
            ' Payments count every fund.
            Assert.Contains("Donor Fund Received Unpaid TOTAL", shown(1))
            ' The Social Fund line shows $30 received and the Smiths' total of $130, that is 100 +
            ' 30; the grand total is 100 + 40 + 30 = 170.
            Assert.Contains("Social Fund $30.00 $130.00", shown(1))
            Assert.Contains("Grand Total $170.00", shown(1))
        End Using
    End Sub

    <Fact>
    Public Sub DepositRecordedAndReported()
        Seed()
        Using driver As New DialogDriver
            Dim shown = SignInForDocuments(driver)
            driver.Answer(Of FormOptions)(Sub(f) f.ButtonPDF_OK.PerformClick())
            ' The selection list is accepted as shown, which picks the deposit for the slip.
            driver.Answer(Of formSimpleSelectList)(Sub(f) f.ButtonOK.PerformClick())
            Using w As New WindowFinance
                Choose(w, "Make Deposit")
                ' Three items means all three seeded transactions are still undeposited.
                Assert.Equal({"Deposit 3 items?"}, driver.Messages)
                Dim deposits = TestDatabase.Sheet("FINANCE", "Deposits")
                Dim header = deposits(0)
                Assert.Equal(2, deposits.Count)
                ' Two rows are a header and one deposit covering transactions 1 to 3, with cash 40
                ' + 30 = 70 and checks 100.
                Assert.Equal({1D, 1D, 3D, 70D, 100D}, {"id", "firsttransaction", "lasttransaction", "totalcash", "totalchecks"}.Select(Function(h) CDec(deposits(1)(header.IndexOf(h)))))
                Dim trans = TestDatabase.Sheet("TRANSACTIONS1", "Sheet 1")
                ' Every transaction row is stamped with deposit id 1.
                Assert.All(trans.Skip(1), Sub(t) Assert.Equal("1", t(trans(0).IndexOf("depositid"))))

                ' The report follows at once; the slip is chosen from the deposits made.
                Assert.Equal(1, shown.Count)
                Assert.Contains("Deposit ID: 1", shown(0))
                Assert.Contains("CHECK 101 $100.00 General Fund $100.00", shown(0))
                Assert.Contains("Social Fund $30.00", shown(0))
                Assert.Contains("Total $170.00", shown(0))
                Choose(w, Reports.DEPOSIT_SLIP)
                Assert.Equal(2, shown.Count)
                Assert.Contains("TOTAL CASH $70.00", shown(1))
                Assert.Contains("TOTAL DEPOSIT $170.00", shown(1))

                ' Nothing is left to deposit after the last deposit.
                Choose(w, "Make Deposit")
                ' A second deposit finds nothing undeposited and adds no row.
                Assert.Equal("No items found", driver.Messages.Last())
                Assert.Equal(2, TestDatabase.Sheet("FINANCE", "Deposits").Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StatementsForAllDonors()
        Seed()
        Using driver As New DialogDriver
            Dim shown = SignInForDocuments(driver)
            driver.Answer(Of FormOptions)(Sub(f) f.ButtonPDF_OK.PerformClick())
            Using w As New WindowFinance
                Choose(w, Statements.CONTRIBUTIONS)
            End Using
            ' One document, a statement for each active donor who gave.
            Assert.Equal(1, shown.Count)
            Assert.Contains("John Smith Mary Smith 12 Elm St Springfield MA 01101", shown(0))
            Assert.Contains("CHECK 101 $100.00", shown(0))
            Assert.Contains("Ann Jones 9 Oak Ave Shelbyville MA 01102", shown(0))
            Assert.Contains("CASH $40.00", shown(0))
            Assert.DoesNotContain("Brown", shown(0))
            Assert.Empty(driver.Messages)
        End Using
    End Sub

    ' A household that gave is no non-contributor, nor are its members; one that gave nothing is listed once.
    <Fact>
    Public Sub NonContributorsAreListedOnceAndOnlyThoseWhoGaveNothing()
        Seed()
        ' The Green household has a member but no transactions at all.
        TestDatabase.AddRows("RECORDS", "Households", Row("RECORDS", "Households", "status=A", "recordid=Green-F1", "lookupname=Green Gus"))
        TestDatabase.AddRows("RECORDS", "Individuals",
            Row("RECORDS", "Individuals", "status=A", "recordid=Green-F1", "id=6", "firstname=Gus", "lastname=Green",
                "affiliationtype=M", "affiliationyear=2022", "primary=Y"))
        Using driver As New DialogDriver
            Dim shown = SignInForDocuments(driver)
            driver.Answer(Of FormOptions)(Sub(f) f.ButtonPDF_OK.PerformClick())
            Using w As New WindowFinance
                Choose(w, Reports.NONCONTRIBUTORS)
            End Using
            Assert.Equal(1, shown.Count)
            ' Counting words that start with "Green" shows the household is listed once, with
            ' "Green" and "Green," both counted.
            Assert.Equal(1, shown(0).Split(" "c).Count(Function(word) word.StartsWith("Green")))
            ' The Smiths are left out because their household gave, even though John and Mary gave
            ' nothing in their own names.
            Assert.DoesNotContain("Smith", shown(0))
        End Using
    End Sub

    ' Statements on paper for members, with labels: a label for each statement written, and only for those.
    <Fact>
    Public Sub StatementLabelsOnlyForStatementsWritten()
        Seed()
        Using driver As New DialogDriver
            Dim shown = SignInForDocuments(driver)
            ' Members Only and Create Labels are ticked before pressing OK.
            driver.Answer(Of FormOptions)(Sub(f)
                                              f.MembersOnly.Checked = True
                                              f.CreateLabels.Checked = True
                                              f.ButtonPDF_OK.PerformClick()
                                          End Sub)
            driver.Answer(Of formSimpleSelectList)(Sub(f) f.ButtonOK.PerformClick())
            Using w As New WindowFinance
                Choose(w, Statements.CONTRIBUTIONS)
            End Using
            ' The Smiths' household statement (John and Mary gave nothing on their own) and its one label.
            Assert.Equal(2, shown.Count)
            Assert.Contains("John Smith Mary Smith 12 Elm St", shown(0))
            ' "Elm" appears once in the labels document, so exactly one label was printed, for the
            ' Smiths.
            Assert.Equal(1, shown(1).Split(" "c).Count(Function(word) word = "Elm"))
            Assert.Empty(driver.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub FundAdded()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            driver.Answer(Of FormEditNames)(Sub(f)
                                                ' The new name is added to the dialog's list as if
                                                ' typed in, and OK closes it.
                                                f.NamesList.Items.Add("Building Fund")
                                                f.DialogResult = DialogResult.OK
                                            End Sub)
            ' Tax deductible: yes; pledge fund: no; then the account (the input box is a plain form).
            driver.Replies.Enqueue(DialogResult.Yes)
            driver.Replies.Enqueue(DialogResult.No)
            driver.Answer(Of Form)(Sub(f)
                                       f.Controls.OfType(Of TextBox)().First().Text = "4100"
                                       f.DialogResult = DialogResult.OK
                                   End Sub)
            Using w As New WindowFinance
                Choose(w, "Edit Funds")
            End Using
            Dim funds = TestDatabase.Sheet("FINANCE", "Funds")
            Dim added = funds.Single(Function(f) f(funds(0).IndexOf("name")) = "Building Fund")
            ' The fund gets code 3, one past the last code 2 set in Seed, and order 3 after the
            ' two seeded funds; Yes gives taxded Y, and 4100 is the typed account.
            Assert.Equal({"A", "3", "3", "Y", "4100"}, {"status", "id", "order", "taxded", "quickbooksaccount"}.Select(Function(h) added(funds(0).IndexOf(h))))
            ' The in-memory fund list also holds the new fund under code "3".
            Assert.Equal("Building Fund", DirectCast(Databases.Transactions.Funds("3"), objFund).Name)
        End Using
    End Sub

    ' Smiths' monthly $10 payment moves from the General to the Social Fund at the next fiscal year (the shipped first
    ' month, January); the new pledge takes off what they already pledged for that year, not an older year's pledge.
    <Fact>
    Public Sub AutomaticPaymentsMovedToAnotherFundWithPledges()
        Seed()
        ' The effective date is January 1 of next year, the start of the next fiscal year.
        Dim effective = DateSerial(Year(Now) + 1, 1, 1)
        Dim effectiveText = Format(effective, "M/d/yyyy")
        ' Schedule 1 pays $10 into fund 1 and is first due on the effective date.
        TestDatabase.AddRows("FINANCE", "AutoPay", Row("FINANCE", "AutoPay", "id=1", "recordid=Smith-F1", "type=3", "fund1=1",
            "amount1=10", "startdate=" & effectiveText, "nextdate=" & effectiveText))
        ' The $500 pledge is dated a year before the effective date, and the $20 pledge falls in
        ' the new year.
        TestDatabase.AddRows("TRANSACTIONS1", "Sheet 1",
            Row("TRANSACTIONS1", "Sheet 1", "id=4", "recordid=Smith-F1", "type=7", "fund1=2", "amount1=500", "date=" & Format(effective.AddYears(-1), "M/d/yyyy")),
            Row("TRANSACTIONS1", "Sheet 1", "id=5", "recordid=Smith-F1", "type=7", "fund1=2", "amount1=20", "date=" & effectiveText))
        ' The last transaction id becomes 5 to cover the two added pledges.
        SetSetting(7, 3, "5")
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            driver.Answer(Of FormAutoPaySettings)(Sub(f)
                                                      f.EffectiveDate.Value = effective
                                                      ' The expected rows below show that index 1 picks
                                                      ' fund 1 and index 2 picks fund 2.
                                                      f.CurrentFundList.SelectedIndex = 1
                                                      f.UpdateFundList.SelectedIndex = 2
                                                      f.CreatePledge.Checked = True
                                                      f.UpdateButton.PerformClick()
                                                  End Sub)
            Using w As New WindowFinance
                Choose(w, "Manage Automatic Payments")
            End Using
            Assert.Empty(driver.Messages)
        End Using
        Dim schedules = Rows("FINANCE", "AutoPay")
        ' The old schedule ends the day before the effective date, and its next date is cleared.
        Assert.Equal({"1", Format(effective.AddDays(-1), "M/d/yyyy"), ""}, {schedules(0)("fund1"), schedules(0)("enddate"), schedules(0)("nextdate")})
        ' A new schedule carries the same $10 into fund 2 from the effective date.
        Assert.Equal({"2", "10", effectiveText}, {schedules(1)("fund1"), CStr(Value.ToDecimal(schedules(1)("amount1"))), schedules(1)("startdate")})
        Dim pledge = Rows("TRANSACTIONS1", "Sheet 1").Last()
        ' The new pledge is 12 × $10 = $120 less the $20 already pledged for that year, which
        ' gives $100; the $500 pledge from the year before is not taken off.
        Assert.Equal({"Smith-F1", "7", "2", "100", effectiveText},
                     {pledge("recordid"), pledge("type"), pledge("fund1"), CStr(Value.ToDecimal(pledge("amount1"))), pledge("date")})
    End Sub

    <Fact>
    Public Sub ValidationOverConsistentDataFindsNothing()
        Seed()
        ' The deposit row matches the transactions (ids 1 to 3, $70 cash, $100 checks), so the
        ' total check finds no difference.
        TestDatabase.AddRows("FINANCE", "Deposits",
            Row("FINANCE", "Deposits", "id=1", "date=" & Today, "firsttransaction=1", "lasttransaction=3", "totalcash=70", "totalchecks=100"))
        Dim output As New StringWriter
        ' The console writer is kept so the Finally block can restore it even if validation
        ' throws.
        Dim original = Console.Out
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Using main As New WindowMain, w As New WindowFinance
                ' The Finance window runs as a child of the main window during validation.
                w.MdiParent = main
                Console.SetOut(output)
                Try
                    Choose(w, "Validate Data")
                Finally
                    Console.SetOut(original)
                End Try
            End Using
            Assert.Empty(driver.Messages)
        End Using
        ' Splitting on both CR and LF and dropping empty entries makes the comparison ignore the
        ' line-ending style; only the stage markers appear, so no problem was written.
        Assert.Equal({">>>RETRIEVING...", ">>>START - Check Links", ">>>START - Check Deposit Totals", ">>>END"},
                     output.ToString().Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

End Class
