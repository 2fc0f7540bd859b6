' Moves active automatic payments from one fund to another starting on a chosen effective date,
' optionally adds pledges for the moved amount, and can delete inactive automatic payments. The
' constructor picks a default effective date and fills two matching fund lists. The selection
' handler enables the update only for two different non-blank funds. The update ends each affected
' payment the day before the effective date and creates a replacement on the new fund. Closing
' offers to run a pending update first.
Option Compare Text

Public Class FormAutoPaySettings

    Public Sub New(Optional ByVal ViewOnly As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Manage Automatic Payments"

        ' initialize date
        Dim EffectiveDateValue As Date = DateSerial(Year(Now), Databases.Settings.Financial.FirstMonthOfFiscalYear, 1)
        ' Picks the nearer fiscal-year start. With the fiscal year starting in month 1 and today
        ' in month 10, the first of month 1 is nine months back, more than 6, so next year's start
        ' is used. In month 3 it is two months back, so this year's start stays.
        If Now.Date > EffectiveDateValue Then
            If DateDiff(DateInterval.Month, EffectiveDateValue, Now.Date) > 6 Then
                EffectiveDateValue = EffectiveDateValue.AddYears(1)
            End If
        End If
        EffectiveDate.Value = EffectiveDateValue

        ' load funds and retrieve data
        UpdateButton.Enabled = False
        StatusBarManager.Retrieving()
        With CurrentFundList
            .Enabled = False
            .Items.Clear()
            .BeginUpdate()
            ' The blank first entry stands for no choice; index 0 is never a valid selection.
            .Items.Add("")
        End With
        With UpdateFundList
            .Enabled = False
            .Items.Clear()
            .BeginUpdate()
            .Items.Add("")
        End With
        Dim F As objFund
        ' Both lists get the same active funds in the same order, so equal indices mean the same
        ' fund, which the selection handler relies on.
        For Each F In Databases.Transactions.Funds
            If F.IsActive Then
                CurrentFundList.Items.Add(F)
                UpdateFundList.Items.Add(F)
            End If
        Next
        With CurrentFundList
            .EndUpdate()
            .Refresh()
            .Enabled = True
        End With
        With UpdateFundList
            .EndUpdate()
            .Refresh()
            .Enabled = True
        End With
        StatusBarManager.Clear()

    End Sub

    Private Sub UpdateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateButton.Click

        Dim EAP As objAutomaticPayment
        Dim SE As objSplitEntry
        Dim SourceSE As objSplitEntry
        Dim PledgeSE As objSplitEntry
        Dim T As objTransaction

        StatusBarManager.Updating()
        Me.Enabled = False

        Dim OldFund As Integer = CType(CurrentFundList.SelectedItem, objFund).Code
        Dim NewFund As Integer = CType(UpdateFundList.SelectedItem, objFund).Code
        Dim NewEffectiveDate As Date = EffectiveDate.Value
        ' The old payment ends the day before the new one starts, so the two never overlap.
        Dim NewExpirationDate As Date = NewEffectiveDate.AddDays(-1)

        ' Batches all the changes below until the matching EndUpdate.
        Databases.Transactions.BeginUpdate()
        StatusBarManager.Maximum = Databases.Transactions.ActiveAutomaticPayments.Count
        For Each EAP In Databases.Transactions.ActiveAutomaticPayments

            ' Payments that already end before the effective date are left alone.
            If EAP.EndDate.HasValue AndAlso EAP.EndDate.Value < EffectiveDate.Value Then
                ' if the effective date for the change has passed, then automatic payment is already ready for update.
                ' (a later date should have already been entered at the time when the change was made)
                StatusBarManager.Advance()
                Continue For
            End If

            For Each SE In EAP.SplitEntries
                ' Only the first split on the old fund triggers the move; the copy below handles
                ' every split, and the Exit For at the end makes sure each payment is split only
                ' once.
                If SE.Fund = OldFund Then

                    ' get date when next payment would need to be made; roll forward if needed
                    Dim NextPledgeDate As Date = EAP.NextDate
                    ' Rolls the due date forward along the payment's schedule until it is on or
                    ' after the effective date.
                    While NextPledgeDate < NewEffectiveDate
                        NextPledgeDate = GetNextDate(EAP.StartDate, NextPledgeDate)
                    End While

                    ' if automatic payment is not scheduled for a date after the effective date, then skip
                    If EAP.EndDate.HasValue AndAlso EAP.EndDate.Value < NextPledgeDate Then
                        ' The payment would not run again after the effective date, so it is left
                        ' unchanged.
                        Exit For
                    End If

                    ' retrieve associated donor
                    Dim ThisDonor As objDonorEntity = CType(GetRecord(EAP), objDonorEntity)

                    ' create new transaction
                    Dim NewEAP As objAutomaticPayment
                    Dim NewPledgeAmount As Decimal = 0
                    NewEAP = Nothing
                    With EAP
                        ' If no donor is found, no replacement is made, but the old payment is
                        ' still ended below.
                        If ThisDonor IsNot Nothing Then
                            NewEAP = Databases.Transactions.NewAutomaticPayment(ThisDonor)
                            ' copy values
                            NewEAP.NextDate = NextPledgeDate
                            ' The replacement's schedule is anchored on the rolled-forward due
                            ' date.
                            NewEAP.StartDate = NextPledgeDate
                            NewEAP.EndDate = .EndDate
                            NewEAP.TransType = .TransType
                            NewEAP.Memo = .Memo
                            For Each SourceSE In .SplitEntries
                                With NewEAP.AddSplitEntry
                                    If SourceSE.Fund = OldFund Then
                                        .Fund = NewFund
                                        ' Totals the per-payment amount moved. Splits of 50 on the
                                        ' old fund and 25 on another give 50.
                                        NewPledgeAmount += SourceSE.Amount
                                    Else
                                        .Fund = SourceSE.Fund
                                    End If
                                    .Amount = SourceSE.Amount
                                End With
                            Next
                            ' commit new automatic payment
                            NewEAP.Update()
                        End If

                        ' update old one
                        .EndDate = NewExpirationDate
                        ' Clears a next date that now falls after the end date.
                        If .NextDate.HasValue AndAlso .NextDate.Value > .EndDate.Value Then .NextDate = Nothing
                        .Update()

                        ' if user does not wish to create new pledges, then skip
                        If Not CreatePledge.Checked Then Exit For

                        If ThisDonor IsNot Nothing AndAlso NewPledgeAmount > 0 Then

                            ' determine number of scheduled payments to show as pledges
                            Dim CurrentPledgeAmount As Decimal = 0
                            ' Sums the donor's existing pledges on the new fund from the first day of the
                            ' fiscal year holding the effective date; earlier years' pledges do not count.
                            Dim FiscalYearStart As Date = DateSerial(Year(NewEffectiveDate), Databases.Settings.Financial.FirstMonthOfFiscalYear, 1)
                            ' With the fiscal year starting in month 7 and an effective date in
                            ' month 3, month 7 of that year lies ahead, so the start moves back
                            ' one year.
                            If FiscalYearStart > NewEffectiveDate Then FiscalYearStart = FiscalYearStart.AddYears(-1)
                            For Each T In Databases.Transactions(ThisDonor, FiscalYearStart, False)
                                If T.TransType = TransTypes.Pledge Then
                                    For Each PledgeSE In T.SplitEntries
                                        If PledgeSE.Fund = NewFund Then
                                            CurrentPledgeAmount += PledgeSE.Amount
                                        End If
                                    Next
                                End If
                            Next

                            ' determine last date needed for report
                            Dim LastPledgeDate As Date = DateSerial(Year(Now), Databases.Settings.Financial.FirstMonthOfFiscalYear, 1).AddDays(-1)
                            ' Starts from the day before this calendar year's fiscal start, then
                            ' adds years until it reaches the effective date, giving the end of
                            ' the fiscal year holding that date.
                            While NewEffectiveDate > LastPledgeDate
                                LastPledgeDate = LastPledgeDate.AddYears(1)
                            End While
                            Dim NumberOfPayments As Integer = 12
                            ' A replacement that ends earlier limits the count to its own end
                            ' date.
                            If NewEAP.EndDate.HasValue AndAlso NewEAP.EndDate < LastPledgeDate Then LastPledgeDate = NewEAP.EndDate.Value
                            NumberOfPayments = 0
                            ' Counts the scheduled payments from the first new due date through
                            ' the last date. With a monthly schedule from the 15th of month 4 to
                            ' the end of month 6, that is 3.
                            While NextPledgeDate <= LastPledgeDate
                                NumberOfPayments += 1
                                NextPledgeDate = GetNextDate(NewEAP.StartDate, NextPledgeDate)
                            End While

                            ' create pledge if appropriate
                            If CurrentPledgeAmount < (NewPledgeAmount * NumberOfPayments) Then
                                With Databases.Transactions.Add(ThisDonor)
                                    ' Dating the pledge at the effective date places it in the
                                    ' fiscal year whose pledges were summed above.
                                    .TransDate = EffectiveDate.Value
                                    .TransType = TransTypes.Pledge
                                    With .AddSplitEntry
                                        .Fund = NewFund
                                        .Amount = Math.Round(NewPledgeAmount * NumberOfPayments - CurrentPledgeAmount)
                                    End With
                                    .Update()
                                End With
                            End If

                        End If

                    End With

                    ' Stops after the first matching split so the payment is not processed again.
                    Exit For
                End If
            Next

            StatusBarManager.Advance()

        Next
        Databases.Transactions.EndUpdate()

        ' Runs only after the whole batch has been closed.
        CheckAutomaticPayments()

        StatusBarManager.Clear()
        ' Setting the result closes the form.
        DialogResult = DialogResult.OK

    End Sub

    Private Sub Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click

        ' An enabled update button means a valid fund pair is chosen, so the user is offered the
        ' update before closing.
        If UpdateButton.Enabled AndAlso AskToSaveChanges("Update fund") Then
            UpdateButton_Click(Nothing, Nothing)
        End If

        DialogResult = DialogResult.OK

    End Sub

    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click

        ' DefaultButton2 makes No the default answer.
        If MsgBox("Remove all expired automatic payments?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Me.Text) <> MsgBoxResult.Yes Then Exit Sub
        Me.Enabled = False
        StatusBarManager.Updating()
        With Databases.Transactions
            .BeginUpdate()
            Dim EAP As objAutomaticPayment
' Restarts the For Each from the top after each removal, so it never continues enumerating a
' collection it has just changed. It ends on the first full pass that finds no inactive payment.
Top:        For Each EAP In .AutomaticPayments
                If Not EAP.IsActive Then
                    .RemoveAutomaticPayment(EAP)
                    GoTo Top
                End If
            Next
            .EndUpdate()
        End With
        StatusBarManager.Clear()
        DialogResult = DialogResult.OK

    End Sub

    Private Sub Fund_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentFundList.SelectedIndexChanged, UpdateFundList.SelectedIndexChanged
        ' Both lists need a real fund (index above 0) and must differ; equal indices mean the same
        ' fund because both lists were filled identically.
        UpdateButton.Enabled = (CurrentFundList.SelectedIndex > 0 AndAlso UpdateFundList.SelectedIndex > 0 AndAlso CurrentFundList.SelectedIndex <> UpdateFundList.SelectedIndex)
    End Sub

End Class
