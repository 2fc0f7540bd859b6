Option Compare Text

Imports System.Windows.Forms
Imports Google.Apis.Sheets.v4.Data

Partial Public Class WindowRecords
    Inherits System.Windows.Forms.Form

#Region " Form Variables "

    ' CurrentPage is used to display the title of the tab for informational message boxes
    ' The record id of the Household presently being displayed.

    ' ThisCongregant represents the congregant (adult or child) record currently displayed in the Details panel
    ' ThisChild represents the child currently displayed IN the details panel.

    ' The following Booleans track whether data has changed since the form was last saved.
    ' HouseholdChanged indicates that at least one of the controls on the Households tab has been changed.
    ' CongregantChanged indicates that at least one of the controls on the Congregant Details panel has been changed.
    ' ContactInfoChanged indicates that the household contact control on the Dues tab has been changed.

#End Region

#Region " Congregant Event Routines "

    Private Sub AddCongregantButton_Click(sender As Object, e As EventArgs) Handles AddCongregantButton.Click
        ' Adds a new congregant to the current household.

        If CheckSave() Then NewCongregant()
    End Sub

    Private Sub NewCongregant()
        ' Adds a new congregant record to the current household.
        NewCongregant(CurrentHousehold)
    End Sub

    Private Sub NewCongregant(HHrecord As objHousehold)
        ' Adds a new congregant record to the specified household.

        With HHrecord
            ' Create a new veriable, ThisCongregant, based on objIndividual class
            ThisCongregant = Databases.Households.NewIndividual(.RecordID, False)
            ' New congregants are primary congregants by default, unless there's already two primary congregants.
            If .PrimaryCongregants.Count < 2 Then
                ThisCongregant.IsPrimary = True
                ThisCongregant.REPickup = True
                ' Only the first primary in a household becomes the RE primary contact.
                If .PrimaryCongregants.Count = 0 Then
                    ThisCongregant.IsREPrimaryContact = True
                End If
            End If
        End With

        ' The new congregant is shown for entry. The list selection is cleared and focus moves to
        ' the first name field.
        DisplayCongregant()
        CongregantsList.ClearSelected()
        FirstName.Select()
    End Sub

    Private Sub DeleteCongregantButton_Click(sender As Object, e As EventArgs) Handles DeleteCongregantButton.Click
        ' Deletes the selected congregant from the various databases.
        ' An Exit choice is given in case you select the wrong congregant.

        Dim CongregantToDelete As objIndividual
        With CurrentHousehold()
            ' Refuses to remove the last congregant. The primary reassignment below depends on at
            ' least one remaining.
            If .Congregants.Count = 1 Then
                MsgBox("A household record must have at least one congregant.", MsgBoxStyle.OkOnly, CurrentPage.Text)
                Exit Sub
            End If
        End With
        CongregantToDelete = CongregantsList.SelectedItem
        With CongregantToDelete
            ' DefaultButton2 makes No the default, so pressing Enter does not remove anyone.
            If (MsgBox("Remove this congregant?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question, .ToString) <> MsgBoxResult.Yes) Then Exit Sub
            With Databases.Households
                StatusBarManager.Updating()
                ' Members need a reason for ending membership. Non-members are removed with the
                ' fixed reason "Deleted".
                If CongregantToDelete.IsMember Then
                    .RemoveCongregant(CongregantToDelete, GetReason4EndingMembership(), KeepInCC(CongregantToDelete))
                Else
                    .RemoveCongregant(CongregantToDelete, "Deleted", KeepInCC(CongregantToDelete))
                End If
            End With
            ' Ensure one of the remaining congregants is the primary congregant
            With CurrentHousehold()
                If .PrimaryCongregants.Count = 0 Then
                    ' The count check before removal guarantees at least one congregant remains,
                    ' so this item exists; it is only promoted when the removal left the household
                    ' with no primary congregant.
                    With CType(.Congregants.Item(1), objIndividual)
                        .IsPrimary = True
                        .Update()
                    End With
                End If
                ' Removing a congregant can change the household's lookup name. The household is
                ' then saved and all households reset so lists show the new name.
                If .LookupNameHasChanged Then
                    .Update()
                    Databases.Households.ResetAllHouseholds()
                End If
            End With
            StatusBarManager.Clear()
            DisplayPage(-6)
        End With
    End Sub

    Private Sub MoveCongregantButton_Click(sender As Object, e As EventArgs) Handles MoveCongregantButton.Click
        ' Interface to either move the selected congregant to a new household, or to move them to 
        ' another household.
        ' Restrictions: A Youth congregant cannot be moved to a new household (their affiliation 
        ' must be changed to something else first).
        ' If the selected congregant is the only congregant in the household, and there are children
        ' in the household, then they cannot be moved.  The child affiliation must be changed for 
        ' all children first. (Which also triggers the move to a new household.)

        Dim NewRecordID As String
        Dim MovedCongregant As objIndividual
        ' Display warning if attempting to move the only congregant and there are children in the household.
        If CheckSave() = False Then Exit Sub
        ' The last adult cannot leave while children remain, since children would be left in a
        ' household with no congregant.
        If CongregantsList.Items.Count = 1 AndAlso CurrentHousehold().Children.Count > 0 Then
            MsgBox("You cannot move this congregant while there are still children in this household.", MsgBoxStyle.OkOnly, ThisCongregant.Name)
        ElseIf CongregantsList.Items.Count > 1 AndAlso
               ThisCongregant.IsPrimary AndAlso
               CurrentHousehold().PrimaryCongregants.Count = 1 Then
            MsgBox("You must designate at least one other primary congregant for this household before this congregant can be moved.", MsgBoxStyle.OkOnly, ThisCongregant.Name)
        Else
            ' No problems so let's show the New or Move options.  In the special case where there's only one congregant, the New option gets disabled
            Using mf As New FormMove(ThisCongregant.Name, "Move to a new household", "Move to another household")
                If CongregantsList.Items.Count = 1 Then mf.Button1.Enabled = False
                Select Case mf.ShowDialog()
                    Case Windows.Forms.DialogResult.Yes
                        ' Youth are tied to one household by affiliation, so they cannot start a
                        ' new household.
                        If ThisCongregant.IsYouth Then
                            MsgBox("You cannot move a Youth to a new household.  You must first change this congregant's affiliation.", MsgBoxStyle.OkOnly, ThisCongregant.Name)
                        Else
                            StatusBarManager.Updating()
                            Databases.Households.MoveCongregant(ThisCongregant, "")
                            StatusBarManager.Clear()
                            ' Moving to a new household gives the congregant a new RecordID, which
                            ' becomes the household shown.
                            CurrentRecordID = ThisCongregant.RecordID
                            DisplayPage(-6)
                        End If
                    Case Windows.Forms.DialogResult.No
                        ' Bring up the lookup form and ask for a household record to move this congregant to
                        Using LookupForm As New FormLookup("Select Household", LookupRecordTypes.BASERECORD, "Select", True)
                            With LookupForm
                                With .LookupList
                                    ' Populate the Lookup List with all Household records.
                                    .BeginUpdate()
                                    For Each HH As objBaseRecord In Databases.Households.Records
                                        .Items.Add(HH) ' ToString() of Household objects
                                    Next
                                    .EndUpdate()
                                    .Refresh()
                                End With
                                If .ShowDialog() = DialogResult.OK Then
                                    NewRecordID = .LookupList.SelectedItem.RecordID
                                    ' Nothing to do if the destination household is the same as the current one.
                                    If NewRecordID = CurrentRecordID Then Exit Sub
                                    StatusBarManager.Updating()
                                    ' CongregantsList is not reloaded until DisplayPage runs, so
                                    ' this count and the one below still reflect the household
                                    ' before the move. A count of 1 means the household is being
                                    ' emptied.
                                    If CongregantsList.Items.Count = 1 Then
                                        ' Remember, if there's only one adult, then their transactions follow them to the new name.
                                        Databases.Transactions.ReassignTransactions(CurrentHousehold, ThisCongregant)
                                    End If
                                    Databases.Households.MoveCongregant(ThisCongregant, NewRecordID)
                                    If CongregantsList.Items.Count = 1 Then
                                        ' The emptied household is deleted only after its last
                                        ' congregant has moved out. CurrentRecordID still points
                                        ' at it until the assignment below.
                                        Databases.Households.DeleteHousehold(CurrentHousehold)
                                    End If
                                    StatusBarManager.Clear()
                                    ' DisplayPage can replace ThisCongregant, so a reference is
                                    ' kept to reselect the moved congregant afterwards.
                                    MovedCongregant = ThisCongregant
                                    CurrentRecordID = NewRecordID
                                    DisplayPage(-6)
                                    ThisCongregant = MovedCongregant
                                    SelectCongregant()
                                    DisplayCongregant()
                                    With CurrentHousehold()
                                        ' A household keeps at most two primary congregants, so
                                        ' the offer is only made when the destination has exactly
                                        ' one.
                                        If .PrimaryCongregants.Count = 1 Then
                                            ' Ask if the moved congregant should be a primary congregant
                                            If MsgBox("Make this congregant a primary congregant for this household?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question, ThisCongregant.Name) = MsgBoxResult.Yes Then
                                                With ThisCongregant
                                                    .IsPrimary = True
                                                    .Update()
                                                End With
                                                ' The household is saved after the congregant so its
                                                ' primary list and lookup data match the new
                                                ' designation. The page is then redisplayed, and the
                                                ' moved congregant is restored and reselected the
                                                ' same way as above.
                                                .Update()
                                                DisplayPage(-6)
                                                ThisCongregant = MovedCongregant
                                                SelectCongregant()
                                                DisplayCongregant()
                                            End If
                                        End If
                                    End With
                                End If
                            End With
                        End Using
                End Select
            End Using
        End If

    End Sub

#End Region

#Region " Child Event Routines "

    Private Sub AddChildButton_Click(sender As Object, e As EventArgs) Handles AddChildButton.Click
        ' Adds a new child to the current household.

        If CheckSave() Then
            With Databases.Households
                ThisChild = .NewIndividual(.Record(CurrentRecordID).RecordID, True)
            End With
            DisplayChild()
            ChildrenList.ClearSelected()
            ChildFirstName.Select()
        End If

    End Sub

    Private Sub DeleteChildButton_Click(sender As Object, e As EventArgs) Handles DeleteChildButton.Click
        ' Deletes the selected child from the various databases.
        ' An Exit choice is given in case you select the wrong child.

        Dim ChildToDelete As objIndividual = ChildrenList.SelectedItem
        If (MsgBox("Remove this child?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question, ChildToDelete.ToString) = MsgBoxResult.Yes) Then
            Databases.Households.RemoveChild(ChildToDelete)
        End If
        ' The lists are reloaded whether or not the removal was confirmed. Selection falls to the
        ' first child, or to the first congregant when no children remain.
        LoadCongregantsList()
        LoadChildrenList()
        If ChildrenList.Items.Count > 0 Then
            SelectChild(0)
        Else
            SelectCongregant(0)
        End If
    End Sub

    Private Sub MoveChildButton_Click(sender As Object, e As EventArgs) Handles MoveChildButton.Click
        ' Interface to either move the selected child to the congregants list, or to move them to 
        ' another household.
        ' Since Youth can only be affiliated with one household it's simplest to just change their
        ' affiliation and designate their age at the same time rather than doing multiple changes
        ' to multiple congregant records.

        Dim NewHHrecordID, OldHHrecordID, OldAssociatedRecordID As String

        If CheckSave() = False Then Exit Sub
        Using X As New FormMove(ThisChild.Name, "Move to congregants list", "Move to another household")
            Select Case X.ShowDialog()
                Case Windows.Forms.DialogResult.Yes
                    ' The old association is captured before it is cleared, so that household can
                    ' be reset as well.
                    OldAssociatedRecordID = ThisChild.AssociatedRecordID
                    With ThisChild
                        .AssociatedRecordID = ""
                        ' The former child becomes a Youth congregant, affiliated from the current
                        ' calendar year.
                        .AffiliationType = "Y"
                        .AffiliationYear = Now.Year
                        .Update()
                    End With
                    With Databases.Households
                        .ResetHousehold(CurrentRecordID)
                        If Check.IsNotBlank(OldAssociatedRecordID) Then
                            .ResetHousehold(OldAssociatedRecordID)
                        End If
                    End With
                    LoadCongregantsList()
                    LoadChildrenList()
                    ThisCongregant = ThisChild
                    SelectCongregant()
                    DisplayCongregant()
                    With ThisCongregant
                        ' Age can be unknown, and then no warning is shown. An age of exactly 18
                        ' does not trigger the warning.
                        If .Age.HasValue Then
                            If .Age > 18 Then MsgBox("This congregant is over 18 years old so Youth affiliation may not be appropriate.", MsgBoxStyle.OkOnly, .Name)
                        End If
                    End With ' CongregantDetails
                    ' A blank last name flags the congregant as changed, so the unsaved-change
                    ' handling picks it up before leaving the record.
                    If Not ValidateInput.IsNotBlank(LastName) Then CongregantChanged = True
                Case Windows.Forms.DialogResult.No
                    Using LookupForm As New FormLookup("Select Household", LookupRecordTypes.BASERECORD, "Select", True)
                        With LookupForm
                            With .LookupList
                                ' Populate the Lookup List with all Household records.
                                .BeginUpdate()
                                For Each HH As objBaseRecord In Databases.Households.Records
                                    .Items.Add(HH) ' ToString() of Household objects
                                Next
                                .EndUpdate()
                                .Refresh()
                                ' With no households to choose from, the lookup dialog is not
                                ' shown.
                                If .Items.Count = 0 Then
                                    MsgBox("No records", MsgBoxStyle.OkOnly, "Select Household")
                                    Exit Sub
                                End If
                            End With ' .LookupList
                            If .ShowDialog() = DialogResult.OK Then
                                NewHHrecordID = .LookupList.SelectedItem.RecordID
                                ' Nothing to do if the destination household is the same as the current one.
                                If NewHHrecordID = CurrentRecordID Then Exit Sub
                                OldHHrecordID = "" ' This is used to see if we need to reset two household records or just one.
                                With ThisChild
                                    ' Moving a child into the household it is associated with
                                    ' clears that association. Otherwise the old association is
                                    ' kept aside so that household is reset too.
                                    If .AssociatedRecordID = NewHHrecordID Then
                                        .AssociatedRecordID = ""
                                    Else
                                        OldHHrecordID = .AssociatedRecordID
                                    End If
                                    .RecordID = NewHHrecordID
                                    .Update()
                                End With ' ThisChild
                                With Databases.Households
                                    ' Normally the new and old association numbers should just be the current record, but if the Associated Record Id
                                    ' is pointing at a bad record a type 2 change might have messed things up.
                                    .ResetHousehold(CurrentRecordID)
                                    .ResetHousehold(NewHHrecordID)
                                    If Check.IsNotBlank(OldHHrecordID) Then .ResetHousehold(OldHHrecordID)
                                End With ' Databases.Households
                                ' The destination household becomes the one displayed.
                                CurrentRecordID = NewHHrecordID
                                DisplayPage(-6)
                            End If
                        End With
                    End Using ' New FormLookup
                Case Else
                    Exit Sub
            End Select
        End Using

    End Sub

#End Region

#Region " Household Event Routines "

    ''' <summary>
    ''' Any edit to these household detail controls marks the household as unsaved.
    ''' </summary>
    Private Sub HouseholdInfo_Changed(sender As Object, e As EventArgs) Handles ContactedBy.TextChanged, ContactedDate.TextChanged, FirstVisitDate.TextChanged, PaperStatements.CheckedChanged, PaperNewsletter.CheckedChanged, HouseholdNotes.TextChanged, SecondAddress.TextChanged, AffirmedDate.TextChanged
        ' Sets the Household Info Changed flag if any of the controls in the Household Info group box values are changed by the user.
        HouseholdChanged = True
    End Sub

    Private Sub HouseholdContactInfo_Changed(sender As Object, e As EventArgs) Handles Address.TextChanged, City.TextChanged, State.TextChanged, Zip.TextChanged, HouseholdPhone.TextChanged
        ' Sets the Household Info Changed and Contact Info Changed flags if any of the controls in the Household Info group box values are changed by the user.
        HouseholdChanged = True
        ' Address and phone edits also mark the contact information as changed, separately from
        ' other household details.
        ContactInfoChanged = True
    End Sub

#End Region

End Class
