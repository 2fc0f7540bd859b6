' Drives the household and organization record pages of this window. The DisplayPage_ methods take
' a load code, move CurrentRecordID, set the navigation buttons and refill the selected tab.
' SavePage, the New, Save, Cancel and Remove handlers and the name handler call DisplayPage with
' those codes. The methods share state through form fields: CurrentRecordID, NewRecord,
' CurrentDisplayRecord, ThisCongregant, ThisChild and the Changed flags, which full reloads reset.
' Selection changes in the congregant and children lists call CheckSave first, and put the old
' selection back when it returns False. Option Compare Text makes the string comparisons here
' case-insensitive, including the tab Tag checks and Select Case on tab names.
Option Compare Text

Imports CalsaTor.RecordTypes

Partial Public Class WindowRecords
  Inherits System.Windows.Forms.Form

#Region " Display Page "
  ''' <summary>
  ''' LoadRecordCode chooses what to show. Nothing redisplays CurrentRecordID, -1 and -3 step back
  ''' and forward, and -4 starts a new household. 0 and -6 keep the record but clear the donor list,
  ''' and a positive value loads that 1-based position, clamped to Count. Any non-Nothing code sets
  ''' NewData, which forces the selected tab to reload fully.
  ''' </summary>
  Private Sub DisplayPage_Household(Optional ByVal LoadRecordCode As Integer? = Nothing)
    Dim NewData As Boolean = False

    With Databases.Households
      ' Only a plain redisplay of an existing, saved record checks that it still exists; if it is
      ' gone, code 1 loads the first household and the first tab is selected.
      If LoadRecordCode Is Nothing AndAlso
         Not Check.IsBlank(CurrentRecordID) AndAlso
         Not NewRecord AndAlso
         Not .RecordExists(CurrentRecordID) Then
        MsgBox("This household has been removed by another database user and is no longer available.",
               MsgBoxStyle.OkOnly,
               My.Resources.DatabaseName)
        LoadRecordCode = 1
        With RecordPages
          .SelectTab(0)
          CurrentPage = .SelectedTab
        End With
      End If

      ' Only when UserAccess(UserAccessTypes.EDIT_GENERAL) holds are the email lists rebuilt. The flag is then cleared so the
      ' rebuild runs once per change.
      If Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL) And Databases.Settings.CongregantEmailChanged Then
        EmailLists.Create(True)
        Databases.Settings.CongregantEmailChanged = False
      End If

      ' When the household lists were updated, the lists are set up again and the cached display
      ' record and congregant are dropped, so the Equals check below no longer matches and the
      ' page reloads.
      If .ListsUpdated Then
        SetupLists()
        .ListsUpdated = False
        If LoadRecordCode Is Nothing Then CurrentDisplayRecord = Nothing
        CurrentDisplayRecord = Nothing
        ThisCongregant = Nothing
      End If
      LookupRecordButton.Enabled = .Count > 0

      If LoadRecordCode IsNot Nothing Then
        ' An empty collection overrides every code with -4, since there is no record to step to or
        ' load.
        If .Count = 0 Then
          LoadRecordCode = -4
        End If
        Select Case LoadRecordCode
          Case -1
            ' Positions are 1-based and clamped: at position 1, max(0, 1) keeps the first record,
            ' so Previous never runs past the start.
            Dim PrevN As Integer = max(.GetIndex(CurrentRecordID) - 1, 1)
            CurrentRecordID = .Record(PrevN).RecordID
          Case -3
            ' Likewise at position 5 of 5, min(6, 5) stays on the last record.
            Dim NextN As Integer = min(.GetIndex(CurrentRecordID) + 1, .Count)
            CurrentRecordID = .Record(NextN).RecordID
          Case -4
            ' A blank ID makes CurrentHousehold hand back a household from NewHousehold rather
            ' than a stored one.
            CurrentRecordID = String.Empty
            NewRecord = True
            RemoveRecordButton.Enabled = False
          Case 0, -6
            SelectDonor.Items.Clear()
          Case Is > 0
            ' For example, code 12 with 8 households loads record 8.
            If LoadRecordCode > .Count Then
              LoadRecordCode = .Count
            End If
            CurrentRecordID = .Record(LoadRecordCode.Value).RecordID
        End Select
        NewData = True
      End If

      Dim N As Integer
      ' The window title and navigation buttons follow the record's position; a new record has no
      ' position, so both buttons are off.
      If .Count > 0 And Not NewRecord Then
        Text = .Record(CurrentRecordID).LookupName
        N = .GetIndex(CurrentRecordID)
        PreviousRecordButton.Enabled = N > 1
        NextRecordButton.Enabled = N < .Count
      Else
        Text = "(New Record)"
        PreviousRecordButton.Enabled = False
        NextRecordButton.Enabled = False
      End If

      Dim CurHH As objHousehold = CurrentHousehold()
      With CurHH
        ' Only the selected tab is refilled; each tab's Tag holds the RecordID it last showed.
        Select Case RecordPages.SelectedTab.Name
          Case HouseholdPage.Name
            ' A full reload happens on a new load code or when this tab last showed another
            ' record. It resets all change flags and rebuilds both lists before showing the
            ' household. A new household gets its first congregant entry started, while the add
            ' and delete buttons stay off.
            If NewData Or
               RecordPages.SelectedTab.Tag <> .RecordID Then
              RecordPages.SelectedTab.Tag = .RecordID
              HouseholdChanged = False
              CongregantChanged = False
              ChildChanged = False
              LoadChildrenList(CurHH)
              LoadCongregantsList(CurHH)
              DisplayHousehold(CurHH)
              If NewRecord Then
                AddCongregantButton.Enabled = False
                AddChildButton.Enabled = False
                DeleteCongregantButton.Enabled = False
                DeleteChildButton.Enabled = False
                NewCongregant(CurHH)
              Else
                SelectCongregant(0)
              End If
            ElseIf Not CurHH.Equals(CurrentDisplayRecord) Then
              HouseholdChanged = False
              CongregantChanged = False
              ChildChanged = False
              LoadChildrenList(CurHH)
              LoadCongregantsList(CurHH)
              DisplayHousehold(CurHH)
              If ThisCongregant IsNot Nothing Then
                SelectCongregant()
              ElseIf ThisChild IsNot Nothing Then
                SelectChild()
              Else
                SelectCongregant(0)
              End If
            Else
              ' Same object: only the sections whose change flag is set are redrawn.
              If HouseholdChanged Then DisplayHousehold(CurHH)
              If CongregantChanged Then DisplayCongregant()
              If ChildChanged Then DisplayChild()
            End If
            ' Remembered so the next call can tell whether the household object was replaced.
            CurrentDisplayRecord = CurHH
          Case ContributionsPage.Name
            ' The donor list is rebuilt when the record changed or when the list was emptied, as
            ' LoadCongregantsList and codes 0 and -6 do.
            If NewData Or
               ContributionsPage.Tag <> .RecordID Or
               SelectDonor.Items.Count = 0 Then
              ContributionsPage.Tag = .RecordID
              ShowAllTransactionsButton.Visible = True
              With SelectDonor
                With .Items
                  .Clear()
                  .Add(CurHH)
                  For Each cong As objIndividual In CurHH.Congregants
                    .Add(cong)
                  Next
                  ' ShowAllTransactions gets one entry per donor: a household with two congregants
                  ' has three items, so indices 0 to 2.
                  ReDim ShowAllTransactions(.Count - 1)
                End With
                ' Index 0 is the household itself, so its contributions are shown first.
                .SelectedIndex = 0
              End With
            End If
        End Select
      End With
    End With
  End Sub

  ''' <summary>
  ''' Uses the same load codes and steps as DisplayPage_Household, without the email and
  ''' list-rebuild checks. Here -4 adds a new organization to the collection at once, which is why
  ''' CancelRecord must remove it.
  ''' </summary>
  Private Sub DisplayPage_Organization(Optional ByVal LoadRecordCode As Integer? = Nothing)
    Dim NewData As Boolean = False

    With Databases.Organizations
      If LoadRecordCode Is Nothing AndAlso
         Not Check.IsBlank(CurrentRecordID) AndAlso
         Not NewRecord AndAlso
         Not .RecordExists(CurrentRecordID) Then
        MsgBox("This organization has been removed by another database user and is no longer available.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
        LoadRecordCode = 1
        With RecordPages
          .SelectTab(0)
          CurrentPage = .SelectedTab
        End With
      End If

      LookupRecordButton.Enabled = .Count > 0

      If LoadRecordCode IsNot Nothing Then
        If .Count = 0 Then
          LoadRecordCode = -4
        End If
        Select Case LoadRecordCode
          Case -1
            Dim PrevN As Integer = max(.GetIndex(CurrentRecordID) - 1, 1)
            CurrentRecordID = Databases.Organizations(PrevN).RecordID
          Case -3
            Dim NextN As Integer = min(.GetIndex(CurrentRecordID) + 1, .Count)
            CurrentRecordID = Databases.Organizations(NextN).RecordID
          Case -4
            CurrentRecordID = .AddOrganization().RecordID
            NewRecord = True
            RemoveRecordButton.Enabled = False
          Case 0, -6
            SelectDonor.Items.Clear()
          Case Is > 0
            If LoadRecordCode > .Count Then
              LoadRecordCode = .Count
            End If
            CurrentRecordID = Databases.Organizations(LoadRecordCode.Value).RecordID
        End Select
        NewData = True
      End If

      Dim N As Integer
      If .Count > 0 And Not NewRecord Then
        Text = Databases.Organizations(CurrentRecordID).LookupName
        N = .GetIndex(CurrentRecordID)
        PreviousRecordButton.Enabled = N > 1
        NextRecordButton.Enabled = N < .Count
      Else
        Text = "(New Record)"
        PreviousRecordButton.Enabled = False
        NextRecordButton.Enabled = False
      End If

      Dim CurOrg As objBaseRecord = Databases.Organizations(CurrentRecordID)
      With CurOrg
        Select Case RecordPages.SelectedTab.Name
          Case OrganizationPage.Name
            ' Any reload resets only OrganizationChanged and redraws the whole record. Otherwise
            ' the record is redrawn when flagged as changed or when it is anonymous.
            If NewData Or
               RecordPages.SelectedTab.Tag <> .RecordID Or
               Not CurOrg.Equals(CurrentDisplayRecord) Then
              RecordPages.SelectedTab.Tag = .RecordID
              OrganizationChanged = False
              DisplayOrganization()
            ElseIf OrganizationChanged Or CurOrg.IsAnonymous Then
              DisplayOrganization()
            End If
            CurrentDisplayRecord = CurOrg
          Case ContributionsPage.Name
            If NewData Or
               ContributionsPage.Tag <> .RecordID Or
               SelectDonor.Items.Count = 0 Then
              ContributionsPage.Tag = .RecordID
              ShowAllTransactionsButton.Visible = True
              With SelectDonor
                With .Items
                  .Clear()
                  .Add(CurOrg)
                  ' Only the organization itself is a donor, so ShowAllTransactions has a single
                  ' entry.
                  ReDim ShowAllTransactions(.Count - 1)
                End With
                .SelectedIndex = 0
              End With
            End If
        End Select
      End With
    End With

  End Sub

  ''' <summary>
  ''' Returns True when there was nothing to save or the save succeeded; pages other than the
  ''' household and organization pages are never saved here. A save runs only while the matching
  ''' Save button is visible.
  ''' </summary>
  Private Function SavePage() As Boolean

    SavePage = True
    Select Case CurrentPage.Name
      Case HouseholdPage.Name, OrganizationPage.Name
        If SelectedRecordType = HOUSEHOLD Then
          If HH_SaveButton.Visible Then
            SavePage = SaveHousehold()
          End If
        Else
          If ORG_SaveButton.Visible Then
            SavePage = SaveOrganization()
          End If
        End If
        ' After a successful save, a new record stops being new and is shown again with -6. In the
        ' DisplayPage_ methods that code keeps CurrentRecordID, clears the donor list and forces a
        ' full reload. The change flags are cleared after the redisplay.
        If SavePage Then
          If NewRecord Then
            NewRecord = False
            DisplayPage(-6)
          Else
            DisplayPage()
          End If
          HouseholdChanged = False
          CongregantChanged = False
          CongEmailChanged = False
          ChildChanged = False
          OrganizationChanged = False
        End If
    End Select
  End Function

#End Region

  Private Sub NewRecordButton_Click(ByVal sender As System.Object,
                                    ByVal e As System.EventArgs) _
    Handles NewRecordButton.Click

    ' CheckSave must return True before anything changes. If a new record is already open, no
    ' other one is started, and focus goes to the first field for the record type.
    If CheckSave() Then
      If Not NewRecord Then DisplayPage(-4)
      Select Case SelectedRecordType
        Case RecordTypes.HOUSEHOLD
          FirstName.Select()
        Case RecordTypes.ORGANIZATION
          OrgName.Select()
      End Select
    End If
  End Sub

  Private Sub SaveRecordButton_Click(ByVal sender As System.Object,
                                     ByVal e As System.EventArgs) _
    Handles ORG_SaveButton.Click,
            HH_SaveButton.Click

    CheckSave(True)
  End Sub

  Private Sub CancelRecordButton_Click(ByVal sender As System.Object,
                                       ByVal e As System.EventArgs) _
    Handles ORG_CancelButton.Click,
            HH_CancelButton.Click

    CancelRecord()
  End Sub

  Private Sub CancelRecord()
    ' A new organization was already added to Records by code -4, so cancelling removes it before
    ' the first record is shown with code 1; a saved record is only redisplayed.
    If NewRecord Then
      Select Case SelectedRecordType
        Case HOUSEHOLD
          ' A new household is only added to Records when it is saved, so there is nothing to remove.
        Case ORGANIZATION
          Databases.Organizations.Records.Remove(CurrentRecordID)
      End Select
      NewRecord = False
      DisplayPage(1)
    Else
      DisplayPage()
    End If
  End Sub

  Private Sub RemoveRecordButton_Click(ByVal sender As System.Object,
                                       ByVal e As System.EventArgs) _
    Handles RemoveRecordButton.Click

    ' Each archive is confirmed, with No as the default button.
    If CheckSave() Then
      Dim N As Integer
      Select Case SelectedRecordType
        Case RecordTypes.HOUSEHOLD
          With Databases.Households
            Dim AHH As objHousehold = .Record(CurrentRecordID)
            If MsgBox("Archive this household to the inactive database?",
                      MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2,
                      AHH.ToString()) = MsgBoxResult.Yes Then
              ' The position to show afterwards is taken before removal, while GetIndex can still
              ' find the current record; the record at that position is read once it is gone.
              N = min(.GetIndex(CurrentRecordID), .Count - 1)
              StatusBarManager.Updating()
              ' Member households get an ending reason from the user, while others are archived as
              ' Inactive. KeepInCC asks about the email lists before removal.
              If AHH.IsMemberHousehold Then
                .RemoveHousehold(AHH, GetReason4EndingMembership(), KeepInCC(AHH))
              Else
                .RemoveHousehold(AHH, "Inactive", KeepInCC(AHH))
              End If
              StatusBarManager.Clear()
              ' With 10 households, archiving number 10 gives N = min(10, 9) = 9, the new last
              ' one; archiving number 3 gives 3, which now holds the former number 4. Archiving
              ' the only household gives N = 0 and a blank ID, and DisplayPage_Household then
              ' turns -6 into -4 for a new record.
              CurrentRecordID = If(N > 0, .Record(N).RecordID, "")
              DisplayPage(-6)
            End If
          End With
        Case RecordTypes.ORGANIZATION
          With Databases.Organizations
            Dim AnOrg As objOrganization = Databases.Organizations(CurrentRecordID)
            If MsgBox("Archive this organization to the inactive database?",
                      MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2,
                      AnOrg.ToString()) = MsgBoxResult.Yes Then
              ' Positioned the same way as households; ResetAllOrganizations runs after removal
              ' and before position N is read.
              N = min(.GetIndex(CurrentRecordID), .Count - 1)
              StatusBarManager.Updating()
              AnOrg.Remove()
              StatusBarManager.Clear()
              .ResetAllOrganizations()
              CurrentRecordID = If(N > 0, Databases.Organizations(N).RecordID, "")
              DisplayPage(-6)
            End If
          End With
      End Select
    End If
  End Sub

#Region " Create Statement "

  Private Sub CreateStatement_Click(ByVal sender As Object,
                                    ByVal e As System.EventArgs)
    ' sender is Object, so its Text is read late-bound. That text and the selected donor
    ' (household, congregant or organization) go to Statements.Create.
    Statements.Create(sender.Text, SelectDonor.SelectedItem)
  End Sub

  ''' <summary>
  ''' The household and congregant overloads both reduce to a name and an active-email check.
  ''' </summary>
  Private Function KeepInCC(ByVal HH As objHousehold) As Boolean
    Return KeepInCC(HH.ToString, HH.HasActiveEmail)
  End Function

  Private Function KeepInCC(ByVal Cong As objIndividual) As Boolean
    Return KeepInCC(Cong.Name, Cong.EmailActive)
  End Function

  ''' <summary>
  ''' Returns True only when the email is active and the user answers No to removal; with no active
  ''' email nothing is asked and the result is False.
  ''' </summary>
  Private Function KeepInCC(ByVal Name As String, ByVal ActiveEmail As Boolean) As Boolean
    Dim Keep As Boolean = False
    If ActiveEmail AndAlso
       MsgBox("Remove from Constant Contact email lists?", MsgBoxStyle.YesNo, Name) = MsgBoxResult.No Then
      Keep = True
    End If
    Return Keep
  End Function

  ''' <summary>
  ''' Maps the chosen line to a short reason code; any index outside 0 to 4, including -1 when
  ''' nothing was selected, gives Other. The Using block disposes the dialog after it closes.
  ''' </summary>
  Private Function GetReason4EndingMembership() As String
    Dim Title As String = "Reason for ending membership"
    Using SelectForm As New formSimpleSelectList(Title, {"Resigned membership",
                                                     "Membership revoked",
                                                     "Moved out of area",
                                                     "Passed away",
                                                     "Entry error or duplicate",
                                                     "Other"}, True)
      With SelectForm
        .ShowDialog()
        Select Case .SelectList.SelectedIndex
          Case 0 : GetReason4EndingMembership = "Resigned"
          Case 1 : GetReason4EndingMembership = "Revoked"
          Case 2 : GetReason4EndingMembership = "Moved"
          Case 3 : GetReason4EndingMembership = "Deceased"
          Case 4 : GetReason4EndingMembership = "Error"
          Case Else : GetReason4EndingMembership = "Other"
        End Select
      End With
    End Using
  End Function

#End Region

#Region " Household Record - Display "

  ''' <summary>
  ''' A blank CurrentRecordID, as set by code -4 or by archiving the last household, yields
  ''' NewHousehold's object instead of a stored record.
  ''' </summary>
  Private Function CurrentHousehold() As objHousehold
    If Check.IsNotBlank(CurrentRecordID) Then
      CurrentHousehold = Databases.Households.Record(CurrentRecordID)
    Else
      CurrentHousehold = Databases.Households.NewHousehold()
    End If
  End Function

  Private Sub DisplayHousehold()
    DisplayHousehold(CurrentHousehold)
  End Sub

  ''' <summary>
  ''' Copies the household's fields into the page controls, passing dates through Formatted.AsDate.
  ''' HouseholdChanged is cleared afterwards because the controls now match the record.
  ''' </summary>
  Private Sub DisplayHousehold(ByVal HHrecord As objHousehold)
    With HHrecord
      Address.Text = .StreetAddress
      City.Text = .City
      State.Text = .State
      Zip.Text = .ZipCode
      SecondAddress.Text = .SecondAddress
      HouseholdPhone.Text = .PhoneNumber
      PaperNewsletter.Checked = .SendPaperNewsletter
      PaperStatements.Checked = .SendPaperStatements
      HouseholdNotes.Text = .Notes
      AffirmedDate.Text = Formatted.AsDate(.AffirmedDate)
      FirstVisitDate.Text = Formatted.AsDate(.FirstVisitDate)
      ContactedDate.Text = Formatted.AsDate(.ContactedDate)
      ContactedBy.Text = .ContactedBy
    End With
    HouseholdChanged = False
  End Sub

  Private Sub HouseholdName_SelectedIndexChanged(ByVal sender As Object,
                                                 ByVal e As System.EventArgs) _
    Handles HouseholdName.SelectedIndexChanged
    ' Index 0 is the current name, which LoadCongregantsList puts first, so selecting it does
    ' nothing. Picking another name needs edit access, a True CheckSave and confirmation, checked
    ' in that order and stopping at the first failure.
    If HouseholdName.SelectedIndex > 0 AndAlso
       Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL) AndAlso
       CheckSave() AndAlso
       MsgBox("Change to " & HouseholdName.SelectedItem.ToString & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Household Name") = MsgBoxResult.Yes Then
      With Databases.Households
        With .Record(CurrentRecordID)
          .HouseholdName = HouseholdName.SelectedItem.ToString
          ' Re-sorting puts the primary member of that name first, so the saved lookup name starts with it.
          Databases.Households.ReSortCongregants(Databases.Households.Record(CurrentRecordID))
          ' Update stores the renamed household, and ResetAllHouseholds runs before code 0
          ' redisplays it with a full reload.
          .Update()
        End With
        .ResetAllHouseholds()
      End With
      DisplayPage(0)
    End If
  End Sub

#Region " Congregant List "

  Private Sub LoadCongregantsList()
    LoadCongregantsList(CurrentHousehold)
  End Sub

  ''' <summary>
  ''' The name list gets the current household name, then the upper-cased last name of each primary
  ''' congregant who is not already the name. The congregant list is filled in household order.
  ''' Delete and Move stay off until a selection is made, and clearing the donor list makes the
  ''' contributions tab rebuild.
  ''' </summary>
  Private Sub LoadCongregantsList(ByVal HHrecord As objHousehold)
    DeleteCongregantButton.Enabled = False
    MoveCongregantButton.Enabled = False
    With HouseholdName
      With .Items
        .Clear()
        .Add(HHrecord.HouseholdName)
      End With
      .SelectedIndex = 0
    End With
    With CongregantsList
      With .Items
        .Clear()
        For Each Cong As objIndividual In HHrecord.Congregants
          .Add(Cong)
          If Cong.IsPrimary AndAlso Not Cong.IsHouseholdName Then
            HouseholdName.Items.Add(Cong.LastName.ToUpper)
          End If
        Next
      End With
    End With
    SelectDonor.Items.Clear()
  End Sub

  Private Sub CongregantsList_SelectedIndexChanged(ByVal sender As Object,
                                                   ByVal e As System.EventArgs) _
      Handles CongregantsList.SelectedIndexChanged
    With CongregantsList
      If .SelectedIndex >= 0 Then
        ' Acts only when the selection moved to another congregant, so reselecting ThisCongregant
        ' does not loop back through CheckSave.
        If ThisCongregant Is Nothing OrElse Not .SelectedItem.Equals(ThisCongregant) Then
          Dim N As Integer = .SelectedIndex
          ' If CheckSave returns False, the previous congregant is selected again and the button
          ' states are left as they were.
          If CheckSave() Then
            ThisCongregant = .Items(N)
            .SelectedIndex = N
            DisplayCongregant()
            .Select()
          Else
            SelectCongregant()
            Exit Sub
          End If
        End If
      End If
      ' A household keeps at least one congregant: with a single entry, Delete stays off.
      DeleteCongregantButton.Enabled = .Items.Count > 1 And .SelectedIndex >= 0
      MoveCongregantButton.Enabled = .SelectedIndex >= 0
    End With
  End Sub

  ''' <summary>
  ''' Restores ThisCongregant's selection. If the list was reloaded with new objects, the congregant
  ''' is found by ID and ThisCongregant is rebound to the list's object. A new congregant, or one
  ''' that is not found, leaves nothing selected, because N stays -1.
  ''' </summary>
  Private Sub SelectCongregant()
    Dim N As Integer
    With CongregantsList
      .ClearSelected()
      If ThisCongregant IsNot Nothing AndAlso Not ThisCongregant.IsNew Then
        N = .Items.IndexOf(ThisCongregant)
        If N < 0 Then
          For Each C As objIndividual In .Items
            If C.ID = ThisCongregant.ID Then
              ThisCongregant = C
              N = .Items.IndexOf(ThisCongregant)
              Exit For
            End If
          Next
        End If
        SelectCongregant(N)
      End If
      .Select()
    End With
  End Sub

  ''' <summary>
  ''' An index at or past the end, such as 0 on an empty list, leaves the list unselected; the list
  ''' gets focus either way.
  ''' </summary>
  Private Sub SelectCongregant(ByVal index As Integer)
    With CongregantsList
      .ClearSelected()
      If index < .Items.Count Then
        .SelectedIndex = index
      End If
      .Select()
    End With
  End Sub

#End Region

#Region " Children List "

  Private Sub LoadChildrenList()
    LoadChildrenList(CurrentHousehold)
  End Sub

  ''' <summary>
  ''' Refills the children list and turns Delete and Move off until a child is selected.
  ''' </summary>
  Private Sub LoadChildrenList(ByVal HHrecord As objHousehold)
    DeleteChildButton.Enabled = False
    MoveChildButton.Enabled = False
    With ChildrenList
      With .Items
        .Clear()
        For Each C As objIndividual In HHrecord.Children
          .Add(C)
        Next
      End With
    End With
  End Sub

  Private Sub ChildrenList_SelectedIndexChanged(ByVal sender As Object,
                                                ByVal e As System.EventArgs) _
      Handles ChildrenList.SelectedIndexChanged
    With ChildrenList
      If .SelectedIndex >= 0 Then
        ' Same guard and CheckSave handling as the congregant list.
        If ThisChild Is Nothing OrElse Not .SelectedItem.Equals(ThisChild) Then
          Dim N As Integer = .SelectedIndex
          If CheckSave() Then
            ThisChild = .Items(N)
            .SelectedIndex = N
            DisplayChild()
            .Select()
          Else
            SelectChild()
            Exit Sub
          End If
        End If
      End If
      ' AndAlso keeps ThisChild from being read when nothing is selected; a child that
      ' IsAssociated with this household cannot be deleted or moved here.
      DeleteChildButton.Enabled = (.SelectedIndex >= 0) AndAlso
                                  Not ThisChild.IsAssociated(CurrentRecordID)
      MoveChildButton.Enabled = DeleteChildButton.Enabled
    End With
  End Sub

  ''' <summary>
  ''' Same ID-based reselection as SelectCongregant, applied to ThisChild.
  ''' </summary>
  Private Sub SelectChild()
    Dim N As Integer
    With ChildrenList
      .ClearSelected()
      If ThisChild IsNot Nothing AndAlso Not ThisChild.IsNew Then
        N = .Items.IndexOf(ThisChild)
        If N < 0 Then
          For Each C As objIndividual In .Items
            If C.ID = ThisChild.ID Then
              ThisChild = C
              N = .Items.IndexOf(ThisChild)
              Exit For
            End If
          Next
        End If
        SelectChild(N)
      End If
      .Select()
    End With
  End Sub

  Private Sub SelectChild(ByVal index As Integer)
    With ChildrenList
      .ClearSelected()
      If index < .Items.Count Then
        .SelectedIndex = index
      End If
      .Select()
    End With
  End Sub

#End Region

#End Region

End Class
