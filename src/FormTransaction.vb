' Provides a dialog for entering and editing a donor's transactions in one of three modes chosen
' by the constructor's TransType: an ordinary edit, a pledge, or a set of automatic payments
' browsed through tabs. The constructor fills the fund lists and adjusts which controls are shown
' for the mode, and ShowTransaction copies an existing record into the controls. Change events set
' FormChanged, and CheckSave must be called before anything discards the current entry. Save
' validates the controls, writes through Databases.Transactions and then either closes the dialog
' through ReturnResult or, for automatic payments, rebuilds the tabs and stays open. The Saved and
' Removed flags decide the DialogResult the caller receives.
Option Compare Text
Option Explicit On

Public Class FormTransaction
    'THIS FORM SUPPORTS THE ADDING AND EDITING OF MULTIPLE FUND TRANSACTIONS

    '===============================================================================
    '== VARIABLES

    Private ThisTransType As String
    Private ThisDonor As objDonorEntity
    ''' <summary>
    ''' Holds an objTransaction or an objAutomaticPayment, or Nothing when a new record is to be
    ''' created on save; shared members are reached by casting it to objBaseTransaction.
    ''' </summary>
    Private ThisTransaction As Object

    ''' <summary>
    ''' Set only in the constructor; they select the validation rules in Save and the record type to
    ''' create there.
    ''' </summary>
    Private IsPledge As Boolean = False
    Private IsAutoPay As Boolean = False

    ''' <summary>
    ''' Dirty flag, set by every change handler and cleared after the controls are loaded, saved or
    ''' discarded; CheckSave prompts only while it is True.
    ''' </summary>
    Private FormChanged As Boolean = False
    ''' <summary>
    ''' Tab that was showing before the latest selection, so the tab bar can be put back there while
    ''' the user is asked about unsaved changes.
    ''' </summary>
    Private LastTabIndex As Integer = 0

    ''' <summary>
    ''' Designer position of the NoEndDate checkbox, kept so it can be restored after it is moved up
    ''' into the hidden EndDate's place.
    ''' </summary>
    Private OrigNoEndDateTop As Integer

    ''' <summary>
    ''' Both can be set in one automatic payment session; ReturnResult checks Saved first, so a save
    ''' outranks a removal.
    ''' </summary>
    Private Saved As Boolean = False
    Private Removed As Boolean = False

    ''' <summary>
    ''' Counts every existing payment tab, active or expired; the NEW tab appears only while fewer
    ''' exist, so with 3 payments there are 4 tabs and with 4 payments there is no NEW tab.
    ''' </summary>
    Private Const cMaximumAutomaticPayments As Integer = 4
    Private Const AutoPayTabBarNew As String = "NEW"
    Private Const AutoPayTabBarActive As String = "Active"
    Private Const AutoPayTabBarExpired As String = "Expired"

    '===============================================================================
    '== FORM EVENTS

    Public Sub New(TransType As String, Donor As objDonorEntity, Trans As Object)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ThisTransType = TransType
        ThisDonor = Donor
        ThisTransaction = Trans

        ' The window title is also the caption of every message box and of the save prompt.
        Me.Text = ThisTransType & " - " & ThisDonor.Name
        AutoPayTabBar.Visible = False

        ' The date of the last newly created record is offered as the default, which speeds up
        ' entering a batch with the same date.
        Date1.Value = Databases.Transactions.LastTransDate
        EndDate.Value = Date1.Value
        EndDateFrame.Visible = False
        EndDateFrame.TabStop = False
        NextDateFrame.Visible = False
        ' Must be read before NoEndDate_CheckedChanged can move the checkbox.
        OrigNoEndDateTop = NoEndDate.Top

        Exemption.Visible = False
        RemoveButton.Visible = False
        CloseButton.Visible = False

        ' Without edit rights the form is read-only: Save and Cancel are hidden and only Close
        ' remains, and CheckSave then never prompts because SaveButton is not visible.
        If UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) = False Then
            SaveButton.Visible = False
            Cancel_Button.Visible = False
            CloseSeparator.Visible = False
            CloseButton.Visible = True
        End If

        ' A blank first entry means index 0 stands for no fund; Save adds a split only when
        ' SelectedIndex is above 0.
        Fund_1.Items.Add("")
        Fund_2.Items.Add("")
        Fund_3.Items.Add("")
        Fund_4.Items.Add("")

        Dim F As objFund
        For Each F In Databases.Transactions.Funds
            With F
                ' All active funds are listed, but a pledge may use only funds flagged for
                ' pledges.
                If .IsActive And (ThisTransType <> "Pledge" Or .IsPledge) Then
                    Fund_1.Items.Add(F)
                    Fund_2.Items.Add(F)
                    Fund_3.Items.Add(F)
                    Fund_4.Items.Add(F)
                End If
            End With
        Next F

        CloseSeparator.Visible = False

        ' Any type other than these three leaves the controls empty for a new record, since
        ' ThisTransaction is then expected to be Nothing.
        Select Case ThisTransType
            Case "Edit"
                ShowTransaction()
            Case "Pledge"
                IsPledge = True
                FormFrame.Hide()
                CheckFrame.Hide()
                ' The minimum pledge exemption is offered only to household donors.
                Exemption.Visible = ThisDonor.IsHousehold
                Total_Label.Hide()
                TotalAmt.Hide()
                Fund_2.Hide()
                FundAmt_2.Hide()
                Fund_3.Hide()
                FundAmt_3.Hide()
                Fund_4.Hide()
                FundAmt_4.Hide()
                ShowTransaction()
            Case "Automatic Payment"
                IsAutoPay = True
                RemoveButton.Visible = UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)
                CloseButton.Visible = True
                CloseSeparator.Visible = True
                Date1_Label.Text = "Start Date"
                Date1.Tag = Date1_Label.Text
                EndDateFrame.Show()
                EndDateFrame.TabStop = True
                NextDate.ReadOnly = True
                Total_Label.Text = "Monthly Total"
                TotalAmt.Tag = Total_Label.Text
                CA.Hide()
                CK.Hide()
                SE.Hide()
                OT.Hide()
                CheckFrame.Hide()
                CGA.Hide()
                AutoPayTabBar.Show()
                ' Cleared here as well because the setup loads the first tab, and that load checks
                ' the flag before this point is reached.
                FormChanged = False
                AutoPayTabBar_Setup()
        End Select

        ' Assigning control values above raised change events that set the flag, so it is cleared
        ' only once loading is done.
        FormChanged = False
        SaveButton.Enabled = False

        Date1.Select()

    End Sub

    '===============================================================================
    '== AUTOMATIC PAYMENT

    Private Sub AutoPayTabBar_Setup(Optional ByVal InitialIndex As Integer = -1)
        ' Disabling the tab bar makes its SelectedIndexChanged handler ignore the selection
        ' changes made while tabs are rebuilt.
        AutoPayTabBar.Enabled = False
        Dim X As objAutomaticPayment
        With AutoPayTabBar.TabPages
            .Clear()
            ' Tabs are added in the order the donor's payments are enumerated, which lets the
            ' handler map a tab's position back to a payment.
            For Each X In Databases.Transactions.DonorAutomaticPayments(ThisDonor)
                If X.IsActive Then
                    .Add(AutoPayTabBarActive)
                    ' With no index passed in, the first active payment becomes the tab shown.
                    If InitialIndex < 0 Then
                        InitialIndex = .Count - 1
                    End If
                Else
                    .Add(AutoPayTabBarExpired)
                End If
            Next X
            If UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) AndAlso .Count < cMaximumAutomaticPayments Then
                .Add(AutoPayTabBarNew)
            End If
        End With
        ' Clearing the selection before enabling and then setting the index makes a change event
        ' fire even when the target index equals the old one, so the tab's contents are always
        ' reloaded.
        AutoPayTabBar.SelectedIndex = -1
        AutoPayTabBar.Enabled = True
        FormChanged = False
        ' An index of 0 or below falls back to the first tab.
        AutoPayTabBar.SelectedIndex = CInt(IIf(InitialIndex > 0, InitialIndex, 0))
        ' Under Mono a TabControl without a window handle yet raises no SelectedIndexChanged, so
        ' the chosen tab is loaded here then.
        If Not AutoPayTabBar.IsHandleCreated Then AutoPayTabBar_SelectedIndexChanged(AutoPayTabBar, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Loads the payment for the chosen tab, but first gives CheckSave the chance to save or
    ''' discard edits made on the tab being left.
    ''' </summary>
    Private Sub AutoPayTabBar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AutoPayTabBar.SelectedIndexChanged
        With AutoPayTabBar
            ' Disabling the tab bar for the duration keeps the index changes below from
            ' re-entering this handler.
            If .Enabled = True Then
                .Enabled = False
                Dim NextTab As Integer = .SelectedIndex
                ' With unsaved edits the previous tab is shown again, so the prompt appears over
                ' the data it refers to.
                If FormChanged Then .SelectedIndex = LastTabIndex
                ' If the save fails validation the previous tab stays selected and the user keeps
                ' the unsaved entry.
                If CheckSave() Then
                    .SelectedIndex = NextTab
                    LastTabIndex = NextTab
                    If .SelectedIndex >= 0 Then
                        ' Every control is reset first so nothing from the previous payment
                        ' carries over into a NEW tab.
                        Date1.Value = Databases.Transactions.LastTransDate
                        NoEndDate.Checked = False
                        EndDate.Value = Date1.Value
                        TotalAmt.Clear()
                        Fund_1.SelectedIndex = -1
                        FundAmt_1.Clear()
                        Fund_2.SelectedIndex = -1
                        FundAmt_2.Clear()
                        Fund_3.SelectedIndex = -1
                        FundAmt_3.Clear()
                        Fund_4.SelectedIndex = -1
                        FundAmt_4.Clear()
                        AD.Checked = False
                        CC.Checked = False
                        Memo.Clear()
                        SaveButton.Enabled = False
                        RemoveButton.Enabled = True
                        NextDateFrame.Visible = False
                        Select Case AutoPayTabBar.SelectedTab.Text
                            Case AutoPayTabBarNew
                                RemoveButton.Enabled = False
                                ' Nothing tells Save to create a new automatic payment.
                                ThisTransaction = Nothing
                                FormChanged = False
                            Case Else
                                Select Case AutoPayTabBar.SelectedTab.Text
                                    Case AutoPayTabBarActive
                                        NextDateFrame.Visible = True
                                    Case AutoPayTabBarExpired
                                End Select
                                ' The collection is indexed from 1 while tab indexes start at 0,
                                ' so tab 0 maps to item 1.
                                ThisTransaction = Databases.Transactions.DonorAutomaticPayments(ThisDonor).Item(AutoPayTabBar.SelectedIndex + 1)
                                ShowTransaction()
                                ' Set after ShowTransaction because loading Date1 raises
                                ' Date1_Changed, which overwrites NextDate with the start date.
                                NextDate.Text = AsDate(CType(ThisTransaction, objAutomaticPayment).NextDate)
                        End Select
                        Date1.Select()
                    End If
                End If
                .Enabled = True
            End If
        End With
    End Sub

    '===============================================================================
    '== TRANSACTION

    Private Sub ShowTransaction()
        ' Does nothing when there is no record, which leaves the defaults for a new entry in
        ' place.
        If ThisTransaction Is Nothing = False Then
            With CType(ThisTransaction, objBaseTransaction)
                If .Exists Then
                    If IsAutoPay Then
                        With CType(ThisTransaction, objAutomaticPayment)
                            Date1.Value = .StartDate.Value
                            If .EndDate.HasValue Then
                                NoEndDate.Checked = False
                                EndDate.Value = .EndDate.Value
                            Else
                                NoEndDate.Checked = True
                            End If
                        End With
                    Else
                        With CType(ThisTransaction, objTransaction)
                            Date1.Value = .TransDate.Value
                            Reference.Text = Trim(.RefNum)
                            CGA.Checked = .IsCGA
                        End With
                    End If
                    TotalAmt.Text = Format(.TotalAmount, "#,##0.00;-#,##0.00")
                    Memo.Text = Trim(.Memo)
                    Select Case .TransType
                        Case TransTypes.Cash
                            CA.Checked = True
                        Case TransTypes.Check
                            CK.Checked = True
                        Case TransTypes.Debit
                            AD.Checked = True
                        Case TransTypes.CreditCard
                            CC.Checked = True
                        Case TransTypes.Securities
                            SE.Checked = True
                        Case TransTypes.Other
                            OT.Checked = True
                    End Select
                    Dim Entry As objSplitEntry
                    Dim Fund As objFund
                    ' Only the first four split entries have controls; any beyond the fourth are
                    ' not shown.
                    For SplitID As Integer = 1 To .SplitEntries.Count
                        Entry = CType(.SplitEntries.Item(SplitID), objSplitEntry)
                        ' Funds are looked up by the split's fund code converted to a string key,
                        ' and the combo box shows the fund name.
                        Fund = CType(Databases.Transactions.Funds.Item(CStr(Entry.Fund)), objFund)
                        Select Case SplitID
                            Case 1
                                Fund_1.Text = Fund.Name
                                FundAmt_1.Text = Format(Entry.Amount, "#,##0.00;-#,##0.00")
                            Case 2
                                Fund_2.Text = Fund.Name
                                FundAmt_2.Text = Format(Entry.Amount, "#,##0.00;-#,##0.00")
                            Case 3
                                Fund_3.Text = Fund.Name
                                FundAmt_3.Text = Format(Entry.Amount, "#,##0.00;-#,##0.00")
                            Case 4
                                Fund_4.Text = Fund.Name
                                FundAmt_4.Text = Format(Entry.Amount, "#,##0.00;-#,##0.00")
                        End Select
                        Entry = Nothing
                    Next SplitID
                    ' Filling the controls raised change events, so the record counts as unchanged
                    ' only after loading.
                    FormChanged = False
                    SaveButton.Enabled = False
                End If
            End With
        End If
    End Sub

    Private Sub CloseButton_Click(sender As System.Object, e As System.EventArgs) Handles CloseButton.Click
        ' The dialog closes only if unsaved changes were saved or discarded.
        If CheckSave() Then ReturnResult()
    End Sub

    ''' <summary>
    ''' Assigning DialogResult closes the modal dialog; the caller gets Yes after a save, No after a
    ''' removal and Cancel otherwise.
    ''' </summary>
    Private Sub ReturnResult()
        If Saved Then
            DialogResult = System.Windows.Forms.DialogResult.Yes
        ElseIf Removed Then
            DialogResult = System.Windows.Forms.DialogResult.No
        Else
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on: nothing changed, the form is read-only, the user
    ''' discarded the changes, or the save succeeded. It returns False only when the user chose to
    ''' save and validation stopped it.
    ''' </summary>
    Private Function CheckSave() As Boolean
        CheckSave = True
        If FormChanged Then
            If SaveButton.Visible Then
                If AskToSaveChanges(Me.Text) Then
                    CheckSave = Save()
                Else
                    FormChanged = False
                End If
            End If
        End If
    End Function

    '===============================================================================
    '== SAVE BUTTON

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Save()
    End Sub

    ''' <summary>
    ''' Every failed check or declined confirmation jumps to SaveCleanup and returns False with
    ''' nothing written; an exemption jumps past the amount checks to SaveTransaction.
    ''' </summary>
    Private Function Save() As Boolean

        Save = False

        'RUN VALIDATION CHECKS --------------------------------------------------------------

        If IsAutoPay Then

            ' For automatic payments a start or end date in the past is allowed only after
            ' confirmation, while an end date before the start date is refused outright.
            If Date1.Value.Date < Now.Date Then
                If MsgBox("Start Date has already passed.  Enter this automatic payment?", MsgBoxStyle.YesNo, Me.Text) <> MsgBoxResult.Yes Then
                    GoTo SaveCleanup
                End If
            End If

            If NoEndDate.Checked = False Then
                If Date1.Value.Date > EndDate.Value.Date Then
                    MsgBox("End Date cannot be before Start Date", MsgBoxStyle.OkOnly, Me.Text)
                    GoTo SaveCleanup
                End If

                If EndDate.Value.Date < Now.Date Then
                    If MsgBox("End Date has already passed.  Enter this automatic payment?", MsgBoxStyle.YesNo, Me.Text) <> MsgBoxResult.Yes Then
                        GoTo SaveCleanup
                    End If
                End If
            End If

        Else

            ' Counts whole days between the entry date and now, so a date exactly 365 days back
            ' already asks for confirmation. Date1.Tag provides the field's label for the message.
            If DateDiff(DateInterval.Day, Date1.Value, Now) >= 365 Then
                If MsgBox(Date1.Tag.ToString & " is a year or more ago.  Is that OK?", MsgBoxStyle.YesNo, Me.Text) <> MsgBoxResult.Yes Then
                    GoTo SaveCleanup
                End If
            End If

            'EXEMPT FROM MINIMUM CONTRIBUTION
            If Exemption.Checked Then
                ' An exemption is saved without any amount or payment form checks.
                If MsgBox("Enter a minimum pledge exemption?", MsgBoxStyle.YesNo, Me.Text) <> MsgBoxResult.Yes Then
                    GoTo SaveCleanup
                End If
                GoTo SaveTransaction
            ElseIf TotalAmt.Visible Then
                ' Applies to ordinary transactions; automatic payments skip it, so a zero monthly
                ' total reaches the zero confirmation further down instead.
                If Not ValidateInput.IsNumber(TotalAmt, ValueModes.Zero_Not_Allowed, False) Then
                    GoTo SaveCleanup
                End If
            End If

        End If

        ' Each amount must be blank or a number, and at least one must be filled in.
        If FundSplitFrame.Visible Then

            If ValidateInput.IsNumber(FundAmt_1, ValueModes.Zero_Allowed, False) = False Then
                GoTo SaveCleanup
            End If

            If ValidateInput.IsNumber(FundAmt_2, ValueModes.Zero_Allowed, False) = False Then
                GoTo SaveCleanup
            End If

            If ValidateInput.IsNumber(FundAmt_3, ValueModes.Zero_Allowed, False) = False Then
                GoTo SaveCleanup
            End If

            If ValidateInput.IsNumber(FundAmt_4, ValueModes.Zero_Allowed, False) = False Then
                GoTo SaveCleanup
            End If

            ' Uses the non-short-circuit And, so every field is checked; a fund without an amount
            ' is not refused here.
            If IsBlank(FundAmt_1.Text) And IsBlank(FundAmt_2.Text) _
                    And IsBlank(FundAmt_3.Text) And IsBlank(FundAmt_4.Text) Then
                MsgBox("Please specify Fund(s) and Amount(s)", MsgBoxStyle.OkOnly, Me.Text)
                GoTo SaveCleanup
            End If

            'CHECK TO MAKE SURE ALL FUND/AMT PAIRS ARE COMPLETE
            If (IsNotBlank(FundAmt_1.Text) And IsBlank(Fund_1.Text)) _
                    Or (IsNotBlank(FundAmt_2.Text) And IsBlank(Fund_2.Text)) _
                    Or (IsNotBlank(FundAmt_3.Text) And IsBlank(Fund_3.Text)) _
                    Or (IsNotBlank(FundAmt_4.Text) And IsBlank(Fund_4.Text)) Then
                MsgBox("Fund must be selected for each amount entered", MsgBoxStyle.OkOnly, Me.Text)
                GoTo SaveCleanup
            End If

            ' Zero is accepted as long as the parts add up, for example a total of 100.00 split as
            ' 60.00 and 40.00.
            If TotalAmt.Visible Then
                'CAN BE ZERO
                If ToDecimal(TotalAmt.Text) <> ToDecimal(FundAmt_1.Text) + ToDecimal(FundAmt_2.Text) + ToDecimal(FundAmt_3.Text) + ToDecimal(FundAmt_4.Text) Then
                    MsgBox("Amounts allocated to Funds must add up to Total Amount", MsgBoxStyle.OkOnly, Me.Text)
                    GoTo SaveCleanup
                End If
            End If

        End If

        ' The payment form frame is hidden for pledges, so they are not asked for one.
        If FormFrame.Visible Then
            If Not CA.Checked And Not CK.Checked And Not AD.Checked And Not CC.Checked And Not SE.Checked And Not OT.Checked Then
                MsgBox("Please specify Form of Payment", MsgBoxStyle.OkOnly, Me.Text)
                GoTo SaveCleanup
            End If
        End If

        ' With the total hidden, as for a pledge, the single fund amount is what is tested for
        ' zero.
        If (TotalAmt.Visible AndAlso ToDecimal(TotalAmt.Text) = 0) Or (Not TotalAmt.Visible AndAlso ToDecimal(FundAmt_1.Text) = 0) Then
            If MsgBox(TotalAmt.Tag.ToString & " is ZERO.  Is this OK?", MsgBoxStyle.YesNo, Me.Text) <> MsgBoxResult.Yes Then
                GoTo SaveCleanup
            End If
        End If

        'SAVE TRANSACTION --------------------------------------------------------------

SaveTransaction:
        StatusBarManager.Updating()

        Dim NewType As Integer
        If IsPledge Then
            ' IIf evaluates both branches, and the chosen enum value is converted to the integer
            ' type code.
            NewType = CInt(IIf(Exemption.Checked, TransTypes.Exempt, TransTypes.Pledge))
        Else
            ' Each checked box overwrites the code in turn, so if more than one were checked the
            ' later line would win.
            If CA.Checked = True Then NewType = 1
            If CK.Checked = True Then NewType = 2
            If AD.Checked = True Then NewType = 3
            If CC.Checked = True Then NewType = 4
            If SE.Checked = True Then NewType = 5
            If OT.Checked = True Then NewType = 6
        End If

        ' New records are created only here, after validation has passed; their date becomes the
        ' default for the next new entry.
        If ThisTransaction Is Nothing Then
            If IsAutoPay Then
                ThisTransaction = Databases.Transactions.NewAutomaticPayment(ThisDonor)
            Else
                ThisTransaction = Databases.Transactions.Add(ThisDonor)
            End If
            Databases.Transactions.LastTransDate = Date1.Value
        End If

        With CType(ThisTransaction, objBaseTransaction)
            .Memo = Memo.Text

            'DELETE ALL SPLIT ENTRIES AND START OVER
            .RemoveAllSplitEntries()

            If FundSplitFrame.Visible Then

                ' Index 0 is the blank entry, so rows without a fund produce no split.
                If Fund_1.SelectedIndex > 0 Then
                    With .AddSplitEntry
                        .Fund = CType(Fund_1.SelectedItem, objFund).Code
                        .Amount = ToDecimal(FundAmt_1.Text)
                    End With
                End If

                If Fund_2.SelectedIndex > 0 Then
                    With .AddSplitEntry
                        .Fund = CType(Fund_2.SelectedItem, objFund).Code
                        .Amount = ToDecimal(FundAmt_2.Text)
                    End With
                End If

                If Fund_3.SelectedIndex > 0 Then
                    With .AddSplitEntry
                        .Fund = CType(Fund_3.SelectedItem, objFund).Code
                        .Amount = ToDecimal(FundAmt_3.Text)
                    End With
                End If

                If Fund_4.SelectedIndex > 0 Then
                    With .AddSplitEntry
                        .Fund = CType(Fund_4.SelectedItem, objFund).Code
                        .Amount = ToDecimal(FundAmt_4.Text)
                    End With
                End If

            End If

            If IsAutoPay Then
                With CType(ThisTransaction, objAutomaticPayment)
                    .StartDate = Date1.Value
                    If NoEndDate.Checked Then
                        .EndDate = Nothing
                    Else
                        .EndDate = EndDate.Value
                    End If
                    ' Every save sets the next payment date back to the start date, which matches
                    ' what Date1_Changed shows in NextDate.
                    .NextDate = .StartDate
                    .TransType = NewType
                    .Update()
                End With
            Else
                With CType(ThisTransaction, objTransaction)
                    .TransDate = Date1.Value
                    .TransType = NewType
                    .RefNum = Reference.Text
                    .IsCGA = CGA.Checked
                    .Update()
                End With
            End If

            StatusBarManager.Clear()
        End With

        ' Return indication of successful save operation.
        Save = True
        Saved = True

        FormChanged = False
        ' Automatic payments stay in the dialog and the tabs are rebuilt, picking up new or
        ' expired payments; other types close the dialog at once.
        If IsAutoPay Then
            AutoPayTabBar_Setup()
        Else
            ReturnResult()
        End If

SaveCleanup:

    End Function

    Private Sub RemoveButton_Click(sender As Object, e As EventArgs) Handles RemoveButton.Click
        ' The second button, No, is the default, so pressing Enter does not remove the payment.
        If MsgBox("PERMANENTLY remove this automatic payment?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Me.Text) <> MsgBoxResult.Yes Then Exit Sub
        ' The form is disabled while the removal runs so no other clicks are handled in the
        ' meantime.
        Me.Enabled = False
        Databases.Transactions.RemoveAutomaticPayment(CType(ThisTransaction, objAutomaticPayment))
        Removed = True
        Me.Enabled = True
        ' Rebuilding the tabs drops the removed payment and selects the first active one.
        AutoPayTabBar_Setup()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        If IsAutoPay Then
            FormChanged = False
            ' Discards edits by marking the form clean and reloading the current tab from the
            ' database, so the save prompt is not shown.
            AutoPayTabBar_Setup(AutoPayTabBar.SelectedIndex)
        Else
            ReturnResult()
        End If
    End Sub

    ''' <summary>
    ''' Cancelling the event keeps focus in the field until it holds a number; a blank field is
    ''' accepted.
    ''' </summary>
    Private Sub TotalAmt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TotalAmt.Validating
        If IsNotBlank(TotalAmt.Text) Then
            If ValidateInput.IsNumber(TotalAmt, ValueModes.Zero_Allowed, False) Then
                TotalAmt.Text = Format(ToDecimal(TotalAmt.Text), "#,##0.00;-#,##0.00")
                ' When no fund amount has been entered yet, the whole total is copied into the
                ' first fund, for example a total of 250 gives 250.00 there.
                If IsBlank(FundAmt_1.Text) And
                   IsBlank(FundAmt_2.Text) And
                   IsBlank(FundAmt_3.Text) And
                   IsBlank(FundAmt_4.Text) Then
                    FundAmt_1.Text = TotalAmt.Text
                End If
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' These handlers reformat an amount and fill the next empty row with what is left of the
    ''' total, so a split can be typed one amount at a time.
    ''' </summary>
    Private Sub FundAmt1_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles FundAmt_1.Validating
        If IsNotBlank(FundAmt_1.Text) Then
            If ValidateInput.IsNumber(FundAmt_1, ValueModes.Zero_Allowed, False) Then
                FundAmt_1.Text = Format(ToDecimal(FundAmt_1.Text), "#,##0.00;-#,##0.00")
                ' For example a total of 100.00 with 60.00 here puts 40.00 into the second amount;
                ' this runs only while the later amounts are blank, so values typed there are not
                ' overwritten.
                If TotalAmt.Visible AndAlso IsNumeric(TotalAmt.Text) AndAlso
                   IsBlank(FundAmt_2.Text) AndAlso
                   IsBlank(FundAmt_3.Text) AndAlso
                   IsBlank(FundAmt_4.Text) Then
                    Dim Remainder As Decimal = ToDecimal(TotalAmt.Text) - ToDecimal(FundAmt_1.Text)
                    ' When the amounts already match the total, the next row stays blank.
                    If Remainder <> 0 Then
                        FundAmt_2.Text = Format(Remainder, "#,##0.00;-#,##0.00")
                    End If
                End If
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FundAmt2_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles FundAmt_2.Validating
        If IsNotBlank(FundAmt_2.Text) Then
            If ValidateInput.IsNumber(FundAmt_2, ValueModes.Zero_Allowed, False) Then
                FundAmt_2.Text = Format(ToDecimal(FundAmt_2.Text), "#,##0.00;-#,##0.00")
                ' Each earlier amount must already be numeric so the remainder is computed from
                ' real values.
                If TotalAmt.Visible AndAlso IsNumeric(TotalAmt.Text) AndAlso
                   IsNumeric(FundAmt_1.Text) AndAlso
                   IsBlank(FundAmt_3.Text) AndAlso
                   IsBlank(FundAmt_4.Text) Then
                    Dim Remainder As Decimal = ToDecimal(TotalAmt.Text) - ToDecimal(FundAmt_1.Text) - ToDecimal(FundAmt_2.Text)
                    If Remainder <> 0 Then
                        FundAmt_3.Text = Format(Remainder, "#,##0.00;-#,##0.00")
                    End If
                End If
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FundAmt3_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles FundAmt_3.Validating
        If IsNotBlank(FundAmt_3.Text) Then
            If ValidateInput.IsNumber(FundAmt_3, ValueModes.Zero_Allowed, False) Then
                FundAmt_3.Text = Format(ToDecimal(FundAmt_3.Text), "#,##0.00;-#,##0.00")
                If TotalAmt.Visible AndAlso IsNumeric(TotalAmt.Text) AndAlso
                   IsNumeric(FundAmt_1.Text) AndAlso
                   IsNumeric(FundAmt_2.Text) AndAlso
                   IsBlank(FundAmt_4.Text) Then
                    Dim Remainder As Decimal = ToDecimal(TotalAmt.Text) - ToDecimal(FundAmt_1.Text) - ToDecimal(FundAmt_2.Text) - ToDecimal(FundAmt_3.Text)
                    If Remainder <> 0 Then
                        FundAmt_4.Text = Format(Remainder, "#,##0.00;-#,##0.00")
                    End If
                End If
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The fourth row is the last one, so there is no further row to receive a remainder.
    ''' </summary>
    Private Sub FundAmt4_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles FundAmt_4.Validating
        If IsNotBlank(FundAmt_4.Text) Then
            If ValidateInput.IsNumber(FundAmt_4, ValueModes.Zero_Allowed, False) Then
                FundAmt_4.Text = Format(ToDecimal(FundAmt_4.Text), "#,##0.00;-#,##0.00")
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' With no end date the checkbox moves up into the hidden date picker's place; unchecking it
    ''' restores the position and starts the end date at the start date.
    ''' </summary>
    Private Sub NoEndDate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles NoEndDate.CheckedChanged
        If NoEndDate.Checked Then
            EndDate.Hide()
            NoEndDate.Top = EndDate.Top
        Else
            NoEndDate.Top = OrigNoEndDateTop
            EndDate.Value = Date1.Value
            EndDate.Show()
        End If
        FormChanged = True
        SaveButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows the start date as the next payment date, which is what Save will store for an
    ''' automatic payment.
    ''' </summary>
    Private Sub Date1_Changed(sender As System.Object, e As System.EventArgs) Handles Date1.ValueChanged
        NextDate.Text = AsDate(Date1.Value)
        FormChanged = True
        SaveButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Any edit to the listed fields marks the form as changed and enables saving.
    ''' </summary>
    Private Sub Entry_Changed(sender As System.Object, e As System.EventArgs) Handles Fund_1.SelectedIndexChanged, FundAmt_1.TextChanged, Memo.TextChanged,
        Fund_2.SelectedIndexChanged, FundAmt_2.TextChanged, Fund_3.SelectedIndexChanged, FundAmt_3.TextChanged,
        Fund_4.SelectedIndexChanged, FundAmt_4.TextChanged, TotalAmt.TextChanged, Reference.TextChanged, EndDate.ValueChanged, CA.CheckedChanged, CK.CheckedChanged, AD.CheckedChanged, CC.CheckedChanged, SE.CheckedChanged, OT.CheckedChanged, CGA.CheckedChanged
        FormChanged = True
        SaveButton.Enabled = True
    End Sub

    ''' <summary>
    ''' An exemption carries no amount, so the first amount is cleared and hidden while it is
    ''' checked.
    ''' </summary>
    Private Sub Exemption_Changed(sender As Object, e As EventArgs) Handles Exemption.CheckedChanged
        FormChanged = True
        SaveButton.Enabled = True
        If Exemption.Checked Then
            FundAmt_1.Clear()
            FundAmt_1.Hide()
        Else
            FundAmt_1.Show()
        End If
    End Sub

    ''' <summary>
    ''' Sets an arrow cursor on the fund list whose drop-down is opening.
    ''' </summary>
    Private Sub FundList_DropDown(sender As Object, e As System.EventArgs) Handles Fund_1.DropDown, Fund_2.DropDown, Fund_3.DropDown, Fund_4.DropDown
        sender.cursor = Cursors.Arrow
    End Sub

End Class
