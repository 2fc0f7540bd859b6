Imports System.IO

' The documents, each through the program's own entry point below its dialogs, read back from the PDF the viewer
' shows; the user guide.
Public Class DocumentTests

    ''' <summary>
    ''' Today is computed once, when the class is first used, in the M/d/yyyy form the seeded dates
    ''' use.
    ''' </summary>
    Private Shared ReadOnly Today As String = Format(Now, "M/d/yyyy")

    ''' <summary>
    ''' Two households (three members, one child), a choir led by John Smith with Ann Jones in it, a tax-deductible
    ''' fund and two gifts from the Smiths.
    ''' </summary>
    Private Sub Seed()
        TestDatabase.Reset()
        ' Only Smith-F1 has contribslink=2, and the statement test reads its gifts.
        TestDatabase.AddRows("RECORDS", "Households",
            Row("RECORDS", "Households", "status=A", "recordid=Smith-F1", "contribslink=2", "address=12 Elm St", "city=Springfield",
                "state=MA", "zip=01101", "lookupname=Smith John and Mary"),
            Row("RECORDS", "Households", "status=A", "recordid=Jones-F1", "address=9 Oak Ave", "city=Shelbyville", "state=MA",
                "zip=01102", "lookupname=Jones Ann"))
        ' John and Mary are both flagged primary. Tommy is a child with a birth date, which the
        ' household list prints as "(2015)".
        TestDatabase.AddRows("RECORDS", "Individuals",
            Row("RECORDS", "Individuals", "status=A", "recordid=Smith-F1", "id=1", "firstname=John", "lastname=Smith",
                "affiliationtype=M", "affiliationyear=2020", "primary=Y"),
            Row("RECORDS", "Individuals", "status=A", "recordid=Smith-F1", "id=2", "firstname=Mary", "lastname=Smith",
                "affiliationtype=M", "affiliationyear=2020", "primary=Y"),
            Row("RECORDS", "Individuals", "status=A", "recordid=Smith-F1", "id=3", "firstname=Tommy", "lastname=Smith",
                "affiliationtype=C", "birthdate=5/1/2015"),
            Row("RECORDS", "Individuals", "status=A", "recordid=Jones-F1", "id=4", "firstname=Ann", "lastname=Jones",
                "affiliationtype=M", "affiliationyear=2023", "primary=Y"))
        TestDatabase.AddRows("RECORDS", "Groups", Row("RECORDS", "Groups", "status=A", "id=1", "name=Choir", "order=1"))
        ' John's type 2 makes him the choir's leader, shown with a star in the group list. Ann's
        ' type 1 makes her a plain member.
        TestDatabase.AddRows("RECORDS", "Assignments",
            Row("RECORDS", "Assignments", "status=A", "personid=1", "activityid=1", "type=2", "startdate=" & Today),
            Row("RECORDS", "Assignments", "status=A", "personid=4", "activityid=1", "type=1", "startdate=" & Today))
        ' The last fund code and transaction id given out (Settings C6, C7).
        SetSetting(6, 3, "1")
        ' The ids match the seed below: fund 1 is the last fund and transaction 2 the last
        ' transaction.
        SetSetting(7, 3, "2")
        TestDatabase.AddRows("FINANCE", "Funds", Row("FINANCE", "Funds", "status=A", "id=1", "name=General Fund", "order=1", "taxded=Y"))
        ' The statement test expects type 2 to print as CHECK with its reference and type 1 as
        ' CASH: 100 + 25.50 gives the $125.50 totals.
        TestDatabase.AddRows("TRANSACTIONS1", "Sheet 1",
            Row("TRANSACTIONS1", "Sheet 1", "id=1", "recordid=Smith-F1", "type=2", "fund1=1", "amount1=100", "date=" & Today, "reference=101"),
            Row("TRANSACTIONS1", "Sheet 1", "id=2", "recordid=Smith-F1", "type=1", "fund1=1", "amount1=25.5", "date=" & Today, "nextlink=1"))
    End Sub

    ''' <summary>
    ''' This is set by the viewer's answer, so a test can check afterwards whether the shown file
    ''' still exists.
    ''' </summary>
    Private ViewedFile As String

    ''' <summary>
    ''' Answers the PDF viewer: the words of the file it shows, in page order; Save As to saveAs when given; then
    ''' closes it.
    ''' </summary>
    Private Function ViewedDocuments(driver As DialogDriver, Optional saveAs As String = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        driver.Answer(Of FormPDFviewer)(Sub(f)
                                            ' The private field is read by reflection. If it were
                                            ' renamed, GetField would return Nothing and this line
                                            ' would throw.
                                            ViewedFile = CStr(GetType(FormPDFviewer).GetField("DocumentFileName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                            shown.Add(PdfWords(ViewedFile))
                                            If saveAs IsNot Nothing Then
                                                ' The file dialog watcher is started before the
                                                ' click, because Save As blocks inside the dialog's
                                                ' modal loop, where the timer's ticks still run.
                                                AcceptFileDialog(saveAs)
                                                f.SaveAsButton.PerformClick()
                                            End If
                                            ' Closing the viewer is what removes the shown file
                                            ' unless it was saved, as HouseholdListAsPdfAndCsv
                                            ' checks.
                                            f.Close()
                                        End Sub)
        ' The list is empty on return and gets filled only when the viewer opens during the test's
        ' later Create call.
        Return shown
    End Function

    ''' <summary>Saves from the next file dialog (Mono's own form), as saveAs when given, else under the name it offers.</summary>
    Private Sub AcceptFileDialog(Optional saveAs As String = Nothing)
        Dim ticker As New Timer With {.Interval = 100}
        AddHandler ticker.Tick, Sub()
                                    ' This matches a visible form whose class is nested in
                                    ' CommonDialog. Until one is up, each tick does nothing.
                                    Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().DeclaringType Is GetType(CommonDialog))
                                    If dialog Is Nothing Then Return
                                    ' The timer is disposed before clicking, so only one tick
                                    ' handles the dialog.
                                    ticker.Dispose()
                                    Dim controls = AllControls(dialog)
                                    ' The combo box whose text ends in .pdf is the file name box.
                                    ' With no saveAs, it keeps the offered name.
                                    If saveAs IsNot Nothing Then controls.OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(".pdf")).Text = saveAs
                                    controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                End Sub
        ticker.Start()
    End Sub

    Private Function AllControls(parent As Control) As IEnumerable(Of Control)
        ' The tree is walked depth first, each control before its own children.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    <Fact>
    Public Sub HouseholdListAsPdfAndCsv()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim shown = ViewedDocuments(driver)
            driver.Answer(Of FormSelectList)(Sub(f) f.ButtonPDF_OK.PerformClick())
            ' Create is called as the menu's click handler, with a menu item whose text is the
            ' list's name.
            Lists.Create(New ToolStripMenuItem(Lists.ALL_HOUSEHOLDS), EventArgs.Empty)
            Assert.Equal(1, shown.Count)
            Assert.Contains("Congregation Households (2 total)", shown(0))
            Assert.Contains("Ann Jones (M2023) M-HH 9 Oak Ave Shelbyville MA 01102", shown(0))
            ' John and his child Tommy share one line, and Mary appears on her own.
            Assert.Contains("John Smith (M2020) Tommy Smith (2015) M-HH 12 Elm St Springfield MA 01101", shown(0))
            Assert.Contains("Mary Smith (M2020)", shown(0))
            ' The shown file goes when the viewer closes, unless it was saved.
            Assert.False(File.Exists(ViewedFile))

            Dim saved = Path.Combine(TestDatabase.WorkFolder, "households.pdf")
            shown = ViewedDocuments(driver, saved)
            Lists.Create(New ToolStripMenuItem(Lists.ALL_HOUSEHOLDS), EventArgs.Empty)
            ' The saved copy must read exactly as the file the viewer showed.
            Assert.Equal(shown(0), PdfWords(saved))

            driver.Answer(Of FormSelectList)(Sub(f) f.ButtonCSV.PerformClick())
            AcceptFileDialog()
            Lists.Create(New ToolStripMenuItem(Lists.ALL_HOUSEHOLDS), EventArgs.Empty)
            ' The CSV goes under the name the dialog offered: the list's name, a space and today's
            ' date in MMM-dd-yyyy form, in the Lists folder.
            Dim csv = File.ReadAllText(Path.Combine(TestDatabase.DocumentsFolder, "Lists", Lists.ALL_HOUSEHOLDS & " " & Format(Now, "MMM-dd-yyyy") & ".csv"))
            ' Each field is quoted, and Ann's second field is empty.
            Assert.Contains("""Ann Jones (M2023)"","""",""M-HH"",""9 Oak Ave"",""Shelbyville"",""MA"",""01102""", csv)
            Assert.Empty(driver.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub GroupListUnderGroupHeadings()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim shown = ViewedDocuments(driver)
            driver.Answer(Of FormSelectList)(Sub(f)
                                                 ' Item 0 is the first group offered, the choir.
                                                 f.SelectList.SetItemChecked(0, True)
                                                 f.ButtonPDF_OK.PerformClick()
                                             End Sub)
            Lists.Create(New ToolStripMenuItem(Lists.CONGREGANT_GROUPS), EventArgs.Empty)
            Assert.Equal(1, shown.Count)
            ' Ann comes before John, and the star marks John as leader.
            Assert.Contains("Choir Ann Jones M2023 9 Oak Ave Shelbyville MA 01102 John Smith* M2020 12 Elm St", shown(0))
        End Using
    End Sub

    ' Members history: sorted by the date joined, in date order.
    <Fact>
    Public Sub MembersHistoryInOrderJoined()
        TestDatabase.Reset()
        TestDatabase.AddRows("RECORDS", "Households", Row("RECORDS", "Households", "status=A", "recordid=Lee-F5", "lookupname=Lee"))
        ' The start dates are seeded out of order (2026, 2019, 2022), and each affiliation year
        ' comes from the date, e.g. 3/3/2019 gives 2019.
        For Each member In {"1,Al,1/15/2026", "2,Bea,3/3/2019", "3,Cy,5/5/2022"}
            Dim cells = member.Split(","c)
            TestDatabase.AddRows("RECORDS", "Individuals",
                Row("RECORDS", "Individuals", "status=A", "recordid=Lee-F5", "id=" & cells(0), "firstname=" & cells(1), "lastname=Lee",
                    "affiliationtype=M", "affiliationyear=" & Year(CDate(cells(2))), "startedmembershipdate=" & cells(2)))
        Next
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim shown = ViewedDocuments(driver)
            driver.Answer(Of FormSelectList)(Sub(f)
                                                 f.SelectList.SetItemChecked(0, False)
                                                 f.SelectList.SetItemChecked(1, True)
                                                 f.ButtonPDF_OK.PerformClick()
                                             End Sub)
            Lists.Create(New ToolStripMenuItem(Lists.MEMBERS_HISTORY), EventArgs.Empty)
            Assert.Equal(1, shown.Count)
            Dim words = shown(0).Split(" "c).ToList()
            ' Keeping only the three names, joined order is Bea (2019), Cy (2022), Al (2026).
            Assert.Equal({"Bea", "Cy", "Al"}, words.Where(Function(w) {"Al", "Bea", "Cy"}.Contains(w)))
        End Using
    End Sub

    <Fact>
    Public Sub MembershipStatisticsReport()
        Seed()
        ' A former member who joined in 2019, with no end date recorded.
        TestDatabase.AddRows("RECORDS", "Individuals",
            Row("RECORDS", "Individuals", "status=I", "id=5", "firstname=Pat", "lastname=Gray", "affiliationtype=M",
                "affiliationyear=2019", "endedmembershipreason=Moved"))
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim shown = ViewedDocuments(driver)
            driver.Answer(Of FormOptions)(Sub(f) f.ButtonPDF_OK.PerformClick())
            Reports.Create(New ToolStripMenuItem(Reports.MEMBERSHIP_STATISTICS) With {.Tag = "Membership"}, EventArgs.Empty)
            Assert.Equal(1, shown.Count)
            ' John and Mary both joined in 2020.
            Assert.Contains("2020 2 2", shown(0))
            Assert.Contains("2023 1 1", shown(0))
            ' The former member without an end date counts as ended within a year, and in 2005 by reason.
            Assert.Contains("2019 1 - 1", shown(0))
            ' There are four members in all: John and Mary (2020), Ann (2023) and Pat (2019).
            Assert.Contains("Totals 4 3 1", shown(0))
            Assert.Contains("2005 1 - - 1", shown(0))
            ' Members with no start date recorded are counted in no membership band.
            Reports.Create(New ToolStripMenuItem(Reports.CONGREGATION_DEMOGRAPHICS) With {.Tag = "Membership"}, EventArgs.Empty)
            ' The second report is added to the same list, so it is item 1.
            Assert.Equal(2, shown.Count)
            ' No seeded member has a start date, so even the newest band holds 0.
            Assert.Contains("Membership 0 to 5 years 0 ", shown(1))
            ' 3 matches John, Mary and Ann, none of them seeded with a birth date. Tommy has one.
            Assert.Contains("No age specified 3 ", shown(1))
        End Using
    End Sub

    <Fact>
    Public Sub MailingLabelsSheet()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim shown = ViewedDocuments(driver)
            driver.Answer(Of formSimpleSelectList)(Sub(f) f.ButtonOK.PerformClick())
            Labels.Create(New ToolStripMenuItem(Labels.CONGREGATION), EventArgs.Empty)
            Assert.Equal(1, shown.Count)
            ' Two labels side by side on the sheet's first row.
            Assert.Equal("Ann Jones John Smith 9 Oak Ave Mary Smith Shelbyville MA 01102 12 Elm St Springfield MA 01101", shown(0))

            ' A set with no household in it makes no sheet.
            Labels.Create(New ToolStripMenuItem(Labels.PAPER_NEWSLETTER), EventArgs.Empty)
            Assert.Equal({"No items found"}, driver.Messages)
            ' No viewer opened, so the count stays at 1.
            Assert.Equal(1, shown.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DonorContributionsStatement()
        Seed()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim shown = ViewedDocuments(driver)
            ' The funds load (pumping messages) before the options dialog does, as once a window has shown them.
            Assert.Equal(1, Databases.Transactions.Funds.Count)
            driver.Answer(Of FormOptions)(Sub(f) f.ButtonPDF_OK.PerformClick())
            ' Statements.Create takes the statement's name and the household record.
            Statements.Create(Statements.CONTRIBUTIONS, Databases.Households.Record("Smith-F1"))
            Assert.Equal(1, shown.Count)
            Assert.Contains("John Smith Mary Smith 12 Elm St Springfield MA 01101", shown(0))
            Assert.Contains("GENERAL FUND", shown(0))
            Assert.Contains("CHECK 101 $100.00", shown(0))
            Assert.Contains("CASH $25.50", shown(0))
            ' $100.00 by check plus $25.50 in cash gives $125.50.
            Assert.Contains("Total Paid $125.50", shown(0))
            Assert.Contains("Total for all $125.50", shown(0))
            Assert.Empty(driver.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub MissingUserGuide()
        Using driver As New DialogDriver
            ' No database is set up here, and the test relies on the guide file being absent where
            ' ShowUserGuide looks for it.
            PDFViewer.ShowUserGuide()
            Assert.Equal({"Cannot locate User Guide"}, driver.Messages)
        End Using
    End Sub

End Class
