' Validates and saves edits to a household, its selected congregant and its selected child, and
' shows a congregant in the form's controls. The change handlers set flags: CongregantChanged,
' ChildChanged, HouseholdChanged, ContactInfoChanged and CongEmailChanged. SaveHousehold reads
' those flags. It checks every changed section first and writes nothing until all checks pass. It
' then copies control values into the household, congregant and child objects, saves them, syncs
' email with ConstantContactInterface, and reloads the lists. DisplayCongregant clears the flags
' after loading controls, because loading them fires the same handlers. The dropdown handlers call
' CheckSave before opening a FormChecklist dialog on ThisCongregant.
Option Compare Text
Option Explicit On

Imports ConstantContactBO

Partial Public Class WindowRecords
    Inherits System.Windows.Forms.Form


#Region " Save Changes "

    ''' <summary>
    ''' Returns True only from the final success path. Every Exit Function before it returns the
    ''' default False, so callers can treat False as "not saved".
    ''' </summary>
    Private Function SaveHousehold() As Boolean

        ' Holds the Constant Contact ID of another contact whose email address the user agreed to
        ' share. It stays empty otherwise, and the save step treats empty as "not shared".
        Dim SharedConstantContactID As String = ""
        ' Becomes True only when a contact with the same name is found in Removed status for a
        ' congregant with no stored ID. It is passed to UpdateContact when contact info is saved.
        Dim EmailChanged As Boolean = False
        ' Set when the user confirms moving a Member to another affiliation. During the save it
        ' stamps the end-of-membership date and reason.
        Dim Close As Boolean = False

        'Create a temp string to hold the constructed birth date
        Dim Bday As String = ""

        ' Set when the email of a congregant whose Constant Contact ID is shared changes. The save
        ' step then drops that old ID before assigning a new one.
        Dim ConstantContactIDSharedAndChanged As Boolean = False

        'Data Validation Errors - explain, set focus, and exit Sub

        'Validate Congregant entries
        If CongregantChanged Then

            ' All validation runs before StatusBarManager.Updating. A failed check therefore exits
            ' with no record changed.
            If (Not ValidateInput.IsNotBlank(FirstName)) Then Exit Function
            If (Not ValidateInput.IsNotBlank(LastName)) Then Exit Function

            If (Not ValidateInput.IsSelection(Affiliation)) Then Exit Function

            ' IsSelection has passed, so SelectedItem is read as an objAffiliationType. The code
            ' treats "M" as Member and "Y" as Youth.
            Dim ID = ((DirectCast(Affiliation.SelectedItem, objAffiliationType)).ID)

            With ThisCongregant
                If ID = "M" Then
                    ' Without EDIT_MEMBERSHIP, a new record cannot be made a Member and an
                    ' existing non-member cannot be promoted. The affiliation text is reverted to
                    ' the stored name. An existing member keeping Member needs no permission.
                    If Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Then
                        If .IsNew Then
                            MsgBox("You do not have permission to add a Member.", , "Affiliation")
                            Exit Function
                        ElseIf Not .IsMember Then
                            MsgBox("You do not have permission to change affiliation to Member.", , "Affiliation")
                            Affiliation.Text = Databases.Households.AffiliationTypeName(.AffiliationType)
                            Exit Function
                        End If
                    End If
                    ' Members get SignedBook checked here with different IsDate flags from the
                    ' general check that runs later for every affiliation.
                    If (Not ValidateInput.IsDate(SignedBook, True, True, False)) Then Exit Function
                Else
                    ' Moving an existing Member elsewhere needs EDIT_MEMBERSHIP and a
                    ' confirmation. Yes sets Close so the membership end is recorded. No only
                    ' reverts the displayed affiliation text, and the save continues.
                    If .IsMember Then
                        If Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Then
                            MsgBox("You do not have permission to change the affiliation of a Member.", , .Name)
                            Affiliation.Text = Databases.Households.AffiliationTypeName(.AffiliationType)
                            Exit Function

                        ElseIf MsgBox("Change the affiliation of this Member?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, .Name) = MsgBoxResult.Yes Then
                            Close = True

                        Else
                            Affiliation.Text = Databases.Households.AffiliationTypeName(.AffiliationType)
                        End If
                    End If
                End If
                ' New records are always saved as primary, so Youth is refused for them and for
                ' anyone marked primary.
                If ID = "Y" AndAlso (NewRecord Or Primary.Checked) Then
                    MsgBox("Youth affiliation may not be used for a primary congregant or the sole congregant in a household.", MsgBoxStyle.OkOnly, .Name)
                    Exit Function
                End If
            End With

            'Validate the "Position" and "Term" entries
            With Position
                ' Typed text that matches no list item leaves SelectedIndex at -1. The list is
                ' dropped open so the user can pick a defined position.
                If Check.IsNotBlank(.Text) And .SelectedIndex = -1 Then
                    MsgBox("'" & .Text & "' is not a valid entry", MsgBoxStyle.OkOnly, CStr(.Tag))
                    .DroppedDown = True
                    .Select()
                    Exit Function
                End If
            End With

            'Validate the Affiliation Year
            If Not ValidateInput.MeetsMinimum(AffiliationYear, 1956) Then Exit Function

            'Validate the Signed Book of Membership Date if entered
            If Not ValidateInput.IsDate(SignedBook, False, False, False) Then Exit Function

            'Validate the Term entry
            If Position.Text.Length > 0 Then
                ' A position with no term and no Staff check prompts for staff. Checking Staff
                ' fires Position_Changed, which runs Toggle_Term and locks Term.
                If Term.Text.Length = 0 AndAlso Not Staff.Checked Then
                    If MsgBox("Is this a staff position?", MsgBoxStyle.YesNo, Position.Text) = MsgBoxResult.Yes Then Staff.Checked = True
                End If
                If Not Staff.Checked Then
                    ' Only non-staff positions need a term, and it is checked against the current
                    ' year as the minimum.
                    If Not ValidateInput.MeetsMinimum(Term, Year(Now)) Then Exit Function
                End If
            Else
                ' No position means no term, so any leftover term text is discarded.
                Term.Clear()
            End If

            'Validate that a gender is selected
            If Not CongGenderMale.Checked And Not CongGenderFemale.Checked Then
                MsgBox("Please select gender", , "Gender")
                Exit Function
            End If

            With CongBirthDate
                'The NewValue text should be a legal date string in the format:  m/d/yyyy
                'However, the birth year may not be known, in which case, the m/d or full date must not occur after today.

                'Validate and assign New value to the local variable BDay.
                If Check.IsNotBlank(.Text) Then
                    ' Under Option Compare Text, "[0-9]*" matches a digit followed by anything,
                    ' including slashes. The second pattern also matches full dates, so the
                    ' three-part test must come first. A month/day entry such as "3/15" becomes
                    ' "3/15/1900", and DisplayCongregant later hides a 1900 year. Text matching
                    ' neither pattern leaves Bday empty.
                    If .Text Like "[0-9]*/[0-9]*/[0-9]*" Then
                        If Not ValidateInput.IsDate(CongBirthDate, False, True, False) Then Exit Function

                        Bday = .Text
                    ElseIf .Text Like "[0-9]*/[0-9]*" Then
                        Bday = .Text & "/" & 1900
                        If Not IsDate(Bday) Then
                            MsgBox("Please enter a valid month and day", , CStr(.Tag))
                            .Select()
                            .SelectAll()
                            Exit Function
                        End If
                    End If
                End If
            End With

            'Validate email address
            CongEmail.Text = Trim(CongEmail.Text)
            If Not ValidateInput.IsEmailAddress(CongEmail) Then Exit Function

            Dim OptedOut As Boolean = False
            With ThisCongregant

                Dim UpdatedEmailAddress = Trim(CongEmail.Text)
                ' Option Compare Text makes this comparison case-insensitive, so a change in
                ' letter case alone does not trigger the Constant Contact lookup.
                If .EmailAddress <> UpdatedEmailAddress Then

                    If Check.IsNotBlank(UpdatedEmailAddress) Then

                        ' Looks up an existing contact by the new address. Nothing means no
                        ' contact uses it, so no sharing prompt appears.
                        Dim Contact = ConstantContactInterface.GetContact(UpdatedEmailAddress)
                        If Contact IsNot Nothing Then
                            ' An external opt-out is remembered so that the opt-out prompts below
                            ' run even when the checkbox itself did not change.
                            OptedOut = Contact.Status = ContactStatus.OptOut
                            ' A congregant with no stored ID whose name matches the contact is
                            ' treated as that contact. Otherwise a different contact ID means the
                            ' address belongs to someone else: the user either shares it or must
                            ' enter another address.
                            If Check.IsBlank(.ConstantContactID) AndAlso
                               Contact.FirstName = FirstName.Text AndAlso
                               Contact.LastName = LastName.Text Then
                                EmailChanged = Contact.Status = ContactStatus.Removed
                            ElseIf Contact.Id <> .ConstantContactID Then
                                If MsgBox("This email address is already associated with '" & Contact.Name & "'" & vbLf &
                                          "Use same email address?",
                                          MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, UpdatedEmailAddress) = MsgBoxResult.Yes Then
                                    SharedConstantContactID = Contact.Id
                                Else
                                    MsgBox("Enter a different email address.", , .Name)
                                    Exit Function
                                End If
                            End If
                        End If
                    End If

                    ' SharedConstantContactID on the congregant is a Boolean flag, separate from
                    ' the local string of the same name. An email change on a congregant whose ID
                    ' is shared marks the old ID to be cleared on save.
                    If .SharedConstantContactID Then
                        ConstantContactIDSharedAndChanged = True
                    End If
                End If

                ' Checking opt-out asks for confirmation unless the contact is already opted out
                ' externally. Unchecking asks for consent. Declining restores the checkbox: to
                ' checked if externally opted out, otherwise to the stored value.
                If .EmailOptOut <> CongEmailOptOut.Checked Or OptedOut Then
                    If CongEmailOptOut.Checked Then
                        If Not OptedOut Then
                            If MsgBox("Opt this congregant out of all email lists?",
                                      MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, .Name) <> MsgBoxResult.Yes Then
                                CongEmailOptOut.Checked = .EmailOptOut
                            End If
                        End If
                    Else
                        If MsgBox("Does congregant agree to inclusion on email lists?",
                                  MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, .Name) <> MsgBoxResult.Yes Then
                            If OptedOut Then
                                CongEmailOptOut.Checked = OptedOut
                            Else
                                CongEmailOptOut.Checked = .EmailOptOut
                            End If
                        End If
                    End If
                End If
            End With
        End If

        ' Child validation covers names, birth date, gender and email only. It has no affiliation,
        ' position or Constant Contact checks.
        If ChildChanged Then

            If (Not ValidateInput.IsNotBlank(ChildFirstName)) Then Exit Function
            If (Not ValidateInput.IsNotBlank(ChildLastName)) Then Exit Function

            If (Not ValidateInput.IsDate(ChildBirthDate, False, False, False)) Then Exit Function

            'Validate that a gender is selected
            If Not ChildGenderMale.Checked And Not ChildGenderFemale.Checked Then
                MsgBox("Please select gender", , "Gender")
                Exit Function
            End If

            'Validate email address
            ChildEmail.Text = Trim(ChildEmail.Text)
            If Not ValidateInput.IsEmailAddress(ChildEmail) Then Exit Function
        End If

        If HouseholdChanged Then
            With Address

                ' A street address requires city, state and zip. The Select calls run zip, state,
                ' city, so focus ends on the first blank field in form order. For example, with
                ' state and city both blank, City gets focus.
                If Check.IsNotBlank(.Text) Then
                    With City
                        If Check.IsBlank(.Text) Or Check.IsBlank(State.Text) Or Check.IsBlank(Zip.Text) Then
                            MsgBox("Please enter a complete address", , CurrentPage.Text)
                            If Check.IsBlank(Zip.Text) Then Zip.Select()
                            If Check.IsBlank(State.Text) Then State.Select()
                            If Check.IsBlank(.Text) Then .Select()

                            Exit Function
                        End If
                    End With
                End If
            End With

            If Not ValidateInput.IsDate(AffirmedDate, False, False, False) Then Exit Function
            If Not ValidateInput.IsDate(FirstVisitDate, False, False, False) Then Exit Function
            If Not ValidateInput.IsDate(ContactedDate, False, False, False) Then Exit Function

            With Zip
                ' The length rule applies only to zips starting with a digit: 5 or 10 characters,
                ' as in "12345" or "12345-6789". Entries starting with a letter skip it.
                If .TextLength > 0 And IsNumeric(Strings.Left(.Text, 1)) And
                   (.TextLength <> 5 And .TextLength <> 10) Then
                    MsgBox("Please enter a valid Zip Code", ,
                           CStr(.Tag))
                    .Select()
                    Exit Function
                End If
            End With

        End If

        ' Every changed section has passed validation, so writes begin here.
        StatusBarManager.Updating()

        ' The household is fetched once. The congregant, child and household sections all act on
        ' this same object.
        Dim Household = CurrentHousehold()

        With Household

            If HouseholdChanged Then


                ' Not entering this data into the record may interfere with member's directory, handbook, mail merge labels
                .StreetAddress = Address.Text
                ' Normalises case, so "new york" is stored as "New York" and "ny" as "NY".
                .City = StrConv(City.Text, vbProperCase)
                .State = State.Text.ToUpper
                .ZipCode = Zip.Text

                .SecondAddress = SecondAddress.Text
                .PhoneNumber = Trim(HouseholdPhone.Text)

                ' Hidden or disabled controls leave the stored newsletter and statement
                ' preferences untouched.
                If PaperNewsletter.Visible Then .SendPaperNewsletter = PaperNewsletter.Checked
                If PaperStatements.Enabled Then .SendPaperStatements = PaperStatements.Checked
                .Notes = HouseholdNotes.Text

                .AffirmedDate = Value.ToDate(AffirmedDate.Text)
                .FirstVisitDate = Value.ToDate(FirstVisitDate.Text)
                .ContactedDate = Value.ToDate(ContactedDate.Text)
                .ContactedBy = ContactedBy.Text

            End If

            If CongregantChanged Then

                With ThisCongregant

                    .Title = Trim(CongTitle.Text)
                    .FirstName = Trim(FirstName.Text)
                    .LastName = Trim(LastName.Text)
                    .Suffix = Trim(Suffix.Text)

                    ' A new record is always primary. Another new congregant becomes primary
                    ' automatically when the household has none, and the user is asked when it has
                    ' one. With two or more primaries nothing changes.
                    .IsPrimary = CBool(IIf(NewRecord, True, Primary.Checked))
                    If .IsNew And Not .IsPrimary Then
                        Select Case Household.PrimaryCongregants.Count
                            Case 0
                                .IsPrimary = True
                            Case 1
                                If MsgBox("Should this be a primary congregant?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, .Name) = MsgBoxResult.Yes Then .IsPrimary = True
                        End Select
                    End If

                    .Position = Position.Text
                    ' Staff sets IsStaff and leaves the stored Term alone. Non-staff positions
                    ' save the Term text.
                    If Staff.Checked Then
                        .IsStaff = True
                    Else
                        .Term = Term.Text
                    End If

                    .PhoneNumber = Trim(PersonalPhone.Text)
                    ' Bday comes from the validation section. A month/day entry carries year 1900,
                    ' and it is empty when the field was blank or matched no pattern.
                    .BirthDate = Value.ToDate(Bday)
                    .IsMale = CongGenderMale.Checked
                    .IsFemale = CongGenderFemale.Checked
                    .Notes = CongNotes.Text

                    .Profession = Trim(Profession.Text)
                    ' DisplayCongregant shows the school panel only for minors. Otherwise grade
                    ' and school are wiped.
                    If SchoolInfoPanel.Visible Then
                        .Grade = Trim(CongGrade.Text)
                        .School = CongSchool.Text
                    Else
                        .Grade = ""
                        .School = ""
                    End If

                    .UUCourse = UUCourse.Checked
                    .COA = COAProgram.Checked
                    ' Only a primary can be the RE contact, and only one member per household
                    ' holds the flag. The first other holder found is cleared and saved
                    ' immediately, before this congregant is saved.
                    Dim IsREContact = CBool(IIf(.IsPrimary, REContact.Checked, False))
                    If IsREContact Then
                        If Not .IsREPrimaryContact Then
                            For Each Member As objIndividual In Household.Congregants
                                'RE_Contact field is unique within the household
                                With Member
                                    If .IsREPrimaryContact Then
                                        .IsREPrimaryContact = False
                                        .Update()
                                        Exit For
                                    End If
                                End With
                            Next
                            .IsREPrimaryContact = True
                        End If
                    Else
                        .IsREPrimaryContact = False
                    End If
                    .REPickup = REPickup.Checked

                    ' Close was set by the confirmed demotion. The end date is the current time,
                    ' and the reason comes from GetReason4EndingMembership.
                    If Close Then
                        .EndedMembershipDate = Now
                        .EndedMembershipReason = GetReason4EndingMembership()
                    End If

                    .AffiliationType = ((DirectCast(Affiliation.SelectedItem, objAffiliationType)).ID)
                    .AffiliationYear = CInt(AffiliationYear.Text)

                    ' For a Member, a signed-book date sets the start date and overrides
                    ' AffiliationYear with that date's year. Without a date, the start is January
                    ' 1 of AffiliationYear. Any end-of-membership data is cleared, including a
                    ' stamp set just above.
                    If .IsMember Then
                        If Check.IsNotBlank(SignedBook.Text) Then
                            .StartedMembershipDate = CDate(SignedBook.Text)
                            .AffiliationYear = Year(.StartedMembershipDate)
                        Else
                            .StartedMembershipDate = DateSerial(.AffiliationYear, 1, 1)
                        End If
                        .EndedMembershipDate = Nothing
                        .EndedMembershipReason = ""
                    End If

                    ' ContactInfoChanged is set only by the name, email and opt-out handlers, so
                    ' other edits skip the Constant Contact sync.
                    If ContactInfoChanged Then

                        Dim UpdatedEmailAddress = Trim(CongEmail.Text)
                        If .EmailAddress <> UpdatedEmailAddress Then
                            ' When the new address is shared, an update is first pushed with a
                            ' blank address under the congregant's prior ID, and only then is the
                            ' shared ID adopted. The final UpdateContact call below uses the new
                            ' address and ID.
                            If ConstantContactIDSharedAndChanged Then .ConstantContactID = ""
                            .SharedConstantContactID = Not (SharedConstantContactID = "")
                            If .SharedConstantContactID Then
                                .EmailAddress = ""
                                .MissedConstantContactUpdate = Not ConstantContactInterface.UpdateContact(ThisCongregant, False)
                                .ConstantContactID = SharedConstantContactID
                            End If
                        End If
                        .EmailAddress = UpdatedEmailAddress

                        ' Opt-out is kept only when an address exists. A failed UpdateContact is
                        ' recorded in MissedConstantContactUpdate rather than stopping the save.
                        .EmailOptOut = CBool(IIf(UpdatedEmailAddress.Length > 0, CongEmailOptOut.Checked, False))
                        .MissedConstantContactUpdate = Not ConstantContactInterface.UpdateContact(ThisCongregant, EmailChanged)

                    End If

                End With


                With Databases.Households
                    ' New congregants are added to the household collection. Existing ones are
                    ' re-sorted instead. Either way the record is then saved.
                    If ThisCongregant.IsNew Then
                        .AddCongregant(Household, ThisCongregant)
                    Else
                        .ReSortCongregants(Household)
                    End If
                End With
                ThisCongregant.Update()

            End If

            If ChildChanged Then

                With ThisChild
                    .FirstName = Trim(ChildFirstName.Text)
                    .LastName = Trim(ChildLastName.Text)
                    .Suffix = Trim(ChildSuffix.Text)
                    .BirthDate = Value.ToDate(ChildBirthDate.Text)
                    .IsMale = ChildGenderMale.Checked
                    .IsFemale = ChildGenderFemale.Checked
                    .EmailAddress = Trim(ChildEmail.Text)
                    .Notes = ChildNotes.Text

                    .Grade = Trim(Grade.Text)
                    .School = School.Text
                    .FirstYear = StartYear.Text
                    ' OWLYear is indexed from 1 to 4, one entry per OWL year control.
                    .OWLYear(1) = OWLYear1.Text
                    .OWLYear(2) = OWLYear2.Text
                    .OWLYear(3) = OWLYear3.Text
                    .OWLYear(4) = OWLYear4.Text
                    .COAYear = COAYear.Text

                    .Alert = Alert.Checked
                End With

                With Databases.Households
                    If ThisChild.IsNew Then
                        .AddChild(Household, ThisChild)
                    Else
                        .ReSortChildren(Household)
                    End If
                End With

                ThisChild.Update()

                ' With an associated household, ThisChild.RecordID is passed when the child is
                ' associated with this household's RecordID. Otherwise AssociatedRecordID is
                ' passed to ResetHousehold.
                If ThisChild.HasAssociatedHousehold Then
                    Databases.Households.ResetHousehold(IIf(ThisChild.IsAssociated(Household.RecordID), ThisChild.RecordID, ThisChild.AssociatedRecordID))
                End If
            End If

            ' The household is saved when its own fields or its lookup name changed. A changed
            ' lookup name also resets every household.
            If HouseholdChanged Or .LookupNameHasChanged Then
                .Update()
                If .LookupNameHasChanged Then
                    Databases.Households.ResetAllHouseholds()
                End If
                CurrentRecordID = .RecordID
            End If

            If CongregantChanged Then
                ' The flag is cleared before reloading. DisplayCongregant also clears
                ' CongEmailChanged, so it is saved and restored for the email-list rebuild at the
                ' end.
                CongregantChanged = False

                Dim LocalEmailChanged = CongEmailChanged

                'Reload All Congregants, select and display this one
                LoadCongregantsList()
                SelectCongregant()
                DisplayCongregant()

                'Restore value if changed by DisplayCongregant()
                CongEmailChanged = LocalEmailChanged

            End If

            If ChildChanged Then
                ChildChanged = False

                'Reload All Children, select and display this one
                LoadChildrenList()
                SelectChild()
                DisplayChild()

            End If

            If HouseholdChanged Then
                ' DisplayHousehold runs after the flag is cleared, and its control updates may set
                ' the flag again.
                HouseholdChanged = False

                'Update Household detail (if change was made from another window)
                DisplayHousehold()

            End If

        End With

        'Done
        StatusBarManager.Clear()
        SaveHousehold = True
        ' Email lists are rebuilt only when an email changed and the user has EDIT_GENERAL rights.
        If Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL) And CongEmailChanged Then
            EmailLists.Create(True)
            Databases.Settings.CongregantEmailChanged = True
        End If

    End Function

#End Region '''''''''''''

#Region " Congregant Info "

    ''' <summary>
    ''' Fills the congregant controls from ThisCongregant, first swapping the child panel out for
    ''' the congregant panel. Setting controls fires the change handlers, so the three flags are
    ''' reset at the end.
    ''' </summary>
    Private Sub DisplayCongregant()

        ChildrenList.ClearSelected()       'Deselect any selected children
        ThisChild = Nothing                'Release object reference

        'Restore congregant controls to household info layout, remove child controls
        If HouseholdPage.Contains(ChildPanel) Then
            HouseholdPage.Controls.RemoveByKey(ChildPanel.Name)
            HouseholdPage.Controls.Add(CongregantPanel)
        End If

        'Display congregant data
        With ThisCongregant

            With Primary
                ' Primary_CheckedChanged acts only while Primary is enabled, so disabling it hides
                ' this programmatic change from that handler.
                .Enabled = False 'avoid triggering control's validate event.
                .Checked = ThisCongregant.IsPrimary
                .Enabled = True
            End With
            CongTitle.Text = .Title
            FirstName.Text = .FirstName : FirstName.SelectionStart = 0  'Initialize Textbox mask location
            LastName.Text = .LastName : LastName.SelectionStart = 0     'Initialize Textbox mask location
            Suffix.Text = .Suffix

            CongGenderMale.Checked = .IsMale
            CongGenderFemale.Checked = .IsFemale

            'CONSTITUTION (I, D)
            With Affiliation
                ' Clearing the selection first lets the stored affiliation name be matched freshly
                ' through Text.
                .SelectedIndex = -1
                .Text = Databases.Households.AffiliationTypeName(ThisCongregant.AffiliationType)
            End With

            ' A zero AffiliationYear is shown as blank rather than "0".
            AffiliationYear.Text = CStr(IIf(.AffiliationYear > 0, .AffiliationYear, ""))

            'CONSTITUTION (m, a)
            If .IsMember Then
                ' Only Members show a signed-book date. SaveHousehold reads this field back as the
                ' membership start.
                SignedBook.Text = CStr(Format(.StartedMembershipDate, "MM/dd/yyyy"))
            Else
                SignedBook.Text = ""
            End If

            With Position

                .DropDownStyle = ComboBoxStyle.DropDown 'Allows temporary entry of undefined value
                .SelectedIndex = -1                    'Clear current selection
                .Text = Trim(ThisCongregant.Position) 'Intialized the text property, matching any item in the list or setting SelectedItem to ""
                If .SelectedIndex >= 0 Then            'preventing change to the existing value stored in "Position"
                    .DropDownStyle = ComboBoxStyle.DropDownList
                End If

            End With


            'USER REQUEST 4/2/2012
            If .IsStaff Then
                Staff.Checked = True
            Else
                Staff.Checked = False
                Term.Text = .Term
            End If

            ' Runs after Staff and Term are set, so it can clear and lock Term for staff or
            ' unassigned positions.
            Toggle_Term()

            PersonalPhone.Text = .PhoneNumber

            ' Clearing first makes CongEmail_TextChanged fire even when the new address equals the
            ' old text. That handler then re-enables opt-out from the new text.
            CongEmailOptOut.Enabled = False
            CongEmail.Clear()

            CongEmail.Text = .EmailAddress
            CongEmailOptOut.Checked = .EmailOptOut

            'USER REQUEST - suppress fake birth year 1900 (in case congregant is a Minor)
            If .BirthDate.HasValue Then
                ' Year 1900 marks an unknown birth year, written by SaveHousehold for month/day
                ' entries, so only month and day are shown.
                If Year(.BirthDate) = 1900 Then
                    CongBirthDate.Text = CStr(Format(.BirthDate, "MM/dd"))
                Else
                    CongBirthDate.Text = CStr(Format(.BirthDate, "MM/dd/yyyy"))
                End If
            Else
                CongBirthDate.Clear()
            End If

            Profession.Text = Trim(.Profession)

            ' The panel's visibility also decides whether SaveHousehold keeps or wipes grade and
            ' school.
            If .IsMinor Then
                SchoolInfoPanel.Visible = True
                'we need to temporarily clear school and grade, in case reloading reveals that congregant has turned 18.
                CongGrade.SelectedIndex = -1
                CongGrade.Text = Trim(.Grade)
                CongSchool.Text = .School
            Else
                SchoolInfoPanel.Visible = False
            End If

            CongNotes.Text = .Notes

            UUCourse.Checked = .UUCourse

            COAProgram.Checked = .COA

            ' RE controls show only for primaries. Pickup is shown checked whenever the congregant
            ' is the RE contact.
            REContact.Visible = .IsPrimary

            REContact.Checked = .IsREPrimaryContact

            REPickup.Visible = .IsPrimary

            REPickup.Checked = (.REPickup Or .IsREPrimaryContact)

            ' Checklists need a saved congregant, so the menu is disabled for a new one.
            CongCheckListMenu.Enabled = Not .IsNew

        End With

        'Done
        CongregantChanged = False
        CongEmailChanged = False
        ContactInfoChanged = False

    End Sub

    ''' <summary>
    ''' Name, email and opt-out controls have their own handlers because they also set
    ''' ContactInfoChanged, which gates the Constant Contact sync on save.
    ''' </summary>
    Private Sub CongregantInfo_Changed(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Suffix.TextChanged, CongTitle.TextChanged, CongSchool.TextChanged, CongGrade.TextChanged,
            Term.TextChanged, PersonalPhone.TextChanged, CongBirthDate.TextChanged,
            AffiliationYear.TextChanged, SignedBook.TextChanged, Profession.TextChanged, CongNotes.TextChanged,
            UUCourse.CheckedChanged, COAProgram.CheckedChanged,
            CongGenderMale.CheckedChanged, CongGenderFemale.CheckedChanged

        CongregantChanged = True

    End Sub

    Private Sub CongregantContactInfo_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles FirstName.TextChanged, LastName.TextChanged

        CongregantChanged = True
        ContactInfoChanged = True

    End Sub

    Private Sub Affiliation_Changed(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Affiliation.TextChanged, Affiliation.SelectionChangeCommitted

        CongregantChanged = True

        ' A blank affiliation year defaults to the current year whenever affiliation changes.
        If Check.IsBlank(AffiliationYear.Text) Then AffiliationYear.Text = Year(Now)

        With Affiliation
            Dim ID As String
            If .SelectedIndex >= 0 Then
                ID = (DirectCast(.SelectedItem, objAffiliationType)).ID
                ' SignedBook is enabled only for the Member affiliation.
                SignedBook.Enabled = (ID = "M")
            Else
                SignedBook.Enabled = False
            End If
        End With

        Toggle_Term()

    End Sub

    Private Sub Primary_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Primary.CheckedChanged

        With Primary
            ' Enabled doubles as a re-entry guard. The handler disables Primary while correcting
            ' Checked, so its own corrections do not run these rules again.
            If .Enabled Then
                .Enabled = False
                Dim Number_Of_Primary_Congregants = CurrentHousehold().PrimaryCongregants.Count
                ' The count is the household's current primaries. With one or none, unchecking an
                ' existing primary is refused. With two or more, checking a non-primary is
                ' refused; for example, a third primary is unchecked with a message.
                If Number_Of_Primary_Congregants <= 1 Then
                    If Not .Checked And Not ThisCongregant.IsNew And ThisCongregant.IsPrimary Then
                        MsgBox("There must be at least one primary congregant in a household.", , CurrentPage.Text)
                        .Checked = True
                        .Enabled = True
                        Exit Sub
                    End If
                ElseIf Number_Of_Primary_Congregants >= 2 Then
                    If .Checked And Not ThisCongregant.IsPrimary Then
                        MsgBox("There cannot be more than two primary congregants in a household.", , CurrentPage.Text)
                        .Checked = False
                        .Enabled = True
                        Exit Sub
                    End If
                End If
                CongregantChanged = True
                REContact.Visible = .Checked
                REPickup.Visible = .Checked
                ' Checking Primary also checks RE pickup, and unchecking clears it.
                REPickup.Checked = .Checked     'Primary Congregant only
                .Enabled = True
            End If
        End With

    End Sub

    Private Sub CongEmail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CongEmail.TextChanged

        CongregantChanged = True
        CongEmailChanged = True
        ContactInfoChanged = True

        With CongEmailOptOut
            ' Opt-out can be changed only when Constant Contact is available and an address
            ' exists. Checklist menu item 0 follows the same state.
            .Enabled = ConstantContactInterface.Available AndAlso Check.IsNotBlank(CongEmail.Text)
            CongCheckListMenu.Items(0).Enabled = .Enabled
        End With

    End Sub

    Private Sub EmailOptOut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CongEmailOptOut.CheckedChanged

        CongregantChanged = True
        ContactInfoChanged = True

        ' Menu item 0 stays disabled while the congregant is opted out.
        CongCheckListMenu.Items(0).Enabled = ConstantContactInterface.Available AndAlso (Not CongEmailOptOut.Checked)

    End Sub

    ''' <summary>
    ''' Staff.CheckedChanged is routed here too, so toggling Staff re-runs Toggle_Term.
    ''' </summary>
    Private Sub Position_Changed(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Position.TextChanged, Position.SelectionChangeCommitted, Staff.CheckedChanged
        CongregantChanged = True
        Toggle_Term()
    End Sub

    ''' <summary>
    ''' Starts unlocked and only locks when an affiliation is selected. A Position index below 1
    ''' (none, or the first item) clears Term and disables Staff. Clearing Staff fires
    ''' Position_Changed, which runs this once more with Staff already unchecked.
    ''' </summary>
    Private Sub Toggle_Term()

        Term.ReadOnly = False
        Staff.Enabled = True
        If Affiliation.SelectedIndex >= 0 Then
            If Position.SelectedIndex < 1 Then
                Term.Clear()
                Term.ReadOnly = True
                Staff.Checked = False
                Staff.Enabled = False
            ElseIf Staff.Checked Then
                Term.Clear()
                Term.ReadOnly = True
            End If
        End If

    End Sub

#End Region '''''''''

#Region " Handlers for Opening Dropdown Menus "

    Private Sub GroupsList(ByVal sender As Object, ByVal e As System.EventArgs)
        ' CheckSave runs first, so the checklist always opens on a saved congregant. The status
        ' bar shows retrieving while the category and group lists load.
        If CheckSave(True) Then
            StatusBarManager.Retrieving()
            'CongAssignmentType Button on Toolbar = group icon
            Using FormGroup As New FormChecklist(CheckListStartupPosition, "Groups", Databases.Households.GroupCategories(), Databases.Households.Groups(),
                                                 AssignmentTypes.GROUP, ThisCongregant, Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GROUPS_VOLUNTEERING))
                StatusBarManager.Clear()
                FormGroup.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub VolunteeringList(ByVal sender As Object, ByVal e As System.EventArgs)
        If CheckSave(True) Then
            StatusBarManager.Retrieving()
            'CongAssignmentType Button on Toolbar = handshake icon
            Using FormVolunteering As New FormChecklist(CheckListStartupPosition, "Volunteering", Databases.Households.VolunteeringCategories(), Databases.Households.Volunteering(),
                                                        AssignmentTypes.VOLUNTEERING, ThisCongregant, Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GROUPS_VOLUNTEERING))
                StatusBarManager.Clear()
                FormVolunteering.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub InterestsList(ByVal sender As Object, ByVal e As System.EventArgs)
        If CheckSave(True) Then
            StatusBarManager.Retrieving()
            ' Interests and Skills edit the congregant's own list, and an OK result saves the
            ' congregant. Editing needs membership or RE rights, whereas Groups and Volunteering
            ' need EDIT_GROUPS_VOLUNTEERING.
            Using InterestsForm As New FormChecklist(CheckListStartupPosition, "Interests", Databases.Households.Interests, ThisCongregant.Interests,
                                                     ThisCongregant, Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Or Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE))
                StatusBarManager.Clear()
                If InterestsForm.ShowDialog() = DialogResult.OK Then ThisCongregant.Update()
            End Using
        End If
    End Sub

    Private Sub SkillsList(ByVal sender As Object, ByVal e As System.EventArgs)
        If CheckSave(True) Then
            StatusBarManager.Retrieving()
            Using SkillsForm As New FormChecklist(CheckListStartupPosition, "Skills", Databases.Households.Skills, ThisCongregant.Skills,
                                                  ThisCongregant, Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Or Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE))
                StatusBarManager.Clear()
                If SkillsForm.ShowDialog() = DialogResult.OK Then ThisCongregant.Update()
            End Using
        End If
    End Sub

#End Region '''''''

End Class
