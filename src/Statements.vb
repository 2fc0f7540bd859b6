' Builds PDF statements of pledges, contributions, fees or payments for one donor or for every
' household and its individuals. Each statement is then emailed, printed, displayed or saved, and
' mailing labels can be made for paper copies. Create gathers the options, builds the shared
' header, footer and recipient list, and calls GivePay_Statement once per recipient. That function
' sorts the recipient's transactions by fund, writes one table per qualifying fund, and calls
' SetStmtDoc to start each recipient's section. The date range, selected-fund flags and short
' congregation name sit in shared fields that Create sets before GivePay_Statement reads them.
' Option Compare Text makes the statement-name Select Case and the email Like check
' case-insensitive.
Option Compare Text

Imports iTextSharp.text.pdf
Imports Collection = Microsoft.VisualBasic.Collection

Public Class Statements

    ''' <summary>
    ''' These public names double as the caption text that a menu item passes through Create(sender,
    ''' e), and each one maps to one StatementTypes member in Create.
    ''' </summary>
    Public Const PLEDGE As String = "Pledge"
    Public Const PLEDGEACK As String = "Pledge Acknowledgement"
    Public Const CONTRIBUTIONS As String = "Contributions"
    Public Const FEE As String = "Fee"
    Public Const PAYMENTS As String = "Payments"

    ''' <summary>
    ''' Values run from 1 to 5, and the code compares only by member, never by numeric order.
    ''' </summary>
    Private Enum StatementTypes
        PLEDGEACK = 1
        PLEDGE
        CONTRIBUTIONS
        FEE
        PAYMENTS
    End Enum

    ''' <summary>
    ''' Sets what happens to a statement that is not emailed. The bulk choice list maps its rows 0
    ''' to 3 to PRINT, DISPLAY, SAVE and IGNORE, while a single-record run always uses DISPLAY.
    ''' </summary>
    Private Enum NoEmailStatementOptions
        IGNORE
        PRINT
        DISPLAY
        SAVE
    End Enum

    ''' <summary>
    ''' The statement date range is copied from the options form in Create. GivePay_Statement reads
    ''' it both to fetch transactions and to filter them by date.
    ''' </summary>
    Private Shared FirstDate As Date?
    Private Shared LastDate As Date?

    ''' <summary>
    ''' Indexed by fund code and True for each fund ticked in the options list. It is filled only
    ''' when the selected-funds option is on, and it is set back to Nothing at the end of Create.
    ''' </summary>
    Private Shared SelectedFundsArray() As Boolean

    ''' <summary>
    ''' Column indexes into the per-fund arrays built in GivePay_Statement. Pledge and paid index
    ''' both the transaction lists and the amount totals; the third column of the totals counts
    ''' pledges still to be acknowledged.
    ''' </summary>
    Private Const cPLEDGE As Integer = 0
    Private Const cPAID As Integer = 1
    Private Const cNOPLEDGEACK As Integer = 2

    ''' <summary>
    ''' Holds the short name if one is set, otherwise the full name. Create sets it, and the email
    ''' text and statement paragraphs use it.
    ''' </summary>
    Private Shared CongregationShortName As String

    ''' <summary>
    ''' Files queued for deletion after every recipient is handled; a file that is not added here
    ''' stays on disk.
    ''' </summary>
    Private Shared TempFiles As New Collection

    ''' <summary>
    ''' Menu handler that uses the clicked item's text as the statement name, so that text must
    ''' equal one of the public constants, ignoring case, for a statement kind to be chosen.
    ''' </summary>
    Public Shared Sub Create(sender As Object, e As EventArgs)
        Create(sender.text)
    End Sub

    ''' <summary>
    ''' Runs the whole statement job. With ThisDonor given, only that record is processed and the
    ''' result is shown on screen. Without it, every household and individual gets a statement,
    ''' optionally limited to members and optionally including inactive records.
    ''' </summary>
    Public Shared Sub Create(StatementName As String, Optional ThisDonor As objDonorEntity = Nothing)
        Dim StmtType As StatementTypes

        Dim AnySuccess As Boolean = False
        Dim Success As Boolean = False
        Dim CreateMailingLabels As Boolean = False
        Dim SendEmailVersion As Boolean = False
        Dim NoEmailStmtOption As NoEmailStatementOptions = NoEmailStatementOptions.IGNORE
        Dim MailingLabels As New ArrayList
        Dim StatementHoF As String = ""
        Dim StatementHeader As String
        Dim StatementFooter As String
        Dim StmtDateLabel As String = ""
        Dim IncludeBCC As Boolean = False
        Dim BaseRecordOnly As Boolean

        BaseRecordOnly = (Not IsNothing(ThisDonor))

        Dim FormTitle As String = StatementName & " Statement"

        Select Case StatementName
            Case PLEDGEACK
                StmtType = StatementTypes.PLEDGEACK
                ' The acknowledgement keeps its own name as the title instead of having "
                ' Statement" appended.
                FormTitle = PLEDGEACK
            Case PLEDGE : StmtType = StatementTypes.PLEDGE
            Case CONTRIBUTIONS : StmtType = StatementTypes.CONTRIBUTIONS
            Case FEE : StmtType = StatementTypes.FEE
            Case PAYMENTS : StmtType = StatementTypes.PAYMENTS
        End Select

        Using OptionsForm As New FormOptions("Options - " & FormTitle, SelectButtons.PDF_ONLY)
            With OptionsForm
                .Document = StatementName
                If BaseRecordOnly Then
                    .IncludeInactiveHouseholds.Visible = False
                    .CreateLabels.Visible = False
                    .MembersOnly.Visible = False
                    ' Email is offered only if the donor can receive it. An individual's paper
                    ' preference is taken from its household record, which is looked up by
                    ' RecordID.
                    If ThisDonor.IsBaseRecord Then
                        .SendEmail.Enabled = Settings.EmailEnabled AndAlso
                                             Not ThisDonor.SendPaperStatements AndAlso
                                             ThisDonor.HasPrimaryEmailAddress
                        ' Suppressing zero balances is offered only when the single record is a
                        ' household.
                        .NoZeroBal.Enabled = ThisDonor.IsHousehold
                    Else
                        .SendEmail.Enabled = Settings.EmailEnabled AndAlso
                                             Not Households.Record(ThisDonor.RecordID).SendPaperStatements AndAlso
                                             ThisDonor.HasPrimaryEmailAddress
                    End If
                Else
                    .SendEmail.Enabled = Settings.EmailEnabled
                End If
                ' Read back after the dialog; selected funds are collected only if the value is
                ' still 1.
                .Options = 1
                Select Case .ShowDialog()
                    ' Cancel leaves the job before any shared field is changed.
                    Case DialogResult.Cancel : Exit Sub
                End Select

                Dim AckAll As Boolean = False
                ' Only bulk acknowledgement runs offer to re-acknowledge everything. A
                ' single-record run always counts every pledge as needing acknowledgement (see
                ' GivePay_Statement).
                If Not BaseRecordOnly AndAlso StmtType = StatementTypes.PLEDGEACK Then
                    AckAll = (MsgBox("Do you want to acknowledge ALL pledges?" & vbLf &
                                     "(NO = only unacknowledged pledges)", MsgBoxStyle.YesNo, FormTitle) = MsgBoxResult.Yes)
                End If

                StatusBarManager.MainWindowActivate()
                StatusBarManager.Wait("")
                ' Copied to shared fields because GivePay_Statement reads them directly rather
                ' than taking them as arguments.
                FirstDate = .FirstDate
                LastDate = .LastDate
                StmtDateLabel = .DateLabel
                If .Options = 1 Then
                    If .SelectedFunds.Checked Then
                        ' The upper bound equals the fund count, so codes 0 through Count are
                        ' valid indexes; unticked funds stay False.
                        ReDim SelectedFundsArray(Transactions.Funds.Count)
                        For Each Fund As objFund In .FundsList.CheckedItems
                            SelectedFundsArray(Fund.Code) = True
                        Next
                    End If
                End If
                CreateMailingLabels = .CreateLabels.Checked
                SendEmailVersion = .SendEmail.Checked
                IncludeBCC = .IncludeBCC.Checked
                ' Builds the range label when an end date exists. With no label from the form it
                ' reads "From MMM-dd-yyyy through MMM-dd-yyyy"; a label from the form gets only
                ' the "through" part appended.
                If LastDate.HasValue Then
                    If StmtDateLabel = "" Then StmtDateLabel = "From " & Format(FirstDate, "MMM-dd-yyyy")
                    StmtDateLabel &= " through " & Format(LastDate, "MMM-dd-yyyy")
                End If

                With Settings.Congregation
                    CongregationShortName = IIf(IsNotBlank(.ShortName), .ShortName, .Name)
                End With

                If SendEmailVersion Then
                    If BaseRecordOnly Then
                        NoEmailStmtOption = NoEmailStatementOptions.DISPLAY
                    Else
                        ' A bulk email run asks what to do with each statement that cannot be
                        ' emailed. "Ignore" is pre-checked, so accepting the default drops those
                        ' statements.
                        Using SelectForm As New FormSelectList(FormTitle, "Select handling of statement if not sent via email", SelectButtons.OK, "")
                            With SelectForm
                                With .SelectList
                                    With .Items
                                        .Add("Print statement")
                                        .Add("Display statement with option to print or save")
                                        .Add("Save statement as PDF file")
                                        .Add("Ignore statement")
                                    End With
                                    .SetItemChecked(3, True)
                                End With
                                .ShowDialog()
                                ' List rows map by position: 0 prints, 1 displays, 2 saves, and
                                ' anything else ignores.
                                Select Case .SelectList.CheckedIndices(0)
                                    Case 0 : NoEmailStmtOption = NoEmailStatementOptions.PRINT
                                    Case 1 : NoEmailStmtOption = NoEmailStatementOptions.DISPLAY
                                    Case 2 : NoEmailStmtOption = NoEmailStatementOptions.SAVE
                                    Case Else : NoEmailStmtOption = NoEmailStatementOptions.IGNORE
                                End Select
                            End With
                        End Using
                    End If

                    ' The edited note becomes the email body sent with every statement in this
                    ' run.
                    Using NoteForm As New formNote
                        With NoteForm
                            .Text = "Email note to accompany statement"
                            Dim msg_header As String = ""
                            Select Case StmtType
                                Case StatementTypes.PLEDGEACK, StatementTypes.PLEDGE, StatementTypes.CONTRIBUTIONS
                                    msg_header = "Thank you for supporting " & CongregationShortName & vbNewLine
                            End Select
                            .Note.Text = msg_header &
                                         "Attached is your " & FormTitle & vbNewLine &
                                         "You can view this document using Adobe Reader (http://get.adobe.com/reader)" & vbNewLine & vbNewLine &
                                         "For questions or to receive a paper copy via mail," & vbNewLine &
                                         "please contact " & Settings.Congregation.ContactPerson & " at " & Settings.Congregation.PhoneNumber
                            .ShowDialog()
                            StatementHoF = .Note.Text & vbNewLine
                        End With
                    End Using
                End If

                StatusBarManager.Wait("creating statement(s)")
                With Settings.Congregation
                    ' Header lines are joined with line feeds in this order: name, address, phone,
                    ' tax ID for giving statements, a blank line, the title, and the date label.
                    StatementHeader = .Name & vbLf & .Address & vbLf & .PhoneNumber & vbLf
                    StatementFooter = "For questions regarding this statement, contact " & .ContactPerson & " at " & .PhoneNumber & "."
                    Select Case StmtType
                        Case StatementTypes.PLEDGEACK, StatementTypes.PLEDGE, StatementTypes.CONTRIBUTIONS
                            If IsNotBlank(.TaxIDNumber) Then StatementHeader &= "Tax ID " & .TaxIDNumber & vbLf
                            ' Giving statements put the tax-reporting lines ahead of the contact
                            ' line in the footer, separated by carriage returns.
                            StatementFooter = "Please retain this statement for income tax reporting." & vbCr &
                                              "No goods or services were provided in exchange for contributions received." & vbCr &
                                              StatementFooter
                    End Select
                    StatementHeader &= vbLf & FormTitle & vbLf & StmtDateLabel
                End With

                ' Recipients are added household first, each followed by its individuals, so
                ' statements come out grouped by household.
                Dim Recipients As New Collection

                If BaseRecordOnly Then
                    Recipients.Add(ThisDonor)
                    CreateMailingLabels = False
                Else
                    For Each Donor As objHousehold In Households.Records
                        ' Without the members-only box every record is added; with it, only member
                        ' households and member individuals are added.
                        If Not .MembersOnly.Checked Or Donor.IsMemberHousehold Then Recipients.Add(Donor)
                        For Each Congregant As objIndividual In Donor.Congregants
                            If Not .MembersOnly.Checked Or Congregant.IsMember Then Recipients.Add(Congregant)
                        Next
                    Next

                    ' Inactive households and their individuals, and then deleted individuals, are
                    ' added only when requested.
                    If .IncludeInactiveHouseholds.Checked Then
                        For Each Donor As objHousehold In Households.InactiveRecords
                            If Not .MembersOnly.Checked Or Donor.IsMemberHousehold Then Recipients.Add(Donor)
                            For Each Congregant As objIndividual In Donor.Congregants
                                If Not .MembersOnly.Checked Or Congregant.IsMember Then Recipients.Add(Congregant)
                            Next
                        Next
                        For Each Congregant As objIndividual In Households.DeletedIndividuals
                            If Not .MembersOnly.Checked Or Congregant.IsMember Then Recipients.Add(Congregant)
                        Next
                    End If
                End If

                ' The name is the title, a space, today's date as MMM-dd-yyyy, and .pdf. Without
                ' email, every recipient's statement goes into this one temporary file.
                Dim StatementPath As String = FormTitle & " " & Format(Now, "MMM-dd-yyyy") & ".pdf"
                Dim FileName As String = DefaultFilename(Folders.TEMP, StatementPath)
                Dim PdfStmtDoc As objPdfDocument = Nothing
                ' Placeholder only. GivePay_Statement reallocates it by reference for each
                ' recipient with transactions, and its pledge column is read back below for
                ' acknowledgement.
                Dim FundTransArray(,) As Collection = New Collection(0, 0) {}
                StatusBarManager.Maximum = Recipients.Count
                For Each ThisRecord As objDonorEntity In Recipients
                    ' GivePay_Statement sets this by reference only when it writes something for
                    ' this recipient.
                    Dim StatementWritten As Boolean = False
                    If SendEmailVersion Then
                        ' For email, each recipient gets a separate file in the Statements folder,
                        ' prefixed with the recipient's file name and made unique.
                        FileName = UniqueFilename(DefaultFilename("Statements", ThisRecord.NameForFile & "_" & StatementPath))
                    End If
                    'FileName does not change if SendEmailVersion = False
                    PdfStmtDoc = GivePay_Statement(PdfStmtDoc,
                                                   StmtType,
                                                   FileName,
                                                   StatementHeader,
                                                   StatementFooter,
                                                   BaseRecordOnly,
                                                   ThisRecord,
                                                   .ActiveOnly.Checked,
                                                   .TaxDedOnly.Checked,
                                                   .PledgeOnly.Checked,
                                                   .NoZeroBal.Checked,
                                                   .NoAutoPay.Checked,
                                                   .SelectedFunds.Checked,
                                                   FundTransArray,
                                                   AckAll,
                                                   StatementWritten)
                    If StatementWritten Then
                        Success = True
                        If SendEmailVersion Then
                            ' The recipient's PDF is closed before it is attached. Setting it to
                            ' Nothing makes the next GivePay_Statement call start a fresh
                            ' document.
                            PdfStmtDoc.Close()
                            PdfStmtDoc = Nothing
                            Dim UsePaper As Boolean = False
                            ' In bulk runs, inactive records and records preferring paper get an
                            ' empty address list, which sends them to the fallback option; an
                            ' individual's preference comes from its household. In a single-record
                            ' run, paper preference applies only through whether the email box
                            ' could be ticked.
                            If Not BaseRecordOnly Then
                                If ThisRecord.IsBaseRecord Then
                                    UsePaper = Not ThisRecord.IsActive Or
                                               ThisRecord.SendPaperStatements
                                Else
                                    UsePaper = Not ThisRecord.IsActive Or
                                               Households.Record(ThisRecord.RecordID).SendPaperStatements
                                End If
                            End If
                            Dim ToList As Collection = IIf(UsePaper,
                                                           New Collection,
                                                           ThisRecord.PrimaryEmailAddressList)
                            Dim HasValidEmailAddress As Boolean = (ToList.Count > 0)
                            For Each EmailAddress As String In ToList
                                If Not Trim(EmailAddress) Like "?*@?*.?*" Then HasValidEmailAddress = False
                            Next

                            ' Reset for each recipient. It is set only when email turns out to be
                            ' disabled, which ends the loop after this recipient.
                            FatalEmailError = False
                            Dim EmailSuccess As Boolean = False
                            Dim DoSaveFile As Boolean = True
                            If HasValidEmailAddress Then
                                If Not Settings.EmailEnabled Then
                                    MsgBox("Email not enabled.  Cannot send email.",, "Email")
                                    FatalEmailError = True
                                    Success = False
                                    GoTo ExitSubBeforeDeleteTempFile
                                Else
                                    ' The status text shows the first address; Collection indexes
                                    ' start at 1.
                                    StatusBarManager.Wait("sending email to " & ToList(1) & "...")
                                    With Settings
                                        ' The current user's address is blind-copied when the BCC
                                        ' box was ticked.
                                        EmailSuccess = SendMessage(.CurrentDatabaseUser.EmailSettings,
                                                                   ToList,
                                                                   FormTitle & " from " & .Congregation.Name,
                                                                   StatementHoF,
                                                                   FileName,
                                                                   IIf(IncludeBCC, .CurrentDatabaseUser.EmailAddress, ""), False)
                                    End With
                                End If
                            End If
                            ' Runs when sending failed or was never tried. DoSaveFile decides
                            ' whether the file is queued for deletion: ignored, printed or emailed
                            ' files are deleted, while displayed, saved or failed-to-print files
                            ' are kept.
                            If Not EmailSuccess Then
                                Select Case NoEmailStmtOption
                                    ' Ignoring also clears Success, so the record gets no label
                                    ' and its pledges are not acknowledged.
                                    Case NoEmailStatementOptions.IGNORE
                                        Success = False
                                        GoTo ExitSubBeforeDeleteTempFile
                                    Case NoEmailStatementOptions.PRINT
                                        Try
                                            PDFViewer.Print(FileName)
                                            GoTo ExitSubBeforeDeleteTempFile
                                        Catch ex As Exception
                                            Log(ex, "Statements.Create:PRINT")
                                            MsgBox(ex.Message,, "Print Error")
                                            ' The file is kept when printing fails, so the
                                            ' statement is not lost.
                                            DoSaveFile = False
                                        End Try
                                    Case NoEmailStatementOptions.DISPLAY
                                        PDFViewer.Show(FormTitle, FileName, True)
                                        DoSaveFile = False
                                        GoTo ExitSubBeforeDeleteTempFile
                                    Case NoEmailStatementOptions.SAVE
                                        DoSaveFile = False
                                    Case Else
                                        GoTo ExitSubBeforeDeleteTempFile
                                End Select
                            End If
' Common exit for one emailed-mode recipient. It queues the file, stops the whole run on a fatal
' email error, and gives a mailing label to each bulk record whose statement was handled on paper.
ExitSubBeforeDeleteTempFile:
                            If DoSaveFile Then TempFiles.Add(FileName)
                            If FatalEmailError Then GoTo ExitSub1
                            If Not BaseRecordOnly Then
                                If Not EmailSuccess AndAlso Success Then
                                    MailingLabels.Add(MailingLabel(ThisRecord))
                                End If
                            End If
                        Else
                            ' Without email, labels are made for each written statement only if
                            ' the labels box was ticked; in email mode they are made regardless of
                            ' that box.
                            If CreateMailingLabels Then MailingLabels.Add(MailingLabel(ThisRecord))
                        End If

                        AnySuccess = AnySuccess Or Success

                        ' Pledges are marked acknowledged only for statements that still count as
                        ' successful, and in a single-record run the user confirms first.
                        If Success AndAlso
                                StmtType = StatementTypes.PLEDGEACK Then

                            Dim OK_to_Ack As Boolean = True
                            If BaseRecordOnly Then
                                If MsgBox("Mark pledge(s) as acknowleged?", MsgBoxStyle.YesNo, FormTitle) = MsgBoxResult.No Then OK_to_Ack = False
                            End If

                            If OK_to_Ack Then
                                ' The pledge column holds only pledges of funds that were printed,
                                ' because GivePay_Statement empties it for the funds it skipped.
                                For Each ThisFund As objFund In Transactions.Funds
                                    For Each ThisPledge As objTransaction In FundTransArray(ThisFund.Code, cPLEDGE)
                                        With ThisPledge
                                            ' The acknowledgement date is today's date without a
                                            ' time part, and Update is then called on each pledge
                                            ' transaction.
                                            .AckDate = Now.Date
                                            .Update()
                                        End With
                                    Next
                                Next
                            End If
                        End If

                    End If
                    StatusBarManager.Advance()
                Next

' Reached after the last recipient or on a fatal email error. A document is still open only when
' statements were combined into one file or a single record was not emailed; it is then closed and
' shown for printing or saving.
ExitSub1:
                If Not IsNothing(PdfStmtDoc) Then
                    PdfStmtDoc.Close()
                    PdfStmtDoc = Nothing
                    PDFViewer.Show(FormTitle, FileName, True)
                End If
                Recipients.Clear()
                FundTransArray = Nothing
            End With
        End Using

        ' AnySuccess stays False when no recipient had a statement written or every written one
        ' was dropped.
        If Not AnySuccess Then
            MsgBox("No statements generated",, FormTitle)
        End If

        If MailingLabels.Count > 0 Then
            ' Labels gathered across all recipients become one document after the PDFs are done.
            Labels.CreateDocument("Mailing Labels--" & FormTitle, MailingLabels)
            MailingLabels.Clear()
        End If

        StatusBarManager.Moment()
        ' Called once after all messages rather than once per message.
        ResetSmtpClient()

        If TempFiles.Count > 0 Then
            ' Deletion failures are logged and skipped, so one file that cannot be deleted does
            ' not stop the cleanup.
            For Each f As String In TempFiles
                Try
                    FileIO.FileSystem.DeleteFile(f)
                Catch ex As Exception
                    Log(ex, "Create:DeleteTempFile:" & f)
                End Try
            Next
            TempFiles.Clear()
        End If

        StatusBarManager.Clear()
        ' Cleared so that a later run without fund selection starts with no leftover flags.
        SelectedFundsArray = Nothing
    End Sub

    ''' <summary>
    ''' Appends one recipient's statement to PdfStmtDoc, or starts a new document when it is
    ''' Nothing, and returns the document. It returns the input unchanged when no fund qualifies,
    ''' and Nothing when the document cannot be created. On return, FundTrans holds the recipient's
    ''' pledge and payment transactions by fund, and StatementWritten tells whether this
    ''' recipient's statement was added.
    ''' </summary>
    Private Shared Function GivePay_Statement(ByVal PdfStmtDoc As objPdfDocument,
                                              ByVal StatementType As StatementTypes,
                                              ByVal filename As String,
                                              ByVal StatementHeader As String,
                                              ByVal StatementFooter As String,
                                              ByVal SingleStatement As Boolean,
                                              ByVal ThisDonor As objDonorEntity,
                                              ByVal ActiveOnly As Boolean,
                                              ByVal TaxDedOnly As Boolean,
                                              ByVal PledgeOnly As Boolean,
                                              ByVal NoZeroBal As Boolean,
                                              ByVal NoAutoPay As Boolean,
                                              ByVal SelectedFunds As Boolean,
                                              ByRef FundTrans As Collection(,),
                                              ByVal PledgeAckOverride As Boolean,
                                              ByRef StatementWritten As Boolean) As objPdfDocument

        ' Column count shared by every table this function builds.
        Dim NbrColumns As Integer = 4
        Dim StmtTable As objPDFtable = Nothing
        Dim TextLine As objPDFtableCell() = Nothing
        ' Set when any printed fund still shows a remaining balance without an automatic payment.
        ' It triggers the payment-method note at the end.
        Dim ShownPartialYearFeeWarning As Boolean = False
        Dim cPYF As Integer

        ' Set when the statement includes something that may not be tax-deductible: a CGA pledge
        ' under the tax-deductible filter, or payments into a non-deductible fund.
        Dim PrintCGA As Boolean = False

        ' Transactions for the donor from FirstDate onward. With none, the function returns the
        ' document untouched and leaves FundTrans and StatementWritten as the caller had them.
        Dim StatementTransactions As List(Of objTransaction) = Transactions(ThisDonor, FirstDate, False)
        If StatementTransactions.Count = 0 Then GoTo ExitSub

        Dim l As Integer
        Select Case StatementType
            ' l is the highest transaction type included: up to 7 for pledge and fee statements,
            ' up to 6 for contributions and payments. cPYF picks the column that must be non-empty
            ' for a fund to be considered.
            Case StatementTypes.PLEDGEACK, StatementTypes.PLEDGE, StatementTypes.FEE : l = 7 : cPYF = cPLEDGE
            Case StatementTypes.CONTRIBUTIONS, StatementTypes.PAYMENTS : l = 6 : cPYF = cPAID
        End Select

        ' Rows are indexed by fund code 0 to Count and columns by cPLEDGE and cPAID. Every cell
        ' gets a new Collection, so the fund loop can count and add without null checks.
        ReDim FundTrans(Transactions.Funds.Count, 1)
        ' Per-fund totals: the pledged amount, the paid amount, and the count of pledges needing
        ' acknowledgement.
        Dim FT(Transactions.Funds.Count, 2) As Decimal

        For i As Integer = 0 To UBound(FundTrans, 1)
            For c As Integer = 0 To UBound(FundTrans, 2)
                FundTrans(i, c) = New Collection
            Next
        Next

        Dim T, T1 As objTransaction
        Dim S As objSplitEntry
        ' K counts split entries that fall in range; zero means there is nothing to print for this
        ' recipient.
        Dim K As Integer = 0
        For Each T In StatementTransactions
            With T
                Select Case .TransType
                    Case Is <= l
                        If Check.DateWithinRange(.TransDate, FirstDate, LastDate) Then
                            ' With the tax-deductible filter on, CGA transactions raise the notice
                            ' on pledge statements and are left out of contributions statements.
                            ' Fee and payment statements keep them unchanged.
                            If TaxDedOnly AndAlso .IsCGA Then
                                Select Case StatementType
                                    Case StatementTypes.PLEDGEACK,
                                         StatementTypes.PLEDGE
                                        PrintCGA = True
                                    Case StatementTypes.CONTRIBUTIONS : GoTo NextT
                                End Select
                            End If
                            For Each S In .SplitEntries
                                K += 1
                                ' Pledges and single-split transactions are stored as they are. A
                                ' multi-split payment is copied with only the current split, so
                                ' each fund's list shows that fund's share: a payment of 100 split
                                ' 60 and 40 becomes two copies, one of 60 and one of 40.
                                If .IsPledge Or .SplitEntries.Count = 1 Then
                                    T1 = T
                                Else
                                    'Need a temporary one:
                                    T1 = .Copy
                                    With T1
                                        .RemoveAllSplitEntries()
                                        With .AddSplitEntry
                                            .Fund = S.Fund
                                            .Amount = S.Amount
                                        End With
                                    End With
                                End If
                                If .IsPledge Then
                                    With S
                                        FundTrans(.Fund, cPLEDGE).Add(T1)
                                        FT(.Fund, cPLEDGE) += .Amount
                                        ' A pledge counts as needing acknowledgement in a
                                        ' single-record run, when the user chose to acknowledge
                                        ' all pledges, or when it has no acknowledgement date yet.
                                        If SingleStatement Or
                                                PledgeAckOverride Or
                                                Not T.AckDate.HasValue Then
                                            FT(.Fund, cNOPLEDGEACK) += 1
                                        End If
                                    End With
                                Else
                                    With S
                                        FundTrans(.Fund, cPAID).Add(T1)
                                        FT(.Fund, cPAID) += .Amount
                                    End With
                                End If
                            Next
                        End If
                End Select
NextT:
            End With
        Next

        ' A nonzero K converts to True.
        If K Then
            Dim Annual_Total As Decimal = 0.0@
            Dim PrtResult As Boolean = False

            Dim MonthlyPayment As Decimal = 0.0@
            Dim nFundCode As Integer
            For Each ThisFund As objFund In Transactions.Funds
                With ThisFund
                    nFundCode = .Code
                    ' Funds with nothing in the deciding column are skipped without clearing their
                    ' lists.
                    If FundTrans(nFundCode, cPYF).Count = 0 Then GoTo NextFundNoClearFundTrans
                    ' An explicit fund selection replaces the active, tax-deductible and
                    ' pledge-fund filters.
                    If SelectedFunds Then
                        If Not SelectedFundsArray(nFundCode) Then GoTo NextFund
                    Else
                        If ActiveOnly And Not .IsActive Then GoTo NextFund
                        If TaxDedOnly And Not .IsTaxDeductible Then GoTo NextFund
                        If PledgeOnly And Not .IsPledge Then GoTo NextFund
                    End If
                    Dim BalanceDue As Decimal = FT(nFundCode, cPLEDGE) - FT(nFundCode, cPAID)
                    Select Case StatementType
                        ' Acknowledgement statements list only funds with at least one pledge
                        ' needing acknowledgement.
                        Case StatementTypes.PLEDGEACK : If FT(nFundCode, cNOPLEDGEACK) = 0.0@ Then GoTo NextFund
                        ' NoZeroBal drops funds whose unpaid balance is at or under the configured
                        ' minimum. With a minimum of 5, a 500 pledge with 497 paid leaves 3, so
                        ' that fund is dropped.
                        Case StatementTypes.PLEDGE : If NoZeroBal AndAlso BalanceDue <= Settings.Financial.MinimumUnpaidPledge Then GoTo NextFund
                        ' Contributions list only tax-deductible funds, while fee and payment
                        ' statements list only non-deductible ones.
                        Case StatementTypes.CONTRIBUTIONS : If Not .IsTaxDeductible Then GoTo NextFund
                        Case StatementTypes.FEE
                            If .IsTaxDeductible Then GoTo NextFund
                            If NoZeroBal AndAlso BalanceDue <= Settings.Financial.MinimumUnpaidPledge Then GoTo NextFund
                        Case StatementTypes.PAYMENTS : If .IsTaxDeductible Then GoTo NextFund
                    End Select
                    Select Case StatementType
                        Case StatementTypes.PLEDGEACK,
                             StatementTypes.PLEDGE,
                             StatementTypes.FEE
                            MonthlyPayment = 0.0@
                            ' Sums this fund's share of the donor's active automatic payments. Any
                            ' amount excludes the fund when NoAutoPay is on; otherwise the amount
                            ' is quoted in the closing line.
                            For Each ap As objAutomaticPayment In Transactions.DonorAutomaticPayments(ThisDonor)
                                If ap.IsActive Then
                                    For Each ps As objSplitEntry In ap.SplitEntries
                                        If ps.Fund = nFundCode Then MonthlyPayment += ps.Amount
                                    Next
                                End If
                            Next
                            If NoAutoPay AndAlso MonthlyPayment > 0.0@ Then GoTo NextFund
                    End Select
                End With

                ' The first fund that qualifies starts this recipient's section. If the document
                ' cannot be created, the function returns Nothing with StatementWritten still
                ' False.
                If PrtResult = False Then
                    PdfStmtDoc = SetStmtDoc(PdfStmtDoc, filename, StatementHeader, StatementFooter, ThisDonor)
                    If IsNothing(PdfStmtDoc) Then GoTo ExitSub
                    PrtResult = True
                    StatementWritten = True
                    Select Case StatementType
                        Case StatementTypes.PLEDGEACK
                            With PdfStmtDoc
                                .AddNewLine()
                                .AddParagraph(Settings.Financial.PledgeAckNote)
                            End With
                        Case StatementTypes.PLEDGE, StatementTypes.CONTRIBUTIONS
                            With PdfStmtDoc
                                .AddNewLine()
                                .AddParagraph("Thank you for supporting " & CongregationShortName)
                            End With
                    End Select
                End If

                StmtTable = New objPDFtable(NbrColumns)

                With StmtTable
                    .SpacingBefore = 12.0!
                    .SetWidths({1.5!, 2.0!, 1.0!, 2.25!})
                    .AddSpanRow(ThisFund.Name.ToUpper, FontSize10.BOLD)
                    Select Case StatementType
                        Case StatementTypes.PLEDGE, StatementTypes.PLEDGEACK
                            .AddSpanRow("Your annual pledge: " & Format(FT(nFundCode, cPLEDGE), "$#,##0.00;($#,##0.00)"))
                            ' The header row count covers the fund title, the pledge or fee amount
                            ' row when present, and the column-heading row.
                            .HeaderRows = 3
                        Case StatementTypes.FEE
                            .AddSpanRow("Fees: " & Format(FT(nFundCode, cPLEDGE), "$#,##0.00;($#,##0.00)"))
                            .HeaderRows = 3
                        Case Else
                            .HeaderRows = 2
                    End Select
                    ' Heading cells have a top border. The payment rows below reuse borderless
                    ' cells with the amount right-aligned and the memo centered.
                    TextLine = .FormatCells(NbrColumns, 1, 4, CellBorder.TOP)

                    ' A fund with no payments gets a blank heading row instead of column titles.
                    If FundTrans(nFundCode, cPAID).Count > 0 Then
                        .AddRow({"",
                                 "Date",
                                 "Reference",
                                 "Paid",
                                 "Memo"},
                                 FontSize10.ITALIC,
                                 TextLine)
                        ' Payments into a non-deductible fund raise the tax notice.
                        PrintCGA = PrintCGA Or
                                   Not (ThisFund.IsTaxDeductible)
                    Else
                        .AddRow({"", "", "", "", ""},
                                FontSize10.ITALIC,
                                TextLine)
                    End If
                    TextLine = .FormatCells(NbrColumns, 1, 5, CellBorder.NONE)
                    TextLine(3).HorizontalAlignment = iTextSharp.text.Element.ALIGN_RIGHT
                    TextLine(4).HorizontalAlignment = iTextSharp.text.Element.ALIGN_CENTER

                End With

                ' For split copies, TotalAmount is only this fund's share. The reference text
                ' joins an optional CGA- prefix, the deposit type name for the transaction type,
                ' and the trimmed reference number.
                For Each TF As objTransaction In FundTrans(nFundCode, cPAID)
                    With TF
                        StmtTable.AddRow({"",
                                          Format(.TransDate, "MMM-dd-yyyy"),
                                          IIf(.IsCGA, "CGA-", "") & Transactions.DepositTypes(.TransType).Name & " " & Trim(.RefNum),
                                          AsCurrency(.TotalAmount),
                                          Trim(.Memo)},
                                          TextLine)
                    End With
                Next
                If FundTrans(nFundCode, cPAID).Count > 0 Then
                    StmtTable.AddRow({"",
                                      "Total Paid",
                                      "",
                                      AsCurrency(FT(nFundCode, cPAID)),
                                      ""},
                                     FontSize10.BOLD,
                                     TextLine)
                End If

                Select Case StatementType
                    Case StatementTypes.PLEDGE,
                         StatementTypes.PLEDGEACK,
                         StatementTypes.FEE
                        With StmtTable
                            .AddEmptyRow()
                            ' A remaining balance is either noted as covered by automatic payments
                            ' or requested, with the due date quoted only while it is still ahead.
                            ' For example, pledged 1200 and paid 900 asks for 300.
                            If FT(nFundCode, cPLEDGE) > FT(nFundCode, cPAID) Then
                                If MonthlyPayment > 0.0@ Then
                                    .AddSpanRow("You are signed up for automatic monthly payments of " & AsCurrency(MonthlyPayment) & " - thank you ")
                                Else
                                    ShownPartialYearFeeWarning = True
                                    .AddSpanRow("Please pay remaining " &
                                                AsCurrency(FT(nFundCode, cPLEDGE) - FT(nFundCode, cPAID)) &
                                                IIf(ThisFund.PledgeDueDate.HasValue AndAlso ThisFund.PledgeDueDate.Value.Date > Now.Date,
                                                    " before " & Format(ThisFund.PledgeDueDate, "MMM-dd-yyyy"),
                                                    " as soon as possible"))
                                End If
                            Else
                                .AddSpanRow("Paid in full - thank you")
                            End If
                        End With
                    Case StatementTypes.CONTRIBUTIONS, StatementTypes.PAYMENTS
                        'Do Nothing
                End Select
                ' Running paid total across printed funds, used for the grand total on
                ' contributions and payments statements.
                Annual_Total += FT(nFundCode, cPAID)
                PdfStmtDoc.Add(StmtTable)
                GoTo NextFundNoClearFundTrans

' Skipped funds lose their pledge list, so Create never acknowledges pledges that were not
' printed; the paid list is left as it is.
NextFund:
                FundTrans(nFundCode, cPLEDGE).Clear()

NextFundNoClearFundTrans:
            Next

            If PrtResult Then
                Select Case StatementType
                    Case StatementTypes.CONTRIBUTIONS, StatementTypes.PAYMENTS
                        ' Contributions and payments statements end with a grand-total table built
                        ' from top-bordered cells.
                        StmtTable = New objPDFtable(NbrColumns)
                        With StmtTable
                            .SpacingBefore = 24.0!
                            .SetWidths({1.5!, 2.0!, 1.0!, 2.25!})
                            TextLine = .FormatCells(NbrColumns, 0, 4, CellBorder.TOP)
                            TextLine(3).HorizontalAlignment = iTextSharp.text.Element.ALIGN_RIGHT
                            .AddRow({"",
                                     "Total for all funds",
                                     "",
                                     AsCurrency(Annual_Total),
                                     ""},
                                    FontSize10.BOLD,
                                    TextLine)
                        End With
                        PdfStmtDoc.Add(StmtTable)
                    Case Else
                        'NoOp
                End Select

                With PdfStmtDoc
                    Select Case StatementType
                        Case StatementTypes.PLEDGE, StatementTypes.PLEDGEACK
                            If ShownPartialYearFeeWarning Then
                                .AddNewLine()
                                Dim CreditCardNote As String = ""
                                ' A nonzero fee setting counts as True. The format 0.## drops
                                ' trailing zeros, so 2.50 reads 2.5 and 3 reads 3.
                                If Settings.Financial.CreditCardPercentageFee Then
                                    CreditCardNote = " (" & CongregationShortName & " pays " & Format(Settings.Financial.CreditCardPercentageFee, "0.##") & "% fee)"
                                End If
                                .AddParagraph("Your pledge may be fulfilled in any of the following ways:" & vbLf &
                                               "-- Cash or Check (payable to " & CongregationShortName & ")" & vbLf &
                                               "-- Monthly automatic deduction from your bank account" & vbLf &
                                               "-- Credit Card" & CreditCardNote & vbLf &
                                               "-- Donation of securities (stocks, bonds, mutual funds)",
                                               FontSize10.ITALIC)
                            Else
                                'NoOp
                            End If
                        Case StatementTypes.CONTRIBUTIONS
                            'NoOp
                        Case StatementTypes.FEE
                            .AddNewLine()
                            ' Fee statements always get a spacing line, but the cash-or-check
                            ' request appears only when some fund still asks for payment.
                            If ShownPartialYearFeeWarning Then
                                .AddParagraph("Please make your payment by Cash or Check (payable to " & CongregationShortName & ").", FontSize10.ITALIC)
                            End If
                        Case Else
                            'NoOp
                    End Select

                    ' The tax notice applies only to pledge, acknowledgement and contributions
                    ' statements; for other kinds the code jumps straight to the return.
                    If PrintCGA Then
                        Select Case StatementType
                            Case StatementTypes.PLEDGE, StatementTypes.PLEDGEACK, StatementTypes.CONTRIBUTIONS
                            Case Else : GoTo ExitSub
                        End Select
                        .AddNewLine()
                        .AddParagraph("*** This statement contains some contributions that may not be tax-deductible ***", FontSize10.ITALIC)
                    End If
                End With
            End If
        End If

ExitSub:
        StmtTable = Nothing
        Return PdfStmtDoc
    End Function

    ''' <summary>
    ''' Starts one recipient's section. An open document continues on a new page with page numbering
    ''' restarted. Otherwise a new letter-size document is created with the congregation first-page
    ''' header, the footer and right-aligned page numbers, and Nothing is returned if creation
    ''' fails.
    ''' </summary>
    Private Shared Function SetStmtDoc(ByVal PDFStmtDoc As objPdfDocument,
                                       ByVal filename As String,
                                       ByVal StatementHeader As String,
                                       ByVal StatementFooter As String,
                                       ByVal ThisRecord As objDonorEntity) As objPdfDocument
        If Not IsNothing(PDFStmtDoc) Then
            With PDFStmtDoc
                .AddPageBreak()
                .ResetPageNumber()
            End With
        Else
            PDFStmtDoc = New objPdfDocument
            With PDFStmtDoc
                If .CreateDocument(filename, iTextSharp.text.PageSize.LETTER, 1.0!, 1.0!, 1.8!, 1.3!, 0.5!, 0.5!, True, True) Then
                    .SetFirstPageHeader("", StatementHeader, "", FontSize11.BOLD)
                    .SetFooter("", StatementFooter, "", FontSize10.BOLD)
                    .ShowPageNumber = PageNumberAlignment.RIGHT
                Else
                    .Close()
                    PDFStmtDoc = Nothing
                    GoTo ExitSub
                End If
            End With
        End If

        With PDFStmtDoc
            ' The running header for later pages names the recipient as continued. The section
            ' then opens with today's date and the recipient's address block.
            .SetHeader(ThisRecord.RecordName & " (continued)", "", "", FontSize11.BOLD)
            .AddSpacedParagraph("", "", Format(Now, "MMM-dd-yyyy"))
            .AddParagraph(MailingLabel(ThisRecord))
        End With

ExitSub:
        Return PDFStmtDoc
    End Function

End Class
