Option Compare Text

Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports Collection = Microsoft.VisualBasic.Collection

Partial Public Class Reports

#Region "Summary reports (by donor or fund), includes both e-mail and PDF output options"
    Private Shared Function SummaryReport(ByVal RepType As ReportTypes, ByVal ActiveOnly As Boolean, ByVal NoZeroBal As Boolean,
                      ByVal TaxDedOnly As Boolean, ByVal PledgeOnly As Boolean, ByVal MembersOnly As Boolean,
                      ByVal SelectedFunds As Boolean, Optional ByVal NoAutoPay As Boolean = False, Optional ByVal MakeLabels As Boolean = False) As Boolean
        Dim LastCol As Integer
        Dim KeepTaxInfo As Boolean = False
        'Column settings:
        ' 0 = T/TB/B/BI, 1 = Donor name, 2 = Fund name, 3 = Received amount, 4=unpaid amount, 5=Total, 6=Pledge flag ("P")
        Dim NonContribsOnly As Boolean
        Dim FundLabel As String
        ' This must run before the LastCol selection, because FEES and FEESDUE are rewritten to
        ' CONTRIBS and PLEDGES. The rewritten type then decides the columns, the organization
        ' exclusion and the labels.
        Select Case RepType
            Case ReportTypes.FEES
                NonContribsOnly = True
                RepType = ReportTypes.CONTRIBS
                FundLabel = "Fee"
            Case ReportTypes.FEESDUE
                NonContribsOnly = True
                RepType = ReportTypes.PLEDGES
                FundLabel = "Fee"
            Case Else
                NonContribsOnly = False
                FundLabel = "Pledge"
        End Select
        ' LastCol is the last column index, and arrays declared with it hold LastCol + 1 entries.
        ' CONTRIBS keeps columns 0 to 3, ATTENDEE has no amount columns, and GIVING adds the
        ' pledge flag in column 6.
        LastCol = 5
        Select Case RepType
            Case ReportTypes.CONTRIBS
                LastCol = 3
            Case ReportTypes.GIVING
                LastCol = 6
            Case ReportTypes.ATTENDEE
                LastCol = 2
        End Select
        Select Case RepType
            ' For these reports a household is one donor. Its congregants' activity is tallied
            ' into the household row, and they get no rows of their own.
            Case ReportTypes.ATTENDEE, ReportTypes.BELOWMIN, ReportTypes.PLEDGEEXEMPT, ReportTypes.DIDNOTRENEW, ReportTypes.NONCONTRIB
                KeepTaxInfo = True
        End Select
        ' Comparing a fund with the next selected one needs at least two selected funds. With
        ' fewer, no report is produced and False is returned.
        If RepType = ReportTypes.DIDNOTRENEW Then
            'Reset the array to keep track of the selected funds:
            SelectedFundsCount = 0
            For Each F As objFund In Transactions.Funds
                ' SelectedFundsArray is indexed by fund code and must be set before this report
                ' runs.
                If SelectedFundsArray(F.Code) Then
                    'This fund is selected by user (used in new didn't renew rules)
                    SelectedFundsCount += 1
                    ' Slot 0 is never filled; FundsSet runs from 1 to SelectedFundsCount.
                    ReDim Preserve FundsSet(SelectedFundsCount)
                    FundsSet(SelectedFundsCount) = F.Code
                End If
            Next
            If SelectedFundsCount < 2 Then
                Return False
            End If
        End If

        Dim Rows As New ArrayList
        Dim I As Integer, Column As Integer
        ' Indexed by fund list position from 1; row 0 stays unused.
        Dim GrandTotals(Transactions.Funds.Count, LastCol) As Decimal
        ReDim FundAppears(Transactions.Funds.Count)
        'Prevent donor duplicates (e.g., a family member may have done business both as part of the family and as
        'a separate individual, such as for holiday or other events):
        Dim Donors As New Collection
        Dim Result As Boolean
        Select Case RepType
            ' FEESDUE arrives here as PLEDGES, so it also leaves organizations out.
            Case ReportTypes.PLEDGES, ReportTypes.UNACKPLEDGES, ReportTypes.UNPAIDPLEDGES, ReportTypes.OVERPAIDPLEDGES, ReportTypes.NONCONTRIB, ReportTypes.PLEDGEEXEMPT, ReportTypes.DIDNOTRENEW
                'Organizations are not included in these reports
                StatusBarManager.Maximum = Households.Count
            Case Else
                If Not MembersOnly Then
                    StatusBarManager.Maximum = Households.Count + Organizations.Count
                    For Each Org As objOrganization In Organizations.Records
                        With Org
                            Donors.Add("", .DonorID)
                            SummaryByDonor(Rows, LastCol, GrandTotals, Org, RepType, ActiveOnly, NoZeroBal, NoAutoPay, TaxDedOnly, NonContribsOnly, PledgeOnly, MembersOnly, SelectedFunds, MakeLabels)
                        End With
                        StatusBarManager.Advance()
                    Next
                Else
                    StatusBarManager.Maximum = Households.Count
                End If
        End Select
        For Each Hhld As objHousehold In Households.Records
            Dim PledgeTotal As Decimal
            With Hhld
                ' A skipped household's congregants are skipped too, and none of their DonorIDs
                ' enter Donors.
                If MembersOnly AndAlso Not .IsMemberHousehold Then
                    'If MembersOnly is true, then this is a pledge report suppressing nonmember households
                Else
                    Select Case RepType
                        Case ReportTypes.BELOWMIN
                            'Minimum pledge for all members of the household
                            PledgeTotal = Settings.Financial.MinimumPledge * .Members.Count
                    End Select
                    ' Collection.Add raises an error on a repeated key, so each DonorID must be
                    ' unique across organizations, households and congregants.
                    Donors.Add("", .DonorID)
                    SummaryByDonor(Rows, LastCol, GrandTotals, Hhld, RepType, ActiveOnly, NoZeroBal, NoAutoPay, TaxDedOnly, NonContribsOnly, PledgeOnly, MembersOnly, SelectedFunds,
                                   MakeLabels, IIf(KeepTaxInfo, .Congregants, Nothing), PledgeTotal)
                    For Each person As objIndividual In .Congregants
                        With person
                            'Check for adult children reporting separately:
                            If (KeepTaxInfo Or Not MembersOnly Or .IsMember) Then
                                '1. Tax information required (meaning household statement),
                                '2. Member statement requested (could be either household statement or split statement) and this person is a member
                                Donors.Add("", .DonorID)
                                If Not KeepTaxInfo Then
                                    'For these reports, we handle dependents or additional congregants as individuals
                                    SummaryByDonor(Rows, LastCol, GrandTotals, person, RepType, ActiveOnly, NoZeroBal, NoAutoPay, TaxDedOnly, NonContribsOnly, PledgeOnly, MembersOnly, SelectedFunds, MakeLabels)
                                End If
                            End If
                        End With
                    Next
                End If
            End With
            StatusBarManager.Advance()
        Next
        ' Labels only: no report is written, and the result tells only whether any donor row
        ' qualified. The labels stay in MailingLabels.
        If MakeLabels Then
            Result = Rows.Count > 0
            Rows.Clear()
        Else
            If Not MembersOnly And (RepType = ReportTypes.CONTRIBS Or RepType = ReportTypes.GIVING Or RepType = ReportTypes.FUNDSTOTALS) Then
                'Totals by fund:
                Dim Totals0() As Decimal, Row() As String, FirstTally As Boolean, TalliedFunds As Integer
                Dim SelectedFund As objFund
                FirstTally = False
                ' Reallocating discards the per-donor values SummaryByDonor read. Only column 2 is
                ' rebuilt, and indexing by X.Fund assumes fund codes stay within 0 to Funds.Count.
                ReDim FundTotals(Transactions.Funds.Count, 2)
                'Reset from pledge totals to contribution totals
                For Each Y As objTransaction In Transactions.Records
                    With Y
                        If Not .IsDepositItem Then Continue For
                        'Is frequently true due to pairing contributions with ANET credits and general DS transactions with specific funds:
                        If Donors.Contains(.DonorID) Then Continue For
                        If Not DateWithinRange(.TransDate, FirstDate, LastDate) Then Continue For
                        For Each X As objSplitEntry In .SplitEntries
                            FundTotals(X.Fund, 2) = FundTotals(X.Fund, 2) + X.Amount
                        Next
                    End With
                Next
                TalliedFunds = 0
                ReDim Totals0(LastCol)
                For I = 1 To Transactions.Funds.Count
                    SelectedFund = Transactions.Funds(I)
                    Column = SelectedFund.Code
                    With SelectedFund
                        If SelectedFunds Then
                            'Only tally selected funds when SelectedFunds is true
                            If Not SelectedFundsArray(Column) Then Continue For
                        Else
                            'Test various criteria for excluding funds otherwise:
                            If ActiveOnly And Not .IsActive Then Continue For
                            If TaxDedOnly And Not .IsTaxDeductible Then Continue For
                            If NonContribsOnly And .IsTaxDeductible Then Continue For
                            If PledgeOnly And Not .IsPledge Then Continue For
                        End If
                    End With
                    ' A fund gets no row here if it is filtered out by the same rules as the donor
                    ' rows or has no unattributed receipts.
                    If FundTotals(Column, 2) <> 0 Then
                        FundAppears(I) = True
                        TalliedFunds += 1
                        ReDim Row(LastCol)
                        ' Only the first unattributed row carries the "T" marker and the heading,
                        ' so the group starts with one bordered row.
                        If Not FirstTally Then
                            Row(0) = "T"
                            Row(1) = "Other (no longer active)"
                            FirstTally = True
                        End If
                        'Funds no longer in the list but recorded on this transaction:
                        Row(2) = SelectedFund.Name
                        'Amounts and grand totals:
                        Select Case RepType
                            Case ReportTypes.CONTRIBS, ReportTypes.GIVING, ReportTypes.FUNDSTOTALS
                                Dim Subtot As Decimal = FundTotals(Column, 2)
                                Row(3) = AsCurrencyBz(Subtot)
                                Totals0(3) = Totals0(3) + Subtot
                                ' These unattributed amounts also go into GrandTotals and set
                                ' FundAppears. So "Totals by Fund" includes them, and a fund can
                                ' appear there with no donor row.
                                GrandTotals(I, 3) = GrandTotals(I, 3) + Subtot
                                If LastCol >= 5 Then
                                    Row(5) = AsCurrencyBz(Subtot)
                                    Totals0(5) = Totals0(5) + Subtot
                                    GrandTotals(I, 5) = GrandTotals(I, 5) + Subtot
                                End If
                        End Select
                        Rows.Add(Row)
                    End If
                Next
                ' The subtotal row is added only when more than one fund was tallied.
                If TalliedFunds > 1 Then
                    'Other monies that are no longer tracked (funds no longer in use):
                    Dim Row0(LastCol) As String
                    Row0(0) = "BI"
                    Row0(3) = AsCurrencyBz(Totals0(3))   'Received total
                    If RepType <> ReportTypes.CONTRIBS Then
                        Row0(4) = AsCurrencyBz(Totals0(4)) 'Unpaid total
                        Row0(5) = AsCurrencyBz(Totals0(5)) 'Grand total
                    End If
                    Rows.Add(Row0)
                End If
            End If
            If Rows.Count > 0 Then
                ' The noncontributor report gets no totals section.
                If RepType <> ReportTypes.NONCONTRIB Then
                    'With more than one fund in use, add totals by fund:
                    Dim Totals0(LastCol) As Decimal, Row0(LastCol) As String
                    ' The fund-totals report drops every donor row and keeps only the per-fund
                    ' rows and the grand total. Those rows carry no marker, so they print in the
                    ' plain style.
                    If RepType = ReportTypes.FUNDSTOTALS Then
                        Rows.Clear()
                    Else
                        Row0(0) = "TB"
                        Row0(1) = "Totals by Fund"
                        Rows.Add(Row0)   'Totals heading (bold font)
                    End If
                    For Column = 1 To Transactions.Funds.Count
                        If FundAppears(Column) Then
                            ReDim Row0(LastCol)
                            If RepType <> ReportTypes.FUNDSTOTALS Then
                                Row0(0) = "B"
                            End If
                            Row0(2) = Transactions.Funds(Column).Name
                            If LastCol >= 3 Then
                                Row0(3) = AsCurrencyBz(GrandTotals(Column, 3)) 'Received total
                                Totals0(3) = Totals0(3) + GrandTotals(Column, 3)
                                If RepType <> ReportTypes.CONTRIBS Then
                                    Row0(4) = AsCurrencyBz(GrandTotals(Column, 4)) 'Unpaid total
                                    Totals0(4) = Totals0(4) + GrandTotals(Column, 4)
                                    Row0(5) = AsCurrencyBz(GrandTotals(Column, 5)) 'Grand total
                                    Totals0(5) = Totals0(5) + GrandTotals(Column, 5)
                                End If
                            End If
                            Rows.Add(Row0)
                        End If
                    Next
                    ReDim Row0(LastCol)
                    Row0(0) = "TB"
                    If RepType = ReportTypes.FUNDSTOTALS Then
                        Row0(2) = "Grand Total"
                    Else
                        Row0(1) = "Grand Total"
                    End If
                    If LastCol >= 3 Then Row0(3) = AsCurrencyBz(Totals0(3))   'Received total
                    Select Case RepType
                        Case ReportTypes.PLEDGES, ReportTypes.GIVING, ReportTypes.FUNDSTOTALS, ReportTypes.BELOWMIN, ReportTypes.PLEDGEEXEMPT, ReportTypes.DIDNOTRENEW, ReportTypes.OVERPAIDPLEDGES, ReportTypes.UNACKPLEDGES, ReportTypes.UNPAIDPLEDGES
                            'All fields populated
                            Row0(4) = AsCurrencyBz(Totals0(4)) 'Unpaid total
                            Row0(5) = AsCurrencyBz(Totals0(5)) 'Grand total
                        Case Else
                            'Only Receipts field populated
                    End Select
                    Rows.Add(Row0)  'Totals row
                End If
                Dim labels(LastCol) As String, widths(LastCol) As Single
                Select Case RepType
                    Case ReportTypes.PLEDGES, ReportTypes.BELOWMIN, ReportTypes.PLEDGEEXEMPT, ReportTypes.DIDNOTRENEW, ReportTypes.UNACKPLEDGES, ReportTypes.UNPAIDPLEDGES, ReportTypes.PAYMENTS, ReportTypes.NONCONTRIB
                        labels = {"", "Donor", "Fund", "Received", "Unpaid", "TOTAL"}
                        widths = {2.5F, 2.0F, 1.0F, 1.0F, 1.0F}
                    Case ReportTypes.CONTRIBS
                        labels = {"", "Donor", "Fund", "Received"}
                        widths = {2.5F, 2.5F, 1.0F}
                    Case ReportTypes.GIVING
                        labels = {"", "Donor", "Fund", "Received", "Unpaid", "TOTAL", ""}
                        widths = {2.5F, 2.0F, 1.0F, 1.0F, 1.0F, 0.25F}
                    Case ReportTypes.FUNDSTOTALS
                        labels = {"", "", "Fund", "Received", "Unpaid", "TOTAL"}
                        widths = {0.0F, 2.5F, 1.0F, 1.0F, 1.0F}
                    Case ReportTypes.ATTENDEE
                        labels = {"", "Donor", "Fund"}
                        widths = {2.5F, 2.5F}
                    Case ReportTypes.OVERPAIDPLEDGES
                        labels = {"", "Donor", "Fund", "Received", "Overpaid", "PLEDGE"}
                        widths = {2.5F, 2.0F, 1.0F, 1.0F, 1.0F}
                End Select
                Select Case OutputFileType
                    Case FileTypes.CSV
                        ' Only the spreadsheet gets the labels as a data row; the PDF adds them as
                        ' its header row.
                        Rows.Insert(0, labels)
                        WriteToCSV(ReportFilename, DocName, Rows)
                    Case FileTypes.PDF
                        Dim FundTypeTitle As String, Pdf As objPdfDocument, Table As objPDFtable, Cells() As objPDFtableCell, boldCells() As objPDFtableCell
                        Dim norborderCells() As objPDFtableCell
                        FundTypeTitle = " "
                        If MembersOnly Then FundTypeTitle = FundTypeTitle & "(Members)"
                        If SelectedFunds Then
                            FundTypeTitle = FundTypeTitle & "(Selected Funds)"
                        Else
                            If ActiveOnly Then FundTypeTitle = FundTypeTitle & "(Active)"
                            If TaxDedOnly Then FundTypeTitle = FundTypeTitle & "(TaxDed)"
                            If PledgeOnly Then FundTypeTitle = FundTypeTitle & "(" & FundLabel & ")"
                        End If
                        If NoZeroBal Then FundTypeTitle = FundTypeTitle & "(Unpaid)"
                        Pdf = CreatePdfReportDoc(DateLabel, FundTypeTitle, False)
                        ' When no document is created nothing is shown, yet Result is still set to
                        ' True below.
                        If Pdf IsNot Nothing Then
                            With Pdf
                                Table = New objPDFtable(LastCol)
                                With Table
                                    .SetAbsoluteColumnWidthsInInches(widths)
                                    Cells = .FormatCells(LastCol, 1, 6, CellBorder.BOTTOM)
                                    .AddRow(labels, FontSize10.BOLD, Cells)
                                    .HeaderRows = 1
                                    boldCells = .FormatCells(LastCol, 2, 4, CellBorder.TOP)
                                    boldCells(1).HorizontalAlignment = Element.ALIGN_LEFT
                                    boldCells(2).HorizontalAlignment = Element.ALIGN_LEFT
                                    norborderCells = .FormatCells(LastCol, 2, 5, CellBorder.NONE)
                                    norborderCells(1).HorizontalAlignment = Element.ALIGN_LEFT
                                    norborderCells(2).HorizontalAlignment = Element.ALIGN_LEFT
                                    For Each Row0 As String() In Rows
                                        ' The column 0 marker picks the style. "T" and "TB" get a
                                        ' top border; "B" and "TB" print bold; "BI" prints bold
                                        ' italic; anything else is plain without a border.
                                        If Row0(0) = "T" Or Row0(0) = "TB" Then
                                            Cells = boldCells
                                        Else
                                            Cells = norborderCells
                                        End If
                                        If Row0(0) = "B" Or Row0(0) = "TB" Then
                                            .AddRow(Row0, FontSize10.BOLD, Cells)
                                        ElseIf Row0(0) = "BI" Then
                                            .AddRow(Row0, FontSize10.BOLDITALIC, Cells)
                                        Else
                                            .AddRow(Row0, Cells)
                                        End If
                                    Next
                                End With
                                .Add(Table)
                                .Close()
                                Table = Nothing
                            End With
                            PDFViewer.Show(DocName, ReportFilename, True)
                        End If
                End Select
                Rows.Clear()
                Result = True
            Else
                Result = False
            End If
        End If
        Donors.Clear()
        ' The shared arrays are released, so FundTotals and FundAppears must be allocated again
        ' before any later use.
        GrandTotals = Nothing
        FundTotals = Nothing
        FundAppears = Nothing
        Return Result
    End Function
    ''' <summary>
    ''' Reads the shared FundTotals as left by the TallyTransactions calls at its start, so the
    ''' donor's tally must come first. Column 1 is the pledge, 2 the received amount and 4 applied
    ''' monies. GrandTotals and FundAppears are indexed by list position, not by code.
    ''' </summary>
    Private Shared Sub SummaryByDonor(ByVal Rows As ArrayList, ByVal lastcol As Integer, ByVal GrandTotals(,) As Decimal,
                           ByVal ThisDonor As objDonorEntity, ByVal RepType As ReportTypes,
                           ByVal ActiveOnly As Boolean, ByVal NoZeroBal As Boolean, ByVal NoAutoPay As Boolean, ByVal TaxDedOnly As Boolean, ByVal NonTaxDedOnly As Boolean,
                           ByVal PledgeOnly As Boolean, ByVal MembersOnly As Boolean, ByVal SelectedFunds As Boolean, Optional ByVal MakeLabels As Boolean = False,
                           Optional ByVal OtherDonors As Collection = Nothing,
                           Optional ByVal MinPledge As Decimal = 0)
        Dim Tally As Boolean
        Tally = TallyTransactions(ThisDonor, FirstDate, LastDate, True, False, Nothing)
        If OtherDonors IsNot Nothing Then
            For Each HhldMember As objDonorEntity In OtherDonors
                ' Or, not OrElse, so every household member is tallied even after an earlier one
                ' returns True.
                Tally = Tally Or TallyTransactions(HhldMember, FirstDate, LastDate, True, True, Nothing)
            Next
        End If
        ' Noncontributor and below-minimum reports list donors who lack activity, so they reach
        ' the fund loop even when nothing was tallied.
        If Not Tally AndAlso Not (RepType = ReportTypes.NONCONTRIB OrElse RepType = ReportTypes.BELOWMIN) Then Exit Sub
        Dim Fund As Integer, Column As Integer, FundTotal() As Decimal, FundFound As Boolean, Counter As Integer, Amount, UnpaidPledge As Decimal
        Dim Totals As Decimal, Row() As String, SelectedFund As objFund
        If RepType = ReportTypes.DIDNOTRENEW Then
            'Condition for DIDNOTRENEW is that a selected fund in the series has no pledge, gift or applied monies,
            'while the next selected fund has a pledge or a gift.
            Dim Test As Boolean
            ' FundsSet is 1-based in fund-list order, so Fund + 1 is the next selected fund and
            ' the loop stops one short of the last. With A, B and C selected, an empty A followed
            ' by a 100 pledge to B qualifies.
            For Fund = 1 To SelectedFundsCount - 1
                Test = FundTotals(FundsSet(Fund), 1) = 0 And
                    FundTotals(FundsSet(Fund), 2) = 0 And
                    FundTotals(FundsSet(Fund), 4) = 0 And
                    (FundTotals(FundsSet(Fund + 1), 1) > 0 Or FundTotals(FundsSet(Fund + 1), 2) > 0)
                If Test Then Exit For 'Fund is in a series fully without member-congregant activity
            Next
            If Not Test Then Exit Sub 'Never gave to this fund or the funds group
        End If
        ReDim FundTotal(lastcol)
        FundFound = False
        Counter = 0
        For Fund = 1 To Transactions.Funds.Count ' For each Fund in the Fund Object... Populate Fund Total array.
            SelectedFund = Transactions.Funds(Fund)
            Column = SelectedFund.Code
            'Column is the fund's code; Fund is its position in the list
            With SelectedFund
                If SelectedFunds Then
                    'Only tally selected funds when SelectedFunds is true
                    If Not SelectedFundsArray(Column) Then Continue For
                Else
                    'Test various criteria for excluding funds otherwise:
                    If ActiveOnly And Not .IsActive Then Continue For
                    If TaxDedOnly And Not .IsTaxDeductible Then Continue For
                    'For NonContribsOnly parameters, skip any tax-deductible funds:
                    If NonTaxDedOnly And .IsTaxDeductible Then Continue For
                    If PledgeOnly And Not .IsPledge Then Continue For
                End If
            End With
            Select Case RepType
                Case ReportTypes.PLEDGES
                    'Test conditions and go to next fund if failing
                    If FundTotals(Column, 1) = 0 Then Continue For 'Must have a pledge to qualify
                    ' A pledge of 1200 with 1150 received and a 100 minimum leaves 50 unpaid, so
                    ' the fund is skipped.
                    If NoZeroBal And FundTotals(Column, 1) - FundTotals(Column, 2) < Settings.Financial.MinimumUnpaidPledge Then Continue For 'Unpaid pledge less minimum; client doesn't need to know
                    If NoAutoPay Then
                        'Skip the fund if the donor has an active automatic payment to it
                        Dim AutoPaid As Boolean = False
                        ' Only active automatic payments count. A single split to this fund code
                        ' is enough to leave the fund out.
                        For Each item As objAutomaticPayment In Transactions.DonorAutomaticPayments(ThisDonor)
                            If Not item.IsActive Then Continue For
                            For Each split As objSplitEntry In item.SplitEntries
                                If split.Fund = Column Then
                                    AutoPaid = True
                                    Exit For
                                End If
                            Next
                            If AutoPaid Then Exit For
                        Next
                        If AutoPaid Then Continue For
                    End If
                Case ReportTypes.UNACKPLEDGES
                    If FundTotals(Column, 1) = 0 Then Continue For 'Must have pledge
                    If FundTotals(Column, 5) = 0 Then Continue For
                Case ReportTypes.UNPAIDPLEDGES
                    If FundTotals(Column, 1) = 0 Then Continue For 'Exclude if there is no pledge
                    ' A pledge paid exactly counts as filled.
                    If FundTotals(Column, 1) <= FundTotals(Column, 2) Then Continue For 'Exclude if paid says pledge was filled
                Case ReportTypes.OVERPAIDPLEDGES
                    If FundTotals(Column, 1) = 0 Then Continue For 'Exclude if there is no pledge
                    ' An exact payment is not overpaid.
                    If FundTotals(Column, 1) >= FundTotals(Column, 2) Then Continue For 'Exclude if not overpaid
                Case ReportTypes.GIVING, ReportTypes.FUNDSTOTALS
                    If FundTotals(Column, 1) = 0 And FundTotals(Column, 2) = 0 Then Continue For 'Exclude if there is nothing given or pledged.
                Case ReportTypes.CONTRIBS
                    If FundTotals(Column, 2) = 0 Then Continue For 'Exclude if there is nothing given
                Case ReportTypes.NONCONTRIB
                    If FundTotals(Column, 1) <> 0 Or FundTotals(Column, 2) <> 0 Or FundTotals(Column, 4) <> 0 Then Continue For 'Include only those who have neither a pledge, a gift, nor funds applied
                Case ReportTypes.BELOWMIN
                    ' Checked per fund, not summed across funds. A pledge or a receipt reaching
                    ' MinPledge excludes the fund, and so do any applied monies. MinPledge is 0
                    ' when the caller omits it, as for organizations.
                    If FundTotals(Column, 1) >= MinPledge Or FundTotals(Column, 2) >= MinPledge Or FundTotals(Column, 4) <> 0 Then Continue For 'Include only those who did not meet min requirement
                Case ReportTypes.PLEDGEEXEMPT
                    If FundTotals(Column, 4) = 0 Then Continue For 'Include only those with recorded monies applied
            End Select
            'Passed the test, so populate the report:
            FundAppears(Fund) = True
            Counter = Counter + 1
            ReDim Row(lastcol)
            If Not FundFound Then
                ' One label per donor, added on the first qualifying fund. MailingLabels is never
                ' created here, so it must already hold an ArrayList when MakeLabels is True.
                If MakeLabels Then MailingLabels.Add(MailingLabel(ThisDonor))
                Row(0) = "T"
                Row(1) = ThisDonor.NameForReport
                FundFound = True
            End If
            Row(2) = SelectedFund.Name
            'Amounts and grand totals:
            Amount = FundTotals(Column, 2)
            UnpaidPledge = 0
            Totals = 0
            Select Case RepType
                Case ReportTypes.OVERPAIDPLEDGES
                    ' Here UnpaidPledge holds the overpayment and Totals the pledge itself. For
                    ' example, a pledge of 1000 with 1200 received gives Overpaid 200 and PLEDGE
                    ' 1000.
                    UnpaidPledge = FundTotals(Column, 2) - FundTotals(Column, 1)
                    Totals = Amount - UnpaidPledge
                Case ReportTypes.PLEDGES, ReportTypes.GIVING, ReportTypes.FUNDSTOTALS, ReportTypes.BELOWMIN, ReportTypes.PLEDGEEXEMPT, ReportTypes.DIDNOTRENEW, ReportTypes.UNACKPLEDGES, ReportTypes.UNPAIDPLEDGES
                    ' Unpaid is clipped at zero, so Totals is the larger of pledge and received. A
                    ' pledge of 1000 with 400 received gives 600 unpaid and 1000 total; with 1200
                    ' received, 0 unpaid and 1200 total. Report types in neither case leave both
                    ' at zero.
                    UnpaidPledge = FundTotals(Column, 1) - FundTotals(Column, 2)
                    If UnpaidPledge < 0 Then UnpaidPledge = 0
                    Totals = Amount + UnpaidPledge
            End Select
            If lastcol >= 3 Then
                Row(3) = AsCurrencyBz(Amount)
                FundTotal(3) = FundTotal(3) + Amount
                GrandTotals(Fund, 3) = GrandTotals(Fund, 3) + Amount
                If lastcol >= 4 Then
                    Row(4) = AsCurrencyBz(UnpaidPledge)
                    FundTotal(4) = FundTotal(4) + UnpaidPledge
                    GrandTotals(Fund, 4) = GrandTotals(Fund, 4) + UnpaidPledge
                    Row(5) = AsCurrencyBz(Totals)
                    FundTotal(5) = FundTotal(5) + Totals
                    GrandTotals(Fund, 5) = GrandTotals(Fund, 5) + Totals
                End If
                If lastcol >= 6 Then
                    ' The "P" flag exists only in the giving report's extra column and marks a
                    ' positive pledge.
                    If FundTotals(Column, 1) > 0 Then
                        Row(6) = "P"
                    End If
                End If
            End If
            Rows.Add(Row)
        Next
        ' A donor gets a subtotal row only when more than one fund qualified. Noncontributor and
        ' did-not-renew reports never get one.
        If RepType <> ReportTypes.NONCONTRIB And RepType <> ReportTypes.DIDNOTRENEW Then
            If Counter > 1 Then
                'Had activity in more than one fund:
                Dim SubtotalRow(lastcol) As String
                SubtotalRow(0) = "BI"
                If lastcol >= 3 Then
                    SubtotalRow(3) = AsCurrencyBz(FundTotal(3))   'Received total
                    If RepType <> ReportTypes.CONTRIBS Then
                        SubtotalRow(4) = AsCurrencyBz(FundTotal(4)) 'Unpaid total
                        SubtotalRow(5) = AsCurrencyBz(FundTotal(5)) 'Grand total
                    End If
                End If
                Rows.Add(SubtotalRow)
            End If
        End If
    End Sub

#End Region

End Class
