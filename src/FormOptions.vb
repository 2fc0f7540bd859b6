' Dialog that collects report options: a date range, an optional set of funds, filter checkboxes
' and an output choice. The caller sets Document and Options before showing it, and Load uses them
' to shape the layout and to preset or lock filters. When the PDF/OK or CSV button is clicked,
' ActionButton runs CheckDates, which fills FirstDate, LastDate and DateLabel, then checks the
' fund selection and sets DialogResult so the caller can read the public fields. The Orig* fields
' keep the filters' enabled states so that unchecking SelectedFunds can restore them. With Option
' Compare Text, every string comparison against Document or Dates.Text ignores case.
Option Compare Text

Public Class FormOptions

	''' <summary>
	''' Report name, matched case by case in SetDefaultOptions and ActionButton; it must be set
	''' before the form loads.
	''' </summary>
	Public Document As String
	''' <summary>
	''' Layout mode read in Load: 1 shows everything and applies the per-document defaults, 3 hides
	''' the transaction options, and 0 hides the whole options panel.
	''' </summary>
	Public Options As Integer
	''' <summary>
	''' Outputs of CheckDates. Nothing means no bound on that side, and values taken from Now() keep
	''' the current time of day.
	''' </summary>
	Public FirstDate As Date?
	Public LastDate As Date?
	Public DateLabel As String

    ''' <summary>
    ''' Enabled states of the three filters captured in Load, which SelectedFunds_CheckedChanged
    ''' restores when the fund selection is turned off.
    ''' </summary>
    Dim OrigActiveOnly, OrigTaxDedOnly, OrigPledgeOnly As Boolean
    ''' <summary>
    ''' Default texts for the range fields: the configured earliest date as MM/dd/yyyy, and the word
    ''' "Today", which CheckDates reads as now.
    ''' </summary>
    Dim InitialFirstDate, InitialLastDate As String

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ActiveOnly.Checked = True
    End Sub

    ''' <summary>
    ''' Builds the dialog with a caption and a button layout in one step.
    ''' </summary>
    Public Sub New(ByVal title As String, ByVal buttons As SelectButtons)
        Me.New()
        Me.Text = title
        Me.SetButtons(buttons)
    End Sub

	''' <summary>
	''' OK relabels the main button and hides CSV. PDF_ONLY hides CSV. CSV_ONLY hides the main
	''' button and moves CSV into its place. Any other value leaves both buttons as they are.
	''' </summary>
	Public Sub SetButtons(ByVal buttons As SelectButtons)
		Select Case buttons
            Case SelectButtons.OK
                ButtonPDF_OK.Text = "OK"
                ButtonCSV.Visible = False
            Case SelectButtons.PDF_ONLY
                ButtonCSV.Visible = False
            Case SelectButtons.CSV_ONLY
                ButtonPDF_OK.Visible = False
                ButtonCSV.Left = ButtonPDF_OK.Left
		End Select
	End Sub

    Private Sub FormOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Users for whom UserAccess(UserAccessTypes.ADMIN) is false never see the email option.
        If Not Database_MANAGER.UserAccess(UserAccessTypes.ADMIN) Then SendEmail.Visible = False
        ' IncludeBCC stays hidden until SendEmail_Click shows it.
        IncludeBCC.Visible = False

        InitialFirstDate = Format(Databases.Settings.Financial.DefaultEarliestDate, "MM/dd/yyyy")
        InitialLastDate = "Today"

        ' These states are captured before the CheckedChanged call below, which could disable the
        ' filters if SelectedFunds were already checked.
        OrigActiveOnly = ActiveOnly.Enabled
        OrigTaxDedOnly = TaxDedOnly.Enabled
        OrigPledgeOnly = PledgeOnly.Enabled

		' Called by hand so FundsList's enabled state matches the checkbox before any user action.
		SelectedFunds_CheckedChanged(Nothing, Nothing)

        Dim CurrentHeight As Integer = Me.ClientSize.Height

        Select Case Options
            Case 1
            Case 3
                TransactionOptions.Hide()
                OptionsPanel.Height = DatesPanel.Top + DatesPanel.Height
                ButtonsPanel.Top = TransactionOptions.Top
                Me.ClientSize = New Size(Me.ClientSize.Width, ButtonsPanel.Top + ButtonsPanel.Height)
            Case 0
                OptionsPanel.Visible = False
                ButtonsPanel.Top = 0
                Me.ClientSize = New Size(Me.ClientSize.Width, ButtonsPanel.Height)
        End Select

        ' Keeps the form vertically centred after shrinking: if the client height drops from 400
        ' to 100, Top moves down by 150.
        Me.Top += (CurrentHeight - Me.ClientSize.Height) / 2

        If DatesPanel.Visible Then
            With Dates.Items
                .Add("All dates from " & InitialFirstDate)
                .Add("All dates")
                .Add("Today")
                .Add("This week to date")
                .Add("This month to date")
                .Add("This year to date")
                .Add("This fiscal year to date")
                .Add("This week")
                .Add("This month")
                .Add("This year")
                .Add("This fiscal year")
                .Add("Last week")
                .Add("Last month")
                .Add("Last year")
                .Add("Last fiscal year")
                .Add("Date range...")
            End With
            ' Index 0 is the "All dates from ..." entry, which CheckDates handles in its Case
            ' Else.
            Dates.SelectedIndex = 0
        End If

        If TransactionOptions.Visible Then
            With FundsList
                Dim fund As objFund
                ' Only active funds are listed, but SelectedFunds is enabled whenever the Funds
                ' collection has any entry at all.
                For Each fund In Databases.Transactions.Funds
                    If fund.IsActive Then
                        .Items.Add(fund)
                    End If
                Next
                .SelectedIndex = -1
            End With
            SelectedFunds.Enabled = Databases.Transactions.Funds.Count > 0
        End If

        SetDefaultOptions()
        ' SetDefaultOptions may have disabled TaxDedOnly for this document, so its state is
        ' recaptured for later restores. When SelectedFunds is checked, the handler has already
        ' forced it to False, so that value is not stored.
        If Not SelectedFunds.Checked Then OrigTaxDedOnly = TaxDedOnly.Enabled
    End Sub

	Private Sub PDF_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPDF_OK.Click
		ActionButton(Windows.Forms.DialogResult.OK)
	End Sub

	Private Sub CSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCSV.Click
		ActionButton(Windows.Forms.DialogResult.Yes)
	End Sub

	''' <summary>
	''' OK comes from the PDF/OK button and Yes from CSV. The form only closes once the dates and
	''' the fund selection pass. Otherwise it stays open after a message.
	''' </summary>
	Private Sub ActionButton(ByVal ReturnResult As System.Windows.Forms.DialogResult)
        If Not CheckDates() Then Exit Sub
		If SelectedFunds.Checked Then
            ' "Did Not Renew Giving (Non-Exempt)" needs at least two funds, every other document
            ' needs at least one, and "Giving Data" allows at most 100.
            If Document = "Did Not Renew Giving (Non-Exempt)" And FundsList.CheckedItems.Count < 2 Then
                MsgBox("Please select at least two funds to compare", , Me.Text)
                Exit Sub
            ElseIf FundsList.CheckedItems.Count = 0 Then
                MsgBox("Please select one or more funds", , Me.Text)
                Exit Sub
            ElseIf Document = "Giving Data" And FundsList.CheckedItems.Count > 100 Then
                MsgBox("Please select no more than " & 100 & " funds", , Me.Text)
                Exit Sub
            End If
		End If
        DialogResult = ReturnResult
	End Sub

    ''' <summary>
    ''' The outputs are cleared on each call, so a run with an earlier choice leaves nothing behind.
    ''' It returns False only for a bad "Date range..." entry. When DatesPanel is hidden, all bounds
    ''' stay Nothing.
    ''' </summary>
    Private Function CheckDates() As Boolean
        FirstDate = Nothing
        LastDate = Nothing
        DateLabel = ""

        CheckDates = True

        If DatesPanel.Visible Then
            Select Case Dates.Text
                Case "All dates"
                    LastDate = Nothing
                Case "All dates to date"
                    DateLabel = "All dates"
                    LastDate = Now()
                Case "Today"
                    FirstDate = Now()
                    LastDate = Now()
                Case "This week"
                    ' Weekday uses Sunday as day 1, so on a Wednesday (4) this goes back 3 days to
                    ' Sunday, and LastDate is the following Saturday.
                    FirstDate = Now.AddDays(-Weekday(Now) + 1)
                    LastDate = FirstDate.Value.AddDays(6)
                Case "This week to date"
                    FirstDate = Now.AddDays(-Weekday(Now) + 1)
                    LastDate = Now()
                Case "Last week"
                    ' Runs from the Sunday one week before this week's Sunday to the Saturday just
                    ' before this week's Sunday.
                    FirstDate = Now.AddDays(-Weekday(Now) + 1 - 7)
                    LastDate = Now.AddDays(-Weekday(Now))
                Case "This month"
                    FirstDate = DateSerial(Year(Now()), Month(Now()), 1)
                    LastDate = FirstDate.Value.AddMonths(1).AddDays(-1)
                Case "This month to date"
                    FirstDate = DateSerial(Year(Now()), Month(Now()), 1)
                    LastDate = Now()
                Case "Last month"
                    ' In January the month argument is 0, which DateSerial rolls back to December
                    ' of the previous year.
                    FirstDate = DateSerial(Year(Now()), Month(Now()) - 1, 1)
                    LastDate = FirstDate.Value.AddMonths(1).AddDays(-1)
                Case "This year"
                    FirstDate = DateSerial(Year(Now()), 1, 1)
                    LastDate = FirstDate.Value.AddYears(1).AddDays(-1)
                Case "This year to date"
                    FirstDate = DateSerial(Year(Now()), 1, 1)
                    LastDate = Now()
                Case "Last year"
                    FirstDate = DateSerial(Year(Now()) - 1, 1, 1)
                    LastDate = FirstDate.Value.AddYears(1).AddDays(-1)
                Case "This fiscal year"
                    With Databases.Settings.Financial
                        ' If the current month comes before the fiscal start month, the fiscal
                        ' year began last calendar year. For example, in March with a start month
                        ' of 7 it runs from July 1 last year to June 30 this year.
                        If Month(Now()) < .FirstMonthOfFiscalYear Then
                            FirstDate = DateSerial(Year(Now()) - 1, .FirstMonthOfFiscalYear, 1)
                        Else
                            FirstDate = DateSerial(Year(Now()), .FirstMonthOfFiscalYear, 1)
                        End If
                    End With
                    LastDate = FirstDate.Value.AddYears(1).AddDays(-1)
                Case "This fiscal year to date"
                    With Databases.Settings.Financial
                        If Month(Now()) < .FirstMonthOfFiscalYear Then
                            FirstDate = DateSerial(Year(Now()) - 1, .FirstMonthOfFiscalYear, 1)
                        Else
                            FirstDate = DateSerial(Year(Now()), .FirstMonthOfFiscalYear, 1)
                        End If
                    End With
                    LastDate = Now()
                Case "Last fiscal year"
                    With Databases.Settings.Financial
                        If Month(Now()) < .FirstMonthOfFiscalYear Then
                            ' This is the same rule as "This fiscal year", moved one year earlier.
                            FirstDate = DateSerial(Year(Now()) - 2, .FirstMonthOfFiscalYear, 1)
                        Else
                            FirstDate = DateSerial(Year(Now()) - 1, .FirstMonthOfFiscalYear, 1)
                        End If
                        LastDate = FirstDate.Value.AddYears(1).AddDays(-1)
                    End With
                Case "Date range..."
                    ' The text "Earliest date" means no lower bound. Otherwise the field must pass
                    ' ValidateInput.IsDate or the check fails at once.
                    If FirstDateField.Text = "Earliest date" Then
                        DateLabel = "All dates"
                    ElseIf ValidateInput.IsDate(FirstDateField, False, False, False) Then
                        FirstDate = DateValue(FirstDateField.Text())
                    Else
                        CheckDates = False
                        Exit Function
                    End If
                    If LastDateField.Text = "Today" Then
                        LastDate = Now()
                    ElseIf ValidateInput.IsDate(LastDateField, False, False, False) Then
                        LastDate = DateValue(LastDateField.Text)
                    Else
                        CheckDates = False
                        Exit Function
                    End If
                    ' The comparison uses dates only, so a same-day range passes even though
                    ' "Today" carries the current time.
                    If FirstDate.HasValue AndAlso LastDate.Value.Date < FirstDate.Value.Date Then
                        MsgBox("Please check your date range", , My.Resources.DatabaseName)
                        CheckDates = False
                    End If
                ' This branch handles the default "All dates from ..." entry and any other text
                ' that matches no case. It uses the configured earliest date with no upper bound.
                Case Else
                    FirstDate = DateValue(InitialFirstDate)
                    LastDate = Nothing
                    DateLabel = "All dates from " & Format(FirstDate, "MMM-dd-yyyy")
            End Select
        End If
    End Function

    ''' <summary>
    ''' Applies only when Options = 1. NoZeroBal and NoAutoPay are first hidden and unchecked, then
    ''' the per-document cases preset filters. AutoCheck = False locks a checkbox in its preset
    ''' state while leaving it enabled. Setting SelectedFunds.Checked fires
    ''' SelectedFunds_CheckedChanged, which disables ActiveOnly, TaxDedOnly and PledgeOnly.
    ''' </summary>
    Private Sub SetDefaultOptions()
        If Options = 1 Then
            MembersOnly.Enabled = True
            With NoZeroBal
                .Checked = False
                .Visible = False
            End With
            With NoAutoPay
                .Checked = False
                .Visible = False
            End With
            Select Case Document
                Case "Pledge"
                    With PledgeOnly
                        .Checked = True
                        .AutoCheck = False
                    End With
                    TaxDedOnly.Enabled = False
                    With NoZeroBal
                        .Visible = True
                        .Checked = True
                    End With
                    NoAutoPay.Visible = True
                Case "Pledge Acknowledgement", "Overpaid Pledges", "Unacknowledged Pledges", "Pledge Exemptions"
                    With PledgeOnly
                        .Checked = True
                        .AutoCheck = False
                    End With
                    TaxDedOnly.Enabled = False
                Case "Pledges Summary"
                    With PledgeOnly
                        .Checked = True
                        .AutoCheck = False
                    End With
                    TaxDedOnly.Enabled = False
                    NoZeroBal.Visible = True
                    NoAutoPay.Visible = True
                Case "Contributions", "Contributions Summary"
                    With TaxDedOnly
                        .Checked = True
                        .AutoCheck = False
                    End With
                Case "Fee"
                    With PledgeOnly
                        ' Relabels the pledge filter for fee reports by swapping "Pledge" for
                        ' "Fee" in its caption.
                        .Text = Replace(.Text, "Pledge", "Fee")
                        .Checked = True
                        .AutoCheck = False
                    End With
                    TaxDedOnly.Enabled = False
                    With NoZeroBal
                        .Visible = True
                        .Checked = True
                    End With
                Case "Fees Summary"
                    With PledgeOnly
                        .Text = Replace(.Text, "Pledge", "Fee")
                        .Checked = True
                        .AutoCheck = False
                    End With
                    TaxDedOnly.Enabled = False
                    NoZeroBal.Visible = True
                Case "Payments", "Payments Summary"
                    With PledgeOnly
                        .Text = Replace(.Text, "Pledge", "Fee")
                    End With
                    TaxDedOnly.Enabled = False
                Case "Giving Summary"
                    TaxDedOnly.Checked = True
                Case "Giving Campaign Results"
                    MembersOnly.Enabled = False
                    With SelectedFunds
                        .Checked = True
                        .AutoCheck = False
                    End With
                Case "Did Not Renew Giving (Non-Exempt)"
                    With SelectedFunds
                        .Checked = True
                        .AutoCheck = False
                    End With
                Case "Members Below Minimum (Non-Exempt)"
                    With MembersOnly
                        .Checked = True
                        .AutoCheck = False
                    End With
                    With PledgeOnly
                        .Checked = True
                        .AutoCheck = False
                    End With
                    TaxDedOnly.Enabled = False
                Case "Giving Data"
                    MembersOnly.Visible = False
                    ActiveOnly.Visible = False
                    TaxDedOnly.Visible = False
                    PledgeOnly.Visible = False
                    With SelectedFunds
                        .Checked = True
                        .AutoCheck = False
                    End With
            End Select
        End If
    End Sub

    Private Sub Dates_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Dates.TextChanged
        ' The range fields are enabled only for "Date range...". Leaving that choice clears them,
        ' so choosing it again refills the defaults, and focus moves to the first field.
        If Dates.Text = "Date range..." Then
            With FirstDateField
                .Enabled = True
                If .TextLength = 0 Then
                    .Text = InitialFirstDate
                End If
                .Select()
            End With
            With LastDateField
                .Enabled = True
                If .TextLength = 0 Then
                    .Text = InitialLastDate
                End If
            End With
        Else
            With FirstDateField
                .Text = ""
                .Enabled = False
            End With
            With LastDateField
                .Text = ""
                .Enabled = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' FundsList's enabled state follows the checkbox. While funds are selected, the three filters
    ''' are disabled, and unchecking restores the states saved in the Orig* fields.
    ''' </summary>
    Private Sub SelectedFunds_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedFunds.CheckedChanged
        With FundsList
            If .Enabled <> SelectedFunds.Checked Then
                .Enabled = SelectedFunds.Checked
            End If
        End With

        If SelectedFunds.Checked Then
            ActiveOnly.Enabled = False
            TaxDedOnly.Enabled = False
            PledgeOnly.Enabled = False
            FundsList.Select()
        Else
            ActiveOnly.Enabled = OrigActiveOnly
            PledgeOnly.Enabled = OrigPledgeOnly
            TaxDedOnly.Enabled = OrigTaxDedOnly
        End If
    End Sub

	Private Sub CreateLabels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateLabels.Click
	End Sub

    ''' <summary>
    ''' Email mode disables CreateLabels, shows IncludeBCC reset to unchecked, and renames the main
    ''' button to "Send". Unchecking it switches the main button back to "PDF".
    ''' </summary>
    Private Sub SendEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendEmail.Click
        CreateLabels.Enabled = Not SendEmail.Checked
        With IncludeBCC
            .Checked = False
            .Visible = SendEmail.Checked
        End With
        ButtonPDF_OK.Text = IIf(SendEmail.Checked(), "Send", "PDF")
    End Sub

End Class
