Option Compare Text
Option Explicit On

Imports CalsaTor.Colors
Imports CalsaTor.DataGridViewEnumerations
Imports CalsaTor.FileAccess
Imports CalsaTor.Main
Imports CalsaTor.Form_Utility
Imports CalsaTor.ConstantContactInterface

Partial Public Class WindowRecords
    Inherits System.Windows.Forms.Form

#Region "RE Classes"
#Region "Events that are joined from other regions"
    Private Sub REContact_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
            Handles REContact.CheckedChanged
        'If being turned off
        If Not REContact.Checked Then
            'and it is the primary contact being changed
            If ThisCongregant.IsREPrimaryContact Then
                'if there is only one congregant (the Primary Contact) in the household
                If (CurrentHousehold.PrimaryCongregants.Count = 1) Then
                    'Cannot set an "incomplete" household, alert the user and reset to checked
                    MsgBox("One congregant in the household must be the RE Contact.", _
                            Title:=CurrentPage.Text)
                Else
                    'Notify the user that the Selected Congregant cannot be unchecked
                    'and there is no other congregant selected
                    MsgBox("You must select another congregant to be the RE Contact.", _
                            Title:=CurrentPage.Text)
                End If
                ' Re-checking raises this handler again. With Checked True and the congregant
                ' already the primary contact, the second pass does nothing.
                REContact.Checked = True
            End If
        Else
            'If being turned on and not already the primary contact being changed
            ' / congregant has been added to a new household
            If Not ThisCongregant.IsREPrimaryContact Then
                'Set to receive all RE email ie is a Primary congregant
                REPickup.Checked = True

                'Updating is currently done when the congregant is saved
                'and a person_id is assigned/confirmed.  At the time the button is pushed
                'a person_id is not available and is simulated
                CongregantChanged = True
            End If
        End If
    End Sub

    Private Sub REPickup_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
            Handles REPickup.CheckedChanged
        'If not getting all RE email and is the RE Contact Person
        If Not REPickup.Checked AndAlso ThisCongregant.IsREPrimaryContact Then
            'must get email
            REPickup.Checked = True
        End If
        'if the value is being changed (see above for reason)
        If (REPickup.Checked <> ThisCongregant.REPickup) Then CongregantChanged = True
    End Sub
#End Region
    Private Sub CongClassList(ByVal sender As Object, ByVal e As System.EventArgs)
        If CheckSave(True) Then
            StatusBarManager.Retrieving()
            Using ListForm As New FormChecklist(CheckListStartupPosition, _
                                                "RE Classes", _
                                                Databases.Households.ClassCategories, _
                                                Databases.Households.Classes, _
                                                AssignmentTypes.STUDENT, _
                                                ThisCongregant, _
                                                UserAccess(UserAccessTypes.VIEW_HOUSEHOLDS) Or UserAccess(UserAccessTypes.EDIT_RE))
                ' The status is cleared before the modal dialog so it does not stay shown while
                ' the dialog is open.
                StatusBarManager.Clear()
                Call ListForm.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub EmailListsList(ByVal sender As Object, ByVal e As EventArgs)
        If CheckSave(True) Then
            Dim AllLists As Collection = ConstantContactInterface.Lists
            If AllLists.Count > 0 Then
                Dim SubscribedLists As Collection = ConstantContactInterface.GetSubscribedLists(ThisCongregant)
                ' Nothing counts as a failure, while an empty collection just means no current
                ' subscriptions.
                If SubscribedLists IsNot Nothing Then
                    StatusBarManager.Retrieving()
                    Using ListForm As New FormChecklist(CheckListStartupPosition, _
                                                        "Email Lists", _
                                                        AllLists, _
                                                        SubscribedLists, _
                                                        ThisCongregant, _
                                                        UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Or UserAccess(UserAccessTypes.EDIT_RE))
                        ' The status is cleared before the modal dialog so it does not stay shown
                        ' while the dialog is open.
                        StatusBarManager.Clear()
                        'if something changed
                        If ListForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            'update the constant contact database subscribed lists
                            If Not UpdateSubscribedLists(ThisCongregant) Then
                                MsgBox("Sorry, cannot update subscribed email lists at this time", _
                                       Title:=ThisCongregant.FullName)
                            Else
                                'if there are subscribed email lists
                                With ThisCongregant
                                    ' Status is set only while it is still Undefined and at least
                                    ' one list is subscribed, and any other status is kept.
                                    If .EmailLists.Count > 0 AndAlso .ConstantContactStatus = ConstantContactBO.ContactStatus.Undefined Then
                                        .ConstantContactStatus = ConstantContactBO.ContactStatus.ActiveList
                                    End If
                                    'Update to reflect current email address
                                    Call .Update()
                                End With
                            End If
                        End If
                    End Using
                    ' This skips the failure message below, which every path that does not reach
                    ' the dialog falls through to.
                    Exit Sub
                End If
            End If
            'if AllLists is nothing or empty or subscribedlists is nothing
            MsgBox("Sorry, cannot show subscribed email lists at this time", _
                   Title:=ThisCongregant.FullName)
        End If
    End Sub
#End Region

#Region "Display/Save Household/Children/Adult Fields"
    '*********************************************************************************
    'DisplayChild         - Displays the current child record
    'DisplayAssociatedHousehold - Display/Edit associated household
    '*********************************************************************************

#Region "Display Household/Children/Adult Fields"
    '********************************************************************************
    'DisplayChild         - Displays the current child record (presumes 1 record only)
    '********************************************************************************
    Private Sub DisplayChild()
        'UnSelect all children and congregants records 
        CongregantsList.ClearSelected()
        ThisCongregant = Nothing

        'if the panel is set to display as if the record was a congregant
        If HouseholdPage.Contains(CongregantPanel) Then
            'change the panel so it display as if the record was a child
            HouseholdPage.Controls.RemoveByKey(CongregantPanel.Name)
            ' The child fields live in ChildPanel, which takes the place of CongregantPanel on the
            ' same page.
            HouseholdPage.Controls.Add(ChildPanel)
        End If

        ' Each assignment here raises ChildInfo_Changed and sets ChildChanged, so resetting
        ' ChildChanged must stay the last step.
        With ThisChild
            'Display the name and birthdate and gender
            ChildFirstName.Text = .FirstName
            ChildFirstName.SelectionStart = 0
            ChildLastName.Text = .LastName
            ChildLastName.SelectionStart = 0
            ChildSuffix.Text = .Suffix
            ChildBirthDate.Text = AsDate(.BirthDate)
            ChildGenderMale.Checked = .IsMale
            ChildGenderFemale.Checked = .IsFemale
            ChildEmail.Clear()
            ChildEmail.Text = .EmailAddress
            'Display any notes
            ChildNotes.Text = .Notes
            'Display the alert status
            Alert.Checked = .Alert

            'Display the grade placement and school
            Grade.SelectedIndex = -1
            Grade.Text = Trim(.Grade)
            School.Text = .School

            'Display RE information
            StartYear.Text = .FirstYear
            OWLYear1.Text = .Year1Code
            OWLYear2.Text = .Year2Code
            OWLYear3.Text = .Year3Code
            OWLYear4.Text = .Year4Code
            COAYear.Text = .COAYear

            'Update the associated household
            DisplayAssociatedHousehold()
        End With

        'Nothing on this page has been changed (since the display)
        ChildChanged = False
    End Sub

#Region "DisplayAssociatedHousehold - Display/Edit associated household"
    Private Sub DisplayAssociatedHousehold()
        With ThisChild
            Dim EnableAssociatedHousehold As Boolean = True
            ' The box is disabled while it is refilled so the SelectedIndex = 0 below does not
            ' trip AssociatedHousehold_SelectedIndexChanged, which only prompts when the box is
            ' enabled.
            AssociatedHousehold.Enabled = False
            AssociatedHousehold.Items.Clear()
            'If it has an associated household
            If .HasAssociatedHousehold Then
                'Determine the record to display as not being the current record
                ' that houses the record (this leaves the associated record_id)
                If .IsAssociated(CurrentRecordID) Then
                    AssociatedHousehold.Items.Add(Databases.Households.Records(.RecordID).ToString)
                    EnableAssociatedHousehold = False
                Else
                    'just in case other code doesn't clear a mistake, always show the associated record
                    AssociatedHousehold.Items.Add(Databases.Households.Records(.AssociatedRecordID).ToString)
                End If
            Else
                ' Index 0 is always filled, so the SelectedIndex = 0 below is valid.
                AssociatedHousehold.Items.Add("(none)")
            End If
            AssociatedHousehold.SelectedIndex = 0
            'if not an associated record, Null will be entered to remove the assoc record_id
            ' otherwise, no assoc can be set to a child of the current household
            AssociatedHousehold.Enabled = EnableAssociatedHousehold
        End With
    End Sub
#End Region
#End Region

    Private Sub ChildInfo_Changed(ByVal sender As Object, ByVal e As EventArgs) _
            Handles _
                School.TextChanged, OWLYear1.TextChanged, OWLYear2.TextChanged, OWLYear3.TextChanged, _
                OWLYear4.TextChanged, StartYear.TextChanged, COAYear.TextChanged, _
                Alert.CheckedChanged, ChildNotes.TextChanged, ChildBirthDate.TextChanged, _
                ChildFirstName.TextChanged, ChildLastName.TextChanged, ChildSuffix.TextChanged, _
                Grade.TextChanged, ChildGenderMale.CheckedChanged, ChildGenderFemale.CheckedChanged, _
                ChildEmail.TextChanged

        'show when changed
        ChildChanged = True
    End Sub

    Private Sub AssociatedHousehold_DropDown(ByVal sender As Object, ByVal e As EventArgs) _
            Handles AssociatedHousehold.DropDown
        ' Without UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) or UserAccess(UserAccessTypes.EDIT_RE), the list keeps only its current entry.
        If UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Or UserAccess(UserAccessTypes.EDIT_RE) Then
            With AssociatedHousehold
                With .Items
                    .Clear()
                    'Add a blank association for setting child with no household
                    .Add("(none)")
                    'Refresh the list of associated households to display (all lookup accepted households)
                    .AddRange(Databases.Households.LookupList)
                End With
            End With
        End If
    End Sub
    Private Sub AssociatedHousehold_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) _
            Handles AssociatedHousehold.DropDownClosed
        'if the selected item was set to none, redisplay
        If AssociatedHousehold.SelectedIndex < 0 Then
            ' The DropDown refill cleared the selection, so closing without a choice rebuilds the
            ' single-entry display.
            Call DisplayAssociatedHousehold()
        End If
    End Sub
    Private Sub AssociatedHousehold_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
         Handles AssociatedHousehold.SelectedIndexChanged
        With AssociatedHousehold
            ' This ignores the index of -1 left by the DropDown refill and any change made while
            ' the box is disabled.
            If .Enabled And .SelectedIndex >= 0 Then
                'Ask the user if they are sure
                If MsgBox("Change associated household to " & .SelectedItem.ToString & "?", _
                          MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, _
                          Title:=ThisChild.FullName) = MsgBoxResult.Yes Then
                    Dim NewAssociatedHousehold As String = ""
                    If .SelectedIndex > 0 Then
                        ' The dropdown holds "(none)" at index 0 followed by LookupList, so index
                        ' i is used directly in Records, and LookupList must keep the same order
                        ' as Records.
                        NewAssociatedHousehold = CType(Databases.Households.Records(.SelectedIndex), objHousehold).RecordID
                    End If
                    'Prevent user error (picking self as assoc); just set to empty ("Add")
                    If NewAssociatedHousehold = CurrentRecordID Then NewAssociatedHousehold = ""
                    With ThisChild
                        'If it previously had an associated house, reset the old househould
                        If .HasAssociatedHousehold Then
                            ' Both the old and the new household are reset so each reflects the
                            ' move.
                            Databases.Households.ResetHousehold(.AssociatedRecordID)
                        End If
                        'Assign the new associated household (newly created or existing)
                        .AssociatedRecordID = NewAssociatedHousehold
                        'Reset the new associated household (if none, does nothing)
                        If .HasAssociatedHousehold Then
                            Databases.Households.ResetHousehold(.AssociatedRecordID)
                        End If
                    End With

                    'Updates are processed when the child is saved
                    ' and a person_id is assigned/confirmed.  Here, a person_id is not available
                    ChildChanged = True
                    'Save the household and display the changes if any
                    Call SaveHousehold()
                Else
                    DisplayAssociatedHousehold()
                End If
            End If
        End With
    End Sub

    Private Sub ChildClassList(ByVal sender As Object, ByVal e As EventArgs)
        If CheckSave(True) Then
            ' This passes only UserAccess(UserAccessTypes.EDIT_RE), where CongClassList also accepts UserAccess(UserAccessTypes.VIEW_HOUSEHOLDS).
            Using ListForm As New FormChecklist(CheckListStartupPosition, _
                                                "RE Classes", _
                                                Databases.Households.ClassCategories, _
                                                Databases.Households.Classes, _
                                                AssignmentTypes.STUDENT, _
                                                ThisChild, _
                                                UserAccess(UserAccessTypes.EDIT_RE))
                'if something changed
                If ListForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    'reset the household whether it changed or not
                    With ThisChild
                        ' This resets whichever household is not the current record: the child's
                        ' own household when it is shown here as associated, otherwise the
                        ' associated one. It runs only when the child has an associated record ID.
                        If .AssociatedRecordID.Length > 0 Then Call Databases.Households.ResetHousehold(IIf(.IsAssociated(CurrentRecordID), .RecordID, .AssociatedRecordID))
                    End With
                End If
            End Using
        End If
    End Sub
#End Region

#Region "Organizations tab"
    Private Sub DisplayOrganization()
        With Databases.Organizations.Records(CurrentRecordID)
            OrgName.Text = .Name
            OrgContact.Text = .ContactPerson
            OrgType.Text = .OrganizationTypeName
            OrgAddress.Text = .StreetAddress
            OrgCity.Text = .City
            OrgState.Text = .State
            OrgZip.Text = .ZipCode
            OrgPhone.Text = .PhoneNumber
            OrgEmail.Text = .EmailAddress
            OrgPaperStatements.Checked = .SendPaperStatements
            OrgName.ReadOnly = .IsAnonymous
            OrganizationInfoPanel.Visible = Not .IsAnonymous
            'Can only remove a record that has an RecordID (is not new) and is not Anonymous
            RemoveRecordButton.Enabled = Not (.IsNew Or .IsAnonymous)
        End With
        ' The text assignments above raise OrganizationInfo_Changed, so clearing the flag must
        ' follow them.
        OrganizationChanged = False
        OrgName.Select(0, 0)
    End Sub

    'Since formattedtextboxes don't supply a .changed event, catch all as value changed here
    Private Sub OrganizationInfo_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles OrgAddress.TextChanged, OrgZip.TextChanged, OrgPhone.TextChanged, _
                    OrgState.TextChanged, OrgCity.TextChanged, OrgContact.TextChanged, _
                    OrgType.TextChanged, OrgName.TextChanged, OrgEmail.TextChanged, _
                    OrgPaperStatements.CheckedChanged

        'property will display flag
        OrganizationChanged = True
    End Sub

    Private Function SaveOrganization() As Boolean
        SaveOrganization = False
        If ValidateInput.IsNotBlank(OrgName) Then
            If ValidateInput.IsSelection(OrgType) Then
                If ValidateInput.IsEmailAddress(OrgEmail) Then
                    If IsNotBlank(OrgAddress.Text) AndAlso (IsBlank(OrgCity.Text) Or IsBlank(OrgState.Text) Or IsBlank(OrgZip.Text)) Then
                        MsgBox("Please enter a complete address", Title:="Address")
                        ' Fields are selected in reverse order so focus ends on the first blank
                        ' one of City, State and Zip.
                        If IsBlank(OrgZip.Text) Then OrgZip.Select()
                        If IsBlank(OrgState.Text) Then OrgState.Select()
                        If IsBlank(OrgCity.Text) Then OrgCity.Select()
                    Else
                        With OrgZip
                            ' Only a zip starting with a digit gets the length check, and it must
                            ' be 5 characters (e.g. "12345") or 10 characters (e.g. "12345-6789").
                            If .TextLength > 0 And IsNumeric(Strings.Left(.Text, 1)) Then
                                If Not (.TextLength = 5 Or .TextLength = 10) Then
                                    MsgBox("Please enter a valid Zip Code", Title:=CStr(.Tag))
                                    .SelectionStart = 0
                                    .SelectionLength = .TextLength
                                    .Focus()
                                    ' This leaves with the False result and nothing saved.
                                    Exit Function
                                End If
                            End If
                        End With
                        StatusBarManager.Updating()
                        Dim IsNewRecordID As Boolean
                        With Databases.Organizations.Records(CurrentRecordID)
                            .Name = Trim(OrgName.Text)
                            .ContactPerson = Trim(OrgContact.Text)
                            .OrganizationType = CType(OrgType.SelectedItem, objKeyEntry).Key
                            .StreetAddress = Trim(OrgAddress.Text)
                            .City = Trim(OrgCity.Text)
                            .State = Trim(OrgState.Text)
                            .ZipCode = Trim(OrgZip.Text)
                            .PhoneNumber = Trim(OrgPhone.Text)
                            .EmailAddress = Trim(OrgEmail.Text)
                            .SendPaperStatements = OrgPaperStatements.Checked
                            'If it is a new record
                            If IsBlank(.RecordID) Then
                                'assign a new record ID (save after Organization is updated
                                ' so transactions are not reset with new record_id)
                                .RecordID = Databases.Organizations.AssignRecordID(.Name)
                                'let it update all organizations for lookup lists
                                IsNewRecordID = True
                            Else
                                ' An existing record only forces a lookup refresh when its lookup
                                ' name changed.
                                IsNewRecordID = .LookupNameHasChanged
                            End If

                            'if the lookupname is new (either a new record_id or new name)
                            'update the lists of lookup organizations for all other organization records
                            If IsNewRecordID Then Call Databases.Organizations.ResetAllOrganizations()

                            Call .Update()
                            ' A new record only gets its ID above, so CurrentRecordID is taken
                            ' from it after the update.
                            CurrentRecordID = .RecordID
                        End With
                        StatusBarManager.Clear()
                        SaveOrganization = True
                    End If
                End If
            End If
        End If
    End Function
#End Region

#Region "Add/Edit Transaction"
    'Some code common to ShowTransaction (add/edit) and SelectTransaction(s) (select only)
    Private Sub SelectDonor_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectDonor.SelectedIndexChanged
        With SelectDonor
            If .SelectedIndex >= 0 Then
                'display the transactions for the newly selected donor (refreshes display)
                ReassignTransactionsButton.Enabled = CType(.SelectedItem, objDonorEntity).HasTransactions
                ' ShowAllTransactions is kept per SelectDonor index, so each donor remembers
                ' whether its full history was requested.
                ShowAllTransactionsButton.Visible = Not ShowAllTransactions(.SelectedIndex)
                Call ShowTransactions()
            End If
        End With
    End Sub

#Region "Add Transaction Shortcut"
    Private Sub ContribButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContribButton.Click
        ' The list is refreshed only when a transaction was added.
        If EnterTransaction("Contribution") Then Call ShowTransactions()
    End Sub

    Private Sub PledgeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PledgeButton.Click
        If EnterTransaction("Pledge") Then Call ShowTransactions()
    End Sub

    Private Sub AutoPayButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoPayButton.Click
        Select Case ShowTransactionForm("Automatic Payment", CType(SelectDonor.SelectedItem, objDonorEntity), Nothing)
            Case Windows.Forms.DialogResult.Yes
                If CheckAutomaticPayments() Then
                    'the new auto pay transaction appears in the display (refresh display)
                    Call ShowTransactions()
                Else
                    'Automatic payment message only - the active/inactive has changed
                    Call ShowTransactions(True)
                End If
            Case Windows.Forms.DialogResult.No
                'Updated automatic pay transaction, no other change
                Call ShowTransactions(True)
        End Select
    End Sub
#End Region

    Private Sub ShowAllTransactionsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowAllTransactionsButton.Click
        ' The flag is set before ShowTransactions, which reads it to drop the date limit.
        ShowAllTransactions(SelectDonor.SelectedIndex) = True
        ShowAllTransactionsButton.Visible = False
        StatusBarManager.Retrieving()
        Call ShowTransactions()
        StatusBarManager.Clear()
    End Sub

    Private Sub ReassignTransactionsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReassignTransactionsButton.Click
        Using LookupForm As New FormLookup("Select Donor", _
                                           LookupRecordTypes.BASERECORD, _
                                           "Select", _
                                           True)
            With LookupForm.LookupList
                .BeginUpdate()
                ' The lookup list is filled in the same order as SelectDonor, so its SelectedIndex
                ' can be compared with SelectDonor.SelectedIndex and assigned to it below.
                For Each Donor As objDonorEntity In SelectDonor.Items
                    .Items.Add(Donor)
                Next
                .EndUpdate()
                .Refresh()
            End With
            If LookupForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'if no change, return
                If LookupForm.LookupList.SelectedIndex = SelectDonor.SelectedIndex Then Exit Sub
                StatusBarManager.Updating()
                Call Databases.Transactions.ReassignTransactions(CType(SelectDonor.SelectedItem, objDonorEntity), _
                                                                 CType(LookupForm.LookupList.SelectedItem, objDonorEntity))
                StatusBarManager.Clear()
                'this call will refresh the displayed display
                SelectDonor.SelectedIndex = LookupForm.LookupList.SelectedIndex
            End If
        End Using
    End Sub

#Region "Display Transactions"
    Private Sub ContribsSummary_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContribsSummary.SelectedIndexChanged
        With ContribsSummary
            If .SelectedItems.Count > 0 Then
                Dim ContribSelectedFund As String = CStr(.SelectedItems(0).Tag)
                With ContribsHistory
                    ' Multi-select and the kept highlight let all rows of the fund stay marked
                    ' after focus returns to the summary.
                    .MultiSelect = True
                    .HideSelection = False
                    Dim ContribsHistoryItem As ListViewItem
                    For Each ContribsHistoryItem In .Items
                        With ContribsHistoryItem
                            ' Rows of other funds are deselected. FAILED rows carry no fund tag
                            ' and never match.
                            .Selected = (CStr(.SubItems(3).Tag) = ContribSelectedFund)
                        End With
                    Next
                End With
            End If
        End With
    End Sub

    Private Sub ShowTransactions(Optional ByVal UpdateAutoPayOnly As Boolean = False)
        StatusBarManager.Retrieving()
        AutoPayMessage.Text = ""
        NoTransactionsMessage.Hide()
        Dim EarliestDate As Date?
        Dim FirstEntry As Boolean
        Dim Fund As objFund
        Dim FundID As Integer
        Dim HasAutoPay, IsAutoPayActive As Boolean

        ' With UpdateAutoPayOnly the lists are left as they are, and only the automatic payment
        ' message and button are refreshed.
        If Not UpdateAutoPayOnly Then
            With ContribsHistory
                .Items.Clear()
                .Refresh()
                .BeginUpdate()
            End With
            With ContribsSummary
                .Items.Clear()
                .Refresh()
                .BeginUpdate()
            End With
            'Totals by fund (row) and transaction type (column 0 is the fund total)
            Reports.FundTotals = New Decimal(Databases.Transactions.Funds.Count, 10) {}
            ' EarliestDate is Nothing when this donor is set to show all transactions. Otherwise
            ' the default earliest date limits both the list and the totals.
            EarliestDate = CType(IIf(ShowAllTransactions(SelectDonor.SelectedIndex), Nothing, Databases.Settings.Financial.DefaultEarliestDate), Date?)

            For Each Trans As objTransaction In Databases.Transactions(CType(SelectDonor.SelectedItem, objDonorEntity), EarliestDate, False)
                ' A failed transaction gets one row with no fund or amount, is not date-checked
                ' here and adds nothing to the totals.
                If Trans.IsFAILED Then
                    With ContribsHistory.Items
                        With .Add("")
                            .Tag = Trans.ID
                            With .SubItems
                                ' Together with the item's own first subitem this gives six
                                ' subitems, indices 0 to 5.
                                .AddRange(New String() {"", "", "", "", ""})
                                .Item(0).Text = Format(Trans.TransDate, "MM/dd/yyyy")
                                .Item(1).Text = "FAILED"
                                .Item(1).Tag = CStr(0)
                            End With
                        End With
                    End With
                ElseIf Trans.IsRegular AndAlso DateWithinRange(CDate(Trans.TransDate), EarliestDate, Nothing) Then
                    'only the first split entry shows the transaction details
                    FirstEntry = True
                    With ContribsHistory.Items
                        For Each SplitEntry As objSplitEntry In Trans.SplitEntries
                            With .Add("")
                                .Tag = Trans.ID
                                With .SubItems
                                    .AddRange(New String() {"", "", "", "", ""})
                                    ' Only the first split row carries the date, type, total and
                                    ' memo, but every row keeps the tags so fund selection works
                                    ' per split.
                                    If FirstEntry Then
                                        .Item(0).Text = Format(Trans.TransDate, "MM/dd/yyyy")
                                        .Item(1).Text = CStr(IIf(Trans.IsCGA, "CGA-", "") & Trans.TransTypeName & " " & Trans.RefNum)
                                        .Item(2).Text = Format(Trans.TotalAmount, "$#,##0.00;($#,##0.00)")
                                        .Item(5).Text = Trans.Memo
                                    End If
                                    .Item(1).Tag = CStr(Trans.TransType)
                                    .Item(3).Tag = CStr(SplitEntry.Fund)
                                    ' FundTotals was sized (Funds.Count, 10), giving rows 0 to
                                    ' Count and columns 0 to 10. A fund ID above Count would fall
                                    ' outside the array, so such entries are listed by number and
                                    ' left out of the summary.
                                    If SplitEntry.Fund <= Databases.Transactions.Funds.Count Then
                                        Fund = CType(Databases.Transactions.Funds(CStr(SplitEntry.Fund)), objFund)
                                        .Item(3).Text = Fund.Name
                                        If Trans.IsPledge Then
                                            ' A pledge to a fund that is not tax deductible shows
                                            ' the type name stored under key "-7" instead.
                                            .Item(1).Text = CStr(IIf(Fund.IsTaxDeductible, Trans.TransTypeName, Database_Transactions.TransTypeNames(CStr(-7))))
                                        End If
                                        'accumulate the totals for the summary
                                        With SplitEntry
                                            ' Column 0 collects every split amount of the fund,
                                            ' whatever its type, so the household summary gets the
                                            ' non-pledge part as column 0 minus column 7.
                                            Reports.FundTotals(.Fund, 0) += .Amount
                                            ' Type 10 only marks the fund with 1 instead of adding
                                            ' the amount, and the summary shows a nonzero column
                                            ' 10 as "Exempt".
                                            If Trans.TransType = 10 Then
                                                Reports.FundTotals(.Fund, Trans.TransType) = 1
                                            Else
                                                Reports.FundTotals(.Fund, Trans.TransType) += .Amount
                                            End If
                                        End With
                                    Else
                                        .Item(3).Text = "[Fund " & CStr(SplitEntry.Fund) & "]"
                                    End If
                                    .Item(4).Text = Format(SplitEntry.Amount, "$#,##0.00;($#,##0.00)")
                                End With
                            End With
                            FirstEntry = False
                        Next
                    End With
                End If
            Next

            If ContribsHistory.Items.Count > 0 Then
                With ContribsSummary.Items
                    For Each SummaryFund As objFund In Databases.Transactions.Funds
                        FundID = CInt(SummaryFund.ID)
                        ' A fund is listed when it has a row in the totals and a nonzero total or an
                        ' exemption mark.
                        If FundID <= Databases.Transactions.Funds.Count AndAlso (Reports.FundTotals(FundID, 0) <> 0 Or Reports.FundTotals(FundID, 10) <> 0) Then
                            With .Add("")
                                .Tag = SummaryFund.ID
                                With .SubItems
                                    .AddRange(New String() {"", "", "", "", ""})
                                    .Item(0).Text = SummaryFund.Name
                                    If SelectedRecordType = RecordTypes.HOUSEHOLD Then
                                        If Reports.FundTotals(FundID, 7) <> 0 Then
                                            .Item(1).Text = Format(Reports.FundTotals(FundID, 7), "$#,##0.00;($#,##0.00)")
                                        End If
                                        If Reports.FundTotals(FundID, 0) - Reports.FundTotals(FundID, 7) <> 0 Then
                                            .Item(2).Text = Format(Reports.FundTotals(FundID, 0) - Reports.FundTotals(FundID, 7), "$#,##0.00;($#,##0.00)")
                                        End If
                                        ' When the pledged amount (column 7) exceeds everything
                                        ' else in the fund, the unpaid balance is the pledge minus
                                        ' the payments, written as 2*P - T because T already
                                        ' includes P. For example, with a pledge of 1200 and a
                                        ' fund total of 2000, 800 is paid and the balance is
                                        ' 2*1200 - 2000 = 400.
                                        If Reports.FundTotals(FundID, 7) > 0 And Reports.FundTotals(FundID, 7) > Reports.FundTotals(FundID, 0) - Reports.FundTotals(FundID, 7) Then
                                            .Item(3).Text = Format(2 * Reports.FundTotals(FundID, 7) - Reports.FundTotals(FundID, 0), "$#,##0.00;($#,##0.00)")
                                        End If
                                        If Reports.FundTotals(FundID, 10) <> 0 Then
                                            .Item(4).Text = "Exempt"
                                        End If
                                    Else
                                        ' Organizations show only the fund total, in the third
                                        ' column.
                                        .Item(2).Text = Format(Reports.FundTotals(FundID, 0), "$#,##0.00;($#,##0.00)")
                                    End If
                                End With
                            End With
                        End If
                    Next
                End With
            End If
            ContribsSummary.EndUpdate()
            ContribsHistory.EndUpdate()
            If Not ShowAllTransactions(SelectDonor.SelectedIndex) Then
                ' EarliestDate is set in this case, since it is Nothing only when all transactions
                ' are shown.
                SummaryMessage.Text = "(since " & Format(EarliestDate, "MM/dd/yyyy") & ")"
            Else
                SummaryMessage.Text = ""
            End If
            HistoryMessage.Text = SummaryMessage.Text
            If ContribsHistory.Items.Count = 0 Then
                NoTransactionsMessage.Show()
            End If
            ' The totals array is released after use and rebuilt on every full refresh.
            Reports.FundTotals = Nothing
        End If

        'Automatic payments apply to households only
        If SelectedRecordType = RecordTypes.HOUSEHOLD Then
            HasAutoPay = False
            IsAutoPayActive = False
            For Each AutoPay As objAutomaticPayment In Databases.Transactions.DonorAutomaticPayments(CType(SelectDonor.SelectedItem, objDonorEntity))
                HasAutoPay = True
                ' One active automatic payment is enough for "is Active".
                IsAutoPayActive = IsAutoPayActive Or AutoPay.IsActive
            Next
            AutoPayButton.Enabled = True
            If HasAutoPay Then
                AutoPayMessage.Text = CStr("Automatic Payment " & IIf(IsAutoPayActive, "is Active", "has Expired"))
            ElseIf Not UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) Then
                ' When there are no automatic payments, the button stays enabled only for
                ' UserAccess(UserAccessTypes.EDIT_TRANSACTIONS).
                AutoPayButton.Enabled = False
            End If
        End If
        StatusBarManager.Clear()
    End Sub

    Private Sub ContribsHistory_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContribsHistory.DoubleClick
        ' The menu opens only when a row is selected.
        If ContribsHistory.SelectedItems.Count > 0 Then TransactionsPopupMenu.Show(MousePosition)
    End Sub

#End Region

#Region "Show Transactions Form"
    Private Overloads Function ShowTransactionForm(ByVal TransType As String) As DialogResult
        Return ShowTransactionForm(TransType, Nothing, Nothing)
    End Function

    Private Overloads Function ShowTransactionForm(ByVal TransType As String, ByVal Donor As objDonorEntity, ByVal Trans As objTransaction) As DialogResult
        Using TransForm As New FormTransaction(TransType, Donor, Trans)
            Return TransForm.ShowDialog()
        End Using
    End Function

    'Return true if a new transaction is added, false if nothing is done or an existing transaction is updated
    Private Function EnterTransaction(ByVal TransType As String) As Boolean
        ' Yes from the form means a new transaction was added.
        Return ShowTransactionForm(TransType, CType(SelectDonor.SelectedItem, objDonorEntity), Nothing) = Windows.Forms.DialogResult.Yes
    End Function
    'Return true if a change is made, false if no change is made
    Private Function EditTransaction(ByVal Trans As objTransaction) As Boolean
        Return ShowTransactionForm("Edit", CType(SelectDonor.SelectedItem, objDonorEntity), Trans) = Windows.Forms.DialogResult.Yes
    End Function
#End Region

#End Region

End Class
