' Turns a report or mailing-label request into one run of the matching report routine. The public
' Create overloads and CreateMailingLabels take a document name and a category, and the private
' Create shows the options dialog, copies its choices into shared fields, then picks a routine by
' document name. The dialog result picks PDF or CSV output, or ends the run with ReportCancelled
' set. Dates, date label, file type, output filename and the fund selection are all stored before
' any report routine is called, and SelectedFundsArray is cleared once it returns. Option Compare
' Text makes the Select Case matches on document names and categories case-insensitive.
Option Compare Text

Imports System.IO

Imports CalsaTor.ConnectDB

Partial Public Class Reports

    ''' <summary>
    ''' Each name is both the text a caller passes as SelectedDoc and a Case label in Create, and it
    ''' also becomes part of DocName, the dialog title and the output filename.
    ''' </summary>
    Public Const CONGREGATION_STATISTICS As String = "Congregation Statistics"
    Public Const MEMBERSHIP_STATISTICS As String = "Membership Statistics"
    Public Const CONGREGATION_DEMOGRAPHICS As String = "Congregation Demographics"
    Public Const RE_ENROLLMENT As String = "RE Enrollment"
    Public Const RE_STATISTICS As String = "RE Statistics"
    Public Const PLEDGES_SUMMARY As String = "Pledges Summary"
    Public Const FEES_SUMMARY As String = "Fees Summary"
    Public Const CONTRIBUTIONS_SUMMARY As String = "Contributions Summary"
    Public Const PAYMENTS_SUMMARY As String = "Payments Summary"
    Public Const GIVING_SUMMARY As String = "Giving Summary"
    Public Const GIVING_RESULTS As String = "Giving Campaign Results"
    Public Const FUNDS_TOTALS As String = "Funds Totals"
    Public Const GIVING_DATA As String = "Giving Data"
    Public Const UNPAID_PLEDGES As String = "Unpaid Pledges"
    Public Const OVERPAID_PLEDGES As String = "Overpaid Pledges"
    Public Const UNACKNOWLEDGED_PLEDGES As String = "Unacknowledged Pledges"
    Public Const PLEDGE_EXEMPTIONS As String = "Pledge Exemptions"
    ''' <summary>
    ''' The "(Non-Exempt)" suffix is part of the name, so a caller's text must include it to reach
    ''' the matching Case in Create.
    ''' </summary>
    Public Const MEMBERS_BELOW_MINIMUM As String = "Members Below Minimum (Non-Exempt)"
    Public Const NONCONTRIBUTORS As String = "Non-Contributors (Non-Exempt)"
    Public Const DID_NOT_RENEW_GIVING As String = "Did Not Renew Giving (Non-Exempt)"
    Public Const ACTIVE_AUTO_PAYMENTS As String = "Active Automatic Payments"
    Public Const EXPIRED_AUTO_PAYMENTS As String = "Expired Automatic Payments"
    Public Const TRANSACTIONS_DETAIL As String = "Transactions Detail"
    Public Const AUTO_PAYMENT_TRANS_DETAIL As String = "Automatic Payment Transactions Detail"
    Public Const BANK_DEBIT_TRANS_DETAIL As String = "Bank Debit Transactions Detail"
    Public Const CREDIT_CARD_TRANS_DETAIL As String = "Credit Card Transactions Detail"
    Public Const DEPOSITS_SUMMARY As String = "Deposits Summary"
    Public Const DEPOSIT_REPORT As String = "Deposit Report"
    Public Const DEPOSIT_SLIP As String = "Deposit Slip"

    ''' <summary>
    ''' Create checks this list after the report routine returns: if it holds anything, a labels
    ''' document is made from it and the list is cleared, so each run starts empty.
    ''' </summary>
    Private Shared MailingLabels As New System.Collections.ArrayList

    ''' <summary>
    ''' Create sets this to False on entry and to True only when the options dialog is cancelled, so
    ''' after Create returns a caller can tell whether the user backed out.
    ''' </summary>
    Public Shared ReportCancelled As Boolean
    Public Shared FundTotals(,) As Decimal

    Private Const CellsReceived As Integer = 3
    Private Const CellsDiff As Integer = 4
    Private Const CellsTOTAL As Integer = 5
    Private Const CellsPledgeFlag As Integer = 6
    ''' <summary>
    ''' Passed to DetailReport as the transaction-type argument. Other callers pass TransTypes.Debit
    ''' or TransTypes.CreditCard there, or 0 for Transactions Detail, so -1 selects the automatic
    ''' payment listing.
    ''' </summary>
    Private Const AutoPayTrans As Integer = -1

    ''' <summary>
    ''' Create fills these from the options dialog before it calls any report routine, so a routine
    ''' called afterward sees this run's dates, label, name and output file.
    ''' </summary>
    Private Shared FirstDate As Date?
    Private Shared LastDate As Date?
    Private Shared DateLabel As String
    Private Shared DocName As String
    Private Shared ReportFilename As String
    ''' <summary>
    ''' Indexed by fund Code, with True marking a fund checked in the dialog. It is only filled when
    ''' fund selection applies and is reset to Nothing at the end of every completed run.
    ''' </summary>
    Private Shared SelectedFundsArray() As Boolean
    Private Shared FundAppears() As Boolean
    Private Shared FundsSet() As Integer
    Private Shared PledgeUnits() As Integer
    Private Shared TotalHH() As Integer
    Private Shared MemberHH() As Integer
    Private Shared OtherHH() As Integer
    Private Shared InactiveHH() As Integer
    Private Shared MemberCount() As Integer
    Private Shared PrimaryCount() As Integer
    Private Shared AmtTotal() As Decimal
    Private Shared AmtPaid() As Decimal
    Private Shared AmtHH() As Decimal
    Private Shared AmtMember() As Decimal
    Private Shared AmtRange(,) As Integer
    Private Shared Level(,) As Integer
    Private Shared MedianTotalHH() As System.Collections.ArrayList
    Private Shared MedianMemberHH() As System.Collections.ArrayList
    Private Shared OutputFileType As FileTypes
    Private Shared FundID As Integer
    ''' <summary>
    ''' Set to the number of checked funds whenever SelectedFundsArray is filled.
    ''' </summary>
    Private Shared SelectedFundsCount As Integer = 0

    Public Sub New()
        'Nothing
    End Sub

    ''' <summary>
    ''' Menu-style handler that reads the sender's Text as the document name and its Tag as the
    ''' category through late binding. No label output is made and no arguments are passed.
    ''' </summary>
    Public Overloads Shared Sub Create(sender As Object, e As EventArgs)
        Create(sender.text, sender.Tag, False, Nothing)
    End Sub

    ''' <summary>
    ''' Entry point for callers that must hand data to the report routine. In the dispatch, only the
    ''' Deposit Report and Deposit Slip cases use arguments.
    ''' </summary>
    Public Overloads Shared Sub Create(SelectedDoc As String, Category As String,
arguments() As Object)
        Create(SelectedDoc, Category, False, arguments)
    End Sub

    ''' <summary>
    ''' Same as the handler above, but with MakeLabels set. This limits the dialog to PDF and lets
    ''' the three label-capable summary reports collect label entries.
    ''' </summary>
    Public Shared Sub CreateMailingLabels(sender As Object, e As EventArgs)
        Create(sender.text, sender.Tag, True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs the whole request: configure and show the dialog, store its choices, dispatch on
    ''' SelectedDoc, report an empty result, produce any collected labels, then reset the status bar
    ''' and fund selection.
    ''' </summary>
    Private Overloads Shared Sub Create(SelectedDoc As String, Category As String, _
Optional MakeLabels As Boolean = False, Optional arguments() As Object = Nothing)

        Dim Report As Boolean
        Dim fund As objFund

        ReportCancelled = False

        ' The dispatch below reads the form's checkboxes, so it must stay inside this Using. The
        ' Return on cancel still disposes the form.
        Using OptionsForm As New FormOptions
            With OptionsForm
                .IncludeInactiveHouseholds.Visible = False
                ' Label runs keep the bare document name and allow only PDF. Report runs append "
                ' Report" and offer both PDF and CSV.
                If MakeLabels Then
                    DocName = SelectedDoc
                    .SetButtons(SelectButtons.PDF_ONLY)
                Else
                    DocName = SelectedDoc & " Report"
                    .SetButtons(SelectButtons.PDF_CSV)
                End If
                .Document = SelectedDoc
                .CreateLabels.Visible = False
                .SendEmail.Visible = False

                ' Options is set per category and, for some documents, per document. Only the
                ' value 1 leads to the fund-selection step further down. A category not listed
                ' here leaves Options at whatever the form holds.
                Select Case Category
                    Case "Giving and Payments", "Transactions"
                        .Options = 1
                        ' Transactions reports start with ActiveOnly cleared; other giving reports
                        ' keep the form's setting.
                        If Category = "Transactions" Then .ActiveOnly.Checked = False
                        Select Case SelectedDoc
                            Case GIVING_DATA
                                .SetButtons(SelectButtons.CSV_ONLY)
                            Case DEPOSITS_SUMMARY
                                .Options = 3
                            Case ACTIVE_AUTO_PAYMENTS, EXPIRED_AUTO_PAYMENTS
                                .Options = 0
                        End Select
                    Case "Membership", "RE"
                        .Options = 0
                    Case "Deposits"
                        ' Deposits documents drop the " Report" suffix, so a deposit slip's title
                        ' and filename use the plain name.
                        DocName = SelectedDoc
                        .Options = 0
                End Select
                .Text = DocName
                ' OK means PDF and Yes means CSV. Cancel marks the run cancelled and leaves before
                ' the status bar wait, dispatch and label handling.
                Select Case .ShowDialog()
                    Case DialogResult.OK
                        OutputFileType = FileTypes.PDF
                        'Create output in a PDF file
                    Case DialogResult.Yes
                        OutputFileType = FileTypes.CSV
                        'Create output in a Excel worksheet
                    Case DialogResult.Cancel
                        ReportCancelled = True
                        Return
                End Select

                StatusBarManager.MainWindowActivate()
                StatusBarManager.Wait("")
                FirstDate = .FirstDate
                LastDate = .LastDate
                DateLabel = .DateLabel

                ' Fund selection is stored only when the dialog is in Options mode 1 and its
                ' SelectedFunds box is checked; otherwise SelectedFundsArray stays Nothing.
                If .Options = 1 AndAlso .SelectedFunds.Checked Then
                    ' ReDim to Count gives slots 0 through Count. For example, with 5 funds there
                    ' are 6 slots, so a fund with Code 5 is in range.
                    ReDim SelectedFundsArray(Databases.Transactions.Funds.Count)
                    For Each fund In .FundsList.CheckedItems
                        SelectedFundsArray(fund.Code) = True
                    Next
                    SelectedFundsCount = .FundsList.CheckedItems.Count
                End If

                ' The label is only built when an end date exists. An empty label becomes "From
                ' MMM-dd-yyyy through MMM-dd-yyyy". A label the dialog already supplied just gets
                ' " through MMM-dd-yyyy" appended.
                If LastDate IsNot Nothing Then
                    If DateLabel = "" Then
                        DateLabel = "From " & Format(FirstDate, "MMM-dd-yyyy")
                    End If
                    DateLabel = DateLabel & " through " & Format(LastDate, "MMM-dd-yyyy")
                End If

                'Determine the file type and set up the ReportFilename

                Select Case OutputFileType
                    ' PDFs go to the TEMP folder and CSVs to the "Reports" folder. Both are named
                    ' from DocName plus today's date, e.g. "Pledges Summary Report" with the date
                    ' in MMM-dd-yyyy form and a .pdf or .csv extension.
                    Case FileTypes.PDF
                        ReportFilename = FileSystemInterface.DefaultFilename(Folders.TEMP, _
                        DocName & " " & Format(Now, "MMM-dd-yyyy")) & ".pdf"
                    Case FileTypes.CSV
                        ReportFilename = FileSystemInterface.DefaultFilename("Reports", _
                        DocName & " " & Format(Now, "MMM-dd-yyyy")) & ".csv"
                End Select

            End With
            ' IIf picks the status text, either "creating mailing labels" or "creating report".
            StatusBarManager.Wait("creating " & IIf(MakeLabels, "mailing labels", "report"))

            ' Report is True when the chosen routine produced output. False leads to the "No items
            ' found" message after the form is closed.
            Select Case SelectedDoc

                ' Only the Pledges Summary forwards the NoAutoPay box. The other summary reports
                ' pass False in that position.
                Case PLEDGES_SUMMARY
                    Report = SummaryReport(ReportTypes.PLEDGES,
                    OptionsForm.ActiveOnly.Checked,
                    OptionsForm.NoZeroBal.Checked,
                    OptionsForm.TaxDedOnly.Checked,
                    OptionsForm.PledgeOnly.Checked,
                    OptionsForm.MembersOnly.Checked,
                    OptionsForm.SelectedFunds.Checked,
                    OptionsForm.NoAutoPay.Checked,
                    False)
                Case UNACKNOWLEDGED_PLEDGES
                    Report = SummaryReport(ReportTypes.UNACKPLEDGES,
                                      OptionsForm.ActiveOnly.Checked,
                                      OptionsForm.NoZeroBal.Checked,
                                      OptionsForm.TaxDedOnly.Checked,
                                      OptionsForm.PledgeOnly.Checked,
                                      OptionsForm.MembersOnly.Checked,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      False)
                Case UNPAID_PLEDGES
                    Report = SummaryReport(ReportTypes.UNPAIDPLEDGES,
                                      OptionsForm.ActiveOnly.Checked,
                                      OptionsForm.NoZeroBal.Checked,
                                      OptionsForm.TaxDedOnly.Checked,
                                      OptionsForm.PledgeOnly.Checked,
                                      OptionsForm.MembersOnly.Checked,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      False)
                Case OVERPAID_PLEDGES
                    Report = SummaryReport(ReportTypes.OVERPAIDPLEDGES,
                                      OptionsForm.ActiveOnly.Checked,
                                      OptionsForm.NoZeroBal.Checked,
                                      OptionsForm.TaxDedOnly.Checked,
                                      OptionsForm.PledgeOnly.Checked,
                                      OptionsForm.MembersOnly.Checked,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      False)
                Case FEES_SUMMARY
                    Report = SummaryReport(ReportTypes.FEES,
                                      OptionsForm.ActiveOnly.Checked,
                                      OptionsForm.NoZeroBal.Checked,
                                      OptionsForm.TaxDedOnly.Checked,
                                      OptionsForm.PledgeOnly.Checked,
                                      OptionsForm.MembersOnly.Checked,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      False)
                ' From here through Non-Contributors, the NoZeroBal box is ignored and False is
                ' passed in its place.
                Case CONTRIBUTIONS_SUMMARY
                    Report = SummaryReport(ReportTypes.CONTRIBS,
                                      OptionsForm.ActiveOnly.Checked,
                                      False,
                                      OptionsForm.TaxDedOnly.Checked,
                                      OptionsForm.PledgeOnly.Checked,
                                      OptionsForm.MembersOnly.Checked,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      False)
                Case PAYMENTS_SUMMARY
                    Report = SummaryReport(ReportTypes.PAYMENTS,
                                      OptionsForm.ActiveOnly.Checked,
                                      False,
                                      OptionsForm.TaxDedOnly.Checked,
                                      OptionsForm.PledgeOnly.Checked,
                                      OptionsForm.MembersOnly.Checked,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      False)
                Case GIVING_SUMMARY
                    Report = SummaryReport(ReportTypes.GIVING,
                                      OptionsForm.ActiveOnly.Checked,
                                      False,
                                      OptionsForm.TaxDedOnly.Checked,
                                      OptionsForm.PledgeOnly.Checked,
                                      OptionsForm.MembersOnly.Checked,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      False)
                Case FUNDS_TOTALS
                    Report = SummaryReport(ReportTypes.FUNDSTOTALS,
                                      OptionsForm.ActiveOnly.Checked,
                                      False,
                                      OptionsForm.TaxDedOnly.Checked,
                                      OptionsForm.PledgeOnly.Checked,
                                      OptionsForm.MembersOnly.Checked,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      False)
                ' Only Non-Contributors, Members Below Minimum and Did Not Renew Giving forward
                ' MakeLabels to SummaryReport. For every other document, a label request just
                ' produces the report.
                Case NONCONTRIBUTORS
                    Report = SummaryReport(ReportTypes.NONCONTRIB,
                                      OptionsForm.ActiveOnly.Checked,
                                      False,
                                      OptionsForm.TaxDedOnly.Checked,
                                      OptionsForm.PledgeOnly.Checked,
                                      OptionsForm.MembersOnly.Checked,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      MakeLabels)
                ' TaxDedOnly, PledgeOnly and MembersOnly are forced to True here, whatever the
                ' dialog shows.
                Case MEMBERS_BELOW_MINIMUM
                    Report = SummaryReport(ReportTypes.BELOWMIN,
                                       OptionsForm.ActiveOnly.Checked,
                                      False,
                                      True,
                                      True,
                                      True,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      MakeLabels)
                ' TaxDedOnly and PledgeOnly are forced to True, while MembersOnly still follows
                ' the dialog.
                Case PLEDGE_EXEMPTIONS
                    Report = SummaryReport(ReportTypes.PLEDGEEXEMPT,
                                       OptionsForm.ActiveOnly.Checked,
                                       False,
                                       True,
                                       True,
                                       OptionsForm.MembersOnly.Checked,
                                       OptionsForm.SelectedFunds.Checked,
                                       False,
                                       False)
                ' ActiveOnly, NoZeroBal, TaxDedOnly and PledgeOnly are all forced to False, so
                ' only MembersOnly and SelectedFunds come from the dialog.
                Case DID_NOT_RENEW_GIVING
                    Report = SummaryReport(ReportTypes.DIDNOTRENEW,
                                      False,
                                      False,
                                      False,
                                      False,
                                      OptionsForm.MembersOnly.Checked,
                                      OptionsForm.SelectedFunds.Checked,
                                      False,
                                      MakeLabels)
                ' This routine returns no result, so Report is set to True and "No items found" is
                ' never shown for it.
                Case GIVING_RESULTS
                    GivingResultsReport()
                    Report = True
                Case GIVING_DATA
                    Report = GivingData()
                ' The four detail reports share the same filters and differ only in the last
                ' argument: 0, AutoPayTrans, TransTypes.Debit or TransTypes.CreditCard.
                Case TRANSACTIONS_DETAIL
                    Report = DetailReport(OptionsForm.ActiveOnly.Checked,
                                          OptionsForm.TaxDedOnly.Checked,
                                          OptionsForm.PledgeOnly.Checked,
                                          OptionsForm.SelectedFunds.Checked,
                                          0)
                Case AUTO_PAYMENT_TRANS_DETAIL
                    Report = DetailReport(OptionsForm.ActiveOnly.Checked,
                                          OptionsForm.TaxDedOnly.Checked,
                                          OptionsForm.PledgeOnly.Checked,
                                          OptionsForm.SelectedFunds.Checked,
                                          AutoPayTrans)
                Case BANK_DEBIT_TRANS_DETAIL
                    Report = DetailReport(OptionsForm.ActiveOnly.Checked,
                                          OptionsForm.TaxDedOnly.Checked,
                                          OptionsForm.PledgeOnly.Checked,
                                          OptionsForm.SelectedFunds.Checked,
                                          TransTypes.Debit)
                Case CREDIT_CARD_TRANS_DETAIL
                    Report = DetailReport(OptionsForm.ActiveOnly.Checked,
                                          OptionsForm.TaxDedOnly.Checked,
                                          OptionsForm.PledgeOnly.Checked,
                                          OptionsForm.SelectedFunds.Checked,
                                          TransTypes.CreditCard)
                Case DEPOSITS_SUMMARY
                    Report = DepositsSummary()
                Case ACTIVE_AUTO_PAYMENTS
                    Report = AutoPaymentsReport(True)
                Case EXPIRED_AUTO_PAYMENTS
                    Report = AutoPaymentsReport(False)
                ' Deposit documents receive the caller's arguments array. For the report, the
                ' outcome is assumed successful.
                Case DEPOSIT_REPORT
                    DepositReport(arguments)
                    Report = True
                Case DEPOSIT_SLIP
                    Report = DepositSlip(arguments)

                ' The three congregation and membership routines return nothing, so Report is
                ' forced to True for each.
                Case CONGREGATION_STATISTICS
                    CongregationStatisticsReport()
                    Report = True
                Case MEMBERSHIP_STATISTICS
                    MembershipStatisticsReport()
                    Report = True
                Case CONGREGATION_DEMOGRAPHICS
                    CongregationDemographicsReport()
                    Report = True

                Case RE_ENROLLMENT
                    Report = RE_EnrollmentReport()
                Case RE_STATISTICS
                    Report = RE_StatisticsReport()
                ' A name with no Case shows "Unable to create" and leaves Report False.
                Case Else
                    MsgBox("Unable to create", vbOKOnly, DocName)
                    Report = False
            End Select

        End Using

            ' Runs after the form is disposed, so it uses only Report and DocName.
            If Not Report Then
                'display that there were No items found

                MsgBox("No items found", vbOKOnly, DocName)
            End If

            ' Labels are made whenever entries were collected, even when Report is False. The
            ' title is "Mailing Labels--" followed by DocName.
            If MailingLabels.Count > 0 Then
                Labels.CreateDocument("Mailing Labels--" & DocName, MailingLabels)
                MailingLabels.Clear()
            End If

        ' Resetting the selection to Nothing means a later run that skips fund selection does not
        ' inherit this run's checked funds.
        StatusBarManager.Clear()
        SelectedFundsArray = Nothing

    End Sub

End Class
