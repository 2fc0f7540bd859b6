' Builds and handles the right-click menu for the ContribsHistory transaction list. The Opening
' handler reads the selected row's SubItems(1).Tag as the transaction type and its Tag as the key
' into Databases.Transactions.Records. It then decides which menu items show and how they are
' labelled, based on that type, the record's deposit and fee data, and the user's
' EDIT_TRANSACTIONS access. The click handlers act on the same first selected row to edit, void or
' reverse out that transaction, then refresh the list with ShowTransactions(False). Option Compare
' Text makes string comparisons in this file case-insensitive.
Option Compare Text

Partial Public Class WindowRecords
	Inherits System.Windows.Forms.Form

	Private Enum CongCheckListMenuItems
		EMAIL_LIST = 0
	End Enum

	''' <summary>
	''' These values index TransactionsPopupMenu.Items, so their order must match the order of the
	''' items in that menu.
	''' </summary>
	Private Enum TransMenuOptions
		FeeInfo = 0
		DepositInfo
		AckDate
		EditTrans
		RemoveTrans
		ReverseOut
    End Enum


    Private Sub TransactionsPopupMenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TransactionsPopupMenu.Opening
        ' The menu is cancelled by default, and only the branches below re-enable it, so a type
        ' not listed here opens no menu.
        e.Cancel = True

        'Leave if not an item selected
        If Not ContribsHistory.SelectedItems.Count > 0 Then Exit Sub



        With TransactionsPopupMenu

            'Pledges only:
            Select Case ContribsHistory.SelectedItems(0).SubItems(1).Tag
                ' Pledges show only the acknowledgement line, plus Remove when the user has edit
                ' access.
                Case TransTypes.Pledge
                    .Items(TransMenuOptions.FeeInfo).Visible = False
                    .Items(TransMenuOptions.DepositInfo).Visible = False
                    .Items(TransMenuOptions.EditTrans).Visible = False
                    .Items(TransMenuOptions.RemoveTrans).Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)
                    .Items(TransMenuOptions.ReverseOut).Visible = False

                    ' The row's Tag is the key into the transaction records.
                    Dim PledgeInfo As objTransaction = Databases.Transactions.Records(ContribsHistory.SelectedItems(0).Tag)
                    With .Items(TransMenuOptions.AckDate)
                        .Visible = True
                        If PledgeInfo.AckDate.HasValue Then
                            .Text = "Acknowledged " & Formatted.AsDateShort(PledgeInfo.AckDate)
                        Else
                            .Text = "Not acknowledged"
                        End If
                    End With
                    e.Cancel = False        'Show Popup menu

                ' These types open a menu only for users with edit access, and Remove is then the
                ' only item; without access the menu stays cancelled.
                Case TransTypes.Exempt, TransTypes.FAILED
                    'Nothing else
                    If Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) Then
                        .Items(TransMenuOptions.FeeInfo).Visible = False
                        .Items(TransMenuOptions.DepositInfo).Visible = False
                        .Items(TransMenuOptions.AckDate).Visible = False
                        .Items(TransMenuOptions.EditTrans).Visible = False
                        .Items(TransMenuOptions.RemoveTrans).Visible = True

                        .Items(TransMenuOptions.ReverseOut).Visible = False
                        e.Cancel = False
                    End If

                Case TransTypes.Cash, TransTypes.Check, TransTypes.Debit, TransTypes.CreditCard, TransTypes.Securities
                    'Show
                    .Items(TransMenuOptions.AckDate).Visible = False
                    Dim CashInfo As objTransaction = Databases.Transactions.Records(ContribsHistory.SelectedItems(0).Tag)
                    With .Items(TransMenuOptions.FeeInfo)
                        ' The fee line appears only for a nonzero fee; a check with a fee of 2.5
                        ' and deposit ID 105 shows "Fee" with 2.5 formatted as currency, then
                        ' "Deposit #105".
                        If CashInfo.Fee <> 0 Then
                            .Visible = True
                            .Text = "Fee " & FormatCurrency(CashInfo.Fee)
                        Else
                            .Visible = False
                        End If
                    End With

                    'Deposit Info
                    .Items(TransMenuOptions.DepositInfo).Visible = True
                    ' A deposited transaction cannot be edited or removed, only reversed out. An
                    ' undeposited one can be edited or removed but not reversed.
                    If CashInfo.DepositID <> "" Then
                        .Items(TransMenuOptions.DepositInfo).Text = "Deposit #" & CashInfo.DepositID
                        .Items(TransMenuOptions.EditTrans).Visible = False
                        .Items(TransMenuOptions.RemoveTrans).Visible = False
                        .Items(TransMenuOptions.ReverseOut).Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)

                    Else
                        .Items(TransMenuOptions.DepositInfo).Text = "Not deposited"
                        .Items(TransMenuOptions.EditTrans).Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)
                        .Items(TransMenuOptions.RemoveTrans).Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)
                        .Items(TransMenuOptions.ReverseOut).Visible = False
                    End If

                    e.Cancel = False
            End Select
        End With
    End Sub

    Private Sub TransactionsPopup_ViewEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TransactionsPopup_ViewEdit.Click
        With ContribsHistory
            ' The list is refreshed only when EditTransaction returns True.
            If EditTransaction(Databases.Transactions.Records(.SelectedItems(0).Tag)) Then
                ShowTransactions(False)
            End If
        End With
    End Sub

    Private Sub TransactionsPopup_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransactionsPopup_Remove.Click
        ' DefaultButton2 makes No the default answer, so pressing Enter does not void the record.
        If MsgBox("PERMANENTLY void this item?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, CurrentPage.Text) = MsgBoxResult.Yes Then
            ' The record is voided rather than deleted from Records, and the list is then redrawn.
            Databases.Transactions.Records(ContribsHistory.SelectedItems(0).Tag).Void()
            ShowTransactions(False)
        End If
    End Sub

    Private Sub TransactionsPopup_ReverseOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransactionsPopop_ReverseOut.Click
        If MsgBox("Reverse out this item?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, CurrentPage.Text) <> MsgBoxResult.Yes Then Exit Sub

        StatusBarManager.Updating()

        'Create reverse out transaction
        '-----------------------------------------------
        Dim OldClone As objTransaction = Databases.Transactions.Records(ContribsHistory.SelectedItems(0).Tag)
        With OldClone
            ' The reversal is a new transaction added to the collection, seeded from
            ' Utilities.GetRecord on the original; the original itself is left unchanged.
            Dim NewClone As objTransaction = Databases.Transactions.Add(Utilities.GetRecord(OldClone))
            With NewClone
                ' The memo is prompted for, with "correction" offered as the default text.
                .Memo = InputBox("Enter memo:", "Reverse Out Transaction", "correction")
                ' Keeping the original date, type, reference number and IsCGA flag lets the
                ' reversal line up with the entry it cancels.
                .TransDate = OldClone.TransDate     'Use original date
                .TransType = OldClone.TransType
                .RefNum = OldClone.RefNum
                .IsCGA = OldClone.IsCGA
                ' Each split is copied to the same fund with its amount negated, so a 50 split to
                ' a fund becomes -50 and the pair nets to zero per fund.
                For Each OldSplit As objSplitEntry In OldClone.SplitEntries
                    With .AddSplitEntry
                        .Fund = OldSplit.Fund
                        .Amount = (-1 * OldSplit.Amount)
                    End With
                Next
                ' Update is called only after every negated split has been added.
                .Update()
            End With
        End With


        StatusBarManager.Clear()
        ' The list is refreshed so the new reversing entry appears.
        ShowTransactions(False)
    End Sub

End Class
